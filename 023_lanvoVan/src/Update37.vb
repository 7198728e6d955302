''' <summary>
''' Adds KontoPVAKz to ObjKanzleiKontenstamm, and AnzKabinette and AnzAbstellplatz to BeAusstattung,
''' after connecting to the paths taken from Info. Each column is added in its own Try, so a failure
''' is appended to Report and the remaining additions still run.
''' </summary>
Public Class Update37
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Me.Info = nf
    End Sub

    Public Sub New()
        version = 37
    End Sub

    Public Overrides Sub update()
        version = 37
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand

        DBAllg.verbinden()
        DBMand.verbinden()

        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoPVAKz integer")
        Catch ex As Exception
            Report += vbCrLf & "Fehler: " & ex.Message
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE BeAusstattung ADD COLUMN AnzKabinette integer")
        Catch ex As Exception
            Report += vbCrLf & "Fehler: " & ex.Message
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE BeAusstattung ADD COLUMN AnzAbstellplatz integer")
        Catch ex As Exception
            Report += vbCrLf & "Fehler: " & ex.Message
        End Try

        ' Without errors Report gets the success line, then the update number is put in front.
        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        Report = "Update 37:" & Report
        ' The connections are closed in the reverse order of opening.
        DBMand.schließen()
        DBAllg.schließen()
    End Sub
End Class
