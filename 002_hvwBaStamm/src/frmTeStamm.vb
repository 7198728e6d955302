' Provides a maintenance form for the posting texts in table TeTexte, one record at a time, with
' fields bound directly to a DataTable and changes written back through the shared connection
' TECon. Load opens the connection, fills TeData through TeSelect, binds the "inp" text boxes and
' shows the first record. The SelTeNr combo box, the selection help and the toolbar buttons all
' locate a record and move the BindingContext position. DataPosition mirrors that position so
' DatenSatzÄndern and the delete handler can index TeData.Rows directly. Every bound field saves
' on Leave through DatenSpeichern.
Imports hvwAuswahlhilfen

Public Class frmTeStamm
    Inherits quariRa.hvwStandardForm

    Private hvwMsgBox As New quariRa.sylavoMessageBox
    Private TECon As New hvwDBCon.hvwDBConNET

    Private TeData As DataTable
    Private DataPosition As Integer

    ''' <summary>
    ''' Holds the SelTeNr text from when the box gained focus, so DatenSatzSuchen can restore it
    ''' when a typed number matches no record.
    ''' </summary>
    Private altTeNr As Integer

    ''' <summary>
    ''' Closes the connection on every visibility change and on form close.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        TECon.schließen()
    End Sub

    Private Sub frm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Re-syncs the bound record to whatever number SelTeNr holds whenever the form becomes
        ' visible.
        If Visible Then DatenSatzSuchen()
    End Sub

    Private Sub AuswahlHilfe()
        Try
            Dim ah As New hvwAuswahlhilfen.frmBuchungsTexte
            ah.init(Info, True, 0, 0)
            ah.ShowDialog()
            ' A selected number of 0 or less means the dialog returned nothing, so the current
            ' record is kept.
            If ah.ausgewählteNummer > 0 Then
                SelTeNr.Text = ah.ausgewählteNummer
                DatenSatzSuchen()
            End If
            ah.Dispose()
        Catch ex As Exception
            err.ProgrammName = "frmTeStamm, in AuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Try
            MyBase.init(nf)
            err.DllName = "hvwBaStamm"
        Catch ex As Exception
            err.ProgrammName = "frmTeStamm, in Sub init"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads all rows sorted by TeNr, so row indexes in TeData follow ascending TeNr, which
    ''' DatenSatzSuchen depends on.
    ''' </summary>
    Private Sub TeSelect()
        Try
            TeData = TECon.abfrageAusführen("SELECT * from TeTexte ORDER BY TeNr")
            ' On an empty table the combo box is disabled and its old items stay, but the bindings
            ' are still reset below.
            If TeData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Leerer Datenbestand", "Es sind keine Buchungstexte in der Tabelle vorhanden.", ToolTipIcon.Info)
                SelTeNr.Enabled = False
            Else
                SelTeNr.Enabled = True
                SelTeNr.Items.Clear()
                For Each dr As DataRow In TeData.Rows
                    SelTeNr.Items.Add(dr.Item("TeNr"))
                Next
            End If
            DataBindingSetzen()
            ' Resets the tracked position to the first row after every reload, matching a freshly
            ' bound table.
            DataPosition = 0
        Catch ex As Exception
            err.ProgrammName = "frmTeStamm, in TeSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub frmTeStamm_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        If TypeOf Me.ActiveControl Is TextBox Then
            ' Swallows Enter while a TextBox is active, so the key does nothing further in the
            ' bound fields.
            If e.KeyChar = Convert.ToChar(Keys.Enter) Then e.Handled = True
        End If
    End Sub

    Private Sub frmTeStamm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            SetToolstrip("1,2,8,9,10,11,14,15,17,18,", "8,9,14,15,17,18,")
            ' The connection must be open before TeSelect runs its query, and TeSelect must fill
            ' TeData before DatenSatzÄndern reads from it.
            TECon.pfad = Info.HvDbPfadMand
            TECon.verbinden()
            TeSelect()
            DatenSatzÄndern()
            If Info.Zugriffsrecht.BuTexteStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmTeStamm, in Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub DataBindingSetzen()
        Try
            For Each ctl As Control In Panel2.Controls
                ' Binds each "inp" text box to the column named after the prefix, for example
                ' inpTeText1 to column TeText1, and saves on leaving the box.
                If ctl.Name.StartsWith("inp") And TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    ctl.DataBindings.Add("Text", TeData, ctl.Name.Substring(3))
                    AddHandler ctl.Leave, Sub() DatenSpeichern()
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "frmTeStamm, in DataBindingSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub DatenSatzÄndern()
        Try
            If TeData.Rows.Count > 0 Then
                ' Shows the number of the row at DataPosition in SelTeNr, which keeps the selector
                ' in step with the bound fields.
                SelTeNr.Text = TeData.Rows(DataPosition).Item("TeNr")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmTeStamm, in DatenSatzÄndern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub DatenSpeichern()
        Try
            ' Commits the pending edit of the bound row into TeData before the connection writes
            ' the table back.
            BindingContext(TeData).EndCurrentEdit()
            TECon.update()
        Catch ex As Exception
            err.ProgrammName = "frmTeStamm, in DatenSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As EventArgs)
        ' The BindingContext clamps Position to the valid range, so at row 0 it stays 0 and
        ' DataPosition is read back from it.
        BindingContext(TeData).Position -= 1
        DataPosition = BindingContext(TeData).Position
        DatenSatzÄndern()
    End Sub

    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As EventArgs)
        BindingContext(TeData).Position += 1
        DataPosition = BindingContext(TeData).Position
        DatenSatzÄndern()
    End Sub

    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As EventArgs)
        BindingContext(TeData).Position = 0
        DataPosition = BindingContext(TeData).Position
        DatenSatzÄndern()
    End Sub

    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As EventArgs)
        ' Setting Position to Rows.Count is clamped by the BindingContext to the last row, for
        ' example 10 rows gives position 9.
        BindingContext(TeData).Position = TeData.Rows.Count
        DataPosition = BindingContext(TeData).Position
        DatenSatzÄndern()
    End Sub

    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        Try
            Dim altTeNr As String = SelTeNr.Text
            Dim eingabe As String = hvwMsgBox.inputMessage("Bitte geben Sie die Textnummer an, die Sie anlegen möchten.", 0, 5, "Neuen Buchungstext anlegen", "", True, True, "")
            Dim teNr As Integer
            ' Input that is not numeric, such as an empty or cancelled entry, ends the method
            ' without changes.
            If IsNumeric(eingabe) Then
                teNr = eingabe
            Else
                Exit Sub
            End If
            If teNr = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Nummer NULL nicht gültig!", ToolTipIcon.Error)
                Exit Sub
            End If

            ' If the number already exists, the existing record is shown instead of a duplicate
            ' being added, for example entering 12 when 12 exists jumps to 12.
            For Each dr As DataRow In TeData.Rows
                If dr.Item("TeNr") = teNr Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es existiert bereits ein Text mit dieser Nummer. Der Datensatz wird nun angezeigt.", ToolTipIcon.Error)
                    SelTeNr.Text = teNr
                    DatenSatzSuchen()
                    Exit Sub
                End If
            Next

            ' The new row gets empty texts and TeArt 0, and is saved at once, before the table is
            ' reloaded so it takes its sorted place.
            Dim r As DataRow = TeData.NewRow
            r("TeNr") = teNr
            r("TeText1") = ""
            r("TeText2") = ""
            r("TeArt") = 0
            TeData.Rows.Add(r)
            DatenSpeichern()
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Der Text wurde erfolgreich hinzugefügt.", ToolTipIcon.Info)
            TeSelect()
            SelTeNr.Text = teNr
            DatenSatzSuchen()
        Catch ex As Exception
            err.ProgrammName = "frmTeStamm, in cmdNeu_click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As EventArgs)
        Try
            Dim msgRet As MsgBoxResult = hvwMsgBox.Message("Wollen Sie diesen Buchungstext wirklich löschen?", MsgBoxStyle.YesNo, "Löschen?")
            If msgRet = MsgBoxResult.No Then Exit Sub
            ' Deletes the row at DataPosition, which must match the record shown, and saves
            ' straight away.
            TeData.Rows(DataPosition).Delete()
            DatenSpeichern()
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Der Text wurde erfolgreich gelöscht.", ToolTipIcon.Info)
            BindingContext(TeData).Position -= 1
            DataPosition = BindingContext(TeData).Position
            DatenSatzÄndern()
        Catch ex As Exception
            err.ProgrammName = "frmTeStamm, in cmdDel_click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub inpTeNr_Enter(sender As Object, e As EventArgs) Handles SelTeNr.Enter
        ' Stores the number shown on entry as the fallback for a failed search.
        altTeNr = SelTeNr.Text
    End Sub

    Private Sub DatenSatzSuchen()
        Try
            Dim dv As New DataView(TeData)
            ' Find needs the view sorted on TeNr, and the returned index is used as the binding
            ' position because TeData is already ordered by TeNr.
            dv.Sort = "TeNr"
            Dim zeile As Integer = dv.Find(SelTeNr.Text)
            If zeile < 0 Then
                'Neuer DS   bzw. kein DS mit dieser Nummer gefunden
                Info.NotifyService.ShowBalloonTip(5000, "Text nicht gefunden", "Es wurde kein Text mit der angegebenen Nummer gefunden.", ToolTipIcon.Info)
                SelTeNr.Text = altTeNr
            Else
                BindingContext(TeData).Position = zeile
                DataPosition = zeile
                DatenSatzÄndern()
            End If
            dv = Nothing
        Catch ex As Exception
            err.ProgrammName = "frmTeStamm, in DatensatzSuchen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As EventArgs)
        DatenSpeichern()
    End Sub

    Private Sub SelTeNr_Leave(sender As Object, e As EventArgs) Handles SelTeNr.Leave
        DatenSatzSuchen()
    End Sub

    Private Sub SelTeNr_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SelTeNr.KeyPress
        ' Enter searches for the typed number, and the key "q" is swallowed and opens the
        ' selection dialog instead.
        If e.KeyChar = ChrW(Keys.Enter) Then DatenSatzSuchen() : Return
        If e.KeyChar = "q"c Then e.Handled = True : AuswahlHilfe() : Return
    End Sub

    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As EventArgs)
        MyBase.tscmdAuswahl_Click(sender, e)
        AuswahlHilfe()
    End Sub

    ''' <summary>
    ''' Choosing a number from the list moves the bound record to it.
    ''' </summary>
    Private Sub SelTeNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelTeNr.SelectedIndexChanged
        DatenSatzSuchen()
    End Sub
End Class
