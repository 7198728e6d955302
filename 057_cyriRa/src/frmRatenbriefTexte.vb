' Edits the rows of table TexteSysRatenvereinbarung in a form bound to one DataTable. Load must
' query the table first, because the number combo, the bindings of the "inp" text boxes and the
' first navigation all read ratenzTexte. The toolstrip buttons, the combo and the selection dialog
' all end in NavigiereDaten, which sets the binding position and enables editing from the row's
' TxtRzEbene. Edits go back to the database through Datenspeichern, which runs when a bound text
' box is left and after each added or deleted row.
Imports hvwDBCon
Public Class frmRatenbriefTexte
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Shared by the bindings, the combo and every lookup; indexes into Rows are used directly as
    ''' binding positions.
    ''' </summary>
    Private ratenzTexte As DataTable
    Private ratenzTexteCon As New hvwDBConNET
    ''' <summary>
    ''' Last valid text number, put back into the combo by CheckAndNavigate when its text is not a
    ''' number or is 0.
    ''' </summary>
    Private alteTxtNr As Integer = 0

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Try
            MyBase.init(nf)
            err.DllName = "frmRatenbriefTexte"
        Catch ex As Exception
            err.ProgrammName = "frmRatenbriefTexte, in Sub init"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#Region " Form-Load "

    Private Sub frmRatenbriefTexte_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            userRechteAufsForm = Info.Zugriffsrecht.Ratenzahlung
            SetToolstrip("8,9,11,14,15", "8,9,10,11,14,15")
            ' The path must be set before the query in the next line runs.
            ratenzTexteCon.pfad = Info.HvDbPfadMand
            SelectZusatzTexte()
            LadeComboTxtNummer()
            DataBindingSetzen()
            NavigiereDaten(0)
            ' With an empty table NavigiereDaten(0) has already returned without effect, so the
            ' edit fields are disabled here instead.
            If ratenzTexte.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Leerer Datenbestand", "Es sind keine Buchungstexte in der Tabelle vorhanden.", ToolTipIcon.Info)
                EnableControls(False)
            Else
                alteTxtNr = ratenzTexte.Rows(0).Item("TxtRzNr")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmRatenbriefTexte, in frmRatenbriefTexte_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub frmRatenbriefTexte_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ratenzTexteCon?.schließen()
    End Sub

#End Region

    Private Sub EnableControls(enable As Boolean)
        ' A request to enable is kept only with full access to Ratenzahlung; a request to disable
        ' always stays False.
        If enable Then enable = Info.Zugriffsrecht.Ratenzahlung = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
        For Each ctl As Control In Panel2.Controls
            ' The number combo stays enabled, so the user can still move to other rows while a row
            ' is locked.
            If ctl.Name = SelTxtRzNr.Name Then
                'ok, nur zur Sicherheit
            Else
                ctl.Enabled = enable
            End If
        Next
        ToolBar.Items.Item(1).Enabled = enable
        ToolBar.Items.Item(2).Enabled = enable
        Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub LadeComboTxtNummer()
        ' Rebuilt after every add or delete so the list matches the table, in the same TxtRzNr
        ' order as the query.
        SelTxtRzNr.Items.Clear()
        For Each SelRow As DataRow In ratenzTexte.Rows
            SelTxtRzNr.Items.Add(SelRow("TxtRzNr"))
        Next
    End Sub

    Private Sub SelectZusatzTexte()
        ratenzTexte = ratenzTexteCon.abfrageAusführen("SELECT * FROM TexteSysRatenvereinbarung ORDER BY TxtRzNr;")
    End Sub

    Private Sub DataBindingSetzen()
        Try
            For Each ctl As Control In Panel2.Controls
                ' The column name is the control name without its "inp" prefix, so inpTxtRzTitel
                ' binds to column TxtRzTitel.
                If ctl.Name.StartsWith("inp") And TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    ctl.DataBindings.Add("Text", ratenzTexte, ctl.Name.Substring(3))
                    ' Leaving any bound text box saves at once.
                    AddHandler ctl.Leave, AddressOf Datenspeichern
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "frmRatenbriefTexte, in DataBindingSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#Region " Toolstrip-Routinen "

    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        NeuerZusatzText()
    End Sub

    Private Sub NeuerZusatzText()
        Try
            Dim neueTxtNr As Integer = 1
            If ratenzTexte.Rows.Count > 0 Then
                ' Compute returns the highest number; with 1, 2 and 5 present the new row gets 6,
                ' and an empty table starts at 1.
                neueTxtNr = ratenzTexte.Compute("MAX(TxtRzNr)", "") + 1
            End If
            ' The values fill the columns in table order, so this array must match the column
            ' layout of TexteSysRatenvereinbarung.
            Dim neueZeile() As Object = {neueTxtNr, "Neue Ratentextzeile_" & neueTxtNr.ToString, 0, "", 1}
            ratenzTexte.Rows.Add(neueZeile)
            ' The new row is written before the user edits it, and the controls are enabled only
            ' afterwards.
            Datenspeichern()
            EnableControls(True)
            LadeComboTxtNummer()
            Dim sucheNr As Integer = neueTxtNr
            Dim foundRows() As DataRow
            ' The position is looked up by number instead of being assumed to be the last row.
            foundRows = ratenzTexte.Select("TxtRzNr = " & sucheNr)
            Dim RowIndex As Integer
            RowIndex = ratenzTexte.Rows.IndexOf(foundRows(0))
            NavigiereDaten(RowIndex)
        Catch ex As Exception
            err.ProgrammName = "frmRatenbriefTexte, in NeuerZusatzText"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As EventArgs)
        LöscheZusatzText()
    End Sub

    Private Sub LöscheZusatzText()
        If ratenzTexte.Rows.Count = 0 Then Exit Sub
        If MsgBox("Wollen Sie die Zeile : " & vbCrLf & vbCrLf & inpTxtRzTitel.Text & vbCrLf & vbCrLf & "endgültig löschen, dann bestätigen Sie bitte mit 'JA' .", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen?") = MsgBoxResult.No Then Exit Sub
        Try
            ' The row before the deleted one is shown afterwards: deleting at position 3 shows
            ' position 2, while deleting at 0 stays at 0.
            Dim SavePosition As Integer = BindingContext.Item(ratenzTexte).Position
            If SavePosition > 0 Then SavePosition -= 1
            ratenzTexte.Rows(BindingContext.Item(ratenzTexte).Position).Delete()
            Datenspeichern()
            LadeComboTxtNummer()
            If ratenzTexte.Rows.Count = 0 Then
                EnableControls(False)
                Exit Sub
            End If
            NavigiereDaten(SavePosition)
        Catch ex As Exception
            err.ProgrammName = "frmRatenbriefTexte, in LöscheZusatzText"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub Datenspeichern()
        Try
            ' Pushes pending text box values into the row first; without this the last edit would
            ' not reach update.
            BindingContext.Item(ratenzTexte).EndCurrentEdit()
            ratenzTexteCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmRatenbriefTexte, in Datenspeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As EventArgs)
        NavigiereDaten(0)
    End Sub

    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As EventArgs)
        ' NavigiereDaten ignores positions out of range, so Prev on the first row and Next on the
        ' last do nothing.
        NavigiereDaten(BindingContext.Item(ratenzTexte).Position - 1)
    End Sub

    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As EventArgs)
        NavigiereDaten(BindingContext.Item(ratenzTexte).Position + 1)
    End Sub

    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As EventArgs)
        NavigiereDaten(ratenzTexte.Rows.Count - 1)
    End Sub

    Private Sub NavigiereDaten(neuePosition As Integer)
        Try
            If ratenzTexte.Rows.Count = 0 Then Exit Sub
            ' Rejects positions below 0 and at or past the row count.
            If neuePosition < 0 Or neuePosition > ratenzTexte.Rows.Count - 1 Then Exit Sub
            BindingContext.Item(ratenzTexte).Position = neuePosition
            ' Keeps the combo text in step with the shown row.
            SelTxtRzNr.Text = ratenzTexte.Rows(neuePosition).Item("TxtRzNr")
            ' Rows whose TxtRzEbene is 0 are shown read-only; other rows remain subject to the
            ' access check in EnableControls.
            EnableControls(ratenzTexte.Rows(neuePosition).Item("TxtRzEbene") <> 0)
        Catch ex As Exception
            err.ProgrammName = "frmRatenbriefTexte, in NavigiereDaten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub SelTxtRzNr_Enter(sender As Object, e As EventArgs) Handles SelTxtRzNr.Enter
        ' Remembers the number on entry so CheckAndNavigate can fall back to it.
        If IsNumeric(SelTxtRzNr.Text) Then alteTxtNr = SelTxtRzNr.Text
        SelTxtRzNr.SelectAll()
    End Sub

    Private Sub SelTxtRzNr_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SelTxtRzNr.KeyPress
        ' Enter (character 13) confirms the number; "q" is kept out of the text and opens the
        ' selection dialog instead.
        If e.KeyChar = ChrW(13) Then
            CheckAndNavigate()
        ElseIf e.KeyChar = "q"c Then
            e.Handled = True
            AuswahlHilfe()
        End If
    End Sub

    Private Sub SelTxtRzNr_Leave(sender As Object, e As EventArgs) Handles SelTxtRzNr.Leave
        CheckAndNavigate()
    End Sub

    Private Sub SelTxtRzNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelTxtRzNr.SelectedIndexChanged
        CheckAndNavigate()
    End Sub

    Private Sub CheckAndNavigate()
        Try
            ' OrElse ensures the comparison with 0 only runs on numeric text.
            If Not IsNumeric(SelTxtRzNr.Text) OrElse SelTxtRzNr.Text = 0 Then
                SelTxtRzNr.Text = alteTxtNr
            End If
            Dim foundRow As Integer = DatenSatzSuchen()
            ' A number with no matching row leaves the current row shown.
            If foundRow >= 0 Then
                NavigiereDaten(foundRow)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmRatenbriefTexte, in CheckAndNavigate"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function DatenSatzSuchen() As Integer
        Dim foundRows() As DataRow
        ' The combo text becomes the filter value; the first match's index in Rows is returned, or
        ' -1 when none matches.
        foundRows = ratenzTexte.Select("TxtRzNr = " & SelTxtRzNr.Text)
        If foundRows.Length = 0 Then
            Return -1
        Else
            Return ratenzTexte.Rows.IndexOf(foundRows(0))
        End If
    End Function

    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As EventArgs)
        MyBase.tscmdAuswahl_Click(sender, e)
        AuswahlHilfe()
    End Sub

    Private Sub AuswahlHilfe()
        Using frm As New hvwAuswahlhilfen.frmRatenbriefTexte
            Try
                frm.init(Info, True, 0, 0)
                frm.ShowDialog()
                ' Only a positive number is looked up; a number not found in the table leaves the
                ' current row unchanged.
                If frm.ausgewählteNummer > 0 Then
                    Dim foundRows() As DataRow
                    foundRows = ratenzTexte.Select("TxtRzNr = " & frm.ausgewählteNummer)
                    If foundRows.Length = 0 Then Exit Sub
                    Dim RowIndex As Integer
                    RowIndex = ratenzTexte.Rows.IndexOf(foundRows(0))
                    NavigiereDaten(RowIndex)
                End If
            Catch ex As Exception
                err.ProgrammName = "frmRatenbriefTexte, in AuswahlHilfe"
                err.VbStandardFehler(ex)
            End Try
        End Using
    End Sub
#End Region

#Region " Eingabefeld TextRzEnde "

    Private Sub inpTxtRzText_TextChanged(sender As Object, e As EventArgs) Handles inpTxtRzText.TextChanged
        ' The field holds 315 characters; for example, 300 typed characters give "15 Zeichen
        ' übrig".
        If inpTxtRzText.Text Is Nothing Then
            lblVerbleibendeZeichen.Text = "Textzeile (315 Zeichen übrig):"
        Else
            Dim zeichenKapazität As Integer = 315 - inpTxtRzText.Text.Length
            lblVerbleibendeZeichen.Text = "Textzeile (" & zeichenKapazität.ToString & " Zeichen übrig):"
        End If
    End Sub

#End Region

    Private Sub AddFixText_Click(sender As Object, e As EventArgs) Handles cmdKontodaten.Click, cmdKapital.Click, cmdZinssatz.Click, cmdLaufzeit.Click, cmdAbDatum.Click, cmdKapitalInklZinsen.Click, cmdRatenbetrag.Click, cmdRatenZahltag.Click
        Try
            Clipboard.Clear()
            ' Each button's own text is the placeholder, padded with a space on both sides.
            Clipboard.SetText(" " & sender.Text & " ")
            ' The check counts the placeholder with its two spaces. The clipboard has already
            ' been replaced when the insert is refused.
            If inpTxtRzText.TextLength + sender.text.length + 2 > 315 Then Exit Sub
            ' Paste inserts at the caret and replaces any selected text in the field.
            inpTxtRzText.Paste()
        Catch ex As Exception
            err.ProgrammName = "frmRatenbriefTexte, in AddFixText_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
