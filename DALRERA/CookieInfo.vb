Option Explicit On 

Imports System.IO

''' <summary>
''' filepath is NonSerialized and comes back as Nothing after deserialization, while cfile still
''' holds the path.
''' </summary>
<Serializable()> _
Public Class CookieInfo

    'represents location of the cookie file on the system
    <NonSerialized()> Private filepath As String

    'Contains raw cookie data and cookie file properties
    Private cfile As FileInfo 'raw cookie file

    Private ttl As String 'Parsed title of the cookie, usually the main url, only changes if the cookie is changed by the real website

    Private safe As Boolean = False 'controls safe property of the cookie (right now meaning wether the cookie is perminate or not)

    ''' <summary>
    ''' Throws when the file is missing, so every instance has cfile set and has tried one read.
    ''' </summary>
    Public Sub New(ByVal path As String)
        Try
            'set some critical values: Important because the cookie may not
            'always exist on the system.
            If File.Exists(path) Then
                cfile = New FileInfo(path)
                filepath = path
                Me.Refresh()
            Else
                Throw New Exception(path + " Does not exist.")
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    'Access the file containing the cookie
    Public Property CookieFile() As FileInfo
        Get
            Return cfile
        End Get
        Set(ByVal Value As FileInfo)
            cfile = Value
        End Set
    End Property

    'Access to the main title of the cookie
    'If the original title is www.google.com/search/
    'Will be parsed as www.google.com/
    Public ReadOnly Property CookieTitle() As String
        Get
            Dim e As Integer = ttl.IndexOf("/")
            If e >= 0 Then
                Return ttl.Substring(0, e + 1)
            Else
                Return ttl
            End If
        End Get
    End Property

    'Access to the safe property of this cookie
    'a cookie may be perminate
    Public Property IsProtected() As Boolean
        Get
            Return safe
        End Get
        Set(ByVal Value As Boolean)
            safe = Value
        End Set
    End Property

    'Refresh the cookie when the cookie file changes
    Public Sub Refresh()
        Dim strmr As StreamReader
        Try
            strmr = New StreamReader(cfile.FullName)
            Dim s As String = strmr.ReadToEnd
            ' Splits on CR and LF separately, so "a\r\nb\r\nc" gives a, "", b, "", c, making
            ' parts(2) the second line.
            Dim parts As String() = s.Split(vbCrLf.ToCharArray)
            ' With fewer than four pieces ttl stays Nothing, and CookieTitle then throws.
            If parts.Length > 3 Then
                'check for formatting and data
                ttl = parts(2)
            End If
            strmr.Close()
        Catch ex As Exception
            ' strmr is Nothing when opening the file failed.
            If Not strmr Is Nothing Then
                strmr.Close()
            End If
            Throw (ex)
        End Try
    End Sub

End Class
