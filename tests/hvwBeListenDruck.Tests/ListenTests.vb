Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports hvwBeListenDruck
Imports hvwDBCon
Imports quariRa
Imports Xunit

' The unit lists of the main window's print tree, opened as the main window does (New, FormÖffnen into a tab) and
' printed through their start button and the print dialog, on a data folder made from the schema.
Public Class ListenTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001,
                                                           .Buchungsjahr = 2024, .Monatsstatus = #3/1/2024#, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' The forms' errors go to the error report instead of a message box that would wait for a person.
        Info.AllgError.autoMail = True
        Sql("UPDATE AllgEinstellungen SET AllgEinstWert = '" & ordner & "' WHERE AllgEinstNr = 665",
            "UPDATE AllgMandDaten SET MandName = 'Hausverwaltung Berger', MandIndBezKurz1 = 'VPI 2020', MandDVR = 0, MandNation = '', MandPlz = 1010, MandOrt = 'Wien'",
            "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjAnschrift, ObjPlz, ObjOrt, ObjGueltigBisDatum, ObjHvStatusDatum, ObjMonÜbKz) VALUES (12, 'Haus', 'Hauptstraße 1', '1010', 'Wien', '2099-12-31 00:00:00', '2024-03-01 00:00:00', 0)",
            "INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2) VALUES (7, 'Maier', 'Anna')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr, BeTuerNr, BeArt, BeFreiesFeld) VALUES (12, 1, 1, '3', 0, '')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr, BnAnredeSymbol) VALUES (12, 1, 1, 'Maier', 7, 0)",
            "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoMwstProz, PoVarKz) VALUES (1, 'HMZ', 10, 0)",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum, ObjPoPlazierungNr, ObjPoSchlPos) VALUES (12, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00', 1, 0)")
        Info.ListLabel.Core.LlPreviewSetTempPath(ordner)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Sub Öffnen(frm As hvwStandardForm)
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.GetType().Name)
    End Sub

    ' Presses the form's button; the print dialog it shows is answered with "Drucken" once it is on screen.
    Private Sub Drucken(frm As Form, Optional knopf As String = "DruckStarten", Optional start As Action = Nothing)
        Dim antworten As EventHandler = Nothing
        antworten = Sub()
                        Dim dlg = Application.OpenForms.OfType(Of hvwPrintDialog).FirstOrDefault(Function(f) f.Visible)
                        If dlg Is Nothing Then Return
                        RemoveHandler Application.Idle, antworten
                        CType(dlg.Controls.Find("cmdDrucken", True)(0), Button).PerformClick()
                    End Sub
        AddHandler Application.Idle, antworten
        If start IsNot Nothing Then start() Else CType(frm.Controls.Find(knopf, True)(0), Button).PerformClick()
        RemoveHandler Application.Idle, antworten
    End Sub

    Private Function Gedruckt(liste As String) As String()
        Return File.ReadAllLines(Path.Combine(ordner, liste & ".txt"))
    End Function

    ' The object's own list text comes before the standard text.
    <Fact>
    Public Sub Unterschriftenliste_DrucktJedenBestandnehmerMitTür()
        Sql("UPDATE TexteSys SET TxtText = 'Standard' WHERE TxtArt = 'Namenslisten' AND TxtObjNr = 0",
            "INSERT INTO TexteSys (TxtArt, TxtObjNr, TxtText) VALUES ('Namenslisten', 12, 'Versammlung Haus 12')")
        Using frm As New frmNamensliste With {.Art = frmNamensliste.FormArt.UnterschriftenListeHoch}
            Öffnen(frm)
            Drucken(frm)
        End Using
        Assert.Contains("00012;Hauptstraße 1, 1010 Wien;Versammlung Haus 12;3; Maier", File.ReadAllText(Path.Combine(ordner, "Unterschriften_Hoch Liste.txt")))
    End Sub

    ' The attendance list carries the signature column but no Ja/Nein votes; the floor space comes from key 1 when the object names no key.
    <Fact>
    Public Sub Anwesenheitsliste_OhneAbstimmungsspalten()
        Sql("UPDATE ObjDaten SET ObjTypus = 0",
            "INSERT INTO BeSchlDaten (BeSchlObjNr, BeSchlBeNr, BeSchlSchlPos, BeSchlAbDatum, BeSchlBisDatum, BeSchlBetrag) VALUES (12, 1, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00', 75.5)")
        Using frm As New frmNamensliste With {.Art = frmNamensliste.FormArt.AnwesenheitenListe}
            Öffnen(frm)
            CType(frm.Controls.Find("chkNutzfl", True)(0), CheckBox).Checked = True
            Drucken(frm)
        End Using
        Dim liste = Gedruckt("Anwesenheit_Quer Liste")
        Assert.Contains("ObjNr;ObjName;ObjText;Tür;Bestandnehmer;Anmerkungen;Unterschrift", liste)
        Assert.Contains("00012;Hauptstraße 1, 1010 Wien;;3; Maier", liste)
        Assert.Contains(liste, Function(z) z.StartsWith("Nutzfläche: 75,5;"))
    End Sub

    ' The tenant list with phone numbers uses its own template and takes the mobile number where there is no landline.
    ' Block, stair and floor shown apart: an empty one prints as "-".
    <Fact>
    Public Sub Bestandnehmerliste_MitTelefonnummer()
        Sql("UPDATE AdressStamm SET ADRMobilNr = '0664 1234567' WHERE ADRNummer = 7", "UPDATE BestandseinheitsDaten SET BeStiege = '2'")
        Using frm As New frmNamensliste With {.Art = frmNamensliste.FormArt.BnListe}
            Öffnen(frm)
            CType(frm.Controls.Find("chkTelNr", True)(0), CheckBox).Checked = True
            CType(frm.Controls.Find("chkSeperateInfo", True)(0), CheckBox).Checked = True
            Drucken(frm)
        End Using
        Dim liste = Gedruckt("Bestandnehmer_Tel_Quer Liste")
        Assert.Contains("Anna;;0664 1234567", liste)
        Assert.Contains("00012;Hauptstraße 1, 1010 Wien;;- / 2", liste)
    End Sub

    ' The sub-tenants' list leaves out a unit whose sub-tenant has moved out; when that unit comes last, the object's PDF is still filed.
    <Fact>
    Public Sub Unterschriftenliste_SubBns_LetzteEinheitOhneSubBn_PdfAbgelegt()
        Sql("UPDATE BestandseinheitsDaten SET BeAktuellSubBnNr = 1",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr, BeAktuellSubBnNr, BeTuerNr, BeArt, BeFreiesFeld) VALUES (12, 2, 1, 1, '4', 0, '')",
            "INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnName, SubAdrNr, SubBnBezugsDatum, SubBnAuszugsDatum) VALUES (12, 1, 1, 'Maier', 7, '2020-01-01 00:00:00', '1899-12-30 00:00:00'), (12, 2, 1, 'Weg', 7, '2020-01-01 00:00:00', '2023-01-31 00:00:00')")
        Using frm As New frmNamensliste With {.Art = frmNamensliste.FormArt.UnterschriftenListeHoch}
            Öffnen(frm)
            CType(frm.Controls.Find("chkSubBns", True)(0), CheckBox).Checked = True
            Drucken(frm)
        End Using
        Assert.Contains(";3; Maier", File.ReadAllText(Directory.GetFiles(ordner, "*.pdf", SearchOption.AllDirectories).Single()))
    End Sub

    Private Sub EinzugsDaten()
        Sql("UPDATE ObjDaten SET ObjMikoBankltz = 32000, ObjMiKontoNr = '1234567'",
            "UPDATE BestandnehmerDaten SET BnBezugsDatum = '2020-01-01 00:00:00', BnAuszugsDatum = '1899-12-30 00:00:00', BnMwstProzent = 10, BnMwstAusweis = 1",
            "UPDATE BestandseinheitsDaten SET BeRestguth = 0",
            "INSERT INTO BnBankVerbind (EzObjNr, EzBeNr, EzBnNr, EzEinzugKz, EzName, EzIBAN, EzBIC, EzBelegNr, EzErwuenschtAm) VALUES (12, 1, 1, 1, 'Maier Anna', 'AT483200000012345864', 'RLNWATWW', 4, 0)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 1, 0, 1, 500, 10, '2020-01-01 00:00:00', '2099-12-31 00:00:00')")
    End Sub

    ' The direct debits list: the tenant's bank details and the prescription of the object's month.
    <Fact>
    Public Sub Einzugsliste_DrucktBankdatenUndVorschreibung()
        EinzugsDaten()
        Using frm As New frmEzListe
            Öffnen(frm)
            Drucken(frm)
        End Using
        Dim zeilen = Gedruckt("Bankdaten Liste")
        Assert.Contains("00012;1;1;Maier Anna;4;;;AT483200000012345864;RLNWATWW;???;;J;0;550,00;32000;1234567;03.2024;", zeilen)
        Assert.Contains("SummeDurchfuehrbarer=550,00", zeilen)
    End Sub
    ' The designer button (user 0) opens the template with the collected rows and writes no PDF.
    <Fact>
    Public Sub Einzugsliste_DesignerSchreibtKeinPdf()
        EinzugsDaten()
        Info.UserNr = 0
        Using frm As New frmEzListe
            Öffnen(frm)
            Drucken(frm, "Designer")
        End Using
        Assert.EndsWith("\Templates\Bankdaten Liste.lst", Info.ListLabel.AutoProjectFile)
        Assert.Empty(Directory.GetFiles(ordner, "*.pdf", SearchOption.AllDirectories))
    End Sub

    ' Fixed-term leases that end by the given date, with the unit's address.
    <Fact>
    Public Sub BefristeteMietverträge_BisZumDatum()
        Sql("UPDATE BestandseinheitsDaten SET BeStrasse = 'Hauptstraße 1', BePlz = '1010'",
            "UPDATE BestandnehmerDaten SET BnAuszugsDatum = '1899-12-30 00:00:00', BnBefristungsDatum = '2025-06-30 00:00:00'",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr, BeTuerNr, BeArt) VALUES (12, 2, 1, '4', 0)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr, BnAuszugsDatum, BnBefristungsDatum) VALUES (12, 2, 1, 'Später', 7, '1899-12-30 00:00:00', '2030-01-31 00:00:00')")
        Using frm As New frmBefristeteMietverträge
            Öffnen(frm)
            frm.Controls.Find("inpDatum", True)(0).Text = "31.12.2026"
            Drucken(frm)
        End Using
        Dim zeilen = Gedruckt("Mietverträge_Befristet Liste")
        Assert.Contains("00012;0001;01;Maier;Hauptstraße 1;3;1010;30.06.2025;............................................;0", zeilen)
        Assert.DoesNotContain(zeilen, Function(z) z.StartsWith("00012;0002;"))
    End Sub

    ' The value protection of each tenant's item, with the client's name of the index.
    <Fact>
    Public Sub Indexdaten_DrucktDieWertsicherung()
        Sql("INSERT INTO BeWertsDaten (BeWsObjNr, BeWsBeNr, BeWsPoNr, BeWsVariante, BeWsIndexArt, BeWsPrfMon, BeWsLtztIndex, BeWsLtztIndexDatum, BeWsTlProz, BeWsBlKz, BeWsLimitBetr) VALUES (12, 1, 1, 1, 1, 3, 105.4, '2024-03-01 00:00:00', 5, 0, 10)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 1, 0, 1, 500, 10, '2020-01-01 00:00:00', '2099-12-31 00:00:00')")
        Using frm As New frmIndexDaten
            Öffnen(frm)
            Drucken(frm)
        End Using
        Assert.Contains("00012;0001;01;Maier;angemess.Mietzins;VPI 2020;105,4;03.2024;5,0;10,00;03;03.2024;HMZ;1;Hauptstraße 1", Gedruckt("BnIndexdaten Liste"))
    End Sub

    ' A tenant's label goes to the mailing address where there is one.
    <Fact>
    Public Sub AdressEtiketten_DruckenDieVersandadresse()
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRStrasse, ADRPLZ, ADROrt) VALUES (8, 'Maier Post', 'Postfach 5', 1020, 'Wien')",
            "UPDATE BestandnehmerDaten SET VersAdrNr = 8")
        Using frm As New frmAdressEtiketten
            Öffnen(frm)
            Drucken(frm)
        End Using
        Dim etiketten = File.ReadAllText(Path.Combine(ordner, "BeEtiketten.txt"))
        Assert.Contains("Maier Post", etiketten)
        Assert.DoesNotContain("Anna", etiketten)
    End Sub

    ' The label export to Excel (a handler that no button starts) takes only the owners' units when "nur Eigentümer" is chosen, as the print does.
    <Fact>
    Public Sub AdressEtiketten_ExcelexportNurEigentümer()
        Sql("UPDATE BestandseinheitsDaten SET BeTypus = 0",
            "INSERT INTO AdressStamm (ADRNummer, ADRName) VALUES (9, 'Eigner')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr, BeTuerNr, BeArt, BeTypus, BeFreiesFeld) VALUES (12, 2, 1, '4', 0, 1, '')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr, BnAnredeSymbol) VALUES (12, 2, 1, 'Eigner', 9, 0)")
        Using frm As New frmAdressEtiketten
            Öffnen(frm)
            CType(frm.Controls.Find("rdNurEigentümer", True)(0), RadioButton).Checked = True
            Drucken(frm, start:=Sub() GetType(frmAdressEtiketten).GetMethod("Excelexport_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {frm, EventArgs.Empty}))
        End Using
        Dim etiketten = File.ReadAllText(Path.Combine(ordner, "BeEtiketten.txt"))
        Assert.Contains("Eigner", etiketten)
        Assert.DoesNotContain("Maier", etiketten)
    End Sub

    Private Sub StammblattDaten()
        Sql("UPDATE ObjDaten SET ObjTypus = 0, ObjNutzflSchlNr = 1",
            "INSERT INTO BeSchlDaten (BeSchlObjNr, BeSchlBeNr, BeSchlSchlPos, BeSchlAbDatum, BeSchlBisDatum, BeSchlBetrag) VALUES (12, 1, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00', 75.5)",
            "UPDATE BestandnehmerDaten SET BnBezugsDatum = '2020-01-01 00:00:00', BnAuszugsDatum = '1899-12-30 00:00:00', BnMwstProzent = 10, BnMwstAusweis = 1, BnVorschreibArtSymbol = 1, BnKautionBetrag = 0, BnKautionErlagKz = 0, BnKautionDatum = '1899-12-30 00:00:00'",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 1, 0, 1, 500, 10, '2020-01-01 00:00:00', '2099-12-31 00:00:00')")
    End Sub

    ' The unit's master sheet: tenant, payment, floor space and the prescribed items with VAT; a unit without a note still gets its sheet.
    ' No deposit (no amount, kind 0, no date) prints no deposit text.
    <Fact>
    Public Sub Stammblatt_DrucktBestandnehmerUndPosten()
        StammblattDaten()
        Sql("UPDATE BestandseinheitsDaten SET BeFreiesFeld = NULL", "UPDATE BestandnehmerDaten SET BnKautionBetrag = NULL")
        Using frm As New frmStammblatt
            Öffnen(frm)
            Drucken(frm)
        End Using
        Dim blatt = File.ReadAllText(Path.Combine(ordner, "Stammblatt.txt"))
        Assert.Contains(";Zahlschein;Nutzfläche: 75,5;;", blatt)
        Assert.Contains("1;12;1;1;01;001;HMZ;500;10;50,00;550,00;;", blatt)
    End Sub

    ' An object without a valid-until date counts as valid: its units get their sheet. Without a floor-space key, key 1 gives the floor space.
    <Fact>
    Public Sub Stammblatt_ObjektOhneGueltigBisDatum()
        StammblattDaten()
        Sql("UPDATE ObjDaten SET ObjGueltigBisDatum = NULL, ObjNutzflSchlNr = NULL")
        Using frm As New frmStammblatt
            Öffnen(frm)
            Drucken(frm)
        End Using
        Assert.Contains("1;12;1;1;01;001;HMZ;500;10;50,00;550,00;;", File.ReadAllText(Path.Combine(ordner, "Stammblatt.txt")))
        Assert.Contains(";Zahlschein;Nutzfläche: 75,5;", File.ReadAllText(Path.Combine(ordner, "Stammblatt.txt")))
    End Sub

    ' A locked object that comes last is left out; the object before it still gets its PDF filed.
    <Fact>
    Public Sub Stammblatt_LetztesObjektGesperrt_PdfAbgelegt()
        StammblattDaten()
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjGueltigBisDatum, ObjHvStatusDatum, ObjTypus) VALUES (13, 'Gesperrt', '2099-12-31 00:00:00', '2024-03-01 00:00:00', 0)",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr, BeTuerNr, BeArt) VALUES (13, 1, 1, '9', 0)")
        Call New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}.abfrageAusführen("INSERT INTO UserObjSperre VALUES (1001, 1, 13)")
        GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte = Nothing
        Try
            Using frm As New frmStammblatt
                Öffnen(frm)
                Drucken(frm)
            End Using
        Finally
            GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte = Nothing
        End Try
        Assert.Contains("1;12;1;1;01;001;HMZ;500;10;50,00;550,00;;", File.ReadAllText(Directory.GetFiles(ordner, "*.pdf", SearchOption.AllDirectories).Single()))
    End Sub

    ' The sub-tenants' sheets leave out a unit without sub-tenants; when that unit comes last, the object's PDF is still filed.
    ' A unit without a note and a sub-tenant without a deposit amount still get their sheet.
    <Fact>
    Public Sub Stammblatt_SubBns_LetzteEinheitOhneSubBn_PdfAbgelegt()
        StammblattDaten()
        Sql("UPDATE BestandseinheitsDaten SET BeAktuellSubBnNr = 1, BeFreiesFeld = NULL",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr, BeAktuellSubBnNr, BeTuerNr, BeArt) VALUES (12, 2, 1, 1, '4', 0)",
            "INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnName, SubAdrNr, SubBnBezugsDatum, SubBnAuszugsDatum, SubBnMwstProzent, SubBnMwstAusweis, SubBnVorschreibArtSymbol, SubBnKautionBetrag, SubBnKautionErlagKz, SubBnKautionDatum) VALUES (12, 1, 1, 'Untermieter', 7, '2020-01-01 00:00:00', '1899-12-30 00:00:00', 10, 1, 1, NULL, 0, '1899-12-30 00:00:00')")
        Using frm As New frmStammblatt
            Öffnen(frm)
            CType(frm.Controls.Find("chkSubBn", True)(0), CheckBox).Checked = True
            Drucken(frm)
        End Using
        Assert.Contains("00012 / 0001;Maier", File.ReadAllText(Directory.GetFiles(ordner, "*.pdf", SearchOption.AllDirectories).Single()))
    End Sub

    ' A full-rate item (code 99) for a tenant rate the code has no entry for gets no rate, not 1 %.
    <Fact>
    Public Sub Stammblatt_VollerSatzUnbekannterBnSatz()
        StammblattDaten()
        Sql("UPDATE AllgPostenDaten SET PoMwstProz = 99", "UPDATE BestandnehmerDaten SET BnMwstProzent = 13", "UPDATE Vorschreibungen SET VoPoMwstProzent = NULL")
        Using frm As New frmStammblatt
            Öffnen(frm)
            Drucken(frm)
        End Using
        Assert.Contains("1;12;1;1;01;001;;0;00;0;0;;", File.ReadAllText(Path.Combine(ordner, "Stammblatt.txt")))
    End Sub
End Class
