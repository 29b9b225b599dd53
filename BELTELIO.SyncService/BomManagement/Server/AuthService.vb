Imports NLog
Imports System.Net
Imports System.Web.Services.Protocols
Imports System.IO
Namespace BomManagement.Server
    ''' <summary>
    ''' Wraps the SyncService proxy and sends each call either to the current server (MyServer from
    ''' the base class) or through ServerList until one answers; the methods without a server
    ''' parameter use MyServer and store its failure in MyServerException.
    ''' </summary>
    Public Class AuthService
        Inherits Global.BELTELIO.SyncService.Server.Base.ServiceBase

        ''' <summary>
        ''' One proxy instance serves every server: each server method sets Url right before its
        ''' call, so Url holds the last server used and calls on one instance must not overlap.
        ''' </summary>
        Private ReadOnly _cSyncService As SyncService.SyncService
        Private ReadOnly _log As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            Me.New(False, Nothing)
        End Sub

        Public Sub New(ByVal bUseProxy As Boolean, ByVal cProxy As WebProxy)
            MyBase.New(bUseProxy, cProxy)

            ' The setting is matched case-insensitively, and an unrecognized value leaves
            ' SecurityProtocol unchanged; the assignment is process-wide and affects every later
            ' HTTPS connection, not only this service.
            Select Case My.Settings.TlsDefault.ToLower
                Case "tls12"
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                Case "ssl3"
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Ssl3
                Case "tls"
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls
                Case "tls11"
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls11
            End Select

            _log.Info("TLS Default: {0}", ServicePointManager.SecurityProtocol.ToString)
            _cSyncService = New SyncService.SyncService
            ' Timeout is in milliseconds; authentication is set once here, while Url is set per
            ' call by the server methods.
            _cSyncService.Timeout = My.Settings.MaxWebserviceTimeout
            SetWebServiceAuthentication(_cSyncService)
        End Sub

        ''' <summary>
        ''' Returns an empty string when no current server is set; otherwise a failure is stored in
        ''' MyServerException and raised as clsServerNichtErreichbarException, with no fallback to
        ''' other servers.
        ''' </summary>
        Public Function GetUserID(sUserName As String, sPassword As String) As String
            Dim sID As String = String.Empty
            If MyServer IsNot Nothing Then
                Try
                    sID = GetUserIDServer(MyServer, sUserName, sPassword)
                Catch ex As Exception
                    _log.Error("Fehler bei GetUserID")
                    _log.Error(ex)
                    MyServerException = ex
                    Throw New clsServerNichtErreichbarException
                End Try
            End If
            Return sID
        End Function

        Public Function GetUserIDServer(cServer As clsBELTELIOServer, sUserName As String, sPassword As String) As String
            _cSyncService.Url = cServer.GetServerServiceUrl()
            ' Any failure, including a SOAP fault from the service, is logged and replaced by
            ' clsServerNichtErreichbarException.
            Try
                Return _cSyncService.GetUserID(sUserName, sPassword)
            Catch ex As Exception
                _log.Error("Fehler bei GetUserIDServer")
                _log.Error(ex)
                Throw New clsServerNichtErreichbarException
            End Try
        End Function

        ''' <summary>
        ''' Tries the current server first, and a plain rejection there falls back to searching all
        ''' servers; without a current server only the all-server search runs.
        ''' </summary>
        Public Function CheckUserAuth(sUserName As String, sPassword As String) As Boolean
            If MyServer IsNot Nothing Then
                Try
                    If CheckUserAuthServer(MyServer, sUserName, sPassword) Then
                        ' Assigning to the function name sets the return value; the fallback on
                        ' the Else branch can set it to False.
                        CheckUserAuth = True
                    Else
                        CheckUserAuth = CheckUserAuthAllServer(sUserName, sPassword)
                    End If
                Catch ex As Exception
                    ' MyServerException being Nothing marks the first failure; example: the server
                    ' is down and nothing is recorded yet, so the exception is stored and the list
                    ' is searched; on the next failure it is already set and the exception is
                    ' rethrown.
                    If MyServerException Is Nothing Then
                        _log.Error("Fehler bei CheckUserAuth")
                        _log.Error(ex)
                        MyServerException = ex

                        'Geänder von ServerServer auf AllServer um z.B. zu prüfen, ob Server evtl. in Serverliste nachgeladen wurde.
                        'Oder das die lokale Authentifizierung für einen entfernten Server geprüft werden soll.
                        If CheckUserAuthAllServer(sUserName, sPassword) Then
                            CheckUserAuth = True
                        Else
                            Throw New clsServerNichtErreichbarException

                        End If
                    Else
                        ' Throw without an argument keeps the original exception and its stack
                        ' trace.
                        Throw
                    End If
                End Try
            Else
                Return CheckUserAuthAllServer(sUserName, sPassword)
            End If
        End Function


        ''' <summary>
        ''' Walks ServerList in order and stops at the first server that accepts the credentials,
        ''' handing it to SetMyServer; unreachable servers are logged and skipped, and an empty list
        ''' or no success yields False.
        ''' </summary>
        Private Function CheckUserAuthAllServer(sUserName As String, sPassword As String) As Boolean
            For Each cServer As clsBELTELIOServer In ServerList
                Try
                    If CheckUserAuthServer(cServer, sUserName, sPassword) Then
                        SetMyServer(cServer)
                        Return True
                    End If
                Catch ex As Exception
                    _log.Error("{0} nicht erreichbar", cServer.HostName)
                    _log.Error(ex)
                End Try
            Next
            Return False
        End Function


        ''' <summary>
        ''' Prüft, ob Benutzer auf dem Server authentifiziert ist.
        ''' </summary>
        ''' <param name="cServer"></param>
        ''' <returns></returns>
        Public Function CheckUserAuthServer(ByVal cServer As clsBELTELIOServer, sUserName As String, sPassword As String) As Boolean
            ' False comes only from the service's answer, while every failure becomes
            ' clsServerNichtErreichbarException, so callers can tell a rejection from an
            ' unreachable server.
            _cSyncService.Url = cServer.GetServerServiceUrl()
            _log.Info("Job wird geprüft, Server: {0}, {1}", cServer.HostName, _cSyncService.Url)
            Try
                Return _cSyncService.CheckUserAuth(sUserName, sPassword)
            Catch ex As WebException
                _log.Error("GetSyncJobServer_WebException")
                _log.Error(ex.Status.ToString)
                _log.Error(ex)
                ' An error response body, such as a fault page, is read only for the log;
                ' disposing the reader also closes the response stream.
                If ex.Response IsNot Nothing Then
                    Using responseReader As New StreamReader(ex.Response.GetResponseStream)
                        Dim sResponse As String = responseReader.ReadToEnd()
                        _log.Error(sResponse)
                    End Using
                End If
                Throw New clsServerNichtErreichbarException
            Catch ex As Exception
                _log.Error("Fehler bei CheckUserAuthServer")
                _log.Error(ex)
                Throw New clsServerNichtErreichbarException
            End Try
        End Function

        ''' <summary>
        ''' Returns Nothing when no current server is set, and also when the server sends no
        ''' response object.
        ''' </summary>
        Public Function GetSyncJob(sUserName As String, sPassword As String, sServicekennung As String, guidJobId As Guid) As SyncService.SyncJob
            Dim cSyncJob As SyncService.SyncJob = Nothing
            If MyServer IsNot Nothing Then
                Try
                    cSyncJob = GetSyncJobServer(MyServer, sUserName, sPassword, sServicekennung, guidJobId)
                Catch ex As Exception
                    _log.Error("Fehler bei GetSyncJob")
                    _log.Error(ex)
                    MyServerException = ex
                    Throw New clsServerNichtErreichbarException
                End Try
            End If
            Return cSyncJob
        End Function

        ''' <summary>
        ''' Unlike GetSyncJobsServer, which returns an empty list, this returns Nothing when no
        ''' current server is set, so callers must handle both.
        ''' </summary>
        Public Function GetSyncJobs(sUserName As String, sPassword As String, sServicekennung As String) As List(Of SyncService.SyncJob)
            Dim cSyncJobs As List(Of SyncService.SyncJob) = Nothing
            If MyServer IsNot Nothing Then
                Try
                    cSyncJobs = GetSyncJobsServer(MyServer, sUserName, sPassword, sServicekennung)
                Catch ex As Exception
                    _log.Error("Fehler bei GetSyncJobs")
                    _log.Error(ex)
                    MyServerException = ex
                    Throw New clsServerNichtErreichbarException
                End Try
            End If
            Return cSyncJobs
        End Function

        Public Function GetSyncJobServer(cServer As clsBELTELIOServer, sUserName As String, sPassword As String, sServicekennung As String, guidJobId As Guid) As SyncService.SyncJob
            Dim cSyncJob As SyncService.SyncJob = Nothing

            _cSyncService.Url = cServer.GetServerServiceUrl()
            _log.Info("Job wird geprüft, Server: {0}, {1}", cServer.HostName, _cSyncService.Url)

            ' The request goes to cServer, yet it is sent only while MyServer is set; otherwise
            ' Nothing comes back without contacting cServer.
            If MyServer IsNot Nothing Then
                Try
                    ' The request carries the credentials, the service id and the client system
                    ' details built by FillUpdateObjectJob.
                    Dim response = _cSyncService.GetSyncJob(FillUpdateObjectJob(sUserName, sPassword, sServicekennung, guidJobId))
                    If response IsNot Nothing Then
                        cSyncJob = response.Job
                    End If
                Catch ex As WebException
                    _log.Error("GetSyncJobServer_WebException")
                    _log.Error(ex.Status.ToString)
                    _log.Error(ex)
                    If ex.Response IsNot Nothing Then
                        Using responseReader As New StreamReader(ex.Response.GetResponseStream)
                            Dim sResponse As String = responseReader.ReadToEnd()
                            _log.Error(sResponse)
                        End Using
                    End If
                    Throw New clsServerNichtErreichbarException
                Catch ex As Exception
                    _log.Error("GetSyncJobServer")
                    _log.Error(ex)
                    Throw New clsServerNichtErreichbarException
                End Try
            End If
            Return cSyncJob
        End Function

        Public Function GetSyncJobsServer(cServer As clsBELTELIOServer, sUserName As String, sPassword As String, sServicekennung As String) As List(Of SyncService.SyncJob)
            ' The result starts empty, so a missing response or Jobs array gives an empty list,
            ' never Nothing.
            Dim cSyncJobs As New List(Of SyncService.SyncJob)
            _cSyncService.Url = cServer.GetServerServiceUrl()
            _log.Info("Jobs werden geprüft, Server: {0}, {1}", cServer.HostName, _cSyncService.Url)

            If MyServer IsNot Nothing Then
                Try
                    Dim response = _cSyncService.GetSyncJobs(FillUpdateObjectJobs(sUserName, sPassword, sServicekennung))
                    If response IsNot Nothing Then
                        If response.Jobs IsNot Nothing Then
                            _log.Info("Jobs abgerufen: {0}", response.Jobs.Length)
                            ' Each job's settings are logged at Info level to show what the server
                            ' assigned.
                            For Each j In response.Jobs
                                _log.Info(String.Format("Job:{0},OnlyNew:{1},SubFolder:{2},FileMask:{3},ReadOnlye:{4}", j.Name, j.OnlyNewFiles, j.SubFolder, j.FileMask, j.IsReadOnly))
                            Next
                            cSyncJobs.AddRange(response.Jobs)
                        End If
                    End If
                Catch ex As WebException
                    _log.Error("GetSyncJobServer_WebException")
                    _log.Error(ex.Status.ToString)
                    _log.Error(ex)
                    If ex.Response IsNot Nothing Then
                        Using responseReader As New StreamReader(ex.Response.GetResponseStream)
                            Dim sResponse As String = responseReader.ReadToEnd()
                            _log.Error(sResponse)
                        End Using
                    End If
                    Throw New clsServerNichtErreichbarException
                Catch ex As Exception
                    _log.Error("Fehler bei GetSyncJobsServer")
                    _log.Error(ex)
                    Throw New clsServerNichtErreichbarException
                End Try
            End If

            Return cSyncJobs
        End Function

        ''' <summary>
        ''' Asks each server in ServerList for the users of the given service id, and the first
        ''' server that returns at least one user is passed to SetMyServer; a server with an empty
        ''' list is skipped like an unreachable one, and an empty list is returned when none has
        ''' users.
        ''' </summary>
        Public Function GetUserInfosServerAllServer(guidServiceKennungId As Guid) As List(Of SyncService.UserInfo)
            'serverlist soll bleiben
            _log.Info("GetUserInfosServerAllServer: {0}", guidServiceKennungId)


            For Each cServer In ServerList
                Try
                    Dim cList = GetUserInfosServer(cServer, guidServiceKennungId)
                    If cList IsNot Nothing AndAlso cList.Count > 0 Then
                        SetMyServer(cServer)
                        Return cList
                    End If
                Catch ex As Exception
                    _log.Error("{0} nicht erreichbar", cServer.HostName)
                    _log.Error(ex)
                End Try
            Next

            Return New List(Of SyncService.UserInfo)
        End Function


        ''' <summary>
        ''' A Nothing server gives an empty list without a call; failures are raised as
        ''' clsServerNichtErreichbarException for the caller's loop to catch.
        ''' </summary>
        Private Function GetUserInfosServer(cServer As clsBELTELIOServer, guidServiceKennungId As Guid) As List(Of SyncService.UserInfo)
            Dim cListe As New List(Of SyncService.UserInfo)
            If cServer IsNot Nothing Then
                _cSyncService.Url = cServer.GetServerServiceUrl()
                Try
                    Dim response = _cSyncService.GetUserInfo(guidServiceKennungId)
                    If response IsNot Nothing Then
                        If response.UserList IsNot Nothing Then
                            cListe.AddRange(response.UserList)
                        End If
                    End If
                Catch ex As Exception
                    _log.Error("Fehler bei GetSyncJobsServer")
                    _log.Error(ex)
                    Throw New clsServerNichtErreichbarException
                End Try
            End If

            Return cListe
        End Function


        ''' <summary>
        ''' Every probe has its own Try, so a failing system query never stops the request: numbers
        ''' fall back to "0" and texts to "unbekannt". Example: if GetMacAdresse throws,
        ''' ComMacAddress is "unbekannt" and the later fields are still filled.
        ''' </summary>
        Private Function FillUpdateObjectJob(sUserName As String, sPasswort As String, sServicekennung As String, guidJobId As Guid) As SyncService.GetSyncJobRequest
            Dim job As New SyncService.GetSyncJobRequest()
            job.JobId = guidJobId
            ' AppDate is sent in the client's local time.
            job.AppDate = Date.Now
            job.AppLicense = sServicekennung
            job.AppName = sUserName
            job.AppPassword = sPasswort
            Try
                job.AppCpuUsage = Systeminfos.GetCpuUsage()
            Catch ex As Exception
                job.AppCpuUsage = "0"
            End Try
            Try
                job.AppMemory = Systeminfos.GetMemoryUsage()
            Catch ex As Exception
                job.AppMemory = "0"
            End Try
            Try
                ' AppVersion carries the same sServicekennung value as AppLicense.
                job.AppVersion = sServicekennung
            Catch ex As Exception
                job.AppVersion = "unbekannt"
            End Try
            Try
                job.ComMacAddress = Systeminfos.GetMacAdresse()
            Catch ex As Exception
                job.ComMacAddress = "unbekannt"
            End Try
            Try
                job.ComLocalIpAddress = Systeminfos.GetIpAdresse()
            Catch ex As Exception
                job.ComLocalIpAddress = "unbekannt"
            End Try
            Try
                job.OsFullName = My.Computer.Info.OSFullName
            Catch ex As Exception
                job.OsFullName = "unbekannt"
            End Try
            Try
                job.OsPlatform = My.Computer.Info.OSPlatform
            Catch ex As Exception
                job.OsPlatform = "unbekannt"
            End Try
            Try
                job.OsVersion = My.Computer.Info.OSVersion
            Catch ex As Exception
                job.OsVersion = "unbekannt"
            End Try
            Try
                job.ComLocalHostname = My.Computer.Name
            Catch ex As Exception
                job.ComLocalHostname = "unbekannt"
            End Try
            Return job
        End Function

        ''' <summary>
        ''' Same fields and fallbacks as FillUpdateObjectJob except JobId; a field added to one
        ''' request builder needs adding to the other to keep both requests alike.
        ''' </summary>
        Private Function FillUpdateObjectJobs(sUserName As String, sPasswort As String, sServicekennung As String) As SyncService.GetSyncJobsRequest
            Dim job As New SyncService.GetSyncJobsRequest()
            job.AppDate = Date.Now
            job.AppLicense = sServicekennung
            job.AppName = sUserName
            job.AppPassword = sPasswort
            Try
                job.AppCpuUsage = Systeminfos.GetCpuUsage()
            Catch ex As Exception
                job.AppCpuUsage = "0"
            End Try
            Try
                job.AppMemory = Systeminfos.GetMemoryUsage()
            Catch ex As Exception
                job.AppMemory = "0"
            End Try
            Try
                job.AppVersion = sServicekennung
            Catch ex As Exception
                job.AppVersion = "unbekannt"
            End Try
            Try
                job.ComMacAddress = Systeminfos.GetMacAdresse()
            Catch ex As Exception
                job.ComMacAddress = "unbekannt"
            End Try
            Try
                job.ComLocalIpAddress = Systeminfos.GetIpAdresse()
            Catch ex As Exception
                job.ComLocalIpAddress = "unbekannt"
            End Try
            Try
                job.OsFullName = My.Computer.Info.OSFullName
            Catch ex As Exception
                job.OsFullName = "unbekannt"
            End Try
            Try
                job.OsPlatform = My.Computer.Info.OSPlatform
            Catch ex As Exception
                job.OsPlatform = "unbekannt"
            End Try
            Try
                job.OsVersion = My.Computer.Info.OSVersion
            Catch ex As Exception
                job.OsVersion = "unbekannt"
            End Try
            Try
                job.ComLocalHostname = My.Computer.Name
            Catch ex As Exception
                job.ComLocalHostname = "unbekannt"
            End Try
            Return job
        End Function
    End Class
End Namespace
