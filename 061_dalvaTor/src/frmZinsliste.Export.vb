' Builds per-object interest lists from BeData, exports each object to PDF through List & Label
' and collects an Excel table for each object. TabelleFüllen drives the run. It creates hvwPrinter
' through InitializePrintDialog before the loop and disposes it at the end. For each object it
' loads postings with OpDataSelect, runs the district processing on every row and, at the object's
' last row, calls ExportObjektToPDF and ErstelleExcelTable. PeriodeVon and PeriodeBis are set by
' SetAuswDatumsWerte and are read by the queries and the PDF file names. Errors are reported
' through err and are not rethrown.
Imports quariRa
Imports hvwAllgError
Imports hvwDBCon
Imports combit.ListLabel24
Imports hvwAuswahlhilfen
Imports InputFeld
Imports AuswahlObjBeBn
Imports JetOleDb
Imports hvwZwInfo
Imports GlobaleProperties

Partial Public Class frmZinsliste
    Inherits hvwStandardForm

    ' Procedure : EinstellungSpeichern
    ' Purpose   : Einstellung in die Datenbank speichern
    Private Sub EinstellungSpeichern(ByVal EinstNr As Integer, ByVal Wert As Boolean)
        ' Stores the flag as 1 or 0 in the settings row whose primary key is EinstNr, then writes
        ' it back through EinstCon. If no such row exists, Rows.Find returns Nothing, the Item
        ' access throws, and the error is only reported.
        Try
            Dim WertInt As Integer

            If Wert Then
                WertInt = 1
            Else
                WertInt = 0
            End If

            EinstData.Rows.Find(EinstNr).Item("AllgEinstWert") = WertInt
            ' Ends the pending edit on the bound data before the update runs, so the new value is
            ' part of what gets written.
            BindingContext(EinstData).EndCurrentEdit()
            EinstCon.update()


        Catch ex As Exception
            With err
                .ProgrammName = "frmZinsliste, in EinstellungSpeichern"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ' Procedure : TabelleFüllen
    ' Purpose   : Für das Objekt die Entgelte und Rechnungsposten, die gedruckt werden, aus den Tabellen aussuchen und abspeichern
    Private Sub TabelleFüllen()
        ' Walks BeData row by row. It detects object changes by comparing each ObjNummer with the
        ' previous one, so rows of one object must be contiguous. Otherwise an object is started,
        ' and exported, more than once.
        Try
            Dim AnzVo As Integer = 0
            Dim AnzBu As Integer = 0
            Dim ObjNr As Integer
            Dim Obj As Integer = 0
            Dim LastBe As Integer = 0
            Dim LastBn As Integer = 0
            Dim IndexZaehler As Integer = 0

            BeKzToTxtTranslator = New clsAllgDictionaryFelder  'Bedeutung der Kennzeichen aus Datenbank-Feldnamen bestimmen können

            InitializePrintDialog() 'InitializePrintDialog muß vor dem Start der Schleife gestartet werden

            ' VAT rates are read once for the whole run, not per object.
            MwstSaetze = funktionen.MwstSaetzeFromDB(Info)

            progBar.Value = 0
            ' One PerformStep per processed row; rows of blocked objects are skipped before the
            ' step, so the bar may stop short of the maximum.
            progBar.Maximum = BeData.Rows.Count + 1

            For i As Integer = 0 To BeData.Rows.Count - 1
                Dim alObjNrAusH As Integer = CInt(BeData.Rows(i).Item("ObjNummer"))
                ' The blocked-object list is created lazily on the first row. If it is still
                ' Nothing afterwards, no object is skipped.
                If HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    HvwProperties.EinmaligErzeugen("", Info)
                End If

                If HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing Then
                    If HvwProperties.hvwProperties.GesperrteObjekte.Contains(alObjNrAusH) Then
                        Continue For
                    End If
                End If

                ' The cancel flag is checked once per row. Objects already exported stay exported,
                ' and the current object is left unfinished.
                If bDruckAbbrechen = True Then
                    Exit Sub
                End If

                ObjNr = CInt(BeData.Rows(i).Item("ObjNummer"))

                ' Obj starts at 0, so the first row always starts an object unless its ObjNummer
                ' is 0. Example: ObjNummer 5, 5, 7 triggers the reset on the first and third rows.
                If ObjNr <> Obj Then

                    'Leerstehungsdaten werden für jedes Objekt neu berechnet
                    AnzahlLeerstehungen = 0
                    BttoLeerstehungsSum = 0
                    ObjMonStatus = BeData.Rows(i).Item("ObjHvStatusDatum")

                    IndexZaehler = IndexZaehler + 1 '+1 um Textzeilen später zwischen den Objekten einzufügen kann
                    Obj = ObjNr
                    OpDataSelect(ObjNr)
                    SchlusselSelect(ObjNr)
                    ' Rent statistics run only when the checkbox is set and ObjTypus is not 1.
                    ' GesObjMet is reset for each such object.
                    If chkMietstatistik.Checked = True And BeData.Rows(i).Item("ObjTypus") <> 1 Then
                        GesObjMet = 0
                        'Beim laufenden Monat und Vormonat bei Vertragsende ist festzustellen, ob zum Ende der Periode ein Poartikel
                        'im Statistikfeld steht. Jedes Objekt wird in der Übergabetabelle für Mietstatistik eingetragen
                        'Extra Schleifendurchlauf für Postenart-Entgelte -> Routine für alle Posten zu einer PoNr eingeben.
                        GetPoArtProPoNr()
                    End If

                    ' Both caches are reset whenever a new object starts.
                    bnMwstDaten = Nothing
                    beDaten = Nothing

                End If

                ' IndexZaehler grows whenever the Be or Bn number differs from the previous row's.
                ' Example from 0: object 5 gives 1, Be 3 gives 2, Bn 1 gives 3. A next row with Be
                ' 3 and Bn 2 gives 4. LastBe and LastBn are not reset per object, so an unchanged
                ' Be number across objects adds nothing.
                Dim bezirk1 As Integer = CInt(BeData.Rows(i).Item("BeBeNr"))
                Dim bezirk As Integer = CInt(BeData.Rows(i).Item("BnBnNr"))
                If bezirk1 <> LastBe Then
                    LastBe = bezirk1
                    IndexZaehler = IndexZaehler + 1
                End If

                If bezirk <> LastBn Then
                    LastBn = bezirk
                    IndexZaehler = IndexZaehler + 1
                End If

                ' When b0erFlag is set, objects flagged for the zero list get only the summary
                ' processing instead of the full row processing.
                If BeAuswahl.b0erFlag AndAlso BeAuswahl.IstNullerObjekteAufZinsliste(ObjNr) = True Then
                    BeBnVerarbeitungNurSummen(ObjNr, bezirk1, bezirk, IndexZaehler, BeData.Rows(i))
                Else
                    BeBnVerarbeitung(ObjNr, bezirk1, bezirk, IndexZaehler, BeData.Rows(i))
                End If

                progBar.PerformStep()

                ' Lets pending UI messages run between rows so the form stays responsive during
                ' the loop.
                Application.DoEvents()

                Dim LastDataRowObj As Boolean = False

                ' Looks one row ahead: the last row overall or a row followed by another ObjNummer
                ' closes the current object.
                If i = BeData.Rows.Count - 1 Then
                    LastDataRowObj = True
                Else
                    If BeData.Rows(i + 1).Item("ObjNummer") <> ObjNr Then
                        LastDataRowObj = True
                    End If
                End If

                If LastDataRowObj = True Then
                    ObjVerarbeitung(ObjNr, BeData.Rows(i))

                    ' PDF and Excel output happen only if the object produced at least one row in
                    ' ÜbergabeTabelleObjSummeVo; otherwise it is processed but not exported.
                    Dim SummenRows() As DataRow = ÜbergabeTabelleObjSummeVo.Select("ObjNr = '" & ObjNr.ToString & "'", "")

                    If Not SummenRows Is Nothing AndAlso SummenRows.Length > 0 Then
                        lblProgress.Text = "Erstelle PDF..."
                        lblProgress.Refresh()
                        Application.DoEvents()

                        ' With bIndesign set, no PDF is written, but the Excel table is still
                        ' built.
                        If Not bIndesign Then
                            ExportObjektToPDF(ObjNr, PeriodeVon, PeriodeBis)
                        End If

                        ' Obj equals ObjNr here, so the Excel table is skipped only for object
                        ' number 0.
                        If Obj > 0 Then
                            'Neue Tabelle für jedes Objekt
                            ErstelleExcelTable(ObjNr)
                            ' Cleared after each object so the next object's Excel table starts
                            ' empty.
                            TempDataForExcel.Rows.Clear()
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            ' The Catch sits outside the loop, so one exception ends the whole run and the
            ' remaining objects are not processed.
            With err
                .ProgrammName = "frmZinsliste, in TabelleFüllen"
                .VbStandardFehler(ex)
            End With
        Finally
            ' Dispose is reached on completion, on an abort and after an exception.
            If hvwPrinter IsNot Nothing Then hvwPrinter.Dispose()
        End Try
    End Sub

    ' Procedure : InitializePrintDialog
    ' Purpose   : Erstellt das Options-Fenster 
    Private Sub InitializePrintDialog()

        ' A new dialog object is created on each call. intArt is set to 1, and whether documents
        ' are also stored in the document store comes from funktionen.SaveToDokuVerw.
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
        hvwPrinter.intArt = 1
        hvwPrinter.bInDokuSpeichern = funktionen.SaveToDokuVerw(Info)
    End Sub

    ' Procedure : SetAuswDatumsWerte
    Private Sub SetAuswDatumsWerte()

        ' Month inputs are prefixed with "01." so CDate yields the first day of that month. The
        ' end is the last day of the end month from dhLastDayinMonth. If no option is checked,
        ' both dates keep their previous values.
        If rdPeriode.Checked Then
            PeriodeVon = CDate("01." & inpPeriodeVon.Text)
            PeriodeBis = funktionen.dhLastDayinMonth(CDate("01." & inpPeriodeBis.Text))
        ElseIf rdMonAuswahl.Checked Then
            PeriodeVon = CDate("01." & inpMonAuswahl.Text)
            PeriodeBis = funktionen.dhLastDayinMonth(PeriodeVon)
        ElseIf rdMonStatus.Checked Then
            PeriodeVon = Info.Monatsstatus
            PeriodeBis = funktionen.dhLastDayinMonth(PeriodeVon)
        End If
    End Sub

    ' Procedure : ExportObjektToPDF 
    ' Purpose   : Übergibt alle übergebenen Objektdaten aus den ÜbergabeTabellen in PDFÜbergabeTabellen
    Private Sub ExportObjektToPDF(ByVal ObjNr As Integer, ByVal AbDatum As Date, ByVal BisDatum As Date)
        ' Copies one object's rows from the six transfer tables into schema clones, links them in
        ' a DataSet, sets the report variables and lets hvwPrinter render the Zinsliste template
        ' straight to a PDF file. Nothing happens when keinPDFExport is set.
        Try
            ' Wenn der Zinslistenexport als PDF ausgewählt 

            If Not keinPDFExport Then
                PDFÜbergabeTabelleObj = Nothing

                'Tabellen müssen vorher als normale DataTable deklariert werden und erhalten das Datenkleid der Übergabetabelle
                PDFÜbergabeTabelleObj = New DataTable
                PDFÜbergabeTabelleObj.TableName = ÜbergabeTabelleObj.TableName
                ' Clone copies columns and table name without rows, which is what ImportRow below
                ' needs to accept rows from the source table.
                PDFÜbergabeTabelleObj = ÜbergabeTabelleObj.Clone

                PDFÜbergabeTabelleBe = Nothing
                PDFÜbergabeTabelleBe = New DataTable
                PDFÜbergabeTabelleBe.TableName = ÜbergabeTabelleBe.TableName
                PDFÜbergabeTabelleBe = ÜbergabeTabelleBe.Clone

                PDFÜbergabeTabelleVo = Nothing
                PDFÜbergabeTabelleVo = New DataTable
                PDFÜbergabeTabelleVo.TableName = ÜbergabeTabelleVo.TableName
                PDFÜbergabeTabelleVo = ÜbergabeTabelleVo.Clone

                PDFÜbergabeTabelleObjSumme = Nothing
                PDFÜbergabeTabelleObjSumme = New DataTable
                PDFÜbergabeTabelleObjSumme.TableName = ÜbergabeTabelleObjSumme.TableName
                PDFÜbergabeTabelleObjSumme = ÜbergabeTabelleObjSumme.Clone

                PDFÜbergabeTabelleObjSummeVo = Nothing
                PDFÜbergabeTabelleObjSummeVo = New DataTable
                PDFÜbergabeTabelleObjSummeVo.TableName = ÜbergabeTabelleObjSummeVo.TableName
                PDFÜbergabeTabelleObjSummeVo = ÜbergabeTabelleObjSummeVo.Clone

                PDFÜbergabeTabelleMietstat = Nothing
                PDFÜbergabeTabelleMietstat = New DataTable
                PDFÜbergabeTabelleMietstat.TableName = ÜbergabeTabelleMietstat.TableName
                PDFÜbergabeTabelleMietstat = ÜbergabeTabelleMietstat.Clone

                Dim PDFDokument As String = ""

                Dim ObjRows() As DataRow = ÜbergabeTabelleObj.Select("ObjNr = '" & ObjNr.ToString & "'", "")

                ' An object without a row in ÜbergabeTabelleObj produces no PDF, and the remaining
                ' tables are not filled.
                If ObjRows.Length = 0 Then Exit Sub
                For i As Integer = 0 To ObjRows.Length - 1
                    PDFÜbergabeTabelleObj.ImportRow(ObjRows(i))
                    Application.DoEvents()        'Auf Nummer sicher
                Next

                If PDFÜbergabeTabelleObj.Rows.Count = 0 Then Exit Sub

                Dim aktObjNr As String = funktionen.FormatierteObjNr(ObjNr)

                ' Month and year are compared. If they match, the name carries the start
                ' month alone, e.g. Zinsliste_<ObjNr>_MM_yyyy.pdf.
                If AbDatum.Month = BisDatum.Month AndAlso AbDatum.Year = BisDatum.Year Then
                    PDFDokument = "Zinsliste_" & aktObjNr & "_" & Format(AbDatum, "MM_yyyy") & ".pdf"
                Else
                    ' For a range spanning months, the name carries start and end, e.g.
                    ' Zinsliste_<ObjNr>_MM_yyyy-MM_yyyy.pdf.
                    PDFDokument = "Zinsliste_" & aktObjNr & "_" & Format(AbDatum, "MM_yyyy") & "-" & Format(BisDatum, "MM_yyyy") & ".pdf"
                End If

                Dim ObjSummeRows() As DataRow = ÜbergabeTabelleObjSumme.Select("ObjNr = '" & ObjNr.ToString & "'", "")
                For i As Integer = 0 To ObjSummeRows.Length - 1
                    PDFÜbergabeTabelleObjSumme.ImportRow(ObjSummeRows(i))
                    Application.DoEvents()
                Next

                Dim ObjSummeVoRows() As DataRow = ÜbergabeTabelleObjSummeVo.Select("ObjNr = '" & ObjNr.ToString & "'", "")
                For i As Integer = 0 To ObjSummeVoRows.Length - 1
                    PDFÜbergabeTabelleObjSummeVo.ImportRow(ObjSummeVoRows(i))
                    Application.DoEvents()
                Next

                Dim ObjMietstatRows() As DataRow = ÜbergabeTabelleMietstat.Select("ObjNr = '" & ObjNr.ToString & "'", "")
                For i As Integer = 0 To ObjMietstatRows.Length - 1
                    PDFÜbergabeTabelleMietstat.ImportRow(ObjMietstatRows(i))
                    Application.DoEvents()
                Next

                ' Vo rows are not selected by object. They are pulled through the DruckIndex of
                ' each Be row, so they match only by DruckIndex, and a Vo row appears once per Be
                ' row sharing its index.
                Dim BeRows() As DataRow = ÜbergabeTabelleBe.Select("ObjNr = '" & ObjNr.ToString & "'", "")
                For i As Integer = 0 To BeRows.Length - 1
                    PDFÜbergabeTabelleBe.ImportRow(BeRows(i))
                    Dim DruckIndex As Integer = BeRows(i).Item("DruckIndex")
                    Dim VoRows() As DataRow = ÜbergabeTabelleVo.Select("DruckIndex = '" & DruckIndex.ToString & "'")
                    For j As Integer = 0 To VoRows.Length - 1
                        PDFÜbergabeTabelleVo.ImportRow(VoRows(j))
                        Application.DoEvents()
                    Next
                    Application.DoEvents()
                Next

                Application.DoEvents()

                ' Cleared each time so variables of the previous object are replaced, not added a
                ' second time.
                Info.ListLabel.Variables.Clear()

                'Globale Variablen für Listlabel setzen
                Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0).Item("MandName"))
                Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0).Item("MandName2"))
                Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0).Item("MandName3"))
                Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0).Item("MandAnschrift"))

                Info.ListLabel.Variables.Add("ObjektLeerstehungssumme", BttoLeerstehungsSum)
                Info.ListLabel.Variables.Add("AnzahlLeerstehungen", AnzahlLeerstehungen)

                Dim MandPlzZusatz As String = ""
                ' A non-empty nation value N is written as "N-" before postcode and town; DBNull
                ' or an empty value adds no prefix.
                If IsDBNull(MaData.Rows(0).Item("MandNation")) OrElse MaData.Rows(0).Item("MandNation") = "" Then
                    MandPlzZusatz = ""
                Else
                    MandPlzZusatz = MaData.Rows(0).Item("MandNation") & "-"
                End If

                Info.ListLabel.Variables.Add("MandantZusatzAnschrift", MandPlzZusatz & MaData.Rows(0).Item("MandPlz") & " " & MaData.Rows(0).Item("MandOrt"))

                'Übergabe der Information, ob an einen Bezirks-Mieter oder einen anderen Adressaten gedruckt wird
                Info.ListLabel.Variables.Add("DruckNachAdrNr", (BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Mieter)) 'True oder False

                Info.ListLabel.Variables.Add("PoNrAnzeige", chkPoNr.Checked)

                'Format der ObjektNummer für Listbox-Unterscheidungen übergeben
                Info.ListLabel.Variables.Add("ObjNummerFormat", HvwProperties.hvwProperties.ObjNummerForListLabel)

                Info.ListLabel.Variables.Add("VermieterZinsliste", vermieterDruck)

                'Globale Variablen für Listlabel setzen Ende

                Dim DvObjSummeVo As New DataView(PDFÜbergabeTabelleObjSummeVo)
                ' Summary rows are ordered by Bezeichnung, then Mwst, then ObjNr. ToTable replaces
                ' the cloned table with a new, sorted copy before it is added to the DataSet.
                DvObjSummeVo.Sort = "Bezeichnung, Mwst, ObjNr"
                PDFÜbergabeTabelleObjSummeVo = DvObjSummeVo.ToTable

                Dim PDFDataSet As New DataSet

                PDFDataSet.Tables.Add(PDFÜbergabeTabelleObj)
                PDFDataSet.Tables.Add(PDFÜbergabeTabelleBe)
                PDFDataSet.Tables.Add(PDFÜbergabeTabelleVo)
                PDFDataSet.Tables.Add(PDFÜbergabeTabelleObjSummeVo)
                PDFDataSet.Tables.Add(PDFÜbergabeTabelleMietstat)
                PDFDataSet.Tables.Add(PDFÜbergabeTabelleObjSumme)

                ' Relations are created with createConstraints False, so no unique or foreign-key
                ' constraints are added. Duplicate ObjNr values in a parent table are therefore
                ' accepted.
                PDFDataSet.Relations.Add("Verbindung1", PDFÜbergabeTabelleObj.Columns("ObjNr"), PDFÜbergabeTabelleBe.Columns("ObjNr"), False)
                PDFDataSet.Relations.Add("Verbindung2", PDFÜbergabeTabelleBe.Columns("DruckIndex"), PDFÜbergabeTabelleVo.Columns("DruckIndex"), False)
                PDFDataSet.Relations.Add("Verbindung3", PDFÜbergabeTabelleObj.Columns("ObjNr"), PDFÜbergabeTabelleObjSumme.Columns("ObjNr"), False)
                PDFDataSet.Relations.Add("Verbindung4", PDFÜbergabeTabelleObj.Columns("ObjNr"), PDFÜbergabeTabelleMietstat.Columns("ObjNr"), False)
                PDFDataSet.Relations.Add("Verbindung5", PDFÜbergabeTabelleObjSumme.Columns("ObjNr"), PDFÜbergabeTabelleObjSummeVo.Columns("ObjNr"), False)

                Info.ListLabel.SetDataBinding(PDFDataSet)

                Application.DoEvents()

                ' The report layout is loaded from the Templates folder below
                ' Info.HvDbPfadTemplate.
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Zinsliste.lst"
                Application.DoEvents()

                ' An hvwPrinter die nötigen Werte übergeben und den Druck starten
                hvwPrinter.ObjNr = ObjNr
                hvwPrinter.SubBn = vermieterDruck
                hvwPrinter.SubVermieterAdrNr = ObjNr 'Bn Nr = ObjNr (enthält Vermieter-AdrNr)
                ' Renders the bound data with the template directly to the file name built above.
                hvwPrinter.DirectPDF(PDFDokument, False)

            End If

        Catch ex As Exception
            With err
                .ProgrammName = "frmZinsliste, in ExportObjektToPDF"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    'Datenzugriff für die Herstellung der Übergabetabelle ÜbergabeTabelleObjEntgPo um alle Objektposten zu sammeln:

    'OpData- Objekt-Posten - Tabelle
    ' beinhaltet alle Objektposten 

    ' Procedure : OpDataSelect
    ' Purpose   : Führt die Abfrage aus um alle relevanten Objekt-Posten zu erhalten. Jeck Objekt bekommt somit  
    '             die entsprechenden Posten zugewiesen. Postenkennzeichen werden berücksichtigt.
    Private Sub OpDataSelect(ByVal ObjNr As Integer)
        ' Loads the postings of one object whose prescriptions have VoPoBnNr 0 and overlap the
        ' period. The posting's own range must also overlap, or ObjPoAbDatum must be empty. Dates
        ' go into the SQL text by implicit Date-to-String conversion, so their format follows the
        ' current culture. On error OpData keeps its previous contents.
        Try

              OpData = OpCon.abfrageAusführen("SELECT " & " " &
                              "ObjPoObjNr, ObjPoPlazierungNr, ObjPoNr, ObjPoSchlPos, ObjPoAbdatum, ObjPoBisdatum, " & " " &
                              "AllgPostenDaten.PoKurzBezeich, AllgPostenDaten.PoBezeichnung, " & " " &
                              "AllgPostenDaten.PoBezeichnung2, AllgPostenDaten.PoMwstProz, AllgPostenDaten.PoVarKz, " & " " &
                              "VoPoMwstProzent, VoPoBetrag, VoPoAbdatum, VoPoBisDatum, VoPoFremdWKz, " & " " &
                              "VoPoFremdWBetrag, VoPoBeNr " & " " &
                           "FROM (ObjEntgPoDaten INNER JOIN Vorschreibungen ON (ObjEntgPoDaten.ObjPoNr = Vorschreibungen.VoPoNr)" & " " &
                                 " AND (ObjEntgPoDaten.ObjPoObjNr = Vorschreibungen.VoPoObjNr))" & " " &
                                 " INNER JOIN AllgPostenDaten ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr " & " " &
                           "WHERE " & " " &
                              "ObjPoObjNr = " & ObjNr & " AND PoVarKz < 23" & " " &
                                 " AND VoPoBnNr = 0 AND" & " " &
                                 " VoPoBisDatum >= datevalue('" & PeriodeVon & "')" & " " &
                                 " AND VoPoAbDatum <= datevalue('" & PeriodeBis & "')" & " " &
                                 " AND ((ObjPoBisDatum >= datevalue('" & PeriodeVon & "')" & " " &
                                 " AND ObjPoAbDatum <= datevalue('" & PeriodeBis & "')) OR (ObjPoAbDatum IS NULL))" & " " & " " &
                              "ORDER BY ObjPoPlazierungNr;")

        Catch ex As Exception
            With err
                .ProgrammName = "frmZinsliste, in OpDataSelect"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ' Function : WhereParamPostenKennzeichen
    ' Purpose   : Erstellt eine where-Bedingung in abhängigkeit des Kennzeichens.

    Private Function WhereParamPostenKennzeichen(ByVal perMonat As Integer) As String
        ' Turns a month 1–12 into three code filters. Monthly codes 2–13 use month+1, quarterly
        ' codes 14–16 use the position in the quarter, and half-year codes 17–22 use the position
        ' in the half-year. Example month 5: I=6, P_VORMIETE=15, P_ENTGELT=21. Outside 1–12 both
        ' codes stay 0, so only the PoVarKz below 2 part and a monthly code can still match.
        Dim I As Integer
        Dim P_VORMIETE As Integer
        Dim P_ENTGELT As Integer

        I = perMonat + 1

        Select Case perMonat
            Case 1, 4, 7, 10
                P_VORMIETE = 14
            Case 2, 5, 8, 11
                P_VORMIETE = 15
            Case 3, 6, 9, 12
                P_VORMIETE = 16
        End Select

        Select Case perMonat
            Case 1, 7
                P_ENTGELT = 17
            Case 2, 8
                P_ENTGELT = 18
            Case 3, 9
                P_ENTGELT = 19
            Case 4, 10
                P_ENTGELT = 20
            Case 5, 11
                P_ENTGELT = 21
            Case 6, 12
                P_ENTGELT = 22
        End Select

        ' The clause starts with " AND", so it must be appended to an existing WHERE. PoVarKz
        ' below 2 always passes.
        WhereParamPostenKennzeichen = " AND (((PoVarKz > 1 AND PoVarKz < 14 AND " & I & " = PoVarKz) or (PoVarKz < 2)) OR ((PoVarKz > 13 AND PoVarKz < 17 AND " & P_VORMIETE & " = PoVarKz) or (PoVarKz < 2)) OR ((PoVarKz > 16 AND PoVarKz < 23 AND " & P_ENTGELT & " = PoVarKz) or (PoVarKz < 2)))"
    End Function

    ''' <summary>
    ''' As OpDataSelect, for the charges of the sub-tenants (SubVorschreibungen).
    ''' </summary>
    Private Sub OpDataSelectSubBn(ByVal ObjNr As Integer)
        ' Same selection as OpDataSelect but on SubVorschreibungen, with no Bn-number filter and
        ' no foreign-currency columns. The values are passed in the order of the ? placeholders:
        ' ObjNr, then PeriodeVon, PeriodeBis twice.
        Try
            OpData = AbfrageMitWerten("SELECT ObjPoObjNr, ObjPoPlazierungNr, ObjPoNr, ObjPoSchlPos, ObjPoAbdatum, ObjPoBisdatum, PoKurzBezeich, PoBezeichnung, PoBezeichnung2, PoMwstProz, PoVarKz, " &
                                      "SubVoPoMwstProzent, SubVoPoBetrag, SubVoPoAbdatum, SubVoPoBisDatum, SubVoPoBeNr " &
                                      "FROM (ObjEntgPoDaten INNER JOIN SubVorschreibungen ON (ObjEntgPoDaten.ObjPoNr = SubVorschreibungen.SubVoPoNr) AND (ObjEntgPoDaten.ObjPoObjNr = SubVorschreibungen.SubVoPoObjNr)) " &
                                      "INNER JOIN AllgPostenDaten ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr " &
                                      "WHERE ObjPoObjNr = ? AND PoVarKz < 23 AND SubVoPoBisDatum >= ? AND SubVoPoAbDatum <= ? " &
                                      "AND ((ObjPoBisDatum >= ? AND ObjPoAbDatum <= ?) OR ObjPoAbDatum IS NULL) ORDER BY ObjPoPlazierungNr",
                                      ObjNr, PeriodeVon, PeriodeBis, PeriodeVon, PeriodeBis)
        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in OpDataSelectSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a fresh connection to the client database on each call. Each value becomes a parameter
    ''' in the given order, because OleDb binds ? placeholders by position, not by name. Exceptions
    ''' are not caught here but reach the caller, and the connection is disposed by Using.
    ''' </summary>
    Private Function AbfrageMitWerten(ByVal sql As String, ByVal ParamArray werte() As Object) As DataTable
        Using con As New hvwDBConNET
            con.pfad = Info.HvDbPfadMand
            con.verbinden()
            Dim cmd As New OleDbCommand(sql, con.OLEconnection)
            For Each w In werte
                cmd.Parameters.Add(New OleDbParameter("?", w))
            Next
            Dim dt As New DataTable
            Using leser = cmd.ExecuteReader()
                dt.Load(leser)
            End Using
            Return dt
        End Using
    End Function

End Class
