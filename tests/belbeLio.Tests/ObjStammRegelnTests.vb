Imports Xunit

' The rules the object master rests on: accounts, key sums, fees and the prescription grid.
Partial Public Class ObjStammTests
    ' Object 1: two units with key 1 (Nutzfläche) 30/20, item 1 distributed by key 1, prescribed 300/200.
    Private Sub Daten()
        ' Unit values 30 and 20 sum to 50 while ObjSchlSumme is stored as 0. The prescriptions are
        ' 300 and 200 net at 10% VAT. The tests below derive their expected sums and splits from
        ' these numbers.
        Sql("INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeArt, BeGueltigAbDatum) VALUES (1, 1, 0, '2020-01-01 00:00:00'), (1, 2, 0, '2020-01-01 00:00:00')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnMwstProzent, BnBezugsDatum, BnAuszugsDatum) VALUES (1, 1, 1, 'Maier', 10, '2020-01-01 00:00:00', '1899-12-30 00:00:00'), (1, 2, 1, 'Huber', 10, '2020-01-01 00:00:00', '1899-12-30 00:00:00')",
            "INSERT INTO AllgSchluesselDaten (SchlNummer, SchlKurzBezeich, SchlLangBezeich, SchlAbDatum, SchlBisDatum) VALUES (1, 'NF', 'Nutzfläche', '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO ObjSchlDaten (ObjSchlObjNr, ObjSchlPos, ObjSchlSchlNr, ObjSchlAbDatum, ObjSchlBisDatum, ObjSchlSumme, ObjSchlAutoNeuKalk, ObjSchlAltVonSchlüssel, ObjSchlAltKalkArt, ObjSchlAltBetrag) VALUES (1, 1, 1, '2020-01-01 00:00:00', '2099-12-31 00:00:00', 0, 0, 0, 0, 0)",
            "INSERT INTO BeSchlDaten (BeSchlObjNr, BeSchlBeNr, BeSchlSchlPos, BeSchlAbDatum, BeSchlBisDatum, BeSchlBetrag, BeSchlAutoNeuKalk) VALUES (1, 1, 1, '2020-01-01 00:00:00', '2099-12-31 00:00:00', 30, 0), (1, 2, 1, '2020-01-01 00:00:00', '2099-12-31 00:00:00', 20, 0)",
            "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoBezeichnung, PoMwstProz, PoVarKz, PoArtKennz, PoAbDatum, PoBisDatum) VALUES (1, 'HMZ', 'Hauptmiete', 10, 0, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum, ObjPoPlazierungNr, ObjPoSchlPos) VALUES (1, 1, '2020-01-01 00:00:00', '2099-12-31 00:00:00', 1, 1)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (1, 1, 1, 1, 300, 10, '2020-01-01 00:00:00', '2099-12-31 00:00:00'), (1, 2, 1, 1, 200, 10, '2020-01-01 00:00:00', '2099-12-31 00:00:00')")
    End Sub

    ''' <summary>
    ''' Items.Find searches the named ToolStrip including its drop-down items. A missing name throws
    ''' at the index and fails the test.
    ''' </summary>
    Private Shared Function Knopf(frm As Form, leiste As String, name As String) As ToolStripItem
        Return CType(Feld(frm, leiste), ToolStrip).Items.Find(name, True)(0)
    End Function

    Private Shared Function Grid(frm As Form, name As String) As DataGridView
        Return CType(Feld(frm, name), DataGridView)
    End Function

    ''' <summary>
    ''' Joins each row's values with | and the rows with " / ", formatted by the de-AT culture. So
    ''' "1|60|1 / 2|40|1" reads as two rows, and dates come as dd.MM.yyyy HH:mm:ss.
    ''' </summary>
    Private Function Werte(sql As String) As String
        Return String.Join(" / ", mand.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
    End Function

    ' An account missing from the year's chart of accounts is refused with a message and not stored.
    <Fact>
    Public Sub Konten_UnbekannteNummerWirdNichtGespeichert()
        Using frm = Öffnen()
            ' Registerkarte returns the whole form, so the field is found anywhere on it. 9999 is
            ' unknown because this test inserts no ObjKanzleiKontenstamm row.
            Eingeben(Registerkarte(frm, "TabPage5"), "inpObjBuKonto3", "9999")
            Assert.Contains(meldungen, Function(m) m.StartsWith("Ungültige Kontonummer"))
            ' An empty or null column joins as "", so this checks that the number never reached
            ' the row.
            Assert.Equal("", Zeile("SELECT ObjBuKonto3 FROM ObjDaten WHERE ObjNummer = 1"))
        End Using
    End Sub

    ' The grid shows each key's sum over the units; recalculating with "K" scales the units' values to 100.
    <Fact>
    Public Sub Schluessel_SummeUndNeukalkulationAuf100()
        ' The data is inserted before Öffnen, so the form has it when it opens.
        Daten()
        Using frm = Öffnen()
            Registerkarte(frm, "TabPage4")
            Dim grd = Grid(frm, "grdObjSchlDaten")
            ' The grid shows 30 + 20 = 50 from the unit values, not the 0 stored in ObjSchlSumme.
            Assert.Equal(50D, CDec(grd.Rows(0).Cells("colSchlSumme").Value))
            Knopf(frm, "tsSchlüssel", "tsSlNeubilden").PerformClick()
            ' Taking over from a key the object lacks stops the run; the entries stay for the correction.
            grd.Rows(0).Cells("colKalkArtSchl").Value = "Ü      Schlüssel übernehmen"
            ' Key 9 does not exist; object 1 only has key position 1.
            grd.Rows(0).Cells("colVonSchl").Value = "9"
            Knopf(frm, "tsSchlüssel", "tsSlNeukalk").PerformClick()
            ' Split keeps only the caption part of each message, which Meldung recorded as
            ' caption, colon, text.
            Assert.Equal({"Übernahme von nicht vorhandenem Schlüssel"}, meldungen.Select(Function(m) m.Split(":"c)(0)))
            Assert.Equal("9", grd.Rows(0).Cells("colVonSchl").Value)
            ' Cleared so that the next check sees only the second run's messages.
            meldungen.Clear()
            grd.Rows(0).Cells("colVonSchl").Value = ""
            ' K scales to 100: 30 / 50 × 100 = 60 and 20 / 50 × 100 = 40. The units are then
            ' marked with BeSchlAutoNeuKalk 1, and the key stores sum 100 with ObjSchlAltKalkArt
            ' 1.
            grd.Rows(0).Cells("colKalkArtSchl").Value = "K      Schlüssel neukalkulieren auf 100%-Summen"
            Knopf(frm, "tsSchlüssel", "tsSlNeukalk").PerformClick()
            Assert.True(meldungen.Count = 0, String.Join(vbLf, meldungen))
            Assert.Equal("1|60|1 / 2|40|1", Werte("SELECT BeSchlBeNr, BeSchlBetrag, BeSchlAutoNeuKalk FROM BeSchlDaten ORDER BY BeSchlBeNr"))
            Assert.Equal("100|1", Werte("SELECT ObjSchlSumme, ObjSchlAltKalkArt FROM ObjSchlDaten"))
            ' The grid is fetched again and now shows the new sum of 100.
            Assert.Equal(100D, CDec(Grid(frm, "grdObjSchlDaten").Rows(0).Cells("colSchlSumme").Value))
        End Using
    End Sub

    ' Fee "percentage of the entered gross amount": the amount follows both fields and is stored from the object's month status.
    <Fact>
    Public Sub Honorar_ProzentVomEingegebenenBrutto()
        Using frm = Öffnen()
            Registerkarte(frm, "TabPage7")
            ' Index 2 is the fee type stored below as HEHHeHonorarArt 2.
            CType(Feld(frm, "cmbObjHeHonorarArt"), ComboBox).SelectedIndex = 2
            Eingeben(frm, "inpObjHeHonorarBttoBetr", "1200")
            ' 1200 × 5% = 60, shown as 60,00 with two decimals.
            Eingeben(frm, "inpObjHeHonorarProz", "5")
            Assert.Equal("60,00", Feld(frm, "inpObjHeHonorarBetr").Text)
            ' 01.03.2024 is the ObjHvStatusDatum that the constructor gives object 1.
            Assert.Equal("2|1200|5|60|01.03.2024 00:00:00", Zeile("SELECT HEHHeHonorarArt, HEHObjHeHonorarBttoBetr, HEHHeHonorarProz, HEHObjHeHonorarBetr, HEHHEAbDatum FROM HeHonorare WHERE HEHObjNr = 1"))
        End Using
    End Sub

    ' The fee period may change only where both periods begin: monthly to quarterly in April, but to yearly only in January.
    <Fact>
    Public Sub Honorarperiode_UmstellungNurZuPeriodenbeginn()
        ' Object 1 is moved to April 2024 and gets a fee row from January with type 1 for both
        ' periods. Type 1 is the monthly type that the refused change falls back to below.
        Sql("UPDATE ObjDaten SET ObjHvStatusDatum = '2024-04-01 00:00:00' WHERE ObjNummer = 1",
            "INSERT INTO HeHonorare (HEHObjNr, HEHBkAbDatum, HEHHEAbDatum, HEHBkHonorarArt, HEHTypBK, HEHHeHonorarArt, HEHTypHe) VALUES (1, '2024-01-01 00:00:00', '2024-01-01 00:00:00', 2, 1, 3, 1)")
        Using frm = Öffnen()
            Registerkarte(frm, "TabPage7")
            ' April opens a quarter, so this change is taken without a message.
            CType(Feld(frm, "optBkTypQuartal"), RadioButton).Checked = True
            Assert.True(meldungen.Count = 0, String.Join(vbLf, meldungen))
            CType(Feld(frm, "optHeTypJahr"), RadioButton).Checked = True
            Assert.Contains(meldungen, Function(m) m.StartsWith("Honorarperiode"))
            Assert.True(CType(Feld(frm, "optHeTypMonat"), RadioButton).Checked)
            ' The newest row comes first. The accepted change stored a new row with quarterly BK
            ' type 2 and He type still 1, while the January row keeps 1|1.
            Assert.Equal("2|1 / 1|1", Werte("SELECT HEHTypBK, HEHTypHe FROM HeHonorare ORDER BY HEHBkAbDatum DESC"))
        End Using
    End Sub

    ' Runs the recalculation chosen by its place in the drop-down (0 = from the month, 1 = "mit Ende-Datum") for the
    ' first prescription, 1000 split by key.
    Private Sub NeukalkulationNachSchluessel(frm As Form, eintrag As Integer)
        ' Registered before the click. Meldung runs the action once frmPoNeukalk shows as a modal
        ' form, and the action confirms through tscmdOK_Click directly.
        dialoge("frmPoNeukalk") = Sub(f) CType(f, quariRa.hvwStandardForm).tscmdOK_Click(Nothing, Nothing)
        ' The place of the drop-down entry chooses the kind of recalculation.
        CType(Knopf(frm, "tsVorschreibung", "tsVoNeuKalkDD"), ToolStripDropDownItem).DropDownItems(eintrag).PerformClick()
        Dim zeile = Grid(frm, "grdObjVorschr").Rows(0)
        zeile.Cells("colKalkArtVO").Value = "K   nach Schlüssel kalkulieren"
        zeile.Cells("colNeuerBetrag").Value = "1000"
        ' Row 0's calculation type and new amount are set first, then tsVoNeukalk runs the
        ' recalculation.
        Knopf(frm, "tsVorschreibung", "tsVoNeukalk").PerformClick()
    End Sub

    ' The grid sums the month's prescriptions net, VAT and gross; recalculating by key splits the new amount 60:40 from the month.
    <Fact>
    Public Sub Vorschreibung_SummenUndNeukalkulationNachSchluessel()
        Daten()
        Using frm = Öffnen()
            Registerkarte(frm, "TabPage3")
            ' Column 1 of the three summary rows holds net, VAT and gross in that order.
            Dim summen = Grid(frm, "grdVoSummen").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value.ToString)
            ' 300 + 200 = 500 net, 10% of it is 50 VAT, and 550 gross.
            Assert.Equal({"500,00", "50,00", "550,00"}, summen)
            NeukalkulationNachSchluessel(frm, 0)
            Assert.True(meldungen.Count = 0, String.Join(vbLf, meldungen))
            ' 1000 split 30:20 gives 600 and 400 from 01.03.2024. The old rows now end 29.02.2024,
            ' the day before, as 2024 is a leap year.
            Assert.Equal("1|300|01.01.2020 00:00:00|29.02.2024 00:00:00 / 1|600|01.03.2024 00:00:00|31.12.2099 00:00:00 / " &
                         "2|200|01.01.2020 00:00:00|29.02.2024 00:00:00 / 2|400|01.03.2024 00:00:00|31.12.2099 00:00:00", Werte("SELECT VoPoBeNr, VoPoBetrag, VoPoAbDatum, VoPoBisDatum FROM Vorschreibungen ORDER BY VoPoBeNr, VoPoAbDatum"))
        End Using
    End Sub

    ' A recalculation "mit Ende-Datum" stores its prescriptions with change type 21, as its event log records.
    <Fact>
    Public Sub Vorschreibung_NeukalkulationMitEndeDatumAenderungsart21()
        Daten()
        Using frm = Öffnen()
            Registerkarte(frm, "TabPage3")
            NeukalkulationNachSchluessel(frm, 1)
            ' Same 600/400 split as with entry 0, but the new rows carry change type 21.
            Assert.Equal("1|600|21 / 2|400|21", Werte("SELECT VoPoBeNr, VoPoBetrag, VoPoÄndArt FROM Vorschreibungen WHERE VoPoAbDatum = '2024-03-01 00:00:00' ORDER BY VoPoBeNr"))
        End Using
    End Sub

    ' A block position goes to the tenants in a rental object; the same position again goes to the owners, a third time is refused.
    <Fact>
    Public Sub BkKonten_BlockpositionJeArtNurEinmal()
        ' 2010 is the only block position this test provides.
        Sql("INSERT INTO AbrPosBkBlöcke (BkBlockPos, BkBlockText) VALUES (2010, 'Wasser')")
        Using frm = Öffnen()
            Registerkarte(frm, "TabPage6")
            For i = 1 To 3
                ' Set anew each round, because Meldung removes an action once it has run.
                dialoge("frmBlockPosListe") = Sub(f) CType(Feld(f, "cmdOK"), Button).PerformClick()
                Knopf(frm, "tsBkKonten", "tsBkPostenHinzu").PerformClick()
            Next
            Assert.Contains(meldungen, Function(m) m.StartsWith("Block-Position bereits vorhanden"))
            ' Object 1 has ObjTypus 0. The first add stored OkPosArt 1 and the second OkPosArt 2;
            ' the third was refused, so two rows remain in both the table and the grid.
            Assert.Equal("2010|1 / 2010|2", Werte("SELECT OkPos, OkPosArt FROM ObjKontenZuord WHERE OkObjNr = 1 ORDER BY OkPosArt"))
            Assert.Equal(2, Grid(frm, "grdBkKonten").Rows.Count)
        End Using
    End Sub

    ' A special settlement of a variable item shares the invoice by the item's key, less each unit's prepayments in the
    ' chosen months, and prescribes the difference for the month.
    <Fact>
    Public Sub Sonderabrechnung_AnteilNachSchluesselAbzueglichAkonto()
        Daten()
        ' Item 1 becomes variable. Item 2 is an Akonto item without a key (ObjPoSchlPos 0) and is
        ' prescribed at 10 net to each unit.
        Sql("UPDATE AllgPostenDaten SET PoVarKz = 1",
            "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoBezeichnung, PoMwstProz, PoVarKz, PoArtKennz, PoAbDatum, PoBisDatum) VALUES (2, 'AKO', 'Akonto', 10, 0, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum, ObjPoPlazierungNr, ObjPoSchlPos) VALUES (1, 2, '2020-01-01 00:00:00', '2099-12-31 00:00:00', 2, 0)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (1, 1, 1, 2, 10, 10, '2020-01-01 00:00:00', '2099-12-31 00:00:00'), (1, 2, 1, 2, 10, 10, '2020-01-01 00:00:00', '2099-12-31 00:00:00')")
        ' The dialog chooses January to February 2024 and an invoice amount, then calculates and
        ' takes the result into the prescription.
        dialoge("frmObjSonderAbrech") = Sub(f)
                                            Eingeben(f, "inpAuswPeriodeVon", "01.2024")
                                            Eingeben(f, "inpAuswPeriodeBis", "02.2024")
                                            Eingeben(f, "inpSORechnungsbetrag", "100")
                                            Dim posten = CType(Feld(f, "cmbSOPosten"), ComboBox)
                                            posten.SelectedIndex = 0
                                            ' Mono raises no TextChanged when a drop-down list changes its item.
                                            GetType(Control).GetMethod("OnTextChanged", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(posten, {EventArgs.Empty})
                                            ' An amount changed after the item is chosen is the one shared.
                                            Eingeben(f, "inpSORechnungsbetrag", "200")
                                            CType(Feld(f, "cmdKalkulieren"), Button).PerformClick()
                                            CType(Feld(f, "cmdInVoÜbernehmen"), Button).PerformClick()
                                        End Sub
        Using frm = Öffnen()
            Registerkarte(frm, "TabPage3")
            CType(Knopf(frm, "tsVorschreibung", "tsVoNeuKalkDD"), ToolStripDropDownItem).DropDownItems(3).PerformClick()
            Dim grd = Grid(frm, "grdObjVorschr")
            ' OnCellClick is protected, so reflection raises the click a user would make on the
            ' colHKalkart cell of row 0.
            GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grd, {New DataGridViewCellEventArgs(grd.Columns("colHKalkart").Index, 0)})
            ' The expected text keeps the message's two trailing spaces.
            Assert.Equal({"Erfolg: Alle Daten in die Vorschreibung übernommen  "}, meldungen)
            ' 200 split 30:20 gives 120 and 80. Each unit paid 10 net Akonto in each of the two
            ' months, 20 in all, which leaves 100 and 60, stored with change type 24.
            Assert.Equal("1|100|24 / 2|60|24", Werte("SELECT VoPoBeNr, VoPoBetrag, VoPoÄndArt FROM Vorschreibungen WHERE VoPoNr = 1 AND VoPoAbDatum = '2024-03-01 00:00:00' ORDER BY VoPoBeNr"))
            ' Item 1's sum in the grid is 100 + 60 = 160.
            Assert.Equal(160D, CDec(grd.Rows(0).Cells("colPoSumme").Value))
        End Using
    End Sub

    ' A new object gets a free number and its start month; items and keys are taken over from the chosen object.
    <Fact>
    Public Sub Neu_ObjektAnlegenUndPostenUndSchluesselUebernehmen()
        Daten()
        Using frm = Öffnen()
            dialoge("frmObjNeu") = Sub(f)
                                       ' Object 2 already exists, inserted by the constructor, so
                                       ' this number is refused.
                                       Feld(f, "inpObjNr").Text = "2"
                                       CType(Feld(f, "cmdOK"), Button).PerformClick()
                                   End Sub
            frm.tscmdNeu.PerformClick()
            Assert.Contains(meldungen, Function(m) m.StartsWith("Objekt vorhanden"))
            ' The second try uses the free number 7; frmÜbBeginn then takes items and keys over
            ' from object 1.
            dialoge("frmObjNeu") = Sub(f)
                                       Feld(f, "inpObjNr").Text = "7"
                                       CType(Feld(f, "cmdOK"), Button).PerformClick()
                                   End Sub
            dialoge("frmÜbBeginn") = Sub(f)
                                         Feld(f, "inpÜbObjNr").Text = "1"
                                         CType(f, quariRa.hvwStandardForm).tscmdOK_Click(Nothing, Nothing)
                                     End Sub
            frm.tscmdNeu.PerformClick()
            Assert.Equal("7", Feld(frm, "SelObjNr").Text)
            ' Valid from 01.03.2024, the month status the constructor sets, to 31.12.2099.
            Assert.Equal("01.03.2024 00:00:00|31.12.2099 00:00:00", Zeile("SELECT ObjGueltigAbDatum, ObjGueltigBisDatum FROM ObjDaten WHERE ObjNummer = 7"))
            ' Item 1 with key position 1, as object 1 has it, starting in the new object's first
            ' month.
            Assert.Equal("1|1|01.03.2024 00:00:00", Zeile("SELECT ObjPoNr, ObjPoSchlPos, ObjPoAbDatum FROM ObjEntgPoDaten WHERE ObjPoObjNr = 7"))
            ' Key 1 at position 1 comes over with sum 0, the value in object 1's row.
            Assert.Equal("1|1|0", Zeile("SELECT ObjSchlPos, ObjSchlSchlNr, ObjSchlSumme FROM ObjSchlDaten WHERE ObjSchlObjNr = 7"))
        End Using
    End Sub

    ' Items take the key picked in the object's key list: when added ("Postenzeile hinzufügen") and through the Auswahlhilfe.
    <Fact>
    Public Sub Posten_SchluesselAusDerSchluesselliste()
        Daten()
        ' Adds a second key, ANT at position 2, and a second item, BK, which object 1 does not yet
        ' carry.
        Sql("INSERT INTO AllgSchluesselDaten (SchlNummer, SchlKurzBezeich, SchlLangBezeich, SchlAbDatum, SchlBisDatum) VALUES (2, 'ANT', 'Anteile', '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO ObjSchlDaten (ObjSchlObjNr, ObjSchlPos, ObjSchlSchlNr, ObjSchlAbDatum, ObjSchlBisDatum, ObjSchlSumme, ObjSchlAutoNeuKalk, ObjSchlAltVonSchlüssel, ObjSchlAltKalkArt, ObjSchlAltBetrag) VALUES (1, 2, 2, '2020-01-01 00:00:00', '2099-12-31 00:00:00', 0, 0, 0, 0, 0)",
            "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoBezeichnung, PoMwstProz, PoVarKz, PoArtKennz, PoAbDatum, PoBisDatum) VALUES (2, 'BK', 'Betriebskosten', 10, 0, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00')")
        ' Builds a dialog action that makes the given row current in the named grid and presses
        ' OK. The CType turns the lambda into the Action(Of Form) that dialoge holds.
        Dim wählen = Function(liste As String, zeile As Integer) CType(Sub(f As Form)
                                                                           Grid(f, liste).CurrentCell = Grid(f, liste).Rows(zeile).Cells(0)
                                                                           CType(Feld(f, "cmdOK"), Button).PerformClick()
                                                                       End Sub, Action(Of Form))
        Using frm = Öffnen()
            Registerkarte(frm, "TabPage3")
            ' Both lists are registered before the click, since adding an item shows both of them.
            dialoge("frmPostenListe") = wählen("grdBlkPos", 1)
            dialoge("frmObjSchlüsselListe") = wählen("grdObjSchlDaten", 0)
            Knopf(frm, "tsVorschreibung", "tsVoPostenHinzu").PerformClick()
            ' The new item 2 took key position 1 from row 0 of the key list.
            Assert.Equal("1", Zeile("SELECT ObjPoSchlPos FROM ObjEntgPoDaten WHERE ObjPoNr = 2"))
            Dim grd = Grid(frm, "grdObjVorschr")
            ' Row 1 is the line of the new item 2, made current for the Auswahlhilfe.
            grd.CurrentCell = grd.Rows(1).Cells("colPoNr")
            dialoge("frmObjSchlüsselListe") = wählen("grdObjSchlDaten", 1)
            Knopf(frm, "tsVorschreibung", "tsVoAuswahlHilfe").PerformClick()
            Assert.True(meldungen.Count = 0, String.Join(vbLf, meldungen))
            Assert.Equal("1|1 / 2|2", Werte("SELECT ObjPoNr, ObjPoSchlPos FROM ObjEntgPoDaten ORDER BY ObjPoNr"))
            ' The grid shows the new key position together with ANT's short name.
            Assert.Equal("2 - ANT", grd.Rows(1).Cells("colPoSchlPos").Value & " - " & grd.Rows(1).Cells("colPoSchlBez").Value)
        End Using
    End Sub

    ' A heating supplier added in the object master is shown again when the object is opened next time.
    <Fact>
    Public Sub Heizlieferant_ObjektMitLieferantOeffnen()
        Using frm = Öffnen()
            ' Adds a heating supplier; End Using disposes the form before the second opening.
            Knopf(frm, "tsHeizkosten", "tsNeuerHeizlieferant").PerformClick()
        End Using
        ' A fresh form must read the stored supplier back from the database.
        Using frm = Öffnen()
            Assert.True(meldungen.Count = 0, String.Join(vbLf, meldungen))
            Dim zeile = Grid(frm, "grdHeizlieferanten").Rows(0)
            ' The supplier is shown from the month status 01.03.2024 to 31.12.2099.
            Assert.Equal("Techem|01.03.2024|31.12.2099", String.Join("|", zeile.Cells("colFirmenname").Value, zeile.Cells("colBeginnDatum").Value, zeile.Cells("colEndeDatum").Value))
        End Using
    End Sub
End Class
