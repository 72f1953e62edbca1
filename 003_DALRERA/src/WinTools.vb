Imports System.IO

Namespace WinTools

    ''' <summary>
    ''' File names the two programs share. Each path is appended to a folder path, so it starts
    ''' with the separator.
    ''' </summary>
    Public NotInheritable Class Constants

        Public Shared Function SettingsPath() As String
            Return Path.DirectorySeparatorChar & DefaultSettings.serializeto
        End Function

        Public Shared Function ErrorLogPath() As String
            Return Path.DirectorySeparatorChar & "ErrorLog.log"
        End Function

        Public Shared Function SuccessLogPath() As String
            Return Path.DirectorySeparatorChar & "SuccessLog.log"
        End Function

    End Class

End Namespace
