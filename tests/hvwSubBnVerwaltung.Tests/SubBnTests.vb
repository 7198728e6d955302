Imports System.Globalization
Imports System.Threading
Imports hvwDBCon
Imports Xunit

' Sub-tenant master and the transfer of sub-tenant bookings, as the main window opens them (New, FormÖffnen) on a
' data folder made from the schema; message boxes are answered Yes.
Public Class SubBnTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form
    Private ReadOnly tabForms As New TabControl
    Private ReadOnly meldungen As New List(Of String)
    ' What the user does in the next dialog of that type (by class name).
    Private ReadOnly dialoge As New Dictionary(Of String, Action(Of Form))

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.NotifyService = New NotifyIcon
        Info.Zugriffsrecht.SubBestandnehmer = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
        ' AdressStamm as the program's update 52 creates it.
        Sql("CREATE TABLE AdressStamm( ADRNummer LONG, ADRName text(80), ADRName2 text(80), ADRName3 text(80), ADRStrasse text(100), ADRNation text(40), ADRPLZ INTEGER, ADROrt text(40), ADRTuerNr text(10), ADRStock text(10), ADRStiege text(10), ADRBlock text(10), ADRTelefonNr text(30), ADRMobilNr text(30), ADRFaxNr text(60), ADREmail text(100), ADRHomepage text(255),AdrAnredeSymbol LONG, AdrEndDatum DATE, PRIMARY KEY(ADRNummer))",
            "INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRStrasse, ADRPLZ, ADROrt, AdrAnredeSymbol) VALUES (7, 'Huber', 'Anna', 'Ring 12/3', 1010, 'Wien', 1)",
            "INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRStrasse, ADRPLZ, ADROrt, AdrAnredeSymbol) VALUES (8, 'Maier', 'Karl', 'Gasse 1', 1020, 'Wien', 0)",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt, ObjHvStatusDatum, ObjGueltigAbDatum, ObjGueltigBisDatum, ObjBuKonto1) VALUES (12, 'Ring 12', '1010', 'Wien', '2024-03-01 00:00:00', '2000-01-01 00:00:00', '2099-12-31 00:00:00', '200000')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeArt, BeAktuellBnNr, BeAktuellSubBnNr) VALUES (12, 3, 1, 1, 1)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, AdrNr, BnBezugsDatum, BnAuszugsDatum, BnMwstProzent) VALUES (12, 3, 1, 7, '2020-01-01 00:00:00', '1899-12-30 00:00:00', 10)",
            "INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnName, SubAdrNr, SubBnBezugsDatum, SubBnAuszugsDatum, SubBnMahnKz, SubBnMwstProzent, SubBnKautionErlagKz) VALUES (12, 3, 1, 'Maier', 8, '2023-01-01 00:00:00', '1899-12-30 00:00:00', 1, 10, 0)",
            "INSERT INTO AllgPostenDaten (PoNr, PoBezeichnung, PoMwstProz, PoArtKennz, PoIndexKennz) VALUES (1, 'Hauptmietzins', 10, 1, 0)",
            "INSERT INTO SubVorschreibungen (SubVoPoObjNr, SubVoPoBeNr, SubVoPoNr, SubVoPoBetrag, SubVoPoMwstProzent, SubVoPoAbDatum, SubVoPoBisDatum) VALUES (12, 3, 1, 550, 10, '2023-01-01 00:00:00', '2099-12-31 00:00:00')")
        host.Controls.Add(tabForms)
        host.Show()
        AddHandler Application.Idle, AddressOf Dialog
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf Dialog
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Sub Dialog(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal And x.Visible).ToArray
            If f.GetType.Name = "MessageBoxForm" Then
                meldungen.Add(String.Join(" ", f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(f))))
                f.Controls.OfType(Of Button).First(Function(b) b.Text = "Yes" Or b.Text = "OK").PerformClick()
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

    Private Function Wert(abfrage As String) As String
        Return String.Join("|", mand.abfrageAusführen(abfrage).Rows(0).ItemArray.Select(Function(o) Convert.ToString(o)))
    End Function

    Private Function Öffnen(Of T As quariRa.hvwStandardForm)(frm As T, caption As String) As T
        Dim f As New quariRa.quariRa
        f.FormÖffnen(Info, tabForms, frm, caption)
        Application.DoEvents()
        Return frm
    End Function

    ' The master shows the sub-tenant with its address and charges; a changed field is written on Save.
    <Fact>
    Public Sub SubBnStamm_ZeigtUndSpeichert()
        Dim frm = Öffnen(New hvwSubBnVerwaltung.frmSubBnStamm, "Subbestandnehmerstamm")
        Dim feld = Function(name As String) frm.Controls.Find(name, True)(0)
        Assert.Equal("1", feld("SelSubBnNr").Text)
        Assert.Contains("Maier", feld("lblAdressText").Text)
        Dim grid = CType(feld("grdVorschr"), DataGridView)
        Assert.Equal(1, grid.Rows.Count)
        Assert.Equal("550,00", grid.Rows(0).Cells(6).Value)
        feld("inpSubBnUID").Focus()
        feld("inpSubBnUID").Text = "ATU99999999"
        feld("inpSubPersNr").Focus()
        CType(feld("cmbSubBnKautionErlagKz"), ComboBox).SelectedIndex = 6
        frm.tscmdSpeichern.PerformClick()
        Assert.True(feld("inpSubBnBuergeName").Visible)
        Assert.Equal("ATU99999999|6", Wert("SELECT SubBNUID, SubBnKautionErlagKz FROM SubBestandnehmerDaten"))
    End Sub

    ' A new sub-tenant of the unit follows the one who moved out: number 2 from the day after the move-out, with an
    ' existing address, the previous VAT rate and the previous charges; the unit points at it.
    <Fact>
    Public Sub SubBnNeuanlage_NachAuszugDesVorigen()
        Sql("UPDATE SubBestandnehmerDaten SET SubBnAuszugsDatum = '2024-02-29 00:00:00'")
        Info.ObjektNummer = 12 : Info.BeNummer = 3 : Info.BnNummer = 1
        dialoge("frmBaseNeuAnlage") = Sub(d) CType(d.Controls.Find("cmdOK", True)(0), Button).PerformClick()
        dialoge("frmAuswahlNeu") = Sub(d)
                                       Dim grd = CType(d.Controls.Find("grdObjekte", True)(0), DataGridView)
                                       grd.CurrentCell = grd.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("Nummer").Value) = 7).Cells(0)
                                       CType(d.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                                   End Sub
        Dim frm = Öffnen(New hvwSubBnVerwaltung.frmSubBnStamm With {.addNew = True}, "Subbestandnehmerstamm")
        frm.tscmdNeu.PerformClick()
        Assert.Equal("7|01.03.2024 00:00:00|10|1", Wert("SELECT SubAdrNr, SubBnBezugsDatum, SubBnMwstProzent, SubBnMahnKz FROM SubBestandnehmerDaten WHERE SubBnSubBnNr = 2"))
        Assert.Equal("2", Wert("SELECT BeAktuellSubBnNr FROM BestandseinheitsDaten"))
        Assert.Equal("550", Wert("SELECT SubVoPoBetrag FROM SubVorschreibungen WHERE SubVoPoAbDatum = '2024-03-01 00:00:00'"))
        Assert.Equal("2", frm.Controls.Find("SelSubBnNr", True)(0).Text)
        Console.WriteLine("DBG " & String.Join(vbLf, meldungen))
    End Sub
End Class
