' Shows and edits groups of posts one group at a time. PoGrSelect loads every group into PoGrData,
' fills the selection box and binds the name field. DatenSatzÄndern then takes the row at
' DataPosition and has PoSelect list that group's posts in the grid. Navigation, search, new and
' delete all move the binding position, copy it to DataPosition and call DatenSatzÄndern. Saving
' ends the current edit and writes PoGrData back through PoGrCon. The load handler sets both
' connection paths before any query, because every later step reads PoGrData.
Imports hvwDBCon
Imports quariRa
Imports hvwZwInfo

Public Class frmPostengruppe
    Inherits hvwStandardForm
    ''' <summary>
    ''' Connection for the group table; DatenSpeichern writes changes back through it with update().
    ''' </summary>
    Private PoGrCon As New hvwDBConNET
    ''' <summary>
    ''' Separate connection used only to read the posts of the current group.
    ''' </summary>
    Private PoCon As New hvwDBConNET
    Private PoGrData As DataTable
    Private PoData As DataTable
    ''' <summary>
    ''' Row index in PoGrData of the shown group. Each handler must set it before calling
    ''' DatenSatzÄndern or PoSelect.
    ''' </summary>
    Private DataPosition As Integer
    ''' <summary>
    ''' Number of the group last shown, written back into the selection box when a search finds
    ''' nothing.
    ''' </summary>
    Private altPoGrNr As Integer

    Private Sub frm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible Then
            If IsNumeric(SelPostengruppe.Text) Then
                DatenSatzSuchen(SelPostengruppe.Text)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs when the form closes and also on every change of visibility, closing both connections
    ''' each time.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        Try
            PoGrCon.schließen()
            PoCon.schließen()
        Catch ex As Exception
            err.ProgrammName = "frmPostengruppe, in Me_Disposed"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Public Overrides Sub tscmdSpeichern_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        DatenSpeichern()
    End Sub
    Public Overloads Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Try
            MyBase.init(nf)

            'System-Variablen initialisieren
            Info = nf

            err.DllName = "norvaVio"
        Catch ex As Exception
            err.ProgrammName = "frmPostengruppe, in Sub init()"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub DatenSatzSuchen(ByVal PoGrNr As Integer)
        Try
            userRechteAufsForm = Info.Zugriffsrecht.Postengruppe

            'Eine neue DataView auf PoGrData erstellen
            Dim DataView = New DataView(PoGrData)

            'Nach Format sortieren
            DataView.Sort = "PoGruppenNr"

            ' Find searches the sort key. PoGrSelect already loads the rows ordered by
            ' PoGruppenNr, so the view index found here matches the row index in PoGrData and can
            ' serve as the binding position.
            Dim Datapos = DataView.Find(PoGrNr)
            If Datapos < 0 Then
                ' Es konnte kein passender Stammsatz gefunden werden!
                Info.NotifyService.ShowBalloonTip(5000, "Postengruppe nicht gefunden", "Es wurde keine Postengruppe mit der angegebenen Nummer gefunden.", ToolTipIcon.Info)
                ' Puts the last valid number back, so the box does not keep showing a number that
                ' does not exist.
                SelPostengruppe.Text = altPoGrNr
            Else
                Me.BindingContext(PoGrData).Position = Datapos
                DataPosition = Datapos
                DatenSatzÄndern()
            End If

            DataView = Nothing

            ' Users with read access only get the whole form set to read-only after every search.
            If Info.Zugriffsrecht.Postengruppe = Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)

        Catch ex As Exception
            err.ProgrammName = "frmPostengruppe, in DatensatzSuchen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub PoGrSelect()
        Try
            ' Replaces the table, so the name binding and the selection list are rebuilt below to
            ' point at the new table.
            PoGrData = PoGrCon.abfrageAusführen("SELECT * FROM Postengruppe ORDER BY PoGruppenNr ASC")

            SelPostengruppe.Items.Clear()

            ' An empty table disables the selection box; DatenSatzÄndern then only resets the post
            ' count.
            If PoGrData.Rows.Count = 0 Then
                SelPostengruppe.Enabled = False
                Info.NotifyService.ShowBalloonTip(5000, "Leerer Datenbestand", "Die Postengruppen-Tabelle ist komplett leer.", ToolTipIcon.Info)

            Else
                SelPostengruppe.Enabled = True

                For Each dr As DataRow In PoGrData.Rows
                    SelPostengruppe.Items.Add(dr("PoGruppenNr"))
                Next
            End If

            inpPoGruppenBezeichnung.DataBindings.Clear()
            inpPoGruppenBezeichnung.DataBindings.Add("Text", PoGrData, "PoGruppenBezeichnung")
        Catch ex As Exception
            err.ProgrammName = "frmPostengruppe, in PoGrSelect"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    Private Sub PoSelect()
        Try
            ' The group number at DataPosition is joined into the SQL text, so DataPosition must
            ' be a valid row index. An empty table is caught earlier in DatenSatzÄndern.
            PoData = PoCon.abfrageAusführen("SELECT PoNr AS Posten, PoKurzBezeich AS Bezeichnung FROM AllgPostenDaten WHERE PoGruppenNr = " & PoGrData.Rows.Item(DataPosition).Item("PoGruppenNr"))
            grdPosten.DataSource = PoData

            lblPoCount.Text = PoData.Rows.Count
        Catch ex As Exception
            err.ProgrammName = "frmPostengruppe, in PoSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub DatenSatzÄndern()
        Try
            ' Guards against an empty table, where reading the row at DataPosition would fail.
            If PoGrData.Rows.Count = 0 Then
                lblPoCount.Text = "0"
                Exit Sub
            End If
            ' Stores the number so a failed search later can restore it.
            altPoGrNr = PoGrData.Rows.Item(DataPosition).Item("PoGruppenNr")
            SelPostengruppe.Text = altPoGrNr
            PoSelect()

        Catch ex As Exception
            err.ProgrammName = "frmPostengruppe, in DatenSatzÄndern"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    Private Sub frmPostengruppe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            SetToolstrip("1,2,8,9,10,11,14,15,17,18,",
                         "8,9,14,15,17,18,")

            PoGrCon.pfad = Info.HvDbPfadMand
            PoCon.pfad = Info.HvDbPfadMand

            PoGrSelect()

            ' Leaving the name field saves right away, so edits are written without pressing the
            ' save button.
            AddHandler inpPoGruppenBezeichnung.Leave, Sub() DatenSpeichern()

            grdPosten.DataSource = PoData

            DatenSatzÄndern()

        Catch ex As Exception
            err.ProgrammName = "frmPostenGruppe, in form_load"
            err.VbStandardFehler(ex)
            Exit Sub
        End Try
    End Sub
    Private Sub DatenSpeichern()
        Try
            ' Pushes the pending text box value into the current row before update writes the
            ' table.
            Me.BindingContext(PoGrData).EndCurrentEdit()
            PoGrCon.update()

        Catch ex As Exception
            err.ProgrammName = "frmPostenGruppe, in DatenSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Public Overrides Sub tscmdLastDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The CurrencyManager clamps a position past the end. With 5 rows, setting 5 becomes 4,
        ' the last row.
        Me.BindingContext(PoGrData).Position = PoGrData.Rows.Count
        DataPosition = Me.BindingContext(PoGrData).Position
        DatenSatzÄndern()
    End Sub

    Public Overrides Sub tscmdFirstDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.BindingContext(PoGrData).Position = 0
        DataPosition = Me.BindingContext(PoGrData).Position
        DatenSatzÄndern()

    End Sub
    Public Overrides Sub tscmdPrevDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' At the first row the manager keeps the position at 0, so the first group is shown again.
        Me.BindingContext(PoGrData).Position -= 1
        DataPosition = Me.BindingContext(PoGrData).Position
        DatenSatzÄndern()

    End Sub
    Public Overrides Sub tscmdNextDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.BindingContext(PoGrData).Position += 1
        DataPosition = Me.BindingContext(PoGrData).Position

        DatenSatzÄndern()

    End Sub
    Public Overrides Sub tscmdNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim Daten = PoGrData.NewRow

            ' Cancel returns an empty string, which is not numeric; that, like the default 0, ends
            ' the method without adding anything.
            Dim eingabe = InputBox("Bitte geben Sie die Gruppennummer für die neue Postengruppe an:", "Neue Postengruppe...", "0")
            If Not IsNumeric(eingabe) OrElse eingabe = 0 Then
                Exit Sub
            End If

            For Each dr As DataRow In PoGrData.Rows
                ' Group numbers must be unique, so an existing number stops the insert before any
                ' row is added.
                If dr("PoGruppenNr") = eingabe Then
                    MsgBox("Postengruppe mit Nummer " & eingabe & " existiert bereits!", MsgBoxStyle.Critical, "Fehler")
                    Exit Sub
                End If
            Next

            Daten("PoGruppenNr") = eingabe

            ' After saving, the table is reloaded so the new number appears in the box in sorted
            ' order. The search then moves the display to it.
            PoGrData.Rows.Add(Daten)
            DatenSpeichern()
            PoGrSelect()

            DatenSatzSuchen(eingabe)

        Catch ex As Exception
            err.ProgrammName = "frmPostenGruppe, in cmdNeu_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Public Overrides Sub tscmdLoeschen_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            Dim Rückmeldung = MsgBox("Wollen Sie diese Postengruppe wirklich löschen?", MsgBoxStyle.YesNo, "Löschen...")
            If Rückmeldung = MsgBoxResult.No Then Exit Sub

            ' The number is read before Delete, because a deleted row's current values can no
            ' longer be read.
            Dim geloeschtePoGrNr = PoGrData.Rows((Me.BindingContext(PoGrData).Position))("PoGruppenNr")

            PoGrData.Rows((Me.BindingContext(PoGrData).Position)).Delete()
            Me.BindingContext(PoGrData).EndCurrentEdit()
            DatenSpeichern()

            SelPostengruppe.Items.Remove(geloeschtePoGrNr)
            ' After the delete the manager's position points at a remaining row, and that row is
            ' shown next.
            DataPosition = Me.BindingContext(PoGrData).Position

            DatenSatzÄndern()

        Catch ex As Exception
            err.ProgrammName = "frmPostenGruppe, in cmdDel_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub SelPostengruppe_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SelPostengruppe.KeyPress
        ' Typing in the box starts no search; only the Enter key does.
        If e.KeyChar <> Chr(Windows.Forms.Keys.Return) Then
            Exit Sub
        End If
        If IsNumeric(SelPostengruppe.Text) Then DatenSatzSuchen(SelPostengruppe.Text)
    End Sub
    Private Sub SelPostengruppe_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelPostengruppe.Leave
        If IsNumeric(SelPostengruppe.Text) Then DatenSatzSuchen(SelPostengruppe.Text)
    End Sub
    ''' <summary>
    ''' Choosing an entry from the list searches at once. The items are the numbers added in
    ''' PoGrSelect.
    ''' </summary>
    Private Sub SelPostengruppe_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelPostengruppe.SelectedIndexChanged
        DatenSatzSuchen(SelPostengruppe.Text)
    End Sub

End Class
