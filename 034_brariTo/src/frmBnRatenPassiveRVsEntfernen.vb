''' <summary>
''' Zeigt die abgeschlossenen (passiven) Ratenvereinbarungen der Auswahl und löscht sie nach Bestätigung.
''' </summary>
Public Class frmBnRatenPassiveRVsEntfernen

    Private Sub frmBnRatenPassiveRVsEntfernen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "brariTo"
        MenuBar.Visible = False
        ToolBar.Visible = False
        ' The filter is set once at load and is never changed afterwards. Both the search and the
        ' delete therefore read only closed agreements.
        RvAuswahl.ZusatzParameter = "RzdAbgeschlossen = 1"
        RvAuswahl.init(Info)
    End Sub

    Private Sub cmdSuchen_Click(sender As Object, e As EventArgs) Handles cmdSuchen.Click
        ' The grid only shows the result. The delete reads the selection again itself.
        grdPassiveRVs.DataSource = RvAuswahl.getTable()
    End Sub

    Private Sub cmdLöschen_Click(sender As Object, e As EventArgs) Handles cmdLöschen.Click
        Try
            ' The rows are read again here, so the delete acts on the current selection even when
            ' the grid is out of date or was never filled.
            Dim daten As DataTable = RvAuswahl.getTable()
            If daten Is Nothing OrElse daten.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Für die Auswahl gibt es keine passive Ratenvereinbarung.", ToolTipIcon.Info)
                Exit Sub
            End If
            ' The count in the question is the number of rows that will be deleted. Answering No
            ' ends without any change.
            If MsgBox("Wollen Sie die " & daten.Rows.Count & " passiven Ratenvereinbarungen der Auswahl endgültig löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Löschen") = MsgBoxResult.No Then Exit Sub
            For Each zeile As DataRow In daten.Rows
                ' Delete only marks each row as deleted, so the loop over Rows keeps working. The
                ' database changes only with the DbUpdate call that follows.
                zeile.Delete()
            Next
            RvAuswahl.DbUpdate()
            ' The grid is cleared because the rows it showed no longer exist.
            grdPassiveRVs.DataSource = Nothing
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Passive Ratenvereinbarungen gelöscht.", ToolTipIcon.Info)
        Catch ex As Exception
            err.ProgrammName = "frmBnRatenPassiveRVsEntfernen, in cmdLöschen_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
