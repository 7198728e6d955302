' Indexstamm: die Indexwerte je Monat (AllgIndexTabelle der allgemeinen Datenbank) ansehen,
' erfassen und ändern; Speichern schreibt die Tabelle zurück.
Public Class hvwIndexStamm
    Inherits quariRa.hvwStandardForm

    Private IxCon As New hvwDBCon.hvwDBConNET
    Private IxData As DataTable
    Friend WithEvents grdIndex As New DataGridView With {.Dock = DockStyle.Fill, .Name = "grdIndex"}

    Public Overrides Sub DatenbankenSchließen()
        IxCon.schließen()
    End Sub

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Try
            MyBase.init(nf)
            err.DllName = "hvwIndexStamm"
            Text = "Indexstamm"
            Controls.Add(grdIndex)
            grdIndex.BringToFront()
            IxCon.pfad = Info.HvDbPfadAllg
            IxData = IxCon.abfrageAusführen("SELECT * FROM AllgIndexTabelle ORDER BY AllgIndDatum DESC")
            grdIndex.DataSource = IxData
            grdIndex.ReadOnly = Info.Zugriffsrecht.IndexStamm <> hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
        Catch ex As Exception
            err.ProgrammName = "hvwIndexStamm, in Sub init"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            grdIndex.EndEdit()
            IxCon.update()
        Catch ex As Exception
            err.ProgrammName = "hvwIndexStamm, in tscmdSpeichern_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
