' Shows one OrdnerAuswahl control per sync job in a paged dialog and saves each job's folder
' settings when OK is clicked. AddSync builds a control from the job and its stored sync folder,
' puts the first 100 on screen and queues the rest. The Next and Previous buttons call
' PageSyncSettings, which moves pages of up to 100 controls between the shown list and the lists
' of earlier and later controls. OkClick walks every control ever added, on any page, checks its
' folder and saves through the SyncInfoManager passed to the constructor. It closes the dialog
' only when no job failed.
Imports System.Globalization
Imports BELTELIO.SyncService.SyncService
Imports BELTELIO.SyncService.BomManagement

Public Class frmOrdnerAuswahl
    Private ReadOnly _log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()


    Private ReadOnly _cSyncInfoManager As SyncInfoManager
    ''' <summary>
    ''' Height the form returns to in ClearSyncs; AddSync grows it from there.
    ''' </summary>
    Private Const DefaultHeight As Integer = 123

    Private _ci As CultureInfo

    ''' <summary>
    ''' Controls for the pages after the shown one, in the order they were added.
    ''' </summary>
    Private _listAuftraegeRest As List(Of OrdnerAuswahl)
    Private _listAuftraegeAnzeige As List(Of OrdnerAuswahl)
    ''' <summary>
    ''' Every control ever added, in add order; OkClick saves from this list, so hidden pages are
    ''' saved too.
    ''' </summary>
    Private _listAuftraegeAlle As List(Of OrdnerAuswahl)
    ''' <summary>
    ''' Controls of the pages before the shown one, with the nearest earlier page at the front.
    ''' </summary>
    Private _listAuftraegeFirst As List(Of OrdnerAuswahl)

    Private _pagingLabelTemplate As String = "Seite: {0} / {1}"

    Private maxPages As Integer
    Private actualPage As Integer


    ''' <summary>
    ''' The UI culture is set before InitializeComponent so that resource texts are loaded for the
    ''' given culture.
    ''' </summary>
    Public Sub New(ByRef cSyncInfoManager As SyncInfoManager, ci As CultureInfo)

        ' Dieser Aufruf ist für den Designer erforderlich.
        Threading.Thread.CurrentThread.CurrentUICulture = ci
        _ci = ci
        InitializeComponent()

        _cSyncInfoManager = cSyncInfoManager

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Label1.Text = My.Resources.DialogOrdnerAuswahlText
        Text = My.Resources.DialogOrdnerTitel
        btnOk.Text = My.Resources.DialogOrdnerButtonOK
        _listAuftraegeRest = New List(Of OrdnerAuswahl)
        _listAuftraegeAnzeige = New List(Of OrdnerAuswahl)
        _listAuftraegeAlle = New List(Of OrdnerAuswahl)
        _listAuftraegeFirst = New List(Of OrdnerAuswahl)

    End Sub

    ''' <summary>
    ''' Only the height and the panel's controls are reset; the four lists keep their entries.
    ''' </summary>
    Public Sub ClearSyncs()
        Height = DefaultHeight

        flp.Controls.Clear()
    End Sub

    ''' <summary>
    ''' The duplicate check below matches the job ID against the controls currently in the panel
    ''' only.
    ''' </summary>
    Public Sub AddSync(cVertretungsplan As SyncJob)

        Dim cAuftragAuswahl As OrdnerAuswahl = Nothing

        For Each ctrl As OrdnerAuswahl In flp.Controls
            If ctrl.Id = cVertretungsplan.ID.ToString Then
                cAuftragAuswahl = ctrl
                Exit For
            End If
        Next

        If cAuftragAuswahl Is Nothing Then
            cAuftragAuswahl = New OrdnerAuswahl(_ci)

            ' A job with no stored sync folder starts as active.
            Dim active As Boolean = True

            Dim syncFolder = _cSyncInfoManager.LoadSyncFolder(cVertretungsplan)

            ' A job that requires subfolders gets the box checked and locked; otherwise the stored
            ' Unterordner value is used.
            If cVertretungsplan.SubFolder Then
                cAuftragAuswahl.chkUnterordner.Checked = True
                cAuftragAuswahl.chkUnterordner.Enabled = False
            Else
                cAuftragAuswahl.chkUnterordner.Checked = False
            End If

            If Not syncFolder Is Nothing Then
                active = syncFolder.Active

                ' A stored path is shown only if it is not Nothing, not empty and not "#".
                If Not syncFolder.LocalFolderPath Is Nothing AndAlso syncFolder.LocalFolderPath <> String.Empty And syncFolder.LocalFolderPath <> "#" Then
                    cAuftragAuswahl.txtFolder.Text = syncFolder.LocalFolderPath
                End If

                cAuftragAuswahl.chkAutoUpdate.Checked = syncFolder.AutoUpload

                If Not cVertretungsplan.SubFolder Then
                    cAuftragAuswahl.chkUnterordner.Checked = syncFolder.Unterordner
                End If
            End If

            cAuftragAuswahl.chkActive.Checked = active
            cAuftragAuswahl.Id = cVertretungsplan.ID.ToString
            cAuftragAuswahl.Vertretungsplan = cVertretungsplan

            cAuftragAuswahl.lblExportName.Text = cVertretungsplan.Name


            ' A read-only job is shown but cannot be changed.
            cAuftragAuswahl.Enabled = Not cVertretungsplan.IsReadOnly

            ' The first 100 controls go straight onto the first page; later ones are queued in
            ' _listAuftraegeRest.
            If _listAuftraegeAnzeige.Count < 100 Then
                _listAuftraegeAnzeige.Add(cAuftragAuswahl)
                flp.Controls.Add(cAuftragAuswahl)
                ' Target height is 600, capped at the working area height minus 200; if the screen
                ' query throws, 600 is kept.
                Dim desiredWindowHeight As Integer = 600
                Try
                    Dim visibleScreenHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height - 200
                    If (visibleScreenHeight < desiredWindowHeight) Then
                        desiredWindowHeight = visibleScreenHeight
                    End If
                Catch ex As Exception

                End Try

                ' The form grows by one control plus 40 while still below the target, so the last
                ' step can pass it.
                If Me.Height < desiredWindowHeight Then
                    Me.Height += cAuftragAuswahl.Height + 40
                End If
            Else
                _listAuftraegeRest.Add(cAuftragAuswahl)
                ' Alle does not yet hold this control, hence the +1: for the 101st job,
                ' Ceiling(101 / 100) = 2 pages; for the 150th, Ceiling(150 / 100) = 2.
                maxPages = Math.Ceiling((_listAuftraegeAlle.Count + 1) / 100)
                If _listAuftraegeRest.Count > 0 And Not btnLoadNext.Visible Then
                    btnLoadNext.Visible = True
                    lblPaging.Visible = True

                    ' The page counter starts at 1 only when the paging controls are first shown.
                    actualPage = 1
                End If
                lblPaging.Text = String.Format(_pagingLabelTemplate, actualPage, maxPages)

            End If

            _listAuftraegeAlle.Add(cAuftragAuswahl)

        End If

    End Sub

    Private Sub OkClick(sender As Object, e As EventArgs) Handles btnOk.Click

        Try
            Dim aborted = False
            lblError.Text = String.Empty

            ' Jobs are saved one by one, so jobs before and after a failing one are still saved; a
            ' failure only keeps the dialog open.
            For Each cAuftrag In _listAuftraegeAlle
                Try
                    If Not cAuftrag.Vertretungsplan Is Nothing AndAlso Not cAuftrag.Vertretungsplan.IsReadOnly Then
                        _log.Debug("Speichern der Einstellungen für ""{0}""", cAuftrag.Vertretungsplan.Name)

                        Dim active As Boolean = cAuftrag.chkActive.Checked
                        Dim unterordner As Boolean = cAuftrag.chkUnterordner.Checked
                        Dim autoupdate As Boolean = cAuftrag.chkAutoUpdate.Checked

                        ' An active job without a folder is saved as inactive instead of being
                        ' rejected.
                        If cAuftrag.chkActive.Checked And String.IsNullOrEmpty(cAuftrag.txtFolder.Text) Then
                            _log.Debug("Es wurde kein Verzeichnis angegeben, Sync Ordner wird automatisch deaktviert")
                            active = False
                        End If

                        Dim folder As String = cAuftrag.txtFolder.Text

                        ' And binds tighter than Or: save if inactive, or if active and the folder
                        ' exists or the existence check is turned off in settings.
                        If (IO.Directory.Exists(folder) Or Not My.Settings.CheckDirectoryExists) And active Or Not active Then

                            ' A field marked pink by an earlier failed attempt goes back to white
                            ' when its box is checked, else gray.
                            If cAuftrag.txtFolder.BackColor = Color.LightPink Then
                                If cAuftrag.chkActive.Checked Then
                                    cAuftrag.txtFolder.BackColor = Color.White
                                Else
                                    cAuftrag.txtFolder.BackColor = Color.Gray
                                End If
                            End If
                            _cSyncInfoManager.CreateOrLoadSyncFolderAndSave(cAuftrag.Vertretungsplan, active, unterordner, autoupdate, folder)
                        Else
                            aborted = True
                            cAuftrag.txtFolder.BackColor = Color.LightPink

                            ' lblError was cleared at the start, so only the first failing job
                            ' sets the message.
                            If lblError.Text = String.Empty Then
                                _log.Warn("Meldung wird Benutzer angezeigt: Bitte geben Sie einen Pfad an oder deaktivieren Sie diesen Export.")
                                lblError.Text = My.Resources.DialogOrdnerAuswahlFehlerText
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' A job whose settings could not be saved keeps the dialog open.
                    aborted = True
                    _log.Error(ex)
                End Try

            Next
            ' ClearSyncs runs before Close so the panel is emptied and the height reset.
            If Not aborted Then
                ClearSyncs()
                Close()

            End If
        Catch ex As Exception
            _log.Error("Fehler beim Speichern der Einstellungen")
            _log.Error(ex)
        End Try


    End Sub

    Private Sub btnLoadNext_Click(sender As Object, e As EventArgs) Handles btnLoadNext.Click

        ' The counter is changed before paging; PageSyncSettings does not touch it.
        actualPage += 1
        lblPaging.Text = String.Format(_pagingLabelTemplate, actualPage, maxPages)
        PageSyncSettings(PagingDirection.Forward)
    End Sub

    Private Sub btnLoadPrevious_Click(sender As Object, e As EventArgs) Handles btnLoadPrevious.Click

        actualPage -= 1
        lblPaging.Text = String.Format(_pagingLabelTemplate, actualPage, maxPages)
        PageSyncSettings(PagingDirection.Backward)
    End Sub

    ''' <summary>
    ''' Pages are moved as blocks: the shown page is pushed to the front of one list and up to 100
    ''' controls are taken from the front of the other.
    ''' </summary>
    Private Sub PageSyncSettings(pagingDirection As PagingDirection)
        Select Case pagingDirection
            Case PagingDirection.Forward

                ' Putting the shown page at the front of First lets Backward take it back first,
                ' in its original order.
                _listAuftraegeFirst.InsertRange(0, _listAuftraegeAnzeige)
                btnLoadPrevious.Visible = True
                btnLoadPrevious.Top = btnLoadNext.Top
                flp.Controls.Clear()
                _listAuftraegeAnzeige.Clear()
                Dim anzahl As Integer = 0
                ' With more than 100 queued, indices 0 to 99 take a full page; with exactly 100 or
                ' fewer, all are taken and Next is hidden, e.g. 100 queued gives anzahl 99 and no
                ' Next.
                If _listAuftraegeRest.Count > 100 Then
                    anzahl = 99
                Else
                    anzahl = _listAuftraegeRest.Count - 1
                    btnLoadNext.Visible = False
                End If


                For i As Integer = 0 To anzahl
                    flp.Controls.Add(_listAuftraegeRest(0))
                    _listAuftraegeAnzeige.Add(_listAuftraegeRest(0))
                    _listAuftraegeRest.RemoveAt(0)
                Next
            Case PagingDirection.Backward
                ' The shown page goes back to the front of Rest so a later Forward shows it again.
                _listAuftraegeRest.InsertRange(0, _listAuftraegeAnzeige)
                flp.Controls.Clear()
                _listAuftraegeAnzeige.Clear()
                Dim anzahl As Integer = 0
                ' With 100 or fewer earlier controls this is the first page, so Previous is
                ' hidden.
                If _listAuftraegeFirst.Count > 100 Then
                    anzahl = 99
                Else
                    anzahl = _listAuftraegeFirst.Count - 1
                    btnLoadPrevious.Visible = False
                End If

                If _listAuftraegeRest.Count > 0 Then
                    btnLoadNext.Visible = True
                End If

                For i As Integer = 0 To anzahl
                    flp.Controls.Add(_listAuftraegeFirst(0))
                    _listAuftraegeAnzeige.Add(_listAuftraegeFirst(0))
                    _listAuftraegeFirst.RemoveAt(0)
                Next
        End Select
    End Sub

    Public Enum PagingDirection
        Forward
        Backward
    End Enum
End Class
