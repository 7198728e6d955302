''' <summary>
''' Sets up the base new-entry form for creditors: Kreditor kind and title, otherwise the debtor
''' form's texts, empty headers included.
''' </summary>
Public Class frmKreditorNeu
    Inherits frmBaseNeuAnlage

    Public Sub New()
        StammKennz = StammKz.Kreditor
        WindowTitle = "Neuer Kreditor"
        InfoText = "Um einen Kreditor zu eröffnen, geben Sie die neue Kundennummer ein."
        GroupBoxText = "Adresse soll..."
        NummernHeader = "Kundennummer:"
        BeNrHeader = ""
        BnNrHeader = ""
    End Sub
End Class
