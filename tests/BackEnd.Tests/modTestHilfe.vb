Imports System.Net
Imports System.Net.Sockets
Imports BELTELIO.WebServerStub

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Helpers of the tests: temporary folders, jobs, a free port, a listener that answers with the
''' status code its path names, and BELTELIO.SyncService's settings.
''' </summary>
Public Module modTestHilfe

    Public Function NeuerOrdner() As String
        Dim sPath As String = Path.Combine(Path.GetTempPath(), "beltelio-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sPath)
        Return sPath
    End Function

    Public Function Schreibe(ByVal sOrdner As String, ByVal sName As String, ByVal sInhalt As String) As String
        Dim sPath As String = Path.Combine(sOrdner, sName)
        Directory.CreateDirectory(Path.GetDirectoryName(sPath))
        File.WriteAllText(sPath, sInhalt)
        Return sPath
    End Function

    Public Function NeuerJob(Optional ByVal sName As String = "Vertretungsplan") As SyncJob
        Return New SyncJob With {.ID = Guid.NewGuid(), .Name = sName, .FileMask = ".htm;.pdf"}
    End Function

    Public Function FreierPort() As Integer
        Dim cListener As New TcpListener(IPAddress.Loopback, 0)
        cListener.Start()
        Dim iPort As Integer = CType(cListener.LocalEndpoint, IPEndPoint).Port
        cListener.Stop()
        Return iPort
    End Function

    ''' <summary> Answers http://localhost:port/404 with 404 and so on, the body "Inhalt". </summary>
    Public Function StarteListener(ByRef sBaseUrl As String) As HttpListener
        sBaseUrl = String.Format("http://localhost:{0}/", FreierPort())
        Dim cListener As New HttpListener()
        cListener.Prefixes.Add(sBaseUrl)
        cListener.Start()
        Dim tListen As New Threading.Thread(
            Sub()
                While True
                    Try
                        Dim ctx As HttpListenerContext = cListener.GetContext()
                        ctx.Response.StatusCode = CInt(ctx.Request.Url.AbsolutePath.Trim("/"c))
                        Dim arInhalt As Byte() = Text.Encoding.UTF8.GetBytes("Inhalt")
                        ctx.Response.OutputStream.Write(arInhalt, 0, arInhalt.Length)
                        ctx.Response.Close()
                    Catch ex As Exception
                        Return
                    End Try
                End While
            End Sub) With {.IsBackground = True}
        tListen.Start()
        Return cListener
    End Function

    ''' <summary> Sets one of BELTELIO.SyncService's settings for the duration of a test; Dispose restores it. </summary>
    Public Function Setze(ByVal sName As String, ByVal oWert As Object) As IDisposable
        Dim cSettings = BELTELIO.SyncService.My.MySettings.Default
        Dim oAlt As Object = cSettings(sName)
        cSettings(sName) = oWert
        Return New clsRuecksetzer(Sub() cSettings(sName) = oAlt)
    End Function

    Private Class clsRuecksetzer
        Implements IDisposable
        Private ReadOnly _aRuecksetzen As Action
        Public Sub New(ByVal aRuecksetzen As Action)
            _aRuecksetzen = aRuecksetzen
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            _aRuecksetzen()
        End Sub
    End Class
End Module

''' <summary>
''' The stand-in server on a free port with a data folder of its own: the account "schule" with
''' the jobs "Vertretungsplan" and "Aushang", and the account "lehrer" of another Servicekennung.
''' Server.xml beside the program lists it, and no server is remembered.
''' </summary>
Public Class clsStubUmgebung
    Implements IDisposable

    Public Shared ReadOnly Kennung As Guid = Guid.NewGuid()
    Public Shared ReadOnly UserId As Guid = Guid.NewGuid()
    Public Shared ReadOnly JobVertretungsplan As Guid = Guid.NewGuid()
    Public Shared ReadOnly JobAushang As Guid = Guid.NewGuid()

    Public ReadOnly DataFolder As String = NeuerOrdner()
    Public ReadOnly RootPath As String = Path.Combine(DataFolder, "Root", "Schule")
    Public ReadOnly HostName As String = String.Format("http://localhost:{0}", FreierPort())
    Public ReadOnly Server As clsStubServer

    Public Sub New()
        Dim xKonten = <Konten>
                          <Konto UserName="schule" Password="geheim" UserId=<%= UserId %> ServicekennungId=<%= Kennung %> RootPath=<%= RootPath %>>
                              <Job ID=<%= JobVertretungsplan %> Name="Vertretungsplan" FileMask=".htm;.pdf" SubFolder="false" OnlyNewFiles="false" IsReadOnly="false"/>
                              <Job ID=<%= JobAushang %> Name="Aushang" FileMask=".pdf" SubFolder="false" OnlyNewFiles="false" IsReadOnly="false"/>
                          </Konto>
                          <Konto UserName="lehrer" Password="tafel" UserId=<%= Guid.NewGuid() %> ServicekennungId=<%= Guid.NewGuid() %> RootPath=""/>
                      </Konten>
        xKonten.Save(Path.Combine(DataFolder, "Konten.xml"))
        Serverliste(Path.Combine(DataFolder, "Server.xml"), HostName)
        Serverliste(LokaleServerliste, HostName)
        BELTELIO.Settings.clsSettingManager.SetSetting("MyServer", String.Empty)
        Server = New clsStubServer(New Uri(HostName).Port, DataFolder)
        Server.Start()
    End Sub

    ''' <summary> Server.xml beside the program, where ServerManager looks for it. </summary>
    Public Shared ReadOnly Property LokaleServerliste As String
        Get
            Return New ServerManager(False, Nothing).GetLocalServerListPath()
        End Get
    End Property

    Public Shared Sub Serverliste(ByVal sPath As String, ParamArray arServer As clsBELTELIOServer())
        Dim lst As New clsBELTELIOServerCollection()
        lst.AddRange(arServer)
        lst.Save(sPath)
    End Sub

    Public Shared Sub Serverliste(ByVal sPath As String, ParamArray arHostNames As String())
        Serverliste(sPath, arHostNames.Select(Function(s) New clsBELTELIOServer(s)).ToArray())
    End Sub

    ''' <summary> The files the server keeps for a job. </summary>
    Public Function Hochgeladen(ByVal guidJobId As Guid) As String()
        Dim sOrdner As String = Path.Combine(DataFolder, "Uploads", guidJobId.ToString())
        If Not Directory.Exists(sOrdner) Then Return New String() {}
        Return Directory.GetFiles(sOrdner)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Stop()
        File.Delete(LokaleServerliste)
    End Sub
End Class
