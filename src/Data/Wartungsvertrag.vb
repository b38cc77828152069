' Plain data holder for one maintenance contract; the converter reads its fields to build an order
' and positions, and may rewrite VertragErweitert and Kondition.
Namespace Data
    Public Class Wartungsvertrag
        Property AnlagenNr As String
        Property Nummer As String
        Property Bezeichnung As String
        Property Text As String
        Property RechTextNr As String
        Property RechText As String
        Property Betrag As Double
        Property Kondition As Integer
        Property AbteilungsNr As String
        Property VertragErweitert As Boolean
        Property AnlagenAdresse As String
    End Class
End Namespace
