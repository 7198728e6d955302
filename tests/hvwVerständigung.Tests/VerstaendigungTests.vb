Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports Xunit

' The notices of "Vorschreibungen Hoch" and the reprint of the e-mail log, opened as the main window does (New, FormÖffnen).
Public Class VerstaendigungTests
    Implements IDisposable
    ''' <summary>
    ''' Each test instance gets a fresh data folder, and every database path in Info points into it.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' Buchungsjahr 2024 and Monatsstatus 1 March 2024 fix the period, which appears as "03.2024"
    ''' in the printed output.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadTemplate = Datenordner.Vorlagen(),
                                                           .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .Monatsstatus = #3/1/2024#, .NotifyService = New NotifyIcon}
    ''' <summary>
    ''' All SQL from the tests goes to the mandant database through this connection.
    ''' </summary>
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form
    Private ReadOnly meldungen As New List(Of String)
    ' The print dialog the form shows, and the button the user presses in it.
    Private druckDialog As quariRa.hvwPrintDialog
    Private druckKnopf As String = "cmdDrucken"

    ''' <summary>
    ''' Runs before each test. It sets up the culture, the Idle handler that answers dialogs, the
    ''' preview folder, the registry data paths, setting 665 and the seed rows. Together these give
    ''' object 1 / unit 3 / tenant 1, whose address 7 has an e-mail and who is flagged for e-mail
    ''' dispatch, and a 500 rent at 10 % from 2024.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        AddHandler Application.Idle, AddressOf Benutzer
        ' ListLabel writes its text previews into "Vorschau", and Gedruckt reads them back from
        ' there.
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Vorschau"))
        Dim reg As New RegReader.RegReader
        reg.RegWrite("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\HVWDATPath", ordner & "\", "REG_SZ")
        reg.RegWrite("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\HVWDokPath", ordner & "\Dok", "REG_SZ")
        Sql("UPDATE AllgEinstellungen SET AllgEinstWert = '" & ordner & "' WHERE AllgEinstNr = 665",
            "INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRName3, ADRStrasse, ADRNation, ADRPLZ, ADROrt, ADRTuerNr, ADRStock, ADRStiege, ADRBlock, ADRTelefonNr, ADRMobilNr, ADRFaxNr, ADREmail, ADRHomepage, AdrAnredeSymbol, AdrEndDatum) VALUES (7, 'Maier', '', '', 'Hauptstraße 1', 'A', 4020, 'Linz', '', '', '', '', '', '', '', 'maier@example.at', '', 1, #12/31/2999#)",
            "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjTypus, ObjHvStatusDatum, ObjMiKontoNr, ObjMikoBankltz, ObjMiIBAN, ObjMiBIC) VALUES (1, 'Haus 1', 0, #3/1/2024#, '12345', '20111', 'AT611904300234573201', 'BKAUATWW')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeTypus, BeArt, BeStrasse, BeTuerNr, BePlz, BeOrt) VALUES (1, 3, 0, 0, 'Gasse 2', '4', '4020', 'Linz')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr, BnBezugsDatum, BnAuszugsDatum, BnMwstProzent, BnMwstAusweis, BnVorschreibArtSymbol, BnEmailVersandJN) VALUES (1, 3, 1, 'Maier', 7, #1/1/2020#, #12/31/2999#, 10, 1, 1, 1)",
            "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoMwstProz, PoVarKz, PoArtKennz) VALUES (1, 'Miete', 99, 0, 1)",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum, ObjPoPlazierungNr, ObjPoSchlPos) VALUES (1, 1, #1/1/2000#, #12/31/2999#, 1, 0)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoNr, VoPoBnNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (1, 3, 1, 0, 500, 10, #1/1/2024#, #12/31/2999#)")
    End Sub

    ''' <summary>
    ''' The Idle handler is removed first, so nothing reaches this instance after host is disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf Benutzer
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    ''' <summary>
    ''' Runs on every Idle while a form blocks modally. A message box's title and private string
    ''' fields are recorded, then the box is closed. The tests assert that meldungen is empty, so
    ''' any message makes a test fail with its text.
    ''' </summary>
    Private Sub Benutzer(sender As Object, e As EventArgs)
        ' ToArray takes a snapshot, because closing a form changes Application.OpenForms during
        ' the loop.
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToArray
            If f.GetType.Name = "MessageBoxForm" Then
                meldungen.Add(f.Text & ": " & String.Join(" ", f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(f))))
                f.Close()
            ElseIf TypeOf f Is quariRa.hvwPrintDialog AndAlso druckDialog Is Nothing Then
                druckDialog = f
                CType(f.Controls.Find(druckKnopf, True)(0), Button).PerformClick()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Executes each statement in the given order, so later inserts can rely on rows made by
    ''' earlier ones.
    ''' </summary>
    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    ''' <summary>
    ''' Each call adds its own TabControl to the shown host and opens the form through its
    ''' funktionen, as the main window does. The same instance is returned so that Using disposes
    ''' it.
    ''' </summary>
    Private Function Öffnen(frm As quariRa.hvwStandardForm, titel As String) As quariRa.hvwStandardForm
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, titel)
        Return frm
    End Function

    ''' <summary>
    ''' Searches child controls recursively and takes the first match. A missing name throws on
    ''' index 0.
    ''' </summary>
    Private Shared Function Feld(frm As Form, name As String) As Control
        Return frm.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' Returns the text preview that ListLabel wrote for the given template name.
    ''' </summary>
    Private Function Gedruckt(vorlage As String) As String
        Return File.ReadAllText(Path.Combine(ordner, "Vorschau", vorlage & ".txt"))
    End Function

    ' The tenant's notice for 03.2024: rent 500 with 10 % VAT, the payment reference from the object's account, the customer data
    ' field (101 for 03.2024 before object 1, unit 3), one PDF for the tenant who wants it by e-mail, and the collected print.
    <Fact>
    Public Sub VorschreibungenHoch_DrucktDieVerstaendigung()
        Sql("INSERT INTO TexteSys (TxtNr, TxtArt, TxtObjNr, TxtText) VALUES (10, 'VerstA4Mieter', 0, 'Kundendaten <KUNDENDATENFELD>')")
        Using frm = Öffnen(New hvwVerständigung.frmVerständigung With {.druckSupportsBriefkopf = True}, "Vorschreibungen Hoch")
            Feld(frm, "txtVon0").Text = "1"
            Feld(frm, "txtBis0").Text = "1"
            ' With IBAN printing ticked, the notice carries the reference, IBAN and BIC line.
            CType(Feld(frm, "chkIbanDrucken"), CheckBox).Checked = True
            CType(Feld(frm, "DruckStarten"), Button).PerformClick()
            Assert.True(meldungen.Count = 0, String.Join(vbLf, meldungen))
            Dim druck = Gedruckt("Verständigung Hoch")
            ' Worked numbers: 500 × 10 % = 50,00 VAT, so the gross is 550,00.
            Assert.Contains("0;Miete;500;10;50,00;550,00;", druck)
            Assert.Contains("Zahlungsreferenz: 000000100301    IBAN: AT611904300234573201    BIC: BKAUATWW", druck)
            Assert.Contains("Vorschreibung-Verständigung 03.2024;für Maier", druck)
            Assert.Contains("Kundendaten 10100001003", druck)
            ' The tenant's PDF is logged for the e-mail dispatch that the print dialog offers.
            Assert.Equal("Verst_0001-0003-01_03_2024.pdf", druckDialog.dtDruckProtokoll.Rows(0)("HVWCreatedPrintPDF").ToString)
        End Using
    End Sub

    ' The reprint of the e-mail log lists what went out in the chosen month.
    <Fact>
    Public Sub EmailProtokollNachdrucken_DrucktDieMailsDesMonats()
        ' Two log entries, one in March and one in May 2024. Only the March one may be printed.
        Sql("INSERT INTO EmailProtokoll (EmProAdrNr, EmProObjNr, EmProBeNr, EmProBnNr, EmProBnName, EmProMail, EmProSendeDatum, EmProDateiName, EmProAdressArt) VALUES (7, 1, 3, 1, 'Maier', 'maier@example.at', #3/5/2024#, 'Verst_0001-0003-01_03_2024.pdf', 3)",
            "INSERT INTO EmailProtokoll (EmProAdrNr, EmProObjNr, EmProBeNr, EmProBnNr, EmProBnName, EmProMail, EmProSendeDatum, EmProDateiName, EmProAdressArt) VALUES (7, 1, 3, 1, 'Maier', 'maier@example.at', #5/5/2024#, 'Verst_0001-0003-01_05_2024.pdf', 3)")
        Using frm = Öffnen(New hvwVerständigung.frmEmailProtokollDruck, "Email-Protokoll nachdrucken")
            CType(Feld(frm, "rdMonAuswahl"), RadioButton).Checked = True
            ' Any day of March selects the month, so 15.03.2024 prints as "Monstat=03.2024".
            Feld(frm, "inpMonAuswahl").Text = "15.03.2024"
            CType(Feld(frm, "DruckStarten"), Button).PerformClick()
            Dim druck = Gedruckt("EMailProtokoll")
            Assert.Contains("Monstat=03.2024", druck)
            Assert.Contains("7;1;3;1;Maier;maier@example.at;True;3;05.03.2024;Verst_0001-0003-01_03_2024.pdf", druck)
            Assert.DoesNotContain("05_2024", druck)
        End Using
    End Sub

    ' A sub-tenant's notice, chosen as one without a shipping address who pays monthly: code 98 gives 20 % for a sub-tenant with
    ' VAT, the stored 10 % is corrected, without VAT display the gross stays the net amount, and the customer data field is built.
    <Fact>
    Public Sub VorschreibungenHoch_SubBestandnehmer()
        ' The sub-tenant has 20 % stored, VAT display off and e-mail off. Item 2 uses code 98, and
        ' its sub-prescription is stored at 10 %.
        Sql("INSERT INTO TexteSys (TxtNr, TxtArt, TxtObjNr, TxtText) VALUES (10, 'VerstA4Mieter', 0, 'Kundendaten <KUNDENDATENFELD>')",
            "UPDATE BestandseinheitsDaten SET BeAktuellBnNr = 1",
            "INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnName, SubAdrNr, SubBnBezugsDatum, SubBnAuszugsDatum, SubBnMwstProzent, SubBnMwstAusweis, SubBnVorschreibArtSymbol, SubBnEmailVersandJN) VALUES (1, 3, 1, 'Maier', 7, #1/1/2020#, #12/31/2999#, 20, 0, 1, 0)",
            "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoMwstProz, PoVarKz, PoArtKennz) VALUES (2, 'Untermiete', 98, 0, 1)",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum, ObjPoPlazierungNr, ObjPoSchlPos) VALUES (1, 2, #1/1/2000#, #12/31/2999#, 2, 0)",
            "INSERT INTO SubVorschreibungen (SubVoPoObjNr, SubVoPoBeNr, SubVoPoNr, SubVoPoBetrag, SubVoPoMwstProzent, SubVoPoAbDatum, SubVoPoBisDatum) VALUES (1, 3, 2, 300, 10, #1/1/2024#, #12/31/2999#)")
        Using frm = Öffnen(New hvwVerständigung.frmVerständigung, "Vorschreibungen Hoch")
            Feld(frm, "txtVon0").Text = "1"
            Feld(frm, "txtBis0").Text = "1"
            CType(Feld(frm, "chkSubBn"), CheckBox).Checked = True
            CType(Feld(frm, "cmbAuswVersAdresse"), ComboBox).SelectedIndex = 2
            CType(Feld(frm, "cmbVerstAuswVorschrArt"), ComboBox).SelectedIndex = 2
            CType(Feld(frm, "DruckStarten"), Button).PerformClick()
            Assert.True(meldungen.Count = 0, String.Join(vbLf, meldungen))
            ' Worked numbers: 300 × 20 % = 60,00 VAT. Without VAT display, the gross column stays
            ' 300.
            Assert.Contains("0;Untermiete;300;20;60,00;300;", Gedruckt("Verständigung Hoch"))
            Assert.Contains("Kundendaten 10100001003", Gedruckt("Verständigung Hoch"))
            ' The stored rate is expected to have been rewritten from 10 to 20.
            Assert.Equal("20", mand.abfrageAusführen("SELECT SubVoPoMwstProzent FROM SubVorschreibungen").Rows(0)(0).ToString)
        End Using
    End Sub

    ' The options are kept in the settings: what is ticked is ticked again on the next opening and reaches the print.
    <Fact>
    Public Sub Optionen_BleibenGespeichert()
        ' The first form is disposed at End Using, and by then its options must already be saved.
        Using frm = Öffnen(New hvwVerständigung.frmVerständigung, "Vorschreibungen Hoch")
            CType(Feld(frm, "chkKeineAnrede"), CheckBox).Checked = True
            CType(Feld(frm, "cmbVerstAuswVorschrArt"), ComboBox).SelectedIndex = 2
        End Using
        Using frm = Öffnen(New hvwVerständigung.frmVerständigung, "Vorschreibungen Hoch")
            Assert.True(CType(Feld(frm, "chkKeineAnrede"), CheckBox).Checked)
            Assert.Equal(2, CType(Feld(frm, "cmbVerstAuswVorschrArt"), ComboBox).SelectedIndex)
            Feld(frm, "txtVon0").Text = "1"
            Feld(frm, "txtBis0").Text = "1"
            CType(Feld(frm, "DruckStarten"), Button).PerformClick()
            ' The restored option also reaches the print data.
            Assert.Contains("KeineAnrede=True", Gedruckt("Verständigung Hoch"))
        End Using
    End Sub
End Class
