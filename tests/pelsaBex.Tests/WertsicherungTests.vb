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
    ''' <summary>
    ''' DateSerial rolls an overflowing month into the next year, so month 13 or 14 becomes January
    ''' or February of the following year, and the status is always the first day of a month.
    ''' </summary>
    Private ReadOnly monatsstatus As Date = DateSerial(Today.Year, Today.Month + 2, 1)
    ''' <summary>
    ''' Buchungsjahr follows the status year, so it rolls over at year end together with the status.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb",
        .HvDbPfadDoc = ordner & "\hvwdok.mdb", .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(),
        .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = monatsstatus.Year, .Monatsstatus = monatsstatus, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ''' <summary>
    ''' The general database holds the index table, the Richtwerte and the category rates; the
    ''' mandant database holds everything else.
    ''' </summary>
    Private ReadOnly allg As New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
    ''' <summary>
    ''' A single host form is shared by every form a test opens; each Öffnen adds another tab
    ''' control to it.
    ''' </summary>
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.AllgError.autoMail = True
        ' Print previews go to the "Druck" folder inside the test folder, where the Verständigung
        ' tests look for "Wertsicherung Verständigung.txt".
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Druck"))
        ' The status date as a quoted date-time literal, used both in AllgMandDaten and in object
        ' 1's ObjHvStatusDatum.
        Dim status = "'" & monatsstatus.ToString("yyyy-MM-dd") & " 00:00:00'"
        ' Objekt 1, Einheit 1 (Kategorie A) mit Mieterin Huber: Miete 500,- netto zu 10 %, wertgesichert nach Indexart 2 (zuletzt 100,0)
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRStrasse, ADRPLZ, ADROrt, AdrAnredeSymbol) VALUES (10, 'Huber Anna', 'Hauptstraße 1', 1010, 'Wien', 2)",
            "UPDATE AllgMandDaten SET MandName2 = 'Hausverwaltung', MandAnschrift = 'Ring 1, 1010 Wien', MandMonStatusDatum = " & status & ", MandDVR = 0, MandIndBezLang2 = 'VPI 2020'",
            "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum, ObjGueltigBisDatum, ObjMonÜbKz, ObjNutzflSchlNr, ObjUID, ObjMiIBAN, ObjMiBIC, ObjMikoBezeich) VALUES (1, 'Hauptstraße 1', " & status & ", '2099-12-31 00:00:00', 0, 1, 'ATU11111111', 'AT611904300234573201', 'BKAUATWW', 'HV Mietkonto')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr, BeKategorie, BeTypus, BeArt, BeStrasse, BePlz, BeOrt) VALUES (1, 1, 1, 'A', 0, 0, 'Hauptstraße 1', '1010', 'Wien')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnBezugsDatum, BnAuszugsDatum, AdrNr, BnMwstProzent, BnMwstAusweis, BnVorschreibArtSymbol, BnKuerzungsproz, BnRwBlKz) VALUES (1, 1, 1, 'Huber', '2020-01-01 00:00:00', '1899-12-30 00:00:00', 10, 10, 1, 1, 0, 0)",
            "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoBezeichnung, PoMwstProz, PoVarKz, PoArtKennz, PoIndexKennz, PoAbDatum, PoBisDatum) VALUES (1, 'Miete', 'Hauptmietzins', 10, 0, 1, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum, ObjPoPlazierungNr, ObjPoSchlPos) VALUES (1, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00', 1, 0)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoÄndArt, VoPoAbDatum, VoPoBisDatum) VALUES (1, 1, 1, 1, 500, 10, 0, '2020-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO BeWertsDaten (BeWsObjNr, BeWsBeNr, BeWsPoNr, BeWsVariante, BeWsIndexArt, BeWsPrfMon, BeWsLtztIndex, BeWsLtztIndexDatum, BeWsTlProz, BeWsBlKz) VALUES (1, 1, 1, 1, 2, 0, 100, '2020-01-01 00:00:00', 3, 0)")
        ' The index for the month before the status is 110 against the last index of 100: a 10 %
        ' rise, above the tolerance of 3 in BeWsTlProz; category A's rate of 4.5 reappears as
        ' "4,50" in the Kat letter texts.
        For Each befehl In {"INSERT INTO AllgIndexTabelle (AllgIndDatum, AllgIndex2) VALUES ('" & monatsstatus.AddMonths(-1).ToString("yyyy-MM-dd") & " 00:00:00', 110)",
                            "INSERT INTO Richtwerte (RichtwDatum, RichtwProzent) VALUES ('2023-04-01 00:00:00', 5)",
                            "INSERT INTO KatSaetze (KatDatum, KatASatz, KatASatz_2_3) VALUES ('2023-04-01 00:00:00', 4.5, 3)"}
            allg.abfrageAusführen(befehl)
        Next
    End Sub

    ''' <summary>
    ''' xUnit calls Dispose after each test; disposing the host form also disposes the tab controls
    ''' and forms placed on it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    ''' <summary>
    ''' The form's own Text is passed as its title, so the form must already have its caption when
    ''' it is constructed.
    ''' </summary>
    Private Function Öffnen(Of T As quariRa.hvwStandardForm)(frm As T) As T
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.Text)
        Return frm
    End Function

    Private Shared Function Feld(Of T As Control)(frm As Control, name As String) As T
        ' With no matching name, Find returns an empty array and the index throws.
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    ' Klickt den Knopf und im Druckdialog, sobald er offen ist, auf Drucken; die Frage nach alten Briefen bejaht es, jede andere Meldung
    ' (MsgBox) schließt es und lässt den Test scheitern.
    Private Sub Drucken(frm As Form, knopf As String)
        Dim meldungen As New List(Of String)
        Dim klick As EventHandler = Sub()
                                        ' ToArray takes a copy because the handler closes forms
                                        ' while it enumerates OpenForms.
                                        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToArray()
                                            If TypeOf f Is quariRa.hvwPrintDialog Then Feld(Of Button)(f, "cmdDrucken").PerformClick()
                                            If f.Text = "Alte Briefe entfernen" Then
                                                f.Controls.OfType(Of Button).First(Function(b) b.Text = "Yes").PerformClick()
                                            ElseIf f.GetType().Name.Contains("MessageBox") Then
                                                meldungen.Add(f.Text) : f.Close()
                                            End If
                                        Next
                                    End Sub
        ' The handler is active only while the button's click runs, so dialogs opened later in the
        ' test are left alone.
        AddHandler Application.Idle, klick
        Feld(Of Button)(frm, knopf).PerformClick()
        RemoveHandler Application.Idle, klick
        ' A recorded message fails the test only after the click has returned, not from inside the
        ' dialog's message loop.
        Assert.Empty(meldungen)
    End Sub

    ' Verarbeitung für Objekt 1 mit dem Index des Vormonats; echt: mit Bestandsveränderungen, sonst nur Kontrollliste.
    Private Function Verarbeiten(echt As Boolean) As frmWertsicherung
        Dim frm = Öffnen(New frmWertsicherung)
        Feld(Of RadioButton)(frm, "optAngMZ").Checked = True
        Feld(Of RadioButton)(frm, If(echt, "optEchteÄnd", "optNurKontrListe")).Checked = True
        ' MM.yyyy of the month before the status, the same month as the index row of 110 inserted
        ' in the constructor.
        Feld(Of Control)(frm, "inpNeuIndexDatum").Text = monatsstatus.AddMonths(-1).ToString("MM.yyyy")
        ' Only the lower object number is filled in; the test in which object 2 is reported also
        ' sets txtBis0.
        Feld(Of TextBox)(frm, "txtVon0").Text = "1"
        Drucken(frm, "DruckStarten")
        ' A non-null ErrorReport means the program recorded an error during processing.
        Assert.Null(Info.AllgError.ErrorReport)
        Return frm
    End Function

    Private Function Tabelle(sql As String) As String()
        Return mand.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join(";", r.ItemArray)).ToArray()
    End Function

    ' Die an den Druck übergebene Tabelle, je Zeile die genannten Spalten mit ; verbunden.
    Private Function Gedruckt(tabelle As String, ParamArray spalten() As String) As String()
        ' Reads whatever DataSource the last print handed to ListLabel, so it must be called after
        ' the print it checks, and it works only when that source is a DataSet holding the named
        ' table.
        Return CType(Info.ListLabel.DataSource, DataSet).Tables(tabelle).Rows.Cast(Of DataRow).Select(Function(r) String.Join(";", spalten.Select(Function(sp) CStr(r(sp))))).ToArray()
    End Function

    ' Index 100 auf 110 über der Toleranz von 3 %: die Miete steigt ab dem Monatsstatus auf 550,-, die alte endet davor; der
    ' neue Index wird gespeichert und die Briefdaten für die Verständigung angelegt.
    <Fact>
    Public Sub Verarbeitung_IndexsteigerungErhoehtDieMiete()
        Verarbeiten(True)
        ' 500 × 110 / 100 gives 550; the old row now ends the day before the status date. "
        ' 00:00:00" is stripped because dates turn into text with their time.
        Assert.Equal({"500;" & monatsstatus.AddDays(-1).ToString("dd.MM.yyyy"), "550;31.12.2099"},
                     Tabelle("SELECT VoPoBetrag, VoPoBisDatum FROM Vorschreibungen ORDER BY VoPoAbDatum").Select(Function(z) z.Replace(" 00:00:00", "")))
        Assert.Equal({"110"}, Tabelle("SELECT BeWsLtztIndex FROM BeWertsDaten"))
        ' 10 is the percentage rise from 100 to 110.
        Assert.Equal({"1;2;110;10"}, Tabelle("SELECT IvMrgTypus, IvIndexArt, IvNeuIndex, IvNeuProz FROM BeWertsBriefe1"))
        Assert.Equal({"500;550"}, Tabelle("SELECT Iv2PoBetragAlt, Iv2PoBetragNeu FROM BeWertsBriefe2"))
        Assert.Equal({"0000100011;Miete;500,00;550,00"}, Gedruckt("Wertsicherung", "ObjBe", "PoText", "BetragAlt", "BetragNeu"))
    End Sub

    ' Ein Posten wird immer gültig: die Vorschreibung, die vor dem Monatsstatus begann und über ihn läuft, bleibt stehen.
    <Fact>
    Public Sub ImmerGueltigerPosten_LaufendeVorschreibungBleibt()
        ' The updater is built directly, with a DbAccessor on the mandant path, without any form.
        Dim vo As New hvwVoAktualisieren_NeueDBCON(Info, New hvwDbAccessor.DbAccessor(Info.HvDbPfadMand, False, Nothing))
        vo.AktualisierungAufImmerGueltigenPosten(monatsstatus, #12/31/2099#, 1)
        ' The seeded row, running from 2020 to 2099, is expected unchanged in amount and in both
        ' dates.
        Assert.Equal({"500;01.01.2020 00:00:00;31.12.2099 00:00:00"}, Tabelle("SELECT VoPoBetrag, VoPoAbDatum, VoPoBisDatum FROM Vorschreibungen"))
    End Sub

    ' Die Kontrollliste zeigt die Änderung, ändert aber nichts.
    <Fact>
    Public Sub Kontrollliste_AendertNichts()
        Verarbeiten(False)
        ' The control list prints the same change from 500 to 550 as the real run, while every
        ' table stays as seeded.
        Assert.Equal({"Miete;500,00;550,00"}, Gedruckt("Wertsicherung", "PoText", "BetragAlt", "BetragNeu"))
        Assert.Equal({"500"}, Tabelle("SELECT VoPoBetrag FROM Vorschreibungen"))
        Assert.Equal({"100"}, Tabelle("SELECT BeWsLtztIndex FROM BeWertsDaten"))
        Assert.Empty(Tabelle("SELECT * FROM BeWertsBriefe1"))
    End Sub

    ' Eine Steigerung innerhalb der Toleranz (102 bei 3 %) wird nicht verarbeitet.
    <Fact>
    Public Sub Toleranz_NichtUeberschritten()
        ' 102 is a 2 % rise over 100, which stays below the tolerance of 3.
        allg.abfrageAusführen("UPDATE AllgIndexTabelle SET AllgIndex2 = 102")
        Dim frm = Verarbeiten(True)
        ' Processing still runs through to its end message even though nothing is changed.
        Assert.Equal("Verarbeitung beendet.", Feld(Of Label)(frm, "lblProgress").Text)
        Assert.Equal({"500"}, Tabelle("SELECT VoPoBetrag FROM Vorschreibungen"))
    End Sub

    ' Ein ausgewähltes Objekt, dessen Monatsstatus über ein halbes Jahr zurückliegt, wird nicht verarbeitet, nur gemeldet.
    <Fact>
    Public Sub ObjektMitAnderemMonatsstatus_WirdGemeldet()
        ' Seven months back is more than the half year that separates a reported object from a
        ' processed one.
        Dim alt = monatsstatus.AddMonths(-7)
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum, ObjGueltigBisDatum, ObjMonÜbKz) VALUES (2, 'Nebengasse 2', '" & alt.ToString("yyyy-MM-dd") & " 00:00:00', '2099-12-31 00:00:00', 0)",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr, BeKategorie) VALUES (2, 1, 1, 'A')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnBezugsDatum, BnAuszugsDatum, BnVorschreibArtSymbol) VALUES (2, 1, 1, '2020-01-01 00:00:00', '1899-12-30 00:00:00', 1)",
            "INSERT INTO BeWertsDaten (BeWsObjNr, BeWsBeNr, BeWsPoNr, BeWsVariante, BeWsIndexArt, BeWsPrfMon, BeWsLtztIndex, BeWsLtztIndexDatum, BeWsTlProz, BeWsBlKz) VALUES (2, 1, 1, 1, 2, 0, 100, '2020-01-01 00:00:00', 3, 0)")
        Dim frm = Öffnen(New frmWertsicherung)
        Feld(Of RadioButton)(frm, "optAngMZ").Checked = True
        Feld(Of Control)(frm, "inpNeuIndexDatum").Text = monatsstatus.AddMonths(-1).ToString("MM.yyyy")
        Feld(Of TextBox)(frm, "txtVon0").Text = "1"
        ' The range from 1 to 2 selects both objects, so object 2 is selected and is only
        ' reported.
        Feld(Of TextBox)(frm, "txtBis0").Text = "2"
        Drucken(frm, "DruckStarten")
        Assert.Equal({"00001"}, Gedruckt("Wertsicherung", "ObjNr"))
        ' Object 2 appears in a separate table with its status as MM.yyyy.
        Assert.Equal({"00002;" & alt.ToString("MM.yyyy")}, Gedruckt("AndererMonatsstatus", "ObjNr", "ObjHvStatusDatum"))
    End Sub

    ' Die Verständigung nach der Verarbeitung, beim zweiten Öffnen (das erste legt den Text der Dauerrechnung an, länger als
    ' die ursprünglichen 50 Zeichen): ein Brief je Einheit mit altem und neuem Betrag und der neuen Bruttosumme, gedruckt
    ' und als PDF der Einheit abgelegt.
    <Fact>
    Public Sub Verstaendigung_BriefJeEinheit()
        Verarbeiten(True)
        ' Setting 665 points at the test folder, and the PDF search at the end looks below that
        ' folder.
        Sql("UPDATE AllgEinstellungen SET AllgEinstWert = '" & ordner & "' WHERE AllgEinstNr = 665")
        Öffnen(New frmVerständigung).Close()
        Dim verst = Öffnen(New frmVerständigung)
        Feld(Of TextBox)(verst, "txtVon0").Text = "1"
        Drucken(verst, "DruckStarten")
        Assert.Null(Info.AllgError.ErrorReport)
        Assert.True(File.Exists(Path.Combine(ordner, "Druck", "Wertsicherung Verständigung.txt")))
        Assert.Equal({"0;Huber Anna;0001-0001-01"}, Gedruckt("BnDaten", "ID", "Name", "EDVNr"))
        Assert.Equal({"0;Hauptmietzins;500;550"}, Gedruckt("Wertsicherung", "ID", "Entgelt", "VorWertsich", "NachWertsich"))
        ' 550 net plus 10 % gives the gross 605.
        Assert.Contains("auf Brutto 605,00", Gedruckt("Textblock", "text")(0))
        ' Exactly one PDF must match the unit's EDV number anywhere below the folder.
        Assert.Single(Directory.GetFiles(ordner, "Werts_0001-0001-01_*.pdf", SearchOption.AllDirectories))
    End Sub

    ' Briefe, die älter als ein Jahr sind, werden auf Wunsch mit ihren Posten gelöscht.
    <Fact>
    Public Sub Verstaendigung_AlteBriefeMitPostenGeloescht()
        ' Letters from 2020 are more than a year old; Drucken answers "Alte Briefe entfernen" with
        ' Yes, so both tables are expected empty afterwards.
        Sql("INSERT INTO BeWertsBriefe1 (IvObjNr, IvBeNr, IvMrgTypus, IvIndexArt, IvNeuIndexDatum, IvPoNr) VALUES (1, 1, 1, 2, '2020-01-01 00:00:00', 1)",
            "INSERT INTO BeWertsBriefe2 (Iv2ObjNr, Iv2BeNr, Iv2PoNr, Iv2PoAbDatum, Iv2PoBetragAlt, Iv2PoBetragNeu) VALUES (1, 1, 1, '2020-01-01 00:00:00', 480, 500)")
        Drucken(Öffnen(New frmVerständigung), "DruckStarten")
        Assert.Empty(Tabelle("SELECT * FROM BeWertsBriefe1"))
        Assert.Empty(Tabelle("SELECT * FROM BeWertsBriefe2"))
    End Sub

    ' Beim 150%-Kat-Mietzins (Typus 3) rechnet der Brief den fiktiven Kat-Zins aus Kategoriesatz und Nutzfläche vor und nennt
    ' die Begrenzung auf das Eineinhalbfache.
    <Fact>
    Public Sub Verstaendigung_KatMietzinsMitNeuberechnung()
        ' Worked numbers: 4.5 × 60 gives 270, and 150 % of 270 gives 405, the new amount in
        ' BeWertsBriefe2.
        Dim neu = "'" & monatsstatus.AddMonths(-1).ToString("yyyy-MM-dd") & " 00:00:00'"
        Sql("UPDATE BeWertsDaten SET BeWsVariante = 3", "UPDATE BestandseinheitsDaten SET BeLetzteWs = '" & monatsstatus.ToString("yyyy-MM-dd") & " 00:00:00'",
            "INSERT INTO BeWertsBriefe1 (IvObjNr, IvBeNr, IvMrgTypus, IvIndexArt, IvKategorie, IvNeuIndexDatum, IvNutzfl, IvNichtWertgEntg00, IvNichtWertgEntg10, IvNichtWertgEntg20, IvPoNr) VALUES (1, 1, 3, 2, 'A', " & neu & ", 60, 0, 0, 0, 1)",
            "INSERT INTO BeWertsBriefe2 (Iv2ObjNr, Iv2BeNr, Iv2PoNr, Iv2PoAbDatum, Iv2PoBetragAlt, Iv2PoBetragNeu, Iv2PoMwstProzent, Iv2PoIndexKennz, Iv2PoArtKennz, Iv2PoInfoKennz) VALUES (1, 1, 1, '2020-01-01 00:00:00', 380, 405, 10, 1, '1', 0)")
        Dim verst = Öffnen(New frmVerständigung)
        Feld(Of TextBox)(verst, "txtVon0").Text = "1"
        Drucken(verst, "DruckStarten")
        Assert.Null(Info.AllgError.ErrorReport)
        Dim text = Gedruckt("BnDaten", "HauptText")(0)
        Assert.Contains("Kategorie A 4,50 mal m2-Nutzfl. 60,00 ergibt fiktiven Kat-Zins von 270,00.", text)
        Assert.Contains("Davon 150 % ergibt einen Hauptmietzins von 405,00.", text)
    End Sub

    ' Beim 2/3-Kat-Mietzins (Typus 4) rechnet der Brief den EVB vor, und ein zweiter Posten ohne neuen Betrag lässt die
    ' Bruttosumme des ersten stehen (400,- + 10 %); der Richtwert-Brief (Typus 7) trennt das Indexjahr von "beträgt".
    <Fact>
    Public Sub Verstaendigung_EvbUndRichtwertBrief()
        Dim neu = monatsstatus.AddMonths(-1)
        ' Post 1 goes from 380 to 400 at 10 %; post 2 has no new amount, so the gross stays at 400
        ' + 40 = 440.
        Sql("UPDATE BeWertsDaten SET BeWsVariante = 4", "UPDATE BestandseinheitsDaten SET BeLetzteWs = '" & monatsstatus.ToString("yyyy-MM-dd") & " 00:00:00'",
            "INSERT INTO BeWertsBriefe1 (IvObjNr, IvBeNr, IvMrgTypus, IvIndexArt, IvKategorie, IvNeuIndexDatum, IvNeuProz, IvNutzfl, IvNichtWertgEntg00, IvNichtWertgEntg10, IvNichtWertgEntg20, IvPoNr) VALUES (1, 1, 4, 2, 'A', '" & neu.ToString("yyyy-MM-dd") & " 00:00:00', 5, 60, 0, 0, 0, 1)",
            "INSERT INTO BeWertsBriefe2 (Iv2ObjNr, Iv2BeNr, Iv2PoNr, Iv2PoAbDatum, Iv2PoBetragAlt, Iv2PoBetragNeu, Iv2PoMwstProzent, Iv2PoIndexKennz, Iv2PoArtKennz, Iv2PoInfoKennz) VALUES (1, 1, 1, '2020-01-01 00:00:00', 380, 400, 10, 1, '1', 0)",
            "INSERT INTO BeWertsBriefe2 (Iv2ObjNr, Iv2BeNr, Iv2PoNr, Iv2PoAbDatum, Iv2PoBetragAlt, Iv2PoMwstProzent, Iv2PoIndexKennz, Iv2PoArtKennz, Iv2PoInfoKennz) VALUES (1, 1, 2, '2020-01-01 00:00:00', 20, 10, 0, '2', 0)")
        Dim verst = Öffnen(New frmVerständigung)
        Feld(Of TextBox)(verst, "txtVon0").Text = "1"
        Drucken(verst, "DruckStarten")
        Assert.Null(Info.AllgError.ErrorReport)
        Assert.Contains("Neuberechnung:" & vbNewLine & "Kategorie A 4,50 mal m2-Nutzfl. 60,00", Gedruckt("BnDaten", "HauptText")(0))
        Assert.Contains("auf Brutto 440,00", Gedruckt("Textblock", "text")(0))
        ' The letter is switched to type 7 and post 2 is removed, then a new Verständigung is
        ' opened for the second print.
        Sql("UPDATE BeWertsBriefe1 SET IvMrgTypus = 7", "UPDATE BeWertsDaten SET BeWsVariante = 7", "DELETE FROM BeWertsBriefe2 WHERE Iv2PoNr = 2")
        verst = Öffnen(New frmVerständigung)
        Feld(Of TextBox)(verst, "txtVon0").Text = "1"
        Drucken(verst, "DruckStarten")
        ' neu.Year can be the year before the status year when the status falls in January.
        Assert.Contains("basierend auf dem Index " & neu.Year & " beträgt 5,00 %.", Gedruckt("BnDaten", "HauptText")(0))
    End Sub

    ' Aus der Verständigung: Zahlscheine für die wertgesicherten Einheiten, mit dem neuen Betrag (550,- netto, 605,- brutto).
    <Fact>
    Public Sub Verstaendigung_ZahlscheineMitNeuemBetrag()
        Verarbeiten(True)
        Dim verst = Öffnen(New frmVerständigung)
        Drucken(verst, "cmdWertsZahlsDirektdruck")
        Assert.Null(Info.AllgError.ErrorReport)
        ' For payment slips the DataSource is a single DataTable, so Gedruckt, which expects a
        ' DataSet, cannot be used here.
        Dim zahlscheine = CType(Info.ListLabel.DataSource, DataTable)
        ' 550 net plus 10 % gives 605 on the single slip.
        Assert.Equal({"605,00"}, zahlscheine.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Betrag"))))
    End Sub
End Class
