''' <summary>The rules that the protected-list jobs rest on.</summary>
Public Class RuleTests

    <Fact> Public Sub CookieTitleIsTheThirdLineUpToItsFirstSlash()
        Using t As New TestFolder
            Assert.Equal("www.google.com/", New CookieInfo(t.Cookie("a.txt", "www.google.com/search/")).CookieTitle)
            Assert.Equal("localhost", New CookieInfo(t.Cookie("b.txt", "localhost")).CookieTitle)
            ' Too short to hold a site, or missing: the viewer leaves such a file out.
            Assert.Throws(Of NullReferenceException)(Function() New CookieInfo(t.Make("c.txt", "a" & vbLf & "b")).CookieTitle)
            ' The constructor itself must fail when the path does not exist.
            Assert.ThrowsAny(Of Exception)(Function() New CookieInfo(Path.Combine(t.Root, "missing.txt")))
        End Using
    End Sub

    <Fact> Public Sub ASavedFolderStartsCheckedOnlyUnderItsExactPath()
        Using t As New TestFolder
            Dim a As New DirectoryInfo(Path.GetDirectoryName(t.Make("a/temp/x")))
            Dim b As New DirectoryInfo(Path.GetDirectoryName(t.Make("b/temp/x")))
            ' a's saved path ends in "/", so it differs from a.FullName and a starts unchecked. b
            ' matches exactly and starts checked. The Nothing entry adds no item, which leaves
            ' two.
            Dim sel As New DirectorySelector(New DirectoryInfo() {a, Nothing, b}, New String() {a.FullName & "/", b.FullName})
            Drive(Sub() sel.ShowDialog(),
                  Sub(f)
                      Assert.Equal(New String() {"[ ] " & a.FullName, "[x] " & b.FullName}, Items(f, "lstdirs"))
                      Click(f, "btncancel")
                  End Sub)
            Assert.True(sel.DialogCanceled)
        End Using
    End Sub

End Class
