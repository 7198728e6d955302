Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports cydeVio
Imports hvwDBCon
Imports quariRa
Imports Xunit

' The booking interfaces as the main window opens them (New, SchnittstArt/AuswahlArt, FormÖffnen) on a data folder made
' from the schema; message boxes are confirmed and print dialogs answered.
Public Class SchnittstelleTests
    Implements IDisposable
    ''' <summary>
    ''' Each test instance gets its own data folder, so bookings and exported files never carry over
    ''' between tests.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' The three database paths, the temp path and the template path all point into that folder.
    ''' Client 1 and booking year 2024 match the ObjKanzleiBuchungen2024 table that the constructor
    ''' creates.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024}
    ''' <summary>
    ''' Every Sql and Zeilen call runs against the client database hv01.mdb through this connection.
    ''' </summary>
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ''' <summary>
    ''' The forms open into tabForms, which sits on this host window; the constructor shows the host
    ''' so the forms in the tab are really displayed.
    ''' </summary>
    Private ReadOnly host As New Form
    Private ReadOnly tabForms As New TabControl
    ''' <summary>
    ''' Antworten fills this list with the private string fields of each message box it confirms;
    ''' tests assert it is empty to prove that no message appeared.
    ''' </summary>
    Private ReadOnly Meldungen As New List(Of String)
    ''' <summary>
    ''' Both directions use this one path. The import tests create its export folder before writing
    ''' the file.
    ''' </summary>
    Private ReadOnly datei As String = ordner & "\export\buchungen.txt"

    ' HVWin format: Objekt, Konto, JJMMTT, Beleg, Betrag in Cent, Vorzeichen, S/H, USt, Vorzeichen, USt-%, Textnr, 2 Texte, Gegenkonto, Reserve, Buchungsart.
    Private Shared Function Satz(konto As String, cent As String, sh As String, ust As String, gegKonto As String) As String
        ' A six-character account and contra account give a 146-character record. For example,
        ' Satz("500000", "120000", "S", "0", "280000") puts the amount as 00000120000 and the tax
        ' as 00000000000, and the date is fixed to 240331 and the voucher to 00007.
        Return "00012" & konto & "240331" & "00007" & cent.PadLeft(11, "0"c) & " +" & sh & ust.PadLeft(11, "0"c) & "+" & "00" & "000" & "Rechnung Huber".PadRight(40) & Space(40) & gegKonto & Space(5) & "00"
    End Function

    Public Sub New()
        ' de-AT makes dates and amounts parse and print with the day-month order and decimal comma
        ' that the expected strings use.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.NotifyService = New NotifyIcon
        ' Points the report engine's preview temp files at the test's data folder.
        Info.ListLabel.Core.LlPreviewSetTempPath(ordner)
        ' The year's booking table as "Neues Buchungsjahr erstellen" (hvwJahrÜb) creates it.
        Sql("CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
            " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
            " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long," &
            " Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjGueltigAbDatum, ObjGueltigBisDatum) VALUES (12, 'Ring 12', '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr, KontoVoranmPos) VALUES (2024, '280000', 'Bank', 1, 0, '', 0)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr, KontoVoranmPos) VALUES (2024, '500000', 'Personalaufwand', 1, 0, '', 0)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr, KontoVoranmPos) VALUES (2024, '2800', 'Kassa', 1, 0, '', 0), (2024, '5000', 'Lohn', 1, 0, '', 0)",
            "UPDATE AllgMandDaten SET MandName = 'HV Muster', MandName2 = '', MandName3 = '', MandAnschrift = 'Ring 1', MandNation = '', MandPlz = '1010', MandOrt = 'Wien'")
        host.Controls.Add(tabForms)
        host.Show()
        ' Idle fires inside the modal loops of message boxes and print dialogs, so Antworten can
        ' answer them while a button click is still running.
        AddHandler Application.Idle, AddressOf Antworten
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The handler is removed first, so a disposed instance no longer answers dialogs opened by
        ' later tests.
        RemoveHandler Application.Idle, AddressOf Antworten
        host.Dispose()
    End Sub

    Private Sub Antworten(sender As Object, e As EventArgs)
        ' Only visible forms count. A message box is recognised by its type name, because its
        ' class is not public.
        Dim dlg = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso (f.GetType().Name = "MessageBoxForm" OrElse TypeOf f Is hvwPrintDialog))
        If dlg Is Nothing Then Return
        If TypeOf dlg Is hvwPrintDialog Then
            ' Print dialogs are always answered with print, which lets the report reach the
            ' DataSource and the output files.
            CType(dlg.Controls.Find("cmdDrucken", True)(0), Button).PerformClick()
        Else
            ' The message text is read via reflection from every private string field of the box
            ' and joined with blanks.
            Meldungen.Add(String.Join(" ", dlg.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(dlg)))))
            ' Yes is preferred where offered and OK otherwise, so confirmations go ahead and plain
            ' notices close.
            CType(dlg.Controls.Cast(Of Control).First(Function(c) c.Text = "Yes" Or c.Text = "OK"), Button).PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' The commands run in the order given, so the table must exist before the inserts into it.
    ''' </summary>
    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Function Zeilen(abfrage As String) As String()
        ' Each row becomes its column values joined by "|", and the rows keep the query's order; a
        ' NULL column shows as an empty text.
        Return mand.abfrageAusführen(abfrage).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    ''' <summary>
    ''' Always object 12, dated 31.03.2024, voucher 7, number 1, origin 70 and BuAusgabeNr 0, so the
    ''' booking counts as not yet exported. Since the primary key ends in account, date, voucher and
    ''' number, a test can book each account only once.
    ''' </summary>
    Private Sub Buchung(konto As String, betrag As Integer, sh As String, gegKonto As String)
        Sql("INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuUstBetrag, BuText1, BuText2, BuGegKontoNr, BuJournalNr, BuJournalPlazierungNr, BuArt, BuHerkunft, BuAusgabeNr) " &
            "VALUES (12, '" & konto & "', '2024-03-31 00:00:00', 7, 1, " & betrag & ", '" & sh & "', 0, 'Rechnung Huber', '', '" & gegKonto & "', 1, 0, '1', 70, 0)")
    End Sub

    ''' <summary>
    ''' This follows the main window's order: open the form into the tab, put the file path in,
    ''' apply the test's own settings, then start.
    ''' </summary>
    Private Sub Starten(Of T As hvwStandardForm)(frm As T, titel As String, dateiFeld As String, Optional einstellen As Action(Of T) = Nothing)
        frm.funktionen.FormÖffnen(Info, tabForms, frm, titel)
        frm.Controls.Find(dateiFeld, True)(0).Text = datei
        If einstellen IsNot Nothing Then einstellen(frm)
        ' The booking interface starts with cmdOk, and the general import/export form with
        ' DruckStarten.
        CType(frm.Controls.Find(If(TypeOf frm Is frmBuSchnittstelle, "cmdOk", "DruckStarten"), True)(0), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub Export_SchreibtHVWinSaetzeUndVergibtDieExportnummer()
        Buchung("500000", 1200, "S", "280000")
        Buchung("280000", 1200, "H", "500000")
        Starten(New frmAllgBuSchnittstelle With {.SchnittstArt = frmAllgBuSchnittstelle.ESchnittstArt.Export}, "Buchungsdatei exportieren", "inpFileName")
        ' The amount 1200 is written as 120000 cents. The lines are sorted before comparing
        ' because the export order is not asserted; the 280000 record sorts before the 500000 one.
        Assert.Equal({Satz("280000", "120000", "H", "0", "500000"), Satz("500000", "120000", "S", "0", "280000")}, File.ReadAllLines(datei).OrderBy(Function(z) z).ToArray())
        ' Both bookings receive export number 1 in the same run.
        Assert.Equal({"1", "1"}, Zeilen("SELECT BuAusgabeNr FROM ObjKanzleiBuchungen2024"))
        ' One line of the protocol reads exactly "1200;1200;;".
        Assert.Contains("1200;1200;;", File.ReadAllLines(Path.Combine(ordner, "Exportprotokoll.txt")))
    End Sub

    ' Once run 9 is repeated (its number typed into the prompt), the run shows export number 9, not 10, and the next export
    ' is a new run: it takes the open booking and gives it number 10.
    <Fact>
    Public Sub Export_NachWiederholterAusgabe_NeuerLauf()
        Buchung("2800", 1200, "S", "5000")
        ' At this point only the 2800 booking exists, so only it is marked as exported in run 8.
        Sql("UPDATE ObjKanzleiBuchungen2024 SET BuAusgabeNr = 8")
        Buchung("500000", 1200, "S", "280000")
        Dim frm As New frmAllgBuSchnittstelle With {.SchnittstArt = frmAllgBuSchnittstelle.ESchnittstArt.Export}
        ' This first run gives the open 500000 booking the next number after 8, which is 9.
        Starten(frm, "Buchungsdatei exportieren", "inpFileName")
        Dim exportNr As New List(Of String)
        ' The handler is attached only after that run, so the list records only what the repeat
        ' and the later export show.
        AddHandler frm.Controls.Find("lblExportNr", True)(0).TextChanged, Sub(s, e) exportNr.Add(CType(s, Control).Text)
        Dim eingabe As EventHandler = Sub()
                                          ' The number prompt is found as a visible modal form
                                          ' whose type is exactly Form; it gets the number in its
                                          ' first text box and is confirmed with its accept
                                          ' button.
                                          Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso x.GetType() Is GetType(Form))
                                          If f Is Nothing Then Return
                                          f.Controls.OfType(Of TextBox).First().Text = "9"
                                          f.AcceptButton.PerformClick()
                                      End Sub
        AddHandler Application.Idle, eingabe
        CType(frm.Controls.Find("cmdBuAusgabeWiederholen", True)(0), Button).PerformClick()
        RemoveHandler Application.Idle, eingabe
        ' This booking is created after the repeat, so it is still open when the new run starts.
        Buchung("280000", 1200, "H", "500000")
        CType(frm.Controls.Find("DruckStarten", True)(0), Button).PerformClick()
        Assert.Contains("9", exportNr)
        ' 2800 keeps 8 and 500000 keeps 9 from the repeated run. Only the new booking gets 10.
        Assert.Equal({"2800|8", "280000|10", "500000|9"}, Zeilen("SELECT BuKontoNr, BuAusgabeNr FROM ObjKanzleiBuchungen2024 ORDER BY BuKontoNr"))
    End Sub

    ' Cancelling the file choice keeps the path that stood in the field.
    <Fact>
    Public Sub Export_DateiauswahlAbgebrochen()
        Dim frm As New frmAllgBuSchnittstelle With {.SchnittstArt = frmAllgBuSchnittstelle.ESchnittstArt.Export}
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Buchungsdatei exportieren")
        frm.Controls.Find("inpFileName", True)(0).Text = datei
        Dim abbrechen As EventHandler = Sub()
                                            ' Any visible modal form with a cancel button is
                                            ' cancelled as soon as the application goes idle.
                                            Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso x.CancelButton IsNot Nothing)
                                            If f IsNot Nothing Then f.CancelButton.PerformClick()
                                        End Sub
        AddHandler Application.Idle, abbrechen
        CType(frm.Controls.Find("cmdBuchungsdatei", True)(0), Button).PerformClick()
        RemoveHandler Application.Idle, abbrechen
        ' The field must still hold the path that was set before the dialog opened.
        Assert.Equal(datei, frm.Controls.Find("inpFileName", True)(0).Text)
    End Sub

    ' The detail journal lists a booking that has no contra account stored, with an empty contra account.
    <Fact>
    Public Sub Export_DetailjournalOhneGegenkonto()
        Buchung("500000", 1200, "S", "280000")
        ' This removes the contra account from the only booking.
        Sql("UPDATE ObjKanzleiBuchungen2024 SET BuGegKontoNr = NULL")
        Starten(New frmAllgBuSchnittstelle With {.SchnittstArt = frmAllgBuSchnittstelle.ESchnittstArt.Export}, "Buchungsdatei exportieren", "inpFileName",
                Sub(f) CType(f.Controls.Find("chkDetail", True)(0), CheckBox).Checked = True)
        Assert.Empty(Meldungen)
        ' The detail rows are read from the DataSet handed to the report engine, whose table
        ' ExportDetail should hold exactly one row.
        Assert.Equal({"500000|"}, CType(Info.ListLabel.DataSource, DataSet).Tables("ExportDetail").Rows.Cast(Of DataRow).Select(Function(r) r("Konto") & "|" & r("GegenKonto")))
    End Sub

    ' The HV7 format carries one text of 30 characters and an amount of 11 digits: 95 characters a line.
    <Fact>
    Public Sub Export_HV7FormatKuerztDenSatz()
        Buchung("500000", 1200, "S", "280000")
        Starten(New frmAllgBuSchnittstelle With {.SchnittstArt = frmAllgBuSchnittstelle.ESchnittstArt.Export}, "Buchungsdatei exportieren", "inpFileName",
                Sub(f) CType(f.Controls.Find("optFormat1", True)(0), RadioButton).Checked = True)
        ' The one booking must produce exactly one line.
        Dim zeile = File.ReadAllLines(datei).Single()
        Assert.Equal(95, zeile.Length)
        ' The first 35 characters are object, account, date, voucher, the 11-digit amount and then
        ' "+S" directly, without the blank that the HVWin record has before the sign.
        Assert.Equal("000125000002403310000700000120000+S", zeile.Substring(0, 35))
    End Sub

    ' Accounts shorter than the record's six places are booked and counted without the blanks that fill the place.
    <Fact>
    Public Sub Import_BuchtDieDateiMitJournalkopf()
        Directory.CreateDirectory(ordner & "\export")
        ' "5000  " and "2800  " fill the six account places with trailing blanks.
        File.WriteAllLines(datei, {Satz("5000  ", "120000", "S", "0", "2800  "), Satz("2800  ", "120000", "H", "0", "5000  ")})
        Starten(New frmAllgBuSchnittstelle With {.SchnittstArt = frmAllgBuSchnittstelle.ESchnittstArt.Import}, "Buchungsdatei importieren", "inpFileName")
        ' The blanks are gone in both account and contra account, and each imported booking
        ' carries origin 61.
        Assert.Equal({"2800|1200|H|5000|61", "5000|1200|S|2800|61"}, Zeilen("SELECT BuKontoNr, BuBetrag, BuSH, BuGegKontoNr, BuHerkunft FROM ObjKanzleiBuchungen2024 ORDER BY BuKontoNr"))
        ' Every imported account gets a balance row.
        Assert.Equal({"2800", "5000"}, Zeilen("SELECT SsKontoNr FROM ObjKanzleiSalden ORDER BY SsKontoNr"))
        ' Exactly one journal header is created, numbered 1 and of type 61.
        Assert.Equal({"1|61"}, Zeilen("SELECT BhJournalNr, BhJournalArt FROM BhJahresDaten"))
    End Sub

    ' Soll and Haben that differ are balanced with a booking on the dummy account 999998.
    <Fact>
    Public Sub Import_GleichtSollHabenDifferenzAus()
        Directory.CreateDirectory(ordner & "\export")
        ' Soll is 1200 (120000 cents) and Haben is 1000 (100000 cents).
        File.WriteAllLines(datei, {Satz("500000", "120000", "S", "0", "280000"), Satz("280000", "100000", "H", "0", "500000")})
        Starten(New frmAllgBuSchnittstelle With {.SchnittstArt = frmAllgBuSchnittstelle.ESchnittstArt.Import}, "Buchungsdatei importieren", "inpFileName")
        ' The Soll surplus of 200 is balanced by a Haben booking of 200 on 999998, with DIVKTN as
        ' its contra account.
        Assert.Equal({"200|H|DIVKTN"}, Zeilen("SELECT BuBetrag, BuSH, BuGegKontoNr FROM ObjKanzleiBuchungen2024 WHERE BuKontoNr = '999998'"))
    End Sub

    <Fact>
    Public Sub Lohnverrechnung_BuchtSLohnDateiMitGegenbuchung()
        ' SLOHN line: object at 2, date JJMMTT at 15, Soll amount at 23 (14) with the decimal comma, text at 68, account at 95, contra account at 106.
        Dim zeile = New String(" "c, 150).ToCharArray()
        ' Each entry is "position|text" with a 1-based position. For example, "23|00000001200,00"
        ' fills columns 23 to 36 of the 150-blank line.
        For Each teil In {"2|00012", "15|240331", "23|00000001200,00", "40|00000000000", "54|00000000000", "65|00", "68|Lohn Maerz Hausbesorger", "95|5000  ", "106|2800  ", "138|00012"}
            ' The 1-based position is converted to the array index by subtracting 1, and the text
            ' overwrites that many characters.
            teil.Split("|"c)(1).CopyTo(0, zeile, CInt(teil.Split("|"c)(0)) - 1, teil.Split("|"c)(1).Length)
        Next
        Directory.CreateDirectory(ordner & "\export")
        File.WriteAllText(datei, New String(zeile) & vbCrLf)
        Starten(New frmBuSchnittstelle With {.AuswahlArt = frmBuSchnittstelle.EAuswahlArt.Lohnverrechnung}, "Lohnverrechnungen buchen", "inpDateiName")
        ' The single SLOHN line yields a booking pair: 1200 Soll on the account and 1200 Haben on
        ' the contra account, each pointing at the other.
        Assert.Equal({"2800|1200|H|5000", "5000|1200|S|2800"}, Zeilen("SELECT BuKontoNr, BuBetrag, BuSH, BuGegKontoNr FROM ObjKanzleiBuchungen2024 ORDER BY BuKontoNr"))
        ' The journal header is of type 75 and names the Lohnverrechnung source.
        Assert.Equal({"75|Lohnverrechnungs-Sachbuchungen "}, Zeilen("SELECT BhJournalArt, BhJournalÜbSpezifikation FROM BhJahresDaten"))
        ' The booking journal is written into the data folder, which the constructor sets as the
        ' temp path.
        Assert.True(File.Exists(Path.Combine(ordner, "BuJournal.txt")))
    End Sub
    <Fact>
    Public Sub Hausbesorger_BuchtÜberweisungAufDieKontenDesObjekts()
        ' Transfer line: record type 10 at 1, Ups 04 at 3 (the object's accounts 8 and 30), S/H 0 at 5, amount in cent at 10 (11), object at 58, text at 63.
        Sql("UPDATE ObjDaten SET ObjBuKonto8 = '5000', ObjBuKonto30 = '2800' WHERE ObjNummer = 12")
        Directory.CreateDirectory(ordner & "\export")
        ' The record reads: "10" for the type, "04" for the Ups, "0" for S/H, four blanks, and the
        ' 11-digit amount at columns 10 to 20. Then 37 blanks bring the object 00012 to column 58
        ' and the text to column 63.
        File.WriteAllText(datei, "10040    00000120000" & Space(37) & "00012" & "Lohn Hausbesorger".PadRight(40) & vbCrLf)
        Starten(New frmBuSchnittstelle With {.AuswahlArt = frmBuSchnittstelle.EAuswahlArt.Hausbesorger}, "Hausbesorger-Überweisungen buchen", "inpDateiName",
                Sub(f)
                    f.Controls.Find("inpVerbuchungsDatum", True)(0).Text = "15.04.2024"
                    f.Controls.Find("inpBelegNr", True)(0).Text = "9"
                End Sub)
        ' The query keeps only bookings on the typed date 15.04.2024. Account 8 (5000) is booked
        ' Soll and account 30 (2800) Haben, both with the typed voucher 9.
        Assert.Equal({"2800|1200|H|5000|9", "5000|1200|S|2800|9"}, Zeilen("SELECT BuKontoNr, BuBetrag, BuSH, BuGegKontoNr, BuBelegNr FROM ObjKanzleiBuchungen2024 WHERE BuDatum = '2024-04-15 00:00:00' ORDER BY BuKontoNr"))
        ' A Hausbesorger run writes one journal header of type 76.
        Assert.Equal({"76"}, Zeilen("SELECT BhJournalArt FROM BhJahresDaten"))
    End Sub
End Class
