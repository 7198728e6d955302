''' <summary>
''' Widens AllgEinstWert in AllgEinstellungen, in the database at Info.HvDbPfadMand, to Text(255).
''' Errors go into Report only when ErrorValid accepts their message.
''' </summary>
Public Class Update104
    Inherits Update
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Public Sub New()
        version = 104
    End Sub

    Public Overrides Sub update()
        version = 104
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        Try
            DBMand.abfrageAusführen("ALTER TABLE AllgEinstellungen ALTER COLUMN AllgEinstWert Text(255)")
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try

        ' An empty Report means no error was recorded, so a success note replaces it before the
        ' "Update 104: " prefix is added.
        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        Report = "Update " & version.ToString & ": " & Report
        DBMand.schließen()
    End Sub
End Class
