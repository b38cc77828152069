' Holds the user's settings for a contract conversion and checks them for data-bound input. Each
' property setter stores its value and then raises PropertyChanged. Validation goes through the
' base class's IDataErrorInfo members: the indexer checks one field at a time, [Error] joins the
' messages for five fields into multi-line text, and Valid is true only when that text is empty.
' The Use* flags decide whether several fields are checked at all. Setting a flag raises a
' notification for the flag alone, so the dependent fields are only checked again when their own
' error is read.
Imports System.ComponentModel
Imports ALVEDOR.Basics.bnNETBasis

Namespace Data
    Public Class ConverterConfig
        Inherits NotifyPropertyChangedBaseClass

        Private _useRechnungstext As Boolean
        Private _rechnungstext As String
        ''' <summary>
        ''' A count of contracts that have no invoice text. It counts as an error only while
        ''' UseRechnungstext is on and the count is above zero.
        ''' </summary>
        Private _anzahlVertraegeOhneRechnungstext As Integer
        Private _useZahlungskonditionsnummer As Boolean
        ''' <summary>
        ''' Backing field of Zahlungskonditionsnummer. The field name differs from the property
        ''' name, but the notification uses the property name.
        ''' </summary>
        Private _zahlungskondition As Integer
        Private _usePositionstext As Boolean
        Private _kurztext1 As String
        Private _kurztext2 As String
        Private _kostenart As String
        Private _deleteBestehendeErweiterteVertraege As Boolean

        ''' <summary>
        ''' Like every setter here, it raises PropertyChanged even when the new value equals the old
        ''' one.
        ''' </summary>
        Public Property UseRechnungstext As Boolean
            Get
                Return _useRechnungstext
            End Get
            Set(value As Boolean)
                _useRechnungstext = value
                NotifyPropertyChanged("UseRechnungstext")
            End Set
        End Property

        Public Property Rechnungstext As String
            Get
                Return _rechnungstext
            End Get
            Set(value As String)
                _rechnungstext = value
                NotifyPropertyChanged("Rechnungstext")
            End Set
        End Property

        Public Property AnzahlVertraegeOhneRechnungstext As Integer
            Get
                Return _anzahlVertraegeOhneRechnungstext
            End Get
            Set(value As Integer)
                _anzahlVertraegeOhneRechnungstext = value
                NotifyPropertyChanged("AnzahlVertraegeOhneRechnungstext")
            End Set
        End Property

        Public Property UseZahlungskonditionsnummer As Boolean
            Get
                Return _useZahlungskonditionsnummer
            End Get
            Set(value As Boolean)
                _useZahlungskonditionsnummer = value
                NotifyPropertyChanged("UseZahlungskonditionsnummer")
            End Set
        End Property

        Public Property Zahlungskonditionsnummer As Integer
            Get
                Return _zahlungskondition
            End Get
            Set(value As Integer)
                _zahlungskondition = value
                NotifyPropertyChanged("Zahlungskonditionsnummer")
            End Set
        End Property

        Public Property UsePositionstext As Boolean
            Get
                Return _usePositionstext
            End Get
            Set(value As Boolean)
                _usePositionstext = value
                NotifyPropertyChanged("UsePositionstext")
            End Set
        End Property

        Public Property Kurztext1 As String
            Get
                Return _kurztext1
            End Get
            Set(value As String)
                _kurztext1 = value
                NotifyPropertyChanged("Kurztext1")
            End Set
        End Property

        Public Property Kurztext2 As String
            Get
                Return _kurztext2
            End Get
            Set(value As String)
                _kurztext2 = value
                NotifyPropertyChanged("Kurztext2")
            End Set
        End Property

        Public Property Kostenart As String
            Get
                Return _kostenart
            End Get
            Set(value As String)
                _kostenart = value
                NotifyPropertyChanged("Kostenart")
            End Set
        End Property

        ''' <summary>
        ''' Reads the full [Error] text, so all five field checks run on every read. There is no
        ''' cached result.
        ''' </summary>
        Public ReadOnly Property Valid As Boolean
            Get
                If Not String.IsNullOrEmpty([Error]) Then
                    Return False
                End If

                Return True
            End Get
        End Property

        'bestehende erweiterte Wartungsverträge löschen?
        Public Property DeleteBestehendeErweiterteVertraege As Boolean
            Get
                Return _deleteBestehendeErweiterteVertraege
            End Get
            Set(value As Boolean)
                _deleteBestehendeErweiterteVertraege = value
                NotifyPropertyChanged("DeleteBestehendeErweiterteVertraege")
            End Set
        End Property

        ''' <summary>
        ''' The checks run in a fixed order, so the messages appear in that order, one per line.
        ''' DeleteBestehendeErweiterteVertraege is not included. For example, with UsePositionstext
        ''' on and Kurztext1 empty, the result is the Kurztext1 message plus a line break.
        ''' </summary>
        Public Overrides ReadOnly Property [Error] As String
            Get
                Dim sb As New Text.StringBuilder
                FehlermeldungAddieren(sb, "Kostenart")
                FehlermeldungAddieren(sb, "AnzahlVertraegeOhneRechnungstext")
                FehlermeldungAddieren(sb, "Zahlungskonditionsnummer")
                FehlermeldungAddieren(sb, "Kurztext1")
                FehlermeldungAddieren(sb, "Kurztext2")
                Return sb.ToString
            End Get
        End Property
        ''' <summary>
        ''' Appends only messages that contain text, so fields that pass add no empty lines to the
        ''' aggregate.
        ''' </summary>
        Private Sub FehlermeldungAddieren(ByVal sb As Text.StringBuilder, ByVal propertyName As String)
            Dim fm As String = FehleingabenFeldweisePrüfen(propertyName)
            If Not String.IsNullOrWhiteSpace(fm) Then
                sb.AppendLine(fm)
            End If
        End Sub

        ''' <summary>
        ''' Every property is set through its setter, so each default raises its own
        ''' PropertyChanged. Zahlungskonditionsnummer and Rechnungstext keep their type defaults of
        ''' 0 and Nothing.
        ''' </summary>
        Public Sub New()
            UseRechnungstext = False
            UseZahlungskonditionsnummer = False
            UsePositionstext = False
            DeleteBestehendeErweiterteVertraege = False
            Kurztext1 = ""
            Kurztext2 = ""
            ' The default passes the cost-type check: CInt("90") gives 90, which lies in 0 to 99.
            Kostenart = "90"
            AnzahlVertraegeOhneRechnungstext = 0
        End Sub

        ''' <summary>
        ''' Returns the message for one property name, or an empty string when the value is
        ''' acceptable. Unknown names, including the Use* flags and Rechnungstext, always give an
        ''' empty string.
        ''' </summary>
        Default Public Overrides ReadOnly Property FehleingabenFeldweisePrüfen(ByVal propertyName As String) As String
            Get
                Select Case propertyName
                    Case "AnzahlVertraegeOhneRechnungstext"
                        Return GetFehlermeldungAnzahlVertraegeOhneRechnungstext(Me.AnzahlVertraegeOhneRechnungstext)

                    Case "Kostenart"
                        Return GetFehlermeldungKostenart(Me.Kostenart)

                    Case "Zahlungskonditionsnummer"
                        Return GetFehlermeldungZahlungskondition(Me.Zahlungskonditionsnummer)

                    Case "Kurztext1"
                        Return GetFehlermeldungKurztext1(Me.Kurztext1)

                    Case "Kurztext2"
                        Return GetFehlermeldungKurztext2(Me.Kurztext2)

                    ' Both branches of this check return an empty string, so this case never
                    ' reports an error.
                    Case "DeleteBestehendeErweiterteVertraege"
                        Return GetFehlermeldungDeleteBestehendeErweiterteVertraege(Me.DeleteBestehendeErweiterteVertraege)

                    Case Else
                        Return String.Empty
                End Select
            End Get
        End Property

        ''' <summary>
        ''' The error depends on the UseRechnungstext flag as well as the count. For example, a
        ''' count of 3 with the flag off gives no message, and the same count with the flag on gives
        ''' the resource text.
        ''' </summary>
        Private Function GetFehlermeldungAnzahlVertraegeOhneRechnungstext(ByVal i As Integer) As String
            If Me.UseRechnungstext Then
                If i > 0 Then
                    Return My.Resources.Error_VertraegeOhneRechnungstext
                End If
            End If

            Return String.Empty
        End Function
        Private Function GetFehlermeldungDeleteBestehendeErweiterteVertraege(ByVal b As Boolean) As String
            If b Then
                Return String.Empty
            Else
                Return String.Empty
            End If
        End Function
        ''' <summary>
        ''' When UsePositionstext is off, any text passes, including Nothing. When it is on, the
        ''' text must be non-empty and at most 40 characters long.
        ''' </summary>
        Private Function GetFehlermeldungKurztext1(ByVal s As String) As String
            If Me.UsePositionstext Then
                If String.IsNullOrEmpty(s) Then
                    Return "Kurztext 1 darf nicht leer sein, wenn mit Positionstext gearbeitet wird!"
                End If
                ' This is reached only after the null-or-empty check has returned, so s is not
                ' Nothing here.
                If s.Length > 40 Then
                    Return "Kurztext 1 darf maximal aus 40 Zeichen bestehen!"
                End If
            End If

            Return String.Empty
        End Function
        ''' <summary>
        ''' Unlike Kurztext1, this text may be empty. It is only limited to 40 characters, and only
        ''' while UsePositionstext is on.
        ''' </summary>
        Private Function GetFehlermeldungKurztext2(ByVal s As String) As String
            If Me.UsePositionstext Then
                If Not String.IsNullOrEmpty(s) Then
                    If s.Length > 40 Then
                        Return "Kurztext 2 darf maximal aus 40 Zeichen bestehen!"
                    End If
                End If
            End If

            Return String.Empty
        End Function
        ''' <summary>
        ''' Values are range-checked only while UseZahlungskonditionsnummer is on. For example, 100
        ''' passes with the flag off and fails with it on.
        ''' </summary>
        Private Function GetFehlermeldungZahlungskondition(ByVal i As Integer) As String
            If Me.UseZahlungskonditionsnummer Then
                ' VB's Or evaluates both comparisons. The accepted range is 0 to 99 inclusive.
                If i < 0 Or i > 99 Then
                    Return "Zahlungskondition ist nicht gültig"
                End If
            Else
                Return String.Empty
            End If

            Return String.Empty
        End Function
        ''' <summary>
        ''' The cost type is text that must convert to an integer from 0 to 99. An empty or null
        ''' value gets its own message before any conversion happens.
        ''' </summary>
        Private Function GetFehlermeldungKostenart(ByVal koArt As String) As String
            Try
                If String.IsNullOrEmpty(koArt) Then
                    Return "Kostenart wurde nicht gewählt!"
                End If

                ' CInt throws on text that cannot be read as a number. The Catch below turns that
                ' into the same message as an out-of-range value.
                Dim iKostenart As Integer = CInt(koArt)

                If iKostenart < 0 Or iKostenart > 99 Then
                    Return "Kostenart ist nicht gültig"
                End If

                Return String.Empty
            Catch ex As Exception
                ' The conversion failure is written to the error log with a MessageBoxIcon level,
                ' and the field is still reported as invalid.
                clsBnNETErrorLog.ErrorLog(ex, "bnNETWartungsvertragsConverter", $"Fehler beim Überprüfen der Kostenart{vbCrLf}{ex.Message}", MessageBoxIcon.Error)
                Return "Kostenart ist nicht gültig"
            End Try

            Return String.Empty
        End Function

    End Class
End Namespace
