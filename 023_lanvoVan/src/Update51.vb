''' <summary>
''' Adds the INTEGER column BnEmailVersandJN to BestandnehmerDaten in the mandant database, using
''' the same connect, try, report and close sequence as the other numbered updates.
''' </summary>
Public Class Update51
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Public Sub New()
        version = 51
    End Sub

#Disable Warning BC42105 ' Für diese Funktion ist kein einheitlicher Rückgabewert verfügbar.
    Public Overrides Sub update()

        version = 51

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()


        Try
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN BnEmailVersandJN INTEGER")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try


        ' Example: with no error recorded, Report ends as "Update 51:" followed by a new line and
        ' the no-errors text.
        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 51:" & Report

        DBMand.schließen()
        DBAllg.schließen()

    End Sub


End Class
