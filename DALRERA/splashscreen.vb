Partial Public Class splashscreen

    ''' <summary>
    ''' The constructor only calls InitializeComponent, so designer settings decide how the form
    ''' looks.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

End Class
