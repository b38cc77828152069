Imports System.Threading
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Wartung.bnNETWartungsvertragsConverter
Imports ALVEDOR.Wartung.bnNETWartungsvertragsConverter.Manager

''' <summary>One test a job of JOBS.md, run the way the host and a user run them.</summary>
Public Class JobsTest
    ''' <summary>
    ''' A1 takes text key 5 and A2 takes key 6. The amounts 10.5 and 20 come back as position prices
    ''' after a conversion.
    ''' </summary>
    Private Const ZweiVertraege As String = "INSERT INTO WartVertraege (AnlagenNr, Nummer, Betrag, RechTextNr) VALUES ('A1', 'V1', 10.5, '5'), ('A2', 'V2', 20, '6')"
    Private Const ZweiTexte As String = "INSERT INTO Textbausteine (TextKey, Text) VALUES ('5', '{\rtf1\ansi Wartung laut Vertrag\par}'), ('6', 'Jahreswartung')"
    ''' <summary>
    ''' An order named AnlagenNr plus "~V~" already exists for A1, so A1 loads as a contract with
    ''' status 'erweitert'.
    ''' </summary>
    Private Const A1Erweitert As String = "INSERT INTO WartAuftraege (AuftragsNr, AnlagenNr, AngelegtMK) VALUES ('A1~V~', 'A1', 999)"

    Public Sub New()
        ' xUnit builds a new instance for each test, and the environment outlives it. Each test
        ' therefore starts in the non-SQL dialect unless it sets WARTUNG_SQL itself.
        Environment.SetEnvironmentVariable("WARTUNG_SQL", Nothing)
    End Sub

    <Fact>
    Sub StartAusDemHost()
        Datenbank.Neu(ZweiVertraege)
        Dim plugIn As New BnNETWartungsvertragsConverter
        Dim param As String = ""
        ' Both Init forms must succeed. Afterwards the shared start-up properties hold the values
        ' of the string form, compared as strings in one array.
        Assert.True(plugIn.Init("/host", "Anmeldung", True))
        Assert.True(plugIn.Init(New clsBnNETInit, param))
        Assert.Equal({"/host", "Anmeldung", "True"}, {clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten.ToString()})

        ' The log-on refuses, so the window closes during its Load. The show call must still
        ' return True and leave no visible converter window behind.
        Assert.True(UiThread.Ausfuehren(Function() plugIn.ShowWartungsvertragsConverter(True, param, New clsBnNETInit)))
        Assert.Empty(UiThread.Ausfuehren(Function() Application.OpenForms.OfType(Of UI.WartungsvertragsConverter).Where(Function(f) f.Visible).ToList()))
        plugIn.Dispose()
    End Sub

    <Fact>
    Sub SoftwareschutzSchliesstDasFensterImLoad()
        Datenbank.Neu(ZweiVertraege)
        ' This is a plain converter window, not a TestFenster, so its Load runs and meets the
        ' refused log-on. It is built on the UI thread that will own it.
        Dim fenster = UiThread.Ausfuehren(Function() New UI.WartungsvertragsConverter)
        ' Closing in Load makes ShowDialog return Cancel and leaves _Init Nothing. The count label
        ' keeps its "-", so nothing was loaded.
        Assert.Equal(DialogResult.Cancel, UiThread.Ausfuehren(Function() fenster.ShowDialog()))
        Assert.Null(fenster._Init)
        Assert.Equal("-", fenster.lblAnzahlVertraege.Text)
        ' Disposed on the UI thread, which created its handle.
        UiThread.Host.Invoke(Sub() fenster.Dispose())
    End Sub

    <Theory>
    <InlineData("1")>
    <InlineData(Nothing)>
    Sub LadenInBeidenDialekten(sql As String)
        ' "1" makes the connection report itself as SQL and Nothing makes it report as not SQL, so
        ' the loader runs in both dialects and must give the same rows.
        Environment.SetEnvironmentVariable("WARTUNG_SQL", sql)
        Datenbank.Neu(ZweiVertraege, ZweiTexte, A1Erweitert)

        Dim vertraege = New VertragsManager().Get().Result.ToList()
        ' Each contract carries its resolved invoice text, with RTF left as stored, and A1 carries
        ' its 'erweitert' flag. The amount is written with the invariant culture so that 10.5
        ' keeps its dot.
        Assert.Equal({"A1|V1|10.5|{\rtf1\ansi Wartung laut Vertrag\par}|True", "A2|V2|20|Jahreswartung|False"},
                     vertraege.Select(Function(v) $"{v.AnlagenNr}|{v.Nummer}|{v.Betrag.ToString(Globalization.CultureInfo.InvariantCulture)}|{v.RechText}|{v.VertragErweitert}"))

        ' No answers the first message box, the warning about A1's 'erweitert' status. Oeffnen
        ' returns once the count label has left "-".
        Dim fenster = TestFenster.Oeffnen(DialogResult.No)
        Assert.Equal("2", UiThread.Ausfuehren(Function() fenster.lblAnzahlVertraege.Text))
        Assert.True(fenster.Geschlossen())
    End Sub

    <Fact>
    Sub WarnungenUndZaehlerNachDemLaden()
        ' Adds a contract whose AnlagenNr has 13 characters. Only text key 5 exists, so A2's key 6
        ' resolves to no text.
        Datenbank.Neu(ZweiVertraege, A1Erweitert, "INSERT INTO WartVertraege (AnlagenNr, Nummer, Betrag, RechTextNr) VALUES ('ABCDEFGHIJKLM', 'V3', 1, '5')", "INSERT INTO Textbausteine (TextKey, Text) VALUES ('5', 'Text')")

        ' Yes answers the 'erweitert' warning and, as checked below, sets the option to delete
        ' existing extended orders.
        Dim fenster = TestFenster.Oeffnen(DialogResult.Yes)
        Assert.StartsWith("Achtung es wurden 1 Verträge gefunden, die bereits den Status 'erweitert' haben", fenster.Meldungen(0))
        ' The too-long AnlagenNr warning is the third message. The labels show one extended
        ' contract and one without text (A2), and the start button ends disabled.
        Assert.StartsWith("Achtung es wurden 1 Verträge gefunden, deren AnlagenNr länger als 12 Stellen ist", fenster.Meldungen(2))
        Assert.True(fenster.Config.DeleteBestehendeErweiterteVertraege)
        Assert.Equal({"1", "1", "False"}, UiThread.Ausfuehren(Function() {fenster.lblAnzahlVertraegeMitStatusErweitert.Text, fenster.lblAnzahlVertraegeOhneRechnungstext.Text, fenster.btnKonvertierungStarten.Enabled.ToString()}))
        Assert.True(fenster.Geschlossen())
    End Sub

    <Fact>
    Sub PositionstextVerlangtKurztext1()
        Datenbank.Neu(ZweiVertraege, ZweiTexte)
        ' No answers are queued, so any message box gets OK.
        Dim fenster = TestFenster.Oeffnen()

        ' The short text boxes stay read-only until position text is ticked.
        Assert.True(UiThread.Ausfuehren(Function() fenster.tbKurztext1.ReadOnly))
        ' Ankreuzen returns True so that it can run as the Func that UiThread.Ausfuehren takes.
        UiThread.Ausfuehren(Function() Ankreuzen(fenster, fenster.cbPositionstext))
        Assert.False(UiThread.Ausfuehren(Function() fenster.tbKurztext1.ReadOnly Or fenster.tbKurztext2.ReadOnly))
        Assert.True(fenster.Config.UsePositionstext)

        ' With Kurztext1 empty the settings are invalid. Starting therefore yields a single
        ' message and writes no order.
        fenster.Klicken(fenster.btnKonvertierungStarten)
        fenster.WarteBis(Function() fenster.Meldungen.Count = 1)
        Assert.Equal("Fehlerfall", fenster.Meldungen.Single())
        Assert.True(fenster.Geschlossen())
        Assert.Equal(0L, Datenbank.Wert("SELECT count(*) FROM WartAuftraege"))
    End Sub

    <Fact>
    Sub KostenartWaehlen()
        Datenbank.Neu(ZweiVertraege, ZweiTexte)
        ' "17" is typed into the cost type input dialog and confirmed with OK, then shows in the
        ' text box and the settings.
        Dim fenster = TestFenster.Oeffnen("17")

        fenster.Klicken(fenster.btnEditKostenart)
        fenster.WarteBis(Function() fenster.tbKostenart.Text = "17")
        Assert.Equal("17", fenster.Config.Kostenart)
        Assert.True(fenster.Geschlossen())
    End Sub

    <Fact>
    Sub ZahlungskonditionWaehlenNurMitHaken()
        Datenbank.Neu(ZweiVertraege, ZweiTexte)
        Dim fenster = TestFenster.Oeffnen("7")

        ' Without the tick, the button opens no dialog. The sleep gives a dialog time to appear
        ' before WarteBis, which would otherwise pass at once; no message may be recorded.
        fenster.Klicken(fenster.btnEditZahlungsKonditionen)
        Thread.Sleep(500)
        fenster.WarteBis(Function() True)
        Assert.Empty(fenster.Meldungen)

        UiThread.Ausfuehren(Function() Ankreuzen(fenster, fenster.cbZahlungskonditionsnummer))
        fenster.Klicken(fenster.btnEditZahlungsKonditionen)
        fenster.WarteBis(Function() fenster.txtKonditionsnummer.Text = "7")
        ' The only dialog seen is the input dialog titled Zahlungskondition. Its "7" is parsed,
        ' reported back, shown and stored as 7 in the settings.
        Assert.Equal({"Zahlungskondition"}, fenster.Meldungen)
        Assert.Equal(7, fenster.Config.Zahlungskonditionsnummer)
        Assert.True(fenster.Geschlossen())
    End Sub

    <Fact>
    Sub KonvertierenNachDatensicherung()
        Datenbank.Neu(ZweiVertraege, ZweiTexte)
        Dim fenster = TestFenster.Oeffnen("7")
        ' And, not AndAlso, so both boxes get ticked.
        UiThread.Ausfuehren(Function() Ankreuzen(fenster, fenster.cbRechnungstext) And Ankreuzen(fenster, fenster.cbZahlungskonditionsnummer))
        fenster.Klicken(fenster.btnEditZahlungsKonditionen)
        fenster.WarteBis(Function() fenster.txtKonditionsnummer.Text = "7")

        ' Yes is queued after the "7" has been used, so it answers the backup question that
        ' starting raises.
        fenster.Antworten.Enqueue(DialogResult.Yes)
        fenster.Klicken(fenster.btnKonvertierungStarten)
        ' The start button is disabled once the conversion has finished.
        fenster.WarteBis(Function() Not fenster.btnKonvertierungStarten.Enabled)
        Assert.Equal("Die Datenbank wurde erfolgreich auf die Version 7.8.8 konvertiert.", fenster.Meldungen.Last())
        ' After a conversion the options stay locked.
        Assert.False(UiThread.Ausfuehren(Function() fenster.cbRechnungstext.Enabled Or fenster.btnEditKostenart.Enabled))
        Assert.True(fenster.Geschlossen())

        ' Each order is named AnlagenNr plus "~V~" and marked AngelegtMK 999.
        Assert.Equal("A1~V~:A1:999,A2~V~:A2:999", Datenbank.Wert("SELECT group_concat(AuftragsNr || ':' || AnlagenNr || ':' || AngelegtMK) FROM WartAuftraege"))
        ' A position key is the order number, here "A1~V~" followed by 10 spaces, plus the PosNr.
        ' The 000a row (B) holds the invoice text as plain text, so the RTF of key 5 becomes
        ' "Wartung laut Vertrag". The 001 row (P) holds the flat-rate text, cost type 90 and the
        ' contract amount as price.
        Assert.Equal("A1~V~          000a:B:Wartung laut Vertrag,A1~V~          001:P:Vertragspauschale gemäß Vertrag:90:10.5,A2~V~          000a:B:Jahreswartung,A2~V~          001:P:Vertragspauschale gemäß Vertrag:90:20.0",
                     Datenbank.Wert("SELECT group_concat(PosKey || ':' || PosSaKz || ':' || trim(ifnull(PosLText255, PosText1 || ':' || PosKoArt || ':' || PosGP), char(10))) FROM WartAuftragPos"))
        ' The chosen condition 7 is written to both contracts.
        Assert.Equal("7,7", Datenbank.Wert("SELECT group_concat(Kondition) FROM WartVertraege"))
    End Sub

    <Fact>
    Sub OhneDatensicherungWirdNichtsGeschrieben()
        Datenbank.Neu(ZweiVertraege, ZweiTexte)
        ' No answers the backup question.
        Dim fenster = TestFenster.Oeffnen(DialogResult.No)

        fenster.Klicken(fenster.btnKonvertierungStarten)
        fenster.WarteBis(Function() fenster.Meldungen.Count = 2)
        ' The sleep leaves a running conversion time to write, so the counts below mean something.
        Thread.Sleep(500)
        Assert.Equal("Es wurde keine Datensicherung erstellt. Ein Abbruch der Konvertierung kann zu Datenverlust führen. Die Konvertierung wird fortgeführt.", fenster.Meldungen.Last())
        Assert.True(fenster.Geschlossen())
        ' Wert returns Objects holding Longs, and their sum must be 0: neither orders nor
        ' positions were written.
        Assert.Equal(0L, Datenbank.Wert("SELECT count(*) FROM WartAuftraege") + Datenbank.Wert("SELECT count(*) FROM WartAuftragPos"))
    End Sub

    <Fact>
    Sub SchliessenKnopf()
        Datenbank.Neu(ZweiVertraege, ZweiTexte)
        Dim fenster = TestFenster.Oeffnen()

        fenster.Klicken(fenster.btnSchließen)
        ' The close button must have closed the window within Geschlossen's ten seconds.
        Assert.True(fenster.Geschlossen())
    End Sub

    ''' <summary>Checks the box the way a user does: into it, tick, and on to the next input, which validates it.</summary>
    Private Shared Function Ankreuzen(fenster As TestFenster, box As CheckBox) As Boolean
        ' Focus comes first, so that moving focus away afterwards runs the box's validation, as it
        ' would for a user.
        box.Focus()
        box.Checked = True
        ' Leaving the box validates it, which carries the tick into the settings.
        fenster.tbKostenart.Focus()
        Return True
    End Function
End Class
