' Stand-in for System.Data.OleDb with the Jet provider (a Windows DLL, not to be had here): the OleDb classes and
' members that the program calls, handed on to SQLite through Mono.Data.Sqlite. An .mdb file is a SQLite file; the
' Jet SQL is turned into SQLite's (Jet.vb) and SQLite's errors into the Jet messages that the callers look for.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Class OleDbConnection
    Implements IDisposable
    Friend ReadOnly Sqlite As New SqliteConnection
    Private ReadOnly angehängt As New List(Of String)

    Shared Sub New()
        SqliteFunction.RegisterFunction(GetType(FnDateValue))
        SqliteFunction.RegisterFunction(GetType(FnDatePart))
        SqliteFunction.RegisterFunction(GetType(FnLeft))
        SqliteFunction.RegisterFunction(GetType(FnJetVergleich))
    End Sub

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        Me.ConnectionString = connectionString
    End Sub

    Public Property ConnectionString As String = ""
    ' ADOX's Catalog.Create: the file is made where it is missing.
    Friend Anlegen As Boolean

    Public ReadOnly Property State As ConnectionState
        Get
            Return Sqlite.State
        End Get
    End Property

    Public Sub Open()
        Dim pfad = Jet.Dateipfad(Text.RegularExpressions.Regex.Match(ConnectionString, "Data Source\s*=\s*([^;]*)", Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value)
        Sqlite.ConnectionString = "Data Source=" & pfad & ";FailIfMissing=" & Not Anlegen
        Try
            Sqlite.Open()
            ' SQLite reads the file only at the first statement; Jet refuses a foreign file already here.
            Using c As New SqliteCommand("SELECT count(*) FROM sqlite_master", Sqlite)
                c.ExecuteScalar()
            End Using
        Catch ex As SqliteException
            Sqlite.Close()
            Throw Jet.Fehler(ex, pfad)
        End Try
    End Sub

    Public Sub Close()
        Sqlite.Close()
        angehängt.Clear()
    End Sub

    Public Sub ResetState()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close()
    End Sub

    ''' <summary>Translates a statement and attaches the files that its IN 'file' clauses name.</summary>
    Friend Function Übersetzt(sql As String) As String
        Dim dateien As New List(Of String)
        sql = Jet.Übersetzen(sql, dateien, AddressOf Spalten, AddressOf Anlage)
        For Each datei In dateien.Where(Function(d) Not angehängt.Contains(d))
            Using c As New SqliteCommand("ATTACH DATABASE @datei AS [" & datei & "]", Sqlite)
                c.Parameters.Add(New SqliteParameter("@datei", datei))
                c.ExecuteNonQuery()
            End Using
            angehängt.Add(datei)
        Next
        ' Jet reads names regardless of case, umlauts too; SQLite only for A to Z.
        If Regex.IsMatch(sql, "[äöüÄÖÜ]") Then
            Dim namen As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Using c As New SqliteCommand("SELECT DISTINCT p.name FROM sqlite_master m, pragma_table_info(m.name) p WHERE m.type = 'table'", Sqlite), r = c.ExecuteReader()
                While r.Read()
                    namen(r.GetString(0)) = r.GetString(0)
                End While
            End Using
            sql = Regex.Replace(sql, "\w*[äöüÄÖÜ]\w*", Function(m) If(namen.ContainsKey(m.Value), namen(m.Value), m.Value))
        End If
        ' INSERT INTO t SELECT … without a column list: Jet fills the columns named as the selected ones, SQLite by
        ' their place; so the selected names become the column list. A select that fails is left to fail as it runs.
        Dim einfügen = Regex.Match(sql, "^(\s*INSERT\s+INTO\s+(?:\[[^\]]*\]\.)?[^\s(]+)(\s+SELECT\b[\s\S]*?);?\s*$", RegexOptions.IgnoreCase)
        If Not einfügen.Success Then Return sql
        Try
            Using c As New SqliteCommand("SELECT * FROM (" & einfügen.Groups(2).Value & ") LIMIT 0", Sqlite), r = c.ExecuteReader()
                Return einfügen.Groups(1).Value & " (" & String.Join(", ", Enumerable.Range(0, r.FieldCount).Select(Function(n) "[" & r.GetName(n) & "]")) & ")" & einfügen.Groups(2).Value
            End Using
        Catch ex As SqliteException
            Return sql
        End Try
    End Function

    ' A table's columns as DDL ("[name] type, …"); "" where the table is missing.
    Private Function Spalten(tabelle As String) As String
        Dim liste As New List(Of String)
        Using c As New SqliteCommand("SELECT name, type FROM pragma_table_info(@t)", Sqlite)
            c.Parameters.Add(New SqliteParameter("@t", tabelle.Trim("["c, "]"c)))
            Using r = c.ExecuteReader()
                While r.Read()
                    liste.Add("[" & r.GetString(0) & "] " & r.GetString(1))
                End While
            End Using
        End Using
        Return String.Join(", ", liste)
    End Function

    ' A table's CREATE TABLE, then its CREATE INDEX statements, each ending in ";" and a line break; "" where the table
    ' is missing.
    Private Function Anlage(tabelle As String) As String
        Using c As New SqliteCommand("SELECT group_concat(sql || ';' || char(10), '') FROM (SELECT sql FROM sqlite_master WHERE tbl_name = @t COLLATE NOCASE AND sql IS NOT NULL ORDER BY type = 'index')", Sqlite)
            c.Parameters.Add(New SqliteParameter("@t", tabelle.Trim("["c, "]"c)))
            Return If(TryCast(c.ExecuteScalar(), String), "")
        End Using
    End Function

    Public Function GetSchema(art As String, restrictions As String()) As DataTable
        Return GetOleDbSchemaTable(art, restrictions)
    End Function

    ''' <summary>Tables, Columns or Primary_Keys of the open file; restrictions(2) names a table, restrictions(3) a table type.</summary>
    Public Function GetOleDbSchemaTable(art As String, restrictions As Object()) As DataTable
        Dim dt As New DataTable(art)
        For Each spalte In {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", If(art = OleDbSchemaGuid.Tables, "TABLE_TYPE", "COLUMN_NAME")}
            dt.Columns.Add(spalte)
        Next
        dt.Columns.Add("CHARACTER_MAXIMUM_LENGTH", GetType(Integer))
        Dim typ = If(restrictions.Length > 3, restrictions(3), Nothing)
        If typ IsNot Nothing AndAlso Not String.Equals(typ.ToString, "TABLE", StringComparison.OrdinalIgnoreCase) Then Return dt
        Dim tabellen As New List(Of String)
        Using c As New SqliteCommand("SELECT name FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%' AND (@name IS NULL OR name = @name COLLATE NOCASE)", Sqlite)
            c.Parameters.Add(New SqliteParameter("@name", If(restrictions.Length > 2 AndAlso restrictions(2) IsNot Nothing, restrictions(2), DBNull.Value)))
            Using r = c.ExecuteReader()
                While r.Read()
                    tabellen.Add(r.GetString(0))
                End While
            End Using
        End Using
        For Each tabelle In tabellen
            If art = OleDbSchemaGuid.Tables Then
                dt.Rows.Add(Nothing, Nothing, tabelle, "TABLE")
                Continue For
            End If
            Using c As New SqliteCommand("SELECT name, type, pk FROM pragma_table_info(@tabelle)", Sqlite)
                c.Parameters.Add(New SqliteParameter("@tabelle", tabelle))
                Using r = c.ExecuteReader()
                    While r.Read()
                        If art = OleDbSchemaGuid.Primary_Keys AndAlso r.GetInt64(2) = 0 Then Continue While
                        Dim länge = Text.RegularExpressions.Regex.Match(r.GetString(1), "\((\d+)\)")
                        dt.Rows.Add(Nothing, Nothing, tabelle, r.GetString(0), If(länge.Success, CObj(CInt(länge.Groups(1).Value)), DBNull.Value))
                    End While
                End Using
            End Using
        Next
        Return dt
    End Function
End Class

Public NotInheritable Class OleDbSchemaGuid
    Public Shared ReadOnly Tables As String = "Tables"
    Public Shared ReadOnly Columns As String = "Columns"
    Public Shared ReadOnly Primary_Keys As String = "Primary_Keys"
End Class

Public Class OleDbParameter
    Public Property Value As Object

    ''' <summary>Jet binds parameters by their place (?), not by name.</summary>
    Public Sub New(name As String, value As Object)
        Me.Value = value
    End Sub
End Class

Public Class OleDbCommand
    Implements IDisposable
    Friend ReadOnly Sqlite As SqliteCommand
    Private ReadOnly verbindung As OleDbConnection
    Public ReadOnly Parameters As New List(Of OleDbParameter)
    Public Property CommandText As String

    Public Sub New(sql As String, connection As OleDbConnection)
        CommandText = sql
        verbindung = connection
    End Sub

    Friend Sub New(befehl As SqliteCommand)
        Sqlite = befehl
    End Sub

    Private Function Befehl() As SqliteCommand
        Dim c As New SqliteCommand(verbindung.Übersetzt(CommandText), verbindung.Sqlite)
        For Each p In Parameters
            c.Parameters.Add(New SqliteParameter With {.Value = Jet.Wert(p.Value)})
        Next
        Return c
    End Function

    Public Function ExecuteNonQuery() As Integer
        Try
            Using c = Befehl()
                Return c.ExecuteNonQuery()
            End Using
        Catch ex As SqliteException
            Throw Jet.Fehler(ex, sql:=CommandText)
        End Try
    End Function

    Public Function ExecuteReader() As DbDataReader
        Try
            Return Befehl().ExecuteReader()
        Catch ex As SqliteException
            Throw Jet.Fehler(ex)
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

Public Class OleDbDataAdapter
    Friend ReadOnly Sqlite As SqliteDataAdapter
    ' A filled table keeps its adapter here, for ADODB's Recordset.Update.
    Friend Const Adapter = "JetOleDb.Adapter"

    Public Sub New(sql As String, connection As OleDbConnection)
        Sqlite = New SqliteDataAdapter(New SqliteCommand(connection.Übersetzt(sql), connection.Sqlite))
    End Sub

    Public Function Fill(dataSet As DataSet, srcTable As String) As Integer
        Try
            ' A statement that Jet carries out and SQLite needs not (ALTER COLUMN) is left out.
            If Sqlite.SelectCommand.CommandText.Trim(";"c, " "c) = "" Then Return 0
            Fill = Sqlite.Fill(dataSet, srcTable)
            If dataSet.Tables.Contains(srcTable) Then dataSet.Tables(srcTable).ExtendedProperties(Adapter) = Sqlite
        Catch ex As SqliteException
            Throw Jet.Fehler(ex, sql:=Sqlite.SelectCommand.CommandText)
        End Try
    End Function

    Public Function Update(dataSet As DataSet, srcTable As String) As Integer
        Try
            Return Sqlite.Update(dataSet, srcTable)
        Catch ex As SqliteException
            Throw Jet.Fehler(ex)
        End Try
    End Function

    Public WriteOnly Property UpdateCommand As OleDbCommand
        Set(value As OleDbCommand)
            Sqlite.UpdateCommand = value.Sqlite
        End Set
    End Property

    Public WriteOnly Property InsertCommand As OleDbCommand
        Set(value As OleDbCommand)
            Sqlite.InsertCommand = value.Sqlite
        End Set
    End Property

    Public WriteOnly Property DeleteCommand As OleDbCommand
        Set(value As OleDbCommand)
            Sqlite.DeleteCommand = value.Sqlite
        End Set
    End Property
End Class

Public Class OleDbCommandBuilder
    Private ReadOnly Sqlite As SqliteCommandBuilder

    Public Sub New(adapter As OleDbDataAdapter)
        Sqlite = New SqliteCommandBuilder(adapter.Sqlite)
        ' Jet keeps Yes as -1: once the builder has written a row's statement, its Yes/No values are negated.
        AddHandler adapter.Sqlite.RowUpdating,
            Sub(s, e)
                If e.Command Is Nothing Then Return ' the builder skips a row whose values did not change
                For Each p As IDataParameter In e.Command.Parameters
                    If p.DbType = DbType.Boolean Then e.Command.CommandText = Text.RegularExpressions.Regex.Replace(e.Command.CommandText, "(?<!\(-)" & p.ParameterName & "\b", "(-" & p.ParameterName & ")")
                Next
            End Sub
    End Sub

    Public WriteOnly Property ConflictOption As ConflictOption
        Set(value As ConflictOption)
            Sqlite.ConflictOption = value
        End Set
    End Property

    Public WriteOnly Property QuotePrefix As String
        Set(value As String)
            Sqlite.QuotePrefix = value
        End Set
    End Property

    Public WriteOnly Property QuoteSuffix As String
        Set(value As String)
            Sqlite.QuoteSuffix = value
        End Set
    End Property

    Public Function GetUpdateCommand() As OleDbCommand
        Return New OleDbCommand(Sqlite.GetUpdateCommand())
    End Function

    Public Function GetInsertCommand() As OleDbCommand
        Return New OleDbCommand(Sqlite.GetInsertCommand())
    End Function

    Public Function GetDeleteCommand() As OleDbCommand
        Return New OleDbCommand(Sqlite.GetDeleteCommand())
    End Function
End Class

Public Class OleDbException
    Inherits Exception
    Public ReadOnly Errors As New List(Of OleDbError)

    Friend Sub New(meldung As String, inner As Exception)
        MyBase.New(meldung, inner)
        Errors.Add(New OleDbError With {.Message = meldung})
    End Sub
End Class

Public Class OleDbError
    Public Property Message As String
    Public Property NativeError As Integer
    Public Property Source As String = "JetOleDb"
    Public Property SQLState As String = ""
End Class
