Imports System.Collections.Concurrent
Imports System.Threading
Imports ALVEDOR.Wartung.bnNETWartungsvertragsConverter.Data
Imports ALVEDOR.Wartung.bnNETWartungsvertragsConverter.Manager

''' <summary>The rules and error paths that the jobs rest on.</summary>
Public Class RegelnTest
    Public Sub New()
        ' Mono's Windows Forms starts on the tests' UI thread, before a conversion makes its RichTextBox elsewhere.
        UiThread.Host.CreateControl()
    End Sub

    <Fact>
    Sub KostenartLeerUngueltigOderKeineZahl()
        ' The settings answer per property name through their indexer, with "" for valid and
        ' otherwise the message. A fresh object is valid.
        Dim config As New ConverterConfig
        Assert.True(config.Valid)
        ' Cost types 0 and 99 are accepted and 100 is not. An empty value counts as not chosen,
        ' which makes Valid false.
        config.Kostenart = "0"
        Assert.Equal("", config("Kostenart"))
        config.Kostenart = "99"
        Assert.Equal("", config("Kostenart"))
        config.Kostenart = "100"
        Assert.Equal("Kostenart ist nicht gültig", config("Kostenart"))
        config.Kostenart = ""
        Assert.Equal("Kostenart wurde nicht gewählt!", config("Kostenart"))
        Assert.False(config.Valid)

        ' Console.Error is swapped for a StringWriter to catch what the error log writes. It is
        ' restored in Finally so that later tests write to the real stream.
        Dim log As New IO.StringWriter
        Dim fehlerAusgabe = Console.Error
        Console.SetError(log)
        Try
            ' A value that is no number does not just fail the check: the check logs its error.
            config.Kostenart = "abc"
            config("Kostenart").ToString()
        Finally
            Console.SetError(fehlerAusgabe)
        End Try
        Assert.Contains("Fehler beim Überprüfen der Kostenart", log.ToString())
    End Sub

    <Fact>
    Sub ZahlungskonditionNurMitHakenUndMitGrenzen()
        ' 100 is out of range but gives no error while the condition is not used.
        Dim config As New ConverterConfig With {.Zahlungskonditionsnummer = 100}
        Assert.Equal("", config("Zahlungskonditionsnummer"))
        config.UseZahlungskonditionsnummer = True
        Assert.Equal("Zahlungskondition ist nicht gültig", config("Zahlungskonditionsnummer"))
        ' With the tick set, 100 and -1 fail while 0 and 99 pass.
        config.Zahlungskonditionsnummer = -1
        Assert.Equal("Zahlungskondition ist nicht gültig", config("Zahlungskonditionsnummer"))
        config.Zahlungskonditionsnummer = 0
        Assert.Equal("", config("Zahlungskonditionsnummer"))
        config.Zahlungskonditionsnummer = 99
        Assert.True(config.Valid)
    End Sub

    <Fact>
    Sub KurztexteNurMitPositionstext()
        ' A 41-character Kurztext2 is ignored until position text is used.
        Dim config As New ConverterConfig With {.Kurztext2 = New String("x"c, 41)}
        Assert.True(config.Valid)

        config.UsePositionstext = True
        ' Error joins every message, each ending in a line break. The Replace calls turn lone LF
        ' and CR plus CRLF into CRLF, so the text compares the same under either newline style.
        Assert.Equal("Kurztext 1 darf nicht leer sein, wenn mit Positionstext gearbeitet wird!" & vbCrLf &
                     "Kurztext 2 darf maximal aus 40 Zeichen bestehen!" & vbCrLf, config.Error.Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
        Assert.False(config.Valid)

        ' 40 characters is the limit for both short texts: 41 fails and 40 passes.
        config.Kurztext1 = New String("x"c, 41)
        Assert.Equal("Kurztext 1 darf maximal aus 40 Zeichen bestehen!", config("Kurztext1"))
        config.Kurztext1 = New String("x"c, 40)
        config.Kurztext2 = New String("x"c, 40)
        Assert.True(config.Valid)
    End Sub

    <Fact>
    Sub VertraegeOhneRechnungstextNurMitRechnungstextEinFehler()
        ' Contracts without invoice text count as an error only when invoice text is used and
        ' their count is above 0.
        Dim config As New ConverterConfig With {.AnzahlVertraegeOhneRechnungstext = 1}
        Assert.True(config.Valid)
        config.UseRechnungstext = True
        Assert.StartsWith("Es wurden leere Vertragstexte festgestellt.", config.Error)
        Assert.False(config.Valid)
        config.AnzahlVertraegeOhneRechnungstext = 0
        Assert.True(config.Valid)
    End Sub

    <Fact>
    Sub ZaehlerDerGeladenenVertraege()
        ' 12 characters pass and 13 are too long. Nothing and "" both count as no invoice text,
        ' and one contract is extended, giving the counts 1, 2 and 1.
        Dim vertraege As New List(Of Wartungsvertrag) From {
            New Wartungsvertrag With {.AnlagenNr = "123456789012", .RechText = Nothing},
            New Wartungsvertrag With {.AnlagenNr = "1234567890123", .RechText = ""},
            New Wartungsvertrag With {.AnlagenNr = "A1", .RechText = "Text", .VertragErweitert = True}}
        Dim manager As New VertragsManager
        Assert.Equal(1, manager.GetAnzahlVertraegeMitZuLangerAnlagenNr(vertraege))
        Assert.Equal(2, manager.GetAnzahlVertraegeOhneRechnungstext(vertraege))
        Assert.Equal(1, manager.GetAnzahlErweiterteVertraege(vertraege))
    End Sub

    <Fact>
    Sub UnbekannteRechTextNrGibtLeerenText()
        ' WARTUNG_SQL is reset because an earlier test may have set it, and the environment
        ' outlives that test.
        Environment.SetEnvironmentVariable("WARTUNG_SQL", Nothing)
        Datenbank.Neu("INSERT INTO WartVertraege (AnlagenNr, Nummer, Betrag, RechTextNr) VALUES ('A1', 'V1', 1, '99')", "INSERT INTO Textbausteine (TextKey, Text) VALUES ('5', 'Text')")
        ' Key 99 has no text block, so the contract loads with "" rather than Nothing.
        Assert.Equal("", New VertragsManager().Get().Result.Single().RechText)
    End Sub

    <Fact>
    Sub ZweiterLaufLegtNichtsDoppeltAn()
        Datenbank.Neu("INSERT INTO WartVertraege (AnlagenNr, Nummer, Betrag) VALUES ('A1', 'V1', 5)")
        ' Two runs over the same contract must leave one order and no extra positions.
        For lauf = 1 To 2
            Konvertieren(New ConverterConfig With {.UseRechnungstext = True}, New Wartungsvertrag With {.AnlagenNr = "A1", .Nummer = "V1", .Betrag = 5, .RechText = "{\rtf1\ansi Text\par}"})
        Next
        Assert.Equal(1L, Datenbank.Wert("SELECT count(*) FROM WartAuftraege"))
        ' 000a holds the RTF invoice text unchanged in PosLText, and 001 has no long text.
        Assert.Equal("000a:{\rtf1\ansi Text\par},001:", Datenbank.Wert("SELECT group_concat(PosNr || ':' || ifnull(PosLText, '')) FROM WartAuftragPos"))
    End Sub

    <Fact>
    Sub ErweiterterVertragWirdErsetztOderUebersprungen()
        ' A1 already has an order 'alt' with positions 000a and 001, matching a contract marked as
        ' extended.
        Datenbank.Neu("INSERT INTO WartVertraege (AnlagenNr, Nummer, Betrag) VALUES ('A1', 'V1', 5)", "INSERT INTO WartAuftraege (AuftragsNr, AnlagenNr, Betreff, AngelegtMK) VALUES ('A1~V~', 'A1', 'alt', 999)",
                      "INSERT INTO WartAuftragPos (PosKey, PosProj, PosNr, PosGP) VALUES ('A1~V~          000a', 'A1~V~', '000a', 0), ('A1~V~          001', 'A1~V~', '001', 4)")
        Dim vertrag As New Wartungsvertrag With {.AnlagenNr = "A1", .Nummer = "V1", .Betrag = 5, .Bezeichnung = "neu", .VertragErweitert = True}

        ' Without the delete option the extended contract is skipped. The subject, both positions
        ' and the empty Kondition stay, although condition 3 is chosen.
        Konvertieren(New ConverterConfig With {.UseZahlungskonditionsnummer = True, .Zahlungskonditionsnummer = 3}, vertrag)
        Assert.Equal("alt", Datenbank.Wert("SELECT group_concat(Betreff) FROM WartAuftraege"))
        Assert.Equal(2L, Datenbank.Wert("SELECT count(*) FROM WartAuftragPos"))
        Assert.Equal(DBNull.Value, Datenbank.Wert("SELECT Kondition FROM WartVertraege"))

        ' With the delete option the old order is replaced: subject 'neu' and only position 001 at
        ' price 5, since no invoice text is used.
        Konvertieren(New ConverterConfig With {.DeleteBestehendeErweiterteVertraege = True}, vertrag)
        Assert.Equal("neu", Datenbank.Wert("SELECT group_concat(Betreff) FROM WartAuftraege"))
        Assert.Equal("001:5.0", Datenbank.Wert("SELECT group_concat(PosNr || ':' || PosGP) FROM WartAuftragPos"))
    End Sub

    <Fact>
    Sub FortschrittJedenZehntenVertrag()
        ' The test thread blocks in Wait below without a message loop, so it must carry no
        ' synchronization context that events could be posted to.
        SynchronizationContext.SetSynchronizationContext(Nothing)
        Datenbank.Neu()
        Dim manager As New VertragsManager
        Dim fortschritte As New ConcurrentQueue(Of Integer)
        Dim bearbeitet As Integer
        Dim fertig As New ManualResetEventSlim
        AddHandler manager.KonvertierungsFortschritt, Sub(prozent, max, anzahl) fortschritte.Enqueue(prozent)
        AddHandler manager.KonvertierungErfolgreichAbgeschlossen, Sub(anzahl)
                                                                      bearbeitet = anzahl
                                                                      fertig.Set()
                                                                  End Sub

        ' The run has 25 contracts with progress every tenth: 10 of 25 gives 40 and 20 of 25 gives
        ' 80.
        manager.KonvertiereVertragsdaten(New ConverterConfig, Enumerable.Range(1, 25).Select(Function(i) New Wartungsvertrag With {.AnlagenNr = $"A{i}", .Betrag = i}).ToList())
        Assert.True(fertig.Wait(30000))
        ' Events may come from other threads. The pause lets late progress events arrive, and the
        ' sort ignores the order in which they came.
        Thread.Sleep(300)
        Assert.Equal(25, bearbeitet)
        Assert.Equal({40, 80}, fortschritte.OrderBy(Function(p) p))

        ' A conversion that throws ends the run with a logged error and no success event.
        Dim log As New IO.StringWriter
        Dim fehlerAusgabe = Console.Error
        Console.SetError(log)
        Try
            fertig.Reset()
            ' Invoice text is used but B1 has none, so the conversion throws. The run logs the
            ' error and raises no success event.
            manager.KonvertiereVertragsdaten(New ConverterConfig With {.UseRechnungstext = True}, {New Wartungsvertrag With {.AnlagenNr = "B1"}}.ToList())
            ' SpinUntil returns at the log line or after 30 seconds, and the asserts below tell
            ' which.
            SpinWait.SpinUntil(Function() log.ToString().Contains("Fehler bei der Konvertierung der Wartungsverträge"), 30000)
        Finally
            Console.SetError(fehlerAusgabe)
        End Try
        Assert.Contains("Fehler bei der Konvertierung der Wartungsverträge", log.ToString())
        Assert.False(fertig.IsSet)
    End Sub

    ''' <summary>
    ''' Each call uses a fresh ConverterManager, disposed by Using once the contract is converted.
    ''' </summary>
    Private Shared Sub Konvertieren(config As ConverterConfig, vertrag As Wartungsvertrag)
        Using manager As New ConverterManager
            manager.VertragKonvertieren(config, vertrag)
        End Using
    End Sub
End Class
