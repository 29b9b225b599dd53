''' <summary>
''' A serializable description of one server: a host name plus optional explicit URLs. Each Get*Url
''' method returns its explicit URL when set, and otherwise builds a default path under
''' GetHostname(). XML deserialization through the collection relies on the parameterless
''' constructor and the public setters.
''' </summary>
<Serializable()> _
Public Class clsBELTELIOServer

    Private _sHostName As String
    Private ReadOnly _bOnlyHttpTraffic As Boolean

    Private _sServerSyncServiceUrl As String
    Private _sServerSyncUploadUrl As String
    Private _sServerSpotUrl As String
    Private _sServerNewsUrl As String
    Private _sServerStartseiteUrl As String

    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor. It leaves HostName as Nothing, which
    ''' String.Format turns into an empty prefix, giving URLs like "/BELTELIOWebsite/Default.aspx".
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(ByVal sHostName As String)
        _sHostName = sHostName
        _bOnlyHttpTraffic = False
    End Sub

    Public Property HostName() As String
        Get
            Return _sHostName
        End Get
        Set(value As String)
            _sHostName = value
        End Set
    End Property

    Public Property ServerSyncServiceUrl() As String
        Get
            Return _sServerSyncServiceUrl
        End Get
        Set(value As String)
            _sServerSyncServiceUrl = value
        End Set
    End Property

    Public Property ServerSyncUploadUrl() As String
        Get
            Return _sServerSyncUploadUrl
        End Get
        Set(value As String)
            _sServerSyncUploadUrl = value
        End Set
    End Property

    Public Property ServerSpotUrl() As String
        Get
            Return _sServerSpotUrl
        End Get
        Set(value As String)
            _sServerSpotUrl = value
        End Set
    End Property

    Public Property ServerNewsUrl() As String
        Get
            Return _sServerNewsUrl
        End Get
        Set(value As String)
            _sServerNewsUrl = value
        End Set
    End Property

    Public Property ServerStartseiteUrl() As String
        Get
            Return _sServerStartseiteUrl
        End Get
        Set(value As String)
            _sServerStartseiteUrl = value
        End Set
    End Property


    ''' <summary>
    ''' A non-empty ServerSyncServiceUrl wins. Otherwise the host name is prefixed directly with
    ''' "/", so a host name "srv" gives "srv/BELTELIOWebsite/WebService/FileService.asmx", and a
    ''' trailing slash on the host name would double it.
    ''' </summary>
    Public Function GetServerServiceUrl() As String
        If Not String.IsNullOrEmpty(_sServerSyncServiceUrl) Then
            Return _sServerSyncServiceUrl
        End If
        Return String.Format("{0}/BELTELIOWebsite/WebService/FileService.asmx", GetHostname())
    End Function

    Public Function GetServerUploadHandlerUrl() As String
        If Not String.IsNullOrEmpty(_sServerSyncUploadUrl) Then
            Return _sServerSyncUploadUrl
        End If
        Return String.Format("{0}/BELTELIOWebsite/Uploader/uploadhandler.aspx", GetHostname())
    End Function


    Public Function GetServerDefaultUrl() As String
        If Not String.IsNullOrEmpty(_sServerStartseiteUrl) Then
            Return _sServerStartseiteUrl
        End If
        Return String.Format("{0}/BELTELIOWebsite/Default.aspx", GetHostname())
    End Function

    Public Function GetServerSpotUrl() As String
        If Not String.IsNullOrEmpty(_sServerSpotUrl) Then
            Return _sServerSpotUrl
        End If
        ' The default spot and news URLs carry query strings such as autologin=true. A configured
        ' override replaces the whole URL, query included.
        Return String.Format("{0}/BELTELIOWebsite/SpotErstellen.aspx?autologin=true", GetHostname())
    End Function

    Public Function GetServerNewsUrl() As String
        If Not String.IsNullOrEmpty(_sServerNewsUrl) Then
            Return _sServerNewsUrl
        End If
        Return String.Format("{0}/BELTELIOWebsite/Newsticker.aspx?Step=3&autologin=true", GetHostname())
    End Function

    ''' <summary>
    ''' When _bOnlyHttpTraffic is set, every case-sensitive occurrence of "https:" is replaced by
    ''' "http:". Otherwise HostName is returned unchanged.
    ''' </summary>
    Public Function GetHostname() As String
        If _bOnlyHttpTraffic Then
            Return _sHostName.Replace("https:", "http:")
        End If
        Return _sHostName
    End Function


End Class
