' Holds one booking's fields as settable properties with defaults; the closing and opening booking
' subclasses preset text, type and date. Setting BuSH also derives BuSHVorzeichen.
Imports hvwDBCon

''' <summary>
''' Enthält Kopien der Felder einer Buchung, die für die Jahresübernahme benötigt werden.
''' </summary>
Public Class ObjKanzleiBuchungen
  Public Property BuObjNr As Integer = 0
  Public Property BuKontoNr As String = ""
  Public Property BuDatum As Date = #12/30/1899#
  Public Property BuBelegNr As Integer = 0
  Public Property BuNr As Integer = 0
  Public Property BuBetrag As Decimal = 0
  Private _buSh As String = ""
  Public Property BuSH As String
    Get
      Return Me._buSh
    End Get
    Set(ByVal value As String)
      Me._buSh = value
      ' Only "H" gives 1 and "S" gives -1; any other value leaves the previous sign unchanged, so
      ' it stays 0 until H or S is set.
      If Me.BuSH = "H" Then Me.BuSHVorzeichen = 1 _
        Else If Me.BuSH = "S" Then Me.BuSHVorzeichen = -1
    End Set
  End Property
  Public Property BuUstBetrag As Decimal = 0
  Public Property BuText1 As String = ""
  Public Property BuText2 As String = ""
  Public Property BuGegKontoNr As String = ""
  Public Property BuJournalNr As Integer = 0
  Public Property BuJournalPlazierungNr As Integer = 0
  Public Property BuSHVorzeichen As Integer = 0
  ''' <summary>
  ''' Stored as text; assigning a BuchungsArten value stores its number, such as "90".
  ''' </summary>
  Public Property BuArt As String = ""
  Public Property BuHerkunft As Integer = 0
  Public Property BuAusgabeNr As Integer = 0
  Public Property BuBetr1 As Decimal = 0
  Public Property BuKorrKz As String = ""
  Public Property BuKreisNr As Integer = 0
  Public Property BuLoeschPos As Integer = 0
  Public Property Zeitstempel As Date = #12/30/1899#

End Class
