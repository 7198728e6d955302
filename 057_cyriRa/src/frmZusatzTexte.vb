' Lets the user browse and edit the rows of TexteSysZusatztexte one at a time. On load, all rows
' are read into a DataTable ordered by number, the number combo box is filled, every TextBox in
' Panel2 whose name starts with "inp" is bound to the column named after it, and the first row is
' shown. All moves go through NavigiereDaten, which sets the binding position and copies the row's
' number into the combo box. The combo box, its Enter key and the selection dialog first turn a
' number into a row index. Edits are written back through Datenspeichern, and the shared
' connection is closed when the form closes.
Option Explicit On

Public Class frmZusatzTexte
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Holds the rows from SelectZusatzTexte; the bindings, the combo items and every navigation
    ''' index refer to its row order.
    ''' </summary>
    Private zusatzTxtDaten As DataTable
    ''' <summary>
    ''' The same instance runs the query in SelectZusatzTexte and the argumentless update in
    ''' Datenspeichern, so both work through this one object.
    ''' </summary>
    Private zusatzTxtCon As New hvwDBCon.hvwDBConNET


    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)

        Try

            MyBase.init(nf)

            err.DllName = "frmZusatzTexte"

        Catch ex As Exception
            err.ProgrammName = "frmZusatzTexte, in Sub init"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub frmZusatzTexte_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            SetToolstrip("8,9,11,14,15", "8,9,10,11,14,15")

            ' The path must be set before SelectZusatzTexte runs its query.
            zusatzTxtCon.pfad = Info.HvDbPfadMand

            ' Order matters: the table must exist before the combo is filled and the bindings are
            ' created, and NavigiereDaten(0) needs both; on an empty table it does nothing.
            SelectZusatzTexte()
            LadeComboTxtNummer()
            DataBindingSetzen()
            NavigiereDaten(0)

            ' With read-only rights, the form's controls are switched to read-only after the data
            ' is bound.
            If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
            End If

            ' An empty table leaves the input controls disabled; NeuerZusatzText enables them
            ' again.
            If zusatzTxtDaten.Rows.Count = 0 Then
                'Anzeige ballon wenn keine Daten in dieser Tabelle sind
                Info.NotifyService.ShowBalloonTip(5000, "Leerer Datenbestand", "Es sind keine Buchungstexte in der Tabelle vorhanden.", ToolTipIcon.Info)
                EnableControls(False)
            End If


        Catch ex As Exception
            err.ProgrammName = "frmZusatzTexte, in frmZusatzTexte_Load"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub frmZusatzTexte_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If zusatzTxtCon IsNot Nothing Then
            zusatzTxtCon.schließen()
        End If
    End Sub
    Private Sub EnableControls(enable As Boolean)

        For Each c As Control In Panel2.Controls
            c.Enabled = enable
        Next
        ' Processes pending window messages so the changed enabled state is drawn before the
        ' caller continues.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub LadeComboTxtNummer()

        SelTxtZusVONr.Items.Clear()
        For Each row As DataRow In zusatzTxtDaten.Rows
            SelTxtZusVONr.Items.Add(row("TxtZusVONr"))
        Next

    End Sub

    Private Sub SelectZusatzTexte()

        ' ORDER BY sorts only the loaded rows; rows added later are appended at the end of the
        ' table.
        zusatzTxtDaten = zusatzTxtCon.abfrageAusführen("SELECT * FROM TexteSysZusatztexte ORDER BY TxtZusVONr;")

    End Sub
    Private Sub DataBindingSetzen()

        Try

            For Each ctl As Control In Panel2.Controls
                ' The column is the control name without "inp", so inpTxtZusVOText binds to
                ' TxtZusVOText. Only the bindings are cleared, so each further call would add one
                ' more Leave handler per box.
                If ctl.Name.StartsWith("inp") And TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    ctl.DataBindings.Add("Text", zusatzTxtDaten, ctl.Name.Substring(3))
                    ' Leaving any bound box commits and saves the current row.
                    AddHandler ctl.Leave, Sub() Datenspeichern()
                End If
            Next

        Catch ex As Exception
            err.ProgrammName = "frmZusatzTexte, in DataBindingSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        NeuerZusatzText()
    End Sub
    Private Sub NeuerZusatzText()

        Try

            Dim neueNummer As Integer = 1

            If zusatzTxtDaten.Rows.Count > 0 Then
                ' Next number is the highest existing number plus one, e.g. 1, 2, 5 gives 6; an
                ' empty table starts at 1.
                neueNummer = zusatzTxtDaten.Compute("MAX(TxtZusVONr)", "") + 1
            End If
            ' Values are given by position, so they must match the column order returned by SELECT
            ' *.
            zusatzTxtDaten.Rows.Add(neueNummer, "Neuer Zusatztext " & neueNummer.ToString, 0, "")

            ' The new row is saved at once, the controls are enabled in case the table was empty,
            ' and the combo is refilled before moving to the row found by its number.
            Datenspeichern()
            EnableControls(True)
            LadeComboTxtNummer()

            NavigiereDaten(zusatzTxtDaten.Rows.IndexOf(zusatzTxtDaten.Select("TxtZusVONr = " & neueNummer)(0)))

        Catch ex As Exception
            err.ProgrammName = "frmZusatzTexte, in NeuerZusatzText"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As EventArgs)
        LöscheZusatzText()
    End Sub
    Private Sub LöscheZusatzText()

        If zusatzTxtDaten.Rows.Count = 0 Then
            Exit Sub
        End If

        If MsgBox("Wollen Sie den Zusatztext : " & vbNewLine & vbNewLine & inpTxtZusVOArt.Text & vbNewLine & vbNewLine &
                  "endgültig löschen, dann bestätigen Sie bitte mit 'JA' .",
                  MsgBoxStyle.Exclamation + vbYesNo, "Löschen?") = vbNo Then
            Exit Sub
        End If

        Try

            ' The position is moved back one so the previous row is shown after deleting; deleting
            ' row 3 of 5 shows row 2, while at position 0 the index stays 0.
            Dim position As Integer = BindingContext(zusatzTxtDaten).Position

            If position > 0 Then
                position = position - 1
            End If
            zusatzTxtDaten.Rows(BindingContext(zusatzTxtDaten).Position).Delete()
            Datenspeichern()
            LadeComboTxtNummer()

            If zusatzTxtDaten.Rows.Count = 0 Then
                EnableControls(False)
            Else
                NavigiereDaten(position)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmZusatzTexte, in LöscheZusatzText"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    Private Sub Datenspeichern()

        Try
            ' Pushes pending edits from the bound text boxes into the row before the update runs.
            BindingContext(zusatzTxtDaten).EndCurrentEdit()
            zusatzTxtCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmZusatzTexte, in Datenspeichern"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As EventArgs)
        NavigiereDaten(0)
    End Sub

    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As EventArgs)
        ' NavigiereDaten ignores indexes outside the table, so Prev on the first row and Next on
        ' the last row do nothing.
        NavigiereDaten(BindingContext(zusatzTxtDaten).Position - 1)
    End Sub

    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As EventArgs)
        NavigiereDaten(BindingContext(zusatzTxtDaten).Position + 1)
    End Sub
    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As EventArgs)
        NavigiereDaten(zusatzTxtDaten.Rows.Count - 1)
    End Sub


    Private Sub NavigiereDaten(neuePosition As Integer)

        Try

            If zusatzTxtDaten.Rows.Count = 0 Then
                Exit Sub
            End If

            If neuePosition < 0 Or neuePosition > zusatzTxtDaten.Rows.Count - 1 Then
                Exit Sub
            End If

            BindingContext(zusatzTxtDaten).Position = neuePosition
            ' Keeps the combo box in step with the bound row by showing that row's number.
            SelTxtZusVONr.Text = CStr(zusatzTxtDaten.Rows(neuePosition).Item("TxtZusVONr"))

        Catch ex As Exception
            err.ProgrammName = "frmZusatzTexte, in NavigiereDaten"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    Private Sub SelTxtZusVONr_Leave(sender As Object, e As EventArgs) Handles SelTxtZusVONr.Leave

        Dim i As Integer = DatenSatzSuchen()
        If i < 0 Then Exit Sub
        NavigiereDaten(i)
    End Sub


    Private Sub SelTxtZusVONr_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SelTxtZusVONr.KeyPress

        ' Enter jumps to the typed number; "q" is swallowed so it never reaches the combo text,
        ' and it opens the selection dialog instead.
        If e.KeyChar = vbCr Then
            Dim i As Integer = DatenSatzSuchen()
            If i < 0 Then Exit Sub
            NavigiereDaten(i)

        ElseIf e.KeyChar = "q" Then
            'für Auswahlhilfe
            e.Handled = True
            AuswahlHilfe()
        End If

    End Sub


    Private Sub SelTxtZusVONr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelTxtZusVONr.SelectedIndexChanged
        'SelectedIndexChangedEvent muss alleine stehen, dh. außer KeyPressEvent
        Dim i As Integer = DatenSatzSuchen()
        If i >= 0 Then NavigiereDaten(i)
    End Sub

    Private Function DatenSatzSuchen() As Integer
        'Liefert Index in DataTable für die Nummer
        ' -1 wenn nix gefunden 

        If SelTxtZusVONr.SelectedIndex < 0 Then
            Return -1
        End If

        ' The item is checked for being numeric before the implicit conversion to Integer.
        If Not IsNumeric(SelTxtZusVONr.SelectedItem) Then Return -1
        Dim nr As Integer = SelTxtZusVONr.SelectedItem

        ' Returning -1 for the number already shown means reselecting it, or the combo events
        ' raised after NavigiereDaten sets the text, cause no further move.
        If nr = zusatzTxtDaten.Rows(BindingContext(zusatzTxtDaten).Position)("TxtZusVONr") Then Return -1

        Dim seleRows = zusatzTxtDaten.Select("TxtZusVONr = " & nr)
        If seleRows.Length = 0 Then Return -1

        Return zusatzTxtDaten.Rows.IndexOf(seleRows(0))

    End Function

    ''' <summary>
    ''' Wird nur durch Toolstrip-Button ausgelöst
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Wird nur durch Toolstrip-Button ausgelöst</remarks>
    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As EventArgs)

        MyBase.tscmdAuswahl_Click(sender, e)

        AuswahlHilfe()

    End Sub

    ''' <summary>
    ''' Hilfsfunktion für Auswahlhilfe
    ''' </summary>
    ''' <remarks>Hilfsfunktion für Auswahlhilfe</remarks>
    Private Sub AuswahlHilfe()

        Dim authl As New hvwAuswahlhilfen.frmZusatzTexteVo

        Try
            authl.init(Info, True, 0, 0)
            authl.ShowDialog()

            ' A number of zero or below from the dialog counts as no choice.
            If authl.ausgewählteNummer <= 0 Then Exit Sub

            Dim seleRows = zusatzTxtDaten.Select("TxtZusVONr = " & authl.ausgewählteNummer)
            If seleRows.Length = 0 Then Exit Sub

            NavigiereDaten(zusatzTxtDaten.Rows.IndexOf(seleRows(0)))

        Catch ex As Exception
            err.ProgrammName = "frmTeStamm, in AuswahlHilfe"
            err.VbStandardFehler(ex)
        Finally
            ' The dialog is disposed on every path, including after an error.
            If authl IsNot Nothing Then authl.Dispose()
        End Try

    End Sub

    Private Sub inpTxtZusVOText_TextChanged(sender As Object, e As EventArgs) Handles inpTxtZusVOText.TextChanged
        If inpTxtZusVOText.Text Is Nothing Then
            lblVerbleibendeZeichen.Text = "Zusatz-Text (180 Zeichen übrig)::"
        Else
            ' Remaining characters are 180 minus the length, e.g. 150 typed gives 30; past 180 the
            ' count goes negative.
            Dim verbleibendeZeichen As Integer = 180 - inpTxtZusVOText.Text.Length
            lblVerbleibendeZeichen.Text = "Zusatz-Text (" & verbleibendeZeichen.ToString() & " Zeichen übrig):"
        End If
    End Sub

End Class
