''' <summary>
''' Form zeigt Posten an, für die Leerstand auf 0€ gesetzt werden soll.
''' </summary>
Public Class frmLeerstandHMPosten
    ''' <summary>
    ''' DataTable mit allen Posten des Bestandnehmers
    ''' </summary>
    Public dtVo As DataTable
    ''' <summary>
    ''' Enthält alle Hauptmietposten
    ''' </summary>
    Private PoData As DataTable
    Private PoCon As New hvwDBCon.hvwDBConNET
    Private ObjNr As Integer
    Private BeNr As Integer
    ''' <summary>
    ''' Liste mit Posten
    ''' </summary>
    Public lstOfPosten As New List(Of Integer)

    ''' <summary>
    ''' Skript des Formlades. Kümmert sich um die Initialisierung dieses Forms.
    ''' </summary>
    Private Sub frmLeerstandHMPosten_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MenuBar.Visible = False
        ToolBar.Visible = False
        Try
            ' With no billing rows the form closes without a message, and lstOfPosten stays empty.
            If dtVo Is Nothing Then
                Me.Close()
                Exit Sub
            End If
            If dtVo.Rows.Count = 0 Then
                Me.Close()
                Exit Sub
            End If
            lblInformation.Text = "Wenn Sie möchten, dass die Hauptmietposten ab dem Zeitpunkt  und für den Leerstand in der Vorschreibung automatisch auf 0 gesetzt werden,  selektieren Sie diese und klicken Sie auf Bestätigen."
            PoCon.pfad = Info.HvDbPfadMand
            ' Object and tenant numbers come from the first row only, so every row is expected to
            ' belong to the same tenant.
            ObjNr = dtVo.Rows(0).Item("VoPoObjNr")
            BeNr = dtVo.Rows(0).Item("VoPoBeNr")
            LadeListView()
            If lstvHmPosten.Items.Count = 0 Then
                MsgBox("Es wurden keine Hauptmietposten in der Vorschreibung dieses Bestandnehmers gefunden.", , "Keine Hauptmietposten vorhanden")
                Me.Close()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmLeerstandHMPosten, in frmLeerstandHMPosten_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lädt die Posten in die ListView
    ''' </summary>
    Private Sub LadeListView()
        lstvHmPosten.Items.Clear()
        Try
            ' All main rent items are loaded once here, so each billing row is then matched in
            ' memory rather than by its own query.
            PoData = PoCon.abfrageAusführen("SELECT *  FROM AllgPostenDaten  WHERE PoArtKennz = 1 AND PoBisDatum = #12/31/2099#  ORDER BY PoNr;")
            For Each rowVo As DataRow In dtVo.Rows
                ' Items with a zero amount are left out, since there is nothing to set to zero for
                ' them.
                If rowVo("VoPoBetrag") = 0D Then Continue For
                ' Billing rows whose item number is not among the loaded main rent items are
                ' skipped.
                Dim rowPo As DataRow = IstHauptmietPosten(rowVo("VoPoNr"))
                If IsNothing(rowPo) Then Continue For
                Dim lvi As New ListViewItem(rowVo("VoPoNr").ToString)
                lvi.SubItems.Add(rowPo("PoKurzBezeich"))
                lstvHmPosten.Items.Add(lvi)
            Next
            Application.DoEvents()
        Catch ex As Exception
            err.ProgrammName = "frmLeerstandHMPosten, in LadeListView"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sucht nach einem Posten in Hauptmietposten. Wenn gefunden, wird die Datenzeile zurückgegeben sonst nichts.
    ''' </summary>
    Private Function IstHauptmietPosten(poNr As Integer) As DataRow
        Try
            Dim rows As DataRow() = PoData.Select("PoNr = " & poNr, "")
            If rows.Length = 0 Then Return Nothing
            Return rows(0)
        Catch ex As Exception
            err.ProgrammName = "frmLeerstandHMPosten, in IstHauptmietPosten"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Verarbeitet die markierten Posten der Liste und fügt PoNr. in ListOfPosten ein.
    ''' </summary>
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        Try
            ' The list is rebuilt on each confirm, so the caller only gets what is checked now.
            ' With nothing checked the button reads "Abbrechen" and the caller gets an empty list.
            lstOfPosten = New List(Of Integer)
            For i = 0 To lstvHmPosten.CheckedItems.Count - 1
                Dim poNr As Integer = -1
                ' TryParse sets poNr to 0 when the text is not a number, so the check below also
                ' drops unreadable entries.
                Integer.TryParse(lstvHmPosten.CheckedItems(i).Text, poNr)
                If poNr > 0 Then lstOfPosten.Add(poNr)
            Next
            Me.Close()
        Catch ex As Exception
            err.ProgrammName = "frmLeerstandHMPosten, in cmdOk_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Markiert alle Posten bzw. hebt die Markierung aller Posten auf.
    ''' </summary>
    Private Sub chkCheckAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkCheckAll.CheckedChanged
        For i = 0 To lstvHmPosten.Items.Count - 1
            lstvHmPosten.Items(i).Checked = chkCheckAll.Checked
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Prüft, ob schon Posten selektiert sind und passt Eintrag im Button an.
    ''' </summary>
    Private Sub lstvHmPosten_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lstvHmPosten.ItemChecked
        ' This runs once for each item that changes, including every item set by the check-all
        ' box.
        If lstvHmPosten.CheckedItems.Count = 0 Then
            cmdOk.Text = "Abbrechen"
        Else
            cmdOk.Text = "setze Posten für Leerstand auf 0€"
        End If
    End Sub

End Class
