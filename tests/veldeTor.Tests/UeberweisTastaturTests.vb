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

    ' A creditor's name, taken by its number typed and Tab, and then a receiver's name typed after a bank account of
    ' no creditor, are shown and stored with the transfer.
    <Fact>
    Public Sub Empfaengername_VomKreditorUndGetipptGespeichert()
        Dim frm = Oeffnen(New frmÜberweis With {.bBeginnMitNeuer = False})
        Eintippen(frm, "inpUeEmpfKreditNr=300001")
        Drücken(frm, Keys.Tab)
        Eintippen(frm, "inpUeRechnugsBetr=100")
        Drücken(frm, Keys.Tab)
        Assert.Equal({"Installateur Huber"}, Zeilen("SELECT UeEmpfName FROM Überweisungen"))
        Eintippen(frm, "inpUeEmpfKreditNr=0", "inpUeEmpfBankkonr=4711", "inpUeEmpfName=Dachdecker Maier", "inpUeRechnugsBetr=200")
        Drücken(frm, Keys.Tab)
        Assert.Equal({"Dachdecker Maier", "Dachdecker Maier"}, Zeilen("SELECT UeEmpfName FROM Überweisungen").Append(Feld(frm, "lblEmpfName").Text))
    End Sub
End Class
