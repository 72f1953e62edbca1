Option Explicit On 

Partial Class CookieViewer
    Inherits System.Windows.Forms.Form

    Friend WithEvents lstcookies As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblcomment As System.Windows.Forms.TextBox
    Friend WithEvents btnok As System.Windows.Forms.Button
    Friend WithEvents btntoggle As System.Windows.Forms.Button
    Friend WithEvents btncancel As System.Windows.Forms.Button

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btntoggle = New System.Windows.Forms.Button
        Me.lstcookies = New System.Windows.Forms.CheckedListBox
        Me.btnok = New System.Windows.Forms.Button
        Me.btncancel = New System.Windows.Forms.Button
        Me.lblcomment = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'btntoggle
        '
        Me.btntoggle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btntoggle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btntoggle.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btntoggle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btntoggle.Location = New System.Drawing.Point(0, 248)
        Me.btntoggle.Name = "btntoggle"
        Me.btntoggle.Size = New System.Drawing.Size(350, 23)
        Me.btntoggle.TabIndex = 2
        Me.btntoggle.Text = "Toggle All"
        '
        'lstcookies
        '
        Me.lstcookies.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstcookies.CheckOnClick = True
        Me.lstcookies.Dock = System.Windows.Forms.DockStyle.Top
        Me.lstcookies.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstcookies.HorizontalScrollbar = True
        Me.lstcookies.Name = "lstcookies"
        Me.lstcookies.Size = New System.Drawing.Size(350, 240)
        Me.lstcookies.TabIndex = 3
        '
        'btnok
        '
        Me.btnok.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnok.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnok.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnok.Location = New System.Drawing.Point(192, 288)
        Me.btnok.Name = "btnok"
        Me.btnok.TabIndex = 4
        Me.btnok.Text = "OK"
        '
        'btncancel
        '
        Me.btncancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btncancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btncancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btncancel.Location = New System.Drawing.Point(272, 288)
        Me.btncancel.Name = "btncancel"
        Me.btncancel.TabIndex = 5
        Me.btncancel.Text = "Cancel"
        '
        'lblcomment
        '
        Me.lblcomment.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblcomment.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcomment.Location = New System.Drawing.Point(0, 272)
        Me.lblcomment.MaxLength = 51
        Me.lblcomment.Multiline = True
        Me.lblcomment.Name = "lblcomment"
        Me.lblcomment.ReadOnly = True
        Me.lblcomment.Size = New System.Drawing.Size(188, 40)
        Me.lblcomment.TabIndex = 6
        Me.lblcomment.Text = ""
        '
        'CookieViewer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(350, 314)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblcomment, Me.btncancel, Me.btnok, Me.lstcookies, Me.btntoggle})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "CookieViewer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub

End Class
