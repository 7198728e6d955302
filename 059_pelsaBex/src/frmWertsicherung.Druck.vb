' Builds the data for the Wertsicherung print run and hands it to List & Label. DruckVerarbeitung
' turns the radio-button choice into a variant range and gives Auswahl the SQL for either the main
' or the Sub tables. It then checks the Richtwert and index prerequisites and fills
' ÜbergabeTabelle through BuildTabelle and TabelleFüllen; in main mode it adds a second pass over
' the Sub tables. ErzeugeListLabelObject packs the transfer tables and some form values into a
' DataSet bound to Info.ListLabel, and StarteDruckVorschau and StarteListLabelDesigner then work
' on that same object. The shared flag bSubBn decides which tables WsBriefeSelect and the queries
' read, so it must be set before either of them runs.
Imports quariRa.checks
Imports quariRa.dbFunktionen

Imports combit.ListLabel24
Imports combit.ListLabel24.DataProviders


Imports quariRa
Imports hvwZwInfo
Imports hvwDbAccessor


Partial Public Class frmWertsicherung
    Inherits hvwStandardForm

    ''' <summary>
    ''' Holds the result of Auswahl.getTable for the current pass. In main mode it is replaced by
    ''' the Sub result during the second pass.
    ''' </summary>
    Dim BeData As DataTable
    ''' <summary>
    ''' This table and the next two are only read here when ErzeugeListLabelObject adds them to the
    ''' DataSet. Nachverr is also the child side of relation Verbindung2.
    ''' </summary>
    Dim ÜbergabeTabelleNachverr As DataTable
    Dim ÜbergabeTabelleObjekteAndererMonstat As DataTable
    Dim ÜbergabeTabelleBeFehlerReport As DataTable
    ''' <summary>
    ''' Counter shown in lblAnzahlVerarbeitete. It is reset to 0 at the start of each
    ''' DruckVerarbeitung run.
    ''' </summary>
    Dim anzahlVerabreitete As Integer

    ''' <summary>
    ''' Receives the SELECT, extra-condition and ORDER pieces built in DruckVerarbeitung and returns
    ''' the selected rows through getTable.
    ''' </summary>
    Friend WithEvents Auswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents optAngMZ As System.Windows.Forms.RadioButton
    Friend WithEvents optAlleWS As System.Windows.Forms.RadioButton
    Friend WithEvents optAlteWS As System.Windows.Forms.RadioButton
    Friend WithEvents optTolPunkte As System.Windows.Forms.RadioButton
    Friend WithEvents optRichtwert As System.Windows.Forms.RadioButton
    Friend WithEvents optKatMzNichtAngehoben As System.Windows.Forms.RadioButton
    Friend WithEvents optKat23 As System.Windows.Forms.RadioButton
    Friend WithEvents optKat150 As System.Windows.Forms.RadioButton
    Friend WithEvents optKatMzAngehoben As System.Windows.Forms.RadioButton
    Friend WithEvents chckHr As System.Windows.Forms.CheckBox
    Friend WithEvents chkSubBN As System.Windows.Forms.CheckBox
    Friend WithEvents chkMitAdressNamen As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Each failed precondition shows a balloon tip or moves the focus, then leaves the sub, so
    ''' nothing is built after the first failure. Any exception goes to err.VbStandardFehler instead
    ''' of reaching the caller.
    ''' </summary>
    Private Sub DruckVerarbeitung()
        Try
            lblAnzahlVerarbeitete.Visible = True
            anzahlVerabreitete = 0
            lblAnzahlVerarbeitete.Text = "Anzahl Posten mit Indexverarbeitung: " + anzahlVerabreitete.ToString


            If Not GültigAbDatumIsValid() Then Exit Sub

            Dim wsvon As Integer = 1
            Dim wsbis As Integer = 9

            ' "All" gives the range 1 to 9. Every other button pins wsvon and wsbis to a single
            ' variant. No button maps to 6, so variant 6 is only selected through the full range.
            ' If no button is checked, the range stays 1 to 1.
            If optAlleWS.Checked = True Then
                wsvon = 1
                wsbis = 9
            Else
                If optAngMZ.Checked = True Then
                    wsvon = 1
                ElseIf optKatMzAngehoben.Checked = True Then
                    wsvon = 2
                ElseIf optKat150.Checked = True Then
                    wsvon = 3
                ElseIf optKat23.Checked = True Then
                    wsvon = 4
                ElseIf optKatMzNichtAngehoben.Checked = True Then
                    wsvon = 5
                ElseIf optRichtwert.Checked = True Then
                    wsvon = 7
                ElseIf optTolPunkte.Checked = True Then
                    wsvon = 8
                ElseIf optAlteWS.Checked = True Then
                    wsvon = 9
                End If
                wsbis = wsvon
            End If

            ' The form-level flag is copied from the checkbox here. WsBriefeSelect and the later
            ' Sub pass depend on it.
            bSubBn = chkSubBN.Checked

            If bSubBn Then

                ' The text ends at WHERE and ZusatzParameter starts with AND. Together they only
                ' form valid SQL when Auswahl puts its own condition between them.
                Auswahl.SelectKlausel = "SELECT  BeObjNr, BeBeNr, SubBnSubBnNr, SubBeWsPoNr, SubBeWsVariante, SubBeWsIndexArt, " &
                " SubBeWertsDaten.SubBeWsPrfMon, SubBeWsLtztIndex, SubBeWsLtztIndexDatum, SubBeWsTlProz, SubBeWsBlKz, SubBeWertsDaten.SubBeWsLimitBetr, SubBeWertsDaten.SubBeWsLetzteWS, " &
                " BeKategorie, BeLetzteWS, BestandseinheitsDaten.BeWsPrfMon, BestandseinheitsDaten.BeWsLimitBetr, " &
                " SubBnMwstProzent, SubBnAuszugsDatum, SubBnBezugsDatum, SubBnKuerzungsproz, SubBnRwBlKz, SubBnVorschreibArtSymbol , PoArtKennz " &
                " FROM ((BestandseinheitsDaten INNER JOIN SubBestandnehmerDaten ON (BestandseinheitsDaten.BeAktuellSubBnNr = SubBestandnehmerDaten.SubBnSubBnNr) " &
                " AND (BestandseinheitsDaten.BeBeNr = SubBestandnehmerDaten.SubBnBeNr) AND (BestandseinheitsDaten.BeObjNr = SubBestandnehmerDaten.SubBnObjNr)) " &
                " INNER JOIN SubBeWertsDaten ON (BestandseinheitsDaten.BeObjNr = SubBeWertsDaten.SubBeWsObjNr) AND (BestandseinheitsDaten.BeBeNr = SubBeWertsDaten.SubBeWsBeNr)) " &
                " INNER JOIN AllgPostenDaten ON SubBeWertsDaten.SubBeWsPoNr = AllgPostenDaten.PoNr " &
                " WHERE "
                ' Rows pass if their AuszugsDatum is on or after the day two days before
                ' Info.Monatsstatus, or is 0. chckHr then keeps either only VorschreibArtSymbol 3
                ' or everything except 3.
                Auswahl.ZusatzParameter = " AND (SubBnAuszugsDatum >= DateValue('" & Info.Monatsstatus.AddDays(-1).AddDays(-1) &
                "') OR SubBnAuszugsDatum=0) " &
                " AND SubBeWsVariante BETWEEN " & wsvon & " AND " &
                wsbis & IIf(chckHr.Checked = True, " AND SubBnVorschreibArtSymbol = 3 ", " AND SubBnVorschreibArtSymbol <> 3 ")

                ' PoArtKennz DESC puts the higher Posten kinds first within each tenant, ahead of
                ' the ordering by Posten number.
                Auswahl.OrderParamter = " ORDER BY BeObjNr, BeBeNr, SubBnSubBnNr, PoArtKennz DESC, SubBeWsPoNr"

            Else

                Auswahl.SelectKlausel = "SELECT  BeObjNr, BeBeNr, BeStrasse, BePlz, BeOrt, BnBnNr, BeWsPoNr, BeWsVariante, BeWsIndexArt, " &
               " BeWertsDaten.BeWsPrfMon, BeWsLtztIndex, BeWsLtztIndexDatum, BeWsTlProz, BeWsBlKz, BeWertsDaten.BeWsLimitBetr,  " &
               " BeKategorie, BeLetzteWS, BestandseinheitsDaten.BeWsPrfMon, BestandseinheitsDaten.BeWsLimitBetr, " &
                " BnMwstProzent, BnAuszugsDatum, BnBezugsDatum, BnKuerzungsproz, BnRwBlKz, BnVorschreibArtSymbol , PoArtKennz " &
               " FROM ((BestandseinheitsDaten INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
               " AND (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) AND (BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr)) " &
               " INNER JOIN BeWertsDaten ON (BestandseinheitsDaten.BeObjNr = BeWertsDaten.BeWsObjNr) AND (BestandseinheitsDaten.BeBeNr = BeWertsDaten.BeWsBeNr)) " &
               " INNER JOIN AllgPostenDaten ON BeWertsDaten.BeWsPoNr = AllgPostenDaten.PoNr " &
               " WHERE "
                Auswahl.ZusatzParameter = " AND (BnAuszugsDatum >= DateValue('" & Info.Monatsstatus.AddDays(-1).AddDays(-1) &
               "') OR BnAuszugsDatum=0) " &
               " AND BeWsVariante BETWEEN " & wsvon & " AND " &
               wsbis & IIf(chckHr.Checked = True, " AND BnVorschreibArtSymbol = 3 ", " AND BnVorschreibArtSymbol <> 3 ")

                Auswahl.OrderParamter = " ORDER BY BeObjNr, BeBeNr, BnBnNr, PoArtKennz DESC, BeWsPoNr"

            End If

            ' RichtwSelect must fill RichtwData before the check below. Only the first row's
            ' RichtwProzent is tested, and a value of 0 stops the run.
            KatSelect()
            RichtwSelect()
            If RichtwData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Keine Richtwerte gefunden.", ToolTipIcon.Error)
                Exit Sub
            End If
            With RichtwData.Rows(0)
                If .Item("RichtwProzent") = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Der Richtwert-Erhöhungsprozentsatz im Firmenstamm ist NULL. " & vbCrLf &
                    "Dieser Wert wird für die Richtwertverarbeitung benötigt." & vbCrLf & vbCrLf &
                    "Geben Sie zuerst diesen fehlenden Richtwert-Erhöhungsprozentsatz im Firmenstamm ein und wiederholen Sie dann diese Verarbeitung.", ToolTipIcon.Error)

                    Exit Sub
                End If
            End With

            ' Only when the status month is May are both December indexes required. For status
            ' year Y, the first lookup is December of Y-1 and the second is December of Y-2. If
            ' either lookup returns no IxData rows, the run stops.
            If DatePart("M", Info.Monatsstatus, WeekOfYear:=FirstWeekOfYear.Jan1) = 5 Then

                Dim iydatumakt As Date
                Dim iydatumvorj As Date

                iydatumakt = DateSerial(Year(Info.Monatsstatus) - 1, 12, 1)
                IxSelect(iydatumakt)
                If IxData.Rows.Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Der VPI 1986 aus Dezember des Vorjahres " & DatePart("yyyy", iydatumakt) & " fehlt im Indexdatenstamm." & vbCrLf &
                    "Dieser Index wird für die Richtwertverarbeitung benötigt." & vbCrLf & vbCrLf &
                    "Geben Sie zuerst diesen fehlenden Index in den Indexdatenstamm ein und wiederholen Sie dann diese Verarbeitung.", ToolTipIcon.Error)
                    Exit Sub
                End If

                iydatumvorj = DateSerial(Year(iydatumakt) - 1, 12, 1)
                IxSelect(iydatumvorj)
                If IxData.Rows.Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Der VPI 1986 aus Dezember des Vor-Vorjahres " & DatePart("yyyy", iydatumvorj) & " fehlt im Indexdatenstamm." & vbCrLf &
                            "Dieser Index wird für die Richtwertverarbeitung benötigt." & vbCrLf & vbCrLf &
                            "Geben Sie zuerst diesen fehlenden Index in den Indexdatenstamm ein und wiederholen Sie dann diese Verarbeitung.", ToolTipIcon.Error)
                    Exit Sub
                End If

            End If

            ' A failed check of the new index date leaves the sub with the focus on
            ' inpNeuIndexDatum, before any data is selected.
            If NeuIndexPrüfen() = False Then
                'Auf ungültiges Datum verweisen und zurückspringen
                inpNeuIndexDatum.Focus()
                Exit Sub
            End If

            WsBriefeSelect()

            ' BuildTabelle runs only when getTable returned a table, and it runs even when that
            ' table is empty. With zero rows the sub exits there, so the Sub pass and the clean-up
            ' loop are skipped.
            BeData = Auswahl.getTable
            If BeData Is Nothing Then Exit Sub
            BuildTabelle()
            If BeData.Rows.Count = 0 Then Exit Sub
            TabelleFüllen()

            ' In main mode a second query over the Sub tables follows. bSubBn is switched on so
            ' that WsBriefeSelect loads the Sub letter tables. TabelleFüllen is then called again
            ' without another BuildTabelle call. This query has no AllgPostenDaten join and no
            ' PoArtKennz column or ordering.
            If bSubBn = False Then
                bSubBn = True
                Auswahl.SelectKlausel = "SELECT  BeObjNr, BeBeNr, SubBnSubBnNr, SubBeWsPoNr, SubBeWsVariante, SubBeWsIndexArt, " &
                " SubBeWertsDaten.SubBeWsPrfMon, SubBeWsLtztIndex, SubBeWsLtztIndexDatum, SubBeWsTlProz, SubBeWsBlKz, SubBeWertsDaten.SubBeWsLimitBetr, SubBeWertsDaten.SubBeWsLetzteWS, " &
                " BeKategorie, BeLetzteWS, BestandseinheitsDaten.BeWsPrfMon, BestandseinheitsDaten.BeWsLimitBetr, " &
                " SubBnMwstProzent, SubBnAuszugsDatum, SubBnBezugsDatum, SubBnKuerzungsproz, SubBnRwBlKz, SubBnVorschreibArtSymbol " &
                " FROM (BestandseinheitsDaten INNER JOIN SubBestandnehmerDaten ON (BestandseinheitsDaten.BeAktuellSubBnNr = SubBestandnehmerDaten.SubBnSubBnNr) AND " &
                " (BestandseinheitsDaten.BeBeNr = SubBestandnehmerDaten.SubBnBeNr) AND (BestandseinheitsDaten.BeObjNr = SubBestandnehmerDaten.SubBnObjNr)) " &
                " INNER JOIN SubBeWertsDaten ON (BestandseinheitsDaten.BeBeNr = SubBeWertsDaten.SubBeWsBeNr) AND (BestandseinheitsDaten.BeObjNr = SubBeWertsDaten.SubBeWsObjNr) " &
                " WHERE "
                Auswahl.ZusatzParameter = " AND (SubBnAuszugsDatum >= DateValue('" & Info.Monatsstatus.AddDays(-1).AddDays(-1) &
                "') OR SubBnAuszugsDatum=0) " &
                " AND SubBeWsVariante BETWEEN " & wsvon & " AND " &
             wsbis & IIf(chckHr.Checked = True, " AND SubBnVorschreibArtSymbol = 3 ", " AND SubBnVorschreibArtSymbol <> 3 ")

                Auswahl.OrderParamter = " ORDER BY BeObjNr, BeBeNr, SubBnSubBnNr, SubBeWsPoNr"

                BeData = Auswahl.getTable()
                If Not IsNothing(BeData) Then
                    If BeData.Rows.Count > 0 Then
                        WsBriefeSelect()
                        TabelleFüllen()
                    End If
                End If
                ' Restores the main-mode flag once the Sub pass is done.
                bSubBn = False
            End If

            ' Removes a WertsichKz 4 row when it is the only Kz 4 row for its ObjNr/BeNr and its
            ' WertsichJN is "N" (UCase also accepts "n"). After a removal x is decremented, so the
            ' row that moved into slot x is checked next. If a unit has two Kz 4 rows, both are
            ' kept.
            Dim x, z As Integer
            z = ÜbergabeTabelle.Rows.Count
            x = 0
            Do Until x > z
                If ÜbergabeTabelle.Rows.Count = 0 Then Exit Do
                ' The row count shrinks as rows are removed, so the loop exits when x reaches the
                ' current count rather than the starting count z.
                If x = ÜbergabeTabelle.Rows.Count Then Exit Do
                If ÜbergabeTabelle.Rows(x).Item("WertsichKz") = 4 Then 'ab 10.2015
                    If ÜbergabeTabelle.Select("ObjNr = " & ÜbergabeTabelle.Rows(x).Item("ObjNr") & " AND BeNr = " &
                                     ÜbergabeTabelle.Rows(x).Item("BeNr") & " AND WertsichKz = 4").Length = 1 Then
                        If UCase(ÜbergabeTabelle.Rows(x).Item("WertsichJN")) = "N" Then
                            ÜbergabeTabelle.Rows.RemoveAt(x)
                            x = x - 1
                        End If
                    End If
                End If

                x = x + 1
            Loop

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in DruckVerarbeitung"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Chooses the Sub or main letter tables from bSubBn. It must run after the flag has been set
    ''' for the pass, which is why the Sub pass calls it again.
    ''' </summary>
    Private Sub WsBriefeSelect()

        If bSubBn Then
            Iv1Data = dbMandant.GetDatenAsDataTable("SELECT  *  FROM SubBeWertsBriefe1 ORDER BY SubIvObjNr, SubIvBeNr, SubIvSubBnNr, SubIvPoNr")
            Iv2Data = dbMandant.GetDatenAsDataTable("SELECT  *  FROM SubBeWertsBriefe2 ORDER BY SubIv2ObjNr, SubIv2BeNr, SubIv2SubBnNr, SubIv2PoNr")
        Else
            Iv1Data = dbMandant.GetDatenAsDataTable("SELECT  *  FROM BeWertsBriefe1 ORDER BY IvObjNr, IvBeNr, IvPoNr")
            Iv2Data = dbMandant.GetDatenAsDataTable("SELECT  *  FROM BeWertsBriefe2 ORDER BY Iv2ObjNr, Iv2BeNr, Iv2PoNr")
        End If

    End Sub
    ''' <summary>
    ''' Each DataTable can belong to only one DataSet. These tables must not already be in another
    ''' DataSet when this runs, otherwise Add throws and the catch reports the error.
    ''' </summary>
    Private Sub ErzeugeListLabelObject()

        Try
            Dim ds As DataSet = New DataSet
            With ds.Tables
                .Add(ÜbergabeTabelle)
                .Add(ÜbergabeTabelleRichtw)
                .Add(ÜbergabeTabelleNachverr)
                .Add(ÜbergabeTabelleAnalys)
                .Add(ÜbergabeTabelleObjekteAndererMonstat)
                .Add(ÜbergabeTabelleBeFehlerReport)
            End With
            ' A relation is added only when its child table has rows. By default adding it also
            ' creates a unique constraint on ÜbergabeTabelle.ObjBe and a foreign key on the child.
            ' The parent's ObjBe values must therefore be distinct, and every child ObjBe must
            ' exist in the parent.
            With ds.Relations
                If ÜbergabeTabelleAnalys.Rows.Count > 0 Then
                    .Add("Verbindung1", ÜbergabeTabelle.Columns("ObjBe"), ÜbergabeTabelleAnalys.Columns("ObjBe"))
                End If
                If ÜbergabeTabelleNachverr.Rows.Count > 0 Then
                    .Add("Verbindung2", ÜbergabeTabelle.Columns("ObjBe"), ÜbergabeTabelleNachverr.Columns("ObjBe"))
                End If
            End With
            Info.ListLabel.SetDataBinding(ds)
            ' These values reach the report as variables: the new index date text, whether real
            ' changes were chosen, the status month and the address-name option.
            Info.ListLabel.Variables.Add("NeuerIndex", inpNeuIndexDatum.Text)
            Info.ListLabel.Variables.Add("MitÄnderung", optEchteÄnd.Checked)
            Info.ListLabel.Variables.Add("HvMonatsstatus", Info.Monatsstatus)
            Info.ListLabel.Variables.Add("MitAdressNamen", chkMitAdressNamen.Checked)

            Application.DoEvents()
            ' The project file is always Wertsicherung.lst under the Templates folder of
            ' Info.HvDbPfadTemplate.
            Info.ListLabel.AutoProjectFile = (Info.HvDbPfadTemplate & "\Templates\Wertsicherung.lst")

            Application.DoEvents()
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in ErzeugeListLabelObject"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Turns off the file-selection and print-option dialogs, then opens hvwPrintDialog modally.
    ''' The progress bar steps once before the dialog and once after it. The success text is set as
    ''' soon as ShowDialog returns.
    ''' </summary>
    Private Sub StarteDruckVorschau()
        Try

            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()

            Info.ListLabel.AutoDestination = LlPrintMode.Normal

            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False

            progBar.PerformStep()

            Application.DoEvents()

            lblProgress.Text = "Starte Druckvorgang..."

            hvwPrinter = New hvwPrintDialog
            hvwPrinter.init(Info, Nothing, , , , , , )

            Me.hvwPrinter.ShowDialog()

            progBar.PerformStep()

            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in StarteDruckVorschau"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Combines the List type with FileAlsoNew in the project-type flags before opening the
    ''' designer. An ObjectDisposedException from Design is caught and ignored, while any other
    ''' exception reaches the caller, since this sub has no general handler.
    ''' </summary>
    Private Sub StarteListLabelDesigner()

        Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
        Application.DoEvents()

        Try
            Info.ListLabel.Design()
        Catch ex As ObjectDisposedException

        End Try

    End Sub


End Class
