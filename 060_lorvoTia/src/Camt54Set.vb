' Turns one extracted CAMT.054 transaction, held as strings, into a new work-table row for
' incoming payments. The booking date is chosen, the reference is cut to 12 characters for
' AllgMethodenZahleingang to split, and payer data, amount and fixed defaults are copied in. A row
' with an invalid amount or date is flagged as unbookable; otherwise the date is set and a bank
' connection row may be added. The row is created but not added to the table.
Option Explicit On
Option Infer Off

Public Class Camt54Set
  Public ValutaDatum As String
  Public BuchungsDatum As String
  Public IbanAuftraggeber As String
  Public BicAuftraggeber As String
  Public NameAuftraggeber As String
  Public Betrag As String
  Public Betrag2 As String
  Public BankÜberweisungsReferenz As String
  Public SatzIstUnverbuchbar As Boolean
  Public IbanEmpfänger As String = ""
  Public BicEmpfänger As String = ""


  Public Function ConvertCamt54SetToWrkDataSet(ByVal wrkTabelle As DataTable, ByVal verarbBuchJahr As Integer, dbMandant As hvwDbAccessor.DbAccessor, info As hvwZwInfo.hvwZwInfo, Optional ByVal belegNr As Integer = 0) As DataRow
    'Hole ein neues Wrk-Tabellen-Row
    Dim neueZeile As DataRow = wrkTabelle.NewRow()

    ' Ermittle das Buchungsdatum
    Dim buchDatum As Date = Nothing
    If IsDate(BuchungsDatum) Then buchDatum = CDate(BuchungsDatum)
    ' If both dates parse, the value date wins because it is assigned second.
    If IsDate(ValutaDatum) Then buchDatum = CDate(ValutaDatum)

    'Nun müssen wir noch den Verwendungszweck mit Obj-be usw. zerlegen
    'Dieser kann nicht wie in alter Version einfach einmal übertragen werden
    'Denn es kann nur einen der Verwendungszwecke geben entweder Obj bzw. Wo 
    Dim verwzweck As String = BankÜberweisungsReferenz
    ' Short references are zero-padded on the left and long ones cut to their first 12 characters:
    ' "12345" becomes "000000012345".
    If verwzweck.Length < 12 Then verwzweck = verwzweck.PadLeft(12, "0"c)
    verwzweck = verwzweck.Substring(0, 12)
    AllgMethodenZahleingang.ZerlegeMehrzweckfeldSetZuordnung(neueZeile, verwzweck, buchDatum, verarbBuchJahr, dbMandant, info)

    'Übernahme der Daten
    neueZeile("ZiIBAN") = IbanAuftraggeber
    neueZeile("ZiBIC") = BicAuftraggeber
    neueZeile("ZiAuftraggeber") = NameAuftraggeber
    Dim betragWert As Decimal = Nothing
    ' Dots become commas before parsing, e.g. "1234.56" turns into "1234,56"; if parsing fails,
    ' betragWert stays 0 and the row is flagged below.
    If Betrag.IndexOf(".") >= 0 Then Betrag = Betrag.Replace(".", ",")
    Decimal.TryParse(Betrag, betragWert)
    neueZeile("ZiBetrag") = betragWert
    neueZeile("ZiOriginalVerwendzweck") = BankÜberweisungsReferenz

    ' Numbering follows the current row count, so it runs 1, 2, 3 only if each returned row is
    ' added before the next call.
    neueZeile("ZiNr") = wrkTabelle.Rows.Count + 1
    neueZeile("ZiBelegNr") = belegNr
    neueZeile("ZiAuszNr") = 0 'ist immer eine gesammelte
    neueZeile("ZiBereichKz") = ""
    neueZeile("ZiSymbol") = 0
    neueZeile("ZiUmsArt") = 40
    neueZeile("ZiText") = ""
    neueZeile("ZiKontoZahlpfl") = 0

    neueZeile("ZiIBANEmpf") = IbanEmpfänger
    neueZeile("ZiBICEmpf") = BicEmpfänger

    neueZeile("ZiInstZahlpfl") = 0
    neueZeile("ZiObjKategorie") = ""

    If betragWert <= 0 Then
      MsgBox("Ungültigen Buchungsbetrag erkannt: " & Betrag, MsgBoxStyle.Critical, "Ungültiger Buchungsbetrag")
      ' Only the first reason is kept; a flag already set on this row is not overwritten.
      If neueZeile("ZiUnverbuchbar") = 0 Then
        neueZeile("ZiUnverbuchbar") = True
        neueZeile("ZiUnverbuchbarInfo") = "Ungültiger Buchungsbetrag"
      End If
    ElseIf Not IsDate(ValutaDatum) AndAlso Not IsDate(BuchungsDatum) Then
      MsgBox("Ungültiges Buchungsdatum erkannt: " & ValutaDatum, MsgBoxStyle.Critical, "Ungültiges Buchungsdatum")
      If neueZeile("ZiUnverbuchbar") = 0 Then
        neueZeile("ZiUnverbuchbar") = True
        neueZeile("ZiUnverbuchbarInfo") = "Ungültiges Buchungsdatum"
      End If
    Else
      'Parameter versorgen
      neueZeile("ZiDatum") = buchDatum
      'Bankverbindung bereitstellen
      If neueZeile("ZiObjNr") > 0 And
        neueZeile("ZiBeNr") > 0 And
        neueZeile("ZiBnNr") > 0 And
        neueZeile("ZiUnverbuchbarInfo").ToString.IndexOf("Obj-/Be-/Bn-Nummer ist nicht vorhanden: ") < 0 Then

        AllgMethodenZahleingang.AddBankverbindungsZeile(neueZeile, dbMandant)
      End If

    End If


    Return neueZeile
  End Function
End Class
