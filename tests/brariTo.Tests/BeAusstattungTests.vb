Imports Xunit

Partial Public Class BeStammTests
    ' BE-Ausstattung on a data folder made from the schema: a record for each of two units, with rooms, kitchens and
    ' baths typed, is stored.
    <Fact>
    Public Sub Ausstattung_ZweiEinheitenAnlegen()
        Dim frm = Stamm()
        For Each eingabe In {"3,1,1", "2,1,2"}
            Dim zahl = eingabe.Split(","c)
            Tab(frm, 0)
            CType(Feld(frm, "TabControl"), TabControl).SelectedTab = CType(Feld(frm, "tabBeAusstattung"), TabPage)
            Menü(frm, "tsAusstattungNeu").PerformClick()
            Eingeben(frm, "inpanzZimmer", zahl(0), "inpanzKueche")
            Eingeben(frm, "inpanzKueche", zahl(1), "inpanzBad")
            Eingeben(frm, "inpanzBad", zahl(2), "inpanzZimmer")
            frm.tscmdNextDS_Click(Nothing, EventArgs.Empty)
        Next
        Assert.Empty(meldungen)
        Assert.Equal("12,3,3,1,1 / 12,4,2,1,2", Werte("SELECT ObjNr, BeNr, anzZimmer, anzKueche, anzBad FROM BeAusstattung ORDER BY BeNr"))
    End Sub
End Class
