' Stand-in for the host program's library: its error log. It is called from worker threads too,
' so it writes to standard error and shows no dialog.
Namespace ALVEDOR.Basics.bnNETBasis
    Public Class clsBnNETErrorLog
        Public Shared Sub ErrorLog(ex As Exception, modul As String, text As String, icon As MessageBoxIcon)
            Console.Error.WriteLine($"[{icon}] {modul}: {text}{vbNewLine}{ex}")
        End Sub
    End Class
End Namespace
