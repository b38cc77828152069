' Holds a text together with its key.
Namespace Data
    Public Class Textbaustein
        Public Property Textkey As String
        Public Property Text As String
    End Class
End Namespace
