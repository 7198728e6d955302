Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports hvwEinzAusgabe
Imports quariRa
Imports Xunit

' The collection run as the main window opens it (New, FormÖffnen), started with "Verarbeitung starten" on a data folder
' made from the schema: it writes the collection file, the SEPA XML and prints the list; print dialogs are answered.
Public Class EinzAusgabeTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' Monatsstatus March 2024 gives the 202403 in the carrier file names that Datei builds.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001,
                                                           .Buchungsjahr = 2024, .Monatsstatus = #3/1/2024#}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        ' With de-AT the list file shows amounts with a decimal comma (1480,8) and dates as
        ' 15.03.2024.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.NotifyService = New NotifyIcon
        ' Points ListLabel's preview files at the test folder.
        Info.ListLabel.Core.LlPreviewSetTempPath(ordner)
        ' Bank 20111 in the general database is the one that inpBLZ selects later; its code
        ' appears in the carrier file name.
        Call New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}.abfrageAusführen("INSERT INTO AllgBankDaten (BaBankleitz, BaKurzBezeich, BaAbsenderKz, BaEmpfaengerKz) VALUES (20111, 'Erste Bank', 'HV Muster', 'Erste')")
        ' Two tenants with a collection, the second without IBAN; their units' prescriptions as the program writes them
        ' (VoPoBnNr 0, hvwVoAktualisieren), a whole amount as an integer: the second's 1234,00 at 20 % is 1480,80.
        Sql("UPDATE AllgMandDaten SET MandCreditorID = 'AT12ZZZ00000000001', MandName2 = '', MandName3 = '', MandAnschrift = 'Ring 1', MandNation = '', MandPlz = '1010', MandOrt = 'Wien'",
            "INSERT INTO ObjDaten (ObjNummer, ObjMikoBankltz, ObjMiKontoNr, ObjMikoBezeich, ObjMiIBAN, ObjMiBIC, ObjTypus, ObjMonÜbKz, ObjGueltigBisDatum) VALUES (12, 20111, '1234567', 'Haus Ring 12', 'AT611904300234573201', 'GIBAATWWXXX', 0, 0, '2099-12-31 00:00:00')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr, BnBezugsDatum, BnAuszugsDatum) VALUES (12, 1, 1, 'Maier', 7, '2020-01-01 00:00:00', '1899-12-30 00:00:00')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr, BnBezugsDatum, BnAuszugsDatum) VALUES (12, 2, 1, 'Huber', 8, '2020-01-01 00:00:00', '1899-12-30 00:00:00')",
            "INSERT INTO BnBankVerbind (EzObjNr, EzBeNr, EzBnNr, EzEinzugKz, EzIBAN, EzBIC, EzBankltz, EzBankKontoNr) VALUES (12, 1, 1, 1, 'AT48 3200 0000 1234 5864', 'RLNWATWWXXX', 32000, '12345864')",
            "INSERT INTO BnBankVerbind (EzObjNr, EzBeNr, EzBnNr, EzEinzugKz, EzIBAN) VALUES (12, 2, 1, 1, NULL)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 1, 0, 1, 500, 10, '2024-01-01 00:00:00', '2024-12-31 00:00:00')",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 2, 0, 1, 1234, 20, '2024-01-01 00:00:00', '2024-12-31 00:00:00')",
            "INSERT INTO AdressStamm (ADRNummer, ADRName, ADRStrasse, ADRPLZ, ADROrt, AdrAnredeSymbol) VALUES (7, 'Maier', 'Gasse 3', 1020, 'Wien', 0)")
    End Sub

    ''' <summary>
    ''' Disposing the host also disposes the TabControls that each Einziehen adds to it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Function Datei(endung As String) As String
        ' For endung "dat" this gives ordner\EZ20111_202403.dat; "xml" and "edi" name the SEPA and
        ' EDIFACT files of the same run.
        Return Path.Combine(ordner, "EZ20111_202403." & endung)
    End Function

    Private Sub Einziehen(Optional edifact As Boolean = False)
        ' Each run uses a new form inside Using, so a test that collects several times starts
        ' every run from a fresh form.
        Using frm As New frmEinzAusgabe
            Dim tabForms As New TabControl
            host.Controls.Add(tabForms)
            host.Show()
            ' Answers whatever is on screen: the print dialog with cmdDrucken, a message box with
            ' OK. Each check takes only a visible form, so forms already closed but still listed
            ' are skipped.
            Dim antworten As EventHandler = Sub()
                                                Dim dlg = Application.OpenForms.OfType(Of hvwPrintDialog).FirstOrDefault(Function(f) f.Visible)
                                                If dlg IsNot Nothing Then CType(dlg.Controls.Find("cmdDrucken", True)(0), Button).PerformClick()
                                                Dim meldung = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm")
                                                If meldung IsNot Nothing Then meldung.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                            End Sub
            AddHandler Application.Idle, antworten
            ' The form's own caption is used as the tab caption.
            frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.Text)
            frm.Controls.Find("inpBLZ", True)(0).Text = "20111"
            ' The collection date 15.03.2024 reappears as ReqdColltnDt 2024-03-15 in the XML and
            ' in the list file.
            frm.Controls.Find("inpDatumErstellung", True)(0).Text = "14.03.2024"
            frm.Controls.Find("inpDatumMiethaus", True)(0).Text = "15.03.2024"
            frm.Controls.Find("inpDatumEigentHaus", True)(0).Text = "15.03.2024"
            ' Only with the box ticked does the run write the .edi file that the first test reads.
            CType(frm.Controls.Find("chkEdifact", True)(0), CheckBox).Checked = edifact
            ' PerformClick runs the whole process before returning; dialogs shown during it are
            ' closed by the Idle handler above.
            CType(frm.Controls.Find("cmdOk", True)(0), Button).PerformClick()
            ' Removing the handler keeps repeated runs in one test from stacking answers.
            RemoveHandler Application.Idle, antworten
        End Using
    End Sub

    <Fact>
    Public Sub Einzuege_SchreibtDatentraegerSepaUndEdifactDateiUndDieListe()
        Einziehen(edifact:=True)
        Dim sätze = File.ReadAllLines(Datei("dat"))
        ' Every record is 120 characters, so Substring(118) is its last two: the record type.
        ' There is only one 01 record because Huber has no IBAN here.
        Assert.Equal({"00", "01", "02", "99"}, sätze.Select(Function(z) z.Substring(118)))
        Assert.All(sätze, Sub(z) Assert.Equal(120, z.Length))
        ' 500 at 10 % is 550,00, written in cents as 55000 and padded to 11 digits.
        Assert.Equal("00000055000", sätze(1).Substring(5, 11))
        ' The purpose text holds the month and the object, unit and tenant numbers, padded to 28
        ' characters.
        Assert.Equal("Miete 03.2024/00012-0001-01 ", sätze(1).Substring(62, 28))
        Dim xml = File.ReadAllText(Datei("xml"))
        ' In SEPA the amount uses a decimal point and the IBAN is written without spaces.
        For Each teil In {"<NbOfTxs>1</NbOfTxs>", "<CtrlSum>550.00</CtrlSum>", "<SeqTp>FRST</SeqTp>", "<ReqdColltnDt>2024-03-15</ReqdColltnDt>", "<InstdAmt Ccy=""EUR"">550</InstdAmt>",
                          "<MndtId>00012000101</MndtId>", "<IBAN>AT483200000012345864</IBAN>", "<Othr><Id>AT12ZZZ00000000001</Id></Othr>"}
            Assert.Contains(teil, xml)
        Next
        Dim edi = File.ReadAllText(Datei("edi"))
        Assert.Contains("'MOA+9:550:EUR'FII+OR+12345864:Maier+:::32000:25:5+AT'FTX+PMD+++Miete 03.2024/00012-0001-01'", edi)
        Dim liste = File.ReadAllLines(Path.Combine(ordner, "EinzAusgabe.txt"))
        Assert.Contains("12;1;1;Maier;AT48 3200 0000 1234 5864;550;15.03.2024", liste)
        ' Huber is not collected: the list shows his amount, 1234 at 20 % = 1480,8, with "kein
        ' IBAN" where the bank account and date would stand.
        Assert.Contains("12;2;1;Huber;1480,8;kein IBAN", liste)
    End Sub

    ' Two tenants with a collection: each is collected over his unit's prescriptions of the month, with their cents, in the
    ' file, in SEPA and in the list.
    <Fact>
    Public Sub Einzuege_ZweiBestandnehmerUeberDieVorschreibungenIhrerBestandseinheit()
        ' Giving Huber a bank account makes both tenants collectable.
        Sql("UPDATE BnBankVerbind SET EzIBAN = 'AT02 1200 0000 0000 1234', EzBIC = 'BKAUATWWXXX', EzBankltz = 12000, EzBankKontoNr = '1234' WHERE EzBeNr = 2")
        Einziehen()
        ' Only records ending in 01 carry a collection: 55000 for Maier and 148080 for Huber,
        ' whose 1234 at 20 % is 1480,80.
        Assert.Equal({"00000055000", "00000148080"}, File.ReadAllLines(Datei("dat")).Where(Function(z) z.EndsWith("01")).Select(Function(z) z.Substring(5, 11)))
        Dim xml = File.ReadAllText(Datei("xml"))
        ' CtrlSum is the sum of both: 550.00 + 1480.80 = 2030.80.
        For Each teil In {"<NbOfTxs>2</NbOfTxs>", "<CtrlSum>2030.80</CtrlSum>", "<InstdAmt Ccy=""EUR"">1480.8</InstdAmt>", "<IBAN>AT021200000000001234</IBAN>"}
            Assert.Contains(teil, xml)
        Next
        Assert.Contains("12;2;1;Huber;AT02 1200 0000 0000 1234;1480,8;15.03.2024", File.ReadAllLines(Path.Combine(ordner, "EinzAusgabe.txt")))
    End Sub

    ' A group with a first and a recurring debit: each goes in a PmtInf of its own kind.
    <Fact>
    Public Sub Einzuege_ErstUndFolgeEinzugInEigenenZahlungsbloecken()
        Sql("UPDATE BnBankVerbind SET EzIBAN = 'AT02 1200 0000 0000 1234', EzBIC = 'BKAUATWWXXX', EzBankltz = 12000, EzBankKontoNr = '1234' WHERE EzBeNr = 2",
            "UPDATE BnBankVerbind SET EzLetzterEinzug = '" & Format(Now.AddMonths(-1), "yyyy-MM-dd") & " 00:00:00' WHERE EzBeNr = 1")
        Einziehen()
        ' Splitting at <PmtInf> and skipping the text before the first block leaves one string per
        ' payment block.
        Dim blöcke = File.ReadAllText(Datei("xml")).Split({"<PmtInf>"}, StringSplitOptions.None).Skip(1).ToArray()
        Assert.Equal(2, blöcke.Length)
        ' The mandate IDs differ by unit: 0001 for Maier and 0002 for Huber, matching the purpose
        ' text 00012-0001-01.
        Assert.Contains(blöcke, Function(b) b.Contains("<SeqTp>RCUR</SeqTp>") AndAlso b.Contains("<MndtId>00012000101</MndtId>") AndAlso Not b.Contains("00012000201"))
        Assert.Contains(blöcke, Function(b) b.Contains("<SeqTp>FRST</SeqTp>") AndAlso b.Contains("<MndtId>00012000201</MndtId>") AndAlso Not b.Contains("00012000101"))
    End Sub

    ' The first collection of a mandate is FRST, a later one RCUR; the carrier's record says which kinds it holds. A run
    ' that stops before the XML file is written (here the object has no BIC) collects nobody.
    <Fact>
    Public Sub Einzuege_ErstEinzugFRST_DanachRCUR()
        ' Without the object's BIC the run stops before the XML file, and the assertion below
        ' checks that none is written.
        Sql("UPDATE ObjDaten SET ObjMiBIC = NULL")
        Einziehen()
        Assert.False(File.Exists(Datei("xml")))
        Sql("UPDATE ObjDaten SET ObjMiBIC = 'GIBAATWWXXX'")
        ' Each run starts without the carrier file of the run before; File.Delete does not throw
        ' when the file is missing.
        File.Delete(Datei("dat"))
        Einziehen()
        ' Columns after the first read "0", "-1" after the first successful run and swap to "-1",
        ' "0" after the RCUR run below.
        Assert.Equal({"0", "-1"}, mand.abfrageAusführen("SELECT * FROM EinzugAusgabeVerbuchen WHERE EvDateiname = 'EZ20111_202403.dat'").Rows(0).ItemArray.Skip(1).Select(Function(w) w.ToString))
        File.Delete(Datei("dat"))
        ' Maier was collected in the run before, so his mandate now counts as recurring; Huber
        ' still has no IBAN and is left out.
        Einziehen()
        Assert.Contains("<SeqTp>RCUR</SeqTp>", File.ReadAllText(Datei("xml")))
        Assert.Equal({"-1", "0"}, mand.abfrageAusführen("SELECT * FROM EinzugAusgabeVerbuchen WHERE EvDateiname = 'EZ20111_202403.dat'").Rows(0).ItemArray.Skip(1).Select(Function(w) w.ToString))
    End Sub
End Class
