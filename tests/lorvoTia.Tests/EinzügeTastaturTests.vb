Imports lorvoTia
Imports Xunit

Partial Public Class ZahlungseingangTests
    ' Buchungsdatum and Belegnummer of the direct debits take typed values.
    <Fact>
    Public Sub Einzüge_DatumUndBelegGetippt()
        Dim frm = Öffnen(Of frmEinzüge)("Buchung Zahlungseingang Einzüge")
        Eintippen(frm, "inpBuDatum=31.03.2024", "inpBelegNr=123")
        Assert.Equal({"31.03.2024", "123"}, {"inpBuDatum", "inpBelegNr"}.Select(Function(n) frm.Controls.Find(n, True)(0).Text))
    End Sub
End Class
