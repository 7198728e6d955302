''' <summary>
''' Holds only a nested enum of nine variants, numbered 0 to 8 in declaration order.
''' </summary>
Public Class SaldenlistenTyp
    Enum SaldenlistenVariante
        SachkontenSammel
        SachkontenObjKto
        SachkontenKtoObj
        DebitorenObjKto
        DebitorenKtoObj
        KreditorenObjKto
        KreditorenKtoObj
        SubverwKontenObjKto
        SubverwKontenKtoObj
    End Enum
End Class
