' Maintains the block-position records of table AbrPosBkBlöcke in a Windows Forms screen. All rows
' are loaded into BkData, and the text boxes whose names begin with "inp" are data-bound to
' columns of the same name. The three code combo boxes and the posten combo are instead mapped to
' integer columns by hand. Every way of navigating (toolbar, SelBkPos, the Enter key, F2 or the
' selection dialog) sets the BindingContext position and DataPosition together, then calls
' DatenSatzÄndern to refresh the unbound combos. Edits reach the database through DatenSpeichern,
' which runs on Leave of the edited controls and needs BkCon's path, set in Load, before anything
' is queried.
Option Strict Off
Option Explicit On

Imports hvwDBCon.hvwDBConNET
Imports hvwAllgError.err
Imports quariRa.funktionen
Imports hvwDBCon

Public Class frmBkBlockPosStamm
    Inherits quariRa.hvwStandardForm
    Dim frmSachKontenStamm As hvwKontenStamm.frmKontenStamm
    Dim frmAuswahlHilfe As hvwAuswahlhilfen.frmBkBlockPos
    Dim BkCon As New hvwDBConNET
    Dim BkData As DataTable
    ''' <summary>
    ''' Row index into BkData.Rows, kept equal to the binding position; the unbound combos and the
    ''' delete command read and write the row at this index.
    ''' </summary>
    Dim DataPosition As Integer
    ''' <summary>
    ''' Last block number shown with a valid record, put back into SelBkPos when a search fails or a
    ''' non-numeric entry is confirmed.
    ''' </summary>
    Dim altBkPos As Integer

    ''' <summary>
    ''' Because it handles VisibleChanged as well as FormClosed, the connection is closed on every
    ''' show or hide of the form, not only when it closes.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        BkCon.schließen()
    End Sub

    ''' <summary>
    ''' On becoming visible again, re-locates the record whose number is still in SelBkPos; hiding
    ''' does nothing here.
    ''' </summary>
    Private Sub frm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible = False Then Exit Sub
        DatenSatzSuchen()
    End Sub

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Try
            MyBase.init(nf)
            DllName = "elroFen"
        Catch ex As Exception
            ProgrammName = "frmBkBlockPosStamm, in Sub init()"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Setting Position to Rows.Count asks for one past the end; the binding manager keeps the
    ''' position inside the list, so with 5 rows it lands on index 4. Reading it back gives
    ''' DataPosition that clamped value.
    ''' </summary>
    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As EventArgs)
        BindingContext(BkData).Position = BkData.Rows.Count
        DataPosition = BindingContext(BkData).Position
        DatenSatzÄndern()
    End Sub

    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As EventArgs)
        BindingContext(BkData).Position = 0
        DataPosition = BindingContext(BkData).Position
        DatenSatzÄndern()
    End Sub

    ''' <summary>
    ''' At the first row the binding manager keeps the position at 0, so DataPosition never goes
    ''' negative here.
    ''' </summary>
    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As EventArgs)
        BindingContext(BkData).Position -= 1
        DataPosition = BindingContext(BkData).Position
        DatenSatzÄndern()
    End Sub

    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As EventArgs)
        BindingContext(BkData).Position += 1
        DataPosition = BindingContext(BkData).Position
        DatenSatzÄndern()
    End Sub

    ''' <summary>
    ''' Replaces BkData with a new table, so callers must run DataBindingSetzen afterwards or the
    ''' controls stay bound to the old one. The ORDER BY keeps the selector items ascending and
    ''' makes row indexes match the sorted view used by DatenSatzSuchen.
    ''' </summary>
    Private Sub BkSelect()

        SelBkPos.Items.Clear()

        Try
            BkData = BkCon.abfrageAusführen("SELECT * from AbrPosBkBlöcke ORDER BY BkBlockPos")

            ' Only DataPosition is reset; the binding position is set later by DatenSatzSuchen or
            ' the navigation buttons.
            DataPosition = 0
            If BkData.Rows.Count = 0 Then
                SelBkPos.Enabled = False
                Info.NotifyService.ShowBalloonTip(5000, "Leerer Datenbestand", "Es befinden sich keine Blockpositionsdatensätze im Stamm.", ToolTipIcon.Info)
            Else
                SelBkPos.Enabled = True
                For Each row As DataRow In BkData.Rows
                    SelBkPos.Items.Add(row("BkBlockPos"))
                Next
            End If
        Catch ex As Exception
            ProgrammName = "frmBkBlockPosStamm, in Sub BkSelect"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds each TextBox in Panel2 named "inp" plus a column name to that column, so "inpXyz" is
    ''' bound to "Xyz". Existing bindings are cleared first because this runs again after every
    ''' reload of BkData.
    ''' </summary>
    Private Sub DataBindingSetzen()
        Try
            For Each ctl As Control In Panel2.Controls
                If TypeOf ctl Is TextBox And ctl.Name.StartsWith("inp") Then
                    ctl.DataBindings.Clear()
                    ctl.DataBindings.Add("Text", BkData, ctl.Name.Substring(3))
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                End If
            Next
            lblBkBlockText.DataBindings.Clear()
            lblBkBlockText.DataBindings.Add("Text", BkData, "BkBlockText")

        Catch ex As Exception
            ProgrammName = "frmBkBlockPosStamm, in Sub DataBindingSetzen"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' These combos are not data-bound, so leaving one of them also triggers a save after its own
    ''' Leave handler has copied the selection into the row.
    ''' </summary>
    Private Sub AddenHandler()
        AddHandler cmbBkAntAnReserven.Leave, AddressOf DatenSpeichern
        AddHandler cmbBkBlockArt.Leave, AddressOf DatenSpeichern
        AddHandler cmbBkRechtsbereich.Leave, AddressOf DatenSpeichern
    End Sub

    ''' <summary>
    ''' Uses its own connection to the same database path and disposes it at the end. Each item has
    ''' the form "PoNr - PoKurzbezeich"; DatenSatzÄndern matches that prefix, and the
    ''' SelectedIndexChanged handler splits on the hyphen.
    ''' </summary>
    Private Sub cmbPostenNrNachverrechFüllen()
        Try
            Using hvDBConHv = New hvwDBCon.hvwDBConNET
                hvDBConHv.pfad = Info.HvDbPfadMand
                cmbPostenNrNachverrech.Items.Clear()

                Dim PostenDaten = hvDBConHv.abfrageAusführen("SELECT * FROM AllgPostenDaten WHERE PoArtKennz = 21 OR PoArtKennz = 22 OR PoArtKennz = 23 OR PoArtKennz = 24 OR PoArtKennz = 35 OR PoArtKennz = 26 OR PoArtKennz = 27 OR PoArtKennz = 34 ORDER BY PoNr")

                ' Index 0 stands for a stored value of 0 and is also the fallback when a stored
                ' number has no matching item.
                cmbPostenNrNachverrech.Items.Add("0 - Keine Definition")
                For Each zeile As DataRow In PostenDaten.Rows
                    cmbPostenNrNachverrech.Items.Add(zeile("PoNr") & " - " & zeile("PoKurzbezeich"))
                Next
            End Using

        Catch ex As Exception
            ProgrammName = "frmBkBlockPosStamm, in Sub cmbPostenNrNachverrechFüllen"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Item order equals the stored integer code (index 0 is code 0, index 1 is code 1, and so on),
    ''' which the three ...Setzen methods depend on. Runs once from Load; a second call would append
    ''' the items again.
    ''' </summary>
    Private Sub ComboBefuellen()
        With cmbBkAntAnReserven
            .Items.Add("keine Definition")
            .Items.Add("Abrechungs-Block mündet in Anteil an Reserven in Eigentümer-Zusammenstellung")
        End With
        With cmbBkBlockArt
            .Items.Add("keine Definition")
            .Items.Add("Abrechnungs-Block ist Instandhaltungsblock in Eigentümerabrechnungen")
        End With
        With cmbBkRechtsbereich
            .Items.Add("Keine Definition")
            .Items.Add("MRG")
            .Items.Add("WEG")
            .Items.Add("MRG (Sub)")
        End With
    End Sub

    ''' <summary>
    ''' With isReadOnly False it copies the column of the current binding row into the combo; with
    ''' True it writes the combo index back into that row. A stored value other than 0 or 1 leaves
    ''' the selection unchanged, and an index of -1 writes nothing.
    ''' </summary>
    Private Sub BkAntAnReservenSetzen(ByVal isReadOnly As Boolean)
        Try
            If isReadOnly = False Then
                Dim FinancID = BkData.Rows(BindingContext(BkData).Position)("BkAntAnReserven")
                If FinancID = 0 Then
                    cmbBkAntAnReserven.SelectedIndex = 0
                ElseIf FinancID = 1 Then
                    cmbBkAntAnReserven.SelectedIndex = 1
                End If
            Else
                Select Case cmbBkAntAnReserven.SelectedIndex
                    Case 0 : BkData.Rows(BindingContext(BkData).Position)("BkAntAnReserven") = 0
                    Case 1 : BkData.Rows(BindingContext(BkData).Position)("BkAntAnReserven") = 1
                End Select
            End If
        Catch ex As Exception
            ProgrammName = "hvwKontenStamm, in BkAntAnReservenSetzen"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same two-way mapping as BkAntAnReservenSetzen, for column BkBlockArt with codes 0 and 1.
    ''' </summary>
    Private Sub BkBlockArtSetzen(ByVal isReadOnly As Boolean)
        Try
            If isReadOnly = False Then
                Dim FinancID = BkData.Rows(BindingContext(BkData).Position)("BkBlockArt")
                If FinancID = 0 Then
                    cmbBkBlockArt.SelectedIndex = 0
                ElseIf FinancID = 1 Then
                    cmbBkBlockArt.SelectedIndex = 1
                End If
            Else
                Select Case cmbBkBlockArt.SelectedIndex
                    Case 0 : BkData.Rows(BindingContext(BkData).Position)("BkBlockArt") = 0
                    Case 1 : BkData.Rows(BindingContext(BkData).Position)("BkBlockArt") = 1
                End Select
            End If
        Catch ex As Exception
            ProgrammName = "hvwKontenStamm, in BkBlockArtSetzen"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Two-way mapping for column BkRechtsbereich with four codes, 0 to 3, matching the four combo
    ''' items in order.
    ''' </summary>
    Private Sub BkRechtsBereichSetzen(ByVal isReadOnly As Boolean)
        Try
            If isReadOnly = False Then
                Dim FinancID = BkData.Rows(BindingContext(BkData).Position)("BkRechtsbereich")
                If FinancID = 0 Then
                    cmbBkRechtsbereich.SelectedIndex = 0
                ElseIf FinancID = 1 Then
                    cmbBkRechtsbereich.SelectedIndex = 1
                ElseIf FinancID = 2 Then
                    cmbBkRechtsbereich.SelectedIndex = 2
                ElseIf FinancID = 3 Then
                    cmbBkRechtsbereich.SelectedIndex = 3
                End If
            Else
                Select Case cmbBkRechtsbereich.SelectedIndex
                    Case 0 : BkData.Rows(BindingContext(BkData).Position)("BkRechtsbereich") = 0
                    Case 1 : BkData.Rows(BindingContext(BkData).Position)("BkRechtsbereich") = 1
                    Case 2 : BkData.Rows(BindingContext(BkData).Position)("BkRechtsbereich") = 2
                    Case 3 : BkData.Rows(BindingContext(BkData).Position)("BkRechtsbereich") = 3
                End Select
            End If
        Catch ex As Exception
            ProgrammName = "hvwKontenStamm, in BkRechtsBereichSetzen"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' EndCurrentEdit pushes pending values from the bound text boxes into the current DataRow
    ''' before BkCon.update is called; without it the last typed value would not be among the
    ''' table's changes.
    ''' </summary>
    Private Sub DatenSpeichern()
        Try
            BindingContext(BkData).EndCurrentEdit()
            BkCon.update()
        Catch ex As Exception
            ProgrammName = "frmBkBlockPosStamm, in Sub DatenSpeichern"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works from DataPosition, so callers set it before calling. A DBNull posten number counts as
    ''' 0.
    ''' </summary>
    Private Sub DatenSatzÄndern()
        Dim aktSchluPos As Integer
        Try
            ' An empty table shows no row.
            If BkData.Rows.Count = 0 Then Exit Sub
            SelBkPos.Text = BkData.Rows(DataPosition)("BkBlockPos")

            If IsDBNull(BkData.Rows(DataPosition)("BkBlockUebPosten")) Then
                aktSchluPos = 0
            Else
                aktSchluPos = BkData.Rows(DataPosition)("BkBlockUebPosten")
            End If

            ' Scans for an item starting with the number followed by " - ", so 25 matches "25 - …"
            ' but not "250 - …". If nothing matches, i ends equal to Count and falls back to index
            ' 0.
            Dim i As Integer = 0
            For Each PostenNummer As String In cmbPostenNrNachverrech.Items
                If PostenNummer.StartsWith(aktSchluPos & " - ") Then Exit For
                i += 1
            Next
            If i >= cmbPostenNrNachverrech.Items.Count Then i = 0
            ' If the index actually changes, this raises the SelectedIndexChanged handler, which
            ' writes the selected number into the row and saves. A stored number missing from the
            ' list is therefore written back as 0.
            cmbPostenNrNachverrech.SelectedIndex = i
            BefuelleAlle()

        Catch ex As Exception
            ProgrammName = "frmBkBlockPosStamm, in Sub DatenSatzÄndern"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Read direction only: loads the three code combos from the current row.
    ''' </summary>
    Private Sub BefuelleAlle()
        BkBlockArtSetzen(False)
        BkAntAnReservenSetzen(False)
        BkRechtsBereichSetzen(False)
    End Sub

    ''' <summary>
    ''' Needs the form to sit inside a TabControl two parent levels up; otherwise it does nothing.
    ''' An access level of 20 shows a rights message instead of opening the accounts form.
    ''' </summary>
    Private Sub SachkontenStamm_Click(sender As Object, e As EventArgs)
        Try
            Dim frmTabControl As TabControl
            frmTabControl = TryCast(Parent.Parent, TabControl)
            If frmTabControl IsNot Nothing Then
                If Info.Zugriffsrecht.SachkontenStamm = 20 Then
                    funktionen.BenutzerRechteFehler("Sachkontenstamm", frmTabControl)
                Else
                    frmSachKontenStamm = New hvwKontenStamm.frmKontenStamm
                    funktionen.FormÖffnen(Info, frmTabControl, frmSachKontenStamm, "Sachkontenstamm", 11)
                End If
            End If

        Catch ex As Exception
            ProgrammName = "frmBkBlockPosStamm, in Sub SachKontenStamm_Click"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The combo items must exist before LadeDaten selects indexes in them, and BkCon.pfad must be
    ''' set before LadeDaten queries.
    ''' </summary>
    Private Sub frmBkBlockPosStamm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ComboBefuellen()
            SetToolstrip("1,2,8,9,10,11,14,15,17,18,", "8,9,14,15,17,18,")
            ToolBar.Items(12).Visible = True
            ToolBar.Items(12).Enabled = True
            With BkCon
                .pfad = Info.HvDbPfadMand
            End With
            LadeDaten()
            AddenHandler()
        Catch ex As Exception
            ProgrammName = "frmBkBlockPosStamm, in Sub Form_Load"
            VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Order matters: BkSelect replaces the table, the posten combo must be filled before
    ''' DatenSatzÄndern searches it, and bindings must point at the new table. Access level 10
    ''' switches the form to read-only afterwards. Refresh runs this whole sequence again.
    ''' </summary>
    Private Sub LadeDaten()
        BkSelect()
        cmbPostenNrNachverrechFüllen()
        DataBindingSetzen()
        DatenSatzÄndern()
        If Info.Zugriffsrecht.BkBlockPosStamm = 10 Then funktionen.nurLesen(Me)
    End Sub

    ''' <summary>
    ''' Despite its name, it handles SelectedIndexChanged. Splitting "12 - Text" on "-" gives "12 "
    ''' and " Text", so 12 is stored; an item without a hyphen is ignored. The value goes to the row
    ''' at DataPosition and is saved at once.
    ''' </summary>
    Private Sub cmbPostenNrNachverrech_Leave(sender As Object, e As EventArgs) Handles cmbPostenNrNachverrech.SelectedIndexChanged
        Try
            Dim PostenNummer() As String = cmbPostenNrNachverrech.SelectedItem.ToString.Split("-")
            If PostenNummer.Length < 2 Then Exit Sub
            BkData.Rows(DataPosition)("BkBlockUebPosten") = CInt(Trim(PostenNummer(0)))
            DatenSpeichern()
        Catch ex As Exception
            ProgrammName = "frmBkBlockPosStamm, in Sub cmbPostenNrNachverrech_Leave"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Find returns an index into the view sorted by BkBlockPos. Because BkSelect loads the rows in
    ''' that same order, the index is used directly as the row and binding position.
    ''' </summary>
    Private Sub DatenSatzSuchen()
        Try
            Dim dv As DataView = New DataView(BkData)
            dv.Sort = "BkBlockPos"
            Dim p = dv.Find(SelBkPos.Text)

            ' Not found: the previous number is restored in the selector, but the shown record and
            ' both positions stay as they were.
            If p < 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Nicht gefunden", "Es befindet sich keine Bk-Blockposition mit dieser Nummer in der Datenbank. Es wird nun die davor angezeigte Blockposition angezeigt.", ToolTipIcon.Warning)
                SelBkPos.Text = altBkPos
                Exit Sub
            End If

            BindingContext(BkData).Position = p
            DataPosition = p
            DatenSatzÄndern()
            ' Remembered only after a successful search, so altBkPos always names a number that
            ' was found.
            altBkPos = SelBkPos.Text

        Catch ex As Exception
            ProgrammName = "frmBkBlockPosStamm, in Sub DatenSatzSuchen"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a number for a new record. A blank entry cancels; a non-numeric entry or a value of
    ''' 0 or less is rejected.
    ''' </summary>
    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        Try
            Dim MldBox As New quariRa.sylavoMessageBox


            Dim neueBlockPosNr As String = MldBox.inputMessage _
                                             ("Bitte geben Sie die Nummer für die neue Bk-Blockposition ein.", 0, 4,
                                              "Neue Bk-Blockposition", "", True, True, "")
            If Trim(neueBlockPosNr).Length = 0 Then Exit Sub

            If Not IsNumeric(neueBlockPosNr) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde ein unzulässiger Wert eingegeben. Vorgang wird abgebrochen...", ToolTipIcon.Error)
                Exit Sub
            End If

            If neueBlockPosNr <= 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Die Zahl NULL ist kein zulässiger Wert.", ToolTipIcon.Error)
                Exit Sub
            End If

            ' Under Option Strict Off the column value and the typed string are compared as
            ' numbers, so an entry of 007 matches an existing 7 and that record is shown instead
            ' of a new one.
            For Each ZeileFin As DataRow In BkData.Rows
                If ZeileFin("BkBlockPos") = neueBlockPosNr Then
                    Info.NotifyService.ShowBalloonTip(5000, "Blockposition vorhanden", "Eine Blockposition mit dieser Nummer existiert bereits. Sie wird nun angezeigt.", ToolTipIcon.Info)
                    SelBkPos.Text = neueBlockPosNr
                    DatenSatzSuchen()
                    Exit Sub
                End If
            Next

            ' The code columns start at 0, the "keine Definition" entries. After saving, the table
            ' is reloaded and rebound so the new row takes its sorted place before it is searched
            ' for.
            Dim newRow As DataRow = BkData.NewRow

            newRow("BkBlockPos") = neueBlockPosNr
            newRow("BkAntAnReserven") = 0
            newRow("BkBlockArt") = 0
            newRow("BkBlockSchlPos") = 0
            newRow("BkBlockUebPosten") = 0
            newRow("BkBlockABC") = 0
            newRow("BkBlockUebPosten") = 0
            newRow("BkRechtsbereich") = 0
            BkData.Rows.Add(newRow)
            DatenSpeichern()
            BkSelect()
            DataBindingSetzen()

            SelBkPos.Text = neueBlockPosNr
            DatenSatzSuchen()

        Catch ex As Exception
            ProgrammName = "frmBkBlockPosStamm, in Sub cmdNeu_Click"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Remembers the number shown when the selector gains focus, so a failed search can return to
    ''' it.
    ''' </summary>
    Private Sub SelBkPos_Enter(sender As Object, e As EventArgs) Handles SelBkPos.Enter
        altBkPos = SelBkPos.Text
    End Sub

    ''' <summary>
    ''' Deletes the row at DataPosition and saves. If the row has left the table so that
    ''' DataPosition is now past the end, it steps back one: with 3 rows, deleting index 2 leaves
    ''' DataPosition at 1. An emptied table makes DatenSatzÄndern exit without showing anything.
    ''' </summary>
    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As EventArgs)
        Try
            If MsgBox("Wollen Sie den Darlehens-Datensatz " & SelBkPos.Text & " wirklich löschen?", MsgBoxStyle.YesNo, "Löschen bestätigen") = MsgBoxResult.No Then Exit Sub
            BkData.Rows(DataPosition).Delete()
            DatenSpeichern()
            If DataPosition >= BkData.Rows.Count Then DataPosition -= 1
            DatenSatzÄndern()
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Datensatz erfolgreich gelöscht.", ToolTipIcon.Info)

        Catch ex As Exception
            ProgrammName = "frmBkBlockPosStamm, in Sub cmdDel_Click"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Searches for whatever SelBkPos holds afterwards, so cancelling the dialog re-shows the
    ''' current number.
    ''' </summary>
    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As EventArgs)
        Try
            AuswahlHilfe()
            DatenSatzSuchen()

        Catch ex As Exception
            ProgrammName = "frmBkBlockPosStamm, in Sub AuswahlHilfe_Click"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Modal selection: only a chosen number greater than 0 replaces the selector text, and the
    ''' dialog is disposed afterwards.
    ''' </summary>
    Private Sub AuswahlHilfe()

        frmAuswahlHilfe = New hvwAuswahlhilfen.frmBkBlockPos
        frmAuswahlHilfe.init(Info, True, 0, 0)
        frmAuswahlHilfe.ShowDialog()

        If frmAuswahlHilfe.ausgewählteNr > 0 Then SelBkPos.Text = frmAuswahlHilfe.ausgewählteNr
        frmAuswahlHilfe.Dispose()

    End Sub

    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As EventArgs)
        DatenSpeichern()
    End Sub

    Public Overrides Sub tscmdRefresh_Click(sender As Object, e As EventArgs)
        LadeDaten()
    End Sub

    Private Sub SelBkPos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelBkPos.SelectedIndexChanged
        DatenSatzSuchen()
    End Sub

    ''' <summary>
    ''' Enter (character 13) confirms the typed number; non-numeric text is replaced by the last
    ''' valid number before searching.
    ''' </summary>
    Private Sub SelBkPos_KeyDown(sender As Object, e As KeyPressEventArgs) Handles SelBkPos.KeyPress
        If e.KeyChar = Chr(13) Then
            If Not IsNumeric(SelBkPos.Text) Then SelBkPos.Text = altBkPos
            DatenSatzSuchen()

        End If
    End Sub

    ''' <summary>
    ''' F2 opens the same selection dialog as the toolbar command.
    ''' </summary>
    Private Sub SelBkPos_FunktionsTaste(sender As Object, e As KeyEventArgs) Handles SelBkPos.KeyDown
        If e.KeyCode = Keys.F2 Then
            AuswahlHilfe()
            DatenSatzSuchen()
        End If
    End Sub

    ''' <summary>
    ''' Write direction: leaving the combo copies its index into the current row, and the extra
    ''' Leave handler added in AddenHandler saves it.
    ''' </summary>
    Private Sub cmbBkBlockArt_Leave(sender As Object, e As EventArgs) Handles cmbBkBlockArt.Leave
        BkBlockArtSetzen(True)
    End Sub

    Private Sub cmbBkAntAnReserven_Leave(sender As Object, e As EventArgs) Handles cmbBkAntAnReserven.Leave
        BkAntAnReservenSetzen(True)
    End Sub

    Private Sub cmbBkRechtsbereich_Leave(sender As Object, e As EventArgs) Handles cmbBkRechtsbereich.Leave
        BkRechtsBereichSetzen(True)
    End Sub
End Class
