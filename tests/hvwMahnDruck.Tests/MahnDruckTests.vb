Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports hvwMahnDruck
Imports quariRa
Imports Xunit

' Dunning letters and the list of credits and arrears, opened as the main window does (New, FormÖffnen into a tab)
' and printed through their start button and the print dialog, on a data folder made from the schema.
Public Class MahnDruckTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001,
                                                           .Buchungsjahr = 2024, .Monatsstatus = #3/1/2024#, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.AllgError.autoMail = True
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRStrasse, ADRPLZ, ADROrt) VALUES (7, 'Maier Anna', 'Hauptstraße 1', 1010, 'Wien')",
            "UPDATE AllgMandDaten SET MandMahnSpesen = 5",
            "INSERT INTO TexteSys (TxtNr, TxtArt, TxtObjNr, TxtText) VALUES (11, 'Mahnstufe1', 0, 'Standard'), (12, 'Mahnstufe1', 12, 'Bitte zahlen Sie'), (13, 'Mahnstufe3', 0, 'Letzte Mahnung'), (14, 'MahnFixtext', 0, 'Fixteil')")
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

    ' A tenant of object 12 with bookings: debits (S) and credits (H) as "yyyy-MM-dd:S:500".
    Private Sub Bestandnehmer(objNr As Integer, beNr As Integer, mahnKz As Integer, mahnstufe As Integer, nullStellen As Integer, ParamArray buchungen() As String)
        Sql("INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr, BnMahnKz, BnMahngebKz, BnMahnstufe, BnMahnstufeNullStellen) VALUES (" &
            objNr & ", " & beNr & ", 1, 'Bn " & beNr & "', 7, " & mahnKz & ", 1, " & mahnstufe & ", " & nullStellen & ")")
        For Each b In buchungen
            Dim t = b.Split(":"c)
            Sql("INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBetrag, BbSH) VALUES (" & objNr & ", " & beNr & ", 1, '" & t(0) & " 00:00:00', " & t(2) & ", '" & t(1) & "')")
        Next
    End Sub

    Private Function Feld(beNr As Integer, spalte As String) As Object
        Return mand.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = 12 AND BnBeNr = " & beNr).Rows(0)(spalte)
    End Function

    Private Sub Öffnen(frm As hvwStandardForm)
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.GetType().Name)
    End Sub

    ' Sets the form's fields and presses its start button; the print dialog it shows is answered with "Drucken".
    Private Sub Drucken(frm As Form, ParamArray felder() As String)
        For Each f In felder
            frm.Controls.Find(f.Split("="c)(0), True)(0).Text = f.Split("="c)(1)
        Next
        Beantworten(Sub() CType(frm.Controls.Find("DruckStarten", True)(0), Button).PerformClick())
    End Sub

    Private Sub Beantworten(druck As Action)
        Dim antworten As EventHandler = Nothing
        antworten = Sub()
                        Dim dlg = Application.OpenForms.OfType(Of hvwPrintDialog).FirstOrDefault(Function(d) d.Visible)
                        If dlg Is Nothing Then Return
                        RemoveHandler Application.Idle, antworten
                        CType(dlg.Controls.Find("cmdDrucken", True)(0), Button).PerformClick()
                    End Sub
        AddHandler Application.Idle, antworten
        druck()
        RemoveHandler Application.Idle, antworten
    End Sub

    Private Function Gedruckt(vorlage As String) As String
        Dim datei = Path.Combine(ordner, vorlage & ".txt")
        Return If(File.Exists(datei), File.ReadAllText(datei), "")
    End Function

    ' The job: the next level's text of the object, the fixed part and the client's dunning fee, stored with the tenant.
    <Fact>
    Public Sub Mahnungen_DrucktDieNächsteStufeUndSpeichertSie()
        Bestandnehmer(12, 1, 1, 0, 0, "2024-02-01:S:500", "2024-02-15:H:200")
        Using frm As New frmMahnDruck
            Öffnen(frm)
            Drucken(frm, "inpMahndatum=31.03.2024")
        End Using
        Dim druck = Gedruckt("Mahnung")
        Assert.Contains("Mahndatum=31.03.2024", druck)
        Assert.Contains("12;1;1;;Maier Anna" & vbCrLf & "Hauptstraße 1" & vbCrLf & "1010 Wien;1;1. Mahnung;Bitte zahlen Sie;Fixteil;300;5;305;0012-0001-01 Hauptstraße 1, 1010 Wien", druck)
        Assert.Equal(1, CInt(Feld(1, "BnMahnstufe")))
        Assert.Equal(300D, CDec(Feld(1, "BnLetzterMahnSaldo")))
        Assert.Equal(#3/31/2024#, CDate(Feld(1, "BnLetztesMahnDatum")))
    End Sub

    ' The third letter is the last level: it is repeated, not raised.
    <Fact>
    Public Sub Mahnungen_DritteStufeIstDieHöchste()
        Bestandnehmer(12, 1, 1, 3, 0, "2024-02-01:S:500")
        Using frm As New frmMahnDruck
            Öffnen(frm)
            Drucken(frm, "inpMahndatum=31.03.2024")
        End Using
        Assert.Contains("1010 Wien;3;3. Mahnung;Letzte Mahnung;Fixteil;500;", Gedruckt("Mahnung"))
        Assert.Equal(3, CInt(Feld(1, "BnMahnstufe")))
    End Sub

    ' Who is not dunned: "Mahnung JN" no, arrears below the minimum, a later booking, or a credit (whose level goes to 0
    ' only where the tenant is set so).
    <Fact>
    Public Sub Mahnungen_ÜbergehtOhneMahnungUnterMindestbetragUndGuthaben()
        Bestandnehmer(12, 1, 0, 1, 0, "2024-02-01:S:500")
        Bestandnehmer(12, 2, 1, 1, 0, "2024-02-01:S:40")
        Bestandnehmer(12, 3, 1, 2, -1, "2024-02-01:H:100")
        Bestandnehmer(12, 4, 1, 2, 0, "2024-02-01:H:100")
        Bestandnehmer(12, 5, 1, 0, 0, "2024-04-01:S:500")
        Using frm As New frmMahnDruck
            Öffnen(frm)
            Drucken(frm, "inpMahndatum=31.03.2024", "inpMindestbetrag=50")
        End Using
        Assert.Empty(Gedruckt("Mahnung"))
        Assert.Equal({1, 1, 0, 2, 0}, {1, 2, 3, 4, 5}.Select(Function(be) CInt(Feld(be, "BnMahnstufe"))).ToArray())
    End Sub

    ' The job: each tenant's balance at the key date as a credit or as arrears; settled accounts are left out.
    <Fact>
    Public Sub GuRListe_DrucktGuthabenUndRückstände()
        Bestandnehmer(12, 1, 1, 0, 0, "2024-02-01:S:500", "2024-02-15:H:200")
        Bestandnehmer(12, 2, 1, 0, 0, "2024-02-01:H:100")
        Bestandnehmer(12, 3, 1, 0, 0, "2024-02-01:S:100", "2024-02-02:H:100")
        Using frm As New frmGuRListe
            Öffnen(frm)
            Drucken(frm, "inpStichtag=31.03.2024")
        End Using
        Dim druck = Gedruckt("Guthaben Rückstand Liste")
        Assert.Contains("SummeGuthaben=100" & Environment.NewLine & "SummeRückstand=300", druck)
        Assert.Contains("12;1;1;Bn 1;0;300" & Environment.NewLine & "12;2;1;Bn 2;100;0", druck)
        Assert.DoesNotContain("12;3;", druck)
    End Sub

    ' The operating-cost settlement starts the list with its own selection and key date, without showing the form.
    <Fact>
    Public Sub GuRListe_VonExternNurAuswahlBisStichtag()
        Bestandnehmer(12, 1, 1, 0, 0, "2024-02-01:S:500", "2024-04-01:S:70")
        Bestandnehmer(13, 1, 1, 0, 0, "2024-02-01:S:500")
        Using GurListe As New frmGuRListe
            GurListe.init(Info)
            Beantworten(Sub() GurListe.GuRListeVonExternStarten({"12"}, #3/31/2024#))
        End Using
        Dim druck = Gedruckt("Guthaben Rückstand Liste")
        Assert.Contains("12;1;1;Bn 1;0;500", druck)
        Assert.DoesNotContain("13;1;1;", druck)
    End Sub
End Class
