' Edits the key master records of table AllgSchluesselDaten one row at a time. A combo of key
' numbers, two bound text boxes and a decimal-places combo all follow one shared row index,
' DataPosition. Loading reads every row with SchlNummer above zero in number order and fills the
' number combo in that same order, so a combo index equals a row index. Each move (toolbar
' buttons, combo choice, typed number, search dialog) first saves pending edits through
' DatenSpeichern, then sets the number combo, binding position and decimals combo together while
' inRepos is True, so the resulting change events neither save nor move again. New rows and
' deletions are written at once through SlCon.update, and a delete is refused while ObjSchlDaten
' rows joined to BeSchlDaten use the number.
Imports System.Windows.Forms

Public Class frmSlStamm

    ''' <summary>
    ''' SlCon reads and updates the key master table; BSLCon only runs the usage query before a
    ''' delete. DBVerbinden gives both the same path from Info.
    ''' </summary>
    Private SlCon As New hvwDBCon.hvwDBConNET
    Private SlData As DataTable
    Private BSLCon As New hvwDBCon.hvwDBConNET
    Private BSLData As DataTable
    Private hvwMsgBox As New quariRa.sylavoMessageBox

    ''' <summary>
    ''' Stays -1 until rows are loaded; after that it is the row index into SlData and also the
    ''' index in SelSlNr, because FillSchlNrCombo adds the numbers in row order.
    ''' </summary>
    Private DataPosition As Integer = -1 ' Aktueller Datenindex für alle Controls
    ''' <summary>
    ''' True while code repositions the controls; both SelectedIndexChanged handlers and inp_Leave
    ''' return early then, so programmatic moves neither save nor trigger a second move.
    ''' </summary>
    Dim inRepos As Boolean

    ' Anzeigeelement für SchlüsselSätze
    Private SchlAuswahlHilfe As hvwAuswahlhilfen.frmSchluessel

#Region "Forms-Ereigniss/methoden"

    Private Sub frmSlStamm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Error Handler einschalten
        Try
            ' FormGeladen stays False during load so cmbSchlAnzDezimalen_SelectedIndexChanged
            ' ignores the index set by SchlusselSelect and does not write it back into the row.
            FormGeladen = False
            SetToolstrip("8,9,10,11,", "8,9,14,15,17,18,")

            ' Order matters: the paths must be set before SchlusselSelect queries, and
            ' ComboBefuellen must add the five entries before SchlusselSelect sets an index in the
            ' decimals combo.
            DBVerbinden()
            ' Read-only users get the form locked through funktionen.nurLesen before the data is
            ' loaded.
            If Info.Zugriffsrecht.Schlüsselstamm = hvwZwInfo.Zugriffsrechte.Berechtigung.LeseZugriff Then
                funktionen.nurLesen(Me)
            End If
            ComboBefuellen()
            SchlusselSelect()

            FormGeladen = True
        Catch ex As Exception
            err.ProgrammName = "frmSlStamm, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub frmSlStamm_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        DatenbankenSchließen()
    End Sub

    Private Sub frm_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        ' When the form is shown again, the record whose number is selected in SelSlNr is looked
        ' up again; False leaves the combo alone since the number came from it.
        If Me.Visible Then
            ' Aktuellen Schlüsselstamm Satz wiedersuchen und anzeigen
            DatenSatzSuchen(CInt(SelSlNr.SelectedItem), False)
        End If
    End Sub
    Private Sub frmSlStamm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        ' Die Daten speichern.
        MyBase.init(nf)
        Info = nf
    End Sub

    Private Sub DBVerbinden()
        SlCon.pfad = Info.HvDbPfadMand
        BSLCon.pfad = Info.HvDbPfadMand
    End Sub
    ''' <summary>
    ''' Runs on every visibility change as well as on closing.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        ' Datenbanken schließen
        SlCon.schließen()
        BSLCon.schließen()
    End Sub

    Private Sub DataBindingSetzen()
        ' Binden der Textfelder an Felder aus der DB
        inpSchlLangBezeich.DataBindings.Clear()
        ' The Clear before Add lets this method run again after SlData is replaced in
        ' tscmdNeu_Click, binding the boxes to the new table.
        inpSchlLangBezeich.DataBindings.Add("Text", SlData, "SchlLangBezeich")
        ' Removing before adding keeps a single Leave handler per box however often
        ' DataBindingSetzen is called.
        RemoveHandler inpSchlLangBezeich.Leave, AddressOf Me.inp_Leave
        AddHandler inpSchlLangBezeich.Leave, AddressOf Me.inp_Leave

        inpSchlKurzBezeich.DataBindings.Clear()
        inpSchlKurzBezeich.DataBindings.Add("Text", SlData, "SchlKurzBezeich")
        RemoveHandler inpSchlKurzBezeich.Leave, AddressOf Me.inp_Leave
        AddHandler inpSchlKurzBezeich.Leave, AddressOf Me.inp_Leave

    End Sub

    ''' <summary>
    ''' EndCurrentEdit pushes a value still sitting in a bound text box into the row before
    ''' SlCon.update writes. Errors are only reported, not rethrown, so a caller goes on moving even
    ''' if saving failed.
    ''' </summary>
    Private Sub DatenSpeichern()
        ' Daten zurückgeben
        Try
            ' Eingabe in Binded Feldern beenden.
            Me.BindingContext(SlData).EndCurrentEdit()
            SlCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmSlStamm, in DatenSpeichern"
            err.VbStandardFehler(ex)
        End Try

    End Sub

#End Region

#Region "Schlüsselstamm anzeigen"

    Private Sub SelSlNr_KeyDown(sender As Object, e As KeyEventArgs) Handles SelSlNr.KeyDown
        If e.KeyCode = Keys.F2 Then
            SlSuchHilfe()
        End If
    End Sub
    Private Sub SelSlNr_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SelSlNr.KeyPress
        If e.KeyChar = ChrW(13) Then
            ' Zur eingegebenen Schlüsselnummer springen
            DatenSatzSuchen(CInt(Val(SelSlNr.Text)), True)
            Exit Sub
        Else
            ' Setting Handled to True drops the key, so only digits and backspace get into the
            ' combo's text.
            e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = ChrW(Keys.Back))
        End If
    End Sub
    Private Sub SelSlNr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelSlNr.SelectedIndexChanged
        ' Only user choices get past this check; code that sets SelectedIndex sets inRepos first.
        If inRepos Then Exit Sub
        ' Saving before the position changes writes edits to the old row, not the new one.
        DatenSpeichern()
        inRepos = True
        DataPosition = SelSlNr.SelectedIndex
        Me.BindingContext(SlData).Position = DataPosition
        ' The stored decimal count is used directly as combo index, which works because
        ' ComboBefuellen adds "0" to "4" in order: a value of 2 selects index 2, showing "2".
        cmbSchlAnzDezimalen.SelectedIndex = CInt(SlData.Rows(DataPosition).Item("SchlAnzDezimalen"))
        inRepos = False
    End Sub
    Private Sub FillSchlNrCombo()
        ' Füllt die Schlüsselnummernauswahlbox
        If IsNothing(SlData) Then Exit Sub
        If SlData.Rows.Count = 0 Then Exit Sub

        SelSlNr.Items.Clear()

        Dim i As Integer
        For i = 0 To SlData.Rows.Count - 1
            SelSlNr.Items.Add(SlData.Rows(i).Item("SchlNummer"))
        Next i

    End Sub

    Private Sub ComboBefuellen()
        ' Combobox füllen
        cmbSchlAnzDezimalen.Items.Add("0")
        cmbSchlAnzDezimalen.Items.Add("1")
        cmbSchlAnzDezimalen.Items.Add("2")
        cmbSchlAnzDezimalen.Items.Add("3")
        cmbSchlAnzDezimalen.Items.Add("4")
    End Sub
    Private Sub cmbSchlAnzDezimalen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSchlAnzDezimalen.SelectedIndexChanged
        ' Reacts only to user choices after loading, not to the index set while repositioning.
        If inRepos Or Not FormGeladen Then Exit Sub

        Try
            ' Keeps the old value and the change time; any error here is ignored and the new value
            ' is still written below.
            SlData.Rows(DataPosition).Item("SchlAnzDezimalenVorher") = SlData.Rows(DataPosition).Item("SchlAnzDezimalen")
            SlData.Rows(DataPosition).Item("SchlAnzDezimalZuletztGeändert") = Now()
        Catch ex As Exception
        End Try
        ' The chosen index becomes the decimal count, e.g. picking "3" stores 3, and the row is
        ' saved at once.
        SlData.Rows(DataPosition).Item("SchlAnzDezimalen") = cmbSchlAnzDezimalen.SelectedIndex
        DatenSpeichern()
    End Sub
    Private Sub inp_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If inRepos Then Exit Sub

            ' sender is late bound; Modified is set by a TextBox when the user edits it, so only
            ' real edits are saved, and resetting it stops a second save on the next Leave.
            If sender.modified Then
                DatenSpeichern()
                sender.modified = False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmSlStamm, in inpLEave"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub SchlusselSelect()
        ' Datensatzverwaltung
        Try
            ' SchlNummer > 0 leaves out zero and negative numbers; ORDER BY gives the order that
            ' FillSchlNrCombo and the navigation buttons rely on.
            SlData = SlCon.abfrageAusführen("SELECT * FROM AllgSchluesselDaten WHERE SchlNummer > 0 ORDER BY SchlNummer")

            With SlData.Rows
                If .Count = 0 Then
                    ' Es Wurde kein Datensatz gefunden.
                    Info.NotifyService.ShowBalloonTip(5000, "Leerer Datenbestand", "Der Schlüsselstamm ist komplett leer.", ToolTipIcon.Info)
                    ' With no rows the number combo is disabled and DataPosition stays at -1; the
                    ' bindings are still set below.
                    SelSlNr.Enabled = False
                Else
                    DataPosition = 0
                    FillSchlNrCombo()
                    SelSlNr.SelectedIndex = DataPosition
                    Me.BindingContext(SlData).Position = DataPosition
                    cmbSchlAnzDezimalen.SelectedIndex = CInt(SlData.Rows(DataPosition).Item("SchlAnzDezimalen"))
                End If
            End With
            DataBindingSetzen()
        Catch ex As Exception
            err.ProgrammName = "frmSlStamm, in SchlüsselSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

#Region "Suchhilfen und Datenmanipulation"
    Private Sub DatenSatzSuchen(ByVal SchlNr As Integer, Optional ByVal bSetSchlCombox As Boolean = False)
        Try
            ' aktuellen Datensatz suchen und anzeigen
            Dim dv = New DataView(SlData)
            ' Sorting by SchlNummer lets Find search by number; the index it returns is the row
            ' index in SlData as long as the rows are in the query's order.
            dv.Sort = "SchlNummer"

            Dim Index As Integer = dv.Find(SchlNr)

            If Index < 0 Then
                ' nichts gefunden
                Info.NotifyService.ShowBalloonTip(5000, "Nicht gefunden", "Kein Schlüssel mit der Nummer " & SelSlNr.Text & " gefunden.", ToolTipIcon.Info)
                ' Not found: the combo and binding go back to the current position, e.g. typing
                ' 999 while on row 3 puts the combo back on row 3's number.
                SelSlNr.SelectedIndex = DataPosition
                Me.BindingContext(SlData).Position = DataPosition
                Exit Sub
            Else
                ' Datensatz gefunden
                DataPosition = Index
                inRepos = True
                ' The caller decides whether the combo is moved too. Callers that arrive from
                ' outside the combo or from a number typed into it pass True so it follows the found record.
                If bSetSchlCombox Then SelSlNr.SelectedIndex = DataPosition   ' wird einmal intern aufgerufen und unterdrückt Event von Schlüsselnummer
                Me.BindingContext(SlData).Position = DataPosition
                cmbSchlAnzDezimalen.SelectedIndex = CInt(SlData.Rows(DataPosition).Item("SchlAnzDezimalen"))
                inRepos = False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmSlStamm, in DatenSatzSuchen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As System.EventArgs)
        ' Already at the first row nothing happens, so no save is done either.
        If DataPosition = 0 Then
            Exit Sub
        End If

        DatenSpeichern()

        inRepos = True
        DataPosition -= 1
        SelSlNr.SelectedIndex = DataPosition
        Me.BindingContext(SlData).Position = DataPosition
        cmbSchlAnzDezimalen.SelectedIndex = CInt(SlData.Rows(DataPosition).Item("SchlAnzDezimalen"))
        inRepos = False

    End Sub
    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As System.EventArgs)

        ' At the last row Next does nothing; the index may not go past Rows.Count - 1.
        If DataPosition = SlData.Rows.Count - 1 Then
            Exit Sub
        End If

        DatenSpeichern()

        inRepos = True
        DataPosition += 1
        SelSlNr.SelectedIndex = DataPosition
        Me.BindingContext(SlData).Position = DataPosition
        cmbSchlAnzDezimalen.SelectedIndex = CInt(SlData.Rows(DataPosition).Item("SchlAnzDezimalen"))
        inRepos = False

    End Sub
    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As System.EventArgs)
        If DataPosition = 0 Then
            Exit Sub
        End If

        DatenSpeichern()

        inRepos = True
        DataPosition = 0
        SelSlNr.SelectedIndex = DataPosition
        Me.BindingContext(SlData).Position = DataPosition
        cmbSchlAnzDezimalen.SelectedIndex = CInt(SlData.Rows(DataPosition).Item("SchlAnzDezimalen"))
        inRepos = False

    End Sub
    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As System.EventArgs)

        ' Last jumps to Rows.Count - 1, e.g. index 9 with ten rows, and does nothing if already
        ' there.
        If DataPosition = SlData.Rows.Count - 1 Then
            Exit Sub
        End If

        DatenSpeichern()

        inRepos = True
        DataPosition = SlData.Rows.Count - 1
        SelSlNr.SelectedIndex = DataPosition
        Me.BindingContext(SlData).Position = DataPosition
        cmbSchlAnzDezimalen.SelectedIndex = CInt(SlData.Rows(DataPosition).Item("SchlAnzDezimalen"))
        inRepos = False

    End Sub
    Private Sub SlSuchHilfe()
        Try
            DatenSpeichern()
            SchlAuswahlHilfe = New hvwAuswahlhilfen.frmSchluessel
            ' The dialog is modal; only a chosen number above 0 moves the form, any other value
            ' leaves the current record shown.
            SchlAuswahlHilfe.init(Info, True, 0, 0)
            SchlAuswahlHilfe.ShowDialog()
            If SchlAuswahlHilfe.ausgewählteNummer > 0 Then
                DatenSatzSuchen(SchlAuswahlHilfe.ausgewählteNummer, True)
            End If
            SchlAuswahlHilfe.Dispose()
        Catch ex As Exception
            err.ProgrammName = "frmSlStamm, in SlSuchhilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As EventArgs)
        SlSuchHilfe()
    End Sub

    Public Overrides Sub tscmdNeu_Click(sender As Object, e As System.EventArgs)
        ' Neue Schlüsselnummer hinzufügen
        Try
            ' The number after the last key, 1 for the first one.
            Dim x As Integer = If(SelSlNr.Items.Count = 0, 0, CInt(SelSlNr.Items.Item(SelSlNr.Items.Count - 1))) + 1
            ' Proposals above 99999 wrap to 0; e.g. a last key of 99999 proposes 0, which the
            ' check iV > 0 below would reject if left unchanged.
            If x > 99999 Then x = 0

            ' InputBox zeigen in welcher eine neue Schlüssel Nummer eingegeben werden kann. (05.01.2009)
            Dim v As String = hvwMsgBox.inputMessage("um einen neuen Schlüssel zu eröffnen, geben Sie jetzt die " & _
            "neue Schlüssel-Nummer ein: ", 0, 5, "neuen Schlüssel anlegen", x.ToString, True, True, "")
            If v = "" Then
                ' Kein Eintrag gemacht worden nichts weiteres machen.
                Exit Sub
            End If
            ' Entries of 0 or less make no row.
            Dim iV As Integer = CInt(v)
            If iV > 0 Then
                Dim dv = New DataView(SlData)
                dv.Sort = "SchlNummer"

                ' Find gets the entered text and matches it against the sorted number column.
                Dim Index As Integer = dv.Find(v)
                If Index < 0 Then
                    ' nichts gefunden Dann neuen eintragen.
                    Dim newRow(5) As String
                    newRow(0) = CStr(iV)
                    newRow(1) = "SL" & iV
                    newRow(2) = "Schlüssel " & Format(iV, "00")
                    newRow(3) = CStr(2)
                    newRow(4) = CStr(CDate("01.01.1900"))
                    newRow(5) = CStr(CDate("31.12.2099"))
                    SlData.Rows.Add(newRow)
                    SlCon.update()
                    Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Datensatz erfolgreich hinzugefügt.", ToolTipIcon.Info)
                    ' Daten neuladen
                    SlData = SlCon.abfrageAusführen("SELECT * FROM AllgSchluesselDaten WHERE SchlNummer > 0 ORDER BY SchlNummer")
                    FillSchlNrCombo()
                    DataBindingSetzen()
                    DatenSatzSuchen(iV, True)

                Else
                    ' Datensatz gefunden
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Schlüssel-Nummer " & iV & " ist bereits vorhanden.", ToolTipIcon.Error)
                    ' For an existing number the form jumps to that record instead of adding a
                    ' duplicate.
                    DatenSatzSuchen(iV, True)

                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmSlStamm, in tscmdNeu"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As System.EventArgs)

        Try
            ' The number to delete is taken from the combo selection, which matches the row at
            ' DataPosition.
            Dim Schl As Integer = CInt(SelSlNr.SelectedItem)

            If MsgBox("Schlüsselstammsatz Schlüssel-Nr: " & Schl.ToString & " löschen ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Bitte bestätigen Sie") = MsgBoxResult.Yes Then
                ' Es wird geprüft ob dieser Schlüssel irgendwo verwendet wird. Wenn ja keine Löschung.
                BSLData = BSLCon.abfrageAusführen("SELECT ObjSchlSchlNr FROM ObjSchlDaten INNER JOIN " & _
                "BeSchlDaten ON (ObjSchlDaten.ObjSchlPos = BeSchlDaten.BeSchlSchlPos) AND (ObjSchlDaten.ObjSchlObjNr = " & _
                "BeSchlDaten.BeSchlObjNr) WHERE ObjSchlSchlNr = " & Schl)
                If BSLData.Rows.Count > 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Schlüsselstammsatz mit der Schlüssel-Nr: " _
                                          & SelSlNr.SelectedItem & " ist nicht löschbar, da BeSchlüsselSätze " &
                                          "zu diesem Schlüsselstamm existieren." & vbNewLine & "Zu dieser " &
                                          "Schlüssel-Nr wurden insgesamt " & BSLData.Rows.Count & " BeSchlüsselSätze gefunden", ToolTipIcon.Error)
                    Exit Sub
                End If

                ' Delete marks the row; SlCon.update then removes it from the database.
                SlData.Rows(DataPosition).Delete()
                ' Binding beenden sonst Fehlermeldung
                Me.BindingContext(SlData).EndCurrentEdit()
                SlCon.update()
                ' Removing the combo entry under inRepos keeps SelectedIndexChanged from saving or
                ' moving.
                inRepos = True : SelSlNr.Items.Remove(SelSlNr.SelectedItem) : inRepos = False
                Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Der Datensatz wurde erfolgreich gelöscht.", ToolTipIcon.Info)
                ' Moves to the previous row, or stays at 0 when the first one was deleted, then
                ' looks up that row's number to show it.
                If DataPosition > 0 Then
                    DataPosition -= 1
                End If
                Me.BindingContext(SlData).Position = DataPosition
                DatenSatzSuchen(CInt(SlData.Rows.Item(DataPosition).Item("SchlNummer")), True)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmSlStamm, in tscmdLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region

#Region "Eingabestring, Speicher, Hilfe, Drucken"

    Private Sub cmdHilfe_Click(sender As Object, e As EventArgs)
        ' Opens the given topic from the help file at Info.HilfePfad.
        Help.ShowHelp(Me, Info.HilfePfad, HelpNavigator.Topic, "/htm/datenfelderdesschl.ssel.stammes.htm")
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As System.EventArgs)
        Try
            ' DatenSpeichern already reports its own errors; this handler catches only what
            ' escapes it.
            DatenSpeichern()
        Catch ex As Exception
            err.ProgrammName = "frmSlStamm, in tscmdSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region
End Class
