Partial Class startsettings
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

    Friend WithEvents btncancel As System.Windows.Forms.Button
    Friend WithEvents rbcust As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbdef As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnok As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.rbdef = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.rbcust = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnok = New System.Windows.Forms.Button
        Me.btncancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(24, Byte), CType(71, Byte), CType(144, Byte))
        Me.Panel3.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBox1, Me.Label3})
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
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label3.Location = New System.Drawing.Point(48, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(300, 24)
        Me.Label3.Text = "Choose a settings profile"
        '
        'Panel2
        '
        Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbdef, Me.Label1, Me.rbcust, Me.Label2})
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Name = "Panel2"
        '
        'rbdef
        '
        Me.rbdef.Checked = True
        Me.rbdef.Location = New System.Drawing.Point(16, 12)
        Me.rbdef.Name = "rbdef"
        Me.rbdef.Size = New System.Drawing.Size(320, 20)
        Me.rbdef.TabIndex = 0
        Me.rbdef.TabStop = True
        Me.rbdef.Text = "Default profile"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(34, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(310, 32)
        Me.Label1.Text = "Clear temporary files, cookies and the recycle bin, defragment and shut down."
        '
        'rbcust
        '
        Me.rbcust.Location = New System.Drawing.Point(16, 72)
        Me.rbcust.Name = "rbcust"
        Me.rbcust.Size = New System.Drawing.Size(320, 20)
        Me.rbcust.TabIndex = 1
        Me.rbcust.Text = "Custom profile"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(34, 94)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(310, 32)
        Me.Label2.Text = "Choose each step yourself and the temp folders and cookies to keep."
        '
        'Panel1
        '
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnok, Me.btncancel})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(360, 40)
        '
        'btnok
        '
        Me.btnok.Location = New System.Drawing.Point(192, 8)
        Me.btnok.Name = "btnok"
        Me.btnok.TabIndex = 2
        Me.btnok.Text = "Next >"
        '
        'btncancel
        '
        Me.btncancel.Location = New System.Drawing.Point(272, 8)
        Me.btncancel.Name = "btncancel"
        Me.btncancel.TabIndex = 3
        Me.btncancel.Text = "Cancel"
        '
        'startsettings
        '
        Me.ClientSize = New System.Drawing.Size(360, 240)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel2, Me.Panel1, Me.Panel3})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "startsettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "OptiShutdown Settings"
        Me.ResumeLayout(False)

    End Sub

End Class
