Imports BELTELIO.SyncService.BomManagement
Imports BELTELIO.SyncService.Objects
Imports BELTELIO.SyncService.Objects.SyncOptions

Public Class SyncInfoManagerTests
    ''' <summary>
    ''' The export folder and the manager's own folder are two separate fresh temporary folders for
    ''' each test instance.
    ''' </summary>
    Private ReadOnly _sExport As String = NeuerOrdner()
    Private ReadOnly _cManager As New SyncInfoManager(NeuerOrdner())
    ''' <summary>
    ''' NeuerJob sets the FileMask to ".htm;.pdf", so only files with those endings are candidates
    ''' for staging.
    ''' </summary>
    Private _cJob As SyncJob = NeuerJob()

    Private Function Aktiv() As SyncFolder
        ' This gives an active folder on the export directory, bound to the job's ID.
        Return New SyncFolder(_cJob.ID) With {.Active = True, .LocalFolderPath = _sExport}
    End Function

    Private Function Geaendert(ByVal cFolder As SyncFolder) As Boolean
        ' Both outer arguments are passed as Nothing; the result says whether the export differs
        ' from the last staging or from the hashes the job carries.
        Return _cManager.CheckForFilesystemUpdates(Nothing, _cJob, cFolder, Nothing)
    End Function

    ''' <summary> The originals that the last staging recorded in struct.txt. </summary>
    Private Function Erfasst(ByVal cFolder As SyncFolder) As String()
        ' Staging writes the chosen originals into struct.txt; the names are read back through
        ' LoadSyncFolder and sorted, so the order of the directory listing does not matter.
        _cManager.GetFilesForUpload(_cJob, cFolder)
        Return _cManager.LoadSyncFolder(_cJob).Files.Select(Function(f) f.OriginalFile.FileName).OrderBy(Function(s) s).ToArray()
    End Function

    <Fact>
    Public Sub ErkenntAenderungenSeitDemLetztenUpload()
        Dim sPlan As String = Schreibe(_sExport, "plan.htm", "Plan A")
        ' With no SyncFolder at all, an existing file already counts as a change.
        Assert.True(Geaendert(Nothing))

        Dim cFolder As SyncFolder = Aktiv()
        _cManager.GetFilesForUpload(_cJob, cFolder)
        ' Right after staging, the same files report no change.
        Assert.False(Geaendert(cFolder))

        ' A hash list that does not match the file counts as a change; the file's own hash makes
        ' it unchanged again.
        _cJob.FileHashs = {"00"}
        Assert.True(Geaendert(cFolder))
        _cJob.FileHashs = {Hashkey.Calculate(sPlan)}
        Assert.False(Geaendert(cFolder))

        ' New content, a file added after staging and a deleted file each count as a change.
        Schreibe(_sExport, "plan.htm", "Plan B")
        Assert.True(Geaendert(cFolder))

        _cManager.GetFilesForUpload(_cJob, cFolder)
        Schreibe(_sExport, "aushang.pdf", "Aushang")
        Assert.True(Geaendert(cFolder))

        File.Delete(sPlan)
        Assert.True(Geaendert(cFolder))
    End Sub

    <Fact>
    Public Sub OhneAktivenOrdnerKeineAenderung_FehlenderOrdnerWirft()
        Schreibe(_sExport, "plan.htm", "Plan A")
        Dim cFolder As SyncFolder = Aktiv()
        cFolder.Active = False
        ' An inactive folder, an empty path and "#" all report no change, even though plan.htm
        ' exists.
        Assert.False(Geaendert(cFolder))
        For Each sPath As String In {String.Empty, "#"}
            cFolder = Aktiv()
            cFolder.LocalFolderPath = sPath
            Assert.False(Geaendert(cFolder))
        Next

        cFolder = Aktiv()
        cFolder.LocalFolderPath = Path.Combine(_sExport, "fehlt")
        ' A path that does not exist throws clsExportverzeichnisUngueltigException instead of
        ' returning False.
        Assert.Throws(Of clsExportverzeichnisUngueltigException)(Function() Geaendert(cFolder))
    End Sub

    <Fact>
    Public Sub StelltDateienUnterGuidNamenBereit_OhneWasDerServerHat()
        Schreibe(_sExport, "plan.htm", "Plan A")
        Schreibe(_sExport, "kopie.htm", "Plan A")
        ' Two files share the same content, and the job already carries the hash of aushang.pdf.
        _cJob.FileHashs = {Hashkey.Calculate(Schreibe(_sExport, "aushang.pdf", "Aushang"))}

        ' The staged copies come first in the list and the sync info file comes last; only one
        ' copy is staged, yet struct.txt still lists all three originals.
        Dim lstFiles As List(Of String) = _cManager.GetFilesForUpload(_cJob, Aktiv())

        Assert.Equal(_cManager.GetVertretungsplanSyncInfoFilePath(_cJob), lstFiles.Last())
        Dim sKopie As String = Assert.Single(lstFiles.Take(lstFiles.Count - 1))
        ' The copy is named by a lowercase GUID in hyphenated form, keeps the .htm ending and
        ' keeps its content.
        Assert.Matches("^[0-9a-f]{8}(-[0-9a-f]{4}){3}-[0-9a-f]{12}\.htm$", Path.GetFileName(sKopie))
        Assert.Equal("Plan A", File.ReadAllText(sKopie))
        Assert.Equal(3, _cManager.LoadSyncFolder(_cJob).Files.Count)
    End Sub

    <Fact>
    Public Sub NimmtNurDateienDieDenRegelnEntsprechen()
        Schreibe(_sExport, "plan.htm", "Plan")
        Schreibe(_sExport, "notiz.txt", "andere Endung")
        Schreibe(_sExport, "leer.htm", String.Empty)
        Schreibe(_sExport, ".versteckt.htm", "versteckt")
        ' Apart from plan.htm, each file breaks one rule: a wrong ending, no content, a name with
        ' a leading dot, 200 characters against a MaxFileSize of 100, or a place in a subfolder.
        Schreibe(_sExport, "gross.pdf", New String("x"c, 200))
        Schreibe(_sExport, Path.Combine("unter", "unten.htm"), "unten")

        ' Setze restores MaxFileSize when the Using block ends, even if an assertion fails.
        Using Setze("MaxFileSize", 100)
            Assert.Equal({"plan.htm"}, Erfasst(Aktiv()))

            Dim cFolder As SyncFolder = Aktiv()
            ' With Unterordner set, unten.htm from the subfolder is taken as well.
            cFolder.Unterordner = True
            Assert.Equal({"plan.htm", "unten.htm"}, Erfasst(cFolder))

            ' With OnlyNewFiles set, plan.htm, dated back an hour, is dropped, while neu.htm, just
            ' written, is kept.
            File.SetLastWriteTime(Path.Combine(_sExport, "plan.htm"), Date.Now.AddHours(-1))
            Schreibe(_sExport, "neu.htm", "neu")
            _cJob.OnlyNewFiles = True
            Assert.Equal({"neu.htm"}, Erfasst(Aktiv()))
        End Using
    End Sub

    <Fact>
    Public Sub StructTxtHaeltDieWahl_DerJobGewinnt()
        ' The saved choice reads back as active with AutoUpload and without Unterordner, and
        ' GetQuellverzeichnis returns the saved path.
        _cManager.CreateOrLoadSyncFolderAndSave(_cJob, True, False, True, _sExport)
        Dim cFolder As SyncFolder = _cManager.LoadSyncFolder(_cJob)
        Assert.True(cFolder.Active AndAlso cFolder.AutoUpload)
        Assert.False(cFolder.Unterordner)
        Assert.Equal(_sExport, cFolder.LocalFolderPath)
        Assert.Equal(_sExport, _cManager.GetQuellverzeichnis(Nothing, _cJob, Nothing))

        ' On load, the job's SubFolder, LocalFolderPath and IsReadOnly override what struct.txt
        ' holds.
        _cJob.SubFolder = True
        _cJob.LocalFolderPath = "/srv/export"
        _cJob.IsReadOnly = True
        cFolder = _cManager.LoadSyncFolder(_cJob)
        Assert.True(cFolder.Unterordner AndAlso cFolder.IsReadOnly)
        Assert.Equal("/srv/export", cFolder.LocalFolderPath)

        ' Saving with every flag False makes GetQuellverzeichnis return "#".
        _cManager.CreateOrLoadSyncFolderAndSave(_cJob, False, False, False, _sExport)
        Assert.Equal("#", _cManager.GetQuellverzeichnis(Nothing, _cJob, Nothing))
    End Sub
End Class
