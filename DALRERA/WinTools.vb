Imports System.IO

Namespace WinTools

    ''' <summary>
    ''' File names the two programs share. Each path is appended to a folder path, so it starts
    ''' with the separator.
    ''' </summary>
    Public NotInheritable Class Constants

        ''' <summary>
        ''' Both programs append this to a folder path, as the tests do with
        ''' Application.LocalUserAppDataPath. DirectorySeparatorChar is '\' on Windows and '/' under
        ''' Mono on Linux, so the joined path suits the platform the code runs on.
        ''' </summary>
        Public Shared Function SettingsPath() As String
            Return Path.DirectorySeparatorChar & DefaultSettings.serializeto
        End Function

        ''' <summary>
        ''' Same leading-separator rule as SettingsPath, with a fixed log file name.
        ''' </summary>
        Public Shared Function ErrorLogPath() As String
            Return Path.DirectorySeparatorChar & "ErrorLog.log"
        End Function

        Public Shared Function SuccessLogPath() As String
            Return Path.DirectorySeparatorChar & "SuccessLog.log"
        End Function

    End Class

    ''' <summary>
    ''' The Windows API calls of WinTools. Under Mono the App.config maps these DLLs to the stand-in
    ''' library built from stubs/winapi.c.
    ''' </summary>
    Public NotInheritable Class Win32

        ''' <summary>
        ''' The shell reads cbSize to learn the size of the structure it was given, so it must be
        ''' set before the call, as Query does.
        ''' </summary>
        <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)> _
        Public Structure SHQUERYRBINFO
            Public cbSize As Integer
            Public i64Size As Long
            Public i64NumItems As Long
        End Structure

        ''' <summary>
        ''' Pack:=4 puts Luid at offset 4 and Attributes at offset 12, giving 16 bytes in all. That
        ''' matches a native TOKEN_PRIVILEGES holding one LUID_AND_ATTRIBUTES entry. With default
        ''' packing the Long would align to 8, moving Luid to offset 8 and making the structure 24
        ''' bytes.
        ''' </summary>
        <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=4)> _
        Public Structure TOKEN_PRIVILEGES
            Public PrivilegeCount As Integer
            ''' <summary>
            ''' The two 32-bit halves of a LUID, handled as one 64-bit value that
            ''' LookupPrivilegeValue fills.
            ''' </summary>
            Public Luid As Long
            Public Attributes As Integer
        End Structure

        ''' <summary>
        ''' Bit flags for SHEmptyRecycleBin, combined with Or: all three give 1 Or 2 Or 4 = 7, which
        ''' empties the bin with no confirmation, progress window or sound.
        ''' </summary>
        Public Const SHERB_NOCONFIRMATION As Integer = &H1
        Public Const SHERB_NOPROGRESSUI As Integer = &H2
        Public Const SHERB_NOSOUND As Integer = &H4
        Public Const TOKEN_ADJUST_PRIVILEGES As Integer = &H20
        Public Const TOKEN_QUERY As Integer = &H8
        Public Const SE_PRIVILEGE_ENABLED As Integer = &H2
        Public Const SE_SHUTDOWN_NAME As String = "SeShutdownPrivilege"

        ''' <summary>
        ''' The W entry points with CharSet.Unicode pass strings as UTF-16, and both shell calls
        ''' return an HRESULT rather than a Boolean.
        ''' </summary>
        <Runtime.InteropServices.DllImport("shell32.dll", EntryPoint:="SHQueryRecycleBinW", CharSet:=Runtime.InteropServices.CharSet.Unicode)> _
        Public Shared Function SHQueryRecycleBin(ByVal pszRootPath As String, ByRef pSHQueryRBInfo As SHQUERYRBINFO) As Integer
        End Function

        <Runtime.InteropServices.DllImport("shell32.dll", EntryPoint:="SHEmptyRecycleBinW", CharSet:=Runtime.InteropServices.CharSet.Unicode)> _
        Public Shared Function SHEmptyRecycleBin(ByVal hwnd As IntPtr, ByVal pszRootPath As String, ByVal dwFlags As Integer) As Integer
        End Function

        <Runtime.InteropServices.DllImport("user32.dll")> _
        Public Shared Function ExitWindowsEx(ByVal uFlags As Integer, ByVal dwReason As Integer) As Boolean
        End Function

        <Runtime.InteropServices.DllImport("advapi32.dll")> _
        Public Shared Function OpenProcessToken(ByVal ProcessHandle As IntPtr, ByVal DesiredAccess As Integer, ByRef TokenHandle As IntPtr) As Boolean
        End Function

        <Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint:="LookupPrivilegeValueW", CharSet:=Runtime.InteropServices.CharSet.Unicode)> _
        Public Shared Function LookupPrivilegeValue(ByVal lpSystemName As String, ByVal lpName As String, ByRef lpLuid As Long) As Boolean
        End Function

        <Runtime.InteropServices.DllImport("advapi32.dll")> _
        Public Shared Function AdjustTokenPrivileges(ByVal TokenHandle As IntPtr, ByVal DisableAllPrivileges As Boolean, ByRef NewState As TOKEN_PRIVILEGES, ByVal BufferLength As Integer, ByVal PreviousState As IntPtr, ByVal ReturnLength As IntPtr) As Boolean
        End Function

    End Class

    ''' <summary>
    ''' The recycle bin of every drive, as shell32 reports it.
    ''' </summary>
    Public Class RecycleBin

        ''' <summary>
        ''' Nothing as the root path asks shell32 for totals over the recycle bins of all drives.
        ''' Each call makes a fresh query, so TotalNumberOfFiles and TotalFileSize, read one after
        ''' the other, may describe different moments.
        ''' </summary>
        Private Function Query() As Win32.SHQUERYRBINFO
            Dim info As New Win32.SHQUERYRBINFO
            ' Marshal.SizeOf measures the marshalled layout, so cbSize stays right if the fields
            ' change.
            info.cbSize = Runtime.InteropServices.Marshal.SizeOf(info)
            Win32.SHQueryRecycleBin(Nothing, info)
            Return info
        End Function

        Public ReadOnly Property TotalNumberOfFiles() As Long
            Get
                Return Query().i64NumItems
            End Get
        End Property

        ''' <summary>Bytes, as a Double so that callers divide it without rounding.</summary>
        Public ReadOnly Property TotalFileSize() As Double
            Get
                Return Query().i64Size
            End Get
        End Property

        ''' <summary>
        ''' The result is compared with 0 (S_OK), so success gives True and any other HRESULT gives
        ''' False. Nothing as the root path empties the bins of all drives, and handle is passed as
        ''' the owner window.
        ''' </summary>
        Public Function EmptyRecycleBin(ByVal handle As IntPtr) As Boolean
            Return Win32.SHEmptyRecycleBin(handle, Nothing, Win32.SHERB_NOCONFIRMATION Or Win32.SHERB_NOPROGRESSUI Or Win32.SHERB_NOSOUND) = 0
        End Function

    End Class

    Public NotInheritable Class WinShutDown

        ''' <summary>
        ''' Enables the shutdown privilege of this process, then asks Windows to exit: 8 powers off.
        ''' </summary>
        Public Shared Function DoExitWin(ByVal flags As Integer) As Boolean
            Dim token As IntPtr
            Dim tp As New Win32.TOKEN_PRIVILEGES
            ' The token needs TOKEN_ADJUST_PRIVILEGES to change a privilege and TOKEN_QUERY to
            ' read it, so it is opened with both before AdjustTokenPrivileges uses it.
            Win32.OpenProcessToken(Process.GetCurrentProcess().Handle, Win32.TOKEN_ADJUST_PRIVILEGES Or Win32.TOKEN_QUERY, token)
            tp.PrivilegeCount = 1
            tp.Attributes = Win32.SE_PRIVILEGE_ENABLED
            ' Nothing as the system name looks up this machine's LUID for the shutdown privilege,
            ' written straight into tp.Luid.
            Win32.LookupPrivilegeValue(Nothing, Win32.SE_SHUTDOWN_NAME, tp.Luid)
            ' Enables only the one privilege in tp. BufferLength 0 with a null PreviousState
            ' returns no old state. This must come before ExitWindowsEx, which Windows refuses
            ' when the caller's token lacks the shutdown privilege enabled.
            Win32.AdjustTokenPrivileges(token, False, tp, 0, IntPtr.Zero, IntPtr.Zero)
            ' The result is ExitWindowsEx's own: True once the request is started. A dwReason of 0
            ' gives no reason code.
            Return Win32.ExitWindowsEx(flags, 0)
        End Function

    End Class

    ''' <summary>
    ''' The operating system and memory, read through WMI.
    ''' </summary>
    Public Class clsWMI

        ''' <summary>
        ''' Returns the named property of the first instance only. Convert.ToString turns a null
        ''' value into an empty string, and a class with no instances also yields "". Each property
        ''' read builds a new searcher, so WMI is queried again every time.
        ''' </summary>
        Private Function Read(ByVal wmiclass As String, ByVal prop As String) As String
            Dim searcher As New Management.ManagementObjectSearcher("SELECT * FROM " & wmiclass)
            For Each mo As Management.ManagementObject In searcher.Get()
                Return Convert.ToString(mo(prop))
            Next
            Return ""
        End Function

        Public ReadOnly Property OsName() As String
            Get
                Return Read("Win32_OperatingSystem", "Caption")
            End Get
        End Property

        Public ReadOnly Property OSVersion() As String
            Get
                Return Read("Win32_OperatingSystem", "Version")
            End Get
        End Property

        Public ReadOnly Property TotalPhysicalMemory() As String
            Get
                ' WMI reports this value as a byte count, but it comes back here as text, so
                ' callers must parse it to compute with it.
                Return Read("Win32_ComputerSystem", "TotalPhysicalMemory")
            End Get
        End Property

    End Class

End Namespace
