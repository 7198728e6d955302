' Builds, for one object number, one row in each of the four transfer tables ÜbergabeTabelleSeite1
' to ÜbergabeTabelleSeite4, which together hold the data for one advance VAT return. Page 1 gets
' the period, the tax number, and a name and address taken from one of four sources: the client
' record in MaData, the object's billing address, the owner with number 99, or the object address
' with owner data from AdrData. Pages 2 to 4 copy amounts from the shared arrays UstTab and
' UstTab1, and UVAJahr decides which positions are copied. The code relies on form state filled
' before the call, including ZeileSteuerNr, MaData, HeData, AdrData, the arrays and ueberschuss,
' and it resets ueberschuss once page 4 is added.
Imports hvwDBCon

Partial Public Class frmSteuer
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Pr_ObjNr is written as ObjNr into every page row so the four rows of one object can be
    ''' matched. KanzleiVerarb chooses the client address; otherwise an owner or object address is
    ''' used.
    ''' </summary>
    Private Sub FormularVerarb(ByVal Pr_ObjNr As String, ByVal ObjRow As DataRow, ByVal KanzleiVerarb As Boolean)
        Try
            Dim newRow As DataRow
            ' The row is added to the table only after every page 1 field is set, so an exception
            ' before that point adds nothing for this object.
            newRow = ÜbergabeTabelleSeite1.NewRow
            'Mandant Adresse
            Dim ZeileAdr As String = ""
            Dim ZeileZHausnummer As String = ""
            Dim ZeileObjName As String = ""
            With newRow
                .Item("ObjNr") = Pr_ObjNr
                ' ----------------------
                ' Rubrik 00
                ' ----------------------
                Select Case VerarbVoranmPeriode
                    Case 1
                        ' Monthly period: only the end month is shown, e.g. a period ending in
                        ' March gives "03".
                        .Item("KalenderMonKz") = Format(Month(VoranmBisDatum), "00")
                    Case 2
                        ' Multi-month period shows start and end, e.g. "01 - 03". Any other
                        ' VerarbVoranmPeriode value leaves KalenderMonKz unset.
                        .Item("KalenderMonKz") = Format(Month(VoranmVonDatum), "00") + " - " + Format(Month(VoranmBisDatum), "00")
                End Select


                ' Wenn die Slashes fehlen, dann einbauen
                If (ZeileSteuerNr.IndexOf("/") < 0) And (ZeileSteuerNr.Length > 4) Then
                    ' A slash goes after the third character, e.g. "12345678" becomes "123/45678".
                    ' This writes back to the shared field ZeileSteuerNr, so a later call finds
                    ' the slash and leaves it alone. Values of one to four characters without a
                    ' slash are kept as they are.
                    ZeileSteuerNr = ZeileSteuerNr.Substring(0, 3) + "/" + ZeileSteuerNr.Substring(3)
                Else
                    If ZeileSteuerNr.Length = 0 Then
                        ' An empty tax number gets this fixed placeholder, so the field is never
                        ' blank.
                        ZeileSteuerNr = "999/9999"
                    End If
                End If
                .Item("Steuernummer") = ZeileSteuerNr

                If KanzleiVerarb Then ' Kanzliumsteuer
                    '------------------------------------
                    ' Mandant Steuernummer
                    '------------------------------------

                    'Mandant suche:
                    Dim zMandZusatz2 As String = ""
                    ' Only the first MaData row is read, and the optional name parts 2 and 3
                    ' become empty when they are DBNull.
                    If Not IsDBNull(MaData.Rows(0)("Mandname2")) Then zMandZusatz2 = MaData.Rows(0)("MandName2")
                    Dim zMandZusatz3 As String = ""
                    If Not IsDBNull(MaData.Rows(0)("Mandname3")) Then zMandZusatz3 = MaData.Rows(0)("MandName3")

                    ZeileObjName = MaData.Rows(0)("MandName")
                    ' Extra name parts are appended with " / " only when they are not blank, so
                    ' "ABC" with part 2 "XY" becomes "ABC / XY" and then "ABC / XY" in upper case.
                    If Trim(zMandZusatz2).Length > 0 Then ZeileObjName = ZeileObjName & " / " & zMandZusatz2
                    If Trim(zMandZusatz3).Length > 0 Then ZeileObjName = ZeileObjName & " / " & zMandZusatz3
                    ZeileObjName = UCase(ZeileObjName)

                    ' Splits the address at its last space by reversing it. "Hauptstraße 12"
                    ' reversed has its first space at position 3, so characters 1 to 2 give "12"
                    ' as house number and the rest, reversed back, gives "Hauptstraße". Without
                    ' any space, the first reversed character (the last original one) becomes the
                    ' house number and the address keeps the whole text.
                    ZeileAdr = StrReverse(MaData.Rows(0)("MandAnschrift"))
                    ZeileZHausnummer = StrReverse(Mid(ZeileAdr, 1, IIf(InStr(ZeileAdr, " ") <> 0, InStr(ZeileAdr, " ") - 1, 1)))
                    ZeileAdr = Mid(ZeileAdr, InStr(ZeileAdr, " ") + 1)
                    ZeileAdr = StrReverse(ZeileAdr)
                    'Mandant Adresse

                    '===== aktuell nicht benötigt, kann später kommen =============
                    .Item("Stiege") = ""
                    .Item("Tür") = ""
                    .Item("NationalitätSymbol") = ""
                    .Item("Telefon") = ""
                    ' The "0000" format pads a numeric postal code to four digits, e.g. 123
                    ' becomes "0123".
                    .Item("PLZ") = Format(MaData.Rows(0)("MandPlz"), "0000")
                    .Item("Ort") = UCase(MaData.Rows(0)("MandOrt"))
                Else ' Eigentümersteuer

                    ' The billing address is used only when the checkbox is ticked and name,
                    ' street, postal code and town are all filled in; otherwise the owner or
                    ' object address is used.
                    Dim chkObjRechnungsAnschDefined As Boolean = False
                    If chkObjRechAnschrift.Checked Then
                        chkObjRechnungsAnschDefined = IstRechnungsAnschriftVollständigVorhanden(ObjRow)
                    End If

                    If chkObjRechnungsAnschDefined Then
                        ZeileObjName = ObjRow("ObjReName").ToString
                        ZeileAdr = StrReverse(ObjRow("ObjReStr"))
                        ' Trimming the reversed text removes trailing spaces of the street, so the
                        ' split below does not find an empty house number.
                        ZeileAdr = Trim(ZeileAdr)

                        ZeileZHausnummer = ""
                        ZeileZHausnummer = StrReverse(Mid(ZeileAdr, 1, IIf(InStr(ZeileAdr, " ") <> 0, InStr(ZeileAdr, " ") - 1, 1)))
                        ZeileAdr = Mid(ZeileAdr, InStr(ZeileAdr, " ") + 1)
                        ZeileAdr = StrReverse(ZeileAdr)


                        ' The placeholder is set after the split, so the page shows the full text
                        ' " OBJEKT ADRESSE FEHLT " and, being non-numeric, the house number is
                        ' later printed empty.
                        If Len(ZeileAdr) = 0 Then
                            ZeileAdr = " OBJEKT ADRESSE FEHLT "
                            ZeileZHausnummer = " FEHLT "
                        End If

                        ' aktuell nicht benötigt, kann später kommen
                        .Item("Stiege") = ""
                        .Item("Tür") = ""
                        .Item("NationalitätSymbol") = ""
                        .Item("Telefon") = ""

                        Dim tmpPostleitzahl As String = "0000"
                        If ObjRow.IsNull("ObjRePost") = False AndAlso
                            Trim(ObjRow("ObjRePost").ToString).Length <> 0 Then

                            ' A short code is padded on the left, e.g. "123" becomes "0123"; a
                            ' missing or blank code stays "0000". The town in this branch is not
                            ' converted to upper case.
                            tmpPostleitzahl = ObjRow("ObjRePost").ToString.PadLeft(4, "0"c)
                        End If

                        .Item("PLZ") = tmpPostleitzahl
                        .Item("Ort") = ObjRow("ObjReOrt").ToString

                    Else
                        'Eigentümersteuer
                        Dim heRowIf99 As DataRow
                        ' An owner with number 99 takes priority over the object's own address.
                        heRowIf99 = EsGibtEinen99erHE()
                        If Not (heRowIf99 Is Nothing) Then 'Anschrift des Hauseigentümers verwenden
                            ' This replaces AdrData, which VervollständigeAdressdatenHE then
                            ' reads. CLng puts only an integer into the SQL text; a value that
                            ' cannot be converted throws and ends in the Catch block.
                            AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE  AdrNummer = " & CLng(heRowIf99("AdrNr")))
                            ZeileObjName = ""
                            ZeileAdr = ""
                            If AdrData.Rows.Count > 0 Then
                                If Not IsDBNull(AdrData.Rows(0)("AdrName")) Then ZeileObjName = RTrim(AdrData.Rows(0)("AdrName"))
                                If Not IsDBNull(AdrData.Rows(0)("AdrStrasse")) Then ZeileAdr = RTrim(AdrData.Rows(0)("AdrStrasse"))
                            End If


                            ' Here the placeholder is set before the split, so it is split like a
                            ' real street: " HAUSEIGENTÜMER ADRESSE FEHLT " becomes address
                            ' "HAUSEIGENTÜMER ADRESSE" and house number "FEHLT", and that number
                            ' is later printed empty.
                            If Len(ZeileAdr) = 0 Then
                                ZeileAdr = " HAUSEIGENTÜMER ADRESSE FEHLT "
                                ZeileZHausnummer = " FEHLT "
                            End If
                            ZeileAdr = StrReverse(ZeileAdr)
                            ZeileAdr = Trim(ZeileAdr)
                            ZeileZHausnummer = StrReverse(Mid(ZeileAdr, 1, IIf(InStr(ZeileAdr, " ") <> 0, InStr(ZeileAdr, " ") - 1, 1)))
                            ZeileAdr = Mid(ZeileAdr, InStr(ZeileAdr, " ") + 1)
                            ZeileAdr = StrReverse(ZeileAdr)

                            ' Fills Stiege, Tür, NationalitätSymbol, Telefon, PLZ and Ort from the
                            ' owner address. If the query returned no row, these fields stay unset
                            ' in this branch.
                            VervollständigeAdressdatenHE(newRow)

                        Else ' HEAdressdaten, keine anders geartete Rechnungsadresse im Objekt definiert und kein 99er HE existent
                            '-----------------------------------
                            ' Objekt Steuernummer
                            ' Je nach abgefragtem Wert
                            '-----------------------------------

                            ZeileAdr = StrReverse(ObjRow("ObjAnschrift"))
                            ' Same last-space split as in the client branch, applied to the object
                            ' address.
                            ZeileAdr = Trim(ZeileAdr)

                            ZeileZHausnummer = ""
                            ZeileZHausnummer = StrReverse(Mid(ZeileAdr, 1, IIf(InStr(ZeileAdr, " ") <> 0, InStr(ZeileAdr, " ") - 1, 1)))
                            ZeileAdr = Mid(ZeileAdr, InStr(ZeileAdr, " ") + 1)
                            ZeileAdr = StrReverse(ZeileAdr)
                            If Len(ZeileAdr) = 0 Then
                                ZeileAdr = " OBJEKT ADRESSE FEHLT "
                                ZeileZHausnummer = " FEHLT "
                            End If


                            ' For object type 1 the name is built from the split address, e.g.
                            ' "Eigentümergemeinschaft Hauptstraße 12".
                            If VerarbObjTypus = 1 Then
                                ZeileObjName = "Eigentümergemeinschaft " & ZeileAdr & " " & ZeileZHausnummer
                            Else
                                Dim zusatzBez As String = ""
                                If Not HeData Is Nothing Then
                                    ' More than one owner row in HeData adds " U.MITBES." (the
                                    ' literal in upper case) to an owner name taken from AdrData.
                                    If HeData.Rows.Count > 1 Then zusatzBez = UCase(" u.Mitbes.")
                                End If
                                ' Owner numbers 9999 and 9998 get the community name. The address
                                ' is then reset to the full object address, because the split
                                ' below runs again on whatever ZeileAdr holds.
                                If ObjRow("ObjHeHeNr") = 9999 Or ObjRow("ObjHeHeNr") = 9998 Then
                                    ZeileObjName = "Eigentümergemeinschaft " & ZeileAdr & " " & ZeileZHausnummer
                                    ZeileAdr = RTrim(ObjRow("ObjAnschrift"))
                                    If Len(ZeileAdr) = 0 Then
                                        ZeileAdr = " OBJEKT ADRESSE FEHLT "
                                        ZeileZHausnummer = " FEHLT "
                                    End If
                                Else

                                    ZeileObjName = ""
                                    ZeileAdr = ""

                                    ' AdrData is not queried here; it holds whatever the form
                                    ' loaded before this call. The name and street are taken from
                                    ' its first row.
                                    If AdrData.Rows.Count > 0 Then
                                        If Not IsDBNull(AdrData.Rows(0)("AdrName")) Then ZeileObjName = RTrim(AdrData.Rows(0)("AdrName")) & zusatzBez
                                        If Not IsDBNull(AdrData.Rows(0)("AdrStrasse")) Then ZeileAdr = RTrim(AdrData.Rows(0)("AdrStrasse"))
                                    End If


                                    If Len(ZeileAdr) = 0 Then
                                        ZeileAdr = " HAUSEIGENTÜMER ADRESSE FEHLT "
                                        ZeileZHausnummer = " FEHLT "
                                    End If
                                End If

                                ' Splits the street chosen above. In the 9999/9998 case this
                                ' repeats the split on the original object address.
                                ZeileAdr = StrReverse(ZeileAdr)
                                ZeileAdr = Trim(ZeileAdr)
                                ZeileZHausnummer = StrReverse(Mid(ZeileAdr, 1, IIf(InStr(ZeileAdr, " ") <> 0, InStr(ZeileAdr, " ") - 1, 1)))
                                ZeileAdr = Mid(ZeileAdr, InStr(ZeileAdr, " ") + 1)
                                ZeileAdr = StrReverse(ZeileAdr)

                            End If

                            '===== aktuell nicht benötigt, kann später kommen =============
                            .Item("Stiege") = ""
                            .Item("Tür") = ""
                            .Item("NationalitätSymbol") = ""
                            .Item("Telefon") = ""
                            ' The object's postal code and town are the default; the call below
                            ' replaces them with owner data when the name came from AdrData.
                            .Item("PLZ") = Format(ObjRow("ObjPlz"), "0000")
                            .Item("Ort") = UCase(ObjRow("ObjOrt"))

                            'Eigentümersteurer, HE Adresse einsetzen
                            If Not VerarbObjTypus = 1 And (ObjRow("ObjHeHeNr") <> 9999 And ObjRow("ObjHeHeNr") <> 9998) Then VervollständigeAdressdatenHE(newRow)

                        End If 'vorherige Anschrift ermittelt


                    End If 'chkObjRechnungsAnschDefined 
                End If 'Kanzleisteuer, Eigentümersteuer
            End With 'newRow 


            ' Unternehmensbezeichnung
            ' Adresse
            ' Hausnummer

            newRow("UnternehmensBezeich") = ZeileObjName
            newRow("Adresse") = ZeileAdr
            ' Only a numeric house number is kept; "12a" or the "FEHLT" placeholder results in an
            ' empty field.
            If IsNumeric(ZeileZHausnummer) Then
                newRow("Hausnummer") = ZeileZHausnummer
            Else
                newRow("Hausnummer") = ""
            End If
            ' Seite 1 UstVorauszahlung
            newRow("UstTab0") = UstTab(0)
            newRow("UstTab1") = UstTab(1)
            newRow("UstTab21") = UstTab(21)
            ÜbergabeTabelleSeite1.Rows.Add(newRow)


            ' Seite 2 Steuerbemessung
            newRow = ÜbergabeTabelleSeite2.NewRow
            With newRow
                .Item("ObjNr") = Pr_ObjNr
                'Bei 2015 entfallen die Positionen 01 bis 10, die Bemessungswerte werden eine Position weiter unten und links gedruckt
                .Item("UstTab11") = UstTab(11)
                .Item("UstTab12") = UstTab(12)
                .Item("UstTab15") = UstTab(15)
                .Item("UstTab17") = UstTab(17)
                .Item("UstTab18") = UstTab(18) ' UvaZ18:integer-zahl-mit-vorzeichen,
                .Item("UstTab19") = UstTab(19)
                .Item("UstTab16") = UstTab(16)
                .Item("UstTab20") = UstTab(20)
                .Item("UstTab22") = UstTab(22)
                .Item("UstTab1_22") = UstTab1(22)
                .Item("UstTab29") = UstTab(29)
                .Item("UstTab1_29") = UstTab1(29)

                ' Which positions are copied depends on the year: after 2015, positions 6 and 7
                ' (and 9 as well for 2021); up to 2015, positions 25 and 38 instead.
                If UVAJahr > 2015 Then
                    .Item("UstTab6") = UstTab(6)
                    .Item("UstTab1_6") = UstTab1(6)
                    .Item("UstTab7") = UstTab(7)
                    .Item("UstTab1_7") = UstTab1(7)
                    If UVAJahr = 2021 Then
                        .Item("UstTab9") = UstTab(9)
                        .Item("UstTab1_9") = UstTab1(9)
                    End If
                Else
                    .Item("UstTab25") = UstTab(25)
                    .Item("UstTab1_25") = UstTab1(25)
                    .Item("UstTab38") = UstTab(38)
                    .Item("UstTab1_38") = UstTab1(38)
                End If
                .Item("UstTab37") = UstTab(37)
                .Item("UstTab1_37") = UstTab1(37)
                .Item("UstTab52") = UstTab(52)
                .Item("UstTab1_52") = UstTab1(52)
                ' UstTab56 goes on page 2 before 2021, and on page 3 from 2020 on, so for 2020 it
                ' appears on both pages.
                If UVAJahr < 2021 Then .Item("UstTab56") = UstTab(56)
            End With
            ÜbergabeTabelleSeite2.Rows.Add(newRow)

            ' Seite 3 Berechnung erstattungsbetraege
            newRow = ÜbergabeTabelleSeite3.NewRow

            With newRow
                .Item("ObjNr") = Pr_ObjNr
                'Steuer richtet sich nach Zahlungseingang --> 2018 Physiologische Abfolge
                'in Tabelle Zahlungseingang werden nur die Beträge gem. 6a UstG erwartet
                'Abfrage nur für physiologische Abfolge relevant
                'Da beim Fremdbetrags- und Direktdruck Zw.Summen im Register Bankeingang stehen, wird hier .Item("UstTab56") initialisiert
                If UVAJahr > 2019 Then
                    .Item("UstTab56") = UstTab(56)
                End If

                .Item("UstTab57") = UstTab1(57)
                .Item("UstTab48") = UstTab(48)
                .Item("UstTab44") = UstTab(44)
                .Item("UstTab32") = UstTab(32)
                .Item("UstTab70") = UstTab(70)
                .Item("UstTab71") = UstTab(71)
                .Item("UstTab72") = UstTab(72)
                .Item("UstTab1_72") = UstTab1(72)
                .Item("UstTab73") = UstTab(73)
                .Item("UstTab1_73") = UstTab1(73)
                ' Positions 8 and 10 are taken only in the years where page 2 also carries the
                ' matching positions 6/7 and 9.
                If UVAJahr > 2015 Then
                    .Item("UstTab8") = UstTab(8)
                    .Item("UstTab1_8") = UstTab1(8)
                End If
                .Item("UstTab88") = UstTab(88)
                .Item("UstTab1_88") = UstTab1(88)
                If UVAJahr = 2021 Then
                    .Item("UstTab10") = UstTab(10)
                    .Item("UstTab1_10") = UstTab1(10)
                End If
                .Item("UstTab76") = UstTab(76)
                .Item("UstTab77") = UstTab(77)
                .Item("UstTab60") = UstTab(60)
                .Item("UstTab61") = UstTab(61)
                ' Position 83 goes on page 3 up to 2015 and on page 4 from 2016, so exactly one of
                ' the two pages holds it for any year.
                If UVAJahr < 2016 Then .Item("UstTab83") = UstTab(83)
            End With
            ÜbergabeTabelleSeite3.Rows.Add(newRow)

            ' Seite 4 Weitere Umsätze / Eigentümer Kasse
            newRow = ÜbergabeTabelleSeite4.NewRow
            With newRow
                .Item("ObjNr") = Pr_ObjNr
                If UVAJahr > 2015 Then
                    .Item("UstTab83") = UstTab(83)
                End If

                .Item("UstTab65") = UstTab(65)
                .Item("UstTab66") = UstTab(66)
                .Item("UstTab82") = UstTab(82)
                .Item("UstTab87") = UstTab(87)
                .Item("UstTab89") = UstTab(89)
                .Item("UstTab64") = UstTab(64)
                .Item("UstTab62") = UstTab(62)
                .Item("UstTab63") = UstTab(63)
                .Item("UstTab67") = UstTab(67)
                .Item("UstTab27") = UstTab(27)
                .Item("UstTab28") = UstTab(28)
                .Item("UstTab90") = UstTab(90)
                .Item("UstTab95") = UstTab(95)
                ' Totals and the surplus flag come from form fields computed before this call.
                .Item("GesamtBetrag") = GesamtBemess
                .Item("UStSumme5VST") = UStSumme5VST
                .Item("Überschuss") = ueberschuss
            End With


            ÜbergabeTabelleSeite4.Rows.Add(newRow)
            ' Resetting the flag here keeps a surplus from carrying over to the next object; if an
            ' exception happens first, it is not reset.
            ueberschuss = False

        Catch ex As Exception
            ' After an error the rows already added to earlier pages remain, so the later pages
            ' lack a row for this object.
            err.ProgrammName = "frmSteuer, in FormularVerarb"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when all four billing fields are non-null and not blank. An exception
    ''' returns False, which falls back to the owner or object address.
    ''' </summary>
    Private Function IstRechnungsAnschriftVollständigVorhanden(ByVal objRow As DataRow) As Boolean
        Try
            If (objRow.IsNull("ObjReName") OrElse Trim(objRow("ObjReName").ToString).Length = 0) Then Return False
            If (objRow.IsNull("ObjReStr") OrElse Trim(objRow("ObjReStr").ToString).Length = 0) Then Return False
            If (objRow.IsNull("ObjRePost") OrElse Trim(objRow("ObjRePost").ToString).Length = 0) Then Return False
            If (objRow.IsNull("ObjReOrt") OrElse Trim(objRow("ObjReOrt").ToString).Length = 0) Then Return False

            Return True ' alle Anschriftsinfos sind definiert

        Catch ex As Exception
            err.ProgrammName = "frmSteuer, in IstRechnungsAnschriftVollständigVorhanden"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies address details from the first AdrData row into the page 1 row, overwriting any
    ''' earlier values. Nothing changes when AdrData has no rows.
    ''' </summary>
    Private Sub VervollständigeAdressdatenHE(ByVal newRow As DataRow)
        With newRow
            If AdrData.Rows.Count > 0 Then
                ' AdrStiege ,AdrTuerNr ,AdrNation,AdrTelefonNr
                If Not IsDBNull(AdrData.Rows(0)("AdrStiege")) Then .Item("Stiege") = AdrData.Rows(0)("AdrStiege") Else .Item("Stiege") = ""
                If Not IsDBNull(AdrData.Rows(0)("AdrTuerNr")) Then .Item("Tür") = AdrData.Rows(0)("AdrTuerNr") Else .Item("Tür") = ""
                'nur die Nationalitaet wenn ungleich A anführen
                If Not IsDBNull(AdrData.Rows(0)("AdrNation")) Then
                    ' The nation code is printed only for foreign addresses; "A" and "AUT" give an
                    ' empty field.
                    If AdrData.Rows(0)("AdrNation") <> "A" And AdrData.Rows(0)("AdrNation") <> "AUT" Then
                        .Item("NationalitätSymbol") = AdrData.Rows(0)("AdrNation")
                    Else
                        .Item("NationalitätSymbol") = ""
                    End If
                Else
                    .Item("NationalitätSymbol") = ""
                End If


                If Not IsDBNull(AdrData.Rows(0)("AdrTelefonNr")) Then .Item("Telefon") = AdrData.Rows(0)("AdrTelefonNr") Else .Item("Telefon") = ""
                ' Postal code and town here replace the values written earlier in FormularVerarb.
                .Item("Plz") = Format(AdrData.Rows(0)("AdrPlz"), "0000")
                .Item("Ort") = UCase(AdrData.Rows(0)("AdrOrt"))

            End If
        End With

    End Sub

    ''' <summary>
    ''' Returns the first owner row with HeHeNr 99. It returns Nothing when HeData is not loaded,
    ''' when there is no match, or after an error.
    ''' </summary>
    Private Function EsGibtEinen99erHE() As DataRow
        Try
            If HeData Is Nothing = False Then
                ' The empty sort argument leaves the order unspecified, so when several owners
                ' have number 99, which row is taken is not defined.
                Dim sel() As DataRow = HeData.Select("HeHeNr = 99", "")
                If Not sel Is Nothing AndAlso sel.Length > 0 Then
                    Return sel(0)
                End If
            End If
            Return Nothing
        Catch ex As Exception
            err.ProgrammName = "frmSteuer, in EsGibtEinen99erHE"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

End Class
