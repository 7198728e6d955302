' Runs an operating-cost settlement from the start button, either per object (ObjektAbr) or per
' unit and tenant, for tenants or owners (EigentümerAbr). The click handler checks the client
' version, validates the period, writes the chosen print options back to the general settings
' table, and loads the block positions, the VAT rates and the selected units. It then has
' BuildTabelle fill the form's shared transfer tables. Those tables are joined in one DataSet,
' bound to the ListLabel engine and printed through the print dialog. The reprint option leaves
' the handler before any of the building steps.
Imports combit.ListLabel24


Partial Public Class frmBkAbr
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Disables the button for the run; every exit after that point lies inside the Try, so the
    ''' Finally turns it back on after early exits and exceptions alike.
    ''' </summary>
    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click

        ' A True result ends the click here. This happens before the button is disabled, so it
        ' stays usable.
        Dim result As Boolean = funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, SetListLabelPfad, False)
        If result = True Then
            Exit Sub
        End If
        cmdStart.Enabled = False

        Try

            ' Text sets for tenant and owner letters, loaded from the client database and created
            ' again on each click.
            objTexteMieter = New quariRa.quariRa.AuswTextArt(Info.HvDbPfadMand, err, "BkAbrMieter")
            objTexteEigent = New quariRa.quariRa.AuswTextArt(Info.HvDbPfadMand, err, "BkAbrEigent")


            ' Running positions and totals are reset at the start of every run, so a second click
            ' does not carry values over from the previous settlement.
            VorigeBkEinnAusgPos = 0
            VorigeBkBlockPos = 0
            ObjInstBemess00 = New Decimal
            ObjInstBemess10 = New Decimal
            ObjInstBemess20 = New Decimal
            funktionen.hatBriefkopfLokaleKopie = False
            NegativInstInVO = chkNegativInstInVO.Checked
            ' Duplex printing is only taken from the checkbox for unit settlements; object
            ' settlements always print single-sided.
            If ObjektAbr = False Then
                duplexDruck = chkDuplex.Checked
            Else
                duplexDruck = False
            End If


            BerechneteUstVonCounter = 1

            ' The period dates are mandatory. The execution and transfer dates below are not:
            ' invalid input there is silently replaced by defaults.
            If IsDate(inpAbrVonDatum.Text) = False Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das eingegebene Ab-Datum hat kein gültiges Datumsformat.", ToolTipIcon.Error)
                Exit Sub
            End If
            If IsDate(inpAbrBisDatum.Text) = False Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das eingegebene Bis-Datum hat kein gültiges Datumsformat.", ToolTipIcon.Error)
                Exit Sub
            End If

            If IsDate(inpDurchfDatum.Text) = False Then
                StelleStandardDatumHerInpDurchf()
            End If
            If IsDate(inpUebernDatum.Text) = False Then
                StelleStandardDatumHerInpUebern()
            End If

            ' Both dates must fall in one calendar year, so a period from December to the
            ' following January is rejected.
            If CDate(inpAbrVonDatum.Text).Year <> CDate(inpAbrBisDatum.Text).Year Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Die Eingaben für die Datumsangaben müssen im selben Jahr liegen.", ToolTipIcon.Error)
                Exit Sub
            End If
            If CDate(inpAbrBisDatum.Text) < CDate(inpAbrVonDatum.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das eingegebene Bis-Datum ist vor dem Von-Datum.", ToolTipIcon.Error)
                Exit Sub
            End If
            ' Options are saved in the general settings table, found by setting number through a
            ' view sorted on AllgEinstNr. If a number is missing, Find returns -1, and the row
            ' access then throws into the Catch.
            Dim dv1 As New DataView(AeData)
            dv1.Sort = "AllgEinstNr"
            Dim index As Integer
            index = dv1.Find(668)
            dv1(index).Row.Item("AllgEinstWert") = chckmitGURList.Checked
            index = dv1.Find(130)
            If optAkontoAusVorschr.Checked = True Then
                dv1(index).Row.Item("AllgEinstWert") = 1
            Else
                dv1(index).Row.Item("AllgEinstWert") = 0
            End If
            ' Four flag combinations pick the setting for the line detail: owner and unit 135,
            ' owner and object 132, tenant and unit 134, tenant and object 131.
            If EigentümerAbr = True Then
                If ObjektAbr = False Then
                    index = dv1.Find(135)
                Else
                    index = dv1.Find(132)
                End If
            Else
                If ObjektAbr = False Then
                    index = dv1.Find(134)
                Else
                    index = dv1.Find(131)
                End If
            End If
            ' Detail lines store 2, one balance line per account stores 0, single bookings store
            ' 1. With none of the options checked, the stored value stays unchanged.
            If optBuchDetailzeilen.Checked = True Then
                dv1(index).Row.Item("AllgEinstWert") = 2
            ElseIf optSaldenzeileJeKonto.Checked = True Then
                dv1(index).Row.Item("AllgEinstWert") = 0
            ElseIf optEinzelbuchungenJeKonto.Checked = True Then
                dv1(index).Row.Item("AllgEinstWert") = 1
            End If
            ' Commits any pending edit of the bound settings row before AeCon writes the table
            ' back.
            BindingContext(AeData).EndCurrentEdit()
            AeCon.update()


            ' Blocks are read in BkBlockPos order. The settlement cannot run without at least one
            ' block.
            BlkData = BlkCon.abfrageAusführen("SELECT * FROM AbrPosBkBlöcke ORDER BY BkBlockPos")

            If BlkData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Keine Betriebskonten-Block-Positionen in der Datenbanktabelle ""AbrPosBkBlöcke"" existent." & vbNewLine & _
                       "Verarbeitung beendet.", ToolTipIcon.Error)
                Exit Sub
            End If


            ' Copies all seven rates of the first entry whose ValidFrom lies before Monatsstatus,
            ' so the result depends on the order in which MwstSaetzeFromDB returns them. If no
            ' entry qualifies, MWSTsatz keeps whatever it held before.
            MwstSaetze = funktionen.MwstSaetzeFromDB(Info)
            For i As Integer = 0 To UBound(MwstSaetze)
                If Info.Monatsstatus > MwstSaetze(i).ValidFrom Then
                    MWSTsatz(0) = MwstSaetze(i).Satz(0)
                    MWSTsatz(1) = MwstSaetze(i).Satz(1)
                    MWSTsatz(2) = MwstSaetze(i).Satz(2)
                    MWSTsatz(3) = MwstSaetze(i).Satz(3)
                    MWSTsatz(4) = MwstSaetze(i).Satz(4)
                    MWSTsatz(5) = MwstSaetze(i).Satz(5)
                    MWSTsatz(6) = MwstSaetze(i).Satz(6)
                    Exit For
                End If
            Next

            ' wenn nur eine Einheit übergeben, welche per Klausel aus der VoGenerierung kommt, so darf dessen Query auch nicht überschrieben werden.
            If ObjektAbr = False Then
                ' A unit selection sorts by AdrNr before the object number and uses AdrNr as the
                ' object key. Both variants put the highest BnBnNr first within a unit and end in
                ' WHERE so that Auswahl can append its conditions.
                If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Beinheit Then
                    Auswahl.SelectKlausel = "SELECT * FROM (BestandseinheitsDaten INNER JOIN BestandnehmerDaten ON " & _
                    " (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)) " & _
                    " LEFT JOIN VersandAdressen ON (BestandnehmerDaten.BnBnNr = VersandAdressen.VersandBnNr) AND " & _
                    " (BestandnehmerDaten.BnBeNr = VersandAdressen.VersandBeNr) AND " & _
                    "(BestandnehmerDaten.BnObjNr = VersandAdressen.VersandObjNr) WHERE "

                    Auswahl.OrderParamter = " ORDER BY AdrNr, BeObjNr, BeBeNr, BnBnNr DESC"
                    Auswahl.TabellenBezeichner = "BestandseinheitsDaten"
                    Auswahl.ObjBezeichner = "AdrNr"
                    Auswahl.BeBezeichner = "BeBeNr"
                    Auswahl.BnBezeichner = "BnBnNr"
                Else
                    Auswahl.SelectKlausel = "SELECT * FROM (BestandseinheitsDaten INNER JOIN BestandnehmerDaten ON " & _
                    " (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)) " & _
                    " LEFT JOIN VersandAdressen ON (BestandnehmerDaten.BnBnNr = VersandAdressen.VersandBnNr) AND " & _
                    " (BestandnehmerDaten.BnBeNr = VersandAdressen.VersandBeNr) AND " & _
                    "(BestandnehmerDaten.BnObjNr = VersandAdressen.VersandObjNr) WHERE "
                    Auswahl.OrderParamter = " ORDER BY BeObjNr, BeBeNr, BnBnNr DESC"
                    Auswahl.TabellenBezeichner = "BestandseinheitsDaten"
                    Auswahl.ObjBezeichner = "BeObjNr"
                    Auswahl.BeBezeichner = "BeBeNr"
                    Auswahl.BnBezeichner = "BnBnNr"
                End If
            End If


            ' Unit settlements skip units with BeArt 99. They keep tenants whose move-out date is
            ' on or after the first of the start month, or whose move-out date is the zero date.
            ' The from-text is prefixed with "01.", so it is read as month and year.
            If Not ObjektAbr Then
                Auswahl.ZusatzParameter = " AND (BnAuszugsDatum >= Datevalue('01." & inpAbrVonDatum.Text & "') OR BnAuszugsDatum = DateValue('00:00:00')) " & _
                " AND BeArt <> 99 "
            End If

            ' A Nothing result ends the run without a message; an empty table gives a warning and
            ' a full progress bar.
            BkData = Auswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            If BkData Is Nothing Then Exit Sub
            If BkData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine Objekte zum Verarbeiten gefunden.", ToolTipIcon.Warning)
                progBar.Value = progBar.Maximum
                lblProgress.Text = "Verarbeitung beendet."
                Exit Sub
            End If

            'Sachverhalt, dass ein Eigentümer in mehreren Objekten ist und somit ev. 2 Vos des Bestandnehmers zu drucken sind - und den Aufbau einer Tabelle dafür.. 
            If ObjektAbr = False Then
                ' The mail table is only created when at least one selected row has e-mail
                ' delivery set. Otherwise it stays Nothing, and the print dialog later gets no
                ' delivery protocol.
                Dim rows As System.Data.DataRow() = BkData.Select("BnEmailVersandJN = 1", "")
                If rows.Length = 0 Then
                    bKeinMailVersand = True
                    MailversandTable = Nothing
                Else
                    MailversandTable = New quariRa.clsMailversandTabelle(Info)

                    bKeinMailVersand = False
                End If

            End If


            ' Zunächst sehen wir nach, ob es sich um reine Nachdrucke handelt, welche irrtümlich irgendwelche 
            ' Objekte mehrfach enthalten können, da die Sortierung des Übergabestrings beim Start mit durch gleiche "ü..." verfälscht sein kann.
            ' Auch können innerhalb desselben Objektes mehrere Nachdruck-Pdfs für einen BE/BNehmer existieren und müssen gemeinsam gedruckt werden.
            If chkNachdrucke.Checked = True Then
                PdfNachdrucken(False, CDate(inpAbrVonDatum.Text), CDate(inpAbrBisDatum.Text), 0)
                Exit Sub
            End If

            ' BuildTabelle may set this flag, so it must be cleared before the call and checked
            ' after it.
            VerarbAbgebrochen = False

            progBar.Value = 0
            progBar.Maximum = BkData.Rows.Count
            ' Settings and work table are opened first, because BuildTabelle fills all the
            ' transfer tables used from here on.
            AeSelect()
            WorktabelleÖffnen()

            BuildTabelle()

            If VerarbAbgebrochen = True Then Exit Sub
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                progBar.Value = progBar.Maximum
                lblProgress.Text = "Verarbeitung beendet."
                Exit Sub
            End If


            'Erstellen der PDFs für die Versanddruckläufe
            'Die LL-PDFS werden später erstellt (kreuzungsfrei, BK-Zusammenstellung)! 
            If Not ObjektAbr Then
                ' Unit settlements also produce the prepayment notices and the delivery PDFs
                ' before the report run.
                ErstelleVorschreibungsVerständigung()
                'der Call erstellt auch die Mail-Tabelle, welche die hvwPrint-funktion mit Text-Verweisen und den Text an den passenden Stellen versehen kann.
                ErstelleAllePDFs(CDate(inpAbrBisDatum.Text), CDate(inpAbrVonDatum.Text))
            End If


            Application.DoEvents()

            ' Stays -1 when no letterhead entries exist.
            Dim DruckIndex As Integer = -1 'ermitteln der ersten Vorlagen-Druckindex ! 
            If briefKopfDict IsNot Nothing AndAlso briefKopfDict.Count > 0 Then

                DruckIndex = briefKopfDict(0)
            End If

            funktionen.ErstelleMandantenAnschrift(Info, "", MaData, "", False, True, 10.5, 199.51, DruckIndex)

            Info.ListLabel.Variables.Add("ListenDatum", inpDurchfDatum.Text)
            ' The period runs to the last day of the end month, so a to-date anywhere in March
            ' prints as the last day of March.
            Info.ListLabel.Variables.Add("Durchführungszeitraum", Format(CDate(inpAbrVonDatum.Text), "dd.MM.yyyy") & " - " & Format(funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text)), "dd.MM.yyyy"))
            Info.ListLabel.Variables.Add("EigentümerAbrechnung", EigentümerAbr)
            Info.ListLabel.Variables.Add("UstZus", UstZus)
            Info.ListLabel.Variables.Add("GesSaldo", GesSaldo)
            Info.ListLabel.Variables.Add("ZusammenstellJN", ZusammenstellJN)
            Info.ListLabel.Variables.Add("UstAutomatik", EabrUstAutomJN)
            Info.ListLabel.Variables.Add("VoVerstNichtDrucken", VoVerstNichtDrucken)
            ' The duplex variable is only registered when duplex is on.
            If duplexDruck = True Then Info.ListLabel.Variables.Add("DuplexDrucken", duplexDruck)

            funktionen.SetFirmenLogo(Info, briefKopfDict, mitFirmenLogo, "0")
            AddLlVariables()

            Info.ListLabel.ConvertCRLF = True


            ' The sorted copy replaces the transfer table before it is added to the DataSet, so
            ' the report receives the lines ordered by block and by income/expense flag.
            Dim dv As New DataView(ÜbergabeTabelle)
            dv.Sort = "BlockPos, EinAusKz"

            ÜbergabeTabelle = dv.ToTable()

            ' A DataTable can belong to only one DataSet, so every run relies on these tables
            ' being created anew before this point.
            Dim dat As New System.Data.DataSet
            dat.Tables.Add(ÜbergabeTabelleObjDaten)
            dat.Tables.Add(ÜbergabeTabelle)
            dat.Tables.Add(ÜbergabeTabelleUst)
            dat.Tables.Add(ÜbergabeTabelleBkZusammenstellung)
            dat.Tables.Add(ÜbergabeTabelleEigentümerBrief)
            dat.Tables.Add(ÜbergabeTabelleEstgBrief)
            dat.Tables.Add(ÜbergabeTabelleExcel)

            ' The prepayment text and notice tables exist in the DataSet only for unit
            ' settlements.
            If Not ObjektAbr Then

                dat.Tables.Add(ÜbergabeTabelleVoTextOben)
                dat.Tables.Add(ÜbergabeTabelleVorschreibung)
                dat.Tables.Add(ÜbergabeTabelleVoTextUnten)
            End If

            ' All relations are added without constraints, so the parent columns need not be
            ' unique. Object runs link on ObjNr and unit runs on ObjBe. In unit runs, the lower
            ' and upper prepayment texts and the notices are chained through DruckIndex.
            If ObjektAbr Then
                dat.Relations.Add("Verbindung1", ÜbergabeTabelleObjDaten.Columns("ObjNr"), ÜbergabeTabelle.Columns("ObjNr"), False)
                dat.Relations.Add("Verbindung2", ÜbergabeTabelleObjDaten.Columns("ObjNr"), ÜbergabeTabelleUst.Columns("ObjNr"), False)
                dat.Relations.Add("Verbindung3", ÜbergabeTabelleObjDaten.Columns("ObjNr"), ÜbergabeTabelleBkZusammenstellung.Columns("ObjNr"), False)
            Else
                dat.Relations.Add("Verbindung1", ÜbergabeTabelleObjDaten.Columns("ObjBe"), ÜbergabeTabelle.Columns("ObjBe"), False)
                dat.Relations.Add("Verbindung2", ÜbergabeTabelleObjDaten.Columns("ObjBe"), ÜbergabeTabelleUst.Columns("ObjBe"), False)
                dat.Relations.Add("Verbindung3", ÜbergabeTabelleObjDaten.Columns("ObjBe"), ÜbergabeTabelleBkZusammenstellung.Columns("ObjBe"), False)
                dat.Relations.Add("Verbindung4", ÜbergabeTabelleObjDaten.Columns("ObjBe"), ÜbergabeTabelleEigentümerBrief.Columns("ObjBe"), False)
                dat.Relations.Add("Verbindung5", ÜbergabeTabelleObjDaten.Columns("ObjBe"), ÜbergabeTabelleEstgBrief.Columns("ObjBe"), False)
                dat.Relations.Add("Verbindung8", ÜbergabeTabelleObjDaten.Columns("ObjBe"), ÜbergabeTabelleVoTextOben.Columns("ObjBe"), False)
                dat.Relations.Add("Verbindung9", ÜbergabeTabelleVoTextOben.Columns("DruckIndex"), ÜbergabeTabelleVorschreibung.Columns("DruckIndex"), False)
                dat.Relations.Add("Verbindung10", ÜbergabeTabelleVoTextOben.Columns("DruckIndex"), ÜbergabeTabelleVoTextUnten.Columns("DruckIndex"), False)
            End If

            Dim verbstr, dateiStr As String
            ' The Excel table is filled from the full transfer table for objects and from the
            ' single-unit table otherwise. The unit branch cannot reuse the name Verbindung4,
            ' which is already taken by the owner-letter relation there, and a duplicate relation
            ' name would throw.
            If ObjektAbr Then
                TransferDataToExcelTable(ÜbergabeTabelle)
                verbstr = "Verbindung4"
                dateiStr = "BkAbr_Obj-EjKExcel.lst"
            Else
                TransferDataToExcelTable(ÜbergabeTabelle_Einzel)
                verbstr = "Verbindung6"
                dateiStr = "BkAbr_Be-EjKExcel.lst"
            End If
            ' In both modes, the Excel rows are linked to the object data by ObjNr.
            dat.Relations.Add(verbstr, ÜbergabeTabelleObjDaten.Columns("ObjNr"), ÜbergabeTabelleExcel.Columns("ObjNr"), False)
            Info.ListLabel.SetDataBinding(dat)

            Application.DoEvents()

            ' The project file comes from SetListLabelPfad. The file selection and print option
            ' dialogs are both switched off, so all choices go through the print dialog below.
            Info.ListLabel.AutoProjectFile = SetListLabelPfad()
            Application.DoEvents()
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            Info.ListLabel.AutoDestination = LlPrintMode.Normal     'für jede Einheit / jeden Eigent... kann das Drucken dann gesondert erfolgen.

            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()
            lblProgress.Text = "Starte Druckvorgang..."

            ' intArt 1 marks object settlements and 3 unit settlements. The project file chosen
            ' above is passed to init.
            hvwPrinter = New quariRa.hvwPrintDialog       ' !!nur die Globals werden sofort in der frmPrintDialog abgehandelt! dort die sonstigen!
            hvwPrinter.bNurSammelPDF = False
            If ObjektAbr Then
                hvwPrinter.intArt = 1
                hvwPrinter.DruckÜbergabeText = "BK-Objekt-Abrechnung"
            Else
                hvwPrinter.intArt = 3
                hvwPrinter.DruckÜbergabeText = "BK-Einzel-Abrechnung"
            End If
            hvwPrinter.AuswertAbDatum = CDate(inpAbrVonDatum.Text)
            hvwPrinter.AuswertBisDatum = CDate(inpAbrBisDatum.Text)
            hvwPrinter.init(Info, dateiStr, "1", "1", "1", "1", "1", "1")
            ' The delivery protocol and mail template 3 are handed over only when the mail table
            ' actually returns a table. The reference is dropped either way.
            If Not IsNothing(MailversandTable) Then
                If Not IsNothing(MailversandTable.GetMailversandTabelle) Then
                    hvwPrinter.dtDruckProtokoll = MailversandTable.GetMailversandTabelle()
                    hvwPrinter.MailVorlagenID = 3
                End If
                MailversandTable = Nothing
            End If

            ' The print run happens inside the modal dialog, which is disposed as soon as it
            ' closes.
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()
            progBar.PerformStep()


            ' The GuR list runs only for owner settlements per object with the checkbox set, using
            ' the same selection and the last day of the end month.
            If chckmitGURList.Checked = True And ObjektAbr = True And EigentümerAbr = True Then
                Dim daten = Auswahl.getAuswahlListe
                Dim GurListe As New hvwMahnDruck.frmGuRListe
                GurListe.init(Info)
                GurListe.GuRListeVonExternStarten(daten, funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text)))
            End If
            lblProgress.Text = "Verarbeitung abgeschlossen!"
            progBar.Value = progBar.Maximum

        Catch ex As Exception
            ' Errors are logged with the procedure name. The Finally then re-enables the button.
            err.ProgrammName = "frmBkAbr, in cmdStart_Click"
            err.VbStandardFehler(ex)
            lblProgress.Text = "Fehler in der Verarbeitung...."

        Finally
            cmdStart.Enabled = True

        End Try

    End Sub

End Class
