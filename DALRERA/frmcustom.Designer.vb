Partial Class frmcustom
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnprotcooks As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkrecs As System.Windows.Forms.CheckBox
    Friend WithEvents chkdefrag As System.Windows.Forms.CheckBox
    Friend WithEvents chktemps As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkcookies As System.Windows.Forms.CheckBox
    Friend WithEvents chkprompt As System.Windows.Forms.CheckBox
    Friend WithEvents btnprottemps As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnback As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnok As System.Windows.Forms.Button
    Friend WithEvents btncancel As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.chkprompt = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkcookies = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.chktemps = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkrecs = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkdefrag = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnprottemps = New System.Windows.Forms.Button
        Me.btnprotcooks = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnback = New System.Windows.Forms.Button
        Me.btnok = New System.Windows.Forms.Button
        Me.btncancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(24, Byte), CType(71, Byte), CType(144, Byte))
        Me.Panel3.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBox1, Me.Label6})
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(360, 48)
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label6.Location = New System.Drawing.Point(48, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(300, 24)
        Me.Label6.Text = "Custom profile"
        '
        'Panel2
        '
        Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkprompt, Me.Label1, Me.chkcookies, Me.Label2, Me.chktemps, Me.Label3, Me.chkrecs, Me.Label4, Me.chkdefrag, Me.Label5, Me.btnprottemps, Me.btnprotcooks})
        Me.Panel2.Location = New System.Drawing.Point(0, 48)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(360, 152)
        '
        'chkprompt, Label1
        '
        Me.chkprompt.Location = New System.Drawing.Point(16, 12)
        Me.chkprompt.Name = "chkprompt"
        Me.chkprompt.Size = New System.Drawing.Size(16, 20)
        Me.chkprompt.TabIndex = 0
        Me.Label1.Location = New System.Drawing.Point(36, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(180, 18)
        Me.Label1.Text = "Prompt before running"
        '
        'chkcookies, Label2
        '
        Me.chkcookies.Location = New System.Drawing.Point(16, 40)
        Me.chkcookies.Name = "chkcookies"
        Me.chkcookies.Size = New System.Drawing.Size(16, 20)
        Me.chkcookies.TabIndex = 1
        Me.Label2.Location = New System.Drawing.Point(36, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(180, 18)
        Me.Label2.Text = "Delete cookies"
        '
        'chktemps, Label3
        '
        Me.chktemps.Location = New System.Drawing.Point(16, 68)
        Me.chktemps.Name = "chktemps"
        Me.chktemps.Size = New System.Drawing.Size(16, 20)
        Me.chktemps.TabIndex = 2
        Me.Label3.Location = New System.Drawing.Point(36, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(180, 18)
        Me.Label3.Text = "Clear temporary files"
        '
        'chkrecs, Label4
        '
        Me.chkrecs.Location = New System.Drawing.Point(16, 96)
        Me.chkrecs.Name = "chkrecs"
        Me.chkrecs.Size = New System.Drawing.Size(16, 20)
        Me.chkrecs.TabIndex = 3
        Me.Label4.Location = New System.Drawing.Point(36, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(180, 18)
        Me.Label4.Text = "Empty the recycle bin"
        '
        'chkdefrag, Label5
        '
        Me.chkdefrag.Location = New System.Drawing.Point(16, 124)
        Me.chkdefrag.Name = "chkdefrag"
        Me.chkdefrag.Size = New System.Drawing.Size(16, 20)
        Me.chkdefrag.TabIndex = 4
        Me.Label5.Location = New System.Drawing.Point(36, 126)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(180, 18)
        Me.Label5.Text = "Defragment drives"
        '
        'btnprottemps
        '
        Me.btnprottemps.Location = New System.Drawing.Point(224, 68)
        Me.btnprottemps.Name = "btnprottemps"
        Me.btnprottemps.Size = New System.Drawing.Size(128, 23)
        Me.btnprottemps.TabIndex = 5
        Me.btnprottemps.Text = "Protected folders..."
        '
        'btnprotcooks
        '
        Me.btnprotcooks.Location = New System.Drawing.Point(224, 40)
        Me.btnprotcooks.Name = "btnprotcooks"
        Me.btnprotcooks.Size = New System.Drawing.Size(128, 23)
        Me.btnprotcooks.TabIndex = 6
        Me.btnprotcooks.Text = "Protected cookies..."
        '
        'Panel1
        '
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnback, Me.btnok, Me.btncancel})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(360, 40)
        '
        'btnback
        '
        Me.btnback.Location = New System.Drawing.Point(112, 8)
        Me.btnback.Name = "btnback"
        Me.btnback.TabIndex = 7
        Me.btnback.Text = "< Back"
        '
        'btnok
        '
        Me.btnok.Location = New System.Drawing.Point(192, 8)
        Me.btnok.Name = "btnok"
        Me.btnok.TabIndex = 8
        Me.btnok.Text = "Next >"
        '
        'btncancel
        '
        Me.btncancel.Location = New System.Drawing.Point(272, 8)
        Me.btncancel.Name = "btncancel"
        Me.btncancel.TabIndex = 9
        Me.btncancel.Text = "Cancel"
        '
        'frmcustom
        '
        Me.ClientSize = New System.Drawing.Size(360, 240)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel2, Me.Panel1, Me.Panel3})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmcustom"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "OptiShutdown Settings"
        Me.ResumeLayout(False)

    End Sub
End Class
