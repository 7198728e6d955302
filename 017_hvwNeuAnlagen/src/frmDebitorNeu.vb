''' <summary>
''' Sets up the base new-entry form for debtors: Debitor master kind, German captions, empty BeNr
''' and BnNr headers.
''' </summary>
Public Class frmDebitorNeu
    Inherits frmBaseNeuAnlage

    Public Sub New()
        StammKennz = StammKz.Debitor
        WindowTitle = "Neuer Debitor"
        InfoText = "Um einen Debitor zu eröffnen, geben Sie die neue Kundennummer ein."
        GroupBoxText = "Adresse soll..."
        NummernHeader = "Kundennummer:"
        BeNrHeader = ""
        BnNrHeader = ""
    End Sub
End Class
