''' <summary>
''' Adds three LONG columns, KontoPos1 to KontoPos3, to ObjKanzleiKontenstamm in the Mand database
''' and sets them to 0 on rows that hold no value yet. The caller must set Info through init before
''' calling update, because update reads both database paths from it.
''' </summary>
Public Class Update3
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        MyBase.New()
        version = 3
    End Sub

    Public Overrides Sub update()
        version = 3
        On Error GoTo FehlerBehandlung
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        ' hinzufügen von Feldern in ObjKanzleiKontenstamm
        DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoPos1 LONG;")
        DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoPos2 LONG;")
        DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoPos3 LONG;")

        ' Only KontoPos1 is tested, and it stands for all three columns added just above.
        DBMand.abfrageAusführen("UPDATE ObjKanzleiKontenstamm SET [KontoPos1] = 0, [KontoPos2] = 0, [KontoPos3] = 0 WHERE isnull(KontoPos1)")

        DBMand.schließen()
        DBAllg.schließen()
        Exit Sub
FehlerBehandlung:
        err.ProgrammName = "Update 3"

        ' Error wird bei der ersten Durchführung ignoriert:
        Select Case err.Number
            ' Errors 3380 and 3010 resume at the statement after the failing one, so the remaining
            ' statements still run. Any other error is reported, and both connections are closed.
            Case 3380
                Resume Next
            Case 3010
                Resume Next
            Case Else
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub

End Class
