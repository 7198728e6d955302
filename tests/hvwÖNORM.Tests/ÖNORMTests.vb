Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports hvwÖNORM
Imports Xunit

' The ÖNORM settlements as the main window opens them (New, FormÖffnen into a tab), on one object with two units:
' water costs of 1.000,00 for the year, shared by the general key 60 : 40; unit 1 paid 55,00 a month on account.
Public Class ÖNORMTests
    Implements IDisposable
    ''' <summary>
    ''' Each test instance gets its own data folder, so the rows inserted by one test never reach
    ''' another.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' The mandate database, templates and temp path all point into that folder. The booking year
    ''' 2024 matches the ObjKanzleiBuchungen2024 table and the AbrJahr the assertions filter on.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
        .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    ''' <summary>
    ''' Connection to the mandate database. The tests use it both to seed data and to read back what
    ''' the forms stored.
    ''' </summary>
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ''' <summary>
    ''' Parent window for the tab controls that Öffnen creates. It is disposed in Dispose, together
    ''' with the tabs and forms it holds.
    ''' </summary>
    Private ReadOnly host As New Form

    Public Sub New()
        ' The Austrian culture makes the expected strings use a decimal comma and a thousands dot,
        ' for example "1.000,00" and "-600,00".
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' Print output lands in ordner\Druck. Drucken reads the "<template>.txt" file from there.
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Druck"))
        ' Object 12 uses key position 1 as its general key and position 2 as its floor-area key.
        ' Both are valid through 2099, so they apply to the whole of 2024.
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt, ObjHvStatusDatum, ObjAllgAufteilSchlNr, ObjNutzflSchlNr, ObjAnteileSchlNr, ObjTypus) VALUES (12, 'Hauptstraße 1', '1010', 'Wien', '2024-12-31 00:00:00', 1, 2, 0, 0)",
            "INSERT INTO AllgSchluesselDaten (SchlNummer, SchlKurzBezeich, SchlAnzDezimalen) VALUES (10, 'BKS', 2)",
            "INSERT INTO AllgSchluesselDaten (SchlNummer, SchlKurzBezeich, SchlAnzDezimalen) VALUES (11, 'Nfl', 2)",
            "INSERT INTO ObjSchlDaten (ObjSchlObjNr, ObjSchlPos, ObjSchlSchlNr, ObjSchlAbDatum, ObjSchlBisDatum) VALUES (12, 1, 10, '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO ObjSchlDaten (ObjSchlObjNr, ObjSchlPos, ObjSchlSchlNr, ObjSchlAbDatum, ObjSchlBisDatum) VALUES (12, 2, 11, '2000-01-01 00:00:00', '2099-12-31 00:00:00')")
        ' Each entry holds the unit number, the tenant name, the share on key position 1 and the
        ' share on key position 2. That gives 60 : 40 for the general key and 80 : 70 for floor
        ' area.
        For Each be In {"1, 'Maier', 60, 80", "2, 'Huber', 40, 70"}
            ' t(1) keeps its quotes and a leading space. It is pasted into the SQL as a string
            ' literal, so the space does no harm.
            Dim t = be.Split(","c)
            ' Each unit gets tenant 1 at 10 % VAT and one amount per key position.
            Sql("INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr, BeStrasse, BeTuerNr, BePlz, BeOrt, BeTypus) VALUES (12, " & t(0) & ", 1, 'Hauptstraße 1', '" & t(0) & "', '1010', 'Wien', 1)",
                "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnName2, BnMwstProzent) VALUES (12, " & t(0) & ", 1, " & t(1) & ", '', 10)",
                "INSERT INTO BeSchlDaten (BeSchlObjNr, BeSchlBeNr, BeSchlSchlPos, BeSchlAbDatum, BeSchlBisDatum, BeSchlBetrag) VALUES (12, " & t(0) & ", 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00', " & t(2) & ")",
                "INSERT INTO BeSchlDaten (BeSchlObjNr, BeSchlBeNr, BeSchlSchlPos, BeSchlAbDatum, BeSchlBisDatum, BeSchlBetrag) VALUES (12, " & t(0) & ", 2, '2000-01-01 00:00:00', '2099-12-31 00:00:00', " & t(3) & ")")
        Next
        ' Block 9 is the only block with BkAntAnReserven = 1, so the reserve settlement sees only
        ' account 4900. The year's booking table is created here. Account 4000 is debited 1000,
        ' and account 4900 is credited 2400 and debited 900. Unit 1 pays 55 a month from 2023
        ' onward, which makes 12 × 55 = 660 on account for 2024.
        Sql("INSERT INTO AbrPosBkAbr VALUES (100, 0, 'I. Betriebskosten')", "INSERT INTO AbrPosBkAbr VALUES (100, 1, 'Wasser')",
            "INSERT INTO AbrPosBkBlöcke (BkBlockPos, BkBlockText, BkBlockSchlPos, BkAntAnReserven) VALUES (1, 'Wasser und Abwasser', 1, 0)",
            "INSERT INTO AbrPosBkBlöcke (BkBlockPos, BkBlockText, BkBlockSchlPos, BkAntAnReserven) VALUES (9, 'Reparaturrücklage', 1, 1)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoBkBlockPos, KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt) VALUES (2024, '4000', 'Wasser', 1, 100, 1, 99, 1, 0)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoBkBlockPos, KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt) VALUES (2024, '4900', 'Rücklage', 9, 300, 1, 0, 1, 0)",
            "CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
            " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
            " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long," &
            " Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuArt) VALUES (12, '4000', '2024-03-01 00:00:00', 1, 1, 1000, 'S', '10')",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuArt) VALUES (12, '4900', '2024-04-01 00:00:00', 2, 1, 2400, 'H', '10')",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuArt) VALUES (12, '4900', '2024-09-01 00:00:00', 3, 1, 900, 'S', '10')",
            "INSERT INTO AllgPostenDaten (PoNr, PoBezeichnung, PoBkBlockPos) VALUES (5, 'Betriebskosten', 1)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 1, 1, 5, 55, 10, '2023-01-01 00:00:00', '2099-12-31 00:00:00')")
    End Sub

    ''' <summary>
    ''' Disposing the host also disposes the tab controls and forms added to it. The notify icon is
    ''' released separately.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    ''' <summary>
    ''' Runs each statement in turn on the mandate database. A failing statement stops the ones
    ''' after it.
    ''' </summary>
    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    ''' <summary>
    ''' Opens the form through FormÖffnen into a fresh tab control on the shown host, passing the
    ''' form's class name.
    ''' </summary>
    Private Function Öffnen(frm As quariRa.hvwStandardForm) As quariRa.hvwStandardForm
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.GetType().Name)
        Return frm
    End Function

    ' Clicks a button of the form; the print dialog it opens is answered with "Drucken". Returns the printed report.
    Private Function Drucken(frm As Form, knopf As String, vorlage As String) As String()
        ' Runs on Application.Idle while the print dialog's modal loop is waiting. It clicks
        ' "cmdDrucken" on the first visible print dialog, so printing continues without user
        ' input.
        Dim antwort As EventHandler = Sub()
                                          For Each f As Form In Application.OpenForms
                                              If TypeOf f Is quariRa.hvwPrintDialog AndAlso f.Visible Then CType(f.Controls.Find("cmdDrucken", True)(0), Button).PerformClick() : Exit For
                                          Next
                                      End Sub
        ' The handler has to be attached before the click, because PerformClick only returns after
        ' the dialog has closed.
        AddHandler Application.Idle, antwort
        CType(frm.Controls.Find(knopf, True)(0), Button).PerformClick()
        ' Detaching the handler keeps later idle events from clicking dialogs that belong to other
        ' steps.
        RemoveHandler Application.Idle, antwort
        ' Throws if the template wrote no file, so a print that never happened fails the test
        ' here.
        Return File.ReadAllLines(Path.Combine(ordner, "Druck", vorlage & ".txt"))
    End Function

    ''' <summary>
    ''' Each row becomes "Obj/Unit/Pos/VAT/Amount" in invariant format with up to two decimals. For
    ''' example, 60.00 becomes "60" and -1000.00 becomes "-1000". Sorting by unit and position makes
    ''' the array comparison stable.
    ''' </summary>
    Private Function Ergebnisse(abrArt As Integer) As String()
        Return mand.abfrageAusführen("SELECT AbrObjNr, AbrHeBeNr, AbrPos, AbrMwstProz, AbrErgBetrag FROM AbrErgebnisse WHERE AbrJahr = 2024 AND AbrArt = " & abrArt & " ORDER BY AbrHeBeNr, AbrPos").Rows.Cast(Of DataRow) _
            .Select(Function(r) String.Join("/", r.ItemArray.Select(Function(o) CDec(o).ToString("0.##", CultureInfo.InvariantCulture)))).ToArray()
    End Function

    ' Each unit bears its key share of the costs; against its payments on account that gives its result per VAT rate.
    <Fact>
    Public Sub Kurzfassung_RechnetJedeEinheitAb()
        Using frm = Öffnen(New TEST_frmKurzfassung_NEU)
            Dim druck = Drucken(frm, "DruckStarten", "ÖNORM Kurz")
            ' Unit 1 bears 60 % of 1000, which is -600.
            Assert.Contains("0012000101;I. Betriebskosten;Wasser;Wasser und Abwasser;Wasser;4000;-10-;-1000;100;60;-600,0", druck)
            ' Unit 1's post 5 (block 1) sums to 12 × 55 = 660 on account.
            Assert.Contains("0012000101;Betriebskosten;5;-10-;660,00", druck)
            ' Unit 1: -600 cost + 660 paid = 60 net. 10 % VAT is 6, giving 66 gross.
            Assert.Contains("0012000101;10%;-600,00;660,00;0,00;60,00;6,00;66,00", druck)
            ' Unit 2 pays nothing on account, so its 40 % share gives -400 net, -40 VAT and -440
            ' gross.
            Assert.Contains("0012000201;10%;-400,00;0,00;0,00;-400,00;-40,00;-440,00", druck)
        End Using
        ' The short form stores its results under AbrArt 15 as net amounts per unit at position 0.
        Assert.Equal({"12/1/0/10/60", "12/2/0/10/-400"}, Ergebnisse(15))
    End Sub

    ' The object settlement lists every ÖNORM account of the object with its balance and keeps the sum of each block.
    <Fact>
    Public Sub Langfassung_SaldenJeKontoUndBlock()
        Using frm = Öffnen(New frmLangfassung)
            Dim druck = Drucken(frm, "DruckStarten", "ÖNORM Lang")
            ' Account 4000 shows the debit of 1000 as -1.000,00.
            Assert.Contains("0012;Hauptstraße 1, 1010 Wien;I. Betriebskosten;Wasser;Wasser und Abwasser;Wasser;4000;-1.000,00", druck)
            ' Account 4900: credit 2400 − debit 900 = 1.500,00.
            Assert.Contains("0012;Hauptstraße 1, 1010 Wien;;;Reparaturrücklage;Rücklage;4900;1.500,00", druck)
        End Using
        ' The object settlement stores per block under AbrArt 14, with unit 0 and the block number
        ' as AbrPos.
        Assert.Equal({"12/0/1/0/-1000", "12/0/9/0/1500"}, Ergebnisse(14))
    End Sub

    ' The reserve settlement takes only the blocks that flow into the reserve.
    <Fact>
    Public Sub Rücklagen_NurRücklagenBlöcke()
        Using frm = Öffnen(New frmRücklagen)
            Dim druck = Drucken(frm, "DruckStarten", "ÖNORM Rücklage")
            ' Block 1 has BkAntAnReserven = 0, so no water line may appear.
            Assert.DoesNotContain(druck, Function(z) z.Contains("Wasser"))
        End Using
        ' Only block 9 is stored under AbrArt 17.
        Assert.Equal({"12/0/9/0/1500"}, Ergebnisse(17))
    End Sub

    ''' <summary>
    ''' Seeds one result row for object 12, tenant 1, for the period 2024 carried out on 1 February
    ''' 2025. The caller supplies the amount as SQL text.
    ''' </summary>
    Private Sub Ergebnis(abrArt As Integer, beNr As Integer, pos As Integer, mwst As Integer, betrag As String)
        Sql("INSERT INTO AbrErgebnisse (AbrJahr, AbrArt, AbrUnterArt, AbrObjNr, AbrHeBeNr, AbrBnBnNr, AbrPos, AbrFortlNr, AbrMwstProz, AbrErgBetrag, AbrErgSH, AbrVonDatum, AbrBisDatum, AbrDurchfDatum, AbrJournalNr) VALUES (2024, " & abrArt & ", 0, 12, " & beNr & ", 1, " & pos & ", 0, " & mwst & ", " & betrag & ", NULL, '2024-01-01 00:00:00', '2024-12-31 00:00:00', '2025-02-01 00:00:00', 0)")
    End Sub

    ' The single results are printed per unit with their VAT amount and gross sum.
    <Fact>
    Public Sub ErgebnisseDrucken_EinzelergebnisseMitMwst()
        ' Unit 1 has a net result of 60 at 10 %. The expected print line shows 6,0 VAT and 66,0
        ' gross.
        Ergebnis(15, 1, 0, 10, "60")
        ' A row of another AbrArt on unit 0. Only the last three lines of the print are compared,
        ' and this row is not among them.
        Ergebnis(14, 0, 1, 0, "-1000")
        Using frm = Öffnen(New frmBkAbrErgDruck)
            CType(frm.Controls.Find("cmbAuswahlBkArt", True)(0), ComboBox).SelectedIndex = 1
            Dim druck = Drucken(frm, "cmdStart", "ÖNORM Abr Ergebnis Einzel")
            Assert.Equal({"Tabelle Tabelle", "ObjNr;Von;Bis;Durchf;Block;Betrag;BeNr;Mwst;Netto;MwstBetrag", "00012;01.01.2024;31.12.2024;01.02.2025;0;66,0;0001;10%;60;6,0"}, druck.Skip(druck.Length - 3))
        End Using
    End Sub

    ' A unit's result goes into its prescription, sign turned, under the object's result post for its VAT rate.
    <Fact>
    Public Sub ErgebnisInVorschreibung_UnterDemPostenDesMwstSatzes()
        ' The month status date is set for the prescription run.
        Info.Monatsstatus = #12/31/2024#
        Ergebnis(15, 1, 0, 10, "60")
        ' Update 76 of the program (lanvoVan) adds the log date to the prescriptions.
        Sql("ALTER TABLE Vorschreibungen ADD COLUMN VoPoLogDatum DATE", "UPDATE AllgPostenDaten SET PoMwstProz = 10, PoVarKz = 0",
            "UPDATE BestandnehmerDaten SET BnBezugsDatum = #1/1/2000#, BnAuszugsDatum = #00:00:00#",
            "INSERT INTO AllgPostenDaten (PoNr, PoBezeichnung, PoArtKennz, PoMwstProz, PoVarKz) VALUES (40, 'BK-Ergebnis 10%', 32, 10, 0)",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum) VALUES (12, 40, '2000-01-01 00:00:00', '2099-12-31 00:00:00')")
        ' Running for the year 2024 picks up the result row seeded above.
        Using frm = Öffnen(New frmBkAbrVorschr)
            frm.Controls.Find("inpBkDurchfJahr", True)(0).Text = "2024"
            CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
        End Using
        Dim vo = mand.abfrageAusführen("SELECT VoPoNr, VoPoBetrag, VoPoMwstProzent FROM Vorschreibungen WHERE VoPoObjNr = 12 AND VoPoBeNr = 1 AND VoPoNr = 40").Rows
        ' Exactly one prescription under post 40 is created for unit 1.
        Assert.Equal(1, vo.Count)
        ' The result of 60 is stored with its sign turned, as -60.
        Assert.Equal(-60D, CDec(vo(0)("VoPoBetrag")))
    End Sub

    ' Costs of position II are shared by the key of their block (here floor area 80 : 70), rounded per unit.
    <Fact>
    Public Sub Kurzfassung_AbweichendeAufteilungNachBlockschlüssel()
        Sql("INSERT INTO AbrPosBkAbr VALUES (200, 0, 'II. Abweichende Aufteilung')", "INSERT INTO AbrPosBkAbr VALUES (200, 1, 'Lift')",
            "INSERT INTO AbrPosBkBlöcke (BkBlockPos, BkBlockText, BkBlockSchlPos, BkAntAnReserven) VALUES (2, 'Lift', 2, 0)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoBkBlockPos, KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt) VALUES (2024, '4100', 'Lift', 2, 200, 1, 99, 2, 0)",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuArt) VALUES (12, '4100', '2024-05-01 00:00:00', 4, 1, 300, 'S', '10')")
        Using frm = Öffnen(New TEST_frmKurzfassung_NEU)
            Dim druck = Drucken(frm, "DruckStarten", "ÖNORM Kurz")
            ' The lift costs of 300 are split 80 : 150 (the sum 80 + 70), so unit 1 bears 160.
            Assert.Contains("0012000101;II. Abweichende Aufteilung;;Lift;Lift;4100;-10-;-300;150;80;-160,00", druck)
            ' Unit 1's total costs are -600 - 160 = -760.
            Assert.Contains("0012000101;-760,00", druck)
        End Using
        ' Unit 1: -760 + 660 = -100. Unit 2: -400 - 140 (70 : 150 of 300) = -540.
        Assert.Equal({"12/1/0/10/-100", "12/2/0/10/-540"}, Ergebnisse(15))
    End Sub

    ' Post-billing posts (20 to 35) count as paid on account only when setting 137 says so; the box stores it.
    <Fact>
    Public Sub Kurzfassung_NachverrechnungspostenNurMitEinstellung137()
        ' Post 25 falls in the post-billing range. Unit 2 gets 10 a month from July, which is 6 ×
        ' 10 = 60 for 2024.
        Sql("INSERT INTO AllgPostenDaten (PoNr, PoBezeichnung, PoBkBlockPos) VALUES (25, 'Nachverrechnung', 0)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 2, 1, 25, 10, 10, '2024-07-01 00:00:00', '2099-12-31 00:00:00')")
        Using frm = Öffnen(New TEST_frmKurzfassung_NEU)
            ' The box is ticked before printing, so the run reads setting 137 as switched on.
            CType(frm.Controls.Find("chkNachverrPoInAkonto", True)(0), CheckBox).Checked = True
            Drucken(frm, "DruckStarten", "ÖNORM Kurz")
        End Using
        ' The box's state is written to setting 137 as "1".
        Assert.Equal("1", CStr(mand.abfrageAusführen("SELECT AllgEinstWert FROM AllgEinstellungen WHERE AllgEinstNr = 137").Rows(0)(0)))
        ' Unit 2: -400 + 60 = -340. Unit 1 has no post-billing prescription and stays at 60.
        Assert.Equal({"12/1/0/10/60", "12/2/0/10/-340"}, Ergebnisse(15))
    End Sub

    ' A second run replaces the results of the first.
    <Fact>
    Public Sub Kurzfassung_NeuerLaufErsetztErgebnisse()
        ' Both runs use the same open form.
        Using frm = Öffnen(New TEST_frmKurzfassung_NEU)
            Drucken(frm, "DruckStarten", "ÖNORM Kurz")
            ' The water booking drops to 500 between the runs.
            Sql("UPDATE ObjKanzleiBuchungen2024 SET BuBetrag = 500 WHERE BuKontoNr = '4000'")
            Drucken(frm, "DruckStarten", "ÖNORM Kurz")
        End Using
        ' Unit 1: 660 - 300 = 360. Unit 2: -200. Only these two rows remain, so the second run
        ' replaced the first run's rows rather than adding to them.
        Assert.Equal({"12/1/0/10/360", "12/2/0/10/-200"}, Ergebnisse(15))
    End Sub
End Class
