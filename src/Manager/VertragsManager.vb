' Loads maintenance contracts from the external database, counts them by several criteria,
' converts a list of them on a background worker and writes a contract's condition back. Get picks
' one of two queries by whether the connection reports SQLOpend: on that path the invoice text is
' joined in SQL, otherwise text blocks are loaded through TextbausteinManager and matched in
' memory by GetRechnungstext. KonvertiereVertragsdaten stores its inputs in fields before starting
' the worker; DoWork reads them and the two worker handlers turn the results into this class's
' events. Get also leaves _sql and _listOfTextbausteine set on the instance.
Imports System.ComponentModel
Imports ALVEDOR.Basics
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Wartung.bnNETWartungsvertragsConverter.Data

Namespace Manager
    Friend Class VertragsManager

#Region "Textbausteine "
        ''' <summary>
        ''' Linear search where the first block whose key equals rechTextNr wins; with no match the
        ''' empty string comes back, which GetAnzahlVertraegeOhneRechnungstext then counts as a
        ''' contract without text.
        ''' </summary>
        Private Function GetRechnungstext(rechTextNr As String, listOfTextbausteine As List(Of Textbaustein)) As String
            For Each textbaustein As Textbaustein In listOfTextbausteine
                If textbaustein.Textkey = rechTextNr Then Return textbaustein.Text
            Next

            Return String.Empty
        End Function
#End Region

#Region "Each Object"
        ''' <summary>
        ''' The flag comes from the isVertragErweitert column of Get, which is 1 for installations
        ''' that have a WartAuftraege row with AngelegtMK 999.
        ''' </summary>
        Public Function GetAnzahlErweiterteVertraege(dataSource As List(Of Wartungsvertrag)) As Integer
            Dim anzahlErweiterteVertraege As Integer
            For Each vertrag In dataSource
                If vertrag.VertragErweitert Then
                    anzahlErweiterteVertraege += 1
                End If
            Next

            Return anzahlErweiterteVertraege
        End Function

        Public Function GetAnzahlVertraegeMitZuLangerAnlagenNr(dataSource As List(Of Wartungsvertrag)) As Integer
            ' A number of 13 characters counts, one of exactly 12 does not; every contract needs
            ' an AnlagenNr, since Length is read on it directly.
            Return dataSource.AsEnumerable().Count(Function(vertrag) vertrag.AnlagenNr.Length > 12)
        End Function

        Public Function GetAnzahlVertraegeOhneRechnungstext(dataSource As List(Of Wartungsvertrag)) As Integer
            Dim anzahlVertraegeOhneText As Integer = 0

            For Each vertrag As Wartungsvertrag In dataSource
                ' Nothing and "" both count as missing, so a failed text lookup in Get is counted
                ' here too.
                If String.IsNullOrEmpty(vertrag.RechText) Then anzahlVertraegeOhneText += 1
            Next

            Return anzahlVertraegeOhneText
        End Function
#End Region

#Region "Converter"
        ''' <summary>
        ''' Declared WithEvents so the Handles clauses below attach; the same worker is reused for
        ''' every run of this instance.
        ''' </summary>
        Private WithEvents _worker As New BackgroundWorker
        Private _config As New ConverterConfig
        Private _listOfWartVertraege As New List(Of Wartungsvertrag)
        Private _listOfTextbausteine As New List(Of Textbaustein)
        ''' <summary>
        ''' Records which query branch Get took, so the row loop reads the text column only when the
        ''' SQL query actually returned it.
        ''' </summary>
        Private _sql As Boolean
        ''' <summary>
        ''' Written on the worker thread and read by the progress and completion handlers, which
        ''' carry it to subscribers.
        ''' </summary>
        Private _anzahlVertraegeBearbeitet As Integer

        ''' <summary>
        ''' Captured at start; DoWork loops to this count rather than to the list's Count.
        ''' </summary>
        Private _anzahlVertraege As Integer

        ''' <summary>
        ''' The list is kept by reference, so the caller should leave it unchanged until the
        ''' completion event arrives. The call returns at once and results come only through the
        ''' events; RunWorkerAsync throws InvalidOperationException if a previous run is still busy.
        ''' </summary>
        Public Sub KonvertiereVertragsdaten(config As ConverterConfig, listOfVertraege As List(Of Wartungsvertrag))
            _anzahlVertraege = listOfVertraege.Count
            _config = config
            _listOfWartVertraege = listOfVertraege
            ' ReportProgress throws InvalidOperationException unless this is True.
            _worker.WorkerReportsProgress = True
            _worker.RunWorkerAsync()
        End Sub

        ''' <summary>
        ''' Runs on a thread-pool thread with one ConverterManager for all contracts, disposed after
        ''' the loop. An exception from VertragKonvertieren stops the loop and arrives in
        ''' RunWorkerCompleted as e.Error.
        ''' </summary>
        Private Sub worker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles _worker.DoWork

            Using converterManager As New ConverterManager

                Dim i As Integer = 0
                Dim prozent As Integer
                While i < _anzahlVertraege
                    converterManager.VertragKonvertieren(_config, _listOfWartVertraege(i))
                    ' The percentage is taken after i is incremented, so it covers the contracts
                    ' finished so far, the current one included. With 50 contracts, the 10th gives
                    ' 10 / 50 * 100 = 20. The Double result is rounded when assigned to Integer.
                    i += 1
                    prozent = i / _anzahlVertraege * 100
                    _anzahlVertraegeBearbeitet = i
                    ' Progress is reported every tenth contract: with 25 contracts it fires at 10
                    ' and 20 (40 and 80 percent), and the last five appear only in the completion
                    ' event. The percentage travels as UserState; the first argument stays 0.
                    If i Mod 10 = 0 Then
                        _worker.ReportProgress(0, prozent)
                    End If
                End While
            End Using
        End Sub

        Public Event KonvertierungsFortschritt(fortschrittProzent As Integer, maxProzent As Integer, vertraegeBearbeitet As Integer)
        ''' <summary>
        ''' The max argument is always 100; the last one is the number of contracts converted so far.
        ''' </summary>
        Private Sub _worker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles _worker.ProgressChanged
            ' CInt unboxes the Integer percentage that DoWork stored in UserState.
            RaiseEvent KonvertierungsFortschritt(CInt(e.UserState), 100, _anzahlVertraegeBearbeitet)
        End Sub

        Public Event KonvertierungErfolgreichAbgeschlossen(anzahlVertraegeBearbeitet As Integer)
        ''' <summary>
        ''' The success event is raised only when the run was neither cancelled nor ended by an
        ''' exception. Otherwise no event is raised, and an exception is logged.
        ''' </summary>
        Private Sub _worker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles _worker.RunWorkerCompleted
            If e.Cancelled Then
                Exit Sub
            End If
            If e.Error IsNot Nothing Then
                clsBnNETErrorLog.ErrorLog(e.Error, "bnNETWartungsvertragsConverter", "Fehler bei der Konvertierung der Wartungsverträge" & vbCrLf & e.Error.Message, MessageBoxIcon.Error)
                Exit Sub
            End If

            RaiseEvent KonvertierungErfolgreichAbgeschlossen(_anzahlVertraegeBearbeitet)
        End Sub
#End Region

#Region "Manager"
        ''' <summary>
        ''' The whole load runs inside Task.Run, so the database work stays off the caller's thread;
        ''' the returned list is fully built before the task completes.
        ''' </summary>
        Async Function [Get]() As Task(Of IEnumerable(Of Wartungsvertrag))

            Return Await Task.Run(Async Function()
                                      Using dbConnection As New clsConnDB(bnNETDBConnect.DBArten.clsExtern)
                                          Using rs As New clsConnRS


                                              rs.Database = dbConnection

                                              Dim sqlStr As String

                                              ' The two branches differ in dialect, CASE WHEN
                                              ' versus IIF for the extended flag, and only the
                                              ' first joins Textbausteine to fetch the invoice
                                              ' text.
                                              If dbConnection.SQLOpend Then
                                                  sqlStr = "SELECT WartVertraege.AnlagenNr, WartVertraege.Nummer, WartVertraege.Betrag, " &
                                              " WartAnlagen.AnlagenAdr,CASE WHEN WartVertraege.AnlagenNr IN (SELECT AnlagenNr FROM WartAuftraege WHERE AngelegtMK = 999) THEN 1 ELSE 0 END AS isVertragErweitert, WartVertraege.RechTextNr, " &
                                              " Textbausteine.Text " &
                                              "FROM WartVertraege LEFT JOIN WartAnlagen ON WartVertraege.AnlagenNr = WartAnlagen.AnlagenAdr " &
                                              "LEFT JOIN Textbausteine ON WartVertraege.RechTextNr = Textbausteine.TextKey"
                                                  rs.SQL(sqlStr, Guid.NewGuid.ToString, 0, 0)
                                                  _sql = True
                                              Else
                                                  _sql = False

                                                  sqlStr = "SELECT WartVertraege.AnlagenNr, WartVertraege.Nummer, WartVertraege.Betrag, " &
                                                          " WartAnlagen.AnlagenAdr, WartVertraege.RechTextNr, IIF(WartVertraege.AnlagenNR IN (SELECT AnlagenNr FROM WartAuftraege WHERE AngelegtMK = 999),1,0) AS isVertragErweitert " &
                                                          "FROM WartVertraege LEFT JOIN WartAnlagen ON WartVertraege.AnlagenNr = WartAnlagen.AnlagenAdr"

                                                  rs.SQL(sqlStr, Guid.NewGuid.ToString, 0, 0)

                                                  Dim textbausteinManager As New TextbausteinManager
                                                  ' All text blocks are loaded once here and then
                                                  ' looked up for each row, instead of being joined in
                                                  ' the query.
                                                  _listOfTextbausteine = Await textbausteinManager.Get
                                              End If

                                              Dim vertraege As New List(Of Wartungsvertrag)
                                              While Not rs.EOF

                                                  Dim vertrag As New Wartungsvertrag

                                                  With vertrag
                                                      ' A row whose fields cannot be assigned is logged
                                                      ' with its Nummer and left out of the result; the
                                                      ' loop carries on with the next row.
                                                      Try
                                                          .AnlagenNr = rs.Field("AnlagenNr")
                                                          .Nummer = rs.Field("Nummer")
                                                          .Betrag = rs.Field("Betrag")
                                                          .RechTextNr = rs.Field("RechTextNr")
                                                          .AnlagenAdresse = rs.Field("AnlagenAdr")
                                                          If _sql Then
                                                              .RechText = rs.Field("Text")
                                                              .VertragErweitert = rs.Field("isVertragErweitert")
                                                          Else
                                                              ' Relies on RechTextNr having been assigned a few
                                                              ' lines above.
                                                              .RechText = GetRechnungstext(vertrag.RechTextNr, _listOfTextbausteine)
                                                              .VertragErweitert = rs.Field("isVertragErweitert")
                                                          End If


                                                          vertraege.Add(vertrag)
                                                      Catch ex As Exception
                                                          clsBnNETErrorLog.ErrorLog(ex, "bnNETWartungsvertragsConverter", "Fehler beim Laden des Vertragsobjekts" & vbCrLf & vertrag.Nummer & ex.Message, MessageBoxIcon.Error)
                                                      End Try
                                                  End With

                                                  ' Outside the Try, so a row that failed still
                                                  ' advances the cursor and the loop cannot stick on
                                                  ' it.
                                                  rs.MoveNext(1)
                                              End While

                                              ' Returning inside the Using blocks disposes the
                                              ' recordset and connection before the list reaches
                                              ' the caller.
                                              Return vertraege
                                          End Using
                                      End Using
                                  End Function)


        End Function


        ''' <summary>
        ''' Uses a connection the caller owns and does not dispose it. Only Kondition of the first
        ''' row with this AnlagenNr is changed; single quotes are doubled so the number stays inside
        ''' the string literal.
        ''' </summary>
        Public Sub UpdateWartungsvertrag(wartungsvertrag As Wartungsvertrag, dbConnection As clsConnDB)
            Using rs As New clsConnRS
                rs.Database = dbConnection
                rs.SQL("SELECT TOP 1 * FROM WartVertraege WHERE WartVertraege.AnlagenNr = '" & Replace(wartungsvertrag.AnlagenNr, "'", "''") & "'", Guid.NewGuid.ToString, 0, 0)

                rs.Field("Kondition") = wartungsvertrag.Kondition

                rs.Update()
            End Using

        End Sub
#End Region


    End Class
End Namespace
