''' <summary>
''' Adds the ObjKostenStelle column to the ObjDaten table through DBMand, after pointing DBAllg and
''' DBMand at the paths from Info and connecting both. A failure is caught and appended to Report,
''' which is finally prefixed with the update number.
''' </summary>
Public Class Update34
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Me.Info = nf
    End Sub

    Public Sub New()
        version = 34
    End Sub


    Public Overrides Sub update()
        version = 34
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand

        DBAllg.verbinden()
        DBMand.verbinden()

        'Tabelle ObjDaten um Feld ObjKostenStelle erweitern
        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjKostenStelle LONG")
        Catch ex As Exception
            Report += vbCrLf & "Fehler: " & ex.Message
        End Try

        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        Report = "Update 34:" & Report

        DBMand.schließen()
        DBAllg.schließen()
    End Sub
End Class
