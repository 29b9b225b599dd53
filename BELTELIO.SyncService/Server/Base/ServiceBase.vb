' Builds the list of known servers once, in the parameterized constructor. It reads the local
' Server.xml first and then merges the list from ServerManager.GetServerList(), which may delete
' and re-download that same file. It then picks the preferred server named by the "MyServer"
' setting. SetMyServer stores a new choice for the next start, and SetWebServiceAuthentication
' passes the stored proxy on to SOAP clients.
Imports System.Web.Services.Protocols
Imports System.Net
Imports BELTELIO.Settings

Namespace Server.Base

Public Class ServiceBase
    Private ReadOnly _log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
    Private ReadOnly _lstServer As clsBELTELIOServerCollection
    Private _cMyServer As clsBELTELIOServer
    Private _exMyServer As Exception = Nothing
    Private ReadOnly _bUseProxy As Boolean
    Private ReadOnly _cProxy As WebProxy


    ''' <summary>
    ''' The parameterless constructor leaves ServerList and MyServer as Nothing.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(bUseProxy As Boolean, cProxy As WebProxy)
        Me.New()

        _bUseProxy = bUseProxy
        ' The proxy is kept only when bUseProxy is True, so a proxy passed with False is ignored.
        If _bUseProxy Then
            _cProxy = cProxy
        Else
            _cProxy = Nothing
        End If


        Dim cServerManager As New ServerManager(_bUseProxy, _cProxy)

        _lstServer = New clsBELTELIOServerCollection()
        _log.Debug("lokale Serverliste wird ausgelesen")
        _lstServer = cServerManager.GetServerList(cServerManager.GetLocalServerListPath())
        ' MergeServer adds only host names not yet present (compared case-insensitively), so
        ' entries from the local file read just above win over the refreshed list.
        _lstServer.MergeServer(cServerManager.GetServerList())

        Try
            Dim sDefaultServerHostName As String = clsSettingManager.GetSetting("MyServer", String.Empty)
            If sDefaultServerHostName <> String.Empty Then
                _log.Debug("Defaultserver ausgelesen. Es wird nur eine Verbindung zu diesem Server aufgebaut. {0}", sDefaultServerHostName)
                ' The lookup is case-sensitive. No match, an empty setting, or any exception while
                ' reading the setting all leave MyServer as Nothing.
                _cMyServer = _lstServer.GetServerByHostName(sDefaultServerHostName)
            Else
                _cMyServer = Nothing
            End If
        Catch ex As Exception
            _cMyServer = Nothing
        End Try
    End Sub

    Public ReadOnly Property ServerList() As clsBELTELIOServerCollection
        Get
            Return _lstServer
        End Get
    End Property
    Public ReadOnly Property MyServer() As clsBELTELIOServer
        Get
            Return _cMyServer
        End Get
    End Property

    Public Property MyServerException As Exception
        Get
            Return _exMyServer
        End Get
        Set(value As Exception)
            _exMyServer = value
        End Set
    End Property

    Friend Sub SetMyServer(ByVal cServer As clsBELTELIOServer)
        _cMyServer = cServer
        ' The host name is saved under "MyServer" so the next construction preselects this server.
        ' cServer must not be Nothing.
        clsSettingManager.SetSetting("MyServer", cServer.HostName)
    End Sub

    Public Sub SetWebServiceAuthentication(ByRef cService As SoapHttpClientProtocol)
        ' Without a proxy, the service's Proxy and Credentials are left untouched. With one, the
        ' credentials are taken from the proxy itself.
        If _bUseProxy Then
            cService.Proxy = _cProxy
            cService.Credentials = cService.Proxy.Credentials
        End If
    End Sub
End Class
End Namespace
