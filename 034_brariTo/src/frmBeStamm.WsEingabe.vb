' Handles editing of the value-adjustment grid, where each row ties a position to a price index
' with a check month, index amount, index month and tolerance. It keeps the grid cells and the
' first row of WsData in step, and saves through WsCon.update. RowEnter runs first: it loads
' WsData and takes a snapshot of the current cells into the Alt fields and indexVPI. CellEnter and
' EditingControlShowing open the editor and attach key and combo handlers. CellValidating only
' flags bad text, and CellEndEdit then reverts or saves. InWertsichGridSelect turns every handler
' off while it is set.
Imports System.Windows
Imports hvwDBCon
Imports quariRa

Partial Public Class frmBeStamm
    Inherits hvwStandardForm
    Implements Forms.IMessageFilter

#Region "Variablendeklaration"
#End Region

#Region "Gridereignisse"

    ''' <summary>
    ''' Checks all four editable values of the row (columns 6 to 9) before saving anything. A bad
    ''' value in any of them reverts that cell and stops the save, even when another column was
    ''' edited. The sentinel 30.12.1899 stands for "no index date" and is shown as an empty cell.
    ''' </summary>
    Private Sub grdWertsicherung_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles grdWertsicherung.CellEndEdit

        ' While the grid is being filled or selected in code, edits must not write back to the
        ' database.
        If InWertsichGridSelect = True Then Exit Sub
        Try
            Dim dIndexDatum As DateTime
            Dim dNeuIndex As Decimal
            Dim iPrfMon As Integer
            Dim dTolProz As Decimal

            ' CellValidating sets this flag for a rejected value in columns 6 to 9. Here the
            ' edited cell is reset to its last accepted value. The flag is cleared so it applies to
            ' one edit only.
            If grdWsDatumsFehler = True Then
                Select Case e.ColumnIndex
                    Case 6
                        grdWertsicherung.Rows(e.RowIndex).Cells(6).Value = AltPrfMon
                    Case 7
                        grdWertsicherung.Rows(e.RowIndex).Cells(7).Value = FormatNumber(AltIndexBetrag, 2)
                    Case 8
                        grdWertsicherung.Rows(e.RowIndex).Cells(8).Value = If(AltIndexDatum = CDate("30.12.1899"), String.Empty, AltIndexDatum.ToString("MM.yyyy"))
                    Case 9
                        grdWertsicherung.Rows(e.RowIndex).Cells(9).Value = FormatNumber(AltTolProz, 2)
                End Select
                grdWsDatumsFehler = False
                Exit Sub
            End If

            ' Column 5 holds the index type, so a row without one cannot be checked.
            If IsDBNull(grdWertsicherung.Rows(e.RowIndex).Cells(5).Value) Then Exit Sub
            ' With no index type, a date entry is refused and the row is cleared to amount 0 and
            ' no date. If the date cell is already blank, nothing needs undoing.
            If grdWertsicherung.Rows(e.RowIndex).Cells(5).Value = "keine IndexZuordnung" Then
                If Trim(CStr(grdWertsicherung.Rows(e.RowIndex).Cells(8).Value)) = String.Empty Then Exit Sub
                MsgBox("Sie haben keine Indexart angegeben. Wählen Sie bitte zuerst einen " &
                       "Verbraucherpreis-Index aus und wiederholen Sie anschließend die Eingabe.", MsgBoxStyle.Information, "keine Indexzuordnung")
                grdWertsicherung.Rows(e.RowIndex).Cells(8).Value = String.Empty
                grdWertsicherung.Rows(e.RowIndex).Cells(7).Value = 0
                AltIndexBetrag = 0
                AltIndexDatum = CDate("30.12.1899")
                indexVPI = 0
                Exit Sub
            End If

            ' Reads short month entries that use any one separator, with 3 to 7 characters. For
            ' example "3/2021" gives anzZeichen 1 and test "/". The month part is "3" and the year
            ' part is "2021", so the date becomes CDate("01.3.2021").
            If Len(grdWertsicherung.Rows(e.RowIndex).Cells(8).Value) > 2 And Len(grdWertsicherung.Rows(e.RowIndex).Cells(8).Value) < 8 Then
                Dim test As String = grdWertsicherung.Rows(e.RowIndex).Cells(8).Value
                Dim anzZeichen As Integer = 0
                ' When the loop ends, test holds the last non-digit character, which is used as
                ' the separator.
                For Each s As Char In test
                    If Not IsNumeric(s) Then
                        anzZeichen += 1
                        test = CStr(s)
                    End If
                Next
                ' Entries with no separator or with more than one are left to the general parse
                ' below.
                If anzZeichen = 1 Then
                    Dim inStr As String = grdWertsicherung.Rows(e.RowIndex).Cells(8).Value
                    Dim erg As String = String.Empty
                    If inStr.Length > 0 Then
                        erg = inStr.Substring(inStr.IndexOf(test) + 1)
                        inStr = inStr.Substring(0, inStr.IndexOf(test))
                        If erg.Length > 0 Or inStr.Length > 0 Then
                            dIndexDatum = CDate("01" & "." & inStr & "." & erg)
                        End If
                    End If
                End If
            End If

            ' dIndexDatum is still the default Date, so the separator parse did not run or found
            ' no usable separator.
            If dIndexDatum = CDate("12:00:00 AM") Then
                ' On a failed parse, the amount cell is first repaired to the snapshot value, so
                ' the CDec calls below always get a number.
                If Not DateTime.TryParse(grdWertsicherung.Rows(e.RowIndex).Cells(8).Value, dIndexDatum) Then
                    'Wenn kein Datum eingegeben wurde, so Meldung anzeigen und den Defaultwert setzen und die Eingabe abbrechen
                    If IsDBNull(grdWertsicherung.Rows(e.RowIndex).Cells(7).Value) Then
                        grdWertsicherung.Rows(e.RowIndex).Cells(7).Value = FormatNumber(AltIndexBetrag, 2)
                    Else
                        If Not IsNumeric(grdWertsicherung.Rows(e.RowIndex).Cells(7).Value) Then
                            grdWertsicherung.Rows(e.RowIndex).Cells(7).Value = FormatNumber(AltIndexBetrag, 2)
                        End If
                    End If
                    ' Both cells are empty or zero, so there is nothing to keep and nothing to
                    ' ask.
                    If grdWertsicherung.Rows(e.RowIndex).Cells(8).Value = String.Empty And CDec(grdWertsicherung.Rows(e.RowIndex).Cells(7).Value) = 0 Then Exit Sub
                    ' Clearing the date of a row that still has an amount is treated as a request
                    ' to remove the whole index assignment, so the user must confirm.
                    If grdWertsicherung.Rows(e.RowIndex).Cells(8).Value = String.Empty And CDec(grdWertsicherung.Rows(e.RowIndex).Cells(7).Value) > 0 Then
                        If MsgBox("Wollen Sie den ausgewählten Index wirklich auf 0 setzen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Index löschen") = MsgBoxResult.Yes Then
                            grdWertsicherung.Rows(e.RowIndex).Cells(8).Value = String.Empty
                            grdWertsicherung.Rows(e.RowIndex).Cells(7).Value = 0
                            AltIndexBetrag = 0
                            AltIndexDatum = CDate("30.12.1899")
                            grdWertsicherung.Rows(e.RowIndex).Cells(5).Value = colWsIndArt.Items(0)
                            indexVPI = 0
                            ' Row 0 of WsData is the record that RowEnter loaded for this row.
                            ' Date sentinel, amount 0 and index type 0 together mean "no index".
                            WsData.Rows(0)("BeWsLtztIndexDatum") = CDate("30.12.1899")
                            WsData.Rows(0)("BeWsLtztIndex") = 0
                            WsData.Rows(0)("BeWsIndexArt") = 0
                            WsCon.update()
                            Exit Sub
                        End If
                    End If
                    ' The user declined, or the text is not a date: the previous month is shown
                    ' again.
                    grdWertsicherung.Rows(e.RowIndex).Cells(8).Value = If(AltIndexDatum = CDate("30.12.1899"), String.Empty, AltIndexDatum.ToString("MM.yyyy"))
                    Exit Sub
                End If
            End If

            ' Accepts index months from 1900 up to two years after today. Anything outside that
            ' range is reverted.
            If dIndexDatum > CDate(DateAdd(DateInterval.Year, 2, Now)) Or dIndexDatum < CDate("01.01.1900") Then
                grdWertsicherung.Rows(e.RowIndex).Cells(8).Value = If(AltIndexDatum = CDate("30.12.1899"), String.Empty, AltIndexDatum.ToString("MM.yyyy"))
                Exit Sub
            Else
                ' Index dates are stored as the first of the month. For example, 17.05.2020
                ' becomes 01.05.2020.
                If Not dIndexDatum.Day = 1 Then dIndexDatum = CDate("01." & dIndexDatum.Month & "." & dIndexDatum.Year)
            End If

            'IndexwertPrüfung
            If Not Decimal.TryParse(grdWertsicherung.Rows(e.RowIndex).Cells(7).Value, dNeuIndex) Then
                ' A non-numeric amount falls back to the snapshot from RowEnter, shown with two
                ' decimals.
                grdWertsicherung.Rows(e.RowIndex).Cells(7).Value = FormatNumber(AltIndexBetrag, 2)
                Exit Sub
            End If

            ' The check month must be a whole number from 0 to 12. Otherwise the snapshot value is
            ' restored.
            If Not Integer.TryParse(grdWertsicherung.Rows(e.RowIndex).Cells(6).Value, iPrfMon) Then
                grdWertsicherung.Rows(e.RowIndex).Cells(6).Value = AltPrfMon
                Exit Sub
            Else
                If iPrfMon < 0 Or iPrfMon > 12 Then
                    grdWertsicherung.Rows(e.RowIndex).Cells(6).Value = AltPrfMon
                    Exit Sub
                End If
            End If

            ' Tolerance is a percentage and must lie between 0 and 100 inclusive.
            If Not Decimal.TryParse(grdWertsicherung.Rows(e.RowIndex).Cells(9).Value, dTolProz) Then
                grdWertsicherung.Rows(e.RowIndex).Cells(9).Value = FormatNumber(AltTolProz, 2)
                Exit Sub
            Else
                If dTolProz < 0 Or dTolProz > 100 Then
                    grdWertsicherung.Rows(e.RowIndex).Cells(9).Value = FormatNumber(AltTolProz, 2)
                    Exit Sub
                End If
            End If


            ' Only the edited column is written. Amount and date go through SetWSDatenBe with the
            ' current index type, and the other two columns are saved here directly.
            With WsData.Rows(0)
                Select Case e.ColumnIndex
                    Case 6
                        .Item("BeWsPrfMon") = iPrfMon
                        grdWertsicherung.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Convert.ToInt32(iPrfMon)
                        WsCon.update()
                    Case 7, 8
                        ' Both the date and the amount are passed, because either edit needs the
                        ' pair that belongs together.
                        SetWSDatenBe(e.ColumnIndex, dIndexDatum, dNeuIndex, indexVPI, e.RowIndex)
                    Case 9
                        ' The raw cell text is stored. The cell is then shown again with two
                        ' decimals.
                        .Item("BeWsTlProz") = grdWertsicherung.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                        grdWertsicherung.Rows(e.RowIndex).Cells(9).Value = FormatNumber(dTolProz, 2)
                        WsCon.update()
                End Select
            End With

            ' Detaches the combo handler after an edit, so a later change of the reused combo
            ' control does not run comboBox_SelectedIndexChanged.
            If cmb IsNot Nothing Then RemoveHandler cmb.SelectedIndexChanged, AddressOf comboBox_SelectedIndexChanged

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in grdWertsicherung_CellEndEdit"
            err.VbStandardFehler(ex)
        Finally
            ' Runs on every exit path, including the early Exit Sub returns and errors.
            grdInEditMode = False
        End Try
    End Sub

    ''' <summary>
    ''' Users with read-only rights never get an editor. For others, columns 6 to 9 open for editing
    ''' as soon as they are entered, with the text selected.
    ''' </summary>
    Private Sub grdWertsicherung_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles grdWertsicherung.CellEnter
        If InWertsichGridSelect = True Then Exit Sub
        If Info.Zugriffsrecht.BeBnStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then Exit Sub

        Dim colInd As Integer
        colInd = grdWertsicherung.CurrentCell.ColumnIndex

        If colInd > 5 And colInd < 10 Then grdWertsicherung.BeginEdit(True)
    End Sub


    ''' <summary>
    ''' The grid reuses its editing controls, so each handler is removed before it is added.
    ''' Otherwise one key press or selection would raise the handler several times.
    ''' </summary>
    Private Sub grdWertsicherung_EditingControlShowing(sender As Object, ByVal e As Forms.DataGridViewEditingControlShowingEventArgs) _
        Handles grdWertsicherung.EditingControlShowing
        Try
            ' The combo is kept in cmb, because comboBox_SelectedIndexChanged reads its
            ' SelectedIndex and CellEndEdit detaches it.
            If TypeOf (e.Control) Is Forms.ComboBox Then
                cmb = CType(e.Control, Forms.ComboBox)
                Try
                    RemoveHandler cmb.SelectedIndexChanged, AddressOf comboBox_SelectedIndexChanged
                Catch ex As Exception
                End Try
                AddHandler cmb.SelectedIndexChanged, AddressOf comboBox_SelectedIndexChanged
                Try
                    RemoveHandler cmb.KeyDown, AddressOf grdWertsicherung_KeyDown
                Catch ex As Exception
                End Try
                AddHandler cmb.KeyDown, AddressOf grdWertsicherung_KeyDown
            Else
                ' Only the four numeric and date columns get the key filter. Other text columns
                ' accept any input.
                If grdWertsicherung.CurrentCell.ColumnIndex = 6 Or grdWertsicherung.CurrentCell.ColumnIndex = 7 Or
               grdWertsicherung.CurrentCell.ColumnIndex = 8 Or grdWertsicherung.CurrentCell.ColumnIndex = 9 Then
                    If TypeOf (e.Control) Is Forms.TextBox Then
                        Dim txt As Forms.TextBox = CType(e.Control, Forms.TextBox)
                        Try
                            RemoveHandler txt.KeyPress, AddressOf GridTextBoxWertsicherung_KeyPress
                        Catch ex As Exception
                        End Try
                        AddHandler txt.KeyPress, AddressOf GridTextBoxWertsicherung_KeyPress
                        Try
                            RemoveHandler txt.KeyDown, AddressOf grdWertsicherung_KeyDown
                        Catch ex As Exception
                        End Try
                        AddHandler txt.KeyDown, AddressOf grdWertsicherung_KeyDown
                    End If
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in grdWertsicherung_EditingControlShowing"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    'Validierung von Nategativwerten und nicht numerischen Werten
    Private Sub GridTextBoxWertsicherung_KeyPress(sender As Object, e As Forms.KeyPressEventArgs)
        ' Setting Handled to True drops the key. Only digits, '.', ',', '-', 'q' and backspace
        ' (Chr(8)) reach the cell.
        e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = "." Or e.KeyChar = "," Or e.KeyChar = "-" _
                         Or e.KeyChar = Chr(8) Or e.KeyChar = "q"c)
    End Sub

    ''' <summary>
    ''' Saves a combo selection as soon as it changes, based on the current column: 4 is the
    ''' variant, 5 is the index type and 10 goes to BeWsBlKz. Each path ends in WsCon.update, except
    ''' the index-reset branches that return early.
    ''' </summary>
    Private Sub comboBox_SelectedIndexChanged(sender As Object, e As EventArgs)
        If InWertsichGridSelect = True Then Exit Sub
        If IsNothing(cmb) Then Exit Sub

        ' SelectedIndex is the value stored in the database, so the order of the combo items fixes
        ' the stored codes.
        Dim idxIndex As Integer = cmb.SelectedIndex
        Dim datIndex As Decimal


        Try

            With WsData.Rows(0)
                Select Case grdWertsicherung.CurrentCell.ColumnIndex
                    Case 4 'Wertsicherung Typ
                        .Item("BeWsVariante") = idxIndex
                    Case 5
                        Dim datAlt As DateTime
                        ' indexVPI is the index type loaded in RowEnter or set by the last change.
                        If indexVPI = idxIndex Then
                            'Die Ausgewählte Indexart hat sich nicht geändert
                        Else
                            ' Index 0 is the first item of colWsIndArt, which means "no index".
                            ' Picking it clears the amount and date after the user confirms.
                            If idxIndex = 0 Then
                                If MsgBox("Wollen Sie den ausgewählten Index wirklich auf 0 setzen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Index löschen") = MsgBoxResult.Yes Then
                                    grdWertsicherung.Rows(grdWertsicherung.CurrentCell.RowIndex).Cells(8).Value = String.Empty
                                    grdWertsicherung.Rows(grdWertsicherung.CurrentCell.RowIndex).Cells(7).Value = 0
                                    AltIndexBetrag = 0
                                    AltIndexDatum = CDate("30.12.1899")
                                    grdWertsicherung.Rows(grdWertsicherung.CurrentCell.RowIndex).Cells(5).Value = colWsIndArt.Items(0)
                                    indexVPI = 0
                                    WsData.Rows(0)("BeWsLtztIndexDatum") = CDate("30.12.1899")
                                    WsData.Rows(0)("BeWsLtztIndex") = 0
                                    WsData.Rows(0)("BeWsIndexArt") = 0
                                    WsCon.update()
                                    Exit Sub
                                End If
                                ' When the reset is declined, the combo shows the previous type
                                ' again and nothing is saved.
                                sender.SelectedIndex = indexVPI
                                idxIndex = indexVPI
                                Exit Sub
                            End If
                            ' Begins from "no date" and amount 0, then takes over any valid date
                            ' and amount already in the row.
                            datAlt = CDate("30.12.1899")
                            datIndex = 0
                            If Trim(grdWertsicherung.Rows(grdWertsicherung.CurrentCell.RowIndex).Cells(8).Value) <> String.Empty Then
                                If IsDate(grdWertsicherung.Rows(grdWertsicherung.CurrentCell.RowIndex).Cells(8).Value) Then
                                    datAlt = grdWertsicherung.Rows(grdWertsicherung.CurrentCell.RowIndex).Cells(8).Value
                                End If
                            End If
                            If Trim(grdWertsicherung.Rows(grdWertsicherung.CurrentCell.RowIndex).Cells(7).Value) <> String.Empty Then
                                If IsNumeric(grdWertsicherung.Rows(grdWertsicherung.CurrentCell.RowIndex).Cells(7).Value) Then
                                    datIndex = grdWertsicherung.Rows(grdWertsicherung.CurrentCell.RowIndex).Cells(7).Value
                                End If
                            End If
                            ' With no date in the row, a new index type starts from the newest
                            ' entry of the general index table.
                            If datAlt = CDate("30.12.1899") Then
                                'Setzen der zuletzt bekannten Indexwerte beim Index starten
                                .Item("BeWsIndexArt") = idxIndex
                                If idxIndex > 0 Then
                                    ' The table has one value column per index type. For example,
                                    ' idxIndex 2 reads AllgIndex2. Sorting by date descending puts
                                    ' the newest month in row 0.
                                    IxData = IxCon.abfrageAusführen("SELECT AllgIndDatum, AllgIndex" & idxIndex & " FROM AllgIndexTabelle ORDER BY AllgIndDatum DESC")
                                    If IxData.Rows.Count > 0 Then
                                        datAlt = CDate(IxData.Rows(0)("AllgIndDatum").ToString())
                                        datIndex = CDec(IxData.Rows(0)("AllgIndex" & idxIndex).ToString())
                                        SetWSDatenBe(grdWertsicherung.CurrentCell.ColumnIndex, datAlt, datIndex, idxIndex, grdWertsicherung.CurrentCell.RowIndex)
                                        MsgBox("Die Indexdaten wurden auf den letzten Eintrag Ihrer Indextabelle laut " &
                                               colWsIndArt.Items(idxIndex).ToString() & " gesetzt. Bitte ändern Sie diese auf das von  Ihnen gewünschte Indexdatum ab.", MsgBoxStyle.Information, "Indexdaten")
                                    End If
                                End If
                            Else
                                ' An existing date and amount are kept and saved under the new
                                ' index type.
                                SetWSDatenBe(grdWertsicherung.CurrentCell.ColumnIndex, datAlt, datIndex, idxIndex, grdWertsicherung.CurrentCell.RowIndex)
                            End If
                            ' Updated only after the save, so a later CellEndEdit passes the new
                            ' type to SetWSDatenBe.
                            indexVPI = idxIndex
                        End If
                    ' Column 10 is saved as the raw selected position.
                    Case 10
                        .Item("BeWsBlKz") = idxIndex
                End Select
            End With
            ' Commits whatever the Select Case wrote to WsData row 0.
            WsCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in comboBox_SelectedIndexChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the database record of the entered row and takes a snapshot of its editable cells.
    ''' CellValidating and CellEndEdit revert to these Alt fields when an entry is rejected.
    ''' </summary>
    Private Sub grdWertsicherung_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles grdWertsicherung.RowEnter

        If InWertsichGridSelect = True Then Exit Sub

        Try
            If grdWertsicherung.Rows.Count = 0 Then Exit Sub

            Dim objNr As Long
            Dim beNr As Long
            Dim poNr As Long
            ' The key is the selected object number, the selected BeNr and the position number
            ' from column 1. If any of them is not a whole number, the previous WsData and
            ' snapshot stay in place.
            If Not Long.TryParse(SelObjNr.Text, objNr) Or Not Long.TryParse(SelBeNr.Text, beNr) Or
               Not Long.TryParse(Convert.ToString(grdWertsicherung.Rows(e.RowIndex).Cells(1).Value), poNr) Then Exit Sub

            ' The numbers are parsed as Long before they are joined into the query, so only digits
            ' reach the SQL text.
            WsData = WsCon.abfrageAusführen("SELECT * FROM BeWertsDaten WHERE BeWsObjNr = " & objNr &
                                            " AND BeWsBeNr = " & beNr &
                                            " AND BeWsPoNr = " & poNr)

            ' Unparsable cells fall back to 0, or to the date sentinel for the index month.
            If Not Integer.TryParse(grdWertsicherung.Rows(e.RowIndex).Cells(6).Value, AltPrfMon) Then AltPrfMon = 0
            If Not Decimal.TryParse(grdWertsicherung.Rows(e.RowIndex).Cells(7).Value, AltIndexBetrag) Then AltIndexBetrag = 0
            If grdWertsicherung.Rows(e.RowIndex).Cells(8).Value = String.Empty Then
                AltIndexDatum = CDate("30.12.1899")
            Else
                If Not DateTime.TryParse(grdWertsicherung.Rows(e.RowIndex).Cells(8).Value, AltIndexDatum) Then AltIndexDatum = CDate("30.12.1899")
            End If
            If Not Decimal.TryParse(grdWertsicherung.Rows(e.RowIndex).Cells(9).Value, AltTolProz) Then AltTolProz = 0
            ' Without a matching record, indexVPI keeps its value from the previous row.
            If WsData.Rows.Count = 0 Then Exit Sub
            If Not Integer.TryParse(WsData.Rows(0)("BeWsIndexArt").ToString, indexVPI) Then indexVPI = 0
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in grdWertsicherung_RowEnter"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does not cancel the edit. An invalid entry only shows a warning and sets grdWsDatumsFehler,
    ''' and CellEndEdit then puts back the snapshot value.
    ''' </summary>
    Private Sub grdWertsicherung_CellValidating(sender As Object, e As Forms.DataGridViewCellValidatingEventArgs) _
        Handles grdWertsicherung.CellValidating

        If InWertsichGridSelect = True Then Exit Sub

        Dim datum As String
        Dim isAusnahme As Boolean
        ' FormattedValue is the text typed by the user, before it is written to the cell.
        Dim Wert As String = e.FormattedValue
        Dim erwEing As String = ""

        isAusnahme = False
        Select Case e.ColumnIndex
            Case 6 'ProfMon
                If Not IsNumeric(Wert) Then
                    isAusnahme = True
                    erwEing = "numerisch, zwischen 0 und 12"
                Else
                    If Wert < 0 Or Wert > 12 Then
                        isAusnahme = True
                        erwEing = "numerisch, zwischen 0 und 12"
                    End If
                End If

            Case 7 'IndexBetrag
                If Not IsNumeric(Wert) Then
                    erwEing = "numerisch"
                    isAusnahme = True
                End If

            Case 8 'IndexDatum
                ' The month entry MM.JJJJ gets a day prefix so IsDate can check it. For example
                ' "05.2021" is tested as "01.05.2021".
                datum = "01." & Wert
                If Not IsDate(datum) Then
                    ' An empty date is accepted, because it means "no index date".
                    If Wert = String.Empty Then
                        Wert = "30.12.1899"
                    Else
                        isAusnahme = True
                        erwEing = "Datum, MM.JJJJ"
                    End If
                Else
                    ' A valid entry is normalised to two-digit month and four-digit year. For
                    ' example "5.2021" is shown as "05.2021".
                    grdWertsicherung.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Format(CDate(datum), "MM.yyyy")
                End If

            Case 9 'Toleranzfaktor
                If Not IsNumeric(Wert) Then
                    erwEing = "numerisch"
                    isAusnahme = True
                End If
        End Select

        ' The balloon stays for 5000 ms and names the expected format for the column.
        If isAusnahme Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Der eingegebene Wert entspricht nicht dem korrekten Format (" & erwEing & ").", Forms.ToolTipIcon.Warning)
            grdWsDatumsFehler = True
        End If
    End Sub
#End Region

End Class
