Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports hvwHeAbr
Imports Xunit

' The owner statement as the main window opens it (New, FormÖffnen into a tab), on object 12 with two owners (62,5 : 37,5):
' rents of 1.000,00 and 200,00 on account 4000 (income, one line per account), repairs of 300,00 on 7000 (expense).
Public Class HeAbrTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance per test, so each test gets its own folder and databases.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' Document, temp and template paths are set because several forms here print from templates.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
        .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        ' Expected report rows use Austrian German number and date formats.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' Report output goes into the Druck subfolder, where Drucken reads the template's text
        ' file.
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Druck"))
        ' Object 12 carries accounts 3300 and 9800 in its master, which the booking test expects;
        ' two owners hold 62,5 and 37,5; MandHeAufteil 1 switches the owners' part on; 4000 is
        ' compressed (KontoHeAbrVerdichtKz 1), 7000 is not.
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt, ObjBuKonto3, ObjBuKonto16) VALUES (12, 'Hauptstraße 1', '1010', 'Wien', '3300', '9800')",
            "INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, HeName, HeName2, HeAnteile) VALUES (12, 1, 'Maier', '', 62.5)",
            "INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, HeName, HeName2, HeAnteile) VALUES (12, 2, 'Huber', '', 37.5)",
            "UPDATE AllgMandDaten SET MandHeAufteil = 1",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoHeEinnAusgPos, KontoHeAbrVerdichtKz) VALUES (2024, '4000', 'Mieten', 1, 1)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoHeEinnAusgPos, KontoHeAbrVerdichtKz) VALUES (2024, '7000', 'Reparaturen', 2, 0)",
            "CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
            " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
            " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long," &
            " Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));")
        ' Income of 1.000 + 200 = 1.200 on 4000 and an expense of 300 on 7000 give an object
        ' result of 900.
        Buchung("4000", "2024-02-01", 1, 1000, "H", "Miete Februar")
        Buchung("4000", "2024-03-01", 2, 200, "H", "Miete März")
        Buchung("7000", "2024-04-10", 3, 300, "S", "Installateur")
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
    ''' The amount is written into the SQL with invariant formatting, so a decimal point is used
    ''' whatever the current culture; each booking gets BuNr 1 and BuArt 1, and the receipt number
    ''' keeps the keys apart.
    ''' </summary>
    Private Sub Buchung(konto As String, datum As String, beleg As Integer, betrag As Decimal, sh As String, text As String)
        Sql("INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuText1, BuArt) VALUES (12, '" & konto & "', '" & datum & " 00:00:00', " &
            beleg & ", 1, " & betrag.ToString(CultureInfo.InvariantCulture) & ", '" & sh & "', '" & text & "', '1')")
    End Sub

    ''' <summary>
    ''' Stores an owner's 2024 result of kind 20 for 01.01.–31.12.2024, run on 15.01.2025; in these
    ''' tests journal 0 marks it unbooked and any other number booked, and betrag goes into the SQL
    ''' as given, so it needs a decimal point, e.g. -60.
    ''' </summary>
    Private Sub Ergebnis(heNr As Integer, betrag As String, journal As Integer)
        Sql("INSERT INTO AbrErgebnisse (AbrJahr, AbrArt, AbrUnterArt, AbrObjNr, AbrHeBeNr, AbrBnBnNr, AbrPos, AbrFortlNr, AbrMwstProz, AbrErgBetrag, AbrErgSH, AbrVonDatum, AbrBisDatum, AbrDurchfDatum, AbrJournalNr)" &
            " VALUES (2024, 20, 0, 12, " & heNr & ", 0, 0, 1, 0, " & betrag & ", 'H', '2024-01-01 00:00:00', '2024-12-31 00:00:00', '2025-01-15 00:00:00', " & journal & ")")
    End Sub

    ''' <summary>
    ''' Opens any standard form into a new tab of the shown host, titled with its type name, and
    ''' returns it for the caller's Using block.
    ''' </summary>
    Private Function Öffnen(Of T As quariRa.hvwStandardForm)(frm As T) As T
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.GetType().Name)
        Return frm
    End Function

    ''' <summary>
    ''' Clicks a button found anywhere in the form without answering any dialog.
    ''' </summary>
    Private Sub Drücken(frm As Form, knopf As String)
        CType(frm.Controls.Find(knopf, True)(0), Button).PerformClick()
    End Sub

    ' Clicks a button of the form; the print dialog it opens is answered with "Drucken". Returns the printed report.
    Private Function Drucken(frm As Form, knopf As String, vorlage As String) As String()
        ' The print dialog is shown while the click is still running; this handler answers it from
        ' Application.Idle by clicking cmdDrucken.
        Dim antwort As EventHandler = Sub()
                                          For Each f As Form In Application.OpenForms
                                              If TypeOf f Is quariRa.hvwPrintDialog AndAlso f.Visible Then CType(f.Controls.Find("cmdDrucken", True)(0), Button).PerformClick() : Exit For
                                          Next
                                      End Sub
        AddHandler Application.Idle, antwort
        Drücken(frm, knopf)
        RemoveHandler Application.Idle, antwort
        ' The whole export file is returned, header lines included, so the tests match rows by how
        ' they start.
        Return File.ReadAllLines(Path.Combine(ordner, "Druck", vorlage & ".txt"))
    End Function

    ''' <summary>
    ''' One text per result as owner/sequence/amount/journal, each column formatted invariantly with
    ''' at most two decimals: 562.5 stays 562.5 and 540.00 becomes 540.
    ''' </summary>
    Private Function Ergebnisse() As String()
        Return mand.abfrageAusführen("SELECT AbrHeBeNr, AbrFortlNr, AbrErgBetrag, AbrJournalNr FROM AbrErgebnisse WHERE AbrJahr = 2024 AND AbrArt = 20 ORDER BY AbrHeBeNr").Rows.Cast(Of DataRow) _
            .Select(Function(r) String.Join("/", r.ItemArray.Select(Function(o) CDec(o).ToString("0.##", CultureInfo.InvariantCulture)))).ToArray()
    End Function

    ' The object's income less its expenses is shared by the owners' parts and kept as their unbooked results; the statement
    ' lists the income account as one line (its compression key) and the expense per booking, then each owner's part.
    <Fact>
    Public Sub Abrechnung_TeiltDasErgebnisNachAnteilen()
        Using frm = Öffnen(New frmHeAbr)
            Dim druck = Drucken(frm, "DruckStarten", "HeAbr")
            ' Account 4000 is one line with the first booking's text and no date, amount 1.200;
            ' the last two columns hold the object result 1.200 − 300 = 900.
            Assert.Contains(druck, Function(z) z.StartsWith("0012;0;;100,00;4000;Mieten;;Miete Februar;1.200,00;900,00;900,00"))
            Assert.Contains(druck, Function(z) z.StartsWith("0012;0;;100,00;7000;Reparaturen;10.04.2024;Installateur;-300,00;900,00;900,00"))
            ' Maier gets 900 × 62,5 % = 562,50 and Huber 900 × 37,5 % = 337,50.
            Assert.Contains(druck, Function(z) z.StartsWith("0012;1;Maier;62,50;;Anteil am Ergebnis;;;562,50;562,50;562,50"))
            Assert.Contains(druck, Function(z) z.StartsWith("0012;2;Huber;37,50;;Anteil am Ergebnis;;;337,50;337,50;337,50"))
        End Using
        ' After the print both shares are stored with sequence 1 and journal 0, that is unbooked.
        Assert.Equal({"1/1/562.5/0", "2/1/337.5/0"}, Ergebnisse())
    End Sub

    ' The owner's account brings its balance before the period and its bookings within it; the option "kein Saldovortrag
    ' im HE-Teil" leaves the balance out.
    <Fact>
    Public Sub Abrechnung_SaldovortragDesHauseigentümersLautOption()
        ' Maier's account holds 100 credited before the period and a payout of 500 within it.
        Sql("INSERT INTO HeBuchungen (HbObjNr, HbHeNr, HbDatum, HbBelegNr, HbNr, HbBetrag, HbSH, HbText1) VALUES (12, 1, '2023-12-31 00:00:00', 1, 1, 100, 'H', 'Vortrag')",
            "INSERT INTO HeBuchungen (HbObjNr, HbHeNr, HbDatum, HbBelegNr, HbNr, HbBetrag, HbSH, HbText1) VALUES (12, 1, '2024-06-30 00:00:00', 2, 2, 500, 'S', 'Auszahlung')")
        Using frm = Öffnen(New frmHeAbr)
            Dim druck = Drucken(frm, "DruckStarten", "HeAbr")
            ' The balance of 100 is brought forward; the last column is 100 + 562,50 − 500 =
            ' 162,50.
            Assert.Contains(druck, Function(z) z.StartsWith("0012;1;Maier;62,50;;Saldovortrag;;;100,00;562,50;162,50"))
            Assert.Contains(druck, Function(z) z.StartsWith("0012;1;Maier;62,50;;;30.06.2024;Auszahlung;-500,00;562,50;162,50"))
            ' The option is changed in the database while the form stays open; the next print
            ' reflects it.
            Sql("UPDATE AllgMandDaten SET MandHeKeinSvAuswVorm = 1")
            druck = Drucken(frm, "DruckStarten", "HeAbr")
            Assert.DoesNotContain(druck, Function(z) z.Contains("Saldovortrag"))
            ' Without the balance brought forward the total is 562,50 − 500 = 62,50.
            Assert.Contains(druck, Function(z) z.StartsWith("0012;1;Maier;62,50;;;30.06.2024;Auszahlung;-500,00;562,50;62,50"))
        End Using
    End Sub

    ' The options (menu "Optionen") are kept for the next run: without "Saldovortrag Abrechnung Vormonate" a settlement from
    ' April no longer brings the balance of January to March.
    <Fact>
    Public Sub Optionen_SaldovortragVormonate()
        Using frm = Öffnen(New frmHeAbr)
            ' From 01.04.2024 the February and March rents of 1.200 lie before the period and the
            ' 300 repair within it, so the line brought forward reads 1.200, −300 and 900.
            frm.Controls.Find("inpVonDatum", True)(0).Text = "01.04.2024"
            Assert.Contains(Drucken(frm, "DruckStarten", "HeAbr"), Function(z) z.StartsWith("0012;0;;100,00;;Saldovortrag Abrechnung Vormonate;;;1.200,00;-300,00;900,00"))
            ' Declared first so the lambda can remove itself; it waits for the visible options
            ' form, ticks the checkbox and closes the form with cmdClose.
            Dim antwort As EventHandler = Nothing
            antwort = Sub()
                          Dim f = Application.OpenForms.OfType(Of frmHeAbrOptionen).FirstOrDefault(Function(o) o.Visible)
                          If f Is Nothing Then Return
                          RemoveHandler Application.Idle, antwort
                          CType(f.Controls.Find("chkHeKeinSVAbrVorm_ObjTeil", True)(0), CheckBox).Checked = True
                          CType(f.Controls.Find("cmdClose", True)(0), Button).PerformClick()
                      End Sub
            AddHandler Application.Idle, antwort
            CType(frm.MenuBar.Items("mnuOptionen"), ToolStripMenuItem).PerformClick()
            ' The option set in the dialog applies to the next print from the same form.
            Assert.DoesNotContain(Drucken(frm, "DruckStarten", "HeAbr"), Function(z) z.Contains("Vormonate"))
        End Using
    End Sub

    ' The object part alone (no "He-Teil" option) keeps no results; a period whose results are booked is not settled again.
    <Fact>
    Public Sub Abrechnung_OhneHeTeilUndNachBuchungKeineNeuenErgebnisse()
        ' With the owners' part off, the print has no share lines and stores no results.
        Sql("UPDATE AllgMandDaten SET MandHeAufteil = 0")
        Using frm = Öffnen(New frmHeAbr)
            Dim druck = Drucken(frm, "DruckStarten", "HeAbr")
            Assert.DoesNotContain(druck, Function(z) z.Contains("Anteil am Ergebnis"))
            Assert.Empty(Ergebnisse())
            Sql("UPDATE AllgMandDaten SET MandHeAufteil = 1")
            ' A booked result (journal 5) for the period; the next run must leave it as the only
            ' row.
            Ergebnis(1, "77", 5)
            ' Clicked without answering the print dialog; only the stored results are checked
            ' afterwards.
            Drücken(frm, "DruckStarten")
        End Using
        Assert.Equal({"1/1/77/5"}, Ergebnisse())
    End Sub

    ' Booking a result credits the owner's account, the owner collective account and debits the clearing account,
    ' in a new journal of type 51; the result then carries the journal number.
    <Fact>
    Public Sub Buchen_ErgebnisAufHauseigentümerkontoUndObjekt()
        ' Owner 1 has a positive result of 540, owner 2 a negative one of −60, both unbooked.
        Ergebnis(1, "540", 0)
        Ergebnis(2, "-60", 0)
        Using frm = Öffnen(New frmHeAbrBuchen)
            frm.Controls.Find("inpBuchDatum", True)(0).Text = "31.12.2024"
            Drücken(frm, "cmdStart")
        End Using
        ' Both results now carry journal 1.
        Assert.Equal({"1/1/540/1", "2/1/-60/1"}, Ergebnisse())
        Assert.Equal(51, CInt(mand.abfrageAusführen("SELECT BhJournalArt FROM BhJahresDaten WHERE BhJahr = 2024 AND BhJournalNr = 1").Rows(0)(0)))
        Dim hb = mand.abfrageAusführen("SELECT HbHeNr, HbBetrag, HbSH, HbGegKontoNr FROM HeBuchungen WHERE HbJournalNr = 1 ORDER BY HbHeNr").Rows
        ' The sign picks the side: 540 is credited to owner 1 and −60 debited as 60 to owner 2,
        ' each against account 9800.
        Assert.Equal({"1;540;H;9800", "2;60;S;9800"}, hb.Cast(Of DataRow).Select(Function(r) String.Join(";", r.ItemArray.Select(Function(o) If(TypeOf o Is Decimal, CDec(o).ToString("0.##"), o.ToString)))).ToArray)
        Dim bu = mand.abfrageAusführen("SELECT BuKontoNr, BuSH, SUM(BuBetrag) FROM ObjKanzleiBuchungen2024 WHERE BuJournalNr = 1 GROUP BY BuKontoNr, BuSH ORDER BY BuKontoNr, BuSH").Rows
        ' On the object, 3300 takes 540 credit and 60 debit and 9800 the opposite, so the
        ' journal's debits and credits both total 600.
        Assert.Equal({"3300;H;540", "3300;S;60", "9800;H;60", "9800;S;540"}, bu.Cast(Of DataRow).Select(Function(r) r(0) & ";" & r(1) & ";" & CDec(r(2)).ToString("0.##")).ToArray)
    End Sub

    ' Without the owner collective and clearing accounts in the object master nothing is booked.
    <Fact>
    Public Sub Buchen_OhneKontenImObjektstammNichts()
        ' Clearing ObjBuKonto16, the 9800 account, is enough to stop the booking.
        Sql("UPDATE ObjDaten SET ObjBuKonto16 = NULL")
        Ergebnis(1, "540", 0)
        Using frm = Öffnen(New frmHeAbrBuchen)
            frm.Controls.Find("inpBuchDatum", True)(0).Text = "31.12.2024"
            Drücken(frm, "cmdStart")
        End Using
        ' The result stays unbooked and no journal row is written.
        Assert.Equal({"1/1/540/0"}, Ergebnisse())
        Assert.Equal(0, mand.abfrageAusführen("SELECT * FROM BhJahresDaten").Rows.Count)
    End Sub

    ' The results are shown per object and owner; "nicht verbuchte" leaves out the booked ones.
    <Fact>
    Public Sub Bildanzeige_ZeigtNichtVerbuchteErgebnisse()
        Ergebnis(1, "540", 0)
        ' One unbooked result and one already booked in journal 3.
        Ergebnis(2, "360", 3)
        Using frm = Öffnen(New frmHeAbrBildanzeige)
            Drücken(frm, "cmdStart")
            Dim grid = CType(frm.Controls.Find("gridErgebnisse", True)(0), DataGridView)
            ' By default only the unbooked 540 is listed; optAlle plus a new start brings both
            ' rows.
            Assert.Equal(1, grid.Rows.Count)
            Assert.Equal(540D, CDec(grid.Rows(0).Cells("colSaldo").Value))
            CType(frm.Controls.Find("optAlle", True)(0), RadioButton).Checked = True
            Drücken(frm, "cmdStart")
            Assert.Equal(2, grid.Rows.Count)
        End Using
    End Sub

    ' The unbooked results of the year are printed with the owner's address number.
    <Fact>
    Public Sub ErgebnisseDrucken_NichtVerbuchteErgebnisse()
        ' Owner 1 gets address number 4711, which the print carries.
        Sql("UPDATE HauseigentümerDaten SET AdrNr = 4711 WHERE HeHeNr = 1")
        Ergebnis(1, "540", 0)
        Ergebnis(2, "360", 3)
        Using frm = Öffnen(New frmHeAbrErgDruck)
            Dim druck = Drucken(frm, "cmdStart", "HeAbr Ergebnis")
            ' The last three lines are the table name, the column header and a single row: owner
            ' 2's booked 360 is left out, object and owner numbers are zero-padded and the dates
            ' are short.
            Assert.Equal({"Tabelle Tabelle", "ObjNr;HeNr;Von;Bis;Durchf;Betrag;AdrNr", "00012;0001;01.01.24;31.12.24;15.01.25;540;4711"}, druck.Skip(druck.Length - 3))
        End Using
    End Sub
End Class
