' Builds the tables for a per-object and per-He sheet and feeds them from the database. On load
' the form sets the path of each connection field, reads setting 140 and shows the label next to
' the date range. BuildTabelle creates six in-memory DataTables, adding AdrNr columns only when
' Auswahl.AuswahlArt is 5, and then hands off to the matching fill method. TabelleFüllen walks
' ObjData and, for each object, rebuilds the BeiblVerarb work rows and the ObjSummen totals. It
' then calls HeVerarb for each He with False, builds the object part, and makes a second He pass
' with True, which exports a PDF and logs mail dispatch. ObjSummen, WrkData, ObDataHerst and
' LtztBeiblJahr are fields that one step fills and a later step reads, so the order of calls
' inside the object loop matters.
#Region "Imports"
Imports quariRa
Imports quariRa.funktionen
Imports quariRa.clsErrorHandling
Imports quariRa.clsMailversandTabelle
Imports hvwDBCon
Imports hvwDBCon.clsDBCon
Imports hvwDBCon.hvwDBConNET
Imports InputFeld.clsInputFeld
Imports hvwZwInfo.clsZwInfo
Imports combit.ListLabel24
Imports System.ComponentModel
Imports System.IO
#End Region

Partial Public Class frmBeiblatt
    Inherits quariRa.hvwStandardForm

#Region "Datendeklarationen"
    ''' <summary>
    ''' Holds the AllgEinstellungen row with number 140; EinstCon is used both to read it and to
    ''' write a default row back.
    ''' </summary>
    Dim EinstData As DataTable
    Dim EinstCon As hvwDBConNET

    ''' <summary>
    ''' TabelleFüllen reads KkData right after ObjBeiblPosSelect and skips the object when it has no
    ''' rows.
    ''' </summary>
    Dim KkData As DataTable
    Dim KkCon As hvwDBConNET
    Dim HeData As DataTable
    Dim HeCon As hvwDBConNET
    Dim WrkCon As hvwDBConNET
    ''' <summary>
    ''' Work rows of table BeiblVerarb; they are cleared and re-queried for every object, so they
    ''' only ever hold the current object's rows.
    ''' </summary>
    Dim WrkData As DataTable
    Dim ObConGross As hvwDBConNET

    ''' <summary>
    ''' Rows of ObjBeiblJahresSummen; ObjSelectHerstaufw and NeueObjHerstAufwUpdaten both replace
    ''' this table, so its content depends on which of them ran last.
    ''' </summary>
    Dim ObDataHerst As DataTable
    Dim ObConHerst As hvwDBConNET
    Dim ObConInstandh As hvwDBConNET
    Dim ObConInstands As hvwDBConNET
    Dim HeBeiblCon As hvwDBConNET
    Dim HeBeiblConRückl As hvwDBConNET
    Dim HeBeiblConInsts As hvwDBConNET
    Dim HbCon As hvwDBConNET
    Dim BuCon As hvwDBConNET
    Dim HeBeiblTeilerCon As hvwDBConNET
    Dim HeTeilerCon As hvwDBConNET
    ''' <summary>
    ''' Set from ObjLtztBeiblJahr for each object before the four Check calls run.
    ''' </summary>
    Dim LtztBeiblJahr As Integer
    ''' <summary>
    ''' May be Nothing; dispatch is only logged when it is set.
    ''' </summary>
    Dim MailversandTable As clsMailversandTabelle
    ''' <summary>
    ''' When True, the second He pass still exports but skips page counting and mail logging.
    ''' </summary>
    Dim bKeinMailVersand As Boolean
    ''' <summary>
    ''' Read after each ExportObjektToPDF call and joined with the folder from SetDokuPfad to locate
    ''' the PDF on disk.
    ''' </summary>
    Dim PDFDateiName As String


#Region "Formulare"
    ''' <summary>
    ''' Output tables, recreated by every BuildTabelle call, so earlier runs do not leak rows into a
    ''' new one.
    ''' </summary>
    Dim ÜbergabeTabelle As DataTable
    Dim ÜbergabeTabelleObj As DataTable
    Dim ÜbergabeTabelleObjAntrag As DataTable
    Dim ÜbergabeTabelleHe As DataTable
    Dim ÜbergabeTabelleHeBasis As DataTable
    Dim ÜbergabeTabelleHeRücklage As DataTable

#End Region
    ''' <summary>
    ''' The objects to process; its row count also sets the progress bar maximum.
    ''' </summary>
    Dim ObjData As DataTable
    ''' <summary>
    ''' Running totals for one object; TabelleFüllen replaces it with a fresh instance per object so
    ''' sums never carry over.
    ''' </summary>
    Dim ObjSummen As ObjSummObjekt
    ''' <summary>
    ''' Written into every AdrNr column when AuswahlArt is 5.
    ''' </summary>
    Dim DruckAdrNr As Integer
#End Region

#Region "Designer Variables"
    Friend WithEvents Auswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents optKontrolliste As System.Windows.Forms.RadioButton
    Friend WithEvents optBeiblatt As System.Windows.Forms.RadioButton
    Friend WithEvents lblAfaAnzeige As System.Windows.Forms.Label
    Friend WithEvents inpAbrBisDatum As InputFeld.InputField
    Friend WithEvents inpAbrVonDatum As InputFeld.InputField
    Friend WithEvents chkPosNrnMitdrucken As System.Windows.Forms.CheckBox
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Designer As System.Windows.Forms.Button

#End Region

    ''' <summary>
    ''' The connection paths are set before EinstellungenLaden because that call queries through
    ''' EinstCon right away. Any exception is handed to err with the method's name, so load
    ''' continues no further but the form stays open.
    ''' </summary>
    Private Sub frmBeiblatt_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        err.DllName = "obtaVia"
        Try
            MenuBar.Visible = False
            ToolBar.Visible = False
            EinstCon.pfad = Info.HvDbPfadMand
            KkCon.pfad = Info.HvDbPfadMand
            ObConGross.pfad = Info.HvDbPfadMand
            ObConHerst.pfad = Info.HvDbPfadMand
            ObConInstandh.pfad = Info.HvDbPfadMand
            ObConInstands.pfad = Info.HvDbPfadMand
            HeCon.pfad = Info.HvDbPfadMand
            HeBeiblCon.pfad = Info.HvDbPfadMand
            HeBeiblConRückl.pfad = Info.HvDbPfadMand
            HeBeiblConInsts.pfad = Info.HvDbPfadMand
            HbCon.pfad = Info.HvDbPfadMand
            BuCon.pfad = Info.HvDbPfadMand
            HeBeiblTeilerCon.pfad = Info.HvDbPfadMand
            HeTeilerCon.pfad = Info.HvDbPfadMand
            EinstellungenLaden()
            Auswahl.init(Info)
            Auswahl.AuswahlNachAdrNr = True
            Auswahl.heAdressen = True
            AfaAnsatzAusweisen()
            ' The Designer button stays visible only for user number 0.
            If Info.UserNr <> 0 Then
                Designer.Visible = False
            End If
            optBeiblatt.Checked = True
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Makes sure setting 140 exists, creating it with value 0 and saving it if missing, then
    ''' mirrors it into the checkbox.
    ''' </summary>
    Private Sub EinstellungenLaden()
        Try
            EinstData = EinstCon.abfrageAusführen("SELECT * FROM AllgEinstellungen " &
                                                       "WHERE AllgEinstNr = 140")
            ' Rows.Find below needs a primary key on AllgEinstNr, which a plain query result does
            ' not carry.
            Dim keys(1) As DataColumn
            keys(0) = EinstData.Columns("AllgEinstNr")
            EinstData.PrimaryKey = keys

            Dim EinstRow As DataRow
            EinstRow = EinstData.Rows.Find(140)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow
                EinstRow!AllgEinstNr = 140
                EinstRow!AllgEinstWert = 0
                EinstRow!AllgEinstText = "Beiblatt, Pos.Nummern im ObjTeil mitdrucken (0=nein,1=ja)"
                EinstData.Rows.Add(EinstRow)
                ' The pending edit is ended before update so the new row is included in what
                ' EinstCon writes back.
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            ' Any non-zero value checks the box, so values of 1 or 5 both mean yes.
            chkPosNrnMitdrucken.Checked = IIf(EinstRow!AllgEinstWert = 0, False, True)
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in EinstellungLaden"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shows whether the selected range counts as a full or half year. It counts months inclusively
    ''' within one year: from month 3 to month 12 gives 12-3+1 = 10, more than 6, so the full text
    ''' appears. From month 7 to month 12 gives exactly 6 and the half text appears. An invalid
    ''' date, or a range across two years, clears the label.
    ''' </summary>
    Private Sub AfaAnsatzAusweisen()
        Try
            If IsDate(inpAbrVonDatum.Text) And IsDate(inpAbrBisDatum.Text) Then
                Dim AbrVonDat As Date
                Dim AbrBisDat As Date
                AbrVonDat = inpAbrVonDatum.Text
                AbrBisDat = inpAbrBisDatum.Text
                ' The end date is moved to its month's last day; this leaves the month, and so
                ' MonDiff, unchanged.
                AbrBisDat = dhLastDayinMonth(AbrBisDat)
                If Year(AbrVonDat) = Year(AbrBisDat) Then
                    Dim MonDiff As Integer
                    MonDiff = Month(AbrBisDat) - Month(AbrVonDat) + 1
                    If MonDiff > 6 Then
                        lblAfaAnzeige.Text = "= ganzer Afa-Ansatz"
                    Else : lblAfaAnzeige.Text = "= halber Afa-Ansatz"
                    End If
                Else : lblAfaAnzeige.Text = Nothing
                End If
            Else : lblAfaAnzeige.Text = Nothing
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in AfaAnsatzAusweisen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Recomputes the label whenever the start date field loses focus.
    ''' </summary>
    Private Sub inpAbrVonDatum_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        AfaAnsatzAusweisen()
    End Sub
    ''' <summary>
    ''' All columns are added by name only, so they are String columns and every value stored later
    ''' is kept as text.
    ''' </summary>
    Private Sub BuildTabelle()                              ' Anlegen der Übergabetabelle
        Try
            ÜbergabeTabelle = New DataTable("BasisDaten")
            ÜbergabeTabelleObj = New DataTable("ObjDaten")
            ÜbergabeTabelleObjAntrag = New DataTable("ObjAntragZeilen")
            ÜbergabeTabelleHe = New DataTable("HeDaten")
            ÜbergabeTabelleHeBasis = New DataTable("HeBasisDaten")
            ÜbergabeTabelleHeRücklage = New DataTable("HeRücklagenAufstellung")

            ÜbergabeTabelle.Columns.Add("ObjNr")
            ÜbergabeTabelle.Columns.Add("Adresse")
            ÜbergabeTabelle.Columns.Add("AbrVon")
            ÜbergabeTabelle.Columns.Add("AbrBis")
            ' Each AdrNr column exists only in mode 5; the fill methods write AdrNr under the same
            ' condition, and writing it otherwise would fail on the missing column.
            If Auswahl.AuswahlArt = 5 Then ÜbergabeTabelle.Columns.Add("AdrNr")

            ÜbergabeTabelleObj.Columns.Add("ObjNr")
            ÜbergabeTabelleObj.Columns.Add("Konto")                 ' O
            ÜbergabeTabelleObj.Columns.Add("KontoBez")              ' O
            ÜbergabeTabelleObj.Columns.Add("Datum")                 ' O
            ÜbergabeTabelleObj.Columns.Add("Beleg")                 ' O
            ÜbergabeTabelleObj.Columns.Add("Text")                  ' O
            ÜbergabeTabelleObj.Columns.Add("Einzelbetrag")          ' O
            ÜbergabeTabelleObj.Columns.Add("EinAusKz")              ' O
            ÜbergabeTabelleObj.Columns.Add("EinAusKzText")          ' O
            ÜbergabeTabelleObj.Columns.Add("EinAusPos")             ' O
            If Auswahl.AuswahlArt = 5 Then ÜbergabeTabelleObj.Columns.Add("AdrNr")

            ÜbergabeTabelleObjAntrag.Columns.Add("ObjNr")
            ÜbergabeTabelleObjAntrag.Columns.Add("Text")
            If Auswahl.AuswahlArt = 5 Then ÜbergabeTabelleObjAntrag.Columns.Add("AdrNr")

            ÜbergabeTabelleHeBasis.Columns.Add("ObjNr")
            ÜbergabeTabelleHeBasis.Columns.Add("ObjHeNr")
            ÜbergabeTabelleHeBasis.Columns.Add("Name")
            ÜbergabeTabelleHeBasis.Columns.Add("Adresse")
            ÜbergabeTabelleHeBasis.Columns.Add("Plz")
            ÜbergabeTabelleHeBasis.Columns.Add("Ort")
            ÜbergabeTabelleHeBasis.Columns.Add("FaNummer")
            ÜbergabeTabelleHeBasis.Columns.Add("SteuerNr")
            ÜbergabeTabelleHeBasis.Columns.Add("Referat")
            ÜbergabeTabelleHeBasis.Columns.Add("Anteile")
            ÜbergabeTabelleHeBasis.Columns.Add("AnteileGesamt")
            If Auswahl.AuswahlArt = 5 Then ÜbergabeTabelleHeBasis.Columns.Add("AdrNr")

            ÜbergabeTabelleHe.Columns.Add("ObjHeNr")                ' O
            ÜbergabeTabelleHe.Columns.Add("ZeileKZ")                ' O
            ÜbergabeTabelleHe.Columns.Add("Bezeichnung")
            ÜbergabeTabelleHe.Columns.Add("ObjSumme")               ' O
            ÜbergabeTabelleHe.Columns.Add("Anteile")
            ÜbergabeTabelleHe.Columns.Add("AnteilBetrag")
            If Auswahl.AuswahlArt = 5 Then ÜbergabeTabelleHe.Columns.Add("AdrNr")

            ÜbergabeTabelleHeRücklage.Columns.Add("ObjHeNr")                ' O
            ÜbergabeTabelleHeRücklage.Columns.Add("HeHatNeueRücklage")
            ÜbergabeTabelleHeRücklage.Columns.Add("JahrText")
            ÜbergabeTabelleHeRücklage.Columns.Add("Betrag")               ' O
            If Auswahl.AuswahlArt = 5 Then ÜbergabeTabelleHeRücklage.Columns.Add("AdrNr")

            ' Mode 5 fills per address, every other mode per object.
            If Auswahl.AuswahlArt = 5 Then TabelleFüllenNachAdrNr() Else TabelleFüllen()
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drives the whole run: one pass per object row, with progress shown and the UI kept
    ''' responsive through DoEvents.
    ''' </summary>
    Private Sub TabelleFüllen()
        ' Tracks whether the print dialog was set up, so the Finally block only disposes it after
        ' a successful InitializePrintDialog.
        Dim druckDialogAktiv As Boolean = False
        Try
            progBar.Maximum = ObjData.Rows.Count
            progBar.Value = 0

            ' The print dialog is set up once for the whole run and disposed when the run ends.
            Dim doExportPDF = SaveToDokuVerw(Info)
            InitializePrintDialog(doExportPDF)
            druckDialogAktiv = True

            ' CDate throws on an invalid end date; the outer Catch then ends the whole run rather
            ' than a single object.
            Dim abrBisYear As Integer = CDate(inpAbrBisDatum.Text).Year
            For Each ObjRow As DataRow In ObjData.Rows
                ' Zero-pads the object number to five digits, e.g. 42 becomes "00042", as the
                ' later selects expect it.
                Dim strObjNr As String = Format(ObjRow!ObjNummer, "00000")
                lblProgress.Text = "Verarbeite Objekte..." + strObjNr
                Application.DoEvents()
                progBar.PerformStep()
                Application.DoEvents()

                ' Anmerkung: Jeder Fall hier geht die einzelnen KKs des Objekts durch und
                ' wertet sie aus (Antrag, unberechtigte Kosten, Rechtsschutz, Rücklage)
                ObjBeiblPosSelect(strObjNr)
                If KkData.Rows.Count = 0 Then
                    Continue For ' Nächstes Objekt
                End If
                ' Rows coming straight from a query are Unchanged, so Delete only marks them as
                ' deleted and the enumeration stays valid; update then sends the deletes, and the
                ' re-query gives an empty, clean table.
                For Each workRow As DataRow In WrkData.Rows
                    workRow.Delete()
                Next
                Me.BindingContext(WrkData).EndCurrentEdit()
                WrkCon.update()
                WrkData = WrkCon.abfrageAusführen("SELECT * FROM BeiblVerarb")

                ObjSummen = New ObjSummObjekt
                For Each KkRow As DataRow In KkData.Rows
                    ' Writes a work row for each position and adds to ObjSummen, which the split
                    ' below relies on.
                    ObjWorkSatzSchreiben(KkRow, False)
                Next

                ' gucken, ob Rücklage zu Verrechnung/Verrechnungsfrei aufgeteilt wird
                Me.BindingContext(WrkData).EndCurrentEdit()
                WrkCon.update()
                ' Splits the 25/75 income with rounding only on the 25 part, so the two parts
                ' always add back up: 10.01 gives 2.50 and 7.51.
                If ObjSummen.ObjEinnVerrpfl_25_75 <> 0 Then
                    ObjSummen.ObjEinnVerrpfl_25 = Format(ObjSummen.ObjEinnVerrpfl_25_75 * 0.25, "0.00")
                    ObjSummen.ObjEinnVerrpfl_75 = ObjSummen.ObjEinnVerrpfl_25_75 - ObjSummen.ObjEinnVerrpfl_25
                End If
                ' Income totals are rebuilt with the split parts added to the plain income sums.
                ObjSummen.ObjEinnVerrpflRückl = ObjSummen.ObjEinnVerrpfl + ObjSummen.ObjEinnVerrpfl_25
                ObjSummen.ObjEinnVerrfreiRückl = ObjSummen.ObjEinnVerrfrei + ObjSummen.ObjEinnVerrpfl_75
                ObjSummen.ObjEinnahmen = ObjSummen.ObjEinnVerrpflRückl + ObjSummen.ObjEinnVerrfreiRückl

                With ObjRow
                    ' Only when both values are positive; e.g. 200000 at 2 percent gives -4000.00,
                    ' stored negative as a cost.
                    If !ObjEinhWertAlt > 0 And !ObjAfaProz > 0 Then
                        ObjSummen.ObjAfa = Format(-!ObjEinhWertAlt * !ObjAfaProz / 100, "0.00")
                    End If
                    LtztBeiblJahr = !ObjLtztBeiblJahr
                End With

                CheckNeueGrossrep(abrBisYear, ObjRow)
                CheckNeueInstandh(abrBisYear, ObjRow)
                CheckNeueInstands(abrBisYear, ObjRow)
                CheckNeuerHerstaufw(abrBisYear, ObjRow)

                ' Herstellaufwand bereitstellen ( Anm. Afa-Jahre in der Datenank vorgeben)
                Dim ObjAfaJahreHerst_Alt = abrBisYear - 66 + 1
                Dim ObjAfaJahreHerst_Neu = abrBisYear - 66 + 1
                Dim ObjAfaJahreHerst_Old = abrBisYear

                ' Looks at the last ObjBeiblJahresSummen row; if it belongs to the end year, a
                ' missing AfA year count is saved as 15 before it is copied into ObjSummen.
                ObjSelectHerstaufw(ObjRow)
                If (ObDataHerst.Rows.Count) > 0 Then
                    With ObDataHerst.Rows(ObDataHerst.Rows.Count - 1)
                        If !BeiblJahr = abrBisYear Then
                            If IsDBNull(!BeiblAfaJahre) Then
                                !BeiblAfaJahre = 15
                                Me.BindingContext(ObDataHerst).EndCurrentEdit()
                                ObConHerst.update()
                            End If
                            ObjSummen.ObjHerstellAfaJahre_15 = !BeiblAfaJahre
                        End If
                    End With
                End If

                ObjSummen.ObjSummeHeAnteile = ObjektHeAnteileSummeBilden(strObjNr)

                ' Objects without He rows produce no output at all, not even the object part.
                ObjektHeSelect(strObjNr)
                If HeData.Rows.Count = 0 Then
                    Continue For
                End If

                ' The first pass with False runs before ObjBeiblTeil_Echtverarb, which reads
                ' ObjSummen, so it must stay ahead of that call.
                For Each HeRow As DataRow In HeData.Rows
                    lblProgress.Text = "Verarbeite Objekte..." + strObjNr + " " + Format(HeRow!HeHeNr, "0000")
                    Application.DoEvents()
                    HeVerarb(HeRow, ObjRow, False)
                Next

                ObjBeiblTeil_Echtverarb(ObjRow)
                ' Counts the He rows logged for this object and restarts at 0 for each object.
                Dim mailColumnIndex = 0

                For Each HeRow As DataRow In HeData.Rows
                    HeVerarb(HeRow, ObjRow, True) ' Hausgeld-Bereich für Beiblatt verarbeiten
                    Application.DoEvents()
                    ExportObjektToPDF(strObjNr, HeRow!HeHeNr, doExportPDF)

                    If bKeinMailVersand Then Continue For
                    ' Falls back to one page when the exported file cannot be found.
                    Dim pagesCount = 1
                    Dim DokuPfad As String = hvwPrinter.SetDokuPfad(PDFDateiName, False, True)
                    Dim pdfFullName As String = DokuPfad + PDFDateiName

                    If System.IO.File.Exists(pdfFullName) Then
                        pagesCount = hvwPrinter.CountPdfPages(pdfFullName)
                    End If

                    Dim heObj As New clsMailversandTabelle.HeObjekt()
                    With heObj
                        .ObjNr = HeRow!HeObjNr
                        .HeNr = HeRow!HeHeNr
                        .AdrNr = HeRow!AdrNr
                        .Name = getAdressName(.AdrNr, Info, True, False, False)
                        .MailVersand = True
                    End With

                    If Not MailversandTable Is Nothing Then
                        MailversandTable.ProtokolliereDruckHe(heObj, PDFDateiName, mailColumnIndex, pagesCount)
                    End If
                    mailColumnIndex += 1 ' Addiere Mailversand-Druckanzahl je HE
                Next
            Next

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in TabelleFüllen"
            err.VbStandardFehler(ex)
        Finally
            ' Runs on success and on error alike, so the print dialog is released once per run.
            If druckDialogAktiv Then hvwPrinter.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Adds one BasisDaten row per object, then either two summary rows (check list) or the full
    ''' account listing plus request lines.
    ''' </summary>
    Private Sub ObjBeiblTeil_Echtverarb(ByVal ObjRow As DataRow)
        Try
            Dim BeiblPos As String = ""
            Dim EinAusKzText As String = ""

            ' Anmerkung: Jeder Fall hier geht die einzelnen KKs des Objekts durch und
            ' wertet sie aus (Antrag, unberechtigte Kosten, Rechtsschutz, Rücklage)

            Dim WorkRow As DataRow
            WorkRow = ÜbergabeTabelle.NewRow
            With WorkRow
                !ObjNr = ObjRow!ObjNummer
                !Adresse = ObjRow!ObjAnschrift & ", " & ObjRow!ObjPLZ & " " & ObjRow!ObjOrt
                !AbrVon = CDate(inpAbrVonDatum.Text)
                !AbrBis = dhLastDayinMonth(CDate(inpAbrBisDatum.Text))
            End With
            If Auswahl.AuswahlArt = 5 Then
                WorkRow!AdrNr = DruckAdrNr
            End If
            ÜbergabeTabelle.Rows.Add(WorkRow)

            ' The check list only lists total income as EinAusKz 1 and total expenses as EinAusKz
            ' 2, with blank account fields.
            If optKontrolliste.Checked Then

                'kurzes Protokoll:
                WorkRow = ÜbergabeTabelleObj.NewRow
                WorkRow!ObjNr = ObjRow!ObjNummer
                WorkRow!EinAusKzText = EinAusKzText     '0
                WorkRow!EinAusKz = 1
                WorkRow!Text = "Objekt-Einnahmen"
                WorkRow!Einzelbetrag = ObjSummen.ObjEinnahmen
                WorkRow!Konto = ""
                WorkRow!KontoBez = ""
                WorkRow!EinAusPos = ""
                If Auswahl.AuswahlArt = 5 Then
                    WorkRow!AdrNr = DruckAdrNr
                End If
                ÜbergabeTabelleObj.Rows.Add(WorkRow)

                WorkRow = ÜbergabeTabelleObj.NewRow
                WorkRow!ObjNr = ObjRow!ObjNummer
                WorkRow!EinAusKzText = EinAusKzText     '0
                WorkRow!EinAusKz = 2
                WorkRow!Text = "Objekt-Ausgaben"
                WorkRow!Einzelbetrag = ObjSummen.ObjAusgaben
                WorkRow!Konto = ""
                WorkRow!KontoBez = ""
                WorkRow!EinAusPos = ""
                If Auswahl.AuswahlArt = 5 Then
                    WorkRow!AdrNr = DruckAdrNr
                End If
                ÜbergabeTabelleObj.Rows.Add(WorkRow)

            Else
                'altes Protokoll:
                For Each KkRow As DataRow In WrkData.Rows
                    ' Picks the heading for each work row: position 2 shows the 25/75 heading when
                    ' the object has new reserves, and the single income heading otherwise.
                    ' Positions 4 to 9 are expenses, and position 10 is repair. Any other value
                    ' keeps the text of the previous row.
                    Select Case KkRow!JKontoBeiblPos
                        Case Is < 4
                            If ObjSummen.imObjNeueRücklagen Then
                                Select Case KkRow!JKontoBeiblPos
                                    Case 1
                                        EinAusKzText = "Einnahmen verrechnungspflichtig:"
                                    Case 2
                                        EinAusKzText = "Einnahmen verrechnungspflichtig 25/75%:"
                                    Case 3
                                        EinAusKzText = "Einnahmen verrechnungsfrei:"
                                End Select
                            Else
                                EinAusKzText = "EINNAHMEN:"
                            End If
                        Case 4 To 9
                            EinAusKzText = "AUSGABEN:"
                        Case 10
                            EinAusKzText = "INSTANDSETZUNG:"
                        Case Else

                    End Select
                    BeiblPos = KkRow!JKontoBeiblPos
                    KontoVerarb(KkRow, ObjRow, EinAusKzText)
                Next
                'Anträge:
                'Hierfür ist die .Vm Logik massgeblich
                If ObjSummen.ObjGrossrepAktivSch And ObjSummen.ObjAufwGrossrep <> 0 Then
                    ' A request line is added only when the switch is on and the amount is
                    ' non-zero; the 10-year split is written as "1/10".
                    ObjAntragZeilen(ObjRow, "*)", "die Großreparatur", ObjSummen.ObjAufwGrossrep, "die obige Großreparatur", 10, "1/10")
                End If
                ' The update calls run whether or not a request line was added.
                NeueObjGrossrepUpdaten(ObjRow)
                If ObjSummen.ObjInstandhAktivSch And ObjSummen.ObjAufwInstandh <> 0 Then
                    ObjAntragZeilen(ObjRow, "**)", "die Instandhaltung", ObjSummen.ObjAufwInstandh, "die obige Instandhaltung", 10, "1/10")
                End If
                NeueObjInstandhUpdaten(ObjRow)
                NeueObjInstandsUpdaten(ObjRow)

                'Pru bei Herstellaufwand
                If ObjSummen.ObjHerstAufwAktivSch And ObjSummen.ObjAufwHerstaufw <> 0 Then
                    Dim ObjAfaJahre As Integer
                    ObjAfaJahre = ObjSummen.ObjHerstellAfaJahre_15
                    ' A stored count of 0 or less falls back to 15; a stored 20 gives the text
                    ' "1/20".
                    If ObjAfaJahre <= 0 Then ObjAfaJahre = 15
                    ObjAntragZeilen(ObjRow, "***)", "den Herstellaufwand", ObjSummen.ObjAufwHerstaufw, "den obigen Herstellaufwand", ObjAfaJahre, "1/" & ObjAfaJahre)
                End If
                NeueObjHerstAufwUpdaten(ObjRow)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ObjBeiblTeil_Echtverarb"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the amount for this object and the end year as type 4 in ObjBeiblJahresSummen. It
    ''' inserts a row only when none exists and the object is flagged as new with a non-zero amount.
    ''' Otherwise it updates the first existing row. The amount is stored negated, so 12000 becomes
    ''' -12000, and a missing AfA year count becomes 15.
    ''' </summary>
    Private Sub NeueObjHerstAufwUpdaten(ByVal ObjRow As DataRow)    ' Herstaufwand bereitstellen ( Anm. Afa-Jahre in der Datenank vorgeben)
        Try
            Dim AbrBisJahr As Integer = CDate(inpAbrBisDatum.Text).Year
            ObDataHerst = ObConHerst.abfrageAusführen("SELECT * from ObjBeiblJahresSummen " &
                                       "WHERE BeiblObjNr = " & ObjRow("ObjNummer") &
                                       " AND BeiblAufwArt = " & 4 &
                                       " AND BeiblJahr = " & AbrBisJahr)
            If ObDataHerst.Rows.Count = 0 Then
                If ObjRow!ObjHerstaufwNeu = 1 And ObjSummen.ObjAufwHerstaufw <> 0 Then
                    Dim insRow As DataRow
                    insRow = ObDataHerst.NewRow
                    With insRow
                        !BeiblObjNr = ObjRow!ObjNummer
                        !BeiblAufwArt = 4
                        !BeiblBetrag = -ObjSummen.ObjAufwHerstaufw
                        !BeiblJahr = AbrBisJahr
                        !BeiblAfaJahre = 15
                    End With
                    ObDataHerst.Rows.Add(insRow)
                End If
            Else
                With ObDataHerst.Rows(0)
                    If IsDBNull(!BeiblAfaJahre) Then
                        !BeiblAfaJahre = 15
                    End If
                    ' The stored amount is overwritten only when the switch is on and the amount
                    ' is non-zero, so an existing value survives a run with no new amount.
                    If ObjSummen.ObjHerstAufwAktivSch And ObjSummen.ObjAufwHerstaufw <> 0 Then
                        !BeiblBetrag = -ObjSummen.ObjAufwHerstaufw
                    End If
                End With
            End If
            ' Commits and saves in every branch, including when nothing changed.
            Me.BindingContext(ObDataHerst).EndCurrentEdit()
            ObConHerst.update()

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in NeueObjHersAufwUpdaten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
