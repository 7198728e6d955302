''' <summary>
''' Numeric codes for booking kinds. BuchungsKennzeichen holds the stored code for each single,
''' collective and counter booking per account class. The two ComboBox enums give zero-based list
''' positions, and GegenBuchungsKz tells a single booking from a counter booking.
''' </summary>
Public Enum BuchungsKennzeichen
    SachkontoEinzel = 1
    SachkontoGegen = 2
    UstEinzel = 61
    KreditorenEinzel = 4
    KreditorenSammel = 52
    KreditorenGegen = 5
    DebitorenEinzel = 7
    DebitorenSammel = 54
    DebitorenGegen = 8
    HauseigentümerEinzel = 6
    HauseigentümerSammel = 53
    HauseigentümerGegen = 9
    BestandnehmerEinzel = 3
    BestandnehmerSammel = 51
    SubBestandnehmerEinzel = 80
    SubBestandnehmerSammel = 81
End Enum

''' <summary>
''' These are positions in the list, not booking codes; e.g. KreditorenEinzel is 1 here but 4 in
''' BuchungsKennzeichen.
''' </summary>
Public Enum EinzelBuchungsArtInComboBox
    SachkontoEinzel = 0
    KreditorenEinzel = 1
    DebitorenEinzel = 2
    HauseigentümerEinzel = 3
    BestandnehmerEinzel = 4
    SubBestandnehmerEinzel = 5
End Enum

Public Enum GegenBuchungsArtInComboBox
    SachkontoGegen = 0
    KreditorenGegen = 1
    DebitorenGegen = 2
    HauseigentümerGegen = 3
End Enum

Public Enum GegenBuchungsKz
    Einzelbuchung = 0
    Gegenbuchung = 1
End Enum
