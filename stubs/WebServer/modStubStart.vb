' Stand-in for the back end's web server, which cannot be had here. Start: mono BELTELIOWebServerStub.exe [port] [data folder]
Module modStubStart
    Sub Main(args() As String)
        Dim iPort As Integer = If(args.Length > 0, CInt(args(0)), 8080)
        Dim sDataFolder As String = If(args.Length > 1, args(1), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Daten"))
        Dim cServer As New clsStubServer(iPort, sDataFolder)
        cServer.Start()
        Console.WriteLine("Stand-in server auf http://localhost:{0}/, Daten in {1}", iPort, sDataFolder)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
