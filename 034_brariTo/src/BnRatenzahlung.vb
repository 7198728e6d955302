''' <summary>
''' Ratenvereinbarung eines Bestandnehmers: Kapital, Laufzeit, Zinssatz (% p.a.) und Intervall;
''' berechnet die Rate je Intervall als Annuität (Zinseszins) und den Gesamtbetrag inkl. Zinsen.
''' </summary>
Public Class BnRatenzahlung

    ' Beginnt bei 1: RzdIntervall und der Combo-Index + 1 verwenden diese Werte.
    Public Enum RatenIntervalle
        monatlich = 1
        vierteljährlich = 2
        halbjährlich = 3
        jährlich = 4
    End Enum

    Public Property ObjektNr As Integer
    Public Property BeNr As Integer
    Public Property BnNr As Integer
    Public Property GesamtKapitalbetrag As Decimal
    Public Property LaufzeitInMonate As Integer
    Public Property RatenbeginnDatum As String
    Public Property ZinsSatz As Double
    Public Property RatenIntervall As RatenIntervalle = RatenIntervalle.monatlich
    Public Property BnRückstand As Decimal
    Public Property SetVoPoAbDatum As Date
    Public Property SetVoPoBisDatum As Date

    ''' <summary>
    ''' Die Ratenvereinbarung einer Zeile aus RatenzahlungsDaten.
    ''' </summary>
    Public Shared Function AusZeile(ByVal zeile As DataRow) As BnRatenzahlung
        Return New BnRatenzahlung With {.ObjektNr = zeile("RzdObjNr"), .BeNr = zeile("RzdBeNr"), .BnNr = zeile("RzdBnNr"),
            .GesamtKapitalbetrag = zeile("RzdGesamtkapital"), .LaufzeitInMonate = zeile("RzdLaufzeitInMonate"), .ZinsSatz = zeile("RzdZinssatz"),
            .RatenbeginnDatum = CDate(zeile("RzdAbDatum")).ToShortDateString, .RatenIntervall = CType(zeile("RzdIntervall"), RatenIntervalle)}
    End Function

    Private ReadOnly Property MonateJeRate As Integer
        Get
            ' Maps the interval to months per payment: monatlich picks index 0 (1 month), jährlich
            ' index 3 (12 months); a value outside 1 to 4 throws.
            Return {1, 3, 6, 12}(RatenIntervall - 1)
        End Get
    End Property

    Public ReadOnly Property AnzahlRaten As Integer
        Get
            ' A last partial interval counts as a full payment: 10 months quarterly gives 10 / 3 =
            ' 3.33, rounded up to 4.
            Return CInt(Math.Ceiling(LaufzeitInMonate / MonateJeRate))
        End Get
    End Property

    Public ReadOnly Property RatenbetragInklZinsen As Decimal
        Get
            Dim n As Integer = AnzahlRaten
            If n <= 0 Then Return 0
            ' The yearly percentage becomes the rate per payment interval: 6 % quarterly gives
            ' 0.06 * 3 / 12 = 0.015.
            Dim i As Double = ZinsSatz / 100 * MonateJeRate / 12
            ' Without interest the annuity formula would divide by zero, so the capital is split
            ' evenly: 1200 over 12 payments gives 100.
            If i = 0 Then Return Math.Round(GesamtKapitalbetrag / n, 2)
            Return Math.Round(CDec(GesamtKapitalbetrag * i / (1 - (1 + i) ^ -n)), 2)
        End Get
    End Property

    Public ReadOnly Property GesamtKapitalInklZinsen As Decimal
        Get
            ' Multiplies the already rounded rate, so the total can differ by a few cents from the
            ' exact annuity sum.
            Return RatenbetragInklZinsen * AnzahlRaten
        End Get
    End Property

End Class
