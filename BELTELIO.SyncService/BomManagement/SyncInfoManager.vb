' Keeps a per-job sync state, a SyncFolder written by SyncFolder.Save to struct.txt in the folder
' Sync\<job ID> below the settings path, and uses it to decide whether a job's source folder
' changed and which files must be uploaded. LoadSyncFolder reads that state and lays some job
' values over it. CheckForFilesystemUpdates compares a fresh scan from GetOriginalFilesFromPath
' against the stored file entries and the job's server hashes. GetFilesForUpload then calls
' GetLocalSyncFiles, which rebuilds the entries, empties the job folder except struct.txt, copies
' the files there under random names through CopySyncFiles, and saves the state again. So
' struct.txt and the upload copies share one folder. When both a root path argument and the
' RootPath setting are filled, CreatePathForRoot derives the source folder and the stored path is
' not used.
Imports BELTELIO.SyncService.SyncService
Imports BELTELIO.SyncService.Objects
Imports System.IO
Imports BELTELIO.SyncService.Objects.SyncOptions
Imports System.Xml.Serialization
Imports BELTELIO.SyncService.Objects.SyncOptions.SyncFileInfo

Namespace BomManagement
    Public Class SyncInfoManager

        Private ReadOnly _log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
        ''' <summary>
        ''' Base for all Sync\&lt;job ID&gt; folders. It is not checked here;
        ''' GetVertretungsplanSyncFolderPath creates it on first use.
        ''' </summary>
        Private ReadOnly _sSettingsPath As String
        ''' <summary>
        ''' File names are lower-cased before they are compared with this constant, so it must stay
        ''' all lower case or struct.txt stops being recognised.
        ''' </summary>
        Private Const StructXmlFileName As String = "struct.txt"
        ''' <summary>
        ''' Placeholder {0} takes the job name and {1} the folder path; both exception sites fill
        ''' them in that order.
        ''' </summary>
        Private Const ExportverzeichnisUngueltigText As String = "Exportverzeichnis ""{1}"" vom Sync ""{0}"" existiert nicht oder es ist kein Zugriff möglich."

        ''' <summary>
        ''' Touches no disk, so a wrong settings path only shows up on the first load or save.
        ''' </summary>
        Public Sub New(ByVal sSettingsPath As String)
            _log.Info("Sync Info Manager wird erstellt. SettingsPath: {0}", sSettingsPath)
            _sSettingsPath = sSettingsPath
        End Sub

        Public Function GetQuellverzeichnis(ByVal fs As FileService, ByVal cSyncJob As SyncJob, sRootPath As String) As String
            Return GetLocalQuellverzeichnis(fs, cSyncJob, sRootPath)
        End Function

        ''' <summary>
        ''' Picks the stored LocalFolderPath when the state is active, "#" when it is inactive and
        ''' an empty string when no state could be loaded. The root-path branch below overwrites
        ''' every one of these results, including "#". LoadSyncFolder creates the settings and job
        ''' folders as a side effect.
        ''' </summary>
        Private Function GetLocalQuellverzeichnis(ByVal fs As FileService, ByVal cSyncJob As SyncJob, sRootPath As String) As String
            Dim sQuellverzeichnis As String = String.Empty

            Dim cSyncInfo As SyncFolder = LoadSyncFolder(cSyncJob)
            If Not cSyncInfo Is Nothing Then
                If cSyncInfo.Active Then
                    sQuellverzeichnis = cSyncInfo.LocalFolderPath
                Else
                    sQuellverzeichnis = "#"
                End If
            End If
            ' Both tests run because And does not short-circuit; they have no side effects.
            ' Example: with sRootPath "D:\Share\Jobs" and the setting "d:\share", the result
            ' becomes "D:\Share\Jobs\<job name>".
            If Not String.IsNullOrEmpty(sRootPath) And Not String.IsNullOrEmpty(My.Settings.RootPath) Then
                sQuellverzeichnis = CreatePathForRoot(fs, sRootPath, cSyncJob.Name, cSyncJob.ID)
            End If
            ' With a RootPath setting, an empty result, for example from a root outside the
            ' setting, passes without any warning.
            If String.IsNullOrEmpty(sQuellverzeichnis) And String.IsNullOrEmpty(My.Settings.RootPath) Then
                _log.Warn("Es wurde kein Sync Verzeichnis für den Export ""{0}"" angegeben. Bitte starten Sie BELTELIOSync um die Einstellungen zu überprüfen.", cSyncJob.Name)
            End If
            Return sQuellverzeichnis
        End Function

        ''' <summary>
        ''' Gibt die Infodatei für den aktuellen Vertretungsplan-Export zurück
        ''' </summary>
        ''' <param name="cSyncJob"></param>
        ''' <returns></returns>
        Public Function GetVertretungsplanSyncInfoFilePath(ByVal cSyncJob As SyncJob) As String
            ' Calling this creates the settings and job folders if they are missing, so even a
            ' pure read of the path writes to disk.
            Return Path.Combine(GetVertretungsplanSyncFolderPath(cSyncJob).FullName, StructXmlFileName)
        End Function

        ''' <summary>
        ''' Gibt den Pfad zu der Infodatei für den aktuellen Vertretungsplan-Export zurück
        ''' </summary>
        ''' <param name="cSyncJob"></param>
        ''' <returns></returns>
        Private Function GetVertretungsplanSyncFolderPath(ByVal cSyncJob As SyncJob) As DirectoryInfo
            ' Always returns the job's folder, creating the settings folder and the job folder
            ' first. On the first creation it tries to copy files over from an older settings
            ' folder below local application data.
            _log.Debug("GetVertretungsplanSyncFolderPath START")

            If Not System.IO.Directory.Exists(_sSettingsPath) Then
                _log.Debug("Settingspath nicht vorhanden, wird angelegt: {0}", _sSettingsPath)
                Directory.CreateDirectory(_sSettingsPath)
            End If

            ' The job ID's string form names the folder, so each job keeps its own struct.txt and
            ' upload copies.
            Dim sSyncFolder As String = Path.Combine(_sSettingsPath, String.Format("Sync\{0}", cSyncJob.ID))
            _log.Debug("sSyncFolder: {0}", sSyncFolder)
            Dim diSyncFolder As DirectoryInfo = New DirectoryInfo(sSyncFolder)
            If Not diSyncFolder.Exists Then
                _log.Debug("Verzeichnis erstellt: {0}", diSyncFolder.FullName)
                ' Migration runs only in the same call that created the folder, so it happens at
                ' most once per job folder, and CopyTo cannot hit existing files in the new, empty
                ' folder.
                diSyncFolder.Create()

                'Versuchen ggfs. Daten eines alten Versions-Folders der Defaultsettings zu übernehmen
                Try
                    Dim sSettingsPathOld As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "dalvilio")

                    If Directory.Exists(sSettingsPathOld) Then
                        Dim sSyncFolderOld As String = Path.Combine(sSettingsPathOld, String.Format("Sync\{0}", cSyncJob.ID))
                        Dim diSyncFolderOld As DirectoryInfo = New DirectoryInfo(sSyncFolderOld)
                        If diSyncFolderOld.Exists Then
                            Dim arAllFiles() As FileInfo = diSyncFolderOld.GetFiles()
                            For Each cFileinfo As FileInfo In arAllFiles
                                Try
                                    ' Swapping the old folder prefix for the new one keeps each
                                    ' file name. Only top-level files are taken, and a failing
                                    ' file is logged and skipped so the rest still copy.
                                    cFileinfo.CopyTo(cFileinfo.FullName.Replace(diSyncFolderOld.FullName, diSyncFolder.FullName))
                                Catch ex As Exception
                                    _log.Error(ex)
                                End Try
                            Next
                        End If
                    End If
                Catch ex As Exception
                    ' Any migration failure is only logged; the caller still gets the new,
                    ' possibly empty folder.
                    _log.Error(ex)
                End Try
            End If
            _log.Debug("GetVertretungsplanSyncFolderPath ENDE, Return: {0}", diSyncFolder.FullName)
            Return diSyncFolder
        End Function

#Region "values update and save"

        ''' <summary>
        ''' lädt die einstellungen für einen export
        ''' </summary>
        ''' <param name="cSyncJob">export, für den ordner geladen werden soll</param>
        ''' <returns>cSyncFolder mit einstellungen, Nothing wenn nichts geladen werden konnte</returns>
        Public Function LoadSyncFolder(ByVal cSyncJob As SyncJob) As SyncFolder
            ' The job values laid over the loaded state exist only in memory until SaveSyncFolder
            ' writes them.
            Dim sSyncInfoFilePath As String = GetVertretungsplanSyncInfoFilePath(cSyncJob)
            _log.Debug("Try to load SyncSettings from:: {0}", sSyncInfoFilePath)
            Dim cSyncFolder As SyncFolder = SyncFolder.Load(sSyncInfoFilePath)

            If Not cSyncFolder Is Nothing Then
                ' Only a True SubFolder overrides the state; a False job value keeps the stored
                ' Unterordner.
                If cSyncJob.SubFolder Then cSyncFolder.Unterordner = cSyncJob.SubFolder
                ' IsReadOnly is taken from the job only together with a non-empty LocalFolderPath;
                ' otherwise the stored values of both stay.
                If Not String.IsNullOrEmpty(cSyncJob.LocalFolderPath) Then
                    cSyncFolder.LocalFolderPath = cSyncJob.LocalFolderPath
                    cSyncFolder.IsReadOnly = cSyncJob.IsReadOnly
                End If
                Return cSyncFolder
            End If
            ' Nothing here is what makes CheckForFilesystemUpdates report a needed update and
            ' CreateOrLoadSyncFolderAndSave start a new state.
            Return Nothing
        End Function

        Public Sub CreateOrLoadSyncFolderAndSave(ByVal cJob As SyncJob, ByVal bActive As Boolean, ByVal bUnterOrdner As Boolean, ByVal bAutoUpload As Boolean, ByVal sLocalFolderpath As String)
            ' Loading first keeps the stored file entries, so changing the settings does not reset
            ' what the change check compares against.
            Dim cSyncFolder As SyncFolder = LoadSyncFolder(cJob)

            'Wenn kein Objekt erzeugt wurde, Neues anlegen und das gesendete benutzen
            If cSyncFolder Is Nothing Then
                _log.Debug("Keine Datei für Einstellungen vorhanden oder konnte nicht geladen werden. Neu anlegen")
                cSyncFolder = New SyncFolder(cJob.ID)
            End If

            cSyncFolder.Active = bActive
            cSyncFolder.Unterordner = bUnterOrdner
            cSyncFolder.AutoUpload = bAutoUpload
            cSyncFolder.LocalFolderPath = sLocalFolderpath
            ' SaveSyncFolder swallows its exceptions, so this IOException is the only way a failed
            ' save reaches the caller.
            If Not SaveSyncFolder(cJob, cSyncFolder) Then
                Throw New IOException(String.Format("Einstellungen für ""{0}"" konnten nicht gespeichert werden", cJob.Name))
            End If
        End Sub

        ''' <summary>
        ''' sichert einstellungen
        ''' </summary>
        ''' <param name="cSyncJob">export, für den settings gesichert werden sollen</param>
        ''' <param name="cSyncFolder">einstellungen, die gesicher werden sollen</param>
        ''' <returns>False, when struct.txt could not be written</returns>
        Public Function SaveSyncFolder(ByVal cSyncJob As SyncJob, ByVal cSyncFolder As SyncFolder) As Boolean
            _log.Debug("SaveSyncFolder START")
            ' Save errors are logged and swallowed; the result tells callers whether struct.txt
            ' was written.
            SaveSyncFolder = False
            Try
                ' The path is built inside the Try, so a failure to create the job folder also
                ' ends as a False result.
                Dim sSyncInfoFilePath As String = GetVertretungsplanSyncInfoFilePath(cSyncJob)
                _log.Debug("Einstellungen speichern unter: {0}", sSyncInfoFilePath)
                cSyncFolder.Save(sSyncInfoFilePath)
                SaveSyncFolder = True
            Catch ex As Exception
                _log.Error("Fehler bei SaveSyncFolder")
                _log.Error(ex)
            End Try
            _log.Debug("SaveSyncFolder ENDE")
        End Function
#End Region

        ''' <summary>
        ''' The RootPath setting has to appear somewhere in sRootPath, ignoring case; the test is a
        ''' substring match, not a prefix check. Example: setting "D:\Exports" and root
        ''' "d:\exports\Schule" give "d:\exports\Schule\&lt;sName&gt;". sRootPath must not be
        ''' Nothing; both callers test it with IsNullOrEmpty first.
        ''' </summary>
        Public Function CreatePathForRoot(ByVal fs As FileService, ByVal sRootPath As String, ByVal sName As String, ByVal guidJobID As Guid) As String
            Dim sRet As String
            If sRootPath.ToLower().Contains(My.Settings.RootPath.ToLower()) Then
                _log.Info("Root Verzeichnis gültig {0}, unterhalb von {1}", sRootPath, My.Settings.RootPath)
                Dim sSyncPath As String = Path.Combine(sRootPath, sName)
                Dim diSyncPath As New DirectoryInfo(sSyncPath)
                If Not diSyncPath.Exists Then
                    ' The folder is created only when the server knows a job with this exact ID.
                    ' Otherwise the path is still returned, so callers can get a folder that does
                    ' not exist.
                    Dim cServerJob As SyncJob = fs.GetSyncJob(guidJobID)
                    If Not cServerJob Is Nothing Then
                        If cServerJob.ID = guidJobID Then
                            _log.Error("Sync Verzeichnis wird angelegt: {0}", sSyncPath)
                            Directory.CreateDirectory(sSyncPath)
                        End If
                    Else
                        _log.Warn("Sync Verzeichnis wird nicht angelegt, Sync nicht auf dem Server vorhanden.")
                    End If
                End If
                ' The path is returned whether the folder exists or not; CheckForFilesystemUpdates
                ' then throws when it is missing.
                sRet = sSyncPath
            Else
                sRet = String.Empty
            End If
            Return sRet
        End Function

#Region "Prüfe auf Updates"

        ''' <summary>
        ''' Testet ob sich Original Dateien geändert haben
        ''' </summary>
        ''' <param name="cSyncJob">Bauteil das geprüft werden soll</param>
        ''' <param name="cSyncFolder"></param>
        ''' <returns>Wenn True Änderungen vorhanden</returns>
        Public Function CheckForFilesystemUpdates(ByVal fs As FileService, ByRef cSyncJob As SyncJob, cSyncFolder As SyncFolder, sRootPath As String) As Boolean
            ' True on a missing sync state, a different file count, a new file, a changed hash or
            ' a hash the server lacks; False for a deactivated job or an empty or "#" path. A
            ' missing or unreadable source folder throws clsExportverzeichnisUngueltigException
            ' instead.
            Dim bRet As Boolean = False
            _log.Debug("{0} CheckForFilesystemUpdates START", cSyncJob.ID)

            If Not cSyncFolder Is Nothing Then
                If Not String.IsNullOrEmpty(sRootPath) And Not String.IsNullOrEmpty(My.Settings.RootPath) Then
                    ' This writes the derived path into the passed SyncFolder, so the caller's
                    ' object keeps it after the call.
                    cSyncFolder.LocalFolderPath = CreatePathForRoot(fs, sRootPath, cSyncJob.Name, cSyncJob.ID)
                End If
                _log.Debug("{0} Prüfe Quellverzeichnis {1}", cSyncJob.ID, cSyncFolder.LocalFolderPath)
                ' An inactive state skips every other check and logs nothing, leaving the result
                ' False.
                If cSyncFolder.Active Then
                    ' In VB a Nothing string equals String.Empty, so a missing path is treated
                    ' like an empty one.
                    If Not cSyncFolder.LocalFolderPath = String.Empty And Not cSyncFolder.LocalFolderPath = "#" Then
                        If New System.IO.DirectoryInfo(cSyncFolder.LocalFolderPath).Exists Then
                            _log.Debug("{0} SyncInfo Objekt wurde ausgelesen", cSyncJob.ID)

                            Dim dicOriginalFiles As Dictionary(Of String, String)
                            ' The scan throws instead of returning a partial list, so a read error
                            ' never shows up as a change in the file count.
                            dicOriginalFiles = GetOriginalFilesFromPath(cSyncFolder.LocalFolderPath, cSyncJob, cSyncFolder)
                            ' A count difference decides without hashing. Example: 5 stored
                            ' entries and 6 found files give True at once. Equal counts still need
                            ' the file-by-file check, because a file may have been swapped for
                            ' another.
                            If cSyncFolder.Files.Count <> dicOriginalFiles.Count Then
                                _log.Info("{0} Update notwendig: Anzahl der Dateien ungleich. letzter Export: {1}, Jetzt: {2}", cSyncJob.ID, cSyncFolder.Files.Count, dicOriginalFiles.Count)
                                bRet = True
                            Else
                                _log.Debug("{0} Kein Update: Anzahl der Dateien gleich. letzter Export: {1}, Jetzt: {2}", cSyncJob.ID, cSyncFolder.Files.Count, dicOriginalFiles.Count)
                            End If
                            If Not bRet Then
                                ' The loop stops at the first reason for an update, so the log
                                ' names only that first file.
                                For Each sFile As String In dicOriginalFiles.Keys
                                    Dim bFileFound As Boolean = False
                                    Dim fiActual As FileInfo = New FileInfo(sFile)
                                    For Each fiCopied As SyncOptions.SyncFileInfo In cSyncFolder.Files
                                        ' Entries are matched by exact, case-sensitive full path,
                                        ' so a file whose path only changed in letter case counts
                                        ' as new.
                                        If fiActual.FullName = fiCopied.OriginalFile.FilePath Then
                                            bFileFound = True
                                            ' Only files with a stored entry are hashed, so an
                                            ' unchanged folder costs one hash per file.
                                            Dim sNewHashkey As String = Hashkey.Calculate(fiActual.FullName)
                                            If sNewHashkey <> fiCopied.OriginalFile.HashKey Then
                                                _log.Info("{0} Update notwendig: Hashkey unterschiedlich. Datei {1} letzter Export: {2}, Jetzt: {3}", cSyncJob.ID, fiActual.FullName, fiCopied.OriginalFile.HashKey, sNewHashkey)
                                                bRet = True
                                            End If

                                            'Testen ob Hashkey auf Server vorhanden ist, sollte es keinen Hash geben, dann gab es im Server einen Fehler
                                            'Über den Hash wird die Datei identifiziert, wenn es zu verschiedene Datei mit dem selben Hash kommen sollte
                                            'gibt es ein Problem. Das sollte jedoch in der Praxis kaum auftreten
                                            If Not bRet Then
                                                ' With no server hash list, or an empty one, this
                                                ' check is skipped and unchanged files count as up
                                                ' to date.
                                                If Not cSyncJob.FileHashs Is Nothing AndAlso cSyncJob.FileHashs.Length > 0 Then
                                                    Dim bFound As Boolean = False
                                                    For Each sFileHash As String In cSyncJob.FileHashs
                                                        If sFileHash = sNewHashkey Then
                                                            bFound = True
                                                            Exit For
                                                        End If
                                                    Next
                                                    If bFound = False Then
                                                        _log.Info("{0} Update notwendig. Datei nicht auf Server vorhanden: {1}, Hashkey: {2}", cSyncJob.ID, fiActual.FullName, sNewHashkey)
                                                        bRet = True
                                                    End If
                                                End If
                                            End If
                                            ' Leaves the inner loop after the first entry with
                                            ' this path; any later entry with the same path is
                                            ' never looked at.
                                            Exit For
                                        End If
                                    Next

                                    If Not bFileFound Then
                                        _log.Info("{0} Update notwendig: Neue Datei {1}", cSyncJob.ID, fiActual.FullName)
                                        bRet = True
                                    End If
                                    If bRet = True Then
                                        Exit For
                                    End If
                                Next
                            End If
                        Else
                            _log.Warn("{0} Quellverzeichnis existiert nicht, {1}", cSyncJob.ID, cSyncFolder.LocalFolderPath)
                            Dim sError As String = String.Format(ExportverzeichnisUngueltigText, cSyncJob.Name, cSyncFolder.LocalFolderPath)
                            _log.Warn(sError)
                            ' A missing or unreadable source folder aborts the check for this job
                            ' rather than returning False.
                            Throw New clsExportverzeichnisUngueltigException(sError)
                        End If
                    Else
                        _log.Warn("{0} kein Quellverzeichnis angegeben oder Export deaktiviert. Export wird ignoriert.", cSyncJob.Name)
                    End If
                End If
            Else
                _log.Warn("{0} SyncInfo Objekt is Nothing!", cSyncJob.ID)
                ' Missing state counts as a change, so the first run for a job always uploads.
                bRet = True
            End If
            _log.Debug("{0} Returnwert: {1}", cSyncJob.ID, bRet.ToString())
            _log.Debug("{0} CheckForFilesystemUpdates ENDE", cSyncJob.ID)
            Return bRet
        End Function

#End Region
#Region "Dateien vorbereiten"
        ''' <summary>
        ''' Sucht lokale Sync Ordner nach neuen Dateien ab
        ''' </summary>
        ''' <param name="cSyncInfo"></param>
        ''' <returns>Liste der Dateien, die hochgeladen werden müssen</returns>
        Public Function GetFilesForUpload(ByVal cSyncJob As SyncJob, ByVal cSyncInfo As SyncFolder) As List(Of String)
            ' Returns the staged copies plus struct.txt, minus any copy whose hash the server
            ' already lists. It returns an empty list when the path is empty or the folder is
            ' missing.
            GetFilesForUpload = New List(Of String)
            _log.Debug("GetFilesForUpdate START")

            Dim dicLocalSyncFiles As Dictionary(Of String, String)

            If Not cSyncInfo.LocalFolderPath = String.Empty Then
                Dim di As New System.IO.DirectoryInfo(cSyncInfo.LocalFolderPath)
                If di.Exists Then
                    ' This call rewrites the job folder and saves the state, so asking for the
                    ' upload list is not read-only.
                    dicLocalSyncFiles = GetLocalSyncFiles(cSyncJob, cSyncInfo)

                    Dim bAlreadyOnServer As Boolean
                    For Each sFile In dicLocalSyncFiles.Keys
                        bAlreadyOnServer = False
                        ' struct.txt and struct.zip are never marked as being on the server, so
                        ' they are always uploaded. Both name tests run because And does not
                        ' short-circuit.
                        If Not Path.GetFileName(sFile).ToLower() = StructXmlFileName And Not Path.GetFileName(sFile).ToLower() = "struct.zip" Then
                            If Not cSyncJob.FileHashs Is Nothing Then

                                ' The loop keeps going after a match; that only costs time, since
                                ' the flag never falls back to False.
                                For Each sHash As String In cSyncJob.FileHashs
                                    If Not sHash Is Nothing Then
                                        ' The dictionary value is the original file's hash. A
                                        ' copy's content equals its original's, so this tells
                                        ' whether the server already holds that content.
                                        If dicLocalSyncFiles(sFile) = sHash Then
                                            bAlreadyOnServer = True
                                        End If
                                    End If
                                Next
                            End If


                        End If


                        If Not bAlreadyOnServer Then GetFilesForUpload.Add(sFile)
                    Next
                End If
                _log.Debug("GetFilesForUpdate ENDE")
            End If
        End Function

        Private Function GetLocalSyncFiles(ByVal cSyncJob As SyncJob, ByVal cSyncFolder As SyncFolder) As Dictionary(Of String, String)
            _log.Debug("GetSyncFiles START")

            Dim dicTempFolder As New Dictionary(Of String, String)

            Dim dicOriginalFiles As Dictionary(Of String, String)
            dicOriginalFiles = GetOriginalFilesFromPath(cSyncFolder.LocalFolderPath, cSyncJob, cSyncFolder)
            If Not dicOriginalFiles Is Nothing Then
                _log.Debug("Original Dateien wurden abgerufen. Anzahl: {0}", dicOriginalFiles.Count)
                ' Clearing the entries first means the state is rebuilt entirely from the current
                ' scan and old entries for deleted files disappear.
                cSyncFolder.Files.Clear()

                _log.Debug("Alte Upload Dateien aus Sync Ordner löschen", dicOriginalFiles.Count)
                Dim diSyncFolder As DirectoryInfo = GetVertretungsplanSyncFolderPath(cSyncJob)
                ' Every previous copy is deleted, so each run copies every scanned file again. A
                ' copy that cannot be deleted, for example a locked one, is logged and stays
                ' behind.
                Dim arInfos As FileInfo() = diSyncFolder.GetFiles
                For Each fi As FileInfo In arInfos
                    Try
                        If Not fi.Name.ToLower = StructXmlFileName Then
                            fi.Delete()
                        End If
                    Catch ex As Exception
                        _log.Error(String.Format("Fehler beim Löschen der Datei {0}, Fehler: {1}", fi.FullName, ex.Message))
                    End Try
                Next

                ' The returned dictionary maps each new copy's full path to its original's hash
                ' and is what GetFilesForUpload filters.
                dicTempFolder = CopySyncFiles(cSyncFolder.LocalFolderPath, diSyncFolder.FullName, dicOriginalFiles, cSyncFolder)

                ' Speichern der Daten in die infodatei
                cSyncFolder.LastUpload = Date.Now
                ' The state file is added last, and only when it was written, with an empty hash,
                ' which never matches a server hash.
                If SaveSyncFolder(cSyncJob, cSyncFolder) Then
                    dicTempFolder.Add(GetVertretungsplanSyncInfoFilePath(cSyncJob), String.Empty)
                End If
            End If
            _log.Debug("GetSyncFiles ENDE")
            Return dicTempFolder
        End Function

        ''' <summary>
        ''' The relative path comes from the caller, while name, dates and path are read from fiNew
        ''' and the hash is computed from fiNew's content.
        ''' </summary>
        Private Function GetSyncFile(ByVal sRelativePath As String, ByVal fiNew As FileInfo) As SyncFile
            Return New SyncFile() With {
                 .CreateDate = fiNew.CreationTime,
                 .FileName = fiNew.Name,
                 .FilePath = fiNew.FullName,
                 .RelativePath = sRelativePath,
                .ModifyDate = fiNew.LastWriteTime,
                .HashKey = Hashkey.Calculate(fiNew.FullName)
            }
        End Function

        ''' <summary>
        ''' The list of entries was cleared just before this call, so the hash match below only
        ''' finds files added earlier in the same run, which means source files with identical
        ''' content. Such duplicates get no second copy and take the first one's upload entries.
        ''' </summary>
        Private Function CopySyncFiles(ByVal sQuellPath As String, ByVal sZielPath As String, ByVal dicSyncFiles As Dictionary(Of String, String), ByRef sfSyncFolder As SyncFolder) As Dictionary(Of String, String)
            _log.Debug("CopySyncFiles START")
            Dim dicRet As New Dictionary(Of String, String)
            For Each sOriginalFile As String In dicSyncFiles.Keys
                ' A Nothing state skips every file, giving an empty result.
                If Not sfSyncFolder Is Nothing Then
                    Dim fiOriginal As FileInfo = New FileInfo(sOriginalFile)
                    ' Files deleted since the scan are skipped and get no entry, so the next
                    ' change check sees a count difference.
                    If fiOriginal.Exists Then

                        Dim sifNext As New SyncOptions.SyncFileInfo
                        ' Replace removes the source path wherever it occurs, with case taken into
                        ' account. Example: source "C:\Src" and file "C:\Src\sub\a.pdf" give
                        ' "\sub\a.pdf" with a leading backslash.
                        sifNext.OriginalFile = GetSyncFile(sOriginalFile.Replace(sQuellPath, String.Empty), fiOriginal)

                        Dim bFileAlreadyCopied As Boolean = False
                        For Each fiCopied As SyncOptions.SyncFileInfo In sfSyncFolder.Files
                            If fiCopied.OriginalFile.HashKey = sifNext.OriginalFile.HashKey Then
                                sifNext.UploadFiles = fiCopied.UploadFiles
                                bFileAlreadyCopied = True
                                Exit For
                            End If
                        Next

                        If Not bFileAlreadyCopied Then
                            ' The job folder is flat, so a new GUID name keeps same-named files
                            ' from different subfolders apart. Example: "a.pdf" becomes
                            ' "<guid>.pdf".
                            Dim sRandomName As String = String.Format("{0}{1}", Guid.NewGuid.ToString(), fiOriginal.Extension)
                            Dim sZielFile As String = Path.Combine(sZielPath, sRandomName)
                            Dim fiNew As System.IO.FileInfo = fiOriginal.CopyTo(sZielFile)


                            ' The upload entry keeps the original's relative path but records the
                            ' copy's own name, path and hash.
                            sifNext.UploadFiles.Add(GetSyncFile(sifNext.OriginalFile.RelativePath, fiNew))
                            dicRet.Add(fiNew.FullName, sifNext.OriginalFile.HashKey)
                        End If

                        ' Duplicates get an entry too, so the entry count equals the number of
                        ' scanned files that still exist, which is what the count check compares.
                        sfSyncFolder.Files.Add(sifNext)
                    End If
                End If
            Next
            _log.Debug("CopySyncFiles ENDE")
            Return dicRet
        End Function

        ''' <summary>
        ''' Splits FileMask at ";", trims each part and drops the empty ones. Example: "*.pdf;
        ''' .docx;;" gives "*.pdf" and ".docx". An empty or missing mask gives an empty list, and
        ''' then no files are found at all.
        ''' </summary>
        Private Function GetUploadFileExtensions(ByVal cSyncJob As SyncJob) As List(Of String)
            _log.Debug("GetUploadFileExtensions START")
            Dim lstFileExtensions As New List(Of String)
            If Not cSyncJob.FileMask Is Nothing AndAlso Not cSyncJob.FileMask = String.Empty Then

                lstFileExtensions.Clear()
                For Each sPattern As String In cSyncJob.FileMask.Split(";"c)
                    If Not String.IsNullOrEmpty(sPattern.Trim) Then
                        lstFileExtensions.Add(sPattern.Trim)
                    End If
                Next
            End If
            _log.Debug("GetUploadFileExtensions ENDE")
            Return lstFileExtensions
        End Function



        ''' <summary>
        ''' Keys are full file paths and every value is empty; hashes are added later by
        ''' CopySyncFiles.
        ''' </summary>
        Private Function GetOriginalFilesFromPath(ByVal sPath As String, ByVal cSyncJob As SyncJob, ByVal cSyncFolder As SyncFolder) As Dictionary(Of String, String)
            _log.Debug("GetOriginalFilesFromPath START")
            Dim dicRet As New Dictionary(Of String, String)
            Try
                Dim iMaxFileSize As Integer = My.Settings.MaxFileSize
                _log.Debug("iMaxFileSize: {0} Bytes", iMaxFileSize)

                Dim di As DirectoryInfo = New DirectoryInfo(sPath)
                Dim lstFileExtensions As List(Of String) = GetUploadFileExtensions(cSyncJob)
                For Each sExtension As String In lstFileExtensions
                    _log.Debug("Auslesen der Dateien vom Typ: {0}", sExtension)
                    ' "*" goes in front of each mask entry, so ".docx" searches "*.docx". Only the
                    ' folder's own files are listed; subfolders are handled by the recursion
                    ' below. Files hit by several masks are kept once through the ContainsKey
                    ' test.
                    Dim fis As FileInfo() = di.GetFiles(String.Format("*{0}", sExtension))
                    ' This early default lets every file pass the age filter when OnlyNewFiles is
                    ' off.
                    Dim dtNewestFile As Date = CDate("01.01.1900")
                    If cSyncJob.OnlyNewFiles Then
                        _log.Info("Bei diesem Upload werden nur die neusten Dateien übertragen. Intervall: {0}", My.Settings.NewestFileMinuteIntervall)
                        ' The cutoff is the newest write time among this mask's files in this
                        ' folder, minus the interval in minutes. Example: newest 10:30 and
                        ' interval 15 give 10:15; a file from 10:20 is kept, and files from 10:15
                        ' or 10:10 are dropped because the test is strictly greater.
                        dtNewestFile = GetNewestFile(fis).AddMinutes(-1 * My.Settings.NewestFileMinuteIntervall)
                    End If
                    For Each fiInfo As FileInfo In fis
                        Try
                            ' Filters in order: empty files, hidden files, files not below
                            ' MaxFileSize, then files older than the cutoff. Example: with
                            ' MaxFileSize 1000, a 999-byte file is kept and a 1000-byte file is
                            ' skipped.
                            If fiInfo.Length > 0 Then
                                If Not (fiInfo.Attributes And FileAttributes.Hidden) = FileAttributes.Hidden Then
                                    If fiInfo.Length < iMaxFileSize Then
                                        If fiInfo.LastWriteTime > dtNewestFile Then
                                            If Not dicRet.ContainsKey(fiInfo.FullName) Then
                                                dicRet.Add(fiInfo.FullName, String.Empty)
                                            End If
                                        Else
                                            _log.Debug("Datei wird ignoriert nur die neusten Dateien werden zugelassen: {0}, Dateigröße: {1} Bytes,", fiInfo.FullName, fiInfo.Length, iMaxFileSize)
                                        End If
                                    Else
                                        _log.Warn("In dem Verzeichnis befindet sich eine Datei die die maximal zulässige Dateigröße übersteigt. Datei wird ignoriert: {0}, Dateigröße: {1} Bytes, maximale erlaubte Dateigröße: {2} Bytes", fiInfo.FullName, fiInfo.Length, iMaxFileSize)
                                    End If
                                Else
                                    _log.Warn("In dem Verzeichnis befindet sich eine versteckte Datei. Datei wird ignoriert: {0}, Dateigröße: {1} Bytes", fiInfo.FullName, fiInfo.Length)
                                End If
                            Else
                                _log.Warn("In dem Verzeichnis befindet sich eine 0 Byte Datei. Datei wird ignoriert: {0}, Dateigröße: {1} Bytes", fiInfo.FullName, fiInfo.Length)
                            End If
                        Catch ex As Exception
                            _log.Error("Fehler bei Datei: {0}", fiInfo.Name)
                            _log.Error(ex)
                        End Try
                    Next
                Next
                ' Each subfolder is scanned with the same masks but its own cutoff. If a subfolder
                ' fails, the outer Catch throws again with the top folder's path, so the message
                ' always names the folder first passed in.
                If cSyncFolder.Unterordner Then
                    _log.Info("Unterordner werden durchlaufen")
                    For Each diInfo As DirectoryInfo In di.GetDirectories
                        Dim dicWeitereDateien As Dictionary(Of String, String) = GetOriginalFilesFromPath(diInfo.FullName, cSyncJob, cSyncFolder)
                        For Each sfi As String In dicWeitereDateien.Keys
                            If Not dicRet.ContainsKey(sfi) Then
                                dicRet.Add(sfi, String.Empty)
                            End If
                        Next
                    Next
                Else
                    _log.Debug("Unterordner werden ignoriert")
                End If
            Catch ex As Exception
                _log.Error("Fehler bei GetOriginalFilesFromPath")
                _log.Error(ex)
                ' An incomplete list would drop the unread files from the sync state and the upload.
                Throw New clsExportverzeichnisUngueltigException(String.Format(ExportverzeichnisUngueltigText, cSyncJob.Name, sPath))
            End Try
            _log.Debug("GetOriginalFilesFromPath ENDE, Anzahl der Dateien: {0}", dicRet.Count)
            Return dicRet
        End Function

        ''' <summary>
        ''' Returns the latest LastWriteTime of all files except ".beltelio" files, or the early default
        ''' date when there are none.
        ''' </summary>
        Private Function GetNewestFile(ByVal files As FileInfo()) As DateTime
            ' An exception on a file sets the result to the current time. Later files rarely beat
            ' that, so the cutoff moves to about now minus the interval.
            Dim dtReturn As Date = CDate("01.01.1900")
            For i As Integer = 0 To files.Length - 1
                Dim fi As FileInfo
                Try
                    fi = files(i)
                    If Not fi.Extension.ToLower = ".beltelio" Then
                        If fi.LastWriteTime > dtReturn Then
                            dtReturn = fi.LastWriteTime
                        End If
                    End If
                Catch ex As Exception
                    dtReturn = DateTime.Now
                End Try
            Next
            Return dtReturn
        End Function

#End Region

    End Class
End Namespace
