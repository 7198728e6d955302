' Recreates the AdressStamm row numbered 999999 with fixed placeholder text. The delete runs
' first, so running the update again leaves one row instead of failing on a duplicate. The INSERT
' has no column list, so its values map by position and must match the table's column count and
' order.
Imports hvwZwInfo

Public Class Update81

    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        info = nf
    End Sub

    Public Sub New()
        version = 81
    End Sub

    Public Overrides Sub update()
        version = 81

        DBMand.pfad = info.HvDbPfadMand
        DBMand.verbinden()

        Try
            DBMand.abfrageAusführen("DELETE * FROM AdressStamm WHERE ADRNummer = 999999")
            DBMand.abfrageAusführen("INSERT INTO AdressStamm " & _
                                    "VALUES(999999,'keine Adressnummer hinterlegt', '', '', 'keine Adresse zugeordnet', '', 0, " & _
                                    " '', '', '', '', '', '', '', '', '', '', 0, '31.12.2999')")

        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then Report = Report & vbNewLine & "Fehler: " & ex.Message & "" & vbNewLine & vbNewLine
        End Try

        If Report = "" Then
            Report = vbNewLine & "Keine Fehler bei der Durchführung."
        End If

        Report = "Update 81:" & Report

        DBMand.schließen()

    End Sub

End Class
