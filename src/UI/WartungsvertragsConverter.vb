' Hosts the window that prepares and starts a conversion of maintenance contracts. Load runs the
' logon, and Shown then awaits the contract list from VertragsManager, binds the option controls
' and the error provider to a single ConverterConfig, and runs checks that may warn, change
' options, disable the start button or close the form. The start button checks the config for
' errors and asks about a data backup before it hands config and contracts to the manager. The
' manager's progress and completion events drive the status-bar progress and disable the controls
' at the end.
Imports ALVEDOR.Wartung.bnNETWartungsvertragsConverter.Manager
Imports ALVEDOR.Wartung.bnNETWartungsvertragsConverter.Data
Imports System.ComponentModel
Imports ALVEDOR.Common.bnNETCommon
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.Controls
Namespace UI
Public Class WartungsvertragsConverter : Inherits bnNETForm.clsBnNETForm
    ''' <summary>
    ''' One ConverterConfig instance is shared by the control bindings, the error provider and the
    ''' click and dialog handlers, and it is passed whole to KonvertiereVertragsdaten.
    ''' </summary>
    Private _config As New ConverterConfig
    ''' <summary>
    ''' WithEvents is needed for the Handles clauses on KonvertierungsFortschritt and
    ''' KonvertierungErfolgreichAbgeschlossen further down.
    ''' </summary>
    Private WithEvents _vertragsManager As New VertragsManager
    Private WithEvents _bndWartVertraege As New BindingSource
    Private WithEvents _bndConfig As New BindingSource
    ''' <summary>
    ''' Holds the result of the logon in Load, and is passed on to the Kostenart selection and to
    ''' zk.Init.
    ''' </summary>
    Public Property _Init As New clsBnNETInit
    ''' <summary>
    ''' Set only by the Cancel answer in ShowWarnmeldungVertragErweitert, so that Shown can stop
    ''' after its first check.
    ''' </summary>
    Private _abgebrochen As Boolean
    ''' <summary>
    ''' Asks the manager how many contracts already have the extended status. With zero it returns
    ''' and leaves both the label and the config flag unchanged.
    ''' </summary>
    Private Sub ShowWarnmeldungVertragErweitert(dataSource As List(Of Wartungsvertrag))
        Dim anzahlVertraegeErweitert As Integer = _vertragsManager.GetAnzahlErweiterteVertraege(dataSource)
        If Not anzahlVertraegeErweitert > 0 Then
            Return
        End If

        lblAnzahlVertraegeMitStatusErweitert.Text = anzahlVertraegeErweitert.ToString()

        Dim warningMsg = String.Format("Achtung es wurden {0} Verträge gefunden, die bereits den Status 'erweitert' haben!! {1}Vorhandene Verträge mit Status erweitert löschen und neu konvertieren?", anzahlVertraegeErweitert, vbCrLf)
        ' The default is No, so pressing Enter keeps existing extended contracts and ignores them.
        ' Cancel closes the form and ends the loading.
        Select Case MessageBox.Show(warningMsg, My.Resources.Resources.Title_Achtung, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
            Case Windows.Forms.DialogResult.Yes
                MessageBox.Show(My.Resources.Resources.Text_VorhandeneErweiterteVertraegeWerdenGeloescht, My.Resources.Resources.Title_Achtung, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The flag goes to the conversion inside _config when the start button is used.
                _config.DeleteBestehendeErweiterteVertraege = True
            Case Windows.Forms.DialogResult.No
                MessageBox.Show(My.Resources.Resources.Text_VorhandeneVertraegeMitStatusErweitertWerdenNichtBeachtet, My.Resources.Resources.Title_Achtung, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                _config.DeleteBestehendeErweiterteVertraege = False
            Case Windows.Forms.DialogResult.Cancel
                ' Close does not stop the running Shown handler, so this flag is what makes it
                ' return before the next checks.
                _abgebrochen = True
                Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' If any contract's AnlagenNr is too long, the start button is disabled.
    ''' ToggleEnabledControlls is only ever called with False in this form, so nothing here turns
    ''' the button back on.
    ''' </summary>
    Private Sub ShowWarnmeldungAnlagennummerZuLang(dataSource As List(Of Wartungsvertrag))
        Dim anzahlVertraegeMitZuLangerAnlagenNr As Integer = _vertragsManager.GetAnzahlVertraegeMitZuLangerAnlagenNr(dataSource)
        If Not anzahlVertraegeMitZuLangerAnlagenNr > 0 Then
            Return
        End If
        Dim warningMsg = String.Format("Achtung es wurden {0} Verträge gefunden, deren AnlagenNr länger als 12 Stellen ist. Dies verhindert die Konvertierung der Verträge in den Status 'erweitert'. {1}Bitte kontaktieren Sie den Support um das Problem zu beheben.", anzahlVertraegeMitZuLangerAnlagenNr, vbCrLf)
        MessageBox.Show(warningMsg, My.Resources.Resources.Title_Achtung, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        btnKonvertierungStarten.Enabled = False
    End Sub
    ''' <summary>
    ''' Kostenart and Konditionsnummer stay read-only because they are filled only through the
    ''' selection dialogs. The Kurztext fields follow the same rule as
    ''' cbPositionstext_CheckedChanged, applied here to the checkbox state at construction time.
    ''' </summary>
    Private Sub SetUiDefaults()
        txtKonditionsnummer.ReadOnly = True
        txtKonditionsnummer.BackColor = Me.BackColor
        tbKostenart.ReadOnly = True
        tbKostenart.BackColor = Me.BackColor
        If cbPositionstext.Checked Then
            tbKurztext1.ReadOnly = False
            tbKurztext1.BackColor = Color.White
            tbKurztext2.ReadOnly = False
            tbKurztext2.BackColor = Color.White
        Else
            tbKurztext1.ReadOnly = True
            tbKurztext1.BackColor = Me.BackColor
            tbKurztext2.ReadOnly = True
            tbKurztext2.BackColor = Me.BackColor
        End If
    End Sub
    ''' <summary>
    ''' Has three cases: if the bar is already started, only the value changes and the text stays
    ''' the same; otherwise spinn starts the bar with max 100, text and value; False stops it and
    ''' clears the text. For example, after loading stops the bar, the first conversion progress
    ''' call starts it again with "konvertiere... ".
    ''' </summary>
    Private Sub DoSpinning(spinn As Boolean, Optional progressText As String = "", Optional prozent As Integer = 0)  'Sanduhr einschalten
        If spinn AndAlso Me.bnStatusProgress = bnNETForm.clsBnNETForm.enuStatusProgress.start Then
            Me.bnStatusProgressBarValue = prozent
        ElseIf spinn Then                                             'Sanduhr einschalten
            Me.bnStatusProgressBarMax = 100
            Me.bnStatusProgress = bnNETForm.clsBnNETForm.enuStatusProgress.start
            Me.bnStatusProgressText = progressText
            Me.bnStatusProgressBarValue = prozent
        Else                                                        'Sanduhr ausschalten
            Me.bnStatusProgress = bnNETForm.clsBnNETForm.enuStatusProgress.stopp
            Me.bnStatusProgressText = ""
        End If
    End Sub
    ''' <summary>
    ''' Binds straight to _config through _bndConfig.DataSource. Shown must therefore assign that
    ''' DataSource before calling this.
    ''' </summary>
    Private Sub SetDatabindingsForControls()
        cbRechnungstext.DataBindings.Add(New Binding("Checked", _bndConfig.DataSource, "UseRechnungstext"))
        cbZahlungskonditionsnummer.DataBindings.Add(New Binding("Checked", _bndConfig.DataSource, "UseZahlungskonditionsnummer"))
        cbPositionstext.DataBindings.Add(New Binding("Checked", _bndConfig.DataSource, "UsePositionstext"))
        tbKostenart.DataBindings.Add(New Binding("Text", _bndConfig.DataSource, "Kostenart"))
        txtKonditionsnummer.DataBindings.Add(New Binding("Text", _bndConfig.DataSource, "Zahlungskonditionsnummer"))
        tbKurztext1.DataBindings.Add(New Binding("Text", _bndConfig.DataSource, "Kurztext1"))
        tbKurztext2.DataBindings.Add(New Binding("Text", _bndConfig.DataSource, "Kurztext2"))
        ' The label shows a count that Shown computes only after these bindings exist.
        lblAnzahlVertraegeOhneRechnungstext.DataBindings.Add(New Binding("Text", _bndConfig.DataSource, "AnzahlVertraegeOhneRechnungstext"))
    End Sub
#Region "Form Initialization"
    Public Sub New()
        InitializeComponent()
        SetUiDefaults()
    End Sub
    Private Sub WartungsvertragsConverter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The Using block disposes the logon object once LogOn has returned its result.
        Using logOn As New ALVEDOR.Common.Softwareschutz.bnNETLogOn.V2.clsLogOn
            _Init = logOn.LogOn()
        End Using
        ' Anmeldung ok?
        If _Init Is Nothing Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Await keeps the form responsive while the contracts load, and the code after it continues on
    ''' the UI thread. The order of the steps matters: data, config source, bindings, and then the
    ''' checks that may change _config or close the form.
    ''' </summary>
    Private Async Sub WartungsvertragsConverter_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        DoSpinning(True, "Lade Wartungsverträge", 0)

        _bndWartVertraege.DataSource = Await _vertragsManager.Get()

        _bndConfig.DataSource = _config

        ' The error provider shows per-property errors from _config next to the bound controls;
        ' _config.Error is checked again before the conversion starts.
        errorProvider.DataSource = _config

        ' This count is also what the progress handler compares against to detect the end of the
        ' conversion.
        lblAnzahlVertraege.Text = _bndWartVertraege.Count.ToString()

        SetDatabindingsForControls()

        ' The status bar is stopped before the modal warnings appear.
        DoSpinning(False)

        ' Auswertungen
        ShowWarnmeldungVertragErweitert(_bndWartVertraege.DataSource)
        If _abgebrochen Then Return
        ShowWarnmeldungAnlagennummerZuLang(_bndWartVertraege.DataSource)
        ' The count is written into _config so that the bound label can show it.
        _config.AnzahlVertraegeOhneRechnungstext = _vertragsManager.GetAnzahlVertraegeOhneRechnungstext(_bndWartVertraege.DataSource)
        ' Mono's binding does not follow PropertyChanged, so the label reads the count anew.
        lblAnzahlVertraegeOhneRechnungstext.DataBindings("Text").ReadValue()

    End Sub
#End Region

#Region "Click-Handler"
    Private Sub btnSchließen_Click(sender As Object, e As EventArgs) Handles btnSchließen.Click
        Me.Close()
    End Sub
    Private Sub btnEditKostenart_Click(sender As Object, e As EventArgs) Handles btnEditKostenart.Click
        Using kostenartenAuswahl As New ClsKostenArtenAuswahl
            kostenartenAuswahl.Init(_Init)
            ' Both the config and the bound text box are set, so the text box shows the choice
            ' even without the binding pushing it.
            Me._config.Kostenart = kostenartenAuswahl.KostenArtenAuswahl("", False)
            Me.tbKostenart.Text = _config.Kostenart.ToString()
        End Using
    End Sub
    Private Sub cbZahlungskonditionsnummer_CheckedChanged(sender As Object, e As EventArgs) Handles cbZahlungskonditionsnummer.CheckedChanged
        If cbZahlungskonditionsnummer.Checked Then

        Else

        End If
    End Sub
    ''' <summary>
    ''' Repeats the Kurztext part of SetUiDefaults whenever the checkbox changes.
    ''' </summary>
    Private Sub cbPositionstext_CheckedChanged(sender As Object, e As EventArgs) Handles cbPositionstext.CheckedChanged
        If cbPositionstext.Checked Then
            tbKurztext1.ReadOnly = False
            tbKurztext1.BackColor = Color.White
            tbKurztext2.ReadOnly = False
            tbKurztext2.BackColor = Color.White
        Else
            tbKurztext1.ReadOnly = True
            tbKurztext1.BackColor = Me.BackColor
            tbKurztext2.ReadOnly = True
            tbKurztext2.BackColor = Me.BackColor
        End If
    End Sub
    Private Sub btnKonvertierungStarten_Click(sender As Object, e As EventArgs) Handles btnKonvertierungStarten.Click
        ' Any non-empty Error text from the config blocks the start; an empty or Nothing value
        ' lets it through.
        If Not String.IsNullOrEmpty(_config.Error) Then
            MessageBox.Show(My.Resources.Resources.Text_Fehlerfall, My.Resources.Resources.Title_FehlerFestgestellt, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' Only Yes runs the conversion; No shows a notice and does nothing else.
        If MessageBox.Show(My.Resources.Resources.Abfrage_Datensicherung, My.Resources.Resources.Title_AchtungPruefungDatensicherung, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            ' The call is not awaited here, and progress and the end of the run arrive through the
            ' manager's events.
            _vertragsManager.KonvertiereVertragsdaten(_config, _bndWartVertraege.DataSource)
        Else
            MessageBox.Show(My.Resources.Resources.Text_KonvertierungOhneDatensicherung, My.Resources.Resources.Title_KeineDatensicherung, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Progress stops the bar when fortschritt reaches either the number of loaded contracts or
    ''' max; otherwise fortschritt goes straight into the bar value, whose max DoSpinning sets to
    ''' 100. For example, with 250 contracts and max 250, fortschritt 250 stops the bar.
    ''' </summary>
    Private Sub _vertragsManager_KonvertierungsFortschritt(fortschritt As Integer, max As Integer, vertraegeBearbeitet As Integer) Handles _vertragsManager.KonvertierungsFortschritt
        Dim konvertierungsFinished As Boolean = fortschritt = _bndWartVertraege.Count
        If konvertierungsFinished Then
            Me.DoSpinning(False)
        ElseIf fortschritt = max Then
            Me.DoSpinning(False)
        Else
            Me.DoSpinning(True, "konvertiere... ", fortschritt)
        End If
    End Sub
    Private Sub _vertragsManager_KonvertierungErfolgreichAbgeschlossen(ByVal anzahlVertraegeBearbeitet As Integer) Handles _vertragsManager.KonvertierungErfolgreichAbgeschlossen
        DoSpinning(False)
        ' Disabling the controls after success keeps the same options from being started again in
        ' this window.
        ToggleEnabledControlls(False)
        MessageBox.Show(My.Resources.Resources.Text_KonvertierungErfolgreichAbgeschlossen)
    End Sub
    Private Sub ToggleEnabledControlls(state As Boolean)
        btnKonvertierungStarten.Enabled = state
        cbZahlungskonditionsnummer.Enabled = state
        cbPositionstext.Enabled = state
        cbRechnungstext.Enabled = state
        cbPositionstext.Enabled = state
        tbKurztext1.Enabled = state
        tbKurztext2.Enabled = state
        tbKostenart.Enabled = state
        btnEditKostenart.Enabled = state
        btnEditZahlungsKonditionen.Enabled = state
    End Sub
#End Region
#Region "Klassenvariablen"
    ''' <summary>
    ''' WithEvents lets zk_KonditionsNrChanged receive the number chosen in the conditions dialog.
    ''' </summary>
    Private WithEvents zk As New clsZahlungsKonditionen
#End Region
    Private Sub btnEditZahlungsKonditionen_Click(sender As Object, e As EventArgs) Handles btnEditZahlungsKonditionen.Click
        ' Conditions can be edited only while the Zahlungskonditionsnummer option is checked.
        If Not Me.cbZahlungskonditionsnummer.Checked Then
            Return
        End If

        zk.Init(_Init)

        Dim nKonditionsNr As Integer

        ' Text such as "17" opens conditions 17, while empty or non-numeric text fails TryParse.
        If Integer.TryParse(txtKonditionsnummer.Text, nKonditionsNr) Then
            zk.ShowKonditionen(nKonditionsNr)
        Else
            zk.ShowKonditionen(0)   ' Eine Neuanlage von Zahlungskonditionen ist möglich
        End If

        zk.Dispose()
    End Sub
    ''' <summary>
    ''' Writes the chosen number into both the read-only text box and the config, because the text
    ''' box cannot be edited by the user.
    ''' </summary>
    Private Sub zk_KonditionsNrChanged(nKonditionsNr As Integer) Handles zk.KonditionsNrChanged
        txtKonditionsnummer.Text = nKonditionsNr
        _config.Zahlungskonditionsnummer = nKonditionsNr
    End Sub


End Class
End Namespace
