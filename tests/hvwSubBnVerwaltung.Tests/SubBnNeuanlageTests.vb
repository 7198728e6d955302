Imports Xunit

Partial Public Class SubBnTests
    ' The first sub-tenant of a master that opened empty can be edited right after "Neu".
    <Fact>
    Public Sub ErsterSubBn_NachNeuBearbeitbar()
        Sql("DELETE FROM SubBestandnehmerDaten")
        Info.ObjektNummer = 12 : Info.BeNummer = 3 : Info.BnNummer = 1
        VorhandeneAdresse(8)
        Dim frm = Öffnen(New hvwSubBnVerwaltung.frmSubBnStamm With {.addNew = True}, "Subbestandnehmerstamm")
        frm.tscmdNeu.PerformClick()
        Dim feld = Function(name As String) frm.Controls.Find(name, True)(0)
        feld("inpSubBnUID").Focus()
        feld("inpSubBnUID").Text = "ATU99999999"
        feld("inpSubPersNr").Focus()
        frm.tscmdSpeichern.PerformClick()
        Assert.Equal("1|8|ATU99999999", Wert("SELECT SubBnSubBnNr, SubAdrNr, SubBNUID FROM SubBestandnehmerDaten"))
    End Sub

    ' Two sub-tenants made in a master that opened empty both get their unit's prescription, and the amounts typed into
    ' each one's grid (set as the grid sets them) are stored on Save.
    <Fact>
    Public Sub ZweiSubBn_AusLeeremStamm_VorschreibungUndBeträge()
        Sql("DELETE FROM SubBestandnehmerDaten", "DELETE FROM SubVorschreibungen",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeArt, BeAktuellBnNr) VALUES (12, 4, 1, 1)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, AdrNr, BnBezugsDatum, BnAuszugsDatum, BnMwstProzent) VALUES (12, 4, 1, 7, '2020-01-01 00:00:00', '1899-12-30 00:00:00', 10)",
            "INSERT INTO AllgPostenDaten (PoNr, PoBezeichnung, PoMwstProz, PoArtKennz, PoIndexKennz) VALUES (2, 'Betriebskosten', 10, 11, 0)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES " &
            "(12, 3, 0, 1, 300, 10, '2024-01-01 00:00:00', '2099-12-31 00:00:00'), (12, 3, 0, 2, 50, 10, '2024-01-01 00:00:00', '2099-12-31 00:00:00'), " &
            "(12, 4, 0, 1, 200, 10, '2024-01-01 00:00:00', '2099-12-31 00:00:00'), (12, 4, 0, 2, 40, 10, '2024-01-01 00:00:00', '2099-12-31 00:00:00')")
        Info.ObjektNummer = 12 : Info.BnNummer = 1
        Dim frm = Öffnen(New hvwSubBnVerwaltung.frmSubBnStamm With {.addNew = True}, "Subbestandnehmerstamm")
        Dim grid = CType(frm.Controls.Find("grdVorschr", True)(0), DataGridView)
        For Each be In {3, 4}
            Info.BeNummer = be
            VorhandeneAdresse(8)
            frm.tscmdNeu.PerformClick()
            grid.Rows(0).Cells(6).Value = be & "10"
            grid.Rows(1).Cells(6).Value = be & "5"
            frm.tscmdSpeichern.PerformClick()
        Next
        Assert.Equal({"3|1|310", "3|2|35", "4|1|410", "4|2|45"}, mand.abfrageAusführen("SELECT SubVoPoBeNr, SubVoPoNr, SubVoPoBetrag FROM SubVorschreibungen ORDER BY SubVoPoBeNr, SubVoPoNr").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
    End Sub

    ' A sub-tenant who moved out in an earlier year hands nothing on: the next one starts in the object's month.
    <Fact>
    Public Sub SubBnNeuanlage_VorigerImFrüherenJahrAusgezogen()
        Sql("UPDATE SubBestandnehmerDaten SET SubBnAuszugsDatum = '2023-05-31 00:00:00'")
        Info.ObjektNummer = 12 : Info.BeNummer = 3 : Info.BnNummer = 1
        VorhandeneAdresse(7)
        Dim frm = Öffnen(New hvwSubBnVerwaltung.frmSubBnStamm With {.addNew = True}, "Subbestandnehmerstamm")
        frm.tscmdNeu.PerformClick()
        Assert.Equal("01.03.2024 00:00:00", Wert("SELECT SubBnBezugsDatum FROM SubBestandnehmerDaten WHERE SubBnSubBnNr = 2"))
    End Sub

    ' A sub-tenant who leaves at the end of January of the next year (the object's month is March) hands on the charge
    ' valid at his move-out, raised on 1 January, not the one of the object's month.
    <Fact>
    Public Sub SubBnNeuanlage_VorigerZiehtImFolgejahrAus()
        Sql("UPDATE SubBestandnehmerDaten SET SubBnAuszugsDatum = '2025-01-31 00:00:00'",
            "UPDATE SubVorschreibungen SET SubVoPoBisDatum = '2024-12-31 00:00:00'",
            "INSERT INTO SubVorschreibungen (SubVoPoObjNr, SubVoPoBeNr, SubVoPoNr, SubVoPoBetrag, SubVoPoMwstProzent, SubVoPoAbDatum, SubVoPoBisDatum) VALUES (12, 3, 1, 600, 10, '2025-01-01 00:00:00', '2099-12-31 00:00:00')")
        Info.ObjektNummer = 12 : Info.BeNummer = 3 : Info.BnNummer = 1
        VorhandeneAdresse(7)
        Dim frm = Öffnen(New hvwSubBnVerwaltung.frmSubBnStamm With {.addNew = True}, "Subbestandnehmerstamm")
        frm.tscmdNeu.PerformClick()
        Assert.Equal({"600"}, mand.abfrageAusführen("SELECT SubVoPoBetrag FROM SubVorschreibungen WHERE SubVoPoAbDatum = '2025-02-01 00:00:00' AND SubVoPoBisDatum >= '2025-02-01 00:00:00'").Rows.Cast(Of DataRow).Select(Function(r) Convert.ToString(r(0))))
    End Sub
End Class
