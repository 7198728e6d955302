Imports hvwKontenDruck
Imports quariRa
Imports Xunit

Partial Public Class KontenDruckTests
    ' With "Firmenlogo andrucken" (388) the creditor, debtor and owner statements, opened as the main window opens them, hand on the client's logo.
    <Fact>
    Public Sub Kontoauszüge_MitFirmenlogo()
        ' Setting 388 to '1' switches the logo on. The logo row is for client 1 and object 0.
        ' Address 7 stands behind creditor 77 (AdArtCode 2), debtor 55 (AdArtCode 1) and owner 1
        ' of object 12, and each has one booking so that every statement has a line to print.
        Sql("UPDATE AllgEinstellungen SET AllgEinstWert = '1' WHERE AllgEinstNr = 388",
            "INSERT INTO Firmenlogos (BriefKopfID, BriefKopfMandNr, BriefKopfObjNr, BriefKopfBildFullPfad) VALUES (1, 1, 0, 'logo.png')",
            "INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr) VALUES (77, 2, 7), (55, 1, 7)",
            "INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, AdrNr) VALUES (12, 1, 7)",
            "INSERT INTO KreditorenBuchungen (KbObjNr, KbKontoNr, KbDatum, KbBelegNr, KbNr, KbBetrag, KbSH) VALUES (12, 77, '2024-02-02 00:00:00', 1, 1, 10, 'H')",
            "INSERT INTO DebitorenBuchungen (DbObjNr, DbKontoNr, DbDatum, DbBelegNr, DbNr, DbBetrag, DbSH) VALUES (12, 55, '2024-02-02 00:00:00', 1, 1, 10, 'S')",
            "INSERT INTO HeBuchungen (HbObjNr, HbHeNr, HbDatum, HbBelegNr, HbNr, HbBetrag, HbSH) VALUES (12, 1, '2024-02-02 00:00:00', 1, 1, 10, 'H')")
        ' The three forms are opened, printed and disposed one after another, so each writes its
        ' own output file under its template name.
        For Each frm As hvwStandardForm In {New frmKreditoren, New frmDebitoren, New frmHeKonten}
            frm.druckSupportsBriefkopf = True
            Öffnen(frm)
            Drucken(frm)
            ' For Each has no Using, so each form is disposed here before the next one is opened.
            frm.Dispose()
        Next
        ' The output files are named "Kontoauszug " plus the kind, and each must name the logo
        ' file.
        Assert.All({"Kreditor", "Debitor", "Hauseigentümer"}, Sub(art) Assert.Contains("Firmenlogo=logo.png", Gedruckt("Kontoauszug " & art)))
    End Sub

    ' The owner statement prints the object's own text (Auswertungstexte, HeKontoAusz), else the general one of object 0.
    <Fact>
    Public Sub HauseigentümerKontoauszug_TextJeObjekt()
        ' Object 12 has its own HeKontoAusz text (92), while object 13 has only the general text
        ' of object 0 (91). The amounts 10 and 20 tell their lines apart.
        Sql("INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, AdrNr) VALUES (12, 1, 7), (13, 1, 7)",
            "INSERT INTO HeBuchungen (HbObjNr, HbHeNr, HbDatum, HbBelegNr, HbNr, HbBetrag, HbSH) VALUES (12, 1, '2024-02-02 00:00:00', 1, 1, 10, 'H'), (13, 1, '2024-02-02 00:00:00', 1, 1, 20, 'H')",
            "INSERT INTO TexteSys (TxtNr, TxtArt, TxtObjNr, TxtText) VALUES (91, 'HeKontoAusz', 0, 'Allgemeiner Text'), (92, 'HeKontoAusz', 12, 'Bitte pruefen Sie Ihren HE-Kontoauszug.')")
        Using frm As New frmHeKonten
            Öffnen(frm)
            Drucken(frm)
        End Using
        Dim zeilen = Gedruckt("Kontoauszug Hauseigentümer")
        ' The H booking of 10 shows as 0 debit, 10 credit and a balance of -10, followed by object
        ' 12's own text.
        Assert.Contains("Anna;Gasse 3;1020  Wien;0;10;-10;Bitte pruefen Sie Ihren HE-Kontoauszug.", zeilen)
        ' Object 13 has no text of its own, so it gets object 0's text.
        Assert.Contains("Anna;Gasse 3;1020  Wien;0;20;-20;Allgemeiner Text", zeilen)
    End Sub
End Class
