''' <summary>The settings dialog's job, through SettingsDialog as the README's example opens it.</summary>
Public Class DialogTests

    ''' <summary>
    ''' Items marks an unchecked entry as "[ ] " plus its text. If no entry matches, IndexOf gives
    ''' -1 and SetItemChecked throws, which Drive turns into a failed step. btnok then closes the
    ''' selector, so the next step gets the dialog again.
    ''' </summary>
    Private Shared Sub Choose(ByVal f As Form, ByVal list As String, ByVal item As String)
        CType(Find(f, list), CheckedListBox).SetItemChecked(Array.IndexOf(Items(f, list), "[ ] " & item), True)
        Click(f, "btnok")
    End Sub

    <Fact> Public Sub SettingsDialogShowsAndSavesTheSettings()
        Using t As New TestFolder
            Dim wintemp As String = Path.GetDirectoryName(t.Make("WINDOWS/Temp/a.tmp"))
            t.Cookie("Documents and Settings/me/Cookies/me@google[1].txt", "google.com/")
            Dim saved As New Settings
            saved.SerializeSource = TestFolder.SettingsFile
            saved.UseDefaults = False
            saved.Defragment = False
            saved.SaveToSOAP()
            ' A function rather than a value, so each call reads the file again and sees what the
            ' last dialog saved.
            Dim load As Func(Of Settings) = Function() Settings.ExtractFromSOAP(TestFolder.SettingsFile)

            ' Opens with the saved settings; "use defaults" greys the custom group; OK saves the boxes.
            Dim d As New SettingsDialog()
            ' The steps take the settings dialog, the temp-folder selector, the dialog again, the
            ' cookie selector, and the dialog once more. Drive only hands a step to a form other
            ' than the last one, so the dialog coming back on top counts as new.
            Drive(Sub() d.ShowDialog(),
                  Sub(f)
                      Assert.False(Checked(f, "chkdefault") Or Checked(f, "chkdefrag"))
                      Assert.True(Find(f, "gbxcustom").Enabled)
                      Check(f, "chkdefault", True)
                      ' Or does not short-circuit, so both controls must be disabled for this to
                      ' pass.
                      Assert.False(Find(f, "gbxcustom").Enabled Or Find(f, "btnprottemps").Enabled)
                      Check(f, "chkdefault", False)
                      Check(f, "chkprompt", False)
                      Click(f, "btnprottemps")
                  End Sub,
                  Sub(f) Choose(f, "lstdirs", wintemp),
                  Sub(f) Click(f, "btnprotcooks"),
                  Sub(f) Choose(f, "lstcookies", "google.com/"),
                  Sub(f) Click(f, "btnok"))
            ' Single throws unless the saved list holds exactly one entry, so these lines also
            ' prove that nothing else was protected.
            Dim r As Settings = load()
            Assert.False(r.UseDefaults Or r.Defragment Or r.PromptBeforeRun)
            Assert.Equal(wintemp, r.ProtectedTempDirectories.Single().FullName)
            Assert.Equal("google.com/", r.ProtectedCookieSources.Single().CookieTitle)

            ' Cancel saves without the boxes.
            Using d2 As New SettingsDialog()
                Drive(Sub() d2.ShowDialog(),
                      Sub(f)
                          ' The second dialog loads the file the first one saved, where
                          ' PromptBeforeRun is False.
                          Assert.False(Checked(f, "chkprompt"))
                          Check(f, "chkrecs", False)
                          Click(f, "btncancel")
                      End Sub)
            End Using
            ' chkrecs was unchecked before Cancel, yet the file still reads True. The folder
            ' protected in the first dialog is still there.
            Assert.True(load().EmptyRecycleBin)
            Assert.Equal(wintemp, load().ProtectedTempDirectories.Single().FullName)

            ' Restore defaults.
            Using d3 As New SettingsDialog()
                Drive(Sub() d3.ShowDialog(),
                      Sub(f)
                          Click(f, "btndefault")
                          ' And evaluates all three, so every box must be checked after
                          ' btndefault.
                          Assert.True(Checked(f, "chkdefault") And Checked(f, "chkprompt") And Checked(f, "chkdefrag"))
                          Assert.False(Find(f, "gbxcustom").Enabled)
                          Click(f, "btnok")
                      End Sub)
            End Using
            r = load()
            Assert.True(r.UseDefaults And r.PromptBeforeRun And r.Defragment)
            ' Restoring the defaults also drops the folder protected in the first dialog.
            Assert.Empty(r.ProtectedTempDirectories)
        End Using
    End Sub

End Class
