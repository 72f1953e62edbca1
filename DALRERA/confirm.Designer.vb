<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class confirm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblopts As System.Windows.Forms.TextBox
    Friend WithEvents btnback As System.Windows.Forms.Button
    Friend WithEvents btnok As System.Windows.Forms.Button
    Friend WithEvents btncancel As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblopts = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnback = New System.Windows.Forms.Button
        Me.btnok = New System.Windows.Forms.Button
        Me.btncancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(24, Byte), CType(71, Byte), CType(144, Byte))
        Me.Panel3.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBox2, Me.Label6})
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(360, 48)
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label6.Location = New System.Drawing.Point(48, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(300, 24)
        Me.Label6.Text = "Confirm your settings"
        '
        'lblopts
        '
        Me.lblopts.Location = New System.Drawing.Point(8, 56)
        Me.lblopts.Multiline = True
        Me.lblopts.Name = "lblopts"
        Me.lblopts.ReadOnly = True
        Me.lblopts.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lblopts.Size = New System.Drawing.Size(344, 184)
        Me.lblopts.TabStop = False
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
        Me.btnback.TabIndex = 0
        Me.btnback.Text = "< Back"
        '
        'btnok
        '
        Me.btnok.Location = New System.Drawing.Point(192, 8)
        Me.btnok.Name = "btnok"
        Me.btnok.TabIndex = 1
        Me.btnok.Text = "Finish"
        '
        'btncancel
        '
        Me.btncancel.Location = New System.Drawing.Point(272, 8)
        Me.btncancel.Name = "btncancel"
        Me.btncancel.TabIndex = 2
        Me.btncancel.Text = "Cancel"
        '
        'confirm
        '
        Me.ClientSize = New System.Drawing.Size(360, 288)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblopts, Me.Panel1, Me.Panel3})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "confirm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "OptiShutdown Settings"
        Me.ResumeLayout(False)

    End Sub

End Class
