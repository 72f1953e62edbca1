' Shows a wizard page of cleanup options (prompt before run, defragment, recycle bin, temp files,
' cookies) and writes the choices back into a Settings object. The Settings constructor starts two
' background scans of c:\, one for cookie folders and one for temp folders. The two protect
' buttons wait for the matching scan to stop, then open a picker seeded with the folders found and
' the entries already protected, and store the selection in the settings. Back, OK and Cancel each
' set the dialog result, raise NavigateWiz with PREV_WIN, NEXT_WIN or QUIT_WIZ, and close the
' form. The parameterless constructor leaves config as Nothing and starts no scans, so Load and
' the protect buttons depend on the Settings constructor.
Partial Public Class frmcustom
    Public Event NavigateWiz As NextWindow
    ''' <summary>
    ''' config and oldconf both start as the constructor's argument, and res stays NEXT_WIN because
    ''' no code here assigns it again.
    ''' </summary>
    Private config As Settings, oldconf As Settings, res As WizRes
    ''' <summary>
    ''' The scan threads fill these lists with DirectoryInfo entries, and the protect buttons read
    ''' them only after the matching thread has stopped.
    ''' </summary>
    Private cookdirs As ArrayList, tempdirs As ArrayList
    Private cookieview As CookieViewer
    Private tempviewer As DirectorySelector
    Private t1 As Threading.Thread, t2 As Threading.Thread
    ''' <summary>
    ''' Set when the wait for a scan ends in a NullReferenceException, which tells the protect
    ''' handler to skip its picker.
    ''' </summary>
    Private ending As Boolean

    Public ReadOnly Property NewConfig() As Settings
        Get
            Return config
        End Get
    End Property
    Public ReadOnly Property OriginalConfig() As Settings
        Get
            Return oldconf
        End Get
    End Property
    Public ReadOnly Property WizardResult() As WizRes
        Get
            Return res
        End Get
    End Property
    Public Sub New(ByVal opts As Settings)
        MyBase.new()
        InitializeComponent()
        config = opts
        oldconf = opts
        res = WizRes.NEXT_WIN
        ' Both scans start at once on foreground threads, so a scan still running keeps the
        ' process alive. Back, OK and Cancel abort them before closing.
        t1 = New Threading.Thread(New Threading.ThreadStart(AddressOf GetAllCookieDirectories))
        t1.Priority = Threading.ThreadPriority.AboveNormal
        t1.Start()
        t2 = New Threading.Thread(New Threading.ThreadStart(AddressOf GetAllTempDirectories))
        t2.Priority = Threading.ThreadPriority.AboveNormal
        t2.Start()
    End Sub
    Public Sub New()
        MyBase.new()
        InitializeComponent()
    End Sub

    Private Sub frmcustom_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The checkboxes mirror the settings when the form loads, and each of the three exit
        ' buttons reads them back.
        chkprompt.Checked = config.PromptBeforeRun
        chkdefrag.Checked = config.Defragment
        chkrecs.Checked = config.EmptyRecycleBin
        chktemps.Checked = config.ClearTemps
        chkcookies.Checked = config.DeleteCookies
    End Sub

    Private Sub btnback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnback.Click
        ' Back also reports OK as the dialog result, so only the PREV_WIN argument of NavigateWiz
        ' tells the listener to step back.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        With config
            .ClearTemps = Me.chktemps.Checked
            .Defragment = Me.chkdefrag.Checked
            .DeleteCookies = Me.chkcookies.Checked
            .EmptyRecycleBin = Me.chkrecs.Checked
            ' ProgramEnabled is forced to True on both Back and OK, whatever it was before.
            .ProgramEnabled = True
            .PromptBeforeRun = Me.chkprompt.Checked
        End With
        ' A scan is aborted only when its ThreadState is exactly Running, so a thread in any other
        ' state is left to finish.
        If Not t1 Is Nothing AndAlso t1.ThreadState = Threading.ThreadState.Running Then t1.Abort()
        If Not t2 Is Nothing AndAlso t2.ThreadState = Threading.ThreadState.Running Then t2.Abort()
        RaiseEvent NavigateWiz(Me, WizRes.PREV_WIN, config)
        Me.Close()
    End Sub
    Private Sub btnok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        config.ClearTemps = chktemps.Checked
        config.Defragment = chkdefrag.Checked
        config.DeleteCookies = chkcookies.Checked
        config.EmptyRecycleBin = chkrecs.Checked
        config.ProgramEnabled = True
        config.PromptBeforeRun = chkprompt.Checked
        ' Unlike Back and Cancel, OK raises the event before it aborts the scans.
        RaiseEvent NavigateWiz(Me, WizRes.NEXT_WIN, config)
        If Not t1 Is Nothing AndAlso t1.ThreadState = Threading.ThreadState.Running Then t1.Abort()
        If Not t2 Is Nothing AndAlso t2.ThreadState = Threading.ThreadState.Running Then t2.Abort()
        Me.Close()
    End Sub
    Private Sub btncancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancel.Click
        ' Cancel puts back the Settings reference given to the constructor before it raises
        ' QUIT_WIZ.
        config = oldconf
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        If Not t1 Is Nothing AndAlso t1.ThreadState = Threading.ThreadState.Running Then t1.Abort()
        If Not t2 Is Nothing AndAlso t2.ThreadState = Threading.ThreadState.Running Then t2.Abort()
        RaiseEvent NavigateWiz(Me, WizRes.QUIT_WIZ, config)
        Me.Close()
    End Sub
    Private Sub GetAllTempDirectories()
        ' Both searches feed one list, with the "temp" folders first and the "temporary internet
        ' files" folders after them.
        tempdirs = SearchForDirectory("temp", "c:\")
        tempdirs.AddRange(SearchForDirectory("temporary internet files", "c:\"))
    End Sub
    Private Sub GetAllCookieDirectories()
        cookdirs = SearchForDirectory("cookies", "c:\")
    End Sub
    ''' <summary>
    ''' Walks the tree depth-first and returns every folder whose name matches dname. For example,
    ''' with "cookies" from "c:\", the root name does not match, so each subfolder of c:\ is
    ''' searched in turn and every match is collected.
    ''' </summary>
    Private Function SearchForDirectory(ByVal dname As String, ByVal root As String) As ArrayList
        Dim res As New ArrayList, inf As IO.DirectoryInfo, dinfs() As IO.DirectoryInfo
        inf = New IO.DirectoryInfo(root)
        Try
            ' The match ignores case because both sides are lowercased. A match returns at once,
            ' so a same-named folder nested inside a hit is never reported.
            If inf.Name.ToLower = dname.ToLower Then
                res.Add(inf)
                Return res
            End If
            ' Children are searched in the order GetDirectories returns them, and each child adds
            ' its own matches.
            dinfs = inf.GetDirectories
            If dinfs.Length > 0 Then
                For i As Integer = 0 To dinfs.Length - 1
                    res.AddRange(SearchForDirectory(dname, dinfs(i).FullName))
                Next
            End If
        Catch ioe As IO.IOException
            ' This StreamWriter constructor overwrites the log, so only the latest error is kept.
            ' The loop retries the write up to ten times, for example while the other scan
            ' thread has the file open.
            Dim tries As Integer = 0
            Do
                Try
                    Dim sw As New IO.StreamWriter(Application.StartupPath & "\ErrorLog.log")
                    sw.WriteLine("SearchForDirectory(" & dname & ", " & root & ") " & ioe.Message)
                    sw.Close()
                    Exit Do
                Catch ex As Exception
                    tries += 1
                    Threading.Thread.Sleep(10)
                End Try
            Loop Until tries = 10
        Catch ex As Exception
            ' A log that cannot be written, such as in a read-only folder, loses the line.
            Try
                Dim sw As New IO.StreamWriter(Application.StartupPath & "\ErrorLog.log")
                sw.WriteLine("SearchForDirectory(" & dname & ", " & root & ") " & ex.Message)
                sw.Close()
            Catch
            End Try
        End Try
        ' Folders found before an exception stay in res and are still returned, so a failing
        ' subtree only drops its own part.
        Return res
    End Function

    Private Sub btnprottemps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnprottemps.Click
        ' Static keeps one wait screen across clicks, and it is closed after each wait.
        Static f As WaitScreen
        ending = False
        ' Only a running scan causes a wait; otherwise the picker opens at once with tempdirs as
        ' it stands.
        If t2.ThreadState = Threading.ThreadState.Running Then
            If f Is Nothing Then
                f = New WaitScreen
                f.Owner = Me
                f.WinCap = "Loading temporary file information..."
            End If
            f.Show()
            Try
                btnok.Enabled = False
                ' DoEvents keeps the form and the wait screen responsive while polling. OK stays
                ' disabled so it cannot abort the scan mid-wait, but Back and Cancel stay enabled.
                Do Until t2.ThreadState = Threading.ThreadState.Stopped
                    Windows.Forms.Application.DoEvents()
                Loop
                btnok.Enabled = True
            Catch ex As NullReferenceException
                ending = True
                btnok.Enabled = True
            End Try
            f.Close()
        End If
        If Not ending Then
            ' The picker receives the found folders and the paths currently protected, so earlier
            ' choices can show as already selected.
            tempviewer = New DirectorySelector(ArraylistToDirectoryInfoArray(tempdirs), GetProtectedTempPaths)
            tempviewer.DialogComment = "Select directories in list that you would like PrisaRen OptiShutdown to not clear"
            tempviewer.DialogTitle = "Set Protected Temp Directories"
            tempviewer.ShowDialog()
            Dim i As Integer = 0
            Dim dis() As IO.DirectoryInfo
            ' The selection is copied into a fixed-size array. An empty selection stores a
            ' zero-length array, so the setting is replaced even when nothing is chosen.
            If tempviewer.ProtectedDirectories.Count > 0 Then
                ReDim dis(tempviewer.ProtectedDirectories.Count - 1)
                For i = 0 To tempviewer.ProtectedDirectories.Count - 1
                    dis(i) = tempviewer.ProtectedDirectories(i)
                Next
            Else
                ReDim dis(-1)
            End If
            config.ProtectedTempDirectories = dis
        End If
    End Sub
    Private Sub btnprotcooks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnprotcooks.Click
        Static g As WaitScreen
        ending = False
        If t1.ThreadState = Threading.ThreadState.Running Then
            If g Is Nothing Then
                g = New WaitScreen
                g.Owner = Me
                g.WinCap = "Loading cookie information..."
            End If
            g.Show()
            Try
                btnok.Enabled = False
                Do Until t1.ThreadState = Threading.ThreadState.Stopped
                    Windows.Forms.Application.DoEvents()
                Loop
                btnok.Enabled = True
            Catch ex As NullReferenceException
                ending = True
                btnok.Enabled = True
            End Try
            g.Close()
        End If
        If Not ending Then
            ' Same flow as the temp picker, but it uses the cookie scan results and the currently
            ' protected CookieInfo entries.
            cookieview = New CookieViewer(ArraylistToDirectoryInfoArray(cookdirs), GetProtectedCookies)
            cookieview.DialogComment = "Selecte the sources of the cookies you would like PrisaRen OptiShutdown to not delete"
            cookieview.DialogTitle = "Set Protected Cookies"
            cookieview.ShowDialog()
            Dim i As Integer = 0
            Dim cis() As CookieInfo
            ' An empty selection stores a zero-length array rather than keeping the old cookie
            ' sources.
            If cookieview.SavedURLs.Count > 0 Then
                ReDim cis(cookieview.SavedURLs.Count - 1)
                For i = 0 To cookieview.SavedURLs.Count - 1
                    cis(i) = cookieview.SavedURLs(i)
                Next
            Else
                ReDim cis(-1)
            End If
            config.ProtectedCookieSources = cis
        End If
    End Sub
    ''' <summary>
    ''' Copies each list item into a DirectoryInfo array with SetValue. An empty list leaves the
    ''' result as Nothing.
    ''' </summary>
    Private Function ArraylistToDirectoryInfoArray(ByVal alist As ArrayList) As IO.DirectoryInfo()
        If alist.Count > 0 Then
            ReDim ArraylistToDirectoryInfoArray(alist.Count)
            For i As Integer = 0 To alist.Count - 1
                ArraylistToDirectoryInfoArray.SetValue(alist(i), i)
            Next
        End If
    End Function
    Private Function GetProtectedTempPaths() As String()
        ' Turns each protected DirectoryInfo into its full path string, and a Nothing entry leaves
        ' its slot as Nothing.
        If Not config.ProtectedTempDirectories Is Nothing AndAlso config.ProtectedTempDirectories.Length > 0 Then
            ReDim GetProtectedTempPaths(config.ProtectedTempDirectories.Length)
            For i As Integer = 0 To config.ProtectedTempDirectories.Length - 1
                If Not config.ProtectedTempDirectories(i) Is Nothing Then
                    GetProtectedTempPaths.SetValue(config.ProtectedTempDirectories(i).FullName, i)
                End If
            Next
        End If
    End Function
    Private Function GetProtectedCookies() As CookieInfo()
        If Not config.ProtectedCookieSources Is Nothing AndAlso config.ProtectedCookieSources.Length > 0 Then
            ' Copies the stored sources one by one, so the picker gets its own array.
            ReDim GetProtectedCookies(config.ProtectedCookieSources.Length - 1)
            For i As Integer = 0 To config.ProtectedCookieSources.Length - 1
                GetProtectedCookies.SetValue(config.ProtectedCookieSources(i), i)
            Next
        End If
        ' Missing or empty sources give a zero-length array instead of Nothing.
        If GetProtectedCookies Is Nothing Then ReDim GetProtectedCookies(-1)
    End Function

End Class
