' Shows stored billing results of the type in AbrArtNr in a grid and lets the user add or delete
' year rows. cmdStart builds the year and journal-number filter, loads the table through
' AbrAuswahl and binds it to gridErgebnisse. The menu handler changes that same AbrData table and
' saves the change at once with AbrAuswahl.DbUpdate. Adding or deleting therefore works only after
' a search has filled AbrData.
Imports AuswahlObjBeBn
Imports quariRa

Public Class frmBkAbrObjBildanzeige
    Inherits hvwStandardForm
    ''' <summary>
    ''' Stays Nothing until the first successful search and is replaced by each later search.
    ''' </summary>
    Dim AbrData As DataTable
    ' Die angezeigte Abrechnungsart (AbrErgebnisse.AbrArt).
    Protected AbrArtNr As Integer = AbrArt.BkObjekt

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The empty override replaces the base behaviour, so nothing is closed when the form is hidden
    ''' or closed.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
    End Sub

#Region "Eventroutinen"

    Private Sub frmHeAbrBildanzeige_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        err.DllName = "hvwBkAbr"

        Try
            setMenu(False)
            ToolBar.Visible = False
            addMenuBarItem("mnuAdd", "Jahreszeile hinzufügen", "")
            addMenuBarItem("mnuDel", "Jahreszeile löschen", "")
            ' Year 0 means no year filter in cmdStart.
            inpBuchJahr.Text = 0
            AbrAuswahl.init(Me.Info)

            ' AbrData is still Nothing here, so this binds no rows.
            gridErgebnisse.DataSource = AbrData
            gridErgebnisse.Columns(colSaldo.Name).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            gridErgebnisse.Columns(colJNr.Name).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        Catch ex As Exception
            err.ProgrammName = "frmBkAbrObjBildanzeige, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        ' Blocks a second search while one is running; the Finally block clears the flag on every
        ' exit path, including the Exit Sub calls inside Try.
        If inDruckVerarbeitung Then Exit Sub

        Try
            inDruckVerarbeitung = True

            Dim Jahr, VonJR, BisJr As Integer

            ' CInt throws on text that is not a number, and the Catch block below reports it.
            Jahr = CInt(inpBuchJahr.Text)

            ' The three options choose a journal-number range: unposted gives 0 to 0, posted gives
            ' 1 to 99999, and the remaining option gives 0 to 99999.
            If optNichtVerbuchte.Checked Then
                VonJR = 0
                BisJr = 0
            Else
                If optVerbuchte.Checked Then
                    VonJR = 1
                    BisJr = 99999
                Else
                    VonJR = 0
                    BisJr = 99999
                End If
            End If

            If Jahr = 0 Then
                ' The NOT pair keeps VonJR <= AbrJournalNr <= BisJr; for example, posted keeps
                ' journal number 5 and drops 0.
                AbrAuswahl.ZusatzParameter = " AND AbrArt = " + CStr(AbrArtNr) +
                                             " AND ((NOT AbrJournalNr < " + VonJR.ToString + ") AND (NOT AbrJournalNr > " + BisJr.ToString + "))"
            Else
                AbrAuswahl.ZusatzParameter = " AND AbrArt = " + CStr(AbrArtNr) +
                                             " AND AbrJahr = " + Jahr.ToString +
                                             " AND ((NOT AbrJournalNr < " + VonJR.ToString + ") AND (NOT AbrJournalNr > " + BisJr.ToString + "))"
            End If

            AbrAuswahl.OrderParamter = " ORDER BY AbrObjNr, AbrHeBeNr, Abrjahr, AbrPos, AbrFortlNr "
            AbrData = AbrAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)

            lblAnz.Text = 0

            ' With no table the count stays 0 and the grid keeps its earlier rows.
            If AbrData Is Nothing Then
                Exit Sub
            Else
                lblAnz.Text = AbrData.Rows.Count

                If AbrData.Rows.Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Unter dieser Auswahl wurden keine Daten gefunden.", ToolTipIcon.Error)
                    Exit Sub
                End If

            End If

            ' Maps the designer columns to the data fields; if a field is missing from the result,
            ' this throws and the error goes to the Catch block.
            colObjNr.DataPropertyName = AbrData.Columns("AbrObjNr").ColumnName
            colHeNr.DataPropertyName = AbrData.Columns("AbrHeBeNr").ColumnName
            colJahr.DataPropertyName = AbrData.Columns("AbrJahr").ColumnName
            colPos.DataPropertyName = AbrData.Columns("AbrPos").ColumnName
            colSaldo.DataPropertyName = AbrData.Columns("AbrErgBetrag").ColumnName
            colPerVon.DataPropertyName = AbrData.Columns("AbrVonDatum").ColumnName
            colPerBis.DataPropertyName = AbrData.Columns("AbrBisDatum").ColumnName
            colDatum.DataPropertyName = AbrData.Columns("AbrDurchfDatum").ColumnName
            colJNr.DataPropertyName = AbrData.Columns("AbrJournalNr").ColumnName
            gridErgebnisse.DataSource = AbrData

            ' Hides columns whose names start with "Abr", which are named after the data fields
            ' rather than the col columns, and sizes the rest to their content.
            For Each col As DataGridViewColumn In gridErgebnisse.Columns
                If col.Name.StartsWith("Abr") Then
                    col.Visible = False
                Else
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                End If
            Next

            gridErgebnisse.ScrollBars = ScrollBars.Both

        Catch ex As Exception
            err.ProgrammName = "frmBkAbrObjBildanzeige, in cmdStart_click"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>
    ''' Jahreszeile hinzufügen: eine leere Ergebniszeile der Abrechnungsart zu Jahr, Objekt und Einheit aus frmNeueJahreszeile;
    ''' Jahreszeile löschen: die gewählte Zeile. Beides wird sofort gespeichert.
    ''' </summary>
    Private Sub MenuBar_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuBar.ItemClicked
        ' Before any search there is no table to change or save.
        If AbrData Is Nothing Then Exit Sub
        Select Case e.ClickedItem.Name
            Case "mnuAdd"
                Using neu As New frmNeueJahreszeile
                    ' Val gives 0 for non-numeric text, where CInt would throw.
                    neu.init(AbrArtNr, Val(inpBuchJahr.Text))
                    neu.ShowDialog()
                    ' If the dialog left the year or object at 0, nothing is added and the Using
                    ' block still disposes the dialog.
                    If neu.auswJahr = 0 OrElse neu.auswObjNr = 0 Then Exit Sub
                    AbrData.Rows.Add(New AbrechnugsSatz(AbrArtNr).InitAbrZeile(AbrData, neu.auswJahr, neu.auswObjNr, neu.auswBeHeNr))
                End Using
            Case "mnuDel"
                If gridErgebnisse.CurrentRow Is Nothing Then Exit Sub
                ' Delete only marks the bound row, or drops it if it was never saved; the DbUpdate
                ' call below writes the change.
                CType(gridErgebnisse.CurrentRow.DataBoundItem, DataRowView).Row.Delete()
            Case Else
                ' Other menu items leave without triggering a save.
                Exit Sub
        End Select
        AbrAuswahl.DbUpdate()
    End Sub

#End Region
End Class
