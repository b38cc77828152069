' Writes one order position row to the WartAuftragPos table unless a row with the same PosKey
' already exists. The caller passes in and keeps ownership of the database connection, while this
' method opens and disposes only its own recordset.
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Wartung.bnNETWartungsvertragsConverter.Data

Namespace Manager
    Public Class PositionsManager

        Public Sub PositionAnlegen(position As WartAuftragPos, dbConnection As clsConnDB)

            Using rsPosition As New clsConnRS
                rsPosition.Database = dbConnection
                ' Single quotes in the key are doubled so the key stays a valid SQL string
                ' literal; TOP 1 suffices because only the presence of a row is tested.
                rsPosition.SQL($"SELECT TOP 1 * FROM WartAuftragPos WHERE WartAuftragPos.PosKey = '{Replace(position.PosKey, "'", "''")}'", Guid.NewGuid.ToString, 0, 0)
                ' An existing position with the same key is left untouched, so converting the same
                ' contract twice neither duplicates nor overwrites its positions.
                If rsPosition.RecordCount = 0 Then
                    rsPosition.AddNew()
                    rsPosition.Field("PosKey") = position.PosKey
                    rsPosition.Field("PosProj") = position.PosProj
                    rsPosition.Field("PosSaNT") = position.PosSaNT
                    rsPosition.Field("PosMenge") = position.PosMenge
                    rsPosition.Field("PosAufmMenge") = position.PosAufmMenge
                    rsPosition.Field("PosPEinh") = position.PosPEinh
                    rsPosition.Field("PosMatM") = position.PosMatM
                    rsPosition.Field("PosMatZ") = position.PosMatZ
                    rsPosition.Field("PosNMatM") = position.PosNMatM
                    rsPosition.Field("PosNMat") = position.PosNMat
                    rsPosition.Field("PosMat") = position.PosMat
                    rsPosition.Field("PosNr") = position.PosNr
                    rsPosition.Field("PosSaKZ") = position.PosSaKz
                    rsPosition.Field("PosLText255") = position.PosLText255
                    rsPosition.Field("PosLText") = position.PosLText
                    rsPosition.Field("PosText1") = position.PosText1
                    rsPosition.Field("PosText2") = position.PosText2
                    rsPosition.Field("PosEP") = position.PosEP
                    rsPosition.Field("PosGP") = position.PosGP
                    rsPosition.Field("PosKoArt") = position.PosKoArt
                    rsPosition.Field("PosBrutto") = position.PosBrutto
                    rsPosition.Field("PosDatErfas") = position.PosDatErfas
                    rsPosition.Field("PosNr") = position.PosNr
                    rsPosition.Field("PosSaKz") = position.PosSaKz
                    rsPosition.Field("PosEinh") = position.PosEinh
                    rsPosition.Field("PosSaSz") = position.PosSaSz
                End If
                rsPosition.Update()
            End Using

        End Sub

    End Class
End Namespace
