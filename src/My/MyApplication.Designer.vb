Namespace My

    Partial Friend Class MyApplication

        Public Sub New()
        End Sub

    End Class

End Namespace
