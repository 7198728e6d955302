' Handles the editing and deleting of three levels held in bound DataTables: firms (HKFaData),
' record types (HKSatzArtData) and the field layout of a record type (HkSatzAufbauData). Each
' level has an edit button whose caption doubles as its state, so a click either opens or cancels
' that level's group box. Deleting a firm first removes its record types and their fields, then
' the firm row, and each delete saves and refills the combos and grid afterwards. Selecting a grid
' row moves the HkSatzAufbauData binding position and loads the detail controls. Their change
' handlers write key-field, HKUmschlData and DB-column choices back and save at once.
Imports quariRa
Imports hvwAllgError
Imports hvwDBCon
Imports hvwZwInfo

Partial Class frmHKParameterStamm
      Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Identifies which of the three edit areas a button refers to; BearbeitenStarten and
    ''' BearbeitenAbbrechen branch on it.
    ''' </summary>
    Enum Gruppe
        HkFirma = 1
        HkSatzArt = 2
        HkFelder = 3
    End Enum

    ''' <summary>
    ''' Computes the start character of a field as the end of the field before it. Row FeldID - 2
    ''' holds the preceding field, because field IDs start at 1 and rows at 0. For example, FeldID 3
    ''' reads row 1; with HKSZeichenposBeginn 5 and HKSLen 4 it returns 9. An empty table gives 1,
    ''' and any error, such as a row index out of range, is reported and gives -1.
    ''' </summary>
    Private Function SetFeldPosBeginn(ByVal FeldID As Integer) As Integer
        If HkSatzAufbauData.Rows.Count = 0 Then
                ' Erstes Feld, bekommt 1 als start
                Return 1
            Else
                Try
                SetFeldPosBeginn = HkSatzAufbauData.Rows(FeldID - 2)("HKSZeichenposBeginn") + HkSatzAufbauData.Rows(FeldID - 2)("HKSLen")
                Return SetFeldPosBeginn
            Catch ex As Exception
                err.ProgrammName = "frmHKParameterStamm, in SetFeldPosBeginn"
                Call err.VbStandardFehler(ex)
                Return -1
            End Try
        End If
    End Function

    Private Sub btnEditHkFirma_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditHkFirma.Click
        ' The caption is the only edit state: "Fa. Bearbeiten" means not editing and any other
        ' text means editing, so the click either opens or cancels.
        If sender.Text = "Fa. Bearbeiten" Then
            BearbeitenStarten(Gruppe.HkFirma)
            sender.Text = "Abbrechen"
        Else
            ' The caption is set before cancelling here, but BearbeitenAbbrechen resets all three
            ' captions anyway, so this order has the same outcome as in the other two handlers.
            sender.Text = "Fa. Bearbeiten"
            BearbeitenAbbrechen(Gruppe.HkFirma)
        End If
    End Sub

    Private Sub btnEditHkSatzArt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditHkSatzArt.Click
        If sender.Text = "Satzart Bearbeiten" Then
            BearbeitenStarten(Gruppe.HkSatzArt)
            sender.Text = "Abbrechen"
        Else
            BearbeitenAbbrechen(Gruppe.HkSatzArt)
            sender.Text = "Satzart Bearbeiten"
        End If
    End Sub

    Private Sub btnEditHkFeld_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditHkFeld.Click
        If sender.Text = "Feld Bearbeiten" Then
            BearbeitenStarten(Gruppe.HkFelder)
            sender.Text = "Abbrechen"
        Else
            BearbeitenAbbrechen(Gruppe.HkFelder)
            sender.Text = "Feld Bearbeiten"
        End If
    End Sub

    ''' <summary>
    ''' Opens one edit area and puts focus on its first input. The other two buttons get their idle
    ''' caption back, so at most one button reads Abbrechen; HideGroupBox is not called for their
    ''' group boxes.
    ''' </summary>
    Private Sub BearbeitenStarten(ByVal curGruppe As Gruppe)
        Select Case curGruppe
            Case Gruppe.HkFirma
                ' Fa. Button wurde geklickt
                ShowGroupBox(grpHKFirma)
                inpHKFFAHvName.Focus()

                btnEditHkSatzArt.Text = "Satzart Bearbeiten"
                btnEditHkFeld.Text = "Feld Bearbeiten"
            Case Gruppe.HkSatzArt
                ' Satzart Button wurde geklickt
                ShowGroupBox(grpHkSatzArt)
                inpHKSABezeichnung.Focus()

                btnEditHkFirma.Text = "Fa. Bearbeiten"
                btnEditHkFeld.Text = "Feld Bearbeiten"
            Case Gruppe.HkFelder
                ' Feld Button wurde geklickt
                ShowGroupBox(grpHKSatzAufbau)
                inpHKSInhalt.Focus()

                btnEditHkFirma.Text = "Fa. Bearbeiten"
                btnEditHkSatzArt.Text = "Satzart Bearbeiten"
        End Select

    End Sub

    ''' <summary>
    ''' Closes one edit area and returns focus to the control that selects the record at that level.
    ''' It then resets all three captions, so every button is ready to start editing again.
    ''' </summary>
    Private Sub BearbeitenAbbrechen(ByVal curGruppe As Gruppe)
        Select Case curGruppe
            Case Gruppe.HkFirma
                ' Fa. Button wurde geklickt
                HideGroupBox(grpHKFirma)
                cmbHkFirmen.Focus()
            Case Gruppe.HkSatzArt
                ' Satzart Button wurde geklickt
                HideGroupBox(grpHkSatzArt)
                cmbHKSatzart.Focus()
            Case Gruppe.HkFelder
                ' Feld Button wurde geklickt
                HideGroupBox(grpHKSatzAufbau)
                gridFeldDefinitionen.Focus()
        End Select
        btnEditHkFirma.Text = "Fa. Bearbeiten"
        btnEditHkSatzArt.Text = "Satzart Bearbeiten"
        btnEditHkFeld.Text = "Feld Bearbeiten"
    End Sub

    Private Sub btnDeleteHkFirma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteHkFirma.Click
        ' Answering No leaves everything untouched; after the delete the firm group box is shown
        ' again.
        If MsgBox("Wollen Sie die Heizkosten-Firma inklusive allen Satzarten und Felddefinitionen wirklich löschen?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "Löschen?") = MsgBoxResult.No Then Exit Sub
        DeleteHkFirma()
        ShowGroupBox(grpHKFirma)
    End Sub

    ''' <summary>
    ''' Order matters: the record types and their fields go first, then the firm row at the current
    ''' binding position is deleted and written through HKFaCon.update. Rebinding and refilling the
    ''' firm combo and record-type data afterwards drops the deleted firm from the view.
    ''' </summary>
    Private Sub DeleteHkFirma()
        Try
            DeleteSatzartMitDessenFelder()
        HKFaData.Rows(BindingContext(HKFaData).Position).Delete()
        HKFaCon.update()
         DataBindingHKFirma()
         FillHkFirmenCombo()
            FillHkSatzArtAllData()
            FillHkSatzArtCombo()
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in btnDeleteHkFirma_Click"
            Call err.VbStandardFehler(ex)
            End Try
    End Sub

    Private Sub btnDeleteHkSatzArt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteHkSatzArt.Click
        If MsgBox("Wollen Sie die Satzart inklusive Felddefinitionen wirklich löschen?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Löschen?") = MsgBoxResult.No Then Exit Sub
        Try
            ' Only the selected record type and its field rows are removed.
            Dim curIndex As Integer = BindingContext(HKSatzArtData).Position
            ' Field rows are removed directly in the database by the record type's HKSANr, whereas
            ' the record-type row itself is only marked deleted and then written by
            ' DatenSpeichernHkSatzArt.
            HKSatzAufbauCon.abfrageAusführen("DELETE * FROM HKSatzaufbau WHERE HKSHKSAID = " & CLng(HKSatzArtData.Rows(curIndex)("HKSANr")))
            HKSatzArtData.Rows(curIndex).Delete()
            DatenSpeichernHkSatzArt()
            FillHkSatzArtCombo()
            FillHkSatzArtAllData()
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in btnDeleteHkSatzArt_Click"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks every row loaded in HKSatzArtData, removing each record type's fields from
    ''' HKSatzaufbau by SQL and marking the row deleted. A single save then writes all deletions,
    ''' and the combo and full record-type data are reloaded.
    ''' </summary>
    Private Sub DeleteSatzartMitDessenFelder()
        Try
            For curIndex As Integer = 0 To HKSatzArtData.Rows.Count - 1
                HKSatzAufbauCon.abfrageAusführen("DELETE * FROM HKSatzaufbau WHERE HKSHKSAID = " & CLng(HKSatzArtData.Rows(curIndex)("HKSANr")))
                HKSatzArtData.Rows(curIndex).Delete()
            Next
            DatenSpeichernHkSatzArt()
            FillHkSatzArtCombo()
            FillHkSatzArtAllData()
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in DeleteSatzartenMitFelder"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub btnDeleteHkFeld_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteHkFeld.Click
        DeleteEinzelnesFeldVonSatzAufbau()
    End Sub

    ''' <summary>
    ''' Removing the grid row deletes the bound HkSatzAufbauData row. It is saved before
    ''' ReCalculateSatzAufbauTabelle runs, and the grid is rebound last.
    ''' </summary>
    Private Sub DeleteEinzelnesFeldVonSatzAufbau()
        Try
            If MsgBox("Wollen Sie die markierte Felddefinitionen wirklich löschen?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Löschen?") = MsgBoxResult.No Then Exit Sub
            gridFeldDefinitionen.Rows.RemoveAt(gridFeldDefinitionen.CurrentRow.Index)
            DatenSpeichernHkSatzaufbau()
            ReCalculateSatzAufbauTabelle()
            FillFeldDefGrid()
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in btnDeleteHkFeld_Click"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Setting DataSource to Nothing first forces the grid to rebuild its rows from
    ''' HkSatzAufbauData. The first row is selected so the detail controls follow it through
    ''' SelectionChanged; an empty table calls KeineFelderVorhanden instead.
    ''' </summary>
    Private Sub FillFeldDefGrid()
        Try
            gridFeldDefinitionen.DataSource = Nothing
            gridFeldDefinitionen.DataSource = HkSatzAufbauData
            If HkSatzAufbauData.Rows.Count > 0 Then
                gridFeldDefinitionen.Rows(0).Selected = True
            Else
                KeineFelderVorhanden()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in FillFeldDefGrid"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub gridFeldDefinitionen_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridFeldDefinitionen.RowEnter
        Try
            ' RowIndex is negative for header cells. Reading the fields of a row whose RowState is
            ' Deleted throws, so a row just removed is skipped before ShowSatzAufbauFeld reads
            ' from it.
            If e.RowIndex < 0 Then Exit Sub
            If HkSatzAufbauData.Rows(BindingContext(HkSatzAufbauData).Position).RowState = DataRowState.Deleted Then Exit Sub
            ShowSatzAufbauFeld(e.RowIndex)
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in gridFeldDefinitionen_RowEnter"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub gridFeldDefinitionen_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridFeldDefinitionen.SelectionChanged
        Try
            ' Also fires while rows are removed or rebound; with nothing selected there is no
            ' index to show.
            If gridFeldDefinitionen.SelectedRows.Count = 0 Then Exit Sub
            If HkSatzAufbauData.Rows(BindingContext(HkSatzAufbauData).Position).RowState = DataRowState.Deleted Then Exit Sub
            ShowSatzAufbauFeld(gridFeldDefinitionen.SelectedRows(0).Index)
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in gridFeldDefinitionen_SelectionChanged"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the HkSatzAufbauData binding position to the given grid row, so every bound detail
    ''' control shows that field. It then sets the unbound controls from the row's values.
    ''' </summary>
    Private Sub ShowSatzAufbauFeld(ByVal Rowindex As Integer)
        Try
            BindingContext(HkSatzAufbauData).Position = Rowindex

            chkFixerText.Checked = HkSatzAufbauData.Rows(BindingContext(HkSatzAufbauData).Position)("HKSFixerText").ToString.Length > 0
            ' Move down needs a row below and move up a row above; both also need
            ' Info.Zugriffsrecht.Heizkosten to be 0. With 4 rows, row index 3 enables only move
            ' up.
            btnMoveDownFeld.Enabled = (gridFeldDefinitionen.Rows(Rowindex).Index < HkSatzAufbauData.Rows.Count - 1) AndAlso Info.Zugriffsrecht.Heizkosten = 0
            btnMoveUpFeld.Enabled = (gridFeldDefinitionen.Rows(Rowindex).Index > 0) AndAlso Info.Zugriffsrecht.Heizkosten = 0

            ' A null or empty HKSDbTabellenname clears both DB selection combos; a filled name
            ' leaves them as they are.
            If IsDBNull(HkSatzAufbauData.Rows(BindingContext(HkSatzAufbauData).Position)("HKSDbTabellenname")) Then
                cmbHKSDbTabellenname.SelectedIndex = -1
                cmbHKSDbSpaltenname.SelectedIndex = -1
            Else
                If HkSatzAufbauData.Rows(BindingContext(HkSatzAufbauData).Position)("HKSDbTabellenname") = "" Then
                    cmbHKSDbTabellenname.SelectedIndex = -1
                    cmbHKSDbSpaltenname.SelectedIndex = -1
                End If
            End If

            HandleKeyFelder()


            ' An HKSHKCID above 0 is looked up in HKUmschlData to select the combo entry, while 0
            ' or less clears the check box and the combo. Setting SelectedIndex raises
            ' cmbUmschluesselung_SelectedIndexChanged, which writes the ID back and saves.
            If CInt(HkSatzAufbauData.Rows(BindingContext(HkSatzAufbauData).Position)("HKSHKCID")) > 0 Then
                chkUmschluesselTabelle.Checked = True
                cmbUmschluesselung.SelectedIndex = GetUmschlDataRowIndex(CInt(HkSatzAufbauData.Rows(BindingContext(HkSatzAufbauData).Position)("HKSHKCID")))
            Else
                chkUmschluesselTabelle.Checked = False
                cmbUmschluesselung.SelectedIndex = -1
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in ShowSatzAufbauFeld"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Linear search of HKUmschlData for the row whose HKUTID equals UmschlId, returning its row
    ''' index or -1 if none matches. The caller uses this index directly as the cmbUmschluesselung
    ''' index, so the combo items must be in HKUmschlData row order.
    ''' </summary>
    Private Function GetUmschlDataRowIndex(ByVal UmschlId As Integer) As Integer
        Try
            For Each dataItem As DataRow In HKUmschlData.Rows
                If dataItem("HKUTID") = UmschlId Then
                    Return HKUmschlData.Rows.IndexOf(dataItem)
                End If
            Next
            Return -1
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in GetDataPositionById"
            Call err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Compares the current field's HKSFeldId with the three key columns of the current record type
    ''' and checks the matching radio button. The first match in the order HKSAKeyKundenID,
    ''' HKSAKeyAnlageID, HKSAKeyAbnehmerID wins. With no match, the key check box is cleared and the
    ''' key group hidden. With no record type selected (position below 0), the controls stay as they
    ''' are.
    ''' </summary>
    Private Sub HandleKeyFelder()
        Try
            If BindingContext(HKSatzArtData).Position < 0 Then Exit Sub
            If HKSatzArtData.Rows(BindingContext(HKSatzArtData).Position)("HKSAKeyKundenID") = HkSatzAufbauData.Rows(BindingContext(HkSatzAufbauData).Position)("HKSFeldId") Then
                chkIstSchluesselFeld.Checked = True
                ' Checking a radio button that was not checked raises its CheckedChanged handler,
                ' which writes the same field ID back and saves the record type.
                rdKundennummer.Checked = True
                grpSchluesselFelder.Visible = True
            ElseIf HKSatzArtData.Rows(BindingContext(HKSatzArtData).Position)("HKSAKeyAnlageID") = HkSatzAufbauData.Rows(BindingContext(HkSatzAufbauData).Position)("HKSFeldId") Then
                chkIstSchluesselFeld.Checked = True
                rdAnlagenID.Checked = True
                grpSchluesselFelder.Visible = True
            ElseIf HKSatzArtData.Rows(BindingContext(HKSatzArtData).Position)("HKSAKeyAbnehmerID") = HkSatzAufbauData.Rows(BindingContext(HkSatzAufbauData).Position)("HKSFeldId") Then
                chkIstSchluesselFeld.Checked = True
                rdAbnehmerID.Checked = True
                grpSchluesselFelder.Visible = True
            Else
                chkIstSchluesselFeld.Checked = False
                grpSchluesselFelder.Visible = False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in HandleKeyFelder"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub rdAbnehmerID_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAbnehmerID.CheckedChanged
        ' CheckedChanged also fires on the button being unchecked. Only the newly checked one
        ' stores the current field's HKSFeldId in its key column and saves.
        If rdAbnehmerID.Checked Then
            HKSatzArtData.Rows(BindingContext(HKSatzArtData).Position)("HKSAKeyAbnehmerID") = HkSatzAufbauData.Rows(BindingContext(HkSatzAufbauData).Position)("HKSFeldId")
            DatenSpeichernHkSatzArt()
        End If
    End Sub

    Private Sub rdAnlagenID_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnlagenID.CheckedChanged
        If rdAnlagenID.Checked Then
            HKSatzArtData.Rows(BindingContext(HKSatzArtData).Position)("HKSAKeyAnlageID") = HkSatzAufbauData.Rows(BindingContext(HkSatzAufbauData).Position)("HKSFeldId")
            DatenSpeichernHkSatzArt()
        End If
    End Sub

    Private Sub rdKundennummer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdKundennummer.CheckedChanged
        If rdKundennummer.Checked Then
            HKSatzArtData.Rows(BindingContext(HKSatzArtData).Position)("HKSAKeyKundenID") = HkSatzAufbauData.Rows(BindingContext(HkSatzAufbauData).Position)("HKSFeldId")
            DatenSpeichernHkSatzArt()
        End If
    End Sub

    Private Sub inpHKSLen_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles inpHKSLen.Validating
        Dim tempValue As Int32
        ' Non-numeric input, 0 and negative numbers become 1, so every field takes at least one
        ' character. The event is never cancelled.
        If Not Integer.TryParse(inpHKSLen.Text, tempValue) Then
            inpHKSLen.Text = "1"
            Exit Sub
        End If
        If tempValue <= 0 Then
            inpHKSLen.Text = "1"
            Exit Sub
        End If
    End Sub

    Private Sub btnUmschluesselTabelleForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUmschluesselTabelleForm.Click
        ' The dialog is modal. Once it closes, HKUmschlData and the combo are reloaded so entries
        ' added or changed there can be selected.
        Dim UmschlTSatz As New frmHKUmschluesselTabellen
        UmschlTSatz.init(Info)
        UmschlTSatz.ShowDialog()
        UmschlTSatz.Dispose()
        UmschlTSatz = Nothing
        FillHkUmschlData()
        FillComboUmschlTabellen()
    End Sub

    Private Sub chkUmschluesselTabelle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUmschluesselTabelle.CheckedChanged
        ' The combo is usable only while the check box is set and Info.Zugriffsrecht.Heizkosten is
        ' 0.
        cmbUmschluesselung.Enabled = chkUmschluesselTabelle.Checked AndAlso Info.Zugriffsrecht.Heizkosten = 0
    End Sub

    Private Sub cmbUmschluesselung_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUmschluesselung.SelectedIndexChanged
        ' -1 comes from ShowSatzAufbauFeld clearing the selection; nothing is written then.
        If cmbUmschluesselung.SelectedIndex = -1 Then Exit Sub

        Dim UmschlID As Integer = -1
        Try
            ' Matches by HKUTBezeichnung text. The loop does not stop at a match, so with
            ' duplicate descriptions the last row's HKUTID is taken.
            For Each dataItem As DataRow In HKUmschlData.Rows
                If dataItem("HKUTBezeichnung") = cmbUmschluesselung.Text Then
                    UmschlID = dataItem("HKUTID")
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in GetDataPositionById"
            Call err.VbStandardFehler(ex)
        End Try

        ' Only an ID above 0 is stored and saved, so a description with no match leaves HKSHKCID
        ' unchanged.
        If UmschlID > 0 Then
            HkSatzAufbauData.Rows(BindingContext(HkSatzAufbauData).Position)("HKSHKCID") = UmschlID
            DatenSpeichernHkSatzaufbau()
        End If
    End Sub

    ''' <summary>
    ''' A true IstAktiv is narrowed by the access right, so the controls are enabled only when
    ''' Info.Zugriffsrecht.Heizkosten is 0. When inactive, the fixed text, HKUmschlData and key
    ''' check boxes are cleared before they are disabled. Because cmbUmschluesselung reads the
    ''' already cleared check box, it ends up disabled too.
    ''' </summary>
    Private Sub ReserveFeldAnsicht(ByVal IstAktiv As Boolean)
        If IstAktiv Then
            IstAktiv = Info.Zugriffsrecht.Heizkosten = 0
        End If
        cmbHKSFormat.Enabled = IstAktiv
        btnEditFormate.Enabled = IstAktiv
        cmbHKSKommaStellen.Enabled = IstAktiv
        cmbHKSFeldDefinition.Enabled = IstAktiv
        If Not IstAktiv Then
            chkFixerText.Checked = False
        End If
        chkFixerText.Enabled = IstAktiv
        If Not IstAktiv Then
            chkUmschluesselTabelle.Checked = False
        End If
        chkUmschluesselTabelle.Enabled = IstAktiv
        cmbUmschluesselung.Enabled = IstAktiv AndAlso chkUmschluesselTabelle.Checked
        If Not IstAktiv Then
            chkIstSchluesselFeld.Checked = False
        End If
        chkIstSchluesselFeld.Enabled = IstAktiv
        cmbHKSDbTabellenname.Enabled = IstAktiv
        inpHKSDbTabellenname.Enabled = IstAktiv
        cmbHKSDbSpaltenname.Enabled = IstAktiv
        inpHKSDbSpaltenname.Enabled = IstAktiv
    End Sub

    Private Sub chkHKSReserveFeld_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHKSReserveFeld.CheckedChanged
        ' A checked reserve field makes the value-related controls inactive; unchecking activates
        ' them again, subject to the access right.
        ReserveFeldAnsicht(Not chkHKSReserveFeld.Checked)
    End Sub

    Private Sub btnSaveDBField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveDBField.Click
        ' Both a table and a column must be chosen; otherwise nothing is copied or saved.
        If cmbHKSDbSpaltenname.SelectedIndex < 0 Or cmbHKSDbTabellenname.SelectedIndex < 0 Then Exit Sub
        inpHKSDbSpaltenname.Text = cmbHKSDbSpaltenname.Text
        inpHKSDbTabellenname.Text = cmbHKSDbTabellenname.Text
        DatenSpeichernHkSatzaufbau()
    End Sub

    Private Sub btnEditFormate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditFormate.Click
        Dim ZeichenFormate As New frmHKZeichenFormate
        ZeichenFormate.init(Info)
        ZeichenFormate.ShowDialog()
        ZeichenFormate.Dispose()
        ZeichenFormate = Nothing
        FillHkFormatData()
        FillComboFeldFormat()
        ' The binding is cleared first because WinForms throws when a second binding is added for
        ' the same property. It is recreated after the format combo is refilled. It writes
        ' SelectedIndex to HKSFormat on every change and shows index 0 when HKSFormat is null.
        cmbHKSFormat.DataBindings.Clear()
        cmbHKSFormat.DataBindings.Add("SelectedIndex", HkSatzAufbauData, "HKSFormat", True, DataSourceUpdateMode.OnPropertyChanged, 0)
    End Sub

End Class
