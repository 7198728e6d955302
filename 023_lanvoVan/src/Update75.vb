''' <summary>
''' Adds the column BhJournalObjNr to BhJahresDaten in the mandant database, sets it to 0 in every
''' row where it is still NULL, and records the outcome in Report.
''' </summary>
Public Class Update75
    Inherits Update
    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 75
    End Sub
    Public Overrides Sub update()

        version = 75

        'Journal-Objekt-Nr in den Mietjahresdaten auf immer gültig umstellen 

        DBMand.pfad = Info.HvDbPfadMand

        DBMand.verbinden()

        '-----Tabelle um Feld erweitern-------
        Try
            ' ALTER and UPDATE share one Try, so if adding the column fails the fill is skipped;
            ' the WHERE clause leaves values that are already set untouched.
            DBMand.abfrageAusführen("ALTER TABLE BhJahresDaten" _
                                    & " ADD COLUMN BhJournalObjNr LONG")

            DBMand.abfrageAusführen("UPDATE BhJahresDaten SET BhJournalObjNr=0" _
                                    & " WHERE BhJournalObjNr IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) = True Then
                Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine
            End If
        End Try

        If Report = "" Then
            Report = ControlChars.NewLine & "Keine Fehler bei der Durchführung."
        End If

        Report = "Update 75:" & Report

        DBMand.schließen()
    End Sub
End Class
