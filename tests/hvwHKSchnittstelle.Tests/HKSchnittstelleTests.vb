Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports hvwHKSchnittstelle
Imports Xunit

' The heating-cost interface as the main window opens it (New, FormÖffnen into a tab). The providers, record types and
' their fields come from the program's own updates 69 and 73; unit 12/1 is let to Maier, who is known to ista as
' plant 123456, consumer 0007.
Public Class HKSchnittstelleTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
        .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly allg As New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Druck"))
        Call New RegReader.RegReader().RegWrite("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\HVWDokPath", ordner & "\Dok\", "REG_SZ")
        ' Update 69 set the interface's folders under the document folder of its run; here they follow the test's (HVWDokPath).
        Sql(mand, "DELETE FROM AllgEinstellungen WHERE AllgEinstNr IN (403, 404)",
            "INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRStrasse, ADRPLZ, ADROrt) VALUES (7, 'Maier', 'Anna', 'Gasse 3', 1020, 'Wien')",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt) VALUES (12, 'Hauptstraße 1', '1010', 'Wien')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr) VALUES (12, 1)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr, BnMwstProzent, BnBezugsDatum, BnAuszugsDatum, BnHKAnlageNr, BnHKAbnehmerNr) VALUES (12, 1, 1, 'Maier', 7, 10, '2020-03-01 00:00:00', '1899-12-30 00:00:00', '123456', '0007')",
            "INSERT INTO ObjHZLieferanten VALUES (12, 2, '2020-01-01 00:00:00', '2099-12-31 00:00:00', 0)",
            "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoMwstProz, PoArtKennz) VALUES (17, 'Heizung', 20, 51)",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum) VALUES (12, 17, '2000-01-01 00:00:00', '1899-12-30 00:00:00')",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 1, 1, 17, 80, 20, '2016-01-01 00:00:00', '1899-12-30 00:00:00')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Sub Sql(db As hvwDBConNET, ParamArray befehle() As String)
        For Each befehl In befehle
            db.abfrageAusführen(befehl)
        Next
    End Sub

    Private Function Öffnen(Of T As quariRa.hvwStandardForm)(frm As T) As T
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.GetType().Name)
        Return frm
    End Function

    ' Presses the start button; the print dialog it opens is answered with "Drucken". Returns the printed journal.
    Private Function Drucken(frm As Form, vorlage As String) As String()
        Dim antwort As EventHandler = Sub()
                                          For Each f As Form In Application.OpenForms
                                              If TypeOf f Is quariRa.hvwPrintDialog AndAlso f.Visible Then CType(f.Controls.Find("cmdDrucken", True)(0), Button).PerformClick() : Exit For
                                          Next
                                      End Sub
        AddHandler Application.Idle, antwort
        CType(frm.Controls.Find("DruckStarten", True)(0), Button).PerformClick()
        RemoveHandler Application.Idle, antwort
        Return File.ReadAllLines(Path.Combine(ordner, "Druck", vorlage & ".txt"))
    End Function

    Private Sub Wählen(frm As Form, combo As String, text As String)
        Dim c = CType(frm.Controls.Find(combo, True)(0), ComboBox)
        c.SelectedIndex = c.Items.IndexOf(text)
    End Sub

    ' The consumer record for ista: one fixed-width line per let unit of an object that the provider serves, in the
    ' provider's folder (fields in the order of the record layout, numbers padded with 0 on the left, texts with blanks on
    ' the right), and the journal; the object's assignment is marked as sent. A provider before ista is gone (the numbers
    ' have a gap), and the open-ended prescription counts, not an older closed one.
    <Fact>
    Public Sub Export_AbnehmerdatenFürIsta()
        Info.AllgError.autoMail = True
        Sql(allg, "DELETE FROM HKFirmenstamm WHERE HKFFAHvNr = 1")
        Sql(mand, "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 1, 1, 17, 50, 20, '2010-01-01 00:00:00', '2015-12-31 00:00:00')")
        Using frm = Öffnen(New frmHKSchnittstelleExport)
            Wählen(frm, "cmbHzLieferanten", "ista")
            Wählen(frm, "cmbHKSatzart", "Abnehmer-Daten")
            frm.Controls.Find("inpPeriodeVon", True)(0).Text = "01.01.2024"
            frm.Controls.Find("inpPeriodeBis", True)(0).Text = "31.12.2024"
            Dim druck = Drucken(frm, "HeizkostenExport")
            Assert.Equal("1;01.01.24;31.12.24;00012;0001;00;Maier;80;WARMWASSER ???", druck.Last)
            Dim datei = Directory.GetFiles(Path.Combine(ordner, "Dok", "1", "ista")).Single
            Assert.Equal({"01123456    000700012000101     Maier                         00000000000000200301991231000000080000000000              "}, File.ReadAllLines(datei))
        End Using
        Assert.Equal(1, CInt(mand.abfrageAusführen("SELECT ObjHzErstAnlage FROM ObjHZLieferanten WHERE ObjHZObjNr = 12").Rows(0)(0)))
    End Sub

    ' A new record type for the chosen provider and its first field are kept in the shared database.
    <Fact>
    Public Sub ParameterStamm_NeueSatzartMitFeld()
        Using frm = Öffnen(New frmHKParameterStamm)
            Wählen(frm, "cmbHkFirmen", "ista")
            CType(frm.Controls.Find("btnNewHkSatzArt", True)(0), Button).PerformClick()
            CType(frm.Controls.Find("btnNewHkFeld", True)(0), Button).PerformClick()
        End Using
        Dim satzart = allg.abfrageAusführen("SELECT HKSAHKCFaNr, HKSABezeichnung FROM HKSatzArt WHERE HKSANr = 14").Rows
        Assert.Equal("ista", satzart(0)(1).ToString.Split(" "c).Last)
        Assert.Equal(2, CInt(satzart(0)(0)))
        Dim feld = allg.abfrageAusführen("SELECT HKSFeldId, HKSZeichenposBeginn, HKSInhalt FROM HKSatzaufbau WHERE HKSHKSAID = 14").Rows
        Assert.Equal("1;1;Neue Feld-Nr. 1", String.Join(";", feld.Cast(Of DataRow).Single.ItemArray))
    End Sub

    ' Imports one ista line (01 heating, G credit or N charge, the amount in cents) for plant 123456, consumer 0007.
    Private Function Importieren(kennzeichen As String, cent As String) As String()
        Dim importOrdner = Path.Combine(ordner, "Dok", "1", "Heizkosten", "Import")
        Directory.CreateDirectory(importOrdner)
        File.WriteAllText(Path.Combine(importOrdner, "Dat_von_ista_Heizung.txt"), "01" & "0001200010100000" & kennzeichen & cent & "0002469" & "20" & "000000" & "000000" & "00000000" & Space(12) & "123456" & "0007" & "24" & vbCrLf)
        Using frm = Öffnen(New frmHKSchnittstelleImport)
            Wählen(frm, "cmbHzLieferanten", "ista")
            CType(frm.Controls.Find("cmbHzBuDateien", True)(0), ComboBox).SelectedIndex = 0
            Return Drucken(frm, "HeizkostenImport")
        End Using
    End Function

    Private Function Heizung() As Decimal
        Return CDec(mand.abfrageAusführen("SELECT VoPoBetrag FROM Vorschreibungen WHERE VoPoObjNr = 12 AND VoPoBeNr = 1 AND VoPoNr = 17").Rows.Cast(Of DataRow).Single()(0))
    End Function

    ' The ista cost split: the heating line found by plant and consumer number becomes the unit's heating prepayment
    ' (position of kind 51), listed in the journal.
    <Fact>
    Public Sub Import_IstaHeizkostenWerdenVorschreibung()
        Assert.Equal("1;01.01.16;30.12.99;00012;0001;00;Maier;123,45;HEIZUNG 17", Importieren("N", "00012345").Last)
        Assert.Equal(123.45D, Heizung())
    End Sub

    ' A line marked G is a credit: its amount is taken negative. So is an amount whose last digit is a letter of the
    ' provider's minus list (J stands for 0).
    <Fact>
    Public Sub Import_GutschriftWirdNegativ()
        Importieren("G", "00002000")
        Assert.Equal(-20D, Heizung())
        Sql(allg, "INSERT INTO HKFUmschluesselung VALUES(2, 1, #12/31/2016#, 'J', '', '0', -1)")
        Importieren("N", "0000150J")
        Assert.Equal(-15D, Heizung())
    End Sub

    ' The TECHEM mapping table (rows 1 and 2 from update 69) as "…" of a field of the S-Satz in edit opens it; the steps
    ' run in the dialog, which is closed then; its question is answered with Yes. No error is shown. Returns the
    ' table's rows (FortlNr;Ascii;Bedeutung;Vorzeichen).
    Private Function Umschlüsseln(schritte As Action(Of Form)) As String()
        Dim dialog As EventHandler = Sub()
                                         For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible).ToArray
                                             If f.GetType.Name = "MessageBoxForm" Then
                                                 f.Controls.OfType(Of Button).First(Function(b) b.Text = "Yes").PerformClick()
                                             ElseIf TypeOf f Is frmHKUmschluesselTabellen AndAlso f.Tag Is Nothing Then
                                                 f.Tag = "gespielt"
                                                 schritte(f)
                                                 f.Close()
                                             End If
                                         Next
                                     End Sub
        Info.AllgError.autoMail = True
        AddHandler Application.Idle, dialog
        Using frm = Öffnen(New frmHKParameterStamm)
            Klicken(frm, "btnEditHkFeld")
            Klicken(frm, "btnUmschluesselTabelleForm")
        End Using
        RemoveHandler Application.Idle, dialog
        Assert.Null(Info.AllgError.ErrorReport)
        Return allg.abfrageAusführen("SELECT HKCFortlNr, HKCAscii, HKCBedeutung, HKCVorzeichen FROM HKFUmschluesselung WHERE HKCID = 1 ORDER BY HKCFortlNr").Rows.Cast(Of DataRow).Select(Function(r) String.Join(";", r.ItemArray)).ToArray
    End Function

    Private Shared Sub Klicken(frm As Form, knopf As String)
        CType(frm.Controls.Find(knopf, True)(0), Button).PerformClick()
    End Sub

    ' "Neues Feld" fills the first gap in the numbering (here 1: digit 0, positive), then, with none left, adds the next
    ' number (3: digit 1, positive).
    <Fact>
    Public Sub Umschluesselung_NeuesFeldFuelltLueckeUndHaengtAn()
        Sql(allg, "DELETE FROM HKFUmschluesselung WHERE HKCID = 1 AND HKCFortlNr = 1")
        Assert.Equal({"1;;0;1", "2;Æ;0;-1", "3;;1;1"}, Umschlüsseln(Sub(d)
                                                                        Klicken(d, "btnNew")
                                                                        Klicken(d, "btnNew")
                                                                    End Sub))
    End Sub

    ' With no mapping table at all (the dialog reports the empty list as it opens), "Neu" makes table 1 with its 20
    ' mappings: each digit positive, then negative.
    <Fact>
    Public Sub Umschluesselung_NeueTabelleOhneVorhandene()
        Sql(allg, "DELETE FROM HKFUmschluesselung", "DELETE FROM HKFUmschluesselBezeichnungen")
        Dim zeilen = Umschlüsseln(Sub(d)
                                      Info.AllgError.ErrorReport = Nothing
                                      CType(d, frmHKUmschluesselTabellen).tscmdNeu.PerformClick()
                                  End Sub)
        Assert.Equal(20, zeilen.Length)
        Assert.Equal({"1;;0;1", "2;;0;-1", "20;;9;-1"}, {zeilen(0), zeilen(1), zeilen(19)})
    End Sub

    ' A character typed into row 1 with "Feld Bearbeiten" is stored when the field is left.
    <Fact>
    Public Sub Umschluesselung_ZeichenEintippen()
        Assert.Equal("1;A;0;1", Umschlüsseln(Sub(d)
                                                 Klicken(d, "btnEdit")
                                                 Eintippen(d, "inpHKCAscii=A")
                                                 Drücken(d, Keys.Tab)
                                             End Sub)(0))
    End Sub

    ' "Feld Löschen" on the row chosen in the grid deletes it.
    <Fact>
    Public Sub Umschluesselung_FeldLoeschen()
        Assert.Equal({"1;Ù;0;1"}, Umschlüsseln(Sub(d)
                                                   Dim grid = CType(d.Controls.Find("gridUmschlTabellen", True)(0), DataGridView)
                                                   grid.CurrentCell = grid.Rows(1).Cells(1)
                                                   Klicken(d, "btnDelete")
                                               End Sub))
    End Sub
End Class
