Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports lorvoTia
Imports Xunit

' Buchung Zahlungseingang Zahlscheine and Einzüge as the main window opens them, on a data folder made from the schema:
' object 1 (collective account 2300) with tenant 3/1.
Public Class ZahlungseingangTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
        .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    ''' <summary>
    ''' One connection on the client database is shared by the constructor inserts and by Zeilen.
    ''' </summary>
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ''' <summary>
    ''' Each form opened by Öffnen lives in a TabControl on this form, the way the main window hosts
    ''' them.
    ''' </summary>
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' Print previews go to the data folder, which is why BuJournal.txt is read from there
        ' after a run.
        Info.ListLabel.Core.LlPreviewSetTempPath(ordner)
        ' The year's booking table as "Neues Buchungsjahr erstellen" (hvwJahrÜb) creates it.
        mand.abfrageAusführen("CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
            " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
            " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long, Zeitstempel Date, " &
            "CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));")
        ' Object 1 has ObjBuKonto1 '2300', which appears as the counter-posting account in the
        ' booking assertions. ObjHvStatusDatum is 1 April 2024 as an Access date literal.
        mand.abfrageAusführen("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum, ObjBuKonto1) VALUES (1, 'Hauptstraße 1', #4/1/2024#, '2300')")
        mand.abfrageAusführen("INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 3, 1, 'Huber')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The hosted forms sit inside the tab pages of each TabControl. They are closed one by one
        ' before the host is disposed, so their own close handling runs.
        For Each f In host.Controls.OfType(Of TabControl).SelectMany(Function(t) t.Controls.Cast(Of Control).SelectMany(Function(p) p.Controls.OfType(Of Form))).ToList
            f.Close()
        Next
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    ''' <summary>
    ''' Every call adds a new TabControl to the host and shows the host before FormÖffnen places the
    ''' form, so several forms in one test each get their own.
    ''' </summary>
    Private Function Öffnen(Of T As {quariRa.hvwStandardForm, New})(text As String) As T
        Dim frm As New T, tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, text)
        Return frm
    End Function

    ''' <summary>
    ''' Each entry is "control name=value", split at the first '='. A value that itself contains '='
    ''' would be cut at its second '='.
    ''' </summary>
    Private Shared Sub Eingeben(frm As Form, ParamArray felder() As String)
        For Each feld In felder
            ' Find searches child controls as well, so fields inside panels or tab pages are
            ' found. A name that is not found fails at index 0.
            frm.Controls.Find(feld.Split("="c)(0), True)(0).Text = feld.Split("="c)(1)
        Next
    End Sub

    Private Function Zeilen(sql As String) As String()
        ' Values are joined with '|' using their default text under de-AT. A currency field gives
        ' 123,45 and a date gives 15.03.2024 00:00:00.
        Return mand.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    ' A payment record of the data carrier (120 characters): amount in cents at 6, Obj/Be/Bn at 91 (Objekt, 4-digit Be, 2-digit Bn), date JJMMTT at 111.
    Private Shared Function Umsatz(art As String, cent As Integer, zuordnung As String, datum As String, text As String, ende As String) As String
        ' Field widths: 2 + 3 spaces put the 11-digit amount at 6. After it come 7 + 5 + 11 + 23 +
        ' 28 characters, which puts zuordnung at 91. Then 12 + 6 + 2 put the date at 111, and 6 +
        ' 2 + 2 end the record at 120. For example, 12345 becomes 00000012345 and is booked as
        ' 123,45.
        Return art & Space(3) & cent.ToString("00000000000") & "0020111" & "20111" & "00000123456" & Space(23) & text.PadRight(28) & zuordnung & "000001" & "00" & datum & "00" & ende
    End Function

    ''' <summary>
    ''' Ordered by BuArt, so the counter-posting with BuArt 2 comes before the collective-account
    ''' posting with BuArt 51.
    ''' </summary>
    Private Const Buchungen As String = "SELECT BuKontoNr, BuBetrag, BuSH, BuArt, BuJournalNr FROM ObjKanzleiBuchungen2024 ORDER BY BuArt"

    <Fact>
    Public Sub Zahlscheine_VerbuchtDieZuordenbarenZahlungen_UndDrucktDasJournal()
        Dim datei = Path.Combine(ordner, "zahlungen.txt")
        ' The second record points to object 9, which does not exist. That gives 2 records in
        ' total, 1 postable and 1 not.
        File.WriteAllLines(datei, {Umsatz("49", 12345, "000001000301", "240315", "", "01"), Umsatz("49", 5000, "000009000101", "240316", "", "01")})
        Dim frm = Öffnen(Of frmZahlscheine)("Buchung Zahlungseingang Zahlscheine")
        Eingeben(frm, "inpDateiName=" & datei, "inpDatumVon=01.03.2024", "inpDatumBis=31.03.2024", "inpBuDatum=31.03.2024", "inpBelegNr=12")
        Beantworten("hvwPrintDialog", "cmdDrucken")
        CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
        Assert.Equal({"2", "1", "1"}, {"lblAnzSätzeGesamt", "lblAnzSätzeVerbuchbar", "lblAnzSätzeUnverbuchbar"}.Select(Function(l) frm.Controls.Find(l, True)(0).Text))
        ' Only the 123,45 payment to tenant 1/3/1 is posted, with the booking date of the record
        ' (15.03.2024) and the typed receipt number 12.
        Assert.Equal({"1|3|1|15.03.2024 00:00:00|12|123,45|H|999998|1|3"}, Zeilen("SELECT BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbBetrag, BbSH, BbGegKontoNr, BbJournalNr, BbArt FROM BestandnehmerBuchungen"))
        ' The same amount goes to 999998 on the debit side and to collective account 2300 on the
        ' credit side, both under journal 1.
        Assert.Equal({"999998|123,45|S|2|1", "2300|123,45|H|51|1"}, Zeilen(Buchungen))
        Assert.Equal({"2024|1|20|Zahlungseingang Zahlscheine"}, Zeilen("SELECT BhJahr, BhJournalNr, BhJournalArt, BhJournalÜbSpezifikation FROM BhJahresDaten"))
        ' The printed journal mentions the tenant's assignment digits 000301 from the record.
        Assert.Contains("000301", File.ReadAllText(Path.Combine(ordner, "BuJournal.txt")))
    End Sub

    ' A period key (61: March 2024) names the month in the booking text, checked against the month status of the object
    ' the payment is booked to, from the data carrier and from a PVA CSV file.
    <Fact>
    Public Sub Periodenschlüssel_MonatImBuchungstext()
        Dim datei = Path.Combine(ordner, "zahlungen.txt"), pva = Path.Combine(ordner, "pva.csv")
        File.WriteAllLines(datei, {Umsatz("49", 12345, "610000100301", "240315", "", "01")})
        ' A PVA line carrying the same assignment with the period key, for 100,00 on 16.03.2024.
        ' Its booking text adds the payer's name after the month.
        File.WriteAllText(pva, "1;20240316;20240316;AT611904300234573201;BKAUATWW;Huber;100,00;610000100301;R1;Miete;MZH;0" & vbNewLine)
        Dim frm = Öffnen(Of frmZahlscheine)("Buchung Zahlungseingang Zahlscheine")
        Eingeben(frm, "inpDateiName=" & datei, "inpDatumVon=01.03.2024", "inpDatumBis=31.03.2024", "inpBuDatum=31.03.2024")
        Beantworten("hvwPrintDialog", "cmdDrucken")
        CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
        ' The second run switches to PVA on the same open form and reads a different file.
        CType(frm.Controls.Find("rdPva", True)(0), RadioButton).Checked = True
        Eingeben(frm, "inpDateiName=" & pva)
        Beantworten("hvwPrintDialog", "cmdDrucken")
        CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
        ' Ordered by date: the data-carrier payment of 15 March comes first and the PVA payment of
        ' 16 March second.
        Assert.Equal({"123,45|Zahlung 03.24", "100|Zahlung 03.24 Huber"}, Zeilen("SELECT BbBetrag, BbText1 FROM BestandnehmerBuchungen ORDER BY BbDatum"))
    End Sub

    ' A PVA CSV line once booked is marked processed in the file, so the next run does not book it again.
    <Fact>
    Public Sub PvaCsv_VerbuchteZeileWirdMarkiert_UndNichtNochmalsVerbucht()
        Dim datei = Path.Combine(ordner, "pva.csv")
        File.WriteAllText(datei, "1;20240315;20240315;AT611904300234573201;BKAUATWW;Huber;123,45;000001000301;R1;Miete;MZH;0" & vbNewLine)
        Dim frm = Öffnen(Of frmZahlscheine)("Buchung Zahlungseingang Zahlscheine")
        Eingeben(frm, "inpDateiName=" & datei, "inpDatumVon=01.03.2024", "inpDatumBis=31.03.2024", "inpBuDatum=31.03.2024")
        ' Taken for CREMUL first by mistake: the format check warns and leaves the file free to be rewritten.
        Beantworten("MessageBoxForm", "OK")
        For Each art In {"rdPva", "rdCremul", "rdPva"}
            CType(frm.Controls.Find(art, True)(0), RadioButton).Checked = True
        Next
        ' Opening the file for writing succeeds only if no handle left by the CREMUL check still
        ' blocks writing. Otherwise IOException ends the test here.
        File.Open(datei, FileMode.Open, FileAccess.Write).Close()
        ' Two runs on the same file: the first books the line and sets its flag, and the second
        ' finds it marked.
        For Each lauf In {1, 2}
            Beantworten("hvwPrintDialog", "cmdDrucken")
            CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
        Next
        ' The flag field went from 0 to 1, and the rewritten line ends with a separator.
        Assert.EndsWith(";MZH;1;", File.ReadAllText(datei).Trim())
        ' A single posting after two runs shows the marked line was skipped the second time.
        Assert.Equal({"1|3|1|123,45"}, Zeilen("SELECT BbObjNr, BbBeNr, BbBnNr, BbBetrag FROM BestandnehmerBuchungen"))
    End Sub

    ' Empty fields before the flag (here the BIC) stay in the line when it is marked processed, and the mark goes to the
    ' flag, also where the flag is empty as well; a column after the flag stays too.
    <Fact>
    Public Sub PvaCsv_LeeresFeld_BleibtBeimMarkierenErhalten()
        ' In this line the BIC is empty and the trailing flag is empty too.
        Dim datei = Path.Combine(ordner, "pva.csv"), zeile = "1;20240315;20240315;AT611904300234573201;;Huber;123,45;000001000301;R1;Miete;MZH;"
        File.WriteAllText(datei, zeile & vbNewLine & "1;20240315;20240315;AT611904300234573201;BKAUATWW;Huber;10,00;000001000301;R2;Miete;MZH;0;Notiz" & vbNewLine)
        Dim frm = Öffnen(Of frmZahlscheine)("Buchung Zahlungseingang Zahlscheine")
        CType(frm.Controls.Find("rdPva", True)(0), RadioButton).Checked = True
        Eingeben(frm, "inpDateiName=" & datei, "inpDatumVon=01.03.2024", "inpDatumBis=31.03.2024", "inpBuDatum=31.03.2024")
        Beantworten("hvwPrintDialog", "cmdDrucken")
        CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
        ' The first line gets 1 in its empty flag plus a closing separator. The second line keeps
        ' its empty-free fields and the Notiz column after the flag.
        Assert.Equal(zeile & "1;" & vbNewLine & "1;20240315;20240315;AT611904300234573201;BKAUATWW;Huber;10,00;000001000301;R2;Miete;MZH;1;Notiz;", File.ReadAllText(datei).Trim())
    End Sub

    ' A PVA payment without reference goes to the tenant named in it whose monthly charge with VAT it matches:
    ' 1234 (a whole amount, stored as an integer) at 20 % is 1480,80, so 1474,00 is not hers.
    <Fact>
    Public Sub PvaCsv_OhneReferenz_NachNameUndMonatsvorschreibung()
        ' A monthly charge of 1234 at 20 % VAT for tenant 1/3/1. 1234 × 1,2 = 1480,80, so only the
        ' first PVA line matches.
        mand.abfrageAusführen("INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum, VoPoBnNr) VALUES (1, 3, 1, 1234, 20, #1/1/2024#, #12/31/2024#, 0)")
        Dim datei = Path.Combine(ordner, "pva.csv")
        File.WriteAllLines(datei, {"1;20240315;20240315;AT611904300234573201;BKAUATWW;Familie Huber;1480,80;;R1;Miete;MZH;0",
                                   "1;20240315;20240315;AT021100000012345678;BKAUATWW;Herr Huber;1474,00;;R2;Miete;MZH;0"})
        Dim frm = Öffnen(Of frmZahlscheine)("Buchung Zahlungseingang Zahlscheine")
        CType(frm.Controls.Find("rdPva", True)(0), RadioButton).Checked = True
        Eingeben(frm, "inpDateiName=" & datei, "inpDatumVon=01.03.2024", "inpDatumBis=31.03.2024", "inpBuDatum=31.03.2024")
        Beantworten("hvwPrintDialog", "cmdDrucken")
        CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
        Assert.Equal({"1|3|1|1480,8"}, Zeilen("SELECT BbObjNr, BbBeNr, BbBnNr, BbBetrag FROM BestandnehmerBuchungen"))
        ' The IBAN of the matched payment is stored for the tenant, so later payments from it can
        ' be assigned. The unmatched line leaves no bank record.
        Assert.Equal({"1|3|1|AT611904300234573201"}, Zeilen("SELECT BnBankObjNr, BnBankBeNr, BnBankBnNr, BnBankIBAN FROM BankverbindungProBn"))
    End Sub

    <Fact>
    Public Sub Einzüge_VerbuchtDenDatenträger_UndVermerktDasJournal()
        ' The data carrier has a header record "00", a "05" payment of 45000 cents with its
        ' booking text, a "05" name record ending in "02", and a "99" trailer, each 120
        ' characters.
        File.WriteAllLines(Path.Combine(ordner, "EZ20111_202403.dat"), {"00" & Space(118), Umsatz("05", 45000, "000001000301", "240305", "Miete 03.2024/00001-0003-01", "01"),
                                                                       "05" & "Huber".PadRight(116) & "02", "99" & Space(118)})
        ' Registers the data carrier for posting. The second column reads 0 before the run and
        ' must read 1 after it.
        mand.abfrageAusführen("INSERT INTO EinzugAusgabeVerbuchen VALUES ('EZ20111_202403.dat', 0, -1)")
        Dim frm = Öffnen(Of frmEinzüge)("Buchung Zahlungseingang Einzüge")
        Eingeben(frm, "inpBuDatum=31.03.2024")
        Beantworten("hvwPrintDialog", "cmdDrucken")
        ' The first menu item starts the posting. The print dialog it opens is answered by the
        ' Beantworten call above.
        CType(frm.Controls.Find("MenuBar", True)(0), MenuStrip).Items(0).PerformClick()
        ' The amount 45000 cents is booked as 450, and the booking text is the record's text with
        ' "Einzug " in front.
        Assert.Equal({"1|3|1|05.03.2024 00:00:00|450|H|Einzug Miete 03.2024/00001-0003-01|1"}, Zeilen("SELECT BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBetrag, BbSH, BbText1, BbJournalNr FROM BestandnehmerBuchungen"))
        Assert.Equal({"999998|450|S|2|1", "2300|450|H|51|1"}, Zeilen(Buchungen))
        Assert.Equal({"EZ20111_202403.dat|1|-1"}, Zeilen("SELECT * FROM EinzugAusgabeVerbuchen"))
    End Sub
End Class
