' Creates and deletes maintenance orders in WartAuftraege that carry the AngelegtMK marker 999,
' the marker VertragsManager.Get uses to flag a contract as extended. Both methods work on a
' connection the caller supplies and keeps.
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Wartung.bnNETWartungsvertragsConverter.Data

Namespace Manager
    Public Class WartungsauftragsManager
        ''' <summary>
        ''' Inserts only when no 999-marked order with this AuftragsNr exists yet, so repeated calls
        ''' do not create duplicates; an existing row stays unchanged. Update runs in both cases.
        ''' </summary>
        Public Sub WartungsauftragAnlegen(wartungsauftrag As Wartungsauftrag, dbConnection As clsConnDB)
            Using rs As New clsConnRS
                rs.Database = dbConnection
                rs.SQL("SELECT TOP 1 * FROM WartAuftraege WHERE WartAuftraege.AuftragsNr LIKE '" & Replace(wartungsauftrag.AuftragsNr, "'", "''") & "' AND AngelegtMK LIKE '999'", Guid.NewGuid.ToString, 0, 0)

                If rs.RecordCount = 0 Then  ' also keinen Datensatz mit der AuftragsNr
                    rs.AddNew()

                    rs.Field("AuftragsNr") = wartungsauftrag.AuftragsNr
                    rs.Field("AnlagenNr") = wartungsauftrag.AnlagenNr

                    rs.Field("AnlageDatum") = wartungsauftrag.AnlageDatum
                    rs.Field("Betreff") = wartungsauftrag.Betreff
                    rs.Field("AngelegtMK") = wartungsauftrag.AngelegtMk
                    rs.Field("ProjAdr") = wartungsauftrag.ProjAdr
                    rs.Field("AbtNr") = wartungsauftrag.Abteilungsnummer

                End If
                rs.Update()
            End Using

        End Sub

        ''' <summary>
        ''' Deletes only when a 999-marked order with this AuftragsNr is found; with none, nothing
        ''' is removed.
        ''' </summary>
        Public Sub WartungsauftragLoeschen(wartungsauftrag As Wartungsauftrag, dbConnection As clsConnDB)
            Using rs As New clsConnRS
                rs.Database = dbConnection
                rs.SQL("SELECT * FROM WartAuftraege WHERE WartAuftraege.AuftragsNr LIKE '" & Replace(wartungsauftrag.AuftragsNr, "'", "''") & "' AND AngelegtMK LIKE '999'", Guid.NewGuid.ToString, 0, 0)

                If rs.RecordCount > 0 Then  ' also Datensätze mit der AuftragsNr
                    rs.Delete()
                End If
                rs.Update()
            End Using
        End Sub


    End Class
End Namespace
