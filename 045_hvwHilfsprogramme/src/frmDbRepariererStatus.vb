Imports System.IO

''' <summary>
''' Repariert und komprimiert eine Datenbankdatei, während es die Schritte anzeigt: die Datei wird
''' in COPY&lt;Name&gt; umbenannt und von dort unter ihrem Namen neu aufgebaut. Ergebnis ist
''' "Erfolg" oder der Fehlertext.
''' </summary>
Public Class frmDbRepariererStatus
    Inherits Form

    Private dbDatei As String
    Private ReadOnly lblStatus As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
    Public Property Ergebnis As String = ""

    Public Sub Init(dbDatei As String)
        Me.dbDatei = dbDatei
        Text = "Datenbank reparieren und komprimieren"
        ClientSize = New Size(520, 120)
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(lblStatus)
    End Sub

    Private Sub frmDbRepariererStatus_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim kopie = Path.Combine(Path.GetDirectoryName(dbDatei), "COPY" & Path.GetFileName(dbDatei))
        Try
            lblStatus.Text = "Reparieren und Komprimieren der Datenbank:" & vbNewLine & dbDatei
            Application.DoEvents()
            If File.Exists(kopie) Then File.Delete(kopie)
            File.Move(dbDatei, kopie)
            Call New JRO.JetEngine().CompactDatabase("Data Source=" & kopie, "Data Source=" & dbDatei)
            Ergebnis = "Erfolg"
        Catch ex As Exception
            If File.Exists(kopie) AndAlso Not File.Exists(dbDatei) Then File.Move(kopie, dbDatei)
            Ergebnis = ex.Message
        End Try
        Close()
    End Sub
End Class
