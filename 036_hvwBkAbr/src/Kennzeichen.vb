''' <summary>Änderungsart der Vorschreibung und Abrechnungsart der Ergebnisse, die in die Vorschreibung übernommen werden.</summary>
Public Enum VorschrAbrArt
    Gesamtabrechnung_BkKn = 10
End Enum

''' <summary>Art eines BK-Blocks (AbrPosBkBlöcke.BkBlockArt).</summary>
Public Enum EBkBlockArt
    NegKostenBeteiligung = 1
End Enum

''' <summary>Mwst-Kennzeichen der Posten (AllgPostenDaten.PoMwstProz), deren Satz sich nach dem Bestandnehmer richtet.</summary>
Public Enum EMwstkennzeichen
    MwstOption_19_Na_ZUWEISEN_Oder_ZuweisenNa = 96
    MwstOption_19_Oder_ZuweisenNa = 97
    MwstOption_20_Na_ZUWEISEN_Oder_ZuweisenNa = 98
    MwstOption_20_Oder_ZuweisenNa = 99
End Enum

''' <summary>Postenart (AllgPostenDaten.PoArtKennz) der Empfängerposten für BK-Nachverrechnungen je Mwst-Satz 0, 10 und 20 %.</summary>
Public Enum EPostenArtKennzeichen
    EntgaltsErhöhungsbetrag = 31
    Grundmietenbetrag = 32
    Mietanpassung = 33
End Enum
