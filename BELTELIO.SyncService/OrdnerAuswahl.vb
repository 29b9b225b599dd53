' A Windows Forms dialog for setting up one sync folder. The constructor switches the thread's UI
' culture and then fills the labels from localized resources. The caller sets Id and the SyncJob
' through the properties. The folder button lets the user pick a directory into txtFolder, and the
' active checkbox switches the folder controls on or off together.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.IO
Public Class OrdnerAuswahl
    Private ReadOnly _log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
    Private _sId As String
    Private _cVertretungsplan As SyncService.SyncJob


    Public Sub New(ci As Globalization.CultureInfo)
        ' The culture is set before InitializeComponent and the My.Resources lookups so they
        ' resolve in that language. It changes the culture of the whole calling thread, not only
        ' of this form.
        System.Threading.Thread.CurrentThread.CurrentUICulture = ci

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        lblLabelName.Text = My.Resources.OrdnerAuswahlLabelName
        lblVerzeichnis.Text = My.Resources.OrdnerAuswahlLabelVerzeichnis
        chkActive.Text = My.Resources.OrdnerAuswahlCheckboxAktiv
        chkUnterordner.Text = My.Resources.OrdnerAuswahlCheckboxUnterordner
        chkAutoUpdate.Text = My.Resources.OrdnerAuswahlCheckboxDateiaenderungen

    End Sub

   
    Public Property Id() As String
        Get
            Return _sId
        End Get
        Set(ByVal value As String)
            _sId = value
        End Set
    End Property

    Public Property Vertretungsplan() As SyncService.SyncJob
        Get
            Return _cVertretungsplan
        End Get
        Set(ByVal value As SyncService.SyncJob)
            _cVertretungsplan = value
        End Set
    End Property

    Private Sub ChangeFolderClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnChangeFolder.Click
        Try
            Using fol As New FolderBrowserDialog()
                Try
                    ' An existing directory is preselected. Empty text or a path that no longer
                    ' exists makes the dialog start at the Desktop root.
                    If Not txtFolder.Text = String.Empty Then
                        If Directory.Exists(txtFolder.Text) Then
                            fol.SelectedPath = txtFolder.Text
                        Else
                            fol.RootFolder = Environment.SpecialFolder.Desktop
                        End If
                    Else
                        fol.RootFolder = Environment.SpecialFolder.Desktop
                    End If

                Catch ex As Exception
                    _log.Warn(ex)
                    fol.RootFolder = Environment.SpecialFolder.Desktop
                End Try
                ' The resource string is a format template, and lblExportName's text fills its {0}
                ' placeholder.
                fol.Description = String.Format(My.Resources.OrdnerAuswahlFolderDescription, lblExportName.Text)

                ' Only OK overwrites txtFolder, so Cancel keeps the previous path.
                If fol.ShowDialog() = DialogResult.OK Then
                    txtFolder.Text = fol.SelectedPath
                End If
            End Using
        Catch ex As Exception
            _log.Error("Fehler bei Ordnerauswahl")
            _log.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' The folder box, button and both option checkboxes all follow chkActive. This runs only when
    ''' Checked changes.
    ''' </summary>
    Private Sub ActiveCheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkActive.CheckedChanged
        txtFolder.Enabled = chkActive.Checked
        btnChangeFolder.Enabled = chkActive.Checked
        chkUnterordner.Enabled = chkActive.Checked
        chkAutoUpdate.Enabled = chkActive.Checked
    End Sub


End Class
