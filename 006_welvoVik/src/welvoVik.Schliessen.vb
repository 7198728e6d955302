' Closes the form's databases through DatenbankenSchließen from two event handlers of this partial
' class: once on every visibility change and again after the form has closed.
Imports JetOleDb
Imports hvwDBCon
Imports quariRa
Imports hvwAllgError
Imports hvwAuswahlhilfen
Partial Public Class welvoVik
    Inherits hvwStandardForm

#Region "Datendeklaration"
#Region "Formular-relevant"
#End Region
#Region "Endgültige Selektion"
#End Region
#Region "Angezeigte Daten"
#End Region
#Region "Daten unverändert lassende Steuerelemente"
#End Region
#End Region

    ''' <summary>
    ''' VisibleChanged is raised both when the form is shown and when it is hidden, so
    ''' DatenbankenSchließen runs in both cases.
    ''' </summary>
    Private Sub welvoVik_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        DatenbankenSchließen()
    End Sub

    Private Sub welvoVik_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        DatenbankenSchließen()
    End Sub
End Class
