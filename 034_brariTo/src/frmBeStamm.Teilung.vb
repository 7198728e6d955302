' Splits the selected tenant's charges for the month in VerglMonStatus into one period per object
' position, and undoes such a split by merging the month's charge rows per VoPoNr. It also keeps
' the index data of grdWertsicherung in step with WsData. A split reads positions and existing
' amounts, passes one period per position to a single hvwVoAktualisieren instance and saves them
' all at once under type 32. Both menu paths raise NimmBnAuszug only around DatensatzÄndern and
' set VOKlick before VoGridSelect. InWertsichGridSelect is shared with CellBeginEdit so that edits
' made by the code itself are not treated as user edits.
Imports quariRa
Imports combit.ListLabel24
Imports hvwAllgError
Imports hvwSubBnVerwaltung
Imports AuswahlObjBeBn
Imports hvwAuswahlhilfen
Imports renvaZo

Partial Public Class frmBeStamm

    Inherits hvwStandardForm


#Region "Datadefinition"


#End Region

#Region "VorschreibungTeilen"

    '******************************************************************
    Private Sub VorschreibungTeilen(bLeerstand As Boolean)
        ' Builds the split periods for the month in VerglMonStatus. Any exception is reported
        ' through err, and nothing is saved if it happens before SaveAndCloseDb.
        Try
            'Zeitmessung
            Dim start As DateTime
            ' start is only set when a debugger is attached, and it is only shown under the
            ' debugger at the end.
            If System.Diagnostics.Debugger.IsAttached Then start = Now

            ' teilAktuell becomes True when either data set is stale. That is the case when a
            ' query never ran or returned no rows, or when the first charge row belongs to a
            ' different BeNr than the one in SelBeNr.
            Dim teilAktuell As Boolean = False

            If IsNothing(ObjPoCon.strQuery) OrElse ObjPoCon.strQuery = "" OrElse IsNothing(ObjPoData) OrElse ObjPoData.Rows.Count = 0 Then teilAktuell = True
            'Prüfung, ob noch die aktuellen Data geladen sind.
            If IsNothing(VoCon.strQuery) OrElse VoCon.strQuery = "" OrElse IsNothing(VoData) OrElse VoData.Rows.Count = 0 OrElse VoData.Rows(0)("VoPoBeNr") <> SelBeNr.Text Then teilAktuell = True

            'Objektpositionen neu einlesen
            If teilAktuell Then
                ' Loads the positions of the selected object that are valid on VerglMonStatus,
                ' ordered by placement number. The loop below follows this order, and VoSelect
                ' runs only in this same stale case.
                ObjPoData = ObjPoCon.abfrageAusführen("SELECT * FROM ObjEntgPoDaten WHERE ObjPoObjNr = " & Convert.ToInt32(SelObjNr.Text) & " AND datevalue('" & VerglMonStatus & "') BETWEEN ObjPoAbDatum AND ObjPoBisDatum " & " ORDER BY ObjPoPlazierungNr")
                VoSelect()
            End If

            'Vorschreibungsbetr in die Keyvalue-Paare eintragen
            '...wird benötigt beim Auflisten der Vorschreibungssätze
            lstOfBetragen = New Dictionary(Of Integer, Decimal)
            ' Maps VoPoNr to VoPoBetrag. A second row with the same VoPoNr makes Add throw, which
            ' ends the method in the Catch block before anything is saved.
            For ivo As Integer = 0 To VoData.Rows.Count - 1
                lstOfBetragen.Add(VoData.Rows(ivo)("VoPoNr"), VoData.Rows(ivo)("VoPoBetrag"))
            Next

            grdVorschr.DataBindings.Clear()

            ' Every new period runs from VerglMonStatus to the date dhLastDayinMonth returns for
            ' it.
            Dim AbDatum As Date = VerglMonStatus
            Dim BisDatum As Date
            Dim lKeyZahl As Integer
            Dim vVoBetrag As Decimal = 0
            ' One instance collects the periods of all positions, and SaveAndCloseDb writes them
            ' together after the loop.
            Dim objVo As New hvwVoAktualisieren(Info, False, True, False)
            Dim strVoQuelle As String

            ' Each position gets a period, even without a charge. Example: positions 1, 2 and 3
            ' with charges of 100 for 1 and 40 for 3 give periods of 100, 0 and 40.
            For lzObjPo As Integer = 0 To ObjPoData.Rows.Count - 1

                'Zunächst Betrag ermitteln
                lKeyZahl = ObjPoData.Rows(lzObjPo)("ObjPoNr")

                'Suche nach einem Key in einem Dictionary
                If lstOfBetragen.ContainsKey(lKeyZahl) Then
                    vVoBetrag = lstOfBetragen(lKeyZahl)
                Else
                    vVoBetrag = 0
                End If

                ' The split flag and the fixed type 32 are passed for every position. The same
                ' type 32 is used for the source label and for the save.
                objVo.bVoTeilung = True
                BisDatum = funktionen.dhLastDayinMonth(AbDatum)
                objVo.NeueVoPeriode(AbDatum, BisDatum, vVoBetrag, CInt(SelObjNr.Text), CInt(SelBeNr.Text), _
                                       CInt(ObjPoData.Rows(lzObjPo)("ObjPoNr")), 32, -1, _
                                       #12:00:00 AM#, #12:00:00 AM#, 0, 0, 0, #12:00:00 AM#)

            Next

            ' The label is built once for the whole object and BeNr, with both trailing numbers
            ' set to 0, and is passed to the single save.
            strVoQuelle = objVo.GetVoArtBezeichnung(32, SelObjNr.Text, SelBeNr.Text, 0, 0)

            objVo.SaveAndCloseDb(True, strVoQuelle, 32, "", Nothing)
            objVo = Nothing

            ' Waits a quarter second after the save before the rest of the method runs.
            Threading.Thread.Sleep(250)

            '10.07.2010 Aktualisierung der Vorschreibungen
            If bLeerstand Then
                ' With bLeerstand set, the method ends right after saving. It skips hiding the
                ' progress bar, the success balloon, the grid refresh and the timing message.
                Exit Sub
            End If

            progBarVoTeilen.Visible = False
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Teilung erfolgreich durchgeführt.", ToolTipIcon.Info)
            ReNewVoGrid()
            Dim Ende As DateTime = Now
            Dim diff As TimeSpan = Ende.Subtract(start)
            ' The timing message appears only under the debugger, which is also the only case in
            ' which start was set.
            If System.Diagnostics.Debugger.IsAttached Then MsgBox("2.) Zeit nach Bestätigung der Änderung: " & diff.TotalSeconds.ToString("0.000000"))

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in VorschreibungTeilen"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    '****************************************************************************************
    Private Sub mnuVoTeilen_Click(sender As System.Object, e As System.EventArgs) Handles mnuVoTeilen.Click
        ' The menu always runs the full path, including the UI refresh.
        VorschreibungTeilen(bLeerstand:=False)
    End Sub

#End Region

#Region "CheckBox-Sichtbar-Erledigt-Ausblenden"
    '****************************************************************************************************
    '****************************************************************************************************
    Private Sub mnuVonBis1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuVonBis1.Click

        ' NimmBnAuszug is True only while DatensatzÄndern runs, and it is reset before the grid is
        ' reselected.
        NimmBnAuszug = True

        DatensatzÄndern(True, True)
        VOKlick = True

        NimmBnAuszug = False

        VoGridSelect()

    End Sub

    '****************************************************************************************************
    '****************************************************************************************************
    Private Sub mnuVonBis2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuVonBis2.Click


        ' Unlike mnuVonBis1, this leaves NimmBnAuszug untouched. VOKlick is False only during
        ' VoGridSelect and is set back to True afterwards.
        DatensatzÄndern(True, True)

        VOKlick = False

        VoGridSelect()

        VOKlick = True
    End Sub

#End Region


#Region "Vorschreibung aufteilen"

    '****************************************************************************************************
    '****************************************************************************************************
    Private Sub mnuTeilungAufheben_Click(sender As System.Object, e As System.EventArgs) Handles mnuTeilungAufheben.Click

        Try
            ' The same timestamp goes into VoPoLogDatum of every merged row and into
            ' LogEventExtern, so the rows and the log entry share one time.
            Dim start As DateTime = Now

            ' The charge connection is closed before the rows are edited through HilfsCon.
            VoCon.schließen()

            Dim BeSaldoDatum As Date = VerglMonStatus
            Dim lastDayOfMonth As Date = funktionen.dhLastDayinMonth(BeSaldoDatum)

            ' Picks the tenant's rows whose period contains either VerglMonStatus or the last day
            ' of that month. Both dates are inserted as text into DateValue.
            HilfsData = HilfsCon.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE VoPoObjNr = " & Convert.ToInt32(SelObjNr.Text) & _
                                                  " AND VoPoBeNr = " & Convert.ToInt32(SelBeNr.Text) & _
                                                  " AND ((DateValue('" & BeSaldoDatum & "') BETWEEN VoPoAbDatum AND VoPoBisDatum) OR (DateValue('" & lastDayOfMonth & "') BETWEEN VoPoAbDatum AND VoPoBisDatum))")

            progBarVoTeilen.Visible = True
            progBarVoTeilen.Value = 0
            ' The bar's maximum is the row count, and it advances one step per row.
            progBarVoTeilen.Maximum = HilfsData.Rows.Count

            Dim lstVoNr As New Dictionary(Of Integer, Decimal)
            Dim lstVoZeile As New Dictionary(Of Integer, DataRow)
            ' Charges for the same VoPoNr are merged into one. The first row seen for a VoPoNr is
            ' deleted and its amount remembered. Each later row gets the running total and is
            ' stretched over the whole month, and the row kept before it is deleted, so only the
            ' last row read is kept and carries the sum. Example: rows
            ' of 100 and 50 for VoPoNr 3 leave one row of 150.
            For Each voHilfsZeileDataRow As DataRow In HilfsData.Rows
                If lstVoNr.ContainsKey(voHilfsZeileDataRow("VoPoNr")) Then
                    Dim addierterBetr As Decimal = voHilfsZeileDataRow("VoPoBetrag") + lstVoNr.Item(CInt(voHilfsZeileDataRow("VoPoNr")))
                    lstVoNr.Item(CInt(voHilfsZeileDataRow("VoPoNr"))) = addierterBetr
                    ' On the second row of a VoPoNr, lstVoZeile has no entry yet, because the
                    ' first row went only into lstVoNr. From the third row on, the previously kept
                    ' row is deleted. Example: 100, 50 and 20 keep only the third row with 170.
                    If lstVoZeile.ContainsKey(CInt(voHilfsZeileDataRow("VoPoNr"))) Then lstVoZeile.Item(CInt(voHilfsZeileDataRow("VoPoNr"))).Delete()
                    lstVoZeile.Item(CInt(voHilfsZeileDataRow("VoPoNr"))) = voHilfsZeileDataRow
                    'Der um Value ist ein Umweg weil oben ist das Item die Objekteigenschaft item enthalten
                    voHilfsZeileDataRow("VoPoBetrag") = addierterBetr
                    voHilfsZeileDataRow("VoPoAbDatum") = BeSaldoDatum
                    voHilfsZeileDataRow("VoPoBisDatum") = lastDayOfMonth
                    ' A VoPoNr with only one row ends up deleted with no row kept, because only
                    ' the Else branch runs for it.
                    voHilfsZeileDataRow("VoPoÄndArt") = hvwVoAktualisieren.VoVeraenderungsart.VoRueckgaengigBeendigung
                    voHilfsZeileDataRow("VoPoLogDatum") = start
                Else
                    lstVoNr.Add(voHilfsZeileDataRow("VoPoNr"), voHilfsZeileDataRow("VoPoBetrag"))
                    voHilfsZeileDataRow.Delete()
                End If

                progBarVoTeilen.PerformStep()
                ' DoEvents lets the progress bar repaint during the loop.
                Application.DoEvents()
            Next

            ' Pending edits are committed so that update writes both the deletions and the changed
            ' rows before the connection is closed.
            Me.BindingContext(HilfsData).EndCurrentEdit()
            HilfsCon.update()
            HilfsCon.schließen()

            Threading.Thread.Sleep(250)

            Dim neueVo As New quariRa.hvwVoAktualisieren(Info, False, False, False)
            ' Logs the undo for this object and BeNr with the same timestamp that was written to
            ' the rows.
            neueVo.LogEventExtern(quariRa.hvwVoAktualisieren.VoVeraenderungsart.VoRueckgaengigBeendigung, CInt(SelObjNr.Text), CInt(SelBeNr.Text), 0, 0, start)
            neueVo = Nothing


            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Teilung erfolgreich aufgehoben.", ToolTipIcon.Info)

            progBarVoTeilen.Visible = False

            ' Uses the same flag sequence as mnuVonBis1, so the form reloads the record and
            ' reselects the charge grid after the undo.
            VOKlick = True
            NimmBnAuszug = True

            DatensatzÄndern(True, True)
            NimmBnAuszug = False

            VoGridSelect()

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in VoTeilungAufheben"
            err.VbStandardFehler(ex)
            Exit Sub
        End Try

    End Sub
#End Region


#Region "Wertsicherung"

    '******************************************************************************************
    Private Sub inpBeLtztIndexDatum_Leave(sender As System.Object, e As System.EventArgs) Handles inpBeLtztIndexDatum.Leave
        ' Index 0 in the combo means no index type, so nothing is looked up. Otherwise the column
        ' name comes from the index, for example 2 gives AllgIndex2.
        If cmbIndexArt.SelectedIndex = 0 Then Exit Sub

        ' Single quotes in the typed date are doubled before the text goes into the SQL string.
        IxData = IxCon.abfrageAusführen("SELECT AllgIndex" & cmbIndexArt.SelectedIndex & " FROM AllgIndexTabelle " & _
                             " WHERE AllgIndDatum = datevalue('" & Replace(inpBeLtztIndexDatum.Text, "'", "''") & "')")
        ' When there is no index value for that date, the field keeps its current text and nothing
        ' is saved.
        If IxData.Rows.Count = 0 Then Exit Sub
        inpBeLtztIndex.Text = IxData.Rows(0)("AllgIndex" & cmbIndexArt.SelectedIndex)
        Me.BindingContext(BeData).EndCurrentEdit()
        BeCon.update()

    End Sub

    '******************************************************************************************
    Private Sub SetWSDatenBe(grdWasWurdeGeAendert As Integer, grdWsDatum As Date, grdWsBetrag As Decimal, grdWsIndexArt As Integer, grdRowIndex As Integer)
        ' Applies one edited cell of grdWertsicherung to the first WsData row.
        ' grdWasWurdeGeAendert is the column index: 8 is the date, 7 the value, 5 the index type.
        ' The index value for the given date and type is read first and used by all three cases.
        Try
            IxData = IxCon.abfrageAusführen("SELECT AllgIndex" & grdWsIndexArt & " FROM AllgIndexTabelle" & _
                             " WHERE AllgIndDatum = datevalue('" & grdWsDatum.ToString() & "')")

            ' A date more than three months after Info.Monatsstatus is refused: the cell is reset
            ' to AltIndexDatum and nothing is saved. With Monatsstatus on 1 March, any date after
            ' 1 June is refused.
            If grdWsDatum > DateAdd(DateInterval.Month, 3, Info.Monatsstatus) Then
                MsgBox("Das angegebende Datum " & grdWsDatum.ToString("MM.yyyy") & " darf nicht weiter als 3 Monate in der Zukunft liegen.", _
                       Microsoft.VisualBasic.MsgBoxStyle.Exclamation, "Ungültiger Index")
                grdWertsicherung.Rows(grdRowIndex).Cells(8).Value = AltIndexDatum.ToString("MM.yyyy")
                Exit Sub
            End If

            ' While this flag is True, CellBeginEdit ignores the cell changes made below. Every
            ' exit after this point resets it.
            InWertsichGridSelect = True

            'begrenzen auf 622 entfernt am 04.11.2014
            Select Case grdWasWurdeGeAendert
                Case 8  ' Index Datum
                    WsData.Rows(0).Item("BeWsLtztIndexDatum") = grdWsDatum

                    ' Takes the table's index value for the date, or 0 if none exists, and shows
                    ' it with two decimals.
                    If IxData.Rows.Count > 0 Then
                        WsData.Rows(0).Item("BeWsLtztIndex") = IxData.Rows(0)(0)
                        grdWertsicherung.Rows(grdRowIndex).Cells(7).Value = _
                            FormatNumber(CDec(IxData.Rows(0)(0).ToString), _
                            2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    Else
                        WsData.Rows(0).Item("BeWsLtztIndex") = 0
                        grdWertsicherung.Rows(grdRowIndex).Cells(7).Value = _
                            FormatNumber(CDec(0).ToString, _
                            2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    End If

                    grdWertsicherung.Rows(grdRowIndex).Cells(8).Value = grdWsDatum.ToString("MM.yyyy")

                Case 7      ' Index Betrag
                    'prüfen, ob Betrag zum Index passt
                    If IxData.Rows.Count > 0 Then
                        ' A value that differs from the table's value needs confirmation.
                        ' Answering No restores AltIndexBetrag and leaves without saving.
                        If grdWsBetrag <> Convert.ToDecimal(IxData.Rows(0)(0)) Then
                            If MsgBox("Der angegebene Betrag " & grdWsBetrag.ToString & _
                                      " stimmt nicht mit dem ausgewählten Index-Datum " & _
                                      grdWsDatum.ToString("MM.yyyy") & _
                                      " überein." & Chr(13) & Chr(10) & _
                                      "Wollen Sie diesen Betrag wirklich abändern?", _
                                      Microsoft.VisualBasic.MsgBoxStyle.Critical + _
                                      Microsoft.VisualBasic.MsgBoxStyle.YesNo + _
                                      Microsoft.VisualBasic.MsgBoxStyle.Question, "Üngültige Betragsangabe") = MsgBoxResult.No Then
                                grdWertsicherung.Rows(grdRowIndex).Cells(7).Value = _
                                    FormatNumber(AltIndexBetrag, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                                InWertsichGridSelect = False
                                Exit Sub
                            End If
                        End If
                    Else
                        ' When the table has no value for the date, the typed value is replaced by
                        ' 0.
                        grdWsBetrag = 0
                    End If
                    WsData.Rows(0).Item("BeWsLtztIndex") = grdWsBetrag
                    grdWertsicherung.Rows(grdRowIndex).Cells(7).Value = _
                            FormatNumber(grdWsBetrag, _
                            2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)

                Case 5  'Index Art
                    ' A type change looks up the value like a date change, then also stores the
                    ' date and the new type.
                    If IxData.Rows.Count > 0 Then
                        WsData.Rows(0).Item("BeWsLtztIndex") = IxData.Rows(0)(0)
                        grdWertsicherung.Rows(grdRowIndex).Cells(7).Value = _
                            FormatNumber(CDec(IxData.Rows(0)(0).ToString), _
                            2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    Else
                        WsData.Rows(0).Item("BeWsLtztIndex") = CDec(0)
                        grdWertsicherung.Rows(grdRowIndex).Cells(7).Value = _
                            FormatNumber(CDec(0).ToString, _
                            2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    End If

                    WsData.Rows(0).Item("BeWsLtztIndexDatum") = grdWsDatum
                    WsData.Rows(0).Item("BeWsIndexArt") = grdWsIndexArt
                    grdWertsicherung.Rows(grdRowIndex).Cells(8).Value = grdWsDatum.ToString("MM.yyyy")


            End Select

            ' Saves whatever the case changed. For any other column index, the row is saved
            ' unchanged.
            WsCon.update()

            '*******************************************************
            'Merken der beim Click in die Felder vorhandenen Daten
            Try
                ' The cell contents after the save become the values that later edits fall back
                ' to, for example AltIndexBetrag when a change is refused. Any cell that fails to
                ' convert falls back to 0 or 30.12.1899.
                AltPrfMon = Convert.ToInt32(grdWertsicherung.Rows(grdRowIndex).Cells(6).Value)
            Catch ex As Exception
                AltPrfMon = 0
            End Try

            Try
                AltIndexBetrag = Convert.ToDecimal(grdWertsicherung.Rows(grdRowIndex).Cells(7).Value)
            Catch ex As Exception
                AltIndexBetrag = 0
            End Try

            Try
                AltIndexDatum = Convert.ToDateTime(grdWertsicherung.Rows(grdRowIndex).Cells(8).Value)
            Catch ex As Exception
                AltIndexDatum = "30.12.1899"
            End Try

            Try
                AltTolProz = Convert.ToDecimal(grdWertsicherung.Rows(grdRowIndex).Cells(9).Value)
            Catch ex As Exception
                AltTolProz = 0
            End Try



            Try
                ' indexVPI follows the stored index type, and is 0 when the field is empty or not
                ' a number.
                indexVPI = Convert.ToInt32(WsData.Rows(0)("BeWsIndexArt").ToString)
            Catch ex As Exception
                indexVPI = 0
            End Try

            '383 InWertsichgridSelect auf False setzen
            InWertsichGridSelect = False


        Catch ex As Exception
            InWertsichGridSelect = False    '383
            err.ProgrammName = "frmBeStamm, in SetWSDatenBe"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    '******************************************************************************************
    Private Sub grdWertsicherung_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grdWertsicherung.CellBeginEdit
        ' Skips edits raised while SetWSDatenBe writes cells, and users without access to
        ' BeBnStamm. In both cases grdInEditMode is not set, but the edit itself is not cancelled.
        If InWertsichGridSelect Then Exit Sub
        If Info.Zugriffsrecht.BeBnStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then Exit Sub
        grdInEditMode = True
    End Sub

#End Region

End Class
