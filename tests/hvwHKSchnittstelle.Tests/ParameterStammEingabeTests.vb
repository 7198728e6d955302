Imports hvwHKSchnittstelle
Imports Xunit

Partial Public Class HKSchnittstelleTests
    ' A new provider's name, street, postcode and town (in the order of the Tab key) and a new record type's name, each
    ' typed right after its button over the preset text, are kept as typed.
    <Fact>
    Public Sub ParameterStamm_NeueFirmaUndSatzartEintippen()
        Using frm = Öffnen(New frmHKParameterStamm)
            CType(frm.Controls.Find("btnNewHkFirma", True)(0), Button).PerformClick()
            For Each eingabe In {"Brunata", "Gasse 1", "1100", "Wien"}
                Tippen(frm, eingabe)
                Drücken(frm, Keys.Tab)
            Next
            CType(frm.Controls.Find("btnNewHkSatzArt", True)(0), Button).PerformClick()
            Tippen(frm, "B-Satz")
            Drücken(frm, Keys.Tab)
        End Using
        Assert.Equal("Brunata;Gasse 1;1100;Wien", String.Join(";", allg.abfrageAusführen("SELECT HKFFAHvName, HKFFAHvAnschrift, HKFFAHvPlz, HKFFAHvOrt FROM HKFirmenstamm WHERE HKFFAHvNr = 5").Rows(0).ItemArray))
        Assert.Equal("5;B-Satz", String.Join(";", allg.abfrageAusführen("SELECT HKSAHKCFaNr, HKSABezeichnung FROM HKSatzArt WHERE HKSANr = 14").Rows(0).ItemArray))
    End Sub
End Class
