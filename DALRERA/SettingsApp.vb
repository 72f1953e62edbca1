' Runs a settings wizard from a hidden host form. The constructor stops when another copy of the
' process is running. Otherwise it loads the stored settings and prepares a wizard thread, and the
' Load handler starts that thread and closes the host. On the wizard thread, NavigateWiz moves
' between the start, custom and confirm pages on each page's NavigateWiz event. Three Settings
' objects are shared: the loaded original, a copy reset to defaults and a working copy for custom
' edits.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Threading
Imports System.Security.Principal
Imports System.IO
Imports System.Security.Permissions
Imports DALRERA.WinTools
Imports System.Xml.Serialization
Imports DALRERA.WinTools.Win32
Public Class SettingsApp
    Inherits System.Windows.Forms.Form

#Region "Frames"
    Private WithEvents confirmfrm As confirm
    Private WithEvents startfrm As startsettings
    Private WithEvents custfrm As frmcustom

#End Region

#Region "Variables"

    ''' <summary>
    ''' Settings as read from disk, or fresh ones if no file existed; never edited here, so quitting
    ''' from any page writes them back as they were.
    ''' </summary>
    Private orgconfig As Settings
    ''' <summary>
    ''' Copy of the original with RestoreDefaults applied; the confirm page gets it when the start
    ''' page chooses defaults.
    ''' </summary>
    Private defconfig As Settings
    ''' <summary>
    ''' Working copy given to the start and custom pages; replaced by a clone of the custom page's
    ''' options on its Next or Previous, so edits survive going back.
    ''' </summary>
    Private custconfig As Settings
    ''' <summary>
    ''' Wizard thread; it is created only when no other copy is running, so otherwise it stays
    ''' Nothing.
    ''' </summary>
    Private mproc As Thread

    Private done As Boolean

#End Region

#Region "Startup"


    <STAThread()> _
    Shared Sub Main()
        Dim SApp As New SettingsApp
        ' A second copy closes, and so disposes, itself in the constructor.
        If Not SApp.IsDisposed Then Application.Run(SApp)

    End Sub


    Public Sub New()
        MyBase.New()

        Dim running As Boolean

        Try
            ' If this process carries that name it is among the matches, so a count above one
            ' means another copy is already running.
            Dim Ths As Process() = Process.GetProcessesByName("OptiShutdown Settings")

            If Not Ths Is Nothing And Ths.Length > 1 Then
                running = True
                GoTo Jump
            Else
                running = False
            End If

        Catch ex As Exception
            Dim str As String = _
                "An error has occurred during OptiShutdowninitialization that may cause the program" _
                & "to function improperly." & Chr(13) & Chr(10) & "Do you want to continue anyway?"

            ' Yes carries on as if no other copy were found; No takes the shutdown path below.
            If MessageBox.Show(str, "Error!", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2, _
            MessageBoxOptions.DefaultDesktopOnly) = DialogResult.Yes Then
                running = False
            Else
                running = True
            End If
        End Try

Jump:
        If Not (running) Then

            InitSettings()

            ' The host form stays hidden and out of the taskbar; it only provides the message loop
            ' whose Load event starts the wizard.
            MyBase.Visible = False
            Me.ShowInTaskbar = False

            Me.done = False

            ' Created but not started; FormLoad starts it, after InitSettings has filled the three
            ' Settings fields that RunApp and NavigateWiz read.
            Me.mproc = New Thread(AddressOf RunApp)
        Else
            Me.Close()
            Application.Exit()

        End If

    End Sub

    Public Sub FormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' mproc is Nothing when the constructor took the shutdown path, and that
            ' NullReferenceException is ignored.
            mproc.Start()

        Catch ex As NullReferenceException
            'Do nothing
        End Try

        ' Closing the host ends Application.Run on the main thread; the wizard thread is a
        ' foreground thread, so the process lives on until its dialogs return.
        Me.Close()


    End Sub

    Public Sub RunApp()
        ' The first page gets the working copy, which starts as a clone of the stored settings.
        Me.startfrm = New startsettings(custconfig)
        AddHandler startfrm.NavigateWiz, AddressOf NavigateWiz
        Me.startfrm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Each page is opened with ShowDialog from inside the previous page's event, so every step
    ''' nests one level deeper on the wizard thread's stack. A page that hands over to the next is
    ''' only closed: under Mono, disposing it while its dialog runs ends the next page's dialog too.
    ''' </summary>
    Private Sub NavigateWiz(ByVal sender As Form, ByVal res As WizRes, ByVal opts As Settings)
        Static usedef As Boolean = False

        If sender Is startfrm Then

            If res = WizRes.NEXT_WIN Then

                ' Defaults path: the confirm page gets defconfig with True, and the working copy
                ' is left untouched for a later Previous.
                If startfrm.UseDefaults = True Then
                    usedef = True
                    Me.confirmfrm = New confirm(Me.defconfig, True)
                    AddHandler confirmfrm.NavigateWiz, AddressOf NavigateWiz

                    Me.confirmfrm.Location = sender.Location
                    Me.startfrm.Close()

                    Me.confirmfrm.ShowDialog()
                Else
                    usedef = False
                    Me.custconfig.UseDefaults = False

                    Me.custfrm = New frmcustom(custconfig)
                    AddHandler custfrm.NavigateWiz, AddressOf NavigateWiz

                    Me.custfrm.Location = sender.Location

                    Me.startfrm.Close()

                    custfrm.ShowDialog()

                End If


            ElseIf res = WizRes.QUIT_WIZ Then
                ' Quitting writes back the original settings, not any edited copy.
                orgconfig.SaveToSOAP()

                startfrm.Close()
                startfrm.Dispose()

                GC.Collect()
            End If

        ElseIf sender Is confirmfrm Then
            ' Finishing saves the options the confirm page passes back; every other saving branch
            ' writes orgconfig instead.
            If res = WizRes.FINISH_WIZ Then
                'We are good, so save the settings
                opts.SaveToSOAP()

                'Now close and dispose the confirm form
                Me.confirmfrm.Close()
                Me.confirmfrm.Dispose()

                GC.Collect()

                Me.done = True

            ElseIf res = WizRes.PREV_WIN Then
                If Me.confirmfrm.UseDefaults Then
                    'if we are in the default profile then go back to the start form to select another profile
                    Me.startfrm = New startsettings(custconfig)
                    AddHandler startfrm.NavigateWiz, AddressOf NavigateWiz

                    Me.startfrm.Location = sender.Location
                    Me.confirmfrm.Close()

                    Me.startfrm.ShowDialog()
                Else
                    ' Going back from a custom profile reopens the custom page on custconfig,
                    ' which holds the edits cloned in on Next.
                    Me.custfrm = New frmcustom(custconfig)
                    AddHandler custfrm.NavigateWiz, AddressOf NavigateWiz

                    Me.custfrm.Location = sender.Location
                    Me.confirmfrm.Close()

                    Me.custfrm.ShowDialog()
                End If

            ElseIf res = WizRes.QUIT_WIZ Then
                orgconfig.SaveToSOAP()

                confirmfrm.Close()
                confirmfrm.Dispose()

                GC.Collect()
                Me.done = True
            End If

        ElseIf sender Is custfrm Then
            If res = WizRes.NEXT_WIN Then
                ' The working copy becomes a clone of the page's options, and that clone is what
                ' the confirm page shows and may save.
                custconfig = opts.Clone

                Me.confirmfrm = New confirm(custconfig, False)
                AddHandler confirmfrm.NavigateWiz, AddressOf NavigateWiz

                Me.confirmfrm.Location = sender.Location
                Me.custfrm.Close()

                confirmfrm.ShowDialog()

            ElseIf res = WizRes.PREV_WIN Then
                ' Keeps the edits in the working copy, so the new start page, and any custom page
                ' opened from it, starts with them.
                custconfig = opts.Clone
                Me.startfrm = New startsettings(custconfig)
                AddHandler startfrm.NavigateWiz, AddressOf NavigateWiz

                Me.startfrm.Location = sender.Location
                Me.custfrm.Close()

                startfrm.ShowDialog()

            ElseIf res = WizRes.QUIT_WIZ Then
                orgconfig.SaveToSOAP()

                Me.custfrm.Close()
                Me.custfrm.Dispose()
                GC.Collect()
                Me.done = True
            End If

        End If


    End Sub

#End Region

#Region "Initialization"

    Private Sub InitSettings()
        ' The settings file sits under the per-user local application data folder, at the path
        ' from WinTools.Constants.SettingsPath.
        If File.Exists(Application.LocalUserAppDataPath & WinTools.Constants.SettingsPath()) Then
            Me.orgconfig = Settings.ExtractFromSOAP(Application.LocalUserAppDataPath & WinTools.Constants.SettingsPath())

        Else
            ' First run: an empty file is created and closed at once, and fresh Settings record
            ' that path as their SerializeSource.
            File.Create(Application.LocalUserAppDataPath & WinTools.Constants.SettingsPath()).Close()
            Me.orgconfig = New Settings
            Me.orgconfig.SerializeSource = Application.LocalUserAppDataPath & WinTools.Constants.SettingsPath()

        End If

        ' Both derived copies are clones, so RestoreDefaults and custom edits leave orgconfig as
        ' loaded.
        Me.defconfig = orgconfig.Clone

        Me.defconfig.RestoreDefaults()
        Me.custconfig = orgconfig.Clone

    End Sub

#End Region


End Class
