Imports Xunit

Partial Public Class UeberweisTests
    ' An invoice of 1.000 or more typed and ended with Return is shown "1.200,00" before the focus moves on: the
    ' focus still goes to the discount, and the transfer keeps the invoice with the discount typed there.
    <Fact>
    Public Sub Erfassen_TausenderbetragMitEnterGehtZumSkonto()
        Dim frm = NeueUeberweisung()
        Eintippen(frm, "inpUeRechnugsBetr=1200" & vbCr)
        Assert.True(Feld(frm, "inpUeSktoProz").Focused)
        Tippen(frm, "2" & vbCr)
        frm.tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        Assert.Equal({"1200|2"}, Zeilen("SELECT UeBetrag, UeSktoproz FROM Überweisungen"))
    End Sub

    ' With transfer 2 shown, its number typed over with 1 and Return shows transfer 1; both keep numbers and amounts.
    <Fact>
    Public Sub Nummer_MitEnterZeigtUeberweisungUndLaesstNummern()
        Ueberweisung(1)
        Ueberweisung(2)
        Dim frm = Oeffnen(New frmÜberweis With {.bBeginnMitNeuer = False})
        Eintippen(frm, "inpUeKurzText=Rechnung 2", "SelÜberwNr=1" & vbCr)
        Assert.Equal("100,00", Feld(frm, "inpUeRechnugsBetr").Text)
        frm.tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        Assert.Equal({"1|100", "2|200"}, Zeilen("SELECT UeNr, UeBetrag FROM Überweisungen ORDER BY UeNr"))
    End Sub
End Class
