' Stand-in for the host program's library: the host's start-up data and the interface that it
' calls on a plug-in.
Namespace ALVEDOR.Common.bnNETBasis
    Public Class clsBnNETInit
        Public Shared Property AppPath As String
        Public Shared Property LoginInfo As String
        Public Shared Property EigeneGrundDaten As Boolean

        Public Interface IBnInit
            Function Init(oInit As clsBnNETInit) As Boolean
            Function Init(oInit As clsBnNETInit, ByRef sParam As String) As Boolean
            Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean) As Boolean
            Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Sub Dispose()
        End Interface
    End Class
End Namespace
