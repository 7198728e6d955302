' Handles the Designer button: it checks the period inputs, saves the chosen print options into
' the settings table, loads block positions and VAT rates, and selects the units and tenants to
' process. It then either reprints existing PDFs and stops, or builds the transfer tables, binds
' them in one DataSet to List & Label and opens the report designer. The form fields act as shared
' state between this handler and the helpers it calls. The order matters: AeSelect and
' WorktabelleÖffnen come before BuildTabelle, all variables and relations are set before
' SetDataBinding, and the project file is set before Design.
Imports hvwBkAbr.Funktionen
Imports quariRa.quariRa
Imports quariRa.clsMailversandTabelle
Imports combit.ListLabel24
Imports prileVex.clsAllgBu
Imports hvwMahnDruck

Partial Public Class frmBkAbr
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Its state is stored as setting 668 on every designer run.
    ''' </summary>
    Friend WithEvents chckmitGURList As System.Windows.Forms.CheckBox
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents chkDesignExcel As System.Windows.Forms.CheckBox
    Friend WithEvents chkNachdrucke As CheckBox
    ''' <summary>
    ''' A text here that is not a date is replaced by StelleStandardDatumHerInpUebern instead of
    ''' being rejected.
    ''' </summary>
    Friend WithEvents inpUebernDatum As InputFeld.InputField
    Friend WithEvents chkDuplex As CheckBox


    ''' <summary>
    ''' These four flags are not assigned in this handler; their current values go to List &amp;
    ''' Label as variables of the same name.
    ''' </summary>
    Private ZusammenstellJN As Boolean
    Private GesSaldo As Boolean
    Private UstZus As Boolean
    Private VoVerstNichtDrucken As Boolean

    ''' <summary>
    ''' Settings rows keyed by AllgEinstNr; this handler writes into them and saves them through
    ''' AeCon.update.
    ''' </summary>
    Private AeData As DataTable

    ''' <summary>
    ''' Rows of units and tenants chosen for the run; their count becomes the progress bar maximum,
    ''' and an empty result ends processing.
    ''' </summary>
    Private BkData As DataTable
    ''' <summary>
    ''' Passed to ErstelleMandantenAnschrift to build the client address block.
    ''' </summary>
    Private MaData As DataTable

    ''' <summary>
    ''' These transfer tables are added to the DataSet; the VoText and Vorschreibung tables are
    ''' added only outside object mode.
    ''' </summary>
    Private ÜbergabeTabelleEstgBrief As DataTable
    Private ÜbergabeTabelle_Einzel As DataTable
    Private ÜbergabeTabelleVoTextOben As DataTable
    Private ÜbergabeTabelleVorschreibung As DataTable
    Private ÜbergabeTabelleVoTextUnten As DataTable

    ''' <summary>
    ''' Rates read from the database; the first entry valid before Info.Monatsstatus supplies the
    ''' seven MWSTsatz values.
    ''' </summary>
    Private MwstSaetze() As MwstSatzTyp

    ''' <summary>
    ''' Created only when at least one selected row has BnEmailVersandJN = 1; otherwise Nothing.
    ''' </summary>
    Private MailversandTable As quariRa.clsMailversandTabelle

    ''' <summary>
    ''' Filled by TransferDataToExcelTable and linked to the object data by ObjNr.
    ''' </summary>
    Private ÜbergabeTabelleExcel As DataTable

    ''' <summary>
    ''' The entry with key 0 supplies the letterhead index; a missing or empty dictionary leaves the
    ''' index at -1.
    ''' </summary>
    Private briefKopfDict As Dictionary(Of Integer, String)

    Private Sub Designer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Designer.Click
        Try

            objTexteMieter = New AuswTextArt(Info.HvDbPfadMand, err, "BkAbrMieter")
            objTexteEigent = New AuswTextArt(Info.HvDbPfadMand, err, "BkAbrEigent")

            ' Reset on every click so that positions from an earlier run do not carry over into
            ' the new calculation.
            VorigeBkEinnAusgPos = 0
            VorigeBkBlockPos = 0

            ObjInstBemess00 = 0
            ObjInstBemess10 = 0
            ObjInstBemess20 = 0


            'Muss eingetragen sein, sonst stolpert das Listlabel bei Mehrfachberechnungen!
            funktionen.hatBriefkopfLokaleKopie = False

            ' Duplex comes from the checkbox only outside object mode; object runs always print
            ' simplex.
            If Not ObjektAbr Then
                duplexDruck = chkDuplex.Checked 'wird nur bei der Eigentümerabrechnung beim manuellen ausdruck befüllt...
            Else
                duplexDruck = False
            End If

            BerechneteUstVonCounter = 1

            ' An invalid date shows a balloon tip and ends the run before any setting is saved.
            If Not IsDate(inpAbrVonDatum.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das eingegebene Ab-Datum hat kein gültiges Datumsformat.", ToolTipIcon.Error)
                Exit Sub
            End If

            If Not IsDate(inpAbrBisDatum.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das eingegebene Bis-Datum hat kein gültiges Datumsformat.", ToolTipIcon.Error)
                Exit Sub
            End If

            ' The execution date is not rejected; it is replaced by the default date.
            If Not IsDate(inpDurchfDatum.Text) Then StelleStandardDatumHerInpDurchf()

            If Not IsDate(inpUebernDatum.Text) Then StelleStandardDatumHerInpUebern()

            ' Both dates must fall in one calendar year, so a November 2023 to February 2024 range
            ' is refused.
            If CDate(inpAbrVonDatum.Text).Year <> CDate(inpAbrBisDatum.Text).Year Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Die Eingaben für die Datumsangaben müssen im selben Jahr liegen.", ToolTipIcon.Error)
                Exit Sub
            End If

            If CDate(inpAbrBisDatum.Text) < CDate(inpAbrVonDatum.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das eingegebene Bis-Datum ist vor dem Von-Datum.", ToolTipIcon.Error)
                Exit Sub
            End If

            Dim Pos As Integer
            Dim ÜbergabeSortView As DataView



            'Die Einstellungen werden gesichert
            Dim dvAeData As New DataView(AeData)
            ' Find needs the view sorted on the key column; each Find below looks up one setting
            ' number.
            dvAeData.Sort = "AllgEinstNr"

            Pos = dvAeData.Find(668)
            dvAeData(Pos).Row("AllgEinstWert") = chckmitGURList.Checked

            Pos = dvAeData.Find(130)
            If optAkontoAusVorschr.Checked Then
                dvAeData(Pos).Row("AllgEinstWert") = 1
            Else
                dvAeData(Pos).Row("AllgEinstWert") = 0
            End If

            ' The setting number depends on both modes: 135 for owner and unit, 132 for owner and
            ' object, 134 for unit otherwise, 131 for object otherwise.
            If EigentümerAbr Then
                If Not ObjektAbr Then
                    Pos = dvAeData.Find(135) 'EAbrDruckOption ... Buchungsdetails
                Else
                    Pos = dvAeData.Find(132) 'OAbrDruckOption ... Buchungsdetails
                End If
            Else
                If Not ObjektAbr Then
                    Pos = dvAeData.Find(134) 'EAbrDruckOption ... Buchungsdetails
                Else
                    Pos = dvAeData.Find(131) 'OAbrDruckOption ... Buchungsdetails
                End If
            End If

            ' Detail lines store 2, one balance line per account stores 0, single postings store
            ' 1; if no option is checked the stored value is left as it was.
            If optBuchDetailzeilen.Checked Then
                dvAeData(Pos).Row("AllgEinstWert") = 2
            ElseIf optSaldenzeileJeKonto.Checked Then
                dvAeData(Pos).Row("AllgEinstWert") = 0
            ElseIf optEinzelbuchungenJeKonto.Checked Then
                dvAeData(Pos).Row("AllgEinstWert") = 1   'Einstellung für Druckoption: EinzelBuchungen zeigen.
            End If


            ' Commits any pending bound edit to AeData so that AeCon.update writes the values set
            ' above.
            BindingContext(AeData).EndCurrentEdit()
            AeCon.update()


            'Lese alle Positionen aus Blockpositionen ein in "BlkData"
            BlkData = BlkCon.abfrageAusführen("SELECT * FROM AbrPosBkBlöcke ORDER BY BkBlockPos")

            If BlkData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Keine Betriebskonten-Block-Positionen in der Datenbanktabelle ""AbrPosBkBlöcke"" existent." + vbNewLine + "Verarbeitung beendet.", ToolTipIcon.Error)
                Exit Sub
            End If

            ' The first matching entry in the order returned by MwstSaetzeFromDB wins; if none
            ' matches, MWSTsatz keeps its earlier values.
            MwstSaetze = funktionen.MwstSaetzeFromDB(Info)
            For Pos2 As Integer = 0 To UBound(MwstSaetze)
                If Info.Monatsstatus > MwstSaetze(Pos2).ValidFrom Then
                    MWSTsatz(0) = MwstSaetze(Pos2).Satz(0)
                    MWSTsatz(1) = MwstSaetze(Pos2).Satz(1)
                    MWSTsatz(2) = MwstSaetze(Pos2).Satz(2)
                    MWSTsatz(3) = MwstSaetze(Pos2).Satz(3)
                    MWSTsatz(4) = MwstSaetze(Pos2).Satz(4)
                    MWSTsatz(5) = MwstSaetze(Pos2).Satz(5)
                    MWSTsatz(6) = MwstSaetze(Pos2).Satz(6)
                    Exit For
                End If
            Next

            If Not ObjektAbr Then

                'Die Objekte, die verrechnet werden sollen, auswählen
                If Auswahl.AuswahlArt = 5 Then
                    Auswahl.SelectKlausel = "SELECT * FROM (BestandseinheitsDaten INNER JOIN BestandnehmerDaten ON  (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)) " &
                                            " LEFT JOIN VersandAdressen ON (BestandnehmerDaten.BnBnNr = VersandAdressen.VersandBnNr) AND " &
                                            " (BestandnehmerDaten.BnBeNr = VersandAdressen.VersandBeNr) AND (BestandnehmerDaten.BnObjNr = VersandAdressen.VersandObjNr) WHERE "
                    ' BnBnNr DESC puts the highest tenant number first within each unit.
                    Auswahl.OrderParamter = " ORDER BY AdrNr, BeObjNr, BeBeNr, BnBnNr DESC"
                    Auswahl.TabellenBezeichner = "BestandseinheitsDaten"
                    Auswahl.ObjBezeichner = "AdrNr"
                    Auswahl.BeBezeichner = "BeBeNr"
                    Auswahl.BnBezeichner = "BnBnNr"
                Else
                    Auswahl.SelectKlausel = "SELECT * FROM (BestandseinheitsDaten INNER JOIN BestandnehmerDaten ON  (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)) " &
                                            " LEFT JOIN VersandAdressen ON (BestandnehmerDaten.BnBnNr = VersandAdressen.VersandBnNr) AND " &
                                            " (BestandnehmerDaten.BnBeNr = VersandAdressen.VersandBeNr) AND (BestandnehmerDaten.BnObjNr = VersandAdressen.VersandObjNr) WHERE "
                    Auswahl.OrderParamter = " ORDER BY BeObjNr, BeBeNr, BnBnNr DESC"
                    Auswahl.TabellenBezeichner = "BestandseinheitsDaten"
                    Auswahl.ObjBezeichner = "BeObjNr"
                    Auswahl.BeBezeichner = "BeBeNr"
                    Auswahl.BnBezeichner = "BnBnNr"

                End If

            End If

            'Objekt- oder Beständebezogener Teil der Suchstring -- Monat MUSS abgefragt werden, da keine Buchung für einen Leerbestand und dort kein Abr-Datum.
            If Not ObjektAbr Then
                ' The From text is prefixed with "01.", so 03.2024 becomes 01.03.2024. Tenants who
                ' moved out on or after that date, or who have the zero date, are kept, and BeArt
                ' 99 is excluded.
                Auswahl.ZusatzParameter = " AND (BnAuszugsDatum >= Datevalue('01." & inpAbrVonDatum.Text & "') OR BnAuszugsDatum = DateValue('00:00:00')) " &
                                            " AND BeArt <> 99 "
            End If

            BkData = Auswahl.getTable(Date.MinValue, Date.MinValue, Nothing)

            ' A Nothing result ends the handler without any message.
            If BkData Is Nothing Then
                Exit Sub
            End If

            If BkData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine Objekte zum Verarbeiten gefunden.", ToolTipIcon.Warning)
                ' The bar is filled so that the empty result reads as a finished run.
                progBar.Value = progBar.Maximum
                lblProgress.Text = "Verarbeitung beendet."
                Exit Sub
            End If

            If Not ObjektAbr Then
                'wenn keine Einheit mit E-Mail-Versand gefunden wird, dann wird das auch festgehalten
                Dim GbNichtOK As DataRow() = BkData.Select("BnEmailVersandJN = 1", "")
                If GbNichtOK.Length = 0 Then   'keine gefunden
                    bKeinMailVersand = True
                    MailversandTable = Nothing
                Else
                    MailversandTable = New quariRa.clsMailversandTabelle(Info)
                    bKeinMailVersand = False
                End If
            End If


            'Nachdrucke Abrechnungen
            If chkNachdrucke.Checked Then
                PdfNachdrucken(True, inpAbrVonDatum.Text, inpAbrBisDatum.Text, 0)
                Exit Sub
            End If


            'ab hier werden richtige Abrechnungen gemacht
            '..........normal ohne nachdruck

            VerarbAbgebrochen = False

            progBar.Value = 0
            progBar.Maximum = BkData.Rows.Count


            ' Alle benötigten noch leere Tabellen öffnen
            AeSelect()
            WorktabelleÖffnen()

            'Tabelle "ÜbergabeTabelle" aufbauen -- hier wird berechnet
            BuildTabelle()
            If VerarbAbgebrochen Then Exit Sub

            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                progBar.Value = progBar.Maximum
                lblProgress.Text = "Verarbeitung beendet."
                Exit Sub
            End If

            'Vorschreibungs- und andere Verständigungen erstellen (PDFs)
            If Not ObjektAbr Then
                ErstelleVorschreibungsVerständigung()

                ErstelleAllePDFs(inpAbrBisDatum.Text, inpAbrVonDatum.Text)
            End If

            ' Lets the UI repaint between long steps; the later DoEvents calls serve the same
            ' purpose.
            Application.DoEvents()


            'falls in MandantenBriefköpfe ein Briefkopf angegeben wurde, diesen verwenden, 
            'sonst die Anschrift des Mandanten ohne Briefbogen verwenden
            Dim briefKopfIx As Integer = -1
            If briefKopfDict IsNot Nothing AndAlso briefKopfDict.Count > 0 Then
                briefKopfIx = briefKopfDict(0)
            End If
            ' Without a letterhead entry, index -1 is passed and only the client address is used.
            funktionen.ErstelleMandantenAnschrift(Info, "", MaData, "", False, True, 10.5, 199.51, briefKopfIx)

            Info.ListLabel.Variables.Add("ListenDatum", inpDurchfDatum.Text)

            ' The end of the period is the last day of the Bis month, so a Bis date in March 2024
            ' prints as 31.03.2024.
            Info.ListLabel.Variables.Add("Durchführungszeitraum", Format(CDate(inpAbrVonDatum.Text), "dd.MM.yyyy") & " - " & Format(funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text)), "dd.MM.yyyy"))
            Info.ListLabel.Variables.Add("EigentümerAbrechnung", EigentümerAbr)

            Info.ListLabel.Variables.Add("UstZus", UstZus)
            Info.ListLabel.Variables.Add("GesSaldo", GesSaldo)
            Info.ListLabel.Variables.Add("ZusammenstellJN", ZusammenstellJN)
            Info.ListLabel.Variables.Add("UstAutomatik", EabrUstAutomJN)

            Info.ListLabel.Variables.Add("VoVerstNichtDrucken", VoVerstNichtDrucken)

            ' The DuplexDrucken variable is added only when true, so it does not exist at all in
            ' simplex runs.
            If duplexDruck Then
                ' Variable für Duplexdruck in L&L setzen ... DuplexDrucken ... an oder aus.
                Info.ListLabel.Variables.Add("DuplexDrucken", duplexDruck)
            End If


            'für den Nachdruck unterscheiden:
            'erste Seite = Hauptmandant, danach Eigentümer
            funktionen.SetFirmenLogo(Info, briefKopfDict, mitFirmenLogo, 0)

            AddLlVariables()

            ' Makes List & Label turn CR/LF pairs in field text into line breaks.
            Info.ListLabel.ConvertCRLF = True

            ÜbergabeSortView = New DataView(ÜbergabeTabelle)
            ÜbergabeSortView.Sort = "BlockPos, EinAusKz"
            ÜbergabeTabelle = ÜbergabeSortView.ToTable()


            ' ÜbergabeTabelle was just replaced by a copy sorted by BlockPos, then EinAusKz; the
            ' DataSet gets that sorted copy.
            Dim ds As DataSet
            ds = New DataSet
            ds.Tables.Add(ÜbergabeTabelleObjDaten)
            ds.Tables.Add(ÜbergabeTabelle)
            ds.Tables.Add(ÜbergabeTabelleUst)
            ds.Tables.Add(ÜbergabeTabelleBkZusammenstellung)
            ds.Tables.Add(ÜbergabeTabelleEigentümerBrief)
            ds.Tables.Add(ÜbergabeTabelleEstgBrief)
            ds.Tables.Add(ÜbergabeTabelleExcel)

            ' These three tables come from ErstelleVorschreibungsVerständigung, which runs only
            ' outside object mode.
            If Not ObjektAbr Then
                ds.Tables.Add(ÜbergabeTabelleVoTextOben)
                ds.Tables.Add(ÜbergabeTabelleVorschreibung)
                ds.Tables.Add(ÜbergabeTabelleVoTextUnten)
            End If

            ' The parent key is ObjNr in object mode and ObjBe otherwise. With createConstraints
            ' False, the parent column does not need unique values.
            If ObjektAbr Then
                ds.Relations.Add("Verbindung1", ÜbergabeTabelleObjDaten.Columns("ObjNr"), ÜbergabeTabelle.Columns("ObjNr"), False)
                ds.Relations.Add("Verbindung2", ÜbergabeTabelleObjDaten.Columns("ObjNr"), ÜbergabeTabelleUst.Columns("ObjNr"), False)
                ds.Relations.Add("Verbindung3", ÜbergabeTabelleObjDaten.Columns("ObjNr"), ÜbergabeTabelleBkZusammenstellung.Columns("ObjNr"), False)
            Else
                ds.Relations.Add("Verbindung1", ÜbergabeTabelleObjDaten.Columns("ObjBe"), ÜbergabeTabelle.Columns("ObjBe"), False)
                ds.Relations.Add("Verbindung2", ÜbergabeTabelleObjDaten.Columns("ObjBe"), ÜbergabeTabelleUst.Columns("ObjBe"), False)
                ds.Relations.Add("Verbindung3", ÜbergabeTabelleObjDaten.Columns("ObjBe"), ÜbergabeTabelleBkZusammenstellung.Columns("ObjBe"), False)
                ds.Relations.Add("Verbindung4", ÜbergabeTabelleObjDaten.Columns("ObjBe"), ÜbergabeTabelleEigentümerBrief.Columns("ObjBe"), False)
                ds.Relations.Add("Verbindung5", ÜbergabeTabelleObjDaten.Columns("ObjBe"), ÜbergabeTabelleEstgBrief.Columns("ObjBe"), False)
                ds.Relations.Add("Verbindung8", ÜbergabeTabelleObjDaten.Columns("ObjBe"), ÜbergabeTabelleVoTextOben.Columns("ObjBe"), False)
                ' DruckIndex chains each upper text block to its charge lines and its lower text.
                ds.Relations.Add("Verbindung9", ÜbergabeTabelleVoTextOben.Columns("DruckIndex"), ÜbergabeTabelleVorschreibung.Columns("DruckIndex"), False)
                ds.Relations.Add("Verbindung10", ÜbergabeTabelleVoTextOben.Columns("DruckIndex"), ÜbergabeTabelleVoTextUnten.Columns("DruckIndex"), False)
            End If

            ' The Excel table is filled from the whole transfer table in object mode and from the
            ' per-unit table otherwise, with a matching template name.
            Dim objVerb As String
            Dim objVorlL As String
            If ObjektAbr Then
                TransferDataToExcelTable(ÜbergabeTabelle)
                objVerb = "Verbindung4"
                objVorlL = "BkAbr_Obj-EjKExcel.lst"
            Else
                TransferDataToExcelTable(ÜbergabeTabelle_Einzel)
                objVerb = "Verbindung6"
                objVorlL = "BkAbr_Be-EjKExcel.lst"
            End If
            ' In both modes the Excel rows are linked to the object data by ObjNr.
            ds.Relations.Add(objVerb, ÜbergabeTabelleObjDaten.Columns("ObjNr"), ÜbergabeTabelleExcel.Columns("ObjNr"), False)


            ' Binding happens only after every table and relation is in place.
            Info.ListLabel.SetDataBinding(ds)

            Application.DoEvents()

            Info.ListLabel.AutoProjectFile = SetListLabelPfad()

            ' The Excel checkbox overrides the default project path with the Excel template for
            ' the current mode.
            If chkDesignExcel.Checked Then
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & objVorlL
            End If

            Application.DoEvents()

            ' FileAlsoNew lets the designer open even when the project file does not yet exist.
            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew

            Application.DoEvents()

            ' An ObjectDisposedException from the designer is caught without action, so the
            ' handler ends normally.
            Try
                Info.ListLabel.Design()
            Catch ex As ObjectDisposedException

            End Try
        Catch ex As ListLabelException
            ' Only List & Label exceptions are caught here and shown as an information box; other
            ' exceptions leave the handler.
            MessageBox.Show("Information: " & ex.Message & vbNewLine & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End Try
    End Sub

End Class
