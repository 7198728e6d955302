''' <summary>
''' Maps a balance to its display colour; Konto calls it for nonzero balances.
''' </summary>
Public Interface IKonto

    Function GetSaldoObject(ByVal saldo As Decimal) As Color

End Interface
