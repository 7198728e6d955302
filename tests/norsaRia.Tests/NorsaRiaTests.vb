Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports norsaRia
Imports Xunit

' Das Rechnungswesen wie das Hauptbild es öffnet (New, FormÖffnen in einen Reiter): ein Artikel "Wartung" zu 100,00 auf dem
' Erlöskonto 8000 (20 % Ust), ein Bestandnehmer 12/1/1 als Kunde.
Public Class NorsaRiaTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
        .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon,
        .Monatsstatus = #12/1/2024#}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form
    ' Die Meldungen (MsgBox) eines Laufs; jede wird mit OK bzw. Ja beantwortet.
    Private ReadOnly meldungen As New List(Of String)
    ''' <summary>
    ''' Runs on every Application.Idle. For each visible message box it records the text of the
    ''' box's private string fields, then clicks OK or Ja, or the first button when neither exists.
    ''' </summary>
    Private ReadOnly antworten As EventHandler = Sub()
                                                     For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.GetType().Name = "MessageBoxForm").ToList()
                                                         meldungen.Add(String.Join(" ", f.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) x.GetValue(f))))
                                                         ' The ordering puts OK, Ja and &Ja first. First()
                                                         ' takes that button if one exists.
                                                         f.Controls.OfType(Of Button).OrderBy(Function(b) If(b.Text = "OK" OrElse b.Text = "Ja" OrElse b.Text = "&Ja", 0, 1)).First().PerformClick()
                                                     Next
                                                 End Sub

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' Print output goes to the Druck folder of the data folder, where Drucken reads
        ' Druck\<template>.txt.
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Druck"))
        AddHandler Application.Idle, antworten
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRName3, ADRStrasse, ADRNation, ADRPLZ, ADROrt, ADRTuerNr, ADRStock, ADRStiege, ADRBlock, ADRTelefonNr, ADRMobilNr, ADRFaxNr, ADREmail, ADRHomepage, AdrAnredeSymbol, AdrEndDatum) VALUES (1, 'Maier', '', '', 'Hauptstraße 1', 'A', 1010, 'Wien', '1', '', '', '', '', '', '', '', '', 1, #12/31/2999#)",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt, ObjHvStatusDatum, ObjBuKonto1) VALUES (12, 'Hauptstraße 1', '1010', 'Wien', '2024-12-01 00:00:00', '2000')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr) VALUES (12, 1, 1)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnMwstProzent, AdrNr) VALUES (12, 1, 1, 'Maier', 20, 1)",
            "INSERT INTO ArDaten (ArKey, ArKurztext, ArText1, ArText2, ArText3, ArEinhCode, ArArtikelPreis, ArArtikelEinstPreis, ArRabatt, ArKontoNr) VALUES ('W1', 'Wartung', '', '', '', 1, 100, 60, 1, '8000')",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoUstProz, KontoUstKtoNr, KontoTypus) VALUES (2024, '8000', 'Erlöse', 20, '3500', 1)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoUstProz, KontoTypus) VALUES (2024, '2000', 'Bestandnehmer', 0, 1)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoUstProz, KontoTypus) VALUES (2024, '3500', 'Umsatzsteuer', 0, 1)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, antworten
        host.Dispose()
        Info.NotifyService.Dispose()
        ' Checked after the form is closed: a test fails if any recorded message contains
        ' "Fehler", even when its own assertions passed.
        Assert.DoesNotContain(meldungen, Function(m) m.Contains("Fehler"))
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Function Zeilen(sql As String) As String()
        ' Values are joined with '/'. Decimals use "0.##" in invariant culture, so 300 gives "300"
        ' and 1480,8 gives "1480.8". Other values use their de-AT text, so dates read 10.03.2024
        ' 00:00:00.
        Return mand.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("/", r.ItemArray.Select(Function(o) If(TypeOf o Is Decimal, CDec(o).ToString("0.##", CultureInfo.InvariantCulture), o.ToString)))).ToArray()
    End Function

    ''' <summary>
    ''' Takes an existing instance, so properties such as Lieferscheine can be set before
    ''' FormÖffnen. The form's type name is used as its title.
    ''' </summary>
    Private Function Öffnen(Of T As quariRa.hvwStandardForm)(frm As T) As T
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.GetType().Name)
        Return frm
    End Function

    Private Function Feld(frm As Form, name As String) As Control
        Return frm.Controls.Find(name, True)(0)
    End Function

    ' Drückt einen Knopf und beantwortet den Druckdialog mit "Drucken"; gibt den Druck zurück.
    Private Function Drucken(aktion As Action, vorlage As String) As String()
        ' While aktion runs, every idle moment clicks Drucken on a visible print dialog. Exit For
        ' stops after one click per idle call.
        Dim antwort As EventHandler = Sub()
                                          For Each f As Form In Application.OpenForms
                                              If TypeOf f Is quariRa.hvwPrintDialog AndAlso f.Visible Then CType(f.Controls.Find("cmdDrucken", True)(0), Button).PerformClick() : Exit For
                                          Next
                                      End Sub
        AddHandler Application.Idle, antwort
        aktion()
        ' The handler is removed right after aktion, so later print dialogs in the same test are
        ' not answered by this call.
        RemoveHandler Application.Idle, antwort
        Return File.ReadAllLines(Path.Combine(ordner, "Druck", vorlage & ".txt"))
    End Function

    ' Ein abgeschlossener Auftrag 1 an den Bestandnehmer 12/1/1: 3 Stück Wartung zu 100,00.
    Private Sub Auftrag(Optional rechNr As Integer = 0)
        ' With rechNr 0 the invoice date is 30.12.1899, the zero date of an Access date field,
        ' meaning no invoice yet. Otherwise it is 10.03.2024. AfAdKeyNr 00012000101 is object 12
        ' (5 digits), unit 1 (4 digits) and tenant 1 (2 digits). The total 300 is 3 × 100.
        Sql("INSERT INTO AfDaten (AfBelegArtCode, AfAuftrNr, AfRechNr, AfLetztAbKeyNr, AfAbAnzEcht, AfAdKeyNr, AfLieferschNr, AfPaketpreisCode, AfPaketpreis, AfVersandartCode, AfVersandartText1, AfVersandartText2, AfLieferDatum, AfFakturenDatum, AfStornoAuftrNr, AfStornoKz, AfStornoRechNr, AfStornoRechDatum, AfAuftrArtCode, AfAbSummenpreis, AfRabatt, AfAbSummenrabatt, AfZahlBedingCode, AfBuchungsNr, AfBuchungsArt, AfAdrNr)" &
            " VALUES (1, 1, " & rechNr & ", 1, 1, '00012000101', 0, 0, 0, 0, 'zahlbar sofort', '', '2024-03-05 00:00:00', '" & If(rechNr = 0, "1899-12-30", "2024-03-10") & " 00:00:00', 0, 0, 0, '1899-12-30 00:00:00', 0, 300, 0, 0, 0, 0, 2, 1)",
            "INSERT INTO AbDaten VALUES (1, 1, 1, 1, 'W1', 3, 3, 100, 60, 'Filter getauscht', '', 0)")
    End Sub

    ' Ein Auftrag wird angelegt, bekommt Kunde (im Objektfeld 12, 1 und 1 mit Enter getippt) und Position und wird mit Summe gespeichert.
    <Fact>
    Public Sub AuftragErfassen_KundePositionUndSumme()
        Using frm = Öffnen(New frmAuftragNEUTEST)
            frm.tscmdNeu.PerformClick()
            ' Index 2 is stored as AfBuchungsArt 2, the tenant booking. The customer then takes
            ' three numbers.
            CType(Feld(frm, "cmbAfBuchungsArt"), ComboBox).SelectedIndex = 2
            ' The object field gets the focus, so the typed numbers and Enter fill object, unit
            ' and tenant in turn.
            Feld(frm, "inpObjnr").Focus()
            For Each nr In {"12", "1", "1"}
                Tippen(frm, nr & vbCr)
            Next
            Dim menü = CType(Feld(frm, "MenuStrip"), MenuStrip)
            menü.Items("tsKurztext").Text = "Wartung"
            menü.Items("mnuAddFakturenposition").PerformClick()
            Feld(frm, "inpAbLieferArtikelMenge").Text = "3"
            CType(Feld(frm, "btnArtikelAendern"), Button).PerformClick()
            frm.tscmdSpeichern.PerformClick()
            Assert.Contains("Maier", Feld(frm, "lblAdAnschrift").Text)
        End Using
        ' The customer key 00012000101 is built from 12, 1 and 1, and the total is 3 × 100 = 300.
        Assert.Equal({"1/2/00012000101/300/1/1"}, Zeilen("SELECT AfAuftrNr, AfBuchungsArt, AfAdKeyNr, AfAbSummenpreis, AfAbAnzEcht, AfAdrNr FROM AfDaten"))
        Assert.Equal({"1/1/W1/3/100"}, Zeilen("SELECT AbAuftrNr, AbFortlNr, AbArtikelNr, AbLieferArtikelMenge, AbArtikelPreis FROM AbDaten"))
    End Sub

    ' Hauseigentümerbuchung gewählt, mit Tab weiter und 12, 1 mit Enter getippt: der Auftrag geht an den Hauseigentümer 12/1.
    <Fact>
    Public Sub AuftragErfassen_HauseigentümerMitTabUndEnter()
        Sql("INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, HeName, AdrNr) VALUES (12, 1, 'Maier', 1)")
        Using frm = Öffnen(New frmAuftragNEUTEST)
            frm.tscmdNeu.PerformClick()
            Dim buchungsart = CType(Feld(frm, "cmbAfBuchungsArt"), ComboBox)
            buchungsart.Focus()
            ' Index 1 is stored as AfBuchungsArt 1, the owner booking, whose key has only object
            ' and owner: 00012 and 0001 give 000120001.
            buchungsart.SelectedIndex = 1
            Drücken(frm, Keys.Tab)
            For Each nr In {"12", "1"}
                Tippen(frm, nr & vbCr)
            Next
            frm.tscmdSpeichern.PerformClick()
            Assert.Contains("Maier", Feld(frm, "lblAdAnschrift").Text)
        End Using
        Assert.Equal({"1/000120001/1"}, Zeilen("SELECT AfBuchungsArt, AfAdKeyNr, AfAdrNr FROM AfDaten"))
    End Sub

    ' Die Faktura bekommt die nächste Rechnungsnummer und das Rechnungsdatum; Positionen mit Ust aus dem Erlöskonto.
    <Fact>
    Public Sub Fakturendruck_VergibtRechnungsnummer()
        Auftrag()
        Using frm = Öffnen(New frmFakturenDruck)
            Feld(frm, "inpRechLieferDatum").Text = "10.03.2024"
            Dim druck = Drucken(Sub() CType(Feld(frm, "cmdOk"), Button).PerformClick(), "Fakturendruck")
            Assert.Contains(druck, Function(z) z.Contains("R  E  C  H  N  U  N  G"))
            Assert.Contains(druck, Function(z) z.StartsWith("1;01;3;Stk;W1;Wartung"))
            ' VAT 20 % on the 300 from the revenue account 8000 gives 60,00.
            Assert.Contains("1;Mwst 20%;60,00;", druck)
        End Using
        ' No number was stored before, so the first invoice gets number 1 and the typed date.
        Assert.Equal({"1/10.03.2024 00:00:00"}, Zeilen("SELECT AfRechNr, AfFakturenDatum FROM AfDaten"))
    End Sub

    ' Der Lieferschein bekommt eine Lieferscheinnummer und druckt keine Beträge.
    <Fact>
    Public Sub LieferscheinDrucken_VergibtLieferscheinnummer()
        Auftrag()
        Using frm As New frmFakturenDruck With {.Lieferscheine = True, .AuswertArt = 1}
            Öffnen(frm)
            Feld(frm, "inpRechLieferDatum").Text = "06.03.2024"
            Dim druck = Drucken(Sub() CType(Feld(frm, "cmdOk"), Button).PerformClick(), "Lieferschein")
            Assert.Contains(druck, Function(z) z.Contains("L  I  E  F  E  R  S  C  H  E  I  N"))
        End Using
        ' A delivery note leaves AfRechNr at 0 and sets AfLieferschNr to 1.
        Assert.Equal({"0/1"}, Zeilen("SELECT AfRechNr, AfLieferschNr FROM AfDaten"))
    End Sub

    ' Jeder Auftrag eines Laufs bekommt die Anschrift seines Kunden.
    <Fact>
    Public Sub Fakturendruck_JederAuftragSeineAnschrift()
        Auftrag()
        ' A second order for address 2, priced without a customer key, so its address must come
        ' from AfAdrNr.
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRName3, ADRStrasse, ADRNation, ADRPLZ, ADROrt, ADRTuerNr, ADRStock, ADRStiege, ADRBlock, ADRTelefonNr, ADRMobilNr, ADRFaxNr, ADREmail, ADRHomepage, AdrAnredeSymbol, AdrEndDatum) VALUES (2, 'Huber', '', '', 'Ringstraße 5', 'A', 1010, 'Wien', '', '', '', '', '', '', '', '', '', 2, #12/31/2999#)",
            "INSERT INTO AfDaten (AfBelegArtCode, AfAuftrNr, AfRechNr, AfAdKeyNr, AfLieferschNr, AfPaketpreis, AfVersandartText1, AfVersandartText2, AfLieferDatum, AfFakturenDatum, AfStornoAuftrNr, AfStornoKz, AfAbSummenpreis, AfRabatt, AfBuchungsArt, AfAdrNr)" &
            " VALUES (1, 2, 0, '0', 0, 0, '', '', '2024-03-06 00:00:00', '1899-12-30 00:00:00', 0, 0, 100, 0, 0, 2)",
            "INSERT INTO AbDaten VALUES (1, 2, 1, 1, 'W1', 1, 1, 100, 60, '', '', 0)")
        Using frm = Öffnen(New frmFakturenDruck)
            Feld(frm, "inpRechLieferDatum").Text = "10.03.2024"
            Dim druck = Drucken(Sub() CType(Feld(frm, "cmdOk"), Button).PerformClick(), "Fakturendruck")
            Assert.Equal({"1;Maier", "2;Maier", "3;Huber", "4;Huber"}, druck.Where(Function(z) z.EndsWith(";Maier") OrElse z.EndsWith(";Huber")))
        End Using
    End Sub

    ' Der Listenentwurf (nur Benutzer 0) bekommt die Daten des Drucks, darin die Anschrift des Bestandnehmers des Auftrags;
    ' Rechnungsnummer und -datum speichert er nicht.
    <Fact>
    Public Sub Fakturendruck_EntwurfMitAnschrift()
        Auftrag()
        ' User 0 is the only one for whom the Designer button is meant.
        Info.UserNr = 0
        Using frm = Öffnen(New frmFakturenDruck)
            CType(Feld(frm, "Designer"), Button).PerformClick()
        End Using
        Assert.Contains("Maier", CType(Info.ListLabel.DataSource, DataSet).Tables(0).Rows(0)("NameAnschrift").ToString)
        ' The draft stores nothing: AfRechNr stays 0 and the invoice date stays the zero date.
        Assert.Equal({"0/30.12.1899 00:00:00"}, Zeilen("SELECT AfRechNr, AfFakturenDatum FROM AfDaten"))
    End Sub

    ' Ein Klick auf den Entwurf, während Entwurf bzw. Druck die Aufträge durchgehen, startet keinen zweiten Lauf:
    ' der Entwurf hält beide Aufträge je zweimal, der Druck vergibt die Nummern 1 und 2.
    <Fact>
    Public Sub Fakturendruck_KlickImLauf()
        Auftrag()
        Sql("INSERT INTO AfDaten (AfBelegArtCode, AfAuftrNr, AfRechNr, AfAdKeyNr, AfLieferschNr, AfPaketpreis, AfVersandartText1, AfVersandartText2, AfLieferDatum, AfFakturenDatum, AfStornoAuftrNr, AfStornoKz, AfAbSummenpreis, AfRabatt, AfBuchungsArt, AfAdrNr)" &
            " VALUES (1, 2, 0, '00012000101', 0, 0, '', '', '2024-04-06 00:00:00', '1899-12-30 00:00:00', 0, 0, 100, 0, 2, 1)",
            "INSERT INTO AbDaten VALUES (1, 2, 1, 1, 'W1', 1, 1, 100, 60, '', '', 0)")
        Info.UserNr = 0
        Using frm = Öffnen(New frmFakturenDruck)
            ' knopf holds the button to click once during a run. It is set back to Nothing after
            ' the click, so the handler fires only once per run.
            Dim entwurf = CType(Feld(frm, "Designer"), Button), knopf = entwurf
            AddHandler Feld(frm, "lblProgress").TextChanged, Sub(s, e)
                                                                  ' The click is queued with BeginInvoke while the
                                                                  ' progress label shows "Verarbeite", so it arrives
                                                                  ' while the run is still going through the orders.
                                                                  If knopf IsNot Nothing AndAlso CType(s, Label).Text.StartsWith("Verarbeite") Then frm.BeginInvoke(New Action(AddressOf knopf.PerformClick)) : knopf = Nothing
                                                              End Sub
            entwurf.PerformClick()
            ' Two orders each appear twice in the draft data, 4 rows, and a second run started by
            ' the extra click would add more.
            Assert.Equal(4, CType(Info.ListLabel.DataSource, DataSet).Tables(0).Rows.Count)
            ' Re-armed so the print run also gets one click mid-run.
            knopf = entwurf
            Drucken(Sub() CType(Feld(frm, "cmdOk"), Button).PerformClick(), "Fakturendruck")
        End Using
        ' The extra click during printing must not have numbered the orders again: they get 1 and
        ' 2 in order.
        Assert.Equal({"1", "2"}, Zeilen("SELECT AfRechNr FROM AfDaten ORDER BY AfAuftrNr"))
    End Sub

    ' Ein Auftrag mit Paketpreis: die Summenzeile "Paketpreis" zeigt ihn, im Entwurf wie im Druck.
    <Fact>
    Public Sub Fakturendruck_Paketpreis()
        Auftrag()
        Sql("UPDATE AfDaten SET AfPaketpreis = 250")
        Info.UserNr = 0
        Using frm = Öffnen(New frmFakturenDruck)
            CType(Feld(frm, "Designer"), Button).PerformClick()
            ' Table 2 holds the summary lines. Columns 1 and 2 of its first row must be the label
            ' "Paketpreis" and 250.
            Assert.Equal("Paketpreis/250", String.Join("/", CType(Info.ListLabel.DataSource, DataSet).Tables(2).Rows(0).ItemArray.Skip(1).Take(2)))
            Dim druck = Drucken(Sub() CType(Feld(frm, "cmdOk"), Button).PerformClick(), "Fakturendruck")
            Assert.Contains("1;Paketpreis;250;", druck)
        End Using
    End Sub

    ' Eine schon vergebene Rechnungsnummer bleibt beim Nachdruck samt Rechnungsdatum.
    <Fact>
    Public Sub Fakturendruck_NachdruckBehältNummer()
        Auftrag(17)
        Using frm = Öffnen(New frmFakturenDruck)
            Feld(frm, "inpRechLieferDatum").Text = "20.04.2024"
            Dim druck = Drucken(Sub() CType(Feld(frm, "cmdOk"), Button).PerformClick(), "Fakturendruck")
            ' The reprint shows number 17 with its original date 10.03.2024, not the typed
            ' 20.04.2024.
            Assert.Contains(druck, Function(z) z.EndsWith(";17;RECHNUNG-NR:;10.03.2024 00:00:00;00012000101;1;05.03.2024 00:00:00;XX/YY;0;R  E  C  H  N  U  N  G     ;zahlbar sofort"))
        End Using
        Assert.Equal({"17/10.03.2024 00:00:00"}, Zeilen("SELECT AfRechNr, AfFakturenDatum FROM AfDaten"))
    End Sub

    ' Nach einem Nachdruck bekommt eine neue Faktura im selben Lauf das gewählte Datum; ihre Mwst folgt dem Rabatt (300,00 - 10 % = 270,00, davon 20 %).
    <Fact>
    Public Sub Fakturendruck_NeueFakturaNachNachdruck()
        Auftrag(17)
        ' Order 2 has no number yet, a total of 300 and a discount of 10. 300 − 30 = 270, and 20 %
        ' of that is 54,00.
        Sql("INSERT INTO AfDaten (AfBelegArtCode, AfAuftrNr, AfRechNr, AfAdKeyNr, AfLieferschNr, AfPaketpreis, AfVersandartText1, AfVersandartText2, AfLieferDatum, AfFakturenDatum, AfStornoAuftrNr, AfStornoKz, AfAbSummenpreis, AfRabatt, AfBuchungsArt, AfAdrNr)" &
            " VALUES (1, 2, 0, '00012000101', 0, 0, '', '', '2024-04-06 00:00:00', '1899-12-30 00:00:00', 0, 0, 300, 10, 2, 1)",
            "INSERT INTO AbDaten VALUES (1, 2, 1, 1, 'W1', 3, 3, 100, 60, '', 'R', 0)")
        Using frm = Öffnen(New frmFakturenDruck)
            Feld(frm, "inpRechLieferDatum").Text = "20.04.2024"
            Dim druck = Drucken(Sub() CType(Feld(frm, "cmdOk"), Button).PerformClick(), "Fakturendruck")
            Assert.Contains("3;Mwst 20%;54,00;", druck)
        End Using
        ' Order 1 keeps 17/10.03.2024, while order 2 gets the next number 18 and the typed date.
        Assert.Equal({"17/10.03.2024 00:00:00", "18/20.04.2024 00:00:00"}, Zeilen("SELECT AfRechNr, AfFakturenDatum FROM AfDaten ORDER BY AfAuftrNr"))
    End Sub

    ' Stornieren legt einen Gegenauftrag mit umgekehrter Summe und Menge an; beide verweisen aufeinander.
    <Fact>
    Public Sub AuftragStornieren_GegenauftragMitUmgekehrtenBeträgen()
        Auftrag(17)
        Using frm = Öffnen(New frmAuftragNEUTEST)
            CType(Feld(frm, "MenuStrip"), MenuStrip).Items("mnuAuftragStornieren").PerformClick()
        End Using
        ' Order 1 points to the new order 2 and keeps its number 17. Order 2 points back to 1,
        ' with AfStornoKz 2, no invoice number and −300.
        Assert.Equal({"1/2/0/17/300", "2/1/2/0/-300"}, Zeilen("SELECT AfAuftrNr, AfStornoAuftrNr, AfStornoKz, AfRechNr, AfAbSummenpreis FROM AfDaten ORDER BY AfAuftrNr"))
        Assert.Equal({"1/3", "2/-3"}, Zeilen("SELECT AbAuftrNr, AbLieferArtikelMenge FROM AbDaten ORDER BY AbAuftrNr"))
    End Sub

    ' Die Fakturenliste führt die Fakturen des Zeitraums mit Netto und Mwst.
    <Fact>
    Public Sub Fakturenliste_FakturenDesZeitraums()
        Auftrag(17)
        Using frm = Öffnen(New frmFakturenListe)
            Feld(frm, "inpVonMMJJJJ").Text = "01.2024"
            Feld(frm, "inpBisMMJJJJ").Text = "12.2024"
            Dim druck = Drucken(Sub() CType(Feld(frm, "cmdOk"), Button).PerformClick(), "Fakturenliste")
            Assert.Contains(druck, Function(z) z.StartsWith("1;00012000101;Maier;05.03.24;;10.03.24;17;01;300;60;0"))
        End Using
    End Sub

    ' Die Sollstellung bucht die Fakturen auf das Bestandnehmerkonto und stempelt die Journalnummer.
    <Fact>
    Public Sub Sollstellung_BuchtFakturen()
        Auftrag(17)
        Buchungstabelle2024()
        ' Eine zweite Faktura an den Bestandnehmer 13/1/1: 1 Stück Wartung zu 100,00.
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt, ObjHvStatusDatum, ObjBuKonto1) VALUES (13, 'Nebengasse 13', '1020', 'Wien', '2024-12-01 00:00:00', '2000')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr) VALUES (13, 1, 1)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnMwstProzent, AdrNr) VALUES (13, 1, 1, 'Maier', 20, 1)",
            "INSERT INTO AfDaten (AfBelegArtCode, AfAuftrNr, AfRechNr, AfLetztAbKeyNr, AfAbAnzEcht, AfAdKeyNr, AfLieferschNr, AfPaketpreisCode, AfPaketpreis, AfVersandartCode, AfVersandartText1, AfVersandartText2, AfLieferDatum, AfFakturenDatum, AfStornoAuftrNr, AfStornoKz, AfStornoRechNr, AfStornoRechDatum, AfAuftrArtCode, AfAbSummenpreis, AfRabatt, AfAbSummenrabatt, AfZahlBedingCode, AfBuchungsNr, AfBuchungsArt, AfAdrNr)" &
            " VALUES (1, 2, 18, 1, 1, '00013000101', 0, 0, 0, 0, 'zahlbar sofort', '', '2024-03-06 00:00:00', '2024-03-11 00:00:00', 0, 0, 0, '1899-12-30 00:00:00', 0, 100, 0, 0, 0, 0, 2, 1)",
            "INSERT INTO AbDaten VALUES (1, 2, 1, 1, 'W1', 1, 1, 100, 60, 'Filter getauscht', '', 0)")
        Using frm = Öffnen(New frmSollstellungen)
            Feld(frm, "inpBelegNr").Text = "5"
            Feld(frm, "inpVonMMJJJJ").Text = "03.2024"
            Feld(frm, "inpBisMMJJJJ").Text = "03.2024"
            Drucken(Sub() CType(Feld(frm, "cmdOk"), Button).PerformClick(), "BuJournal")
        End Using
        ' Every recorded message must be the one confirmation question, so no other message
        ' appeared during the run.
        Assert.All(meldungen, Sub(m) Assert.Equal("Bitte bestätigen Sie, daß die ausgewählten Sollstellungsbuchungen durchgeführt werden sollen:", m.Trim))
        Assert.Equal({"1", "1"}, Zeilen("SELECT AfBuchungsNr FROM AfDaten"))
        ' Each invoice debits its tenant with the gross total and names 8000 as the contra
        ' account, under journal 1.
        Assert.Equal({"12/1/1/300/S/8000/1", "13/1/1/100/S/8000/1"}, Zeilen("SELECT BbObjNr, BbBeNr, BbBnNr, BbBetrag, BbSH, BbGegKontoNr, BbJournalNr FROM BestandnehmerBuchungen ORDER BY BbObjNr"))
        ' Per object, 8000 is debited with the net total. The credit side splits it into VAT on
        ' 3500 (300 × 20 % = 60) and the rest on 2000 (300 − 60 = 240), and the same for 100 → 20
        ' and 80.
        Assert.Equal({"12/2000/240/H", "12/3500/60/H", "12/8000/300/S", "13/2000/80/H", "13/3500/20/H", "13/8000/100/S"}, Zeilen("SELECT BuObjNr, BuKontoNr, BuBetrag, BuSH FROM ObjKanzleiBuchungen2024 ORDER BY BuObjNr, BuKontoNr"))
        ' Das Journal hält jede Buchung einmal, auch wo sich Buchungsnummern über die Konten eines Objekts wiederholen.
        Assert.Equal({"12/000101/300", "12/2000/300", "12/3500/60", "12/8000/300", "13/000101/100", "13/2000/100", "13/3500/20", "13/8000/100"}, Zeilen("SELECT JBuObjNr, JBuKontoNr, JBuBetrag FROM JournalBuchungen ORDER BY JBuObjNr, JBuKontoNr"))
    End Sub

    ' Der Jahreswechsel (hvwJahrÜb) legt die Buchungstabelle des Jahres an.
    Private Sub Buchungstabelle2024()
        Sql("CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
            " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
            " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long," &
            " Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));")
    End Sub

    ' Zwei Läufe in einem Bild: März, dann April mit zwei Fakturen an denselben Bestandnehmer. Jeder Lauf fragt einmal und bucht;
    ' die Gegenbuchung und die Bestandnehmer-Sammelbuchung des zweiten Journals sammeln beide Fakturen, das Märzjournal bleibt.
    <Fact>
    Public Sub Sollstellung_ZweiterLaufSammeltImEigenenJournal()
        Auftrag(17)
        Buchungstabelle2024()
        ' Orders 2 and 3 get invoice numbers 18 and 19, dated 2 and 3 April 2024, each for 100.
        For Each nr In {2, 3}
            Sql("INSERT INTO AfDaten (AfBelegArtCode, AfAuftrNr, AfRechNr, AfAdKeyNr, AfLieferschNr, AfPaketpreis, AfVersandartText1, AfVersandartText2, AfLieferDatum, AfFakturenDatum, AfStornoAuftrNr, AfStornoKz, AfAbSummenpreis, AfRabatt, AfBuchungsArt, AfAdrNr)" &
                " VALUES (1, " & nr & ", " & (16 + nr) & ", '00012000101', 0, 0, '', '', '2024-04-0" & nr & " 00:00:00', '2024-04-0" & nr & " 00:00:00', 0, 0, 100, 0, 2, 1)",
                "INSERT INTO AbDaten VALUES (1, " & nr & ", 1, 1, 'W1', 1, 1, 100, 60, '', '', 0)")
        Next
        Using frm = Öffnen(New frmSollstellungen)
            Feld(frm, "inpBelegNr").Text = "5"
            ' Both runs use the same open form. The March run posts order 1, and the April run
            ' posts orders 2 and 3.
            For Each monat In {"03.2024", "04.2024"}
                Feld(frm, "inpVonMMJJJJ").Text = monat
                Feld(frm, "inpBisMMJJJJ").Text = monat
                Drucken(Sub() CType(Feld(frm, "cmdOk"), Button).PerformClick(), "BuJournal")
            Next
            ' After both runs no invoice in the chosen months is left unposted.
            Assert.Equal("0", Feld(frm, "lblNichtSollgestellte").Text)
        End Using
        Assert.Equal(2, meldungen.Count)
        ' Order 1 carries journal 1, and both April orders carry journal 2.
        Assert.Equal({"1", "2", "2"}, Zeilen("SELECT AfBuchungsNr FROM AfDaten ORDER BY AfAuftrNr"))
        ' Journal 1 keeps its 300 on 2000 and 8000. Journal 2 collects the two April invoices into
        ' 100 + 100 = 200 on each account.
        Assert.Equal({"1/2000/300", "1/8000/300", "2/2000/200", "2/8000/200"}, Zeilen("SELECT JBuJournalNr, JBuKontoNr, JBuBetrag FROM JournalBuchungen WHERE JBuKontoNr IN ('2000', '8000') ORDER BY JBuJournalNr, JBuKontoNr"))
    End Sub

    ' Im Artikelstamm wird ein neuer Artikel angelegt und gespeichert.
    <Fact>
    Public Sub Artikelstamm_NeuerArtikel()
        Using frm = Öffnen(New frmArtikelstamm)
            frm.tscmdNeu.PerformClick()
            Dim grid = CType(Feld(frm, "grdArtikel"), DataGridView)
            ' The new grid row is the current row. Its values are set through the bound
            ' DataRowView, the same row that Speichern writes.
            Dim zeile = CType(grid.CurrentRow.DataBoundItem, DataRowView)
            zeile("ArKey") = "M1" : zeile("ArKurztext") = "Material" : zeile("ArArtikelPreis") = 20
            frm.tscmdSpeichern.PerformClick()
        End Using
        ' The new article is stored next to the existing W1, with the price 20 as set on the row.
        Assert.Equal({"M1/Material/20", "W1/Wartung/100"}, Zeilen("SELECT ArKey, ArKurztext, ArArtikelPreis FROM ArDaten ORDER BY ArKey"))
    End Sub
End Class
