Imports System.IO
Imports System.Net
Imports System.Threading
Imports BELTELIO.DownloadManager
Imports BELTELIO.SyncService
Imports BELTELIO.SyncService.BomManagement
Imports BELTELIO.SyncService.BomManagement.Server
Imports BELTELIO.SyncService.Objects
Imports BELTELIO.SyncService.Objects.SyncOptions

''' <summary>
''' Start des Dienstes: ein Durchlauf über alle Konten aus BralaNia.xml und ihre Sync-Jobs. Geänderte
''' Dateien jedes Exports werden bereitgestellt und hochgeladen, danach endet das Programm.
''' </summary>
Module modStart
    Private ReadOnly _log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    Sub Main()
        ' LoadConfig gives Nothing when there are no settings. The run then writes an empty
        ' settings file and stops before any AuthService is made, so such a start contacts no
        ' server.
        Dim cSettings As SyncServiceSettings = SyncServiceSettings.LoadConfig()
        If cSettings Is Nothing Then
            cSettings = New SyncServiceSettings()
            cSettings.SaveConfig()
            _log.Error("Keine Einstellungen gefunden. Eine leere Datei wurde angelegt und muss ausgefüllt werden: {0}", SyncServiceSettings.GetSavePath())
            Return
        End If

        ' cProxy stays Nothing unless UseProxy is set. AuthService and each upload manager get
        ' both the flag and this value.
        Dim cProxy As WebProxy = Nothing
        If cSettings.UseProxy Then
            cProxy = cSettings.GetProxy()
        End If
        Dim cAuthService As New AuthService(cSettings.UseProxy, cProxy)

        Dim lstAccounts As New List(Of UserInfo)
        ' Accounts are gathered in this order: the single UserName/Password pair, then the
        ' UserNames/Passwords lists, then the server's accounts for ServicekennungId. Nothing
        ' removes duplicates, so an account listed twice is synced twice.
        If Not String.IsNullOrEmpty(cSettings.UserName) Then
            lstAccounts.Add(New UserInfo With {.UserName = cSettings.UserName, .UserPassword = cSettings.Password})
        End If
        ' Passwords is read at the same index as UserNames, so it needs at least as many entries
        ' as UserNames.
        For i As Integer = 0 To cSettings.UserNames.Count - 1
            lstAccounts.Add(New UserInfo With {.UserName = cSettings.UserNames(i), .UserPassword = cSettings.Passwords(i)})
        Next
        If cSettings.ServicekennungId <> Guid.Empty Then
            ' Guid.Empty means no service ID is set, so no accounts are fetched. This call lies
            ' outside the loop's Try, so any exception it throws ends Main.
            lstAccounts.AddRange(cAuthService.GetUserInfosServerAllServer(cSettings.ServicekennungId))
        End If

        ' Each account runs on its own. A failed sign-in or an unreachable server is logged and
        ' the loop moves on to the next account; any other exception ends the run.
        For Each cAccount As UserInfo In lstAccounts
            Try
                SyncAccount(cSettings, cProxy, cAuthService, cAccount)
            Catch ex As clsAuthFailed
                _log.Error("Anmeldung fehlgeschlagen für Benutzer {0}", ex.UserName)
            Catch ex As clsServerNichtErreichbarException
                _log.Error("Server nicht erreichbar für Benutzer {0}", cAccount.UserName)
            End Try
        Next
        _log.Info("Alle Syncs abgearbeitet")
    End Sub

    Private Sub SyncAccount(cSettings As SyncServiceSettings, cProxy As WebProxy, cAuthService As AuthService, cAccount As UserInfo)
        ' Sign-in is checked before any job is requested. A False result becomes clsAuthFailed,
        ' which Main catches.
        If Not cAuthService.CheckUserAuth(cAccount.UserName, cAccount.UserPassword) Then
            Throw New clsAuthFailed(cAccount.UserName)
        End If
        Dim lstJobs As List(Of SyncJob) = cAuthService.GetSyncJobs(cAccount.UserName, cAccount.UserPassword, cSettings.Servicekennung)
        Dim fs As New FileService(cAuthService, cAccount.UserName, cAccount.UserPassword, cSettings.Servicekennung)
        Dim cSyncInfoManager As New SyncInfoManager(cSettings.SyncSettingsPath)

        ' Per job, an invalid export folder or an unreachable server skips only that job, and the
        ' account's other jobs still run.
        For Each cJob As SyncJob In lstJobs
            Try
                SyncExport(cSettings, cProxy, cAuthService, fs, cSyncInfoManager, cJob, cAccount.RootPath)
            Catch ex As clsExportverzeichnisUngueltigException
                _log.Error(ex.Message)
            Catch ex As clsServerNichtErreichbarException
                _log.Error("Server nicht erreichbar, Export ""{0}"" wird übersprungen", cJob.Name)
            End Try
        Next
    End Sub

    Private Sub SyncExport(cSettings As SyncServiceSettings, cProxy As WebProxy, cAuthService As AuthService, fs As FileService, cSyncInfoManager As SyncInfoManager, cJob As SyncJob, sRootPath As String)
        ' Empty: no folder known; "#": the job is deactivated. GetQuellverzeichnis logs why.
        Dim sQuellverzeichnis As String = cSyncInfoManager.GetQuellverzeichnis(fs, cJob, sRootPath)
        If String.IsNullOrEmpty(sQuellverzeichnis) OrElse sQuellverzeichnis = "#" Then
            Return
        End If

        ' Without a struct.txt only a root folder gives a path; the job then starts as the dialog
        ' starts a new row.
        Dim cSyncFolder As SyncFolder = cSyncInfoManager.LoadSyncFolder(cJob)
        If cSyncFolder Is Nothing Then
            ' IsReadOnly, AutoUpload and LastUpload keep their defaults on such a new folder.
            cSyncFolder = New SyncFolder(cJob.ID) With {.Active = True, .Unterordner = cJob.SubFolder, .LocalFolderPath = sQuellverzeichnis}
        End If

        ' A False result ends this job before any upload manager is made, so an unchanged export
        ' causes no request to the upload handler.
        If Not cSyncInfoManager.CheckForFilesystemUpdates(fs, cJob, cSyncFolder, sRootPath) Then
            _log.Info("Keine Änderungen im Export ""{0}""", cJob.Name)
            Return
        End If

        Dim lstFiles As List(Of String) = cSyncInfoManager.GetFilesForUpload(cJob, cSyncFolder)
        ' The job ID goes in the JobId query value of the upload handler address.
        Dim cUploadManager As New clsUploadManager(True, cSettings.UseProxy, cProxy, String.Format("{0}?JobId={1}", cAuthService.MyServer.GetServerUploadHandlerUrl(), cJob.ID))
        If lstFiles.Count = 0 Then
            ' With nothing to upload, NoFiles is called and no completion event is awaited.
            cUploadManager.NoFiles()
            Return
        End If
        For Each sFile As String In lstFiles
            cUploadManager.AddFile(New clsUploadFile(Path.GetFileName(sFile), sFile))
        Next

        ' Upload starts nothing while another computer's .progress marker is current; only a
        ' started upload ends with FilesUploadComplete.
        Dim bStarted As Boolean = False
        ' The thread blocks on this event until FilesUploadComplete sets it, so the next job
        ' cannot start while this one is still uploading.
        Dim evtComplete As New ManualResetEvent(False)
        ' Both handlers are attached before Upload, so a start or a completion raised during
        ' Upload itself is still seen.
        AddHandler cUploadManager.FileUploadStarted, Sub(guidJobKey, sFileName) bStarted = True
        AddHandler cUploadManager.FilesUploadComplete,
            Sub(guidJobKey, lstUploadFiles, bTempFile, iErrorCount, exLastError)
                _log.Info("Upload für Export ""{0}"" beendet: {1} Dateien, {2} Fehler", cJob.Name, lstUploadFiles.Count, iErrorCount)
                If exLastError IsNot Nothing Then
                    _log.Error(exLastError, "Letzter Fehler beim Upload")
                End If
                evtComplete.Set()
            End Sub
        cUploadManager.Upload(cJob.ID, cSyncFolder.LocalFolderPath)
        ' The wait happens only when a start was seen, because an upload that never started raises
        ' no FilesUploadComplete and WaitOne would never return.
        If bStarted Then
            evtComplete.WaitOne()
        End If
    End Sub
End Module
