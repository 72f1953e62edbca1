Imports System.Windows.Forms
''' <summary>
''' Each wizard page raises this to tell its listener which way to move, passing itself and the
''' settings gathered so far.
''' </summary>
Public Delegate Sub NextWindow(ByVal sender As Form, ByVal res As WizRes, ByVal config As Settings)
Public Enum WizRes
    NEXT_WIN
    PREV_WIN
    QUIT_WIZ
    FINISH_WIZ
End Enum


Public Class confirm
    Inherits System.Windows.Forms.Form
    Private config As Settings
    Private defs As Boolean

    Public Event NavigateWiz As NextWindow

    ''' <summary>
    ''' The Load handler reads config, so the form has to be built through this overload to have
    ''' settings before it is shown.
    ''' </summary>
    Public Sub New(ByVal opts As Settings, Optional ByVal defaults As Boolean = False)
        Me.New()
        config = opts
        defs = defaults
    End Sub
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub confirm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This is one indent level: headings get one, and each protected item gets two, which
        ' makes eight spaces.
        Static nm As String = "    "
        Dim optstext As String = "OptiShutdown settings" & vbCrLf & vbCrLf
        Dim prmpt As String = YNString(config.PromptBeforeRun)
        Dim oten As String = YNString(config.DeleteCookies)
        Dim ttmps As String = YNString(config.ClearTemps)
        Dim rt As String = YNString(config.EmptyRecycleBin)
        Dim dfg As String = YNString(config.Defragment)
        ' In defaults mode the summary prints a fixed Yes for every option and NONE for both
        ' protected lists, without reading config. Config itself is only reset when OK is clicked.
        If Not defs Then
            optstext &= "Prompt: " & prmpt & vbCrLf
            optstext &= "Delete cookies: " & oten & vbCrLf & nm & "Protected cookies" & vbCrLf
            ' An empty array prints a single NONE line. For example, two protected cookie sources
            ' produce two title lines, each indented eight spaces.
            If config.ProtectedCookieSources.Length > 0 Then
                For i As Integer = 0 To config.ProtectedCookieSources.Length - 1
                    optstext &= nm & nm & config.ProtectedCookieSources(i).CookieTitle & vbCrLf
                Next
            Else
                optstext &= nm & nm & "NONE" & vbCrLf
            End If
            optstext &= "Clear temp directories: " & ttmps & vbCrLf & nm & "Protected temp directories" & vbCrLf

            If config.ProtectedTempDirectories.Length > 0 Then
                For i As Integer = 0 To config.ProtectedTempDirectories.Length - 1
                    optstext &= nm & nm & config.ProtectedTempDirectories(i).FullName & vbCrLf
                Next
            Else
                optstext &= nm & nm & "NONE" & vbCrLf
            End If

            optstext &= "Empty recycle bin: " & rt & vbCrLf
            optstext &= "Defragment drives: " & dfg & vbCrLf
        Else
            optstext &= "Prompt: " & YNString(True) & vbCrLf
            optstext &= "Delete cookies: " & YNString(True) & vbCrLf & nm & "Protected cookies" & vbCrLf
            optstext &= nm & nm & "NONE" & vbCrLf
            optstext &= "Clear temp directories: " & YNString(True) & vbCrLf & nm & "Protected temp directories" & vbCrLf
            optstext &= nm & nm & "NONE" & vbCrLf
            optstext &= "Empty recycle bin: " & YNString(True) & vbCrLf
            optstext &= "Defragment drives: " & YNString(True) & vbCrLf
        End If

        lblopts.Text = optstext
    End Sub
    Public ReadOnly Property UseDefaults() As Boolean
        Get
            Return defs
        End Get
    End Property
    Public Function YNString(ByVal val As Boolean) As String
        Return If(val, "Yes", "No")
    End Function
    ''' <summary>
    ''' Back still sets DialogResult to OK and passes config unchanged with PREV_WIN, so the
    ''' listener can reopen the previous page with the same settings.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnback.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' The event is raised before Close, so the listener gets control while this form is still
        ' open.
        RaiseEvent NavigateWiz(Me, WizRes.PREV_WIN, config)
        Me.Close()
    End Sub

    Private Sub btnok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' Defaults are applied before the event is raised, so the listener for FINISH_WIZ receives
        ' the already restored settings.
        If defs Then config.RestoreDefaults()
        RaiseEvent NavigateWiz(Me, WizRes.FINISH_WIZ, config)
        Me.Close()
    End Sub

    Private Sub btncancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancel.Click
        ' Only Cancel sets DialogResult to Cancel, and it pairs that with QUIT_WIZ.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        RaiseEvent NavigateWiz(Me, WizRes.QUIT_WIZ, config)
        Me.Close()
    End Sub

End Class
