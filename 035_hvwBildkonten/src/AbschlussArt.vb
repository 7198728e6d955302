''' <summary>
''' Closing kinds whose integer values key Konto's description table.
''' </summary>
Public Enum AbschlussArt
    keineDefinition = 0
    AufwandErloes = 1
    Bestand = 2
    GuV = 3
    SBK = 4
    EBK = 5

    Kreditoren = 11
    Debitoren = 12
    Bestandnehmer = 13
    Hauseigentuemer = 14

End Enum
