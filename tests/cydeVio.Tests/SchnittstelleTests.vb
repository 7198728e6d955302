Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports cydeVio
Imports hvwDBCon
Imports quariRa
Imports Xunit

Public Class SchnittstelleTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form
    Private ReadOnly tabForms As New TabControl
    Private ReadOnly Meldungen As New List(Of String)

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.NotifyService = New NotifyIcon
        Info.ListLabel.Core.LlPreviewSetTempPath(ordner)
        Sql("CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
            " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
            " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long," &
            " Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjGueltigAbDatum, ObjGueltigBisDatum) VALUES (12, 'Ring 12', '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr, KontoVoranmPos) VALUES (2024, '280000', 'Bank', 1, 0, '', 0)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr, KontoVoranmPos) VALUES (2024, '500000', 'Instandhaltung', 1, 20, '250000', 0)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr, KontoVoranmPos) VALUES (2024, '250000', 'Vorsteuer', 1, 0, '', 0)",
            "DROP TABLE BhJahresDaten", "CREATE TABLE BhJahresDaten (BhJahr INT, BhJournalNr INT, BhJournaldatum DATE, BhJournalArt INT, BhJournalÜbSpezifikation TEXT(50), BhBuAusgabeNr INT, BhBuletzteAusgabeAuswahlDatum DATE, BhJahrMaxNr INT, BhJournalObjNr INT, BhJournalZeit TEXT(8), BhJournalObjSub INT, PRIMARY KEY (BhJahr, BhJournalNr))",
            "DROP TABLE ObjKanzleiSalden", "CREATE TABLE ObjKanzleiSalden (SsJJ INT, SsObjNr INT, SsKontoNr TEXT(10), SsBuNr INT, PRIMARY KEY (SsJJ, SsObjNr, SsKontoNr))",
            "UPDATE AllgMandDaten SET MandName = 'HV Muster', MandName2 = '', MandName3 = '', MandAnschrift = 'Ring 1', MandNation = '', MandPlz = '1010', MandOrt = 'Wien'")
        host.Controls.Add(tabForms)
        host.Show()
        AddHandler Application.Idle, AddressOf Antworten
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf Antworten
        host.Dispose()
    End Sub

    Private Sub Antworten(sender As Object, e As EventArgs)
        Dim dlg = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso (f.GetType().Name = "MessageBoxForm" OrElse TypeOf f Is hvwPrintDialog))
        If dlg Is Nothing Then Return
        If TypeOf dlg Is hvwPrintDialog Then
            CType(dlg.Controls.Find("cmdDrucken", True)(0), Button).PerformClick()
        Else
            Meldungen.Add(String.Join(" ", dlg.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(dlg)))))
            Console.WriteLine("MSG " & Meldungen.Last)
            CType(dlg.Controls.Cast(Of Control).First(Function(c) c.Text = "Yes" Or c.Text = "OK"), Button).PerformClick()
        End If
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Function Zeilen(abfrage As String) As String()
        Return mand.abfrageAusführen(abfrage).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    Private Shared Function Feld(frm As Form, name As String) As Control
        Return frm.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Public Sub ExportUndImport()
        Sql("INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuUstBetrag, BuText1, BuText2, BuGegKontoNr, BuJournalNr, BuJournalPlazierungNr, BuArt, BuHerkunft, BuAusgabeNr) VALUES (12, '500000', '2024-03-31 00:00:00', 7, 1, 1000, 'S', 200, 'Rechnung Huber', '', '280000', 1, 0, '1', 70, 0)",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuUstBetrag, BuText1, BuText2, BuGegKontoNr, BuJournalNr, BuJournalPlazierungNr, BuArt, BuHerkunft, BuAusgabeNr) VALUES (12, '280000', '2024-03-31 00:00:00', 7, 1, 1200, 'H', 0, 'Rechnung Huber', '', '500000', 1, 1, '2', 70, 0)",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuUstBetrag, BuText1, BuText2, BuGegKontoNr, BuJournalNr, BuJournalPlazierungNr, BuArt, BuHerkunft, BuAusgabeNr) VALUES (12, '250000', '2024-03-31 00:00:00', 7, 1, 200, 'S', 0, 'Rechnung Huber', '', '280000', 1, 2, '61', 70, 0)")
        Dim frm As New frmAllgBuSchnittstelle With {.SchnittstArt = frmAllgBuSchnittstelle.ESchnittstArt.Export}
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Buchungsdatei exportieren")
        Dim datei = ordner & "\export\buchungen.txt"
        Feld(frm, "inpFileName").Text = datei
        CType(Feld(frm, "DruckStarten"), Button).PerformClick()
        Console.WriteLine(File.ReadAllText(datei))
        For Each z In Zeilen("SELECT BuKontoNr, BuAusgabeNr FROM ObjKanzleiBuchungen2024") : Console.WriteLine(z) : Next
        For Each f In Directory.GetFiles(ordner, "*.txt") : Console.WriteLine(f & vbLf & File.ReadAllText(f)) : Next
        Sql("DELETE FROM ObjKanzleiBuchungen2024")
        Dim imp As New frmAllgBuSchnittstelle With {.SchnittstArt = frmAllgBuSchnittstelle.ESchnittstArt.Import}
        imp.funktionen.FormÖffnen(Info, tabForms, imp, "Buchungsdatei importieren")
        Feld(imp, "inpFileName").Text = datei
        CType(Feld(imp, "DruckStarten"), Button).PerformClick()
        For Each z In Zeilen("SELECT * FROM ObjKanzleiBuchungen2024") : Console.WriteLine(z) : Next
    End Sub

    <Fact>
    Public Sub Lohn()
        Dim z As New String(" "c, 150)
        Dim zeile = z.ToCharArray()
        Dim Setze = Sub(pos As Integer, wert As String)
                        For i = 0 To wert.Length - 1 : zeile(pos - 1 + i) = wert(i) : Next
                    End Sub
        Setze(2, "00012") : Setze(15, "240331") : Setze(23, "00000001200,00") : Setze(40, "00000000000") : Setze(54, "00000000000") : Setze(65, "00") : Setze(68, "Lohn Maerz Hausbesorger ")
        Setze(95, "500000  ") : Setze(106, "280000") : Setze(138, "00012")
        Dim datei = ordner & "\slohn.txt"
        File.WriteAllText(datei, New String(zeile) & vbCrLf)
        Dim frm As New frmBuSchnittstelle With {.AuswahlArt = frmBuSchnittstelle.EAuswahlArt.Lohnverrechnung}
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Lohnverrechnungen buchen")
        Feld(frm, "inpDateiName").Text = datei
        CType(Feld(frm, "cmdOk"), Button).PerformClick()
        For Each r In Zeilen("SELECT * FROM ObjKanzleiBuchungen2024") : Console.WriteLine(r) : Next
        For Each r In Zeilen("SELECT * FROM BhJahresDaten") : Console.WriteLine(r) : Next
        For Each f In Directory.GetFiles(ordner) : Console.WriteLine(f) : Next
    End Sub
End Class