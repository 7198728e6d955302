' Maintains interface parameters on three levels, each held in its own table: companies
' (HKFaData), record types of the selected company (HKSatzArtData) and the field layout of the
' selected record type (HkSatzAufbauData). The binding position of each table decides which row
' the next level belongs to, and the combo boxes are filled in the same row order so that a combo
' index equals a row index. Each layout row has a field id and a start position, and each start
' position is the previous field's start plus its length. Moving, resizing and renumbering fields
' rewrite these values and then save. Errors are reported through err.VbStandardFehler after
' err.ProgrammName is set to the method name.
Imports quariRa.Meldungen
Imports quariRa.math
Imports quariRa.strings
Imports JetOleDb

Partial Public Class frmHKParameterStamm
    Inherits quariRa.hvwStandardForm

#Region "Datenhaltende und anzeigende Sub's"


    Private Sub DatenSpeichernHkSatzaufbau()
        Try
            ' EndCurrentEdit moves values still held in bound controls into the current row.
            ' Without it, update would write the row without the value the user typed last.
            Me.BindingContext(HkSatzAufbauData).EndCurrentEdit()
            HKSatzAufbauCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in DatenSpeichernHkSatzaufbau"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Used when the selected record type has no fields: the layout group is hidden and every
    ''' button that needs a selected field is disabled.
    ''' </summary>
    Private Sub KeineFelderVorhanden()
        grpHKSatzAufbau.Visible = False
        btnEditHkFeld.Enabled = False
        btnDeleteHkFeld.Enabled = False
        btnMoveUpFeld.Enabled = False
        btnMoveDownFeld.Enabled = False
    End Sub

    Private Sub KeineSatzartVorhanden()
        ' The record-type group is only shrunk to its collapsed size and is not made invisible,
        ' while the grid and the layout group are hidden.
        HideGroupBox(grpHkSatzArt)

        gridFeldDefinitionen.Visible = False
        btnEditHkSatzArt.Enabled = False
        btnDeleteHkSatzArt.Enabled = False

        grpHKSatzAufbau.Visible = False
        btnEditHkFeld.Enabled = False
        btnDeleteHkFeld.Enabled = False
        btnMoveUpFeld.Enabled = False
        btnMoveDownFeld.Enabled = False
    End Sub

    Private Sub ShowGroupBox(grpBox As System.Windows.Forms.GroupBox)
        ' Groups are matched by Name, not by reference. Company and record type get the short
        ' height, and any other group, in practice the layout group, gets the taller 472 pixels.
        If grpBox.Name = grpHKFirma.Name Then
            grpBox.Size = New Size(769, 295)
            grpHkSatzArt.Visible = False
            grpHKSatzAufbau.Visible = False
        ElseIf grpBox.Name = grpHkSatzArt.Name Then
            grpBox.Size = New Size(769, 295)
            grpHKFirma.Visible = False
            grpHKSatzAufbau.Visible = False
        Else
            grpBox.Size = New Size(769, 472)
            grpHKFirma.Visible = False
            grpHkSatzArt.Visible = False
        End If

        grpBox.Visible = True
        ' The shown group accepts input only with full heating-cost access; with other rights it
        ' is visible but read-only.
        grpBox.Enabled = Info.Zugriffsrecht.Heizkosten = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
    End Sub

    Private Sub HideGroupBox(grpBox As System.Windows.Forms.GroupBox)
        ' This only shrinks the group to a header strip; Visible and Enabled are left as they are.
        grpBox.Size = New Size(706, 19)
    End Sub
#End Region
#Region "Eingabefelder der Heizkoststellen-Firma"
    Private Sub cmbHKSFormat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbHKSFormat.SelectedIndexChanged

    End Sub


#Region "Auswahl Stammdatentabelle"
#End Region

#Region "Eingabefelder vom Typ HKSatzDefinition"
    Private Sub inpHKSFixerText_EnabledChanged(ByVal sender As Object, e As System.EventArgs) Handles inpHKSFixerText.EnabledChanged
        If inpHKSFixerText.Enabled Then
            Try
                ' The text of the length field becomes the upper bound for the fixed text. A
                ' non-numeric or empty length makes CDbl throw, and the handler reports it.
                inpHKSFixerText.MaxWert = CDbl(Me.inpHKSLen.Text)
            Catch ex As Exception
                err.ProgrammName = "frmHKParameterStamm, in inpHKSFixerText_EnabledChanged"
                err.VbStandardFehler(ex)
            End Try
        End If
    End Sub

    Private Sub chkFixerText_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkFixerText.CheckedChanged
        ' Enabling the fixed-text field depends only on the access right. Enabling it then raises
        ' EnabledChanged, which copies the current length into MaxWert.
        inpHKSFixerText.Enabled = (Info.Zugriffsrecht.Heizkosten = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff)
    End Sub


    Private Sub chkIstSchluesselFeld_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIstSchluesselFeld.CheckedChanged
        ' Key settings can be edited only while the checkbox is ticked and the user has full
        ' access. Visibility follows the checkbox's visibility, not its state.
        grpSchluesselFelder.Enabled = Me.chkIstSchluesselFeld.Checked AndAlso (Info.Zugriffsrecht.Heizkosten = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff)
        grpSchluesselFelder.Visible = Me.chkIstSchluesselFeld.Visible
    End Sub

    Private Sub inpHKSLen_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpHKSLen.TextChanged
        Dim ValInt32 As Int32 = 0
        Try
            ' Only text that parses as a whole number updates the bound, so partial or invalid
            ' input while typing leaves MaxWert unchanged.
            If Int32.TryParse(inpHKSLen.Text, ValInt32) Then
                If inpHKSFixerText.MaxWert = CDbl(Me.inpHKSLen.Text) Then
                    'nichts tun
                Else
                    inpHKSFixerText.MaxWert = CDbl(Me.inpHKSLen.Text)
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in inpHKSLen_TextChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub inpHKSLen_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpHKSLen.Validated
        ' Modified is cleared after the shift so that validating again without a new edit does not
        ' recalculate the later start positions a second time.
        If inpHKSLen.Modified Then ChangeZeichenLaenge() : inpHKSLen.Modified = False
    End Sub

#End Region
    Private Sub inpHKFFAHvName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpHKFFAHvName.Validated
        ' After the company name is edited, the combo is rebuilt so that it shows the new name.
        FillHkFirmenCombo()
    End Sub

    Private Sub inpHKSABezeichnung_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpHKSABezeichnung.Validated
        FillHkSatzArtCombo()
    End Sub

    Private Sub FillHkFirmenCombo()
        Try
            Me.cmbHkFirmen.Items.Clear()
            ' Items are added in row order, so item i is the name of row i and the binding
            ' position can be used directly as SelectedIndex.
            For i As Integer = 0 To Me.HKFaData.Rows.Count - 1
                Me.cmbHkFirmen.Items.Add(HKFaData.Rows(i).Item("HKFFAHvName"))
            Next
            ' The empty Then branch leaves the selection unchanged when the position is beyond the
            ' last item. With an empty table both sides are -1, so SelectedIndex becomes -1 and
            ' nothing is selected.
            If Me.cmbHkFirmen.Items.Count - 1 < Me.BindingContext(Me.HKFaData).Position Then
            Else
                Me.cmbHkFirmen.SelectedIndex = Me.BindingContext(Me.HKFaData).Position
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in FillHkFirmenCombo"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub FillHkSatzArtCombo()
        Try
            ' Before the record-type table is first loaded there is nothing to list, and the combo
            ' keeps its old items.
            If IsNothing(Me.HKSatzArtData) Then Exit Sub
            Me.cmbHKSatzart.Items.Clear()
            For i As Integer = 0 To Me.HKSatzArtData.Rows.Count - 1
                Me.cmbHKSatzart.Items.Add(HKSatzArtData.Rows(i).Item("HKSABezeichnung"))
            Next
            If Me.cmbHKSatzart.Items.Count - 1 < Me.BindingContext(Me.HKSatzArtData).Position Then
            Else
                Me.cmbHKSatzart.SelectedIndex = Me.BindingContext(Me.HKSatzArtData).Position
            End If
            ' With no record types left for this company, the record-type group is collapsed and
            ' the field controls are hidden.
            If Me.HKSatzArtData.Rows.Count = 0 Then
                KeineSatzartVorhanden()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in FillHkSatzArtCombo"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub FillComboVarFix()
        ' Items are appended without Clear, so each call adds another full set.
        cmbHKSAVarFix.Items.Add("N/A")
        cmbHKSAVarFix.Items.Add("Variabel")
        cmbHKSAVarFix.Items.Add("Fix")
    End Sub

    Private Sub FillComboSendRecieve()
        Me.cmbHKSASendRecieve.Items.Add("N/A")
        Me.cmbHKSASendRecieve.Items.Add("Senden (Export)")
        Me.cmbHKSASendRecieve.Items.Add("Empfangen ( Import)")
        Me.cmbHKSASendRecieve.Items.Add("Senden + Empfangen")
    End Sub

    Private Sub FillHkFormatData()
        ' Ordering by FormatID fixes the order in which FillComboFeldFormat lists the format
        ' names.
        Me.HKFormatData = Me.HkFormatCon.abfrageAusführen("SELECT * FROM HKZeichenFormate ORDER BY FormatID;")
    End Sub

    Private Sub FillComboFeldFormat()
        cmbHKSFormat.Items.Clear()
        ' "N/A" takes index 0, so the first format name is at index 1.
        cmbHKSFormat.Items.Add("N/A")

        For Each format As DataRow In HKFormatData.Rows
            cmbHKSFormat.Items.Add(format("FormatName"))
        Next
    End Sub

    Private Sub FillComboFeldKommaStellen()
        Dim i As Integer = 0
        ' Adds the decimal-place choices "0" through "4", five entries. The check comes after the
        ' add, so the loop ends once i reaches 5.
        Do
            cmbHKSKommaStellen.Items.Add(i.ToString)
            i += 1
        Loop Until i > 4
    End Sub
    Private Sub FillComboFeldDef()
        cmbHKSFeldDefinition.Items.Add("N/A")
        cmbHKSFeldDefinition.Items.Add("Pflicht-Feld")
        cmbHKSFeldDefinition.Items.Add("Optionales Feld")
        cmbHKSFeldDefinition.Items.Add("Optional lt. Absprache mit HK-Firma")
    End Sub
    Private Sub FillComboAuffuellZeichen()
        ' The choices are no fill character, a space, or "0". These items are also appended
        ' without clearing.
        cmbHKSAuffuellzeichen.Items.Add("")
        cmbHKSAuffuellzeichen.Items.Add(" ")
        cmbHKSAuffuellzeichen.Items.Add("0")
    End Sub
    Private Sub FillComboUmschlTabellen()
        Me.cmbUmschluesselung.Items.Clear()
        ' Lists the translation tables in row order after clearing, so repeated calls do not
        ' duplicate entries.
        For i As Integer = 0 To Me.HKUmschlData.Rows.Count - 1
            Me.cmbUmschluesselung.Items.Add(HKUmschlData.Rows(i).Item("HKUTBezeichnung"))
        Next
    End Sub


#End Region
#Region "Sortieren der Felder im Satzaufbau"
    Private Sub btnMoveUpFeld_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMoveUpFeld.Click
        Me.ChangePositionWithPrevious()
    End Sub

    Private Sub btnMoveDownFeld_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMoveDownFeld.Click
        Me.ChangePositionWithNext()
    End Sub

    ''' <summary>
    ''' Swaps the current field with the one before it by replacing both rows with edited copies.
    ''' The current field takes the previous field's id and start, and the previous field moves to
    ''' the next id and starts right after the current field. Example: previous id 2, start 5,
    ''' length 3; current id 3, start 8, length 4. Afterwards the current field is id 2 at 5 and the
    ''' previous field is id 3 at 9. The ids are expected to be consecutive.
    ''' </summary>
    Private Sub ChangePositionWithPrevious()
        Try
            Dim rowNew As DataRow = Me.HkSatzAufbauData.NewRow
            Dim rowOld As DataRow = Me.HkSatzAufbauData.NewRow

            Dim tmpRowCur As DataRow = Me.HkSatzAufbauData.Rows(Me.BindingContext(HkSatzAufbauData).Position)
            ' On the first row this index is -1. Rows throws, and the exception is reported by the
            ' catch block without changing anything.
            Dim tmpRowPrev As DataRow = Me.HkSatzAufbauData.Rows(Me.BindingContext(HkSatzAufbauData).Position - 1)

            ' The copies are built from cloned value arrays so that the originals can be deleted
            ' while their values stay available.
            rowNew.ItemArray = CType(tmpRowCur.ItemArray.Clone, Object())
            rowOld.ItemArray = CType(tmpRowPrev.ItemArray.Clone, Object())

            'Werte von potentiell zu tauschenden Feldern
            rowNew("HKSFeldId") = rowOld("HKSFeldId")
            rowNew("HKSZeichenposBeginn") = rowOld("HKSZeichenposBeginn")
            rowOld("HKSFeldId") += 1
            rowOld("HKSZeichenposBeginn") = rowNew("HKSLen") + rowOld("HKSZeichenposBeginn")

            ' Deleting both originals and adding the copies makes the save write two deletions and
            ' two insertions instead of in-place updates.
            tmpRowCur.Delete()
            tmpRowPrev.Delete()
            Me.HkSatzAufbauData.Rows.Add(rowNew)
            Me.HkSatzAufbauData.Rows.Add(rowOld)

            DatenSpeichernHkSatzaufbau()
            ' After the table is reloaded, the moved field is found again by its new id in a view
            ' sorted by id. Its index there becomes the binding position, which assumes the bound
            ' rows are in id order.
            FillHkSatzAufbauData()

            Dim view As New DataView(Me.HkSatzAufbauData)
            view.Sort = "HKSFeldId"
            Me.BindingContext(Me.HkSatzAufbauData).Position = view.Find(rowNew("HKSFeldId"))
            view.Dispose()
            view = Nothing
            FillFeldDefGrid()
            DataBindingHKSatzaufbau()
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in ChangePositionWithPrevious"
            err.VbStandardFehler(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Mirror of ChangePositionWithPrevious. Example: current id 2, start 5, length 3; next id 3,
    ''' start 8, length 4. Afterwards the next field is id 2 at 5 and the current field is id 3 at
    ''' 9.
    ''' </summary>
    Private Sub ChangePositionWithNext()
        Try
            Dim rowNew As DataRow = Me.HkSatzAufbauData.NewRow
            Dim rowOld As DataRow = Me.HkSatzAufbauData.NewRow

            Dim tmpRowCur As DataRow = Me.HkSatzAufbauData.Rows(Me.BindingContext(HkSatzAufbauData).Position)
            ' On the last row this index is past the end. Rows throws and the catch block reports
            ' it.
            Dim tmpRowNext As DataRow = Me.HkSatzAufbauData.Rows(Me.BindingContext(HkSatzAufbauData).Position + 1)

            rowNew.ItemArray = CType(tmpRowCur.ItemArray.Clone, Object())
            rowOld.ItemArray = CType(tmpRowNext.ItemArray.Clone, Object())

            rowNew("HKSFeldId") = rowOld("HKSFeldId")
            rowOld("HKSFeldId") -= 1
            rowOld("HKSZeichenposBeginn") = rowNew("HKSZeichenposBeginn")
            rowNew("HKSZeichenposBeginn") = rowOld("HKSLen") + rowNew("HKSZeichenposBeginn")

            ' Bindings are removed before the bound rows are deleted, and DataBindingHKSatzaufbau
            ' restores them at the end.
            Me.RemoveDataBindingHkSatzAufbau()

            tmpRowCur.Delete()
            tmpRowNext.Delete()
            Me.HkSatzAufbauData.Rows.Add(rowNew)
            Me.HkSatzAufbauData.Rows.Add(rowOld)

            DatenSpeichernHkSatzaufbau()
            FillHkSatzAufbauData()

            Dim view As New DataView(Me.HkSatzAufbauData)
            view.Sort = "HKSFeldId"
            Me.BindingContext(Me.HkSatzAufbauData).Position = view.Find(rowNew("HKSFeldId"))
            view.Dispose()
            view = Nothing
            FillFeldDefGrid()
            DataBindingHKSatzaufbau()
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in ChangePositionWithNext"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Shifts the start of every field after the current one after the current field's length has
    ''' changed. The new length is read from the input box, not from the row.
    ''' </summary>
    Private Sub ChangeZeichenLaenge()
        Dim currentPosZeichenBeginn As Integer
        Dim currentPos As Integer
        Dim i As Integer

        Try
            ' Example: current start 5 and new length 4 give 9 for the next field. If that field's
            ' length is 2, the field after it starts at 11.
            currentPosZeichenBeginn = CInt(Me.HkSatzAufbauData.Rows(Me.BindingContext(Me.HkSatzAufbauData).Position).Item("HKSZeichenposBeginn") + CInt(Me.inpHKSLen.Text))
            currentPos = Me.BindingContext(Me.HkSatzAufbauData).Position + 1

            ' Only later rows are rewritten; the current row's own start does not change. When the
            ' current field is the last one, the loop does not run and only the save happens.
            For i = currentPos To Me.HkSatzAufbauData.Rows.Count - 1
                Me.HkSatzAufbauData.Rows(i).Item("HKSZeichenposBeginn") = currentPosZeichenBeginn
                currentPosZeichenBeginn = CInt(Me.HkSatzAufbauData.Rows(i).Item("HKSZeichenposBeginn") + Me.HkSatzAufbauData.Rows(i).Item("HKSLen"))
            Next
            DatenSpeichernHkSatzaufbau()
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in ChangeZeichenLaenge"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Renumbers all fields in their row order. Ids run from 1, and each start is the previous
    ''' start plus the previous length. Example: lengths 3, 2, 5 give starts 1, 4, 6.
    ''' </summary>
    Private Sub ReCalculateSatzAufbauTabelle()
        Dim i As Integer
        Dim PosFeldId As Integer
        Dim PosZeichenBeginn As Integer
        Try
            ' Bindings are removed while many rows change so that the bound controls do not react
            ' to each single assignment. They are restored after the save.
            Me.RemoveDataBindingHkSatzAufbau()
            PosFeldId = 1
            PosZeichenBeginn = 1
            For i = 0 To Me.HkSatzAufbauData.Rows.Count - 1
                Me.HkSatzAufbauData.Rows(i).Item("HKSFeldId") = PosFeldId
                Me.HkSatzAufbauData.Rows(i).Item("HKSZeichenposBeginn") = PosZeichenBeginn
                PosFeldId += 1
                PosZeichenBeginn = Me.HkSatzAufbauData.Rows(i).Item("HKSZeichenposBeginn") + Me.HkSatzAufbauData.Rows(i).Item("HKSLen")
            Next
            DatenSpeichernHkSatzaufbau()
            DataBindingHKSatzaufbau()
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in ReCalculateSatzAufbauTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region
#Region "Felder von Quelldaten-Tabellen importieren"
    ''' <summary>
    ''' Ermittelt die Tabellennamen einer Datenbank und füllt die ComboBox cmbHKSDbTabellenname
    ''' </summary>
    Private Sub GetTablesHvwDb(conString As String)
        ' An empty connection string leaves the combo exactly as it was, without clearing it.
        If conString.Length = 0 Then Exit Sub

        Me.cmbHKSDbTabellenname.Items.Clear()

        Dim con As New JetOleDb.OleDbConnection

        Try
            Dim tables As DataTable = Nothing
            con.ConnectionString = conString

            Dim restrictions(3) As String
            ' Only the fourth restriction is set, so the schema query returns entries whose type
            ' is "Table".
            restrictions(3) = "Table"

            con.Open()
            tables = con.GetSchema("Tables", restrictions)

            For i As Integer = 0 To tables.Rows.Count - 1
                'Tabellen mit ~ beginnend ignorieren: vornehmlich Temp-Tabellen
                If tables.Rows(i)(2).ToString.StartsWith("~") Then
                    Continue For
                End If
                Me.cmbHKSDbTabellenname.Items.Add(tables.Rows(i)(2).ToString)
            Next
            If Me.cmbHKSDbTabellenname.Items.Count > 0 Then
                ' Selecting the first table raises SelectedIndexChanged, which in turn loads that
                ' table's columns.
                Me.cmbHKSDbTabellenname.SelectedIndex = 0
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in GetTablesHvwDb"
            err.VbStandardFehler(ex)
        Finally
            ' Close runs also when Open failed, so no connection is left open by this method.
            con.Close()
        End Try


    End Sub

    Private Sub GetColumnsHvwTabelle(conString As String)
        If conString.Length = 0 Then Exit Sub
        Dim con As New JetOleDb.OleDbConnection(conString)
        Try


            Dim Spalten As DataTable
            Me.cmbHKSDbSpaltenname.Items.Clear()


            con.Open()
            ' The table name selected in the combo is the third restriction, so only that table's
            ' columns are returned.
            Dim restrictions() As String = {Nothing, Nothing, Me.cmbHKSDbTabellenname.Text, Nothing}
            Dim TableKind As String = "Columns"
            Spalten = con.GetSchema(TableKind, restrictions)
            For Each row As DataRow In Spalten.Rows
                Me.cmbHKSDbSpaltenname.Items.Add(row.Item("COLUMN_NAME").ToString)
            Next
            If Me.cmbHKSDbSpaltenname.Items.Count > 0 Then
                Me.cmbHKSDbSpaltenname.SelectedIndex = 0
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in GetColumnsHvwTabelle"
            err.VbStandardFehler(ex)

        Finally
            con.Close()
        End Try

    End Sub

    Private Sub btnGetHvwTabellen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetHvwTabellen.Click
        ' The second call clears the combo again. If an Hv01 connection string can be derived,
        ' only the Hv01 tables remain listed; otherwise the empty string makes the second call
        ' return early and the first list stays.
        GetTablesHvwDb(Me.HKSatzArtCon.OLEconnection.ConnectionString)
        GetTablesHvwDb(GetHv01ConnectionString())

        ' The combos become selectable only with full access, even though they are filled for
        ' every user.
        Me.cmbHKSDbTabellenname.Enabled = Info.Zugriffsrecht.Heizkosten = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
        Me.cmbHKSDbSpaltenname.Enabled = Info.Zugriffsrecht.Heizkosten = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
    End Sub

    Private Sub cmbHKSDbTabellenname_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbHKSDbTabellenname.SelectedIndexChanged
        If Me.cmbHKSDbTabellenname.SelectedIndex < 0 Then
            Exit Sub
        End If

        ' As with the table list, the second call overwrites the first result unless no Hv01
        ' connection string can be derived.
        GetColumnsHvwTabelle(Me.HKSatzArtCon.OLEconnection.ConnectionString)
        GetColumnsHvwTabelle(GetHv01ConnectionString())
    End Sub

    ''' <summary>
    ''' Ermittelt aus der Connectionstring der angemeldeten Datenbank den String zum Zugriff auf die Hv01- MDB
    ''' </summary>
    ''' <returns>Connectionstring zur HV01 - Datenbank oder string.empty bei einem Fehler</returns>
    ''' <remarks>Hv00 und Hv01 liegen im gleichen Pfad</remarks>
    Private Function GetHv01ConnectionString() As String
        Try
            ' Only the exact spellings "hv00.mdb" and "HV00.MDB" are recognised. Other letter
            ' cases, or a match at index 0, give an empty string. Example: "Data
            ' Source=…\hv00.mdb" becomes "Data Source=…\HV01.MDB".
            If Me.HKSatzArtCon.OLEconnection.ConnectionString.IndexOf("hv00.mdb") > 0 Then
                Return Me.HKSatzArtCon.OLEconnection.ConnectionString.Replace("hv00.mdb", "HV01.MDB")
            ElseIf Me.HKSatzArtCon.OLEconnection.ConnectionString.IndexOf("HV00.MDB") > 0 Then
                Return Me.HKSatzArtCon.OLEconnection.ConnectionString.Replace("HV00.MDB", "HV01.MDB")
            Else
                Return String.Empty
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in GetHv01ConnectionString"
            err.VbStandardFehler(ex)
            Return String.Empty
        End Try
    End Function

    Private Sub cmbHKSDbSpaltenname_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbHKSDbSpaltenname.SelectedIndexChanged

    End Sub

    Private Sub btnNewHkFirma_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewHkFirma.Click
        Me.NeueHkFirma()
    End Sub

    ''' <summary>
    ''' Creates a company row with placeholder texts and saves it, then selects it. The company's
    ''' record types are loaded and the company combo is rebuilt.
    ''' </summary>
    Private Sub NeueHkFirma()
        'Anlageformular aktivieren
        Me.NeuAnlageAnzeigeFirma()

        Try
            Dim hkRow As DataRow = Me.HKFaData.NewRow

            If Me.HKFaData.Rows.Count = 0 Then
                hkRow.Item("HKFFAHvNr") = 1
            Else
                ' The new number is the highest existing number plus one, or 1 for an empty table.
                ' Example: numbers 1, 2, 3 give 4.
                hkRow.Item("HKFFAHvNr") = Me.HKFaData.Compute("MAX(HKFFAHvNr)", "") + 1
            End If
            hkRow.Item("HKFFAHvName") = "Neuer Heizkostenlieferant"
            hkRow.Item("HKFFAHvAnsprechPartner") = "Neuer Ansprechpartner"
            hkRow.Item("HKFFAHvTelNr") = ""
            hkRow.Item("HKFMail") = ""
            hkRow.Item("HKFFAHvAnschrift") = ""
            hkRow.Item("HKFFAHvPlz") = ""
            hkRow.Item("HKFFAHvOrt") = ""

            Me.HKFaData.Rows.Add(hkRow)

            DatenSpeichernHkFirma()
            'ändert Datenquelle für HKSatzart ab
            Me.BindingContext(HKFaData).Position = hkRow.Item("HKFFAHvNr") - 1
            FillHkSatzArtData()
            FillHkFirmenCombo()
            ' Showing the new row replaced the name selected when the field took the focus: it is selected again for
            ' overtyping.
            Me.inpHKFFAHvName.SelectAll()


        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in NeueHkFirma"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub NeuAnlageAnzeigeFirma()
        ShowGroupBox(grpHKFirma)
        ' The focus is set before the row exists, so the name field selects its old text. This is
        ' why the new name is selected again at the end of NeueHkFirma.
        Me.inpHKFFAHvName.Focus()
    End Sub


    Private Sub btnNewHkSatzArt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewHkSatzArt.Click
        Me.NeueHkSatzArt()
    End Sub

    ''' <summary>
    ''' Creates a record type for the selected company with default values and saves it. Then it
    ''' moves the binding position to the new row so that the layout level follows this record type.
    ''' </summary>
    Private Sub NeueHkSatzArt()
        'Anlageformular aktivieren
        Me.NeuAnlageAnzeigeSatzArt()
        Try

            'Tabelle auf den aktuellen Ist-Stand bringen
            FillHkSatzArtAllData()

            Dim hkSatzArtrRow As DataRow = Me.HKSatzArtData.NewRow

            If HKSatzArtAllData.Rows.Count = 0 Then
                hkSatzArtrRow.Item("HKSANr") = 1
            Else
                ' The maximum is taken over the full record-type table, not only over this
                ' company's rows, so numbers stay unique across all companies.
                hkSatzArtrRow.Item("HKSANr") = Me.HKSatzArtAllData.Compute("MAX(HKSANr)", "") + 1
            End If

            hkSatzArtrRow.Item("HKSAHKCFaNr") = Me.HKFaData.Rows(Me.BindingContext(Me.HKFaData).Position).Item("HKFFAHvNr")
            hkSatzArtrRow.Item("HKSAGueltigAb") = Info.Monatsstatus
            hkSatzArtrRow.Item("HKSAVarFix") = 2
            hkSatzArtrRow.Item("HKSASendRecieve") = 1
            hkSatzArtrRow.Item("HKSADateiNameSpez") = "Dateiname-Spez. der neuen Satzart"
            hkSatzArtrRow.Item("HKSADateiFormat") = ".txt"
            hkSatzArtrRow.Item("HKSABezeichnung") = "Neue Satz-Art für Firma " + Me.cmbHkFirmen.Text
            ' -1 is stored in all three key references of the new record type.
            hkSatzArtrRow.Item("HKSAKeyKundenID") = -1
            hkSatzArtrRow.Item("HKSAKeyAnlageID") = -1
            hkSatzArtrRow.Item("HKSAKeyAbnehmerID") = -1


            Me.HKSatzArtData.Rows.Add(hkSatzArtrRow)
            DatenSpeichernHkSatzArt()
            'ändert Datenquelle für HKSatzaufbau ab
            Me.BindingContext(HKSatzArtData).Position = hkSatzArtrRow.Item("HKSANr") - 1
            ' DoEvents lets pending window messages run after the position change and before the
            ' combo and the full table are refreshed.
            System.Windows.Forms.Application.DoEvents()
            FillHkSatzArtCombo()
            FillHkSatzArtAllData()
            ' Showing the new row replaced the name selected in NeuAnlageAnzeigeSatzArt: it is selected again for
            ' overtyping.
            Me.inpHKSABezeichnung.SelectAll()

        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in NeueHkSatzArt"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub NeuAnlageAnzeigeSatzArt()
        ShowGroupBox(grpHkSatzArt)
        Me.inpHKSABezeichnung.Focus()
        Me.inpHKSABezeichnung.SelectAll()
    End Sub

    Private Sub btnNewHkFeld_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewHkFeld.Click

        Me.NeuesHkFeld()

    End Sub

    ''' <summary>
    ''' Appends a field to the current record type. It takes the next free field id and the start
    ''' position from SetFeldPosBeginn, saves, and selects the new field in the grid.
    ''' </summary>
    Private Sub NeuesHkFeld()
        'Anlageformular aktivieren
        Me.NeuAnlageAnzeigeSatzAufbau()

        Try
            Dim HkSatzAufbauRow As DataRow = Me.HkSatzAufbauData.NewRow

            HkSatzAufbauRow.Item("HKSHKSAID") = Me.HKSatzArtData.Rows(Me.BindingContext(HKSatzArtData).Position).Item("HKSANr")

            If HkSatzAufbauData.Rows.Count = 0 Then
                HkSatzAufbauRow.Item("HKSFeldId") = 1
            Else
                ' The id is the highest id plus one, or 1 when the record type has no fields.
                ' Example: ids 1 to 4 give 5.
                HkSatzAufbauRow.Item("HKSFeldId") = Me.HkSatzAufbauData.Compute("MAX(HKSFeldId)", "") + 1
            End If
            HkSatzAufbauRow.Item("HKSZeichenposBeginn") = SetFeldPosBeginn(CInt(HkSatzAufbauRow.Item("HKSFeldId")))
            ' A start of -1 is treated as invalid. The method leaves before the row is added, so
            ' nothing is saved and the NewRow is dropped.
            If HkSatzAufbauRow.Item("HKSZeichenposBeginn") = -1 Then
                Info.NotifyService.ShowBalloonTip(5000, "ungültige Zeichen-Beginnposition", "Zeichen-Beginnposition -1 ist ungültig!. Neuanlage wird abgebrochen.", ToolTipIcon.Error)
                Exit Sub
            End If
            HkSatzAufbauRow.Item("HKSLen") = 1
            HkSatzAufbauRow.Item("HKSKommaStellen") = 0
            HkSatzAufbauRow.Item("HKSFormat") = 1 'N/A
            HkSatzAufbauRow.Item("HKSFeldDefinition") = 1 'Pflichtfeld
            HkSatzAufbauRow.Item("HKSDbTabellenname") = "" 'dbTabellenname
            HkSatzAufbauRow.Item("HKSDbSpaltenname") = "" 'dbSpaltenname
            HkSatzAufbauRow.Item("HKSInhalt") = "Neue Feld-Nr. " + HkSatzAufbauRow.Item("HKSFeldId").ToString
            HkSatzAufbauRow.Item("HKSFixerText") = ""
            HkSatzAufbauRow.Item("HKSHKCID") = 0
            HkSatzAufbauRow.Item("HKSAuffuellzeichen") = "0"
            HkSatzAufbauRow.Item("HKSReserveFeld") = False

            HkSatzAufbauData.Rows.Add(HkSatzAufbauRow)
            DatenSpeichernHkSatzaufbau()
            Me.FillFeldDefGrid()
            ' The grid row index is the field id minus one, which assumes the grid shows the
            ' fields in id order starting at 1.
            Me.gridFeldDefinitionen.Rows(HkSatzAufbauRow.Item("HKSFeldId") - 1).Selected = True
            ' Editing and deleting become possible only with full access, because a field now
            ' exists.
            btnEditHkFeld.Enabled = Info.Zugriffsrecht.Heizkosten = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
            btnDeleteHkFeld.Enabled = Info.Zugriffsrecht.Heizkosten = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in NeuesHkFeld"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub NeuAnlageAnzeigeSatzAufbau()
        ShowGroupBox(grpHKSatzAufbau)
        Me.inpHKSABezeichnung.Focus()
    End Sub
#End Region


End Class
