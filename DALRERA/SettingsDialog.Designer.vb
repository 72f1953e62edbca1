<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class SettingsDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If Not (t1 Is Nothing) Then
                t1.Abort()
                t1 = Nothing
            End If
            If Not (t2 Is Nothing) Then
                t2.Abort()
                t2 = Nothing
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.chkdefault = New System.Windows.Forms.CheckBox
        Me.lbldefault = New System.Windows.Forms.Label
        Me.gbxcustom = New System.Windows.Forms.GroupBox
        Me.chkenabled = New System.Windows.Forms.CheckBox
        Me.lblenabled = New System.Windows.Forms.Label
        Me.chkprompt = New System.Windows.Forms.CheckBox
        Me.lblprompt = New System.Windows.Forms.Label
        Me.chkcookies = New System.Windows.Forms.CheckBox
        Me.lblcooks = New System.Windows.Forms.Label
        Me.chktemps = New System.Windows.Forms.CheckBox
        Me.lbltemps = New System.Windows.Forms.Label
        Me.chkrecs = New System.Windows.Forms.CheckBox
        Me.lblrecs = New System.Windows.Forms.Label
        Me.chkdefrag = New System.Windows.Forms.CheckBox
        Me.lbldefrag = New System.Windows.Forms.Label
        Me.btnprottemps = New System.Windows.Forms.Button
        Me.btnprotcooks = New System.Windows.Forms.Button
        Me.btndefault = New System.Windows.Forms.Button
        Me.btnok = New System.Windows.Forms.Button
        Me.btncancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(24, Byte), CType(71, Byte), CType(144, Byte))
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBox1})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(360, 48)
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        '
        'chkdefault, lbldefault
        '
        Me.chkdefault.Location = New System.Drawing.Point(20, 58)
        Me.chkdefault.Name = "chkdefault"
        Me.chkdefault.Size = New System.Drawing.Size(16, 20)
        Me.chkdefault.TabIndex = 0
        Me.lbldefault.Location = New System.Drawing.Point(40, 60)
        Me.lbldefault.Name = "lbldefault"
        Me.lbldefault.Size = New System.Drawing.Size(300, 18)
        Me.lbldefault.Text = "Use the default settings"
        '
        'gbxcustom
        '
        Me.gbxcustom.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkenabled, Me.lblenabled, Me.chkprompt, Me.lblprompt, Me.chkcookies, Me.lblcooks, Me.chktemps, Me.lbltemps, Me.chkrecs, Me.lblrecs, Me.chkdefrag, Me.lbldefrag, Me.btnprottemps, Me.btnprotcooks})
        Me.gbxcustom.Location = New System.Drawing.Point(8, 84)
        Me.gbxcustom.Name = "gbxcustom"
        Me.gbxcustom.Size = New System.Drawing.Size(344, 180)
        Me.gbxcustom.Text = "Custom settings"
        '
        'chkenabled, lblenabled
        '
        Me.chkenabled.Location = New System.Drawing.Point(12, 20)
        Me.chkenabled.Name = "chkenabled"
        Me.chkenabled.Size = New System.Drawing.Size(16, 20)
        Me.chkenabled.TabIndex = 1
        Me.lblenabled.Location = New System.Drawing.Point(32, 22)
        Me.lblenabled.Name = "lblenabled"
        Me.lblenabled.Size = New System.Drawing.Size(170, 18)
        Me.lblenabled.Text = "Program enabled"
        '
        'chkprompt, lblprompt
        '
        Me.chkprompt.Location = New System.Drawing.Point(12, 46)
        Me.chkprompt.Name = "chkprompt"
        Me.chkprompt.Size = New System.Drawing.Size(16, 20)
        Me.chkprompt.TabIndex = 2
        Me.lblprompt.Location = New System.Drawing.Point(32, 48)
        Me.lblprompt.Name = "lblprompt"
        Me.lblprompt.Size = New System.Drawing.Size(170, 18)
        Me.lblprompt.Text = "Prompt before running"
        '
        'chkcookies, lblcooks
        '
        Me.chkcookies.Location = New System.Drawing.Point(12, 72)
        Me.chkcookies.Name = "chkcookies"
        Me.chkcookies.Size = New System.Drawing.Size(16, 20)
        Me.chkcookies.TabIndex = 3
        Me.lblcooks.Location = New System.Drawing.Point(32, 74)
        Me.lblcooks.Name = "lblcooks"
        Me.lblcooks.Size = New System.Drawing.Size(170, 18)
        Me.lblcooks.Text = "Delete cookies"
        '
        'chktemps, lbltemps
        '
        Me.chktemps.Location = New System.Drawing.Point(12, 98)
        Me.chktemps.Name = "chktemps"
        Me.chktemps.Size = New System.Drawing.Size(16, 20)
        Me.chktemps.TabIndex = 4
        Me.lbltemps.Location = New System.Drawing.Point(32, 100)
        Me.lbltemps.Name = "lbltemps"
        Me.lbltemps.Size = New System.Drawing.Size(170, 18)
        Me.lbltemps.Text = "Clear temporary files"
        '
        'chkrecs, lblrecs
        '
        Me.chkrecs.Location = New System.Drawing.Point(12, 124)
        Me.chkrecs.Name = "chkrecs"
        Me.chkrecs.Size = New System.Drawing.Size(16, 20)
        Me.chkrecs.TabIndex = 5
        Me.lblrecs.Location = New System.Drawing.Point(32, 126)
        Me.lblrecs.Name = "lblrecs"
        Me.lblrecs.Size = New System.Drawing.Size(170, 18)
        Me.lblrecs.Text = "Empty the recycle bin"
        '
        'chkdefrag, lbldefrag
        '
        Me.chkdefrag.Location = New System.Drawing.Point(12, 150)
        Me.chkdefrag.Name = "chkdefrag"
        Me.chkdefrag.Size = New System.Drawing.Size(16, 20)
        Me.chkdefrag.TabIndex = 6
        Me.lbldefrag.Location = New System.Drawing.Point(32, 152)
        Me.lbldefrag.Name = "lbldefrag"
        Me.lbldefrag.Size = New System.Drawing.Size(170, 18)
        Me.lbldefrag.Text = "Defragment drives"
        '
        'btnprotcooks
        '
        Me.btnprotcooks.Location = New System.Drawing.Point(208, 70)
        Me.btnprotcooks.Name = "btnprotcooks"
        Me.btnprotcooks.Size = New System.Drawing.Size(128, 23)
        Me.btnprotcooks.TabIndex = 7
        Me.btnprotcooks.Text = "Protected cookies..."
        '
        'btnprottemps
        '
        Me.btnprottemps.Location = New System.Drawing.Point(208, 96)
        Me.btnprottemps.Name = "btnprottemps"
        Me.btnprottemps.Size = New System.Drawing.Size(128, 23)
        Me.btnprottemps.TabIndex = 8
        Me.btnprottemps.Text = "Protected folders..."
        '
        'btndefault
        '
        Me.btndefault.Location = New System.Drawing.Point(8, 276)
        Me.btndefault.Name = "btndefault"
        Me.btndefault.Size = New System.Drawing.Size(112, 23)
        Me.btndefault.TabIndex = 9
        Me.btndefault.Text = "Restore defaults"
        '
        'btnok
        '
        Me.btnok.Location = New System.Drawing.Point(196, 276)
        Me.btnok.Name = "btnok"
        Me.btnok.TabIndex = 10
        Me.btnok.Text = "OK"
        '
        'btncancel
        '
        Me.btncancel.Location = New System.Drawing.Point(276, 276)
        Me.btncancel.Name = "btncancel"
        Me.btncancel.TabIndex = 11
        Me.btncancel.Text = "Cancel"
        '
        'SettingsDialog
        '
        Me.ClientSize = New System.Drawing.Size(360, 308)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1, Me.chkdefault, Me.lbldefault, Me.gbxcustom, Me.btndefault, Me.btnok, Me.btncancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "SettingsDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "OptiShutdown Settings"
        Me.ResumeLayout(False)

    End Sub


    Friend WithEvents chkcookies As System.Windows.Forms.CheckBox
    Friend WithEvents chkprompt As System.Windows.Forms.CheckBox
    Friend WithEvents chktemps As System.Windows.Forms.CheckBox
    Friend WithEvents chkdefrag As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkrecs As System.Windows.Forms.CheckBox
    Friend WithEvents chkenabled As System.Windows.Forms.CheckBox
    Friend WithEvents btnprotcooks As System.Windows.Forms.Button
    Friend WithEvents lblenabled As System.Windows.Forms.Label
    Friend WithEvents lblcooks As System.Windows.Forms.Label
    Friend WithEvents btnprottemps As System.Windows.Forms.Button
    Friend WithEvents lblprompt As System.Windows.Forms.Label
    Friend WithEvents lbltemps As System.Windows.Forms.Label
    Friend WithEvents lblrecs As System.Windows.Forms.Label
    Friend WithEvents lbldefrag As System.Windows.Forms.Label
    Friend WithEvents gbxcustom As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents chkdefault As System.Windows.Forms.CheckBox
    Friend WithEvents lbldefault As System.Windows.Forms.Label
    Friend WithEvents btndefault As System.Windows.Forms.Button
    Friend WithEvents btncancel As System.Windows.Forms.Button
    Friend WithEvents btnok As System.Windows.Forms.Button
End Class
