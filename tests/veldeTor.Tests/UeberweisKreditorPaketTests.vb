Imports veldeTor
Imports Xunit

Partial Public Class UeberweisTests
    ' A new transfer booked to the creditor: the creditor's ledger account and its VAT, which an object booking takes,
    ' stay out, and the issued transfer books bank (a 4-digit account, no blanks), creditors' collective account and creditor.
    <Fact>
    Public Sub Erfassen_KreditorenbuchungOhneSachkontoBuchtAufKreditor()
        Buchungstabelle()
        Sql("UPDATE AllgMandDaten SET MandKreditSammelKoNr = '330000'",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr, KontoVoranmPos) VALUES (2024, '330000', 'Kreditoren', 0, 0, '', 0)",
            "UPDATE ÜberwBankdaten SET BkKonr = '2800'", "UPDATE ObjKanzleiKontenstamm SET KontoNr = '2800' WHERE KontoNr = '280000'")
        Dim frm = Oeffnen(New frmÜberweis With {.bBeginnMitNeuer = False})
        CType(Feld(frm, "cmbUeBuchArt"), ComboBox).SelectedIndex = 1
        For Each eingabe In {"inpUeZpflBankKonr=234573201", "inpUeEmpfKreditNr=300001", "inpUeEmpfBankltz=32000", "inpUeEmpfBankkonr=12345864", "inpUeEmpfBankKonrBez=Huber",
                             "inpUeRechnugsBetr=360", "inpUeKurzText=Rechnung 51", "inpUeKreditKtoNr=300001", "inpUeBuText1=Rechnung 51 Huber"}
            Eingeben(frm, eingabe.Split("="c)(0), eingabe.Split("="c)(1))
        Next
        frm.tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        Assert.Equal({"1||0|0|1"}, Zeilen("SELECT UeBuchArt, UeKtonr, UeUstproz, UeUstBetrag, UeIstValid FROM Überweisungen"))
        Sql("UPDATE Überweisungen SET UeAktivKz = 1, UeDurchfMerkmal = 'UE150548.txt'")
        Buchen()
        Assert.Equal({"2800|360|H", "330000|360|S"}, Zeilen("SELECT BuKontoNr, BuBetrag, BuSH FROM ObjKanzleiBuchungen2024 ORDER BY BuKontoNr"))
        Assert.Equal({"300001|2800|360|S"}, Zeilen("SELECT KbKontoNr, KbGegKontoNr, KbBetrag, KbSH FROM KreditorenBuchungen"))
    End Sub

    ' A package stored in lower case is listed in capitals; Jet finds it without regard to case, and it is taken over.
    <Fact>
    Public Sub VorratAbrufen_PaketInKleinschrift()
        Ueberweisung(5, 0, "Versich", "VorrÜberweisungen")
        Klicken(Oeffnen(New frmVorratsÜberweisAbrufen), "cmdOk")
        Assert.Equal({"VERSICH|500"}, Zeilen("SELECT UeVorratPaket, UeBetrag FROM Überweisungen"))
    End Sub
End Class
