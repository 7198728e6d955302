''' <summary>
''' Creates the BilanzPos table in the Mand database and gives ObjKanzleiKontenstamm five columns
''' that match the five BilanzPos key columns, so each account row can refer to one BilanzPos row.
''' Existing accounts then get 0 and empty strings in place of null. Errors 3380 and 3010 resume at
''' the next statement. Any other error is reported through err, and both connections are closed.
''' </summary>
Public Class Update4
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        MyBase.New()
        version = 4
    End Sub

    Public Overrides Sub update()
        version = 4
        On Error GoTo FehlerBehandlung
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        ' hinzufügen der Tabelle BilanzPos
        DBMand.abfrageAusführen("CREATE TABLE BilanzPos (BilPosAktPass integer, BilPosABC text(3), " & _
                         " BilPosRöm text(3), BilPosArab text(3), " & _
                         " BilPosABCklein text(3), BilPosText text(200), " & _
                         "CONSTRAINT PrimaerSchluessel " & _
                         " PRIMARY KEY (BilPosAktPass, BilPosABC, BilPosRöm, BilPosArab, BilPosABCklein));")

        ' hinzufügen von Felder zum Konto
        DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoBilPosAktPass integer;")
        DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoBilPosABC text(3);")
        DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoBilPosRöm text(3);")
        DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoBilPosArab text(3);")
        DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoBilPosABCklein text(3);")

        ' Only rows whose KontoBilPosAktPass is null are changed, so values set after a first run
        ' are kept when the update runs again.
        DBMand.abfrageAusführen("UPDATE ObjKanzleiKontenstamm SET [KontoBilPosAktPass] = 0, " & _
                            "[KontoBilPosABC] = '', [KontoBilPosRöm] = '', [KontoBilPosArab] = '', " & _
                            "[KontoBilPosABCklein] = '' WHERE isnull(KontoBilPosAktPass)")

        DBMand.schließen()
        DBAllg.schließen()
        Exit Sub

FehlerBehandlung:
        err.ProgrammName = "Update 4"

        ' Error wird bei der ersten Durchführung ignoriert:
        Select Case err.Number
            Case 3380
                Resume Next
            Case 3010
                Resume Next
            ' The handler has no Resume here, so the sub ends after this case and every statement
            ' after the failing one is skipped.
            Case Else
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub

End Class
