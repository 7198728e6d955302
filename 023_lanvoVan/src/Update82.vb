' Turns the text values 'False'/'FALSE' and 'True'/'TRUE' in the mandant table AllgEinstellungen
' into 0 and 1, and sets setting 996 there to 1. It also sets user setting 4 in the general
' database to 1. Two connections, DBMand and DBAllg, are opened and both are closed at the end.
' Each step has its own Try, so one failure does not stop the rest.
Imports hvwZwInfo

Public Class Update82

    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        info = nf
    End Sub

    Public Sub New()
        version = 82
    End Sub

    Public Overrides Sub update()
        version = 82

        DBMand.pfad = info.HvDbPfadMand
        DBMand.verbinden()

        DBAllg.pfad = info.HvDbPfadAllg
        DBAllg.verbinden()

        Try
            ' The two conversions match separate texts, so their order does not matter.
            DBMand.abfrageAusführen("UPDATE AllgEinstellungen SET AllgEinstWert = 0 WHERE (AllgEinstWert = 'False') OR (AllgEinstWert = 'FALSE')")
            DBMand.abfrageAusführen("UPDATE AllgEinstellungen SET AllgEinstWert = 1 WHERE (AllgEinstWert = 'True') OR (AllgEinstWert = 'TRUE')")

        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then Report = Report & vbNewLine & "Fehler: " & ex.Message & "" & vbNewLine & vbNewLine
        End Try

        Try
            DBMand.abfrageAusführen("UPDATE AllgEinstellungen SET AllgEinstWert = 1 WHERE AllgEinstNr = 996")

        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then Report = Report & vbNewLine & "Fehler: " & ex.Message & "" & vbNewLine & vbNewLine
        End Try

        Try
            ' This statement runs on DBAllg, the database at info.HvDbPfadAllg, not on the mandant
            ' database.
            DBAllg.abfrageAusführen("UPDATE UserSettings SET UserEinstWert = 1 WHERE UserEinstNr = 4")

        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then Report = Report & vbNewLine & "Fehler: " & ex.Message & "" & vbNewLine & vbNewLine
        End Try

        If Report = "" Then
            Report = vbNewLine & "Keine Fehler bei der Durchführung."
        End If

        Report = "Update 82:" & Report

        DBMand.schließen()
        DBAllg.schließen()

    End Sub

End Class
