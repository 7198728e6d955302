' Einstellungen des Mandanten (Tabelle AllgEinstellungen, die die Programmteile lesen): Nummer und Text, änderbar ist der Wert.
Public Class frmSettings
    Inherits quariRa.hvwStandardForm

    Private ReadOnly EinstCon As New hvwDBCon.hvwDBConNET
    Private ReadOnly grdEinstellungen As New DataGridView With {.Name = "grdEinstellungen", .Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False}

    Public Sub New()
        Controls.Add(grdEinstellungen)
        grdEinstellungen.BringToFront()
    End Sub

    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        EinstCon.pfad = Info.HvDbPfadMand
        grdEinstellungen.DataSource = EinstCon.abfrageAusführen("SELECT AllgEinstNr, AllgEinstText, AllgEinstWert FROM AllgEinstellungen ORDER BY AllgEinstNr")
        grdEinstellungen.Columns("AllgEinstNr").ReadOnly = True
        grdEinstellungen.Columns("AllgEinstText").ReadOnly = True
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As EventArgs)
        grdEinstellungen.EndEdit()
        BindingContext(grdEinstellungen.DataSource).EndCurrentEdit()
        EinstCon.update()
    End Sub

    Public Overrides Sub DatenbankenSchließen()
        EinstCon.schließen()
    End Sub
End Class

' Das Hauptbild hält ein Feld dieses Typs; kein Programmteil liest Einstellungen der Auswahlhilfen, daher hat es keinen Inhalt.
Public Class frmSettingsAuswahlhilfen
    Inherits Form
End Class
