' Starts a print run from the form and keeps the form's print settings in step with its checkboxes
' and radio buttons. DruckStarten_Click checks the input, then has BeAuswahl and BuildTabelle fill
' the Übergabe tables. It binds those tables in a related DataSet to the shared List & Label
' instance and opens hvwPrintDialog. The button caption and bDruckAbbrechen carry the start/cancel
' state between clicks. The remaining handlers store checkbox states through EinstellungSpeichern
' under fixed numeric keys and enable only the date inputs that fit the chosen mode.
#Region "Imports"
Imports JetOleDb
Imports GlobaleProperties.HvwProperties.hvwProperties
Imports quariRa
Imports combit.ListLabel24
Imports dalvaTor.LL_Manager
Imports System.Reflection.BindingFlags

#End Region
Partial Public Class frmZinsliste
    Inherits quariRa.hvwStandardForm

#Region "Automatische Deklarationen"

#End Region

#Region "Drucken"
    ''' <summary>
    ''' The same button starts a run and asks to cancel it, and its caption decides which. Once the
    ''' caption has been switched to the cancel text, every early exit has to put it back, or the
    ''' next click would be taken as a cancel request.
    ''' </summary>
    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
#Region "Deklarationen und Initialisierungen"
        ' Set to True only when the Excel table has rows and Info.LizenzNummer is not 2122. The
        ' print dialog then gets Excel export switched on and receives that table.
        Dim bNurExcelProperty As Boolean

#End Region
        Try
            ' Cleared at the start of every run, so the template variable VermieterZinsliste added
            ' further down is False for runs started from this handler.
            vermieterDruck = False

            ' In posten mode a combo text such as "abc" fails IsNumeric and stops the run. Focus
            ' moves to the combo before the message box, so the user is back on the field to
            ' correct.
            If chkNurPostenAuswahl.Checked AndAlso (cmbPostenNr.Text Is Nothing OrElse Not IsNumeric(cmbPostenNr.Text)) Then
                cmbPostenNr.Focus()
                MsgBox("Es wurde erkannt, dass die Checkbox für die Postenauswahl aktiv ist, aber keine Postennummer ausgewählt wurde." & vbNewLine &
                       vbNewLine &
                       "Bitte korrigieren und erneut starten. Verarbeitung wird abgebrochen...", vbExclamation, "Postennummer LEER")
                Exit Sub
            End If

            ' The version check runs before the caption is touched, so aborting here leaves the
            ' button in its start state. It is given the same template path that is later used as
            ' AutoProjectFile.
            If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, $"{Info.HvDbPfadTemplate}\Templates\Zinsliste.lst", False) Then Exit Sub
            ' A click while the caption shows the cancel text only asks for confirmation and sets
            ' bDruckAbbrechen. That flag is read after BuildTabelle.
            If DruckStarten.Text = "Verarbeitung abbrechen" Then
                If MsgBox("Wollen Sie die Verarbeitung wirklick abbrechen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Abbrechen?") = MsgBoxResult.Yes Then
                    DruckStarten.Text = "Verarbeitung starten"
                    bDruckAbbrechen = True
                End If
                Exit Sub
            Else
                ' The flag is reset on every start, so a cancel request from an earlier run cannot
                ' end this one.
                bDruckAbbrechen = False
                DruckStarten.Text = "Verarbeitung abbrechen"
            End If
            BeAuswahl.b0erFlag = False
            ' bZinsliste is True for every selection mode except AuswahlArt 5.
            BeAuswahl.bZinsliste = BeAuswahl.AuswahlArt <> 5
            bIndesign = False
            '--- Datenübernahme und Aufbau Sammeltabelle
            lblProgress.Text = "Beginne Verarbeitung..."


            ' These checks run after the caption was switched to the cancel text, which is why
            ' each one restores it before leaving.
            If rdMonAuswahl.Checked AndAlso Not IsDate(inpMonAuswahl.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein gültiger Auswahlmonat eingegeben.", ToolTipIcon.Error)
                DruckStarten.Text = "Verarbeitung starten"
                Exit Sub
            End If

            ' Period mode needs both the from and to inputs to parse as dates; one bad value is
            ' enough to stop.
            If rdPeriode.Checked AndAlso (Not IsDate(inpPeriodeVon.Text) Or Not IsDate(inpPeriodeBis.Text)) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine gültige Periodenauswahl eingegeben.", ToolTipIcon.Error)
                DruckStarten.Text = "Verarbeitung starten"
                Exit Sub
            End If
            ' Runs before the selection queries below, which read PeriodeVon and PeriodeBis.
            SetAuswDatumsWerte()
            ' Each branch sets the table and field names on BeAuswahl before
            ' SelectBuilderNachAdressNr, so the builder uses them. The sub-tenant branch passes
            ' Nothing instead of the period bounds to getTable.
            If BeAuswahl.AuswahlArt <> 5 Then
                If Not chkSubBn.Checked Then
                    BeAuswahl.SubBn = False
                    BeAuswahl.TabellenBezeichner = "BestandnehmerDaten"
                    BeAuswahl.BeBezeichner = "BnBeNr"
                    BeAuswahl.ObjBezeichner = "BnObjNr"
                    SelectBuilderNachAdressNr()
                    BeData = BeAuswahl.getTable(PeriodeVon, PeriodeBis, Nothing)
                Else
                    BeAuswahl.SubBn = True
                    BeAuswahl.TabellenBezeichner = "SubBestandnehmerDaten"
                    BeAuswahl.BeBezeichner = "SubBnBeNr"
                    BeAuswahl.ObjBezeichner = "SubBnObjNr"
                    SelectBuilderNachAdressNr()
                    BeData = BeAuswahl.getTable(Nothing, Nothing, Nothing)
                End If
            Else
                ' With AuswahlArt 5 the object field becomes AdrNr, or SubAdrNr for sub-tenants.
                ' BeBezeichner is not set in this branch and keeps its previous value.
                BeAuswahl.SubBn = chkSubBn.Checked
                BeAuswahl.TabellenBezeichner = "BestandnehmerDaten"
                BeAuswahl.ObjBezeichner = "AdrNr"
                If chkSubBn.Checked Then BeAuswahl.ObjBezeichner = "SubAdrNr"
                SelectBuilderNachAdressNr()
                BeData = BeAuswahl.getTable(PeriodeVon, PeriodeBis, Nothing)
            End If

            ' A Nothing result from getTable ends the run without a message.
            If BeData Is Nothing Then
                DruckStarten.Text = "Verarbeitung starten"
                Exit Sub
            End If

            ' BuildTabelle fills the Übergabe tables that are checked, bound and printed below.
            BuildTabelle()

            '--- Progress-Bar ---
            progBar.Maximum = 4
            progBar.Value = 0

            progBar.PerformStep()

            If bDruckAbbrechen Then
                Info.NotifyService.ShowBalloonTip(5000, "Abbruch", "Druck wurde vom Benutzer abgebrochen.", ToolTipIcon.Info)
                DruckStarten.Text = "Verarbeitung starten"
                progBar.Value = 0
                lblProgress.Text = "Keine Datensätze gefunden..."
                Exit Sub
            End If

            ' An empty object table ends the run. The relations below hang every other table off
            ' the object table.
            If ÜbergabeTabelleObj.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                DruckStarten.Text = "Verarbeitung starten"
                progBar.Value = 0
                lblProgress.Text = "Keine Datensätze gefunden..."
                Exit Sub
            End If

            '---- Excel-Export Überprüfung

            bNurExcelProperty = If(ÜbergabeTabelleBeExcel.Rows.Count > 0 And Info.LizenzNummer <> 2122, True, False)

            ' Pumps pending window messages so the label and progress bar repaint before the List
            ' & Label setup starts.
            Application.DoEvents()

            ' Every mandate value reads row 0 of MaData, so MaData must hold at least one row
            ' here.
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
            ' Rounded to two places before going to the template, for example 1234.567 becomes
            ' 1234.57.
            BttoLeerstehungsSum = System.Math.Round(BttoLeerstehungsSum, 2)
            With Info.ListLabel.Variables
                .Add("ObjektLeerstehungssumme", BttoLeerstehungsSum)
            End With
            With Info.ListLabel.Variables
                .Add("AnzahlLeerstehungen", AnzahlLeerstehungen)
            End With
            ' Tells the template whether the list is grouped by address number, which is the case
            ' exactly when AuswahlArt is 5.
            Info.ListLabel.Variables.Add("DruckNachAdrNr", BeAuswahl.AuswahlArt = 5)
            Dim sNation As String = ""
            ' The nation gets a dash suffix only when it is filled in. With nation "D", postcode
            ' "12345" and town "Musterstadt" the line is "D-12345 Musterstadt"; with DBNull it is
            ' "12345 Musterstadt".
            If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then sNation = "" Else sNation = MaData.Rows(0)("MandNation") & "-"
            With Info.ListLabel.Variables
                .Add("MandantZusatzAnschrift", sNation & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))
            End With
            With Info.ListLabel.Variables
                .Add("PoNrAnzeige", chkPoNr.Checked)
            End With
            With Info.ListLabel.Variables
                .Add("ObjNummerFormat", GlobaleProperties.HvwProperties.hvwProperties.ObjNummerForListLabel)
            End With
            With Info.ListLabel.Variables
                .Add("VermieterZinsliste", vermieterDruck)
            End With


            ' The sorted view is turned into a new table and replaces the old reference. This way
            ' the DataSet below binds the table in Bezeichnung, Mwst, ObjNr order.
            Dim dv As DataView = New DataView(ÜbergabeTabelleObjSummeVo)
            dv.Sort = "Bezeichnung, Mwst, ObjNr"
            ÜbergabeTabelleObjSummeVo = dv.ToTable

            ' DataSet.Tables.Add throws when a table already belongs to another DataSet. The
            ' tables added here therefore must not still be attached to a DataSet from an earlier
            ' run.
            Dim ds As New DataSet
            ds.Tables.Add(ÜbergabeTabelleObj)
            ds.Tables.Add(ÜbergabeTabelleBe)
            ds.Tables.Add(ÜbergabeTabelleVo)
            ds.Tables.Add(ÜbergabeTabelleObjSummeVo)
            ds.Tables.Add(ÜbergabeTabelleMietstat)
            ds.Tables.Add(ÜbergabeTabelleObjSumme)
            ' The relations build the tree the template walks: objects to tenants by ObjNr,
            ' tenants to items by DruckIndex, and objects to sums and rent statistics. Object sums
            ' go on to item sums. Passing False creates no constraints, so orphan child rows or
            ' repeated parent keys do not throw.
            ds.Relations.Add("Verbindung1", ÜbergabeTabelleObj.Columns("ObjNr"), ÜbergabeTabelleBe.Columns("ObjNr"), False)
            ds.Relations.Add("Verbindung2", ÜbergabeTabelleBe.Columns("DruckIndex"), ÜbergabeTabelleVo.Columns("DruckIndex"), False)
            ds.Relations.Add("Verbindung3", ÜbergabeTabelleObj.Columns("ObjNr"), ÜbergabeTabelleObjSumme.Columns("ObjNr"), False)
            ds.Relations.Add("Verbindung4", ÜbergabeTabelleObj.Columns("ObjNr"), ÜbergabeTabelleMietstat.Columns("ObjNr"), False)
            ds.Relations.Add("Verbindung5", ÜbergabeTabelleObjSumme.Columns("ObjNr"), ÜbergabeTabelleObjSummeVo.Columns("ObjNr"), False)
            Info.ListLabel.SetDataBinding(ds)
            '--- Progressbar
            progBar.PerformStep()
            Application.DoEvents()


            ' Same template path as the version check above.
            Info.ListLabel.AutoProjectFile = $"{Info.HvDbPfadTemplate}\Templates\Zinsliste.lst"

            Application.DoEvents()
            '--- Progressbar

            progBar.PerformStep()
            Application.DoEvents()

            ' The List & Label file and print-option dialogs are turned off here and the
            ' destination is fixed to Normal, because hvwPrintDialog handles output selection
            ' itself.
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."

            Info.ListLabel.AutoShowPrintOptions = False

            '--- Progressbar
            progBar.PerformStep()
            Application.DoEvents()

            lblProgress.Text = "Starte Druckvorgang..."

            ' The dialog is created new for each run and configured before init. The Excel flag
            ' and table are set after init is called.
            hvwPrinter = New hvwPrintDialog With {.bNurSammelPDF = False, .intArt = 1}
            hvwPrinter.DruckÜbergabeText = "Zinsliste"
            hvwPrinter.SubBn = chkSubBn.Checked
            ' The inputs hold month and year, so "01." is prefixed to get the first of the month.
            ' The end date is moved to the month's last day through dhLastDayinMonth. Parse errors
            ' are swallowed, which leaves the dialog dates unset.
            If rdPeriode.Checked Then

                Try
                    hvwPrinter.AuswertAbDatum = CDate("01." & inpPeriodeVon.Text)
                    hvwPrinter.AuswertBisDatum = funktionen.dhLastDayinMonth(CDate("01." & inpPeriodeBis.Text))
                Catch ex As Exception

                End Try

            ElseIf rdMonAuswahl.Checked Then

                Try
                    hvwPrinter.AuswertAbDatum = CDate("01." & inpMonAuswahl.Text)
                Catch ex As Exception

                End Try
            ElseIf rdMonStatus.Checked Then
                ' Month-status mode takes its start date from Info.Monatsstatus instead of from
                ' any input field.
                hvwPrinter.AuswertAbDatum = Info.Monatsstatus
            End If
            hvwPrinter.init(Info, "ZinslisteExcel.lst", "1", "0", "1", "1", "1", "1")
            hvwPrinter.hvwExcelExport = bNurExcelProperty

            hvwPrinter.mitVersAdr = chkVersandAdresse.Checked
            If bNurExcelProperty Then hvwPrinter.dtExcel = ÜbergabeTabelleBeExcel

            hvwPrinter.SubBn = chkSubBn.Checked

            ' The dialog is modal, so the run continues to Dispose and the final step only after
            ' the user closes it.
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()

            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
        Catch ex As Exception
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmZinsliste, in Druck_Starten"
            err.VbStandardFehler(ex)
        Finally
        End Try
        ' Reached after success and after a caught error, so the button always returns to its
        ' start state in those paths.
        DruckStarten.Text = "Verarbeitung starten"
    End Sub
#End Region

#Region "Sub´s zu den Einstellungen"
    ''' <summary>
    ''' Each mode clears all three date inputs and enables only those it uses. In month or period
    ''' mode it also focuses the first enabled input.
    ''' </summary>
    Private Sub RadioHandler()

        If rdMonStatus.Checked Then
            'Monatsstatus
            inpMonAuswahl.Enabled = False
            inpMonAuswahl.Text = ""

            inpPeriodeBis.Enabled = False
            inpPeriodeBis.Text = ""

            inpPeriodeVon.Enabled = False
            inpPeriodeVon.Text = ""
        ElseIf rdMonAuswahl.Checked Then
            'MonatsAuswahl
            inpMonAuswahl.Enabled = True
            inpMonAuswahl.Text = ""

            inpPeriodeBis.Enabled = False
            inpPeriodeBis.Text = ""

            inpPeriodeVon.Enabled = False
            inpPeriodeVon.Text = ""
            inpMonAuswahl.Focus()
        ElseIf rdPeriode.Checked Then
            'Periodenauswahl
            inpMonAuswahl.Enabled = False
            inpMonAuswahl.Text = ""

            inpPeriodeBis.Enabled = True
            inpPeriodeBis.Text = ""

            inpPeriodeVon.Enabled = True
            inpPeriodeVon.Text = ""
            inpPeriodeVon.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The three area checkboxes exclude each other: while one is checked the other two are
    ''' disabled. Unchecking it enables them again. Each state is stored under its own key.
    ''' </summary>
    Private Sub chkAntNutzfl_CheckedChanged(sender As Object, e As EventArgs) Handles chkAntNutzfl.CheckedChanged
        EinstellungSpeichern(602, chkAntNutzfl.Checked)
        chkWEGNutzfl.Enabled = Not chkAntNutzfl.Checked
        chkGesamtFl.Enabled = Not chkAntNutzfl.Checked
    End Sub

    Private Sub chkWEGNutzfl_CheckedChanged(sender As Object, e As EventArgs) Handles chkWEGNutzfl.CheckedChanged
        EinstellungSpeichern(601, chkWEGNutzfl.Checked)
        chkAntNutzfl.Enabled = Not chkWEGNutzfl.Checked
        chkGesamtFl.Enabled = Not chkWEGNutzfl.Checked
    End Sub

    Private Sub chkGesamtFl_CheckedChanged(sender As Object, e As EventArgs) Handles chkGesamtFl.CheckedChanged
        EinstellungSpeichern(604, chkGesamtFl.Checked)
        chkWEGNutzfl.Enabled = Not chkGesamtFl.Checked
        chkAntNutzfl.Enabled = Not chkGesamtFl.Checked
    End Sub

    ''' <summary>
    ''' Unlike RadioHandler, these two handlers only toggle the Enabled state and leave the input
    ''' text as it is.
    ''' </summary>
    Private Sub rdMonAuswahl_CheckedChanged(sender As Object, e As EventArgs) Handles rdMonAuswahl.CheckedChanged
        inpPeriodeBis.Enabled = Not rdMonAuswahl.Checked
        inpPeriodeVon.Enabled = Not rdMonAuswahl.Checked
        inpMonAuswahl.Enabled = rdMonAuswahl.Checked
    End Sub

    Private Sub rdPeriode_CheckedChanged(sender As Object, e As EventArgs) Handles rdPeriode.CheckedChanged
        inpPeriodeBis.Enabled = rdPeriode.Checked
        inpPeriodeVon.Enabled = rdPeriode.Checked
        inpMonAuswahl.Enabled = Not rdPeriode.Checked
    End Sub

    ''' <summary>
    ''' The combo and the AuswahlHilfe_Posten menu entry are usable only while posten mode is
    ''' checked.
    ''' </summary>
    Private Sub chkNurPostenAuswahl_CheckedChanged(sender As Object, e As EventArgs) Handles chkNurPostenAuswahl.CheckedChanged
        cmbPostenNr.Enabled = chkNurPostenAuswahl.Checked
        MenuBar.Items("AuswahlHilfe_Posten").Enabled = chkNurPostenAuswahl.Checked
    End Sub

    ''' <summary>
    ''' This handler and the ones below each store their checkbox state under a separate fixed key,
    ''' with no other side effect.
    ''' </summary>
    Private Sub chkVersandAdresse_CheckedChanged(sender As Object, e As EventArgs) Handles chkVersandAdresse.CheckedChanged
        EinstellungSpeichern(13, chkVersandAdresse.Checked)
    End Sub

    Private Sub chkLeerBefr_CheckedChanged(sender As Object, e As EventArgs) Handles chkLeerBefr.CheckedChanged
        EinstellungSpeichern(204, chkLeerBefr.Checked)
    End Sub

    Private Sub chkEinAuszugdatum_CheckedChanged(sender As Object, e As EventArgs) Handles chkEinAuszugdatum.CheckedChanged
        EinstellungSpeichern(410, chkEinAuszugdatum.Checked)
    End Sub

    Private Sub chkÜbergabedatum_CheckedChanged(sender As Object, e As EventArgs) Handles chkÜbergabedatum.CheckedChanged
        EinstellungSpeichern(610, chkÜbergabedatum.Checked)
    End Sub

    Private Sub chkMietstatistik_CheckedChanged(sender As Object, e As EventArgs) Handles chkMietstatistik.CheckedChanged
        EinstellungSpeichern(611, chkMietstatistik.Checked)
    End Sub

    Private Sub chkNurSummen_CheckedChanged(sender As Object, e As EventArgs) Handles chkNurSummen.CheckedChanged
        EinstellungSpeichern(10, chkNurSummen.Checked)
    End Sub

    Private Sub chkSeperatInfo_CheckedChanged(sender As Object, e As EventArgs) Handles chkSeperatInfo.CheckedChanged
        EinstellungSpeichern(201, chkSeperatInfo.Checked)
    End Sub

    Private Sub chkRechDuplikat_CheckedChanged(sender As Object, e As EventArgs) Handles chkRechDuplikat.CheckedChanged
        EinstellungSpeichern(603, chkRechDuplikat.Checked)
    End Sub

    Private Sub chkPoNr_CheckedChanged(sender As Object, e As EventArgs) Handles chkPoNr.CheckedChanged
        EinstellungSpeichern(12, chkPoNr.Checked)
    End Sub

    Private Sub chkPreisProQM_CheckedChanged(sender As Object, e As EventArgs) Handles chkPreisProQM.CheckedChanged
        EinstellungSpeichern(612, chkPreisProQM.Checked)
    End Sub

#End Region

    ''' <summary>
    ''' A period must not begin after the month it ends in.
    ''' </summary>
    Private Function DatumPrüfen() As Boolean
        ' Returns False only in period mode when both inputs parse and the from month comes after
        ' the to month, for example 05 against 03 of the same year. Input that does not parse
        ' passes here, since it is not compared at all.
        If rdPeriode.Checked AndAlso IsDate("01." & inpPeriodeVon.Text) AndAlso IsDate("01." & inpPeriodeBis.Text) AndAlso CDate("01." & inpPeriodeVon.Text) > CDate("01." & inpPeriodeBis.Text) Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Der Beginn der Periode liegt nach ihrem Ende.", ToolTipIcon.Error)
            Return False
        End If
        Return True
    End Function

End Class
