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
