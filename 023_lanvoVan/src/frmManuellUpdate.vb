' Lets the user pick database updates by hand from the list supplied by frmUpdate, run them in
' ascending number order and see their combined report. The constructor fills the available list
' with names "Update n", where n is the list index plus 2, and cmdOk_Click turns the names back
' into indexes. Adding and removing move names between the available and chosen lists. Each update
' that runs may raise the stored version, which is written through UpdateDbVersion and copied into
' Info.DBVersion. MaCon is opened on load to read that version and is closed when the form closes.
Imports hvwDBCon
Imports GlobaleProperties

Public Class frmManuellUpdate
    Dim updates As New List(Of Update)
    Dim updatesAuswahl As New List(Of Update)
    Private Info As hvwZwInfo.hvwZwInfo
    Private err As New hvwAllgError.hvwAllgError
    Private report As String
    ''' <summary>
    ''' Separator placed between the reports of consecutive updates.
    ''' </summary>
    Private Const Trennzeichen = vbCrLf & "------------------------" & vbCrLf
    Private frmUpdate As frmUpdate
    Dim MaCon As New hvwDBConNET
    Dim MaData As DataTable

    Public Sub New(ByVal nf As hvwZwInfo.hvwZwInfo)

        ' This call is required by the designer.
        InitializeComponent()
        Info = nf
        frmUpdate = New frmUpdate(Info)
        updates = frmUpdate.getUpdateList()

        ' Adds names in descending order: with 3 updates it adds "Update 4", "Update 3" and
        ' "Update 2", so a name's number minus 2 is its index in updates.
        Dim i As Integer = updates.Count
        For x As Integer = i To 1 Step -1
            lstUpdates.Items.Add("Update " & x + 1)
        Next

    End Sub

    Public Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        err.DllName = "lanvoVan"
    End Sub

    Private Sub cmdUpdateAdd_Click(sender As Object, e As EventArgs) Handles cmdUpdateAdd.Click
        AddUpdateToList()
    End Sub

    Private Sub cmdUpdateRemove_Click(sender As Object, e As EventArgs) Handles cmdUpdateRemove.Click
        Try
            Dim ausgewähltesUpdate As String = lstUpdatesAuswahl.SelectedItem
            DummyBoxAuswahl.Items.Remove(ausgewähltesUpdate)
            lstUpdatesAuswahl.Items.Remove(ausgewähltesUpdate)
            ' The name goes back at the top of the available list, not at its former position.
            lstUpdates.Items.Insert(0, ausgewähltesUpdate)
        Catch ex As Exception
            err.ProgrammName = "frmManuellUpdate, in cmdRemoveUpdate_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        Dim frm As frmReport

        Try
            updatesAuswahl = New List(Of Update)
            ' Reset in Finally, so it also reverts on the empty-selection return and after any
            ' error.
            HvwProperties.hvwProperties.DisableObjektSperre = True

            If lstUpdatesAuswahl.Items.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine Updates zur Durchführung ausgewählt.", ToolTipIcon.Error)
                Return
            End If

            prog.Maximum = lstUpdatesAuswahl.Items.Count

            For Each upd As String In lstUpdatesAuswahl.Items
                ' Substring(7) skips "Update ", so "Update 4" maps to updates(2).
                updatesAuswahl.Add(updates.Item(CInt(upd.Substring(7)) - 2))
            Next

            report = "SolveVex Report (" & Format(Now(), "dd.MM.yyyy - HH:mm:ss") & ")"

            ' Runs in the order of the chosen list, which AddUpdateToList keeps ascending. An
            ' exception ends the loop, skips the report and leaves the form open.
            For Each x As Update In updatesAuswahl
                x.init(Info)
                x.update()

                report += Trennzeichen + x.getReport()
                prog.PerformStep()

                ' The version only moves up: an update with a version no higher than
                ' Info.DBVersion leaves the stored value as it is.
                If Info.DBVersion < x.version Then
                    UpdateDbVersion(x.version)
                    Info.DBVersion = x.version
                End If
            Next

            report += vbCrLf & vbCrLf & vbCrLf
            frm = New frmReport(report)
            frm.init(Info)
            frm.ShowDialog()
            Me.Close()
            Me.Dispose()

        Catch ex As Exception
            err.ProgrammName = "frmManuellUpdate, in cmdOk_Click"
            err.VbStandardFehler(ex)
        Finally
            HvwProperties.hvwProperties.DisableObjektSperre = False
        End Try
    End Sub

    Private Sub UpdateDbVersion(ByVal aktuelleVersion As Integer)
        Using AllUserCon As New hvwDBCon.hvwDBConNET
            AllUserCon.pfad = Info.HvDbPfadMand
            Try
                ' Has no WHERE clause, so every row of AllgMandDaten gets the new number.
                AllUserCon.abfrageAusführen("UPDATE AllgMandDaten SET MandVersionsNrHVWin10 = " & aktuelleVersion)
            Catch ex As Exception
                ' Write failures are passed on to the caller; the message box appears only with a debugger attached.
                If Debugger.IsAttached Then
                    MsgBox(ex.Message)
                End If
                Throw
            End Try
        End Using
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub frmManuellUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size * Convert.ToSingle(Info.ScaleFaktor))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        MaCon.pfad = Info.HvDbPfadMand
        MaData = MaCon.abfrageAusführen("SELECT MandVersionsNrHVWin10 FROM AllgMandDaten")
        If MaData.Rows.Count > 0 Then
            lblVersNr.Text = CStr(MaData.Rows(0)(0).ToString)
            ' With a stored version above 53, "Update 53" is no longer offered.
            If MaData.Rows(0)(0) > 53 Then
                For i As Integer = 0 To lstUpdates.Items.Count - 1
                    If lstUpdates.Items.Item(i) = "Update 53" Then
                        lstUpdates.Items.RemoveAt(i)
                        Exit For
                    End If
                Next
            End If
        Else
            lblVersNr.Text = "n/a"
        End If
    End Sub

    Private Sub lstUpdates_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lstUpdates.MouseDoubleClick
        AddUpdateToList()
    End Sub

    Private Sub AddUpdateToList()
        Try
            ' With nothing selected, Items.Insert(0, Nothing) throws ArgumentNullException, which is
            ' caught and reported below.
            Dim updateItem As String = lstUpdates.SelectedItem
            lstUpdatesAuswahl.Sorted = False
            Dim pos As Integer = 0
            If updateItem IsNot Nothing Then
                ' Compares numbers, not text, so "Update 10" lands after "Update 9". For example,
                ' with "Update 3" and "Update 7" chosen, adding "Update 5" stops at pos 1 and goes
                ' between them.
                While pos < lstUpdatesAuswahl.Items.Count AndAlso CInt(CStr(lstUpdatesAuswahl.Items(pos)).Substring(7)) < CInt(updateItem.Substring(7))
                    pos += 1
                End While
            End If
            lstUpdatesAuswahl.Items.Insert(pos, updateItem)
            lstUpdates.Items.Remove(updateItem)
        Catch ex As Exception
            err.ProgrammName = "frmManuellUpdate, in cmdAddUpdate_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub frmManuellUpdate_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If (MaCon IsNot Nothing) Then
            ' Releases the connection opened in frmManuellUpdate_Load.
            MaCon.schließen()
        End If
    End Sub
End Class
