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

    ' Typed key by key, the house bank account and Kreditor 300001's bank account stay as typed while the form fills
    ' IBAN, creditor and name from them, and are stored.
    <Fact>
    Public Sub Erfassen_GetippteKontonummernBleiben()
        Dim frm = Oeffnen(New frmÜberweis With {.bBeginnMitNeuer = False})
        For Each eingabe In {"inpUeZpflBankltz=20111", "inpUeZpflBankKonr=234573201", "inpUeEmpfBankltz=32000", "inpUeEmpfBankkonr=12345864", "inpUeRechnugsBetr=100"}
            Eintippen(frm, eingabe)
            Drücken(frm, Keys.Tab)
        Next
        frm.tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        Assert.Equal({"234573201|AT611904300234573201|300001|12345864|Installateur Huber"}, Zeilen("SELECT UeZpflBankkonr, UeZpflIBAN, UeEmpfKreditNr, UeEmpfBankkonr, UeEmpfName FROM Überweisungen"))
    End Sub

    ' A name typed and then a creditor picked with F2: the creditor's name replaces the typed one, shown and stored.
    <Fact>
    Public Sub Erfassen_KreditorMitF2ErsetztGetipptenNamen()
        Dim frm = Oeffnen(New frmÜberweis With {.bBeginnMitNeuer = False})
        For Each eingabe In {"inpUeEmpfBankltz=32000", "inpUeEmpfBankkonr=4711"}
            Eintippen(frm, eingabe)
            Drücken(frm, Keys.Tab)
        Next
        Eintippen(frm, "inpUeEmpfName=Typname")
        Drücken(frm, Keys.F2)
        frm.tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        Assert.Equal({"300001|Installateur Huber|Installateur Huber"}, Zeilen("SELECT UeEmpfKreditNr, UeEmpfName FROM Überweisungen").Select(Function(z) z & "|" & Feld(frm, "inpUeEmpfName").Text))
    End Sub

    ' A receiver's name typed after the house bank is stored as typed; Neu with "Felder übernehmen" takes the house
    ' bank over into the next transfer.
    <Fact>
    Public Sub Erfassen_NameGetipptUndNeuMitFelderUebernehmen()
        Sql("INSERT INTO AllgEinstellungen (AllgEinstNr, AllgEinstWert, AllgEinstText) VALUES (88, '1', 'Felder übernehmen')")
        Dim frm = Oeffnen(New frmÜberweis With {.bBeginnMitNeuer = False})
        For Each eingabe In {"inpUeZpflBankltz=20111", "inpUeZpflBankKonr=234573201", "inpUeEmpfBankltz=32000", "inpUeEmpfBankkonr=4711", "inpUeEmpfBankKonrBez=Huber",
                             "inpUeEmpfName=Installateur Huber", "inpUeKtonr=500000", "inpUeRechnugsBetr=100", "inpUeKurzText=Rechnung 1", "inpUeBuText1=Rechnung 1"}
            Eintippen(frm, eingabe)
            Drücken(frm, Keys.Tab)
        Next
        frm.tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        frm.tscmdNeu_Click(Nothing, EventArgs.Empty)
        Assert.Equal({"1|234573201|Installateur Huber", "2|234573201|"}, Zeilen("SELECT UeNr, UeZpflBankkonr, UeEmpfName FROM Überweisungen ORDER BY UeNr"))
    End Sub
End Class
