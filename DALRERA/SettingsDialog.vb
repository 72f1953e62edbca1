' Loads the per-user settings file into a Settings object, creating an empty file and a fresh
' Settings when the file is missing, and mirrors its flags into the dialog's checkboxes. While the
' dialog is open, two threads walk the C: drive recursively: one collects directories named
' "cookies", the other "temp" and "temporary internet files". The two protect buttons wait,
' pumping UI messages, until their thread stops. They then pass the found directories and the
' current protected entries to a selector dialog and store its choices in config. OK and Cancel
' both call SaveToSOAP before closing.
Option Explicit On
Imports System.IO
Imports System.Threading
Imports DALRERA.WinTools

Partial Public Class SettingsDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every handler reads and writes this one settings object; it is assigned once in the
    ''' constructor.
    ''' </summary>
    Private config As Settings
    Const filename As String = "CONFIG.xml"
    ''' <summary>
    ''' cookdirs is assigned only when the cookie scan returns, and tempdirs only when the first
    ''' temp search returns, so each stays Nothing until then.
    ''' </summary>
    Dim cookdirs As ArrayList
    Dim tempdirs As ArrayList
    Dim cookieview As CookieViewer
    Dim tempviewer As DirectorySelector
    ''' <summary>
    ''' t1 runs the cookie scan and t2 the temp scan; the button handlers poll their ThreadState
    ''' instead of joining them.
    ''' </summary>
    Dim t1 As Threading.Thread
    Dim t2 As Threading.Thread

#Region " Windows Form Designer generated code "

    Public Sub New()
        Dim s As New splashscreen
        s.Show()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The settings path is LocalUserAppDataPath joined to Constants.SettingsPath(), and the
        ' same expression is rebuilt each time it is used.
        If File.Exists(Application.LocalUserAppDataPath & Constants.SettingsPath()) Then
            config = Settings.ExtractFromSOAP(Application.LocalUserAppDataPath & Constants.SettingsPath())
        Else
            ' File.Create returns an open stream, and Close releases that handle at once.
            File.Create(Application.LocalUserAppDataPath & Constants.SettingsPath()).Close()
            config = New Settings()
            config.SerializeSource = Application.LocalUserAppDataPath & Constants.SettingsPath()
        End If
        ' The scans start before Initialize so that walking the drive overlaps dialog setup;
        ' IsBackground is not set, so these foreground threads keep the process alive until they
        ' finish.
        t1 = New Thread(AddressOf GetAllCookieDirectories)
        t1.Priority = ThreadPriority.AboveNormal
        t1.Start()
        t2 = New Thread(AddressOf GetAllTempDirectories)
        t2.Priority = ThreadPriority.AboveNormal
        t2.Start()

        Initialize()
        s.Close()
    End Sub

#End Region

    Private Sub [Initialize]()

        With config
            ' Setting chkdefault can raise CheckedChanged, which may call config.RestoreDefaults
            ' before the lines below read the remaining flags.
            Me.chkdefault.Checked = .UseDefaults
            Me.chkenabled.Checked = .ProgramEnabled
            Me.chkprompt.Checked = .PromptBeforeRun
            Me.chkdefrag.Checked = .Defragment
            Me.chktemps.Checked = .ClearTemps
            Me.chkcookies.Checked = .DeleteCookies
            Me.chkrecs.Checked = .EmptyRecycleBin
        End With

        SwitchEnableMode()

    End Sub

    ''' <summary>
    ''' Converts an ArrayList of DirectoryInfo to their FullName strings; an empty list gives a
    ''' zero-length array.
    ''' </summary>
    Private Function DirectoryPathStringArray(ByVal source As ArrayList) As String()
        If source.Count > 0 Then
            Dim i As Integer
            DirectoryPathStringArray = New String(source.Count) {}
            For i = 0 To source.Count - 1
                DirectoryPathStringArray.SetValue(CType(source(i), DirectoryInfo).FullName, i)
            Next i
        End If
        ' The function's return variable is still Nothing when the list was empty, so this
        ' supplies the empty array.
        If DirectoryPathStringArray Is Nothing Then DirectoryPathStringArray = New String() {}

    End Function

    ''' <summary>
    ''' Maps the protected DirectoryInfo entries to FullName strings, leaving Nothing slots for
    ''' Nothing entries; the result is Nothing, not an empty array, when the list is Nothing or
    ''' empty.
    ''' </summary>
    Private Function GetProtectedTempPaths() As String()

        If Not config.ProtectedTempDirectories Is Nothing Then
            If config.ProtectedTempDirectories.Length > 0 Then
                Dim i As Integer
                GetProtectedTempPaths = New String(config.ProtectedTempDirectories.Length) {}
                For i = 0 To config.ProtectedTempDirectories.Length - 1
                    If Not config.ProtectedTempDirectories(i) Is Nothing Then GetProtectedTempPaths.SetValue(config.ProtectedTempDirectories(i).FullName, i)
                Next i
            End If
        End If
    End Function

    Private Function GetProtectedCookies() As CookieInfo()

        If Not config.ProtectedCookieSources Is Nothing Then
            If config.ProtectedCookieSources.Length > 0 Then
                Dim i As Integer
                ' An upper bound of Length - 1 makes the copy the same length as the source.
                GetProtectedCookies = New CookieInfo(config.ProtectedCookieSources.Length - 1) {}
                For i = 0 To config.ProtectedCookieSources.Length - 1
                    GetProtectedCookies.SetValue(config.ProtectedCookieSources(i), i)
                Next i
            End If
        End If
        If GetProtectedCookies Is Nothing Then GetProtectedCookies = New CookieInfo() {}

    End Function

    ''' <summary>
    ''' Returns Nothing for an empty list, because the return variable is only assigned inside the
    ''' If.
    ''' </summary>
    Private Function ArraylistToDirectoryInfoArray(ByVal alist As ArrayList) As DirectoryInfo()
        If alist.Count > 0 Then
            Dim i As Integer
            ArraylistToDirectoryInfoArray = New DirectoryInfo(alist.Count) {}
            For i = 0 To alist.Count - 1
                ArraylistToDirectoryInfoArray.SetValue(alist(i), i)
            Next i
        End If
    End Function

    Private Sub GetAllTempDirectories()

        ' A second full walk of C: appends every "temporary internet files" directory after all
        ' the "temp" ones.
        tempdirs = SearchForDirectory("temp", "c:\")
        tempdirs.AddRange(SearchForDirectory("temporary internet files", "c:\"))

    End Sub

    Private Sub GetAllCookieDirectories()

        cookdirs = SearchForDirectory("cookies", "c:\")
    End Sub

    ''' <summary>
    ''' Depth-first search comparing each directory's own Name to dname without regard to case. A
    ''' match is returned without descending into it, so searching "temp" adds c:\Windows\Temp but
    ''' never looks at c:\Windows\Temp\Temp.
    ''' </summary>
    Private Function SearchForDirectory(ByVal dname As String, ByVal root As String) As ArrayList

        Dim retval As ArrayList
        Dim i As Integer
        Dim dir As DirectoryInfo
        Dim subdirs() As DirectoryInfo
        Dim sw As StreamWriter

        retval = New ArrayList
        dir = New DirectoryInfo(root)

        Try
            ' For a drive root such as "c:\" the Name is the root itself, so the root never
            ' matches.
            If dir.Name.ToLower = dname.ToLower Then
                retval.Add(dir)
                Return retval
            End If

            subdirs = dir.GetDirectories()
            If subdirs.Length > 0 Then
                For i = 0 To subdirs.Length - 1
                    ' Each child call catches its own errors, so one unreadable folder loses only
                    ' its own subtree.
                    retval.AddRange(SearchForDirectory(dname, subdirs(i).FullName))
                Next
            End If
        Catch ioex As IOException
            Dim llp As Boolean = False
            ' These are declared before label m, so the retry count survives each jump back.
            Dim tries As Integer = 0
m:
            Try
                ' StreamWriter with only a path overwrites the file, so the log keeps only the
                ' latest failure line.
                sw = New StreamWriter(Application.StartupPath & "\ErrorLog.log")
                sw.WriteLine("SearchForDirectory(" & dname & ", " & root & ") " & ioex.Message)
                sw.Close()
                llp = True
            Catch ex As Exception
                llp = False
                tries += 1
                Thread.Sleep(10)
            End Try
            ' The log write is retried ten times, for example while the other scan thread has the
            ' file open; then the partial list is returned, logged or not.
            If llp = True Or tries = 10 Then Return retval
            GoTo m
        Catch ex As Exception
            ' A log that cannot be written, such as in a read-only folder, loses the line.
            Try
                sw = New StreamWriter(Application.StartupPath & "\ErrorLog.log")
                sw.WriteLine("SearchForDirectory(" & dname & ", " & root & ") " & ex.Message)
                sw.Close()
            Catch
            End Try
            ' Errors other than IOException, such as a denied folder, also end with the matches
            ' gathered so far.
            Return retval
        End Try

        Return retval

    End Function


    ''' <summary>
    ''' Reverse of Initialize: copies the seven checkbox states back into config.
    ''' </summary>
    Private Sub DialogToObject()

        With config
            .UseDefaults = chkdefault.Checked
            .ProgramEnabled = chkenabled.Checked
            .PromptBeforeRun = chkprompt.Checked
            .Defragment = chkdefrag.Checked
            .ClearTemps = chktemps.Checked
            .DeleteCookies = chkcookies.Checked
            .EmptyRecycleBin = chkrecs.Checked
        End With

    End Sub

    ''' <summary>
    ''' The checkboxes must be copied into config before SaveToSOAP, or the save would keep the old
    ''' flags.
    ''' </summary>
    Private Sub OK(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok.Click
        Me.DialogToObject()
        config.SaveToSOAP()
        Me.Close()
    End Sub

    Private Sub SwitchEnableMode()

        ' The guard covers CheckedChanged firing before config is assigned, for example while
        ' InitializeComponent sets up the checkbox.
        If Not Me.config Is Nothing Then
            Dim isdefault As Boolean = chkdefault.Checked

            gbxcustom.Enabled = Not isdefault

            Me.chkenabled.Enabled = Not isdefault
            Me.chkprompt.Enabled = Not isdefault
            Me.chkdefrag.Enabled = Not isdefault
            Me.chktemps.Enabled = Not isdefault
            Me.chkcookies.Enabled = Not isdefault
            Me.chkrecs.Enabled = Not isdefault

            Me.lblenabled.Enabled = Not isdefault
            Me.lblprompt.Enabled = Not isdefault
            Me.lbldefrag.Enabled = Not isdefault
            Me.lbltemps.Enabled = Not isdefault
            Me.lblcooks.Enabled = Not isdefault
            Me.lblrecs.Enabled = Not isdefault

            Me.btnprottemps.Enabled = Not isdefault
            Me.btnprotcooks.Enabled = Not isdefault

            ' Checking defaults resets config but does not refresh the checkboxes; unchecking
            ' leaves config as it is. OK later copies the checkboxes over config.
            If isdefault Then Me.config.RestoreDefaults()
        End If


    End Sub

    Private Sub ModeChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkdefault.CheckedChanged
        SwitchEnableMode()
    End Sub

    Private Sub RestoreDefaults(ByVal sender As Object, ByVal e As System.EventArgs) Handles btndefault.Click
        config.RestoreDefaults()
        ' Re-running Initialize shows the restored values in the checkboxes.
        [Initialize]()
    End Sub

    Private Sub Cancel(ByVal sender As Object, ByVal e As System.EventArgs) Handles btncancel.Click
        ' Cancel also saves, so protected lists chosen with the buttons and any reset from the
        ' defaults box are kept; checkbox edits, which only OK copies, are not.
        config.SaveToSOAP()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Set when a wait loop hits a NullReferenceException, which skips opening the selector.
    ''' </summary>
    Dim ending As Boolean

    ''' <summary>
    ''' Each wait screen is created on first use and reused on later clicks.
    ''' </summary>
    Dim temp As WaitScreen
    Dim cook As WaitScreen

    Private Sub SetProtectedTemps(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnprottemps.Click
        ending = False
        ' Waiting happens only while t2 reports Running; otherwise the selector opens at once.
        If t2.ThreadState = Threading.ThreadState.Running Then
            If temp Is Nothing Then
                temp = New WaitScreen

                temp.Owner = Me
                temp.WinCap = "Loading temporary file information..."
            End If
            temp.Show()

            Try
                While Not (t2.ThreadState = Threading.ThreadState.Stopped)
                    ' DoEvents keeps this dialog and the wait screen responsive during the busy
                    ' poll.
                    Application.DoEvents()
                End While
            Catch ex As System.NullReferenceException
                ending = True
            End Try
            temp.Close()
        End If
        If Not ending Then


            tempviewer = New DirectorySelector(ArraylistToDirectoryInfoArray(tempdirs), GetProtectedTempPaths())
            tempviewer.DialogComment = "Select directories in list that you would like PrisaRen OptiShutdown to not clear"
            tempviewer.DialogTitle = "Set Protected Temp Directories"
            tempviewer.ShowDialog()

            Dim i As Integer

            Dim h() As DirectoryInfo

            ' The array is sized exactly to the selection, and no selection yields an empty array
            ' rather than Nothing.
            If tempviewer.ProtectedDirectories.Count > 0 Then


                ReDim h(tempviewer.ProtectedDirectories.Count - 1)

                For i = 0 To tempviewer.ProtectedDirectories.Count - 1
                    h(i) = CType(tempviewer.ProtectedDirectories.Item(i), DirectoryInfo)
                Next

            Else
                h = New DirectoryInfo() {}
            End If


            ' This replaces the whole protected list; it reaches disk only through SaveToSOAP in
            ' OK or Cancel.
            config.ProtectedTempDirectories = h
        End If
    End Sub

    ''' <summary>
    ''' Same wait-then-select pattern as the temp button, using t1, cookdirs and the cookie viewer's
    ''' SavedURLs.
    ''' </summary>
    Private Sub SetProtectedCookieSources(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnprotcooks.Click

        ending = False
        If t1.ThreadState = Threading.ThreadState.Running Then
            If cook Is Nothing Then
                cook = New WaitScreen

                cook.Owner = Me
                cook.WinCap = "Loading cookie information..."
            End If
            cook.Show()

            Try
                While Not (t1.ThreadState = Threading.ThreadState.Stopped)
                    Application.DoEvents()
                End While
            Catch ex As System.NullReferenceException
                ending = True
            End Try
            cook.Close()
        End If
        If Not ending Then

            cookieview = New CookieViewer(ArraylistToDirectoryInfoArray(cookdirs), GetProtectedCookies())
            cookieview.DialogComment = "Selecte the sources of the cookies you would like PrisaRen OptiShutdown to not delete"
            cookieview.DialogTitle = "Set Protected Cookies"
            cookieview.ShowDialog()

            Dim i As Integer

            Dim h() As CookieInfo
            If cookieview.SavedURLs.Count > 0 Then

                ReDim h(cookieview.SavedURLs.Count - 1)

                For i = 0 To cookieview.SavedURLs.Count - 1
                    h(i) = CType(cookieview.SavedURLs.Item(i), CookieInfo)
                Next i

            Else
                h = New CookieInfo() {}
            End If
            ' As with temps, the selection replaces the protected cookie list wholesale.
            config.ProtectedCookieSources = h
        End If
    End Sub

End Class
