' Partial form code that works out new amounts for a unit's positions from a reference rate, reads
' the amounts the unit is currently charged, and records position rows for a letter table.
' CalcPvaRichtwert collects the inputs (VAT percent, area key, the rate column picked by WsBlKz,
' reduction percent, the old rate typed into inpRWAlt) and calls CalcPvaPosten, which writes the
' shared new-amount fields and their Kz flags. VoSelectPva fills the matching ALT and Nr fields
' from Vorschreibungen. PVAaltneuVergleich reads both sets, so it gives a meaningful answer only
' after those two have run for the same unit. The lookup and insert helpers work on the in-memory
' tables Iv1Data and Iv2Data.
Imports JetOleDb
Imports GlobaleProperties
Imports InputFeld.sylavoTextBox
Imports quariRa._sylavoAllgFunk
Imports quariRa._sylavoAllgData
Imports quariRa._sylavoAllgDatum
Imports quariRa._sylavoEmail
Imports quariRa._sylavoDataGrid
Imports quariRa._sylavoTabellen
Imports quariRa._sylavoStrings
Imports sylavoAllgError.MainErrModul

Partial Public Class frmWertsicherung
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Old reference rate typed by the user; CalcPvaRichtwert reads it and substitutes 2.18 when it
    ''' parses to 0.
    ''' </summary>
    Friend WithEvents inpRWAlt As InputFeld.InputField

    'Neue Variable für PVA
    Public curUstBetrMieteNeu As Decimal


    ''' <summary>
    ''' Amounts currently charged for the unit, filled by VoSelectPva and compared against the new
    ''' amounts in PVAaltneuVergleich.
    ''' </summary>
    Public curEinreihungALT As Decimal
    Public curMieteALT As Decimal
    Public curUstBetrMieteALT As Decimal
    Public curAbschlag30ALT As Decimal
    Public curJahresAbschl50ALT As Decimal

    ''' <summary>
    ''' VoPoNr of the row each ALT amount came from; VoSelectPva does not reset these, so a position
    ''' missing on a later call keeps the number from an earlier one.
    ''' </summary>
    Public curEinreihungNr As Long
    Public curMieteNr As Long
    Public curUstBetrMieteNr As Long
    Public curAbschlag30Nr As Long
    Public curJahresAbschl50Nr As Long

    ''' <summary>
    ''' Rate read from the RichtwData column chosen by WsBlKz and passed to CalcPvaPosten as
    ''' uberRWBetrag; a WsBlKz outside 0 to 9 leaves the previous value in place.
    ''' </summary>
    Public curRWProz As Decimal

    ''' <summary>
    ''' Returns the first Iv1Data row matching object, unit and position number, or Nothing when
    ''' none matches; the filter is built from integers, so no quoting is needed.
    ''' </summary>
    Private Function GetBeWertsBriefeObjBePoSubBn(ByVal objNr As Integer, ByVal beNr As Integer, ByVal poNr As Integer) As DataRow

        Dim Rows As DataRow() = Iv1Data.Select("SubIvObjNr = " & objNr.ToString() & " And SubIvBeNr = " & beNr.ToString() & " And SubIvPoNr = " & poNr.ToString(), "")

        If Rows Is Nothing OrElse Rows.Length = 0 Then
            Return Nothing
        Else
            Return Rows(0)
        End If

    End Function

    ''' <summary>
    ''' Same lookup as GetBeWertsBriefeObjBePoSubBn, but against Iv2Data and its SubIv2 column
    ''' names.
    ''' </summary>
    Private Function GetBeWertsBriefe2ObjBePoSubBn(ByVal objNr As Integer, ByVal beNr As Integer, ByVal poNr As Integer) As DataRow

        Dim Rows As DataRow() = Iv2Data.Select("SubIv2ObjNr = " & objNr.ToString() & " And SubIv2BeNr = " & beNr.ToString() & " And SubIv2PoNr = " & poNr.ToString(), "")

        If Rows Is Nothing OrElse Rows.Length = 0 Then
            Return Nothing
        Else
            Return Rows(0)
        End If

    End Function

    ''' <summary>
    ''' Appends one Iv2Data row whose keys come from beRow and whose position data come from voRow,
    ''' then hands its string form to InsertIntoTest for SubBeWertsBriefe2. The optional dates
    ''' default to 1900-01-01, meaning "not given": only a later date replaces the date copied from
    ''' voRow.
    ''' </summary>
    Private Sub NeuerWsBrief2DatensatzSubBn(ByVal beRow As DataRow, ByVal postenBetragAlt As Decimal, ByVal postenBetragNeu As Decimal,
                                            ByVal voRow As DataRow, ByVal poInfoKennz As Integer,
                                            Optional ByVal voPoAbDatum As DateTime = #1/1/1900#, Optional ByVal voPoBisDatum As DateTime = #1/1/1900#)
        Dim newRow As DataRow

        newRow = Iv2Data.NewRow()

        With newRow
            .Item("SubIv2ObjNr") = beRow.Item("BeObjNr")
            .Item("SubIv2BeNr") = beRow.Item("BeBeNr")
            .Item("SubIv2SubBnNr") = beRow.Item("SubBnSubBnNr")
            .Item("SubIv2PoNr") = voRow.Item("SubVoPoNr")
            .Item("SubIv2PoBetragAlt") = postenBetragAlt
            .Item("SubIv2PoBetragNeu") = postenBetragNeu
            .Item("SubIv2PoMwstProzent") = voRow.Item("SubVoPoMwstProzent")
            .Item("SubIv2PoIndexKennz") = voRow.Item("PoIndexKennz")
            .Item("SubIv2PoArtKennz") = voRow.Item("PoArtKennz")
            .Item("SubIv2PoInfoKennz") = poInfoKennz
            .Item("SubIv2PoAbDatum") = voRow.Item("SubVoPoAbDatum")
            If voPoAbDatum > CDate("01.01.1900") Then .Item("SubIv2PoAbDatum") = voPoAbDatum
            .Item("SubIv2PoBisdatum") = voRow.Item("SubVoPoBisDatum")
            If voPoBisDatum > CDate("01.01.1900") Then .Item("SubIv2PoBisdatum") = voPoBisDatum
        End With

        Iv2Data.Rows.Add(newRow)

        ' The row is added to Iv2Data before conversion, so a later GetBeWertsBriefe2ObjBePoSubBn
        ' call already finds it.
        Dim newIvString As String = ConvertIv2FieldsIntoStringSubBn(newRow)
        InsertIntoTest("SubBeWertsBriefe2", newIvString)

    End Sub

    ''' <summary>
    ''' Returns True at the first differing pair, checked in the order Einreihung, Miete, USt,
    ''' Abschlag30, JahresAbschl50, and False only when all five match. The new values are rounded
    ''' to two decimals in CalcPvaPosten, so a difference below one cent in an old amount still
    ''' counts. After an exception it reports the error and returns the default False.
    ''' </summary>
    Private Function PVAaltneuVergleich() As Boolean
        Try

            If curEinreihung <> curEinreihungALT Then
                PVAaltneuVergleich = True
                Exit Function
            End If

            If curMieteNeu <> curMieteALT Then
                PVAaltneuVergleich = True
                Exit Function
            End If

            If curUstBetrMieteNeu <> curUstBetrMieteALT Then
                PVAaltneuVergleich = True
                Exit Function

            End If

            If curAbschlag30 <> curAbschlag30ALT Then
                PVAaltneuVergleich = True
                Exit Function
            End If

            If curJahresAbschl50 <> curJahresAbschl50ALT Then
                PVAaltneuVergleich = True
                Exit Function
            End If


            PVAaltneuVergleich = False


        Catch ex As Exception

            err.ProgrammName = "frmWertsicherung, In PVAAltNeuVergleich"
            err.VbStandardFehler(ex)


        End Try
    End Function


    ''' <summary>
    ''' Validates the unit's data, then calls CalcPvaPosten; the real results are the fields that
    ''' call sets. The function's own return value is 0 on every path, including success and the
    ''' early exits.
    ''' </summary>
    Public Function CalcPvaRichtwert(ByVal BeRow As DataRow) As Decimal

        Try

            ' A VAT percent of 0 is refused outright, before any query runs.
            If BeRow.Item("BnMwstProzent") = 0 Then
                MsgBox("Bn-Mwst-Prozent 0 nicht möglich. Bitte ändern...", MsgBoxStyle.Critical, "Fehler")
                Return 0
            End If

            Dim nutzflAlt As Decimal
            Dim nutzfl As Integer

            ' An area key number of 0 on the object falls back to key position 1.
            If ObjData.Rows(0).Item("ObjNutzflSchlnr") = 0 Then
                nutzfl = 1
            Else
                nutzfl = CInt(ObjData.Rows(0).Item("ObjNutzflSchlnr"))
            End If

            ' Fetches the unit's key amount at that position valid on Info.Monatsstatus; only the
            ' first row is used, as the area.
            Dim NeuQuDaten As DataTable = dbMandant.GetDatenAsDataTable("Select BeSchlBetrag " _
                                                                & "FROM BeSchlDaten  " _
                                                                & "WHERE  " _
                                                                & "BeSchlObjNr = " & BeRow.Item("BeObjNr") _
                                                                & " And BeSchlBeNr = " & BeRow.Item("BeBeNr") _
                                                                & " And BeSchlSchlPos = " & nutzfl _
                                                                & " And " _
                                                                & "DateValue('" & Info.Monatsstatus & "') " _
                                                                & "between BeSchlAbdatum and BeSchlBisdatum ")

            If NeuQuDaten.Rows.Count = 0 Then
                MsgBox("Keine Schlüssel vorhanden")
                Return 0
            End If

            nutzflAlt = CDec(NeuQuDaten.Rows(0)("BeSchlBetrag"))

            'Sollte Nutzfläche 0 sein wegen Division...
            If nutzflAlt = 0 Then
                MsgBox("Schlüssel Nutzfl ist 0. Kalkulation nicht möglich")
                Return 0
            End If

            'Bundesland für Richtwert ermitteln
            If IsDBNull(WsBlKz) Then
                MsgBox("RichtwertFeld " & curRWProz & " hat einen NULL WERT")
                fehlerText = "RichtwertFeld " & curRWProz & " hat einen NULL WERT"
            End If

            Select Case WsBlKz
                ' Code 0 means no specific region, so the calculation stops and FehlerEingetreten
                ' is set; codes 1 to 9 each pick one RichtwData column from the first row.
                Case 0
                    MsgBox("Das Bundesland für den Richwert steht auf Allgemein. Die Berechnung für den BN kann somit nicht erfolgen")
                    FehlerEingetreten = True
                    Exit Function
                Case 1
                    curRWProz = RichtwData.Rows(0).Item("RichtwBetragWien")
                Case 2
                    curRWProz = RichtwData.Rows(0).Item("RichtwBetragNOe")
                Case 3
                    curRWProz = RichtwData.Rows(0).Item("RichtwBetragOOe")
                Case 4
                    curRWProz = RichtwData.Rows(0).Item("RichtwBetragSbg")
                Case 5
                    curRWProz = RichtwData.Rows(0).Item("RichtwBetragTirol")
                Case 6
                    curRWProz = RichtwData.Rows(0).Item("RichtwBetragVbg")
                Case 7
                    curRWProz = RichtwData.Rows(0).Item("RichtwBetragBgl")
                Case 8
                    curRWProz = RichtwData.Rows(0).Item("RichtwBetragStmk")
                Case 9
                    curRWProz = RichtwData.Rows(0).Item("RichtwBetragKtn")
            End Select


            ' A missing reduction percent stops here, because CByte on a null would fail in the
            ' call below.
            If IsDBNull(BeRow.Item("BnKuerzungsproz")) = True Then
                MsgBox("Es wurde kein Kürzungsprozentsatz beim diesem BN angelegt. Division durch 0 nicht möglich")
                Exit Function
            End If

            ' The new-amount fields are cleared first, so a BNMwstProz other than 10 or 20 leaves
            ' curEinreihung at 0 instead of a stale value.
            curMieteNeu = 0
            curUstBetrMieteNeu = 0
            curAbschlag30 = 0
            curJahresAbschl50 = 0
            curEinreihung = 0

            Dim curRWAltUberg As Decimal

            If CDbl(inpRWAlt.Text) = 0 Then
                curRWAltUberg = 2.18
            Else
                curRWAltUberg = CDec(inpRWAlt.Text)
            End If


            CalcPvaPosten(curRWProz, nutzflAlt, CByte(BeRow.Item("BnMwstProzent")), CDate(BeRow.Item("BnBezugsDatum")), CStr(BeRow.Item("BeKategorie")), CByte(BeRow.Item("BnKuerzungsproz")), curRWAltUberg)

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in CalcPvaRichtwert"
            err.VbStandardFehler(ex)
        End Try
    End Function
    ''' <summary>
    ''' Computes the new amounts from rate, area, VAT percent, move-in date, category and reduction
    ''' percent. Example for 2010 (AbschlagPro 50): area 80, rate 5, VAT 10, category "B", move-in
    ''' before 2009, reduction 35, old rate 2.18. Then Pos is 174.4, Miete 400, USt -36.36, Abschlag
    ''' -120, Abschlag30 -109.09, Abschlag1 -52.8, JahresAbschl50 -48, UberfSumme 227.2, WSsumme
    ''' 147.68 (below 174.4), and Einreihung (227.2-174.4)/1.1 negated is -48.
    ''' </summary>
    Public Sub CalcPvaPosten(ByVal uberRWBetrag As Decimal, ByVal uberQuMetre As Decimal,
                            ByVal BNMwstProz As Byte, ByVal BnEinzug As Date, ByVal BeKat As String,
                            ByVal BnKuerzProz As Byte, ByVal curRWAltUberg As Double)

        Try


            Dim Abstand As Single = 0
            Dim AbschlagPro As Integer

            ' Only 2009 to 2011 set a percentage; any other year leaves AbschlagPro at 0, so
            ' curAbschlag1 and the yearly deduction come out 0.
            Select Case Year(Info.Monatsstatus)
                Case 2009
                    Abstand = 1.75
                    AbschlagPro = 75
                Case 2010
                    Abstand = 1.5
                    AbschlagPro = 50
                Case 2011
                    Abstand = 1.25
                    AbschlagPro = 25
            End Select

            Dim curUbergTrennungNeg As Decimal
            Dim curUbergTrennungPos As Decimal

            ' Old rate times area, kept with both signs for the sums below.
            curUbergTrennungNeg = curRWAltUberg * uberQuMetre * -1
            curUbergTrennungPos = curRWAltUberg * uberQuMetre


            'MIETE ERMITTELN
            '---------------------------------------
            curMieteNeu = uberQuMetre * uberRWBetrag

            ' VAT contained in a gross amount, taken as amount/(100+p)*p and negated; 400 at 10%
            ' gives -36.36.
            curUstBetrMieteNeu = (curMieteNeu / (100 + BNMwstProz) * BNMwstProz) * -1
            '----------------------------------------


            'ABSCHLAG ERMITTELN
            '----------------------------------------
            Dim curAbschlag As Decimal
            Dim curMax30ProzAbschlagUstBetr As Decimal


            '30% Abschlag ermitteln
            curAbschlag = (curMieteNeu / 100) * 30
            curAbschlag = curAbschlag * (-1)

            'USt vom Abschlag ermitteln (aus Netto Brutto rechnen)

            curMax30ProzAbschlagUstBetr = (curAbschlag / (100 + BNMwstProz) * BNMwstProz)

            ' Any category other than "A", the empty one included, gets the 30% deduction net of
            ' its VAT; "A" zeroes curAbschlag as well, so it also drops out of curAbschlag1 and
            ' curUberfSumme.
            If (BeKat <> "A" Or BeKat = "" Or IsDBNull(BeKat)) Then
                curAbschlag30 = curAbschlag - curMax30ProzAbschlagUstBetr
            Else
                curAbschlag30 = 0
                curAbschlag = 0
            End If

            Dim curMietAbschlg As Decimal
            curMietAbschlg = curMieteNeu + curAbschlag

            Dim curHelpUberforderung As Decimal
            curHelpUberforderung = curMietAbschlg - curUbergTrennungPos

            Dim curHelpAbschlAblieferung As Decimal
            curHelpAbschlAblieferung = (curHelpUberforderung * ((100 - AbschlagPro) / 100))


            'JAHRESABSCHL 50%+VSt ermiteln
            '--------------------------------------------

            Dim curAbschlag1 As Decimal
            Dim curUStBetrag1 As Decimal
            Dim curEH_Hoehe As Decimal


            ' Rent plus deduction, minus the old-rate amount, times AbschlagPro percent, negated:
            ' with the example (400-174.4-120)*50% = 52.8, giving -52.8.
            curAbschlag1 = (curMieteNeu + curUbergTrennungNeg + curAbschlag) / 100 * AbschlagPro
            curAbschlag1 = curAbschlag1 * -1

            curUStBetrag1 = (curAbschlag1 / (100 + BNMwstProz) * BNMwstProz)


            'ABSCHLAG ERMITTELN: ENDE
            '----------------------------------------

            '----------------------------------------------
            '50% JahresAbschlag ermitteln

            If BnEinzug < DateValue("01.01.2009") Then
                curJahresAbschl50 = curAbschlag1 - curUStBetrag1
            Else
                curJahresAbschl50 = 0
                curAbschlag1 = 0

            End If

            '-----------------------------------------------

            'Einreihung ermitteln 

            Dim curUberfSumme As Decimal

            'Alte Einreihungsberechnung auf korrekte Netto-Werte geändert am 14.12.2009

            curUberfSumme = curMieteNeu + curAbschlag + curAbschlag1
            curEH_Hoehe = (curUberfSumme / 100) * BnKuerzProz

            ' Share left after the reduction percent; it decides which of the two formulas below
            ' sets curEinreihung.
            Dim curWSsumme As Decimal = (curUberfSumme * ((100 - BnKuerzProz) / 100))

            ' When the remaining share is below the old-rate amount, the excess over that amount
            ' is used; otherwise the reduction share of the sum. Either result is divided by 1.1
            ' or 1.2 to remove VAT, and other VAT percents leave curEinreihung unchanged.
            If BNMwstProz = 10 Then
                If curWSsumme < curUbergTrennungPos Then
                    curEinreihung = curUberfSumme - curUbergTrennungPos
                    curEinreihung = curEinreihung / 1.1 'ust 10%
                Else
                    curEinreihung = curUberfSumme * (BnKuerzProz / 100)
                    curEinreihung = curEinreihung / 1.1 'ust 10%
                End If
            ElseIf BNMwstProz = 20 Then
                If curWSsumme < curUbergTrennungPos Then
                    curEinreihung = curUberfSumme - curUbergTrennungPos
                    curEinreihung = curEinreihung / 1.2 'ust 20%
                Else
                    curEinreihung = curUberfSumme * (BnKuerzProz / 100)
                    curEinreihung = curEinreihung / 1.2 'ust 20%
                End If
            End If

            ' Negated like the other deduction positions, so a positive excess becomes a negative
            ' amount.
            curEinreihung *= -1

            'die Werte runden


            curJahresAbschl50 = Format(curJahresAbschl50, "#,##0.00")
            curEinreihung = Format(curEinreihung, "#,##0.00")
            curAbschlag30 = Format(curAbschlag30, "#,##0.00")
            curMieteNeu = Format(curMieteNeu, "#,##0.00")
            curUstBetrMieteNeu = Format(curUstBetrMieteNeu, "#,##0.00")

            ' Each Kz flag is True exactly when its rounded amount is non-zero.
            If curJahresAbschl50 <> 0 Then
                JahrAbschl50Kz = True
            Else
                JahrAbschl50Kz = False
            End If


            If curAbschlag30 <> 0 Then
                Abschl30Kz = True
            Else
                Abschl30Kz = False
            End If

            If curEinreihung <> 0 Then
                EinreihungKz = True
            Else
                EinreihungKz = False
            End If


            If curMieteNeu <> 0 Then
                MieteKz = True
            Else
                MieteKz = False
            End If


        Catch ex As Exception

            err.ProgrammName = "frmWertsicherung, in CalcPvaPosten"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Loads the unit's current positions and stores the amount and VoPoNr of each kind in the ALT
    ''' and Nr fields. Only rows with VoPoBnNr below 10000 that are valid on Info.Monatsstatus and
    ''' whose PoArtKennz is 1 or 41 to 45 are read, ordered by VoPoNr.
    ''' </summary>
    Private Sub VoSelectPva(ByVal BeRow As DataRow)
        Try

            ' Amounts are cleared, so a kind with no matching row compares as 0 in
            ' PVAaltneuVergleich.
            curMieteALT = 0
            curUstBetrMieteALT = 0
            curAbschlag30ALT = 0
            curJahresAbschl50ALT = 0
            curEinreihungALT = 0

            Dim bandBn As String = " AND (PoArtKennz = 1 OR PoArtKennz = 41 OR PoArtKennz = 42 OR PoArtKennz = 43 OR PoArtKennz = 44 OR PoArtKennz = 45)"

            VoData = dbMandant.GetDatenAsDataTable("SELECT PoKurzBezeich, PoArtKennz, PoIndexKennz, VoPoObjNr, " _
                                                   & "VoPoBeNr, " _
                                                   & "VoPoNr, VoPoBetrag, " _
                                                   & "VoPoMwstProzent, VoPoÄndArt, " _
                                                   & "VoPoAbDatum, " _
                                                   & "VoPoBisDatum " _
                                                   & "FROM Vorschreibungen" _
                                                   & " LEFT JOIN AllgPostenDaten ON Vorschreibungen.VoPoNr = AllgPostenDaten.PoNr " _
                                                   & "WHERE  VoPoObjNr = " & BeRow.Item("BeObjNr") _
                                                   & " and " _
                                                   & "VoPoBeNr = " _
                                                   & BeRow.Item("BeBeNr") _
                                                   & " AND VoPoBnNr<10000 AND " _
                                                   & " DateValue('" _
                                                   & Info.Monatsstatus _
                                                   & "') " _
                                                   & " between VoPoAbdatum and VoPoBisdatum " _
                                                   & bandBn _
                                                   & " ORDER BY VoPoNr ")

            For Each voPoBez As DataRow In VoData.Rows

                With voPoBez

                    ' Kind 1 counts only at VoPoNr 1, and kind 43 only at VoPoNr 4; for kinds 41
                    ' and 42 any number matches, and the highest VoPoNr wins because rows arrive
                    ' in ascending order.
                    If .Item("PoArtKennz") = 1 And .Item("VoPoNr") = 1 Then
                        curMieteALT = .Item("VoPoBetrag")
                        curMieteNr = .Item("VoPoNr")

                    ElseIf .Item("PoArtKennz") = 41 Then
                        curUstBetrMieteALT = .Item("VoPoBetrag")
                        curUstBetrMieteNr = .Item("VoPoNr")

                    ElseIf .Item("PoArtKennz") = 42 Then
                        curAbschlag30ALT = .Item("VoPoBetrag")
                        curAbschlag30Nr = .Item("VoPoNr")

                    ElseIf .Item("PoArtKennz") = 43 And .Item("VoPoNr") = 4 Then
                        curJahresAbschl50ALT = .Item("VoPoBetrag")
                        curJahresAbschl50Nr = .Item("VoPoNr")

                    End If

                    'ÄNDERUNG AM 30.08.2010
                    'Einreihung neu oder alt getrennt eintragen

                    If BeRow.Item("BnKuerzungsproz") = 35 Then
                        If .Item("PoArtKennz") = 44 Then
                            curEinreihungALT = .Item("VoPoBetrag")
                            curEinreihungNr = .Item("VoPoNr")
                        End If
                    ElseIf BeRow.Item("BnKuerzungsproz") = 45 Then

                        If .Item("PoArtKennz") = 45 Then
                            curEinreihungALT = .Item("VoPoBetrag")
                            curEinreihungNr = .Item("VoPoNr")
                        End If
                    Else

                        'nur für einreihungen bzw. kuerzungsprozent
                    End If
                End With
            Next


        Catch ex As Exception

            err.ProgrammName = "frmWertsicherung, in VoSelectPVA"
            err.VbStandardFehler(ex)

        End Try
    End Sub

End Class
