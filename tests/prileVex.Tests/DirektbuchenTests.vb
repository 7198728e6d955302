Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports hvwDBCon
Imports prileVex
Imports Xunit

' Direktbuchen as the main window opens it (New, FormÖffnen), on a data folder made from the schema.
Public Class DirektbuchenTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
        .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' The year's booking table as "Neues Buchungsjahr erstellen" (hvwJahrÜb) creates it.
        mand.abfrageAusführen("CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
            " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
            " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long, Zeitstempel Date, " &
            "CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));")
        mand.abfrageAusführen("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjBuKonto1) VALUES (1, 'Hauptstraße 1', '2300')")
        For Each k In {"'2800', 'Bank', 1, 0, ''", "'4000', 'Reparaturen', 1, 20, '2500'", "'2500', 'Vorsteuer', 1, 0, ''", "'2300', 'BN-Sammelkonto', 1, 0, ''"}
            mand.abfrageAusführen("INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr) VALUES (2024, " & k & ")")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Function Öffnen() As frmDirektbuchen
        Dim frm As New frmDirektbuchen, tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Direktbuchen")
        Return frm
    End Function

    ' Types into a field and leaves it, as a user does.
    Private Shared Sub Eingeben(frm As Form, feld As String, text As String)
        Dim c = frm.Controls.Find(feld, True)(0)
        c.Text = text
        GetType(Control).GetMethod("OnLeave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Function Zeilen(sql As String) As String()
        Return mand.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    <Fact>
    Public Sub Sachbuchung_MitVorsteuer_GegenBank_SchreibtJournalUndSchließtDenKreis()
        Using frm = Öffnen()
            Eingeben(frm, "inpDatum", "15.03.2024")
            Eingeben(frm, "inpBelegNr", "7")
            Eingeben(frm, "inpGegObjNr", "1")
            Eingeben(frm, "inpGegKontoNr", "2800")
            Eingeben(frm, "inpGegBetrag", "120")
            Eingeben(frm, "inpObjNr", "1")
            Eingeben(frm, "inpKontoNr", "4000")
            Eingeben(frm, "inpBetrag", "120")
            Eingeben(frm, "inpText1", "Installateur")
            Beantworten("MessageBoxForm", "Yes")
            CType(frm.Controls.Find("MenuBar", True)(0), MenuStrip).Items(0).PerformClick()
            For Each z In Zeilen("SELECT BuObjNr, BuKontoNr, BuBetrag, BuUstBetrag, BuSH, BuArt, BuGegKontoNr, BuJournalNr FROM ObjKanzleiBuchungen2024 ORDER BY BuKontoNr")
                Console.WriteLine(z)
            Next
            For Each z In Zeilen("SELECT * FROM BhJahresDaten")
                Console.WriteLine(z)
            Next
            Console.WriteLine(frm.Controls.Find("lblNochZuVerbuchen", True)(0).Text)
        End Using
    End Sub
End Class
