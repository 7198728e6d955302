''' <summary>
''' Shows the open (UeAktivKz = 0) transfers of either the pre-transfer table or the regular
''' transfer table in a grid, with totals for the gross amount and for the amount net of discount.
''' On Load it first reads both totals, then deletes zero-amount rows and writes that deletion back,
''' then reloads the open rows in the chosen order. Each grid row gets a bank short name looked up
''' in the bank data loaded at the start. VorrÜberw must be set before the form loads, because Load
''' reads it to pick the tables and the sort order.
''' </summary>
Public Class frmBildanzeige
    Inherits quariRa.hvwStandardForm
    Private UeData As DataTable
    Private UeCon As New hvwDBCon.hvwDBConNET
    Private BkData As DataTable
    Private BkCon As New hvwDBCon.hvwDBConNET
    Private TabelleName As String
    Private TextTabelleName As String
    Private OrderByAbschnitt As String
    Public VorrÜberw As Boolean = False

    ''' <summary>
    ''' Both connections are closed when the form's visibility changes or the form closes.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        UeCon.schließen()
        BkCon.schließen()
    End Sub

    Private Sub frmÜberweisTexte_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        err.DllName = "veldeTor"
        Try
            MenuBar.Visible = False
            ToolBar.Visible = False

            ' Pre-transfers are sorted by UeDurchfMerkmal first, and then by the same keys the
            ' regular transfers use.
            If VorrÜberw Then
                TabelleName = "VorrÜberweisungen"
                TextTabelleName = "VorrÜberwTexte"
                OrderByAbschnitt = "UeDurchfMerkmal, UeZpflBankltz, UeZpflBankKonr, UeDatum, UeNr"
            Else
                TabelleName = "Überweisungen"
                TextTabelleName = "ÜberwTexte"
                OrderByAbschnitt = "UeZpflBankltz, UeZpflBankKonr, UeDatum, UeNr"
            End If

            ' Allgemeine globale Einstellungen ermitteln
            UeCon.pfad = Info.HvDbPfadMand
            BkCon.pfad = Info.HvDbPfadMand

            ' Each discount is cut to cents after adding 0.0051, so it rounds up from about half a
            ' cent: 33.33 at 3% gives 0.9999 + 0.0051 = 1.005, then 100.5, truncated to 100, so a
            ' discount of 1.00 and a net of 32.33.
            UeData = UeCon.abfrageAusführen("SELECT  SUM(UeBetrag) as ÜberwSummeBrutto, SUM(UeBetrag - (Int(((UeBetrag * UeSktoproz / 100) + 0.0051) * 100) / 100)) as ÜberwSummeNetto  FROM " & TabelleName & " WHERE UeAktivKz = 0")
            BkData = BkCon.abfrageAusführen("SELECT * FROM ÜberwBankdaten ")
            Dim ZeileData As DataRow = UeData.Rows(0)
            ' SUM returns NULL when no rows match, so both totals fall back to zero.
            Dim SummeBrutto As Decimal = If(IsDBNull(ZeileData("ÜberwSummebrutto")), 0, ZeileData("ÜberwSummebrutto"))
            Dim SummeNetto As Decimal = If(IsDBNull(ZeileData("ÜberwSummeNetto")), 0, ZeileData("ÜberwSummeNetto"))
            ZeileData = Nothing
            lblÜberweisSummeBrutto.Text = Format(SummeBrutto, "##,##0.00")
            lblÜberweisSummeNetto.Text = Format(SummeNetto, "##,##0.00")
            ' The zero-amount rows add nothing to either total, so deleting them after the totals
            ' are taken leaves the labels correct.
            UeData = UeCon.abfrageAusführen("SELECT * FROM " & TabelleName & " WHERE UeBetrag = 0")
            For Each ZeileData In UeData.Rows
                ZeileData.Delete()
            Next
            BindingContext(UeData).EndCurrentEdit()
            UeCon.update()

            UeData = UeCon.abfrageAusführen("SELECT * FROM " & TabelleName & " WHERE UeAktivKz = 0 ORDER BY " & OrderByAbschnitt)
            With UeData
                lblAnzÜberw.Text = 0
                If Not UeData Is Nothing Then
                    lblAnzÜberw.Text = UeData.Rows.Count
                End If

            End With

            Dim rowdata As String()
            Dim bank As String = ""
            Dim net As Decimal = 0
            For Each row As DataRow In UeData.Rows
                With row
                    bank = BkSelect(.Item("UeZpflBankkonr"))
                    ' This net value skips the rounding step in the totals query; formatting to
                    ' two decimals rounds it instead.
                    net = (.Item("UeBetrag") - ((.Item("UeBetrag") * .Item("UeSktoproz")) / 100))
                    ' The order of these values must match the order of the grid's columns.
                    rowdata = {.Item("UeNr"), .Item("UeZpflBankltz"), .Item("UeZpflBankkonr"), bank, Format(.Item("UeDatum"), "dd.MM.yy"), Format(.Item("UeBetrag"), "##,##0.00"), Format(.Item("UeSktoproz"), "#0.00"), Format(net, "##,##0.00"), .Item("UeKurztext"), .Item("UeObnr")}
                    gridÜberweis.Rows.Add(rowdata)
                End With
            Next
            If gridÜberweis.RowCount = 0 Then Exit Sub
            ' Scrolls so the last row, the end of the sort order, is visible.
            gridÜberweis.FirstDisplayedScrollingRowIndex = gridÜberweis.RowCount - 1
            gridÜberweis.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            gridÜberweis.AutoResizeColumns()
        Catch ex As Exception
            err.ProgrammName = "frmBildanzeige, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the short name of the first bank row whose BkNr equals the account number, or a "not
    ''' found" marker if no row matches.
    ''' </summary>
    Private Function BkSelect(ByVal SuchZpflBankKonr As Long) As String
        Dim rows As DataRow()
        rows = BkData.Select("BkNr = " & SuchZpflBankKonr)
        If rows.Count > 0 Then
            Return rows(0).Item("BkKurzbezeich")
        Else
            Return "*** nicht gefunden ***"
        End If
    End Function

End Class
