''' <summary>
''' Step 2 for the client database. It adds two version columns to AllgMandDaten, two text fields to
''' BestandseinheitsDaten, a date to ObjDaten and the table BeFreieVerwendung.
''' </summary>
Public Class Update2
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        MyBase.New()
        version = 2
    End Sub

    Public Overrides Sub update()
        version = 2
        ' Any error jumps to FehlerBehandlung. The two codes handled there resume at the next
        ' statement, so a rerun goes on past columns or tables that already exist.
        On Error GoTo FehlerBehandlung
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        ' feld zur AllgMandDaten:  Identifizierung der Object und BestandseinheitsDaten, die unter einer HvW-Win7-Version angelegt wurden
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN MandVersionsNr LONG;")

        ' identifizierung, ob die DBMand bereits unter einer HvW_Win10-Version verändert wurde
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN MandVersionsNrHVWin10 LONG;")

        ' hinzufügen von Feldern in Bestandseinheit
        DBMand.abfrageAusführen("ALTER TABLE BestandseinheitsDaten ADD COLUMN BeTelefonNr text(70)")
        DBMand.abfrageAusführen("ALTER TABLE BestandseinheitsDaten ADD COLUMN BeFreiesFeld text(100)")
        ' Existing rows get '' so the new field holds no NULL. The WHERE keeps values already set.
        DBMand.abfrageAusführen("UPDATE BestandseinheitsDaten SET [BeTelefonNr] = '' WHERE (BeTelefonNr IS NULL)")
        DBMand.abfrageAusführen("UPDATE BestandseinheitsDaten SET [BeFreiesFeld] = '' WHERE (BeFreiesFeld IS NULL)")

        ' hinzufügen von Feldern in Objekt
        DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjGueltigAbDatum date")
        ' Rows without a date get the date value 0.
        DBMand.abfrageAusführen("UPDATE ObjDaten SET [ObjGueltigAbDatum] = 0 WHERE (ObjGueltigAbDatum IS NULL)")

        ' hinzufügen der Tabelle BeFreieVerwendung
        DBMand.abfrageAusführen("CREATE TABLE BeFreieVerwendung (FrObjNr LONG, FrBeNr LONG, " & _
                        " FrTextNr integer, FrText text(100), " & _
                        "CONSTRAINT PrimaerSchluessel " & _
                        " PRIMARY KEY (FrObjNr, FrBeNr, FrTextNr));")

        DBMand.schließen()
        DBAllg.schließen()
        Exit Sub

FehlerBehandlung:
        err.ProgrammName = "Update 2"

        ' Error wird bei der ersten Durchführung ignoriert:
        Select Case err.Number
            Case 3380
                Resume Next
            Case 3010
                Resume Next
            Case Else
                ' For other errors, ProgrammName was set just before, so the report names this
                ' step.
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub


End Class
