' Calls DatenbankenSchließen whenever the form's visibility changes, whether it is shown or
' hidden, and again when it closes, so that routine may run several times.
Partial Class frmHeStamm
    Inherits quariRa.hvwStandardForm

    Private Sub frmHeStamm_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        DatenbankenSchließen()
    End Sub

    Private Sub frmHeStamm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        DatenbankenSchließen()
    End Sub
End Class
