' A test harness for the transfer forms: each test gets a fresh data folder, seeds banks, a
' creditor, an object, a house bank account and ledger accounts, then drives the forms as a user
' would and checks the database rows or the files written to the folder. Forms are opened through
' the program's own FormÖffnen into a tab control on a shown host form. Field input goes through
' Eingeben, which raises Leave and then Validating, and buttons are pressed with PerformClick.
' Modal dialogs are answered from Application.Idle by Antworten, which confirms them and records
' their text in Meldungen for later assertions. Sql and Zeilen share one connection to the client
' database.
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports hvwDBCon
Imports quariRa
Imports veldeTor
Imports Xunit

' The transfer jobs as the main window opens them (New, mode fields, FormÖffnen) on a data folder made from the schema;
' the program's message boxes are confirmed and its print dialogs answered.
Public Class UeberweisTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder and databases
    ''' and cannot see another test's rows.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' The year 2024 must agree with the KontoJJ of the seeded accounts and with the table
    ''' ObjKanzleiBuchungen2024 that Buchungstabelle creates.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024}
    ''' <summary>
    ''' Client database connection used by Sql and Zeilen; the bank master rows go to the general
    ''' database instead.
    ''' </summary>
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ''' <summary>
    ''' Shown so that hosted controls get window handles and can take focus and be clicked.
    ''' </summary>
    Private ReadOnly host As New Form
    Private ReadOnly tabForms As New TabControl
    ''' <summary>
    ''' One entry per answered message box, filled by Antworten; tests search it with Contains
    ''' rather than matching whole texts.
    ''' </summary>
    Private ReadOnly Meldungen As New List(Of String)

    Public Sub New()
        ' The de-AT culture gives a decimal comma and a thousands dot, so "1200,00" parses,
        ' amounts show as "1.200,00", and Zeilen renders 4.17 as "4,17" and dates as "01.04.2024
        ' 00:00:00".
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.NotifyService = New NotifyIcon
        ' Print output is written to the test folder, which is where the print tests read
        ' ÜberweisListe.txt, ÜberweisBelege.txt and the journal.
        Info.ListLabel.Core.LlPreviewSetTempPath(ordner)
        Dim allg As New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
        ' Bank codes 20111 and 32000 are the house bank and the receiver bank that every seeded
        ' transfer refers to.
        allg.abfrageAusführen("INSERT INTO AllgBankDaten (BaBankleitz, BaKurzBezeich, BaBezeich, BaBIC, BaAbsenderKz, BaEmpfaengerKz) VALUES (20111, 'Erste Bank', 'Erste Bank der oesterreichischen Sparkassen', 'GIBAATWWXXX', 'HV Muster', 'Erste')")
        allg.abfrageAusführen("INSERT INTO AllgBankDaten (BaBankleitz, BaKurzBezeich, BaBezeich, BaBIC) VALUES (32000, 'Raiffeisen', 'Raiffeisenlandesbank', 'RLNWATWWXXX')")
        ' Creditor 300001 links to address 7, whose name is the receiver name the tests expect,
        ' and holds the bank code and account typed in NeueUeberweisung. House bank account
        ' 234573201 belongs to object 12 and books to 280000. Account 500000 carries 20 % VAT to
        ' 250000, and setting 87 names 580000 as the discount account.
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName) VALUES (7, 'Installateur Huber')",
            "INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr, AdKontoTypus, AdBankKto, AdBlz, AdIBAN, AdBIC, AdKontoNr) VALUES (300001, 2, 7, 0, '12345864', '32000', 'AT483200000012345864', 'RLNWATWWXXX', '500000')",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjGueltigAbDatum, ObjGueltigBisDatum) VALUES (12, 'Ring 12', '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO ÜberwBankdaten (BkNr, BkBankBlz, BkKonr, BkObnr, BkKurzbezeich, BkBezeich, BkIBAN, BkBIC) VALUES (234573201, 20111, '280000', 12, 'Hausbank', 'HV Ring 12', 'AT611904300234573201', 'GIBAATWWXXX')",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr, KontoVoranmPos) VALUES (2024, '280000', 'Bank', 1, 0, '', 0)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr, KontoVoranmPos) VALUES (2024, '500000', 'Instandhaltung', 1, 20, '250000', 0)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr, KontoVoranmPos) VALUES (2024, '250000', 'Vorsteuer', 1, 0, '', 0)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr, KontoVoranmPos) VALUES (2024, '580000', 'Skontoertrag', 1, 20, '250000', 0)",
            "INSERT INTO AllgEinstellungen (AllgEinstNr, AllgEinstWert, AllgEinstText) VALUES (87, '580000', 'Überweis.Erfassen Skonto-Kontonr-Objekte(f.Buchart 1)')",
            "UPDATE AllgMandDaten SET MandName = 'HV Muster', MandName2 = '', MandName3 = '', MandAnschrift = 'Ring 1', MandNation = '', MandPlz = '1010', MandOrt = 'Wien'")
        host.Controls.Add(tabForms)
        host.Show()
        ' Every message box is confirmed (Yes/OK) and its text kept; the print dialog prints; the creditor choice takes its first row.
        AddHandler Application.Idle, AddressOf Antworten
    End Sub

    ''' <summary>
    ''' Removing the handler stops Idle from calling into this finished instance while later tests
    ''' run; disposing the host also disposes the hosted forms.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf Antworten
        host.Dispose()
    End Sub

    ''' <summary>
    ''' Runs whenever the message loop goes idle, including inside a modal dialog's loop, so a
    ''' dialog is answered while the code that showed it waits.
    ''' </summary>
    Private Sub Antworten(sender As Object, e As EventArgs)
        ' Dialogs are recognised by type name or type; only the first visible match is handled per
        ' idle pass, and the next one waits for the following pass.
        Dim dlg = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso (f.GetType().Name = "MessageBoxForm" OrElse f.GetType().Name = "frmDebKred" OrElse TypeOf f Is hvwPrintDialog))
        If dlg Is Nothing Then Return
        If TypeOf dlg Is hvwPrintDialog Then
            ' Find(...)(0) throws if the button is missing, which fails the test instead of
            ' leaving the dialog open.
            CType(dlg.Controls.Find("cmdDrucken", True)(0), Button).PerformClick()
        ElseIf dlg.GetType().Name = "frmDebKred" Then
            ' The creditor choice is closed with OK, taking whatever row it has selected, which is
            ' its first row when nothing has been chosen.
            CType(dlg.Controls.Find("cmdOK", True)(0), Button).PerformClick()
        Else
            ' The message text is gathered by reflection from all non-public String fields of the
            ' dialog and joined with blanks, so text and caption both land in one entry.
            Meldungen.Add(String.Join(" ", dlg.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(dlg)))))
            ' Only direct children are searched, and the positive answer is always chosen. In
            ' VorratAbrufen_ZweiterAbrufWirdAbgebrochen this confirmation is what cancels the
            ' second retrieval.
            CType(dlg.Controls.Cast(Of Control).First(Function(c) c.Text = "Yes" Or c.Text = "OK"), Button).PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Statements run one by one in the given order, so an UPDATE can rely on an INSERT earlier in
    ''' the same call.
    ''' </summary>
    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    ''' <summary>
    ''' Each row becomes its values joined with "|"; DBNull renders as empty. For example, an
    ''' emptied package name with flags 0 and 0 reads "|0|0".
    ''' </summary>
    Private Function Zeilen(abfrage As String) As String()
        Return mand.abfrageAusführen(abfrage).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    ''' <summary>
    ''' Forms open as the main window opens them. Tests that open a second frmÜberweis pass their
    ''' own title instead of frm.Text.
    ''' </summary>
    Private Function Oeffnen(Of T As hvwStandardForm)(frm As T, Optional titel As String = Nothing) As T
        frm.funktionen.FormÖffnen(Info, tabForms, frm, If(titel, frm.Text))
        Return frm
    End Function

    ''' <summary>
    ''' The search is recursive through nested containers; a missing name throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Shared Function Feld(frm As Form, name As String) As Control
        Return frm.Controls.Find(name, True)(0)
    End Function

    ' Typing into a field and leaving it with Tab: Leave, then Validating.
    Private Shared Sub Eingeben(frm As Form, name As String, text As String)
        ' Setting Text alone raises no focus events; the protected OnLeave and OnValidating are
        ' invoked by reflection in WinForms' own order, and a Cancel set by a Validating handler
        ' is ignored here.
        Dim f = Feld(frm, name)
        f.Text = text
        GetType(Control).GetMethod("OnLeave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
        GetType(Control).GetMethod("OnValidating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New CancelEventArgs})
    End Sub

    Private Shared Sub Klicken(frm As Form, name As String)
        CType(Feld(frm, name), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Inserts a complete, valid transfer straight into the table, bypassing the form. aktiv 1 with
    ''' a package name makes it issued, and tabelle "VorrÜberweisungen" makes it a stored transfer
    ''' whose merkmal is the package.
    ''' </summary>
    Private Sub Ueberweisung(nr As Integer, Optional aktiv As Integer = 0, Optional merkmal As String = "", Optional tabelle As String = "Überweisungen")
        ' Amount and VAT derive from nr: nr * 100 \ 6 is integer division after the product, so nr
        ' 12 gives 1200 gross with 200 VAT (20 % contained), nr 6 gives 600 with 100, and nr 1
        ' gives 100 with 16.
        Sql("INSERT INTO " & tabelle & " (UeNr, UeAktivKz, UeDurchfMerkmal, UeZpflBankltz, UeZpflBankkonr, UeZpflBIC, UeZpflIBAN, UeDatum, UeEmpfKreditNr, UeEmpfBankltz, UeEmpfBankkonr, UeEmpfName, UeEmpfBankkonrBez, UeEmpfBIC, UeEmpfIBAN, UeBetrag, UeKurztext, UeKundendaten, UeButext1, UeButext2, UeBuchArt, UeJournalNr, UeGegKtonr, UeKtonr, UeKreditKtoNr, UeObnr, UeUstproz, UeUstBetrag, UeSktoproz, UeSktoBetrag, UeBelegNr, UeSktoKz, UeIstValid) " &
            "VALUES (" & nr & ", " & aktiv & ", '" & merkmal & "', 20111, 234573201, 'GIBAATWWXXX', 'AT611904300234573201', '2024-03-15 00:00:00', 300001, 32000, 12345864, 'Installateur Huber', 'Huber Installationen', 'RLNWATWWXXX', 'AT483200000012345864', " & nr * 100 & ", 'Rechnung " & nr & "', '', 'Rechnung Huber', '', 0, 0, '280000', '500000', '', 12, 20, " & nr * 100 \ 6 & ", 0, 0, " & nr & ", 0, 1)")
        ' The text row goes to the text table matching the transfer table; "Zusatztext nr" is what
        ' the retrieval test expects copied over.
        Sql("INSERT INTO " & If(tabelle = "Überweisungen", "ÜberwTexte", "VorrÜberwTexte") & " (UtUeNr, UtTextNr, UtTextzeile) VALUES (" & nr & ", 1, 'Zusatztext " & nr & "')")
    End Sub

    ' A new transfer from the house bank account to a creditor's bank account; the form fills bank, BIC, IBAN and accounts.
    Private Function NeueUeberweisung(Optional vorrat As Boolean = False, Optional kontoBez As String = "Huber Installationen") As frmÜberweis
        ' With vorrat the package name is typed in lower case; the stored transfer carries it in
        ' capitals.
        Dim frm = Oeffnen(New frmÜberweis With {.bBeginnMitNeuer = False, .bVorrÜberw = vorrat})
        If vorrat Then Eingeben(frm, "inpUeDurchfMerkmal", "miete")
        ' The house bank account comes first, so the form can derive bank code, BIC, IBAN, offset
        ' account 280000 and object 12 from it.
        Eingeben(frm, "inpUeZpflBankKonr", "234573201")
        Eingeben(frm, "inpUeEmpfBankltz", "32000")
        ' This bank code and account match creditor 300001, which is how the form finds creditor,
        ' name, BIC and IBAN.
        Eingeben(frm, "inpUeEmpfBankkonr", "12345864")
        Eingeben(frm, "inpUeKtonr", "500000")
        ' With account 500000 at 20 %, 1200,00 yields VAT 200 on account 250000.
        Eingeben(frm, "inpUeRechnugsBetr", "1200,00")
        Eingeben(frm, "inpUeEmpfBankKonrBez", kontoBez)
        Eingeben(frm, "inpUeKurzText", "Rechnung 4711")
        Eingeben(frm, "inpUeBuText1", "Rechnung 4711 Huber")
        Return frm
    End Function

    ''' <summary>
    ''' Column list ending in "FROM ", so the table name is appended by the caller.
    ''' </summary>
    Private Const Gespeichert As String = "SELECT UeNr, UeZpflBankltz, UeZpflBIC, UeZpflIBAN, UeGegKtonr, UeObnr, UeEmpfKreditNr, UeEmpfName, UeEmpfBIC, UeEmpfIBAN, UeBetrag, UeKtonr, UeUstKonr, UeUstBetrag, UeIstValid FROM "

    <Fact>
    Public Sub Erfassen_SpeichertGueltigeUeberweisungMitHausbankUndKreditor()
        NeueUeberweisung().tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        ' Every derived value appears here: house bank data and object from the paying account,
        ' creditor data from the receiver account, VAT 1200 × 20 / 120 = 200, and valid flag 1.
        Assert.Equal({"1|20111|GIBAATWWXXX|AT611904300234573201|280000|12|300001|Installateur Huber|RLNWATWWXXX|AT483200000012345864|1200|500000|250000|200|1"}, Zeilen(Gespeichert & "Überweisungen"))
    End Sub

    <Fact>
    Public Sub VorratErfassen_SpeichertPaketInGrossschrift()
        NeueUeberweisung(vorrat:=True).tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        ' The typed "miete" comes back as "MIETE".
        Assert.Equal({"MIETE|1"}, Zeilen("SELECT UeDurchfMerkmal, UeIstValid FROM VorrÜberweisungen"))
    End Sub

    ' Every mandatory field is checked before a transfer counts as valid: without the recipient's account name it stays open.
    <Fact>
    Public Sub Erfassen_OhneKontobezeichnungBleibtUngueltig()
        NeueUeberweisung(kontoBez:="").tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        Assert.Equal({"0"}, Zeilen("SELECT UeIstValid FROM Überweisungen"))
    End Sub

    ' A positive discount is a percentage of the invoice, a negative one an amount; the transfer is the invoice less it.
    ' An amount is kept as its percentage to two places, as the booking record carries it, so that it is paid as booked.
    <Fact>
    Public Sub Erfassen_SkontoMindertUeberweisungsbetrag()
        Dim frm = NeueUeberweisung()
        Eingeben(frm, "inpUeSktoProz", "2")
        frm.tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        ' 2 % of 1200 is 24, stored negative as the discount amount, with flag 0 for a percentage.
        Assert.Equal({"1200|2|-24|0"}, Zeilen("SELECT UeBetrag, UeSktoproz, UeSktoBetrag, UeSktoKz FROM Überweisungen"))
        Eingeben(frm, "inpUeSktoProz", "-50")
        frm.tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        ' An amount of 50 is kept as 50 / 1200 × 100 = 4,1666…, rounded to 4,17, with flag 1
        ' marking an amount.
        Assert.Equal({"1200|4,17|-50|1"}, Zeilen("SELECT UeBetrag, UeSktoproz, UeSktoBetrag, UeSktoKz FROM Überweisungen"))
    End Sub

    ' A discount set back to zero leaves no discount behind: the transfer is the whole invoice, also when shown again.
    <Fact>
    Public Sub Erfassen_SkontoZurueckAufNull()
        Dim frm = NeueUeberweisung()
        Eingeben(frm, "inpUeSktoProz", "-50")
        frm.tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        Eingeben(frm, "inpUeSktoProz", "0")
        ' The transfer amount is back to the whole invoice right after leaving the field, before
        ' saving.
        Assert.Equal(1200D, CDec(Feld(frm, "inpUeBetrag").Text))
        frm.tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        Dim wieder = Oeffnen(New frmÜberweis With {.bBeginnMitNeuer = False}, "Überweisungen erfassen, ändern (neu geöffnet)")
        Assert.Equal({"0,00", "1.200,00"}, {Feld(wieder, "inpUeSktoProz").Text, Feld(wieder, "inpUeBetrag").Text})
    End Sub

    ' An invoice corrected after a discount amount was entered keeps that amount off: the stored percentage follows the new invoice.
    <Fact>
    Public Sub Erfassen_RechnungNachSkontobetragGeaendert()
        Dim frm = NeueUeberweisung()
        Eingeben(frm, "inpUeSktoProz", "-50")
        frm.tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        Eingeben(frm, "inpUeRechnugsBetr", "1000,00")
        frm.tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        ' The 50 stays the same while the percentage follows the new invoice: 50 / 1000 × 100 = 5.
        Assert.Equal({"1000|5|-50|1"}, Zeilen("SELECT UeBetrag, UeSktoproz, UeSktoBetrag, UeSktoKz FROM Überweisungen"))
    End Sub

    ' UeBetrag is the invoice: the form, the views and the payment file take the discount off it once.
    <Fact>
    Public Sub Erfassen_SkontoWirdEinmalAbgezogen()
        Dim frm = NeueUeberweisung()
        Eingeben(frm, "inpUeSktoProz", "2")
        CType(Feld(frm, "inpUeDatum"), DateTimePicker).Value = #3/15/2024#
        frm.tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        Dim wieder = Oeffnen(New frmÜberweis With {.bBeginnMitNeuer = False}, "Überweisungen erfassen, ändern (neu geöffnet)")
        ' Invoice 1200 less 2 % (24) shows as 1.176,00 once, not reduced twice.
        Assert.Equal({"1.200,00", "1.176,00"}, {Feld(wieder, "inpUeRechnugsBetr").Text, Feld(wieder, "inpUeBetrag").Text})
        Assert.Equal("1.176,00", Feld(Oeffnen(New frmBildanzeige, "Erfasste Überweisungen Bildanzeige"), "lblÜberweisSummeNetto").Text)
        Dim ausgabe = Oeffnen(New frmÜberwAusgabe)
        Feld(ausgabe, "inpBankltz").Text = "20111"
        Klicken(ausgabe, "cmdOk")
        ' Record 1 of the payment file holds the amount in cents as 11 digits from position 5:
        ' 1176,00 becomes 00000117600.
        Assert.Equal("00000117600", File.ReadAllLines(Directory.GetFiles(ordner, "UV*.txt").Single())(1).Substring(5, 11))
    End Sub

    <Fact>
    Public Sub Bildanzeige_ZeigtOffeneUeberweisungenUndVorraete()
        ' Transfer 1 is open, 2 is issued in a package and 3 is stored; each view must show only
        ' its own one.
        Ueberweisung(1)
        Ueberweisung(2, 1, "UE150548.txt")
        Ueberweisung(3, 0, "MIETE", "VorrÜberweisungen")
        For Each vorrat In {False, True}
            Dim frm = Oeffnen(New frmBildanzeige With {.VorrÜberw = vorrat}, If(vorrat, "Vorratsüberweisungen Bildanzeige", "Erfasste Überweisungen Bildanzeige"))
            Dim grid = CType(Feld(frm, "gridÜberweis"), DataGridView)
            Assert.Equal(1, grid.RowCount)
            Assert.Equal(If(vorrat, "3", "1"), grid.Rows(0).Cells(0).Value.ToString)
            ' The gross sum equals nr × 100 of the single row shown.
            Assert.Equal(If(vorrat, "300,00", "100,00"), Feld(frm, "lblÜberweisSummeBrutto").Text)
        Next
    End Sub

    <Fact>
    Public Sub Reaktivieren_GibtAusgegebenesPaketWiederFrei()
        Ueberweisung(1, 1, "UE150548.txt")
        Klicken(Oeffnen(New frmReaktivieren), "cmdOK")
        ' The issued transfer loses its package name, active flag and journal number.
        Assert.Equal({"|0|0"}, Zeilen("SELECT UeDurchfMerkmal, UeAktivKz, UeJournalNr FROM Überweisungen"))
    End Sub

    <Fact>
    Public Sub Listendruck_DrucktOffeneUeberweisungen()
        Ueberweisung(1)
        Ueberweisung(2, 1, "UE150548.txt")
        Klicken(Oeffnen(New frmÜberweisListe), "DruckStarten")
        Dim liste = File.ReadAllLines(Path.Combine(ordner, "ÜberweisListe.txt"))
        ' The last line is the open transfer 1, with account and object padded to 11 and 5 digits,
        ' a 0,00 discount and a net of 100,00.
        Assert.Equal("20111;00234573201;15.03.24;100;0,00;100,00;Huber Installationen;Rechnung 1;00012;1", liste.Last)
    End Sub

    <Fact>
    Public Sub Belege_DruckenDasAusgegebenePaket()
        Ueberweisung(1, 1, "UE150548.txt")
        ' Only issued transfers are printed, so transfer 1 is issued here.
        Klicken(Oeffnen(New frmBeleg), "Button3")
        Assert.Contains("15.03.2024 00:00:00;Erste Bank der oesterreichischen Sparkassen;20111;00012345864;32000;Huber Installationen;Rechnung 1;00012;100;00234573201;20111;HV Ring 12;0",
                        File.ReadAllLines(Path.Combine(ordner, "ÜberweisBelege.txt")))
    End Sub

    ' A tenant without a bank connection, filled in as receiver (no booking type of the combo leads there yet), is
    ' reported; a receiver's name typed next is still taken.
    <Fact>
    Public Sub Erfassen_MieterOhneBankverbindungDannNameGetippt()
        Dim frm = Oeffnen(New frmÜberweis With {.bBeginnMitNeuer = False})
        ' The private method is invoked by reflection; the expected message shows its first three
        ' arguments padded to 5, 4 and 2 digits.
        GetType(frmÜberweis).GetMethod("FillEmpfangDatenBestandnehmer", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {12, 1, 1, False})
        Eintippen(frm, "inpUeEmpfName=Berger")
        ' The missing bank connection is reported through a message box, which Antworten confirmed
        ' and recorded.
        Assert.Contains(Meldungen, Function(m) m.Contains("00012/0001/01 konnte nicht gefunden werden"))
        Assert.Equal("Berger", Feld(frm, "lblEmpfName").Text)
    End Sub

    <Fact>
    Public Sub VorratAbrufen_LegtUeberweisungenMitTextenAn()
        Ueberweisung(1)
        Ueberweisung(5, 0, "MIETE", "VorrÜberweisungen")
        Dim frm = Oeffnen(New frmVorratsÜberweisAbrufen)
        Feld(frm, "inpÜberwDatum").Text = "01.04.2024"
        Klicken(frm, "cmdOk")
        ' Transfer number 1 is taken, so the retrieved transfer 5 gets number 2; its date comes
        ' from the field, and its package and text are copied.
        Assert.Equal({"2|01.04.2024 00:00:00|MIETE|500|1|Zusatztext 5"}, Zeilen("SELECT UeNr, UeDatum, UeVorratPaket, UeBetrag, UeIstValid, UtTextzeile FROM Überweisungen INNER JOIN ÜberwTexte ON UtUeNr = UeNr WHERE UeNr = 2"))
    End Sub

    ' A package already retrieved and not yet issued counts as a second retrieval; confirming the warning cancels it.
    <Fact>
    Public Sub VorratAbrufen_ZweiterAbrufWirdAbgebrochen()
        Ueberweisung(5, 0, "MIETE", "VorrÜberweisungen")
        Dim frm = Oeffnen(New frmVorratsÜberweisAbrufen)
        Klicken(frm, "cmdOk")
        Klicken(frm, "cmdOk")
        ' The first click created one transfer; the second, warned and confirmed, adds none.
        Assert.Single(Zeilen("SELECT UeNr FROM Überweisungen"))
        Assert.Contains(Meldungen, Function(m) m.Contains("Wahrscheinlich Mehrfachabruf"))
    End Sub

    ' The year's booking table as "Neues Buchungsjahr erstellen" (hvwJahrÜb) creates it.
    Private Sub Buchungstabelle()
        ' Without this table the posting has no target; its year must match Info.Buchungsjahr.
        Sql("CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
            " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
            " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long," &
            " Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));")
    End Sub

    Private Sub Buchen()
        Dim frm = Oeffnen(New frmÜberwBuchen)
        ' The posting date is typed before OK; Buchen is what the posting tests share.
        Feld(frm, "inpVerbuchungsDatum").Text = "31.03.2024"
        Klicken(frm, "cmdOk")
    End Sub

    <Fact>
    Public Sub Buchen_BuchtAusgegebenesPaketUndDrucktJournal()
        Buchungstabelle()
        Ueberweisung(12, 1, "UE150548.txt")
        Buchen()
        ' Transfer 12: the bank is credited with 1200 against expense 500000, which is debited
        ' with the net 1000, and VAT 250000 with 200.
        Assert.Equal({"250000|200|S|280000", "280000|1200|H|500000", "500000|1000|S|280000"}, Zeilen("SELECT BuKontoNr, BuBetrag, BuSH, BuGegKontoNr FROM ObjKanzleiBuchungen2024 ORDER BY BuKontoNr"))
        ' The journal number is written back to the posted transfer.
        Assert.Equal({"1"}, Zeilen("SELECT UeJournalNr FROM Überweisungen"))
        Assert.Equal({"1|70"}, Zeilen("SELECT BhJournalNr, BhJournalArt FROM BhJahresDaten"))
        ' Counted from the header line "JBuObjNr" on: the header plus the three bookings.
        Assert.Equal(4, File.ReadAllLines(Path.Combine(ordner, "BuJournal DirBu.txt")).SkipWhile(Function(z) Not z.StartsWith("JBuObjNr")).Count)
    End Sub

    ' Only the batch's issued (active) transfers are posted.
    <Fact>
    Public Sub Buchen_NurAktiveUeberweisungenDesPakets()
        Buchungstabelle()
        Ueberweisung(12, 1, "UE150548.txt")
        ' The inactive transfer 6 shares the package yet adds no rows, so the result equals the
        ' single-transfer case.
        Ueberweisung(6, 0, "UE150548.txt")
        Buchen()
        Assert.Equal({"250000|200|S|280000", "280000|1200|H|500000", "500000|1000|S|280000"}, Zeilen("SELECT BuKontoNr, BuBetrag, BuSH, BuGegKontoNr FROM ObjKanzleiBuchungen2024 ORDER BY BuKontoNr"))
    End Sub

    ' A credit note books its negative amounts in full.
    <Fact>
    Public Sub Buchen_GutschriftMitNegativemBetrag()
        Buchungstabelle()
        Ueberweisung(12, 1, "UE150548.txt")
        Sql("UPDATE Überweisungen SET UeBetrag = -1200, UeUstBetrag = -200")
        Buchen()
        ' Signs are carried into the amounts, while each account keeps the same debit or credit
        ' side as for a payment.
        Assert.Equal({"250000|-200|S|280000", "280000|-1200|H|500000", "500000|-1000|S|280000"}, Zeilen("SELECT BuKontoNr, BuBetrag, BuSH, BuGegKontoNr FROM ObjKanzleiBuchungen2024 ORDER BY BuKontoNr"))
    End Sub

    ' A creditor transfer at 2 %: the discount goes to the discount account of setting 87, less its VAT.
    <Fact>
    Public Sub Buchen_SkontoAufSkontokonto()
        Buchungstabelle()
        Ueberweisung(12, 1, "UE150548.txt")
        Sql("UPDATE Überweisungen SET UeBuchArt = 1, UeKreditKtoNr = '300001', UeUstBetrag = 0, UeSktoproz = 2",
            "UPDATE AllgMandDaten SET MandKreditSammelKoNr = '330000'",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr, KontoVoranmPos) VALUES (2024, '330000', 'Kreditoren', 0, 0, '', 0)")
        Buchen()
        ' 2 % of 1200 is a 24 gross discount, booked on the credit side as 20 net with 4 VAT (24 ×
        ' 20 / 120).
        Assert.Equal({"580000|20|4|H"}, Zeilen("SELECT BuKontoNr, BuBetrag, BuUstBetrag, BuSH FROM ObjKanzleiBuchungen2024 WHERE BuKontoNr = '580000'"))
    End Sub

    ' An object transfer at 2 %: the bank pays the invoice less the discount, which goes with its VAT share to the
    ' discount account of setting 87.
    <Fact>
    Public Sub Buchen_ObjektSkontoAufSkontokonto()
        Buchungstabelle()
        Ueberweisung(6, 1, "UE150548.txt")
        Sql("UPDATE Überweisungen SET UeSktoproz = 2")
        Buchen()
        ' Transfer 6 is 600 gross with 100 VAT. The discount of 12 leaves 588 paid by the bank and
        ' goes to 580000 as 10 net with 2 VAT. That VAT share is credited back to 250000, while
        ' the expense is debited 500 net plus 100 VAT. BuSH DESC lists S before H within an
        ' account.
        Assert.Equal({"250000|100|0|S", "250000|2|0|H", "280000|588|0|H", "500000|500|100|S", "580000|10|2|H"}, Zeilen("SELECT BuKontoNr, BuBetrag, BuUstBetrag, BuSH FROM ObjKanzleiBuchungen2024 ORDER BY BuKontoNr, BuSH DESC"))
    End Sub

    <Fact>
    Public Sub Ausgabe_SchreibtDatentraegerUndSepaDateiUndMarkiertDieUeberweisungen()
        Ueberweisung(1)
        Ueberweisung(2)
        Dim frm = Oeffnen(New frmÜberwAusgabe)
        Feld(frm, "inpBankltz").Text = "20111"
        Klicken(frm, "cmdOk")
        Dim datei = Directory.GetFiles(ordner, "UV*.txt").Single()
        Dim sätze = File.ReadAllLines(datei)
        ' The record type sits at positions 118–119: one header, three records per transfer, one
        ' trailer.
        Assert.Equal({"00", "01", "02", "03", "01", "02", "03", "99"}, sätze.Select(Function(z) z.Substring(118, 2)))
        ' Transfer 1's 100,00 is written in cents as 00000010000.
        Assert.Equal("00000010000", sätze(1).Substring(5, 11))
        ' The package name is "UE" plus the file name after its first two characters; the XML file
        ' shares that name.
        Dim merkmal = "UE" & Path.GetFileName(datei).Substring(2)
        Dim xml = File.ReadAllText(Path.Combine(ordner, Path.ChangeExtension(merkmal, ".xml")))
        ' The XML uses a decimal point in CtrlSum (100 + 200 = 300.00) and the receiver name in
        ' capitals.
        For Each teil In {"<NbOfTxs>2</NbOfTxs>", "<CtrlSum>300.00</CtrlSum>", "<IBAN>AT611904300234573201</IBAN>", "<IBAN>AT483200000012345864</IBAN>", "<Nm>INSTALLATEUR HUBER</Nm>"}
            Assert.Contains(teil, xml)
        Next
        ' Both transfers are marked with the package name and set active.
        Assert.Equal({merkmal & "|1", merkmal & "|1"}, Zeilen("SELECT UeDurchfMerkmal, UeAktivKz FROM Überweisungen"))
        ' The summary line carries the total 300,00 and the count 2.
        Assert.Contains("1;00234573201;00000001;300,00;2", File.ReadAllLines(Path.Combine(ordner, "ÜberwAusgabe.txt")))
    End Sub
End Class
