' A wizard step that asks whether to use default settings and records the answer in the Settings
' object given to its constructor. On OK it writes the radio button choice into that object's
' UseDefaults, raises NavigateWiz with NEXT_WIN and the same object, then closes. Cancel raises
' QUIT_WIZ instead. Callers read the outcome through WizardResult, UseDefaults and NewSettings.
Partial Public Class startsettings

    Public Sub New(ByVal opts As Settings)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        config = opts
        res = WizRes.NEXT_WIN
        defs = True
        'Add any initialization after the InitializeComponent() call

    End Sub
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Event NavigateWiz As NextWindow

    Private res As WizRes
    Private config As Settings
    Private defs As Boolean
#Region " Code Eater - Non-Visible "

    Public ReadOnly Property WizardResult() As WizRes
        Get
            Return res
        End Get
    End Property
    ''' <summary>
    ''' Reads the radio button itself rather than the defs field, so it gives the current check
    ''' state even before OK is pressed.
    ''' </summary>
    Public ReadOnly Property UseDefaults() As Boolean
        Get
            Return rbdef.Checked
        End Get
    End Property

    Public ReadOnly Property NewSettings() As Settings
        Get
            Return config
        End Get
    End Property

    Private Sub btncancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancel.Click
        Me.DialogResult = DialogResult.Cancel
        RaiseEvent NavigateWiz(Me, WizRes.QUIT_WIZ, config)
        Me.Close()
    End Sub

    Private Sub btnok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok.Click
        Me.DialogResult = DialogResult.OK
        ' Both branches raise the same config instance that NewSettings returns, so event handlers
        ' and later callers see the updated UseDefaults value.
        If rbdef.Checked = True Then
            config.UseDefaults = True
            defs = True
            RaiseEvent NavigateWiz(Me, WizRes.NEXT_WIN, config)
            Me.Close()
        Else
            config.UseDefaults = False
            defs = False
            RaiseEvent NavigateWiz(Me, WizRes.NEXT_WIN, config)
            Me.Close()
        End If
    End Sub
#End Region

End Class
