Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports hvwHauptMzRes
Imports Xunit

' The main-rent reserve statement as the main window opens it (New, FormÖffnen into a tab), for object 12.
Public Class HmzResTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets its own folder from
    ''' Datenordner.Anlegen, and every database path and the print output below point into it.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' The doc, temp and template paths are set because this form prints from a template; the
    ''' booking year stays 2024 even when a test prints another year.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
        .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    ''' <summary>
    ''' A second connection to the client database, used to create tables and seed rows before the
    ''' form reads them.
    ''' </summary>
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ''' <summary>
    ''' The form is opened into a tab control on this window, which is shown so the controls exist;
    ''' Dispose disposes it.
    ''' </summary>
    Private ReadOnly host As New Form

    Public Sub New()
        ' The expected rows use Austrian German formats such as 1.000,00 and 01.03.2024, so the
        ' culture is fixed before anything is formatted.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' Sends the report engine's output into the Druck subfolder, where Drucken reads
        ' HmzRes.txt after each print.
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Druck"))
        ' Object 12 is the one every test settles; object 13 is added only where a test needs a
        ' second object.
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt) VALUES (12, 'Hauptstraße 1', '1010', 'Wien')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the statements one after another, in the order given, through the client connection.
    ''' </summary>
    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    ''' <summary>
    ''' Bookings live in a table per year, so a test creates it, for example ObjKanzleiBuchungen2024
    ''' or 2010, before inserting into it; the five-column key rejects two bookings with the same
    ''' object, account, date, receipt and number.
    ''' </summary>
    Private Sub Buchungsjahr(jahr As Integer)
        Sql("CREATE TABLE ObjKanzleiBuchungen" & jahr & " (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
            " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
            " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long," &
            " Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));")
    End Sub

    ' Prints the statement of the year (the print dialog answered with "Drucken") and returns the rows of its table.
    Private Function Drucken(jahr As Integer) As String()
        ' A new form per call, opened as the main window does, so each print starts from a freshly
        ' loaded form.
        Dim frm As New frmHmzRes
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Hauptmietzinsreserve-Abrechnung")
        ' The print dialog appears while the click on DruckStarten is still running;
        ' Application.Idle fires then, and this handler clicks cmdDrucken on the first visible
        ' print dialog it finds.
        Dim antwort As EventHandler = Sub()
                                          For Each f As Form In Application.OpenForms
                                              If TypeOf f Is quariRa.hvwPrintDialog AndAlso f.Visible Then CType(f.Controls.Find("cmdDrucken", True)(0), Button).PerformClick() : Exit For
                                          Next
                                      End Sub
        AddHandler Application.Idle, antwort
        ' The year is set as the text of the year box before the print starts.
        frm.Controls.Find("inpJahr", True)(0).Text = jahr
        CType(frm.Controls.Find("DruckStarten", True)(0), Button).PerformClick()
        ' Removed once the click returns, so the handler cannot answer a dialog of a later print.
        RemoveHandler Application.Idle, antwort
        frm.Dispose()
        ' Keeps only the rows after the header line starting with ObjNr; and drops their first two
        ' fields, so each row starts with its kind, e.g. Konto;2024;11;4100;Werbung;...
        Return File.ReadAllLines(Path.Combine(ordner, "Druck", "HmzRes.txt")).SkipWhile(Function(z) Not z.StartsWith("ObjNr;")).Skip(1).Select(Function(z) String.Join(";", z.Split(";"c).Skip(2))).ToArray
    End Function

    ' The year's main rent (income, advertising at 75 %, expenses with 20 % added) and maintenance contributions, the
    ' nine years before from the master and the reserve of the ten years; the rent account is one line (its key).
    <Fact>
    Public Sub Abrechnung_JahrUndVorjahreErgebenDieReserve()
        Buchungsjahr(2024)
        Sql("INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoHmzresPos, KontoHmzresVerdichtKz) VALUES (2024, '4000', 'Hauptmietzins', 1, 1), (2024, '4100', 'Werbung', 11, 0), (2024, '7000', 'Reparatur', 25, 0), (2024, '4500', 'EHB', 50, 0)",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuText1) VALUES (12, '4000', '2024-01-05 00:00:00', 1, 1, 800, 'H', 'Jänner'), (12, '4000', '2024-02-05 00:00:00', 2, 1, 800, 'H', 'Februar')," &
            " (12, '4100', '2024-03-01 00:00:00', 3, 1, 400, 'H', 'Plakat'), (12, '7000', '2024-04-01 00:00:00', 4, 1, 500, 'S', 'Dach'), (12, '4500', '2024-05-01 00:00:00', 5, 1, 150, 'H', 'EHB Mai')",
            "INSERT INTO ObjHmzResJahresSummen (HmzObjNr, HmzJahr, HmzHMZOhneEHB, HmzVereinnEHB) VALUES (12, 2023, 1000, 200), (12, 2014, 5000, 0)")
        ' Worked through: 4000 is compressed to one line, 800 + 800 = 1.600; Werbung 400 × 75 % =
        ' 300; Reparatur 500 + 20 % = 600 as expense; so 2024 gives 1.600 + 300 − 600 = 1.300 with
        ' EHB 150, and the reserve is (1.000 + 200) + (1.300 + 150) = 2.650, while the 2014 row,
        ' outside 2015–2024, appears nowhere.
        Assert.Equal({"Jahr;2023;;;;;;1.000,00;200,00;2.650,00",
                      "Jahr;2024;;;;;;1.300,00;150,00;2.650,00",
                      "Konto;2024;1;4000;Hauptmietzins;;;1.600,00;0,00;2.650,00",
                      "Konto;2024;11;4100;Werbung;01.03.2024;Plakat;300,00;0,00;2.650,00",
                      "Konto;2024;25;7000;Reparatur;01.04.2024;Dach;-600,00;0,00;2.650,00",
                      "Konto;2024;50;4500;EHB;01.05.2024;EHB Mai;0,00;150,00;2.650,00"}, Drucken(2024))
    End Sub

    ' Each object's year starts at zero: the second object's reserve holds nothing of the first's.
    <Fact>
    Public Sub Abrechnung_JeObjektEigeneJahressumme()
        Buchungsjahr(2024)
        ' Both objects use the same two compressed accounts; their amounts differ so the two
        ' reserves can be told apart.
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt) VALUES (13, 'Nebengasse 13', '1020', 'Wien')",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoHmzresPos, KontoHmzresVerdichtKz) VALUES (2024, '4000', 'Hauptmietzins', 1, 1), (2024, '7000', 'Reparatur', 25, 1)",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuText1) VALUES (12, '4000', '2024-01-05 00:00:00', 1, 1, 1200, 'H', 'Miete'), (12, '7000', '2024-04-01 00:00:00', 2, 1, 300, 'S', 'Dach')," &
            " (13, '4000', '2024-01-05 00:00:00', 3, 1, 2000, 'H', 'Miete'), (13, '7000', '2024-04-01 00:00:00', 4, 1, 500, 'S', 'Dach')",
            "INSERT INTO ObjHmzResJahresSummen (HmzObjNr, HmzJahr, HmzHMZOhneEHB, HmzVereinnEHB) VALUES (12, 2023, 1000, 200)")
        Dim druck = Drucken(2024)
        ' Object 12: 1.200 − 300 × 1,2 = 840, plus its 2023 sums 1.000 + 200 gives 2.040; object
        ' 13: 2.000 − 500 × 1,2 = 1.400 with no earlier years.
        Assert.Contains("Jahr;2024;;;;;;840,00;0,00;2.040,00", druck)
        Assert.Contains("Jahr;2024;;;;;;1.400,00;0,00;1.400,00", druck)
    End Sub

    ' Year sums before 2002 are in schillings and count converted to euro.
    <Fact>
    Public Sub Abrechnung_VorjahreVor2002InSchilling()
        Buchungsjahr(2010)
        Sql("INSERT INTO ObjHmzResJahresSummen (HmzObjNr, HmzJahr, HmzHMZOhneEHB, HmzVereinnEHB) VALUES (12, 2001, 13760.3, 0), (12, 2009, 100, 0)")
        ' 13.760,30 schillings divided by 13,7603 give 1.000,00 euros; 2001 falls inside the ten
        ' years 2001–2010, so the reserve is 1.000 + 100 + 0 = 1.100 although 2010 has no
        ' bookings.
        Assert.Equal({"Jahr;2001;;;;;;1.000,00;0,00;1.100,00", "Jahr;2009;;;;;;100,00;0,00;1.100,00", "Jahr;2010;;;;;;0,00;0,00;1.100,00"}, Drucken(2010))
    End Sub
End Class
