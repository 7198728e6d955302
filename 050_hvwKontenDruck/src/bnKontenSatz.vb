''' <summary>
''' Groups a print index, set by the constructor, with decimal totals that each start at zero and a
''' currency value.
''' </summary>
Public Class BnKontenSatz
	Public DruckIndex As Integer

	Public SummeVorschrAktuellesJahr As Decimal = 0
	Public SummeZahlungAktuellesJahr As Decimal = 0
	Public SummeVorjahreS As Decimal = 0
	Public SummeVorjahreH As Decimal = 0
	Public MonatsSaldo As Decimal = 0
	Public SummeVorjahre As Decimal = 0
	Public SollUeb As Decimal = 0
	Public HabenUeb As Decimal = 0
	''' <summary>
	''' The constructor leaves this at its enum default until a caller assigns it.
	''' </summary>
	Public Währung As EuroOrAts

	Public Sub New(druckIndex As Integer)
		Me.DruckIndex = druckIndex
	End Sub

End Class
