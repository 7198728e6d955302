Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwKontenDruck
Imports hvwDBCon
Imports quariRa
Imports Xunit

' The account statements of the main window's print tree, opened as the main window does (New, mode, FormÖffnen into a
' tab) and printed through their start button and the print dialog, on a data folder made from the schema.
Public Class KontenDruckTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001,
                                                           .Buchungsjahr = 2024, .Monatsstatus = #3/1/2024#, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.AllgError.autoMail = True
        ' Shared setup: object 12, address 7, and unit 12/1 with current tenant 2 (reminder level
        ' 1) and current sub-tenant 1. Header rows show address 7 and the key "0012 0001 02".
        Sql("UPDATE AllgMandDaten SET MandName = 'Hausverwaltung Berger', MandDVR = 0, MandNation = '', MandPlz = 1010, MandOrt = 'Wien'",
            "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjAnschrift, ObjPlz, ObjOrt) VALUES (12, 'Haus', 'Hauptstraße 1', '1010', 'Wien')",
            "INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRStrasse, ADRPLZ, ADROrt) VALUES (7, 'Maier', 'Anna', 'Gasse 3', 1020, 'Wien')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr, BeAktuellSubBnNr, BeArt) VALUES (12, 1, 2, 1, 0)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr, BnMahnstufe) VALUES (12, 1, 2, 'Maier', 7, 1)")
        ' Gedruckt reads <template>.txt from this folder, so the print output is expected here.
        Info.ListLabel.Core.LlPreviewSetTempPath(ordner)
    End Sub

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
    ''' schlüssel is the three key numbers "object, unit, tenant" in column order, and the third
    ''' column is BbBnNr or SubBbSubBnNr. Beleg 5, Journal 9 and Nr 1 are fixed, which is why the
    ''' statements show "5;9".
    ''' </summary>
    Private Sub Buchung(tabelle As String, schlüssel As String, datum As String, sh As String, betrag As Decimal, text As String, Optional korrKz As String = "")
        Dim p = If(tabelle = "BestandnehmerBuchungen", "Bb", "SubBb")
        ' betrag uses the invariant culture because under de-AT 450.5 would be written "450,5" and
        ' break the VALUES list. text and korrKz go between single quotes as given, so they must
        ' not contain one.
        Sql("INSERT INTO " & tabelle & " (" & p & "ObjNr, " & p & "BeNr, " & If(p = "Bb", "BbBnNr", "SubBbSubBnNr") & ", " & p & "Datum, " & p & "BelegNr, " & p & "JournalNr, " & p & "Nr, " & p & "Betrag, " & p & "SH, " & p & "Text1, " & p & "KorrKz) VALUES (" &
            schlüssel & ", '" & datum & " 00:00:00', 5, 9, 1, " & betrag.ToString(CultureInfo.InvariantCulture) & ", '" & sh & "', '" & text & "', '" & korrKz & "')")
    End Sub

    Private Sub Öffnen(frm As hvwStandardForm)
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.GetType().Name)
    End Sub

    ' Presses the form's button; the print dialog it shows is answered with "Drucken" once it is on screen.
    Private Sub Drucken(frm As Form, Optional knopf As String = "DruckStarten")
        ' Declared as Nothing first so that the lambda can refer to itself when it unsubscribes.
        Dim antworten As EventHandler = Nothing
        antworten = Sub()
                        Dim dlg = Application.OpenForms.OfType(Of hvwPrintDialog).FirstOrDefault(Function(f) f.Visible)
                        ' Idle can fire before the dialog exists, so until one is visible the
                        ' handler does nothing.
                        If dlg Is Nothing Then Return
                        ' Unsubscribing before the click means only the first print dialog is
                        ' answered.
                        RemoveHandler Application.Idle, antworten
                        CType(dlg.Controls.Find("cmdDrucken", True)(0), Button).PerformClick()
                    End Sub
        AddHandler Application.Idle, antworten
        CType(frm.Controls.Find(knopf, True)(0), Button).PerformClick()
        ' Covers the case where no dialog appeared; removing a handler that is not attached does
        ' nothing.
        RemoveHandler Application.Idle, antworten
    End Sub

    Private Function Gedruckt(vorlage As String) As String()
        Return File.ReadAllLines(Path.Combine(ordner, vorlage & ".txt"))
    End Function

    Private Sub Feld(frm As Form, name As String, wert As String)
        ' Sets Text on the first control of that name at any depth. An unknown name throws,
        ' because Find then returns an empty array.
        frm.Controls.Find(name, True)(0).Text = wert
    End Sub

    Private Sub Ankreuzen(frm As Form, name As String)
        Dim c = frm.Controls.Find(name, True)(0)
        ' Anything other than a RadioButton is cast to CheckBox, so any other control type throws.
        If TypeOf c Is RadioButton Then CType(c, RadioButton).Checked = True Else CType(c, CheckBox).Checked = True
    End Sub

    ' Bookings before the start date make the carried-forward balance; the header holds the tenant and the totals.
    <Fact>
    Public Sub BestandnehmerKontoauszug_MitSaldovortrag()
        ' This 300 S lies before the period and becomes the carried-forward row: 0 - 300 = -300.
        Buchung("BestandnehmerBuchungen", "12, 1, 2", "2023-12-01", "S", 300, "Vorschreibung 12/2023")
        Buchung("BestandnehmerBuchungen", "12, 1, 2", "2024-01-01", "S", 500, "Vorschreibung 01/2024")
        Buchung("BestandnehmerBuchungen", "12, 1, 2", "2024-01-05", "H", 450, "Zahlung")
        Using frm As New frmBnKonten With {.Art = frmBnKonten.AufrufArt.Bestandnehmer}
            Öffnen(frm)
            Feld(frm, "inpDatumAb", "01.01.2024")
            Feld(frm, "inpDatumBis", "31.03.2024")
            Drucken(frm)
        End Using
        Dim zeilen = Gedruckt("Kontoauszug BN")
        ' Header totals: the 800 debit is the carried-forward 300 plus 500, and the 450 credit is
        ' the payment.
        Assert.Contains("0;Wohnung;;Maier" & vbCrLf & "Anna;Gasse 3;Gasse 3, 1020 Wien;1020  Wien;0012 0001 02;;;;;800;450;;", String.Join(vbCrLf, zeilen))
        Assert.Contains("0;;;;Saldovortrag;300,00;0,00;-300,00;1", zeilen)
        ' The running balance after the payment is -300 - 500 + 450 = -350.
        Assert.Contains("0;05.01.24;5;9;Zahlung;;450,00;-350,00;", zeilen)
    End Sub

    ' As a reminder only tenants in arrears are printed; their level goes up by one and is stored with date and balance.
    <Fact>
    Public Sub Mahnung_ErhöhtDieMahnstufeNurBeiRückstand()
        ' Adds a second unit, 12/2, whose tenant 1 pays in full (400 S, 400 H) and starts at level
        ' 0.
        Sql("INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr, BeArt) VALUES (12, 2, 1, 0)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr, BnMahnstufe) VALUES (12, 2, 1, 'Bezahlt', 7, 0)")
        Buchung("BestandnehmerBuchungen", "12, 1, 2", "2024-01-01", "S", 500, "Vorschreibung")
        Buchung("BestandnehmerBuchungen", "12, 1, 2", "2024-01-05", "H", 200, "Zahlung")
        Buchung("BestandnehmerBuchungen", "12, 2, 1", "2024-01-01", "S", 400, "Vorschreibung")
        Buchung("BestandnehmerBuchungen", "12, 2, 1", "2024-01-03", "H", 400, "Zahlung")
        Using frm As New frmBnKonten With {.Art = frmBnKonten.AufrufArt.Bestandnehmer}
            Öffnen(frm)
            Feld(frm, "inpDatumAb", "01.01.2024")
            Feld(frm, "inpDatumBis", "31.03.2024")
            ' inpDatumListe is the date stored as BnLetztesMahnDatum.
            Feld(frm, "inpDatumListe", "10.04.2024")
            Ankreuzen(frm, "chkAlsMahnung")
            Drucken(frm)
        End Using
        ' Header rows contain the account key, which starts with ";0012 000". Only the tenant in
        ' arrears must have one.
        Dim kopf = Gedruckt("Kontoauszug BN").Where(Function(z) z.Contains(";0012 000")).ToList()
        Assert.Single(kopf)
        ' Tenant 12/1/2 owes 500 - 200 = 300 and goes from level 1 to 2, hence "2.Mahnung".
        Assert.Contains(";0012 0001 02;;;;2.Mahnung;", kopf(0))
        Dim bn = mand.abfrageAusführen("SELECT BnBeNr, BnMahnstufe, BnLetztesMahnDatum, BnLetzterMahnSaldo FROM BestandnehmerDaten ORDER BY BnBeNr")
        ' The stored balance of the tenant in arrears is -300, and the tenant who paid stays at
        ' level 0.
        Assert.Equal({2, 0}, bn.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("BnMahnstufe"))))
        Assert.Equal(#4/10/2024#, CDate(bn.Rows(0)("BnLetztesMahnDatum")))
        Assert.Equal(-300D, CDec(bn.Rows(0)("BnLetzterMahnSaldo")))
    End Sub

    ' Sub-tenants' statements come from their own bookings; "nur aktuelle" leaves out a former sub-tenant of the unit.
    <Fact>
    Public Sub SubBestandnehmerKontoauszug_NurAktuelle()
        ' The constructor names sub-tenant 1 as current for unit 12/1. Sub-tenant 2 is the former
        ' one, whose 99 must not appear with rdAktuelle.
        Sql("INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnName, SubAdrNr) VALUES (12, 1, 1, 'Maier', 7)",
            "INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnName, SubAdrNr) VALUES (12, 1, 2, 'Früher', 7)")
        Buchung("SubBestandnehmerBuchungen", "12, 1, 1", "2024-02-01", "S", 120, "Untermiete")
        Buchung("SubBestandnehmerBuchungen", "12, 1, 2", "2024-02-01", "S", 99, "Untermiete alt")
        Using frm As New frmBnKonten With {.Art = frmBnKonten.AufrufArt.SubBestandnehmer}
            Öffnen(frm)
            Feld(frm, "inpDatumAb", "01.01.2024")
            Feld(frm, "inpDatumBis", "31.03.2024")
            Ankreuzen(frm, "rdAktuelle")
            Drucken(frm)
        End Using
        Dim zeilen = Gedruckt("Kontoauszug BN")
        ' 120 S with no earlier booking gives a running balance of -120.
        Assert.Contains("0;01.02.24;5;9;Untermiete;120,00;;-120,00;", zeilen)
        Assert.DoesNotContain(zeilen, Function(z) z.Contains("Untermiete alt"))
    End Sub

    ' A sub-tenant whose bookings all lie before the period still gets the carried-forward row, and the header totals
    ' include it.
    <Fact>
    Public Sub SubBestandnehmerKontoauszug_NurSaldovortrag()
        Sql("INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnName, SubAdrNr) VALUES (12, 1, 1, 'Maier', 7)")
        ' The only booking lies before 01.01.2024, so the period itself has no rows.
        Buchung("SubBestandnehmerBuchungen", "12, 1, 1", "2023-12-01", "S", 120, "Untermiete")
        Using frm As New frmBnKonten With {.Art = frmBnKonten.AufrufArt.SubBestandnehmer}
            Öffnen(frm)
            Feld(frm, "inpDatumAb", "01.01.2024")
            Feld(frm, "inpDatumBis", "31.03.2024")
            Drucken(frm)
        End Using
        Dim zeilen = Gedruckt("Kontoauszug BN")
        Assert.Contains("0;;;;Saldovortrag;120,00;0,00;-120,00;1", zeilen)
        ' The header totals of 120 debit and 0 credit come from the carried-forward amount alone.
        Assert.Contains(";0012 0001 01;;;;;120;0;;", String.Join(vbCrLf, zeilen))
    End Sub

    ' A creditor's statement lists his bookings of every object; earlier ones make the carried-forward balance.
    <Fact>
    Public Sub KreditorenKontoauszug_MitSaldovortrag()
        ' Number 77 is entered once with AdArtCode 2 and once with AdArtCode 1, both on address 7.
        ' Its bookings are 100 H in 2023, then 240 H on object 12 and 100 S on object 13 in 2024.
        Sql("INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr, AdName) VALUES (77, 2, 7, 'Installateur')",
            "INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr, AdName) VALUES (77, 1, 7, 'Debitor mit gleicher Nummer')",
            "INSERT INTO KreditorenBuchungen (KbObjNr, KbKontoNr, KbDatum, KbBelegNr, KbNr, KbBetrag, KbSH, KbText1, KbJournalNr) VALUES (12, 77, '2023-11-02 00:00:00', 1, 1, 100, 'H', 'Rechnung', 3)",
            "INSERT INTO KreditorenBuchungen (KbObjNr, KbKontoNr, KbDatum, KbBelegNr, KbNr, KbBetrag, KbSH, KbText1, KbJournalNr) VALUES (12, 77, '2024-02-02 00:00:00', 2, 1, 240, 'H', 'Rechnung', 4)",
            "INSERT INTO KreditorenBuchungen (KbObjNr, KbKontoNr, KbDatum, KbBelegNr, KbNr, KbBetrag, KbSH, KbText1, KbJournalNr) VALUES (13, 77, '2024-02-20 00:00:00', 3, 1, 100, 'S', 'Zahlung', 5)")
        Using frm As New frmKreditoren
            Öffnen(frm)
            Feld(frm, "inpDatumAb", "01.01.2024")
            Drucken(frm)
        End Using
        Dim zeilen = Gedruckt("Kontoauszug Kreditor")
        ' The carried-forward balance is -100, then -100 - 240 = -340 and -340 + 100 = -240.
        ' Booking rows of both objects start with "0;0" followed by the object number.
        Assert.Equal({"0;;;;;Saldovortrag;0,00;100,00;-100,00", "0;0012;02.02.24;2;4;Rechnung;;240,00;-340,00", "0;0013;20.02.24;3;5;Zahlung;100,00;;-240,00"},
                     zeilen.Where(Function(z) z.StartsWith("0;0") OrElse z.Contains("Saldovortrag")))
        ' Header: 100 debit, 340 credit including the carried-forward 100, and a balance of -240.
        Assert.Contains("Anna;Gasse 3;1020  Wien;100;340;-240", zeilen)
    End Sub

    ' A debtor's statement reads the debtor bookings of his account number only.
    <Fact>
    Public Sub DebitorenKontoauszug()
        ' There are two debtor bookings, on accounts 5 and 6. Only account 5 has an AdDaten row,
        ' and only its booking may be printed.
        Sql("INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr, AdName) VALUES (5, 1, 7, 'Kunde')",
            "INSERT INTO DebitorenBuchungen (DbObjNr, DbKontoNr, DbDatum, DbBelegNr, DbNr, DbBetrag, DbSH, DbText1, DbJournalNr) VALUES (12, 5, '2024-01-10 00:00:00', 8, 1, 60, 'S', 'Faktura', 2)",
            "INSERT INTO DebitorenBuchungen (DbObjNr, DbKontoNr, DbDatum, DbBelegNr, DbNr, DbBetrag, DbSH, DbText1, DbJournalNr) VALUES (12, 6, '2024-01-10 00:00:00', 9, 1, 70, 'S', 'Anderer', 2)")
        Using frm As New frmDebitoren
            Öffnen(frm)
            Drucken(frm)
        End Using
        Dim zeilen = Gedruckt("Kontoauszug Debitor")
        ' 60 S gives +60 here, whereas the tenant statements show debit as negative.
        Assert.Contains("0;0012;10.01.24;8;2;Faktura;60,00;;60,00", zeilen)
        Assert.DoesNotContain(zeilen, Function(z) z.Contains("Anderer"))
    End Sub

    ' An owner's account is chosen by object and owner number.
    <Fact>
    Public Sub HauseigentümerKontoauszug()
        ' Owners 1 and 2 of object 12 share address 7, so only the booking text tells them apart
        ' in the output.
        Sql("INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, HeName, AdrNr) VALUES (12, 1, 'Maier', 7)",
            "INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, HeName, AdrNr) VALUES (12, 2, 'Huber', 7)",
            "INSERT INTO HeBuchungen (HbObjNr, HbHeNr, HbDatum, HbBelegNr, HbNr, HbBetrag, HbSH, HbText1, HbJournalNr) VALUES (12, 1, '2024-03-01 00:00:00', 4, 1, 900, 'H', 'Akonto', 6)",
            "INSERT INTO HeBuchungen (HbObjNr, HbHeNr, HbDatum, HbBelegNr, HbNr, HbBetrag, HbSH, HbText1, HbJournalNr) VALUES (12, 2, '2024-03-01 00:00:00', 5, 1, 800, 'H', 'Akonto Huber', 6)")
        Using frm As New frmHeKonten
            Öffnen(frm)
            ' txtVon0/txtBis0 bound the object and txtVon1/txtBis1 the owner number, which selects
            ' only 12/1.
            Feld(frm, "txtVon0", "12")
            Feld(frm, "txtBis0", "12")
            Feld(frm, "txtVon1", "1")
            Feld(frm, "txtBis1", "1")
            Drucken(frm)
        End Using
        Dim zeilen = Gedruckt("Kontoauszug Hauseigentümer")
        Assert.Contains("0;0012;01.03.24;4;6;Akonto;;900,00;-900,00", zeilen)
        Assert.DoesNotContain(zeilen, Function(z) z.Contains("Huber"))
    End Sub

    ' Each account's totals start at zero: the second owner's statement carries nothing over from the first.
    <Fact>
    Public Sub HauseigentümerKontoauszug_SummenJeKonto()
        ' Objects 12 and 13 each have an owner 1. Object 12 has 900 H and 250 S, and object 13 has
        ' 777 H.
        Sql("INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, HeName, AdrNr) VALUES (12, 1, 'Maier', 7), (13, 1, 'Huber', 7)",
            "INSERT INTO HeBuchungen (HbObjNr, HbHeNr, HbDatum, HbBelegNr, HbNr, HbBetrag, HbSH, HbText1, HbJournalNr) VALUES (12, 1, '2024-03-01 00:00:00', 4, 1, 900, 'H', 'Akonto', 6)," &
            " (12, 1, '2024-03-05 00:00:00', 5, 1, 250, 'S', 'Spesen', 6), (13, 1, '2024-03-02 00:00:00', 6, 1, 777, 'H', 'Akonto Huber', 6)")
        Using frm As New frmHeKonten
            Öffnen(frm)
            Feld(frm, "txtVon0", "12")
            Feld(frm, "txtBis0", "13")
            Feld(frm, "txtVon1", "1")
            Feld(frm, "txtBis1", "1")
            Drucken(frm)
        End Using
        Dim zeilen = Gedruckt("Kontoauszug Hauseigentümer")
        ' Object 12 gives 250 S, 900 H and 250 - 900 = -650. Object 13 gives 0, 777 and -777, so
        ' nothing from 12 reaches 13's totals.
        Assert.Contains("Anna;Gasse 3;1020  Wien;250;900;-650;", zeilen)
        Assert.Contains("Anna;Gasse 3;1020  Wien;0;777;-777;", zeilen)
        Assert.DoesNotContain(zeilen, Function(z) z.Contains("Saldovortrag"))
    End Sub

    ' The year's booking tables as "Neues Buchungsjahr erstellen" (hvwJahrÜb) creates them, and one expense account of object 12.
    Private Sub Sachkonto(Optional tabelle As String = "ObjKanzleiBuchungen", Optional salden As String = "ObjKanzleiSalden")
        ' The Sub tables get an extra BuSubObjNr column. Both variants add account 4000 to the
        ' 2024 chart of accounts and a salden row for object 12.
        Sql("CREATE TABLE " & tabelle & "2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
            " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
            " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long," &
            " Zeitstempel Date, " & If(tabelle = "ObjKanzleiBuchungen", "", "BuSubObjNr long, ") & "CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus) VALUES (2024, '4000', 'Reparaturen', 1)",
            "INSERT INTO " & salden & " (SsJJ, SsObjNr, SsKontoNr) VALUES (2024, 12, '4000')")
        ' Three bookings of 4000 against 2800 in journal 7: 15.01 with 100 S, 10.02 with 50 S and
        ' 10 tax, and 01.03 with 20 H. The fields are in the order BuDatum, BuBelegNr, BuBetrag,
        ' BuSH, BuUstBetrag, BuText1.
        For Each b In {"'2024-01-15 00:00:00', 1, 100, 'S', 0, 'Jänner'", "'2024-02-10 00:00:00', 2, 50, 'S', 10, 'Reparatur'", "'2024-03-01 00:00:00', 3, 20, 'H', 0, 'Gutschrift'"}
            Sql("INSERT INTO " & tabelle & "2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuBetrag, BuSH, BuUstBetrag, BuText1, BuText2, BuNr, BuJournalNr, BuGegKontoNr) VALUES (12, '4000', " & b & ", '', 1, 7, '2800')")
        Next
    End Sub

    ' The general-ledger statement: bookings of the year before the period make its carried-forward row, then the running balance.
    <Fact>
    Public Sub Sachkontenauszug_MitSaldovortrag()
        Sachkonto()
        Using frm As New frmSachkonten With {.sachKontenDruckArt = frmSachkonten.SachkontenArt.Sachkonten}
            Öffnen(frm)
            ' With a month as start, January's 100 becomes the carried-forward row, then 100 + 50
            ' = 150 and 150 - 20 = 130.
            Feld(frm, "inpDatumAb", "02.2024")
            Drucken(frm)
        End Using
        Dim zeilen = Gedruckt("Kontoauszug Sachkonten")
        Assert.Contains("0012;Haus;4000;Reparaturen;12-4000;;;;Saldovortrag 01.2024 - 01.2024;100;0;;100;;0;", zeilen)
        ' The 10 tax of the February booking appears as -10.
        Assert.Contains("0012;Haus;4000;Reparaturen;12-4000;10.02.24;2;7;Reparatur ;50;;-10;150;2800;0;", zeilen)
        Assert.Contains("0012;Haus;4000;Reparaturen;12-4000;01.03.24;3;7;Gutschrift ;;20;0;130;2800;0;", zeilen)
    End Sub

    ' In the sub-administration the number is the landlord's address, and its name heads the statement.
    <Fact>
    Public Sub SubverwaltungKontoauszug_MitAdressname()
        ' Address 12 has the same number as object 12 and supplies the name in place of "Haus".
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName) VALUES (12, 'Vermieterin Kurz')")
        Sachkonto("SubObjKanzleiBuchungen", "SubObjKanzleiSalden")
        Using frm As New frmSachkonten With {.sachKontenDruckArt = frmSachkonten.SachkontenArt.SubVerwaltung}
            Öffnen(frm)
            ' No start date is set, so the January booking prints as a normal row with balance
            ' 100.
            Drucken(frm)
        End Using
        Assert.Contains("0012;Vermieterin Kurz;4000;Reparaturen;12-4000;15.01.24;1;7;Jänner ;100;;0;100;2800;0;", Gedruckt("Kontoauszug Sachkonten"))
    End Sub

    ' With "Zahlungsziel berücksichtigen" the month's prescription that is not yet due is left out of the reminder and its balance.
    <Fact>
    Public Sub Mahnung_OhneNochNichtFälligeVorschreibung()
        ' Every tenant gets a payment target of 14 days.
        Sql("UPDATE BestandnehmerDaten SET BnZahlungsziel = 14")
        Buchung("BestandnehmerBuchungen", "12, 1, 2", "2024-02-01", "S", 100, "Vorschreibung 02")
        ' Written directly because Buchung has no BbHerkunft column. 14 days after 01.03.2024 is
        ' 15.03.2024, which is later than the period end of 10.03.2024.
        Sql("INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbJournalNr, BbNr, BbBetrag, BbSH, BbText1, BbHerkunft) VALUES (12, 1, 2, '2024-03-01 00:00:00', 6, 9, 1, 500, 'S', 'Vorschreibung 03', 10)")
        Using frm As New frmBnKonten With {.Art = frmBnKonten.AufrufArt.Bestandnehmer}
            Öffnen(frm)
            Feld(frm, "inpDatumAb", "01.01.2024")
            Feld(frm, "inpDatumBis", "10.03.2024")
            Ankreuzen(frm, "chkAlsMahnung")
            Ankreuzen(frm, "chkFälligkeit")
            Drucken(frm)
        End Using
        Assert.DoesNotContain(Gedruckt("Kontoauszug BN"), Function(z) z.Contains("Vorschreibung 03"))
        ' Only February's 100 makes up the stored reminder balance.
        Assert.Equal(-100D, CDec(mand.abfrageAusführen("SELECT BnLetzterMahnSaldo FROM BestandnehmerDaten").Rows(0)(0)))
    End Sub
End Class
