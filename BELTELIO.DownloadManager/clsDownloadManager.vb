Imports System.Net

''' <summary>
''' Downloads the queued files in list order, each from its address to its local path. In async
''' mode each finished download starts the next one from FileComplete.
''' </summary>
Public Class clsDownloadManager
    Private ReadOnly _log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    Private ReadOnly _lstfiles As List(Of clsDownloadFile)
    Private ReadOnly _bUseProxy As Boolean
    Private ReadOnly _wbProxy As WebProxy
    Private ReadOnly _bAsync As Boolean
    Private _dl As WebClient
    Private _iCurrentDownload As Integer

    Sub New(bAsync As Boolean, bUseProxy As Boolean, cProxy As WebProxy)
        _lstfiles = New List(Of clsDownloadFile)
        _bUseProxy = bUseProxy
        _wbProxy = cProxy
        _bAsync = bAsync
    End Sub

    ''' <summary>
    ''' A file whose Path exactly matches one already queued is ignored, as in clsUploadManager.
    ''' </summary>
    Public Sub AddFile(cDownloadFile As clsDownloadFile)
        For Each item In _lstfiles
            If item.Path = cDownloadFile.Path Then
                Return
            End If
        Next
        _lstfiles.Add(cDownloadFile)
    End Sub

    ''' <summary>
    ''' starten des Download prozesses; ohne bAsync kehrt er erst zurück, wenn alle Dateien da sind
    ''' </summary>
    Public Sub Download()
        _dl = New WebClient()
        clsUploadManager.SetHeader(_dl)
        If _bUseProxy Then
            _dl.Proxy = _wbProxy
        End If
        If _bAsync Then
            AddHandler _dl.DownloadFileCompleted, AddressOf FileComplete
            _iCurrentDownload = 0
            DownloadFile(_iCurrentDownload)
        Else
            For iDownloadLoop As Integer = 0 To _lstfiles.Count - 1
                DownloadFile(iDownloadLoop)
            Next
        End If
    End Sub

    Private Sub DownloadFile(ByVal i As Integer)
        If i < _lstfiles.Count Then
            _log.Info("Download von {0} nach {1}", _lstfiles(i).Url, _lstfiles(i).Path)
            If _bAsync Then
                _dl.DownloadFileAsync(New Uri(_lstfiles(i).Url), _lstfiles(i).Path)
            Else
                _dl.DownloadFile(New Uri(_lstfiles(i).Url), _lstfiles(i).Path)
            End If
        End If
    End Sub

    Private Sub FileComplete(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        If e.Error IsNot Nothing Then
            _log.Error(e.Error)
        End If
        _iCurrentDownload += 1
        DownloadFile(_iCurrentDownload)
    End Sub
End Class
