''' <summary>
''' Upgrades the mandate database to schema version 32 using classic On Error handling. init must
''' run first, because update reads both database paths from the stored Info. update connects both
''' databases, adds columns to several tables and moves each AfDaten row's AfAdKeyNr into the new
''' AfAdKeyNrNeu column before dropping the old one. It then sets fixed VAT defaults and creates
''' JournalBuchungen. Errors jump to L0, which resumes for the two listed codes and otherwise
''' reports and closes both connections.
''' </summary>
Public Class Update32
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        MyBase.New()
        version = 32
    End Sub

    Public Overrides Sub update()
        version = 32

        ' From here any error jumps to L0; for the handled codes Resume Next continues with the
        ' statement after the failing one, so the remaining steps still run.
        On Error GoTo L0

        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand

        DBAllg.verbinden()
        DBMand.verbinden()

        Dim lRst As ADODB.Recordset

        DBMand.abfrageAusführen("ALTER TABLE AfDaten ADD COLUMN AfBuchungsArt integer")
        DBMand.abfrageAusführen("ALTER TABLE AfDaten ADD COLUMN AfAdKeyNrNeu Text(50);")
        lRst = DBMand.abfrageAusführen("SELECT * FROM AfDaten")
        If lRst.RecordCount > 0 Then
            lRst.MoveLast()
            lRst.MoveFirst()
            While Not lRst.EOF
                ' Each row's old key is copied into the new column and saved, so the values
                ' survive when AfAdKeyNr is dropped below.
                lRst.Fields("AfAdKeyNrNeu").Value = lRst.Fields("AfAdKeyNr").Value
                lRst.Update()
                lRst.MoveNext()
            End While
        End If
        lRst = Nothing
        DBMand.abfrageAusführen("ALTER TABLE AfDaten DROP COLUMN AfAdKeyNr")

        ' A failed rename is ignored whatever its error code; the L0 handler is switched back on
        ' right after.
        On Error Resume Next
        DBMand.abfrageAusführen("ALTER TABLE ObjDaten RENAME COLUMN ObjPLZ2 TO ObjPLZ")
        On Error GoTo L0

        DBMand.abfrageAusführen("ALTER TABLE ArDaten ADD COLUMN ArKontoNr text(10)")
        DBMand.abfrageAusführen("ALTER TABLE ArDaten ADD COLUMN ArKontoNrKred text(10)")

        DBMand.abfrageAusführen("ALTER TABLE HauseigentümerDaten ADD COLUMN HeSammHeHeNr LONG")
        DBMand.abfrageAusführen("ALTER TABLE HauseigentümerDaten ADD COLUMN HeSammHeObjNr LONG")

        DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjMiIBAN text(30)")
        DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjMiBIC text(11)")

        DBMand.abfrageAusführen("ALTER TABLE AllgMwstDaten ADD COLUMN MwstSatz7 currency")
        DBMand.abfrageAusführen("ALTER TABLE AllgMwstDaten ADD COLUMN MwstSatz8 currency")
        DBMand.abfrageAusführen("ALTER TABLE AllgMwstDaten ADD COLUMN MwstSatz9 currency")
        ' With no WHERE clause, every row gets MwstSatz7 = 12 and the other two 0, overwriting any
        ' values already there.
        DBMand.abfrageAusführen("UPDATE AllgMWSTDaten SET MwstSatz7=12, MwstSatz8=0, MwstSatz9=0")

        DBMand.abfrageAusführen("CREATE TABLE JournalBuchungen (JBuObjNr LONG, JBuKontoNr text(10),  JBuDatum date, JBuBelegNr LONG, JBuNr LONG, JBuBetrag currency, JBuSH text(1), JBuUstBetrag currency, JBuNettoBetrag currency, JBuText1 text(80), JBuText2 text(80), JBuGegKontoNr text(10), JBuJournalNr LONG, JBuJournalPlazierungNr LONG, JBuSHVorzeichen LONG, JBuArt text(4), JBuSammelKz text(1), JBuIdentText text(2), JBuAusgabeNr LONG, JBuDatumLieferungVon date, JBuDatumLieferungBis date, JBuMenge currency, JBuEinheit text(10), JBuBetr2 currency, JBuBetr3 currency, JBuFeld text(5)) ")

        DBMand.schließen()
        DBAllg.schließen()

        Exit Sub
L0:
        err.ProgrammName = "Update 32"
        Select Case err.Number
            'Tritt bei unserem Update in der ersten Tabelle auf
            Case 3380
                Resume Next
            'Tritt bei SQL Update auf (Genaueres Abfangen aufwändig)
            Case 3010
                Resume Next
            ' Any other error is reported and both connections are closed; the Sub then ends, so
            ' the steps after the failing one are skipped.
            Case Else
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub

End Class
