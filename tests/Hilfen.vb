Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Mono.Data.Sqlite
Imports ALVEDOR.Wartung.bnNETWartungsvertragsConverter.Data
Imports ALVEDOR.Wartung.bnNETWartungsvertragsConverter.UI

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A database made from stubs/Wartung.sql with the test's own rows; WARTUNG_DB points at it.
''' The previous test's database is deleted, so a run leaves only its last one behind.
''' </summary>
Friend Module Datenbank
    Sub Neu(ParamArray zeilen() As String)
        Dim vorige As String = Environment.GetEnvironmentVariable("WARTUNG_DB")
        If vorige IsNot Nothing Then File.Delete(vorige)
        Environment.SetEnvironmentVariable("WARTUNG_DB", Path.GetTempFileName())
        Ausfuehren(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Wartung.sql")) & String.Join(";", zeilen))
    End Sub

    Function Wert(sql As String) As Object
        Using verbindung As New SqliteConnection("Data Source=" & Environment.GetEnvironmentVariable("WARTUNG_DB"))
            verbindung.Open()
            Using befehl As New SqliteCommand(sql, verbindung)
                Return befehl.ExecuteScalar()
            End Using
        End Using
    End Function

    Sub Ausfuehren(sql As String)
        Wert(sql)
    End Sub
End Module

''' <summary>
''' The one UI thread of the tests, with its message loop: Mono's Windows Forms serves one.
''' </summary>
Friend Module UiThread
    Public ReadOnly Host As Control = Starten()

    Private Function Starten() As Control
        Dim control As Control = Nothing
        Dim bereit As New ManualResetEventSlim
        Dim thread As New Thread(Sub()
                                     control = New Control
                                     control.CreateControl()
                                     bereit.Set()
                                     Application.Run()
                                 End Sub) With {.IsBackground = True}
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        bereit.Wait()
        Return control
    End Function

    Function Ausfuehren(Of T)(aktion As Func(Of T)) As T
        Return CType(Host.Invoke(aktion), T)
    End Function
End Module

''' <summary>
''' The converter window shown as the host shows it, modal on the tests' UI thread, behind the
''' refused log-on: its OnLoad raises no Load. A timer answers the message boxes and dialogs in turn
''' from Antworten (a DialogResult, or the text for an input dialog; OK when none is left).
''' </summary>
Friend Class TestFenster
    Inherits WartungsvertragsConverter

    Public ReadOnly Antworten As New ConcurrentQueue(Of Object)
    Public ReadOnly Meldungen As New ConcurrentQueue(Of String)
    Private ReadOnly _antwortJeDialog As New Dictionary(Of Form, Object)
    Private WithEvents _zeitgeber As New Windows.Forms.Timer With {.Interval = 30, .Enabled = True}
    Private ReadOnly _geschlossen As New ManualResetEventSlim

    Protected Overrides Sub OnLoad(e As EventArgs)
    End Sub

    Private Sub Beantworten() Handles _zeitgeber.Tick
        For Each dialog As Form In Dialoge()
            Dim antwort As Object = Nothing
            If Not _antwortJeDialog.TryGetValue(dialog, antwort) Then
                Dim text As Object = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(dialog)
                Meldungen.Enqueue(If(text, dialog.Text))
                If Not Antworten.TryDequeue(antwort) Then antwort = DialogResult.OK
                _antwortJeDialog(dialog) = antwort
            End If
            If TypeOf antwort Is String Then
                dialog.Controls("eingabe").Text = antwort
                antwort = DialogResult.OK
            End If
            dialog.DialogResult = antwort
        Next
    End Sub

    Private Function Dialoge() As List(Of Form)
        Return Application.OpenForms.OfType(Of Form).Where(Function(f) Not TypeOf f Is WartungsvertragsConverter AndAlso Not f.InvokeRequired AndAlso f.Visible).ToList()
    End Function

    Private Shared _zuletzt As TestFenster

    ''' <summary>Opens the window, after closing the one that a failed test left open.</summary>
    Shared Function Oeffnen(ParamArray antworten() As Object) As TestFenster
        _zuletzt?.Geschlossen()
        Dim fenster As TestFenster = Nothing
        Dim erstellt As New ManualResetEventSlim
        UiThread.Host.BeginInvoke(Sub()
                                      fenster = New TestFenster
                                      erstellt.Set()
                                      fenster.ShowDialog()
                                      fenster._zeitgeber.Dispose()
                                      fenster.Dispose()
                                      fenster._geschlossen.Set()
                                  End Sub)
        erstellt.Wait()
        _zuletzt = fenster
        For Each antwort In antworten
            fenster.Antworten.Enqueue(antwort)
        Next
        fenster.WarteBis(Function() fenster.lblAnzahlVertraege.Text <> "-")
        Return fenster
    End Function

    ''' <summary>Waits until the condition holds on the UI thread with no dialog open, twice in a row with no new message between.</summary>
    Sub WarteBis(bedingung As Func(Of Boolean))
        Dim ende As Date = Now.AddSeconds(30)
        Dim stabil As Integer = -1
        Do
            If Now > ende Then Throw New TimeoutException(String.Join(" | ", Meldungen))
            Thread.Sleep(100)
            Dim anzahl As Integer = Meldungen.Count
            If IsHandleCreated AndAlso CBool(Invoke(Function() Dialoge().Count = 0 AndAlso bedingung())) Then
                If anzahl = stabil Then Return
                stabil = anzahl
            Else
                stabil = -1
            End If
        Loop
    End Sub

    ''' <summary>The window's own settings object.</summary>
    ReadOnly Property Config As ConverterConfig
        Get
            Return GetType(WartungsvertragsConverter).GetField("_config", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Me)
        End Get
    End Property

    Sub Klicken(knopf As Button)
        BeginInvoke(Sub() knopf.PerformClick())
    End Sub

    ''' <summary>Closes the window if it is still open and waits until it has closed.</summary>
    Function Geschlossen() As Boolean
        If Not _geschlossen.IsSet Then BeginInvoke(Sub() Close())
        Return _geschlossen.Wait(10000)
    End Function
End Class
