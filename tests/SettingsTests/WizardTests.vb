''' <summary>The settings program's jobs, through its own classes.</summary>
Public Class WizardTests

    ''' <summary>Runs the wizard as SettingsApp.FormLoad does, but on this thread.</summary>
    Private Shared Sub RunWizard(ByVal ParamArray steps() As Action(Of Form))
        ' Each wizard page reaches the next step in the order the pages open.
        Dim app As New SettingsApp()
        ' RunApp is the start action, so Drive returns only when the last wizard dialog has
        ' closed.
        Drive(AddressOf app.RunApp, steps)
    End Sub

    ''' <summary>
    ''' Builds a settings file for the wizard to load: defaults from New, then change's edits, saved
    ''' at the path that Loaded and the wizard both use.
    ''' </summary>
    Private Shared Function Saved(ByVal change As Action(Of Settings)) As Settings
        Dim s As New Settings
        s.SerializeSource = TestFolder.SettingsFile
        change(s)
        s.SaveToSOAP()
        Return s
    End Function

    Private Shared Function Loaded() As Settings
        Return Settings.ExtractFromSOAP(TestFolder.SettingsFile)
    End Function

    ''' <summary>
    ''' lblopts on the confirm page lists the chosen options and protected entries as text.
    ''' </summary>
    Private Shared Function Summary(ByVal f As Form) As String
        Return Find(f, "lblopts").Text
    End Function

    <Fact> Public Sub DefaultProfileSavesTheDefaults()
        Using t As New TestFolder
            Saved(Sub(s)
                      s.UseDefaults = False
                      s.Defragment = False
                      s.ProtectedTempDirectories = New DirectoryInfo() {New DirectoryInfo(t.Root)}
                  End Sub)
            RunWizard(Sub(f)
                          ' The file was saved with UseDefaults False, yet the first page must
                          ' open with the default profile selected.
                          Assert.True(CType(Find(f, "rbdef"), RadioButton).Checked)
                          Click(f, "btnok")
                      End Sub,
                      Sub(f)
                          Assert.IsType(Of confirm)(f)
                          ' Defragment was saved as False, so "Yes" shows the summary comes from
                          ' the defaults, and the protected folder t.Root is not listed.
                          Assert.Contains("Defragment drives: Yes", Summary(f))
                          Assert.DoesNotContain(t.Root, Summary(f))
                          Click(f, "btnok")
                      End Sub)
            Dim r As Settings = Loaded()
            ' And evaluates every operand, so all seven flags must be True, and the protected
            ' lists read from the file must come back empty.
            Assert.True(r.UseDefaults And r.ProgramEnabled And r.PromptBeforeRun And r.Defragment And r.ClearTemps And r.DeleteCookies And r.EmptyRecycleBin)
            Assert.Empty(r.ProtectedTempDirectories)
            Assert.Empty(r.ProtectedCookieSources)
        End Using
    End Sub

    <Fact> Public Sub CustomProfileSavesTheChoicesAndProtectedLists()
        Using t As New TestFolder
            ' Two temp folders and two cookie sites exist, but only wintemp and google.com/ get
            ' checked, so the others must stay out of the saved lists.
            Dim wintemp As String = Path.GetDirectoryName(t.Make("WINDOWS/Temp/a.tmp"))
            t.Make("Documents and Settings/bob/Local Settings/Temp/b.tmp")
            t.Cookie("Documents and Settings/bob/Cookies/bob@google[1].txt", "google.com/")
            t.Cookie("Documents and Settings/bob/Cookies/bob@example[1].txt", "example.org/")
            Saved(Sub(s)
                      s.PromptBeforeRun = False
                      s.Defragment = False
                  End Sub)
            RunWizard(Sub(f)
                          Check(f, "rbcust", True)
                          Click(f, "btnok")
                      End Sub,
                      Sub(f)
                          Assert.IsType(Of frmcustom)(f)
                          ' frmcustom starts from the loaded file: prompt and defragment are off
                          ' as saved, and temps are on from the defaults.
                          Assert.False(Checked(f, "chkprompt"))
                          Assert.False(Checked(f, "chkdefrag"))
                          Assert.True(Checked(f, "chktemps"))
                          ' Unchecking chkrecs is what makes EmptyRecycleBin False in the saved
                          ' file.
                          Check(f, "chkrecs", False)
                          Click(f, "btnprottemps")
                      End Sub,
                      Sub(f)
                          Dim l As CheckedListBox = CType(Find(f, "lstdirs"), CheckedListBox)
                          ' Checks only wintemp. The Local Settings temp folder stays unchecked
                          ' and must not be saved.
                          l.SetItemChecked(Array.IndexOf(Items(f, "lstdirs"), "[ ] " & wintemp), True)
                          Click(f, "btnok")
                      End Sub,
                      Sub(f) Click(f, "btnprotcooks"),
                      Sub(f)
                          Dim l As CheckedListBox = CType(Find(f, "lstcookies"), CheckedListBox)
                          l.SetItemChecked(Array.IndexOf(Items(f, "lstcookies"), "[ ] google.com/"), True)
                          Click(f, "btnok")
                      End Sub,
                      Sub(f) Click(f, "btnok"),
                      Sub(f)
                          ' The summary reflects the unchecked chkrecs and lists the chosen folder
                          ' and site, but not example.org/.
                          Assert.Contains("Empty recycle bin: No", Summary(f))
                          Assert.Contains("google.com/", Summary(f))
                          Assert.Contains(wintemp, Summary(f))
                          Assert.DoesNotContain("example.org/", Summary(f))
                          Click(f, "btnok")
                      End Sub)
            ' What the main program reads at its start.
            Dim r As Settings = Loaded()
            Assert.False(r.UseDefaults Or r.PromptBeforeRun Or r.Defragment Or r.EmptyRecycleBin)
            Assert.True(r.ProgramEnabled And r.ClearTemps And r.DeleteCookies)
            ' The arrays must be equal in full, so exactly one folder and one site are saved.
            Assert.Equal(New String() {wintemp}, r.ProtectedTempDirectories.Select(Function(d) d.FullName).ToArray())
            Assert.Equal(New String() {"google.com/"}, r.ProtectedCookieSources.Select(Function(c) c.CookieTitle).ToArray())
        End Using
    End Sub

    <Fact> Public Sub BackKeepsTheChoicesAndCancelSavesTheSettingsAsLoaded()
        Using t As New TestFolder
            Saved(Sub(s) s.Defragment = False)
            RunWizard(Sub(f)
                          Check(f, "rbcust", True)
                          Click(f, "btnok")
                      End Sub,
                      Sub(f)
                          Check(f, "chkprompt", False)
                          ' Back from frmcustom returns to the first page with the prompt box
                          ' still unchecked.
                          Click(f, "btnback")
                      End Sub,
                      Sub(f)
                          Assert.IsType(Of startsettings)(f)
                          Check(f, "rbcust", True)
                          Click(f, "btnok")
                      End Sub,
                      Sub(f)
                          ' The unchecked prompt survives going back and forward again.
                          Assert.False(Checked(f, "chkprompt"))
                          Click(f, "btnok")
                      End Sub,
                      Sub(f)
                          Assert.Contains("Prompt: No", Summary(f))
                          ' Back from the summary returns to frmcustom, which still holds the
                          ' change.
                          Click(f, "btnback")
                      End Sub,
                      Sub(f)
                          Assert.IsType(Of frmcustom)(f)
                          Assert.False(Checked(f, "chkprompt"))
                          Click(f, "btncancel")
                      End Sub)
            ' The file held only Defragment False, so after Cancel PromptBeforeRun is True again
            ' and Defragment stays False, as loaded.
            Assert.True(Loaded().PromptBeforeRun)
            Assert.False(Loaded().Defragment)
        End Using
        ' Cancel on the first page without a file, whose loaded settings are the defaults, and on
        ' the default profile's summary from a file saved with the custom profile.
        For Each pages As Integer In New Integer() {1, 2}
            Using t As New TestFolder
                Dim steps As New List(Of Action(Of Form))
                If pages = 2 Then
                    Saved(Sub(s) s.UseDefaults = False)
                    steps.Add(Sub(f) Click(f, "btnok"))
                End If
                steps.Add(Sub(f) Click(f, "btncancel"))
                RunWizard(steps.ToArray())
                ' For pages = 1 the expected value is True, the default with no file. For pages =
                ' 2 it is False, the UseDefaults value the file held.
                Assert.Equal(pages = 1, Loaded().UseDefaults)
            End Using
        Next
    End Sub

    ''' <summary>Enough folders that the scans of c:\ are still running when a button is clicked.</summary>
    Private Shared Sub Slow(ByVal t As TestFolder)
        For i As Integer = 0 To 3999
            ' i Mod 40 spreads the 4000 folders over 40 parents, 100 in each; for example, i = 41
            ' lands in Program Files/1/41.
            Directory.CreateDirectory(Path.Combine(t.Root, "c:\", "Program Files", (i Mod 40).ToString(), i.ToString()))
        Next
    End Sub

    <Fact> Public Sub ProtectedTempFolders()
        Using t As New TestFolder
            Dim wintemp As String = Path.GetDirectoryName(t.Make("WINDOWS/Temp/sub/temp/a.tmp"))
            ' Make returns …/WINDOWS/Temp/sub/temp/a.tmp. The first GetDirectoryName gives
            ' …/sub/temp, and two more give …/WINDOWS/Temp, so sub/temp is a temp folder below a
            ' match.
            wintemp = Path.GetDirectoryName(Path.GetDirectoryName(wintemp))
            ' TEMP in capitals still has to be found.
            Dim upper As String = Path.GetDirectoryName(t.Make("b/TEMP/b.tmp"))
            Dim tif As String = Path.GetDirectoryName(t.Make("Documents and Settings/bob/Temporary Internet Files/c.htm"))
            Slow(t)
            Dim s As New Settings
            s.ProtectedTempDirectories = New DirectoryInfo() {New DirectoryInfo(wintemp)}
            Dim page As New frmcustom(s)
            Drive(Sub() page.ShowDialog(),
                  Sub(f) Click(f, "btnprottemps"),
                  Sub(f)
                      ' Each match once, none below a match, the saved one checked.
                      Assert.Equal(New String() {"[ ] " & tif, "[x] " & wintemp, "[ ] " & upper}, Items(f, "lstdirs").OrderBy(Function(x) x.Substring(4), StringComparer.Ordinal).ToArray())
                      Click(f, "btntoggle")
                      Assert.All(Items(f, "lstdirs"), Sub(x) Assert.StartsWith("[x]", x))
                      Click(f, "btntoggle")
                      Assert.All(Items(f, "lstdirs"), Sub(x) Assert.StartsWith("[ ]", x))
                      ' After the two toggles leave everything unchecked, only upper is checked.
                      CType(Find(f, "lstdirs"), CheckedListBox).SetItemChecked(Array.IndexOf(Items(f, "lstdirs"), "[ ] " & upper), True)
                      Click(f, "btnok")
                  End Sub,
                  Sub(f) Click(f, "btncancel"))
            ' The scans of c:\ ran long enough to show WaitScreen, which Drive records but never
            ' hands a step.
            Assert.Contains(GetType(WaitScreen), Seen)
            ' The page was cancelled, yet s holds upper: the selector's OK writes into the
            ' Settings object given to frmcustom.
            Assert.Equal(New String() {upper}, s.ProtectedTempDirectories.Select(Function(d) d.FullName).ToArray())
        End Using
    End Sub

    <Fact> Public Sub ProtectedCookies()
        Using t As New TestFolder
            t.Cookie("Documents and Settings/bob/Cookies/bob@google[1].txt", "google.com/")
            t.Cookie("Documents and Settings/bob/Cookies/bob@google[2].txt", "google.com/search/")
            t.Cookie("Documents and Settings/bob/Cookies/bob@example[1].txt", "example.org/")
            ' index.dat has two lines and no site line, so it must not appear.
            t.Make("Documents and Settings/bob/Cookies/index.dat", "too" & vbLf & "short")
            t.Cookie("Documents and Settings/amy/Cookies/amy@news[1].txt", "news.net/")
            Dim s As New Settings
            s.ProtectedCookieSources = New CookieInfo() {New CookieInfo(t.Cookie("saved.txt", "example.org/path"))}
            Dim page As New frmcustom(s)
            Drive(Sub() page.ShowDialog(),
                  Sub(f) Click(f, "btnprotcooks"),
                  Sub(f)
                      ' Both google.com/ files are listed, duplicates included, and amy's cookie
                      ' from another user folder appears. The saved source's title, example.org/,
                      ' matches the one example.org/ item, which starts checked. Ordinal sort puts
                      ' "[ ]" before "[x]" because a space precedes x.
                      Assert.Equal(New String() {"[ ] google.com/", "[ ] google.com/", "[ ] news.net/", "[x] example.org/"}, Items(f, "lstcookies").OrderBy(Function(x) x, StringComparer.Ordinal).ToArray())
                      Click(f, "btntoggle")
                      Assert.All(Items(f, "lstcookies"), Sub(x) Assert.StartsWith("[x]", x))
                      Click(f, "btntoggle")
                      CType(Find(f, "lstcookies"), CheckedListBox).SetItemChecked(Array.IndexOf(Items(f, "lstcookies"), "[ ] news.net/"), True)
                      Click(f, "btnok")
                  End Sub,
                  Sub(f) Click(f, "btncancel"))
            ' Toggling twice clears every mark, so only news.net/ is saved.
            Assert.Equal(New String() {"news.net/"}, s.ProtectedCookieSources.Select(Function(c) c.CookieTitle).ToArray())
        End Using
    End Sub

    <Fact> Public Sub ASecondCopyClosesAtOnce()
        Using t As New TestFolder
            ' As the start command does: the runtime under the program's name names the process.
            Dim launcher As String = Path.Combine(t.Root, "OptiShutdown Settings")
            File.Copy("/usr/bin/mono-sgen", launcher)
            ' The copied runtime has to be marked executable before Process.Start can run it.
            Dim chmod As Process = Process.Start("chmod", "+x """ & launcher & """")
            chmod.WaitForExit()
            Dim exe As String = """" & GetType(SettingsApp).Assembly.Location & """"
            Dim first As Process = Process.Start(launcher, exe)
            Try
                ' The wait lets the first copy get running before the second starts.
                Threading.Thread.Sleep(5000)
                Dim second As Process = Process.Start(launcher, exe)
                ' The second copy must end by itself within 20 seconds with exit code 0, while the
                ' first keeps running.
                Assert.True(second.WaitForExit(20000))
                Assert.Equal(0, second.ExitCode)
                Assert.False(first.HasExited)
            Finally
                ' Kill sits in Finally so that a failed assertion does not leave the first copy
                ' running.
                first.Kill()
            End Try
        End Using
    End Sub

    <Fact> Public Sub AFileThatDoesNotDeserializeIsReplacedByDefaults()
        For Each bad As String In New String() {"", "not xml"}
            Using t As New TestFolder
                Dim path As String = TestFolder.SettingsFile
                File.WriteAllText(path, bad)
                Dim r As Settings = Settings.ExtractFromSOAP(path)
                Assert.True(r.UseDefaults And r.Defragment)
                ' Each unreadable file gives the default settings, still bound to the same path,
                ' so a later save goes back to that file.
                Assert.Equal(path, r.SerializeSource)
                ' A second read of the same file must yield the defaults as well.
                Assert.True(Settings.ExtractFromSOAP(path).EmptyRecycleBin)
            End Using
        Next
    End Sub

End Class
