Imports NLog
Imports BELTELIO.SyncService.BomManagement.Server

''' <summary> SoapLogger, registered in this test assembly's App.config as in the service's. </summary>
Public Class SoapLoggerTests
    Implements IDisposable

    Private ReadOnly _cStub As New clsStubUmgebung()

    Public Sub Dispose() Implements IDisposable.Dispose
        _cStub.Dispose()
        ' Resetting the configuration to Nothing drops the memory target, so later tests do not
        ' keep logging into it.
        NLog.LogManager.Configuration = Nothing
    End Sub

    <Fact>
    Public Sub ProtokolliertAnfrageUndAntwort_OhnePasswoerterUndUserId()
        Dim cZiel As New NLog.Targets.MemoryTarget With {.Layout = "${message}"}
        ' Only loggers whose name ends in SoapLogger are routed into the memory target, at Trace
        ' and above, and each entry holds the bare message.
        NLog.LogManager.Setup().LoadConfiguration(Sub(b) b.ForLogger("*SoapLogger").FilterMinLevel(NLog.LogLevel.Trace).WriteTo(cZiel))

        Dim cAuth As New AuthService()
        Assert.True(cAuth.CheckUserAuth("schule", "geheim"))
        cAuth.GetSyncJobs("schule", "geheim", clsStubUmgebung.Kennung.ToString())
        cAuth.GetUserID("schule", "geheim")
        ' An unknown account gets an empty GetUserIDResult, which is masked like any other.
        Assert.Equal(String.Empty, cAuth.GetUserID("schule", "falsch"))

        ' The joined log must show real results such as the boolean one, but mask passwords and
        ' GetUserID results with five asterisks, and it must never contain the password or the
        ' user id.
        Dim sLog As String = String.Join(vbLf, cZiel.Logs)
        Assert.Contains("<CheckUserAuthResult>true</CheckUserAuthResult>", sLog)
        Assert.Contains("<sPassword>*****</sPassword>", sLog)
        Assert.Contains("<AppPassword>*****</AppPassword>", sLog)
        Assert.Contains("<GetUserIDResult>*****</GetUserIDResult>", sLog)
        Assert.DoesNotContain("geheim", sLog)
        Assert.DoesNotContain(clsStubUmgebung.UserId.ToString(), sLog)
    End Sub
End Class
