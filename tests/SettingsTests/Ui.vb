''' <summary>
''' Test helpers: a folder of its own for each test, with its own HOME and a stand-in c:\ drive,
''' and a driver that acts on each dialog as it opens.
''' </summary>
Public Class TestFolder
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "opti-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly olddir As String = Environment.CurrentDirectory

    Public Sub New()
        Directory.CreateDirectory(Root)
        Environment.SetEnvironmentVariable("HOME", Path.Combine(Root, "home"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Root, "home/.local/share"))
        Environment.CurrentDirectory = Root
    End Sub

    ''' <summary>Writes a file below the stand-in drive, a folder named c:\ in Root.</summary>
    Public Function Make(ByVal rel As String, Optional ByVal text As String = "x") As String
        Dim p As String = Path.Combine(Root, "c:\", rel)
        Directory.CreateDirectory(Path.GetDirectoryName(p))
        File.WriteAllText(p, text)
        Return p
    End Function

    ''' <summary>An Internet Explorer cookie file: LF lines, the third the site.</summary>
    Public Function Cookie(ByVal rel As String, ByVal site As String) As String
        Return Make(rel, "id" & vbLf & "value" & vbLf & site & vbLf & "0" & vbLf)
    End Function

    Public Shared ReadOnly Property SettingsFile() As String
        Get
            Return Application.LocalUserAppDataPath & WinTools.Constants.SettingsPath()
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = olddir
        Directory.Delete(Root, True)
    End Sub
End Class

Public Module Ui

    ''' <summary>Every form type the last Drive saw open.</summary>
    Public Seen As New List(Of Type)

    ''' <summary>
    ''' Runs start, which shows a dialog, and hands each form that comes on top to the next step. A
    ''' step runs from the message loop, so one that opens a nested dialog does not stop the driver.
    ''' A step that fails, or a minute without a new form, ends every dialog and fails the test.
    ''' </summary>
    Public Sub Drive(ByVal start As Action, ByVal ParamArray steps() As Action(Of Form))
        Dim done As Integer = 0, last As Form = Nothing, failure As Exception = Nothing
        Dim since As DateTime = DateTime.Now
        Dim tmr As New Timer With {.Interval = 20}
        Dim abort As Action(Of Exception) = Sub(ex)
                                                If failure Is Nothing Then failure = ex
                                                For Each o As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToArray()
                                                    o.Close()
                                                Next
                                                ' Ends a dialog loop whose form is already gone.
                                                Application.ExitThread()
                                            End Sub
        Seen.Clear()
        AddHandler tmr.Tick, Sub()
                                 Dim f As Form = Nothing
                                 For Each o As Form In Application.OpenForms
                                     If o.Visible Then f = o
                                     If o.Visible AndAlso Not Seen.Contains(o.GetType()) Then Seen.Add(o.GetType())
                                 Next
                                 If failure Is Nothing AndAlso DateTime.Now - since > TimeSpan.FromMinutes(1) Then abort(New TimeoutException("no step for " & If(f Is Nothing, "no form", f.GetType().Name)))
                                 If f Is Nothing OrElse f Is last OrElse TypeOf f Is WaitScreen OrElse done >= steps.Length OrElse failure IsNot Nothing Then Return
                                 last = f
                                 since = DateTime.Now
                                 done += 1
                                 Dim s As Action(Of Form) = steps(done - 1)
                                 f.BeginInvoke(New MethodInvoker(Sub()
                                                                     Try
                                                                         s(f)
                                                                     Catch ex As Exception
                                                                         abort(ex)
                                                                     End Try
                                                                 End Sub))
                             End Sub
        tmr.Start()
        Try
            start()
        Finally
            tmr.Dispose()
        End Try
        If failure IsNot Nothing Then Throw New Exception("step " & done & " failed", failure)
        Assert.Equal(steps.Length, done)
    End Sub

    Public Function Find(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    Public Sub Click(ByVal f As Form, ByVal name As String)
        CType(Find(f, name), Button).PerformClick()
    End Sub

    Public Sub Check(ByVal f As Form, ByVal name As String, ByVal value As Boolean)
        Dim c As Control = Find(f, name)
        If TypeOf c Is RadioButton Then CType(c, RadioButton).Checked = value Else CType(c, CheckBox).Checked = value
    End Sub

    Public Function Checked(ByVal f As Form, ByVal name As String) As Boolean
        Return CType(Find(f, name), CheckBox).Checked
    End Function

    ''' <summary>The item texts of a selector's list, and which of them are checked.</summary>
    Public Function Items(ByVal f As Form, ByVal list As String) As String()
        Dim l As CheckedListBox = CType(Find(f, list), CheckedListBox)
        Dim r As New List(Of String)
        For i As Integer = 0 To l.Items.Count - 1
            r.Add(If(l.GetItemChecked(i), "[x] ", "[ ] ") & l.GetItemText(l.Items(i)))
        Next
        Return r.ToArray()
    End Function

End Module
