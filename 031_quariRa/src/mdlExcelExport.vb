' Writes DataTables into new Excel workbooks through COM automation, and reopens an existing
' workbook to turn chosen columns into decimal numbers, optionally adding a header row and blank
' spacer rows. Each public routine starts its own hidden Excel instance and reports progress
' through a frmProgress window. ExportToExcel and ExportExcelTechemDatenaustausch fill the first
' worksheet cell by cell and save it in the Open XML workbook format. SpaltenWandler opens a
' workbook already on disk by its path and saves it back under the same name. Every routine's
' Finally block finds the Excel process from its window handle, so it can kill that process if
' Quit and ReleaseComObject leave it running.
Imports System.IO

Imports Microsoft
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Imports sylavoAllgError

Public Module mdlExcelExport

    ''' <summary>
    ''' Win32 call that writes the id of the process owning a window into lpdwProcessId. The Finally
    ''' blocks use it to turn Excel's Hwnd into a Process object.
    ''' </summary>
    Private Declare Auto Function GetWindowThreadProcessId Lib "user32.dll" (hwnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer


    ''' <summary>
    ''' Fills dt with test rows. Column MaxPoNr gets the number 9, and every other column gets a
    ''' text such as "Name dummy data @ 4". Every other column must therefore accept a string value.
    ''' </summary>
    Public Sub CreateDummyData(dt As DataTable)

        ' 0 To 30 is inclusive, so 31 rows are added.
        For i As Integer = 0 To 30

            Dim newRow As DataRow = dt.NewRow
            For Each dc As DataColumn In dt.Columns
                If dc.ColumnName = "MaxPoNr" Then
                    ' A value of 9 makes ExportToExcel compute MaxPoNR = 10 and stop its columns
                    ' at "PoNr_Z10".
                    newRow(dc.ColumnName) = 9

                Else
                    newRow(dc.ColumnName) = dc.ColumnName & " dummy data @ " & i.ToString
                End If
            Next
            dt.Rows.Add(newRow)

        Next
    End Sub

    ''' <summary>
    ''' Runs SpaltenWandler on BkAbr_Dummy.xls in the startup folder, converting columns H and J to
    ''' decimal. bObjektBk is False, so the row-code scan and the spacer rows are active.
    ''' </summary>
    Private Sub Test_SpaltenWandler()

        Dim dictSpaltenIndizes As New Generic.Dictionary(Of String, Type)()
        Dim strVorlage As String = Windows.Forms.Application.StartupPath
        ' Bitte die Datei BkAbr_Dummy.xls vorher mit Microsoft Excel anlegen 
        If IO.File.Exists(strVorlage & "\BkAbr_Dummy666.xls") Then File.Delete(strVorlage & "\BkAbr_Dummy666.xls")


        ' Spalten als DECIMAL mit AUTO-Nachkommastellen
        dictSpaltenIndizes.Add("H", Type.GetType("System.Decimal"))
        dictSpaltenIndizes.Add("J", Type.GetType("System.Decimal"))

        ' No header list is passed, so SpaltenWandler inserts no header row.
        SpaltenWandler(dictSpaltenIndizes, strVorlage & "\BkAbr_Dummy.xls", False)

        MsgBox("Arbeit des Spaltenwandlers ist abgeschlossen",
               MsgBoxStyle.Information,
               "Erfolg")

    End Sub

    ''' <summary>
    ''' Writes dt to a new workbook at strDateiName. It skips the columns in
    ''' lstAlleAusserDieseSpalten, DruckIndex, and VersAdresse unless mitVersandAdr is set, and it
    ''' limits the PoNr_Z columns. Two blank rows separate each change of the ObjNr value. When
    ''' subBn is set, the BnNr header reads SubBnNr.
    ''' </summary>
    Public Sub ExportToExcel(strDateiName As String,
                             dt As DataTable,
                             Optional lstAlleAusserDieseSpalten As List(Of String) = Nothing,
                             Optional subBn As Boolean = False,
                             Optional mitVersandAdr As Boolean = False)
        Dim frmProg As New frmProgress


        ' The caller's list is changed in place, because DruckIndex is added to it.
        If IsNothing(lstAlleAusserDieseSpalten) Then lstAlleAusserDieseSpalten = New List(Of String)
        lstAlleAusserDieseSpalten.Add("DruckIndex")

        ' Excel is started before the old file is deleted, so a failed delete must quit and
        ' release it by hand. That path does not reach the Finally block below.
        Dim xApp As Excel.Application = CType(CreateObject("Excel.Application", ""), Excel.Application)
        If xApp Is Nothing Then
            MsgBox("Excel Export nicht möglich, da Sie kein gültige Excel-Version eines MS Office Produkts installiert haben !" &
                   vbNewLine & "Export wird abgebrochen...",
                   MsgBoxStyle.Exclamation,
                   "Kein Excel installiert")

            Return
        End If


        If IO.File.Exists(strDateiName) Then
            Try
                IO.File.Delete(strDateiName)
            Catch ex As Exception
                MsgBox("Sie haben keine Berechtigung die vorhandene Excel Datei zu löschen. Bitte wenden Sie sich an Ihren System-/Netzwerk-Administrator.",
                       MsgBoxStyle.Critical,
                       "Benutzerrechte fehlen")
                xApp.Quit()
                Runtime.InteropServices.Marshal.ReleaseComObject(xApp)
                Return
            End Try
        End If


        ' Any Return inside this Try still runs the Finally block, which shuts Excel down and
        ' closes the progress form.
        Try

            Dim blnWriteColumHeader As Boolean = True

            Dim xWSh As Excel.Workbook = xApp.Workbooks.Add(Type.Missing)
            Dim xSheet As Excel.Worksheet
            Try
                xSheet = TryCast(xWSh.Worksheets(1), Worksheet)
            Catch ex As Exception
                MsgBox("Fehler beim Zugriff auf das erste Tabellenblatt ! Export wird abgebrochen...",
                       MsgBoxStyle.Exclamation,
                       "Fehler beim Export")
                Return
            End Try

            Dim intColumn As Integer
            Dim intRow As Integer
            Dim MaxPoNR As Integer = 0
            Try
                ' Compute returns the largest MaxPoNr in the table, and one is added to it. If
                ' Compute throws, for example because the column is missing, MaxPoNR stays 0 and
                ' every column whose name contains "_Z" is skipped.
                MaxPoNR = dt.Compute("MAX(MaxPoNr)", "") + 1
            Catch ex As Exception
            End Try

            ' Wegen der Verkettung der Pos-Kommentare ist die Anzahl immer 19 Z-Spalten 
            If MaxPoNR > 20 Then MaxPoNR = 20

            ' Name of the first column that is no longer exported. For example, a maximum MaxPoNr
            ' of 30 gives 31, which is capped to 20, so the export stops at "PoNr_Z20". With
            ' MaxPoNR = 0 the name "PoNr_Z0" is never reached, because "_Z" columns are skipped
            ' first.
            Dim strLastColumHead As String = "PoNr_Z" & MaxPoNR

            frmProg.progBar.Maximum = dt.Rows.Count
            frmProg.lblProgress.Text = "Exportiere nach Excel..."
            frmProg.Show()

            For Each dc As DataColumn In dt.Columns
                ' This check runs before the exclusion filters, so a BlockStiegeStockTür column
                ' disables the text format below even when that column is excluded.
                If blnWriteColumHeader And dc.ColumnName = "BlockStiegeStockTür" Then blnWriteColumHeader = False

                ' The header loop and the data loop below must apply the same filters in the same
                ' order. Otherwise the headers and the values shift against each other.
                If lstAlleAusserDieseSpalten.Contains(dc.ColumnName) And lstAlleAusserDieseSpalten.Count > 0 Then
                    Continue For
                End If

                If dc.ColumnName.Contains("_Z") And MaxPoNR = 0 Then
                    Continue For
                End If

                ' MaxPonr von Pos. kann sehr viel grösser sein als MaxPoNr Kopf-Pos == > #Spalten ?
                If dc.ColumnName = strLastColumHead Then
                    ' Exit For ends the column loop, so this column and every later column are
                    ' left out, whatever their names.
                    Exit For
                End If

                If dc.ColumnName = "VersAdresse" And mitVersandAdr = False Then
                    Continue For
                End If

                intColumn += 1
                If subBn = True AndAlso dc.ColumnName = "BnNr" Then
                    xSheet.Cells(1, intColumn) = "SubBnNr"
                Else
                    xSheet.Cells(1, intColumn) = dc.ColumnName
                End If
            Next

            If blnWriteColumHeader Then
                Dim r1 As Excel.Range = xSheet.Range("F:I", Type.Missing)
                r1.Select()
                r1.NumberFormat = "@"
            End If

            Dim intIDex As Integer = 0
            intRow = 1
            ' intRow starts at 2 because row 1 holds the headers. It can jump ahead further than
            ' one row per DataRow when ObjNr changes.
            For Each dr As DataRow In dt.Rows
                intRow += 1
                intColumn = 0
                ' intColumn is reset for each DataRow, so the cell columns follow only the columns
                ' that pass the filters.
                For Each dc As DataColumn In dt.Columns
                    If lstAlleAusserDieseSpalten.Contains(dc.ColumnName) And lstAlleAusserDieseSpalten.Count > 0 Then
                        Continue For
                    End If
                    If dc.ColumnName.Contains("_Z") And MaxPoNR = 0 Then
                        Continue For
                    End If

                    ' MaxPonr von Pos. kann sehr viel grösser sein als MaxPoNr Kopf-Pos == > #Spalten ?
                    If dc.ColumnName = strLastColumHead Then
                        Exit For
                    End If

                    If dc.ColumnName = "VersAdresse" And mitVersandAdr = False Then
                        Continue For
                    End If


                    ' Matches every column whose name contains ObjNr. Each such column is compared
                    ' with the same intIDex.
                    If dc.ColumnName.IndexOf("ObjNr") >= 0 Then

                        If IsNumeric(dr(dc.ColumnName)) Then

                            ' Bei neue ObjNr - Zeile schmaler zur neuen Partei 
                            ' Bei <> 0,0,0 = BK-Rechnung, <> 0,1,1 = SL-Rechnung, <> 0,1,0 ist Summenrechnung Bankabrechung & Superkaltwasser 
                            If intIDex <> dr(dc.ColumnName) Then
                                ' Remembers the current ObjNr so that the following rows with the
                                ' same value stay together.
                                intIDex = dr(dc.ColumnName) '   Neue ObjNr
                                ' Die erste Partei nicht verschieben 
                                If intRow > 2 Then
                                    ' Leaves two empty rows before each new ObjNr group, from this
                                    ' column on for the rest of the table. For ObjNr values 5, 5,
                                    ' 7 the rows are written to 2, 3 and 6, so rows 4 and 5 stay
                                    ' empty.
                                    intRow += 2
                                End If
                            End If
                        End If
                    End If

                    intColumn += 1
                    ' Each cell is a separate COM call, which is why progress is reported per
                    ' DataRow.
                    xSheet.Cells(intRow, intColumn) = dr(dc.ColumnName)
                Next

                frmProg.progBar.PerformStep()
                ' intRow - 1 also counts the spacer rows, so the number shown can be larger than
                ' dt.Rows.Count.
                frmProg.lblProgress.Text = "Exportiere nach Excel (Zeile: " & intRow - 1 & " / " & dt.Rows.Count & ")"
                ' DoEvents lets the progress form repaint during the long COM loop.
                Windows.Forms.Application.DoEvents()
            Next

            ' AutoFit runs after all rows are written, so the column widths fit both the headers
            ' and the data.
            xSheet.Cells.EntireColumn.AutoFit()
            xSheet.Cells(1, 1).Select()

            frmProg.lblProgress.Text = "Speichern der Excel-Datei..."
            ' Saves in the xlsx format whatever extension strDateiName has. The old file was
            ' deleted above, so no overwrite prompt appears.
            xWSh.SaveAs(strDateiName,
                        XlFileFormat.xlOpenXMLWorkbook,
                        Type.Missing,
                        Type.Missing,
                        Type.Missing,
                        Type.Missing,
                        XlSaveAsAccessMode.xlNoChange,
                        Type.Missing,
                        Type.Missing,
                        Type.Missing,
                        Type.Missing,
                        Type.Missing)
            xWSh.Close(True, Type.Missing, Type.Missing)

            frmProg.Close()
            frmProg = Nothing

            MsgBox("Der Export nach Excel wurde erfolgreich beendet!",
                   MsgBoxStyle.Information,
                   "Erfolg")
        Catch ex As Exception
            MsgBox("Ups da ist etwas schief gegangen: " & vbNewLine & ex.Message,
                   MsgBoxStyle.Critical,
                   "Abbruch")
        Finally
            If Not IsNothing(xApp) Then
                ' Hwnd must be read before Quit and ReleaseComObject, because the COM object
                ' cannot be used after it is released.
                Dim excelHwnd As Integer = xApp.Hwnd
                Dim excelProcId As Integer = 0
                GetWindowThreadProcessId(CType(excelHwnd, IntPtr), excelProcId)
                ' The Process is looked up while Excel is still running, so the kill check below
                ' still has a handle after Quit.
                Dim p As Process = Process.GetProcessById(excelProcId)

                xApp.Quit()

                Runtime.InteropServices.Marshal.ReleaseComObject(xApp)
                xApp = Nothing

                ' Kills the Excel process only if it is still alive after Quit and the COM
                ' release.
                If Not p.HasExited Then
                    p.Kill()
                End If
            End If
            If Not IsNothing(frmProg) Then
                frmProg.Close()
                frmProg = Nothing
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Same flow as ExportToExcel, but every column is written with no filtering and no PoNr_Z
    ''' limit. Columns G and H are always formatted as text.
    ''' </summary>
    Public Sub ExportExcelTechemDatenaustausch(strDateiName As String,
                             dt As DataTable,
                             Optional subBn As Boolean = False)
        Dim frmProg As New frmProgress


        Dim xApp As Excel.Application = CType(CreateObject("Excel.Application", ""), Excel.Application)
        If xApp Is Nothing Then
            MsgBox("Excel Export nicht möglich, da Sie kein gültige Excel-Version eines MS Office Produkts installiert haben !" &
                   vbNewLine & "Export wird abgebrochen...",
                   MsgBoxStyle.Exclamation,
                   "Kein Excel installiert")

            Return
        End If


        If IO.File.Exists(strDateiName) Then
            Try
                IO.File.Delete(strDateiName)
            Catch ex As Exception
                MsgBox("Sie haben keine Berechtigung die vorhandene Excel Datei zu löschen. Bitte wenden Sie sich an Ihren System-/Netzwerk-Administrator.",
                       MsgBoxStyle.Critical,
                       "Benutzerrechte fehlen")
                xApp.Quit()
                Runtime.InteropServices.Marshal.ReleaseComObject(xApp)
                Return
            End Try
        End If


        Try

            ' Nothing in this method sets this flag to False, so the text format below is always
            ' applied.
            Dim blnWriteColumHeader As Boolean = True

            Dim xWSh As Excel.Workbook = xApp.Workbooks.Add(Type.Missing)
            Dim xSheet As Excel.Worksheet
            Try
                xSheet = TryCast(xWSh.Worksheets(1), Worksheet)
            Catch ex As Exception
                MsgBox("Fehler beim Zugriff auf das erste Tabellenblatt ! Export wird abgebrochen...",
                       MsgBoxStyle.Exclamation,
                       "Fehler beim Export")
                Return
            End Try

            Dim intColumn As Integer
            Dim intRow As Integer
            frmProg.progBar.Maximum = dt.Rows.Count
            frmProg.lblProgress.Text = "Exportiere nach Excel..."
            frmProg.Show()

            ' Every column is written, so intColumn matches the column's position in dt plus one.
            For Each dc As DataColumn In dt.Columns
                intColumn += 1

                If subBn = True AndAlso dc.ColumnName = "BnNr" Then
                    xSheet.Cells(1, intColumn) = "SubBnNr"
                Else
                    xSheet.Cells(1, intColumn) = dc.ColumnName
                End If
            Next

            ' Columns G and H get the text format before the data is written, so their values stay
            ' as they are in the table.
            If blnWriteColumHeader Then
                Dim r1 As Excel.Range = xSheet.Range("G:H", Type.Missing)
                r1.Select()
                r1.NumberFormat = "@"
            End If

            Dim intIDex As Integer = 0
            intRow = 1
            ' The same ObjNr grouping as in ExportToExcel: two empty rows are left before each new
            ' ObjNr value, starting from the second group.
            For Each dr As DataRow In dt.Rows
                intRow += 1
                intColumn = 0
                For Each dc As DataColumn In dt.Columns


                    If dc.ColumnName.IndexOf("ObjNr") >= 0 Then

                        If IsNumeric(dr(dc.ColumnName)) Then

                            ' Bei neue ObjNr - Zeile schmaler zur neuen Partei 
                            ' Bei <> 0,0,0 = BK-Rechnung, <> 0,1,1 = SL-Rechnung, <> 0,1,0 ist Summenrechnung Bankabrechung & Superkaltwasser 
                            If intIDex <> dr(dc.ColumnName) Then
                                intIDex = dr(dc.ColumnName) '   Neue ObjNr
                                ' Die erste Partei nicht verschieben 
                                If intRow > 2 Then
                                    ' For example, ObjNr values 3, 4 are written to rows 2 and 5.
                                    intRow += 2
                                End If
                            End If
                        End If
                    End If

                    intColumn += 1
                    xSheet.Cells(intRow, intColumn) = dr(dc.ColumnName)
                Next

                frmProg.progBar.PerformStep()
                frmProg.lblProgress.Text = "Exportiere nach Excel (Zeile: " & intRow - 1 & " / " & dt.Rows.Count & ")"
                Windows.Forms.Application.DoEvents()
            Next

            xSheet.Cells.EntireColumn.AutoFit()
            xSheet.Cells(1, 1).Select()

            frmProg.lblProgress.Text = "Speichern der Excel-Datei..."
            xWSh.SaveAs(strDateiName,
                        XlFileFormat.xlOpenXMLWorkbook,
                        Type.Missing,
                        Type.Missing,
                        Type.Missing,
                        Type.Missing,
                        XlSaveAsAccessMode.xlNoChange,
                        Type.Missing,
                        Type.Missing,
                        Type.Missing,
                        Type.Missing,
                        Type.Missing)
            xWSh.Close(True, Type.Missing, Type.Missing)

            frmProg.Close()
            frmProg = Nothing

            MsgBox("Der Export nach Excel wurde erfolgreich beendet!",
                   MsgBoxStyle.Information,
                   "Erfolg")
        Catch ex As Exception
            MsgBox("Ups da ist etwas schief gegangen: " & vbNewLine & ex.Message,
                   MsgBoxStyle.Critical,
                   "Abbruch")
        Finally
            If Not IsNothing(xApp) Then
                Dim excelHwnd As Integer = xApp.Hwnd
                Dim excelProcId As Integer = 0
                GetWindowThreadProcessId(CType(excelHwnd, IntPtr), excelProcId)
                Dim p As Process = Process.GetProcessById(excelProcId)

                xApp.Quit()

                Runtime.InteropServices.Marshal.ReleaseComObject(xApp)
                xApp = Nothing

                If Not p.HasExited Then
                    p.Kill()
                End If
            End If
            If Not IsNothing(frmProg) Then
                frmProg.Close()
                frmProg = Nothing
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Excel Spaltenformatwandler für den Datentyp Dezimal mit Nachkommastellen 
    ''' Erwartet als Input Dictionary(Of Spalte, Datentyp), z.B.: 
    ''' 
    '''         dictSpaltenIndizes.Add("F", GetType(Decimal)) - Dezimal-Typ mit AutoNachkommastellen, d.h. von Excel-Zahl übernehmen 
    ''' 
    ''' Andere Datentypen werden nicht gewandelt.
    ''' </summary>
    Public Sub SpaltenWandler(dictSpaltenIndizes As Dictionary(Of String, Type),
                              strDateiName As String,
                              bObjektBk As Boolean,
                              Optional lstOfHeaders As Generic.List(Of String) = Nothing)

        ' Checks for the file before Excel is started, so a missing file costs no COM start-up.
        If Not IO.File.Exists(strDateiName) Then
            MsgBox("Datei nicht vorhanden: " & vbNewLine & vbNewLine &
                   strDateiName, MsgBoxStyle.Critical, "Abbruch")
            Return
        End If

        If IsNothing(dictSpaltenIndizes) Then Exit Sub

        ' Unlike the exports, this method closes the progress form only after its Try block,
        ' outside Finally.
        Dim xl As Excel.Application = CType(CreateObject("Excel.Application", ""), Excel.Application)
        If xl Is Nothing Then
            MsgBox("Excel Export nicht möglich, da Sie kein gültige Excel-Version eines MS Office Produkts installiert haben !" &
                   vbNewLine & "Export wird abgebrochen...",
                   MsgBoxStyle.Exclamation,
                   "Kein Excel installiert")

            Return
        End If

        Dim xlWorkbooks As Excel.Workbooks = Nothing
        Dim xlWorkbook As Excel.Workbook = Nothing
        Dim xlWorksheet As Excel.Worksheet = Nothing
        Dim xlSheets As Excel.Sheets = Nothing
        Dim xlRange As Excel.Range = Nothing
        Dim frmProg As frmProgress = New frmProgress
        Dim blnWriteColHeader As Boolean
        Try
            ' With alerts off, the SaveAs to the same path below overwrites the file without a
            ' prompt.
            xl.DisplayAlerts = False

            xlWorkbooks = xl.Workbooks
            xlWorkbook = xlWorkbooks.Open(strDateiName)
            xl.Visible = False


            xlSheets = xlWorkbook.Sheets
            ' Only the first sheet is processed.
            xlWorksheet = CType(xlSheets(1), Excel.Worksheet)

            blnWriteColHeader = bObjektBk
            Dim intAppendedRows As New Generic.List(Of Integer)
            For Each kvp As KeyValuePair(Of String, Type) In dictSpaltenIndizes
                ' The last row is taken again for each dictionary entry, from Excel's End(xlDown)
                ' jump over the sheet's rows.
                Dim xlCellLast As Excel.Range = xlWorksheet.Rows.End(Excel.XlDirection.xlDown)
                ' Builds an address such as "H1:H120", so the header cell in row 1 is visited as
                ' well.
                Dim xlRanges As Excel.Range = xlWorksheet.Range(kvp.Key & "1" & ":" & kvp.Key & xlCellLast.Row)

                ' The progress maximum is set only once, on the first column. It assumes that
                ' every column has the same last row as the first.
                If frmProg.progBar.Value = 0 Then
                    frmProg.progBar.Maximum = xlCellLast.Row * dictSpaltenIndizes.Count
                    frmProg.lblProgress.Text = "Exportiere nach Excel..."
                    frmProg.Show()
                End If

                Dim iCodeZeilenNr As Integer = 1
                Dim ppidx_hk As Integer = 0
                Dim rgidx_hk As Integer = 0
                Dim mpidxLa_hk As Integer = 0
                For Each xlCell As Object In xlRanges
                    ' The row-code scan runs only while blnWriteColHeader is False. That is only
                    ' during the first dictionary entry, and only when bObjektBk is False.
                    ' iCodeZeilenNr follows the cell's row number.
                    If Not blnWriteColHeader Then
                        Try

                            ' Compares the codes in columns 1 to 3 of this row with the last
                            ' triple seen. CInt throws on text such as a header, and the catch
                            ' below then resets ppidx_hk.
                            If Not (ppidx_hk = CInt(xlWorksheet.Cells(iCodeZeilenNr, 1).Value)) Or
                                   Not (rgidx_hk = CInt(xlWorksheet.Cells(iCodeZeilenNr, 2).Value)) Or
                                   Not (mpidxLa_hk = CInt(xlWorksheet.Cells(iCodeZeilenNr, 3).Value)) Then

                                ' Upps -  Fehler falls die Zelle mit Text-Inhalt befüllt ist 
                                Integer.TryParse(xlWorksheet.Cells(iCodeZeilenNr, 1).Value, ppidx_hk)
                                ' TryParse leaves 0 in the variable when the cell is not an
                                ' integer.
                                Integer.TryParse(xlWorksheet.Cells(iCodeZeilenNr, 2).Value, rgidx_hk)
                                Integer.TryParse(xlWorksheet.Cells(iCodeZeilenNr, 3).Value, mpidxLa_hk)

                                ' Records a row whose column-1 code is positive and differs from
                                ' the previous row's triple. Row 1 is never recorded.
                                If ppidx_hk > 0 And iCodeZeilenNr > 1 Then
                                    intAppendedRows.Add(iCodeZeilenNr)
                                End If
                            End If
                        Catch ex_nofi As Exception
                            ' Resetting to 0 makes the next row with a numeric code count as a
                            ' change.
                            ppidx_hk = 0
                        End Try
                        iCodeZeilenNr += 1
                    End If

                    Try
                        If kvp.Value = Type.GetType("System.Decimal") Then
                            ' Writes the cell back as a Decimal, so numbers stored as text become
                            ' real numbers.
                            xlCell.Value = CType(xlCell.Value, Decimal)

                        Else
                            ' Other types throw here. The exception is swallowed below, so their
                            ' cells are left unchanged.
                            Throw New ArgumentException("Spalten-Wandler für Excel-Spalten unterstützt übergebenen Daten-Typ nicht: " &
                                                    vbNewLine & kvp.Value.ToString)
                        End If
                    Catch ex As Exception
                        ' A cell that cannot be converted, such as the header text, is skipped,
                        ' and the loop goes on.
                        blnWriteColHeader = blnWriteColHeader
                    End Try

                    frmProg.progBar.PerformStep()
                    frmProg.lblProgress.Text = "Exportiere nach Excel ..."
                    Windows.Forms.Application.DoEvents()
                Next 'Cells

                Dim cellHead As Excel.Range = xlWorksheet.Range(kvp.Key & "1")
                Try
                    ' The whole column gets a number format with thousands separators and two
                    ' decimal places, including its header cell, which keeps its text.
                    If kvp.Value = Type.GetType("System.Decimal") Then cellHead.EntireColumn.NumberFormat = "#,##0.00"
                Catch fexc As Exception
                    blnWriteColHeader = blnWriteColHeader
                End Try

                ' After the first column the scan is switched off, so later columns do not record
                ' the same rows again.
                blnWriteColHeader = True

                frmProg.progBar.PerformStep()
                frmProg.lblProgress.Text = "Exportiere nach Excel .."
                Windows.Forms.Application.DoEvents()

            Next 'dictSpaltenIndizes

            ' Inserting a row at row 1 moves all data down one row before any header text is
            ' written.
            If lstOfHeaders IsNot Nothing Then
                ' Pos Kopfzeilen einfügen 
                Dim rowFirstLine As Excel.Range = CType(xlWorksheet.Rows(1), Excel.Range)
                ' Each entry of lstOfHeaders goes into the same-numbered column, starting at A.
                rowFirstLine.Insert()
                For i As Integer = 1 To lstOfHeaders.Count
                    xlWorksheet.Cells(1, i).Value = lstOfHeaders((i - 1))
                Next
            End If

            'UL Zwischenzeilen einfügen 
            intAppendedRows.Reverse()
            ' The rows are inserted from the bottom up, so each insert leaves the smaller row
            ' numbers still to be handled in place. For example, recorded rows 5 and 9 are handled
            ' as 9 and then 5.
            For Each row As Integer In intAppendedRows
                ' Uses row + 1 because the header insert moved each original row r down to r + 1.
                ' The empty row is therefore inserted directly above the row where the code triple
                ' changed.
                Dim r As Excel.Range = CType(xlWorksheet.Rows(row + 1), Excel.Range)
                r.Insert()
            Next

            frmProg.progBar.Value = frmProg.progBar.Maximum
            ' Saves under the same path and in the workbook's own format, so an xls file stays
            ' xls.
            xlWorkbook.SaveAs(strDateiName,
                          xlWorkbook.FileFormat,
                          Type.Missing,
                          Type.Missing,
                          Type.Missing,
                          Type.Missing,
                          Excel.XlSaveAsAccessMode.xlNoChange,
                          Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing)

            xlWorkbook.Close(SaveChanges:=True)

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not IsNothing(xl) Then
                Dim excelHwnd As Integer = xl.Hwnd
                Dim excelProcId As Integer = 0
                GetWindowThreadProcessId(CType(excelHwnd, IntPtr), excelProcId)
                Dim p As Process = Process.GetProcessById(excelProcId)

                xl.Quit()

                Runtime.InteropServices.Marshal.ReleaseComObject(xl)
                xl = Nothing

                If Not p.HasExited Then
                    p.Kill()
                End If
            End If

        End Try

        ' The progress form is closed after the Finally block, so it closes both after success and
        ' after an error caught above.
        If Not IsNothing(frmProg) Then
            frmProg.Close()
            frmProg = Nothing
        End If

    End Sub


End Module
