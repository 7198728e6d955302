Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports lanteRa
Imports quariRa
Imports Xunit

' The balance lists as the main window opens them (New, the mode it sets, FormÖffnen), printed with their start button
' on a data folder made from the schema; the print dialog is answered with "Drucken".
Public Class SaldenlistenTests
    Implements IDisposable
    ''' <summary>
    ''' Each test gets its own data folder, since xUnit builds a new instance of the class for every
    ''' test method; the printed lists are read back from this folder.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' The period is March 2024: Buchungsjahr 2024 with Monatsstatus 1 March, so the lists below
    ''' show March as the month and January to March as the year, and the balance sheet is dated
    ''' 31.03.2024.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001,
                                                           .Buchungsjahr = 2024, .Monatsstatus = #3/1/2024#}
    ''' <summary>
    ''' The tenant database hv01.mdb; every statement passed to Sql runs on it.
    ''' </summary>
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ''' <summary>
    ''' Holds one TabControl per Drucken call, as the main window holds its opened forms; disposing
    ''' it in Dispose also disposes the tab controls and the forms inside them.
    ''' </summary>
    Private ReadOnly host As New Form

    Public Sub New()
        ' The expected lines use Austrian formats, such as the date 31.03.2024 00:00:00 that the
        ' balance sheet prints.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.NotifyService = New NotifyIcon
        ' Setting 665 gets the data folder, which is the folder Gedruckt reads from. The client's
        ' master record is reduced to Ring 1, 1010 Wien, with empty extra name lines and nation.
        Sql("UPDATE AllgEinstellungen SET AllgEinstWert = '" & ordner & "' WHERE AllgEinstNr = 665",
            "UPDATE AllgMandDaten SET MandName2 = '', MandName3 = '', MandAnschrift = 'Ring 1', MandNation = '', MandPlz = '1010', MandOrt = 'Wien'")
        ' The report engine also writes its preview files into the data folder.
        Info.ListLabel.Core.LlPreviewSetTempPath(ordner)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the statements one by one in the given order, so a CREATE TABLE must come before the
    ''' INSERTs into that table, as in Buchungen.
    ''' </summary>
    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    ''' <summary>
    ''' Opens the form as the main window does and lets einstellen change its controls. It then
    ''' presses the start button knopf and answers the print dialog with Drucken; Gedruckt reads
    ''' back what the list wrote.
    ''' </summary>
    Private Sub Drucken(frm As hvwStandardForm, knopf As String, Optional einstellen As Action = Nothing)
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        ' FormÖffnen gets a new TabControl on the shown host each time; einstellen runs only after
        ' this, so the opened form's controls already exist.
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.Text)
        einstellen?.Invoke()
        ' Declared as Nothing first so that the lambda can refer to itself and remove its own
        ' handler.
        Dim antworten As EventHandler = Nothing
        antworten = Sub()
                        ' Application.Idle fires whenever the message queue runs empty; until a
                        ' visible print dialog exists, the handler returns and stays attached.
                        Dim dlg = Application.OpenForms.OfType(Of hvwPrintDialog).FirstOrDefault(Function(f) f.Visible)
                        If dlg Is Nothing Then Return
                        ' Removed before the click, so the dialog is answered once and later idle
                        ' events during printing press nothing.
                        RemoveHandler Application.Idle, antworten
                        CType(dlg.Controls.Find("cmdDrucken", True)(0), Button).PerformClick()
                    End Sub
        AddHandler Application.Idle, antworten
        CType(frm.Controls.Find(knopf, True)(0), Button).PerformClick()
        ' Removed again in case no print dialog came up, so the handler cannot outlive this call.
        RemoveHandler Application.Idle, antworten
    End Sub

    ''' <summary>
    ''' Returns the lines of &lt;liste&gt;.txt in the data folder: name=value pairs and
    ''' semicolon-separated rows, as the assertions compare them.
    ''' </summary>
    Private Function Gedruckt(liste As String) As String()
        Return File.ReadAllLines(Path.Combine(ordner, liste & ".txt"))
    End Function

    ' Object 12 with its rent account and two bookings of 2024 (the year's booking table comes from the year rollover).
    Private Sub Buchungen()
        ' Account 4000 of object 12 gets 500 in January and 700 in March, both on the credit side
        ' with sign -1. With the March period this gives 700 for the month and 1200 for the year.
        ' The table's key spans object, account, date, voucher and number.
        Sql("CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
            " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
            " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long," &
            " Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));",
            "INSERT INTO ObjDaten (ObjNummer, ObjSammelObjNr, ObjAnschrift, ObjPlz, ObjOrt, ObjGueltigBisDatum) VALUES (12, 0, 'Ring 12', '1010', 'Wien', '2099-12-31 00:00:00')",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung) VALUES (2024, '4000', 'Mieterlöse')",
            "INSERT INTO ObjKanzleiSalden (SsObjNr, SsJJ, SsKontoNr) VALUES (12, 2024, '4000')",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuSHVorzeichen, BuArt) VALUES (12, '4000', '2024-01-15 00:00:00', 1, 1, 500, 'H', -1, '10')",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuSHVorzeichen, BuArt) VALUES (12, '4000', '2024-03-15 00:00:00', 2, 1, 700, 'H', -1, '10')")
    End Sub

    ' An address in the address table that lanvoVan's update 52 creates.
    Private Sub Adressen()
        ' The lists below print this as "Gasse 3, 1020 Wien", with the name Maier.
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRStrasse, ADRPLZ, ADROrt) VALUES (7, 'Maier', 'Gasse 3', 1020, 'Wien')")
    End Sub

    <Fact>
    Public Sub SachkontenSaldenliste_SummiertDenMonatUndDasJahrJeKonto()
        Buchungen()
        ' SachkontenArt.Sachkonten prints the plain account list, which carries the line
        ' Subverwaltung=False.
        Using frm As New frmSachkonten With {.sachKontenDruckArt = frmSachkonten.SachkontenArt.Sachkonten}
            Drucken(frm, "DruckStarten")
        End Using
        Dim zeilen = Gedruckt("Sachkonten Saldenliste_Hoch")
        Assert.Contains("Subverwaltung=False", zeilen)
        ' The columns after the address are month debit 0, month credit 700, year debit 0 and year
        ' credit 1200 (500 + 700).
        Assert.Contains("4000;12;0000;Mieterlöse;Ring 12, 1010 Wien;0;700;0;1200;", zeilen)
    End Sub

    <Fact>
    Public Sub SubverwaltungSaldenliste_ListetDieKontenJeAdresse()
        ' Here object number 7 is the address number, so the row prints Maier's address and name
        ' instead of an object's.
        Adressen()
        ' The sub administration's tables come with lanvoVan's update 108.
        Sql("INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung) VALUES (2024, '4000', 'Mieterlöse')",
            "INSERT INTO SubObjKanzleiSalden (SsObjNr, SsJJ, SsKontoNr) VALUES (7, 2024, '4000')",
            "INSERT INTO SubObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuSHVorzeichen, BuArt) VALUES (7, '4000', '2024-03-15 00:00:00', 2, 1, 300, 'H', -1, '10')")
        Using frm As New frmSachkonten With {.sachKontenDruckArt = frmSachkonten.SachkontenArt.SubVerwaltung}
            Drucken(frm, "DruckStarten")
        End Using
        Dim zeilen = Gedruckt("Sachkonten Saldenliste_Hoch")
        Assert.Contains("Subverwaltung=True", zeilen)
        ' The only booking falls in March, so month and year both show 300 on the credit side.
        Assert.Contains("4000;7;;Mieterlöse;Gasse 3, 1020 Wien;0;300;0;300;Maier", zeilen)
    End Sub

    ' A debtor or creditor account with its balance per object: the month and the whole year up to the period.
    Private Function DebKredSaldenliste(art As frmDebKred.Art, buchungen As String, salden As String, sp As String) As String()
        ' art sets the AdArtCode of the account's address row, buchungen and salden name the
        ' tables, and sp is the letter that starts their column names, as in DbBetrag or KbBetrag.
        Adressen()
        ' The bookings are 80 debit in March, 20 credit in January and 99 debit in April. April
        ' lies after the period, so the month gives 80/0 and the year 80/20.
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt) VALUES (12, 'Ring 12', '1010', 'Wien')",
            $"INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr, AdName) VALUES (100001, {CInt(art)}, 7, 'Maier')",
            $"INSERT INTO {salden} ({sp}sObjNr, {sp}sKontoNr) VALUES (12, 100001)",
            $"INSERT INTO {buchungen} ({sp}bObjNr, {sp}bKontoNr, {sp}bDatum, {sp}bBelegNr, {sp}bNr, {sp}bBetrag, {sp}bSH) VALUES (12, 100001, '2024-03-10 00:00:00', 1, 1, 80, 'S')",
            $"INSERT INTO {buchungen} ({sp}bObjNr, {sp}bKontoNr, {sp}bDatum, {sp}bBelegNr, {sp}bNr, {sp}bBetrag, {sp}bSH) VALUES (12, 100001, '2024-01-10 00:00:00', 2, 1, 20, 'H')",
            $"INSERT INTO {buchungen} ({sp}bObjNr, {sp}bKontoNr, {sp}bDatum, {sp}bBelegNr, {sp}bNr, {sp}bBetrag, {sp}bSH) VALUES (12, 100001, '2024-04-10 00:00:00', 3, 1, 99, 'S')")
        Using frm As New frmDebKred With {.AuswVerarbArt = art}
            Drucken(frm, "DruckStarten")
        End Using
        ' Both kinds print under the same list name as the account balance list.
        Return Gedruckt("Sachkonten Saldenliste_Hoch")
    End Function

    <Fact>
    Public Sub DebitorenSaldenliste_SummiertDieBuchungenDesKontosJeObjekt()
        Dim zeilen = DebKredSaldenliste(frmDebKred.Art.Debitor, "DebitorenBuchungen", "DebitorenSalden", "D")
        Assert.Contains("Überschrift=Debitorenkonto - Saldenliste", zeilen)
        ' The object prints as 00012, and the 99 booked in April appears in neither sum.
        Assert.Contains("100001;00012;;Maier;Ring 12, 1010 Wien;80;0;80;20;", zeilen)
    End Sub

    <Fact>
    Public Sub KreditorenSaldenliste_SummiertDieBuchungenDesKontosJeObjekt()
        Dim zeilen = DebKredSaldenliste(frmDebKred.Art.Kreditor, "KreditorenBuchungen", "KreditorenSalden", "K")
        ' The figures match the debtor list; only the heading differs.
        Assert.Contains("Überschrift=Kreditorenkonto - Saldenliste", zeilen)
        Assert.Contains("100001;00012;;Maier;Ring 12, 1010 Wien;80;0;80;20;", zeilen)
    End Sub

    <Fact>
    Public Sub Bilanz_ZeigtDieKontenUnterIhrerBilanzposition()
        Buchungen()
        ' Every account goes to liabilities position A, which BilanzPos names Passiva and
        ' Eigenkapital.
        Sql("UPDATE ObjKanzleiKontenstamm SET KontoBilPosAktPass = 2, KontoBilPosABC = 'A', KontoBilPosRöm = '', KontoBilPosArab = '', KontoBilPosABCklein = ''",
            "INSERT INTO BilanzPos VALUES (2, '', '', '', '', 'Passiva')", "INSERT INTO BilanzPos VALUES (2, 'A', '', '', '', 'Eigenkapital')")
        Using frm As New frmBilanz
            ' On this form the start button is named DruckenStarten.
            Drucken(frm, "DruckenStarten")
        End Using
        Dim zeilen = Gedruckt("Bilanz")
        ' The balance sheet date is the last day of the Monatsstatus month.
        Assert.Contains("BilanzDatum=31.03.2024 00:00:00", zeilen)
        ' Account 4000 shows the two credit bookings of 500 and 700 as -1200; a final column of 0
        ' marks an account row.
        Assert.Equal({"0012;PASSIVSEITE:;A.  Eigenkapital;;;;4000;Mieterlöse;-1200;0"}, zeilen.Where(Function(z) z.StartsWith("0012")))
    End Sub

    ' In the profit and loss statement position 3 shows the sum of positions 1 and 2 instead of its own.
    <Fact>
    Public Sub GuV_Position3ZeigtDieZwischensummeDerPositionen1Und2()
        Buchungen()
        ' Account 4000 goes to position 1, and 4010 to position 2 with its 50 credit in February.
        ' Position 3 has a BilanzPos row but no accounts. The padded '  1' values match those in
        ' BilanzPos.
        Sql("INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung) VALUES (2024, '4010', 'Garagen')",
            "UPDATE ObjKanzleiKontenstamm SET KontoBilPosAktPass = 3, KontoBilPosABC = '', KontoBilPosRöm = '', KontoBilPosArab = '  1', KontoBilPosABCklein = '' WHERE KontoNr = '4000'",
            "UPDATE ObjKanzleiKontenstamm SET KontoBilPosAktPass = 3, KontoBilPosABC = '', KontoBilPosRöm = '', KontoBilPosArab = '  2', KontoBilPosABCklein = '' WHERE KontoNr = '4010'",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuSHVorzeichen, BuArt) VALUES (12, '4010', '2024-02-15 00:00:00', 3, 1, 50, 'H', -1, '10')",
            "INSERT INTO BilanzPos VALUES (3, '', '', '  1', '', 'Umsatzerlöse')", "INSERT INTO BilanzPos VALUES (3, '', '', '  2', '', 'Sonstige Erlöse')",
            "INSERT INTO BilanzPos VALUES (3, '', '', '  3', '', 'Zwischensumme')")
        Using frm As New frmBilanz
            ' optGuV is checked through einstellen, after the form is opened and before the start
            ' button is pressed.
            Drucken(frm, "DruckenStarten", Sub() CType(frm.Controls.Find("optGuV", True)(0), RadioButton).Checked = True)
        End Using
        ' Rows ending in 0 are accounts and rows ending in 1 are sums: position 1 gives -1200,
        ' position 2 gives -50, and position 3 shows their total of -1250.
        Assert.Equal({"0012;;;;  1.  Umsatzerlöse;;4000;Mieterlöse;-1200;0", "0012;;;;  1.  Umsatzerlöse;;;;-1200;1",
                      "0012;;;;  2.  Sonstige Erlöse;;4010;Garagen;-50;0", "0012;;;;  2.  Sonstige Erlöse;;;;-50;1",
                      "0012;;;;  3.  Zwischensumme;;;;-1250;1"}, Gedruckt("GuV").Where(Function(z) z.StartsWith("0012")))
    End Sub

    <Fact>
    Public Sub SaldenlisteAnalogHV7_SummiertDieKontenJePositionBisZumPeriodenende()
        Buchungen()
        ' Accounts 4000 and 4010 both get positions 2/1/0, which BilanzPosHV7 names Erlöse.
        ' Account 4010 gets a 50 credit in February, a 50 credit in April and a 10 debit on 31
        ' March with BuArt 90.
        Sql("INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoPos1, KontoPos2, KontoPos3) VALUES (2024, '4010', 'Garagen', 2, 1, 0)",
            "UPDATE ObjKanzleiKontenstamm SET KontoPos1 = 2, KontoPos2 = 1, KontoPos3 = 0 WHERE KontoNr = '4000'",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuSHVorzeichen, BuArt) VALUES (12, '4010', '2024-02-15 00:00:00', 3, 1, 50, 'H', -1, '10')",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuSHVorzeichen, BuArt) VALUES (12, '4010', '2024-04-15 00:00:00', 4, 1, 50, 'H', -1, '10')",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuSHVorzeichen, BuArt) VALUES (12, '4010', '2024-03-31 00:00:00', 5, 1, 10, 'S', 1, '90')",
            "INSERT INTO BilanzPosHV7 VALUES (2, 1, 0, 'Erlöse')")
        Using frm As New frmBilanzAnalogHV7
            Drucken(frm, "DruckStarten")
        End Using
        ' Account 4010 shows -50: only the February booking counts, and neither the April credit
        ' nor the BuArt 90 debit of 31 March enters. The sum row gives -1200 - 50 = -1250.
        Assert.Equal({"0012;2;1;0;Erlöse;4000;Mieterlöse;-1200;0", "0012;2;1;0;Erlöse;4010;Garagen;-50;0", "0012;2;1;0;Erlöse;;;-1250;1"},
                     Gedruckt("Saldenliste HV7").Where(Function(z) z.StartsWith("0012")))
    End Sub
End Class
