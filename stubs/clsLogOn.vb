' Stand-in for the host program's software protection. It always refuses: LogOn returns Nothing,
' as it does without a licence, and nothing lets it pass.
Namespace ALVEDOR.Common.Softwareschutz.bnNETLogOn.V2
    Public Class clsLogOn
        Implements IDisposable

        Public Function LogOn() As ALVEDOR.Common.bnNETBasis.clsBnNETInit
            Return Nothing
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
