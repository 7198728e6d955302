Imports Xunit

Partial Public Class HauptbildTests
    ' Taking back the month change of the client's only object lowers the client's month status; the main window's
    ' status strip shows it.
    <Fact>
    Public Sub MonatsUeberleitungRuecksetzen_ZeigtDenNeuenMonatsstatusDesMandanten()
        Dim mand As New hvwDBCon.hvwDBConNET With {.pfad = ordner & "\hv01.mdb"}
        For Each befehl In {"UPDATE AllgMandDaten SET MandMonStatusDatum = #4/1/2024#, MandBuchJahr = 2024",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjHvStatusDatum, ObjGueltigAbDatum, ObjGueltigBisDatum, ObjLtztMonÜbVerarbDurchfDatum) VALUES (1, 'Gasse 1', #4/1/2024#, #1/1/2020#, #00:00:00#, #3/31/2024#)",
            "INSERT INTO BhJahresDaten (BhJahr, BhJournalNr, BhJournalÜbSpezifikation, BhJournalArt, BhJournaldatum, BhJournalObjNr) VALUES (2024, 4, 'Monatswechsel 02.2024', 10, #2/29/2024#, 1)",
            "INSERT INTO BhJahresDaten (BhJahr, BhJournalNr, BhJournalÜbSpezifikation, BhJournalArt, BhJournaldatum, BhJournalObjNr) VALUES (2024, 7, 'Monatswechsel 03.2024', 10, #3/31/2024#, 1)",
            "CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency, BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer, BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long, Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuJournalNr) VALUES (1, '2000', #3/1/2024#, 1, 1, 500, 'S', 7)"}
            mand.abfrageAusführen(befehl)
        Next
        Starten()
        ' Shown without Load's licence check, so that the job's tab loads its data.
        RemoveHandler frm.Load, [Delegate].CreateDelegate(GetType(EventHandler), frm, GetType(HVWin10.frmHauptbild).GetMethod("frmHauptbild_Load", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance))
        frm.Show()
        Dim ruecksetzen As New hvwHilfsprogramme.frmMonÜbLöschen
        Aufrufen("FormÖffnen", ruecksetzen, "Monats-Überleitung rücksetzen", -1)
        CType(ruecksetzen.Controls.Find("grdMonUebJournale", True)(0), DataGridView).Rows(0).Selected = True
        ruecksetzen.tscmdOK.PerformClick()
        Assert.Equal({"Bitte Bestätigen Sie"}, meldungen)
        Assert.Equal("Monatsstatus: 03.2024", frm.lblMonatsstatus.Text)
    End Sub
End Class
