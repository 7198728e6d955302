' Die Ergebnisse der Hauseigentümer-Abrechnung (AbrErgebnisse, AbrArt 20) je Objekt und Hauseigentümer: eines Buchungsjahres
' (0: aller Jahre), nicht verbuchte (Journal 0), verbuchte oder alle.
Public Class frmHeAbrBildanzeige

    Private Sub frmHeAbrBildanzeige_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "hvwHeAbr"
        MenuBar.Visible = False
        ToolBar.Visible = False
        inpBuchJahr.Text = Info.Buchungsjahr
        AbrAuswahl.init(Info)
    End Sub

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        Try
            Dim jahr As Integer = Val(inpBuchJahr.Text)
            ' A year of 0, or text that Val cannot read, drops the year filter; with neither
            ' option checked, all results are listed.
            AbrAuswahl.ZusatzParameter = " AND AbrArt = 20" & If(jahr = 0, "", " AND AbrJahr = " & jahr) &
                If(optNichtVerbuchte.Checked, " AND AbrJournalNr = 0", If(optVerbuchte.Checked, " AND AbrJournalNr > 0", ""))
            ' Sorted so each owner's results follow one another by year and start month.
            AbrAuswahl.OrderParamter = " ORDER BY AbrObjNr, AbrHeBeNr, AbrJahr, AbrFortlNr"
            Dim AbrData As DataTable = AbrAuswahl.getTable()
            ' Reset first so the early exit below leaves 0 instead of the previous count.
            lblAnz.Text = 0
            If AbrData Is Nothing Then Exit Sub
            gridErgebnisse.DataSource = AbrData
            lblAnz.Text = AbrData.Rows.Count
            If AbrData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Unter dieser Auswahl wurden keine Daten gefunden.", ToolTipIcon.Error)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHeAbrBildanzeige, in cmdStart_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
