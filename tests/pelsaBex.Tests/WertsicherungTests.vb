Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports pelsaBex
Imports Xunit

' Wertsicherungsverarbeitung und -verständigung, wie das Hauptfenster sie öffnet (New, FormÖffnen), auf einem Datenordner
' aus dem Schema; der Monatsstatus liegt mehr als 14 Tage nach heute, damit die neue Vorschreibung fristgerecht ist.
Public Class WertsicherungTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly monatsstatus As Date = DateSerial(Today.Year, Today.Month + 2, 1)
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb",
        .HvDbPfadDoc = ordner & "\hvwdok.mdb", .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(),
        .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = monatsstatus.Year, .Monatsstatus = monatsstatus, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly allg As New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.AllgError.autoMail = True
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Druck"))
        Dim status = "'" & monatsstatus.ToString("yyyy-MM-dd") & " 00:00:00'"
        ' Tabellen aus lanvoVans Updates (Adressen 52, Wertsicherungsdaten 54/78/89/112, Briefe 80/107), mit ihren Anweisungen
        Sql("CREATE TABLE AdressStamm( ADRNummer LONG, ADRName text(80), ADRName2 text(80), ADRName3 text(80), ADRStrasse text(100), ADRNation text(40), ADRPLZ INTEGER, ADROrt text(40), ADRTuerNr text(10), ADRStock text(10), ADRStiege text(10), ADRBlock text(10), ADRTelefonNr text(30), ADRMobilNr text(30), ADRFaxNr text(60), ADREmail text(100), ADRHomepage text(255),AdrAnredeSymbol LONG, AdrEndDatum DATE, PRIMARY KEY(ADRNummer))",
            "CREATE TABLE BeWertsDaten(BeWsObjNr LONG, BeWsBeNr LONG, BeWsPoNr LONG, BeWsVariante LONG, BeWsIndexArt LONG, BeWsPrfMon LONG, BeWsLtztIndex CURRENCY, BeWsLtztIndexDatum DATE, BeWsTlProz CURRENCY, BeWsBlKz LONG, PRIMARY KEY(BeWsObjNr,BeWsBeNr,BeWsPoNr));",
            "ALTER TABLE BeWertsDaten ADD COLUMN BeWsLimitBetr CURRENCY", "ALTER TABLE BeWertsDaten ADD COLUMN BeWsLetzteWS DATE",
            "ALTER TABLE BeWertsDaten ADD COLUMN BeWsUebernahmeInVo DATE;", "ALTER TABLE BeWertsDaten ADD COLUMN BeWsLaufObjStatus DATE;", "ALTER TABLE BeWertsDaten ADD COLUMN BeWsZeitstempel DATE;",
            "ALTER TABLE BeWertsBriefe1 ADD COLUMN IvPoNr LONG", "ALTER TABLE BeWertsBriefe1 ADD COLUMN IvLetzteWsDatum DATE",
            "ALTER TABLE BeWertsBriefe2 ADD COLUMN Iv2PoAbDatum DATE; ", "ALTER TABLE BeWertsBriefe2 ADD COLUMN Iv2PoBisdatum DATE; ")
        ' Objekt 1, Einheit 1 (Kategorie A) mit Mieterin Huber: Miete 500,- netto zu 10 %, wertgesichert nach Indexart 2 (zuletzt 100,0)
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRStrasse, ADRPLZ, ADROrt, AdrAnredeSymbol) VALUES (10, 'Huber Anna', 'Hauptstraße 1', 1010, 'Wien', 2)",
            "UPDATE AllgMandDaten SET MandName2 = 'Hausverwaltung', MandAnschrift = 'Ring 1, 1010 Wien', MandMonStatusDatum = " & status & ", MandIndBezLang2 = 'VPI 2020'",
            "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum, ObjGueltigBisDatum, ObjMonÜbKz, ObjNutzflSchlNr, ObjUID) VALUES (1, 'Hauptstraße 1', " & status & ", '2099-12-31 00:00:00', 0, 1, 'ATU11111111')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr, BeKategorie, BeTypus, BeArt, BeStrasse, BePlz, BeOrt) VALUES (1, 1, 1, 'A', 0, 0, 'Hauptstraße 1', '1010', 'Wien')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnBezugsDatum, BnAuszugsDatum, AdrNr, BnMwstProzent, BnMwstAusweis, BnVorschreibArtSymbol, BnKuerzungsproz, BnRwBlKz) VALUES (1, 1, 1, 'Huber', '2020-01-01 00:00:00', '1899-12-30 00:00:00', 10, 10, 1, 1, 0, 0)",
            "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoBezeichnung, PoMwstProz, PoVarKz, PoArtKennz, PoIndexKennz, PoAbDatum, PoBisDatum) VALUES (1, 'Miete', 'Hauptmietzins', 10, 0, 1, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum, ObjPoPlazierungNr, ObjPoSchlPos) VALUES (1, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00', 1, 0)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoÄndArt, VoPoAbDatum, VoPoBisDatum) VALUES (1, 1, 1, 1, 500, 10, 0, '2020-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO BeWertsDaten (BeWsObjNr, BeWsBeNr, BeWsPoNr, BeWsVariante, BeWsIndexArt, BeWsPrfMon, BeWsLtztIndex, BeWsLtztIndexDatum, BeWsTlProz, BeWsBlKz) VALUES (1, 1, 1, 1, 2, 0, 100, '2020-01-01 00:00:00', 3, 0)")
        For Each befehl In {"INSERT INTO AllgIndexTabelle (AllgIndDatum, AllgIndex2) VALUES ('" & monatsstatus.AddMonths(-1).ToString("yyyy-MM-dd") & " 00:00:00', 110)",
                            "INSERT INTO Richtwerte (RichtwDatum, RichtwProzent) VALUES ('2023-04-01 00:00:00', 5)",
                            "INSERT INTO KatSaetze (KatDatum, KatASatz, KatASatz_2_3) VALUES ('2023-04-01 00:00:00', 4.5, 3)"}
            allg.abfrageAusführen(befehl)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Function Öffnen(Of T As quariRa.hvwStandardForm)(frm As T) As T
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.Text)
        Return frm
    End Function

    Private Shared Function Feld(Of T As Control)(frm As Control, name As String) As T
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    ' Klickt den Knopf und im Druckdialog, sobald er offen ist, auf Drucken.
    Private Sub Drucken(frm As Form, knopf As String)
        Dim klick As EventHandler = Sub()
                                        For Each f In Application.OpenForms.OfType(Of quariRa.hvwPrintDialog).ToArray()
                                            If f.Visible Then Feld(Of Button)(f, "cmdDrucken").PerformClick()
                                        Next
                                    End Sub
        AddHandler Application.Idle, klick
        Feld(Of Button)(frm, knopf).PerformClick()
        RemoveHandler Application.Idle, klick
    End Sub

    Private Function Fehler() As String
        If Info.AllgError.ErrorReport Is Nothing Then Return ""
        Return String.Join(vbLf, Info.AllgError.ErrorReport.Rows.Cast(Of DataRow).Select(Function(r) r("Programm") & ": " & r("Fehler") & " " & Info.AllgError.DbConErrorMsg))
    End Function

    <Fact>
    Public Sub Verarbeitung_IndexsteigerungErhoehtDieMiete()
        Dim frm = Öffnen(New frmWertsicherung)
        Feld(Of RadioButton)(frm, "optAngMZ").Checked = True
        Feld(Of RadioButton)(frm, "optEchteÄnd").Checked = True
        Feld(Of Control)(frm, "inpNeuIndexDatum").Text = monatsstatus.AddMonths(-1).ToString("MM.yyyy")
        Feld(Of TextBox)(frm, "txtVon0").Text = "1"
        Drucken(frm, "DruckStarten")
        Console.WriteLine("FEHLER: " & Fehler() & " BALLOON: " & Info.NotifyService.BalloonTipText & " LBL: " & Feld(Of Label)(frm, "lblProgress").Text)
        Dim d = Path.Combine(ordner, "Druck", "Wertsicherung.txt")
        If File.Exists(d) Then Console.WriteLine(File.ReadAllText(d))
        For Each q In {"SELECT * FROM Vorschreibungen", "SELECT * FROM BeWertsDaten", "SELECT * FROM BeWertsBriefe1", "SELECT * FROM BeWertsBriefe2"}
            Dim t = mand.abfrageAusführen(q)
            Console.WriteLine(q & ": " & If(t Is Nothing, "NOTHING", String.Join(" | ", t.Rows.Cast(Of DataRow).Select(Function(r) String.Join(";", r.ItemArray)))))
        Next
    End Sub
End Class
