Imports System.Globalization
Imports System.Threading
Imports hvwDebKredStamm
Imports hvwDBCon
Imports Xunit

' The debtor and creditor master as the main window opens it: New, init(Info, AufrufArt), FormÖffnen into a tab.
Public Class DebKredStammTests
    Implements IDisposable
    ''' <summary>
    ''' Each test instance gets its own data folder, so rows written by one test are not seen by
    ''' another.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    ''' <summary>
    ''' Connection to the client database, shared by Sql and Zeile for seeding and checking rows.
    ''' </summary>
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ''' <summary>
    ''' Holds the TabControls that Öffnen adds; disposing it in Dispose also disposes them.
    ''' </summary>
    Private ReadOnly host As New Form
    ' What the user does in a dialog once it is on screen, by its type; message boxes get antwort.
    Private ReadOnly dialoge As New Dictionary(Of String, Action(Of Form))
    ''' <summary>
    ''' Compared with button captions through ToString: DialogResult.Yes matches a button labelled
    ''' "Yes". NeuerKunde and the delete test change it before the action that raises the box.
    ''' </summary>
    Private antwort As DialogResult = DialogResult.OK
    ''' <summary>
    ''' One entry per message box answered, so tests can count how many questions the form asked.
    ''' </summary>
    Private ReadOnly meldungen As New List(Of String)

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' A modal dialog runs its own message loop, which raises Application.Idle, so this handler
        ' can act on dialogs while the test is still inside the click that opened them.
        AddHandler Application.Idle, AddressOf Benutzer
        ' Address 7 and account 4711 (AdArtCode 2, linked to address 7) are the seed. The creditor
        ' view shows 4711 first, while the debitor view lists only the account the debitor test
        ' creates.
        Sql("INSERT INTO AdressStamm VALUES(7,'Maier', '', '', 'Hauptstraße 1', 'A', 4020, 'Linz', '', '', '', '', '', '', '', '', '', 1, #12/31/2999#, '')",
            "INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr, AdName, AdEinzugCode, AdSoftwartIntervallHV, AdSoftwartIntervallHB, AdMahnUnterdrücken, AdAnmerkungSymbol, AdAnrKz, AdKontoTypus) VALUES (4711, 2, 7, 'Maier', 1, 0, 0, 0, 0, 1, 0)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Application.Idle is a shared event; without removal this instance's handler would keep
        ' answering dialogs in later tests.
        RemoveHandler Application.Idle, AddressOf Benutzer
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Sub Benutzer(sender As Object, e As EventArgs)
        ' ToArray takes a snapshot, because clicking or closing a form changes
        ' Application.OpenForms while it is being walked.
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToArray
            If f.GetType.Name = "MessageBoxForm" Then
                ' The message text is read from every private String field of the box, so no field
                ' name has to be known; the title is put in front.
                meldungen.Add(f.Text & ": " & String.Join(" ", f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(f))))
                ' FirstOrDefault returns Nothing when the box has no button with that caption, and
                ' the next line then closes the box instead.
                Dim knopf = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = antwort.ToString)
                If knopf Is Nothing Then f.Close() Else knopf.PerformClick()
            ElseIf dialoge.ContainsKey(f.GetType.Name) Then
                Dim aktion = dialoge(f.GetType.Name)
                ' The action is removed before it runs, so it fires once even though Idle is
                ' raised again and again while the dialog stays open.
                dialoge.Remove(f.GetType.Name)
                aktion(f)
            End If
        Next
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Function Zeile(sql As String) As String
        Dim dt = mand.abfrageAusführen(sql)
        ' Nothing for an empty result is what the delete test uses to tell a removed row from a
        ' kept one.
        Return If(dt.Rows.Count = 0, Nothing, String.Join("|", dt.Rows(0).ItemArray))
    End Function

    Private Function Öffnen(art As frmDebKredStamm.AufrufArt) As frmDebKredStamm
        Dim frm As New frmDebKredStamm
        ' init must run before FormÖffnen so the form knows whether it serves creditors or
        ' debitors; the tab caption follows the same choice.
        frm.init(Info, art)
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, If(art = frmDebKredStamm.AufrufArt.Kreditor, "Kreditorenkontenstamm", "Debitorenkontenstamm"))
        Return frm
    End Function

    Private Shared Function Feld(frm As Form, name As String) As Control
        ' Searches nested controls too and takes the first match; a missing name throws instead of
        ' returning Nothing.
        Return frm.Controls.Find(name, True)(0)
    End Function

    Private Shared Function Knopf(frm As Form, name As String) As Button
        Return CType(Feld(frm, name), Button)
    End Function

    ' The new-customer dialog: number, where the address comes from, OK (and Yes to the question that follows).
    Private Sub NeuerKunde(nummer As String, neueAdresse As Boolean)
        antwort = DialogResult.Yes
        ' With neueAdresse True the action waits for frmKreditorNeu, otherwise for frmDebitorNeu.
        dialoge(If(neueAdresse, "frmKreditorNeu", "frmDebitorNeu")) =
            Sub(d)
                Feld(d, "inpObjNr").Text = nummer
                ' The radio button picks the source of the address: a new one typed in the address
                ' master, or one chosen from the existing addresses.
                CType(Feld(d, If(neueAdresse, "optNeuenBn", "optVorhandenenBn")), RadioButton).Checked = True
                Knopf(d, "cmdOK").PerformClick()
            End Sub
    End Sub

    ' Kreditor 4712 with a new address: the address master opens as a dialog, the user types the name and confirms.
    <Fact>
    Public Sub Kreditorenkontenstamm_NeuerKreditorMitNeuerAdresse()
        NeuerKunde("4712", True)
        dialoge("frmAdressStamm") = Sub(d)
                                        ' Focus first and then moving it to inpADROrt makes the
                                        ' name field go through entering and leaving, as with a
                                        ' user typing, before OK is clicked.
                                        Feld(d, "inpADRName").Focus()
                                        Feld(d, "inpADRName").Text = "Gruber"
                                        Feld(d, "inpADROrt").Focus()
                                        CType(d, hvwAdressStamm.frmAdressStamm).tscmdOK.PerformClick()
                                    End Sub
        Using frm = Öffnen(frmDebKredStamm.AufrufArt.Kreditor)
            Assert.Equal("4711", Feld(frm, "SelKundennummer").Text)
            frm.tscmdNeu.PerformClick()
            ' The new address gets number 8, after the seeded 7. PLZ 1230 and Wien are not typed
            ' by the test, so they come from the form.
            Assert.Equal("Gruber|1230|Wien", Zeile("SELECT ADRName, ADRPLZ, ADROrt FROM AdressStamm WHERE ADRNummer = 8"))
            Assert.Equal("2|8|Gruber|Wien|0", Zeile("SELECT AdArtCode, AdrNr, AdName, AdOrt, AdKontoTypus FROM AdDaten WHERE AdNr = 4712"))
            Assert.Equal("4712", Feld(frm, "SelKundennummer").Text)
            Assert.Equal("8", Feld(frm, "lblAdrNr").Text)
            ' The single message is the question after OK in the new-creditor dialog, answered
            ' Yes.
            Assert.Single(meldungen)
        End Using
    End Sub

    ' Debitor 100 gets the existing address 7, chosen in the address selection.
    <Fact>
    Public Sub Debitorenkontenstamm_NeuerDebitorMitVorhandenerAdresse()
        NeuerKunde("100", False)
        dialoge("frmAuswahlNeu") = Sub(d)
                                       Dim grd = CType(Feld(d, "grdObjekte"), DataGridView)
                                       ' The row is found by its Nummer cell, not by position, so
                                       ' the grid's sort order does not matter.
                                       grd.CurrentCell = grd.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("Nummer").Value) = 7).Cells(0)
                                       Knopf(d, "cmdOK").PerformClick()
                                   End Sub
        Using frm = Öffnen(frmDebKredStamm.AufrufArt.Debitor)
            frm.tscmdNeu.PerformClick()
            ' The new debitor takes name and street from address 7 and gets AdArtCode 1, while the
            ' seeded creditor has 2.
            Assert.Equal("1|7|Maier|Hauptstraße 1", Zeile("SELECT AdArtCode, AdrNr, AdName, AdAnschrift FROM AdDaten WHERE AdNr = 100"))
            ' Only 100 is listed, so the seeded creditor 4711 stays out of the debitor combo.
            Assert.Equal({"100"}, CType(Feld(frm, "SelKundennummer"), ComboBox).Items.Cast(Of Object).Select(Function(o) o.ToString))
            Assert.Contains("Hauptstraße 1", Feld(frm, "lblAdresseText").Text)
        End Using
    End Sub

    ' Deleting asks first: No keeps the creditor, Yes deletes it.
    <Fact>
    Public Sub Loeschen_NurNachBestaetigung()
        Using frm = Öffnen(frmDebKredStamm.AufrufArt.Kreditor)
            antwort = DialogResult.No
            frm.tscmdLoeschen.PerformClick()
            ' No keeps the row; the Yes below removes it.
            Assert.NotNull(Zeile("SELECT AdNr FROM AdDaten WHERE AdNr = 4711"))
            antwort = DialogResult.Yes
            frm.tscmdLoeschen.PerformClick()
            Assert.Null(Zeile("SELECT AdNr FROM AdDaten WHERE AdNr = 4711"))
            ' Both delete clicks raised one question each.
            Assert.Equal(2, meldungen.Count)
        End Using
    End Sub
End Class
