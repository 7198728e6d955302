Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports Xunit

' The text masters of the main window's "Textestamm" tree, opened as the main window does (New, FormÖffnen into a tab),
' on a data folder made from the schema.
Public Class TexteTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = ordner, .UserNr = 1001, .MandantNummer = 1,
                                                           .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form
    Private ReadOnly tabForms As New TabControl

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        host.Controls.Add(tabForms)
        host.Show()
        ' The forms' errors go to the error report instead of a message box that would wait for a person.
        Info.AllgError.autoMail = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Function Öffnen(Of T As quariRa.hvwStandardForm)(frm As T) As T
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.GetType().Name)
        Return frm
    End Function

    Private Function Werte(sql As String) As String()
        Return mand.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    ' A text type with no text yet starts with a standard text for all objects; Speichern writes the edit.
    <Fact>
    Public Sub Textestamm_LegtDenStandardtextAnUndSpeichertIhn()
        Dim frm = Öffnen(New Global.cyriRa.cyriRa With {.TextArt = "Mahnstufe1"})
        Assert.StartsWith("Standardtext.", frm.Controls.Find("txtText", True)(0).Text)
        frm.Controls.Find("txtText", True)(0).Text = "Bitte zahlen Sie binnen 14 Tagen."
        frm.tscmdSpeichern.PerformClick()
        Assert.Equal({"Mahnstufe1|0|Bitte zahlen Sie binnen 14 Tagen."}, Werte("SELECT TxtArt, TxtObjNr, TxtText FROM TexteSys WHERE TxtArt = 'Mahnstufe1'"))
    End Sub

    ' Only objects that have a text of this type are offered, after the standard text.
    <Fact>
    Public Sub Textestamm_BietetNurObjekteMitText()
        mand.abfrageAusführen("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjAnschrift, ObjPlz, ObjOrt) VALUES (1, 'Haus 1', 'Gasse 1', '1010', 'Wien')")
        mand.abfrageAusführen("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjAnschrift, ObjPlz, ObjOrt) VALUES (2, 'Haus 2', 'Gasse 2', '8010', 'Graz')")
        mand.abfrageAusführen("INSERT INTO TexteSys (TxtArt, TxtObjNr, TxtText) VALUES ('MahnFixtext', 0, 'Standard')")
        mand.abfrageAusführen("INSERT INTO TexteSys (TxtArt, TxtObjNr, TxtText) VALUES ('MahnFixtext', 2, 'Graz')")
        mand.abfrageAusführen("INSERT INTO TexteSys (TxtArt, TxtObjNr, TxtText) VALUES ('Mahnstufe1', 1, 'Wien')")
        Dim frm = Öffnen(New Global.cyriRa.cyriRa With {.TextArt = "MahnFixtext"})
        Dim auswahl = CType(frm.Controls.Find("SelObjNr", True)(0), ComboBox)
        Assert.Equal({"0  -  Standardtext", "2  -   Gasse 2 , 8010 - Graz"}, auswahl.Items.Cast(Of String))
        Assert.Equal("Standard", frm.Controls.Find("txtText", True)(0).Text)
    End Sub

    ' Opening the e-mail templates moves a template whose folder is gone into the template folder and writes its
    ' default body and subject there.
    <Fact>
    Public Sub EmailVorlagen_LegenFehlendeVorlagenImVorlagenordnerAn()
        mand.abfrageAusführen("DELETE FROM EmailVorlagen")
        mand.abfrageAusführen("INSERT INTO EmailVorlagen VALUES (1, 'Allgemein', 'X:\weg', 'Text.htm', 'TextZeitraum.htm', 'Betreff.htm', 'BetreffZeitraum.htm', 0)")
        Öffnen(New Global.cyriRa.frmEmailTemplates)
        Dim vorlagen = ordner & "\Templates\MailTemplates"
        Assert.Equal({vorlagen}, Werte("SELECT MailVorlagenPfad FROM EmailVorlagen"))
        Assert.NotEmpty(File.ReadAllText(Path.Combine(ordner, "Templates", "MailTemplates", "Text.htm")).Trim())
        Assert.NotEmpty(File.ReadAllText(Path.Combine(ordner, "Templates", "MailTemplates", "Betreff.htm")).Trim())
    End Sub

    ' A new additional text gets the next number after the highest.
    <Fact>
    Public Sub ZusatzTexte_NeuerTextNachDerHöchstenNummer()
        mand.abfrageAusführen("INSERT INTO TexteSysZusatztexte VALUES (1, 'Heizung', 0, 'Heizkosten')")
        mand.abfrageAusführen("INSERT INTO TexteSysZusatztexte VALUES (5, 'Lift', 0, 'Liftkosten')")
        Dim frm = Öffnen(New Global.cyriRa.frmZusatzTexte)
        frm.tscmdNeu.PerformClick()
        Assert.Equal({"1|Heizung", "5|Lift", "6|Neuer Zusatztext 6"}, Werte("SELECT TxtZusVoNr, TxtZusVoArt FROM TexteSysZusatztexte ORDER BY TxtZusVoNr"))
        Assert.Equal("Neuer Zusatztext 6", frm.Controls.Find("inpTxtZusVOArt", True)(0).Text)
    End Sub

    ' Deleting an additional text, confirmed with Yes, takes its number out of the choice.
    <Fact>
    Public Sub ZusatzTexte_GelöschteNummerVerlässtDieAuswahl()
        mand.abfrageAusführen("INSERT INTO TexteSysZusatztexte VALUES (1, 'Heizung', 0, 'Heizkosten')")
        mand.abfrageAusführen("INSERT INTO TexteSysZusatztexte VALUES (5, 'Lift', 0, 'Liftkosten')")
        Dim frm = Öffnen(New Global.cyriRa.frmZusatzTexte)
        frm.tscmdLastDS_Click(Nothing, Nothing)
        Dim ja As EventHandler = Sub()
                                     Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.GetType().Name = "MessageBoxForm")
                                     If f IsNot Nothing Then f.DialogResult = DialogResult.Yes
                                 End Sub
        AddHandler Application.Idle, ja
        frm.tscmdLoeschen.PerformClick()
        RemoveHandler Application.Idle, ja
        Assert.Equal({"1|Heizung"}, Werte("SELECT TxtZusVoNr, TxtZusVoArt FROM TexteSysZusatztexte"))
        Assert.Equal({1}, CType(frm.Controls.Find("SelTxtZusVONr", True)(0), ComboBox).Items.Cast(Of Integer))
    End Sub

    <Fact>
    Public Sub RatenbriefTexte_NeuerTextNachDerHöchstenNummer()
        mand.abfrageAusführen("DELETE FROM TexteSysRatenvereinbarung")
        mand.abfrageAusführen("INSERT INTO TexteSysRatenvereinbarung VALUES (2, 'Einleitung', 0, 'Sehr geehrte', 1)")
        Dim frm = Öffnen(New Global.cyriRa.frmRatenbriefTexte)
        frm.tscmdNeu.PerformClick()
        Assert.Equal({"2|Einleitung", "3|Neue Ratentextzeile_3"}, Werte("SELECT TxtRzNr, TxtRzTitel FROM TexteSysRatenvereinbarung ORDER BY TxtRzNr"))
    End Sub

    ' A logo for all objects of the client, and the setting that prints it.
    <Fact>
    Public Sub Firmenlogo_SpeichertBildUndEinstellung()
        Dim frm = Öffnen(New Global.cyriRa.frmBriefkopf)
        frm.tscmdNeu.PerformClick()
        Dim grd = CType(frm.Controls.Find("grdBriefkopf", True)(0), DataGridView)
        grd.CurrentCell.Value = ordner & "\logo.png"
        CType(frm.Controls.Find("chkFirmenlogoAndrucken", True)(0), CheckBox).Checked = True
        frm.tscmdSpeichern.PerformClick()
        Assert.Equal({"1|1|0|" & ordner & "|logo.png|" & ordner & "\logo.png"}, Werte("SELECT BriefKopfID, BriefKopfMandNr, BriefKopfObjNr, BriefKopfPfad, BriefKopfDateiname, BriefKopfBildFullPfad FROM Firmenlogos"))
        Assert.True(frm.funktionen.DruckeMitFirmenLogo(Info))
    End Sub
End Class
