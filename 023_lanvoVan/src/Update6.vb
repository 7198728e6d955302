' Adds version 6 of the schema. After init has stored the Info, update opens both connections with
' its paths, creates BilanzPosHv7 in the DBMand database and closes both connections again. The
' table's primary key spans its three position columns.
Imports hvw.DBCon

Public Class Update6
    Inherits Update
    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        version = 6
    End Sub

    Public Overrides Sub update()
        version = 6

        On Error GoTo ErrorHandler

        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand

        DBAllg.verbinden()
        DBMand.verbinden()

        DBMand.abfrageAusführen("CREATE TABLE BilanzPosHv7 (BilHv7Pos1 LONG, BilHv7Pos2 LONG,  BilHv7Pos3 LONG, BilHv7PosText text(100), CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BilHv7Pos1, BilHv7Pos2, BilHv7Pos3));")

        DBMand.schließen()
        DBAllg.schließen()

        Exit Sub
ErrorHandler:
        With err
            .ProgrammName = "Update 6"
            ' Only errors 3380 and 3010 let execution go on past the CREATE TABLE. Any other error
            ' is reported, and both connections are closed before the Sub ends.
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
