Partial Class frmZahlscheinDruck
    Inherits quariRa.hvwStandardForm

    Public Enum ZahlscheinArt
        Standard = 0
        Monatsset = 1
        Quartalsset = 2
        Verständigung = 3
        Einmalrechnungen = 4
        Dauerbelastungen = 5
        Objekt = 6
    End Enum
End Class
