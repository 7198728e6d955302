Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports ixtaVik
Imports Xunit

' Der Zahlscheindruck, wie das Hauptfenster ihn öffnet (New frmZahlscheinDruck, Art, FormÖffnen), auf einem Datenordner aus dem
' Schema: Auswahl eingeben, Druck starten, im Druckdialog Drucken; der List & Label-Ersatz schreibt die Druckdaten in eine Datei.
Public Class ZahlscheinTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb",
        .HvDbPfadDoc = ordner & "\hvwdok.mdb", .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(),
        .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.AllgError.autoMail = True
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Druck"))
        ' Objekt 1 mit Mietkonto; Bestandseinheit 1 mit Mieterin Huber (Adresse 10): Miete 500,- netto zu 10 % ab 2020.
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRStrasse, ADRPLZ, ADROrt, AdrAnredeSymbol) VALUES (10, 'Huber Anna', 'Hauptstraße 1', 1010, 'Wien', 2)",
            "UPDATE AllgMandDaten SET MandName2 = 'Hausverwaltung', MandName3 = '', MandAnschrift = 'Ring 1, 1010 Wien', MandMonStatusDatum = '2024-03-01 00:00:00', MandDVR = 0, MandAnr2 = 'Sehr geehrte Frau'",
            "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum, ObjMiIBAN, ObjMiBIC, ObjMikoBezeich, ObjUID) VALUES (1, 'Hauptstraße 1', '2024-03-01 00:00:00', 'AT611904300234573201', 'BKAUATWW', 'HV Mietkonto', 'ATU11111111')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeTypus, BeArt, BeStrasse, BeTuerNr) VALUES (1, 1, 0, 1, 'Hauptstraße 1', '3')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnBezugsDatum, BnAuszugsDatum, AdrNr, BnMwstProzent, BnMwstAusweis, BnVorschreibArtSymbol) VALUES (1, 1, 1, 'Huber', '2020-01-01 00:00:00', '1899-12-30 00:00:00', 10, 10, 1, 1)",
            "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoMwstProz, PoVarKz, PoArtKennz, PoAbDatum, PoBisDatum) VALUES (1, 'Miete', 10, 0, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum, ObjPoPlazierungNr, ObjPoSchlPos) VALUES (1, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00', 1, 0)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (1, 1, 1, 1, 500, 10, '2020-01-01 00:00:00', '2099-12-31 00:00:00')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Function Öffnen(art As frmZahlscheinDruck.ZahlscheinArt) As frmZahlscheinDruck
        Dim frm As New frmZahlscheinDruck With {.Art = art}
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.Text)
        Return frm
    End Function

    Private Shared Function Feld(Of T As Control)(frm As Form, name As String) As T
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    ' Startet den Druck für Objekt 1 und klickt im Druckdialog auf Drucken; der Druck muss in die Datei der Vorlage gegangen sein.
    Private Sub Drucken(frm As frmZahlscheinDruck, vorlage As String)
        Feld(Of TextBox)(frm, "txtVon0").Text = "1"
        Dim klick As EventHandler = Sub()
                                        For Each f In Application.OpenForms.OfType(Of quariRa.hvwPrintDialog).ToArray()
                                            If f.Visible Then Feld(Of Button)(f, "cmdDrucken").PerformClick()
                                        Next
                                    End Sub
        AddHandler Application.Idle, klick
        Feld(Of Button)(frm, "DruckStarten").PerformClick()
        RemoveHandler Application.Idle, klick
        Assert.Null(Info.AllgError.ErrorReport)
        Assert.Equal(vorlage <> "", File.Exists(Path.Combine(ordner, "Druck", vorlage & ".txt")))
    End Sub

    ' Die an den Druck übergebene Tabelle (Tabelle: Zahlscheine, PoTabelle: Posten), je Zeile die genannten Spalten mit ; verbunden.
    Private Function Spalten(tabelle As String, ParamArray namen() As String) As String()
        Dim daten = If(TypeOf Info.ListLabel.DataSource Is DataSet, CType(Info.ListLabel.DataSource, DataSet).Tables(tabelle), CType(Info.ListLabel.DataSource, DataTable))
        Return daten.Rows.Cast(Of DataRow).Select(Function(r) String.Join(";", namen.Select(Function(n) CStr(r(n))))).ToArray()
    End Function

    ' Standard mit zwei Zahlscheinen je Bestandnehmer: März und April, Brutto 550,- mit Zahlungsreferenz aus Monat und Verrechnungsnummer.
    <Fact>
    Public Sub Standard_ZweiZahlscheineJeBestandnehmer()
        Dim frm = Öffnen(frmZahlscheinDruck.ZahlscheinArt.Standard)
        Feld(Of RadioButton)(frm, "RadioButton5").Checked = True
        Drucken(frm, "Zahlscheine Standard")
        Assert.Equal({"AT611904300234573201;610000100101;550,00;00000055000<", "AT611904300234573201;620000100101;550,00;00000055000<"},
                     Spalten("Tabelle", "IBAN", "Zahlungsref", "Betrag", "OCRB"))
    End Sub

    ' Monatsset: ein Zahlschein mit Anrede und Betreff, die Posten hängen über die ZahlscheinID an ihm.
    <Fact>
    Public Sub Monatsset_ZahlscheinMitPosten()
        Drucken(Öffnen(frmZahlscheinDruck.ZahlscheinArt.Monatsset), "Zahlschein Monatsset")
        Assert.Equal({"0;550,00;Sehr geehrte Frau"}, Spalten("Tabelle", "ZahlscheinID", "Betrag", "Anrede"))
        Assert.StartsWith("Vorschreibung 03.2024,Verr-Nr:00001-0001-01, Dvr: 0", Spalten("Tabelle", "BetreffZeile2")(0))
        Assert.Equal({"0;Miete;500;10;50,00;550,00"}, Spalten("PoTabelle", "ZahlscheinID", "Entgelt", "Netto", "Mwst", "MwstBetrag", "Brutto"))
    End Sub

    ' Quartalsset: drei Monate ab dem Status, der Betreff nennt den ersten Monat, die Posten stehen beim dritten Zahlschein.
    <Fact>
    Public Sub Quartalset_DreiMonate()
        Drucken(Öffnen(frmZahlscheinDruck.ZahlscheinArt.Quartalsset), "Zahlschein Quartalset")
        Assert.Equal({"0;610000100101", "1;620000100101", "2;630000100101"}, Spalten("Tabelle", "ZahlscheinID", "Zahlungsref"))
        Assert.All(Spalten("Tabelle", "BetreffZeile2"), Sub(b) Assert.StartsWith("Vorschreibung 03.2024,", b))
        Assert.Equal({"2;Miete;550,00"}, Spalten("PoTabelle", "ZahlscheinID", "Entgelt", "Brutto"))
    End Sub

    ' Vorschreibungen Quer (Verständigung): die Verständigung mit Zahlschein und Postenaufstellung.
    <Fact>
    Public Sub VorschreibungenQuer_Verstaendigung()
        Drucken(Öffnen(frmZahlscheinDruck.ZahlscheinArt.Verständigung), "Verständigung Quer")
        Assert.Equal({"Huber Anna;550,00"}, Spalten("Tabelle", "Kontoinhaber", "Betrag"))
        Assert.Equal({"0;Miete;500"}, Spalten("PoTabelle", "ZahlscheinID", "Entgelt", "Netto"))
    End Sub

    ' Zahlscheine für BK-Nachverrechnung: nur die Nachverrechnungsposten (PoArtKennz 21 bis 40) des Monats; ganze Euro-Beträge
    ' (als Ganzzahl gespeichert) behalten die Cent ihrer USt: 1.234,- zu 20 % und 401,- zu 10 % geben 1.921,90.
    <Fact>
    Public Sub BkNachverrechnung_UstMitCentBeiGanzenBetraegen()
        Sql("INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoMwstProz, PoVarKz, PoArtKennz, PoAbDatum, PoBisDatum) VALUES (21, 'BK-Nachv', 10, 1, 21, '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (1, 1, 1, 21, 1234, 20, '2024-03-01 00:00:00', '2024-03-31 00:00:00'), (1, 1, 1, 21, 401, 10, '2024-03-01 00:00:00', '2024-03-31 00:00:00')")
        Dim frm = Öffnen(frmZahlscheinDruck.ZahlscheinArt.Standard)
        Feld(Of ComboBox)(frm, "cmbAuswVorschrArtWertsich").SelectedIndex = 2
        Drucken(frm, "Zahlscheine Standard")
        Assert.Equal({"00000192190<"}, Spalten("Tabelle", "OCRB"))
        Assert.Equal(String.Join(vbNewLine, "Netto:         " & vbTab & vbTab & "1.635,00", "USt:  10%   401,00   40,10", "USt:  20%   1.234,00   246,80", "Brutto:            1.921,90"),
                     Spalten("Tabelle", "VerwZweckListe2")(0))
    End Sub

    ' Die Druckjustierung speichert die Abstände je Drucker (hier der namenlose Standarddrucker); der Druck übergibt sie der Vorlage.
    <Fact>
    Public Sub Justierung_AbstaendeJeDruckerGehenInDenDruck()
        Dim jus As New frmJustierung With {.Art = frmZahlscheinDruck.ZahlscheinArt.Standard, .Printer = ""}
        jus.init(Info)
        jus.Show()
        Dim drucker = Feld(Of ComboBox)(jus, "cmbPrinters")
        drucker.Items.Add("")
        drucker.SelectedIndex = 0
        Feld(Of Control)(jus, "inpObererRand").Text = "12,5"
        Feld(Of Control)(jus, "inpLinkerRand").Text = "3"
        Feld(Of Control)(jus, "inpOCRB").Text = "1"
        Feld(Of Button)(jus, "cmdSpeichern").PerformClick()
        Drucken(Öffnen(frmZahlscheinDruck.ZahlscheinArt.Standard), "Zahlscheine Standard")
        Assert.Equal({12.5, 3.0, 1.0}, {"Abstand Oben", "Abstand Rechts", "OCRB ZS Oben"}.Select(Function(n) CDbl(Info.ListLabel.Variables(n))))
    End Sub

    ' Der Direktdruck aus der Wertsicherung wählt die Wertsicherungs-Zahlscheine nur für diesen Lauf: findet er nichts, bleibt
    ' die gespeicherte Auswahl des Benutzers (hier BK-Nachverrechnung) stehen.
    <Fact>
    Public Sub WertsicherungDirektdruck_OhneTrefferBleibtGespeicherteAuswahl()
        Sql("INSERT INTO AllgEinstellungen (AllgEinstNr, AllgEinstWert, AllgEinstText) VALUES (9, 2, 'Verst Auswahl VorschrArt')")
        Dim frm As New frmZahlscheinDruck
        frm.init(Info)
        frm.WertsicherungZahlscheinDirektdruck(New ListBox().Items)
        Assert.Equal("2", CStr(mand.abfrageAusführen("SELECT AllgEinstWert FROM AllgEinstellungen WHERE AllgEinstNr = 9").Rows(0)(0)))
    End Sub

    ' Das Restguthaben der Bestandseinheit mindert den Betrag; übersteigt es ihn, wird der Betrag ausgesternt.
    <Fact>
    Public Sub Restguthaben_MindertOderSterntAus()
        Sql("UPDATE BestandseinheitsDaten SET BeRestguth = 120")
        Drucken(Öffnen(frmZahlscheinDruck.ZahlscheinArt.Standard), "Zahlscheine Standard")
        Assert.Equal({"430,00;00000043000<"}, Spalten("Tabelle", "Betrag", "OCRB"))
        Assert.EndsWith("Restguthaben:      -120,00", Spalten("Tabelle", "VerwZweckListe2")(0))
        Sql("UPDATE BestandseinheitsDaten SET BeRestguth = 650")
        Drucken(Öffnen(frmZahlscheinDruck.ZahlscheinArt.Standard), "Zahlscheine Standard")
        Assert.Equal({"****************"}, Spalten("Tabelle", "Betrag"))
    End Sub

    ' Bei Einzug gibt es nur mit "Zahlschein auch bei Einzug" einen Zahlschein, und der nennt den Einzug statt eines Betrags.
    <Fact>
    Public Sub Einzug_NurAufWunschUndOhneBetrag()
        Sql("INSERT INTO BnBankVerbind (EzObjNr, EzBeNr, EzBnNr, EzEinzugKz) VALUES (1, 1, 1, 1)")
        Dim frm = Öffnen(frmZahlscheinDruck.ZahlscheinArt.Standard)
        Drucken(frm, "")
        Feld(Of CheckBox)(frm, "chkZsBeiEinzug").Checked = True
        Drucken(frm, "Zahlscheine Standard")
        Assert.Equal({"****************"}, Spalten("Tabelle", "Betrag"))
        Assert.Contains("EINZUG AKTIV", Spalten("Tabelle", "VerwZweck")(0))
        Assert.Equal("1", CStr(mand.abfrageAusführen("SELECT AllgEinstWert FROM AllgEinstellungen WHERE AllgEinstNr = 5").Rows(0)(0)))
    End Sub

    ' Leere Zahlscheine: die eingegebene Anzahl mit dem eingegebenen Betrag; ohne Betrag wird nichts gedruckt.
    <Fact>
    Public Sub LeereZahlscheine_AnzahlUndBetrag()
        Dim frm = Öffnen(frmZahlscheinDruck.ZahlscheinArt.Standard)
        Feld(Of RadioButton)(frm, "rdLeerZs").Checked = True
        Feld(Of Control)(frm, "inpAnzLeerZS").Text = "3"
        Feld(Of Control)(frm, "inpZSIBAN").Text = "AT611904300234573201"
        Drucken(frm, "")
        Feld(Of Control)(frm, "inpZSBetrag").Text = "25,50"
        Drucken(frm, "Zahlscheine Standard")
        Assert.Equal(Enumerable.Repeat("AT611904300234573201;25,50;00000002550<", 3), Spalten("Tabelle", "IBAN", "Betrag", "OCRB"))
    End Sub
End Class
