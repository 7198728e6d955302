' Edits the tax office master table. On load the form opens a database connection, reads every row
' with a positive FaNummer sorted by that number, binds the input boxes to that table and fills
' the number selector SelNummer. The navigation buttons move the binding position and copy it into
' DataPosition, and DatenSatzÄndern then shows that row's number in SelNummer. Typing, picking or
' choosing a number works the other way, through DatenSatzSuchen. Edits are written back when an
' input box is left or save is pressed, while new and delete write at once and then reload and
' rebind the table.
Imports quariRa
Imports hvwDBCon
Imports hvwAuswahlhilfen
Imports hvwAllgError
Imports InputFeld
Imports hvwZwInfo

Public Class frmFaStamm
    Inherits hvwStandardForm
    Private FaCon As New hvwDBConNET
    Private FaData As DataTable
    Private hvwMsgBox As New sylavoMessageBox
    ''' <summary>
    ''' Number shown in SelNummer when it got focus; DatenSatzSuchen puts it back when the typed
    ''' number is not found.
    ''' </summary>
    Private altFaNr As Integer
    ''' <summary>
    ''' Row index in FaData of the shown record, or -1 when the table is empty; the delete uses it
    ''' as the row to remove.
    ''' </summary>
    Private DataPosition As Integer
    Dim frmAuswahlHilfe As frmFinanzamt

    ''' <summary>
    ''' Runs on every visibility change and on close, so the connection is closed whenever the form
    ''' is hidden.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        FaCon.schließen()
    End Sub

    ''' <summary>
    ''' Only reacts when the form becomes visible, and then shows the record for the number
    ''' currently in SelNummer again.
    ''' </summary>
    Private Sub frm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        DatenSatzSuchen()
    End Sub

    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        FaCon.schließen()
    End Sub

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        MyBase.init(nf)
        ' Set after the base init so that error reports from this form carry this module name.
        err.DllName = "hvwBaStamm"
    End Sub

    Private Sub frmFaStamm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            SetToolstrip("1,2,8,9,10,11,14,15,17,18,", "8,9,14,15,17,18,")
            FaCon.pfad = Info.HvDbPfadAllg
            FaCon.verbinden()
            FaSelect()
            DatenSatzÄndern()
            ' With read-only rights the whole form is switched to read-only after the data is
            ' bound and the first record is shown.
            If Info.Zugriffsrecht.FaStamm = Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmFaStamm, in Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    '******* Finanzamtsnummer auswählen **********************
    Private Sub FaSelect()
        Try
            ' Rows with FaNummer 0 or below are never loaded, which matches the rule in tscmdNeu
            ' that only numbers above zero may be created.
            FaData = FaCon.abfrageAusführen("SELECT * FROM AllgFaDaten WHERE FaNummer > 0 ORDER BY FaNummer")

            If FaData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Leerer Datenbestand",
                             "Es befinden sich keine Datensätze im Finanzamtstamm.",
                              System.Windows.Forms.ToolTipIcon.Info)

                SelNummer.Enabled = False
                ' -1 marks an empty table: DatenSatzÄndern then shows no row; the delete indexes rows by
                ' DataPosition.
                DataPosition = -1
            Else
                SelNummer.Enabled = True
                DataPosition = 0
                ' The selector is cleared and refilled only when rows exist.
                Me.SelNummer.Items.Clear()
                For Each zeile As DataRow In FaData.Rows
                    Me.SelNummer.Items.Add(zeile.Item("FaNummer"))
                Next
            End If
            ' Runs in both branches because FaData is a new table after each query, and the old
            ' bindings point at the replaced one.
            DataBindingSetzen()

        Catch ex As Exception
            err.ProgrammName = "frmFaStamm, in FaSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub DataBindingSetzen()
        Try
            For Each Ctrl As Control In Me.Controls
                ' Matches each text box named "inp" plus a column name. For example, inpFaOrt is
                ' bound to column FaOrt, taken from the name after its first three characters.
                If TypeOf Ctrl Is TextBox And Ctrl.Name.StartsWith("inp") Then
                    ' Clearing first means a reload does not leave a second binding on the same
                    ' property.
                    Ctrl.DataBindings.Clear()
                    Ctrl.DataBindings.Add("Text", FaData, Ctrl.Name.Substring(3))
                    ' Leaving any bound box commits and saves the row at once, through
                    ' DatenSatzSchreiben.
                    AddHandler Ctrl.Leave, AddressOf DatenSatzSchreiben
                End If
            Next
            lblAdresse.DataBindings.Clear()
            lblAdresse.DataBindings.Add("Text", FaData, "FaAnschrift")
        Catch ex As Exception
            err.ProgrammName = "frmFaStamm, in DataBindingSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub DatenSatzÄndern()
        Try
            If DataPosition < 0 Then Exit Sub
            ' Setting the text keeps the selector in step with the row that the binding now shows.
            SelNummer.Text = FaData.Rows(DataPosition)!FaNummer
        Catch ex As Exception
            err.ProgrammName = "frmFaStamm, in DatenSatzÄndern"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    Private Sub DatenSatzSchreiben()
        Try
            ' Pushes pending text box edits into the current DataRow; without this the last edit
            ' would stay open and update would not see it.
            BindingContext(FaData).EndCurrentEdit()
            FaCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmFaStamm, in DatenSatzSchreiben"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As EventArgs)
        ' The binding manager keeps the position within the rows, so stepping back from row 0
        ' leaves it at 0.
        BindingContext(FaData).Position -= 1
        DataPosition = BindingContext(FaData).Position
        DatenSatzÄndern()

    End Sub

    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As EventArgs)
        BindingContext(FaData).Position += 1
        DataPosition = BindingContext(FaData).Position
        DatenSatzÄndern()

    End Sub

    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As EventArgs)
        BindingContext(FaData).Position = 0
        DataPosition = BindingContext(FaData).Position
        DatenSatzÄndern()

    End Sub

    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As EventArgs)
        ' Count is one past the last index; the binding manager limits it, so with 5 rows the
        ' position ends at 4.
        BindingContext(FaData).Position = FaData.Rows.Count
        DataPosition = BindingContext(FaData).Position
        DatenSatzÄndern()

    End Sub

    Private Sub SelNummer_Enter(sender As Object, e As EventArgs) Handles SelNummer.Enter
        altFaNr = SelNummer.Text
    End Sub

    Private Sub DatenSatzSuchen()
        Try
            ' Find needs a sorted view; it returns the row's index in that view or -1. Since
            ' FaData was loaded ORDER BY FaNummer, that index is also the row index used for the
            ' binding position and DataPosition.
            Dim vis As New DataView(FaData)
            vis.Sort = "FaNummer"
            Dim nr = vis.Find(SelNummer.Text)
            If nr < 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Finanzamt nicht gefunden",
                        "Es wurde kein Finanzamt mit der angegebenen Nummer gefunden.",
                         ToolTipIcon.Info)

                SelNummer.Text = altFaNr
            Else
                BindingContext(FaData).Position = nr
                DataPosition = nr

                DatenSatzÄndern()
            End If
            vis = Nothing
        Catch ex As Exception
            err.ProgrammName = "frmFaStamm, in DatensatzSuchen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub SelNummer_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SelNummer.KeyPress
        ' Enter starts the search; leaving the box and changing the selection do the same through
        ' their handlers below.
        If e.KeyChar = ControlChars.Cr Then DatenSatzSuchen()
    End Sub

    Private Sub SelNummer_Leave(sender As Object, e As EventArgs) Handles SelNummer.Leave
        DatenSatzSuchen()
    End Sub

    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        Try
            Dim inptxt As String
            Dim neueNummer As Integer
            inptxt = (hvwMsgBox.inputMessage("Bitte geben Sie die Nummer für den neuen Datensatz ein.", 0, 5, "Neuer Datensatz", "", True, True, ""))
            ' An empty or blank entry cancels without a message, and any other non-numeric text,
            ' such as "12a", is rejected with an error tip.
            If Not IsNumeric(inptxt) Then
                If Trim(inptxt).Length = 0 Then
                    Exit Sub
                Else
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler",
                             "Es wurde ein unzulässiger Wert eingegeben. Vorgang wird abgebrochen...",
                              System.Windows.Forms.ToolTipIcon.Error)
                    Exit Sub
                End If
            End If
            neueNummer = inptxt
            ' A number of 0 or less is refused, since FaSelect would never load such a row.
            If neueNummer <= 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler",
                         "Nur Zahlen größer NULL sind zulässige Werte.",
                          ToolTipIcon.Error)
                Exit Sub
            End If
            ' A duplicate number creates nothing; the existing record is shown instead.
            For Each vorhandeneZeile As DataRow In FaData.Rows
                If vorhandeneZeile!FaNummer = neueNummer Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler",
                             "Es existiert bereits ein Finanzamt mit dieser Nummer. Der Datensatz wird nun angezeigt.",
                              System.Windows.Forms.ToolTipIcon.Error)
                    SelNummer.Text = neueNummer
                    DatenSatzSuchen()
                    Exit Sub
                End If
            Next
            ' The new row gets placeholder texts and zeros, to be overwritten later through the
            ' bound input boxes.
            Dim zeile As DataRow = FaData.NewRow()
            zeile!FaNummer = neueNummer
            zeile!FaNummerAlt = 0
            zeile!FaName = "Name des Finanzamts"
            zeile!FaAnschrift = "Anschrift des Finanzamts"
            zeile!FaPlz = 0
            zeile!FaOrt = "Ort des Finanzamts"
            FaData.Rows.Add(zeile)
            FaCon.update()
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg",
                  "Das Finanzamt wurde erfolgreich hinzugefügt.", System.Windows.Forms.ToolTipIcon.Info)

            ' Reload and rebind so the new number appears in the selector, then select and show
            ' it.
            FaSelect()
            'erzeugte Fa im Feld SelNummer anzeigen
            SelNummer.Text = neueNummer
            DatenSatzSuchen()
        Catch ex As Exception
            err.ProgrammName = "frmFaStamm, in cmdNeu_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As EventArgs)
        Try
            If vbNo = MsgBox("Wollen Sie diesen Finanzamt-Datensatz wirklich löschen?", MsgBoxStyle.YesNo, "Löschen bestätigen") Then
                Exit Sub
            End If
            FaData.Rows(DataPosition).Delete()
            ' After the delete, the binding position steps back one row; the list is then reloaded
            ' and DataPosition is read back from the binding position.
            BindingContext(FaData).Position -= 1
            ' Captured before FaSelect, because the reload makes BindingContext(FaData) refer to a
            ' new table whose position starts at 0.
            Dim neuePosition As Integer = BindingContext(FaData).Position
            FaCon.update()
            FaSelect()
            ' Reapplied to the reloaded table; the binding manager keeps it within the remaining
            ' rows.
            BindingContext(FaData).Position = neuePosition
            DataPosition = BindingContext(FaData).Position
            DatenSatzÄndern()
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg",
                         "Das Finanzamt wurde erfolgreich gelöscht.", System.Windows.Forms.ToolTipIcon.Info)

        Catch ex As Exception
            err.ProgrammName = "frmFaStamm, in cmdDel_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As EventArgs)
        ' Any error in this routine jumps to L0 and is reported through the error object.
        On Error GoTo L0
        frmAuswahlHilfe = New frmFinanzamt
        frmAuswahlHilfe.init(Info, False, 0, 0)
        frmAuswahlHilfe.ShowDialog()
        ' A number above zero counts as a choice and is copied into SelNummer; otherwise the shown
        ' record stays.
        If frmAuswahlHilfe.ausgewählteNummer > 0 Then
            SelNummer.Text = frmAuswahlHilfe.ausgewählteNummer
        End If
        frmAuswahlHilfe.Dispose()
        Exit Sub
L0:
        err.ProgrammName = "frmFaStamm, in AuswahlHilfe_Click"
        err.VbStandardFehler()

    End Sub
    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As EventArgs)
        ' Same commit and write as leaving a bound input box.
        DatenSatzSchreiben()

    End Sub

    ''' <summary>
    ''' Picking a number from the list shows that record through the same search as typing it.
    ''' </summary>
    Private Sub SelNummer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelNummer.SelectedIndexChanged
        DatenSatzSuchen()

    End Sub
End Class
