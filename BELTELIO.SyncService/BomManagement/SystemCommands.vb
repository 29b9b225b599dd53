Imports NLog
Imports System.Diagnostics
Imports Microsoft.Win32

Namespace BomManagement
    Public Class SystemCommands

        Private Shared ReadOnly Log As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        '''Prozess Beenden
        ''' </summary>
        ''' <param name="sName"></param>
        ''' <remarks></remarks>
        Public Shared Sub KillProcess(ByVal sName As String)
            ' sName is the process name without the .exe extension, as GetProcessesByName expects;
            ' each Kill has its own Try, so a process that cannot be ended is logged and the rest
            ' are still killed.
            Try
                If System.Diagnostics.Process.GetProcessesByName(sName).Length > 0 Then
                    For Each Prozess As Process In System.Diagnostics.Process.GetProcessesByName(sName)
                        Try
                            Prozess.Kill()
                            Log.Info(DateTime.Now.ToString & ": Prozess beenden " & sName)
                        Catch ex As Exception
                            Log.Error(ex, "Fehler beim Beenden des Prozesses " & sName)
                        End Try
                    Next

                End If
            Catch ex As Exception
                ' Failures while listing the processes are logged here, and nothing is rethrown.
                Log.Error(ex, "Fehler beim Beenden des Prozesses " & sName)
            End Try
        End Sub

        Public Shared Sub KillProcess(ByVal sName As String, ByVal dtStartTime As DateTime)

            ' Ends only processes started strictly after dtStartTime, compared in local time;
            ' processes started at or before it keep running.
            Try
                If System.Diagnostics.Process.GetProcessesByName(sName).Length > 0 Then
                    For Each Prozess As Process In System.Diagnostics.Process.GetProcessesByName(sName)
                        Try
                            ' Reading StartTime can throw, for example when access to the process
                            ' is denied; the inner Catch logs that and moves on to the next
                            ' process.
                            If Prozess.StartTime > dtStartTime Then
                                Prozess.Kill()
                                Log.Info(DateTime.Now.ToString & ": Prozess beenden " & sName)
                            End If
                        Catch ex As Exception
                            Log.Error(ex, "Fehler beim Beenden des Prozesses " & sName)
                        End Try
                    Next

                End If
            Catch ex As Exception
                Log.Error(ex, "Fehler beim Beenden des Prozesses " & sName)
            End Try
        End Sub



    End Class
End Namespace
