' Supplies the server list. The list is cached as Server.xml in the application's startup folder.
' GetServerList() deletes the cache when it is older than 15 minutes or missing, downloads it
' again through the clsDownloadManager built in the constructor, and then parses it with
' GetServerList(path). The download URL comes from the ClickOnce update location or from a
' setting.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports BELTELIO.DownloadManager


Public Class ServerManager
    Private ReadOnly _log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
    Private ReadOnly _cDownloadManager As clsDownloadManager
    Private Const ServerFile As String = "Server.xml"

    Public Function GetServerListUrl() As String
        _log.Debug("GetServerListUrl START")
        Dim sUpdateServer As String
        ' For a network deployment, the text after the last "/" of the update location is replaced
        ' by Server.xml, e.g. "x/app/Setup.application" becomes "x/app/Server.xml".
        If System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then
            sUpdateServer = System.Deployment.Application.ApplicationDeployment.CurrentDeployment.UpdateLocation.ToString
            sUpdateServer = sUpdateServer.Substring(0, sUpdateServer.LastIndexOf("/"))
            sUpdateServer = String.Format("{0}/{1}", sUpdateServer, ServerFile)
        Else
            'nur wenn lokal gestartet
            sUpdateServer = My.Settings.BELTELIOServerListDefaultUrl
        End If
        _log.Debug("Returnwert: {0}", sUpdateServer)
        _log.Debug("GetServerListUrl ENDE")
        Return sUpdateServer
    End Function

    Public Sub New(bUseProxy As Boolean, cProxy As System.Net.WebProxy)
        _cDownloadManager = New clsDownloadManager(False, bUseProxy, cProxy)
    End Sub

    ''' <summary>
    ''' A missing file gives an empty collection. Duplicate host names inside the file keep their
    ''' first entry, compared case-insensitively. Exceptions from deserializing are not caught here.
    ''' </summary>
    Public Function GetServerList(sPath As String) As clsBELTELIOServerCollection
        Dim lst As New clsBELTELIOServerCollection
        If File.Exists(sPath) Then
            Dim lstTemp As clsBELTELIOServerCollection = clsBELTELIOServerCollection.Load(sPath)
            For Each s As clsBELTELIOServer In lstTemp
                If Not lst.ContainsServer(s.HostName) Then
                    lst.Add(s)
                End If
            Next
        Else
            _log.Warn("Lokale Serverliste konnte nicht gefunden werden. Datei existiert nicht: {0}", sPath)
        End If
        Return lst
    End Function
    Public Function GetLocalServerListPath() As String
        Return Path.Combine(Application.StartupPath, ServerFile)
    End Function
    Public Function GetServerList() As clsBELTELIOServerCollection
        _log.Debug("GetServerList START")
        Dim lst As New clsBELTELIOServerCollection
        Try
            Dim bDownload As Boolean = False
            Dim sPath As String = GetLocalServerListPath()
            If File.Exists(sPath) Then
                ' Example: a file last written 16 minutes ago gives 16 and is refreshed, while one
                ' written 15 minutes ago is still used.
                Dim iMinutes As Long = DateDiff(DateInterval.Minute, File.GetLastWriteTime(sPath), DateTime.Now)
                If (iMinutes > 15) Then
                    _log.Info("Sererliste ist älter als 15min. Liste wird neu geladen")
                    ' The stale file is deleted before downloading, so a failed download leaves no
                    ' old file and the result is an empty list.
                    File.Delete(sPath)
                    bDownload = True
                End If
            Else
                bDownload = True
            End If
            If bDownload Then
                Dim sUpdateServer As String = GetServerListUrl()
                _log.Info("Serverliste wird heruntergeladen von {0}", sUpdateServer)
                _cDownloadManager.AddFile(New clsDownloadFile(sUpdateServer, ServerFile, sPath))
                _cDownloadManager.Download()
            End If

            ' The file is read only if it exists after the optional download. Any exception is
            ' logged, and the list collected so far is returned.
            If File.Exists(sPath) Then
                lst.MergeServer(GetServerList(sPath))
            End If
        Catch ex As Exception
            _log.Error(ex)
        End Try
        _log.Debug("GetServerList ENDE")
        Return lst
    End Function

End Class
