Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports hvwHeHonorar
Imports Xunit

' The owners' fee invoice as the main window opens it (New, letterhead support, FormÖffnen into a tab), for June 2024
' unless a test names another month.
Public Class HeHonorarTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
        .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Druck"))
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

    Private Sub Objekt(objNr As Integer, art As Integer, proz As String, betrag As String, brutto As String, Optional typ As Integer = 1)
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt) VALUES (" & objNr & ", 'Gasse " & objNr & "', '1010', 'Wien')",
            "INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, HeName, HeName2) VALUES (" & objNr & ", 1, 'Eigentümer " & objNr & "', '')")
        Satz(objNr, "2024-01-01", art, proz, betrag, brutto, typ)
    End Sub

    ' A fee rate as the object master stores it (tab Honorare), valid from the date ab.
    Private Sub Satz(objNr As Integer, ab As String, art As Integer, proz As String, betrag As String, brutto As String, Optional typ As Integer = 1)
        Sql("INSERT INTO HeHonorare (HEHObjNr, HEHBkHonorarArt, HEHTypBK, HEHBkAbDatum, HEHHeHonorarArt, HEHTypHe, HEHHEAbDatum, HEHHeHonorarProz, HEHObjHeHonorarBetr, HEHObjHeHonorarBttoBetr) VALUES (" &
            objNr & ", 0, 0, '" & ab & " 00:00:00', " & art & ", " & typ & ", '" & ab & " 00:00:00', " & proz & ", " & betrag & ", " & brutto & ")")
    End Sub

    ' Prints for the month (the print dialog answered with "Drucken") and returns the rows of the invoice table.
    Private Function Drucken(Optional monat As String = "06.2024") As String()
        Dim frm As New frmHeHonorar With {.druckSupportsBriefkopf = True}
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Honorarrechnung drucken")
        Dim antwort As EventHandler = Sub()
                                          For Each f As Form In Application.OpenForms
                                              If TypeOf f Is quariRa.hvwPrintDialog AndAlso f.Visible Then CType(f.Controls.Find("cmdDrucken", True)(0), Button).PerformClick() : Exit For
                                          Next
                                      End Sub
        AddHandler Application.Idle, antwort
        frm.Controls.Find("inpMonat", True)(0).Text = monat
        CType(frm.Controls.Find("DruckStarten", True)(0), Button).PerformClick()
        RemoveHandler Application.Idle, antwort
        frm.Dispose()
        Dim druck = File.ReadAllLines(Path.Combine(ordner, "Druck", "HeHonorar.txt"))
        Return druck.SkipWhile(Function(z) Not z.StartsWith("ObjNr;")).Skip(1).ToArray
    End Function

    ' A fixed fee is invoiced with the client's standard VAT rate to the first owner, with the object's own invoice text.
    <Fact>
    Public Sub Honorarrechnung_FesterBetragMitUst()
        Objekt(12, 3, "0", "100", "0")
        Sql("INSERT INTO TexteSys (TxtNr, TxtArt, TxtObjNr, TxtText) VALUES (11, 'HonRechnungen', 0, 'Allgemein'), (12, 'HonRechnungen', 12, 'Verwaltung Haus 12')")
        Assert.Collection(Drucken(), Sub(z) Assert.StartsWith("0012;Eigentümer 12;06.2024;100,00;100,00;100,00;20%;20,00;120,00;Verwaltung Haus 12;Honorarrechnung", z))
    End Sub

    ' An owner with an address number is addressed by its name, street and town.
    <Fact>
    Public Sub Honorarrechnung_EmpfängerAusDerAdresse()
        Objekt(12, 3, "0", "100", "0")
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRStrasse, ADRPLZ, ADROrt) VALUES (7, 'Maier', 'Anna', 'Gasse 3', 1020, 'Wien')",
            "UPDATE HauseigentümerDaten SET AdrNr = 7")
        Assert.StartsWith("0012;Maier" & vbCrLf & "Anna" & vbCrLf & "Gasse 3" & vbCrLf & "1020 Wien;06.2024;", String.Join(vbCrLf, Drucken()))
    End Sub

    ' The percentage applies to the object's gross prescriptions valid in the month (kind 1) or to the entered gross amount
    ' (kind 2), the fee rounded half away from zero as Monatswechsel books it; objects without a fee are left out.
    <Fact>
    Public Sub Honorarrechnung_ProzentVonBruttoVorschreibungOderBruttobetrag()
        Objekt(12, 1, "5", "0", "0")
        Objekt(13, 2, "5", "0", "100.5")
        Objekt(14, 0, "5", "100", "0")
        Sql("INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 1, 1, 1, 401, 10, '2024-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 2, 1, 1, 500, 20, '2024-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 2, 1, 1, 400, 20, '2023-01-01 00:00:00', '2023-12-31 00:00:00')")
        Dim druck = Drucken()
        Assert.Equal(2, druck.Length)
        Assert.StartsWith("0012;Eigentümer 12;06.2024;1.041,10;5,00;52,06;20%;10,41;62,47;", druck(0))
        Assert.StartsWith("0013;Eigentümer 13;06.2024;100,50;5,00;5,03;20%;1,01;6,04;", druck(1))
    End Sub

    ' The rate valid in the month counts (a newer one from its own month on); a quarterly fee is invoiced in the quarter's
    ' last month for each of its months with the rate valid then, and not in the other months.
    <Fact>
    Public Sub Honorarrechnung_GueltigerSatzUndQuartal()
        Objekt(12, 3, "0", "100", "0")
        Satz(12, "2024-07-01", 3, "0", "200", "0")
        Objekt(13, 3, "0", "50", "0", 2)
        Satz(13, "2024-06-01", 3, "0", "80", "0", 2)
        Dim juni = Drucken()
        Assert.Equal(2, juni.Length)
        Assert.StartsWith("0012;Eigentümer 12;06.2024;100,00;100,00;100,00;", juni(0))
        Assert.StartsWith("0013;Eigentümer 13;06.2024;180,00;100,00;180,00;20%;36,00;216,00;", juni(1))
        Assert.Collection(Drucken("07.2024"), Sub(z) Assert.StartsWith("0012;Eigentümer 12;07.2024;200,00;100,00;200,00;", z))
    End Sub
End Class
