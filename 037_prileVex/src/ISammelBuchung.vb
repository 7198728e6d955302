''' <summary>
''' Schnittstelle für Sammelbuchungen
''' </summary>
Public Interface ISammelBuchung

    ''' <summary>
    ''' Gib eine Bezeichnung für die Gruppierungsart zurück. Beispielsweise "Privatkonten".
    ''' </summary>
    ReadOnly Property Text1 As String

    ''' <summary>
    ''' Gib die Bedeutung zurück, die die KontoArt hat.
    ''' </summary>
    ReadOnly Property Text2 As String

    ''' <summary>
    ''' Die BuchungsArt (s. entsprechendes enum) bezogen auf den gegebenen Buchungskopf.
    ''' </summary>
    ReadOnly Property Art As BuchungsKennzeichen

    ReadOnly Property IdentityText As String

    ReadOnly Property HatAuchGegenBuchungsVerarb As Boolean

    ''' <summary>
    ''' Returned as a String, like IKonto.JBuKontoNummer, so the two account numbers can be
    ''' compared as text.
    ''' </summary>
    Function GetSammelkontoNummer(objekt As Objekt) As String

End Interface
