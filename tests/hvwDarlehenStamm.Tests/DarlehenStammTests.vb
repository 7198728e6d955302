Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports hvwDBCon
Imports hvwDarlehenStamm
Imports Xunit

' The loan master as the main window opens it: New, then FormÖffnen puts it into a tab.
Public Class DarlehenStammTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt) VALUES (12, 'Gasse 12', '1010', 'Wien')",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt) VALUES (13, 'Weg 13', '8010', 'Graz')",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt) VALUES (14, 'Platz 100%', '8020', 'Graz')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Function Öffnen() As frmDarlehenStamm
        Dim frm As New frmDarlehenStamm, tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Darlehenstamm")
        Return frm
    End Function

    Private Shared Function Feld(frm As Form, name As String) As Control
        Return frm.Controls.Find(name, True)(0)
    End Function

    ' Combos and fields as shown: object, loan, description, first due date.
    Private Shared Function Anzeige(frm As Form) As String
        Return String.Join(",", {"SelObj", "SelDarlehen", "inpDaBezeich", "inpFaellig1"}.Select(Function(n) Feld(frm, n).Text))
    End Function

    ' The user types into a field (it has the focus) and leaves it.
    Private Shared Sub Eingeben(frm As Form, name As String, text As String)
        Feld(frm, name).Focus()
        Feld(frm, name).Text = text
        Feld(frm, "inpDaBezeich").Focus()
    End Sub

    Private Shared Sub Enter(ctl As Control)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {New KeyPressEventArgs(Chr(13))})
    End Sub

    Private Function Zeilen(sql As String) As String()
        Return mand.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Sub DreiDarlehen()
        Sql("INSERT INTO Darlehen (DaObjNr, DaDaNr, DaBezeich, DaFällig1TT, DaFällig1MM) VALUES (12, 1, 'A', 1, 4), (13, 1, 'B', 2, 5), (13, 2, 'C', 3, 6)")
    End Sub

    ' New: the object is chosen from the list (filtered by postcode), the number asked for; then the fields are entered,
    ' saved and shown again when the form is opened anew.
    <Fact>
    Public Sub Darlehen_NeuFuerObjektAnlegenSpeichernUndWiederAnzeigen()
        Using frm = Öffnen()
            Beantworten("frmNeuDarlehenObjListe", "cmdOK", "inpKriterium=8010")
            Beantworten("sylavoMessageBox", "cmdOK", "inpText=2")
            frm.tscmdNeu_Click(Nothing, Nothing)
            Assert.Equal({"13", "2"}, {Feld(frm, "SelObj").Text, Feld(frm, "SelDarlehen").Text})
            For Each f In {"inpDaBezeich=Wohnbauförderung", "inpDaDarlNr=AT-4711", "inpDaUrsprungsDarl=900", "inpDaRestKapital=750,5"}
                Eingeben(frm, f.Split("="c)(0), f.Split("="c)(1))
            Next
            Eingeben(frm, "inpFaellig1", "15-03")
            Eingeben(frm, "inpFaellig2", "1.9")
            frm.tscmdSpeichern_Click(Nothing, Nothing)
        End Using
        Assert.Equal({"13|2|AT-4711|Wohnbauförderung|15|3|1|9|900|750,5"}, Zeilen("SELECT DaObjNr, DaDaNr, DaDarlNr, DaBezeich, DaFällig1TT, DaFällig1MM, DaFällig2TT, DaFällig2MM, DaUrsprungsdarl, DaRestkapital FROM Darlehen"))
        Using frm = Öffnen()
            Assert.Equal({"13,2,Wohnbauförderung,15.3.", "1.9.", "750,50"}, {Anzeige(frm), Feld(frm, "inpFaellig2").Text, Feld(frm, "inpDaRestKapital").Text})
        End Using
    End Sub

    ' Without a chosen object, or with a loan number that is no number, no loan is created.
    <Fact>
    Public Sub Neu_OhneObjektOderGueltigeNummer_LegtNichtsAn()
        Using frm = Öffnen()
            Dim schließen As EventHandler = Nothing
            schließen = Sub()
                            For Each f As Form In Application.OpenForms
                                If TypeOf f Is frmNeuDarlehenObjListe AndAlso f.Visible Then RemoveHandler Application.Idle, schließen : f.Close() : Exit For
                            Next
                        End Sub
            AddHandler Application.Idle, schließen
            frm.tscmdNeu_Click(Nothing, Nothing)
            Beantworten("frmNeuDarlehenObjListe", "cmdOK")
            Beantworten("sylavoMessageBox", "cmdOK", "inpText=abc")
            frm.tscmdNeu_Click(Nothing, Nothing)
            Assert.Empty(Zeilen("SELECT * FROM Darlehen"))
        End Using
    End Sub

    ' Moving through the records keeps both combos and the fields on the same loan.
    <Fact>
    Public Sub Blaettern_ZeigtCombosUndFelderDesselbenDarlehens()
        DreiDarlehen()
        Using frm = Öffnen()
            Dim gezeigt As New List(Of String) From {Anzeige(frm)}
            frm.tscmdLastDS_Click(Nothing, Nothing) : gezeigt.Add(Anzeige(frm))
            frm.tscmdPrevDS_Click(Nothing, Nothing) : gezeigt.Add(Anzeige(frm))
            frm.tscmdFirstDS_Click(Nothing, Nothing) : gezeigt.Add(Anzeige(frm))
            frm.tscmdPrevDS_Click(Nothing, Nothing) : gezeigt.Add(Anzeige(frm))
            Assert.Equal({"12,1,A,1.4.", "13,2,C,3.6.", "13,1,B,2.5.", "12,1,A,1.4.", "12,1,A,1.4."}, gezeigt)
        End Using
    End Sub

    ' An unknown loan number puts the previous numbers back; Enter in the object combo shows that object's first loan.
    <Fact>
    Public Sub Suchen_NachDarlehenUndObjekt()
        DreiDarlehen()
        Using frm = Öffnen()
            Dim obj = Feld(frm, "SelObj"), darl = Feld(frm, "SelDarlehen")
            obj.Focus()
            darl.Focus()
            darl.Text = "9"
            Enter(darl)
            Assert.Equal("12,1,A,1.4.", Anzeige(frm))
            obj.Focus()
            obj.Text = "13"
            Enter(obj)
            Assert.Equal("13,1,B,2.5.", Anzeige(frm))
            darl.Focus()
            darl.Text = "2"
            Enter(darl)
            Assert.Equal("13,2,C,3.6.", Anzeige(frm))
        End Using
    End Sub

    ' A due date needs day and month: input without a separator or with an empty part is not taken.
    <Fact>
    Public Sub Faelligkeit_OhneTagUndMonat_WirdNichtUebernommen()
        DreiDarlehen()
        Using frm = Öffnen()
            Eingeben(frm, "inpFaellig1", "15")
            Eingeben(frm, "inpFaellig2", "15.")
            frm.tscmdSpeichern_Click(Nothing, Nothing)
        End Using
        Assert.Equal({"1|4||"}, Zeilen("SELECT DaFällig1TT, DaFällig1MM, DaFällig2TT, DaFällig2MM FROM Darlehen WHERE DaObjNr = 12"))
    End Sub

    ' Delete asks, removes the loan at once and shows the one before; after the last one the form is emptied.
    <Fact>
    Public Sub Loeschen_ZeigtVorherigesUndLeertAmEnde()
        Sql("INSERT INTO Darlehen (DaObjNr, DaDaNr, DaBezeich) VALUES (12, 1, 'A'), (13, 1, 'B')")
        Using frm = Öffnen()
            frm.tscmdLastDS_Click(Nothing, Nothing)
            Beantworten("MessageBoxForm", "No")
            frm.tscmdLoeschen_Click(Nothing, Nothing)
            Beantworten("MessageBoxForm", "Yes")
            frm.tscmdLoeschen_Click(Nothing, Nothing)
            Assert.Equal({"12|1"}, Zeilen("SELECT DaObjNr, DaDaNr FROM Darlehen"))
            Assert.Equal("12,1,A,..", Anzeige(frm))
            Beantworten("MessageBoxForm", "Yes")
            frm.tscmdLoeschen_Click(Nothing, Nothing)
            Assert.Empty(Zeilen("SELECT * FROM Darlehen"))
            Assert.Equal(",,,", Anzeige(frm))
            Assert.False(Feld(frm, "SelObj").Enabled)
        End Using
    End Sub

    ' The loan chosen in the selection aid is shown.
    <Fact>
    Public Sub Auswahl_ZeigtDasGewaehlteDarlehen()
        DreiDarlehen()
        Using frm = Öffnen()
            Dim wählen As EventHandler = Nothing
            wählen = Sub()
                         For Each f As Form In Application.OpenForms
                             If TypeOf f Is hvwAuswahlhilfen.frmDarlehen AndAlso f.Visible Then
                                 RemoveHandler Application.Idle, wählen
                                 Dim dlg = CType(f, hvwAuswahlhilfen.frmDarlehen)
                                 dlg.getGrid.CurrentCell = dlg.getGrid.Rows(2).Cells(0)
                                 dlg.cmdOK_Click(Nothing, EventArgs.Empty)
                                 Exit For
                             End If
                         Next
                     End Sub
            AddHandler Application.Idle, wählen
            frm.tscmdAuswahl_Click(Nothing, Nothing)
            Assert.Equal("13,2,C,3.6.", Anzeige(frm))
        End Using
    End Sub

    ' The object list for a new loan filters by address or town (wildcards taken literally) or by postcode.
    <Fact>
    Public Sub ObjektListe_FiltertNachAnschriftOrtUndPlz()
        Using dlg As New frmNeuDarlehenObjListe
            dlg.init(Info)
            dlg.Show()
            Dim kriterium = Feld(dlg, "inpKriterium"), gefunden = Feld(dlg, "lblAnzahl")
            Dim ergebnis As New List(Of String)
            For Each f In {"rdAnschrift=100%", "rdAnschrift=s%1", "rdAnschrift=Gasse", "rdOrt=graz", "rdPLZ=1010", "rdPLZ=Wien"}
                CType(Feld(dlg, f.Split("="c)(0)), RadioButton).Checked = True
                kriterium.Text = f.Split("="c)(1)
                ergebnis.Add(gefunden.Text)
            Next
            Assert.Equal({"1", "0", "1", "2", "1", "3"}, ergebnis)
        End Using
    End Sub
End Class
