' Handles the key (Schlüssel) part of the object master form: writing per-unit key amounts,
' removing key dependencies, the recalculation mode of the key grid and deleting a key row.
' cmdSchlBilden_Click switches the grid into recalculation mode, and cmdSchlBildenStart_Click then
' either cancels or walks every key through SchlüsselBilden. The run is steered by the shared
' flags bStopSlNeuKalk, bSchlWurdeKalk and aeKalk. Per-unit rows are kept in BeSchlChkData and
' written through BeSchlChkCon. The object-level key rows in ObjSchlData are updated afterwards
' and reloaded through ObjSchlDatenSelect.
Imports InputFeld.InputField
Imports hvwDBCon
Imports hvwZwInfo
Imports hvwAuswahlhilfen
Imports hvwAdressStamm
Imports brariTo
Imports quariRa.funktionen
Imports quariRa.StringFunktionen
Imports quariRa.UIFunktionen
Imports quariRa
Imports renvaZo
Imports hvwAllgError.err
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Public Class frmObjStamm
    Inherits hvwStandardForm


#Region "Felder"

#End Region

#Region "Schlüsseldaten laden und Bereiche anzeigen "
    ''' <summary>
    ''' Writes the amount typed into the new-amount cell of one grid row as the key value of every
    ''' unit of the selected object. It records these rows with calculation code 5, the same code
    ''' that the "D" entry maps to in cmdSchlBildenStart_Click.
    ''' </summary>
    Private Sub SchlüsselDirektwert(ByVal rowIndex As Integer)
        Try
            Dim betrag As Decimal
            Dim gefunden As Boolean = False

            betrag = 0

            ' An unparsable amount shows a message and sets bStopSlNeuKalk, the flag the
            ' recalculation loop checks after each key; nothing is written in that case.
            If Not Decimal.TryParse(grdObjSchlDaten.Rows(rowIndex).Cells(colNeuerSchlBetrag.Index).Value, betrag) Then

                MsgBox("Neuer Schlüsselbetrag wurde falsch angegeben! " & ControlChars.NewLine &
                       "Betroffener Schlüssel: " & grdObjSchlDaten.Rows(rowIndex).Cells(colSchlBezeichnung.Index).Value & " in Zeile " & rowIndex.ToString &
                       " kann nicht verarbeitet werden.", MsgBoxStyle.Exclamation, "Fehler")

                bStopSlNeuKalk = True
                Exit Sub

            End If

            ' The effective date of all new or changed key rows is the status date of the current
            ' object record.
            Dim schlDatum As Date = OoData.Rows(DataPosition)!ObjHvStatusDatum

            ' Every unit of the object except those with BeArt 99 gets a key row, ordered by unit
            ' number.
            BeData = BeCon.abfrageAusführen("SELECT BeObjNr, BeBeNr, BeArt " &
                                    " FROM BestandseinheitsDaten " &
                                    " WHERE BeObjNr = " & CInt(SelObjNr.Text) & " AND BeArt <> 99 " &
                                    " ORDER BY BeObjNr, BeBeNr;")

            For i As Integer = 0 To BeData.Rows.Count - 1
                gefunden = True

                Dim objNr As Integer = BeData.Rows(i)!BeObjNr
                Dim beNr As Integer = BeData.Rows(i)!BeBeNr
                Dim schlNr As Integer = grdObjSchlDaten.Rows(rowIndex).Cells(colSchlüssel.Index).Value

                ' Sorting descending on BeSchlAbDatum puts the newest existing row for this unit
                ' and key at index 0.
                Dim vorhSchlRows() As DataRow = BeSchlChkData.Select("BeSchlObjNr = " & objNr & " AND BeSchlBeNr = " & beNr & " AND BeSchlSchlPos = " &
                                                                     schlNr, "BeSchlAbDatum DESC")
                ' If that newest row already starts on the effective date, it is overwritten in
                ' place instead of starting a second period on the same date.
                If vorhSchlRows.Length > 0 AndAlso vorhSchlRows(0)!BeSchlAbDatum = schlDatum Then
                    ' aktuellen Schlüsselinhalt updaten
                    vorhSchlRows(0)!BeSchlBetrag = betrag
                    vorhSchlRows(0)!BeSchlAutoNeuKalk = 5
                    prgSchlKalk.Increment(1)
                    Application.DoEvents()
                Else
                    If vorhSchlRows.Length > 0 Then
                        ' The previous period is closed with the date dhLastDayinMonth derives
                        ' from one month before the effective date. For example, an effective date
                        ' of 1 March passes 1 February.
                        vorhSchlRows(0)!BeSchlBisDatum = funktionen.dhLastDayinMonth(DateAdd(DateInterval.Month, -1, schlDatum))
                    End If

                    ' The new period runs from the effective date to the open end 31.12.2099.
                    Dim schl As New BeSchluessel With {
                        .SchlObjNr = objNr,
                        .SchlBeNr = beNr,
                        .SchlPos = schlNr,
                        .SchlBetrag = betrag,
                        .SchlAbDatum = schlDatum,
                        .SchlBisDatum = DateValue("31.12.2099"),
                        .SchlKalkArt = 5
                    }
                    Dim schlRow As DataRow = NeueBeSchluesselZeile(schl)
                    If schlRow IsNot Nothing Then
                        BeSchlChkData.Rows.Add(schlRow)
                    End If

                    prgSchlKalk.Increment(1)
                    Application.DoEvents()
                End If
            Next i

            ' When the object has no matching units, the stop flag is set and nothing is sent to
            ' the database.
            If Not gefunden Then
                bStopSlNeuKalk = True
                Exit Sub
            End If

            ' Sends both the in-place changes and the added rows in one update.
            BeSchlChkCon.update()

        Catch ex As Exception
            err.ProgrammName = "belbeLio, in SchlüsselDirektwert"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Re-bases all rows in BeSchlChkData on the effective date under key position schlPos, marking
    ''' them with calculation code 6.
    ''' </summary>
    Private Sub SchlüsselAbhängigkeitenEnfernen(ByVal schlPos As Integer)
        Try
            Dim schlDatum As Date = OoData.Rows(DataPosition)!ObjHvStatusDatum

            ' The upper bound is evaluated once, so rows appended inside the loop are not visited
            ' again.
            For i = 0 To BeSchlChkData.Rows.Count - 1

                ' Rows that already start on the effective date only get the code 6 mark.
                If BeSchlChkData.Rows(i)!BeSchlAbDatum = schlDatum Then
                    BeSchlChkData.Rows(i)!BeSchlAutoNeuKalk = 6
                Else
                    ' Every other row is closed before the effective date, and its amount is
                    ' carried into a new open-ended row under schlPos.
                    BeSchlChkData.Rows(i)!BeSchlBisDatum = funktionen.dhLastDayinMonth(DateAdd(DateInterval.Month, -1, schlDatum))

                    Dim schlBetrag As Decimal = BeSchlChkData.Rows(i)!BeSchlBetrag
                    Dim beNr As Integer = BeSchlChkData.Rows(i)!BeSchlBeNr

                    Dim schl As New BeSchluessel With {
                        .SchlObjNr = CInt(SelObjNr.Text),
                        .SchlBeNr = beNr,
                        .SchlPos = schlPos,
                        .SchlBetrag = schlBetrag,
                        .SchlAbDatum = schlDatum,
                        .SchlBisDatum = DateValue("31.12.2099"),
                        .SchlKalkArt = 6
                    }

                    Dim schlRow As DataRow = NeueBeSchluesselZeile(schl)
                    If schlRow IsNot Nothing Then
                        BeSchlChkData.Rows.Add(schlRow)
                    End If

                    prgSchlKalk.Increment(1)
                    Application.DoEvents()
                End If
            Next

            ' Ends any pending binding edit so the last changes reach the table before the update.
            BindingContext.Item(BeSchlChkData).EndCurrentEdit()
            BeSchlChkCon.update()

        Catch ex As Exception
            err.ProgrammName = "belbeLio, in SchlüsselAbhängigkeitenEnfernen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds, but does not add, a row in the shape of BeSchlChkData from the given key data.
    ''' Callers add it only when the helper returns a row.
    ''' </summary>
    Private Function NeueBeSchluesselZeile(ByVal schluessel As BeSchluessel) As DataRow
        Dim schlF As New hvwAllgSchlFunktionen(Info, err)

        Dim schlRow As DataRow = schlF.GetBeSchluesselZeile(schluessel, BeSchlChkData)

        Return schlRow
    End Function

#End Region

#Region "Schlüsselauswahlhilfe aufrufen"
    ''' <summary>
    ''' Ignores clicks from read-only users and during period selection.
    ''' </summary>
    Private Sub grdObjSchlDaten_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdObjSchlDaten.CellClick

        If Info.Zugriffsrecht.ObjStamm = Zugriffsrechte.Berechtigung.Lesezugriff Then Exit Sub
        If InPeriodenAuswahl Then Exit Sub

        ' Outside recalculation mode (column 3 hidden), only clicks on column 1 go further, and
        ' they open the key change.
        If Not grdObjSchlDaten.Columns(3).Visible And e.ColumnIndex <> 1 Then Exit Sub  ' hier gibt es die Neukalkulation noch nicht 

        If e.ColumnIndex = 3 Then
            grdObjSchlDaten.BeginEdit(True)
            ' Column 3 must be a combo box column, because its editing control is cast to open the
            ' dropdown at once.
            CType(grdObjSchlDaten.EditingControl, DataGridViewComboBoxEditingControl).DroppedDown = True
        ElseIf e.ColumnIndex = 4 Then
            grdObjSchlDaten.BeginEdit(True)
        ElseIf e.ColumnIndex = 1 Then
            SchluesselWechsel(e.RowIndex, e.ColumnIndex)
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking the key description also opens the key change, but not for read-only users.
    ''' </summary>
    Private Sub grdObjSchlDaten_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdObjSchlDaten.CellContentDoubleClick

        If Info.Zugriffsrecht.ObjStamm = Zugriffsrechte.Berechtigung.Lesezugriff Then Exit Sub

        If e.ColumnIndex = colSchlBezeichnung.Index Then
            SchluesselWechsel(e.RowIndex, e.ColumnIndex)
        End If
    End Sub

#End Region

#Region "Schlüsseldaten neukalkulieren"

    ''' <summary>
    ''' Enters recalculation mode by showing the calculation-type, source-key and new-amount
    ''' columns. The start and cancel buttons are enabled only with full access.
    ''' </summary>
    Private Sub cmdSchlBilden_Click(sender As Object, e As System.EventArgs) Handles tsSlNeubilden.Click

        tsSlNeukalkAbbruch.Enabled = (Info.Zugriffsrecht.ObjStamm = Zugriffsrechte.Berechtigung.Vollzugriff)
        tsSlNeukalk.Enabled = (Info.Zugriffsrecht.ObjStamm = Zugriffsrechte.Berechtigung.Vollzugriff)
        colKalkArtSchl.Visible = True
        colVonSchl.Visible = True
        colNeuerSchlBetrag.Visible = True
        tsSlNeubilden.Enabled = False

        If grdObjSchlDaten.Rows.Count > 0 Then
            ' The first row's combo cell sets the dropdown width and is cleared so no calculation
            ' type is preselected.
            Dim kalkArtZelle As DataGridViewComboBoxCell = grdObjSchlDaten.Rows(0).Cells(colKalkArtSchl.Name)
            SetGridDropDownColumnWidth(kalkArtZelle, Nothing, grdObjSchlDaten.Name)
            kalkArtZelle.Value = ""
        End If

        ' Adding and removing keys stay disabled until the run ends or is cancelled.
        tsSlHinzu.Enabled = False
        tsSlEntf.Enabled = False

        EditGridAnsichtSchl(True)

    End Sub

    ''' <summary>
    ''' Serves both the cancel and the start button and tells them apart by sender.
    ''' </summary>
    Private Sub cmdSchlBildenStart_Click(sender As Object, e As System.EventArgs) Handles tsSlNeukalkAbbruch.Click, tsSlNeukalk.Click

        tsSlNeukalkAbbruch.Enabled = False
        tsSlNeukalk.Enabled = False
        grdObjSchlDaten.EndEdit()
        grdObjSchlDaten.Enabled = False

        Dim kalkArt As Integer
        ' udData collects, for each key that was recalculated, its number, calculation code,
        ' source key and the previous sum of the source key. These values are written to the
        ' object key rows after the loop.
        Dim udData As New DataTable
        udData.Columns.Add("SchlNr")
        udData.Columns.Add("SchlKalkArt")
        udData.Columns.Add("SchlVonSchlNr")
        udData.Columns.Add("SchlAlterBetrag")

        Try
            ' The cancel branch returns early, but the Finally block still restores the toolbar
            ' and hides the recalculation columns while the stop flag is clear.
            If sender Is tsSlNeukalkAbbruch Then
                EditGridAnsichtSchl(False)
                ObjSchlDatenSelect(False)
                Exit Sub
            End If

            bStopSlNeuKalk = False
            For j As Integer = 0 To ObjSchlData.Rows.Count - 1 ' alle Schlüssel durch j in Schlüsselliste durchgehen
                bSchlWurdeKalk = False
                SchlüsselBilden(j) ' Einstieg über objNr und Schlüssellisteneinstiegdaten

                ' On a stop, the new-amount cell of the failing key is selected so the user sees
                ' where to correct it.
                If bStopSlNeuKalk Then
                    grdObjSchlDaten.Rows(j).Cells(4).Selected = True
                    Exit For
                End If


                Application.DoEvents()

                If aeKalk Then ' Wenn entsprechender Schlüssel nicht mehr benötigt -> leeren
                    grdObjSchlDaten.Rows(j).Cells(3).Value = ""
                    grdObjSchlDaten.Rows(j).Cells(4).Value = ""
                    Application.DoEvents()
                Else
                    ' Only keys that SchlüsselBilden reported as calculated get their sum
                    ' recomputed and an entry in udData.
                    If bSchlWurdeKalk Then ObjSchlData.Rows(j)!SchlSummeBerechnet = ObjSchluesselSumBildenNeuKalk(ObjSchlData.Rows(j)!ObjSchlPos)
                    If bSchlWurdeKalk Then
                        Dim newRow As DataRow = udData.NewRow
                        newRow!SchlNr = CInt(ObjSchlData.Rows(j)!ObjSchlPos)
                        Dim VonSchl As Integer = 0
                        ' auf NULL muss noch geprüft werden weil sonst wird auch eine leere Zelle umgewandelt.
                        If Not IsNothing(grdObjSchlDaten.Rows(j).Cells(colVonSchl.Name).Value) AndAlso
                                        IsNumeric(grdObjSchlDaten.Rows(j).Cells(colVonSchl.Name).Value.ToString) Then
                            ' A source key equal to the key itself is stored as 0.
                            If Not (grdObjSchlDaten.Rows(j).Cells(colVonSchl.Name).Value = ObjSchlData.Rows(j)!ObjSchlPos) Then
                                VonSchl = grdObjSchlDaten.Rows(j).Cells(colVonSchl.Name).Value.ToString
                            End If
                        End If
                        newRow!SchlVonSchlNr = VonSchl
                        ' With source key 0, or any position not found exactly once, the previous
                        ' amount becomes 0.
                        Dim schlRows() As DataRow = ObjSchlData.Select("ObjSchlPos = " & newRow!SchlVonSchlNr, "")
                        If schlRows.Length = 1 Then
                            If IsDBNull(schlRows(0)!SchlSummeBerechnet) Then
                                newRow!SchlAlterBetrag = 0D
                            Else
                                newRow!SchlAlterBetrag = schlRows(0)!SchlSummeBerechnet
                            End If
                        Else
                            newRow!SchlAlterBetrag = 0D
                        End If
                        Dim KalkArtSchl As String = Trim(grdObjSchlDaten.Item(colKalkArtSchl.Index, j).Value)
                        ' The code is read from the first two characters, trimmed. For example, a
                        ' value beginning with "ÜK" gives 4, and one beginning with "K " gives 1.
                        KalkArtSchl = Trim(KalkArtSchl.Substring(0, 2))
                        Select Case KalkArtSchl
                            Case "K" : kalkArt = 1
                            Case "N" : kalkArt = 2
                            Case "Ü" : kalkArt = 3
                            Case "ÜK" : kalkArt = 4
                            Case "D" : kalkArt = 5
                            Case Else : kalkArt = 0
                        End Select
                        newRow!SchlKalkArt = kalkArt
                        udData.Rows.Add(newRow)
                    End If

                    grdObjSchlDaten.Rows(j).Cells(3).Value = ""
                    grdObjSchlDaten.Rows(j).Cells(4).Value = ""
                    Application.DoEvents()
                End If
            Next

            ' A stop before any key was calculated keeps the grid with its entries; the Finally
            ' block still runs and keeps recalculation mode open.
            If bStopSlNeuKalk AndAlso udData.Rows.Count = 0 AndAlso Not aeKalk Then Exit Sub

            ' Saves the key data when SchlüsselBilden set aeKalk.
            If aeKalk Then SchlüsselDatenSpeichern()

            If udData.Rows.Count > 0 Then ' Update der Datendranks für ObjSchlData und Neuabfrage isoliert, alle Zeilen werden bearbeitet
                ' The grid is unbound and emptied before ObjSchlData is dropped, so the grid no
                ' longer holds the old table while the connections are recreated.
                grdObjSchlDaten.DataBindings.Clear()
                grdObjSchlDaten.DataSource = Nothing
                grdObjSchlDaten.Rows.Clear()
                ObjSchlData = Nothing
                ObjSchlCon = Nothing

                ObjSchlCon = New hvwDBConNET
                ObjSchlCon.pfad = Info.HvDbPfadMand

                ObjUpdateSchlCon.schließen()
                ObjUpdateSchlCon = Nothing
                ObjUpdateSchlCon = New hvwDBConNET
                ObjUpdateSchlCon.pfad = Info.HvDbPfadMand

                ' For each calculated key, the object key row valid in the selected month receives
                ' the source key, previous amount and calculation code.
                For Each schlRow As DataRow In udData.Rows
                    ' hier die Sätze Updaten
                    ObjUpdateSchlData = ObjUpdateSchlCon.abfrageAusführen("SELECT * FROM ObjSchlDaten WHERE ObjSchlObjNr = " & CInt(SelObjNr.Text) & " AND ObjSchlPos = " &
                                                                          schlRow!SchlNr & " and DateValue('" & AuswahlMonatsStatus & "') " &
                                                                          "between ObjSchlAbdatum and ObjSchlBisdatum" &
                                                                          " ORDER BY ObjSchlPos")

                    If ObjUpdateSchlData.Rows.Count > 0 Then
                        ObjUpdateSchlData.Rows(0)!ObjSchlAltVonSchlüssel = schlRow!SchlVonSchlNr
                        ObjUpdateSchlData.Rows(0)!ObjSchlAltBetrag = schlRow!SchlAlterBetrag
                        kalkArt = schlRow!SchlKalkArt
                        ObjUpdateSchlData.Rows(0)!ObjSchlAltKalkArt = kalkArt
                        BindingContext.Item(ObjUpdateSchlData).EndCurrentEdit()
                        ObjUpdateSchlCon.update()

                        ' Codes 3 and 4 (the Ü and ÜK types) skip propagation. For the others, the
                        ' dependent ÜK keys of this key are recalculated, with the last argument
                        ' true only for code 1.
                        If kalkArt <> 4 And kalkArt <> 3 Then
                            Dim schlF As New hvwAllgSchlFunktionen(Info, err)
                            Dim meineÜKSchlüssel As Dictionary(Of Integer, Integer) = schlF.GetÜKSchlüssel(schlRow!SchlNr, CInt(SelObjNr.Text), ObjMonatsstatus)
                            ' A Nothing result and an empty dictionary both leave the dependent
                            ' keys untouched.
                            If IsNothing(meineÜKSchlüssel) Then
                            ElseIf meineÜKSchlüssel.Count > 0 Then
                                schlF.SchlüsselÜK(meineÜKSchlüssel, CInt(schlRow!SchlNr), CInt(SelObjNr.Text), ObjMonatsstatus, ObjMonatsstatus, kalkArt = 1)
                            End If
                        End If
                    End If
                Next
            End If


            ' After a stop the grid stays in edit view. Otherwise it returns to normal view.
            EditGridAnsichtSchl(bStopSlNeuKalk)
            ' The data is reloaded with True when something was written, and with False otherwise.
            If udData.Rows.Count > 0 Or aeKalk Then
                ObjSchlDatenSelect(True)

            Else
                ObjSchlDatenSelect(False)
            End If

            ' aeKalk is reset so the next run starts without the save request.
            aeKalk = False

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in cmdSchlBildenAbbruch_Click"
            err.VbStandardFehler(ex)
        Finally
            ' After a normal end or a cancel, recalculation mode is left and the normal buttons
            ' follow the access right.
            If Not bStopSlNeuKalk Then
                Application.DoEvents()
                tsSlNeukalkAbbruch.Enabled = False
                tsSlNeukalk.Enabled = False
                colKalkArtSchl.Visible = False
                colVonSchl.Visible = False
                colNeuerSchlBetrag.Visible = False
                tsSlNeubilden.Enabled = (Info.Zugriffsrecht.ObjStamm = Zugriffsrechte.Berechtigung.Vollzugriff)
                tsSlHinzu.Enabled = (Info.Zugriffsrecht.ObjStamm = Zugriffsrechte.Berechtigung.Vollzugriff)
                tsSlEntf.Enabled = (Info.Zugriffsrecht.ObjStamm = Zugriffsrechte.Berechtigung.Vollzugriff)
            Else
                ' After a stop, recalculation mode stays open so the user can correct the entry
                ' and start again. The flag is cleared for that next run.
                tsSlNeukalkAbbruch.Enabled = (Info.Zugriffsrecht.ObjStamm = Zugriffsrechte.Berechtigung.Vollzugriff)
                tsSlNeukalk.Enabled = (Info.Zugriffsrecht.ObjStamm = Zugriffsrechte.Berechtigung.Vollzugriff)
                tsSlNeubilden.Enabled = False
                tsSlHinzu.Enabled = False
                tsSlEntf.Enabled = False
                bStopSlNeuKalk = False
            End If
            grdObjSchlDaten.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the key in the current grid row for the selected month, both on the object level and
    ''' for every unit.
    ''' </summary>
    Private Sub cmdSchlüsselDel_Click(sender As Object, e As System.EventArgs) Handles tsSlEntf.Click

        Try
            Dim rowIndex = grdObjSchlDaten.CurrentRow.Index
            grdObjSchlDaten.Rows(rowIndex).Selected = True
            Dim schlBezeichnung As String = grdObjSchlDaten.SelectedRows(0).Cells(colSchlüssel.Name).Value
            schlBezeichnung += " (" & grdObjSchlDaten.SelectedRows(0).Cells(colSchlBezeichnung.Name).Value & ")"

            ' Deletion goes ahead only when SchlüsselNullPrüfung returns True for the row.
            If Not SchlüsselNullPrüfung(rowIndex) Then
                MsgBox("Die Schlüsselsumme in zu entfernender Schlüsselzeile """ & schlBezeichnung & """ ist nicht Null " &
                       ControlChars.NewLine &
                       "Entfernung nicht durchführbar." & ControlChars.NewLine &
                       "Stellen Sie zuerst den Schlüssel in allen Bestandseinheiten des Objektes auf Null und wiederholen Sie dann die Löschung.", MsgBoxStyle.Critical, "Fehler")
                Exit Sub
            End If

            If MsgBox("Soll die Zeile """ & schlBezeichnung & """ wirklick gelöscht werden?",
                      MsgBoxStyle.YesNo, "Löschen bestätigen") = MsgBoxResult.No Then
                Exit Sub
            End If

            ' Loads the unit key rows of this key that are valid in the selected month.
            BeSchlData = BeSchlCon.abfrageAusführen("SELECT * FROM BeSchlDaten" &
                                                    " WHERE  BeSchlObjNr = " & CInt(SelObjNr.Text) & " AND BeSchlSchlPos = " & CInt(grdObjSchlDaten.SelectedRows(0).Cells(colSchlüssel.Name).Value) &
                                                    " AND DateValue('" & AuswahlMonatsStatus & "')" &
                                                    " BETWEEN BeSchlAbdatum and BeSchlBisdatum")
            ' The grid row index is used directly as the ObjSchlData row index, so grid and table
            ' must be in the same order. A row that starts in the selected month is deleted; an
            ' older row is closed one month before ObjMonatsstatus.
            If ObjSchlData.Rows(rowIndex)("ObjSchlAbDatum") = AuswahlMonatsStatus Then
                ObjSchlData.Rows(rowIndex).Delete()
            Else
                ObjSchlData.Rows(rowIndex)!ObjSchlBisDatum = ObjMonatsstatus.AddMonths(-1)
            End If

            Dim i As Integer
            For i = 0 To BeSchlData.Rows.Count - 1
                ' Unit key rows follow the same rule: rows starting in the selected month are
                ' deleted, and older ones are closed one month earlier.
                If BeSchlData.Rows(i)!BeSchlAbDatum = AuswahlMonatsStatus Then
                    BeSchlData.Rows(i).Delete()
                Else
                    BeSchlData.Rows(i)!BeSchlBisDatum = ObjMonatsstatus.AddMonths(-1)
                End If
                Application.DoEvents()
            Next
            BindingContext.Item(BeSchlData).EndCurrentEdit()
            BeSchlCon.update()
            ' Saves the object key changes and reloads the grid without the recalculation marker.
            SchlüsselDatenSpeichern()
            ObjSchlDatenSelect(False)
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in cmdSchlüsselDel_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region


End Class
