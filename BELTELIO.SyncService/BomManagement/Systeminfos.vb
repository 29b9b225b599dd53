Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets

Namespace BomManagement

    ''' <summary>
    ''' Figures of this computer that go with each request to the server. Each may throw; the
    ''' callers catch that and send a placeholder.
    ''' </summary>
    Public Class Systeminfos

        ''' <summary> Auslastung aller Prozessoren in Prozent </summary>
        Public Shared Function GetCpuUsage() As String
            Using pc As New PerformanceCounter("Processor", "% Processor Time", "_Total")
                pc.NextValue()
                Threading.Thread.Sleep(100)
                Return pc.NextValue().ToString()
            End Using
        End Function

        ''' <summary> Belegter Arbeitsspeicher in Bytes </summary>
        Public Shared Function GetMemoryUsage() As String
            Return (My.Computer.Info.TotalPhysicalMemory - My.Computer.Info.AvailablePhysicalMemory).ToString()
        End Function

        Public Shared Function GetMacAdresse() As String
            For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                If nic.OperationalStatus = OperationalStatus.Up AndAlso nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback Then
                    Return nic.GetPhysicalAddress().ToString()
                End If
            Next
            Return String.Empty
        End Function

        Public Shared Function GetIpAdresse() As String
            For Each ip As IPAddress In Dns.GetHostAddresses(Dns.GetHostName())
                If ip.AddressFamily = AddressFamily.InterNetwork Then
                    Return ip.ToString()
                End If
            Next
            Return String.Empty
        End Function
    End Class
End Namespace
