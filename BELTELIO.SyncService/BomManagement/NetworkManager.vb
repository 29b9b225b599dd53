Imports System.Net
Imports System.Timers
Imports NLog

Namespace BomManagement


    ''' <summary>
    ''' Diese Klasse stellt die Netzwerkverfügbarkeit fest.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class NetworkManager

        ''' <summary>
        ''' The logger is shared by every call, and its messages are logged under this class's name.
        ''' </summary>
        Private Shared ReadOnly Log As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Prüft ob Netzwerkverbindung verfügbar ist
        ''' </summary>
        Public Overloads Shared Function IsConnectionAvailable(sUrl As String) As Boolean
            ' Passing Nothing for the proxy leaves the request on the default proxy of WebRequest.
            Return IsConnectionAvailable(sUrl, Nothing)
        End Function


        ''' <summary>
        ''' Prüft ob Netzwerkverbindung verfügbar ist
        ''' </summary>
        Public Overloads Shared Function IsConnectionAvailable(sUrl As String, cProxy As WebProxy) As Boolean
            Log.Debug("IsConnectionAvailable START")

            ' The Uri is built outside the Try, so a malformed or null sUrl raises to the caller
            ' instead of returning False.
            Dim cWebReq = WebRequest.Create(New Uri(sUrl))

            If cProxy IsNot Nothing Then
                cWebReq.Proxy = cProxy
                ' The proxy's own credentials are reused for the request, so a target that asks
                ' for authentication gets the same account as the proxy.
                cWebReq.Credentials = cWebReq.Proxy.Credentials
            End If

            Try
                ' Any successful response counts as available, and it is closed at once to release
                ' the connection.
                cWebReq.GetResponse().Close()
                Return True
            Catch wex As WebException
                ' An error status comes with a response that holds the connection until closed.
                If wex.Response IsNot Nothing Then wex.Response.Close()
                Select Case wex.Status
                    Case WebExceptionStatus.ProtocolError
                        ' HTTP 407 is detected by searching the exception text and becomes
                        ' clsBELTELIOProxyProblem, so callers can tell a proxy login problem from
                        ' an unreachable host; any other protocol error returns False.
                        If wex.ToString.IndexOf("407") > -1 Then
                            Throw New clsBELTELIOProxyProblem()

                        Else
                            Log.Error(wex, "Fehler: frmUpdater.IsConnectionAvailable 1")
                            Return False
                        End If
                    ' A proxy host whose name cannot be resolved is reported as a proxy problem as
                    ' well, not as a missing connection.
                    Case WebExceptionStatus.ProxyNameResolutionFailure
                        Throw New clsBELTELIOProxyProblem()

                End Select
                ' All remaining WebException statuses, such as timeouts or connect failures, are
                ' logged and mean not available.
                Log.Error(wex, "Fehler: frmUpdater.IsConnectionAvailable 2")
                Return False
            Catch ex As Exception
                Log.Error(ex, "Fehler: frmUpdater.IsConnectionAvailable 3")
                Return False
            End Try
        End Function


    End Class
End Namespace
