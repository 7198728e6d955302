' Raises the schema to level 10 by creating two composite indexes in the database at HvDbPfadMand,
' VoIndex on Vorschreibungen and ObjIndex on ObjEntgPoDaten. The database at HvDbPfadAllg is
' opened and closed as well.
Imports hvwAllgError.ErrorHandler
Imports hvwDBCon

Public Class Update10 : Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 10
    End Sub

    Overrides Sub update()
        version = 10
        On Error GoTo L0

        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden
        DBMand.verbinden

        DBMand.abfrageAusführen("CREATE Index VoIndex On Vorschreibungen (VoPoObjNr, VoPoNr)")
        DBMand.abfrageAusführen("CREATE Index ObjIndex On ObjEntgPoDaten (ObjPoObjNr, ObjPoNr)")

        DBMand.schließen
        DBAllg.schließen
        Exit Sub

L0:
        err.ProgrammName = "Update 10"
        ' Errors with these two numbers resume at the statement after the failing one, so one
        ' index failing does not stop the other. Any other error is reported and both connections
        ' are closed.
        Select Case err.Number
            Case 3380 : Resume Next
            Case 3010 : Resume Next
            Case Else : err.VbStandardFehler()
                DBMand.schließen
                DBAllg.schließen
        End Select
    End Sub
End Class
