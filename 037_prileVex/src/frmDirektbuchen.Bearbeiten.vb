' Edits and deletes direct bookings that are already captured in the journal grid of the
' direct-booking form. BuchungLaden takes a row that was double-clicked in grdErfassteBuchungen,
' sets TempBuID to that row's booking ID and fills the input fields from the JbData row. It then
' sets bEditMode, which blocks further loads until CancelBuchungsEdit clears it.
' BuchungEntfernenDB uses TempBuID to delete every JbData row with that ID from its booking table.
' JbData and the grid are indexed alike, so their row order must match.
Imports hvwAdressStamm
Imports hvwDbAccessor
Imports hvwZwInfo
Imports hvwBildkonten.clsBildkonten


Partial Public Class frmDirektbuchen
	Inherits quariRa.hvwStandardForm

    Implements System.Windows.Forms.IMessageFilter

	

#Region "Subs"

    ''' <summary>
    ''' Deletes each journal row that shares TempBuID, for example a booking and its counter-entry,
    ''' and then reports to the label how many rows were expected and how many were actually
    ''' removed.
    ''' </summary>
    Private Sub BuchungEntfernenDB()
        Try


            Dim SQL As String
            Dim BuIDReDimArray As Integer
            Dim bSuccess As Integer

            Dim wCols() As DataRow

            ' One booking ID can match several rows, and each of them becomes its own DELETE
            ' statement.
            wCols = Me.JbData.Select("JBuID = " & CStr(Me.TempBuID))

            ' With no matching rows, nothing is deleted and the result label is left unchanged.
            If wCols.Length = 0 Then Exit Sub

            ' Despite its name, this variable adds up the affected-row counts returned by the
            ' DELETE statements.
            BuIDReDimArray = 0


            For i = 0 To wCols.Length - 1

                SQL = "DELETE FROM "

                With wCols(i)

                    ' The ident text picks the target table, and each "G" variant shares the
                    ' branch of its plain letter.
                    Select Case .Item("JBuIdentText")

                        Case "B"
                            SQL = SQL & " BestandnehmerBuchungen "
                            SQL = SQL & " WHERE "
                            ' The account number is split into two parts: the first four
                            ' characters are the Be number and the rest is the Bn number, so
                            ' "00120034" gives 0012 and 0034.
                            SQL += " BbObjNr = " & .Item("JBuObjNr") & " AND BbBeNr = " & Mid(.Item("JBuKontoNr"), 1, 4) & " AND BbBnNr = " & Mid(.Item("JBuKontoNr"), 5)
                            ' The date goes into the statement as text for datevalue, so the row's
                            ' date string must be in a form the database can parse.
                            SQL += " AND BbDatum = datevalue('" & .Item("JBuDatum") & "')"
                            SQL += " AND BbJournalNr = " & .Item("JBuJournalNr")
                            ' Single quotes are doubled so that a quote inside the text cannot end
                            ' the SQL string literal.
                            SQL += " AND BbArt = '" & Replace(.Item("JBuArt") & "", "'", "''") & "'"
                            SQL += " AND BbNr = " & .Item("JBuNr")
                        Case "S"
                            SQL = SQL & " SubBestandnehmerBuchungen "
                            SQL = SQL & " WHERE "
                            SQL += " SubBbObjNr = " & .Item("JBuObjNr") & " AND SubBbBeNr = " & Mid(.Item("JBuKontoNr"), 1, 4) & " AND SubBbSubBnNr = " & Mid(.Item("JBuKontoNr"), 5)
                            SQL += " AND SubBbDatum = datevalue('" & .Item("JBuDatum") & "')"
                            SQL += " AND SubBbJournalNr = " & .Item("JBuJournalNr")
                            SQL += " AND SubBbArt = '" & Replace(.Item("JBuArt") & "", "'", "''") & "'"
                            SQL += " AND SubBbNr = " & .Item("JBuNr")

                        Case "H", "HG"
                            SQL = SQL & " HeBuchungen "
                            SQL = SQL & " WHERE "
                            ' Unlike the B, S and object branches, the H, D and K tables are also
                            ' matched on amount and both text lines.
                            SQL += " HbObjNr = " & .Item("JBuObjNr") & " AND HbHeNr = " & .Item("JBuKontoNr")
                            ' A decimal comma becomes a dot, so "12,50" turns into 12.50 and the
                            ' value reads as a numeric literal.
                            SQL = SQL & " AND HbBetrag = " & Replace(.Item("JBuBetrag"), ",", ".")
                            SQL += " AND HbDatum = datevalue('" & .Item("JBuDatum") & "')"
                            SQL += " AND HbJournalNr = " & .Item("JBuJournalNr")
                            SQL += " AND HbText1 = '" & Replace(.Item("JBuText1") & "", "'", "''") & "' AND HbText2 = '" & Replace(.Item("JBuText2") & "", "'", "''") & "'"
                            SQL += " AND HbArt = '" & Replace(.Item("JBuArt") & "", "'", "''") & "'"
                            SQL += " AND HbNr = " & .Item("JBuNr")


                        Case "D", "DG"
                            SQL = SQL & " DebitorenBuchungen "
                            SQL = SQL & " WHERE "
                            SQL += " DbObjNr = " & .Item("JBuObjNr") & " AND DbKontoNr = " & .Item("JBuKontoNr")
                            SQL = SQL & " AND DbBetrag = " & Replace(.Item("JBuBetrag"), ",", ".")
                            SQL += " AND DbDatum = datevalue('" & .Item("JBuDatum") & "')"
                            SQL += " AND DbJournalNr = " & .Item("JBuJournalNr")
                            SQL += " AND DbText1 = '" & Replace(.Item("JBuText1") & "", "'", "''") & "' AND DbText2 = '" & Replace(.Item("JBuText2") & "", "'", "''") & "'"
                            SQL += " AND DbArt = '" & Replace(.Item("JBuArt") & "", "'", "''") & "'"
                            SQL += " AND DbNr = " & .Item("JBuNr")

                        Case "K", "KG"
                            SQL = SQL & " KreditorenBuchungen "
                            SQL = SQL & " WHERE "
                            SQL += " KbObjNr = " & .Item("JBuObjNr") & " AND KbKontoNr = " & .Item("JBuKontoNr")
                            SQL = SQL & " AND KbBetrag = " & Replace(.Item("JBuBetrag"), ",", ".")
                            SQL += " AND KbDatum = datevalue('" & .Item("JBuDatum") & "')"
                            SQL += " AND KbJournalNr = " & .Item("JBuJournalNr")
                            SQL += " AND KbText1 = '" & Replace(.Item("JBuText1") & "", "'", "''") & "' AND KbText2 = '" & Replace(.Item("JBuText2") & "", "'", "''") & "'"
                            SQL += " AND KbArt = '" & Replace(.Item("JBuArt") & "", "'", "''") & "'"
                            SQL += " AND KbNr = " & .Item("JBuNr")

                        Case "SG", "SS"
                            ' The table name gets the booking year appended, so the delete only
                            ' reaches the table for the current year.
                            SQL = SQL & " SubObjKanzleiBuchungen" & Info.Buchungsjahr
                            SQL = SQL & " WHERE "
                            SQL += " BuObjNr = " & .Item("JBuObjNr") & " AND BuKontoNr = '" & Replace(.Item("JBuKontoNr") & "", "'", "''") & "'"
                            SQL += " AND BuDatum = datevalue('" & .Item("JBuDatum") & "')"
                            SQL += " AND BuJournalNr = " & .Item("JBuJournalNr")
                            SQL += " AND BuArt = '" & Replace(.Item("JBuArt") & "", "'", "''") & "'"
                            SQL += " AND BuNr = " & .Item("JBuNr")
                        Case Else   '' Object + Kanzlei Konten
                            SQL = SQL & " ObjKanzleiBuchungen" & Info.Buchungsjahr
                            SQL = SQL & " WHERE "
                            SQL += " BuObjNr = " & .Item("JBuObjNr") & " AND BuKontoNr = '" & Replace(.Item("JBuKontoNr") & "", "'", "''") & "'"
                            SQL += " AND BuDatum = datevalue('" & .Item("JBuDatum") & "')"
                            SQL += " AND BuJournalNr = " & .Item("JBuJournalNr")
                            SQL += " AND BuArt = '" & Replace(.Item("JBuArt") & "", "'", "''") & "'"
                            SQL += " AND BuNr = " & .Item("JBuNr")

                    End Select

                    ' Returns the number of deleted rows, which can be zero when no stored row
                    ' matches every condition.
                    bSuccess = Me.dbMandant.ChangeDatenReturnAnzahl(SQL, True, Info.UserNr Or Debugger.IsAttached)
                    BuIDReDimArray += bSuccess

                    ' A row that matched nothing counts as a failed deletion in the form-wide
                    ' counter.
                    If bSuccess = 0 Then
                        Me.anzFehlerhafterLöschungen += 1
                    End If


                End With

            Next

            ' The text is appended rather than replaced, so the results of earlier deletions stay
            ' visible.
            Me.lblErgebnisseDelRows.Text &= Me.ergebnisDeletedRowsInfotext & vbCrLf _
                            & "Anz. zu löschender BUs: " & wCols.Length _
                            & " / tatsächl. entfernte BUs: " & BuIDReDimArray & vbCrLf

        Catch ex As Exception
            ' Errors go to the shared handler, and the rows deleted before the failure stay
            ' deleted.
            err.ProgrammName = "frmDirektbuchen, in BuchungEntfernenDB"
            err.VbStandardFehler(ex)
        End Try

	End Sub

    ''' <summary>
    ''' For licence number 2113 a double-click loads nothing. Any exception while checking the
    ''' licence is swallowed, so the load still goes ahead.
    ''' </summary>
    Private Sub grdErfassteBuchungen_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdErfassteBuchungen.CellDoubleClick
        Try
            If Info.LizenzNummer = 2113 Then
                Exit Sub
            End If
        Catch ex As Exception
            'do nothing
        End Try
        BuchungLaden(e.RowIndex)
    End Sub

	''' <summary>
	''' Refuses to load while another booking is being edited, for the header row (index -1), when
	''' nothing is selected, or when BuArtEditierbar rejects the type in the first cell of the
	''' selected row.
	''' </summary>
	Private Sub BuchungLaden(iRowIndex As Integer)
		''enhaltene BU laden !

		Dim i As Integer


        If bEditMode Then Exit Sub

        If iRowIndex < 0 Then Exit Sub

        If Me.grdErfassteBuchungen.SelectedRows.Count = 0 Then Exit Sub

		If Not BuArtEditierbar(Me.grdErfassteBuchungen.SelectedRows(0).Cells(0).Value) Then
			Exit Sub
		End If

		Try


            ' Starts a fresh list of row indices that belong to the booking being loaded.
            If IsNothing(Me.GridIconIndizes) = False Then
                Me.GridIconIndizes.Clear()
                Me.GridIconIndizes = Nothing
            End If


            Me.GridIconIndizes = New List(Of Integer)

            ' The same index is used for JbData and for the grid, which relies on both having the
            ' same row order.
            With JbData.Rows(iRowIndex)
                TempBuID = .Item("JBuID")

                Dim grdRow As DataGridViewRow = Me.grdErfassteBuchungen.Rows(iRowIndex)

                ' Only the single-booking types O, B, K, D, H and S map to a combo entry. Any
                ' other type exits here with the list already reset and edit mode not set.
                Select Case Trim(CStr(grdRow.Cells(colBuArt.Index).Value))  'Trim weil evtl. ein Blank mit ausgegeben wird in SaldenBildenAnzeigen
                    Case "O"
                        cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.SachkontoEinzel
                    Case "B"
                        cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.BestandnehmerEinzel
                    Case "K"
                        cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.KreditorenEinzel
                    Case "D"
                        cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.DebitorenEinzel
                    Case "H"
                        cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.HauseigentümerEinzel
                    Case "S"
                        cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.SubBestandnehmerEinzel
                    Case Else
                        Exit Sub
                End Select

                Me.inpObjNr.Text = CStr(!JBuObjNr)

                ' For these two types the account number holds both numbers, split the same way as
                ' in the delete.
                If Me.cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.BestandnehmerEinzel Or Me.cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.SubBestandnehmerEinzel Then
                    Me.inpBeNr.Text = Mid(CStr(!JBuKontoNr), 1, 4)
                    ' This reads from the fifth character on.
                    Me.inpBnNr.Text = Mid(CStr(!JBuKontoNr), 5)

                    If Me.cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.BestandnehmerEinzel Then
                        ' The number check runs before SaldenBildenAnzeigen and the payment
                        ' proposal, because both of those work from the account it has confirmed.
                        BeBnNrPrüfung()
                    ElseIf (Me.cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.SubBestandnehmerEinzel) Then
                        SubBnNrPrüfung()
                    End If

                    SaldenBildenAnzeigen()
                    If Me.cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.BestandnehmerEinzel Then
                        BnZahlungVorschlagBilden()
                    ElseIf Me.cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.SubBestandnehmerEinzel Then
                        SubBnZahlungVorschlagBilden()
                    End If

                Else '' Kostenträger, Hauptbuchkonten (nix in KontoNr)
                    ' The leave handler is called directly so that the account is processed as if
                    ' the user had left the field.
                    Me.inpKontoNr.Text = CStr(!JBuKontoNr)
                    inpKontoNr_Leave(Me, New EventArgs)
                End If

                Me.inpSH.Text = CStr(!JBuSH)
                Me.inpBetrag.Text = CStr(!JBuBetrag)
                Me.inpUstBetrag.Text = CStr(!JBuUstBetrag)

                Me.inpText1.Text = CStr(!JBuText1)
                Me.inpText2.Text = CStr(!JBuText2)

                ' The loaded amount is taken off the running total so that the total leaves out
                ' the booking being edited: 1.500,00 minus 200,00 shows 1.300,00.
                Me.lblSummeBuchungen.Text = Format(CDec(Me.lblSummeBuchungen.Text) _
                            - !JBuBetrag, "##,##0.00")

			End With


			'' für die BuArt "K","D" wird zu TempBuID nur eine (1) BuID ladbar sein..
			'' zugehörige Grid-Rows ablesen, sollte immer nur 1 sein
			For i = 0 To Me.JbData.Rows.Count - 1
				' Collects every row of the booking ID. A row whose ident contains "G" supplies
				' the counter-entry texts.
				If Me.JbData.Rows(i).Item("JBuID") = Me.TempBuID Then

                    ''deswegen UsedList des Grid mit Icon erweitern
                    Me.GridIconIndizes.Add(i)

                    If Not IsDBNull(Me.JbData.Rows(i).Item("JBuIdentText")) Then


                        ' InStr returns the position of "G", or 0 when it is absent, so any
                        ' position greater than zero counts as true.
                        If InStr(CStr(Me.JbData.Rows(i).Item("JBuIdentText")), "G") Then
                            Me.inpGegText1.Text = CStr(Me.JbData.Rows(i).Item("JBuText1"))
                            Me.inpGegText2.Text = CStr(Me.JbData.Rows(i).Item("JBuText2"))
                        End If

                    End If
                End If
			Next


			' This flag makes BuchungLaden return at its first guard until the edit is cancelled.
			Me.bEditMode = True

            ''neu 30.12.09.
            Me.grdErfassteBuchungen.Rows(iRowIndex).Selected = False

            ' The refresh redraws the grid so that the selection change shows at once.
            Me.grdErfassteBuchungen.Refresh()

			ShowEditMode()
		Catch ex As Exception
			err.ProgrammName = "frmDirektbuchen, in BuchungBearbeiten"
			err.VbStandardFehler(ex)
		End Try
    End Sub

    ''' <summary>
    ''' After the user confirms, this removes the header markers from the booking's rows, resets the
    ''' input fields and leaves edit mode. The stored booking is not changed.
    ''' </summary>
    Private Sub CancelBuchungsEdit()
        '' aufgerufen von cmdBuchungseditAbort_Click,
        '' cmdKontoNrClr_Click

        '' Abfrage
        '' Ja:      Buchungssatz wird ohne Veränderung in DB belassen
        '' Nein:    BU-Eingabe wird fortgesetzt
        If MsgBox("Wollen Sie die Bearbeitung des Buchungssatzes abbrechen, dann bestätigen Sie bitte mit JA." & vbCrLf & "Wählen Sie NEIN um mit der Bearbeitung fortzufahren.", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Bearbeiten abbrechen?") = MsgBoxResult.No Then
            ' Answering No keeps the edit going, with all fields and edit mode left as they are.
            Exit Sub
        End If

        Try

            ' Walks JbData by index and clears the matching grid rows, which again relies on both
            ' having the same row order.
            For i = 0 To Me.JbData.Rows.Count - 1
                If Me.JbData.Rows(i).Item("JBuID") = Me.TempBuID Then
                    Me.grdErfassteBuchungen.Rows(i).HeaderCell.Value = ""
                End If
            Next


            Me.inpKontoNr.Text = ""
            ' Resets the fields to the zero formats the input fields use.
            Me.inpBetrag.Text = "0,00"
            Me.inpUstBetrag.Text = "0,00"
            Me.inpUstProz.Text = "0"

            Me.inpText1.Text = ""
            Me.inpText2.Text = ""

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen"
            err.VbStandardFehler(ex)
        Finally
            ' Runs in Finally so that edit mode ends even when resetting fails, which lets
            ' BuchungLaden accept a new row.
            Me.bEditMode = False
            ShowEditMode()
        End Try

    End Sub

#End Region


End Class
