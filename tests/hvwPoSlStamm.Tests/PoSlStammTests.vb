Imports System.Globalization
Imports System.Threading
Imports hvwDBCon
Imports hvwPoSlStamm
Imports Xunit

' The charge item and key masters as the main window opens them: New, then FormÖffnen puts them into a tab.
Public Class PoSlStammTests
    Implements IDisposable
    ''' <summary>
    ''' Own data folder per test instance; each test inserts the items and keys it needs before
    ''' opening a form.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' The other part of this partial class (Schluessel_ErsterInLeeremStamm) also uses this Info,
    ''' through AllgError.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ''' <summary>
    ''' Host window for the TabControls that Öffnen adds.
    ''' </summary>
    Private ReadOnly host As New Form

    ''' <summary>
    ''' de-AT makes Zeilen print dates in the format the assertions expect.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    ''' <summary>
    ''' Opens a master form as the main window does. Each call adds a new TabControl to the host,
    ''' shows it and lets FormÖffnen place the form. The tests read the first record right after
    ''' this returns, so seed data must be inserted beforehand.
    ''' </summary>
    Private Function Öffnen(Of T As {quariRa.hvwStandardForm, New})() As T
        Dim frm As New T, tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.Text)
        Return frm
    End Function

    ''' <summary>
    ''' Finds a control by name anywhere in the form tree. The first match wins, and a name that is
    ''' not found throws.
    ''' </summary>
    Private Shared Function Text(frm As Form, name As String) As String
        Return frm.Controls.Find(name, True)(0).Text
    End Function

    ''' <summary>
    ''' Null columns come out empty, as in "1|NFL|2|".
    ''' </summary>
    Private Function Zeilen(sql As String) As String()
        Return mand.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    ''' <summary>
    ''' Inserts one item with fixed defaults (VAT 99, PoArtKennz 1, PoBkBlockPos 9999) and puts the
    ''' given account in PoÜbEmpfKonto00. The name is spliced into the SQL unescaped, so it must not
    ''' contain an apostrophe.
    ''' </summary>
    Private Sub Posten(nr As Integer, bezeichnung As String, Optional konto As String = "")
        mand.abfrageAusführen("INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoBezeichnung, PoMwstProz, PoVarKz, PoIndexKennz, PoArtKennz, PoBkBlockPos, PoVorschreibKennz, PoGruppenNr, PoUeberleitung, PoRechtsbereich, PoÜbEmpfKonto00) VALUES (" & nr & ", 'P" & nr & "', '" & bezeichnung & "', 99, 0, 0, 1, 9999, '', 0, 0, 0, '" & konto & "')")
    End Sub

    ''' <summary>
    ''' The argument kurz serves as both the short and the long name, and every key starts with 2
    ''' decimals.
    ''' </summary>
    Private Sub Schluessel(nr As Integer, kurz As String)
        mand.abfrageAusführen("INSERT INTO AllgSchluesselDaten (SchlNummer, SchlKurzBezeich, SchlLangBezeich, SchlAnzDezimalen) VALUES (" & nr & ", '" & kurz & "', '" & kurz & "', 2)")
    End Sub

    <Fact>
    Public Sub Posten_NeuMitVorgaben_UndBezeichnung()
        ' Item 1 gets account 4000, and the account's name goes into the 2024 chart, so the form
        ' can show "Mieterlöse" beside it.
        Posten(1, "Hauptmiete", "4000")
        mand.abfrageAusführen("INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung) VALUES (2024, '4000', 'Mieterlöse')")
        Using frm = Öffnen(Of frmPoStamm)()
            Assert.Equal({"1", "Hauptmiete", "Mieterlöse"}, {Text(frm, "SelPoNr"), Text(frm, "inpPoBezeichnung"), Text(frm, "lblPoÜbKontoTxt0")})
            ' The number prompt for Neu is answered with 5. The answer is registered before the
            ' click that opens the prompt.
            Beantworten("sylavoMessageBox", "cmdOK", "inpText=5")
            frm.tscmdNeu_Click(Nothing, Nothing)
            ' A new item gets a description generated from its number.
            Assert.Equal({"5", "Vorschreibungsposten 5"}, {Text(frm, "SelPoNr"), Text(frm, "inpPoBezeichnung")})
            Dim inp = frm.Controls.Find("inpPoBezeichnung", True)(0)
            inp.Text = "Lift"
            ' WriteValue pushes the typed text into the bound record directly, since no focus
            ' change happens to do it.
            inp.DataBindings(0).WriteValue()
            frm.tscmdSpeichern_Click(Nothing, Nothing)
            ' New item 5 got the same defaults as item 1 (99, 1, 9999). The filter PoNr < 989
            ' leaves out the program's own items.
            Assert.Equal({"1|Hauptmiete|99|1|9999", "5|Lift|99|1|9999"}, Zeilen("SELECT PoNr, PoBezeichnung, PoMwstProz, PoArtKennz, PoBkBlockPos FROM AllgPostenDaten WHERE PoNr < 989 ORDER BY PoNr"))
        End Using
    End Sub

    ' An item that is still charged with an amount is not deleted.
    <Fact>
    Public Sub Posten_LoeschenNurOhneVorschreibung()
        Posten(1, "Hauptmiete")
        Posten(2, "Lift")
        ' Item 1 is charged 250 and item 2 only 0, so only item 2 may be deleted.
        mand.abfrageAusführen("INSERT INTO Vorschreibungen (VoPoNr, VoPoBetrag) VALUES (1, 250)")
        mand.abfrageAusführen("INSERT INTO Vorschreibungen (VoPoNr, VoPoBetrag) VALUES (2, 0)")
        Using frm = Öffnen(Of frmPoStamm)()
            Beantworten("MessageBoxForm", "Yes")
            ' The first delete, on item 1, is refused despite the Yes. NextDS then moves to item
            ' 2, whose delete succeeds.
            frm.tscmdLoeschen_Click(Nothing, Nothing)
            frm.tscmdNextDS_Click(Nothing, Nothing)
            Beantworten("MessageBoxForm", "Yes")
            frm.tscmdLoeschen_Click(Nothing, Nothing)
            Assert.Equal({"1"}, Zeilen("SELECT PoNr FROM AllgPostenDaten WHERE PoNr < 989"))
            ' After the delete, the form stands on item 1 again.
            Assert.Equal("1", Text(frm, "SelPoNr"))
        End Using
    End Sub

    ' A one-month item made always valid: a charge that began before the month status and runs through it stays, now to 2099.
    <Fact>
    Public Sub Posten_ImmerGueltigBehaeltLaufendeVorschreibung()
        Posten(1, "Hauptmiete")
        ' PoVarKz 1 is the one-month setting the test starts from. The charge ends after the month
        ' status that is set below.
        mand.abfrageAusführen("UPDATE AllgPostenDaten SET PoVarKz = 1")
        mand.abfrageAusführen("INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnBezugsDatum, BnAuszugsDatum) VALUES (1, 1, 1, '2020-01-01 00:00:00', '1899-12-30 00:00:00')")
        mand.abfrageAusführen("INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum, VoPoBnNr) VALUES (1, 1, 1, 500, 10, '2024-01-01 00:00:00', '2024-03-31 00:00:00', 0)")
        ' Set before Öffnen so that the form opens with this month status.
        Info.Monatsstatus = #2/1/2024#
        Using frm = Öffnen(Of frmPoStamm)()
            Beantworten("MessageBoxForm", "OK")
            ' Switching the combo to index 0 while the form is open triggers the change, and its
            ' message is answered OK.
            CType(frm.Controls.Find("cmbPoVarKz", True)(0), ComboBox).SelectedIndex = 0
        End Using
        ' The charge keeps its amount and start date, and its end moves out to 2099.
        Assert.Equal({"500|01.01.2024 00:00:00|31.12.2099 00:00:00"}, Zeilen("SELECT VoPoBetrag, VoPoAbDatum, VoPoBisDatum FROM Vorschreibungen"))
    End Sub

    ' Items 989 to 999 are the program's own (updates 67 and 99 make them): shown, but not to be edited.
    <Fact>
    Public Sub Posten_989Bis999NurLesen()
        ' 988 is the last editable number. The record after it is 989, which the new data folder
        ' already holds.
        Posten(988, "Eigener")
        Using frm = Öffnen(Of frmPoStamm)()
            Assert.True(frm.Controls.Find("inpPoBezeichnung", True)(0).Enabled)
            frm.tscmdNextDS_Click(Nothing, Nothing)
            Assert.Equal("989", Text(frm, "SelPoNr"))
            Assert.False(frm.Controls.Find("inpPoBezeichnung", True)(0).Enabled)
            ' Delete is disabled for these items as well.
            Assert.False(frm.tscmdLoeschen.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Schluessel_NeuUndDezimalen()
        Schluessel(1, "NFL")
        Using frm = Öffnen(Of frmSlStamm)()
            Assert.Equal({"1", "NFL"}, {Text(frm, "SelSlNr"), Text(frm, "inpSchlLangBezeich")})
            ' The prompt is answered with key number 7.
            Beantworten("sylavoMessageBox", "cmdOK", "inpText=7")
            frm.tscmdNeu_Click(Nothing, Nothing)
            Assert.Equal({"7", "Schlüssel 07"}, {Text(frm, "SelSlNr"), Text(frm, "inpSchlLangBezeich")})
            ' Index 3 means 3 decimals, as the row read back shows. The old value 2 lands in
            ' SchlAnzDezimalenVorher, while the unchanged key 1 keeps that field empty. The short
            ' name SL7 was generated as well.
            CType(frm.Controls.Find("cmbSchlAnzDezimalen", True)(0), ComboBox).SelectedIndex = 3
            Assert.Equal({"1|NFL|2|", "7|SL7|3|2"}, Zeilen("SELECT SchlNummer, SchlKurzBezeich, SchlAnzDezimalen, SchlAnzDezimalenVorher FROM AllgSchluesselDaten ORDER BY SchlNummer"))
            ' The new key is valid from 1900 to 2099.
            Assert.Equal({"01.01.1900 00:00:00|31.12.2099 00:00:00"}, Zeilen("SELECT SchlAbDatum, SchlBisDatum FROM AllgSchluesselDaten WHERE SchlNummer = 7"))
        End Using
    End Sub

    ' Jumping to a key by its number shows its decimals without recording them as changed; a delete then checks that
    ' key, which units are allotted by, and keeps it.
    <Fact>
    Public Sub Schluessel_SprungZeichnetKeineDezimalenAenderungAuf()
        Schluessel(1, "NFL")
        Schluessel(2, "WE")
        ' Key 2 gets 3 decimals. Object 12's key position 1 uses key 2, and unit 3 has a share on
        ' that position, so key 2 is in use.
        mand.abfrageAusführen("UPDATE AllgSchluesselDaten SET SchlAnzDezimalen = 3 WHERE SchlNummer = 2")
        mand.abfrageAusführen("INSERT INTO ObjSchlDaten (ObjSchlObjNr, ObjSchlPos, ObjSchlSchlNr) VALUES (12, 1, 2)")
        mand.abfrageAusführen("INSERT INTO BeSchlDaten (BeSchlObjNr, BeSchlBeNr, BeSchlSchlPos, BeSchlBetrag) VALUES (12, 3, 1, 80.5)")
        Using frm = Öffnen(Of frmSlStamm)()
            Dim nr = frm.Controls.Find("SelSlNr", True)(0)
            nr.Focus()
            nr.Text = ""
            ' Types "2" into the emptied number field after focusing it.
            Tippen(frm, "2")
            ' Mono's text box drops the combo's selection on each key it is handed, Enter too; Windows keeps it there.
            GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(nr, {New KeyPressEventArgs(ChrW(13))})
            Assert.Equal({"2", "3"}, {Text(frm, "SelSlNr"), Text(frm, "cmbSchlAnzDezimalen")})
            Beantworten("MessageBoxForm", "Yes")
            ' Deleting key 2 is refused because units are allotted by it.
            frm.tscmdLoeschen_Click(Nothing, Nothing)
        End Using
        ' Both keys remain, and neither records earlier decimals: the jump showed 3 without
        ' writing it down as a change.
        Assert.Equal({"1|2|", "2|3|"}, Zeilen("SELECT SchlNummer, SchlAnzDezimalen, SchlAnzDezimalenVorher FROM AllgSchluesselDaten ORDER BY SchlNummer"))
    End Sub

    ' Picking a key from the list shows that key's decimals.
    <Fact>
    Public Sub Schluessel_AuswahlZeigtSeineDezimalen()
        Schluessel(1, "NFL")
        Schluessel(2, "WE")
        mand.abfrageAusführen("UPDATE AllgSchluesselDaten SET SchlAnzDezimalen = 3 WHERE SchlNummer = 2")
        Using frm = Öffnen(Of frmSlStamm)()
            ' Index 1 is the second entry in the list, key 2.
            CType(frm.Controls.Find("SelSlNr", True)(0), ComboBox).SelectedIndex = 1
            Assert.Equal({"2", "3"}, {Text(frm, "SelSlNr"), Text(frm, "cmbSchlAnzDezimalen")})
        End Using
    End Sub

    ' A key that units of an object are allotted by is not deleted.
    <Fact>
    Public Sub Schluessel_LoeschenNurOhneBeSchluessel()
        Schluessel(1, "NFL")
        Schluessel(2, "WE")
        ' Here key 1 is the one in use, so only key 2 can be deleted, and the form returns to key
        ' 1 afterwards.
        mand.abfrageAusführen("INSERT INTO ObjSchlDaten (ObjSchlObjNr, ObjSchlPos, ObjSchlSchlNr) VALUES (12, 1, 1)")
        mand.abfrageAusführen("INSERT INTO BeSchlDaten (BeSchlObjNr, BeSchlBeNr, BeSchlSchlPos, BeSchlBetrag) VALUES (12, 3, 1, 80.5)")
        Using frm = Öffnen(Of frmSlStamm)()
            Beantworten("MessageBoxForm", "Yes")
            frm.tscmdLoeschen_Click(Nothing, Nothing)
            frm.tscmdNextDS_Click(Nothing, Nothing)
            Beantworten("MessageBoxForm", "Yes")
            frm.tscmdLoeschen_Click(Nothing, Nothing)
            Assert.Equal({"1"}, Zeilen("SELECT SchlNummer FROM AllgSchluesselDaten"))
            Assert.Equal("1", Text(frm, "SelSlNr"))
        End Using
    End Sub
End Class
