' Die Farbklassen zu Konto: ein Saldo mit positivem Vorzeichen ist ein Habensaldo (H = +1, S = -1 wie in BuSHVorzeichen).

Public Class KontoArtKeineDefintion
    Implements IKonto
    Public Function GetSaldoObject(ByVal saldo As Decimal) As Color Implements IKonto.GetSaldoObject
        Return Color.Black
    End Function
End Class

Public Class KontoArtHabenRotSollSw
    Implements IKonto
    Public Function GetSaldoObject(ByVal saldo As Decimal) As Color Implements IKonto.GetSaldoObject
        Return IIf(saldo > 0, Color.Red, Color.Black)
    End Function
End Class

Public Class KontoArtHabenSwSollRot
    Implements IKonto
    Public Function GetSaldoObject(ByVal saldo As Decimal) As Color Implements IKonto.GetSaldoObject
        Return IIf(saldo < 0, Color.Red, Color.Black)
    End Function
End Class
