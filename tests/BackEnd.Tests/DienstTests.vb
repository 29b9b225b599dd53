Imports BralaNia

''' <summary>
''' The service as a user starts it: mono BralaNia.exe in a copy of its build folder, against the
''' stand-in server.
''' </summary>
Public Class DienstTests
    Implements IDisposable

    Private ReadOnly _cStub As New clsStubUmgebung()
    ''' <summary>
    ''' Each test runs the program from its own new folder, so the BralaNia.xml and BralaNia.log a
    ''' run writes cannot carry over into another test.
    ''' </summary>
    Private ReadOnly _sProgramm As String = NeuerOrdner()

    Public Sub New()
        ' tests/BackEnd.Tests/bin/<Configuration>/net48 beside BralaNia/bin/<Configuration>/net48
        Dim diTest As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c))
        ' TrimEnd drops a trailing slash so that diTest names net48 rather than an empty name.
        ' Five Parent steps climb past the configuration, bin, BackEnd.Tests and tests to the
        ' folder that holds BralaNia, and diTest.Parent.Name picks the service build of the same
        ' configuration.
        Dim sBuild As String = Path.Combine(diTest.Parent.Parent.Parent.Parent.Parent.FullName, "BralaNia", "bin", diTest.Parent.Name, "net48")
        ' Only the top level of the build folder is copied. File.Copy without overwrite succeeds
        ' because the folder is new.
        For Each sDatei As String In Directory.GetFiles(sBuild)
            File.Copy(sDatei, Path.Combine(_sProgramm, Path.GetFileName(sDatei)))
        Next
        ' A BralaNia.xml or BralaNia.log left by a start of the build folder itself is not this test's.
        File.Delete(Path.Combine(_sProgramm, "BralaNia.xml"))
        File.Delete(Path.Combine(_sProgramm, "BralaNia.log"))
        clsStubUmgebung.Serverliste(Path.Combine(_sProgramm, "Server.xml"), _cStub.HostName)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _cStub.Dispose()
    End Sub

    Private Function Starte() As String
        Dim cStart As New ProcessStartInfo("mono", "BralaNia.exe") With {.WorkingDirectory = _sProgramm, .UseShellExecute = False, .RedirectStandardOutput = True}
        ' HOME points at the program folder, so anything the service keeps under the user's home
        ' lands in this test's folder. MONO_IOMAP=all lets Mono match paths without regard to case
        ' and accept backslashes.
        cStart.EnvironmentVariables("HOME") = _sProgramm
        cStart.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(cStart)
            ' Output is read to the end before waiting, so a full pipe cannot stall the child. The
            ' test then allows two minutes and fails if the process has not exited by then.
            Dim sAusgabe As String = p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(120000))
            Return sAusgabe
        End Using
    End Function

    <Fact>
    Public Sub OhneBralaNiaXmlWirdEineLeereAngelegt()
        Dim sAusgabe As String = Starte()
        ' With no BralaNia.xml, the run prints the path of the empty file it wrote, writes a
        ' SyncServiceSettings document there and uploads nothing.
        Assert.Contains(Path.Combine(_sProgramm, "BralaNia.xml"), sAusgabe)
        Assert.Contains("<SyncServiceSettings", File.ReadAllText(Path.Combine(_sProgramm, "BralaNia.xml")))
        Assert.Empty(_cStub.Server.UploadUrls)
    End Sub

    <Fact>
    Public Sub DurchlaufLaedtGeaenderteDateienHoch_FalschesPasswortHaeltIhnNichtAuf()
        Dim sExport As String = NeuerOrdner()
        Schreibe(sExport, "plan.htm", "Plan")
        Schreibe(sExport, "aushang.pdf", "Aushang")
        Dim sSettings As String = NeuerOrdner()
        ' Only the Vertretungsplan job gets a struct.txt, and it points at the export folder.
        Schreibe(sSettings, Path.Combine("Sync", clsStubUmgebung.JobVertretungsplan.ToString(), "struct.txt"),
                 <SyncFolder><Active>true</Active><LocalFolderPath><%= sExport %></LocalFolderPath></SyncFolder>.ToString())
        ' The single pair holds a wrong password and the lists a right one. The first account
        ' therefore fails, and the second must still be synced.
        Dim xSettings = <SyncServiceSettings>
                            <SyncSettingsPath><%= sSettings %></SyncSettingsPath>
                            <UserName>lehrer</UserName>
                            <Password>falsch</Password>
                            <UserNames><string>schule</string></UserNames>
                            <Passwords><string>geheim</string></Passwords>
                            <Servicekennung><%= clsStubUmgebung.Kennung %></Servicekennung>
                        </SyncServiceSettings>
        xSettings.Save(Path.Combine(_sProgramm, "BralaNia.xml"))

        Starte()
        ' The log file is UTF-8 whatever the console's encoding.
        Assert.Contains("Anmeldung fehlgeschlagen für Benutzer lehrer", File.ReadAllText(Path.Combine(_sProgramm, "BralaNia.log")))
        Dim arInhalte = _cStub.Hochgeladen(clsStubUmgebung.JobVertretungsplan).Select(Function(s) File.ReadAllText(s)).ToList()
        Assert.Contains("Plan", arInhalte)
        Assert.Contains("Aushang", arInhalte)
        Dim iUploads As Integer = _cStub.Server.UploadUrls.Count

        ' A second run over unchanged files must add no request to the upload handler.
        Starte()
        Assert.Equal(iUploads, _cStub.Server.UploadUrls.Count)
    End Sub

    <Fact>
    Public Sub EinstellungenUeberstehenSpeichernUndLaden()
        Dim cSettings As New SyncServiceSettings With {.ServicekennungId = Guid.NewGuid(), .SyncSettingsPath = "/srv/sync", .UserName = "schule", .Password = "geheim",
            .Servicekennung = "Kennung", .UseProxy = True, .ProxyServer = "proxy", .ProxyPort = 3128, .ProxyUserName = "pu", .ProxyPassword = "pp", .ProxyDomaene = "schule"}
        cSettings.UserNames.Add("lehrer")
        cSettings.Passwords.Add("tafel")
        ' A default SyncServiceSettings gives no proxy.
        Assert.Null(New SyncServiceSettings().GetProxy())
        ' SaveConfig writes to the one path GetSavePath names, so the Finally deletes that file
        ' whatever the asserts do.
        cSettings.SaveConfig()
        Try
            Dim cGeladen As SyncServiceSettings = SyncServiceSettings.LoadConfig()
            Assert.Equal({cSettings.ServicekennungId.ToString(), "/srv/sync", "schule", "geheim", "Kennung", "lehrer", "tafel"},
                         {cGeladen.ServicekennungId.ToString(), cGeladen.SyncSettingsPath, cGeladen.UserName, cGeladen.Password, cGeladen.Servicekennung, cGeladen.UserNames.Single(), cGeladen.Passwords.Single()})
            Assert.True(cGeladen.UseProxy)
            Dim cProxy As Net.WebProxy = cGeladen.GetProxy()
            ' ProxyServer and ProxyPort make up the proxy's address, and ProxyUserName,
            ' ProxyPassword and ProxyDomaene become its NetworkCredential.
            Assert.Equal(New Uri("http://proxy:3128/"), cProxy.Address)
            Dim cCredentials = CType(cProxy.Credentials, Net.NetworkCredential)
            Assert.Equal({"pu", "pp", "schule"}, {cCredentials.UserName, cCredentials.Password, cCredentials.Domain})
        Finally
            File.Delete(SyncServiceSettings.GetSavePath())
        End Try
    End Sub
End Class
