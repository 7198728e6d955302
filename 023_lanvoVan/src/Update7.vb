' Adds version 7 of the schema: six text(6) columns on AllgMandDaten in the DBMand database, named
' MandKonto30, 8, 11, 12, 13 and 7. Both connections are opened with the paths from the Info set
' by init, and closed at the end. Each ALTER is its own statement, so one that fails with an error
' number the handler resumes on does not stop the ones after it.
Imports hvw.DBCon

Public Class Update7
    Inherits Update
    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        version = 7
    End Sub

    Public Overrides Sub update()
        version = 7

        On Error GoTo ErrorHandler

        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand

        DBAllg.verbinden()
        DBMand.verbinden()

        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN MandKonto30 text(6);")
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN MandKonto8 text(6);")
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN MandKonto11 text(6);")
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN MandKonto12 text(6);")
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN MandKonto13 text(6);")
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN MandKonto7 text(6);")

        DBMand.schließen()
        DBAllg.schließen()

        Exit Sub
ErrorHandler:
        With err
            .ProgrammName = "Update 7"
            ' Resume Next goes on with the following ALTER. On any other error number the
            ' remaining columns are not added, because the Sub ends after closing the connections.
            Select Case err.Number
                Case 3380
                    Resume Next
                Case 3010
                    Resume Next
                Case Else
                    .VbStandardFehler()
                    DBMand.schließen()
                    DBAllg.schließen()
            End Select
        End With
    End Sub
End Class
