''' <summary>
''' Booking type codes for year-end closing and opening, single and collective.
''' </summary>
Public Enum BuchungsArten As Integer
  AbschlussEinzel = 90
  AbschlussSammel = 96
  AbschlussBestandsKontoSammel = 97
  EröffnungEinzel = 94
  EröffnungSammel = 95
End Enum
