' Calls DatenbankenSchließen each time the form is shown or hidden.
Partial Class frmKontenStamm
	Inherits quariRa.hvwStandardForm

    Private Sub frmKontenStamm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        DatenbankenSchließen()
    End Sub
End Class
