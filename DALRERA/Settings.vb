Imports System.Runtime.Serialization.Formatters.Soap
Imports System.IO

''' <summary>
''' Holds the factory default for each option as a constant. Constants are not instance data, so
''' serializing an instance of this class stores none of these values.
''' </summary>
<Serializable()> Public Class DefaultSettings

    Public Const DefDefault As Boolean = True
    Public Const DefEnabled As Boolean = True
    Public Const DefPrompt As Boolean = True
    Public Const DefDefrag As Boolean = True
    Public Const DefTemps As Boolean = True
    Public Const DefCookies As Boolean = True
    Public Const DefRecycler As Boolean = True

    Public Const serializeto As String = "CONFIG.xml"

End Class

''' <summary>
''' SoapFormatter writes and reads these private fields by name, so renaming or retyping a field
''' stops files saved earlier from loading back.
''' </summary>
<Serializable()> Public Class Settings

    ''' <summary>
    ''' Path used by the parameterless SaveToSOAP. It is saved with the other fields, but
    ''' ExtractFromSOAP replaces the loaded value with the path actually read.
    ''' </summary>
    Private source As String

    Private def As Boolean
    Private enabled As Boolean
    Private prompt As Boolean
    Private defrag As Boolean
    Private temp As Boolean
    Private cooks As Boolean
    Private rec As Boolean
    ''' <summary>
    ''' The parameterless constructor and RestoreDefaults set both protected lists to empty arrays
    ''' rather than Nothing.
    ''' </summary>
    Private protcooks As CookieInfo()
    Private prottemps As DirectoryInfo()

    Private defaults As DefaultSettings

    ''' <summary>
    ''' Copies field by field. The arrays and the defaults object are references, so the copy shares
    ''' the same array instances, and an element changed through one object shows in the other.
    ''' </summary>
    Public Function Clone() As Settings
        Dim x As New Settings

        With x
            .cooks = Me.cooks
            .def = Me.def
            .defaults = Me.defaults
            .defrag = Me.defrag
            .enabled = Me.enabled
            .prompt = Me.prompt
            .protcooks = Me.protcooks
            .prottemps = Me.prottemps
            .rec = Me.rec
            .source = Me.source
            .temp = Me.temp
        End With

        Return x
    End Function

    Public Property UseDefaults() As Boolean
        Get
            Return def
        End Get
        Set(ByVal Value As Boolean)
            def = Value
        End Set
    End Property

    Public Property ProgramEnabled() As Boolean
        Get
            Return enabled
        End Get
        Set(ByVal Value As Boolean)
            enabled = Value
        End Set
    End Property

    Public Property PromptBeforeRun() As Boolean
        Get
            Return prompt
        End Get
        Set(ByVal Value As Boolean)
            prompt = Value
        End Set
    End Property

    Public Property Defragment() As Boolean
        Get
            Return defrag
        End Get
        Set(ByVal Value As Boolean)
            defrag = Value
        End Set
    End Property

    Public Property ClearTemps() As Boolean
        Get
            Return temp
        End Get
        Set(ByVal Value As Boolean)
            temp = Value
        End Set
    End Property

    Public Property DeleteCookies() As Boolean
        Get
            Return cooks
        End Get
        Set(ByVal Value As Boolean)
            cooks = Value
        End Set
    End Property

    Public Property EmptyRecycleBin() As Boolean
        Get
            Return rec
        End Get
        Set(ByVal Value As Boolean)
            rec = Value
        End Set
    End Property

    Public Property ProtectedCookieSources() As CookieInfo()
        Get
            Return protcooks
        End Get
        Set(ByVal Value As CookieInfo())
            protcooks = Value
        End Set
    End Property

    Public Property ProtectedTempDirectories() As DirectoryInfo()
        Get
            Return prottemps
        End Get
        Set(ByVal Value As DirectoryInfo())
            prottemps = Value
        End Set
    End Property

    Public Property SerializeSource() As String
        Get
            Return source
        End Get
        Set(ByVal Value As String)
            source = Value
        End Set
    End Property

    ''' <summary>
    ''' Only sets the path. Every other field keeps its language default, so the Boolean options
    ''' start False and the two protected lists stay Nothing.
    ''' </summary>
    Public Sub New(ByVal filepath As String)
        source = filepath
    End Sub

    ''' <summary>
    ''' Starts every option from the DefaultSettings constants with empty protected lists and an
    ''' empty path, the same state RestoreDefaults returns to.
    ''' </summary>
    Public Sub New()
        protcooks = New CookieInfo() {}
        prottemps = New DirectoryInfo() {}
        defaults = New DefaultSettings
        source = ""
        def = DefaultSettings.DefDefault
        enabled = DefaultSettings.DefEnabled
        prompt = DefaultSettings.DefPrompt
        defrag = DefaultSettings.DefDefrag
        temp = DefaultSettings.DefTemps
        cooks = DefaultSettings.DefCookies
        rec = DefaultSettings.DefRecycler
    End Sub

    Public Shared Function ExtractFromSOAP(ByVal path As String) As Settings
        Dim soapform As New SoapFormatter
        Dim fstream As FileStream

        Try
            ' OpenOrCreate makes an empty file when none exists, so a first run ends in the last
            ' handler, which writes defaults there.
            fstream = New FileStream(path, FileMode.OpenOrCreate)
            ExtractFromSOAP = CType(soapform.Deserialize(fstream), Settings)
            ExtractFromSOAP.SerializeSource = path
            fstream.Close()
        Catch ex As DirectoryNotFoundException
            If Not fstream Is Nothing Then fstream.Close()
            Try
                ' Creates the parent folder, e.g. "C:\App\Conf\CONFIG.xml" gives "C:\App\Conf",
                ' then calls itself again. A path with no backslash makes LastIndexOf return -1,
                ' so Substring throws and that error is rethrown.
                Directory.CreateDirectory(path.Substring(0, path.LastIndexOf("\")))
                ExtractFromSOAP = ExtractFromSOAP(path)
            Catch ex2 As Exception
                Throw ex2
            End Try
        Catch ex As IOException
            If Not fstream Is Nothing Then fstream.Close()
            Throw ex
        Catch ex As Exception When TypeOf ex Is Runtime.Serialization.SerializationException OrElse TypeOf ex Is Xml.XmlException
            ' Mono's SoapFormatter reports a file that is not XML, an empty one too, as XmlException.
            If Not fstream Is Nothing Then fstream.Close()
            ' Replaces an unreadable or empty file with defaults, writing them to the same path so
            ' the next load succeeds.
            ExtractFromSOAP = New Settings
            ExtractFromSOAP.SerializeSource = path
            ExtractFromSOAP.SaveToSOAP()
        End Try
    End Function

    Public Sub SaveToSOAP()
        Dim soapform As New SoapFormatter
        Dim fstream As FileStream

        Try
            ' Create truncates an existing file, so the new content fully replaces the old.
            fstream = New FileStream(source, FileMode.Create)
            soapform.Serialize(fstream, Me)
            fstream.Close()
        Catch ex As IOException
            If Not fstream Is Nothing Then fstream.Close()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes to the given path without changing the stored source, so later parameterless saves
    ''' still go to the original file.
    ''' </summary>
    Public Sub SaveToSOAP(ByVal filepath As String)
        Dim soapform As New SoapFormatter
        Dim fstream As FileStream

        Try
            fstream = New FileStream(filepath, FileMode.Create)
            soapform.Serialize(fstream, Me)
            fstream.Close()
        Catch ex As IOException
            If Not fstream Is Nothing Then fstream.Close()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Resets every option to the values the parameterless constructor sets and empties both
    ''' protected lists.
    ''' </summary>
    Public Sub RestoreDefaults()
        With defaults
            def = DefaultSettings.DefDefault
            enabled = DefaultSettings.DefEnabled
            prompt = DefaultSettings.DefPrompt
            defrag = DefaultSettings.DefDefrag
            temp = DefaultSettings.DefTemps
            cooks = DefaultSettings.DefCookies
            rec = DefaultSettings.DefRecycler
        End With
        protcooks = New CookieInfo() {}
        prottemps = New DirectoryInfo() {}
    End Sub
End Class
