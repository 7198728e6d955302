Imports Xunit

' The unit and tenant master (Bestandseinheiten/-nehmerstamm) as the main window opens it.
Public Class BeStammTests
    Inherits Basis

    Private Function Stamm() As brariTo.frmBeStamm
        Return Öffnen(New brariTo.frmBeStamm, "Be/Bn-Stamm")
    End Function

    Private Shared Sub Tab(frm As Form, index As Integer)
        CType(Feld(frm, "TabControl"), TabControl).SelectedIndex = index
        Application.DoEvents()
    End Sub

    ' The first unit shows with its tenant and the month's charges (gross, net at the item's 10 %); a changed
    ' street is saved when the field is left.
    <Fact>
    Public Sub BeBnStamm_ZeigtEinheitUndBestandnehmer_SpeichertGeändertesFeld()
        Dim frm = Stamm()
        Assert.Equal("3", Feld(frm, "SelBeNr").Text)
        Assert.Equal("1", Feld(frm, "SelBnNr").Text)
        Assert.StartsWith("Huber", Feld(frm, "lblBnName").Text)
        Assert.Equal("03.2024", Feld(frm, "lblObjMonStat").Text)
        Tab(frm, 1)
        Dim grid = CType(Feld(frm, "grdVorschr"), DataGridView)
        Assert.Equal("Hauptmietzins|500,00", grid.Rows(0).Cells(2).Value & "|" & grid.Rows(0).Cells(6).Value)
        Assert.Equal("454,55", Feld(frm, "lblVoNetto").Text)
        Tab(frm, 0)
        Eingeben(frm, "inpBeStrasse", "Ring 12/Stiege 2", "inpBeOrt")
        Assert.Equal("Ring 12/Stiege 2", Werte("SELECT BeStrasse FROM BestandseinheitsDaten WHERE BeBeNr = 3"))
        Assert.Empty(meldungen)
    End Sub

    ' A deposit of 1.000 or more, typed with its thousands separator and left with Tab, or shown so and clicked into
    ' and out of again, is stored and lets the focus go; the deposit date emptied and left is stored as "no date".
    <Fact>
    Public Sub Kaution_MitTausenderpunktGespeichertUndFokusGeht()
        Dim frm = Stamm()
        Tab(frm, 4)
        Dim kaution = Feld(frm, "inpBnKautionBetrag")
        kaution.Focus()
        Tippen(frm, "1.500,00")
        Drücken(frm, Keys.Tab)
        Assert.False(kaution.Focused)
        kaution.Focus()
        Feld(frm, "inpBnKautionDatum").Focus()
        Application.DoEvents()
        Assert.False(kaution.Focused)
        Assert.Equal("1500", Werte("SELECT BnKautionBetrag FROM BestandnehmerDaten WHERE BnBeNr = 3 AND BnBnNr = 1"))
        CType(Feld(frm, "inpBnKautionDatum"), TextBox).SelectAll()
        Tippen(frm, ChrW(8))
        kaution.Focus()
        Application.DoEvents()
        Assert.Equal("30.12.1899 00:00:00", Werte("SELECT BnKautionDatum FROM BestandnehmerDaten WHERE BnBeNr = 3 AND BnBnNr = 1"))
    End Sub

    ' A Guthabensrest typed and left by a click is stored, and the change is logged for the month.
    <Fact>
    Public Sub Restguthaben_GeändertGespeichertUndProtokolliert()
        Dim frm = Stamm()
        Tab(frm, 1)
        For Each betrag In {"150", "80"}
            Eintippen(frm, "inpBeRestguth=" & betrag)
            Feld(frm, "grdVorschr").Focus()
            Application.DoEvents()
        Next
        Assert.Equal("80 / 80", Werte("SELECT BeRestguth FROM BestandseinheitsDaten WHERE BeBeNr = 3") & " / " & Werte("SELECT BeRestBetrag FROM BeRestguthabenLog"))
    End Sub

    ' A tenant moving in next year, in an earlier month than the month status's, is not yet the unit's current one.
    <Fact>
    Public Sub Bestandnehmer_EinzugImFolgejahr_NochNichtAktuell()
        Sql("UPDATE BestandnehmerDaten SET BnAuszugsDatum = '2025-01-31 00:00:00' WHERE BnBeNr = 3",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, AdrNr, BnBezugsDatum, BnAuszugsDatum, BnMwstProzent) VALUES (12, 3, 2, 7, '2025-02-01 00:00:00', '1899-12-30 00:00:00', 10)")
        Assert.Equal("1", Feld(Stamm(), "SelBnNr").Text)
    End Sub

    ' A charge changed in the grid runs from the month status to the tenant's move-out; a move-out mid-month next year,
    ' in an earlier month than the month status's, is charged to the end of that month.
    <Fact>
    Public Sub Vorschreibung_GeändertBisAuszugImFolgejahr()
        Sql("UPDATE BestandnehmerDaten SET BnAuszugsDatum = '2025-02-15 00:00:00' WHERE BnBeNr = 3")
        Dim frm = Stamm()
        Tab(frm, 1)
        Dim grid = CType(Feld(frm, "grdVorschr"), DataGridView)
        grid.CurrentCell = grid.Rows(0).Cells("colPoBetrag")
        grid.BeginEdit(True)
        grid.EditingControl.Text = "600"
        grid.EndEdit()
        Application.DoEvents()
        Assert.Equal("500,01.01.2023 00:00:00,29.02.2024 00:00:00 / 600,01.03.2024 00:00:00,28.02.2025 00:00:00",
                     Werte("SELECT VoPoBetrag, VoPoAbDatum, VoPoBisDatum FROM Vorschreibungen WHERE VoPoBeNr = 3 ORDER BY VoPoAbDatum"))
    End Sub

    ' Paging moves to the next unit; a unit number that does not exist restores the last valid one.
    <Fact>
    Public Sub Blättern_UndSuche_UngültigeNummerStelltZurück()
        Dim frm = Stamm()
        frm.tscmdNextDS_Click(Nothing, EventArgs.Empty)
        Assert.Equal("4", Feld(frm, "SelBeNr").Text)
        Eingeben(frm, "SelBeNr", "9", "SelObjNr")
        Assert.Equal("4", Feld(frm, "SelBeNr").Text)
        Eingeben(frm, "SelBeNr", "3", "SelObjNr")
        Assert.Equal("3", Feld(frm, "SelBeNr").Text)
    End Sub

    ' Paging to a unit without dates and back, then showing the deposit tab, leaves the tenant's row as stored; a
    ' deposit kind the user chooses is stored.
    <Fact>
    Public Sub Blättern_ÄndertKeinenBestandnehmer_AuswahlDesBenutzersGespeichert()
        Sql("UPDATE BestandnehmerDaten SET BnBefristungsDatum = '2026-06-30 00:00:00', BnKautionDatum = '2020-01-01 00:00:00', BnKautionErlagKz = 1 WHERE BnBeNr = 3")
        Dim frm = Stamm()
        frm.tscmdNextDS_Click(Nothing, EventArgs.Empty)
        frm.tscmdFirstDS_Click(Nothing, EventArgs.Empty)
        Tab(frm, 4)
        Assert.Equal("30.06.2026 00:00:00,01.01.2020 00:00:00,1", Werte("SELECT BnBefristungsDatum, BnKautionDatum, BnKautionErlagKz FROM BestandnehmerDaten WHERE BnBeNr = 3"))
        Dim erlag = CType(Feld(frm, "cmbBnKautionErlagKz"), ComboBox)
        erlag.Focus()
        erlag.SelectedIndex = 3
        Assert.Equal("3", Werte("SELECT BnKautionErlagKz FROM BestandnehmerDaten WHERE BnBeNr = 3"))
    End Sub

    ' Closing the form and its tab as the tab's close button does, after the tenant tab was shown with no edit, leaves
    ' the reminders as they are; a deposit date typed into the field that has the focus is still taken at the close,
    ' and the reminder moves with it.
    <Fact>
    Public Sub Schließen_PrüftNurDasFeldMitDemFokus()
        Sql("UPDATE BestandnehmerDaten SET BnBefristungsDatum = '2026-06-30 00:00:00', BnKautionDatum = '2020-01-01 00:00:00' WHERE BnBeNr = 3",
            "INSERT INTO Termine (TENr, TEName, TEObjNr, TEBeNr, TEBnNr, TEBeginnDatum) VALUES (1, 'Kaution', 12, 3, 1, '2020-01-01 00:00:00')")
        Dim frm = Stamm()
        Dim seite = frm.Parent
        Tab(frm, 4)
        frm.Close()
        seite.Dispose()
        Assert.Equal("1,Kaution,01.01.2020 00:00:00", Werte("SELECT TENr, TEName, TEBeginnDatum FROM Termine"))
        frm = Stamm()
        Tab(frm, 4)
        Eintippen(frm, "inpBnKautionDatum=15.03.2020")
        frm.Close()
        Assert.Equal("2,Kaution,15.03.2020 00:00:00", Werte("SELECT TENr, TEName, TEBeginnDatum FROM Termine"))
    End Sub

    ' The free texts typed on two units are stored for each and shown with their own unit, also in a new form.
    <Fact>
    Public Sub FreieVerwendung_JeEinheitGespeichertUndAngezeigt()
        Dim frm = Stamm()
        Tab(frm, 7)
        Eingeben(frm, "inpBeFreiVerw1", "Schluessel 3 Stk", "inpBeFreiVerw2")
        frm.tscmdNextDS_Click(Nothing, EventArgs.Empty)
        Assert.Equal("", Feld(frm, "inpBeFreiVerw1").Text)
        Eingeben(frm, "inpBeFreiVerw1", "Garage 7", "inpBeFreiVerw2")
        Assert.Equal("12,3,1,Schluessel 3 Stk / 12,4,1,Garage 7", Werte("SELECT FrObjNr, FrBeNr, FrTextNr, FrText FROM BeFreieVerwendung ORDER BY FrBeNr"))
        frm = Öffnen(New brariTo.frmBeStamm, "Be/Bn-Stamm neu")
        Tab(frm, 7)
        Assert.Equal("Schluessel 3 Stk", Feld(frm, "inpBeFreiVerw1").Text)
        frm.tscmdNextDS_Click(Nothing, EventArgs.Empty)
        Assert.Equal("Garage 7", Feld(frm, "inpBeFreiVerw1").Text)
    End Sub

    ' Each unit shows its tenant's stored Zusatztexte.
    <Fact>
    Public Sub Zusatztexte_DesAngezeigtenBestandnehmers()
        Sql("INSERT INTO TexteSysZusatztexte (TxtZusVoNr, TxtZusVoArt, TxtZusVoText) VALUES (1, 'Eins', ''), (2, 'Zwei', '')",
            "INSERT INTO BestandnehmerDatenZS VALUES (12, 3, 1, 1), (12, 4, 1, 2)")
        Dim frm = Stamm()
        Tab(frm, 4)
        Dim texte = Function() String.Join("/", CType(Feld(frm, "lvZusatzTexte"), ListView).Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text))
        Assert.Equal("1 Eins", texte())
        frm.tscmdNextDS_Click(Nothing, EventArgs.Empty)
        Assert.Equal("2 Zwei", texte())
    End Sub

    ' An instalment agreement starts with the tenant's arrears; 12 months at 5 % give an annuity of 102,73, which
    ' becomes charge item 989 from the start month on, and the instalment letter prints with the agreement's values; an
    ' emptied interest rate counts as 0.
    <Fact>
    Public Sub Ratenvereinbarung_AnlegenBerechnenUndBriefDrucken()
        Dim frm = Stamm()
        Tab(frm, 9)
        Menü(frm, "mnuRatenzAnlegen").PerformClick()
        Assert.Equal("1.200,00", Feld(frm, "inpRzdGesamtkapital").Text)
        Eingeben(frm, "inpRzdLaufzeitInMonate", "12", "inpRzdZinssatz")
        Eingeben(frm, "inpRzdZinssatz", "5", "inpRzdGesamtkapital")
        Assert.Equal("102,73 € / 1.232,76 €", Feld(frm, "lblIntervallsRate").Text & " / " & Feld(frm, "lblGesamtbetragInklZinsen").Text)
        Assert.Equal("01.03.2024 00:00:00,1,12,1200,5", Werte("SELECT RzdAbDatum, RzdIntervall, RzdLaufzeitInMonate, RzdGesamtkapital, RzdZinssatz FROM RatenzahlungsDaten"))
        Assert.Equal("102,73,01.03.2024 00:00:00,28.02.2025 00:00:00", Werte("SELECT VoPoBetrag, VoPoAbDatum, VoPoBisDatum FROM Vorschreibungen WHERE VoPoNr = 989"))
        Menü(frm, "mnuRatenvereinbarungDrucken").PerformClick()
        Assert.Contains("in 12 monatlichen Raten zu je EUR 102,73, jeweils spätestens bis zum 5. des Monats, beginnend mit dem 01.03.2024", DruckText("Ratenbrief.txt", "ObjNr;"))
        Eingeben(frm, "inpRzdZinssatz", "", "inpRzdGesamtkapital")
        Assert.Equal("100,00 €", Feld(frm, "lblIntervallsRate").Text)
    End Sub

    ' A new tenant follows the current one: without a move-out date it is asked for (31.03.2024), the new tenant
    ' (an existing address) moves in the day after and becomes the unit's current tenant.
    <Fact>
    Public Sub BnNeuanlage_NachAbgefragtemAuszugsdatum()
        Dim frm = Stamm()
        dialoge("Form") = Sub(d) d.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
        dialoge("frmBeNeu") = Sub(d) CType(Feld(d, "cmdOK"), Button).PerformClick()
        AdresseWählen(7)
        Menü(frm, "mnuBnNeu").PerformClick()
        Assert.Equal("1,31.03.2024 00:00:00 / 2,30.12.1899 00:00:00", Werte("SELECT BnBnNr, BnAuszugsDatum FROM BestandnehmerDaten WHERE BnBeNr = 3 ORDER BY BnBnNr"))
        Assert.Equal("7,01.04.2024 00:00:00,10", Werte("SELECT AdrNr, BnBezugsDatum, BnMwstProzent FROM BestandnehmerDaten WHERE BnBeNr = 3 AND BnBnNr = 2"))
        Assert.Equal("2", Werte("SELECT BeAktuellBnNr FROM BestandseinheitsDaten WHERE BeBeNr = 3"))
        Assert.Equal("2", Feld(frm, "SelBnNr").Text)
    End Sub

    ' A new tenant cancelled after the move-out date was given leaves the tenant's row as stored, also when the form
    ' saves next.
    <Fact>
    Public Sub BnNeuanlage_Abgebrochen_AuszugsdatumBleibt()
        Dim frm = Stamm()
        dialoge("Form") = Sub(d) d.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
        dialoge("frmBeNeu") = Sub(d) CType(Feld(d, "cmdAbbrechen"), Button).PerformClick()
        Menü(frm, "mnuBnNeu").PerformClick()
        Eingeben(frm, "inpBeStrasse", "Ring 12/Stiege 2", "inpBeOrt")
        Assert.Equal("1,30.12.1899 00:00:00", Werte("SELECT BnBnNr, BnAuszugsDatum FROM BestandnehmerDaten WHERE BnBeNr = 3"))
    End Sub

    ' A move-out date typed before the move-in date is refused and the field goes back to its value.
    <Fact>
    Public Sub Auszugsdatum_VorBezugsdatum_WirdAbgewiesen()
        Dim frm = Stamm()
        Tab(frm, 4)
        Eintippen(frm, "inpBnAuszugsdatum=31.12.2019")
        Feld(frm, "inpBnBezugsdatum").Focus()
        Application.DoEvents()
        Assert.Contains("nicht vor dem Bezugsdatum", String.Join(" ", meldungen))
        Assert.Equal("30.12.1899 00:00:00", Werte("SELECT BnAuszugsDatum FROM BestandnehmerDaten WHERE BnBeNr = 3"))
    End Sub

    ' A guarantor's name typed into Bürge is stored and shown again after paging, also for the next unit's tenant.
    <Fact>
    Public Sub Buerge_GetipptGespeichertUndNachBlätternAngezeigt()
        Dim frm = Stamm()
        Tab(frm, 4)
        For Each name In {"Karl Buerge", "Otto Zweit"}
            Eintippen(frm, "inpBnBuergeName=" & name, "inpBnBezugsdatum=")
            frm.tscmdNextDS_Click(Nothing, EventArgs.Empty)
        Next
        frm.tscmdFirstDS_Click(Nothing, EventArgs.Empty)
        Assert.Equal("Karl Buerge", Feld(frm, "inpBnBuergeName").Text)
        Assert.Equal("3,Karl Buerge / 4,Otto Zweit", Werte("SELECT BnBeNr, BnBuergeName FROM BestandnehmerDaten ORDER BY BnBeNr"))
    End Sub

    ' In the next "Versandadresse anlegen" a new address with these values is made.
    Private Sub NeueVersandadresse(name As String, strasse As String, plz As String, ort As String)
        dialoge("frmBaseNeuAnlage") = Sub(d)
                                          CType(Feld(d, "optNeuenBn"), RadioButton).Checked = True
                                          CType(Feld(d, "cmdOK"), Button).PerformClick()
                                      End Sub
        dialoge("frmAdressStamm") = Sub(d)
                                        Eingeben(d, "inpADRName", name, "inpADRStrasse")
                                        Eingeben(d, "inpADRStrasse", strasse, "inpADRPlz")
                                        Eingeben(d, "inpADRPlz", plz, "inpADROrt")
                                        Eingeben(d, "inpADROrt", ort, "inpADRName")
                                        CType(d, hvwAdressStamm.frmAdressStamm).tscmdOK.PerformClick()
                                    End Sub
    End Sub

    ' "Versandadresse anlegen" with a new address stores it in the tenant's shipping address, which the prints read;
    ' "Versandadresse löschen" removes it again.
    <Fact>
    Public Sub Versandadresse_AnlegenSchreibtSieUndLöschenEntferntSie()
        Dim frm = Stamm()
        Tab(frm, 5)
        NeueVersandadresse("Versand Eins", "Postfach 12", "1010", "Wien")
        Menü(frm, "mnuVersAdrAnlegen").PerformClick()
        Assert.Equal("8", Werte("SELECT VersAdrNr FROM BestandnehmerDaten WHERE BnBeNr = 3"))
        Assert.Equal("12,3,1,Versand Eins,Postfach 12,1010,Wien", Werte("SELECT VersandObjNr, VersandBeNr, VersandBnNr, VersandName, VersandStrasse, VersandPlz, VersandOrt FROM VersandAdressen"))
        Menü(frm, "mnuVersAdrLöschen").PerformClick()
        Assert.Equal("", Werte("SELECT VersAdrNr FROM BestandnehmerDaten WHERE BnBeNr = 3") & Werte("SELECT * FROM VersandAdressen"))
    End Sub

    ' After a shipping address was deleted, a new one made through the address label of the next unit's tenant is
    ' stored in that tenant's shipping address.
    <Fact>
    Public Sub Versandadresse_NachLöschen_AdressfeldSchreibtDieNeue()
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRStrasse, ADRPLZ, ADROrt, AdrAnredeSymbol) VALUES (11, 'Spare', 'Markt 11', 4020, 'Linz', 1)",
            "UPDATE BestandnehmerDaten SET VersAdrNr = 11",
            "INSERT INTO VersandAdressen (VersandObjNr, VersandBeNr, VersandBnNr, VersandName, VersandStrasse, VersandPlz, VersandOrt) VALUES (12, 3, 1, 'Spare', 'Markt 11', '4020', 'Linz'), (12, 4, 1, 'Spare', 'Markt 11', '4020', 'Linz')")
        Dim frm = Stamm()
        Tab(frm, 5)
        Menü(frm, "mnuVersAdrLöschen").PerformClick()
        frm.tscmdNextDS_Click(Nothing, EventArgs.Empty)
        Tab(frm, 5)
        NeueVersandadresse("Versand Drei", "Postgasse 3", "1030", "Wien")
        CType(Feld(frm, "lblVersAdressenObjekt"), AdressLabel.AdressLabel).tsNeueAdrAnlegen.PerformClick()
        Assert.Equal("4,12,Versand Drei,Postgasse 3", Werte("SELECT BnBeNr, VersAdrNr, VersandName, VersandStrasse FROM BestandnehmerDaten INNER JOIN VersandAdressen ON BnBeNr = VersandBeNr"))
    End Sub

    ' Unit 3 with 60 m² on key 1, the Vienna reference rate 6,00 and a reduction rate of 35 %, its tenant moved in on
    ' einzug; each pair in posten (number, kind) is a further charge item of the object. The recalculation runs in monat.
    Private Sub PvaBerechnen(monat As String, einzug As String, mwst As Integer, ParamArray posten() As Integer)
        Using allg As New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
            allg.abfrageAusführen("INSERT INTO Richtwerte (RichtwDatum, RichtwBetragWien) VALUES ('2009-01-01 00:00:00', 6)")
        End Using
        Sql("UPDATE ObjDaten SET ObjHvStatusDatum = '" & monat & " 00:00:00', ObjNutzflSchlNr = 1",
            "UPDATE BestandnehmerDaten SET BnBezugsDatum = '" & einzug & " 00:00:00', BnKuerzungsproz = 35, BnMwstProzent = " & mwst,
            "INSERT INTO BeSchlDaten (BeSchlObjNr, BeSchlBeNr, BeSchlSchlPos, BeSchlAbDatum, BeSchlBisDatum, BeSchlBetrag) VALUES (12, 3, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00', 60)",
            "INSERT INTO BeWertsDaten (BeWsObjNr, BeWsBeNr, BeWsPoNr, BeWsBlKz, BeWsIndexArt) VALUES (12, 3, 1, 1, 1)")
        For i = 0 To posten.Length - 1 Step 2
            Sql("INSERT INTO AllgPostenDaten (PoNr, PoBezeichnung, PoMwstProz, PoArtKennz, PoIndexKennz, PoVarKz) VALUES (" & posten(i) & ", 'Posten', " & mwst & ", " & posten(i + 1) & ", 0, 0)",
                "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoPlazierungNr, ObjPoAbDatum, ObjPoBisDatum, ObjPoSchlPos) VALUES (12, " & posten(i) & ", " & posten(i) & ", '2000-01-01 00:00:00', '2099-12-31 00:00:00', 0)")
        Next
        Dim frm = Stamm()
        Tab(frm, 1)
        Menü(frm, "mnuPVAAbschläge").PerformClick()
    End Sub

    ' In 2010 a tenant who moved in before 2009 gets the yearly deduction of 50 % on item 43: of 360,00 less 30 % and
    ' less the old 2,18 a m², half, net of its 10 % VAT.
    <Fact>
    Public Sub PvaAbschläge_2010_JahresabschlagDesAltmieters()
        PvaBerechnen("2010-03-01", "2005-01-01", 10, 4, 43)
        Assert.Equal("-55,09,01.03.2010 00:00:00", Werte("SELECT VoPoBetrag, VoPoAbDatum FROM Vorschreibungen WHERE VoPoNr = 4"))
    End Sub

    ' At 20 % VAT the VAT share of 360,00 is 60,00, and the classification item (kind 44 at a reduction rate of 35 %)
    ' is 252,00 × 0,35 net of 20 %.
    <Fact>
    Public Sub PvaAbschläge_Mwst20_UstAnteilUndEinreihung()
        PvaBerechnen("2024-03-01", "2020-01-01", 20, 2, 41, 5, 44)
        Assert.Equal("-60 / -73,5", Werte("SELECT VoPoBetrag FROM Vorschreibungen WHERE VoPoNr IN (2, 5) ORDER BY VoPoNr"))
    End Sub

    ' Inactivating a unit sets its keys to 0 from the month status; the object's total of each key is then that of
    ' the other units, also where the unit keeps a key that the object has ended.
    <Fact>
    Public Sub Inaktivierung_SchlüsselsummeJePosition()
        Sql("UPDATE BestandnehmerDaten SET BnAuszugsDatum = '2024-03-31 00:00:00' WHERE BnBeNr = 3",
            "INSERT INTO ObjSchlDaten (ObjSchlObjNr, ObjSchlPos, ObjSchlSchlNr, ObjSchlAbDatum, ObjSchlBisDatum, ObjSchlSumme) VALUES (12, 1, 1, '2000-01-01 00:00:00', '2023-12-31 00:00:00', 10), (12, 2, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00', 100)",
            "INSERT INTO BeSchlDaten (BeSchlObjNr, BeSchlBeNr, BeSchlSchlPos, BeSchlAbDatum, BeSchlBisDatum, BeSchlBetrag, BeSchlAutoNeuKalk) VALUES (12, 3, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00', 10, 0), (12, 3, 2, '2000-01-01 00:00:00', '2099-12-31 00:00:00', 60, 0), (12, 4, 2, '2000-01-01 00:00:00', '2099-12-31 00:00:00', 40, 0)")
        Dim frm = Stamm()
        CType(Feld(frm, "cmbBeArt"), ComboBox).SelectedItem = "INAKTIVE BESTANDSEINHEIT"
        Application.DoEvents()
        Assert.Equal("99", Werte("SELECT BeArt FROM BestandseinheitsDaten WHERE BeBeNr = 3"))
        Assert.Equal("1,10 / 2,40", Werte("SELECT ObjSchlPos, ObjSchlSumme FROM ObjSchlDaten ORDER BY ObjSchlPos"))
    End Sub
End Class
