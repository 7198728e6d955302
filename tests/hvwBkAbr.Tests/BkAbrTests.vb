Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports hvwBkAbr
Imports Xunit

' Die BK-Abrechnung wie das Hauptbild sie öffnet (New, Modus setzen, FormÖffnen in einen Reiter), an einem Objekt mit zwei
' Einheiten: Wasser 1.000,00 im Jahr nach dem Schlüssel 60 : 40, Akonto 900,00 auf dem Akontokonto.
Public Class BkAbrTests
    Implements IDisposable
    ''' <summary>
    ''' The folder is created afresh for each fact, because xUnit builds a new instance per test;
    ''' all database paths and the print folder lie inside it.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' The booking year 2024 selects ObjKanzleiBuchungen2024 and the AbrJahr that the asserts
    ''' filter on. Monatsstatus 1.12.2024 equals the object's ObjHvStatusDatum.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
        .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon,
        .Monatsstatus = #12/1/2024#}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        ' Printed amounts are checked in de-AT form, e.g. "-600,00" and "-2.000,00".
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' Print previews go to ordner\Druck, and Drucken reads its result files from that same
        ' folder.
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Druck"))
        ' Object 12 gets block 1001 "Wasser" on key position 1 (key 10, "BKS"). The block is
        ' settled through account 4000 (costs, 1.000,00 S) and account 4500 (advance, 900,00 H),
        ' both at 10 % Ust, and posting 40 "BK-Nachverr." is the block's receiving posting. The
        ' year table is created with a primary key over object, account, date, voucher and number.
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt, ObjHvStatusDatum, ObjAllgAufteilSchlNr, ObjAuslSperr, ObjBuKonto1) VALUES (12, 'Hauptstraße 1', '1010', 'Wien', '2024-12-01 00:00:00', 1, 0, '2000')",
            "INSERT INTO AllgSchluesselDaten (SchlNummer, SchlKurzBezeich, SchlAnzDezimalen) VALUES (10, 'BKS', 2)",
            "INSERT INTO ObjSchlDaten (ObjSchlObjNr, ObjSchlPos, ObjSchlSchlNr, ObjSchlAbDatum, ObjSchlBisDatum) VALUES (12, 1, 10, '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO AbrPosBkBlöcke (BkBlockPos, BkBlockText, BkBlockSchlPos, BkAntAnReserven, BkBlockArt, BkBlockUebPosten) VALUES (1001, 'Wasser', 1, 0, 0, 40)",
            "INSERT INTO ObjKontenZuord (OkObjNr, OkPos, OkPosArt, OkPosAuslassen, OkKontoNr00v, OkKontoNr00s) VALUES (12, 1001, 1, 0, '5500', '5600')",
            "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoMwstProz) VALUES (40, 'BK-Nachverr.', 99)",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum, ObjPoSchlPos) VALUES (12, 40, '2000-01-01 00:00:00', '2099-12-31 00:00:00', 1)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoBkENAbrDef, KontoBkBlockPos, KontoBkEinnAusgPos, KontoAbrUstProz, KontoAbrSchlPos, KontoBkAbrVerdichtKz) VALUES (2024, '4000', 'Wasser', 1, 1001, 1, 10, 1, 0)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoBkENAbrDef, KontoBkBlockPos, KontoBkEinnAusgPos, KontoAbrUstProz, KontoAbrSchlPos, KontoBkAbrVerdichtKz) VALUES (2024, '4500', 'BK-Akonto', 1, 1001, 2, 10, 1, 0)",
            "CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
            " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
            " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long," &
            " Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuSHVorzeichen, BuArt, BuHerkunft, BuText1) VALUES (12, '4000', '2024-03-01 00:00:00', 1, 1, 1000, 'S', -1, '10', 1, 'Wasserwerk')",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuSHVorzeichen, BuArt, BuHerkunft, BuText1) VALUES (12, '4500', '2024-06-30 00:00:00', 2, 1, 900, 'H', 1, '10', 1, 'Akonto')")
        ' These two addresses are the ones the tenants below reference through AdrNr 1 and 2.
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRName3, ADRStrasse, ADRNation, ADRPLZ, ADROrt, ADRTuerNr, ADRStock, ADRStiege, ADRBlock, ADRTelefonNr, ADRMobilNr, ADRFaxNr, ADREmail, ADRHomepage, AdrAnredeSymbol, AdrEndDatum) VALUES (1, 'Maier', '', '', 'Hauptstraße 1', 'A', 1010, 'Wien', '1', '', '', '', '', '', '', '', '', 1, #12/31/2999#)",
            "INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRName3, ADRStrasse, ADRNation, ADRPLZ, ADROrt, ADRTuerNr, ADRStock, ADRStiege, ADRBlock, ADRTelefonNr, ADRMobilNr, ADRFaxNr, ADREmail, ADRHomepage, AdrAnredeSymbol, AdrEndDatum) VALUES (2, 'Huber', '', '', 'Hauptstraße 1', 'A', 1010, 'Wien', '2', '', '', '', '', '', '', '', '', 2, #12/31/2999#)")
        ' Each string is "unit, name, key share". Split keeps the leading spaces, which the SQL
        ' tolerates, and the shares 60 and 40 give the 60 : 40 split.
        For Each be In {"1, 'Maier', 60", "2, 'Huber', 40"}
            Dim t = be.Split(","c)
            ' t(0) serves as unit number, door number and address number, and t(2) goes into
            ' BeSchlBetrag for key position 1.
            Sql("INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr, BeStrasse, BeTuerNr, BePlz, BeOrt, BeTypus, BeArt, BeGueltigAbDatum) VALUES (12, " & t(0) & ", 1, 'Hauptstraße 1', '" & t(0) & "', '1010', 'Wien', 1, 1, '2000-01-01 00:00:00')",
                "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnName2, BnMwstProzent, BnBezugsDatum, BnAuszugsDatum, BnEmailVersandJN, AdrNr, BnVorschreibArtSymbol) VALUES (12, " & t(0) & ", 1, " & t(1) & ", '', 10, '2000-01-01 00:00:00', '1899-12-30 00:00:00', 0, " & t(0) & ", 1)",
                "INSERT INTO BeSchlDaten (BeSchlObjNr, BeSchlBeNr, BeSchlSchlPos, BeSchlAbDatum, BeSchlBisDatum, BeSchlBetrag) VALUES (12, " & t(0) & ", 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00', " & t(2) & ")")
        Next
    End Sub

    ''' <summary>
    ''' Disposing host also disposes every TabControl that Öffnen added; the NotifyService created
    ''' in the Info initializer is disposed here too.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    ''' <summary>
    ''' Each call adds a new TabControl to the shared host and passes the form's type name as the
    ''' tab title. The form is returned so that a call can wrap a New expression, as with
    ''' frmBkAbrErgDruck.
    ''' </summary>
    Private Function Öffnen(frm As quariRa.hvwStandardForm) As quariRa.hvwStandardForm
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.GetType().Name)
        Return frm
    End Function

    ' Drückt einen Knopf des Formulars und beantwortet den Druckdialog mit "Drucken"; gibt den Druck zurück.
    Private Function Drucken(frm As Form, knopf As String, vorlage As String) As String()
        ' Application.Idle fires whenever a message loop runs out of messages, including one
        ' started while the button runs. The handler presses "Drucken" only on a visible
        ' hvwPrintDialog and stops after the first one.
        Dim antwort As EventHandler = Sub()
                                          For Each f As Form In Application.OpenForms
                                              If TypeOf f Is quariRa.hvwPrintDialog AndAlso f.Visible Then CType(f.Controls.Find("cmdDrucken", True)(0), Button).PerformClick() : Exit For
                                          Next
                                      End Sub
        ' Application.Idle is a static event, so the handler is removed right after the click;
        ' otherwise it could answer dialogs in later steps or tests.
        AddHandler Application.Idle, antwort
        CType(frm.Controls.Find(knopf, True)(0), Button).PerformClick()
        RemoveHandler Application.Idle, antwort
        ' The output file is named after the print template, e.g. "BkAbr_Be-SjK" for the unit
        ' settlement and "BkAbr_Obj-SjK" for the object settlement; reading throws if no print
        ' happened.
        Return File.ReadAllLines(Path.Combine(ordner, "Druck", vorlage & ".txt"))
    End Function

    ''' <summary>
    ''' Each column is converted to Decimal, written with "0.##" in invariant culture and joined by
    ''' "/": object, unit, block, Ust rate and result, e.g. "12/1/1001/10/-60". Rows are ordered by
    ''' unit, then block.
    ''' </summary>
    Private Function Ergebnisse(abrArt As Integer) As String()
        Return mand.abfrageAusführen("SELECT AbrObjNr, AbrHeBeNr, AbrPos, AbrMwstProz, AbrErgBetrag FROM AbrErgebnisse WHERE AbrJahr = 2024 AND AbrArt = " & abrArt & " ORDER BY AbrHeBeNr, AbrPos").Rows.Cast(Of DataRow) _
            .Select(Function(r) String.Join("/", r.ItemArray.Select(Function(o) CDec(o).ToString("0.##", CultureInfo.InvariantCulture)))).ToArray()
    End Function

    ''' <summary>
    ''' eigentümer switches to the owner settlement, and objekt switches to one result per object
    ''' instead of per unit. Both flags and druckSupportsBriefkopf are set before FormÖffnen.
    ''' </summary>
    Private Function Bk(eigentümer As Boolean, objekt As Boolean) As frmBkAbr
        Dim frm As New frmBkAbr With {.EigentümerAbr = eigentümer, .ObjektAbr = objekt}
        frm.druckSupportsBriefkopf = True
        Öffnen(frm)
        Return frm
    End Function

    ''' <summary>
    ''' Decimal values, such as currency columns, use "0.##" invariant, so 66,00 becomes "66"; any
    ''' other value uses ToString under the de-AT culture.
    ''' </summary>
    Private Function Zeilen(sql As String) As String()
        Return mand.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("/", r.ItemArray.Select(Function(o) If(TypeOf o Is Decimal, CDec(o).ToString("0.##", CultureInfo.InvariantCulture), o.ToString)))).ToArray()
    End Function

    ''' <summary>
    ''' The VALUES list is positional, so it follows the column order of AbrErgebnisse. art, beNr,
    ''' pos, mwst and betrag fill kind, unit, block, Ust rate and amount. betrag is spliced into the
    ''' SQL as text. journal 0 marks a result that ErgebnisseBuchen still books; a nonzero one stays
    ''' as it is.
    ''' </summary>
    Private Sub Ergebnis(art As Integer, beNr As Integer, pos As Integer, mwst As Integer, betrag As String, Optional journal As Integer = 0)
        Sql("INSERT INTO AbrErgebnisse VALUES (2024, " & art & ", 1, 12, " & beNr & ", 0, " & pos & ", 0, " & mwst & ", " & betrag & ", 'S', '2024-01-01 00:00:00', '2024-12-31 00:00:00', '2025-02-01 00:00:00', " & journal & ", 0, NULL)")
    End Sub

    ' Die Eigentümer rechnen die WEG-Konten ab: ein Instandhaltungsblock mit 2.000,00 Kosten nach demselben Schlüssel.
    Private Sub EigentümerKonten()
        ' Block 2001 "Instandhaltung" gets account 4800 at 20 % Ust with 2.000,00 S costs and no
        ' advance. Its KontoBkENAbrDef is 2, whereas 4000 and 4500 carry 1.
        Sql("INSERT INTO AbrPosBkBlöcke (BkBlockPos, BkBlockText, BkBlockSchlPos, BkAntAnReserven, BkBlockArt, BkBlockUebPosten) VALUES (2001, 'Instandhaltung', 1, 1, 1, 0)",
            "INSERT INTO ObjKontenZuord (OkObjNr, OkPos, OkPosArt, OkPosAuslassen, OkKontoNr00v, OkKontoNr00s) VALUES (12, 2001, 2, 0, '5510', '5610')",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoBkENAbrDef, KontoBkBlockPos, KontoBkEinnAusgPos, KontoAbrUstProz, KontoAbrSchlPos, KontoBkAbrVerdichtKz) VALUES (2024, '4800', 'Reparaturen', 2, 2001, 1, 20, 1, 0)",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuSHVorzeichen, BuArt, BuHerkunft, BuText1) VALUES (12, '4800', '2024-05-02 00:00:00', 3, 1, 2000, 'S', -1, '10', 1, 'Dach')")
    End Sub

    ' Jede Einheit trägt ihren Schlüsselanteil an Kosten und Akonto; das Ergebnis wird je Block und Ust-Satz gespeichert
    ' und, mit umgedrehtem Vorzeichen, als neue Vorschreibung des Empfängerpostens verständigt.
    <Fact>
    Public Sub Einzelabrechnung_Mieter_ErgebnisJeEinheit()
        ' Bk(False, False) runs the tenant settlement per unit.
        Using frm = Bk(False, False)
            Dim druck = Drucken(frm, "cmdStart", "BkAbr_Be-SjK")
            Assert.Contains("00012;1001;Wasser;4000;Wasser; 10;-1000;1;;;;0;Adresse", druck)
            Assert.Contains("PewPew;;0001;01;100,00;BKS;60,00;-600,00;000120001;Maier;;0;False; 10;False", druck)
            ' The print line flips the sign: −60 becomes 60 on "BK-Nachverr.", plus 10 % = 6,00,
            ' which gives 66,00 gross.
            Assert.Contains(druck, Function(z) z.StartsWith("1;000120001;BK-Nachverr.;60;10;6,00;66,00;BKS;60,00;"))
        End Using
        ' Unit 1 bears 60 % of 1.000,00 costs (600) and 60 % of the 900,00 advance (540), so 540 −
        ' 600 = −60. Unit 2 has 360 − 400 = −40.
        Assert.Equal({"12/1/1001/10/-60", "12/2/1001/10/-40"}, Ergebnisse(10))
    End Sub

    ' Die Objektabrechnung speichert je Block den Stand am Ende des Zeitraums.
    <Fact>
    Public Sub Objektabrechnung_Mieter_ErgebnisJeBlock()
        Using frm = Bk(False, True)
            Dim druck = Drucken(frm, "cmdStart", "BkAbr_Obj-SjK")
            Assert.Contains("00012;1001;Wasser;4500;BK-Akonto;10;900;2;;;;0;;0;False;;False", druck)
        End Using
        ' The object run gives 900 advance − 1.000 costs = −100 for block 1001, stored as kind 9
        ' with unit 0 and Ust 0.
        Assert.Equal({"12/0/1001/0/-100"}, Ergebnisse(9))
    End Sub

    ' Eigentümer rechnen nur ihre (WEG-)Konten ab, Mieterkonten bleiben draußen.
    <Fact>
    Public Sub Objektabrechnung_Eigentümer_NurWegKonten()
        ' The owner accounts must exist before Bk opens the form and the run starts.
        EigentümerKonten()
        Using frm = Bk(True, True)
            Drucken(frm, "cmdStart", "BkAbr_Obj-SjK")
        End Using
        ' Only block 2001 with −2.000 is left; the tenant block 1001 and its accounts 4000 and
        ' 4500 stay out.
        Assert.Equal({"12/0/2001/0/-2000"}, Ergebnisse(9))
    End Sub

    ' Mit Ust-Automatik (Einstellung 133) bekommen Eigentümer zur Instandhaltung die Ust auf ihren Anteil ausgewiesen.
    <Fact>
    Public Sub Einzelabrechnung_Eigentümer_UstDerInstandhaltung()
        EigentümerKonten()
        ' Setting 133 is set to "1" before the run to switch on the Ust automatic.
        Sql("INSERT INTO AllgEinstellungen VALUES (133, '1', 'UstAutomatik')")
        Using frm = Bk(True, False)
            Dim druck = Drucken(frm, "cmdStart", "BkAbr_Be-SjK")
            ' The Ust line is 20 % of −2.000,00 = −400, and unit 1's 60 % share of it is −240,00.
            Assert.Contains("00012;2001;Instandhaltung;;Ust 20 % von -2.000,00;20;-400;1;;;;1;;;0001;01;;;;-240,00;000120001;;;0;True;20;True", druck)
            Assert.Contains("000120001;;Instandhaltung;-2000;20;-400;60,00;-1200,00;;;00012 0001 01 12/24;1", druck)
        End Using
        ' The results carry the 20 % rate: 60 % and 40 % of −2.000 give −1.200 and −800.
        Assert.Equal({"12/1/2001/20/-1200", "12/2/2001/20/-800"}, Ergebnisse(10))
    End Sub

    ' Akonto aus der Vorschreibung: je Einheit die vorgeschriebenen BK-Akontoposten ihres Blocks in den Monaten des
    ' Zeitraums, Quartalsposten nur in ihren Monaten; das Akontokonto der Buchhaltung bleibt dann draußen.
    <Fact>
    Public Sub Einzelabrechnung_AkontoAusVorschreibung()
        ' Setting 130 takes the advance from the charges. Unit 1 has monthly posting 5 at 50,00
        ' from 2023; unit 2 has quarterly posting 6 (PoVarKz 16) at 90,00 from April 2024, both in
        ' block 1001.
        Sql("INSERT INTO AllgEinstellungen VALUES (130, '1', 'Akonto aus Vorschreibung')",
            "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoArtKennz, PoMwstProz, PoVarKz, PoBkBlockPos) VALUES (5, 'BK-Akonto', 11, 10, 0, 1001)",
            "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoArtKennz, PoMwstProz, PoVarKz, PoBkBlockPos) VALUES (6, 'BK-Akonto Quartal', 11, 10, 16, 1001)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 1, 1, 5, 50, 10, '2023-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 2, 1, 6, 90, 10, '2024-04-01 00:00:00', '2099-12-31 00:00:00')")
        Using frm = Bk(False, False)
            Drucken(frm, "cmdStart", "BkAbr_Be-SjK")
        End Using
        ' Unit 1: 12 × 50 = 600 advance − 600 costs = 0. Unit 2: 3 × 90 = 270 − 400 = −130, so the
        ' quarterly posting counts three times between April and December. The 900,00 on account
        ' 4500 is not added.
        Assert.Equal({"12/1/1001/10/0", "12/2/1001/10/-130"}, Ergebnisse(10))
    End Sub

    ' Ein zweiter Lauf ersetzt die Ergebnisse des ersten.
    <Fact>
    Public Sub Objektabrechnung_NeuerLaufErsetztErgebnisse()
        Using frm = Bk(False, True)
            Drucken(frm, "cmdStart", "BkAbr_Obj-SjK")
            ' Between the runs the costs rise to 1.200, and the form stays open for the second
            ' run.
            Sql("UPDATE ObjKanzleiBuchungen2024 SET BuBetrag = 1200 WHERE BuKontoNr = '4000'")
            Drucken(frm, "cmdStart", "BkAbr_Obj-SjK")
        End Using
        ' A single row 900 − 1.200 = −300 remains, so the first run's −100 was replaced rather
        ' than kept beside the new result.
        Assert.Equal({"12/0/1001/0/-300"}, Ergebnisse(9))
    End Sub

    ' Ein im Objekt ausgelassener Block wird nicht abgerechnet.
    <Fact>
    Public Sub Einzelabrechnung_AusgelassenerBlock()
        ' OkPosAuslassen = 1 excludes block 1001 for object 12, the only block it has.
        Sql("UPDATE ObjKontenZuord SET OkPosAuslassen = 1")
        Using frm = Bk(False, False)
            CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
        End Using
        Assert.Empty(Ergebnisse(10))
    End Sub

    ' Der Menüpunkt "Optionen" öffnet die Einstellungen; was dort gespeichert wird, gilt für den nächsten Lauf.
    <Fact>
    Public Sub Optionen_UstAutomatikGespeichert()
        Using frm = Bk(True, False)
            ' Waits for the visible options dialog, picks index 1 in cmbEAbrUstAutomJN and
            ' confirms with OK. On idle ticks before the dialog exists it returns early.
            Dim antwort As EventHandler = Sub()
                                              Dim opt = Application.OpenForms.OfType(Of frmOptionen).FirstOrDefault(Function(f) f.Visible)
                                              If opt Is Nothing Then Return
                                              CType(opt.Controls.Find("cmbEAbrUstAutomJN", True)(0), ComboBox).SelectedIndex = 1
                                              CType(opt.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                                          End Sub
            AddHandler Application.Idle, antwort
            Menü(frm, "mnuOptionen")
            RemoveHandler Application.Idle, antwort
        End Using
        ' Index 1 is stored as "1" in setting 133, the same setting that the Ust test inserts
        ' directly.
        Assert.Equal({"1"}, Zeilen("SELECT AllgEinstWert FROM AllgEinstellungen WHERE AllgEinstNr = 133"))
    End Sub

    ' Die Bildanzeige zeigt je Aufruf die Ergebnisse ihrer Abrechnungsart: BK-Einzel-, BK-Objekt- oder ÖNORM-Ergebnisse, in ihren Spalten.
    <Fact>
    Public Sub ErgebnisBildanzeige_JeAbrechnungsart()
        ' These are rows of three kinds: kind 10 for two units, kind 9 for the object and kind 15
        ' for one ÖNORM result.
        Ergebnis(10, 1, 1001, 10, "-60")
        Ergebnis(10, 2, 1001, 10, "-40")
        Ergebnis(9, 0, 1001, 0, "-100")
        Ergebnis(15, 1, 0, 10, "25")
        ' Each case gives the kind passed to init, the expected row count and the first row's
        ' balance. keine shows the two kind-10 rows (−60 first), BkKurzVerw the kind-9 row (−100),
        ' and ÖNORM the kind-15 row (25).
        For Each fall In {(AbrArt.keine, "2", -60D), (AbrArt.BkKurzVerw, "1", -100D), (AbrArt.ÖNORM, "1", 25D)}
            Using frm As New frmBkAbrEinzelBildanzeige
                ' init runs before Öffnen, so the kind is set before the form is opened.
                frm.init(fall.Item1)
                Öffnen(frm)
                frm.Controls.Find("inpBuchJahr", True)(0).Text = "2024"
                CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
                Assert.Equal(fall.Item2, frm.Controls.Find("lblAnz", True)(0).Text)
                Assert.Equal(fall.Item3, CDec(CType(frm.Controls.Find("gridErgebnisse", True)(0), DataGridView).Rows(0).Cells("colSaldo").Value))
            End Using
        Next
    End Sub

    ' "Jahreszeile hinzufügen" legt eine leere Ergebniszeile der angezeigten Art an, "löschen" entfernt die gewählte.
    <Fact>
    Public Sub ErgebnisBildanzeige_JahreszeileHinzufügenUndLöschen()
        Ergebnis(10, 1, 1001, 10, "-60")
        Using frm As New frmBkAbrEinzelBildanzeige
            frm.init(AbrArt.keine)
            Öffnen(frm)
            frm.Controls.Find("inpBuchJahr", True)(0).Text = "2024"
            CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
            ' Fills year 2023, object 12 and unit 2 into the new-row dialog and confirms with the
            ' toolbar button tsAuswahlOk.
            Dim antwort As EventHandler = Sub()
                                              Dim neu = Application.OpenForms.OfType(Of frmNeueJahreszeile).FirstOrDefault(Function(f) f.Visible)
                                              If neu Is Nothing Then Return
                                              For Each feld In {"inpAbrJahr=2023", "inpObjNr=12", "inpBeHeNr=2"}
                                                  neu.Controls.Find(feld.Split("="c)(0), True)(0).Text = feld.Split("="c)(1)
                                              Next
                                              CType(neu.Controls.Find("toolStripButtons", True)(0), ToolStrip).Items("tsAuswahlOk").PerformClick()
                                          End Sub
            AddHandler Application.Idle, antwort
            Menü(frm, "mnuAdd")
            RemoveHandler Application.Idle, antwort
            ' The new row takes kind 10 while keine is displayed, and its amount is 0.
            Assert.Equal({"2023/10/12/2/0"}, Zeilen("SELECT AbrJahr, AbrArt, AbrObjNr, AbrHeBeNr, AbrErgBetrag FROM AbrErgebnisse WHERE AbrJahr = 2023"))
            ' mnuDel removes the selected grid row, which is the displayed 2024 row; the asserts
            ' after closing show the 2023 row kept and 2024 empty.
            Menü(frm, "mnuDel")
        End Using
        Assert.Equal({"2023/10/12/2/0"}, Zeilen("SELECT AbrJahr, AbrArt, AbrObjNr, AbrHeBeNr, AbrErgBetrag FROM AbrErgebnisse WHERE AbrJahr = 2023"))
        Assert.Empty(Zeilen("SELECT * FROM AbrErgebnisse WHERE AbrJahr = 2024"))
    End Sub

    ' Ein Klick auf einen Menüpunkt, wie ihn die Menüleiste meldet (Mono meldet PerformClick nicht als ItemClicked).
    Private Sub Menü(frm As quariRa.hvwStandardForm, name As String)
        GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.MenuBar, {New ToolStripItemClickedEventArgs(frm.MenuBar.Items(name))})
    End Sub

    ' Die nicht verbuchten Einzelergebnisse gehen mit ihrer Umsatzsteuer in ein Journal: brutto auf das Bestandnehmerkonto und im
    ' Objekt auf das Bestandnehmer-Sammelkonto gegen das Verrechnungskonto des Blocks (netto) und dessen USt-Konto; verbuchte
    ' Ergebnisse bleiben, wie sie sind.
    <Fact>
    Public Sub ErgebnisseBuchen_AufBestandnehmerUndSammelkonto()
        ' Unit 1 is unbooked (journal 0), while unit 2 already has journal 7 and must be skipped.
        Ergebnis(10, 1, 1001, 10, "-60")
        Ergebnis(10, 2, 1001, 10, "-40", 7)
        ' Block account 5500, the OkKontoNr00v of block 1001, gets 10 % Ust with Ust account 3510.
        Sql("INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoUstProz, KontoUstKtoNr) VALUES (2024, '5500', 'BK-Verrechnung', 10, '3510')")
        Using frm As New frmBkAbrBuchen
            Öffnen(frm)
            frm.Controls.Find("inpBuchDatum", True)(0).Text = "31.12.2024"
            CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
        End Using
        ' Unit 1's −60 net is flipped to a 60 debit; with 10 % added, 66 gross goes onto the
        ' tenant account against 5500 in new journal 1.
        Assert.Equal({"12/1/1/66/S/5500/1/50"}, Zeilen("SELECT BbObjNr, BbBeNr, BbBnNr, BbBetrag, BbSH, BbGegKontoNr, BbJournalNr, BbHerkunft FROM BestandnehmerBuchungen"))
        ' On the object side, 66 S goes on 2000 (ObjBuKonto1) against 5500, 60 H net on 5500
        ' against 2000, and 6 H Ust on 3510; debits of 66 equal credits of 60 + 6.
        Assert.Equal({"2000/66/S/5500/1", "3510/6/H/5500/61", "5500/60/H/2000/1"}, Zeilen("SELECT BuKontoNr, BuBetrag, BuSH, BuGegKontoNr, BuArt FROM ObjKanzleiBuchungen2024 WHERE BuJournalNr = 1 ORDER BY BuKontoNr"))
        ' Unit 1 now carries journal 1, and unit 2 keeps its 7.
        Assert.Equal({"1/1", "2/7"}, Zeilen("SELECT AbrHeBeNr, AbrJournalNr FROM AbrErgebnisse ORDER BY AbrHeBeNr"))
        Assert.Equal({"1/50"}, Zeilen("SELECT BhJournalNr, BhJournalArt FROM BhJahresDaten WHERE BhJahr = 2024"))
    End Sub

    ' Ohne Verrechnungskonto des Blocks wird nichts gebucht.
    <Fact>
    Public Sub ErgebnisseBuchen_OhneVerrechnungskontoKeinJournal()
        Ergebnis(10, 1, 1001, 10, "-60")
        ' An empty OkKontoNr00v leaves block 1001 without an account to post against.
        Sql("UPDATE ObjKontenZuord SET OkKontoNr00v = ''")
        Using frm As New frmBkAbrBuchen
            Öffnen(frm)
            frm.Controls.Find("inpBuchDatum", True)(0).Text = "31.12.2024"
            CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
        End Using
        Assert.Empty(Zeilen("SELECT * FROM BhJahresDaten"))
        ' No journal is recorded, and the result keeps journal 0, so it stays open for a later
        ' run.
        Assert.Equal({"0"}, Zeilen("SELECT AbrJournalNr FROM AbrErgebnisse"))
    End Sub

    ' Ein Ergebnis geht mit umgedrehtem Vorzeichen in die Vorschreibung der Einheit, unter dem Ergebnisposten seines Ust-Satzes;
    ' das eines zweiten Objekts auf dessen eigenen Ergebnisposten, nicht auf den des ersten.
    <Fact>
    Public Sub ErgebnisInVorschreibung_UnterDemPostenDesMwstSatzes()
        Ergebnis(10, 1, 1001, 10, "-60")
        ' Posting 41 is assigned to object 12 and posting 42 to object 13, both at 10 %. Object 13
        ' is added with its own unit, tenant and a −30 result.
        Sql("INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoArtKennz, PoMwstProz, PoVarKz) VALUES (41, 'BK-Ergebnis 10%', 32, 10, 0)",
            "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoArtKennz, PoMwstProz, PoVarKz) VALUES (42, 'BK-Ergebnis 10% B', 32, 10, 0)",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum) VALUES (12, 41, '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum) VALUES (13, 42, '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt, ObjHvStatusDatum, ObjAllgAufteilSchlNr, ObjAuslSperr, ObjBuKonto1) VALUES (13, 'Nebengasse 2', '1010', 'Wien', '2024-12-01 00:00:00', 1, 0, '2000')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr, BeStrasse, BeTuerNr, BePlz, BeOrt, BeTypus, BeArt, BeGueltigAbDatum) VALUES (13, 1, 1, 'Nebengasse 2', '1', '1010', 'Wien', 1, 1, '2000-01-01 00:00:00')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnName2, BnMwstProzent, BnBezugsDatum, BnAuszugsDatum, BnEmailVersandJN, AdrNr, BnVorschreibArtSymbol) VALUES (13, 1, 1, 'Berger', '', 10, '2000-01-01 00:00:00', '1899-12-30 00:00:00', 0, 1, 1)",
            "INSERT INTO AbrErgebnisse VALUES (2024, 10, 1, 13, 1, 0, 1001, 0, 10, -30, 'S', '2024-01-01 00:00:00', '2024-12-31 00:00:00', '2025-02-01 00:00:00', 0, 0, NULL)")
        Using frm As New frmBkAbrVorschr
            Öffnen(frm)
            frm.Controls.Find("inpBkDurchfJahr", True)(0).Text = "2024"
            CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
        End Using
        ' −60 becomes +60 under posting 41 with 10 %, and object 13's −30 becomes 30 under posting
        ' 42, its own posting.
        Assert.Equal({"41/60/10"}, Zeilen("SELECT VoPoNr, VoPoBetrag, VoPoMwstProzent FROM Vorschreibungen WHERE VoPoObjNr = 12 AND VoPoBeNr = 1"))
        Assert.Equal({"42/30"}, Zeilen("SELECT VoPoNr, VoPoBetrag FROM Vorschreibungen WHERE VoPoObjNr = 13"))
    End Sub

    ' Die Ergebnisse der Einheiten werden je Objekt mit Ust und Bruttobetrag gedruckt.
    <Fact>
    Public Sub AbrechnungsergebnisseDrucken_EinzelergebnisseMitMwst()
        Ergebnis(10, 1, 1001, 10, "-60")
        ' Öffnen returns the form, so it can be wrapped in Using directly.
        Using frm = Öffnen(New frmBkAbrErgDruck)
            Dim druck = Drucken(frm, "cmdStart", "BkAbr Ergebnis Einzel")
            ' The line starts with the object, the period start and end and the third date that
            ' the Ergebnis helper stores, followed by the block.
            Assert.Contains(druck, Function(z) z.StartsWith("00012;01.01.2024;31.12.2024;01.02.2025;1001;"))
        End Using
    End Sub
End Class
