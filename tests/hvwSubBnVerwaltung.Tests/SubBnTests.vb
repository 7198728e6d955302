Imports System.Globalization
Imports System.Threading
Imports hvwDBCon
Imports Xunit

' Sub-tenant master and the transfer of sub-tenant bookings, as the main window opens them (New, FormÖffnen) on a
' data folder made from the schema; message boxes are answered Yes.
Public Class SubBnTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form
    Private ReadOnly tabForms As New TabControl
    Private ReadOnly meldungen As New List(Of String)
    ' What the user does in the next dialog of that type (by class name).
    Private ReadOnly dialoge As New Dictionary(Of String, Action(Of Form))
    ' The dialogs the forms showed, disposed before their owner.
    Private ReadOnly gezeigt As New List(Of Form)

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.NotifyService = New NotifyIcon
        Info.Zugriffsrecht.SubBestandnehmer = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRStrasse, ADRPLZ, ADROrt, AdrAnredeSymbol) VALUES (7, 'Huber', 'Anna', 'Ring 12/3', 1010, 'Wien', 1)",
            "INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRStrasse, ADRPLZ, ADROrt, AdrAnredeSymbol) VALUES (8, 'Maier', 'Karl', 'Gasse 1', 1020, 'Wien', 0)",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt, ObjHvStatusDatum, ObjGueltigAbDatum, ObjGueltigBisDatum, ObjBuKonto1) VALUES (12, 'Ring 12', '1010', 'Wien', '2024-03-01 00:00:00', '2000-01-01 00:00:00', '2099-12-31 00:00:00', '200000')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeArt, BeAktuellBnNr, BeAktuellSubBnNr) VALUES (12, 3, 1, 1, 1)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, AdrNr, BnBezugsDatum, BnAuszugsDatum, BnMwstProzent) VALUES (12, 3, 1, 7, '2020-01-01 00:00:00', '1899-12-30 00:00:00', 10)",
            "INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnName, SubAdrNr, SubBnBezugsDatum, SubBnAuszugsDatum, SubBnMahnKz, SubBnMwstProzent, SubBnKautionErlagKz) VALUES (12, 3, 1, 'Maier', 8, '2023-01-01 00:00:00', '1899-12-30 00:00:00', 1, 10, 0)",
            "INSERT INTO AllgPostenDaten (PoNr, PoBezeichnung, PoMwstProz, PoArtKennz, PoIndexKennz) VALUES (1, 'Hauptmietzins', 10, 1, 0)",
            "INSERT INTO SubVorschreibungen (SubVoPoObjNr, SubVoPoBeNr, SubVoPoNr, SubVoPoBetrag, SubVoPoMwstProzent, SubVoPoAbDatum, SubVoPoBisDatum) VALUES (12, 3, 1, 550, 10, '2023-01-01 00:00:00', '2099-12-31 00:00:00')")
        host.Controls.Add(tabForms)
        host.Show()
        AddHandler Application.Idle, AddressOf Dialog
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf Dialog
        For Each f In gezeigt
            f.Dispose()
        Next
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Sub Dialog(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal And x.Visible).ToArray
            If Not gezeigt.Contains(f) Then gezeigt.Add(f)
            If f.GetType.Name = "MessageBoxForm" Then
                meldungen.Add(String.Join(" ", f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(f))))
                f.Controls.OfType(Of Button).First(Function(b) b.Text = "Yes" Or b.Text = "OK").PerformClick()
            ElseIf dialoge.ContainsKey(f.GetType.Name) Then
                Dim aktion = dialoge(f.GetType.Name)
                dialoge.Remove(f.GetType.Name)
                aktion(f)
            End If
        Next
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Function Wert(abfrage As String) As String
        Return String.Join("|", mand.abfrageAusführen(abfrage).Rows(0).ItemArray.Select(Function(o) Convert.ToString(o)))
    End Function

    ' The next new sub-tenant gets the existing address nr: the new-address dialog is confirmed and nr chosen.
    Private Sub VorhandeneAdresse(nr As Integer)
        dialoge("frmBaseNeuAnlage") = Sub(d) CType(d.Controls.Find("cmdOK", True)(0), Button).PerformClick()
        dialoge("frmAuswahlNeu") = Sub(d)
                                       Dim grd = CType(d.Controls.Find("grdObjekte", True)(0), DataGridView)
                                       grd.CurrentCell = grd.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("Nummer").Value) = nr).Cells(0)
                                       CType(d.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                                   End Sub
    End Sub

    Private Function Öffnen(Of T As quariRa.hvwStandardForm)(frm As T, caption As String) As T
        Dim f As New quariRa.quariRa
        f.FormÖffnen(Info, tabForms, frm, caption)
        Application.DoEvents()
        Return frm
    End Function

    ' The master shows the sub-tenant with its address and charges; a changed field is written on Save.
    <Fact>
    Public Sub SubBnStamm_ZeigtUndSpeichert()
        Dim frm = Öffnen(New hvwSubBnVerwaltung.frmSubBnStamm, "Subbestandnehmerstamm")
        Dim feld = Function(name As String) frm.Controls.Find(name, True)(0)
        Assert.Equal("1", feld("SelSubBnNr").Text)
        Assert.Contains("Maier", feld("lblAdressText").Text)
        Dim grid = CType(feld("grdVorschr"), DataGridView)
        Assert.Equal(1, grid.Rows.Count)
        Assert.Equal("550,00", grid.Rows(0).Cells(6).Value)
        feld("inpSubBnUID").Focus()
        feld("inpSubBnUID").Text = "ATU99999999"
        feld("inpSubPersNr").Focus()
        CType(feld("cmbSubBnKautionErlagKz"), ComboBox).SelectedIndex = 6
        frm.tscmdSpeichern.PerformClick()
        Assert.True(feld("inpSubBnBuergeName").Visible)
        Assert.Equal("ATU99999999|6", Wert("SELECT SubBNUID, SubBnKautionErlagKz FROM SubBestandnehmerDaten"))
    End Sub

    ' A new sub-tenant of the unit follows the one who moved out (in on a 15 February a year before): number 2 from the
    ' day after the move-out, with an existing address, the previous VAT rate and the previous charges; the unit points at it.
    <Fact>
    Public Sub SubBnNeuanlage_NachAuszugDesVorigen()
        Sql("UPDATE SubBestandnehmerDaten SET SubBnBezugsDatum = '2023-02-15 00:00:00', SubBnAuszugsDatum = '2024-02-29 00:00:00'")
        Info.ObjektNummer = 12 : Info.BeNummer = 3 : Info.BnNummer = 1
        VorhandeneAdresse(7)
        Dim frm = Öffnen(New hvwSubBnVerwaltung.frmSubBnStamm With {.addNew = True}, "Subbestandnehmerstamm")
        frm.tscmdNeu.PerformClick()
        Assert.Equal("7|01.03.2024 00:00:00|10|1", Wert("SELECT SubAdrNr, SubBnBezugsDatum, SubBnMwstProzent, SubBnMahnKz FROM SubBestandnehmerDaten WHERE SubBnSubBnNr = 2"))
        Assert.Equal("2", Wert("SELECT BeAktuellSubBnNr FROM BestandseinheitsDaten"))
        Assert.Equal("550", Wert("SELECT SubVoPoBetrag FROM SubVorschreibungen WHERE SubVoPoAbDatum = '2024-03-01 00:00:00'"))
        Assert.Equal("2", frm.Controls.Find("SelSubBnNr", True)(0).Text)
    End Sub

    ' A reader who opens a new sub-tenant from the master's own menu can still page and search the sub-tenants.
    <Fact>
    Public Sub SubBnNeuanlage_NurLesen_BlätternBleibt()
        Sql("UPDATE SubBestandnehmerDaten SET SubBnAuszugsDatum = '2024-02-29 00:00:00'")
        Info.Zugriffsrecht.SubBestandnehmer = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff
        VorhandeneAdresse(7)
        Dim frm = Öffnen(New hvwSubBnVerwaltung.frmSubBnStamm, "Subbestandnehmerstamm")
        CType(frm.Controls.Find("tsSubBnStamm", True)(0), ToolStrip).Items("mnuSubBnNeu").PerformClick()
        Assert.Equal("2", frm.Controls.Find("SelSubBnNr", True)(0).Text)
        Assert.True(frm.tsMoveNextDS.Enabled And frm.tsAuswahl.Enabled)
    End Sub

    ' Transfer: the open sub-tenant bookings of the date range go to the tenant valid on their date (Bn 2, who moved in
    ' on 1 March, not Bn 1 before him) with the next number of his balance row, each with the object's collective and
    ' counter entry in one new journal, and are flagged. A booking already transferred or outside the range stays, and so does
    ' one whose collective entry fails (its object has no master record).
    <Fact>
    Public Sub BuchungÜberleiten_OffeneBuchungenDesZeitraums()
        Sql("CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
            " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
            " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long," &
            " Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));",
            "UPDATE BestandnehmerDaten SET BnAuszugsDatum = '2024-02-29 00:00:00'",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, AdrNr, BnBezugsDatum, BnAuszugsDatum) VALUES (12, 3, 2, 7, '2024-03-01 00:00:00', '1899-12-30 00:00:00')",
            "INSERT INTO SubBestandnehmerBuchungen (SubBbObjNr, SubBbBeNr, SubBbSubBnNr, SubBbDatum, SubBbBelegNr, SubBbNr, SubBbBetrag, SubBbSH, SubBbText1, SubBbText2, SubBbGegKontoNr, SubBbShVorzeichen, SubBbUeberleitungKZ) VALUES " &
            "(12, 3, 1, '2024-03-05 00:00:00', 71, 1, 550, 'H', 'Miete März', '', '280000', 1, 0), (12, 3, 1, '2024-02-05 00:00:00', 70, 1, 550, 'H', 'Miete Februar', '', '280000', 1, 1), " &
            "(12, 3, 1, '2024-04-05 00:00:00', 72, 1, 550, 'H', 'Miete April', '', '280000', 1, 0), (13, 1, 1, '2024-03-06 00:00:00', 73, 1, 90, 'H', 'Miete März', '', '280000', 1, 0)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, AdrNr, BnBezugsDatum, BnAuszugsDatum) VALUES (13, 1, 1, 7, '2020-01-01 00:00:00', '1899-12-30 00:00:00')")
        Dim frm = Öffnen(New hvwSubBnVerwaltung.frmBuchungÜberleiten, "Sub-Bestandnehmerbuchungen überleiten")
        frm.Controls.Find("inpDatumAb", True)(0).Text = "01.02.2024"
        frm.Controls.Find("inpDatumBis", True)(0).Text = "31.03.2024"
        frm.Controls.Find("inpDatum", True)(0).Text = "15.03.2024"
        Info.ListLabel.Core.LlPreviewSetTempPath(ordner)
        dialoge("hvwPrintDialog") = Sub(d) CType(d.Controls.Find("cmdDrucken", True)(0), Button).PerformClick()
        CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
        Assert.Equal("2|1|71|550|H|3|99|1", Wert("SELECT BbBnNr, BbNr, BbBelegNr, BbBetrag, BbSH, BbArt, BbHerkunft, BbJournalNr FROM BestandnehmerBuchungen"))
        Assert.Equal({"200000|H|280000|51", "280000|S|200000|2"}, mand.abfrageAusführen("SELECT BuKontoNr, BuSH, BuGegKontoNr, BuArt FROM ObjKanzleiBuchungen2024 ORDER BY BuKontoNr").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
        Assert.Equal("1|1|0|0", Wert("SELECT SUM(SubBbBelegNr = 71 AND SubBbUeberleitungKZ = 1), SUM(SubBbBelegNr = 70 AND SubBbUeberleitungKZ = 1), SUM(SubBbBelegNr = 72 AND SubBbUeberleitungKZ = 1), SUM(SubBbBelegNr = 73 AND SubBbUeberleitungKZ = 1) FROM SubBestandnehmerBuchungen"))
        Assert.Equal("Sub-Bestandnehmerbuchungsüberleitung", Wert("SELECT BhJournalÜbSpezifikation FROM BhJahresDaten WHERE BhJournalNr = 1"))
        Assert.Contains("12;280000;15.03.2024 00:00:00;71;1;550;S;", IO.File.ReadAllText(IO.Path.Combine(ordner, "BuJournal.txt")))
    End Sub

    ' First sub-tenant of a unit whose tenant changes in the object's month: the user picks how the split prescription
    ' is taken over. Cancelling opens nothing; "Teil-Vorschreibung des einziehenden Bestandnehmers" starts the sub-tenant on
    ' the incoming tenant's move-in day with his VAT rate and takes the unit's prescription from that day: operating costs
    ' (kind 11) with their amounts, other items at 0.
    <Fact>
    Public Sub SubBnNeuanlage_GeteilterMonat()
        Sql("INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeArt, BeAktuellBnNr) VALUES (12, 4, 1, 2)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, AdrNr, BnBezugsDatum, BnAuszugsDatum, BnMwstProzent) VALUES (12, 4, 1, 7, '2020-01-01 00:00:00', '2024-03-15 00:00:00', 10), (12, 4, 2, 7, '2024-03-16 00:00:00', '1899-12-30 00:00:00', 20)",
            "INSERT INTO AllgPostenDaten (PoNr, PoBezeichnung, PoMwstProz, PoArtKennz, PoIndexKennz) VALUES (2, 'Betriebskosten', 10, 11, 0)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES " &
            "(12, 4, 0, 1, 290.32, 10, '2024-03-01 00:00:00', '2024-03-15 00:00:00'), (12, 4, 0, 1, 600, 10, '2024-03-16 00:00:00', '2099-12-31 00:00:00'), " &
            "(12, 4, 0, 2, 38.71, 10, '2024-03-01 00:00:00', '2024-03-15 00:00:00'), (12, 4, 0, 2, 80, 10, '2024-03-16 00:00:00', '2099-12-31 00:00:00')")
        Info.ObjektNummer = 12 : Info.BeNummer = 4 : Info.BnNummer = 2
        Dim frm = Öffnen(New hvwSubBnVerwaltung.frmSubBnStamm With {.addNew = True}, "Subbestandnehmerstamm")
        dialoge("frmUebernahmeVoGeteilt") = Sub(d) CType(d.CancelButton, Button).PerformClick()
        frm.tscmdNeu.PerformClick()
        Assert.Equal("0", Wert("SELECT COUNT(*) FROM SubBestandnehmerDaten WHERE SubBnBeNr = 4"))
        dialoge("frmUebernahmeVoGeteilt") = Sub(d)
                                                d.Controls.OfType(Of RadioButton).First(Function(r) r.Text.StartsWith("Teil-Vorschreibung des einziehenden")).Checked = True
                                                CType(d.AcceptButton, Button).PerformClick()
                                            End Sub
        VorhandeneAdresse(8)
        frm.tscmdNeu.PerformClick()
        Assert.Equal("1|8|16.03.2024 00:00:00|20", Wert("SELECT SubBnSubBnNr, SubAdrNr, SubBnBezugsDatum, SubBnMwstProzent FROM SubBestandnehmerDaten WHERE SubBnBeNr = 4"))
        Assert.Equal({"1|0|16.03.2024 00:00:00", "2|80|16.03.2024 00:00:00"}, mand.abfrageAusführen("SELECT SubVoPoNr, SubVoPoBetrag, SubVoPoAbDatum FROM SubVorschreibungen WHERE SubVoPoBeNr = 4 ORDER BY SubVoPoNr").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
        ' "Gesamte Monatsvorschreibung des ausziehenden Bestandnehmers", the outgoing tenant leaving on the month's last day:
        ' the sub-tenant's rows run from the 1st to the month's end, none is stored half filled, and operating costs keep
        ' the month's amount.
        Sql("INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeArt, BeAktuellBnNr) VALUES (12, 5, 1, 2)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, AdrNr, BnBezugsDatum, BnAuszugsDatum, BnMwstProzent) VALUES (12, 5, 1, 7, '2020-01-01 00:00:00', '2024-03-31 00:00:00', 10), (12, 5, 2, 7, '2024-03-16 00:00:00', '1899-12-30 00:00:00', 20)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES " &
            "(12, 5, 0, 1, 600, 10, '2024-03-01 00:00:00', '2099-12-31 00:00:00'), (12, 5, 0, 2, 80, 10, '2024-03-01 00:00:00', '2099-12-31 00:00:00')")
        Info.BeNummer = 5
        dialoge("frmUebernahmeVoGeteilt") = Sub(d)
                                                d.Controls.OfType(Of RadioButton).First(Function(r) r.Text.StartsWith("Gesamte Monatsvorschreibung des ausziehenden")).Checked = True
                                                CType(d.AcceptButton, Button).PerformClick()
                                            End Sub
        VorhandeneAdresse(8)
        frm.tscmdNeu.PerformClick()
        Assert.Equal({"1|0|01.03.2024 00:00:00|31.03.2024 00:00:00", "2|80|01.03.2024 00:00:00|31.03.2024 00:00:00"}, mand.abfrageAusführen("SELECT SubVoPoNr, SubVoPoBetrag, SubVoPoAbDatum, SubVoPoBisDatum FROM SubVorschreibungen WHERE SubVoPoBeNr = 5 ORDER BY SubVoPoNr").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
    End Sub

    ' The tax office data of a sub-tenant show and keep the office by its number, not by its place in the office list.
    <Fact>
    Public Sub FaDaten_FinanzamtNachNummer()
        Call New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}.abfrageAusführen("INSERT INTO AllgFaDaten (FaNummer, FaName) VALUES (3, 'Wien 3/6/7/11/15'), (8, 'Graz-Stadt')")
        Sql("UPDATE SubBestandnehmerDaten SET SubBnFaNr = 8, SubBnVoranmPeriode = 1")
        Info.ObjektNummer = 12 : Info.BeNummer = 3 : Info.SubBnNummer = 1
        Using frm As New hvwSubBnVerwaltung.frmBeFaDaten
            frm.init(Info)
            frm.Show()
            Dim fa = CType(frm.Controls.Find("cmbFaNr", True)(0), ComboBox)
            Assert.Equal("Graz-Stadt", fa.Text)
            fa.SelectedIndex = 1
            CType(frm.Controls.Find("cmdOK", True)(0), Button).PerformClick()
        End Using
        Assert.Equal("3", Wert("SELECT SubBnFaNr FROM SubBestandnehmerDaten"))
    End Sub
End Class
