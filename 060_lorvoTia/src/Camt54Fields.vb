''' <summary>
''' Describes where each value sits in a CAMT.054 booking and cuts those values out of the raw XML
''' text by plain string search, not with an XML parser. ErstelleCamt54Satz fills a Camt54Set. The
''' two dates come from the collective entry text and all other values from the single transaction
''' text. Each field holds exact opening and closing tags, so a value is found only when the text
''' matches them character for character, including the Ccy="EUR" attribute.
''' </summary>
Public Class Camt54Fields
  Public ValutaDatum As New Camt54XmlAttribute With {
    .CanBeEmpty = False,
    .OpeningTag = "<ValDt><Dt>",
    .ClosingTag = "</Dt></ValDt>",
    .TypeForStoringInDb = Type.GetType("System.DateTime")}

  Public BuchungsDatum As New Camt54XmlAttribute With {
    .CanBeEmpty = False,
    .OpeningTag = "<BookgDt><Dt>",
    .ClosingTag = "</Dt></BookgDt>",
    .TypeForStoringInDb = Type.GetType("System.DateTime")}

  Public IbanAuftraggeber As New Camt54XmlAttribute With {
    .CanBeEmpty = True,
    .OpeningTag = "<DbtrAcct><Id><IBAN>",
    .ClosingTag = "</IBAN></Id></DbtrAcct>",
    .TypeForStoringInDb = Type.GetType("System.String")}

  Public BicAuftraggeber As New Camt54XmlAttribute With {
    .CanBeEmpty = True,
    .OpeningTag = "<DbtrAgt><FinInstnId><BIC>",
    .ClosingTag = "</BIC></FinInstnId></DbtrAgt>",
    .TypeForStoringInDb = Type.GetType("System.String")}

  Public NameAuftraggeber As New Camt54XmlAttribute With {
    .CanBeEmpty = True,
    .OpeningTag = "<Dbtr><Nm>",
    .ClosingTag = "</Nm></Dbtr>",
    .TypeForStoringInDb = Type.GetType("System.String")}

  Public Betrag As New Camt54XmlAttribute With {
    .CanBeEmpty = False,
    .OpeningTag = "<TxAmt><Amt Ccy=""EUR"">",
    .ClosingTag = "</Amt></TxAmt>",
    .TypeForStoringInDb = Type.GetType("System.Decimal")}

  ''' <summary>
  ''' Fallback for amounts not wrapped in TxAmt; it matches any EUR Amt element, so it is consulted
  ''' only when Betrag found nothing.
  ''' </summary>
  Public Betrag2 As New Camt54XmlAttribute With {
    .CanBeEmpty = False,
    .OpeningTag = "<Amt Ccy=""EUR"">",
    .ClosingTag = "</Amt>",
    .TypeForStoringInDb = Type.GetType("System.Decimal")}

  Public BankÜberweisungsReferenz As New Camt54XmlAttribute With {
    .CanBeEmpty = False,
    .OpeningTag = "<Ref>",
    .ClosingTag = "</Ref>",
    .TypeForStoringInDb = Type.GetType("System.String")}


  Public Function ErstelleCamt54Satz(buchung As String, buchungSammel As String) As Camt54Set
    Dim neueZeile As New Camt54Set

    neueZeile.ValutaDatum = GetValueOf(ValutaDatum, buchungSammel)
    neueZeile.BuchungsDatum = GetValueOf(BuchungsDatum, buchungSammel)
    neueZeile.IbanAuftraggeber = GetValueOf(IbanAuftraggeber, buchung)
    neueZeile.BicAuftraggeber = GetValueOf(BicAuftraggeber, buchung)
    neueZeile.NameAuftraggeber = GetValueOf(NameAuftraggeber, buchung)
    neueZeile.Betrag = GetValueOf(Betrag, buchung)
    If neueZeile.Betrag = "" Then neueZeile.Betrag = GetValueOf(Betrag2, buchung)
    neueZeile.BankÜberweisungsReferenz = GetValueOf(BankÜberweisungsReferenz, buchung)

    Return neueZeile
  End Function

  Private Function GetValueOf(xmlAttribut As Camt54XmlAttribute, buchung As String) As String
    ' If either tag is missing, the result is an empty string, and callers treat that as no value.
    If buchung.IndexOf(xmlAttribut.ClosingTag) < 0 OrElse buchung.IndexOf(xmlAttribut.OpeningTag) < 0 Then Return ""

    ' Takes the first occurrence of the opening tag, then cuts the rest at the first closing tag
    ' after it; e.g. "<Ref>AB1</Ref>" yields "AB1".
    Dim wert As String = buchung.Substring(buchung.IndexOf(xmlAttribut.OpeningTag) + xmlAttribut.OpeningTag.Length)
    wert = wert.Substring(0, wert.IndexOf(xmlAttribut.ClosingTag))
    Return wert
  End Function

End Class
