''' <summary>
''' Bildanzeige der Abrechnungsergebnisse: init wählt, welche das Hauptbild zeigt (keine: BK-Einzelabrechnung, BkKurzVerw:
''' BK-Objektabrechnung, ÖNORM: ÖNORM-Kurzfassung).
''' </summary>
Public Class frmBkAbrEinzelBildanzeige
    Inherits frmBkAbrObjBildanzeige

    Public Overloads Sub init(ByVal art As AbrArt)
        AbrArtNr = {AbrArt.BkEinzel, AbrArt.BkObjekt, AbrArt.OenormKurz}(art)
    End Sub
End Class
