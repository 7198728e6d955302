Public Class frmGesamtfehler
    ''' <summary>
    ''' The caller reads this after the dialog closes. It stays False unless cmdDeleteAllJ was
    ''' clicked.
    ''' </summary>
    Public Auswahl As Boolean = False   ' False, wenn der Benutzer vom Fenster aus eine Korrektur vornimmt, 
                                        '  True, wenn die Korrektur automatisch erfolgen soll
    Public Sub setText(ByVal text As String)
        ' The label auto-sizes to the text.
        lblFehlertext.Text = text
    End Sub

    Private Sub cmdAnwender_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnwender.Click
        ' Falscheingaben durch den Anwender korrigieren lassen:
        Auswahl = False
        Me.Close()
    End Sub

    Private Sub cmdDeleteAllJ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteAllJ.Click
        ' Automatisches Löschen der "J"-Kennzeichen falsch erfasster Buchungen:
        Auswahl = True
        Me.Close()
    End Sub
End Class
