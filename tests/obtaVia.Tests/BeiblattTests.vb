Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports obtaVia
Imports Xunit

' Beiblatt zur Einkommensteuererklärung, wie das Hauptfenster es öffnet (New, druckSupportsBriefkopf, FormÖffnen), auf
' einem Datenordner aus dem Schema: Objekt 1 (Einheitswert 100000 zu 2 % AfA) mit den Eigentümern 1 (600 Anteile, verteilt
' die Instandhaltung auf zehn Jahre) und 2 (400), 2024 Mieterlöse 12000, Betriebskosten 3000 und Instandhaltung 1000.
Public Class BeiblattTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so each test gets its own data folder and
    ''' databases from Datenordner.Anlegen.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' The temp path ends with a backslash, and the template path comes from Datenordner.Vorlagen;
    ''' the tests later check that the chosen print project lies under \Templates\.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb",
        .HvDbPfadDoc = ordner & "\hvwdok.mdb", .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(),
        .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.AllgError.autoMail = True
        ' Print preview files go to a Druck subfolder of the test's own folder.
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Druck"))
        ' Die Buchungstabelle des Jahres, wie der Jahreswechsel sie anlegt
        Sql("CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency, BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer, BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long, Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));")
        ' Account 4000 has KontoBeiblVerdichtKz 1, 7000 has 0 and 7200 has 2;
        ' Beiblatt_VerteiltNachAnteilen shows these as one balance for the period, single bookings
        ' and one line per month. HeBisDatum 1899-12-30 is the zero date of Access date values.
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRStrasse, ADRPLZ, ADROrt) VALUES (10, 'Huber Anna', 'Hauptstraße 1', 1010, 'Wien')",
            "INSERT INTO AdressStamm (ADRNummer, ADRName, ADRStrasse, ADRPLZ, ADROrt) VALUES (11, 'Maier Karl', 'Ring 2', 1010, 'Wien')",
            "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjAnschrift, ObjPlz, ObjOrt, ObjLtztBeiblJahr, ObjEinhWertAlt, ObjEinhWertAltDatum, ObjAfaProz, ObjGrossrepNeu, ObjInstandsNeu, ObjInstandhNeu, ObjHerstaufwNeu) VALUES (1, 'Hauptstraße 1', 'Hauptstraße 1', '1010', 'Wien', 2023, 100000, '2000-01-01 00:00:00', 2, 0, 0, 1, 1)",
            "INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, AdrNr, HeAnteile, HeAbDatum, HeBisDatum, HeAfaArt, HeNeueGrossrepJN, HeNeueRücklJN, HeSteuerNr) VALUES (1, 1, 10, 600, '2000-01-01 00:00:00', '1899-12-30 00:00:00', 1, 0, 0, '12-345/6789')",
            "INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, AdrNr, HeAnteile, HeAbDatum, HeBisDatum, HeAfaArt, HeNeueGrossrepJN, HeNeueRücklJN) VALUES (1, 2, 11, 400, '2000-01-01 00:00:00', '1899-12-30 00:00:00', 1, 0, 0)",
            "INSERT INTO HeBeiblJahresDaten (HeBeiblObjNr, HeBeiblHeNr, HeBeiblAufwArt, HeBeiblJahr, HeBeiblBetrag, HeBeiblJN) VALUES (1, 1, 3, 2024, 0, 'J')",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoBeiblPos, KontoBeiblVerdichtKz) VALUES (2024, '4000', 'Mieterlöse', 1, 1)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoBeiblPos, KontoBeiblVerdichtKz) VALUES (2024, '7000', 'Betriebskosten', 4, 0)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoBeiblPos, KontoBeiblVerdichtKz) VALUES (2024, '7200', 'Instandhaltung', 8, 2)")
        ' Bookings: 12000 on the credit side as income, and on the debit side 1000 + 2000 on 7000
        ' and 1000 on 7200, which makes 4000 in expenses, the figure the Kontrollliste prints as
        ' -4000.
        Buchung("4000", "2024-03-01", 1, 12000, "H", "Mieten")
        Buchung("7000", "2024-04-10", 2, 1000, "S", "Müllabfuhr")
        Buchung("7000", "2024-09-10", 3, 2000, "S", "Wasser")
        Buchung("7200", "2024-05-20", 4, 1000, "S", "Dachrinne")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the given commands one after another on the mandant database.
    ''' </summary>
    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    ''' <summary>
    ''' Builds the INSERT by concatenation: BuSHVorzeichen is -1 for "S" and 1 otherwise, and BuNr
    ''' is always 1, so BuBelegNr must differ between bookings of one account and date. The amounts
    ''' used here are whole numbers, so the de-AT culture adds no decimal comma to the SQL text.
    ''' </summary>
    Private Sub Buchung(konto As String, datum As String, beleg As Integer, betrag As Decimal, sh As String, text As String)
        Sql("INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuSHVorzeichen, BuText1, BuArt) VALUES (1, '" &
            konto & "', '" & datum & " 00:00:00', " & beleg & ", 1, " & betrag & ", '" & sh & "', " & If(sh = "S", -1, 1) & ", '" & text & "', '10')")
    End Sub

    Private Shared Function Feld(Of T As Control)(frm As Control, name As String) As T
        ' This works like Feld in the other test class, with a cast to T; a missing name or a
        ' wrong type throws.
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    ' Öffnet das Beiblatt wie das Hauptfenster, wählt Objekt 1 und den Zeitraum, startet die Verarbeitung und druckt im
    ' Druckdialog; eine Meldung (MsgBox) schließt es und lässt den Test scheitern.
    Private Function Drucken(von As String, bis As String, Optional kontrolliste As Boolean = False, Optional adrNr As String = Nothing) As frmBeiblatt_NEU
        Dim frm As New frmBeiblatt_NEU
        frm.druckSupportsBriefkopf = True
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Beiblatt drucken")
        ' txtVon0 = "1" selects object 1. With adrNr, chkAdrNr switches the selection to
        ' addresses, and Von and Bis both receive that one address number.
        Feld(Of Control)(frm, "txtVon0").Text = "1"
        If adrNr IsNot Nothing Then
            Feld(Of CheckBox)(frm, "chkAdrNr").Checked = True
            Feld(Of Control)(frm, "txtVon0").Text = adrNr
            Feld(Of Control)(frm, "txtBis0").Text = adrNr
        End If
        ' The period is entered as month.year text, for example "01.2024" to "12.2024".
        Feld(Of Control)(frm, "inpAbrVonDatum").Text = von
        Feld(Of Control)(frm, "inpAbrBisDatum").Text = bis
        Feld(Of RadioButton)(frm, If(kontrolliste, "optKontrolliste", "optBeiblatt")).Checked = True
        Dim meldungen As New List(Of String)
        Dim klick As EventHandler = Sub()
                                        ' The open forms are copied with ToArray because closing a
                                        ' message box changes Application.OpenForms during the
                                        ' loop. The print dialog is confirmed through cmdDrucken,
                                        ' and each message box's caption is recorded before it is
                                        ' closed.
                                        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToArray()
                                            If TypeOf f Is quariRa.hvwPrintDialog Then Feld(Of Button)(f, "cmdDrucken").PerformClick()
                                            If f.GetType().Name.Contains("MessageBox") Then meldungen.Add(f.Text) : f.Close()
                                        Next
                                    End Sub
        AddHandler Application.Idle, klick
        Feld(Of Button)(frm, "DruckStarten").PerformClick()
        RemoveHandler Application.Idle, klick
        Assert.Empty(meldungen)
        ' The error report is flattened to "Programm: Fehler" entries; an empty string means no
        ' report or no rows.
        Assert.Equal("", If(Info.AllgError.ErrorReport Is Nothing, "", String.Join(" | ", Info.AllgError.ErrorReport.Rows.Cast(Of DataRow).Select(Function(r) r("Programm") & ": " & r("Fehler")))))
        Return frm
    End Function

    Private Function Tabelle(sql As String) As String()
        Return mand.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join(";", r.ItemArray)).ToArray()
    End Function

    ' Die an den Druck übergebene Tabelle, je Zeile die genannten Spalten mit ; verbunden.
    Private Function Gedruckt(tabelle As String, ParamArray spalten() As String) As String()
        ' Reads the DataSet that processing hands to ListLabel.DataSource and joins the named
        ' columns of table tabelle with ";".
        Return CType(Info.ListLabel.DataSource, DataSet).Tables(tabelle).Rows.Cast(Of DataRow).Select(Function(r) String.Join(";", spalten.Select(Function(sp) CStr(r(sp))))).ToArray()
    End Function

    ' Ganzes Jahr: der Objektteil zeigt die Konten nach ihrer Verdichtung (Saldo, Einzelbuchungen, Monate); jeder
    ' Eigentümer bekommt seinen Anteil an Einnahmen und Ausgaben und die ganze AfA, Eigentümer 1 statt der
    ' Instandhaltung ihr erstes Zehntel; die Instandhaltung des Jahres wird für die Folgejahre gespeichert.
    <Fact>
    Public Sub Beiblatt_VerteiltNachAnteilen()
        ' Owner 1 (600 of 1000 shares): income 7200 is 60 % of 12000, expenses -1800 are 60 % of
        ' the 3000 on 7000, plus -100 for the first tenth and -1200 for 60 % of the AfA of 2000;
        ' 7200 - 1800 - 100 - 1200 = 4100. Owner 2 (40 %): 4800 - 1600 (40 % of all 4000) - 800 =
        ' 2400.
        Drucken("01.2024", "12.2024")
        ' The amounts arrive formatted in de-AT, so the ",0000" and ",00" decimals are stripped
        ' before comparing.
        Assert.Equal({"4000;  01.2024-12.2024;12000", "7000;Müllabfuhr;-1000", "7000;Wasser;-2000", "7200;Mai 2024;-1000"},
                     Gedruckt("ObjDaten", "Konto", "Text", "Einzelbetrag").Select(Function(z) z.Replace(",0000", "").Replace(",00", "")))
        ' The printed key for object 1 and owner 1 is "0000100001", and Substring(11) below drops
        ' this key and its ";" from the HeDaten lines.
        Assert.Equal({"0000100001;Huber Anna, Hauptstraße 1, 1010 Wien;, Steuernummer: 12-345/6789", "0000100002;Maier Karl, Ring 2, 1010 Wien;"},
                     Gedruckt("HeBasisDaten", "ObjHeNr", "Name", "SteuerNr").Select(Function(z) z.Replace(vbCrLf, ", ")))
        Assert.Equal({"Einnahmen;7200", "Ausgaben;-1800", "davon verrechnungsfrei;0", "1. Zehntel d.Instandhaltung 2024;-100",
                      "vom Einheitswert: 100000;", "zum 01.01.00, Afa-%: 2:;-1200", "Ergebnis;4100"},
                     Gedruckt("HeDaten", "ObjHeNr", "Bezeichnung", "AnteilBetrag").Where(Function(z) z.StartsWith("0000100001")).Select(Function(z) z.Substring(11).Replace(",0000", "").Replace(",00", "")))
        Assert.Equal({"Einnahmen;4800", "Ausgaben;-1600", "davon verrechnungsfrei;0", "vom Einheitswert: 100000;", "zum 01.01.00, Afa-%: 2:;-800", "Ergebnis;2400"},
                     Gedruckt("HeDaten", "ObjHeNr", "Bezeichnung", "AnteilBetrag").Where(Function(z) z.StartsWith("0000100002")).Select(Function(z) z.Substring(11).Replace(",0000", "").Replace(",00", "")))
        ' The year's maintenance of 1000 (expense type 3) is stored with 10 AfA years.
        Assert.Equal({"1;3;2024;1000;10"}, Tabelle("SELECT BeiblObjNr, BeiblAufwArt, BeiblJahr, BeiblBetrag, BeiblAfaJahre FROM ObjBeiblJahresSummen"))
        Assert.EndsWith("\Templates\HeBeiblatt.lst", Info.ListLabel.AutoProjectFile)
    End Sub

    ' Die Kontrollliste zeigt vom Objekt nur die Summen und speichert keine Aufwände für die Folgejahre.
    <Fact>
    Public Sub Kontrollliste_NurSummen()
        Drucken("01.2024", "12.2024", True)
        ' Only the object totals appear: income 12000 and expenses -(1000 + 2000 + 1000) = -4000.
        Assert.Equal({"Objekt-Einnahmen;12000", "Objekt-Ausgaben;-4000"}, Gedruckt("ObjDaten", "Text", "Einzelbetrag"))
        Assert.Empty(Tabelle("SELECT * FROM ObjBeiblJahresSummen"))
        Assert.EndsWith("\Templates\HeBeiblatt Kontroll.lst", Info.ListLabel.AutoProjectFile)
    End Sub

    ' Bis sechs Monate gilt die halbe AfA: die Objekt-AfA wird halbiert und davon der Anteil genommen.
    <Fact>
    Public Sub HalbesJahr_HalbeAfa()
        Dim frm = Drucken("01.2024", "06.2024")
        ' Verlassen des Bis-Feldes zeigt den AfA-Ansatz an.
        Dim bis = Feld(Of Control)(frm, "inpAbrBisDatum")
        ' OnLeave is protected, so it is invoked by reflection to raise Leave on the Bis field
        ' without moving focus.
        GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bis, {EventArgs.Empty})
        Assert.Equal("= halber Afa-Ansatz", Feld(Of Label)(frm, "lblAfaAnzeige").Text)
        ' For January to June, the object AfA of 2000 is halved to -1000, and owner 1's 60 % share
        ' of that is -600.
        Assert.Contains("davon 6/12: ;-1000;-600", Gedruckt("HeDaten", "Bezeichnung", "ObjSumme", "AnteilBetrag").Select(Function(z) z.Replace(",00", "")))
    End Sub

    ' Eine Rücklage aus 2020 (J) wird im Beiblatt aufgelöst; der aufgelöste Betrag wird gespeichert.
    <Fact>
    Public Sub Ruecklage_WirdAufgeloest()
        ' The reserve for owner 2 (expense type 5, 2020) starts with HeBeiblBetrag2 = 0; after
        ' printing, the dissolved 500 must stand there.
        Sql("INSERT INTO HeBeiblJahresDaten (HeBeiblObjNr, HeBeiblHeNr, HeBeiblAufwArt, HeBeiblJahr, HeBeiblBetrag, HeBeiblJN, HeBeiblBetrag2) VALUES (1, 2, 5, 2020, 500, 'J', 0)")
        Drucken("01.2024", "12.2024")
        Assert.Contains("0000100002;Auflösung der Rücklage ;500", Gedruckt("HeDaten", "ObjHeNr", "Bezeichnung", "AnteilBetrag").Select(Function(z) z.Replace(",00", "")))
        Assert.Equal({"500"}, Tabelle("SELECT HeBeiblBetrag2 FROM HeBeiblJahresDaten WHERE HeBeiblAufwArt = 5"))
    End Sub

    ' Nach Adresse: Adresse 10 besitzt in Objekt 1 zwei Einheiten (Eigentümer 1 und 3); jeder wird einmal gedruckt, Eigentümer 2
    ' (Adresse 11) nicht.
    <Fact>
    Public Sub NachAdresse_JederEigentuemerEinmal()
        ' Owner 3 with 100 shares is added at address 10, the same address as owner 1.
        Sql("INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, AdrNr, HeAnteile, HeAbDatum, HeBisDatum, HeAfaArt, HeNeueGrossrepJN, HeNeueRücklJN) VALUES (1, 3, 10, 100, '2000-01-01 00:00:00', '1899-12-30 00:00:00', 1, 0, 0)")
        Drucken("01.2024", "12.2024", adrNr:="10")
        ' Owners 1 and 3 each appear once, and owner 2 at address 11 does not appear.
        Assert.Equal({"0000100001", "0000100003"}, Gedruckt("HeBasisDaten", "ObjHeNr"))
    End Sub

    ' Herstellungsaufwand 2023 ohne AfA-Dauer: Eigentümer 1 bekommt ein Fünfzehntel, die Dauer 15 wird gespeichert.
    <Fact>
    Public Sub Herstellungsaufwand_OhneDauer_Fuenfzehntel()
        ' The 2023 production expense of -1500 has no AfA duration; owner 1 is shown 1500 / 15 =
        ' 100, labelled as the second fifteenth because 2024 is the year after 2023.
        Sql("INSERT INTO ObjBeiblJahresSummen (BeiblObjNr, BeiblAufwArt, BeiblJahr, BeiblBetrag, BeiblAfaJahre) VALUES (1, 4, 2023, -1500, NULL)",
            "INSERT INTO HeBeiblJahresDaten (HeBeiblObjNr, HeBeiblHeNr, HeBeiblAufwArt, HeBeiblJahr, HeBeiblBetrag, HeBeiblJN) VALUES (1, 1, 4, 2023, 0, 'J')")
        Drucken("01.2024", "12.2024")
        Assert.Contains("0000100001;2. 15tel Herstellaufwand 2023;100", Gedruckt("HeDaten", "ObjHeNr", "Bezeichnung", "AnteilBetrag").Select(Function(z) z.Replace(",00", "")))
        ' The NULL duration is replaced by 15 in the stored row.
        Assert.Contains("4;15", Tabelle("SELECT BeiblAufwArt, BeiblAfaJahre FROM ObjBeiblJahresSummen"))
    End Sub

    ' Ein Von-Datum nach dem Bis-Datum wird gemeldet; es wird nichts verarbeitet.
    <Fact>
    Public Sub VonNachBis_WirdNichtVerarbeitet()
        Drucken("06.2024", "01.2024")
        ' Nothing is handed to the print job, so DataSource stays Nothing and no yearly sums are
        ' stored.
        Assert.Null(Info.ListLabel.DataSource)
        Assert.Empty(Tabelle("SELECT * FROM ObjBeiblJahresSummen"))
    End Sub
End Class
