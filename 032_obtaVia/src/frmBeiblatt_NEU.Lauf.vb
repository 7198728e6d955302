Imports JetOleDb
Imports quariRa

' Der Ablauf des Beiblattdrucks: Formular laden, Verarbeitung starten, die Objekte und Hauseigentümer
' durchgehen und ihre Zeilen in die Übergabetabellen schreiben.
Partial Public Class frmBeiblatt_NEU
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Runs once when the form opens. It points the connections at the client's database first,
    ''' then loads setting 140 and sets up the selection control, because EinstellungenLaden already
    ''' queries through EinstCon. Any exception is reported through err.VbStandardFehler under the
    ''' form-load name, so the form still opens.
    ''' </summary>
    Private Sub frmBeiblatt_NEU_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        err.DllName = "obtaVia"
        Try
            MenuBar.Visible = False
            ToolBar.Visible = False
            ' Every connection in this list shares the client database path. WrkCon is not in the
            ' list because WorktabelleÖffnen gives it the path of its own work database.
            For Each con In {EinstCon, KkCon, HeCon, ObConGross, ObConHerst, ObConInstandh, ObConInstands, HeBeiblCon, HeBeiblConRückl,
                             HeBeiblConInsts, HbCon, BuCon, HeBeiblTeilerCon, HeTeilerCon}
                con.pfad = Info.HvDbPfadMand
            Next
            ' This must come after the loop, since the settings query needs EinstCon.pfad to be
            ' set.
            EinstellungenLaden()
            ' The selection control gets Info first and is then switched to selecting by address
            ' number, with owner addresses.
            Auswahl.init(Info)
            Auswahl.AuswahlNachAdrNr = True
            Auswahl.heAdressen = True
            ' Shows the AfA label for whatever the date fields hold when the form loads; empty or
            ' invalid dates leave the label blank.
            AfaAnsatzAusweisen()
            ' Only user number 0 keeps the designer button.
            If Info.UserNr <> 0 Then Designer.Visible = False
            ' Selects the normal sheet, so SetListLabelPfad picks HeBeiblatt.lst unless the user
            ' switches to the control list.
            optBeiblatt.Checked = True
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads general setting 140, creating it on first use, and mirrors its value in the checkbox
    ''' that controls whether position numbers are printed in the object part.
    ''' </summary>
    Private Sub EinstellungenLaden()
        Try
            EinstData = EinstCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 140")
            ' DataRowCollection.Find needs a primary key on the table; without this line the
            ' lookup below would throw.
            EinstData.PrimaryKey = {EinstData.Columns("AllgEinstNr")}
            Dim EinstRow As DataRow = EinstData.Rows.Find(140)
            ' If setting 140 is missing, it is created with value 0, so the checkbox starts unchecked.
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow
                EinstRow!AllgEinstNr = 140
                EinstRow!AllgEinstWert = 0
                EinstRow!AllgEinstText = "Beiblatt, Pos.Nummern im ObjTeil mitdrucken (0=nein,1=ja)"
                EinstData.Rows.Add(EinstRow)
                ' Commits any pending edit on the bound table so that EinstCon.update writes the
                ' newly added row.
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            ' Any nonzero stored value, not only 1, checks the box.
            chkPosNrnMitdrucken.Checked = EinstRow!AllgEinstWert <> 0
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in EinstellungLaden"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' Shows whether the period gives the full or the half AfA: more than six months is the full one.
    Private Sub AfaAnsatzAusweisen()
        Try
            ' The label is cleared first, so it stays empty when a date is invalid or when the
            ' period spans two years.
            lblAfaAnzeige.Text = Nothing
            If IsDate(inpAbrVonDatum.Text) And IsDate(inpAbrBisDatum.Text) Then
                Dim AbrVonDat As Date = CDate(inpAbrVonDatum.Text)
                ' The end date is moved to the last day of its month, matching how the queries
                ' treat the end of the period.
                Dim AbrBisDat As Date = funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text))
                If Year(AbrVonDat) = Year(AbrBisDat) Then
                    ' The month count is inclusive. Months 1 to 6 give 6, so half; months 1 to 7
                    ' give 7, so full. HeVerarb halves the AfA with the same GesamtAbrMonat rule.
                    lblAfaAnzeige.Text = If(Month(AbrBisDat) - Month(AbrVonDat) + 1 > 6, "= ganzer Afa-Ansatz", "= halber Afa-Ansatz")
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in AfaAnsatzAusweisen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both date fields share this handler, so the AfA label follows every change when the field
    ''' loses focus.
    ''' </summary>
    Private Sub inpAbrVonDatum_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpAbrVonDatum.Leave, inpAbrBisDatum.Leave
        AfaAnsatzAusweisen()
    End Sub

    ''' <summary>
    ''' The flag blocks a second start while a run is in progress; DoEvents inside the loops would
    ''' otherwise let a new click start another pass.
    ''' </summary>
    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
        If inDruckVerarbeitung Then Exit Sub
        inDruckVerarbeitung = True
        ' DruckeInVorschau clears the flag when it is done.
        If IstDruckErfolgreich() Then DruckeInVorschau() Else inDruckVerarbeitung = False
    End Sub

    Private Function SetListLabelPfad() As String
        ' With the control list option the template is "HeBeiblatt Kontroll.lst", otherwise
        ' "HeBeiblatt.lst", both under the Templates folder of the template path.
        Return Info.HvDbPfadTemplate & "\Templates\" & If(optKontrolliste.Checked, "HeBeiblatt Kontroll.lst", "HeBeiblatt.lst")
    End Function

    ' A query on the client database with its values as parameters (?), in their order.
    Private Function Abfrage(sql As String, ParamArray werte() As Object) As DataTable
        ' Makes sure KkCon has its OLE connection ready before the command is bound to it.
        KkCon.verbinden()
        Dim cmd As New OleDbCommand(sql, KkCon.OLEconnection)
        For Each wert In werte
            ' OLE DB parameters are positional and the empty names are ignored, so the values must
            ' be passed in the same order as the ? marks in the SQL.
            cmd.Parameters.Add(New OleDbParameter("", wert))
        Next
        Abfrage = New DataTable
        ' DataTable.Load builds the columns from the reader's schema and reads every row, so a
        ' query that matches nothing returns an empty table with its columns.
        Abfrage.Load(cmd.ExecuteReader())
    End Function

    ' Die Verarbeitungsdatei BeiblVerarb: je Konto des Objekts mit Beiblattposition eine Zeile mit seinem Saldo.
    Private Sub WorktabelleÖffnen()
        Try
            ' WorkDBanlegen supplies the path of the WrkBeiblatt work database, and the table is
            ' then created in it.
            WrkCon.pfad = funktionen.WorkDBanlegen("WrkBeiblatt", Info)
            ' The primary key on the account number allows each account only once. KkData groups
            ' by account number, so one object yields one row per account.
            WrkCon.abfrageAusführen("CREATE TABLE BeiblVerarb (JBuKontoNr TEXT(10), JKontobezeichnung TEXT(80), JKontoBeiblPos INT, " &
                                    "JKontoBeiblVerdichtKZ INT, JKontoSaldo CURRENCY, CONSTRAINT PrimaerSchluessel PRIMARY KEY (JBuKontoNr))")
            ' Loads the still empty table so that ObjWorkSatzSchreiben can add rows with its
            ' schema.
            WrkData = WrkCon.abfrageAusführen("SELECT * FROM BeiblVerarb")
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in WorktabelleÖffnen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the six transfer tables the report reads, each with untyped (string) columns added
    ''' by name, and then fills them by the chosen selection type.
    ''' </summary>
    Private Sub BuildTabelle()                              ' Anlegen der Übergabetabelle
        Try
            ÜbergabeTabelle = New DataTable("BasisDaten")
            ÜbergabeTabelleObj = New DataTable("ObjDaten")
            ÜbergabeTabelleObjAntrag = New DataTable("ObjAntragZeilen")
            ÜbergabeTabelleHe = New DataTable("HeDaten")
            ÜbergabeTabelleHeBasis = New DataTable("HeBasisDaten")
            ÜbergabeTabelleHeRücklage = New DataTable("HeRücklagenAufstellung")
            For Each spalte In {"ObjNr", "Adresse", "AbrVon", "AbrBis"}
                ÜbergabeTabelle.Columns.Add(spalte)
            Next
            For Each spalte In {"ObjNr", "Konto", "KontoBez", "Datum", "Beleg", "Text", "Einzelbetrag", "EinAusKz", "EinAusKzText", "EinAusPos"}
                ÜbergabeTabelleObj.Columns.Add(spalte)
            Next
            For Each spalte In {"ObjNr", "Text"}
                ÜbergabeTabelleObjAntrag.Columns.Add(spalte)
            Next
            For Each spalte In {"ObjNr", "ObjHeNr", "Name", "Adresse", "Plz", "Ort", "FaNummer", "SteuerNr", "Referat", "Anteile", "AnteileGesamt"}
                ÜbergabeTabelleHeBasis.Columns.Add(spalte)
            Next
            For Each spalte In {"ObjHeNr", "ZeileKZ", "Bezeichnung", "ObjSumme", "Anteile", "AnteilBetrag"}
                ÜbergabeTabelleHe.Columns.Add(spalte)
            Next
            For Each spalte In {"ObjHeNr", "HeHatNeueRücklage", "JahrText", "Betrag"}
                ÜbergabeTabelleHeRücklage.Columns.Add(spalte)
            Next
            ' The AdrNr column exists only for AuswahlArt 5; every place that writes AdrNr checks the same condition.
            If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                ' All six tables get the AdrNr column, because each writer of a row fills it under
                ' the same condition.
                For Each tabelle In {ÜbergabeTabelle, ÜbergabeTabelleObj, ÜbergabeTabelleObjAntrag, ÜbergabeTabelleHeBasis, ÜbergabeTabelleHe, ÜbergabeTabelleHeRücklage}
                    tabelle.Columns.Add("AdrNr")
                Next
                ' Selection by address number uses its own fill routine; every other selection
                ' type goes through TabelleFüllen.
                TabelleFüllenNachAdrNr()
            Else
                TabelleFüllen()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Je Objekt der Auswahl: die Konten mit Beiblattposition summieren, die Eigentümer probeweise und dann echt
    ''' verarbeiten und jedes Eigentümer-Beiblatt als PDF ablegen und für den Mailversand protokollieren.
    ''' </summary>
    Private Sub TabelleFüllen()
        Try
            ' The bar counts one step per object, moved by PerformStep at the start of each
            ' iteration.
            progBar.Maximum = ObjData.Rows.Count
            progBar.Value = 0
            ' The same flag is handed to the print dialog and to every per-owner PDF export.
            Dim doExportPDF = funktionen.SaveToDokuVerw(Info)
            InitializePrintDialog(doExportPDF)

            For Each ObjRow As DataRow In ObjData.Rows
                Dim strObjNr As String = funktionen.FormatierteObjNr(ObjRow("ObjNummer"))
                lblProgress.Text = "Verarbeite Objekte..." & strObjNr
                progBar.PerformStep()
                ' DoEvents lets the label and bar repaint during the long loop.
                Application.DoEvents()

                ObjBeiblPosSelect(strObjNr)
                ' An object without booked balances in the period is skipped completely: no base
                ' row, no owner lines and no PDF.
                If KkData.Rows.Count = 0 Then Continue For
                ' The previous object's rows were committed by the last update, so Delete only
                ' marks them and the loop over Rows can safely go on.
                For Each workRow As DataRow In WrkData.Rows
                    workRow.Delete()
                Next
                Me.BindingContext(WrkData).EndCurrentEdit()
                ' Writes the deletions to the work database; the reload below then gives a table
                ' without Deleted rows for this object.
                WrkCon.update()
                WrkData = WrkCon.abfrageAusführen("SELECT * FROM BeiblVerarb")

                ' Sums start fresh for each object; ObjWorkSatzSchreiben and the steps below fill
                ' them.
                ObjSummen = New ObjSummObjekt
                For Each KkRow As DataRow In KkData.Rows
                    ObjWorkSatzSchreiben(KkRow, False)
                Next
                Me.BindingContext(WrkData).EndCurrentEdit()
                ' Saves this object's account rows, which VerarbeiteObjekt later reads back from
                ' WrkData.
                WrkCon.update()
                ' The 25 % share is rounded to cents and the 75 % share takes the remainder.
                If ObjSummen.ObjEinnVerrpfl_25_75 <> 0 Then
                    ' Example: 1000.01 gives 250.0025, formatted to 250.00, and the 75 % part
                    ' becomes 750.01, so both parts add up exactly to the original amount.
                    ObjSummen.ObjEinnVerrpfl_25 = Format(ObjSummen.ObjEinnVerrpfl_25_75 * 0.25, "0.00")
                    ObjSummen.ObjEinnVerrpfl_75 = ObjSummen.ObjEinnVerrpfl_25_75 - ObjSummen.ObjEinnVerrpfl_25
                End If
                ' Example: subject-to-offset 2000, split 1000 (250/750), free 500. That gives 2250
                ' with offset, 1250 free, and 3500 income in total.
                ObjSummen.ObjEinnVerrpflRückl = ObjSummen.ObjEinnVerrpfl + ObjSummen.ObjEinnVerrpfl_25
                ObjSummen.ObjEinnVerrfreiRückl = ObjSummen.ObjEinnVerrfrei + ObjSummen.ObjEinnVerrpfl_75
                ObjSummen.ObjEinnahmen = ObjSummen.ObjEinnVerrpflRückl + ObjSummen.ObjEinnVerrfreiRückl

                With ObjRow
                    ' Depreciation is stored negative, e.g. 200000 at 2 % gives -4000.00.
                    If CDec(!ObjEinhWertAlt) > 0 And CDbl(!ObjAfaProz) > 0 Then
                        ObjSummen.ObjAfa = Format(-!ObjEinhWertAlt * !ObjAfaProz / 100, "0.00")
                    End If
                    ' The object's last sheet year is kept in a field for the later steps of this
                    ' object.
                    LtztBeiblJahr = !ObjLtztBeiblJahr
                End With

                ' These calls come after the account sums, because SetObjektGrossRepBeiblBetrag
                ' replaces the booked Grossrep sum with the stored yearly amount when
                ' ObjGrossrepNeu is 0.
                SetObjektGrossRepBeiblBetrag(ObjRow)
                SetObjektInstandHaltungBeiblBetrag(ObjRow)
                SetObjektInstandSetzungBeiblBetrag(ObjRow)
                SetObjektHerstellerAufwandBeiblBetrag(ObjRow)

                ObjSelectHerstaufw(ObjRow)
                If ObDataHerst.Rows.Count > 0 Then
                    ' Only the last row returned by ObjSelectHerstaufw is checked. When it belongs
                    ' to the closing year and has no AfA years, 15 is stored in the database, and
                    ' its years go into ObjHerstellAfaJahre_15.
                    With ObDataHerst.Rows(ObDataHerst.Rows.Count - 1)
                        If CInt(!BeiblJahr) = AbrechnungsEndeJahr Then
                            If IsDBNull(!BeiblAfaJahre) Then
                                !BeiblAfaJahre = 15
                                Me.BindingContext(ObDataHerst).EndCurrentEdit()
                                ObConHerst.update()
                            End If
                            ObjSummen.ObjHerstellAfaJahre_15 = !BeiblAfaJahre
                        End If
                    End With
                End If

                ' The share total comes from the same owner selection as the loops below.
                ' ObjektHeSelect is run again so that HeData is freshly loaded before the owners
                ' are processed.
                ObjSummen.ObjSummeHeAnteile = ObjektHeAnteileSummeBilden(strObjNr)
                ObjektHeSelect(strObjNr)
                ' Without owners in the period the object part is not written either, because
                ' VerarbeiteObjekt is only reached below.
                If HeData.Rows.Count = 0 Then Continue For

                ' First a trial pass over every owner, then the object part, then the real pass that
                ' produces and exports each sheet.
                For Each HeRow As DataRow In HeData.Rows
                    ' The progress text shows the owner number padded to four digits.
                    lblProgress.Text = "Verarbeite Objekte..." & strObjNr & " " & Format(HeRow!HeHeNr, "0000")
                    Application.DoEvents()
                    HeVerarb(HeRow, ObjRow, False)
                Next
                ' The object part runs after the trial pass because SternchenKennzeichnung reads
                ' the activation flags the trial pass sets in ObjSummen.
                VerarbeiteObjekt(ObjRow)

                ' Counts the owners logged for mail within this object; it restarts at 0 for the
                ' next object.
                Dim mailColumnIndex = 0
                For Each HeRow As DataRow In HeData.Rows
                    HeVerarb(HeRow, ObjRow, True)
                    Application.DoEvents()
                    ' Each owner's sheet is exported right after its lines are written, under the
                    ' name held in PDFDateiName.
                    ExportObjektToPDF(ObjRow!ObjNummer, HeRow!HeHeNr, doExportPDF)

                    If bKeinMailVersand OrElse MailversandTable Is Nothing Then Continue For
                    ' When the PDF is not found at the document path, the log records one page.
                    Dim pagesCount = 1
                    Dim pdfFullName As String = hvwPrinter.SetDokuPfad(PDFDateiName, False, True) & PDFDateiName
                    If System.IO.File.Exists(pdfFullName) Then pagesCount = hvwPrinter.CountPdfPages(pdfFullName)
                    Dim heObj As New clsMailversandTabelle.HeObjekt With {.ObjNr = HeRow!HeObjNr, .HeNr = HeRow!HeHeNr, .AdrNr = HeRow!AdrNr, .MailVersand = True}
                    heObj.Name = funktionen.getAdressName(heObj.AdrNr, Info, True, False, False)
                    MailversandTable.ProtokolliereDruckHe(heObj, PDFDateiName, mailColumnIndex, pagesCount)
                    mailColumnIndex += 1
                Next
            Next

            ' The printer is released after the last object; the Catch branch releases it too when
            ' an error ends the run early.
            hvwPrinter.Dispose()
        Catch ex As Exception
            If hvwPrinter IsNot Nothing Then hvwPrinter.Dispose()
            err.ProgrammName = "frmBeiblatt, in TabelleFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' KkData: die Konten des Jahres mit Beiblattposition, auf die das Objekt im Zeitraum gebucht hat, mit ihrem
    ''' Saldo (Haben positiv, Soll negativ); ohne Korrekturbuchungen und Buchungsart 90.
    ''' </summary>
    Private Sub ObjBeiblPosSelect(ObjNr As String)
        ' The booking table is chosen by the closing year, e.g. ObjKanzleiBuchungen plus the
        ' four-digit year. The period runs from the start date to the last day of the end month.
        ' Parameter order: account year, object number, start date, end date.
        Try
            Dim Bu As String = "ObjKanzleiBuchungen" & AbrechnungsEndeJahr
            KkData = Abfrage("SELECT KontoNr, KontoBezeichnung, KontoBeiblPos, KontoBeiblVerdichtKz, SUM(BuBetrag * BuSHVorzeichen) AS KontoSaldo" &
                             " FROM ObjKanzleiKontenstamm INNER JOIN " & Bu & " ON ObjKanzleiKontenstamm.KontoNr = " & Bu & ".BuKontoNr" &
                             " WHERE KontoJJ = ? AND BuObjNr = ? AND KontoBeiblPos > 0 AND ((BuKorrKz) IS NULL OR rtrim(BuKorrKz) = '')" &
                             " AND BuArt <> '90' AND BuDatum BETWEEN ? AND ?" &
                             " GROUP BY KontoNr, KontoBezeichnung, KontoBeiblPos, KontoBeiblVerdichtKz ORDER BY KontoBeiblPos, KontoNr",
                             AbrechnungsEndeJahr, CInt(ObjNr), CDate(inpAbrVonDatum.Text), funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text)))
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ObjBeiblPosSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Zählt den Saldo eines Kontos nach seiner Beiblattposition zu den Objektsummen: 1 Einnahmen
    ''' verrechnungspflichtig, 2 verrechnungspflichtig 25/75 %, 3 verrechnungsfrei, 4 bis 9 Ausgaben (davon 6 und 7
    ''' Großreparatur, 8 Instandhaltung, 9 Herstellaufwand), 10 Instandsetzung; ohne NurSummenAddieren kommt das Konto
    ''' auch in die Verarbeitungsdatei.
    ''' </summary>
    Private Sub ObjWorkSatzSchreiben(KkRow As DataRow, NurSummenAddieren As Boolean)
        Try
            ' The object number query only returns positions above 0. Positions above 10 add to no
            ' sum but still reach the work table.
            Dim Pos As Integer = CInt(KkRow("KontoBeiblPos"))
            Dim Saldo As Decimal = CDec(KkRow("KontoSaldo"))
            With ObjSummen
                Select Case Pos
                    Case 1 : .ObjEinnVerrpfl += Saldo
                    Case 2 : .ObjEinnVerrpfl_25_75 += Saldo
                    Case 3 : .ObjEinnVerrfrei += Saldo
                    ' Positions 6 to 9 count twice on purpose: here in the total spending, and
                    ' below in their own cost bucket. Example: position 8 with -500 adds -500 to
                    ' ObjAusgaben and -500 to ObjAufwInstandh.
                    Case 4 To 9 : .ObjAusgaben += Saldo
                    Case 10 : .ObjAufwInstands += Saldo
                End Select
                Select Case Pos
                    Case 6, 7 : .ObjAufwGrossrep += Saldo
                    Case 8 : .ObjAufwInstandh += Saldo
                    Case 9 : .ObjAufwHerstaufw += Saldo
                End Select
            End With
            ' With NurSummenAddieren the account only affects the sums and gets no line in the
            ' work table.
            If NurSummenAddieren Then Exit Sub
            Dim WrkRow As DataRow = WrkData.NewRow
            WrkRow("JBuKontoNr") = KkRow("KontoNr")
            WrkRow("JKontobezeichnung") = KkRow("KontoBezeichnung")
            WrkRow("JKontoBeiblPos") = Pos
            ' Val of an empty text is 0, so an account without a condensing code is listed booking
            ' by booking in VerarbeiteObjekt.
            WrkRow("JKontoBeiblVerdichtKZ") = Val(KkRow("KontoBeiblVerdichtKz").ToString)
            WrkRow("JKontoSaldo") = Saldo
            WrkData.Rows.Add(WrkRow)
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ObjWorkSatzSchreiben"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Wie die anderen Aufwandsarten: bei ObjGrossrepNeu 0 gilt der gespeicherte Betrag des Jahres (Aufwandsart 1),
    ''' sonst die Summe aus den Buchungen.
    ''' </summary>
    Private Sub SetObjektGrossRepBeiblBetrag(ObjRow As DataRow)
        Try
            ' Reads the stored yearly amount of cost type 1 for this object and the closing year.
            ObDataGross = Abfrage("SELECT * FROM ObjBeiblJahresSummen WHERE BeiblObjNr = ? AND BeiblAufwArt = 1 AND BeiblJahr = ?",
                                  CInt(ObjRow("ObjNummer")), AbrechnungsEndeJahr)
            If CInt(ObjRow("ObjGrossrepNeu")) = 0 Then
                ' The stored amount is negated to carry the sign of a booked expense, e.g. 1200
                ' becomes -1200. Without a stored row the sum is 0. When ObjGrossrepNeu is not 0,
                ' the sum from positions 6 and 7 stays.
                ObjSummen.ObjAufwGrossrep = If(ObDataGross.Rows.Count = 0, 0D, -CDec(ObDataGross.Rows(0)("BeiblBetrag")))
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in SetObjektGrossRepBeiblBetrag"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub ObjSelectGrossrep(ObjRow As DataRow)
        Try
            ' The window covers ten years inclusive: for end year Y it reads years Y-9 to Y.
            Dim AbrBisJJJJ10 As Integer = CDate(inpAbrBisDatum.Text).Year - 10 + 1
            Dim AbrBisJJJJ As Integer = CDate(inpAbrBisDatum.Text).Year
            ObDataGross = ObConGross.abfrageAusführen("SELECT * from ObjBeiblJahresSummen WHERE BeiblObjNr = " & ObjRow.Item("ObjNummer") & " AND BeiblAufwArt = " & 1 & " AND BeiblJahr BETWEEN " & AbrBisJJJJ10 & " AND " & AbrBisJJJJ)
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ObjSelectGrossrep"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub GrossrepZehntelAbschrZeile(ObRow As DataRow, HeRow As DataRow, NurRücklagenAddieren As Boolean)
        Try
            With ObRow
                ' One tenth of the stored yearly amount, negated and rounded, e.g. 12000 gives
                ' -1200.00.
                Dim ObjSumme As Decimal = CDec(Format(-CDec(.Item("BeiblBetrag")) / 10, "0.00"))
                ' The share total comes from TeilerHeAnteile for the owner's object, cost type 1
                ' and the year of the stored amount, not from the current owner selection.
                Dim HeAnteilSumObj As Decimal = TeilerHeAnteile(CInt(HeRow.Item("HeObjNr")), 1, CInt(.Item("BeiblJahr")))
                ' Example: -1200.00 × 50 / 1000 = -60.00 for an owner holding 50 of 1000 shares.
                Dim AnteilBetrag As Decimal = CDec(Format(ObjSumme * CDbl(HeRow.Item("HeAnteile")) / CDbl(HeAnteilSumObj), "0.00"))
                ' In the trial run the share only adds to the tenths sum that HeVerarb puts into
                ' the reserve result; no line is written.
                If NurRücklagenAddieren Then
                    HeSummen.HeZehntelAbschrSumme += AnteilBetrag
                    Exit Sub
                End If
                HeSummen.HeKontrollBetr += AnteilBetrag
                If IstAdresseValid(HeRow) Then
                    ' The ordinal counts from the cost year: a cost three years before the closing
                    ' year gives "4. Zehntel". The percentage is shares / total × 100, e.g. 50 /
                    ' 1000 gives 5.0000.
                    HeZeile(HeRow, CDate(inpAbrBisDatum.Text).Year - CInt(.Item("BeiblJahr")) + 1 & ". Zehntel d.Grossreparatur " & .Item("BeiblJahr").ToString,
                            ObjSumme, Format(CDbl(HeRow("HeAnteile")) / CDbl(HeAnteilSumObj) * 100, "#0.0000"), AnteilBetrag, ZeileKZ.ZehntelZeile)
                End If
                If optKontrolliste.Checked Then HeSummen.HeKontrollListeSumme += AnteilBetrag
            End With
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in GrossrepZehntelAbschrZeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the stored HeBeiblJN for the owner, cost type and year, "N" when no row exists or the year lies
    ''' SelectJJAnzahl years or more before the end of the period, and "" after an error.
    ''' </summary>
    Private Function HeBeiblJahresDatenSelect(HeRow As DataRow, SelectAufwArt As Integer, SelectJJJJ As Integer, SelectJJAnzahl As Integer) As String
        Try
            HeBeiblData = HeBeiblCon.abfrageAusführen("SELECT HeBeiblJN " & " FROM HeBeiblJahresDaten " & " WHERE HeBeiblObjNr = " & HeRow.Item("HeObjNr") & " AND HeBeiblHeNr = " & HeRow.Item("HeHeNr") & " AND HeBeiblAufwArt = " & SelectAufwArt & " AND HeBeiblJahr = " & SelectJJJJ)
            ' No stored row for the owner, cost type and year means "N".
            If HeBeiblData.Rows.Count = 0 Then Return "N"
            ' The year gap runs from 1 January of the chosen year to the end field read with the
            ' day 01. Example: a 10-year limit and a gap of 10 give "N"; gaps 0 to 9 keep the
            ' stored value.
            If DateDiff(DateInterval.Year, CDate("01.01." & SelectJJJJ), CDate("01." & inpAbrBisDatum.Text)) > SelectJJAnzahl - 1 Then Return "N"
            Return HeBeiblData.Rows(0).Item("HeBeiblJN").ToString
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in HeBeiblJahresDatenSelect"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    Private Sub ObjektHeSelect(Pr_ObjNr As String)
        Try
            ' Owners whose end date is 0 or not before the end of the period and whose start is not after its start.
            HeData = HeCon.abfrageAusführen("SELECT * FROM HauseigentümerDaten WHERE  HeObjNr = " & Pr_ObjNr & " AND (HeBisDatum=0 or HeBisDatum >= datevalue('" & funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text)) & "') ) AND HeAbDatum <= datevalue('" & CDate(inpAbrVonDatum.Text) & "') ")
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ObjektHeSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' Die Summe der Anteile der Eigentümer, die ObjektHeSelect für das Objekt wählt.
    Private Function ObjektHeAnteileSummeBilden(ObjNr As String) As Decimal
        ' Besides returning the total, this call leaves HeData loaded with the same owners.
        ObjektHeSelect(ObjNr)
        ' Owners without shares count as 0. Example: 400, 350 and null give 750.
        Return HeData.Rows.Cast(Of DataRow).Sum(Function(r) If(IsDBNull(r("HeAnteile")), 0D, CDec(r("HeAnteile"))))
    End Function

    ''' <summary>
    ''' Ein Eigentümer eines Objekts: seine Anteile an Einnahmen, Ausgaben und Aufwänden, die Zehntel, die AfA und
    ''' das Ergebnis; die Probe (HeEchtverarb False) löst die Rücklagen auf, die echte Verarbeitung schreibt das
    ''' Beiblatt des Eigentümers.
    ''' </summary>
    Private Sub HeVerarb(ByVal HeRow As DataRow, ByVal ObjRow As DataRow, ByVal HeEchtverarb As Boolean)
        Try
            Dim AbrVon As Date = CDate(inpAbrVonDatum.Text)
            Dim AbrBis As Date = funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text))
            ' Six or fewer months halve the depreciation.
            Dim GesamtAbrMonat As Integer = Month(AbrBis) - Month(AbrVon) + 1
            Dim hrow As DataRow = HeRow
            ' Each owner's share is amount × own shares / share total, rounded to cents, e.g. 3500
            ' × 250 / 1000 = 875.00. A share total of 0 yields 0 instead of a division.
            Dim Anteil = Function(betrag As Decimal) As Decimal
                             If ObjSummen.ObjSummeHeAnteile = 0 Then Return 0
                             Return CDec(Format(betrag * hrow("HeAnteile") / ObjSummen.ObjSummeHeAnteile, "0.00"))
                         End Function

            ' Every owner, and every pass over that owner, starts with fresh sums, so the trial
            ' and real passes compute the same values.
            HeSummen = New HeSummObjekt
            ' This must come before the checks on HeInstandhJN_10 and HeHerstellJN_15 below, which
            ' read the flags it sets.
            InsthInstsHerstJN_10_Ermitteln(HeRow, AbrBis.Year)

            HeSummen.HeEinnahmen = Anteil(ObjSummen.ObjEinnahmen)
            HeSummen.HeEinnVerrpfl = Anteil(ObjSummen.ObjEinnVerrpflRückl)
            HeSummen.HeAusgaben = Anteil(ObjSummen.ObjAusgaben)
            ' The free part is taken as the difference, so the two rounded parts always add up to
            ' HeEinnahmen.
            HeSummen.HeEinnVerrfrei = HeSummen.HeEinnahmen - HeSummen.HeEinnVerrpfl

            If Not IsDBNull(hrow("HeNeueGrossrepJN")) AndAlso hrow("HeNeueGrossrepJN") <> 0 Then
                HeSummen.HeGrossrepAktivSch = True
                HeSummen.HeAufwGrossrep = Anteil(ObjSummen.ObjAufwGrossrep)
            End If
            ' A nonzero ObjInstandsNeu activates repair costs for the object and the owner; the
            ' shares and the stored update follow only when the share total is not 0.
            If ObjRow("ObjInstandsNeu") <> 0 Then
                ObjSummen.ObjInstandsAktivSch = True
                HeSummen.HeInstandsAktivSch = True
                If ObjSummen.ObjSummeHeAnteile <> 0 Then
                    HeSummen.HeAufwInstands = Anteil(ObjSummen.ObjAufwInstands)
                    NeueHeInstandsUpdaten(ObjRow, HeRow)
                End If
            End If
            If HeSummen.HeInstandhJN_10 = "J" Then
                ObjSummen.ObjInstandhAktivSch = True
                HeSummen.HeInstandhAktivSch = True
                HeSummen.HeAufwInstandh = Anteil(ObjSummen.ObjAufwInstandh)
            End If
            If HeSummen.HeHerstellJN_15 = "J" Then
                HeSummen.HeHerstAufwAktivSch = True
                ObjSummen.ObjHerstAufwAktivSch = True
                HeSummen.HeAufwHerstAufw = Anteil(ObjSummen.ObjAufwHerstaufw)
            End If

            ' Called with True here; the sum left in HeZehntelAbschrSumme goes into the reserve
            ' result on the next line.
            ZehntelAbschrZeilenGrossrep(HeRow, ObjRow, True)
            ZehntelAbschrZeilenHerstellaufw(HeRow, ObjRow, True)
            ZehntelAbschrZeilenInstandhalt(HeRow, ObjRow, True)
            ZehntelAbschrZeilenInstandsetz(HeRow, ObjRow, True)
            HeSummen.HeErgebnisRückl += HeSummen.HeZehntelAbschrSumme

            ' Without an AfA type, and for types 4 to 6, the direct amount counts; a null amount is saved as 0.
            Dim AfaArt As Integer = If(IsDBNull(hrow("HeAfaArt")), -1, CInt(hrow("HeAfaArt")))
            Select Case AfaArt
                Case 0
                    HeSummen.HeAfaBetr = 0
                Case 1
                    ' Example: object AfA -4000.00 over six months gives -2000.00; an owner with
                    ' 250 of 1000 shares gets -500.00, which Math.Abs below turns into 500.00.
                    HeSummen.ObjAfaZwölftel = If(GesamtAbrMonat > 6, 0D, CDec(Format(ObjSummen.ObjAfa / 2, "0.00")))
                    HeSummen.HeAfaBetr = Anteil(If(GesamtAbrMonat > 6, ObjSummen.ObjAfa, HeSummen.ObjAfaZwölftel))
                Case 2, 3
                    ' Example: price 200000 with 20 % land share leaves 160000; at 2 % that is 3200.00, or 1600.00 for
                    ' six months or fewer.
                    If IsDBNull(hrow("HeAfaProz")) OrElse hrow("HeKaufpreis") = 0 OrElse hrow("HeAfaProz") = 0 Then
                        HeSummen.HeAfaBetr = 0
                    Else
                        HeSummen.AfaGrundanteil = If(IsDBNull(hrow("HeGrundAntProz")), 0D, CDec(Format(hrow("HeKaufpreis") * hrow("HeGrundAntProz") / 100, "0.00")))
                        HeSummen.AfaRechwert = hrow("HeKaufpreis") - HeSummen.AfaGrundanteil
                        HeSummen.AfaRechwert2 = Format(HeSummen.AfaRechwert * hrow("HeAfaProz") / 100, "0.00")
                        HeSummen.HeAfaBetr = If(GesamtAbrMonat > 6, HeSummen.AfaRechwert2, CDec(Format(HeSummen.AfaRechwert2 / 2, "0.00")))
                        ' A twelfth of the yearly amount, e.g. 3200.00 / 12 = 266.67.
                        HeSummen.AfaRechwertZwölftel = Format(HeSummen.AfaRechwert2 / 12, "0.00")
                    End If
                Case Else
                    If IsDBNull(hrow("HeDirektAfaBetr")) Then
                        ' The missing direct amount is written back as 0 so that it is no longer
                        ' null next time.
                        hrow("HeDirektAfaBetr") = 0
                        Me.BindingContext(HeData).EndCurrentEdit()
                        HeCon.update()
                    End If
                    HeSummen.HeAfaBetr = If(GesamtAbrMonat > 6, CDec(hrow("HeDirektAfaBetr")), CDec(Format(hrow("HeDirektAfaBetr") / 2, "0.00")))
            End Select
            ' Depreciation is kept positive because it is subtracted from the result.
            HeSummen.HeAfaBetr = Math.Abs(HeSummen.HeAfaBetr)

            ' HeBuSummeBilden supplies HeBuSumme, which the reserve result below uses.
            HeBuSummeBilden(ObjRow, HeRow)
            HeSummen.HeErgebnisVerrfrei = HeSummen.HeEinnVerrfrei
            ' HeErgebnisRückl already holds the tenths. Example: tenths -30, offset income 562.50,
            ' spending -400 of which Grossrep -60, AfA 500, bookings 0 give -30 + 562.50 - 400 +
            ' 60 - 500 = -307.50.
            HeSummen.HeErgebnisRückl += HeSummen.HeEinnVerrpfl + HeSummen.HeAusgaben - HeSummen.HeAufwGrossrep - HeSummen.HeAufwInstands _
                                        - HeSummen.HeAufwInstandh - HeSummen.HeAufwHerstAufw - HeSummen.HeAfaBetr + HeSummen.HeBuSumme
            HeSummen.HeErgebnisGesamt = HeSummen.HeErgebnisVerrfrei + HeSummen.HeErgebnisRückl

            ' HeSelectInstands runs in both passes, before the reserves are released.
            HeSelectInstands(ObjRow, HeRow)
            ' Reserves are released here only in the trial run; the real run does it on the sheet.
            If Not HeEchtverarb Then AuflösRückl(ObjRow, HeRow, HeEchtverarb)

            ' The repair share is stored negated and added to the reserve result.
            HeSummen.HeAufwInstands_10_10 = -HeSummen.HeAufwInstands
            HeSummen.HeErgebnisRückl += HeSummen.HeAufwInstands_10_10
            ' A new reserve is flagged only when the result is positive.
            If hrow("HeNeueRücklJN") = 1 And HeSummen.HeErgebnisRückl > 0 Then
                ObjSummen.imObjNeueRücklagen = True
                HeSummen.HeHatNeueRücklage = True
            End If
            ' Grossrep is activated for the object and the owner only with a nonzero share and an
            ' owner flag of 1 or 2.
            If HeSummen.HeAufwGrossrep <> 0 AndAlso (hrow("HeNeueGrossrepJN") = 1 Or hrow("HeNeueGrossrepJN") = 2) Then
                ObjSummen.ObjGrossrepAktivSch = True
                HeSummen.HeGrossrepAktivSch = True
            End If
            ' Without activation the Grossrep share subtracted above is added back.
            If Not HeSummen.HeGrossrepAktivSch Then HeSummen.HeErgebnisRückl += HeSummen.HeAufwGrossrep

            ' The sheet is written only in the real pass, after all sums are final.
            If HeEchtverarb Then HeBeiblattTeil_Echtverarb(HeRow, ObjRow)
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in HeVerarb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' Both flags are only ever set here, on the fresh HeSummen of each owner.
    Private Sub InsthInstsHerstJN_10_Ermitteln(HeRow As DataRow, AbrBisJJJJ As Integer)
        ' Cost type 3 is looked up with a 10-year limit and cost type 4 with a 15-year limit, both
        ' for the end year itself.
        HeSummen.HeInstandhJN_10 = HeBeiblJahresDatenSelect(HeRow, 3, AbrBisJJJJ, 10)
        HeSummen.HeHerstellJN_15 = HeBeiblJahresDatenSelect(HeRow, 4, AbrBisJJJJ, 15)
    End Sub

    ''' <summary>
    ''' Das Beiblatt eines Eigentümers: Kopf, Anteile an Einnahmen und sofort absetzbaren Ausgaben, Zehntel, AfA,
    ''' Buchungen des Eigentümers, Auflösung der Rücklagen, die neue Rücklage des Jahres und die Aufstellung der
    ''' Rücklagen; zuletzt das Ergebnis (Summe der Zeilen).
    ''' </summary>
    Private Sub HeBeiblattTeil_Echtverarb(HeRow As DataRow, ObjRow As DataRow)
        Try
            ' Lines are written only for a valid address, but every sum below is still updated, so
            ' the control total stays complete.
            If IstAdresseValid(HeRow) Then HeÜberschriftFüllen(ObjRow, HeRow)
            ' The Grossrep, maintenance and production shares are taken out of the spending shown
            ' on the sheet.
            Dim Ausgaben As Decimal = HeSummen.HeAusgaben - HeSummen.HeAufwGrossrep - HeSummen.HeAufwInstandh - HeSummen.HeAufwHerstAufw
            ' The control total starts with income plus spending. The later steps add their
            ' amounts, and the last line prints it as the result.
            HeSummen.HeKontrollBetr = HeSummen.HeEinnahmen + Ausgaben
            Dim Anteile As String = Format(HeRow("HeAnteile"), "#0.0000")
            If IstAdresseValid(HeRow) Then
                HeZeile(HeRow, "Einnahmen", ObjSummen.ObjEinnahmen, Anteile, HeSummen.HeEinnahmen, ZeileKZ.EinnAusg)
                HeZeile(HeRow, "Ausgaben", ObjSummen.ObjAusgaben, Anteile, Ausgaben, ZeileKZ.EinnAusg)
                HeZeile(HeRow, "davon verrechnungsfrei", ObjSummen.ObjEinnVerrfreiRückl, Anteile, HeSummen.HeEinnVerrfrei, ZeileKZ.EinnVerrFrei)
            End If
            ' This order sets the order of the owner's lines in the transfer table. In the trial
            ' pass the order differs, but only sums are built there.
            ZehntelAbschrZeilenGrossrep(HeRow, ObjRow, False)
            ZehntelAbschrZeilenInstandhalt(HeRow, ObjRow, False)
            ZehntelAbschrZeilenHerstellaufw(HeRow, ObjRow, False)
            ZehntelAbschrZeilenInstandsetz(HeRow, ObjRow, False)
            AfaZeilen(HeRow, ObjRow)
            HeBuchungsstoffZeilen(HeRow)
            AuflösRückl(ObjRow, HeRow, True)
            NeueHeRücklUpdaten(ObjRow, HeRow)
            HeRücklagenAufstellung(ObjRow, HeRow)
            If IstAdresseValid(HeRow) Then HeZeile(HeRow, "Ergebnis", "", "", HeSummen.HeKontrollBetr, ZeileKZ.EinnAusg)
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in HeBeiblattTeil_Echtverarb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' One line of the owner's sheet, keyed by object and owner number, each padded to five digits.
    Private Sub HeZeile(HeRow As DataRow, Bezeichnung As String, ObjSumme As Object, Anteile As String, AnteilBetrag As Decimal, Kz As ZeileKZ)
        Dim Zeile As DataRow = ÜbergabeTabelleHe.NewRow
        ' Example: object 12 and owner 3 give the key "0001200003", which ties the line to its
        ' header row.
        Zeile("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
        Zeile("Bezeichnung") = Bezeichnung
        Zeile("ObjSumme") = ObjSumme
        Zeile("Anteile") = Anteile
        Zeile("AnteilBetrag") = AnteilBetrag
        Zeile("ZeileKZ") = Kz
        If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then Zeile("AdrNr") = DruckAdrNr
        ÜbergabeTabelleHe.Rows.Add(Zeile)
    End Sub

    ' Adds one header row per owner with object key, name, tax office details and shares.
    Private Sub HeÜberschriftFüllen(ByVal ObjRow As DataRow, ByVal HeRow As DataRow)
        Try
            Dim Kopf As DataRow = ÜbergabeTabelleHeBasis.NewRow
            ' The label is prefixed only when the column holds a value, e.g. a Referat of 4 gives
            ' ", Referat: 4"; a null gives "".
            Dim Text = Function(spalte As String, vorne As String) If(IsDBNull(HeRow(spalte)), "", vorne & HeRow(spalte).ToString)
            Kopf("ObjNr") = ObjRow("ObjNummer")
            Kopf("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
            Kopf("Name") = funktionen.getAdresse(HeRow("AdrNr"), Info, False, False)
            Kopf("SteuerNr") = Text("HeSteuerNr", ", Steuernummer: ")
            Kopf("Referat") = Text("HeReferat", ", Referat: ")
            Kopf("FaNummer") = Text("HeFinanzamtsKz", "Finanzamtsnummer: ")
            Kopf("Anteile") = Format(HeRow("HeAnteile"), "#0.0000")
            ' The total shares of all owners selected for the object, as computed in
            ' TabelleFüllen.
            Kopf("AnteileGesamt") = ObjSummen.ObjSummeHeAnteile
            If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then Kopf("AdrNr") = DruckAdrNr
            ÜbergabeTabelleHeBasis.Rows.Add(Kopf)
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in HeÜberschriftFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' One sheet row per booking of the owner in the period; every booking goes into the control total.
    Private Sub HeBuchungsstoffZeilen(ByVal HeRow As DataRow)
        Try
            ' HeBuchungenSelect loads the owner's bookings into HbData.
            HeBuchungenSelect(HeRow)
            For Each HbRow As DataRow In HbData.Rows
                ' The stored sign factor gives the booking its direction, e.g. 100 × -1 = -100.
                Dim Betrag As Decimal = HbRow("HbBetrag") * HbRow("HbSHVorzeichen")
                If IstAdresseValid(HeRow) Then
                    ' The text is the date as dd.MM.yyyy, a tab, then the first booking text.
                    HeZeile(HeRow, Format(HbRow("HbDatum"), "dd.MM.yyyy") & vbTab & HbRow("HbText1").ToString, "", "", Betrag, ZeileKZ.Buchungen)
                End If
                HeSummen.HeKontrollBetr += Betrag
            Next
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in HeBuchungsstoffZeilen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Der Objektteil des Beiblatts: die Basiszeile des Objekts und seine Zeilen je Konto (einzeln, als Saldo oder
    ''' je Monat nach dem Verdichtungskennzeichen), in der Kontrollliste nur Einnahmen und Ausgaben; dann werden die
    ''' Aufwände des Jahres für die Zehntel der Folgejahre gespeichert.
    ''' </summary>
    Private Sub VerarbeiteObjekt(ObjRow As DataRow)
        Try
            ' Adds the object's base row with its address and period, then its lines, built from
            ' the work table or as two totals in the control list.
            Dim ObjNr As Integer = CInt(ObjRow("ObjNummer"))
            Dim Basis As DataRow = ÜbergabeTabelle.NewRow
            Basis("ObjNr") = ObjNr
            Basis("Adresse") = ObjRow("ObjAnschrift") & ", " & ObjRow("ObjPLZ") & " " & ObjRow("ObjOrt")
            Basis("AbrVon") = CDate(inpAbrVonDatum.Text)
            Basis("AbrBis") = funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text))
            If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then Basis("AdrNr") = DruckAdrNr
            ÜbergabeTabelle.Rows.Add(Basis)

            Dim Zeilen As New List(Of BuchungsZeile)
            ' The control list gets only two total lines, and it skips the stored updates of the
            ' year's costs.
            If optKontrolliste.Checked Then
                Zeilen.Add(New Einnahmen(ObjSummen.ObjEinnahmen, ObjNr).BuchungsZeile)
                Zeilen.Add(New Ausgaben(ObjSummen.ObjAusgaben, ObjNr).BuchungsZeile)
            Else
                ' Accounts come in work table order, and each account's condensing code picks how
                ' its lines are built.
                For Each WrkRow As DataRow In WrkData.Rows
                    Dim Konto As New Konto(WrkRow("JBuKontoNr").ToString, RTrim(WrkRow("JKontobezeichnung").ToString), WrkRow("JKontoBeiblPos").ToString, CInt(WrkRow("JKontoBeiblVerdichtKZ")))
                    Select Case Konto.KontoBeiblVerdichtKZ
                        Case 0 'Einzelverdichtung
                            ' Each booking of the account in the period becomes its own line.
                            BuchungenDetailSelect(ObjRow, WrkRow)
                            For Each BuRow As DataRow In BuData.Rows
                                Zeilen.Add(New DetailBuchung(BuRow, ObjNr, Konto).BuchungsZeile)
                            Next
                        Case 1 'Verdichtung
                            ' One line with the account balance, labelled by the period as
                            ' MM.yyyy-MM.yyyy plus the marker from SternchenKennzeichnung.
                            Zeilen.Add(New SaldoBuchung(CDec(WrkRow("JKontoSaldo")), ObjNr, Konto, "  " & Format(CDate(inpAbrVonDatum.Text), "MM.yyyy") & "-" &
                                                        Format(CDate(inpAbrBisDatum.Text), "MM.yyyy") & SternchenKennzeichnung(WrkRow, ObjRow)).BuchungsZeile)
                        Case Else 'Monatsverdichtung
                            BuchungenSelectMonatsSummen(Konto.KontoNummer, ObjNr)
                            For Each BuRow As DataRow In BuData.Rows
                                ' Months whose bookings cancel to 0 get no line.
                                If CDec(BuRow("MonKontoSaldo")) <> 0 Then
                                    ' Column 1 is the month number from the query's datepart, so
                                    ' the label is that month's name in the closing year.
                                    Zeilen.Add(New SaldoBuchung(CDec(BuRow("MonKontoSaldo")), ObjNr, Konto, Format(DateSerial(AbrechnungsEndeJahr, CInt(BuRow(1)), 1), "MMMM yyyy")).BuchungsZeile)
                                End If
                            Next
                    End Select
                Next
                ' The year's maintenance, repair and production costs are saved only in the normal
                ' sheet path.
                NeueObjInstandhUpdaten(ObjRow)
                NeueObjInstandsUpdaten(ObjRow)
                NeueObjHerstAufwUpdaten(ObjRow)
            End If

            ' Reset for each object, so the first line of the object always shows its position
            ' number.
            VerglBeiblPos = 0
            For Each Zeile In Zeilen
                Dim ObjZeile As DataRow = ÜbergabeTabelleObj.NewRow
                ObjZeile("ObjNr") = Zeile.ObjNr
                ObjZeile("Konto") = Zeile.Konto.KontoNummer
                ObjZeile("KontoBez") = Zeile.Konto.KontoBezeichnung
                ObjZeile("Datum") = Zeile.Datum
                ObjZeile("Beleg") = Zeile.Beleg
                ObjZeile("Text") = Zeile.Text
                ObjZeile("Einzelbetrag") = Zeile.Betrag
                ObjZeile("EinAusKz") = Zeile.EinnahmenAusgabenKennzeichen
                ObjZeile("EinAusKzText") = Zeile.EinnahmenAusgabenText
                ' The position number is printed only on request and only on the first line of its position.
                ObjZeile("EinAusPos") = ""
                ' Example with the box checked: lines of positions 1, 1 and 4 show "1", blank and
                ' "4".
                If chkPosNrnMitdrucken.Checked AndAlso Val(Zeile.FormatiertePosition) <> VerglBeiblPos Then
                    VerglBeiblPos = Val(Zeile.FormatiertePosition)
                    ObjZeile("EinAusPos") = Zeile.FormatiertePosition
                End If
                If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then ObjZeile("AdrNr") = DruckAdrNr
                ÜbergabeTabelleObj.Rows.Add(ObjZeile)
            Next
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in VerarbeiteObjekt"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the bookings of one account for the object in the period, ordered by date, receipt
    ''' number and booking number.
    ''' </summary>
    Private Sub BuchungenDetailSelect(ObjRow As DataRow, WrkRow As DataRow)
        Try
            ' Quotes in the account number are doubled so that it stays inside the SQL string
            ' literal.
            BuData = BuCon.abfrageAusführen("SELECT  BuDatum, BuBelegNr, BuText1, BuText2, BuBetrag, BuSH" &
                                                 " FROM ObjKanzleiBuchungen" & CDate(inpAbrBisDatum.Text).Year & " WHERE" &
                                                " BuObjNr = " & ObjRow.Item("ObjNummer") & " AND NOT BuArt = '90  '" &
                                                " AND ((BuKorrKz) IS NULL " & " OR rtrim(BuKorrKz) = '')" &
                                                " AND (BuDatum " &
                                                "Between datevalue('" & CDate(inpAbrVonDatum.Text) & "') " &
                                                "AND datevalue('" & funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text)) & "')) " &
                                                  " AND BuKontoNr = '" & Replace(WrkRow.Item("JBuKontoNr").ToString(), "'", "''") & "'" & " ORDER BY BuDatum, BuBelegNr, BuNr  ")
        Catch ex As Exception
            ' After an error an empty table is left, so the caller's loop adds no lines.
            BuData = New DataTable
            err.ProgrammName = "frmBeiblatt, in BuchungenDetailSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sums the account's bookings per month of the period; the table year comes from the start
    ''' date.
    ''' </summary>
    Private Sub BuchungenSelectMonatsSummen(SelKontoNr As String, Pr_ObjNr As String)
        Try
            BuData = BuCon.abfrageAusführen("SELECT SUM([BuBetrag] * BuSHVorzeichen) as MonKontoSaldo, " &
                                             " datepart('m', BuDatum) FROM ObjKanzleiBuchungen" & CDate(inpAbrVonDatum.Text).Year & " WHERE " &
                                             " BuObjNr = " & Pr_ObjNr & " AND rtrim(BuKontoNr) = '" & Replace(SelKontoNr, "'", "''") &
                                             "' AND ((BuKorrKz) IS NULL " &
                                             " OR rtrim(BuKorrKz) = '') AND BuArt <> '90'" &
                                             " AND (BuDatum " &
                                            "Between datevalue('" & CDate(inpAbrVonDatum.Text) & "') AND datevalue('" & funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text)) &
                                             "')) " &
                                             " GROUP BY " &
                                             " datepart('m', BuDatum)")
        Catch ex As Exception
            ' After an error an empty table is left, so no month lines are written.
            BuData = New DataTable
            err.ProgrammName = "frmBeiblatt, in BuchungeSelectMonatsSummen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' The marker that ties a condensed account line to its request text.
    Private Function SternchenKennzeichnung(WrkRow As DataRow, ObjRow As DataRow) As String
        ' Positions 6 and 7, 8 and 9 get one, two and three asterisks under their conditions;
        ' every other case returns "".
        Select Case CInt(WrkRow.Item("JKontoBeiblPos"))
            Case 6, 7 'Grossreparaturen
                ' The marker needs ObjGrossrepNeu to be 2 and the Grossrep activation that
                ' HeVerarb sets.
                If ObjRow.Item("ObjGrossrepNeu") = 2 And ObjSummen.ObjGrossrepAktivSch Then Return " *)"
            Case 8 'Instandhaltung ohne Grossreparaturen
                If ObjSummen.ObjInstandhAktivSch And ObjSummen.ObjAufwInstandh <> 0 Then Return " **)"
            Case 9 'Herstellungsaufwand
                If ObjSummen.ObjHerstAufwAktivSch And ObjSummen.ObjAufwHerstaufw <> 0 Then Return " ***)"
        End Select
        Return ""
    End Function

End Class
