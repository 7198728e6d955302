Imports AuswahlObjBeBn.Auswahl
Imports hvwAllgError.err

Public Class frmBkAbrBildanzeige
    Inherits quariRa.hvwStandardForm
    ''' <summary>
    ''' Stays Nothing until the first query and is shared by both handlers.
    ''' </summary>
    Dim AbrData As DataTable

    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed

    End Sub

    Private Sub frmHeAbrBildanzeige_Load(sender As Object, e As EventArgs) _
        Handles MyBase.Load

        DllName = "hvwÖNORM"

        Try


            setMenu(False)
            ToolBar.Visible = False

            addMenuBarItem("mnuAdd", "Jahreszeile hinzufügen", "")
            addMenuBarItem("mnuDel", "Jahreszeile löschen", "")

            ' Year 0 means no year filter in cmdStart_Click, so the form opens on all years.
            inpBuchJahr.Text = 0

            AbrAuswahl.init(Info)

            ' Index 0 queries settlement type 15, index 1 type 17.
            cmbAuswahlArt.SelectedIndex = 0

            gridErgebnisse.DataSource = AbrData

            gridErgebnisse.Columns(colSaldo.Name).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            gridErgebnisse.Columns(colJNr.Name).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Catch ex As Exception

            ProgrammName = "frmBkAbrObjBildanzeige, in FormLoad"
            VbStandardFehler(ex)
        End Try


    End Sub

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        Try
            Dim JForderung, JAkont As Integer
            Dim vonJournalnr As Integer
            Dim bisJournalNr As Integer
            ' CInt throws on non-numeric text, which lands in the Catch block before any query
            ' runs.
            Dim jahr As Integer = CInt(inpBuchJahr.Text)
            'Setzen der vonJournalbis JournalNr in Abhängigkeit von Optionen
            If optNichtVerbuchte.Checked Then
                ' Bounds 0 to 0 keep only rows with journal number 0; the second option keeps 1 to
                ' 99999, the third 0 to 99999.
                vonJournalnr = 0
                bisJournalNr = 0
            ElseIf optVerbuchte.Checked Then
                vonJournalnr = 1
                bisJournalNr = 99999
            Else
                vonJournalnr = 0
                bisJournalNr = 99999
            End If
            ' AbrArt oder Kurzfassung bzw Langfassung
            Select Case cmbAuswahlArt.SelectedIndex
                Case 1
                    JForderung = 17
                    JAkont = 17  'Rücklagenabrechnung
                Case 0
                    JForderung = 15  'Kurzfassung der ÖNORM-Abrechnung
                    JAkont = 15
            End Select

            If jahr = 0 Then 'Jahr 0: alle Jahre

                AbrAuswahl.ZusatzParameter =
                    " AND AbrArt = " & JForderung & " AND ((NOT AbrJournalNr < " &
                    vonJournalnr & ") AND (NOT AbrJournalNr > " & bisJournalNr & "))"
            Else
                ' Example for year 2020, posted rows, index 0: " AND AbrArt = 15 AND AbrJahr =
                ' 2020 AND ((NOT AbrJournalNr < 1) AND (NOT AbrJournalNr > 99999))".
                AbrAuswahl.ZusatzParameter = " AND AbrArt = " & JForderung & " AND AbrJahr = " & jahr & " AND ((NOT AbrJournalNr < " &
                               vonJournalnr & ") AND (NOT AbrJournalNr > " & bisJournalNr & "))"

            End If

            AbrAuswahl.OrderParamter = " ORDER BY AbrObjNr, AbrHeBeNr, Abrjahr, AbrPos, AbrFortlNr "
            AbrData = AbrAuswahl.getTable(DateTime.MinValue, DateTime.MinValue, Nothing)

            ' Reset before the Nothing check, so a failed fetch shows 0 while the grid keeps its
            ' previous rows.
            lblAnz.Text = 0
            If AbrData Is Nothing Then Exit Sub

            gridErgebnisse.DataSource = AbrData
            lblAnz.Text = AbrData.Rows.Count

            If AbrData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Unter dieser Auswahl wurden keine Daten gefunden.",
                                                  ToolTipIcon.Error)
                Exit Sub
            End If
            gridErgebnisse.DataSource = AbrData

            ' Columns(...) yields Nothing for a missing field, and .ColumnName then throws into
            ' the Catch block.
            colObjNr.DataPropertyName = AbrData.Columns("AbrObjNr").ColumnName
            colHeNr.DataPropertyName = AbrData.Columns("AbrHeBeNr").ColumnName
            colJahr.DataPropertyName = AbrData.Columns("AbrJahr").ColumnName
            colSaldo.DataPropertyName = AbrData.Columns("AbrErgBetrag").ColumnName
            colPerVon.DataPropertyName = AbrData.Columns("AbrVonDatum").ColumnName
            colPerBis.DataPropertyName = AbrData.Columns("AbrBisDatum").ColumnName
            colDatum.DataPropertyName = AbrData.Columns("AbrDurchfDatum").ColumnName
            colJNr.DataPropertyName = AbrData.Columns("AbrJournalNr").ColumnName

            For Each spalte As DataGridViewColumn In gridErgebnisse.Columns
                If spalte.Name.StartsWith("Abr") Then
                    spalte.Visible = False
                Else
                    spalte.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                End If
            Next

            gridErgebnisse.ScrollBars = ScrollBars.Both
        Catch ex As Exception
            ProgrammName = "frmBkAbrObjBildanzeige, in cmdStart_click"
            VbStandardFehler(ex)
        End Try

    End Sub
End Class
