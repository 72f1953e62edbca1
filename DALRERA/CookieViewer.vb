Option Explicit On 

Imports System.IO
Imports System.IO.Path

''' <summary>
''' Lists every readable file from the source folders as a CookieInfo. The caller reads CookieList,
''' SavedURLs and DialogCanceled after the form closes.
''' </summary>
Public Class CookieViewer

    Private unslashed As ArrayList
    Private canceled As Boolean = False
    Private sourcedirs As DirectoryInfo() 'CookieInfo Directories
    Private safeurls As CookieInfo() 'CookieInfo representing IsSafe
    Private ttl As String 'contains Form Title
    Private com As String 'contains Form Comment

    Public ReadOnly Property CookieList() As ArrayList
        Get
            ' Returns a new list, so adding or removing entries does not change the listbox. The
            ' CookieInfo items themselves are shared.
            Return New ArrayList(lstcookies.Items)
        End Get
    End Property

    Public ReadOnly Property SavedURLs() As ArrayList
        Get
            ' Reads the current checks straight from the listbox, so after Cancel it still
            ' reflects them. Check DialogCanceled first.
            Return New ArrayList(lstcookies.CheckedItems)
        End Get
    End Property

    Public ReadOnly Property DialogCanceled() As Boolean
        Get
            Return canceled
        End Get
    End Property

    Public Property DialogTitle() As String
        Get
            Return ttl
        End Get
        Set(ByVal Value As String)
            ttl = Value
            Me.Text = ttl
            Me.Refresh()
        End Set
    End Property

    Public Property DialogComment() As String
        Get
            Return com
        End Get
        Set(ByVal Value As String)
            com = Value
            lblcomment.Text = Value
            lblcomment.Refresh()
        End Set
    End Property

    Private Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Deffault Safe URL List
        safeurls = New CookieInfo() {}
        'Deffault Directory List
        sourcedirs = New DirectoryInfo() {New DirectoryInfo("C:\Documents and Settings\Alviria\Cookies")}

        LoadCookies()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub New(ByVal directories As DirectoryInfo(), ByVal safe As CookieInfo())
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' A Nothing argument becomes an empty array, so LoadCookies can read Length without a null
        ' check on the array itself.
        If Not (directories Is Nothing) Then
            sourcedirs = directories
        Else
            sourcedirs = New DirectoryInfo() {}
        End If

        If Not (safe Is Nothing) Then
            safeurls = safe
        Else
            safeurls = New CookieInfo() {}
        End If

        LoadCookies()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " My Methods "

    'Read cookie or creates a new cookie and fills the listbox
    Private Sub LoadCookies()
        unslashed = New ArrayList
        lstcookies.DisplayMember = "CookieTitle"
        ' LoadCookies runs from the constructor and again on Load, so clearing first keeps each
        ' file from being listed twice.
        lstcookies.Items.Clear()
        If sourcedirs.Length > 0 Then
            Dim files As FileInfo()
            Dim x, y As Integer
            Dim cook As CookieInfo
            'Load Each File in each directory
            For x = 0 To sourcedirs.Length - 1
                If Not sourcedirs(x) Is Nothing Then
                    ' A missing directory throws here, outside the per-file Try, and ends the
                    ' whole load.
                    files = sourcedirs(x).GetFiles
                    If files.Length > 0 Then
                        'Read and process each file
                        For y = 0 To files.Length - 1
                            ' A file that is missing, unreadable or too short to give a title
                            ' throws, and it is left out of the list.
                            Try
                                cook = New CookieInfo(files(y).FullName)
                                'Check IsSafe() for each Cookie
                                cook.IsProtected = IsSafe(cook.CookieTitle)
                                ' The second argument sets the starting check, so safe cookies
                                ' start checked.
                                lstcookies.Items.Add(cook, cook.IsProtected)
                            Catch ex As Exception
                            End Try
                        Next
                    End If
                End If
            Next
        End If
    End Sub

    'Returns TRUE if url is in the list of safe urls
    Private Function IsSafe(ByVal url As String) As Boolean
        Dim x As Integer = 0
        Dim safe As Boolean = False
        If Not url Is Nothing Then
            If safeurls.Length > 0 Then
                ' Stops at the first match. Both sides are CookieTitle values cut at the first
                ' slash, so only that leading part has to be equal.
                Do While safe = False And x < safeurls.Length
                    If Not safeurls(x) Is Nothing Then
                        If url = safeurls(x).CookieTitle Then
                            safe = True
                        End If
                    End If
                    x += 1
                Loop
            End If
        End If
        Return safe
    End Function

#End Region

#Region " Control Procedures "

    Private Sub LoadForm(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCookies()
    End Sub

    'Updates objects then hides the form
    Private Sub OK(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok.Click
        'send cookie object back to parent before exit
        canceled = False
        ' Copies each check onto its CookieInfo before closing. Cancel skips this, so IsProtected
        ' keeps its load-time value.
        UpdateObjects()
        Me.Close()
    End Sub

    'Closes the form 
    Private Sub Cancel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancel.Click
        canceled = True
        Me.Close()
    End Sub

    'toggles the state of all checkboxes
    Private Sub CheckUnCheckAll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btntoggle.Click
        ' Static keeps the flag between clicks, so the first click checks all and the next
        ' unchecks all, whatever was checked by hand in between.
        Static selall As Boolean = False 'controls checking all
        selall = Not selall
        Dim state As CheckState
        If selall Then
            state = CheckState.Checked
        Else
            state = CheckState.Unchecked
        End If
        If lstcookies.Items.Count > 0 Then
            Dim x As Integer
            For x = 0 To lstcookies.Items.Count - 1
                lstcookies.SetItemCheckState(x, state)
            Next
        End If
    End Sub

    'Updates the form data to pending safe cookies
    Public Sub UpdateObjects()
        If lstcookies.Items.Count > 0 Then
            Dim o As Integer
            For o = 0 To lstcookies.Items.Count - 1
                CType(lstcookies.Items(o), CookieInfo).IsProtected = lstcookies.GetItemChecked(o)
            Next
        End If
    End Sub

#End Region

End Class
