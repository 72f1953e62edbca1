<Serializable()>
Partial Public Class WaitScreen

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region " Code Eater - Non-Visible "
    Private Sub WaitScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' WinCap reads and writes the form caption, which starts as "Loading..."; it leaves the
    ''' Label1 message unchanged.
    ''' </summary>
    Property WinCap() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal Value As String)
            Me.Text = Value
        End Set
    End Property
#End Region
End Class
