' Turns a maintenance contract into a maintenance order with invoice positions in the maintenance
' database. VertragKonvertieren is the entry point: it may delete an earlier extended order, then
' creates the order, an optional text position and the priced flat-rate position, and may finally
' write a new payment condition back to the contract. Every database call reuses the one
' connection in _wartungsDbConnection, which stays open for the manager's lifetime until Dispose.
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Wartung.bnNETWartungsvertragsConverter.Data

Namespace Manager
    Public Class ConverterManager
        Implements IDisposable

        ''' <summary>
        ''' One maintenance database connection shared by every helper call; it is created with the
        ''' instance and closed only by Dispose.
        ''' </summary>
        Private ReadOnly _wartungsDbConnection As New clsConnDB(DBArten.WartungsDb)
        Private _disposedValue As Boolean

        ''' <summary>
        ''' Contracts already marked as extended are skipped unless the configuration asks to delete
        ''' existing extended orders; then the old order is removed and the flag cleared so the
        ''' contract is converted again.
        ''' </summary>
        Public Sub VertragKonvertieren(converterConfig As ConverterConfig, wartungsvertrag As Data.Wartungsvertrag)

            If converterConfig.DeleteBestehendeErweiterteVertraege Then
                If wartungsvertrag.VertragErweitert Then
                    Dim wartungsAuftragsManager As New WartungsauftragsManager
                    ' Only AuftragsNr is filled because it is the key built as in
                    ' WartungsauftragAnlegen; for example, AnlagenNr "4711" gives "4711~V~".
                    Dim alterErweiterterAuftrag As New Wartungsauftrag With {
                            .AuftragsNr = $"{wartungsvertrag.AnlagenNr}~V~"
                        }
                    wartungsAuftragsManager.WartungsauftragLoeschen(alterErweiterterAuftrag, _wartungsDbConnection)
                End If
                ' Cleared even for contracts that were not extended, so with this option every
                ' contract reaches the conversion block below.
                wartungsvertrag.VertragErweitert = False
            End If

            If Not wartungsvertrag.VertragErweitert Then
                ' The order is created before its positions, which point at the same
                ' "AnlagenNr~V~" number; text position "000a" is added before priced position
                ' "001".
                WartungsauftragAnlegen(wartungsvertrag)
                If converterConfig.UseRechnungstext Then TextpositionAnlegen(wartungsvertrag)
                NormalPositionAnlegen(converterConfig, wartungsvertrag)

                If converterConfig.UseZahlungskonditionsnummer Then
                    Dim vertragsManager As New VertragsManager
                    ' Kondition is changed on the passed object itself, so the caller sees the new
                    ' value.
                    wartungsvertrag.Kondition = converterConfig.Zahlungskonditionsnummer
                    vertragsManager.UpdateWartungsvertrag(wartungsvertrag, _wartungsDbConnection)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Builds position "001" as quantity 1 of one flat-rate unit, so unit, total, material and
        ''' gross values all equal Betrag.
        ''' </summary>
        Private Sub NormalPositionAnlegen(converterConfig As ConverterConfig, wartungsvertrag As Data.Wartungsvertrag)
            Dim wartungsauftragsposition As New WartAuftragPos
            Dim positionsManager As New PositionsManager

            Dim aufgefuellteAuftragsNr As String = $"{wartungsvertrag.AnlagenNr}~V~"
            ' Pads the order number with spaces to 15 characters before the position number is
            ' appended; "4711~V~" (7 characters) gets 8 spaces, then "001". PadRight never
            ' shortens a longer number.
            aufgefuellteAuftragsNr = aufgefuellteAuftragsNr.PadRight(15, " "c)

            With wartungsauftragsposition
                .PosKey = $"{aufgefuellteAuftragsNr}001"
                .PosProj = wartungsvertrag.Nummer
                .PosMenge = 1
                .PosPEinh = 1
                .PosMatM = wartungsvertrag.Betrag
                .PosMat = wartungsvertrag.Betrag
                .PosNMatM = wartungsvertrag.Betrag
                .PosEP = wartungsvertrag.Betrag
                .PosGP = wartungsvertrag.Betrag
                .PosKoArt = converterConfig.Kostenart
                .PosBrutto = wartungsvertrag.Betrag
                .PosDatErfas = DateTime.Now
                ' Replaces the contract Nummer set above, so PosProj ends up as the order number.
                .PosProj = $"{wartungsvertrag.AnlagenNr}~V~"
                .PosNr = "001"
                .PosSaKz = "P"
                .PosEinh = "psch"
                .PosSaSz = "N"
                ' With position texts enabled, an empty configured text leaves that field unset;
                ' otherwise a fixed default text is used and the second line is cleared.
                If converterConfig.UsePositionstext Then
                    If Not String.IsNullOrEmpty(converterConfig.Kurztext1) Then .PosText1 = converterConfig.Kurztext1
                    If Not String.IsNullOrEmpty(converterConfig.Kurztext2) Then .PosText2 = converterConfig.Kurztext2
                Else
                    .PosText1 = "Vertragspauschale gemäß Vertrag"
                    .PosText2 = Nothing
                End If

                .PosLText255 = Nothing
                .PosVonErfas = Nothing
                .BruttoByIncl = 0
                .UPosDrucken = -1
                .PosNachlass = 0
                .DelNotiz = 0

                .PosVkMatOrg = 0
                .PosVkRohstOrg = 0
                .PosVkZubOrg = 0
                .PosVkLohnBOrg = 0
                .PosVkLohnWOrg = 0

                .LagerId = -1
                .PosFlag = -1
                .PosFunktion = -1
            End With
            positionsManager.PositionAnlegen(wartungsauftragsposition, _wartungsDbConnection)
        End Sub

        ''' <summary>
        ''' Creates the order header under "AnlagenNr~V~", the number used by the deletion in
        ''' VertragKonvertieren and by both positions.
        ''' </summary>
        Private Sub WartungsauftragAnlegen(wartungsvertrag As Data.Wartungsvertrag)
            Dim wartungsauftrag As New Wartungsauftrag
            Dim wartungsauftragsManager As New WartungsauftragsManager
            With wartungsauftrag
                .AuftragsNr = $"{wartungsvertrag.AnlagenNr}~V~"
                .AnlagenNr = wartungsvertrag.AnlagenNr
                .AnlageDatum = DateTime.Now
                .Betreff = wartungsvertrag.Bezeichnung
                .AngelegtMk = "999"
                .ProjAdr = wartungsvertrag.AnlagenAdresse
                .Abteilungsnummer = wartungsvertrag.AbteilungsNr
            End With
            wartungsauftragsManager.WartungsauftragAnlegen(wartungsauftrag, _wartungsDbConnection)
        End Sub

        ''' <summary>
        ''' Builds text-only position "000a" holding the invoice text; every quantity and price is
        ''' zero, so it carries no amount.
        ''' </summary>
        Private Sub TextpositionAnlegen(wartungsvertrag As Data.Wartungsvertrag)
            Dim wartungsauftragsposition As New WartAuftragPos
            Dim positionsManager As New PositionsManager
            ' Used only to turn RTF into plain text. It is never shown, and is disposed once the
            ' position is filled.
            Dim tmpRTB As New System.Windows.Forms.RichTextBox

            Dim aufgefuellteAuftragsNr As String = $"{wartungsvertrag.AnlagenNr}~V~"
            aufgefuellteAuftragsNr = aufgefuellteAuftragsNr.PadRight(15, " "c)

            With wartungsauftragsposition
                .PosKey = $"{aufgefuellteAuftragsNr}000a"
                .PosProj = wartungsvertrag.Nummer

                .PosSaNT = 0
                .PosMenge = 0
                .PosAufmMenge = 0
                .PosPEinh = 0
                .PosMatM = 0
                .PosMatZ = 0
                .PosMat = 0
                .PosZubM = 0
                .PosZubZ = 0
                .PosZub = 0
                .PosLohnW = 0
                .PosLohnB = 0
                .PosLohnM = 0
                .PosEP = 0
                .PosGP = 0
                .PosAztBNetto = 0
                .PosAztWNetto = 0
                .PosKoArt = "0"
                .PosNMatM = 0
                .PosNMatZ = 0
                .PosNMat = 0
                .PosNZubM = 0
                .PosNZubZ = 0
                .PosNZub = 0
                .PosVk1 = 0
                .PosVk2 = 0
                .PosVk3 = 0
                .PosBrutto = 0
                .PosAztW = 0
                .PosAztB = 0
                .PosAZt = 0
                .PosMwst = 0
                .PosDatErfas = DateTime.Now
                .PosProj = $"{wartungsvertrag.AnlagenNr}~V~"
                .PosNr = "000a"
                .PosSaKz = "B"
                .PosTexKz = 0

                ' Text starting with the RTF header is loaded into the hidden RichTextBox so
                ' PosLText255 gets plain text while PosLText keeps the RTF; other text goes
                ' unchanged into both.
                If wartungsvertrag.RechText.StartsWith("{\rtf") Then
                    tmpRTB.Rtf = wartungsvertrag.RechText
                    .PosLText255 = tmpRTB.Text
                    .PosLText = wartungsvertrag.RechText
                Else
                    .PosLText255 = wartungsvertrag.RechText
                    .PosLText = wartungsvertrag.RechText
                End If
                .PosVonErfas = Nothing
                .BruttoByIncl = 0
                .UPosDrucken = -1
                .PosNachlass = 0
                .DelNotiz = 0
                .PosVkMatOrg = 0
                .PosVkRohstOrg = 0
                .PosVkZubOrg = 0
                .PosVkLohnBOrg = 0
                .PosVkLohnWOrg = 0
                .LagerId = -1
                .PosFlag = -1
                .PosFunktion = -1

            End With
            tmpRTB.Dispose()
            positionsManager.PositionAnlegen(wartungsauftragsposition, _wartungsDbConnection)
        End Sub

        ''' <summary>
        ''' _disposedValue makes repeated calls harmless; the shared connection is closed only on
        ''' the first call with disposing True.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not _disposedValue Then
                If disposing Then
                    _wartungsDbConnection.Dispose()
                End If
                _disposedValue = True
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(disposing:=True)
        End Sub
    End Class
End Namespace
