''' <summary>
''' Adds OkPosAuslassen as a LONG column to ObjKontenZuord in the database at Info.HvDbPfadMand,
''' then sets it to 0 where it is NULL.
''' </summary>
Public Class Update109
    Inherits Update
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Public Sub New()
        version = 109
    End Sub

    Public Overrides Sub update()
        version = 109
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjKontenZuord ADD COLUMN OkPosAuslassen LONG; ")
        Catch e As Exception
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try
        ' The fill has its own Try, so it still runs when ADD COLUMN fails (for example, because
        ' the column exists) and still sets rows left NULL to 0.
        Try
            DBMand.abfrageAusführen("UPDATE ObjKontenZuord SET OkPosAuslassen = 0 WHERE OkPosAuslassen IS NULL; ")
        Catch e As Exception
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try

        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        Report = "Update " & version.ToString & ": " & Report
        DBMand.schließen()
    End Sub
End Class
