Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports ixveRex
Imports Xunit

' BMD-Export und Exportfelder, wie das Hauptfenster sie öffnet, auf einem Datenordner aus dem Schema: der Exportsatz
' "BMD Sachbuchungen" schreibt je Sachbuchung Objekt, Konto, Betrag, Soll/Haben und Beleg in fester Breite.
Public Class ExportTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb",
        .HvDbPfadDoc = ordner & "\hvwdok.mdb", .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(),
        .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly allg As New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.AllgError.autoMail = True
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Druck"))
        ' Die Jahrestabelle des Buchungsjahres, wie der Jahreswechsel sie anlegt: der Datenordner ist im ersten Buchungsjahr
        mand.abfrageAusführen("CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency, BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer, BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long, Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));")
        mand.abfrageAusführen("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung) VALUES (1, 'Hauptstraße 1')")
        Buchung("7000", "2024-03-01", 12, 1000, "S", "Wasser")
        Buchung("4000", "2024-12-15", 13, 250.5, "H", "Miete Dezember")
        For Each befehl In {"INSERT INTO Felddefinitionen (DefNr, DefBezeichnung, Tabelle) VALUES (1, 'BMD Sachbuchungen', 'ObjKanzleiBuchungen2023')",
                            "INSERT INTO Exportfelder (DefNr, FNr, FFeld, FTyp, FLen, FAusrichtung, FNachkomma, FVorzeichen, FKomma, FAuffuell, FTausenderpunkt, Dezimaltrennzeichen) VALUES (1, 1, 'BuObjNr', 'Z', 5, 're', 0, 'k', 0, '0', 0, ',')",
                            "INSERT INTO Exportfelder (DefNr, FNr, FFeld, FTyp, FLen, FAusrichtung, FNachkomma, FVorzeichen, FKomma, FAuffuell, FTausenderpunkt, Dezimaltrennzeichen) VALUES (1, 2, 'BuKontoNr', 'T', 6, 'li', 0, 'k', 0, ' ', 0, ',')",
                            "INSERT INTO Exportfelder (DefNr, FNr, FFeld, FTyp, FLen, FAusrichtung, FNachkomma, FVorzeichen, FKomma, FAuffuell, FTausenderpunkt, Dezimaltrennzeichen) VALUES (1, 3, 'BuBetrag', 'M', 12, 're', 2, 'h', -1, '0', 0, ',')",
                            "INSERT INTO Exportfelder (DefNr, FNr, FFeld, FTyp, FLen, FAusrichtung, FNachkomma, FVorzeichen, FKomma, FAuffuell, FTausenderpunkt, Dezimaltrennzeichen) VALUES (1, 4, 'BuSH', 'T', 1, 'li', 0, 'k', 0, ' ', 0, ',')",
                            "INSERT INTO Exportfelder (DefNr, FNr, FFeld, FTyp, FLen, FAusrichtung, FNachkomma, FVorzeichen, FKomma, FAuffuell, FTausenderpunkt, Dezimaltrennzeichen) VALUES (1, 5, 'BuBelegNr', 'Z', 6, 're', 0, 'k', 0, '0', 0, ',')"}
            allg.abfrageAusführen(befehl)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    Private Sub Buchung(konto As String, datum As String, beleg As Integer, betrag As Decimal, sh As String, text As String)
        mand.abfrageAusführen("INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuUstBetrag, BuSHVorzeichen, BuText1, BuArt, BuGegKontoNr) VALUES (1, '" &
            konto & "', '" & datum & " 00:00:00', " & beleg & ", 1, " & betrag.ToString(CultureInfo.InvariantCulture) & ", '" & sh & "', 0, " & If(sh = "S", -1, 1) & ", '" & text & "', '1', '2800')")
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

    Private Shared Sub Auslösen(ctrl As Control, ereignis As String)
        GetType(Control).GetMethod("On" & ereignis, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctrl, {EventArgs.Empty})
    End Sub

    Private Function Fehler() As String
        Return If(Info.AllgError.ErrorReport Is Nothing, "", String.Join(" | ", Info.AllgError.ErrorReport.Rows.Cast(Of DataRow).Select(Function(r) r("Programm") & ": " & r("Fehler"))))
    End Function

    ' Das ganze Jahr 2024 für Objekt 1 mit dem Exportsatz BMD Sachbuchungen: die Datei heißt wie der Satz, jede Buchung
    ' ist eine Zeile fester Breite (Betrag ohne Komma, Haben mit Minus hinten, Soll/Haben als 1/2); die Buchungen gehen
    ' auch in die Druckliste und bekommen den Zeitstempel des Exports.
    <Fact>
    Public Sub BmdExport_SchreibtDieBuchungenInDieExportdatei()
        Exportieren()
        Dim datei = ordner & "\BMD Sachbuchungen.dat"
        Assert.Equal({"000017000  0000100000+1000012", "000014000  0000025050-2000013"}, File.ReadAllLines(datei))
        Assert.Equal({"O;01.03.24;00001;7000;S;1000", "O;15.12.24;00001;4000;H;250,5"},
                     CType(Info.ListLabel.DataSource, DataSet).Tables("ObjJournal").Rows.Cast(Of DataRow).Select(Function(r) String.Join(";", r("ID"), r("Datum"), r("ObjNr"), r("Konto"), r("SH"), r("Netto"))).OrderBy(Function(z) z.Substring(5, 2)))
        Assert.Equal(datei, mand.abfrageAusführen("SELECT AllgEinstWert FROM AllgEinstellungen WHERE AllgEinstNr = 402").Rows(0)(0).ToString)
        Assert.Equal("0", mand.abfrageAusführen("SELECT COUNT(*) FROM ObjKanzleiBuchungen2024 WHERE Zeitstempel IS NULL").Rows(0)(0).ToString)
    End Sub

    ' Mit Trennzeichen steht es zwischen den Feldern, nicht vor dem ersten; das Vorzeichen vorne steht einmal vor dem Betrag,
    ' ein leerer zweiter Buchungstext wird aufgefüllt.
    <Fact>
    Public Sub BmdExport_MitTrennzeichen()
        allg.abfrageAusführen("UPDATE Exportfelder SET FVorzeichen = 'v' WHERE FNr = 3")
        allg.abfrageAusführen("INSERT INTO Exportfelder (DefNr, FNr, FFeld, FTyp, FLen, FAusrichtung, FNachkomma, FVorzeichen, FKomma, FAuffuell, FTausenderpunkt, Dezimaltrennzeichen) VALUES (1, 6, 'BuText2', 'T', 3, 'li', 0, 'k', 0, ' ', 0, ',')")
        Exportieren(trennzeichen:=";")
        Assert.Equal({"00001;7000  ;0000+100000;1;000012;   ", "00001;4000  ;00000-25050;2;000013;   "}, File.ReadAllLines(ordner & "\BMD Sachbuchungen.dat"))
    End Sub

    ' Lizenz 2122 exportiert neu: eine CSV-Datei mit ; und Überschriften, ohne Auffüllzeichen.
    <Fact>
    Public Sub Lizenz2122_CsvMitUeberschriften()
        Info.LizenzNummer = 2122
        Exportieren()
        Assert.Equal({"BuObjNr;BuKontoNr;BuBetrag;BuSH;BuBelegNr", "1;7000;1000,00+;1;12", "1;4000;250,50-;2;13"}, File.ReadAllLines(ordner & "\BMD Sachbuchungen.csv"))
    End Sub

    ' Ein Datumsfeld, das "BMD Exportfelder definieren" dem Exportsatz anfügt (FLen 10, das Datumsformat 10), schreibt der
    ' Export als Monat/Tag/Jahr.
    <Fact>
    Public Sub BmdExport_DatumsfeldAusDenExportfeldern()
        Dim spalten = Feld(Of ListBox)(Öffnen(New frmExportfelderDefinieren), "lstBuchungsTabFelder")
        spalten.SelectedItem = "BuDatum"
        Auslösen(spalten, "DoubleClick")
        Exportieren()
        Assert.Equal({"000017000  0000100000+1000012März/01/2024", "000014000  0000025050-2000013Dezember/15/2024"}, File.ReadAllLines(ordner & "\BMD Sachbuchungen.dat"))
    End Sub

    ' Lizenz 2180 exportiert den Monat des Monatsstatus als Monatssummen der Konten mit Voranmeldungsposition; den
    ' Zeitstempel bekommen die so exportierten Buchungen, und ein zweiter Export im selben Fenster schreibt wieder alle.
    <Fact>
    Public Sub Lizenz2180_Monatssummen()
        Info.LizenzNummer = 2180
        Info.Monatsstatus = #3/1/2024#
        Buchung("4000", "2024-03-10", 14, 200, "H", "Miete März")
        Buchung("4100", "2024-03-20", 15, 30, "H", "Garage März")
        mand.abfrageAusführen("UPDATE ObjDaten SET ObjBmdExport = 1")
        mand.abfrageAusführen("INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoVoranmPos) VALUES (2024, '4000', 5)")
        mand.abfrageAusführen("INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoVoranmPos) VALUES (2024, '4100', 5)")
        Exportieren(2)
        Assert.Equal({"4000", "4100", "4000", "4100"}, File.ReadAllLines(ordner & "\BMD Sachbuchungen.dat").Select(Function(z) z.Substring(5, 4)))
        Assert.Equal({"4000", "4100"}, mand.abfrageAusführen("SELECT BuKontoNr FROM ObjKanzleiBuchungen2024 WHERE Zeitstempel IS NOT NULL ORDER BY BuKontoNr").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
    End Sub

    ' Öffnet den BMD-Export, wählt Objekt 1 und den Exportsatz (auf Wunsch mit Trennzeichen) und startet den Export
    ' (läufe Mal); im Druckdialog wird gedruckt.
    Private Sub Exportieren(Optional läufe As Integer = 1, Optional trennzeichen As String = Nothing)
        Dim frm = Öffnen(New frmExport)
        If trennzeichen IsNot Nothing Then Feld(Of CheckBox)(frm, "chkTrennzeichen").Checked = True : Feld(Of Control)(frm, "inpTrennzeichen").Text = trennzeichen
        Feld(Of Control)(frm, "txtVon0").Text = "1"
        Feld(Of ListBox)(frm, "lstTabellenVorhanden").SelectedIndex = 0
        Dim meldungen As New List(Of String)
        Dim klick As EventHandler = Sub()
                                        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToArray()
                                            If TypeOf f Is quariRa.hvwPrintDialog Then Feld(Of Button)(f, "cmdDrucken").PerformClick()
                                            If f.GetType().Name.Contains("MessageBox") Then meldungen.Add(f.Text) : f.Close()
                                        Next
                                    End Sub
        AddHandler Application.Idle, klick
        For lauf = 1 To läufe
            Feld(Of Button)(frm, "DruckStarten").PerformClick()
        Next
        RemoveHandler Application.Idle, klick
        Assert.Empty(meldungen)
        Assert.Equal("", Fehler())
    End Sub

    ' Ein neuer Exportsatz für Sachbuchungen bekommt ein Feld aus der Buchungstabelle (Text mit der Länge der Spalte);
    ' "links" ausgerichtet wird als li gespeichert, wie der Export es liest.
    <Fact>
    Public Sub Exportfelder_NeuerSatzMitFeld()
        Dim frm = Öffnen(New frmExportfelderDefinieren)
        Dialoge.Beantworten("frmNeuerExportsatz", "cmdOK", "inpBezeichnung=BMD Texte")
        Feld(Of Button)(frm, "cmdNeuerExportSatz").PerformClick()
        Assert.Equal("BMD Texte", Feld(Of ComboBox)(frm, "cmbDefBezeichnung").Text)
        Dim spalten = Feld(Of ListBox)(frm, "lstBuchungsTabFelder")
        spalten.SelectedItem = "BuText1"
        Auslösen(spalten, "DoubleClick")
        Feld(Of ToolStrip)(frm, "ToolStrip1").Items("tsFeldBearbeiten").PerformClick()
        Feld(Of ComboBox)(frm, "cmbFAusrichtung").SelectedItem = "links"
        Feld(Of ToolStrip)(frm, "ToolStrip1").Items("tsSaveEditChanges").PerformClick()
        Assert.Equal("", Fehler())
        Assert.Equal({"2;BMD Texte;ObjKanzleiBuchungen"}, allg.abfrageAusführen("SELECT DefNr, DefBezeichnung, Tabelle FROM Felddefinitionen WHERE DefNr = 2").Rows.Cast(Of DataRow).Select(Function(r) String.Join(";", r.ItemArray)))
        Assert.Equal({"2;1;BuText1;T;80;li"}, allg.abfrageAusführen("SELECT DefNr, FNr, FFeld, FTyp, FLen, FAusrichtung FROM Exportfelder WHERE DefNr = 2").Rows.Cast(Of DataRow).Select(Function(r) String.Join(";", r.ItemArray)))
    End Sub

    ' Ein neuer Satz, der die Felder von BMD Sachbuchungen übernimmt, speichert bei ihnen das Präfix ObjKanzleiBuchungen;
    ' "Neues Feld" hängt einen Leerstring mit der nächsten Feldnummer an.
    <Fact>
    Public Sub Exportfelder_UebernahmeUndNeuesFeld()
        Dim frm = Öffnen(New frmExportfelderDefinieren)
        Dialoge.Beantworten("frmNeuerExportsatz", "cmdOK", "inpBezeichnung=BMD Kopie", "cmbÜbernahmeVon=BMD Sachbuchungen")
        Feld(Of Button)(frm, "cmdNeuerExportSatz").PerformClick()
        Feld(Of ToolStrip)(frm, "ToolStrip1").Items("tsNeuesFeld").PerformClick()
        Assert.Equal("", Fehler())
        Assert.Equal({"1;BuObjNr;ObjKanzleiBuchungen", "2;BuKontoNr;ObjKanzleiBuchungen", "3;BuBetrag;ObjKanzleiBuchungen", "4;BuSH;ObjKanzleiBuchungen", "5;BuBelegNr;ObjKanzleiBuchungen", "6;Leerstring;ObjKanzleibuchungen"},
                     allg.abfrageAusführen("SELECT FNr, FFeld, FTabelle FROM Exportfelder WHERE DefNr = 2 ORDER BY FNr").Rows.Cast(Of DataRow).Select(Function(r) String.Join(";", r.ItemArray)))
    End Sub
End Class
