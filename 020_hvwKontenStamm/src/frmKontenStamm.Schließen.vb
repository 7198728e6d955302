' Runs DatenbankenSchließen from the form's FormClosed event, after the form has closed.
Partial Public Class frmKontenStamm
    Inherits quariRa.hvwStandardForm

#Region "datenbank verbindungen"
    Private Sub frmKontenStamm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' FormClosed fires only after closing can no longer be cancelled.
        DatenbankenSchließen()
    End Sub
#End Region

End Class
