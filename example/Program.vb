Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Wartung.bnNETWartungsvertragsConverter

Module Program
    ''' <summary>
    ''' Windows Forms dialogs need a single-threaded apartment, so Main runs as STA.
    ''' </summary>
    <STAThread>
    Sub Main()
        Dim plugIn As New BnNETWartungsvertragsConverter
        plugIn.Init(AppDomain.CurrentDomain.BaseDirectory, "Beispiel", False)
        ' Prints the Boolean that the converter's show method returns.
        Console.WriteLine(plugIn.ShowWartungsvertragsConverter(True, "", New clsBnNETInit))
        plugIn.Dispose()
    End Sub
End Module
