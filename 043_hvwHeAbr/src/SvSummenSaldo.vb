''' <summary>
''' Groups three Decimal properties, SvSaldo, SvSaldoEUR and SvSaldoATS, each starting at zero.
''' </summary>
Public Class SvSummenSaldo
    Public Property SvSaldo As Decimal = 0.0
    Public Property SvSaldoEUR As Decimal = 0.0
    Public Property SvSaldoATS As Decimal = 0.0

End Class
