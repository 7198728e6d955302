Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports hvwDBCon
Imports prileVex
Imports Xunit

' Direktbuchen and Buchungsjournale drucken as the main window opens them (New, FormÖffnen), on a data folder made from the schema:
' object 1 with its collective accounts, the accounts of 2024, a tenant and a creditor.
Public Class DirektbuchenTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' Buchungsjahr 2024 matches the booking tables with the suffix 2024 that the constructor
    ''' creates.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
        .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' Preview files go straight into the test folder, where the journal tests read
        ' BuJournal.txt.
        Info.ListLabel.Core.LlPreviewSetTempPath(ordner)
        ' The year's booking tables as "Neues Buchungsjahr erstellen" (hvwJahrÜb) creates them.
        For Each t In {"ObjKanzleiBuchungen2024 (", "SubObjKanzleiBuchungen2024 (BuSubObjNr long, "}
            ' Both tables share the same columns; the sub-object table only adds BuSubObjNr in
            ' front. The key needs a distinct BuNr for two bookings on the same account, date and
            ' receipt, as in the open-circle test.
            mand.abfrageAusführen("CREATE TABLE " & t & "BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
                " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
                " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long, Zeitstempel Date, " &
                "CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));")
        Next
        ' ObjBuKonto1 2300 and ObjBuKonto5 3300 are the collective accounts that the tenant and
        ' creditor bookings are expected to hit.
        mand.abfrageAusführen("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum, ObjBuKonto1, ObjBuKonto5) VALUES (1, 'Hauptstraße 1', #4/1/2024#, '2300', '3300')")
        Konto("2800", "Bank")
        ' Account 4000 carries 20 % VAT with 2500 as its VAT account, so a gross 120 splits into
        ' 100 net and 20 VAT.
        Konto("4000", "Reparaturen", 20, "2500")
        Konto("2500", "Vorsteuer")
        Konto("2300", "Bestandnehmer-Sammelkonto")
        Konto("3300", "Kreditoren-Sammelkonto")
        mand.abfrageAusführen("INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 3, 1, 'Huber')")
        ' Address 77 is the creditor, later booked by its number as account 77.
        mand.abfrageAusführen("INSERT INTO AdDaten (AdNr, AdArtCode, AdName) VALUES (77, 2, 'Installateur Maier')")
    End Sub

    ' The program closes a form's tab with Close, which also closes the form's databases.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Collects the forms inside the tab pages of every tab control on the host; ToList takes a
        ' copy because Close changes these control collections.
        For Each f In host.Controls.OfType(Of TabControl).SelectMany(Function(t) t.Controls.Cast(Of Control).SelectMany(Function(p) p.Controls.OfType(Of Form))).ToList
            f.Close()
        Next
        host.Dispose()
        ' The NotifyIcon created together with Info is disposed as well.
        Info.NotifyService.Dispose()
    End Sub

    ' An account as the account master creates one: every setting at its "keine Definition" value, an object account.
    Private Sub Konto(nr As String, bezeichnung As String, Optional ustProz As Integer = 0, Optional ustKto As String = "")
        ' Loads the whole account table only to get its columns and a new row; every column first
        ' gets a typed default: "" for text, the 1899 zero date for dates, False for Booleans, and
        ' 0 for everything else.
        Dim t = mand.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm")
        Dim r = t.NewRow
        For Each c As DataColumn In t.Columns
            r(c) = If(c.DataType Is GetType(String), "", If(c.DataType Is GetType(Date), #12/30/1899#, If(c.DataType Is GetType(Boolean), CObj(False), 0)))
        Next
        ' KontoJJ 2024 ties the account to the booking year.
        r("KontoJJ") = 2024 : r("KontoNr") = nr : r("KontoBezeichnung") = bezeichnung : r("KontoUstProz") = ustProz : r("KontoUstKtoNr") = ustKto : r("KontoTypus") = 1
        t.Rows.Add(r)
        ' Writes the new row back through the same connection that loaded the table.
        mand.update()
    End Sub

    ''' <summary>
    ''' The New constraint lets the helper create the form itself; each call adds another tab
    ''' control to the host.
    ''' </summary>
    Private Function Öffnen(Of T As {quariRa.hvwStandardForm, New})(text As String) As T
        Dim frm As New T, tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, text)
        Return frm
    End Function

    ' Types into a field and leaves it, as a user does.
    Private Shared Sub Eingeben(frm As Form, ParamArray felder() As String)
        For Each feld In felder
            ' Name and value are split at "="; a value that itself contains "=" would be cut at
            ' its second "=".
            Dim c = frm.Controls.Find(feld.Split("="c)(0), True)(0)
            c.Text = feld.Split("="c)(1)
            ' Setting Text does not raise Leave, so the protected OnLeave is called through
            ' reflection to run the field's leave logic.
            GetType(Control).GetMethod("OnLeave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        Next
    End Sub

    Private Shared Sub Menü(frm As Form, nr As Integer)
        ' nr is the zero-based item index: the tests use 0 to save, 1 to close the circle, 2 to
        ' print the journal and 3 to remove a booking.
        CType(frm.Controls.Find("MenuBar", True)(0), MenuStrip).Items(nr).PerformClick()
    End Sub

    ' Saves the single booking: the form asks "n. Buchung speichern ?".
    Private Shared Sub Speichern(frm As Form)
        ' The answer is arranged before the menu click, since the question blocks inside that
        ' click.
        Beantworten("MessageBoxForm", "Yes")
        Menü(frm, 0)
    End Sub

    Private Shared Function Text(frm As Form, feld As String) As String
        Return frm.Controls.Find(feld, True)(0).Text
    End Function

    Private Function Zeilen(sql As String) As String()
        ' Joins each row with "|", e.g. "4000|100|20|H|1|2800|1".
        Return mand.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    ''' <summary>
    ''' BuArt is text, so it sorts as text: "1" before "2" before "51" and "61", which puts single
    ''' lines before counter and collective lines.
    ''' </summary>
    Private Const ObjBuchungen As String = "SELECT BuKontoNr, BuBetrag, BuUstBetrag, BuSH, BuArt, BuGegKontoNr, BuJournalNr FROM ObjKanzleiBuchungen2024 ORDER BY BuArt, BuKontoNr"

    Private Sub Gegenbuchung(frm As Form, betrag As String, sh As String)
        ' Every counter-booking goes to bank account 2800 of object 1 with receipt 7, dated inside
        ' 2024.
        Eingeben(frm, "inpDatum=15.03.2024", "inpBelegNr=7", "inpGegObjNr=1", "inpGegKontoNr=2800", "inpGegBetrag=" & betrag, "inpGegSH=" & sh)
    End Sub

    <Fact>
    Public Sub Sachbuchung_MitVorsteuer_GegenBank_SchreibtNettoUstUndGegenbuchung_SchließtDenKreis_UndDrucktDasJournal()
        Dim frm = Öffnen(Of frmDirektbuchen)("Direktbuchen")
        Gegenbuchung(frm, "120", "S")
        Eingeben(frm, "inpObjNr=1", "inpKontoNr=4000", "inpBetrag=120", "inpText1=Installateur")
        ' 120 gross at 20 % contains 20 VAT.
        Assert.Equal("20,00", Text(frm, "inpUstBetrag"))
        Speichern(frm)
        ' Three rows: expense 4000 with 100 net and 20 VAT, bank 2800 with the full 120 on the
        ' other side, and VAT account 2500 with 20.
        Assert.Equal({"4000|100|20|H|1|2800|1", "2800|120|0|S|2|4000|1", "2500|20|0|H|61|2800|1"}, Zeilen(ObjBuchungen))
        Assert.Equal({"2024|1|Direktbuchen"}, Zeilen("SELECT BhJahr, BhJournalNr, BhJournalÜbSpezifikation FROM BhJahresDaten"))
        ' Balanced: the circle is closed and the next one starts empty.
        Assert.Equal("0,00", Text(frm, "lblNochZuVerbuchen"))
        ' After a balanced circle the object field is reset to 0.
        Assert.Equal("0", Text(frm, "inpObjNr"))
        Beantworten("hvwPrintDialog", "cmdDrucken")
        Menü(frm, 2)
        Dim druck = File.ReadAllText(Path.Combine(ordner, "BuJournal.txt"))
        Assert.Contains("MandantName1=Mandant 1", druck)
        ' Three journal lines carry the text, one for each booking row written.
        Assert.Equal(3, druck.Split({vbLf}, StringSplitOptions.None).Count(Function(z) z.Contains("Installateur")))
    End Sub

    ' A tenant's payment goes to the tenant's account and, as BN-Sammelbuchung, to the object's collective account ObjBuKonto1.
    <Fact>
    Public Sub Bestandnehmerzahlung_GehtAufsBnKontoUndAufsBnSammelkonto()
        Dim frm = Öffnen(Of frmDirektbuchen)("Direktbuchen")
        Gegenbuchung(frm, "500", "S")
        ' Index 4 is the booking type whose tenant fields (BeNr, BnNr) are filled next.
        CType(frm.Controls.Find("cmbBuchArt", True)(0), ComboBox).SelectedIndex = 4
        Eingeben(frm, "inpObjNr=1", "inpBeNr=3", "inpBnNr=1", "inpBetrag=500", "inpText1=Miete April")
        Assert.Equal("Huber", Text(frm, "lblEinzelKontoBezeichnung"))
        Speichern(frm)
        Assert.Equal({"1|3|1|500|H|2800|1|3"}, Zeilen("SELECT BbObjNr, BbBeNr, BbBnNr, BbBetrag, BbSH, BbGegKontoNr, BbJournalNr, BbArt FROM BestandnehmerBuchungen"))
        Assert.Equal({"2800|500|0|S|2|000301|1", "2300|500|0|H|51|2800|1"}, Zeilen(ObjBuchungen))
        ' A balance row is expected for tenant 1/3/1.
        Assert.Equal({"1|3|1|1"}, Zeilen("SELECT * FROM BestandnehmerSalden"))
    End Sub

    ' A double-click on a saved tenant booking loads it for editing with its tenant, also one with a two-digit number.
    <Fact>
    Public Sub Bestandnehmerbuchung_Bearbeiten_LädtDenBestandnehmer()
        mand.abfrageAusführen("INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 3, 12, 'Gruber')")
        Dim frm = Öffnen(Of frmDirektbuchen)("Direktbuchen")
        Gegenbuchung(frm, "500", "S")
        CType(frm.Controls.Find("cmbBuchArt", True)(0), ComboBox).SelectedIndex = 4
        Eingeben(frm, "inpObjNr=1", "inpBeNr=3", "inpBnNr=12", "inpBetrag=500", "inpText1=Miete April")
        Speichern(frm)
        Dim grid = CType(frm.Controls.Find("grdErfassteBuchungen", True)(0), DataGridView)
        ' The grid row whose first cell is "B" is the tenant booking.
        Dim zeile = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = "B")
        zeile.Selected = True
        ' Calls the protected OnCellDoubleClick through reflection on column 0 of that row, as a
        ' double-click would.
        GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(0, zeile.Index)})
        ' The two-digit tenant number 12 must survive loading unchanged.
        Assert.Equal("12", Text(frm, "inpBnNr"))
        Assert.Equal("Gruber", Text(frm, "lblEinzelKontoBezeichnung"))
    End Sub

    ' A creditor booking goes through the creditor booking class: the creditor's account and the collective account ObjBuKonto5.
    ' The amount is typed after a click where Betrag stands, and is booked as the amount, not as a discount.
    <Fact>
    Public Sub Kreditorenbuchung_GehtAufsKreditorenkontoUndAufsKreditorenSammelkonto()
        Dim frm = Öffnen(Of frmDirektbuchen)("Direktbuchen")
        Gegenbuchung(frm, "50", "H")
        ' Index 1 is the booking type that takes the creditor number 77 as its account.
        CType(frm.Controls.Find("cmbBuchArt", True)(0), ComboBox).SelectedIndex = 1
        Eingeben(frm, "inpObjNr=1", "inpKontoNr=77")
        Dim betrag = frm.Controls.Find("inpBetrag", True)(0)
        ' Focuses whatever visible control lies 5 pixels inside inpBetrag's corner, the place a
        ' user would click, before typing the amount.
        betrag.Parent.GetChildAtPoint(betrag.Location + New Size(5, 5), GetChildAtPointSkip.Invisible).Focus()
        Tippen(frm, "50")
        Eingeben(frm, "inpText1=Rechnung 12")
        Assert.Equal("Installateur Maier", Text(frm, "lblEinzelKontoBezeichnung"))
        Speichern(frm)
        ' The S side is stored with the sign -1, and the amount lands in KbBetrag, not as a
        ' discount.
        Assert.Equal({"1|77|50|S|-1|4|2800|1"}, Zeilen("SELECT KbObjNr, KbKontoNr, KbBetrag, KbSH, KbSHVorzeichen, KbArt, KbGegKontoNr, KbJournalNr FROM KreditorenBuchungen"))
        Assert.Equal({"2800|50|0|H|2|77|1", "3300|50|0|S|52|2800|1"}, Zeilen(ObjBuchungen))
        Assert.Equal({"1|77|1"}, Zeilen("SELECT * FROM KreditorenSalden"))
    End Sub

    ' A creditor as counter-booking, right after opening, is booked on the object when the address master makes it an object account.
    <Fact>
    Public Sub Kreditor_AlsGegenbuchung_MitAdKontoTypus1_GehtAufsObjekt()
        ' The address master's account type is changed before the form opens.
        mand.abfrageAusführen("UPDATE AdDaten SET AdKontoTypus = 1 WHERE AdNr = 77")
        Dim frm = Öffnen(Of frmDirektbuchen)("Direktbuchen")
        CType(frm.Controls.Find("cmbGegBuchArt", True)(0), ComboBox).SelectedIndex = 1
        ' All fields are filled in one pass: creditor 77 as counter-booking, account 4000 as
        ' single booking, 120 each.
        Eingeben(frm, "inpDatum=15.03.2024", "inpBelegNr=11", "inpGegObjNr=1", "inpGegKontoNr=77", "inpGegBetrag=120", "inpGegSH=H", "inpObjNr=1", "inpKontoNr=4000", "inpBetrag=120")
        Speichern(frm)
        ' KbArt is 5 here, against 4 for a creditor booked as a single booking.
        Assert.Equal({"1|77|120|H|5"}, Zeilen("SELECT KbObjNr, KbKontoNr, KbBetrag, KbSH, KbArt FROM KreditorenBuchungen"))
        Assert.Equal({"1|77|1"}, Zeilen("SELECT * FROM KreditorenSalden"))
    End Sub

    ' Until the single bookings add up to the counter-booking the circle stays open; each booking of the circle draws the next number.
    <Fact>
    Public Sub OffenerBuchungskreis_LässtSichNichtAbschließen_BisDerRestVerbuchtIst()
        Dim frm = Öffnen(Of frmDirektbuchen)("Direktbuchen")
        Gegenbuchung(frm, "150", "S")
        Eingeben(frm, "inpObjNr=1", "inpKontoNr=2500", "inpBetrag=100")
        Speichern(frm)
        Assert.Equal("50,00", Text(frm, "lblNochZuVerbuchen"))
        ' Closing with 50 still open leaves the remainder unchanged.
        Menü(frm, 1)
        Assert.Equal("50,00", Text(frm, "lblNochZuVerbuchen"))
        Eingeben(frm, "inpKontoNr=2500", "inpBetrag=50")
        Speichern(frm)
        Assert.Equal("0,00", Text(frm, "lblNochZuVerbuchen"))
        Assert.Equal({"2500|100|0|H|1|2800|1", "2500|50|0|H|1|2800|1", "2800|100|0|S|2|2500|1", "2800|50|0|S|2|2500|1"},
                     Zeilen(ObjBuchungen & ", BuNr"))
        Assert.Equal({"2024|1|2500|2", "2024|1|2800|2"}, Zeilen("SELECT * FROM ObjKanzleiSalden ORDER BY SsKontoNr"))
    End Sub

    <Fact>
    Public Sub Buchung_OhneKonto_WirdNichtGespeichert()
        Dim frm = Öffnen(Of frmDirektbuchen)("Direktbuchen")
        Gegenbuchung(frm, "120", "S")
        Eingeben(frm, "inpObjNr=1", "inpBetrag=120")
        ' Saved without arranging an answer: with no account, no question is expected and nothing
        ' is written, not even the journal header.
        Menü(frm, 0)
        Assert.Empty(Zeilen(ObjBuchungen))
        Assert.Empty(Zeilen("SELECT * FROM BhJahresDaten"))
    End Sub

    ' Removing the only booking of the journal removes its rows and the journal, so the next booking starts journal 1 again.
    <Fact>
    Public Sub EinzigeBuchungEntfernen_EntferntAuchDasJournal()
        Dim frm = Öffnen(Of frmDirektbuchen)("Direktbuchen")
        Gegenbuchung(frm, "80", "S")
        Eingeben(frm, "inpObjNr=1", "inpKontoNr=2500", "inpBetrag=80")
        Speichern(frm)
        Dim grid = CType(frm.Controls.Find("grdErfassteBuchungen", True)(0), DataGridView)
        ' The row marked "O" is the object booking; removing it is confirmed with Yes.
        grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = "O").Selected = True
        Beantworten("MessageBoxForm", "Yes")
        Menü(frm, 3)
        Assert.Empty(Zeilen(ObjBuchungen))
        Assert.Empty(Zeilen("SELECT * FROM BhJahresDaten"))
        Gegenbuchung(frm, "80", "S")
        Eingeben(frm, "inpObjNr=1", "inpKontoNr=2500", "inpBetrag=80")
        Speichern(frm)
        ' With the journal gone, the next booking draws journal 1 again.
        Assert.Equal({"2024|1"}, Zeilen("SELECT BhJahr, BhJournalNr FROM BhJahresDaten"))
    End Sub

    ' The journal print collects the journal's lines of the booking year from every booking table, single before collective lines.
    <Fact>
    Public Sub Buchungsjournal_DrucktDieZeilenDerJournaleDesJahresAusAllenTabellen()
        ' Journals 2 and 3 of 2024 fall in the range; the 2023 row in journal 2 and the creditor
        ' row in journal 5 must not be printed.
        mand.abfrageAusführen("INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuUstBetrag, BuText1, BuJournalNr, BuJournalPlazierungNr, BuArt) VALUES (1, '2300', #3/1/2024#, 4, 1, 500, 'H', 0, 'BN-Sammel', 2, 1, '51')")
        mand.abfrageAusführen("INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuUstBetrag, BuText1, BuJournalNr, BuJournalPlazierungNr, BuArt) VALUES (1, '4000', #3/1/2024#, 4, 1, 100, 'S', 20, 'Reparatur', 2, 1, '1')")
        mand.abfrageAusführen("INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr, BbBetrag, BbSH, BbText1, BbJournalNr, BbJournalPlazierungNr, BbArt) VALUES (1, 3, 1, #3/1/2024#, 4, 1, 500, 'H', 'Miete', 3, 2, '3')")
        mand.abfrageAusführen("INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr, BbBetrag, BbSH, BbText1, BbJournalNr, BbJournalPlazierungNr, BbArt) VALUES (1, 3, 1, #3/1/2023#, 4, 1, 400, 'H', 'Vorjahr', 2, 2, '3')")
        mand.abfrageAusführen("INSERT INTO KreditorenBuchungen (KbObjNr, KbKontoNr, KbDatum, KbBelegNr, KbNr, KbBetrag, KbSH, KbText1, KbJournalNr, KbJournalPlazierungNr, KbArt) VALUES (1, 77, #3/1/2024#, 4, 1, 60, 'S', 'Andere', 5, 1, '4')")
        Dim frm = Öffnen(Of frmBuJournalDruck)("Buchungsjournale drucken")
        Eingeben(frm, "inpVonJournalNr=2", "inpBisJournalNr=3")
        Beantworten("hvwPrintDialog", "cmdDrucken")
        Menü(frm, 0)
        Dim druck = File.ReadAllText(Path.Combine(ordner, "BuJournal.txt"))
        Assert.DoesNotContain("Vorjahr", druck)
        Assert.DoesNotContain("Andere", druck)
        Dim reihe = {"Reparatur", "BN-Sammel", "Miete"}.Select(Function(t) druck.IndexOf(t)).ToArray()
        ' IndexOf returns -1 for a missing text, so each text must be found and they must appear
        ' in the order Reparatur, BN-Sammel, Miete.
        Assert.True(reihe(0) > 0 And reihe(0) < reihe(1) And reihe(1) < reihe(2), druck)
        ' The print must contain 120, the sum of the Reparatur row's 100 and its 20 VAT.
        Assert.Contains("120", druck)
    End Sub
End Class
