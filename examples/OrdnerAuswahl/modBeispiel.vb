' Example of the client program that signs a user in and lets the user choose each job's export
' folder; that program is not part of this project. OK writes each job's struct.txt.
' Start: mono BELTELIOOrdnerAuswahlBeispiel.exe <user name> <password> <Servicekennung> <settings folder>
Imports System.Globalization
Imports System.Windows.Forms
Imports BELTELIO.SyncService
Imports BELTELIO.SyncService.BomManagement
Imports BELTELIO.SyncService.BomManagement.Server

Module modBeispiel
    Sub Main(args() As String)
        Dim cAuthService As New AuthService()
        If Not cAuthService.CheckUserAuth(args(0), args(1)) Then
            Console.WriteLine("Anmeldung fehlgeschlagen für Benutzer {0}", args(0))
            Return
        End If
        Dim frm As New frmOrdnerAuswahl(New SyncInfoManager(args(3)), CultureInfo.CurrentUICulture)
        For Each cJob In cAuthService.GetSyncJobs(args(0), args(1), args(2))
            frm.AddSync(cJob)
        Next
        Application.Run(frm)
    End Sub
End Module
