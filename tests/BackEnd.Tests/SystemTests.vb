Imports System.Net
Imports System.Threading
Imports BELTELIO.DownloadManager
Imports BELTELIO.SyncService.BomManagement

''' <summary> NetworkManager, SystemCommands and clsDownloadManager against this machine. </summary>
Public Class SystemTests

    <Fact>
    Public Sub VerbindungspruefungUnterscheidetAntwortFehlerUndProxy()
        ' StarteListener fills sUrl through ByRef; leaving the Using block stops the listener, and
        ' that ends the loop of its thread.
        Dim sUrl As String = Nothing
        Using StarteListener(sUrl)
            ' The listener answers with the status code its path names: 200 gives True, 404 gives
            ' False, and 407 throws clsBELTELIOProxyProblem.
            Assert.True(NetworkManager.IsConnectionAvailable(sUrl & "200"))
            Assert.False(NetworkManager.IsConnectionAvailable(sUrl & "404"))
            Assert.Throws(Of clsBELTELIOProxyProblem)(Function() NetworkManager.IsConnectionAvailable(sUrl & "407"))
        End Using
    End Sub

    <Fact>
    Public Sub DownloadLandetAmZiel_FehlerErreichtDenAufrufer()
        Dim sUrl As String = Nothing
        Dim sZiel As String = Path.Combine(NeuerOrdner(), "Server.xml")
        Using StarteListener(sUrl)
            ' A download answered with 200 writes the body "Inhalt" to the target file, and the
            ' WebException of a 404 reaches the caller of Download.
            Dim cManager As New clsDownloadManager(False, False, Nothing)
            cManager.AddFile(New clsDownloadFile(sUrl & "200", "Server.xml", sZiel))
            cManager.Download()
            Assert.Equal("Inhalt", File.ReadAllText(sZiel))

            cManager = New clsDownloadManager(False, False, Nothing)
            cManager.AddFile(New clsDownloadFile(sUrl & "404", "Server.xml", sZiel))
            Assert.Throws(Of WebException)(Sub() cManager.Download())
        End Using
    End Sub

    <Fact>
    Public Sub BeendetProzesseNachNamen_UndNurDieNachDerStartzeit()
        ' /bin/sleep is copied under a name of its own, so killing by that name hits only the
        ' processes this test starts; chmod makes the copy executable.
        Dim sExe As String = Path.Combine(NeuerOrdner(), "bltkilltest")
        File.Copy("/bin/sleep", sExe)
        Process.Start("chmod", "+x " & sExe).WaitForExit()
        Dim pAlt As Process = Process.Start(sExe, "60")
        ' The sleeps set dtGrenze 1.5 seconds after the old process starts and 1.5 seconds before
        ' the new one, which leaves room for the resolution of start times.
        Thread.Sleep(1500)
        Dim dtGrenze As Date = Date.Now
        Thread.Sleep(1500)
        Dim pNeu As Process = Process.Start(sExe, "60")
        Thread.Sleep(500)
        Try
            ' With a time given, only the process started after it is killed; without one, every
            ' process of that name is killed.
            SystemCommands.KillProcess("bltkilltest", dtGrenze)
            Assert.True(pNeu.WaitForExit(5000))
            Assert.False(pAlt.HasExited)

            SystemCommands.KillProcess("bltkilltest")
            Assert.True(pAlt.WaitForExit(5000))
        Finally
            ' Any process still running is killed in Finally, so no 60-second sleep outlives a
            ' failed assertion.
            For Each p As Process In {pAlt, pNeu}
                If Not p.HasExited Then p.Kill()
            Next
        End Try
    End Sub
End Class
