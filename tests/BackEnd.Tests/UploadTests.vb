Imports System.Threading
Imports BELTELIO.DownloadManager

''' <summary> clsUploadManager against the stand-in server's upload handler. </summary>
Public Class UploadTests
    Implements IDisposable

    Private ReadOnly _cStub As New clsStubUmgebung()
    Private ReadOnly _sOrdner As String = NeuerOrdner()
    Private ReadOnly _guidJob As Guid = clsStubUmgebung.JobVertretungsplan

    Public Sub Dispose() Implements IDisposable.Dispose
        _cStub.Dispose()
    End Sub

    Private Function Manager(ByVal bAsync As Boolean, ByVal sQuery As String, ByVal iDateien As Integer) As clsUploadManager
        ' HostName has no trailing slash, and the caller's query is appended after the handler's
        ' path.
        Dim cManager As New clsUploadManager(bAsync, False, Nothing, String.Format("{0}/BELTELIOWebsite/Uploader/uploadhandler.aspx?{1}", _cStub.HostName, sQuery))
        For i As Integer = 1 To iDateien
            cManager.AddFile(New clsUploadFile("datei.htm", Schreibe(_sOrdner, String.Format("datei{0}.htm", i), "Inhalt " & i)))
        Next
        Return cManager
    End Function

    Private Function Abfragen() As String()
        ' Only the part of each recorded URL from its "?" onward is kept, so the random port does
        ' not enter the comparison.
        Return _cStub.Server.UploadUrls.Select(Function(s) s.Substring(s.IndexOf("?"c))).ToArray()
    End Function

    <Fact>
    Public Sub DateienKommenAn_MitIhrerStellungImStapel()
        ' sJob keeps the "?" so that it matches Abfragen; Substring(1) drops it again for Manager.
        Dim sJob As String = "?JobId=" & _guidJob.ToString()
        Manager(False, sJob.Substring(1), 1).Upload(_guidJob, _sOrdner)
        Manager(False, sJob.Substring(1), 3).Upload(_guidJob, _sOrdner)
        Manager(False, sJob.Substring(1), 0).NoFiles()

        ' One file gives the plain query; three files add Multi=true, with New=true only on the
        ' first and Com=true only on the last; NoFiles gives the plain query again, five requests
        ' in all.
        Assert.Equal({sJob, sJob & "&Multi=true&New=true&Com=false", sJob & "&Multi=true&New=false&Com=false", sJob & "&Multi=true&New=false&Com=true", sJob}, Abfragen())
        ' The contents are sorted because the order of files in the server's folder is not fixed.
        Assert.Equal({"Inhalt 1", "Inhalt 2", "Inhalt 3"}, _cStub.Hochgeladen(_guidJob).Select(Function(s) File.ReadAllText(s)).OrderBy(Function(s) s))
    End Sub

    <Fact>
    Public Sub FremdeProgressDateiHaeltDenUploadDreiMinutenZurueck()
        ' A fresh .progress file under another computer's name makes the upload send nothing.
        Dim sFremd As String = Schreibe(_sOrdner, "anderer-rechner.progress", "50")
        Manager(False, "JobId=" & _guidJob.ToString(), 1).Upload(_guidJob, _sOrdner)
        Assert.Empty(Abfragen())

        ' Once it is four minutes old, beyond the three-minute hold, the file is deleted and the
        ' upload goes through.
        File.SetLastWriteTime(sFremd, Date.Now.AddMinutes(-4))
        Manager(False, "JobId=" & _guidJob.ToString(), 1).Upload(_guidJob, _sOrdner)
        Assert.False(File.Exists(sFremd))
        Assert.Single(_cStub.Hochgeladen(_guidJob))
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub UploadMeldetJedeDateiUndZaehltFehler(ByVal bAsync As Boolean)
        Dim cManager As clsUploadManager = Manager(bAsync, "ohneJob=1", 2)
        Dim lstGemeldet As New List(Of String)
        Dim iFehler As Integer = -1
        ' The event covers both modes: WaitOne returns at once if FilesUploadComplete has already
        ' set it before Upload returns.
        Dim evtFertig As New ManualResetEvent(False)
        AddHandler cManager.FileUploadStarted, Sub(g, s) lstGemeldet.Add("Start " & Path.GetFileName(s))
        AddHandler cManager.FileUploadComplete, Sub(g, s) lstGemeldet.Add("Ende " & Path.GetFileName(s))
        AddHandler cManager.FilesUploadComplete,
            Sub(g, lst, bTemp, iErrorCount, exLastError)
                iFehler = iErrorCount
                evtFertig.Set()
            End Sub

        cManager.Upload(_guidJob, _sOrdner)

        Assert.True(evtFertig.WaitOne(30000))
        Assert.Equal(2, iFehler)
        ' Start and Ende are reported for each file in order, even when the upload fails.
        Assert.Equal({"Start datei1.htm", "Ende datei1.htm", "Start datei2.htm", "Ende datei2.htm"}, lstGemeldet)
        ' The run's own progress file, named after this computer, is gone afterwards.
        Assert.False(File.Exists(Path.Combine(_sOrdner, My.Computer.Name & ".progress")))
    End Sub
End Class
