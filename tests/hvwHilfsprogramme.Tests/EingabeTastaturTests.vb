Imports hvwHilfsprogramme
Imports Xunit

Partial Public Class HilfsprogrammeTests
    ' The numbers typed with the keyboard, then a click into another field: the tenant is shown and deleted.
    <Fact>
    Public Sub Bestandnehmer_LoeschenMitGetippterNummer()
        Restore()
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum) VALUES (1, 'Haus 1', #4/1/2024#)",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse, BeTuerNr, BePlz, BeOrt) VALUES (1, 1, 'Gasse 1', '1', '1010', 'Wien')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 1, 1, 'Huber'), (1, 1, 2, 'Berger')")
        Using frm = Öffnen(New frmBnLöschen)
            Eintippen(frm, "inpObjNr=1", "inpBeNr=1", "inpBnNr=2")
            Feld(frm, "inpObjNr").Focus()
            Assert.Equal("Berger", Feld(frm, "lblName").Text)
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
        End Using
        Assert.Equal("Huber", Wert("SELECT BnName FROM BestandnehmerDaten"))
    End Sub

    ' The booking year takes a typed year.
    <Fact>
    Public Sub BnHeBuchungen_JahrGetippt()
        Using frm = Öffnen(New frmBnHeBuchungsprüfer)
            Eintippen(frm, "inpBuJahr=2023")
            Assert.Equal("2023", Feld(frm, "inpBuJahr").Text)
        End Using
    End Sub
End Class
