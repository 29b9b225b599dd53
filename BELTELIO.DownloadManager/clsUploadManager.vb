' Uploads a list of local files to one URL through WebClient, one file at a time, either chained
' through async completion callbacks or in a blocking loop. Upload first checks a shared status
' directory for fresh .progress markers from other machines and refuses to start while one exists.
' Each file then rewrites this machine's hidden marker, first with its path and later with its
' percentage, and the marker is deleted once the last file finishes. UploadFile picks query flags
' for the file's position, and FileComplete counts errors, advances the shared index in async mode
' and raises FilesUploadComplete after the last file.
Imports System.Net
Imports System.IO

Public Class clsUploadManager
    Private ReadOnly _log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Files in upload order; AddFile keeps at most one entry per Path, and _iCurrentUpload indexes
    ''' into this list.
    ''' </summary>
    Private ReadOnly _lstfiles As List(Of clsUploadFile)
    Public Event FileUploadStarted(ByVal guidJobKey As System.Guid, ByVal sFileName As String)
    Public Event FileUploadProgressChanged(ByVal guidJobKey As System.Guid, ByVal iProzent As Integer)
    Public Event FileUploadComplete(ByVal guidJobKey As System.Guid, ByVal sFileName As String)
    Public Event FilesUploadComplete(ByVal guidJobKey As System.Guid, ByVal lstFiles As List(Of clsUploadFile), ByVal bTempFile As Boolean, ByVal iErrorCount As Integer, ByVal exLastError As Exception)

    ''' <summary>
    ''' Upload replaces this client with a fresh one on each run, so the handlers it adds attach
    ''' only once per client.
    ''' </summary>
    Private _cWebClient As WebClient = New WebClient()
    Private _sCurrentPath As String
    ''' <summary>
    ''' Index of the file being sent; in async mode FileComplete advances it, and in sync mode the
    ''' loop in Upload sets it before each file.
    ''' </summary>
    Private _iCurrentUpload As Integer
    Private ReadOnly _sUploadUrl As String
    Private ReadOnly _bUseProxy As Boolean
    Private ReadOnly _wbProxy As WebProxy
    Private ReadOnly _bAsync As Boolean
    Private ReadOnly _sTempPath As String = String.Empty
    Private _guidJobKey As Guid
    Private _bTempFile As Boolean
    ''' <summary>
    ''' Reset by Upload, not by Clear; it counts files whose completion carried an error, and
    ''' _exLastError keeps only the latest of them.
    ''' </summary>
    Private _iFileErrorCount As Integer = 0
    Private _exLastError As Exception
    ''' <summary>
    ''' This machine's marker, named after the computer with a .progress extension; it is only set
    ''' by UploadIsInProgress, so the marker writers and DeleteProgressFiles rely on Upload having
    ''' run first.
    ''' </summary>
    Private _fiPathProgressFile As FileInfo = Nothing
    Sub New(bAsync As Boolean, bUseProxy As Boolean, cProxy As WebProxy, sUploadUrl As String)
        _lstfiles = New List(Of clsUploadFile)
        _bUseProxy = bUseProxy
        _wbProxy = cProxy
        _bAsync = bAsync
        _sUploadUrl = sUploadUrl
        _bTempFile = False

        SetHeader(_cWebClient)
    End Sub
    ''' <summary>
    ''' für Live-Updates temporär herunterladen
    ''' </summary>
    Public Property TempFile() As Boolean
        Get
            Return _bTempFile
        End Get
        Set(value As Boolean)
            _bTempFile = value
        End Set
    End Property
    ''' <summary>
    ''' A second entry with the same Path is dropped even if its FileName differs.
    ''' </summary>
    Public Sub AddFile(cUploadFile As clsUploadFile)
        Dim bFound As Boolean = False
        For Each item In _lstfiles
            If item.Path = cUploadFile.Path Then
                bFound = True
                Exit For
            End If
        Next

        If bFound = False Then
            _lstfiles.Add(cUploadFile)
        End If
    End Sub
    Public Sub Clear()
        If _lstfiles IsNot Nothing Then
            _lstfiles.Clear()
            _sCurrentPath = String.Empty
            _iCurrentUpload = 0
        End If
    End Sub
    ''' <summary>
    ''' dran is der Download, läuft download?
    ''' </summary>
    Public ReadOnly Property CurrentUpload() As Integer
        Get
            Return _iCurrentUpload
        End Get
    End Property
    ''' <summary>
    ''' Verfügbare verpackte Files zum Upload?
    ''' </summary>
    Public ReadOnly Property UploadCount() As Integer
        Get
            Return _lstfiles.Count
        End Get
    End Property
    ''' <summary>
    ''' Fehler-Counter nach Upload-Loop
    ''' </summary>
    Public ReadOnly Property UploadErrorCount() As Integer
        Get
            Return _iFileErrorCount
        End Get
    End Property
    ''' <summary>
    ''' Wenn bAsync = true ist muss der Upload neu gestartet werden für 
    ''' async Requests muss jeder neu gestartet werden
    ''' </summary>
    Public Sub UploadFile(ByVal guidJobKey As Guid, ByVal i As Integer)
        ' An index at or past the end is ignored, so with an empty list nothing is sent and no
        ' completion event is raised.
        If i < _lstfiles.Count Then
            _sCurrentPath = _lstfiles(i).Path
            Dim sNewUrl As String
            ' For three files, index 0 gets New=true, index 1 gets neither flag, and index 2 gets
            ' Com=true, while a single file gets the bare URL. The flags start with "&", so the
            ' base URL must already carry a query.
            If i = 0 Then
                If UploadCount = 1 Then
                    sNewUrl = _sUploadUrl
                Else
                    sNewUrl = String.Format("{0}&Multi=true&New=true&Com=false", _sUploadUrl)
                End If
            ElseIf i = UploadCount - 1 Then
                sNewUrl = String.Format("{0}&Multi=true&New=false&Com=true", _sUploadUrl)
            Else
                sNewUrl = String.Format("{0}&Multi=true&New=false&Com=false", _sUploadUrl)
            End If
            Dim uriUploadUrl = New Uri(sNewUrl)

            RaiseEvent FileUploadStarted(guidJobKey, _sCurrentPath)

            ' The marker holds the file's path until progress events overwrite it with a
            ' percentage.
            UpdateProgressFiles(_lstfiles(i).Path)

            If _bAsync Then
                ' Returns at once; UploadFileCompleted later runs FileComplete, which starts the
                ' next file.
                _cWebClient.UploadFileAsync(uriUploadUrl, _lstfiles(i).Path)
            Else
                ' WebClient raises UploadFileCompleted only for async uploads, so a sync upload
                ' reports its end and its error to FileComplete itself.
                Dim exUpload As Exception = Nothing
                Try
                    _cWebClient.UploadFile(uriUploadUrl, _lstfiles(i).Path)
                Catch ex As WebException
                    exUpload = ex
                End Try
                FileComplete(_cWebClient, New System.ComponentModel.AsyncCompletedEventArgs(exUpload, False, Nothing))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Leere Antwort
    ''' </summary>
    Public Sub NoFiles()
        ' Sends a plain request to the upload URL and discards the response.
        _cWebClient.OpenRead(_sUploadUrl).Close()
    End Sub

    ''' <summary>
    ''' Overwrites an existing user-agent or adds one, so the client never ends up with two such
    ''' headers.
    ''' </summary>
    Friend Shared Sub SetHeader(ByRef cWebClient As WebClient)
        If cWebClient.Headers.Item("user-agent") IsNot Nothing Then
            cWebClient.Headers.Item("user-agent") = "Mozilla/5.0 (Windows NT 6.1; Win64; x64; rv:25.0) Gecko/20100101 Firefox/25.0"
        Else
            cWebClient.Headers.Add("user-agent", "Mozilla/5.0 (Windows NT 6.1; Win64; x64; rv:25.0) Gecko/20100101 Firefox/25.0")
        End If
    End Sub

    ''' <summary>
    ''' starten des Upload prozesses
    ''' </summary>
    Public Sub Upload(ByVal guidJobKey As System.Guid, ByVal sPathForStatusFile As String)
        ' While another machine holds a fresh marker, nothing is sent, no event is raised and only
        ' a warning is logged.
        If Not UploadIsInProgress(sPathForStatusFile) Then
            _iFileErrorCount = 0
            _exLastError = Nothing
            _cWebClient = New WebClient()

            'Set HttpWebRequest headers
            SetHeader(_cWebClient)

            If _bUseProxy Then
                _cWebClient.Proxy = _wbProxy
            End If

            AddHandler _cWebClient.UploadProgressChanged, AddressOf StartFileProgressChanged
            AddHandler _cWebClient.UploadFileCompleted, AddressOf FileComplete
            _guidJobKey = guidJobKey
            If _bAsync Then
                ' Only the first file is started here; the remaining files are chained from
                ' FileComplete.
                _iCurrentUpload = 0
                UploadFile(guidJobKey, _iCurrentUpload)
            Else
                ' Each UploadFile call blocks and runs FileComplete itself, so FilesUploadComplete
                ' has already been raised when this loop ends.
                For iUploadLoop As Integer = 0 To UploadCount - 1
                    _iCurrentUpload = iUploadLoop
                    UploadFile(guidJobKey, iUploadLoop)
                Next
            End If
        Else
            _log.Warn("Es findet kein Upload statt, es findet bereits ein Upload statt")
        End If

    End Sub
    Private Function UploadIsInProgress(sPathForStatusFile As String) As Boolean
        Try
            _log.Info("UploadIsInProgress START")
            Dim dir As New System.IO.DirectoryInfo(sPathForStatusFile)

            _fiPathProgressFile = New FileInfo(System.IO.Path.Combine(sPathForStatusFile, String.Format("{0}.progress", My.Computer.Name)))

            ' A marker from another machine written a minute ago counts as a running upload; one
            ' ten minutes old is deleted as stale. This machine's own marker is skipped.
            For Each fi In dir.GetFiles("*.progress")
                If fi.FullName <> _fiPathProgressFile.FullName Then
                    If DateDiff(DateInterval.Minute, fi.LastWriteTime, DateTime.Now) < 3 Then
                        _log.Info("Progress File existiert und ist auch aktuell, {0}", fi.FullName)
                        Return True
                    Else
                        _log.Info("Alte Progress File gelöscht, {0}", fi.FullName)
                        fi.Delete()
                    End If
                End If
            Next
            _log.Info("Progress File existiert nicht, {0}", _fiPathProgressFile.FullName)
        Catch ex As Exception
            _log.Error("Fehler bei UploadIsInProgress")
            _log.Error(ex)
        End Try
        Return False
    End Function

    Private Sub UpdateProgressFiles(iProgress As Integer)
        Try
            ' Creating over a hidden file is denied, so an existing marker is made normal first.
            If File.Exists(_fiPathProgressFile.FullName) Then File.SetAttributes(_fiPathProgressFile.FullName, FileAttributes.Normal)
            Using sw As StreamWriter = File.CreateText(_fiPathProgressFile.FullName)
                sw.WriteLine(iProgress)
            End Using
            ' Each rewrite also refreshes the marker's last-write time, which other machines
            ' compare against 3 minutes.
            File.SetAttributes(_fiPathProgressFile.FullName, FileAttributes.Hidden)
        Catch ex As Exception
            _log.Info("Fehler bei UpdateProgressFiles")
            _log.Info(ex)
        End Try
    End Sub

    Private Sub DeleteProgressFiles()
        Try
            _log.Info("Delete progress File: {0}", _fiPathProgressFile.FullName)
            File.Delete(_fiPathProgressFile.FullName)
        Catch ex As Exception
            _log.Error("Fehler bei DeleteProgressFiles")
            _log.Error(ex)
        End Try
    End Sub

    Private Sub UpdateProgressFiles(sInfo As String)
        Try
            ' Creating over a hidden file is denied, so an existing marker is made normal first.
            If File.Exists(_fiPathProgressFile.FullName) Then File.SetAttributes(_fiPathProgressFile.FullName, FileAttributes.Normal)
            Using sw As StreamWriter = File.CreateText(_fiPathProgressFile.FullName)
                sw.WriteLine(sInfo)
            End Using
            File.SetAttributes(_fiPathProgressFile.FullName, FileAttributes.Hidden)
        Catch ex As Exception
            _log.Error("Fehler bei UpdateProgressFiles")
            _log.Error(ex)
        End Try
    End Sub

    Public Sub FileComplete(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        ' An error does not stop the batch, and the next file is still sent.
        If e.Error IsNot Nothing Then
            _iFileErrorCount += 1
            _exLastError = e.Error
        End If
        RaiseEvent FileUploadComplete(_guidJobKey, _sCurrentPath)
        Try
            If _sTempPath IsNot Nothing AndAlso _sTempPath <> String.Empty Then
                If File.Exists(_sTempPath) Then
                    File.Delete(_sTempPath)
                End If
            End If
        Catch ex As Exception
            _log.Error(ex)
        End Try

        ' Request next files until list is complete; in sync mode the loop in Upload sends them.
        If _iCurrentUpload < UploadCount - 1 Then
            If _bAsync Then
                _iCurrentUpload += 1
                UploadFile(_guidJobKey, _iCurrentUpload)
            End If
        Else
            DeleteProgressFiles()
            RaiseEvent FilesUploadComplete(_guidJobKey, _lstfiles, _bTempFile, _iFileErrorCount, _exLastError)
        End If
    End Sub

    ''' <summary>
    ''' Each progress event rewrites the marker, keeping it fresh during a long upload, and then
    ''' forwards the percentage.
    ''' </summary>
    Public Sub StartFileProgressChanged(sender As Object, e As UploadProgressChangedEventArgs)
        UpdateProgressFiles(e.ProgressPercentage)
        RaiseEvent FileUploadProgressChanged(_guidJobKey, e.ProgressPercentage)
    End Sub
End Class
