Imports Xunit

' A new unit from the unit master's tool strip, and the bank check of a new bank connection.
Public Class BeNeuanlageTests
    Inherits Basis

    ' "Neu" proposes the object's next unit number (12/5); the unit opens with an existing address as its first tenant
    ' from the object's month status and is shown. A unit number already taken is refused.
    <Fact>
    Public Sub NeueBestandseinheit_MitErstemBestandnehmer()
        Dim frm = Öffnen(New brariTo.frmBeStamm, "Be/Bn-Stamm")
        dialoge("frmBeNeu") = Sub(d) CType(Feld(d, "cmdOK"), Button).PerformClick()
        AdresseWählen(7)
        frm.tscmdNeu.PerformClick()
        Assert.Equal("12,5,1", Werte("SELECT BeObjNr, BeBeNr, BeAktuellBnNr FROM BestandseinheitsDaten WHERE BeBeNr = 5"))
        Assert.Equal("1,7,01.03.2024 00:00:00", Werte("SELECT BnBnNr, AdrNr, BnBezugsDatum FROM BestandnehmerDaten WHERE BnBeNr = 5"))
        Assert.Equal("5", Feld(frm, "SelBeNr").Text)
        Assert.StartsWith("Huber", Feld(frm, "lblBnName").Text)
        Assert.Empty(meldungen)
        dialoge("frmBeNeu") = Sub(d)
                                  Feld(d, "inpBeNr").Text = "3"
                                  CType(Feld(d, "cmdOK"), Button).PerformClick()
                              End Sub
        frm.tscmdNeu.PerformClick()
        Assert.Contains("bereits vorhanden", String.Join(" ", meldungen))
        Assert.Equal("3", Werte("SELECT COUNT(*) FROM BestandseinheitsDaten"))
    End Sub

    ' A BIC typed into a new bank connection while the bank list is still empty is checked without an error.
    <Fact>
    Public Sub Bic_OhneBankenliste_OhneFehler()
        Dim frm = Öffnen(New brariTo.frmBeStamm, "Be/Bn-Stamm")
        CType(Feld(frm, "TabControl"), TabControl).SelectedIndex = 6
        Application.DoEvents()
        Menü(frm, "mnuBankverbAnlegen").PerformClick()
        Eingeben(frm, "inpEzBIC", "BKAUATWW", "inpEzIBAN")
        Assert.Empty(meldungen)
    End Sub

    ' The Bankleitzahl that a known BIC fills in is shown with the bank's name and stored with the bank connection.
    <Fact>
    Public Sub Bic_FülltBankleitzahl_DieGespeichertWird()
        Call New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadAllg}.abfrageAusführen("INSERT INTO AllgBankDaten (BaBankleitz, BaBezeich, BaKurzBezeich, BaBIC) VALUES (12000, 'UniCredit Bank Austria', 'Bank Austria', 'BKAUATWW')")
        Dim frm = Öffnen(New brariTo.frmBeStamm, "Be/Bn-Stamm")
        CType(Feld(frm, "TabControl"), TabControl).SelectedIndex = 6
        Application.DoEvents()
        Menü(frm, "mnuBankverbAnlegen").PerformClick()
        Eingeben(frm, "inpEzBIC", "BKAUATWW", "inpEzIBAN")
        Assert.Equal({"12000", "Bank Austria"}, {Feld(frm, "inpEzBankltz").Text, Feld(frm, "lblBankName").Text})
        Assert.Equal("12000,BKAUATWW", Werte("SELECT EzBankltz, EzBIC FROM BnBankVerbind"))
        ' An unknown BIC typed over it clears the bank, and the connection is stored as the form then shows it.
        Eingeben(frm, "inpEzBIC", "XXXXATWW", "inpEzIBAN")
        Assert.Equal({"0", "", ""}, {Feld(frm, "inpEzBankltz").Text, Feld(frm, "inpEzBIC").Text, Feld(frm, "lblBankName").Text})
        Assert.Equal("0,", Werte("SELECT EzBankltz, EzBIC FROM BnBankVerbind"))
    End Sub
End Class
