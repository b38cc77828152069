' Stand-in for the host program's database library: the connection and the recordset, handed on
' to SQLite (Mono.Data.Sqlite). One SQLite file, named by the environment variable WARTUNG_DB,
' serves every DBArten; WARTUNG_SQL=1 makes the connection report itself as SQL.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ALVEDOR.Basics.bnNETDBConnect
    Public Enum DBArten
        WartungsDb
        Textbausteine
        clsExtern
    End Enum
End Namespace

Namespace ALVEDOR.Basics.bnNETDbConn
    Public Class clsConnDB
        Implements IDisposable

        Friend ReadOnly Connection As SqliteConnection
        Public ReadOnly Property SQLOpend As Boolean = Environment.GetEnvironmentVariable("WARTUNG_SQL") = "1"

        Public Sub New(art As ALVEDOR.Basics.bnNETDBConnect.DBArten)
            Dim path As String = Environment.GetEnvironmentVariable("WARTUNG_DB")
            If String.IsNullOrEmpty(path) Then Throw New InvalidOperationException("WARTUNG_DB names no database file.")
            Connection = New SqliteConnection($"Data Source={path};Version=3")
            Connection.Open()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Connection.Dispose()
        End Sub
    End Class

    Public Class clsConnRS
        Implements IDisposable

        Private _adapter As SqliteDataAdapter
        Private _builder As SqliteCommandBuilder
        Private ReadOnly _table As New DataTable
        Private _position As Integer

        Public Property Database As clsConnDB

        ''' <summary>Opens the rows of the query with the cursor on the first.</summary>
        Public Sub SQL(sqlText As String, name As String, a As Integer, b As Integer)
            sqlText = Regex.Replace(sqlText, "^\s*SELECT\s+TOP\s+(\d+)\s+(.*)$", "SELECT $2 LIMIT $1", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            _adapter = New SqliteDataAdapter(sqlText, Database.Connection)
            _builder = New SqliteCommandBuilder(_adapter)
            _table.TableName = name
            _adapter.Fill(_table)
            _position = 0
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return _position >= _table.Rows.Count
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Return _table.Rows.Count
            End Get
        End Property

        Public Sub MoveNext(n As Integer)
            _position += n
        End Sub

        Public Sub AddNew()
            _table.Rows.Add(_table.NewRow())
            _position = _table.Rows.Count - 1
        End Sub

        ''' <summary>A column of the current row; NULL reads as Nothing.</summary>
        Public Property Field(name As String) As Object
            Get
                Dim value As Object = _table.Rows(_position)(name)
                Return If(value Is DBNull.Value, Nothing, value)
            End Get
            Set(value As Object)
                _table.Rows(_position)(name) = If(value, DBNull.Value)
            End Set
        End Property

        Public Sub Delete()
            _table.Rows(_position).Delete()
        End Sub

        ''' <summary>Writes added, changed and deleted rows back.</summary>
        Public Sub Update()
            _adapter.Update(_table)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _builder?.Dispose()
            _adapter?.Dispose()
            _table.Dispose()
        End Sub
    End Class
End Namespace
