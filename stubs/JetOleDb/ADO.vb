' Stand-in for ADODB and ADOX (ActiveX Data Objects, COM libraries, not to be had here): the classes and members that
' the program calls, over the same SQLite layer as the OleDb stand-in. CreateObject finds Catalog through its ProgId.
' A Recordset is the DataTable that a query returned; its Update writes the table back through the adapter that filled it.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports JetOleDb
Imports Mono.Data.Sqlite

Namespace Global.ADODB
    Public Class Connection
        Friend Verbindung As OleDbConnection

        Public Sub Open(connectionString As String)
            Verbindung = New OleDbConnection(connectionString)
            Verbindung.Open()
        End Sub

        Public Sub Close()
            Verbindung.Close()
        End Sub

        Friend Sub Ausführen(sql As String)
            Using c As New SqliteCommand(sql, Verbindung.Sqlite)
                c.ExecuteNonQuery()
            End Using
        End Sub
    End Class

    Public Class Recordset
        Private ReadOnly tabelle As DataTable
        Private position As Integer

        Private Sub New(t As DataTable)
            tabelle = t
        End Sub

        Public Shared Narrowing Operator CType(t As DataTable) As Recordset
            Return If(t Is Nothing, Nothing, New Recordset(t))
        End Operator

        Public ReadOnly Property RecordCount As Integer
            Get
                Return tabelle.Rows.Count
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return position >= tabelle.Rows.Count
            End Get
        End Property

        Public Function Fields(name As String) As Field
            Return New Field With {.Zeile = tabelle.Rows(position), .Name = name}
        End Function

        Public Sub MoveFirst()
            position = 0
        End Sub

        ''' <summary>
        ''' On an empty table, position becomes -1, so EOF stays False and Fields fails on the row
        ''' index. ADO raises its error at MoveLast itself.
        ''' </summary>
        Public Sub MoveLast()
            position = tabelle.Rows.Count - 1
        End Sub

        Public Sub MoveNext()
            position += 1
        End Sub

        ''' <summary>
        ''' In ADO, AddNew with fields and values saves the record at once. Here the row only joins
        ''' the DataTable and reaches the file on Update.
        ''' </summary>
        Public Sub AddNew(felder As Object, werte As Object)
            Dim zeile = tabelle.NewRow()
            If TypeOf felder Is Array Then
                For n = 0 To CType(felder, Array).Length - 1
                    zeile(CStr(felder(n))) = werte(n)
                Next
            Else
                zeile(CStr(felder)) = werte
            End If
            tabelle.Rows.Add(zeile)
            position = tabelle.Rows.Count - 1
        End Sub

        Public Sub Update()
            CType(tabelle.ExtendedProperties(OleDbDataAdapter.Adapter), SqliteDataAdapter).Update(tabelle)
        End Sub

        ''' <summary>
        ''' Close does nothing here. ADO's Close releases the data, and later reads of the closed
        ''' Recordset raise an error.
        ''' </summary>
        Public Sub Close()
        End Sub
    End Class

    Public Class Field
        Friend Zeile As DataRow
        Friend Name As String

        Public Property Value As Object
            Get
                Return Zeile(Name)
            End Get
            Set(v As Object)
                Zeile(Name) = v
            End Set
        End Property
    End Class
End Namespace

Namespace Global.ADOX
    <ProgId("ADOX.Catalog")>
    Public Class Catalog
        Public Property ActiveConnection As ADODB.Connection

        ''' <summary>Makes a new, empty database file (a SQLite file) at the connection string's Data Source.</summary>
        Public Sub Create(connectionString As String)
            ' ADOX's Create also opens the new database and sets ActiveConnection. Here the
            ' connection is closed again, and ActiveConnection is left as the caller set it.
            Dim c As New OleDbConnection(connectionString) With {.Anlegen = True}
            c.Open()
            c.Close()
        End Sub

        ''' <summary>
        ''' Any name is accepted here. ADOX's Tables collection raises an error for a table that
        ''' does not exist.
        ''' </summary>
        Public Function Tables(name As String) As Table
            Return New Table With {.Katalog = Me, .alterName = name}
        End Function
    End Class

    Public Class Table
        Friend Katalog As Catalog
        Friend alterName As String

        ''' <summary>Setting the name renames the table.</summary>
        Public Property Name As String
            Get
                Return alterName
            End Get
            Set(neu As String)
                Katalog.ActiveConnection.Ausführen("ALTER TABLE [" & alterName & "] RENAME TO [" & neu & "]")
                alterName = neu
            End Set
        End Property

        Public Function Columns(name As String) As Column
            Return New Column With {.Tabelle = Me, .alterName = name}
        End Function
    End Class

    Public Class Column
        Friend Tabelle As Table
        Friend alterName As String

        ''' <summary>Setting the name renames the column.</summary>
        Public Property Name As String
            Get
                Return alterName
            End Get
            Set(neu As String)
                Tabelle.Katalog.ActiveConnection.Ausführen("ALTER TABLE [" & Tabelle.Name & "] RENAME COLUMN [" & alterName & "] TO [" & neu & "]")
                alterName = neu
            End Set
        End Property

        ''' <summary>A text column's length, as its DDL gave it (TEXT(n)).</summary>
        Public ReadOnly Property DefinedSize As Integer
            Get
                Using c As New SqliteCommand("SELECT type FROM pragma_table_info(@t) WHERE name = @c COLLATE NOCASE", Tabelle.Katalog.ActiveConnection.Verbindung.Sqlite)
                    c.Parameters.Add(New SqliteParameter("@t", Tabelle.Name))
                    c.Parameters.Add(New SqliteParameter("@c", alterName))
                    Dim typ = c.ExecuteScalar()
                    If typ Is Nothing Then Throw New ArgumentException("Das Element wurde in der Auflistung nicht gefunden: " & Tabelle.Name & "." & alterName)
                    Dim länge = Regex.Match(CStr(typ), "\((\d+)\)")
                    Return If(länge.Success, CInt(länge.Groups(1).Value), 0)
                End Using
            End Get
        End Property
    End Class
End Namespace
