' Windows Forms master-data form for loan records. It loads the whole Darlehen table, ordered by
' object number and loan number, into DarlData and binds the text boxes named "inp…" to the
' columns with the same name minus that prefix. Two combo boxes select an object and a loan.
' Lookups through a sorted DataView move the BindingContext position and the shared DataPosition
' index together, and DatenSatzÄndern then shows that row. Edits, deletes and new rows are written
' back through DarlCon.update. The two due dates are split into day and month columns and are
' handled by hand instead of by binding.
Imports quariRa
Imports hvwAuswahlhilfen
Imports hvwDBCon
Imports belbeLio

Public Class frmDarlehenStamm
    Inherits hvwStandardForm

    ''' <summary>
    ''' DarlCon runs the loan query that fills DarlData, and DatenSpeichern sends changes back
    ''' through the same connection.
    ''' </summary>
    Dim DarlCon As New hvwDBConNET
    Dim DarlData As DataTable

    Dim OoCon As New hvwDBConNET
    Dim OoData As DataTable

    ''' <summary>
    ''' Index into DarlData.Rows of the record on screen. It is read by DatenSatzÄndern, the
    ''' due-date Leave handlers and delete, so every navigation step copies the binding position
    ''' into it.
    ''' </summary>
    Dim DataPosition As Integer = 0

    Dim frmObjStamm As frmObjStamm

    Dim frmAuswahlObj As frmObjekte
    Dim frmAuswahlDarl As frmDarlehen

    Dim hvwInputBox As New sylavoMessageBox

    ''' <summary>
    ''' Combo box texts saved on Enter, so a lookup that finds nothing can put the previous numbers
    ''' back.
    ''' </summary>
    Dim altNrObj As Integer
    Dim altNrDarl As Integer


    ''' <summary>
    ''' Handles VisibleChanged as well as FormClosed, so both connections are closed whenever the
    ''' form is shown or hidden, not only on close; DarlData stays in memory either way.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        DarlCon.schließen()
        OoCon.schließen()
    End Sub


    ''' <summary>
    ''' When the form becomes visible again, the combined object/loan lookup runs so the shown
    ''' record matches the two combo boxes.
    ''' </summary>
    Private Sub frm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            Exit Sub
        End If

        DatenSatzSuchen_DarlNr()

    End Sub

    ''' <summary>
    ''' Calls the base init first, then sets the DLL name used by err for later error reports; any
    ''' failure goes to err.VbStandardFehler.
    ''' </summary>
    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Try
            MyBase.init(nf)

            err.DllName = "hvwDarlehenStamm"
        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in Sub Init"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Closes both connections again when the form is disposed.
    ''' </summary>
    Private Sub frmDarlehenStamm_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Try
            OoCon.schließen()
            DarlCon.schließen()
        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in Form_Disposed"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Reloads the whole table and resets DataPosition to 0, so callers must rebind afterwards. An
    ''' empty table disables both combo boxes. Otherwise SelObj gets each object number once, in
    ''' query order; for rows (1,1), (1,2), (3,1) its items are 1 and 3. SelDarlehen is filled
    ''' later, by SelObj_SelectedIndexChanged.
    ''' </summary>
    Private Sub DarlSelect()
        Try
            DarlData = DarlCon.abfrageAusführen("SELECT * from Darlehen ORDER BY DaObjNr, DaDaNr ASC")
            DataPosition = 0

            If DarlData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Leerer Datenbestand", "Es befindet sich kein Darlehens-Datensatz in der Tabelle.", ToolTipIcon.Info)

                SelObj.Enabled = False
                SelDarlehen.Enabled = False
            Else
                SelObj.Enabled = True
                SelDarlehen.Enabled = True
                SelObj.Items.Clear()
                For Each dr As DataRow In DarlData.Rows
                    If SelObj.Items.Contains(dr("DaObjNr")) = False Then
                        SelObj.Items.Add(dr("DaObjNr"))
                    End If
                Next

            End If
        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in DarlSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The database path must be set before DarlSelect queries it, and DarlSelect must run before
    ''' DataBindingSetzen because the bindings take the DarlData object itself. With read-only
    ''' rights, funktionen.nurLesen is applied to the form before any data is loaded.
    ''' </summary>
    Private Sub frmDarlehenStamm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            Call SetToolstrip("1,2,8,9,10,11,14,15,17,18,", "8,9,14,15,17,18,")

            DarlCon.pfad = Info.HvDbPfadMand
            OoCon.pfad = Info.HvDbPfadMand

            If ((Info.Zugriffsrecht.Darlehenstamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff)) Then
                funktionen.nurLesen(Me)
            End If

            DarlSelect()
            DataBindingSetzen()
            DatenSatzÄndern()

        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in Form_load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' EndCurrentEdit pushes the text still pending in a bound box into the current row; without
    ''' it, the last typed value would be missing from the update.
    ''' </summary>
    Private Sub DatenSpeichern()
        Try
            Me.BindingContext(DarlData).EndCurrentEdit()
            DarlCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in DatenSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Clears each box's bindings first so rebinding after a reload does not double them. Each
    ''' bound box also gets a Leave handler that saves, so leaving any bound field writes to the
    ''' database.
    ''' </summary>
    Private Sub DataBindingSetzen()
        Try
            For Each ctl As Control In Panel2.Controls
                ' The due-date boxes are excluded because their text holds day and month together
                ' and maps to two columns each.
                If TypeOf ctl Is TextBox And ctl.Name.StartsWith("inp") And ctl.Name <> "inpFaellig1" And ctl.Name <> "inpFaellig2" Then
                    ctl.DataBindings.Clear()
                    ctl.DataBindings.Add("Text", DarlData, ctl.Name.Substring(3))
                    AddHandler ctl.Leave, AddressOf DatenSpeichern

                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in DataBindingSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing on an empty table or a negative position. A due date is shown as day, dot,
    ''' month, dot: day 15 and month 3 give "15.3.".
    ''' </summary>
    Private Sub DatenSatzÄndern()
        Try
            If DataPosition < 0 Or DarlData.Rows.Count = 0 Then
                Exit Sub
            End If

            SelObj.Text = DarlData.Rows(DataPosition).Item("DaObjNr")
            SelDarlehen.Text = DarlData.Rows(DataPosition).Item("DaDaNr")

            inpFaellig1.Text = DarlData.Rows(DataPosition).Item("DaFällig1TT") & "." & DarlData.Rows(DataPosition).Item("DaFällig1MM") & "."
            inpFaellig2.Text = DarlData.Rows(DataPosition).Item("DaFällig2TT") & "." & DarlData.Rows(DataPosition).Item("DaFällig2MM") & "."
        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in DatenSatzÄndern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Searches on object number alone, so Find returns a row with that object number. On a miss,
    ''' SelObj gets back the text saved on Enter; on a hit, the binding position and DataPosition
    ''' are set to the found index and the row is shown.
    ''' </summary>
    Private Sub DatenSatzSuchen_ObjektNr()
        Try
            Dim dv As New DataView(DarlData)
            Dim rowind As Integer

            dv.Sort = "DaObjNr"

            rowind = dv.Find(SelObj.Text)

            If rowind < 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Darlehen nicht gefunden", "Es befindet sich kein Darlehen mit dieser Nummer in der Datenbank.", ToolTipIcon.Info)
                SelObj.Text = altNrObj
            Else
                Me.BindingContext(DarlData).Position = rowind
                DataPosition = rowind
                DatenSatzÄndern()
            End If

            dv = Nothing
        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in DatenSatzSuchen_ObjNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Find takes one key value per sort column, in sort order. Because DarlSelect already orders
    ''' the table by these same two columns, the index found in the view is also the row index in
    ''' DarlData. On a miss, both combo boxes get back their texts from Enter.
    ''' </summary>
    Private Sub DatenSatzSuchen_DarlNr()
        Try
            Dim dv As New DataView(DarlData)
            Dim rowind As Integer
            Dim suchstr(1) As String

            dv.Sort = "DaObjNr, DaDaNr"

            suchstr(0) = SelObj.Text
            suchstr(1) = SelDarlehen.Text

            rowind = dv.Find(suchstr)

            If rowind < 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Darlehen nicht gefunden", "Es befindet sich kein Darlehen mit dieser Nummer in der Datenbank.", ToolTipIcon.Info)
                SelObj.Text = altNrObj
                SelDarlehen.Text = altNrDarl
            Else
                Me.BindingContext(DarlData).Position = rowind
                DataPosition = rowind
                DatenSatzÄndern()
            End If

            dv = Nothing
        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in DatenSatzSuchen_DarlNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Asks for one position past the end; the CurrencyManager clamps it to the last row, and
    ''' DataPosition reads the clamped value back.
    ''' </summary>
    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As EventArgs)
        Me.BindingContext(DarlData).Position = DarlData.Rows.Count
        DataPosition = Me.BindingContext(DarlData).Position
        DatenSatzÄndern()
    End Sub
    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As EventArgs)
        Me.BindingContext(DarlData).Position = 0
        DataPosition = Me.BindingContext(DarlData).Position
        DatenSatzÄndern()
    End Sub
    ''' <summary>
    ''' At the first row the CurrencyManager keeps the position at 0, so DataPosition never goes
    ''' negative here.
    ''' </summary>
    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As EventArgs)
        Me.BindingContext(DarlData).Position -= 1
        DataPosition = Me.BindingContext(DarlData).Position
        DatenSatzÄndern()
    End Sub
    ''' <summary>
    ''' At the last row the position is clamped and stays on that row.
    ''' </summary>
    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As EventArgs)
        Me.BindingContext(DarlData).Position += 1
        DataPosition = Me.BindingContext(DarlData).Position
        DatenSatzÄndern()
    End Sub

    ''' <summary>
    ''' Accepts day and month separated by "." or "-": "15-3" becomes "15.3", splits into "15" and
    ''' "3", and sets day 15, month 3. A trailing dot only adds an empty third part, which is
    ''' ignored. Text with fewer than two parts or an empty day or month leaves the row unchanged.
    ''' The row is changed directly, not through a binding, and is saved by the next DatenSpeichern.
    ''' </summary>
    Private Sub inpFaellig1_Leave(sender As Object, e As EventArgs) Handles inpFaellig1.Leave
        Try
            Dim temps() As String

            sender.text = sender.text.replace("-", ".")
            temps = sender.text.split(".")
            If temps.Length < 2 Then
                Exit Sub
            End If
            If (temps(0) = "") Or (temps(1) = "") Then
                Exit Sub
            End If

            DarlData.Rows(DataPosition).Item("DaFällig1TT") = temps(0)
            DarlData.Rows(DataPosition).Item("DaFällig1MM") = temps(1)

        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in inpFaellig1_Leave"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same parsing as the first due date, written into the second day and month columns.
    ''' </summary>
    Private Sub inpFaellig2_Leave(sender As Object, e As EventArgs) Handles inpFaellig2.Leave
        Try
            Dim temps() As String

            sender.text = sender.text.replace("-", ".")
            temps = sender.text.split(".")
            If temps.Length < 2 Then
                Exit Sub
            End If
            If (temps(0) = "") Or (temps(1) = "") Then
                Exit Sub
            End If

            DarlData.Rows(DataPosition).Item("DaFällig2TT") = temps(0)
            DarlData.Rows(DataPosition).Item("DaFällig2MM") = temps(1)

        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in inpFaellig2_Leave"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' After the user confirms, the row at DataPosition is deleted and saved at once; the
    ''' empty-table check comes after that save. If no rows remain, all "inp" boxes are cleared and
    ''' both combo boxes are emptied and disabled. Otherwise the form steps back one record, which
    ''' stays at 0 when the first row was deleted.
    ''' </summary>
    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As EventArgs)
        Try
            If MsgBox("Wollen Sie den Darlehens-Datensatz " & SelObj.Text & "/" & SelDarlehen.Text & " wirklich löschen?", MsgBoxStyle.YesNo, "Löschen bestätigen") = MsgBoxResult.No Then
                Exit Sub
            End If

            DarlData.Rows(DataPosition).Delete()
            Call DatenSpeichern()

            If DarlData.Rows.Count = 0 Then
                Dim ctl As Control
                For Each ctl In Panel2.Controls
                    If ctl.Name.StartsWith("inp") = True Then
                        ctl.Text = ""
                    End If
                Next
                SelObj.Enabled = False
                SelDarlehen.Enabled = False

                SelObj.Text = ""
                SelDarlehen.Text = ""

                SelObj.Items.Clear()
                SelDarlehen.Items.Clear()
                Exit Sub
            End If

            Me.BindingContext(DarlData).Position -= 1
            DataPosition = Me.BindingContext(DarlData).Position
            DatenSatzÄndern()

            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Der Datensatz wurde erfolgreich gelöscht.", ToolTipIcon.Info)
        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in cmdDel_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An object is picked in a dialog, where 0 means none was chosen; the loan number comes from
    ''' an input box. Non-numeric text or 0 cancels, so "12" gives 12 and "abc" is rejected. The new
    ''' row gets only the two key columns and is saved. DarlSelect then replaces DarlData, so the
    ''' bindings are rebuilt before the combo boxes are set to the new keys and looked up.
    ''' </summary>
    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        Try

            Dim _frmNeuDarlObjListe As New frmNeuDarlehenObjListe
            Dim Objnr As Integer
            Dim DarlNr As Integer
            Dim neueZeile As DataRow
            Dim DarlNrEingabe As String

            Call _frmNeuDarlObjListe.init(Info)
            Call _frmNeuDarlObjListe.ShowDialog()

            Objnr = _frmNeuDarlObjListe.ausgewählteNummer

            Call _frmNeuDarlObjListe.Dispose()

            If Objnr = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Objekt ausgewählt. Es wurde kein Datensatz angelegt.", ToolTipIcon.Error)
                Exit Sub

            End If

            DarlNrEingabe = hvwInputBox.inputMessage("Bitte geben Sie die Nummer für das Darlehen ein:", 0, 4, "Neues Darlehen...", "", True, True, "")

            If IsNumeric(DarlNrEingabe) = False Then
                DarlNr = 0
            Else
                DarlNr = CInt(DarlNrEingabe)
            End If

            If (DarlNr = 0) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine gültige Nummer für das Darlehen angegeben. Es wurde kein neuer Datensatz angelegt.", ToolTipIcon.Error)
                Exit Sub
            End If

            neueZeile = DarlData.NewRow
            neueZeile.Item("DaObjNr") = Objnr
            neueZeile.Item("DaDaNr") = DarlNr
            DarlData.Rows.Add(neueZeile)
            DatenSpeichern()

            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Das Darlehen wurde erfolgreich angelegt.", ToolTipIcon.Info)

            DarlSelect()
            DataBindingSetzen()
            SelObj.Text = Objnr
            SelDarlehen.Text = DarlNr
            DatenSatzSuchen_DarlNr()

        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in cmdNeu_click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the object picker as a dialog, puts the chosen number into SelObj and shows a loan of
    ''' that object.
    ''' </summary>
    Private Sub AuswahlObj_Click(sender As Object, e As EventArgs)
        Try
            frmAuswahlObj = New frmObjekte
            frmAuswahlObj.init(Info, True, 0, 0)
            frmAuswahlObj.ShowDialog()

            SelObj.Text = frmAuswahlObj.ausgewählteNummer

            DatenSatzSuchen_ObjektNr()

        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in AuswahlObj_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Works only when the form sits on a tab page inside a TabControl (Parent.Parent); otherwise
    ''' nothing happens. Without object-master rights, a rights error is shown instead of opening
    ''' the form.
    ''' </summary>
    Private Sub ObjektStamm_Click(sender As Object, e As EventArgs)
        Try
            Dim reg As TabControl = TryCast(Me.Parent.Parent, TabControl)

            If reg IsNot Nothing Then
                If Info.Zugriffsrecht.ObjStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                    funktionen.BenutzerRechteFehler("Objektstamm", reg)
                Else
                    frmObjStamm = New frmObjStamm
                    Call funktionen.FormÖffnen(Info, reg, frmObjStamm, "Objektstamm", 5)
                End If
            End If

        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in ObjStamm_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the loan picker; only an object number above 0 moves the form to the chosen loan, so
    ''' cancelling keeps the current record.
    ''' </summary>
    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As EventArgs)
        Try
            frmAuswahlDarl = New frmDarlehen
            frmAuswahlDarl.init(Info, True, 0, 0)
            frmAuswahlDarl.ShowDialog()

            If frmAuswahlDarl.ausgewählteObjNr > 0 Then
                SelObj.Text = frmAuswahlDarl.ausgewählteObjNr
                SelDarlehen.Text = frmAuswahlDarl.ausgewählteDaNr
                Call DatenSatzSuchen_DarlNr()
            End If


        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in AuswahlDarl_Cliock"
            err.VbStandardFehler(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Only the Enter key (character 13) starts the object-only lookup; other keys are typed
    ''' normally.
    ''' </summary>
    Private Sub SelObj_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SelObj.KeyPress
        If e.KeyChar <> Chr(13) Then
            Exit Sub
        End If
        DatenSatzSuchen_ObjektNr()
    End Sub
    ''' <summary>
    ''' Leaving either combo box runs the combined lookup, so an object/loan pair not in the table
    ''' puts both boxes back.
    ''' </summary>
    Private Sub SelObj_Leave(sender As Object, e As EventArgs) Handles SelObj.Leave
        DatenSatzSuchen_DarlNr()
    End Sub
    Private Sub SelDarlehen_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SelDarlehen.KeyPress
        If e.KeyChar <> Chr(13) Then
            Exit Sub
        End If
        DatenSatzSuchen_DarlNr()
    End Sub
    Private Sub SelDarlehen_Leave(sender As Object, e As EventArgs) Handles SelDarlehen.Leave
        DatenSatzSuchen_DarlNr()
    End Sub


    Private Sub SelObj_Enter(sender As Object, e As EventArgs) Handles SelObj.Enter
        altNrObj = SelObj.Text
    End Sub
    Private Sub SelDarlehen_Enter(sender As Object, e As EventArgs) Handles SelDarlehen.Enter
        altNrDarl = SelDarlehen.Text
    End Sub

    ''' <summary>
    ''' Refills the loan list with the loan numbers of the chosen object, in table order, then
    ''' selects the first one; object 1 with rows (1,1) and (1,2) gives items 1 and 2 and shows 1.
    ''' </summary>
    Private Sub SelObj_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelObj.SelectedIndexChanged
        Try

            SelDarlehen.Items.Clear()

            For Each dr As DataRow In DarlData.Rows
                If dr("DaObjNr") = SelObj.Text Then
                    SelDarlehen.Items.Add(dr("DaDaNr"))

                End If

            Next
            SelDarlehen.SelectedIndex = 0
        Catch ex As Exception
            err.ProgrammName = "frmDarlehenStamm, in SelObj_SelectedIndexChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The save button uses the same path as leaving a bound field: end the edit, then update.
    ''' </summary>
    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As EventArgs)
        Call DatenSpeichern()
    End Sub

    Private Sub inpFaellig1_TextChanged(sender As Object, e As EventArgs) Handles inpFaellig1.TextChanged

    End Sub
End Class
