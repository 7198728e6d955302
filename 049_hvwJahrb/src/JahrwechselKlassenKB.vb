''' <summary>
''' Enthält die Buchungseigenschaften, die für die Abschlussbuchungen verwendet werden.
''' </summary>
Public Class AbschlussEinzelbuchung
  Inherits ObjKanzleiBuchungen

  Sub New(ByVal abschlussJahr As Integer)
    Me.BuText1 = "*Abschlußbuchung"
    Me.BuArt = BuchungsArten.AbschlussEinzel
    ' CDate parses with the current culture, so this text must be read as day.month.year. For 2023
    ' it gives 31 December 2023.
    Me.BuDatum = CDate("31.12." & abschlussJahr.ToString)
  End Sub
End Class

''' <summary>
''' Enthält die Buchungseigenschaften, die für die Abschlusssammelbuchungen verwendet werden.
''' </summary>
Public Class AbschlussSammelbuchung
  Inherits ObjKanzleiBuchungen

  Sub New(ByVal abschlussJahr As Integer, ByVal objNr As String, ByVal istBestandsKonto As Boolean)
    ' The object number is appended unchanged. If it is empty, the text ends in "Obj:".
    Me.BuText1 = "*Abschlußbuchung Obj:" & objNr
    Me.BuArt = BuchungsArten.AbschlussSammel
    ' Balance-sheet accounts switch the type from 96 to 97.
    If istBestandsKonto Then Me.BuArt = BuchungsArten.AbschlussBestandsKontoSammel
    Me.BuDatum = CDate("31.12." & abschlussJahr.ToString)
  End Sub
End Class

''' <summary>
''' Enthält die Buchungseigenschaften, die für die Eröffnungsbuchungen verwendet werden.
''' </summary>
Public Class EröffnungEinzelbuchung
  Inherits ObjKanzleiBuchungen

  Sub New(ByVal eröffnungsJahr As Integer)
    Me.BuText1 = "*Eröffnungsbuchung"
    Me.BuArt = BuchungsArten.EröffnungEinzel
    ' The opening entry is dated 1 January of the given year, the day after the closing entry for
    ' the previous year.
    Me.BuDatum = CDate("01.01." & eröffnungsJahr.ToString)
  End Sub
End Class

''' <summary>
''' Enthält die Buchungseigenschaften, die für die Eröffnungssammelbuchungen verwendet werden.
''' </summary>
Public Class EröffnungSammelbuchung
  Inherits ObjKanzleiBuchungen

  Sub New(ByVal eröffnungsJahr As Integer, ByVal objNr As String)
    Me.BuText1 = "*Eröffnungsbuchung Obj:" & objNr
    Me.BuArt = BuchungsArten.EröffnungSammel
    Me.BuDatum = CDate("01.01." & eröffnungsJahr.ToString)
  End Sub
End Class
