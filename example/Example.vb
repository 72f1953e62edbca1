Module Example
    Sub Main()
        ' Shows the saved settings; OK saves the check boxes, Cancel saves without them.
        Using dialog As New DALRERA.SettingsDialog()
            dialog.ShowDialog()
        End Using
    End Sub
End Module
