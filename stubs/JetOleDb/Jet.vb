' Jet SQL to SQLite (part of the JetOleDb stand-in): the rules that the program's own statements need, SQLite
' functions for Jet's DateValue and DatePart, a collation for Jet's text comparison without regard to case, and Jet's
' German error messages for SQLite's errors.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Friend Module Jet
    ''' <summary>Dates are kept as text in this form, so that they compare and sort as dates.</summary>
    Friend Const DatumFormat As String = "yyyy-MM-dd HH:mm:ss"
    Private Const I As RegexOptions = RegexOptions.IgnoreCase

    ' Jet types that SQLite (or Mono.Data.Sqlite's type names) reads otherwise: Jet's LONG and INTEGER are 32 bits.
    Private ReadOnly Typen As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"LONG", "INT"}, {"INTEGER", "INT"}, {"BYTE", "TINYINT"}, {"SINGLE", "REAL"}}

    ' Jet functions under SQLite's names; Year and Month become DatePart.
    Private ReadOnly Funktionen As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"ucase", "upper("}, {"len", "length("}, {"mid", "substr("}, {"int", "floor("},
        {"year", "datepart('yyyy',"}, {"month", "datepart('m',"}, {"left", "leftstr("}}

    Private ReadOnly Meldungen As String(,) = {
        {"^DROP TABLE[\s\S]*no such table: (\S+)", "Tabelle '$1' ist nicht vorhanden."},
        {"no such table: (\S+)", "Das Microsoft Jet-Datenbankmodul findet die Eingangstabelle oder Abfrage '$1' nicht."},
        {"syntax error|incomplete input", "Syntaxfehler in der SQL-Anweisung."},
        {"table (\S+) already exists", "Tabelle '$1' ist bereits vorhanden."},
        {"duplicate column name: (\S+)", "Das Feld '$1' ist bereits in der Tabelle vorhanden."},
        {"index (\S+) already exists", "Die Tabelle hat bereits einen Index mit dem Namen '$1'."},
        {"UNIQUE constraint failed", "Die Änderungen wurden nicht ausgeführt, da Index, Primärschlüssel oder Beziehung mehrfach vorkommende Werte enthalten würden."},
        {"not a database", "Nicht erkennbares Datenbankformat '{0}'."},
        {"unable to open", "Die Datei '{0}' wurde nicht gefunden."}}

    Friend Function Übersetzen(sql As String, dateien As List(Of String), spalten As Func(Of String, String), anlage As Func(Of String, String)) As String
        ' String literals ('…', or Jet's "…") are set aside, so that the rules see only the statement's own words.
        Dim texte As New List(Of String)
        sql = Regex.Replace(sql, "'(?:[^']|'')*'|""(?:[^""]|"""")*""",
            Function(m)
                texte.Add(If(m.Value.StartsWith("'"), m.Value, "'" & m.Value.Substring(1, m.Length - 2).Replace("""""", """").Replace("'", "''") & "'"))
                Return ChrW(1) & (texte.Count - 1) & ChrW(2)
            End Function)
        Dim text As Func(Of Group, String) = Function(g) texte(CInt(g.Value))

        ' A date as the user writes it ('31.12.2099') is kept as the stored dates are, so that it reads back as a date.
        For n = 0 To texte.Count - 1
            Dim d As Date
            If Date.TryParseExact(texte(n).Trim("'"c), {"d.M.yyyy", "d.M.yyyy H:mm", "d.M.yyyy H:mm:ss"}, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then texte(n) = "'" & d.ToString(DatumFormat) & "'"
        Next
        ' Jet makes a table by SELECT * INTO and adds or drops its key in place; SQLite writes the table anew from the
        ' columns of the old one (spalten: "[name] type, …"), so that they keep their types and the table gets its key.
        Dim r = Regex.Match(sql, "^\s*SELECT\s+\*\s+INTO\s+(\S+)\s+FROM\s+(\S+)(.*)$", I Or RegexOptions.Singleline)
        If r.Success Then sql = Neuanlage(r.Groups(1).Value, r.Groups(2).Value & r.Groups(3).Value, spalten(r.Groups(2).Value), "")
        r = Regex.Match(sql, "^\s*(?:ALTER\s+TABLE\s+(\S+)\s+(?:ADD\s+(?:CONSTRAINT\s+\S+\s+)?PRIMARY\s+KEY\s*(\([^)]*\))|DROP\s+CONSTRAINT\s+\S+)|CREATE\s+(?:UNIQUE\s+)?INDEX\s+\S+\s+ON\s+(\S+)\s*(\([^)]*\))\s*WITH\s+PRIMARY)\s*;?\s*$", I)
        If r.Success Then
            Dim t = r.Groups(1).Value & r.Groups(3).Value, neu = "[" & t.Trim("["c, "]"c) & "_neu]"
            sql = "DROP TABLE IF EXISTS " & neu & "; " & Neuanlage(neu, t, spalten(t), r.Groups(2).Value & r.Groups(4).Value) & "; DROP TABLE " & t & "; ALTER TABLE " & neu & " RENAME TO " & t
        End If
        ' Jet names an index within its table, SQLite within the file.
        sql = Regex.Replace(sql, "^(\s*CREATE\s+(?:UNIQUE\s+)?INDEX\s+)\[?([^\s\]]+)\]?(\s+ON\s+)\[?([^\s\](]+)\]?", "$1[$4.$2]$3[$4]", I)
        ' UPDATE a INNER JOIN b ON … SET a.x = … WHERE …: SQLite joins b in FROM and sets a's columns by their bare names.
        r = Regex.Match(sql, "^\s*UPDATE\s+(\S+)\s+INNER\s+JOIN\s+(\S+)\s+ON\s+(.*?)\s+SET\s+(.*?)(?:\s+WHERE\s+(.*?))?\s*;?\s*$", I Or RegexOptions.Singleline)
        If r.Success Then sql = "UPDATE " & r.Groups(1).Value & " SET " & Regex.Replace(r.Groups(4).Value, "(^|,)\s*[\w\[\]]+\.(?=[\w\[\]]+\s*=)", "$1 ") &
            " FROM " & r.Groups(2).Value & " WHERE (" & r.Groups(3).Value & ")" & If(r.Groups(5).Success, " AND (" & r.Groups(5).Value & ")", "")

        ' Jet names a field that the select list takes from two tables after its table, e.g. [Tabelle.Feld].
        Dim liste = Regex.Match(sql, "^\s*SELECT\s+(.*?)\s+FROM\s", I Or RegexOptions.Singleline)
        Dim feld As New Regex("(?<![\w.\]])(\w+)\.(\w+)\b(?!\s*\()(?!\s+AS\b)", I)
        Dim doppelt = feld.Matches(liste.Groups(1).Value).Cast(Of Match).GroupBy(Function(m) m.Groups(2).Value.ToLower()).
            Where(Function(g) g.Select(Function(m) m.Groups(1).Value.ToLower()).Distinct().Count() > 1).Select(Function(g) g.Key).ToList()
        If doppelt.Count > 0 Then sql = sql.Substring(0, liste.Groups(1).Index) &
            feld.Replace(liste.Groups(1).Value, Function(m) If(doppelt.Contains(m.Groups(2).Value.ToLower()), m.Value & " AS [" & m.Value & "]", m.Value)) &
            sql.Substring(liste.Groups(1).Index + liste.Groups(1).Length)
        ' UPDATE t SET t.x = …: SQLite names the columns that SET assigns bare.
        r = Regex.Match(sql, "^\s*UPDATE\s+\[?(\w+)\]?\s+SET\s", I)
        If r.Success Then sql = Regex.Replace(sql, "(\bSET\s+|,\s*)\[?" & r.Groups(1).Value & "\]?\.(?=\[?\w+\]?\s*=)", "$1", I)
        ' LIKE: Jet's * is SQLite's %.
        For Each m As Match In Regex.Matches(sql, "\bLIKE\s+\x01(\d+)\x02", I)
            texte(CInt(m.Groups(1).Value)) = text(m.Groups(1)).Replace("*"c, "%"c)
        Next
        ' Jet compares text without regard to case (the collation jet below).
        sql = Regex.Replace(sql, "(=|<>)\s*\x01\d+\x02", "$0 COLLATE jet ")
        ' Table IN 'file' or [file;PWD=…].Table: the table of another file, attached under its path.
        Dim anhängen As Func(Of String, String) =
            Function(pfad)
                dateien.Add(Dateipfad(pfad))
                Return "[" & Dateipfad(pfad) & "]."
            End Function
        sql = Regex.Replace(sql, "(\[[^\]]+\]|\w+)\s+IN\s+\x01(\d+)\x02", Function(m) anhängen(text(m.Groups(2)).Trim("'"c).Replace("''", "'")) & m.Groups(1).Value, I)
        sql = Regex.Replace(sql, "\[([^\];]+);[^\]]*\]\.", Function(m) anhängen(m.Groups(1).Value))
        sql = Regex.Replace(sql, "^\s*SELECT\b(.*?)\bINTO\s+(\[[^\]]+\]\.\S+|\S+)\s+(?=FROM\b)", "CREATE TABLE $2 AS SELECT$1 ", I Or RegexOptions.Singleline)
        sql = Regex.Replace(sql, "\bDELETE\s+\*\s+FROM\b", "DELETE FROM", I)
        ' TRANSFORM agg(x) SELECT … PIVOT col IN (a, b): a column a and b each, agg(x) over the rows whose col has that value.
        sql = Regex.Replace(sql, "^\s*TRANSFORM\s+(\w+)\s*\(\s*\[?(\w+)\]?\s*\)\s*SELECT\b(.*?)\s+FROM\b(.*?)\s*\bPIVOT\s+(\w+)\s+IN\s*\(([^)]*)\)\s*$",
            Function(m) "SELECT" & m.Groups(3).Value & String.Concat(m.Groups(6).Value.Split(","c).Select(Function(w) ", " & m.Groups(1).Value & "(CASE WHEN " &
                m.Groups(5).Value & " = '" & w.Trim() & "' THEN " & m.Groups(2).Value & " END) AS " & w.Trim())) & " FROM" & m.Groups(4).Value, I Or RegexOptions.Singleline)
        ' A SQLite file has no password.
        sql = Regex.Replace(sql, "^\s*ALTER\s+DATABASE\s+PASSWORD\b.*", ";", I Or RegexOptions.Singleline)
        If Regex.IsMatch(sql, "^\s*(CREATE|ALTER)\s+TABLE\b", I) Then
            sql = Regex.Replace(sql, "\b(LONG|INTEGER|BYTE|SINGLE)\b", Function(m) Typen(m.Value), I)
        End If
        ' Jet gives a column a new type or length in place; SQLite writes the table anew from its own CREATE TABLE (anlage:
        ' "CREATE TABLE …;\n", then its CREATE INDEX statements) with the column's new type, so that the table keeps its
        ' key, defaults, indexes and rows.
        r = Regex.Match(sql, "^\s*ALTER\s+TABLE\s+(\S+)\s+ALTER\s+COLUMN\s+\[?(\w+)\]?\s+(.+?)\s*;?\s*$", I)
        If r.Success Then
            Dim t = r.Groups(1).Value, neu = "[" & t.Trim("["c, "]"c) & "_neu]", teile = anlage(t).Split({";" & vbLf}, 2, StringSplitOptions.None)
            Dim felder = Regex.Replace(Regex.Match(teile(0), "\((.*)\)", RegexOptions.Singleline).Groups(1).Value,
                "((?:^|,)\s*[\[""`]?" & r.Groups(2).Value & "[\]""`]?\s+)\w+(\s*\([^)]*\))?", "${1}" & r.Groups(3).Value, I)
            sql = "DROP TABLE IF EXISTS " & neu & "; " & Neuanlage(neu, t, felder, "") & "; DROP TABLE " & t & "; ALTER TABLE " & neu & " RENAME TO " & t & "; " & teile.Last
        End If
        ' #m/d/yyyy# and #hh:mm:ss# (a time alone is on Jet's day zero, 30.12.1899).
        sql = Regex.Replace(sql, "#([^#]+)#", Function(m) "'" & JetDatum(m.Groups(1).Value).ToString(DatumFormat) & "'")
        ' Jet's / divides as floating point, SQLite's divides two integers as integers (a whole amount is stored as one).
        sql = Regex.Replace(sql, "\[[^\]]*\]|/", Function(m) If(m.Value = "/", "*1.0/", m.Value))
        ' A date field compared with 0 means Jet's day zero, the empty date.
        sql = Regex.Replace(sql, "\b(\w*Datum\w*)\s*(=|<>)\s*0\b(?!\.)", "$1 $2 '" & New Date(1899, 12, 30).ToString(DatumFormat) & "'", I)
        sql = Regex.Replace(sql, "\]!\[", "].[")
        sql = Regex.Replace(sql, "\b(\w+)\s*\(", Function(m) If(Funktionen.ContainsKey(m.Groups(1).Value), Funktionen(m.Groups(1).Value), m.Value))
        sql = Regex.Replace(sql, "\binstr\s*\(\s*1\s*,", "instr(", I)
        sql = Regex.Replace(sql, "\bisnull\s*\(([^()]*)\)", "(($1) IS NULL)", I)
        sql = Regex.Replace(sql, "\bnow\s*\(\s*\)", "datetime('now','localtime')", I)
        Return Regex.Replace(sql, "\x01(\d+)\x02", Function(m) text(m.Groups(1)))
    End Function

    Private Function Neuanlage(ziel As String, quelle As String, spalten As String, schlüssel As String) As String
        ' Without columns the old table is missing, and SQLite says so.
        If spalten = "" Then Return "SELECT * FROM " & quelle
        Return "CREATE TABLE " & ziel & " (" & spalten & If(schlüssel = "", "", ", PRIMARY KEY " & schlüssel) & "); INSERT INTO " & ziel & " SELECT * FROM " & quelle
    End Function

    Private Function JetDatum(t As String) As Date
        If Not Regex.IsMatch(t, "[/.-]") Then Return New Date(1899, 12, 30).Add(TimeSpan.Parse(t))
        Return Date.Parse(t, If(t.Contains("/"), CultureInfo.InvariantCulture, CultureInfo.CurrentCulture))
    End Function

    ''' <summary>A stored date (yyyy-MM-dd …) or a date as the user's culture writes it.</summary>
    Friend Function Datum(wert As Object) As Date
        If TypeOf wert Is String AndAlso Not Regex.IsMatch(CStr(wert), "^\d{4}-") Then Return JetDatum(CStr(wert))
        Return Convert.ToDateTime(wert, CultureInfo.InvariantCulture)
    End Function

    Friend Function Wert(v As Object) As Object
        If TypeOf v Is Boolean Then Return If(CBool(v), -1, 0)
        Return If(v, DBNull.Value)
    End Function

    Friend Function Dateipfad(pfad As String) As String
        Return pfad.Trim().Replace("\"c, "/"c)
    End Function

    Friend Function Fehler(ex As SqliteException, Optional pfad As String = "", Optional sql As String = "") As OleDbException
        Dim text = If(Regex.IsMatch(sql, "^\s*DROP\s+TABLE\b", I), "DROP TABLE ", "") & ex.Message
        For n = 0 To Meldungen.GetLength(0) - 1
            Dim m = Regex.Match(text, Meldungen(n, 0), I)
            If m.Success Then Return New OleDbException(String.Format(m.Result(Meldungen(n, 1)), pfad), ex)
        Next
        Return New OleDbException(ex.Message, ex)
    End Function
End Module

<SqliteFunction(Name:="datevalue", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FnDateValue
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        If IsDBNull(args(0)) Then Return args(0)
        Return Datum(args(0)).Date.ToString(DatumFormat)
    End Function
End Class

<SqliteFunction(Name:="leftstr", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class FnLeft
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        If IsDBNull(args(0)) Then Return args(0)
        Return Strings.Left(CStr(args(0)), CInt(args(1)))
    End Function
End Class

<SqliteFunction(Name:="datepart", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class FnDatePart
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        If IsDBNull(args(1)) Then Return args(1)
        Return DateAndTime.DatePart(CStr(args(0)), Datum(args(1)))
    End Function
End Class

<SqliteFunction(Name:="jet", FuncType:=FunctionType.Collation)>
Friend Class FnJetVergleich
    Inherits SqliteFunction
    Public Overrides Function Compare(param1 As String, param2 As String) As Integer
        Return String.Compare(param1, param2, StringComparison.OrdinalIgnoreCase)
    End Function
End Class
