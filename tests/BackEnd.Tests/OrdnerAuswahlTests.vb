Imports System.Drawing
Imports System.Globalization
Imports BELTELIO.SyncService.BomManagement

''' <summary> The folder dialog; needs a display (xvfb-run). </summary>
Public Class OrdnerAuswahlTests
    Implements IDisposable

    ''' <summary>
    ''' The manager works on a fresh temporary folder of its own, and the form gets this same
    ''' manager, so anything the dialog saves can be read back through _cManager.
    ''' </summary>
    Private ReadOnly _cManager As New SyncInfoManager(NeuerOrdner())
    ''' <summary>
    ''' The form is built with the de-DE culture, and Dispose releases it after each test, because
    ''' xUnit creates a new instance of this class for every test.
    ''' </summary>
    Private ReadOnly _frm As New frmOrdnerAuswahl(_cManager, New CultureInfo("de-DE"))

    Public Sub Dispose() Implements IDisposable.Dispose
        _frm.Dispose()
    End Sub

    ''' <summary>
    ''' The rows come from the flow panel's controls in display order; Cast throws if the panel ever
    ''' holds a control that is not an OrdnerAuswahl.
    ''' </summary>
    Private Function Zeilen() As List(Of OrdnerAuswahl)
        Return _frm.flp.Controls.Cast(Of OrdnerAuswahl)().ToList()
    End Function

    <Fact>
    Public Sub ZeigtJedenJobMitSeinerGespeichertenWahl()
        Dim sOrdner As String = NeuerOrdner()
        Dim cGespeichert As SyncJob = NeuerJob()
        ' Only the first job gets a saved folder, and the three flags saved here are expected back
        ' in the row as chkActive, chkUnterordner and chkAutoUpdate: False, True, False.
        _cManager.CreateOrLoadSyncFolderAndSave(cGespeichert, False, True, False, sOrdner)
        Dim cUnterordner As SyncJob = NeuerJob()
        cUnterordner.SubFolder = True
        Dim cNurLesen As SyncJob = NeuerJob()
        cNurLesen.IsReadOnly = True
        For Each cJob As SyncJob In {cGespeichert, cUnterordner, cNurLesen}
            _frm.AddSync(cJob)
        Next

        ' The rows appear in the order in which AddSync was called.
        Dim lstZeilen As List(Of OrdnerAuswahl) = Zeilen()
        Assert.Equal(sOrdner, lstZeilen(0).txtFolder.Text)
        Assert.Equal({False, True, False}, {lstZeilen(0).chkActive.Checked, lstZeilen(0).chkUnterordner.Checked, lstZeilen(0).chkAutoUpdate.Checked})
        ' A job with no saved folder but with SubFolder set shows as active with its subfolder box
        ' ticked, and that box is disabled.
        Assert.True(lstZeilen(1).chkActive.Checked AndAlso lstZeilen(1).chkUnterordner.Checked)
        Assert.False(lstZeilen(1).chkUnterordner.Enabled)
        ' A read-only job disables its whole row, but the row still shows the job's name, which is
        ' NeuerJob's default "Vertretungsplan".
        Assert.False(lstZeilen(2).Enabled)
        Assert.Equal("Vertretungsplan", lstZeilen(2).lblExportName.Text)
    End Sub

    <Fact>
    Public Sub BlaettertInSeitenZuHundertZeilen()
        ' 101 jobs is one more than a page of 100, so the second page holds exactly one row.
        Dim lstJobs As List(Of SyncJob) = Enumerable.Range(1, 101).Select(Function(i) NeuerJob("Export " & i)).ToList()
        lstJobs.ForEach(AddressOf _frm.AddSync)
        ' The form is shown first because a control on a form that is not shown reports Visible as
        ' False, which would spoil the button checks.
        _frm.Show()

        Assert.Equal(100, Zeilen().Count)
        Assert.Equal("Seite: 1 / 2", _frm.lblPaging.Text)
        Assert.True(_frm.btnLoadNext.Visible)

        ' Page 2 holds only "Export 101"; Next is hidden, and Previous is shown at the same Top as
        ' Next.
        _frm.btnLoadNext.PerformClick()
        Assert.Equal("Export 101", Assert.Single(Zeilen()).lblExportName.Text)
        Assert.False(_frm.btnLoadNext.Visible)
        Assert.True(_frm.btnLoadPrevious.Visible)
        Assert.Equal(_frm.btnLoadNext.Top, _frm.btnLoadPrevious.Top)

        ' Going back reloads the first 100 rows from "Export 1" and hides Previous again.
        _frm.btnLoadPrevious.PerformClick()
        Assert.Equal(100, Zeilen().Count)
        Assert.Equal("Export 1", Zeilen()(0).lblExportName.Text)
        Assert.False(_frm.btnLoadPrevious.Visible)
    End Sub

    <Fact>
    Public Sub OkBehaeltDenDialogBeiFehlendemOrdner_SpeichertDieGueltigen()
        Dim cFehlt As SyncJob = NeuerJob("Fehlt")
        Dim cGut As SyncJob = NeuerJob("Gut")
        Dim cLeer As SyncJob = NeuerJob("Leer")
        For Each cJob As SyncJob In {cFehlt, cGut, cLeer}
            _frm.AddSync(cJob)
        Next
        Dim sOrdner As String = NeuerOrdner()
        ' Row 0 points to a folder that does not exist, row 1 to an existing folder, and row 2
        ' keeps no path.
        Zeilen()(0).txtFolder.Text = Path.Combine(sOrdner, "fehlt")
        Zeilen()(1).txtFolder.Text = sOrdner
        _frm.Show()

        ' The first OK must mark the missing path pink, show the error text and keep the dialog
        ' open, yet it already saves row 1 as active and row 2 as inactive, while row 0 gets no
        ' saved folder at all.
        _frm.btnOk.PerformClick()
        Assert.Equal(Color.LightPink, Zeilen()(0).txtFolder.BackColor)
        Assert.Equal(BELTELIO.SyncService.My.Resources.DialogOrdnerAuswahlFehlerText, _frm.lblError.Text)
        Assert.True(_frm.Visible)
        Assert.Null(_cManager.LoadSyncFolder(cFehlt))
        Assert.True(_cManager.LoadSyncFolder(cGut).Active)
        Assert.False(_cManager.LoadSyncFolder(cLeer).Active)

        ' Once the path is corrected, a second OK closes the dialog and saves row 0 with that
        ' path.
        Zeilen()(0).txtFolder.Text = sOrdner
        _frm.btnOk.PerformClick()
        Assert.False(_frm.Visible)
        Assert.Equal(sOrdner, _cManager.LoadSyncFolder(cFehlt).LocalFolderPath)
    End Sub
End Class
