' Stand-in for the host program's library: its cost type picker and its payment-terms dialog, each
' a small modal dialog in which the user enters a value.
Namespace ALVEDOR.Common.bnNETCommon
    Public Class ClsKostenArtenAuswahl
        Implements IDisposable

        Public Sub Init(oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit)
        End Sub

        ''' <summary>The entered cost type; "" when the user cancels.</summary>
        Public Function KostenArtenAuswahl(vorgabe As String, b As Boolean) As String
            Return If(Eingabe.Zeigen("Kostenart", vorgabe), "")
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class clsZahlungsKonditionen
        Implements IDisposable

        Public Event KonditionsNrChanged(nKonditionsNr As Integer)

        Public Sub Init(oInit As ALVEDOR.Common.bnNETBasis.clsBnNETInit)
        End Sub

        ''' <summary>Shows the number (0: a new one may be entered); OK raises KonditionsNrChanged.</summary>
        Public Sub ShowKonditionen(nKonditionsNr As Integer)
            Dim eingabeNr As Integer
            If Integer.TryParse(Eingabe.Zeigen("Zahlungskondition", nKonditionsNr.ToString()), eingabeNr) Then
                RaiseEvent KonditionsNrChanged(eingabeNr)
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Friend Module Eingabe
        ''' <summary>A modal dialog with a text box; the text on OK, Nothing on Cancel.</summary>
        Function Zeigen(titel As String, vorgabe As String) As String
            Using dialog As New Form With {.Text = titel, .ClientSize = New Size(220, 70)}
                Dim eingabe As New TextBox With {.Name = "eingabe", .Text = vorgabe, .Bounds = New Rectangle(10, 10, 200, 20)}
                Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Bounds = New Rectangle(50, 40, 75, 23)}
                Dim abbrechen As New Button With {.Text = "Abbrechen", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(135, 40, 75, 23)}
                dialog.Controls.AddRange({eingabe, ok, abbrechen})
                dialog.AcceptButton = ok
                dialog.CancelButton = abbrechen
                Return If(dialog.ShowDialog() = DialogResult.OK, eingabe.Text, Nothing)
            End Using
        End Function
    End Module
End Namespace
