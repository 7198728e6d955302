' Indexstamm: die Indexwerte je Monat (AllgIndexTabelle der allgemeinen Datenbank) ansehen,
' erfassen und ändern; Speichern schreibt die Tabelle zurück.
Public Class hvwIndexStamm
    Inherits quariRa.hvwStandardForm

    Private IxCon As New hvwDBCon.hvwDBConNET
    Private IxData As DataTable
    Private MaData As DataTable
    Friend WithEvents grdIndex As New DataGridView With {.Dock = DockStyle.Fill, .Name = "grdIndex", .AllowUserToAddRows = False}

    Public Overrides Sub DatenbankenSchließen()
        IxCon.schließen()
    End Sub

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Try
            MyBase.init(nf)
            err.DllName = "hvwIndexStamm"
            Text = "Indexstamm"
            ' Neu und Speichern bleiben; Neu legt eine Zeile an, Monat und Werte trägt man im Raster ein (die Neuzeile
            ' des Rasters verliert unter Mono die erste getippte Zeile).
            userRechteAufsForm = Info.Zugriffsrecht.IndexStamm
            SetToolstrip("1,3,4,5,6,7,8,9,10,11,", "1,3,4,5,6,7,8,9,10,11,14,15,17,18,")
            Controls.Add(grdIndex)
            grdIndex.BringToFront()
            Using MaCon As New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
                MaData = MaCon.abfrageAusführen("SELECT * FROM AllgMandDaten")
            End Using
            IxCon.pfad = Info.HvDbPfadAllg
            IxData = IxCon.abfrageAusführen("SELECT * FROM AllgIndexTabelle ORDER BY AllgIndDatum DESC")
            grdIndex.DataSource = IxData
            grdIndex.ReadOnly = Info.Zugriffsrecht.IndexStamm <> hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
        Catch ex As Exception
            err.ProgrammName = "hvwIndexStamm, in Sub init"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' Die Spalten AllgIndex1 bis 20 tragen die Kurzbezeichnungen der Indexarten aus dem Mandantenstamm.
    Private Sub grdIndex_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles grdIndex.DataBindingComplete
        For i As Integer = 1 To 20
            If MaData.Rows.Count > 0 AndAlso Trim(MaData.Rows(0)("MandIndBezKurz" & i).ToString) <> "" Then grdIndex.Columns("AllgIndex" & i).HeaderText = MaData.Rows(0)("MandIndBezKurz" & i)
        Next
    End Sub

    ' Eine neue Zeile am Ende des Rasters; die Eingabe beginnt in ihrem Datum.
    Public Overrides Sub tscmdNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        IxData.Rows.Add(IxData.NewRow())
        grdIndex.CurrentCell = grdIndex.Rows(grdIndex.Rows.Count - 1).Cells("AllgIndDatum")
        grdIndex.Focus()
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Die Zelle und die Zeile, die noch in Bearbeitung sind, gehen vor dem Speichern in die Tabelle.
            grdIndex.EndEdit()
            BindingContext(IxData).EndCurrentEdit()
            IxCon.update()
        Catch ex As Exception
            err.ProgrammName = "hvwIndexStamm, in tscmdSpeichern_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
