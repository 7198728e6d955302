' Stand-in for JRO (Jet Replication Objects) and the DAO interop types (COM libraries, not to be had here), part of the
' JetOleDb stand-in: JetEngine.CompactDatabase rebuilds the source file (a SQLite file) into the destination file with
' SQLite's own VACUUM INTO, which checks and compacts it; like Jet it refuses a destination that exists.
' The DAO interfaces are the base types that the program's own DAO declarations build on.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.JRO
    Public Class JetEngine
        Public Sub CompactDatabase(SourceConnection As String, Destconnection As String)
            Dim ziel = JetOleDb.Jet.Dateipfad(Regex.Match(Destconnection, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value)
            If IO.File.Exists(ziel) Then Throw New IO.IOException("Die Datenbank '" & ziel & "' ist bereits vorhanden.")
            Using quelle As New JetOleDb.OleDbConnection(SourceConnection)
                quelle.Open()
                Using befehl As New SqliteCommand("VACUUM INTO @ziel", quelle.Sqlite)
                    befehl.Parameters.AddWithValue("@ziel", ziel)
                    befehl.ExecuteNonQuery()
                End Using
            End Using
        End Sub
    End Class
End Namespace

Namespace Global.Microsoft.Office.Interop.Access.Dao
    Public Interface _DAO
    End Interface

    Public Interface _Collection
    End Interface

    Public Interface _DynaCollection
        Inherits _Collection
    End Interface

    Public Interface TableDef
        Inherits _DAO
    End Interface
End Namespace
