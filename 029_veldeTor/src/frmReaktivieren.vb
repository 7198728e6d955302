' Lets the user pick one UeDurchfMerkmal value found on transfer rows with UeAktivKz = 1 and reset
' every transfer carrying it. On load, the distinct values are queried into UeData and cmbBefüllen
' fills the combo box from them in descending order. After confirmation, ÜberwAktivieren counts
' the matching rows through UeChkCon and then clears their marker and journal number and sets
' UeAktivKz to 0 through UeCon. It passes the count, or -1 on failure, back through
' AnzReaktivierteÜb. The list is then queried and rebuilt.
Imports hvwDBCon

Public Class frmReaktivieren
    Private UeData As DataTable
    Private UeCon As New hvwDBConNET
    Private UeChkData As DataTable
    Private UeChkCon As New hvwDBConNET
    Private AnzReaktivierteÜb As Long

    ''' <summary>
    ''' Closes both connections, on every visibility change as well as on closing.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed

        UeChkCon.schließen()
        UeCon.schließen()

    End Sub

    Private Sub frmReaktivieren_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            err.DllName = "veldeTor"
            MenuBar.Visible = False
            ToolBar.Visible = False

            UeChkCon.pfad = Info.HvDbPfadMand
            UeCon.pfad = Info.HvDbPfadMand

            ' GROUP BY returns one row per distinct marker, so each package appears once in the
            ' list.
            UeData = UeCon.abfrageAusführen("SELECT UeDurchfMerkmal FROM Überweisungen WHERE UeAktivKz = 1 GROUP BY UeDurchfMerkmal ORDER BY UeDurchfMerkmal DESC")

            cmbBefüllen()

            If Info.Zugriffsrecht.ÜberwReaktivieren = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)
        Catch ex As Exception
            err.ProgrammName = "frmReaktivieren, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmbBefüllen()
        Try
            With UeData
                ' With no rows the combo box and OK button are disabled, so cmdOK_Click never
                ' reads an item at SelectedIndex -1.
                If .Rows.Count = 0 Then
                    lblKeineSätze.Visible = True
                    cmbDurchfMerkmale.Enabled = False
                    cmdOK.Enabled = False
                Else
                    lblKeineSätze.Visible = False
                    cmbDurchfMerkmale.Enabled = True
                    cmdOK.Enabled = True
                    For Each row As DataRow In .Rows
                        With row
                            cmbDurchfMerkmale.Items.Add(.Item("UeDurchfMerkmal"))
                        End With
                    Next
                    ' Preselects the first entry so SelectedIndex is valid when OK is clicked.
                    cmbDurchfMerkmale.SelectedIndex = 0
                End If
            End With
        Catch ex As Exception
            err.ProgrammName = "frmReaktivieren, in cmbBefüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Try
            Dim ReaktDurchfMerkmal As String

            ReaktDurchfMerkmal = cmbDurchfMerkmale.Items(cmbDurchfMerkmale.SelectedIndex)

            If MsgBox("Bitte bestätigen Sie, daß das Überweisungspaket: " & ReaktDurchfMerkmal & " reaktiviert werden soll.",
                      MsgBoxStyle.OkCancel, "Bestätigung:") = MsgBoxResult.Cancel Then
                Exit Sub
            End If

            ÜberwAktivieren(ReaktDurchfMerkmal)
            ' A value of -1 means ÜberwAktivieren failed and has already reported the error, so
            ' the refresh and summary are skipped.
            If AnzReaktivierteÜb < 0 Then Exit Sub

            UeData = UeCon.abfrageAusführen("SELECT UeDurchfMerkmal FROM Überweisungen WHERE UeAktivKz = 1 GROUP BY UeDurchfMerkmal ORDER BY UeDurchfMerkmal DESC")

            ' Cleared first because cmbBefüllen only appends items.
            cmbDurchfMerkmale.Items.Clear()

            cmbBefüllen()

            MsgBox("Reaktivierung beendet." + vbNewLine + vbNewLine + "Es wurden " & AnzReaktivierteÜb & " Überweisungen reaktiviert.",
                   MsgBoxStyle.OkOnly, "Verarbeitungsende")

        Catch ex As Exception
            err.ProgrammName = "frmReaktivieren, in cmdOK_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub ÜberwAktivieren(ByVal ReaktDurchfMerkmal As String)

        Try
            ' Doubling single quotes keeps the value inside the SQL string literal, for example
            ' A'B becomes 'A''B'.
            Dim SqlDurchfMerkmal As String = Replace(ReaktDurchfMerkmal, "'", "''")

            UeChkData = UeChkCon.abfrageAusführen("SELECT UeAktivKz " _
                                                 & " FROM Überweisungen " _
                                                 & " WHERE UeDurchfMerkmal = '" + SqlDurchfMerkmal + "'")

            With UeChkData
                ' Counted before the update, because afterwards the rows no longer carry this
                ' marker; rows are counted whatever their UeAktivKz.
                AnzReaktivierteÜb = .Rows.Count
            End With

            ' Setting UeAktivKz to 0 and blanking the marker removes the package from the
            ' UeAktivKz = 1 list.
            UeCon.abfrageAusführen("UPDATE Überweisungen" _
                                  & " SET UeDurchfMerkmal = '', UeJournalNr = 0, UeAktivKz = 0" _
                                  & " WHERE  UeDurchfMerkmal = '" + SqlDurchfMerkmal + "'")

        Catch ex As Exception
            AnzReaktivierteÜb = -1
            err.ProgrammName = "frmReaktivieren, in ÜberwAktivieren"
            err.VbStandardFehler(ex)
        End Try
    End Sub


End Class
