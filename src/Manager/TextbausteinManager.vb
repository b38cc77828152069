' Loads every text block from the separate Textbausteine database as a list of key and text pairs.
' The whole read runs on a thread-pool task via Task.Run, opening and disposing its own connection
' and recordset there, so the caller awaits the returned task instead of blocking.
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Wartung.bnNETWartungsvertragsConverter.Data
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Basics.bnNETDBConnect

Namespace Manager
    Public Class TextbausteinManager

        Public Function [Get]() As Task(Of List(Of Textbaustein))
            Return Task.Run(Function()
                                Using textBausteinDb As New clsConnDB(DBArten.Textbausteine)
                                    Using rsTextbausteine As New clsConnRS
                                        rsTextbausteine.Database = textBausteinDb
                                        rsTextbausteine.SQL("SELECT * FROM Textbausteine", Guid.NewGuid.ToString, 0, 0)
                                        Dim liste As New List(Of Textbaustein)
                                        While Not rsTextbausteine.EOF
                                            Dim baustein As New Textbaustein
                                            With baustein
                                                ' A row whose key or text cannot be converted by
                                                ' CStr, such as a DBNull value, is logged and left
                                                ' out, so the list can hold fewer entries than the
                                                ' table.
                                                Try
                                                    .Textkey = CStr(rsTextbausteine.Field("TextKey"))
                                                    .Text = CStr(rsTextbausteine.Field("Text"))
                                                    liste.Add(baustein)
                                                Catch ex As Exception
                                                    clsBnNETErrorLog.ErrorLog(ex, "bnNETWartungsvertragsConverter", $"Fehler beim Laden des Textbausteins {.Textkey}{vbCrLf}{ex.Message}", MessageBoxIcon.Error)
                                                End Try
                                            End With
                                            ' Advancing outside the Try keeps the loop moving past
                                            ' a failed row.
                                            rsTextbausteine.MoveNext(1)
                                        End While
                                        Return liste
                                    End Using
                                End Using
                            End Function)
        End Function

    End Class
End Namespace
