Imports BELTELIO.SyncService.BomManagement.Server

Namespace Objects

    ''' <summary>
    ''' Asks the server for the jobs of the account it was made for.
    ''' </summary>
    Public Class FileService

        Private ReadOnly _cAuthService As AuthService
        Private ReadOnly _sUserName As String
        Private ReadOnly _sPassword As String
        Private ReadOnly _sServicekennung As String

        Public Sub New(ByVal cAuthService As AuthService, ByVal sUserName As String, ByVal sPassword As String, ByVal sServicekennung As String)
            _cAuthService = cAuthService
            _sUserName = sUserName
            _sPassword = sPassword
            _sServicekennung = sServicekennung
        End Sub

        ''' <summary>
        ''' The job as the server has it now; Nothing when no server has answered yet.
        ''' </summary>
        Public Function GetSyncJob(ByVal guidJobId As Guid) As SyncService.SyncJob
            Return _cAuthService.GetSyncJob(_sUserName, _sPassword, _sServicekennung, guidJobId)
        End Function
    End Class
End Namespace
