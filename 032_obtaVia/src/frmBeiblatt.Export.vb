' Builds owner supplement PDFs for owners picked by the address filter. GetObjekteProHeAdresse
' queries the owner records that cover the accounting period and fills tblAdressObjNummern with
' one row per address and object, so it must run before TabelleFüllenNachAdrNr.
' TabelleFüllenNachAdrNr walks that table, rebuilds the object's work rows and sums, and then runs
' HeVerarb in two passes: first for every owner of the object, then only for owners at the current
' print address. ExportObjektToPDF copies one object's and one owner's rows into fresh table
' clones, binds them for ListLabel and prints through sylavoPrinter, which InitializePrintDialog
' creates. Each method reports its errors through err and does not rethrow them.
Imports hvwDBCon

Partial Public Class frmBeiblatt
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Client master data. ExportObjektToPDF reads only row 0, so this table must hold at least one
    ''' row before an export.
    ''' </summary>
    Dim MaData As DataTable
    ''' <summary>
    ''' Columns are added by name only, so they are String columns, and AdrNr and ObjNr are read
    ''' back as text.
    ''' </summary>
    Dim tblAdressObjNummern As DataTable

    ''' <summary>
    ''' Fills the six PDF tables with the rows for ObjNr and HeNr, sets the report variables, picks
    ''' the template and file name, and sends the report to sylavoPrinter. If there is no main row
    ''' for the object, it returns before touching ListLabel.
    ''' </summary>
    Private Sub ExportObjektToPDF(ObjNr As Integer, HeNr As Integer, bInDoku As Boolean)
        Try
            PDFÜbergabeTabelle = Nothing
            PDFÜbergabeTabelle = New DataTable

            PDFÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName
            ' Clone copies the columns and table name but no rows, so each call starts with empty
            ' tables. The new tables also belong to no DataSet yet, which lets them be added to
            ' the DataSet built further down.
            PDFÜbergabeTabelle = ÜbergabeTabelle.Clone

            PDFÜbergabeTabelleObj = Nothing
            PDFÜbergabeTabelleObj = New DataTable

            PDFÜbergabeTabelleObj.TableName = ÜbergabeTabelleObj.TableName
            PDFÜbergabeTabelleObj = ÜbergabeTabelleObj.Clone

            PDFÜbergabeTabelleObjAntrag = Nothing
            PDFÜbergabeTabelleObjAntrag = New DataTable

            PDFÜbergabeTabelleObjAntrag.TableName = ÜbergabeTabelleObjAntrag.TableName
            PDFÜbergabeTabelleObjAntrag = ÜbergabeTabelleObjAntrag.Clone

            PDFÜbergabeTabelleHe = Nothing
            PDFÜbergabeTabelleHe = New DataTable

            PDFÜbergabeTabelleHe.TableName = ÜbergabeTabelleHe.TableName
            PDFÜbergabeTabelleHe = ÜbergabeTabelleHe.Clone

            PDFÜbergabeTabelleHeBasis = Nothing
            PDFÜbergabeTabelleHeBasis = New DataTable

            PDFÜbergabeTabelleHeBasis.TableName = ÜbergabeTabelleHeBasis.TableName
            PDFÜbergabeTabelleHeBasis = ÜbergabeTabelleHeBasis.Clone

            PDFÜbergabeTabelleHeRücklage = Nothing
            PDFÜbergabeTabelleHeRücklage = New DataTable

            PDFÜbergabeTabelleHeRücklage.TableName = ÜbergabeTabelleHeRücklage.TableName
            PDFÜbergabeTabelleHeRücklage = ÜbergabeTabelleHeRücklage.Clone

            Dim Jahr As String
            ' The year comes from the end date, or from the current year when that text is not a
            ' date. It is later printed with two spaces between its digits, so "abcd" becomes "a
            ' b  c  d".
            If IsDate(inpAbrBisDatum.Text) Then
                Jahr = DatePart("yyyy", CDate(inpAbrBisDatum.Text))
            Else
                Jahr = Now.Year.ToString
            End If

            Dim ObjHeNr As String = ObjNr.ToString("D5") & HeNr.ToString("D4")
            ' ObjNr is compared as a quoted string literal. If no main row matches, nothing is
            ' printed.
            Dim DataRow As DataRow() = ÜbergabeTabelle.Select("ObjNr = '" & ObjNr.ToString & "'", "")
            If DataRow.Length = 0 Then Exit Sub

            For i As Integer = 0 To DataRow.Length - 1
                ' ImportRow copies values and row state into the clone. DoEvents keeps the form
                ' responsive during long runs.
                PDFÜbergabeTabelle.ImportRow(DataRow(i))
                System.Windows.Forms.Application.DoEvents()
            Next

            If PDFÜbergabeTabelle.Rows.Count = 0 Then Exit Sub

            Dim DataRowObj As DataRow() = ÜbergabeTabelleObj.Select("ObjNr = '" & ObjNr.ToString & "'", "")
            For i As Integer = 0 To DataRowObj.Length - 1
                PDFÜbergabeTabelleObj.ImportRow(DataRowObj(i))
                System.Windows.Forms.Application.DoEvents()
            Next

            Dim ObjAntrag As DataRow() = ÜbergabeTabelleObjAntrag.Select("ObjNr = '" & ObjNr.ToString & "'", "")
            For i As Integer = 0 To ObjAntrag.Length - 1
                PDFÜbergabeTabelleObjAntrag.ImportRow(ObjAntrag(i))
                System.Windows.Forms.Application.DoEvents()
            Next

            ' The key is ObjNr padded to five digits followed by HeNr padded to five digits, for
            ' example 12 and 3 give "0001200003". Only HeBasis rows with exactly that string are
            ' taken.
            Dim DataRowHeBasis As DataRow() = ÜbergabeTabelleHeBasis.Select("ObjHeNr = '" & ObjNr.ToString("D5") & HeNr.ToString("D5") & "'", "")
            For y As Integer = 0 To DataRowHeBasis.Length - 1
                PDFÜbergabeTabelleHeBasis.ImportRow(DataRowHeBasis(y))
                System.Windows.Forms.Application.DoEvents()

                ' He and Rücklage rows are selected by each imported HeBasis row's own ObjHeNr, so
                ' the child rows always match a parent row that is present in the PDF tables.
                Dim DataRowHe As DataRow() = ÜbergabeTabelleHe.Select("ObjHeNr = '" & DataRowHeBasis(y)("ObjHeNr").ToString & "'", "")
                For i As Integer = 0 To DataRowHe.Length - 1
                    PDFÜbergabeTabelleHe.ImportRow(DataRowHe(i))
                    System.Windows.Forms.Application.DoEvents()
                Next

                Dim DataRowHeRücklage As DataRow() = ÜbergabeTabelleHeRücklage.Select("ObjHeNr = '" & DataRowHeBasis(y)("ObjHeNr").ToString & "'", "")
                For i As Integer = 0 To DataRowHeRücklage.Length - 1
                    PDFÜbergabeTabelleHeRücklage.ImportRow(DataRowHeRücklage(i))
                    System.Windows.Forms.Application.DoEvents()
                Next
                System.Windows.Forms.Application.DoEvents()

            Next

            'Datenfelder für PDF
            Info.ListLabel.Variables.Clear()
            ' The variables are cleared just above, so each PDF carries only the values added here
            ' and none left over from a previous export.
            Info.ListLabel.ConvertCRLF = True
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0).Item("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0).Item("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0).Item("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0).Item("MandAnschrift"))
            Dim Nat As String = ""
            ' A non-empty nation code becomes a prefix with a hyphen: MandNation "A" gives "A-"
            ' before MandPlz and MandOrt. A null or empty code gives no prefix.
            If Not IsDBNull(MaData.Rows(0).Item("MandNation")) Then
                If IsDBNull(MaData.Rows(0).Item("MandNation")) OrElse MaData.Rows(0).Item("MandNation") = "" Then
                    Nat = ""
                Else
                    Nat = MaData.Rows(0).Item("MandNation") & "-"
                End If
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", Nat & MaData.Rows(0).Item("MandPlz") & " " & MaData.Rows(0).Item("MandOrt"))

            'gewähltes Jahr
            Info.ListLabel.Variables.Add("Jahr", Mid(Jahr, 1, 1) & Space(2) & Mid(Jahr, 2, 1) & Space(2) & Mid(Jahr, 3, 1) & Space(2) & Mid(Jahr, 4, 1))

            System.Windows.Forms.Application.DoEvents()

            Dim Von As Date
            ' Unparsable dates fall back to the first and last day of the current year. The
            ' fallback strings are in day.month.year form, so they parse as intended only under a
            ' culture that reads that order.
            If Not Date.TryParse(inpAbrVonDatum.Text, Von) Then
                Von = CDate("01.01." & Now.Year)
            End If
            Dim Bis As Date
            If Not Date.TryParse(inpAbrBisDatum.Text, Bis) Then
                Bis = CDate("31.12." & Now.Year)
            End If

            If optKontrolliste.Checked = True Then
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\HeBeiblatt Kontroll.lst"
                ' For ObjNr 12 and HeNr 3 with Von in month 1 and Bis in month 12 of year Y, the
                ' name is "…_00012-0003_01_Y-12_Y.pdf". Only the template and the name prefix
                ' differ between the two options.
                PDFDateiName = "Beiblattkontroll-Liste_" & ObjNr.ToString("D5") & "-" & HeNr.ToString("D4") & "_" & Format(Von, "MM_yyyy") & "-" & Format(Bis, "MM_yyyy") & ".pdf"
            Else
                'Report für die PDF
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\HeBeiblatt.lst"
                PDFDateiName = "Beiblatt_" & ObjNr.ToString("D5") & "-" & HeNr.ToString("D4") & "_" & Format(Von, "MM_yyyy") & "-" & Format(Bis, "MM_yyyy") & ".pdf"
            End If

            Dim ds As New DataSet

            ' A DataTable can belong to only one DataSet, which is why the PDF tables are
            ' recreated on every call before being added here.
            ds.Tables.Add(PDFÜbergabeTabelleObj)
            ds.Tables.Add(PDFÜbergabeTabelle)
            ds.Tables.Add(PDFÜbergabeTabelleHe)
            ds.Tables.Add(PDFÜbergabeTabelleHeBasis)
            ds.Tables.Add(PDFÜbergabeTabelleHeRücklage)
            ds.Tables.Add(PDFÜbergabeTabelleObjAntrag)

            ' The last argument False creates no constraints, so duplicate ObjNr or ObjHeNr values
            ' in a parent table do not throw. The relations only give ListLabel its parent–child
            ' paths.
            ds.Relations.Add("Verbindung1", PDFÜbergabeTabelle.Columns("ObjNr"), PDFÜbergabeTabelleObj.Columns("ObjNr"), False)
            ds.Relations.Add("Verbindung2", PDFÜbergabeTabelle.Columns("ObjNr"), PDFÜbergabeTabelleHeBasis.Columns("ObjNr"), False)
            ds.Relations.Add("Verbindung3", PDFÜbergabeTabelleHeBasis.Columns("ObjHeNr"), PDFÜbergabeTabelleHe.Columns("ObjHeNr"), False)
            ds.Relations.Add("Verbindung4", PDFÜbergabeTabelleHeBasis.Columns("ObjHeNr"), PDFÜbergabeTabelleHeRücklage.Columns("ObjHeNr"), False)
            ds.Relations.Add("Verbindung5", PDFÜbergabeTabelleObj.Columns("ObjNr"), PDFÜbergabeTabelleObjAntrag.Columns("ObjNr"), False)
            Info.ListLabel.SetDataBinding(ds)
            System.Windows.Forms.Application.DoEvents()

            'Drucken
            sylavoPrinter.ObjNr = ObjNr
            ' The printer receives ObjNr and HeNr before DirectPDF writes the file under
            ' PDFDateiName.
            sylavoPrinter.HeNr = HeNr
            sylavoPrinter.DirectPDF(PDFDateiName, False)

        Catch ex As Exception
            ' The error is reported with the method name and not rethrown, so the calling loop
            ' carries on.
            err.ProgrammName = "frmBeiblatt, in ExportObjektToPDF"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' ExportObjektToPDF prints through sylavoPrinter, so this must run before any export.
    ''' </summary>
    Private Sub InitializePrintDialog(bInDoku As Boolean)

        'Drucker Initialisieren
        sylavoPrinter = New quariRa.hvwPrintDialog
        ' A new printer is created on each call, replacing any earlier instance.
        ' TabelleFüllenNachAdrNr disposes it in its Finally block.
        sylavoPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")

        sylavoPrinter.intArt = 5 'Beiblatt
        sylavoPrinter.bInDokuSpeichern = bInDoku
    End Sub

    ''' <summary>
    ''' Returns the first column of every matching owner record as Integer, and rebuilds
    ''' tblAdressObjNummern as a side effect. It returns Nothing when no record matches or on error,
    ''' and in that case the table keeps its previous content.
    ''' </summary>
    Private Function GetObjekteProHeAdresse() As List(Of Integer)
        Dim theCon As New hvwDBConNET
        theCon.pfad = Info.HvDbPfadMand
        Dim theData As DataTable

        Dim erg As New List(Of Integer)

        Dim sqlstring As String

        'adressnummern finden die dem filter entsprechen

        'Datumsbereich abfragen
        Dim AbrVonDatum As Date = inpAbrVonDatum.Text
        ' Both dates are converted from text outside the Try, so invalid text raises an exception
        ' to the caller instead of being reported through err.
        Dim AbrBisDatum As Date = inpAbrBisDatum.Text

        Try

            Dim strFilter As String = Auswahl.GetAdressListe("AdrNr", Nothing)

            ' Owner records qualify when HeAbDatum is on or before the period start and HeBisDatum
            ' is on or after the period end, or is the zero date for an open end. The owner must
            ' therefore cover the whole period. The condition is appended to the address filter or
            ' becomes the WHERE clause on its own.
            If strFilter.StartsWith("WHERE ") Then
                strFilter &= " AND " &
                    " HeAbDatum  <= " & "DATEVALUE('" & AbrVonDatum & "') " &
                    "AND (HeBisDatum >= " & "DATEVALUE('" & AbrBisDatum & "') " &
                    "OR HeBisDatum = #00:00:00#) "
            Else
                strFilter = " WHERE " &
                    "HeAbDatum  <= " & "DATEVALUE('" & AbrVonDatum & "') " &
                    "AND (HeBisDatum >= " & "DATEVALUE('" & AbrBisDatum & "') " &
                    "OR HeBisDatum = #00:00:00#) "
            End If

            ' Sorting by AdrNr and then HeObjNr puts equal pairs next to each other, which the
            ' duplicate check in the loop below depends on.
            sqlstring = "SELECT * FROM HauseigentümerDaten " & strFilter & " ORDER BY AdrNr, HeObjNr, HeHeNr"

            theData = theCon.abfrageAusführen(sqlstring)
            If theData.Rows.Count = 0 Then Return Nothing

            ' Field(Of Integer) throws on DBNull or a non-integer first column. That exception is
            ' caught below and the method returns Nothing.
            erg = (From r In theData
                   Select r.Field(Of Integer)(0)).ToList

            'sortierte liste erzeugen zum abarbeiten
            '##Erzeuge eine Tabelle die entsprechend AdrNr,ObjNr gefilter und sortiert werden kann
            tblAdressObjNummern = New DataTable
            tblAdressObjNummern.Columns.Add("ID")
            tblAdressObjNummern.Columns.Add("AdrNr")
            tblAdressObjNummern.Columns.Add("ObjNr")

            ' The table gets one row per address and object, in AdrNr, HeObjNr order. An object
            ' with several owners at one address appears once.
            For i As Integer = 0 To theData.Rows.Count - 1
                ' Rows (1,5), (1,5), (1,7), (2,5) as (AdrNr, HeObjNr) give table rows with IDs 0,
                ' 2 and 3. ID is the index of the first record of each pair.
                If i > 0 AndAlso theData.Rows(i)("AdrNr").Equals(theData.Rows(i - 1)("AdrNr")) AndAlso theData.Rows(i)("HeObjNr").Equals(theData.Rows(i - 1)("HeObjNr")) Then Continue For
                Dim row As DataRow = tblAdressObjNummern.NewRow
                row("ID") = i
                row("AdrNr") = theData.Rows(i).Item("AdrNr")
                row("ObjNr") = theData.Rows(i).Item("HeObjNr")
                tblAdressObjNummern.Rows.Add(row)
            Next

            Return erg

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in GetObjekteProHeAdresse"
            err.VbStandardFehler(ex)
            Return Nothing
        Finally
            ' The connection is closed on every path inside the Try, including the early Return
            ' Nothing.
            theCon.schließen()
        End Try

    End Function
    ''' <summary>
    ''' Needs tblAdressObjNummern from GetObjekteProHeAdresse and a loaded ObjData. The progress bar
    ''' maximum is the ObjData row count, but it steps once per address and object pair.
    ''' </summary>
    Private Sub TabelleFüllenNachAdrNr()
        Try
            progBar.Maximum = (ObjData.Rows.Count)
            progBar.Value = 0

            'jetzt hier abfragen, ob gespeichert werden soll
            Dim bInDoku As Boolean = funktionen.SaveToDokuVerw(Info)

            'Initialisieren
            InitializePrintDialog(bInDoku)

            'Jahr zuordnen
            Dim Jahr = CDate(inpAbrBisDatum.Text).Year
            Dim ObjWrk As DataRow

            'Adressnummern der Objekte durchlaufen
            For ObjZä As Integer = 0 To tblAdressObjNummern.Rows.Count - 1
                'auf die ObjektNummern im ObjektDatenTopf zugreifen
                Dim row = ObjData.Select("ObjNummer = " & tblAdressObjNummern.Rows(ObjZä).Item("ObjNr"), "")
                ' The object number text is inserted unquoted, so ObjNummer is compared as a
                ' number.
                If row.Length = 0 Then Continue For '..falls Objekt nicht mehr da, z. B. nach Schlüssel löschen in Stammdaten

                ObjWrk = row(0)
                ' DruckAdrNr holds the address of the current pair and limits the second owner
                ' pass below.
                DruckAdrNr = tblAdressObjNummern.Rows(ObjZä).Item("AdrNr")

                Dim ObjNr As String = Format(ObjWrk.Item("ObjNummer"), "00000")
                lblProgress.Text = "Verarbeite Objekte..." & ObjNr
                Application.DoEvents()

                progBar.PerformStep()
                Application.DoEvents()

                'Objektbeide selektieren
                ObjBeiblPosSelect(ObjNr)

                ' KkData is checked right after ObjBeiblPosSelect. If it is empty, the object is
                ' skipped before the work table is cleared.
                If KkData.Rows.Count = 0 Then Continue For
                'Rows löschen, um Werte zurück zu setzen
                For Each wrkRow As DataRow In WrkData.Rows
                    ' Delete only marks the rows. EndCurrentEdit commits pending bound edits,
                    ' update writes the deletions, and the re-query loads a fresh BeiblVerarb
                    ' table before new rows are written.
                    wrkRow.Delete()
                Next
                Me.BindingContext(WrkData).EndCurrentEdit()
                WrkCon.update()
                WrkData = WrkCon.abfrageAusführen("SELECT * FROM BeiblVerarb")

                ' A new sums object per object keeps totals from carrying over between objects.
                ObjSummen = New ObjSummObjekt
                For Each KkDataRow As DataRow In KkData.Rows
                    ObjWorkSatzSchreiben(KkDataRow, False)
                Next
                Me.BindingContext(WrkData).EndCurrentEdit()
                WrkCon.update()

                If ObjSummen.ObjEinnVerrpfl_25_75 <> 0 Then
                    ' The 25 % share is rounded to two decimals and the 75 % share is the
                    ' remainder, so the two always add up to the total: 40.00 gives 10.00 and
                    ' 30.00.
                    ObjSummen.ObjEinnVerrpfl_25 = Format(CDbl(ObjSummen.ObjEinnVerrpfl_25_75) * 0.25, "0.00")
                    ObjSummen.ObjEinnVerrpfl_75 = ObjSummen.ObjEinnVerrpfl_25_75 - ObjSummen.ObjEinnVerrpfl_25
                End If
                ' The 25 % share counts with the taxable receipts and the 75 % share with the
                ' tax-free ones. ObjEinnahmen is the sum of both.
                ObjSummen.ObjEinnVerrpflRückl = ObjSummen.ObjEinnVerrpfl + ObjSummen.ObjEinnVerrpfl_25
                ObjSummen.ObjEinnVerrfreiRückl = ObjSummen.ObjEinnVerrfrei + ObjSummen.ObjEinnVerrpfl_75
                ObjSummen.ObjEinnahmen = ObjSummen.ObjEinnVerrpflRückl + ObjSummen.ObjEinnVerrfreiRückl

                With ObjWrk
                    ' The amount is negative: 50000 at 2 % gives -1000.00. It is set only when
                    ' both values are positive.
                    If .Item("ObjEinhWertAlt") > 0 And .Item("ObjAfaProz") > 0 Then
                        ObjSummen.ObjAfa = Format(-.Item("ObjEinhWertAlt") * .Item("ObjAfaProz") / 100, "0.00")
                    End If
                    LtztBeiblJahr = .Item("ObjLtztBeiblJahr")
                End With

                'NeueGrossrepSch, NeueInstandsSch, NeueInstandhSch und NeueHerstaufwSch true setzen falls entsprechende Position im Beiblatt stehen soll
                CheckNeueGrossrep(Jahr, ObjWrk)

                CheckNeueInstandh(Jahr, ObjWrk)

                CheckNeueInstands(Jahr, ObjWrk)

                CheckNeuerHerstaufw(Jahr, ObjWrk)

                Dim ObjHeAnteileJahrNeuVon As Integer = Jahr - 66 + 1
                Dim ObjHeAnteileJahrNeuBis As Integer = Jahr - 66 + 1
                Dim Ziffer As Integer = Jahr

                ObjSelectHerstaufw(ObjWrk)
                If ObDataHerst.Rows.Count > 0 Then
                    ' Only the last ObDataHerst row is checked. A missing BeiblAfaJahre for the
                    ' current year is written back as 15 through ObConHerst, so the default
                    ' persists for later runs.
                    With ObDataHerst.Rows(ObDataHerst.Rows.Count - 1)
                        If .Item("BeiblJahr") = Jahr Then
                            'aktuelles Jahr: Afa-Jahre auf 15 voreinstellen, falls keine Eintragung
                            If IsDBNull(.Item("BeiblAfaJahre")) Then
                                .Item("BeiblAfaJahre") = 15
                                Me.BindingContext(ObDataHerst).EndCurrentEdit()
                                ObConHerst.update()
                            End If
                            ObjSummen.ObjHerstellAfaJahre_15 = .Item("BeiblAfaJahre")
                        End If
                    End With
                End If

                ' The share total is computed before the owners are selected. An object without
                ' owners is skipped after this.
                ObjSummen.ObjSummeHeAnteile = ObjektHeAnteileSummeBilden(ObjNr)

                ObjektHeSelect(ObjNr)
                If HeData.Rows.Count = 0 Then Continue For

                For Each vrow As DataRow In HeData.Rows
                    ' The first pass runs HeVerarb with False for every owner of the object,
                    ' before ObjBeiblTeil_Echtverarb.
                    lblProgress.Text = "Verarbeite Objekte..." & ObjNr & " " & Format(vrow!HeHeNr, "0000")
                    System.Windows.Forms.Application.DoEvents()
                    HeVerarb(vrow, ObjWrk, False)
                Next

                ObjBeiblTeil_Echtverarb(ObjWrk)

                Dim counter As Integer = 0

                For Each vHeRow As DataRow In HeData.Rows

                    ' The second pass runs HeVerarb with True only for owners whose AdrNr equals
                    ' the current print address.
                    If vHeRow.Item("AdrNr") <> DruckAdrNr Then
                        Continue For
                    Else
                        HeVerarb(vHeRow, ObjWrk, True)
                        System.Windows.Forms.Application.DoEvents()

                        counter = counter + 1

                    End If
                Next

            Next

        Catch ex As Exception
            ' An error here ends the whole run, and the objects that remain are not processed.
            err.ProgrammName = "frmBeiblatt, in TabelleFüllenNachAdrNr"
            err.VbStandardFehler(ex)
        Finally
            ' The print dialog is disposed once, after all objects or after an error.
            If sylavoPrinter IsNot Nothing Then sylavoPrinter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' These six tables are rebuilt on every ExportObjektToPDF call and hold only the current
    ''' object's and owner's rows.
    ''' </summary>
    Dim PDFÜbergabeTabelle As DataTable
    Dim PDFÜbergabeTabelleObj As DataTable
    Dim PDFÜbergabeTabelleObjAntrag As DataTable
    Dim PDFÜbergabeTabelleHe As DataTable
    Dim PDFÜbergabeTabelleHeBasis As DataTable
    Dim PDFÜbergabeTabelleHeRücklage As DataTable

    Private Partial Class HeSummObjekt
    End Class
End Class
