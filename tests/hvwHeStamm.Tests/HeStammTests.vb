Imports System.Globalization
Imports System.Threading
Imports hvwHeStamm
Imports hvwDBCon
Imports Xunit

' The owner master as the main window opens it: New frmHeStamm, FormÖffnen into a tab (init(Info) runs there).
Public Class HeStammTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form
    ' The message boxes the form shows (caption: text), each closed with OK; what the user does in a dialog, by its type.
    Private ReadOnly meldungen As New List(Of String)
    Private ReadOnly dialoge As New Dictionary(Of String, Action(Of Form))

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        AddHandler Application.Idle, AddressOf Meldung
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRName3, ADRStrasse, ADRNation, ADRPLZ, ADROrt, ADRTuerNr, ADRStock, ADRStiege, ADRBlock, ADRTelefonNr, ADRMobilNr, ADRFaxNr, ADREmail, ADRHomepage, AdrAnredeSymbol, AdrEndDatum) VALUES (7,'Maier', '', '', 'Hauptstraße 1', 'A', 4020, 'Linz', '', '', '', '', '', '', '', 'maier@example.at', '', 1, #12/31/2999#)",
            "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjLtztBeiblJahr) VALUES (1, 'Haus 1', 2023)",
            "INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, HeName, AdrNr, HeFinanzamtskz, HeAfaArt, HeEmailVersandJN, HeAnredeSymbol) VALUES (1, 1, 'Huber', 0, 0, 0, 0, 0)",
            "INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, HeName, AdrNr, HeFinanzamtskz, HeAfaArt, HeEmailVersandJN, HeAnredeSymbol) VALUES (1, 2, 'Berger', 0, 0, 0, 0, 0)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf Meldung
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Sub Meldung(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToArray
            If f.GetType.Name = "MessageBoxForm" Then
                meldungen.Add(f.Text & ": " & String.Join(" ", f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(f))))
                f.Close()
            ElseIf dialoge.ContainsKey(f.GetType.Name) Then
                Dim aktion = dialoge(f.GetType.Name)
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
        Return If(dt.Rows.Count = 0, Nothing, String.Join("|", dt.Rows(0).ItemArray))
    End Function

    Private Function Öffnen() As frmHeStamm
        Dim frm As New frmHeStamm
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Hauseigentümerstamm")
        Return frm
    End Function

    Private Shared Function Feld(frm As Form, name As String) As Control
        Return frm.Controls.Find(name, True)(0)
    End Function

    ' The next dialog of this type gets the texts (field=value) and its OK button is pressed.
    Private Sub Eingabe(dialog As String, ParamArray felder() As String)
        dialoge(dialog) = Sub(d)
                              For Each f In felder
                                  Feld(d, f.Split("="c)(0)).Text = f.Split("="c)(1)
                              Next
                              CType(Feld(d, "cmdOk"), Button).PerformClick()
                          End Sub
    End Sub

    Private Shared Sub Klick(frm As Form, knopf As String)
        Dim b = CType(Feld(frm, knopf), Button)
        CType(b.Parent.Parent, TabControl).SelectedTab = CType(b.Parent, TabPage)
        b.PerformClick()
    End Sub

    ' The owner 1/2 is looked up by number, its UID typed in and the tax type chosen; going on saves both.
    <Fact>
    Public Sub Hauseigentuemerstamm_AendernUndSpeichern()
        Using frm = Öffnen()
            Assert.Equal("1", Feld(frm, "SelHeNr").Text)
            Feld(frm, "SelHeNr").Text = "2"
            Feld(frm, "SelHeNr").Focus()
            Feld(frm, "inpHeUID").Focus()
            Assert.Equal("Berger", Feld(frm, "inpHeName").Text)
            Feld(frm, "inpHeUID").Text = "ATU12345678"
            CType(Feld(frm, "cmbVersteuerungsKz"), ComboBox).SelectedIndex = 1
            Feld(frm, "cmbVersteuerungsKz").Focus()
            Feld(frm, "inpHeSteuerNr").Focus()
            Assert.True(meldungen.Count = 0, String.Join(vbLf, meldungen))
            Assert.Equal("ATU12345678|1", Zeile("SELECT HeUID, HeVersteuerungsKz FROM HauseigentümerDaten WHERE HeObjNr = 1 AND HeHeNr = 2"))
        End Using
    End Sub

    ' A new owner needs an existing object and a number not yet taken (an empty number makes none); it starts with 0 in its number fields.
    <Fact>
    Public Sub Neu_NurFuerVorhandenesObjektUndFreieNummer()
        Using frm = Öffnen()
            Eingabe("frmHeNeu", "inpObj=1", "inpHe=3")
            frm.tscmdNeu.PerformClick()
            Assert.Equal("3|0|0|0", Zeile("SELECT HeHeNr, HeAfaArt, HeFinanzamtskz, HeNeueInstandsJN FROM HauseigentümerDaten WHERE HeObjNr = 1 AND HeHeNr = 3"))
            Assert.Equal("3", Feld(frm, "SelHeNr").Text)
            Assert.Empty(meldungen)
            Eingabe("frmHeNeu", "inpObj=1", "inpHe=2")
            frm.tscmdNeu.PerformClick()
            Eingabe("frmHeNeu", "inpObj=9", "inpHe=1")
            frm.tscmdNeu.PerformClick()
            Eingabe("frmHeNeu", "inpObj=1", "inpHe=")
            frm.tscmdNeu.PerformClick()
            Assert.Equal("3", Zeile("SELECT COUNT(*) FROM HauseigentümerDaten"))
            Assert.Equal(2, meldungen.Count)
        End Using
    End Sub

    ' A year row for repairs is added once (a second one for the same year is refused) and deleted again.
    <Fact>
    Public Sub Instandsetzung_JahreszeileNeuUndLoeschen()
        Using frm = Öffnen()
            Eingabe("frmJahrHinzufügen", "inpJahr=2020")
            Klick(frm, "cmdInstandNeu")
            Eingabe("frmJahrHinzufügen", "inpJahr=20")
            Klick(frm, "cmdInstandNeu")
            Assert.Equal("1|1|2|2020|0|N", Zeile("SELECT HeBeiblObjNr, HeBeiblHeNr, HeBeiblAufwArt, HeBeiblJahr, HeBeiblBetrag, HeBeiblJN FROM HeBeiblJahresDaten"))
            Assert.Equal("1", Zeile("SELECT COUNT(*) FROM HeBeiblJahresDaten"))
            Assert.Equal("2020", CType(Feld(frm, "grdInstandsetzung"), DataGridView).Rows(0).Cells(1).Value)
            Eingabe("frmJahrLöschen", "inpJahr=2020")
            Klick(frm, "cmdInstandLöschen")
            Assert.Null(Zeile("SELECT * FROM HeBeiblJahresDaten"))
        End Using
    End Sub

    ' The fraction gives the share in percent, saved with the record.
    <Fact>
    Public Sub AnteileAusBruch()
        Using frm = Öffnen()
            Feld(frm, "inpHeAnteileBruchZähler").Focus()
            Feld(frm, "inpHeAnteileBruchZähler").Text = "1"
            Feld(frm, "inpHeAnteileBruchNenner").Focus()
            Feld(frm, "inpHeAnteileBruchNenner").Text = "8"
            Feld(frm, "inpHeAbDatum").Focus()
            Assert.Equal("12,5000", Feld(frm, "inpHeAnteile").Text)
            frm.tsMoveNextDS.PerformClick()
            Assert.Equal("1|8|12,5", Zeile("SELECT HeAnteileBruchZähler, HeAnteileBruchNenner, HeAnteile FROM HauseigentümerDaten WHERE HeHeNr = 1"))
        End Using
    End Sub

    ' An existing address given to the owner through the address label is taken over into the owner's record.
    <Fact>
    Public Sub VorhandeneAdresseZuweisen_UebernimmtAnschrift()
        dialoge("frmAuswahlNeu") = Sub(d)
                                       Dim grd = CType(Feld(d, "grdObjekte"), DataGridView)
                                       grd.CurrentCell = grd.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("Nummer").Value) = 7).Cells(0)
                                       CType(Feld(d, "cmdOK"), Button).PerformClick()
                                   End Sub
        Using frm = Öffnen()
            CType(Feld(frm, "lblAdressenObjekt"), AdressLabel.AdressLabel).tsVorhandeneAdrZuweisen.PerformClick()
            Assert.Equal("7|Maier|Hauptstraße 1|4020|Linz", Zeile("SELECT AdrNr, HeName, HeStrasse, HePlz, HeOrt FROM HauseigentümerDaten WHERE HeHeNr = 1"))
            Assert.Equal("Maier", Feld(frm, "lblHeName").Text)
        End Using
    End Sub

    ' An owner with empty (null) address number, finance office and share marker is shown like any other: nothing of the
    ' owner shown before is written into it, and the repairs grid lists its year.
    <Fact>
    Public Sub EigentuemerMitLeerenFeldern_WirdAngezeigtOhneDenVorigenZuUebernehmen()
        Sql("UPDATE HauseigentümerDaten SET HeAfaArt = 1 WHERE HeHeNr = 1",
            "UPDATE HauseigentümerDaten SET AdrNr = NULL, HeFinanzamtskz = NULL WHERE HeHeNr = 2",
            "INSERT INTO ObjBeiblJahresSummen (BeiblObjNr, BeiblAufwArt, BeiblJahr, BeiblBetrag) VALUES (1, 1, 2020, 100)",
            "INSERT INTO HeBeiblJahresDaten (HeBeiblObjNr, HeBeiblHeNr, HeBeiblAufwArt, HeBeiblJahr, HeBeiblBetrag) VALUES (1, 2, 1, 2020, 100)")
        Using frm = Öffnen()
            Feld(frm, "SelHeNr").Text = "2"
            Feld(frm, "SelHeNr").Focus()
            Feld(frm, "inpHeUID").Focus()
            Assert.True(meldungen.Count = 0, String.Join(vbLf, meldungen))
            Assert.Equal("Berger", Feld(frm, "inpHeName").Text)
            Assert.Equal("0|0", Zeile("SELECT HeAfaArt, HeFinanzamtskz FROM HauseigentümerDaten WHERE HeHeNr = 2"))
            Assert.Equal("2020", CType(Feld(frm, "grdGroßrep"), DataGridView).Rows(0).Cells(1).Value)
        End Using
    End Sub

    ' The bank code typed shows that bank's name, whatever order the bank table holds them in.
    <Fact>
    Public Sub Bankleitzahl_ZeigtDenNamenDieserBank()
        Dim allg As New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
        allg.abfrageAusführen("INSERT INTO AllgBankDaten (BaBankleitz, BaKurzBezeich) VALUES (20000, 'Sparkasse')")
        allg.abfrageAusführen("INSERT INTO AllgBankDaten (BaBankleitz, BaKurzBezeich) VALUES (10000, 'Raiffeisen')")
        Using frm = Öffnen()
            Feld(frm, "inpHeBankltz").Text = "20000"
            Assert.Equal(" = Sparkasse", Feld(frm, "lblBankName").Text)
        End Using
    End Sub

    Private Shared Function Anrufliste(frm As Form, eintrag As String) As ToolStripItem
        Return CType(CType(Feld(frm, "ToolBar"), ToolStrip).Items("tscmdAnrufliste"), ToolStripDropDownItem).DropDownItems(eintrag)
    End Function

    ' "Neuer Anruf" on owner 1/1 stores the call with the subject typed, as a call of an owner (AnrufAufrufArt 3) at the
    ' owner's address; "Anrufe verwalten" is enabled from then on.
    <Fact>
    Public Sub NeuerAnruf_BeimEigentuemer()
        Sql("UPDATE HauseigentümerDaten SET AdrNr = 7 WHERE HeHeNr = 1")
        dialoge("frmAnruflisten") = Sub(d)
                                        Eintippen(d, "inpAnrufBetreff=Heizung", "rchAnrufKommentar=")
                                        d.Close()
                                    End Sub
        Using frm = Öffnen()
            Assert.False(Anrufliste(frm, "tsMenuItemAnrufeVerwalten").Enabled)
            Anrufliste(frm, "tsMenuItemNeuerAnruf").PerformClick()
            Assert.Equal("Heizung|7|3", Zeile("SELECT AnrufBetreff, AnrufAdrNr, AnrufAufrufArt FROM Anruflisten"))
            Assert.True(Anrufliste(frm, "tsMenuItemAnrufeVerwalten").Enabled)
        End Using
    End Sub

    ' "Anrufe verwalten" shows the calls at the owner's address, not those of another owner (address 5).
    <Fact>
    Public Sub AnrufeVerwalten_ZeigtDieAnrufeDesEigentuemers()
        Sql("UPDATE HauseigentümerDaten SET AdrNr = 7 WHERE HeHeNr = 1",
            "INSERT INTO Anruflisten (AnrufID, AnrufBetreff, AnrufAdrNr, AnrufDatum, AnrufBeginn, AnrufEnde, AnrufObjNr, AnrufAufrufArt) VALUES (1, 'Fenster', 5, #03/01/2024#, #03/01/2024 10:00#, #03/01/2024 10:05#, -1, 3)",
            "INSERT INTO Anruflisten (AnrufID, AnrufBetreff, AnrufAdrNr, AnrufDatum, AnrufBeginn, AnrufEnde, AnrufObjNr, AnrufAufrufArt) VALUES (2, 'Heizung', 7, #03/02/2024#, #03/02/2024 10:00#, #03/02/2024 10:05#, -1, 3)")
        Dim gezeigt As String = Nothing
        dialoge("frmAnruflisten") = Sub(d)
                                        gezeigt = Feld(d, "inpAnrufBetreff").Text & "|" & CType(Feld(d, "lstvAnruflisteAdrNr"), ListView).Items.Count
                                        d.Close()
                                    End Sub
        Using frm = Öffnen()
            Anrufliste(frm, "tsMenuItemAnrufeVerwalten").PerformClick()
        End Using
        Assert.Equal("Heizung|1", gezeigt)
    End Sub
End Class
