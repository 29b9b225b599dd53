Imports BELTELIO.SyncService.BomManagement
Imports BELTELIO.SyncService.BomManagement.Server
Imports BELTELIO.SyncService.Objects

''' <summary> Sign-in, jobs, accounts and the server list through the stand-in server. </summary>
Public Class AnmeldungTests
    Implements IDisposable

    Private ReadOnly _cStub As New clsStubUmgebung()

    Public Sub Dispose() Implements IDisposable.Dispose
        _cStub.Dispose()
    End Sub

    <Fact>
    Public Sub AnmeldungUeberspringtStummeServerUndMerktSichDenAntwortenden()
        clsStubUmgebung.Serverliste(clsStubUmgebung.LokaleServerliste, String.Format("http://localhost:{0}", FreierPort()), _cStub.HostName)
        Dim cAuth As New AuthService()
        ' No server is chosen before the first call.
        Assert.Null(cAuth.MyServer)
        Assert.False(cAuth.CheckUserAuth("schule", "falsch"))
        Assert.True(cAuth.CheckUserAuth("schule", "geheim"))
        Assert.Equal(_cStub.HostName, cAuth.MyServer.HostName)

        Dim cNeu As New AuthService()
        Assert.Equal(_cStub.HostName, cNeu.MyServer.HostName)
        Assert.Equal(clsStubUmgebung.UserId.ToString(), cNeu.GetUserID("schule", "geheim"))
    End Sub

    <Fact>
    Public Sub LiefertJobsUndKontenMitRootPath()
        Dim cAuth As New AuthService()
        Assert.True(cAuth.CheckUserAuth("schule", "geheim"))
        Dim sKennung As String = clsStubUmgebung.Kennung.ToString()
        Dim lstJobs As List(Of SyncJob) = cAuth.GetSyncJobs("schule", "geheim", sKennung)
        Assert.Equal({"Vertretungsplan", "Aushang"}, lstJobs.Select(Function(j) j.Name))
        Dim fs As New FileService(cAuth, "schule", "geheim", sKennung)
        Assert.Equal("Aushang", fs.GetSyncJob(clsStubUmgebung.JobAushang).Name)

        Dim cKonto As UserInfo = Assert.Single(cAuth.GetUserInfosServerAllServer(clsStubUmgebung.Kennung))
        Assert.Equal("schule", cKonto.UserName)
        Assert.Equal(_cStub.RootPath, cKonto.RootPath)

        Using Setze("RootPath", Path.GetDirectoryName(_cStub.RootPath))
            Dim cManager As New SyncInfoManager(NeuerOrdner())
            ' The first job's folder is the job name below the account's root path and exists
            ' afterwards. A path for an unknown name is returned by CreatePathForRoot but not
            ' created.
            Dim sOrdner As String = cManager.GetQuellverzeichnis(fs, lstJobs(0), cKonto.RootPath)
            Assert.Equal(Path.Combine(_cStub.RootPath, "Vertretungsplan"), sOrdner)
            Assert.True(Directory.Exists(sOrdner))
            Assert.False(Directory.Exists(cManager.CreatePathForRoot(fs, cKonto.RootPath, "Unbekannt", Guid.NewGuid())))
        End Using
    End Sub

    <Fact>
    Public Sub ServerlisteWirdGeholtWennSieFehltOderAeltererAlsFuenfzehnMinutenIst()
        Dim sLokal As String = clsStubUmgebung.LokaleServerliste
        Using Setze("BELTELIOServerListDefaultUrl", _cStub.HostName & "/Server.xml")
            File.Delete(sLokal)
            ' With no local list, the list is fetched from the default address.
            Assert.Equal(_cStub.HostName, Assert.Single(New ServerManager(False, Nothing).GetServerList()).HostName)

            clsStubUmgebung.Serverliste(sLokal, "http://lokal")
            ' A fresh local list is used as it stands.
            Assert.Equal("http://lokal", Assert.Single(New ServerManager(False, Nothing).GetServerList()).HostName)

            ' At sixteen minutes old, the list is past the fifteen-minute limit and is fetched
            ' again.
            File.SetLastWriteTime(sLokal, Date.Now.AddMinutes(-16))
            Assert.Equal(_cStub.HostName, Assert.Single(New ServerManager(False, Nothing).GetServerList()).HostName)

            clsStubUmgebung.Serverliste(sLokal, New clsBELTELIOServer(_cStub.HostName) With {.ServerSyncUploadUrl = "http://lokal/upload"})
            File.SetLastWriteTime(sLokal, Date.Now.AddMinutes(-16))
            ' Unlike the ServerManager calls above, AuthService here still reports the
            ' ServerSyncUploadUrl of the aged local list.
            Assert.Equal("http://lokal/upload", Assert.Single(New AuthService().ServerList).GetServerUploadHandlerUrl())
        End Using
    End Sub
End Class
