' Holds grid and helper logic for the object master form. It covers the heating supplier grid: key
' filtering, writing a combobox choice into ObjHZLiefData and saving it, per-row locking, checking
' the period sequence, and binding columns to gridTable. It also copies the object's address into
' tenant and unit records, highlights rows in grdObjVorschr and grdObjSchlDaten once their
' calculation kind is complete, and opens sibling master forms as tabs of the parent TabControl.
' In both highlighted grids, the dirty-state handlers commit combobox edits at once, so the
' value-changed handlers react as soon as a selection is made.
Imports quariRa.hvwZeit
Imports hvwDBCon
Imports hvwZwInfo
Imports System.ComponentModel
Imports System.Math
Imports InputFeld
Imports renvaZo

Partial Public Class frmObjStamm
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Marks every other key as handled, so the cell textbox only takes digits, point, comma, minus
    ''' and backspace; a letter or a space is dropped.
    ''' </summary>
    Private Sub GridTextBoxHeizlieferanten_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = Not ((Char.IsDigit(e.KeyChar)) Or (e.KeyChar = ".") Or e.KeyChar = "," Or e.KeyChar = "-" Or e.KeyChar = Chr(8))

        '8=Rückschritt
        '44=Tastennummer für Komma
    End Sub
    ''' <summary>
    ''' A selection index of -1 (nothing chosen) or an empty data table leaves the data unchanged.
    ''' </summary>
    Private Sub comboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If cmb.SelectedIndex >= 0 Then
            If ObjHZLiefData.Rows.Count > 0 Then
                ' Stores the zero-based combobox index plus one, so the third entry (index 2)
                ' becomes 3. The data row is picked by the grid's current row index, so table rows
                ' and grid rows must share one order.
                ObjHZLiefData.Rows(grdHeizlieferanten.CurrentCell.RowIndex).Item("ObjHKFFAHvNr") = cmb.SelectedIndex + 1
                ' The change is saved at once instead of waiting for a separate save action.
                SpeichereObjHZLieferData()
            End If
        End If

    End Sub
    ''' <summary>
    ''' ReadOnly is set per cell, not per column, so this must run again after rows are added or
    ''' reloaded.
    ''' </summary>
    Private Sub MakeEditable()
        Dim bReadOnly As Boolean
        For i = 0 To grdHeizlieferanten.Rows.Count - 1
            ' A row is locked when its colErstAnlage cell holds 1, or for every row when the
            ' access level ObjStamm is 10; all other rows are unlocked again.
            If grdHeizlieferanten.Rows(i).Cells(colErstAnlage.Name).Value = 1 Or Info.Zugriffsrecht.ObjStamm = 10 Then
                bReadOnly = True
            Else
                bReadOnly = False
            End If
            grdHeizlieferanten.Rows(i).Cells(colBeginnDatum.Name).ReadOnly = bReadOnly
            grdHeizlieferanten.Rows(i).Cells(colEndeDatum.Name).ReadOnly = bReadOnly
            grdHeizlieferanten.Rows(i).Cells(colFirmenname.Name).ReadOnly = bReadOnly
        Next

    End Sub

    Private Sub grdHeizlieferanten_CellEnter(sender As Object, e As EventArgs) Handles grdHeizlieferanten.CellEnter
        ' Access level 10 never enters edit mode, matching the locked cells set in MakeEditable.
        If Info.Zugriffsrecht.ObjStamm = 10 Then Exit Sub
        ' BeginEdit(True) opens the editor with its whole content selected, so typing replaces the
        ' old value.
        grdHeizlieferanten.BeginEdit(True)
    End Sub
    ''' <summary>
    ''' Returns True only if each row's start (cell 2) is not after its end (cell 3), and each row
    ''' starts strictly after the previous row's end. Row 0 is read before the row count is looked
    ''' at, so the grid must hold at least one row.
    ''' </summary>
    Private Function DatumsCheckHeizlieferanten() As Boolean
        Dim datVonDatum As Date = Me.grdHeizlieferanten.Rows(0).Cells(2).Value
        Dim datBisDatum As Date = Me.grdHeizlieferanten.Rows(0).Cells(3).Value
        If datVonDatum > datBisDatum Then
            Return False
        End If
        ' With a single row, checking its own start against its end is enough.
        If Me.grdHeizlieferanten.Rows.Count <= 1 Then Return True
        Dim datLast As Date = Me.grdHeizlieferanten.Rows(0).Cells(3).Value
        For i As Integer = 1 To grdHeizlieferanten.Rows.Count - 1
            ' A start earlier than the previous end means the periods overlap.
            If Me.grdHeizlieferanten.Rows(i).Cells(2).Value < datLast Then
                Return False
            End If
            datVonDatum = Me.grdHeizlieferanten.Rows(i).Cells(2).Value
            datBisDatum = Me.grdHeizlieferanten.Rows(i).Cells(3).Value

            ' If row 0 ends on day X and row 1 starts on day X, neither earlier check fires, but
            ' the ElseIf needs a strictly later start, so the Else returns False. Only a start
            ' after day X moves datLast on to row 1's end.
            If datVonDatum > datBisDatum Then
                Return False
            ElseIf datLast < Me.grdHeizlieferanten.Rows(i).Cells(2).Value Then
                datLast = Me.grdHeizlieferanten.Rows(i).Cells(3).Value

            Else
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Adds one gridTable column per grid column, named by its header text, and binds the grid
    ''' column to it by index. gridTable must start without columns so that position i matches, and
    ''' two equal header texts make DataTable.Columns.Add throw.
    ''' </summary>
    Private Sub BuildgrdHeizlieferTable()
        For i = 0 To grdHeizlieferanten.ColumnCount - 1
            gridTable.Columns.Add(grdHeizlieferanten.Columns(i).HeaderText)
            grdHeizlieferanten.Columns(i).DataPropertyName = gridTable.Columns(i).ColumnName
        Next
        CreateHeizlieferantenCombo()
    End Sub
    Private Sub CreateHeizlieferantenCombo()
        ' Loads all supplier firms sorted by HKFFAHvNr, so the combobox items appear in number
        ' order.
        HZFirmenData = HZFirmenCon.abfrageAusführen("SELECT * FROM HKFirmenstamm ORDER BY HKFFAHvNr")
        If HZFirmenData.Rows.Count > 0 Then
            For i = 0 To HZFirmenData.Rows.Count - 1
                ' Items are appended; a second call would list every firm twice.
                Me.colFirmenname.Items.Add(HZFirmenData.Rows(i).Item("HKFFAHvName").ToString)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Finds every tenant of the selected object whose address number is above 0, together with its
    ''' unit. It then writes the object's street, postcode, city and nation inputs into both the
    ''' tenant's AdressStamm row and the unit's BestandseinheitsDaten row. A unit with several
    ''' tenants is returned several times and is updated once per row.
    ''' </summary>
    Private Sub AdressAenderung()
        Dim hvDBCon As New hvwDBCon.hvwDBConNET, SQLStr As String, objAdress As DataTable
        Try
            SQLStr = "SELECT AdressStamm.ADRNummer, AdressStamm.ADRStrasse,  AdressStamm.ADRNation, AdressStamm.ADRPLZ, AdressStamm.ADROrt, " &
                    " BestandseinheitsDaten.BeStrasse, BestandseinheitsDaten.BePlz, " &
                    " BestandseinheitsDaten.BeNationalitätSymb, BestandseinheitsDaten.BeOrt, BestandseinheitsDaten.BeBeNr " &
                    " FROM BestandseinheitsDaten INNER JOIN " &
                    " (BestandnehmerDaten INNER JOIN AdressStamm ON BestandnehmerDaten.AdrNr = AdressStamm.ADRNummer) " &
                    " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                     " WHERE BestandnehmerDaten.BnObjNr =" & CStr(CInt(SelObjNr.Text)) & " AND AdressStamm.ADRNummer > 0;"
            ' The path must be set before the first query, since every statement below goes
            ' through this connection.
            hvDBCon.pfad = Info.HvDbPfadMand
            objAdress = hvDBCon.abfrageAusführen(SQLStr)
            For i As Integer = 0 To objAdress.Rows.Count - 1
                ' Single quotes in the text inputs are doubled so that a name containing an
                ' apostrophe does not end the SQL string literal early. The postcode goes through
                ' CInt and is written unquoted as a number.
                hvDBCon.abfrageAusführen("UPDATE AdressStamm SET ADRStrasse = '" +
                                         Replace(inpObjAnschrift.Text, "'", "''") +
                                         "', ADRPLZ = " & CStr(CInt(inpObjPlz.Text)) & ", ADROrt = '" +
                                         Replace(inpObjOrt.Text, "'", "''") + "', ADRNation = '" +
                                         Replace(inpObjNationalitätSymb.Text, "'", "''") + "' " +
                                         " WHERE ADRNummer = " & objAdress.Rows(i).Item("ADRNummer"))

                ' The unit row is matched by object number and by the unit number from the same
                ' joined result row.
                hvDBCon.abfrageAusführen("UPDATE BestandseinheitsDaten SET BeStrasse = '" + Replace(inpObjAnschrift.Text, "'", "''") +
                                         "', BePlz = " & CStr(CInt(inpObjPlz.Text)) & ", BeOrt = '" + Replace(inpObjOrt.Text, "'", "''") + "', BeNationalitätSymb = '" +
                                         Replace(inpObjNationalitätSymb.Text, "'", "''") + "' " &
                                         " WHERE BeObjNr = " & CStr(CInt(SelObjNr.Text)) & " AND BeBeNr = " & objAdress.Rows(i).Item("BeBeNr"))
                ' Lets the form keep handling messages between the per-tenant updates.
                Application.DoEvents()
            Next
            hvDBCon.schließen()
            hvDBCon = Nothing
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in AdressAenderung"
            err.VbStandardFehler(ex)
            ' The connection object is created in its declaration, so it exists here even when the
            ' first query fails.
            hvDBCon.schließen()
            hvDBCon = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs the address copy directly from a button.
    ''' </summary>
    Private Sub cmdTestAdressAenderung_Click(sender As Object, e As EventArgs) Handles cmdTestAdressAenderung.Click
        AdressAenderung()
    End Sub
    Private Sub grdObjVorschr_Scroll(sender As Object, e As ScrollEventArgs) Handles grdObjVorschr.Scroll
        Try
            Select Case e.ScrollOrientation
                Case ScrollOrientation.HorizontalScroll
                    ' Once scrolled away from the left edge, the position number and description
                    ' columns stay in place, and a 3-pixel divider marks the frozen border.
                    If e.NewValue > 0 Then
                        Me.grdObjVorschr.Columns(Me.colPoNr.Name).Frozen = True
                        Me.grdObjVorschr.Columns(Me.colPoBezeichnung.Name).Frozen = True
                        Me.grdObjVorschr.Columns(Me.colPoBezeichnung.Name).DividerWidth = 3
                    Else
                        ' Scrolling back to 0 only removes the divider; the columns stay frozen.
                        Me.grdObjVorschr.Columns(Me.colPoBezeichnung.Name).DividerWidth = 0
                    End If
            End Select

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in grdObjVorschr_Scroll"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub NeuKalkulationsZeileHervorheben(ByVal rowInd As Integer)
        'Überprüft ob sich die Kalkulationsart geändert hat und setzt den Font Style Bold
        Try
            ' With And (not AndAlso), PflichfelderNeukalkulieren is evaluated even when bEditMode
            ' is False.
            If bEditMode And PflichfelderNeukalkulieren(rowInd) Then
                Dim currentFont As Font = grdObjVorschr.DefaultCellStyle.Font
                ' Builds the bold font from the grid default so other style bits, such as italic,
                ' stay set.
                grdObjVorschr.Rows(rowInd).DefaultCellStyle.Font = New Font(currentFont, currentFont.Style Or FontStyle.Bold)
                grdObjVorschr.Rows(rowInd).HeaderCell.Style.BackColor = Color.Red
            Else
                ' A row without its own font was never highlighted, so there is nothing to undo.
                If IsNothing(grdObjVorschr.Rows(rowInd).DefaultCellStyle.Font) = True Then Exit Sub
                If grdObjVorschr.Rows(rowInd).DefaultCellStyle.Font.Bold = True Then
                    ' Resetting goes only back to the grid defaults, for both the font and the
                    ' header color.
                    grdObjVorschr.Rows(rowInd).DefaultCellStyle.Font = grdObjVorschr.DefaultCellStyle.Font
                    grdObjVorschr.Rows(rowInd).HeaderCell.Style.BackColor = grdObjVorschr.RowHeadersDefaultCellStyle.BackColor
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in NeuKalkulationsZeileHervorheben"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    Private Sub grdObjVorschr_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs)
        'Dies ist als Abhilfe gegen den Datenroll-Problem des DatagridView. Wenn ein Wert aus der Combobox 
        'ausgewählt wurde, wird bei Änderung des Watermarkes dieser nicht als Datenroll gewertet
        Try
            ' Committing the pending edit makes CellValueChanged fire as soon as a combobox item
            ' is picked, not only when the cell is left.
            If grdObjVorschr.IsCurrentCellDirty Then
                grdObjVorschr.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Private Sub grdObjVorschr_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        'Ereignisroutine für grdObjVorschr
        Try
            ' Only the calculation kind column affects highlighting; an empty (Nothing) value is
            ' ignored.
            If grdObjVorschr.Columns(e.ColumnIndex).Name = Me.colKalkArtVO.Name Then
                Dim currentValueCBox As DataGridViewComboBoxCell
                currentValueCBox = CType(grdObjVorschr.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewComboBoxCell)
                If currentValueCBox.Value IsNot Nothing Then
                    NeuKalkulationsZeileHervorheben(e.RowIndex)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' In edit mode the three editable columns are tinted light green (128, 255, 128) and
    ''' colVonSchlüssel is hidden. Outside edit mode they return to white and it is shown. ReadOnly
    ''' always follows the inverse of editMode.
    ''' </summary>
    Private Sub EditGridAnsichtSchl(ByVal editMode As Boolean)
        If editMode = True Then
            grdObjSchlDaten.Columns(Me.colKalkArtSchl.Name).DefaultCellStyle.BackColor = Color.FromArgb(128, 255, 128)
            grdObjSchlDaten.Columns(Me.colNeuerSchlBetrag.Name).DefaultCellStyle.BackColor = Color.FromArgb(128, 255, 128)
            grdObjSchlDaten.Columns(Me.colVonSchl.Name).DefaultCellStyle.BackColor = Color.FromArgb(128, 255, 128)
            grdObjSchlDaten.Columns(Me.colVonSchlüssel.Name).Visible = False
        Else
            grdObjSchlDaten.Columns(Me.colKalkArtSchl.Name).DefaultCellStyle.BackColor = Color.White
            grdObjSchlDaten.Columns(Me.colNeuerSchlBetrag.Name).DefaultCellStyle.BackColor = Color.White
            grdObjSchlDaten.Columns(Me.colVonSchl.Name).DefaultCellStyle.BackColor = Color.White
            grdObjSchlDaten.Columns(Me.colVonSchlüssel.Name).Visible = True
        End If
        grdObjSchlDaten.Columns(Me.colKalkArtSchl.Name).ReadOnly = Not editMode
        grdObjSchlDaten.Columns(Me.colVonSchl.Name).ReadOnly = Not editMode
        grdObjSchlDaten.Columns(Me.colNeuerSchlBetrag.Name).ReadOnly = Not editMode
    End Sub
    Private Sub NeuKalkulationsZeileHervorhebenSchl(ByVal rowInd As Integer)
        'Überprüft ob sich die Kalkulationsart geändert hat und setzt den Font Style Bold
        Try
            ' Here the gate is whether the recalculation toolbar button is enabled, instead of
            ' bEditMode as in the other grid.
            If tsSlNeukalk.Enabled And PflichfelderNeukalkulierenSchl(rowInd) Then
                Dim currentFont As Font = grdObjSchlDaten.DefaultCellStyle.Font
                grdObjSchlDaten.Rows(rowInd).DefaultCellStyle.Font = New Font(currentFont, currentFont.Style Or FontStyle.Bold)
                grdObjSchlDaten.Rows(rowInd).HeaderCell.Style.BackColor = Color.Red
            Else
                If IsNothing(grdObjSchlDaten.Rows(rowInd).DefaultCellStyle.Font) = True Then Exit Sub
                If grdObjSchlDaten.Rows(rowInd).DefaultCellStyle.Font.Bold = True Then
                    grdObjSchlDaten.Rows(rowInd).DefaultCellStyle.Font = grdObjSchlDaten.DefaultCellStyle.Font
                    grdObjSchlDaten.Rows(rowInd).HeaderCell.Style.BackColor = grdObjSchlDaten.RowHeadersDefaultCellStyle.BackColor
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in NeuKalkulationsZeileHervorheben"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub grdObjSchlDaten_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs)
        'Dies ist als Abhilfe gegen den Datenroll-Problem des DatagridView. Wenn ein Wert aus der TexBox 
        'ausgewählt wurde, wird bei Änderung der Watermark dieser nicht als Datenroll gewertet
        Try
            ' Same immediate commit as in grdObjVorschr, so the value-changed handler below sees
            ' combobox choices at once.
            If grdObjSchlDaten.IsCurrentCellDirty Then
                grdObjSchlDaten.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in grdObjSchlDaten_CurrentCellDirtyStateChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub grdObjSchlDaten_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        'Ereignisroutine für grdObjSchlDaten
        Try
            If grdObjSchlDaten.Columns(e.ColumnIndex).Name = Me.colKalkArtSchl.Name Then
                Dim currentValueCBox As DataGridViewComboBoxCell, txtChangedValue As String
                currentValueCBox = CType(grdObjSchlDaten.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewComboBoxCell)
                txtChangedValue = Convert.ToString(grdObjSchlDaten.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                'Überprüfen ob der Shlüssel via ÜKund nicht via AEzum Übertrag gekommen ist
                'In diesem Fall darf keine AE als Kalkulationsart erlaubt werden. Es muss eine ÜK sein.
                If txtChangedValue.StartsWith("AE") Then
                    ' The origin check uses the grid's current row, not e.RowIndex.
                    If Not IstSchlüsselViaÜKBerechnetWorden(grdObjSchlDaten.CurrentCell.RowIndex) Then
                        Info.NotifyService.ShowBalloonTip(5000, "Falsche Kalkulations-Art", "Achtung: Dieser Schlüssel wurde nicht von einem anderen Schlüssel übernommen.", ToolTipIcon.Info)
                        ' Setting Value raises this handler again, now with the first list item.
                        currentValueCBox.Value = currentValueCBox.Items(0)
                        ' Moves the selection to the next column and reopens editing there after
                        ' the refused choice.
                        grdObjSchlDaten.Rows(e.RowIndex).Cells(e.ColumnIndex + 1).Selected = True
                        NeuKalkulationsZeileHervorhebenSchl(e.RowIndex)
                        grdObjSchlDaten.BeginEdit(True)
                        Exit Sub
                    End If
                End If
                ' A Nothing or blank value does not touch the highlight.
                If currentValueCBox.Value IsNot Nothing AndAlso Trim(currentValueCBox.Value.ToString).Length > 0 Then
                    NeuKalkulationsZeileHervorhebenSchl(e.RowIndex)
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in grdObjSchlDaten_CellValueChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Decides whether a key row has all fields needed for recalculation. Kinds K and N need
    ''' nothing more. Ü and ÜK need an existing source key in colVonSchl. D needs a new amount that
    ''' parses as Decimal. Unknown kinds, DBNull and any exception give False.
    ''' </summary>
    Private Function PflichfelderNeukalkulierenSchl(ByVal rowIndex As Integer) As Boolean
        'Überprüfen ob in der neuen Zeile ein Kalkulations-Art angegeben wurde und der Betrag etc.
        Try
            If IsDBNull(grdObjSchlDaten.Rows(rowIndex).Cells(Me.colKalkArtSchl.Name).Value) Then Return False
            Dim SchlKalkArt As String
            SchlKalkArt = Trim(grdObjSchlDaten.Item(Me.colKalkArtSchl.Index, rowIndex).Value)
            If SchlKalkArt = "" Or SchlKalkArt.Contains("keine Definition") Then Return False
            ' Only the first two characters, trimmed, decide the kind, so a value beginning "ÜK"
            ' selects the Ü/ÜK branch.
            SchlKalkArt = Trim(SchlKalkArt.Substring(0, 2))
            Select Case SchlKalkArt
                Case "K"
                    Return True
                Case "N"
                    Return True
                Case "Ü", "ÜK"
                    If IsDBNull(grdObjSchlDaten.Rows(rowIndex).Cells(Me.colVonSchl.Name).Value) Then Return False
                    ' An unknown source key is cleared from the cell, so the user must pick it
                    ' again.
                    If SchlüsselNichtVorhanden(rowIndex, True) Then
                        grdObjSchlDaten.Rows(rowIndex).Cells(Me.colVonSchl.Name).Value = ""
                        Return False
                    End If
                Case "D"
                    If IsDBNull(grdObjSchlDaten.Rows(rowIndex).Cells(Me.colNeuerSchlBetrag.Name).Value) Then Return False
                    Dim curValue As Decimal
                    ' An unparsable amount is cleared the same way. A valid Ü/ÜK or D row falls
                    ' through to the final Return True.
                    If Not Decimal.TryParse(grdObjSchlDaten.Rows(rowIndex).Cells(Me.colNeuerSchlBetrag.Name).Value, curValue) Then
                        grdObjSchlDaten.Rows(rowIndex).Cells(Me.colNeuerSchlBetrag.Name).Value = ""
                        Return False
                    End If
                Case Else
                    Return False
            End Select
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Function IstSchlüsselViaÜKBerechnetWorden(rowIndex As Integer) As Boolean
        'Überprüfen ob der Schlüssel als Folgeschlüssel (ObjSchlAltVonSchlüssel > 0) übernommen wurde
        'Parameter: 'rowindex: Index der Row auf der gegenständlichen Form von grdSchlDaten
        'Rückgabewert: True wenn Folge, sonst False
        Dim selSchlGVItems() As DataRow
        Try
            ' Looks up the key row in ObjSchlData by the selected object number and the row's key
            ' position.
            selSchlGVItems = ObjSchlData.Select("ObjSchlObjNr = " & SelObjNr.Text & " AND ObjSchlPos = " & grdObjSchlDaten.Rows(rowIndex).Cells(colSchlüssel.Name).Value)
            ' With no matching row the key counts as not taken over.
            If selSchlGVItems Is Nothing OrElse selSchlGVItems.Length = 0 Then Return False
            'ObjSchlAltVonSchlüssel muss vorhanden sein und größer 0 sein, um von einem „via ÜK“gelinkten Schlüssel zu sprechen.
            Return selSchlGVItems(0).Item("ObjSchlAltVonSchlüssel") > 0
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in grdObjSchlDaten_CellValueChanged"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the unit and tenant master as a tab.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ÖffneBestandseinheitenStamm()
    End Sub
    Private Sub ÖffneBestandseinheitenStamm()
        Try
            ' Reuses the form already hosted in an open tab with this name; otherwise a new form
            ' is created.
            Dim istKalkOffen As Boolean = IstFormOffen("Bestandseinheiten/-nehmerstamm")
            BeBnStamm = If(istKalkOffen, CType(GetTabForm("Bestandseinheiten/-nehmerstamm"), brariTo.frmBeStamm), New brariTo.frmBeStamm)
            ' Info.ObjektNummer is set before FormÖffnen gets Info.
            Info.ObjektNummer = CInt(SelObjNr.Text)
            BeBnStamm.FormAufrufVonEinemTab = True
            ' Parent.Parent is expected to be the TabControl that hosts this form's tab page.
            funktionen.FormÖffnen(Info, CType(Parent.Parent, TabControl), BeBnStamm, "Bestandseinheiten/-nehmerstamm", TPBeBnStamm)
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in ÖffneBestandseinheitenStamm"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub ÖffneHauseigentümerStamm()
        Try
            Dim istHauseigentümerstammOffen = IstFormOffen("Hauseigentümerstamm")
            HeStamm = If(istHauseigentümerstammOffen, CType(GetTabForm("Hauseigentümerstamm"), hvwHeStamm.frmHeStamm), New hvwHeStamm.frmHeStamm)
            ' Uses the owner's object number and owner number from this form's fields, not
            ' SelObjNr.
            Info.ObjektNummer = CInt(inpObjHeObjNr.Text)
            Info.HeNummer = CInt(inpObjHeHeNr.Text)
            HeStamm.FormAufrufVonEinemTab = True
            funktionen.FormÖffnen(Info, CType(Parent.Parent, TabControl), HeStamm, "Hauseigentümerstamm", TPHeStamm)
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in ÖffneHauseigentümerStamm"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Compares the trimmed Name of each tab page of the hosting TabControl, not its caption, with
    ''' the given text.
    ''' </summary>
    Private Function IstFormOffen(ByVal tabName As String) As Boolean
        Dim TabControl As TabControl = TryCast(Parent.Parent, TabControl)
        For Each teb As TabPage In TabControl.TabPages
            If Trim(teb.Name) = tabName Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Returns the first control of the matching page only when it is an hvwStandardForm; otherwise
    ''' it returns Nothing.
    ''' </summary>
    Private Function GetTabForm(ByVal tabName As String) As quariRa.hvwStandardForm
        Dim TabControl As TabControl = TryCast(Parent.Parent, TabControl)
        For Each teb As TabPage In TabControl.TabPages
            If Trim(teb.Name) = tabName Then
                If TypeOf teb.Controls(0) Is quariRa.hvwStandardForm Then
                    Return CType(teb.Controls(0), quariRa.hvwStandardForm)
                End If
            End If
        Next
        Return Nothing
    End Function
    Private Sub tsSlPosWechsel_Click(sender As Object, e As EventArgs) Handles tsSlPosWechsel.Click
        Dim newNo As String = InputBox("Bitte geben Sie die neue Zeilennummer an: ", "neue Position")
        Dim newZeNum As Integer
        ' Any input that does not parse as an integer ends the routine before anything changes.
        If Not Integer.TryParse(newNo, newZeNum) Then Exit Sub
        newNo = InputBox("Bitte wählen Sie die alte Zeilennummer die übernommen / getauscht werden soll: ", "Übernehmen und Tauschen mit")
        Dim oldZeNum As Integer
        If Not Integer.TryParse(newNo, oldZeNum) Then Exit Sub
        ' The add and delete handlers are called directly with Nothing as sender and event
        ' arguments.
        tsSlHinzu_Click(Nothing, Nothing)
        cmdSchlüsselDel_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' The checks run in a fixed order. An unchanged status date is allowed. A month transfer
    ''' already done, a missing chart of accounts, or a date outside the valid range refuses. If no
    ''' existing data is affected it is allowed. Otherwise the user decides.
    ''' </summary>
    Private Function IstObjHvStatusÄnderungErlaubt(ByVal neuerMonatsStatus As Date) As Boolean
        'Überprüft, ob eine Änderung des HV-Status in das gewählte Datum zulässig ist
        Try
            If inpObjHvStatusDatum.Text = lblMonatsstatusObj.Text Then
                Return True
            ElseIf WurdeBereitsEineMonÜbDurchgeführt() Then
                Return False
            ElseIf IstKontenplanVorhanden(neuerMonatsStatus) = False Then
                Return False
            ElseIf LiegtDatumImGültigkeitsBereich(neuerMonatsStatus) = False Then
                Return False
                'Überprüfung ob Vorschreibungs- oder Schlüsseldaten vorhanden sind, die auf die Korrekturzeitspanne betroffen sind.
            ElseIf SindKorrekturenErforderlich(neuerMonatsStatus.ToShortDateString) = False Then
                ' Gets True when no prescription or key data falls into the changed period, so no
                ' question is needed.
                Return True
            ElseIf MsgBox("Objekt-Nr: " & funktionen.FormatierteObjNr(CInt(SelObjNr.Text)) &
                          vbCrLf &
                          vbCrLf & "Sie wollen den Objekt-HV-Status auf " & neuerMonatsStatus.Month.ToString("D2") & "." & neuerMonatsStatus.Year.ToString("D4") & "" &
                          " verändern." & "" &
                          vbCrLf & "Es sind jedoch bereits Vorschreibungen bzw Schlüsseldaten vorhanden, welche in der Folge auf den neuen Status geändert werden." &
                          vbCrLf &
                          vbCrLf & "- Möchten Sie die Änderung des Objekt-HV-Status rückgängig machen ... JA klicken" &
                          vbCrLf &
                          vbCrLf & "- Möchten Sie die Änderung des Objekt-HV-Status durchführen ......... Nein klicken",
                          MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "Datumswerte der Bestandnehmer anpassen?") = MsgBoxResult.Yes Then
                Return False
            Else
                ' The change is allowed only if the date corrections succeed.
                Return KorrigiereDatumswerte(neuerMonatsStatus.ToShortDateString)
            End If
        Catch ex As Exception
            ' Any error refuses the change after it is reported.
            err.ProgrammName = "frmObjStamm, in IstObjHvStatusErlaubt"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
End Class
