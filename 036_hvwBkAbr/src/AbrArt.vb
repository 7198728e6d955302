Option Strict On
Option Explicit On

''' <summary>
''' enthält alle Abrechnungs-Arten
''' </summary>
Public Enum AbrArt
    ''' <summary>
    ''' BkEinzel
    ''' </summary>
    BkEinzel = 10
    ''' <summary>
    ''' BkObjekt
    ''' </summary>
    BkObjekt = 9
    ''' <summary>
    ''' OenormKurz
    ''' </summary>
    OenormKurz = 15
    ''' <summary>
    ''' OenormObjekt
    ''' </summary>
    OenormObjekt = 14
    ''' <summary>
    ''' OenormRuecklagen
    ''' </summary>
    OenormRuecklagen = 17
    ''' <summary>
    ''' HeAbrSalden
    ''' </summary>
    HeAbrSalden = 20
    ' Auswahl der Ergebnis-Bildanzeige: BK-Einzel-, BK-Objekt- oder ÖNORM-Ergebnisse
    keine = 0
    BkKurzVerw = 1
    ÖNORM = 2
End Enum
