' Prints tenant notification letters through List & Label for either main or sub tenants, and
' keeps the form's print options saved as they change. DruckStarten_Click loads the tenant rows
' through BeAuswahl, using the query parts that ParameterErzeugen or ParameterErzeugenSubBn put
' there first. BuildTabelle then fills three print tables, which are linked through DruckIndex and
' bound to List & Label. The print dialog takes over from there and also receives the e-mail
' dispatch table when any row asks for e-mail delivery. The checkbox, combo and text handlers
' store each option through EinstellungSpeichern, and the stored texts are shortened first.
Imports combit.ListLabel24

Partial Public Class frmVerständigung
    Inherits quariRa.hvwStandardForm
    ''' <summary>
    ''' Created in DruckStarten_Click only when at least one selected row has its e-mail flag set to
    ''' 1. It is handed to the print dialog and then set back to Nothing, so every print run starts
    ''' without one.
    ''' </summary>
    Private MailversandTable As quariRa.clsMailversandTabelle
    ''' <summary>
    ''' Set to True when no selected row has its e-mail flag set to 1, and to False otherwise.
    ''' </summary>
    Private bKeinMailVersand As Boolean

    Private Sub DruckStarten_Click(sender As Object, e As System.EventArgs) Handles DruckStarten.Click
        ' When the client check reports an outdated client, the handler returns before the
        ' re-entry flag is set, so nothing has to be reset.
        Dim blnClientUpdateIstAlt As Boolean = funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate + "\Templates\Verständigung Hoch.lst", False)
        If blnClientUpdateIstAlt Then
            Exit Sub
        End If
        ' Stops a second click from starting a run while one is in progress. Every Exit Sub inside
        ' the Try still passes through Finally, which clears the flag again.
        If Me.inDruckVerarbeitung Then
            Exit Sub
        End If
        Me.inDruckVerarbeitung = True
        Try
            funktionen.hatBriefkopfLokaleKopie = False
            ' The special-ordinance option picks other text types for the tenant and the owner
            ' version of the letter.
            If Not Me.chkSonderVo.Checked Then
                objTexteMieter = New quariRa.quariRa.AuswTextArt(Info.HvDbPfadMand, err, "VerstA4Mieter")
                objTexteEigent = New quariRa.quariRa.AuswTextArt(Info.HvDbPfadMand, err, "VerstA4Eigent")
            Else
                objTexteMieter = New quariRa.quariRa.AuswTextArt(Info.HvDbPfadMand, err, "SonderVOA4Mieter")
                objTexteEigent = New quariRa.quariRa.AuswTextArt(Info.HvDbPfadMand, err, "SonderVOA4Eigent")
            End If
            ' Übergabe an Druck Event
            DruckErwuenschtBeiMail = False
            qrCodeMitDrucken = funktionen.QrCodeMitDrucken(Info)
            ' Übergabe an Druck Event
            If Not IsNothing(lstObjBeBn) Then lstObjBeBn.Clear()
            lstObjBeBn = New Hashtable
            Me.lblProgress.Text = "Beginne Verarbeitung..."
            ' Main tenants and sub tenants use different source tables and query builders. The
            ' matching ParameterErzeugen call must run before getTable so that BeAuswahl holds the
            ' right SELECT, filter and ORDER BY.
            If Not Me.chkSubBn.Checked Then
                Me.BeAuswahl.SubBn = False
                Me.BeAuswahl.TabellenBezeichner = "BestandnehmerDaten"
                ParameterErzeugen()
                Me.BeData = Me.BeAuswahl.getTable
            Else
                Me.BeAuswahl.SubBn = True
                Me.BeAuswahl.TabellenBezeichner = "SubBestandnehmerDaten"
                ParameterErzeugenSubBn()
                Me.BeData = Me.BeAuswahl.getTable
            End If
            ' With no result table there is nothing to print. The Finally block still clears the
            ' re-entry flag.
            If Me.BeData Is Nothing Then
                Exit Sub
            End If
            Dim BnRows() As DataRow
            If Not Me.chkSubBn.Checked Then
                BnRows = Me.BeData.Select("BnEmailVersandJN = 1", "")
            Else
                BnRows = Me.BeData.Select("SubBnEmailVersandJN = 1", "")
            End If
            ' The dispatch table is only built when at least one row has the e-mail flag set to 1.
            ' An empty match leaves the field as Nothing, and the dialog later gets no protocol
            ' table.
            If IsNothing(BnRows) Then
                Me.bKeinMailVersand = True
                Me.MailversandTable = Nothing
            ElseIf BnRows.Length = 0 Then
                Me.bKeinMailVersand = True
                Me.MailversandTable = Nothing
            Else
                Me.MailversandTable = New quariRa.clsMailversandTabelle(Info)
                Me.bKeinMailVersand = False
            End If
            Me.progBar.Value = 0
            ' The bar's maximum is the number of source rows. The fixed PerformStep calls below
            ' only advance it by one step each time.
            Me.progBar.Maximum = Me.BeData.Rows.Count
            Application.DoEvents()
            BuildTabelle()
            ' BuildTabelle produces no rows when the selection matched nothing. The user sees a
            ' five-second balloon tip and the run ends before any List & Label setup.
            If Me.tmpDruckTabelleVo.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurden keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Me.lblProgress.Text = "Kein Datensatz gefunden..."
                Exit Sub
            End If
            ' Clears the variables left over from earlier runs before the flags for this run are
            ' added. SetDauerrechnungsVariableLL runs in between so that its variable is included
            ' too.
            Info.ListLabel.Variables.Clear()
            Info.ListLabel.Variables.Add("KeineAnrede", chkKeineAnrede.Checked)
            Info.ListLabel.Variables.Add("Dauerverrechnung", chkTextDauerrechnung.Checked)
            Call SetDauerrechnungsVariableLL()
            'Konfigurieren der übrigne Variablen für ListLabel
            Info.ListLabel.Variables.Add("KeineAdresse", chkKeineAdresse.Checked)
            Info.ListLabel.Variables.Add("FreiTextEDVText", inpTextEDV.Text)
            Info.ListLabel.Variables.Add("FreiTextEDV", chkFreiTextEDV.Checked)
            Info.ListLabel.Variables.Add("VerstDatum", inpVerstDatum.Text)
            Dim strWidmungsText As String = ""
            If chkTextZusatz.Checked Then strWidmungsText = "(gilt als Zusatz zum Vertrag)"
            ' Unless "not represented by" is ticked, vertretenDurch becomes OUT(2, 0) followed by
            ' a colon. It is passed into the sender address together with the optional
            ' contract-supplement text.
            If Not chkKeinVertretenDurch.Checked Then
                vertretenDurch = OUT(2, 0) + ":"
            Else
                vertretenDurch = ""
            End If
            ' The language stays at -1 when briefKopfDict is Nothing or empty. Otherwise it is the
            ' entry stored under key 0.
            Dim intLanguage As Int32 = -1
            If Not briefKopfDict Is Nothing AndAlso briefKopfDict.Count > 0 Then
                intLanguage = briefKopfDict(0)
            End If
            funktionen.ErstelleMandantenAnschrift(Me.Info, vertretenDurch, Nothing, strWidmungsText, Me.chkKeineAdresse.Checked, False, 14.5, 198.76, intLanguage)
            funktionen.SetFirmenLogo(Info, briefKopfDict, Me.mitFirmenLogo, 0)
            Application.DoEvents()
            Me.Tabellen = New DataSet()
            ' Removes from all three print tables every row whose DruckIndex equals a key in
            ' lstObjBeBn. Rows are removed from last to first so that removing one does not affect
            ' the rows still to be removed.
            For i = 0 To Me.lstObjBeBn.Count - 1
                Dim BRUID As Int32 = Me.lstObjBeBn.Keys(i)
                Dim l_rowsvo() As DataRow = Me.tmpDruckTabelleVo.Select("DruckIndex = '" + BRUID.ToString + "'")
                If l_rowsvo.Length > 0 Then
                    For j As Int32 = l_rowsvo.Length - 1 To 0 Step -1
                        Me.tmpDruckTabelleVo.Rows.Remove(l_rowsvo(j))
                    Next
                End If
                Dim l_rowso() As DataRow = Me.tmpDruckTabelleOben.Select("DruckIndex = '" + BRUID.ToString + "'")
                If l_rowso.Length > 0 Then
                    For j As Int32 = l_rowso.Length - 1 To 0 Step -1
                        Me.tmpDruckTabelleOben.Rows.Remove(l_rowso(j))
                    Next
                End If
                Dim l_rowsu() As DataRow = Me.tmpDruckTabelleUnten.Select("DruckIndex = '" + BRUID.ToString + "'")
                If l_rowsu.Length > 0 Then
                    For j As Int32 = l_rowsu.Length - 1 To 0 Step -1
                        Me.tmpDruckTabelleUnten.Rows.Remove(l_rowsu(j))
                    Next
                End If
            Next
            'Kein Eintrag in Mailversand_Tabelle
            If Me.tmpDruckTabelleVo.Rows.Count = 0 Then
                Exit Sub
            End If
            ' The header table is the parent in both relations. With createConstraints set to
            ' False, no unique or foreign-key constraint is placed on DruckIndex, so repeated
            ' values in the header table do not cause an error.
            Me.Tabellen.Tables.Add(Me.tmpDruckTabelleOben)
            Me.Tabellen.Tables.Add(Me.tmpDruckTabelleVo)
            Me.Tabellen.Tables.Add(Me.tmpDruckTabelleUnten)
            Me.Tabellen.Relations.Add("Verbindung1", Me.tmpDruckTabelleOben.Columns("DruckIndex"), Me.tmpDruckTabelleVo.Columns("DruckIndex"), False)
            Me.Tabellen.Relations.Add("Verbindung2", Me.tmpDruckTabelleOben.Columns("DruckIndex"), Me.tmpDruckTabelleUnten.Columns("DruckIndex"), False)
            ' Binding has to come after the tables and relations are added, because List & Label
            ' reads the data structure from the DataSet given here.
            Info.ListLabel.SetDataBinding(Me.Tabellen)
            Me.progBar.PerformStep()
            Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate + "\Templates\Verständigung Hoch.lst"
            Application.DoEvents()
            Me.progBar.PerformStep()
            Application.DoEvents()
            ' The project file is fixed and print mode is Normal, with no file selection and no
            ' print options from List & Label. Printer choice is left to hvwPrintDialog.
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            Me.lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            Me.progBar.PerformStep()
            Application.DoEvents()
            Me.lblProgress.Text = "Starte Druckvorgang..."
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.bNurSammelPDF = False 'zum erstellen des Notar
            ' intArt is 3 for main tenants and 4 for sub tenants.
            If Not Me.chkSubBn.Checked Then
                hvwPrinter.intArt = 3
            Else
                hvwPrinter.intArt = 4
            End If
            hvwPrinter.DruckÜbergabeText = "Vorschreibungs-Verständigung"
            ' The evaluation date is the month status. The individual date replaces it only when
            ' its checkbox is ticked and the text parses, so an unreadable entry falls back
            ' silently.
            Dim dtAuswDatum As DateTime = Info.Monatsstatus
            If Me.chkIndMonStat.Checked Then
                If Not DateTime.TryParse(Me.inpMonStatInd.Text, dtAuswDatum) Then
                    dtAuswDatum = Info.Monatsstatus
                End If
            End If
            hvwPrinter.AuswertAbDatum = dtAuswDatum
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            ' The e-mail dispatch table goes to the dialog together with template ID 1, but only
            ' when it exists and returns a table. The field is then cleared either way.
            If Not IsNothing(Me.MailversandTable) Then
                If Not IsNothing(Me.MailversandTable.GetMailversandTabelle) Then
                    hvwPrinter.dtDruckProtokoll = Me.MailversandTable.GetMailversandTabelle
                    hvwPrinter.MailVorlagenID = 1
                End If
                Me.MailversandTable = Nothing
            End If
            hvwPrinter.ShowDialog()
            Me.progBar.PerformStep()
            Me.lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
        Catch ex As ListLabelException
            Me.lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            Me.err.ProgrammName = "frmBefristeteMietverträge, in Druck_Starten"
            Me.err.VbStandardFehler(ex)
            Exit Sub
        Finally
            Me.inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>
    ''' Builds the DauerverrechnungText variable. It is empty when the checkbox is off. Otherwise it
    ''' is the user text with &lt;ABDATUM&gt; replaced by the month and year in MM.yyyy form, and
    ''' possibly with an end month added. If any step throws, for example CDate on an unreadable
    ''' individual date, the exception is swallowed and the variable is not added.
    ''' </summary>
    Private Sub SetDauerrechnungsVariableLLAlt()
        Try
            Dim blnSetVariable As Boolean = Me.chkTextDauerrechnung.Checked
            If Not blnSetVariable Then 'Variable wird unsichtbar representiert
                Info.ListLabel.Variables.Add("DauerverrechnungText", "")
            Else
                'Array für Text ein/ausfüllen
                Dim strAus As String = Me.inpTextDauerrech.Text
                'umwandeln von ABDATUM im Text mit echten Infos

                strAus = strAus.Replace("<ABDATUM>", If(Me.chkIndMonStat.Checked, CDate(Me.inpMonStatInd.Text).Month.ToString("D2") + "." + CDate(Me.inpMonStatInd.Text).Year.ToString("D4"), Info.Monatsstatus.Month.ToString("D2") + "." + Info.Monatsstatus.Year.ToString("D4")))

                'Input der Anzahl Vorschreibunghen  definieren
                'wenn Anzahl Eingabe, dann von Monatsstatus plus Input, 2 Y minus und rundungen unterdrücken, wenn Input nach Y plaziert
                If Me.inpAnzVorschrMonate.Text.Length > 0 Then
                    ' The start month is the individual date when it is ticked and readable, and
                    ' the month status otherwise.
                    Dim dtAbMonat As Date = Info.Monatsstatus
                    If Me.chkIndMonStat.Checked Then
                        If Not DateTime.TryParse(Me.inpMonStatInd.Text, dtAbMonat) Then
                            dtAbMonat = Info.Monatsstatus
                        End If
                    End If
                    ' The entered count is reduced by one because the start month counts as the
                    ' first billing. A count that does not parse stays at 0.
                    Dim iAnzVorschrMonate As Int32 = 0
                    If Int32.TryParse(Me.inpAnzVorschrMonate.Text, iAnzVorschrMonate) Then
                        iAnzVorschrMonate = iAnzVorschrMonate - 1
                    End If
                    ' An end month is only written for a reduced value of at least 2, which means
                    ' an input of 3 or more. Example: start month 03 and input 12 give 11, so "bis
                    ' auf Widerruf" becomes "bis 02." plus the following year. Without that
                    ' phrase, the text gets " bis 02." plus that year appended instead.
                    If iAnzVorschrMonate > 1 Then
                        If strAus.Contains("bis auf Widerruf") Then
                            strAus = strAus.Replace("bis auf Widerruf", "bis " + Format(dtAbMonat.AddMonths(iAnzVorschrMonate), "MM.yyyy"))
                        Else
                            strAus = strAus + " bis " + Format(dtAbMonat.AddMonths(iAnzVorschrMonate), "MM.yyyy")
                        End If
                    End If
                End If

                Info.ListLabel.Variables.Add("DauerverrechnungText", strAus)

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each option change is stored at once under its own settings number through
    ''' EinstellungSpeichern.
    ''' </summary>
    Private Sub chkTextZusatz_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkTextZusatz.CheckedChanged
        Call EinstellungSpeichern(380, Me.chkTextZusatz.Checked)
    End Sub

    Private Sub chkKeineAdresse_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkKeineAdresse.CheckedChanged
        Call EinstellungSpeichern(1, Me.chkKeineAdresse.Checked)
    End Sub

    Private Sub chkKeineAnrede_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkKeineAnrede.CheckedChanged
        Call EinstellungSpeichern(3, Me.chkKeineAnrede.Checked)
    End Sub

    Private Sub chkIbanDrucken_CheckedChanged(sender As Object, e As EventArgs) Handles chkIbanDrucken.CheckedChanged
        Call EinstellungSpeichern(701, Me.chkIbanDrucken.Checked)
    End Sub

    Private Sub chkTextDauerrechnung_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkTextDauerrechnung.CheckedChanged
        Call EinstellungSpeichern(381, Me.chkTextDauerrechnung.Checked)
    End Sub

    ''' <summary>
    ''' Text longer than 100 characters is cut to its first 99 before it is stored. Text of exactly
    ''' 100 characters is stored unchanged.
    ''' </summary>
    Private Sub inpTextDauerrech_Leave(sender As Object, e As System.EventArgs) Handles inpTextDauerrech.Leave
        Dim strText As String = Me.inpTextDauerrech.Text
        If strText.Length > 100 Then
            strText = strText.Substring(0, 99)
        End If
        Call EinstellungSpeichern(385, strText)
    End Sub

    Private Sub cmbAuswVersAdresse_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbAuswVersAdresse.SelectedIndexChanged
        Call EinstellungSpeichern(8, Me.cmbAuswVersAdresse.SelectedIndex)
    End Sub
    Private Sub cmbVerstAuswVorschrArt_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbVerstAuswVorschrArt.SelectedIndexChanged
        Call EinstellungSpeichern(9, cmbVerstAuswVorschrArt.SelectedIndex)
    End Sub
    Private Sub chkIndMonStat_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkIndMonStat.CheckedChanged
        ' The individual date box is editable only while its checkbox is ticked. This state is not
        ' stored.
        Me.inpMonStatInd.Enabled = Me.chkIndMonStat.Checked
    End Sub
    Private Sub chkFreiTextEDV_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkFreiTextEDV.CheckedChanged
        Me.inpTextEDV.Enabled = Me.chkFreiTextEDV.Checked
        Call EinstellungSpeichern(386, Me.chkFreiTextEDV.Checked)
    End Sub

    ''' <summary>
    ''' The EDV free text is stored with at most its first 20 characters.
    ''' </summary>
    Private Sub inpTextEDV_Leave(sender As Object, e As System.EventArgs) Handles inpTextEDV.Leave
        Dim strText As String = Me.inpTextEDV.Text
        If strText.Length > 20 Then
            strText = strText.Substring(0, 20)
        End If
        Call EinstellungSpeichern(387, strText)
    End Sub

    ''' <summary>
    ''' Fills BeAuswahl with the SELECT, WHERE addition and ORDER BY used for sub tenants, which
    ''' DruckStarten_Click then loads through getTable.
    ''' </summary>
    Private Sub ParameterErzeugenSubBn()
        ' Immer dabei
        Dim locJoinBlock As String = ""
        ' Sub tenants are inner-joined to their units on unit and object number. Dispatch
        ' addresses and bank details are left joins, so SubVersandstrasse is NULL for sub tenants
        ' without a different postal address.
        locJoinBlock = " FROM ((BestandseinheitsDaten as be INNER JOIN SubBestandnehmerDaten as bn ON (be.BeBeNr = bn.SubBnBeNr AND be.BeObjNr = bn.SubBnObjNr)) LEFT JOIN SubVersandAdressen as va ON (bn.SubBnSubBnNr = va.SubVersandSubBnNr AND bn.SubBnBeNr = va.SubVersandBeNr AND bn.SubBnObjNr = va.SubVersandObjNr)) LEFT JOIN SubBnBankVerbind as bv ON (bn.SubBnObjNr = bv.SubEzObjNr AND bn.SubBnBeNr = bv.SubEzBeNr AND bn.SubBnSubBnNr = bv.SubEzSubBnNr) "
        Dim VorschreibArtText As String = ""
        ' The address choice decides whether the NULL test on SubVersandstrasse is added. The
        ' billing-type choice adds a symbol test, which is <> 0 for index 0 and equals 4, 1 or 2
        ' for indexes 1 to 3. Any other index, including -1, leaves the filter empty. In that case
        ' no billing-type filter is applied, and no address filter either.
        Select Case cmbAuswVersAdresse.SelectedIndex
            Case 0 'alle Bnm anzeigen
                Select Case cmbVerstAuswVorschrArt.SelectedIndex
                    Case 0 'Timer
                        VorschreibArtText = " AND SubBnVorschreibArtSymbol <> 0"
                    Case 1 'Dauer 
                        VorschreibArtText = " AND SubBnVorschreibArtSymbol = 4"
                    Case 2 'Monat   
                        VorschreibArtText = " AND SubBnVorschreibArtSymbol = 1"
                    Case 3 'Quartal 
                        VorschreibArtText = " AND SubBnVorschreibArtSymbol = 2"
                End Select
            Case 1 'nur die BNM mit abweichenden Versandadressen   
                Select Case cmbVerstAuswVorschrArt.SelectedIndex
                    Case 0 'Timer 
                        VorschreibArtText = " AND not (SubVersandstrasse IS NULL)"
                    Case 1 'Dauer 
                        VorschreibArtText = " AND not (SubVersandstrasse IS NULL) AND SubBnVorschreibArtSymbol = 4"
                    Case 2 'Monat   
                        VorschreibArtText = " AND not (SubVersandstrasse IS NULL) AND SubBnVorschreibArtSymbol = 1"
                    Case 3 'Quartal 
                        VorschreibArtText = " AND not (SubVersandstrasse IS NULL) AND SubBnVorschreibArtSymbol = 2"
                End Select
            Case 2 'nur die BNM ohne abweichende Versandadressen   
                Select Case cmbVerstAuswVorschrArt.SelectedIndex
                    Case 0 'Timer 
                        VorschreibArtText = " AND  (SubVersandstrasse IS NULL) AND SubBnVorschreibArtSymbol <> 0"
                    Case 1 'Dauer 
                        VorschreibArtText = " AND (SubVersandstrasse IS NULL) AND SubBnVorschreibArtSymbol = 4"
                    Case 2 'Monat  oder Quartal 
                        VorschreibArtText = " AND (SubVersandstrasse IS NULL) AND SubBnVorschreibArtSymbol = 1"
                    Case 3 'Quartal 
                        VorschreibArtText = " AND  (SubVersandstrasse IS NULL) AND SubBnVorschreibArtSymbol = 2"
                End Select
        End Select

        ' The selected columns include SubBnEmailVersandJN, which DruckStarten_Click filters on
        ' when it decides whether an e-mail dispatch table is needed.
        Me.BeAuswahl.SelectKlausel = "SELECT BeObjNr,BeBeNr,SubBnBezugsdatum,BeTypus,BeArt,BeStrasse,BeTuerNr,BePlz,BeOrt,BeBlock,BeStiege,BeStock,BeNationalitätSymb,BeRestguth,BeAktuellBnNr,SubBNUID,SubBnSubBnNr,SubBnAnredeSymbol,SubBnMahnKz,SubBnName,SubBnName2,SubBnMwstProzent,SubBnMwstAusweis, bn.SubAdrNr as AdressNr, bn.SubVersAdrNr as VersAdressNr,SubBnAuszugsDatum,SubBnVorschreibArtSymbol,SubVersandName,SubVersandName2,SubVersandStrasse,SubVersandTuerNr,SubVersandPlz,SubVersandOrt,SubVersandBlock,SubVersandStiege,SubVersandStock,SubVersandNationalitätSymb,SubBnEmailVersandJN,SubEzEinzugKz,SubEzIBAN,SubEzBIC " + locJoinBlock
        Me.BeAuswahl.ZusatzParameter = VorschreibArtText
        ' Rows are sorted by object, unit and sub-tenant number.
        Me.BeAuswahl.OrderParamter = " ORDER BY BeObjNr, BeBenr, SubBnSubBnNr"
    End Sub

End Class
