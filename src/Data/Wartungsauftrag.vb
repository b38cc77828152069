' Groups seven plain auto-properties, six strings and one date, with no behavior; AnlageDatum
' stays Date.MinValue and the strings stay Nothing until assigned.
Namespace Data
    Public Class Wartungsauftrag
        Public Property AuftragsNr As String
        Public Property AnlagenNr As String
        Public Property AnlageDatum As Date
        Public Property Betreff As String
        Public Property AngelegtMk As String
        Public Property ProjAdr As String
        Public Property Abteilungsnummer As String
    End Class
End Namespace
