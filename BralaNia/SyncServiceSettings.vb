' Holds the client's login, sync and proxy settings and persists the whole object as XML, using
' XmlSerializer, in a file beside the executing assembly. SaveConfig writes the current instance.
' The shared LoadConfig reads a new instance back, or returns Nothing when no file exists yet.
' GetProxy turns the proxy fields into a WebProxy with network credentials, or Nothing when no
' server is set. Every property is public read/write so that the serializer can round-trip it.
Imports System.Xml.Serialization
Imports NLog

Public Class SyncServiceSettings
    ''' <summary>
    ''' Only a file name. GetSavePath joins it with the assembly's folder.
    ''' </summary>
    Private Const SettingsFileName = "BralaNia.xml"
    Private _sSyncSettingsPath As String
    Private _sUserName As String
    Private _sPassword As String
    Public Property ServicekennungId As Guid
    Property SyncSettingsPath() As String
        Get
            Return _sSyncSettingsPath
        End Get
        Set(ByVal value As String)
            _sSyncSettingsPath = value
        End Set
    End Property
    Property UserName() As String
        Get
            Return _sUserName
        End Get
        Set(ByVal value As String)
            _sUserName = value
        End Set
    End Property


    Property Password() As String
        Get
            Return _sPassword
        End Get
        Set(ByVal value As String)
            _sPassword = value
        End Set
    End Property

    ''' <summary>
    ''' Initialized up front so the getter never returns Nothing. XmlSerializer adds loaded items to
    ''' the list the getter returns.
    ''' </summary>
    Private _lstUserNames As New List(Of String)
    Property UserNames() As List(Of String)
        Get
            Return _lstUserNames
        End Get
        Set(ByVal value As List(Of String))
            _lstUserNames = value
        End Set
    End Property

    Private _lstPasswords As New List(Of String)
    Property Passwords() As List(Of String)
        Get
            Return _lstPasswords
        End Get
        Set(ByVal value As List(Of String))
            _lstPasswords = value
        End Set
    End Property

    Private _sServicekennung As String
    Property Servicekennung() As String
        Get
            Return _sServicekennung
        End Get
        Set(ByVal value As String)
            _sServicekennung = value
        End Set
    End Property

    Private _bUseProxy As Boolean
    Property UseProxy() As Boolean
        Get
            Return _bUseProxy
        End Get
        Set(ByVal value As Boolean)
            _bUseProxy = value
        End Set
    End Property

    Private _sProxyServer As String
    Property ProxyServer() As String
        Get
            Return _sProxyServer
        End Get
        Set(ByVal value As String)
            _sProxyServer = value
        End Set
    End Property


    Private _iProxyPort As Integer
    Property ProxyPort() As Integer
        Get
            Return _iProxyPort
        End Get
        Set(ByVal value As Integer)
            _iProxyPort = value
        End Set
    End Property


    Private _sProxyUserName As String
    Property ProxyUserName() As String
        Get
            Return _sProxyUserName
        End Get
        Set(ByVal value As String)
            _sProxyUserName = value
        End Set
    End Property


    Private _sProxyPassword As String
    Property ProxyPassword() As String
        Get
            Return _sProxyPassword
        End Get
        Set(ByVal value As String)
            _sProxyPassword = value
        End Set
    End Property


    Private _sProxyDomaene As String
    Property ProxyDomaene() As String
        Get
            Return _sProxyDomaene
        End Get
        Set(ByVal value As String)
            _sProxyDomaene = value
        End Set
    End Property


    ''' <summary>
    ''' Places the file in the folder of the executing assembly's Location, so the settings file
    ''' moves with the program files.
    ''' </summary>
    Public Shared Function GetSavePath() As String
        Dim dirInfo As New IO.DirectoryInfo(IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location))
        Return IO.Path.Combine(dirInfo.FullName, SettingsFileName)
    End Function

    Public Sub SaveConfig()
        Me.SaveObject(GetSavePath(), Me)
    End Sub

    ''' <summary>
    ''' The fresh instance only supplies the type for the serializer. LoadObject returns a
    ''' different, deserialized object. Malformed XML makes Deserialize throw an
    ''' InvalidOperationException.
    ''' </summary>
    Public Shared Function LoadConfig() As SyncServiceSettings
        Dim sSettingsPath As String = GetSavePath()
        If IO.File.Exists(sSettingsPath) Then
            Return CType(LoadObject(sSettingsPath, New SyncServiceSettings()), SyncServiceSettings)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Repeats the existence check so that direct callers also get Nothing for a missing file. The
    ''' obj parameter is replaced by the deserialized result.
    ''' </summary>
    Private Shared Function LoadObject(ByVal sPath As String, ByVal obj As Object) As Object
        If Not IO.File.Exists(sPath) Then
            Return Nothing
        End If
        Using sr As New IO.StreamReader(sPath)
            Dim xser As XmlSerializer = New XmlSerializer(obj.GetType())
            obj = xser.Deserialize(sr)
        End Using
        Return obj
    End Function

    ''' <summary>
    ''' StreamWriter truncates an existing file, so each save fully replaces the previous settings.
    ''' The serializer is built from the runtime type of obj.
    ''' </summary>
    Public Sub SaveObject(ByVal sPath As String, ByVal obj As Object)
        Dim sw As New IO.StreamWriter(sPath)

        Dim xser As XmlSerializer = New XmlSerializer(obj.GetType())
        xser.Serialize(sw, obj)
        sw.Close()
    End Sub


    ''' <summary>
    ''' Returns Nothing when ProxyServer is Nothing or empty, whatever UseProxy holds. For example,
    ''' server proxyhost and port 8080 yield a proxy at that host and port. Credentials are built
    ''' from the user name, password and domain fields even when these are empty.
    ''' </summary>
    Public Function GetProxy() As Net.WebProxy
        If Not _sProxyServer Is Nothing AndAlso _sProxyServer <> String.Empty Then
            Dim wbpProxy As Net.WebProxy = New Net.WebProxy(_sProxyServer, _iProxyPort)
            wbpProxy.Credentials = New System.Net.NetworkCredential(_sProxyUserName, _sProxyPassword, _sProxyDomaene)
            Return wbpProxy
        Else
            Return Nothing
        End If

    End Function


End Class
