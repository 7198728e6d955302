' Ein Schlüsselwort-Chip im panelKeywords von frmDokImport: der Name und ein Knopf, der den Chip entfernt.
Public Class ctrlKeyword
    Inherits UserControl

    Friend WithEvents lblKeyword As New Label With {.AutoSize = True, .Location = New Point(3, 5)}
    Friend WithEvents btnRemove As New Button With {.Text = "x", .Size = New Size(20, 20), .Top = 1}

    Public Sub New()
        Height = 22
        BorderStyle = BorderStyle.FixedSingle
        Controls.Add(lblKeyword)
        Controls.Add(btnRemove)
    End Sub

    ' Läuft vor dem Handler des Formulars, der die übrigen Chips neu ordnet und die Schlüsselwörter neu sammelt.
    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        Parent.Controls.Remove(Me)
    End Sub
End Class
