Imports System.Runtime.InteropServices
Imports GlobaleConstants
Imports hvwDBCon
Imports GlobaleEnumerationen
Imports quariRa
Imports VB = Microsoft.VisualBasic

Partial Public Class frmBkAbr
    Inherits quariRa.hvwStandardForm

    ' eigenschaften welche die checkbox wegen Eig und Objektabr anzeigen

    ' verwende Objektvariable für die Datatable, so daß sie darin die Ergebnisse im Objektverlauf speichern
    Private BuData As DataTable
    'ÜbergabeTabellenStruktur:
    'ObjNr
    'BlockPos
    'Konto
    'KontoBezeichnung
    'Ust
    'Betrag
    'EINAusKz
    'Datum
    'Beleg
    'Text
    'VerdichtungsKz
    'UstProz
    'SchlGes
    'SchlAnt
    'SchlAntBetrag
    'SchlBez
    'ObjBe
    'BeNr
    'BnNr
    'BeAdresse
    'AnzSVZeilen
    'BerechneteUstZeile
    'IstInstandhaltungsBlock


    Private BeErgebnisse As Hashtable

    ''' <summary>
    ''' Read by both detail procedures as the VAT part of the BeErgebnisse key; when it is not
    ''' numeric, 0 is used in its place.
    ''' </summary>
    Private ErmittelterUstProz As String

    ' 6.10.2010 hinzugefügt zur Abrechnung nach Konten in Buch verbuchter MoSal und Saldo beim Objektsaldovortrag einbeziehen ----------------------------------------------------------------
#Region " Variablendeklaration "

    ''' <summary>
    ''' Condenses all bookings of one account in the period into a single ÜbergabeTabelle row. The
    ''' text lists each booking as day.month, plus "/receipt" where one applies, and the amount is
    ''' the signed sum. For example, 05.03 with receipt 12, amount 100 and sign 1, plus 20.04 with
    ''' receipt 0, amount 30 and sign -1, gives "05.03/12, 20.04" and 70. The amount is added to
    ''' ObjektErgebnisse. Outside object mode, SchlAntBetr is also added to BeErgebnisse.
    ''' </summary>
    Private Sub BuchungsDatumszeilenVerarb(ByVal Pr_ObjNr As String, ByVal row As DataRow, _
                                           ByVal AbrVonDatum As Date, ByVal AbrBisDatum As Date, ByVal EinAusKz As Integer, _
                                           Optional ByVal SchlGes As String = "", Optional ByVal SchlBez As String = "", _
                                           Optional ByVal SchlAnt As String = "", Optional ByVal SchlAntBetr As String = "", Optional ByVal FNullBeNr As String = "", Optional FNullBnNr As String = "")
        Try
            ' Starts empty so the first booking gets no leading separator; it becomes ", " after
            ' the first entry.
            Dim StrTrennen As String = ""
            Dim row2 As DataRow
            'SQL-Abfrage auf die Buchungen durchführen
            Call BuDetailSelect(Pr_ObjNr, row!JBuKontoNr, AbrVonDatum, AbrBisDatum)
            'DB-Data2 auswerten (Datatable auf die die Abfrage ausgeführt wurde)
            If BuData.Rows.Count = 0 Then
                'keine Datensätze, Prozedur beenden
                Exit Sub
            End If
            ' Collects the booking list and the signed total; SumBetrag starts at the Decimal
            ' default of 0.
            Dim BuchstringGesamt As String = ""
            Dim BuchstringEinzel As String
            Dim BuchungenZumDatum As String
            Dim SumBetrag As Decimal
            'Datensätze suchen die zur aktuell übergebenen Konto und Bk-Pos passen
            For Each row2 In BuData.Rows
                Dim row3 As DataRow
                ' The loop reads BuData right after BuDetailSelect, so that call must leave this
                ' account's bookings for the period in BuData.
                row3 = row2
                'nächste buchung verarbeiten

                'Buchung formatieren und der Datatable hinzufügen
                If row3!BuBelegNr > 0 And row3!BuBelegNr < 999999 Then
                    ' Only receipt numbers from 1 to 999998 are appended; any other value leaves
                    ' just the date.
                    BuchungenZumDatum = "/" & row3!BuBelegNr
                Else
                    BuchungenZumDatum = Nothing
                End If
                ' Concatenating Nothing adds no text, so a booking without a usable receipt shows
                ' only "dd.MM".
                BuchstringEinzel = Format(row3!BuDatum, "dd.MM") & BuchungenZumDatum
                BuchstringGesamt = BuchstringGesamt & StrTrennen & BuchstringEinzel
                StrTrennen = ", "

                'Summe für den Text bilden
                SumBetrag = SumBetrag + row3!BuBetrag * row3!BuSHVorzeichen
            Next
            ' True when the per-account balance line option is off; the VAT text is then wrapped
            ' in parentheses.
            Dim AusDruckGemäßAnfangssaldoZeile As Boolean = IIf(optSaldenzeileJeKonto.Checked = True, False, True)
            Dim row1 As DataRow
            ' The row is built from the table schema and only added at the very end, so an
            ' exception on the way leaves ÜbergabeTabelle unchanged.
            row1 = ÜbergabeTabelle.NewRow
            With row1
                !ObjNr = Pr_ObjNr
                !BlockPos = row!JKontoBkBlockPos
                !BlockText = BkBlockTextEntnehmen(!BlockPos)
                !Konto = row!JBuKontoNr
                !KontoBezeichnung = row!JKontobezeichnung
                !Ust = IIf(AusDruckGemäßAnfangssaldoZeile = True, "(" & UstProzBetexten(row) & ")", UstProzBetexten(row))
                !Betrag = SumBetrag
                If ObjektAbr Then
                    ' In object mode the totals are kept per object and block position. A missing
                    ' Hashtable key yields Nothing, which late-bound addition treats as zero.
                    ObjektErgebnisse(Pr_ObjNr & !BlockPos) += !Betrag
                Else
                    ' Outside object mode the key also carries BeNr and BnNr, so each unit gets
                    ' its own block total.
                    ObjektErgebnisse(Pr_ObjNr & !BlockPos & FNullBeNr & FNullBnNr) += !Betrag
                End If
                !EinAusKz = EinAusKz
                !Datum = ""
                !Beleg = ""
                !Text = BuchstringGesamt
                !VerdichtungsKz = row!JKontoBkAbrVerdichtKz
                If ObjektAbr = True Then
                    ' Object mode takes the display text unchanged; the other branch derives a
                    ' short code from the account's VAT setting.
                    row1!UstProz = UstProzBetexten(row)
                Else
                    'Einzel nach ObjBe dann Ust berücksichtigen
                    ' gültige Ust Texte 00, 10, 20, be00, be10
                    Select Case row!JKontoAbrUstProz
                        ' Uses the rate in the first BnData row: 0 gives "-00-", and both 10 and
                        ' 20 give "-20-". Any other rate leaves UstProz unset.
                        Case 98
                            Select Case BnData.Rows(0).Item("BnMwstProzent")
                                Case 0
                                    !UstProz = "-00-"
                                Case 10, 20
                                    !UstProz = "-20-"
                            End Select
                        ' Like 98, but 10 and 20 are kept apart.
                        Case 99
                            Select Case BnData.Rows(0).Item("BnMwstProzent")
                                Case 0
                                    !UstProz = "-00-"
                                Case 10
                                    !UstProz = "-10-"
                                Case 20
                                    !UstProz = "-20-"
                            End Select
                        ' Codes 900, 910 and 920 map to fixed texts with no BnData lookup.
                        Case 900
                            !UstProz = "Be00"
                        Case 910
                            !UstProz = "Be10"
                        Case 920
                            !UstProz = "Be20"
                        ' Any other code is written with two digits; for example, 0 becomes "00"
                        ' and 20 stays "20".
                        Case Else
                            !UstProz = Format(row!JKontoAbrUstProz, "00") 'wert ist 00 20
                    End Select
                    !SchlGes = SchlGes
                    !SchlAnt = SchlAnt
                    !SchlBez = SchlBez

                    !ObjBe = Pr_ObjNr & FNullBeNr
                    !BeNr = FNullBeNr
                    !BnNr = FNullBnNr
                    !BeAdresse = "Adresse" & vbNewLine & "PewPew"
                    !SchlAntBetrag = SchlAntBetr
                    Dim MwStProz As Integer = 0
                    ' A non-numeric value leaves 0, so the key still gets a VAT part.
                    If IsNumeric(ErmittelterUstProz) Then MwStProz = ErmittelterUstProz
                    ' Sums the share amount per object, block, BeNr and rate. For example, "12",
                    ' 3, "05" and 10 give the key "1230510". SchlAntBetr is a string, so a
                    ' non-numeric value throws and lands in the Catch.
                    BeErgebnisse(Pr_ObjNr & !BlockPos & FNullBeNr & MwStProz) += SchlAntBetr
                End If

                !AnzSVZeilen = AnzSvZeilen
                !BerechneteUstZeile = False
                !IstInstandhaltungsBlock = GetInstandhKennz(row!JKontoBkBlockPos)
            End With

            'Übergabetabelle erweitern
            ÜbergabeTabelle.Rows.Add(row1)
        Catch ex As Exception
            ' The error report names the procedure and both mode flags.
            err.ProgrammName = "frmBkAbr, in BuchungsDatumszeilenVerarb (Obj:" & IIf(ObjektAbr = True, "Ja", "Nein") & _
            ",Eigentümer:" & IIf(EigentümerAbr = True, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    'SvBetrag bilden
    'SvBetrag ist der SaldoVortrag zum Jahresanfang (Saldo des Vorjahres)
    Private Function SVBilden(ByVal Pr_ObjNr As String, ByVal row As DataRow, _
                              ByVal AbrVonDatum As Date, ByVal AbrBisDatum As Date) As Decimal
        Try

            ' Start of the year of AbrVonDatum; with the next line the range runs from 1 January
            ' to the day before the period starts.
            Dim DatumVom1Tag1Jahres As Date = Format("01.01." & DatePart("yyyy", AbrVonDatum), "dd.MM.yy")
            ' For AbrVonDatum 15.03.2021 the range is 01.01.2021–14.03.2021. For 01.01.2021 the
            ' end date is 31.12.2020, so the range is empty and the result is 0.
            Dim DatumEinenTagFrüher As Date = Format(DateAdd("d", -1, AbrVonDatum), "dd.MM.yy")
            Dim SVSaldo As Decimal


            SVSaldo = 0
            ' Sums signed amounts in the booking table for that year, skipping rows with a
            ' correction mark and BuArt '90'. It replaces the shared BuData, so earlier contents
            ' are lost.
            BuData = BuCon.abfrageAusführen("SELECT (SUM([BuBetrag] * BuSHVorzeichen)) as SVSaldo " & _
           " FROM ObjKanzleiBuchungen" & CStr(AbrVonDatum.Year) & _
           " WHERE BuObjNr = " & Pr_ObjNr & _
           " AND BuKontoNr = '" & row!JBuKontoNr & "'" & _
           " AND ((BuKorrKz) IS NULL OR rtrim(BuKorrKz) = '')" & _
           " AND BuArt <> '90'" & _
           " AND (BuDatum " & _
           "Between datevalue('" & DatumVom1Tag1Jahres & "') " & _
           "AND datevalue('" & DatumEinenTagFrüher & "')) "
           )
            ' An aggregate query normally returns one row; this guards the case where none comes
            ' back.
            If BuData.Rows.Count = 0 Then Return 0
            With BuData.Rows(0)
                'Summenfelder auswerten (falls Null dann 0)
                If IsDBNull(!SvSaldo) Then
                    ' SUM over no matching bookings returns NULL, which is read as 0.
                    SVSaldo = 0
                Else
                    SVSaldo = !SvSaldo
                End If
            End With
            Return SVSaldo
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in SVBilden (Obj:" & IIf(ObjektAbr = True, "Ja", "Nein") & _
            ",Eigentümer:" & IIf(EigentümerAbr = True, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
            ' Returns 0 on error as well, so callers see the same value as for "no opening
            ' balance".
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Writes one ÜbergabeTabelle row per month that has bookings in the period, using the signed
    ''' monthly sum from the year table of AbrBisDatum. The first result column (MonKontoSaldo)
    ''' becomes Betrag. Outside object mode, the key share goes to BeErgebnisse once per call.
    ''' </summary>
    Private Sub BuMonSaldenDetailVerarb(ByVal Pr_ObjNr As String, ByVal row As DataRow, _
                              ByVal AbrVonDatum As Date, ByVal AbrBisDatum As Date, ByVal EinAusKz As Integer, _
                              Optional ByVal SchlGes As String = "", Optional ByVal SchlBez As String = "", _
                              Optional ByVal SchlAnt As String = "", Optional ByVal SchlAntBetr As String = "", Optional ByVal FNullBeNr As String = "", Optional FNullBnNr As String = "")
        Try
            ' Keeps the share from being added to BeErgebnisse once per month row.
            Dim SchlAPosErstellt As Boolean = False
            Dim row1 As DataRow
            'Buchungen in dem Jahr des AbrBisDatum, wie beim Saldo
            BuData = BuCon.abfrageAusführen("SELECT SUM([BuBetrag] * BuSHVorzeichen) as MonKontoSaldo, " & _
           " datepart('m', BuDatum) as Monat" & _
           " FROM ObjKanzleiBuchungen" & CStr(AbrBisDatum.Year) & _
           " WHERE BuObjNr = " & Pr_ObjNr & _
           " AND BuKontoNr = '" & row!JBuKontoNr & "'" & _
           " AND ((BuKorrKz) IS NULL OR rtrim(BuKorrKz) = '')" & _
           " AND BuArt <> '90'" & _
           " AND (BuDatum " & _
           "Between datevalue('" & AbrVonDatum & "') " & _
           "AND datevalue('" & AbrBisDatum & "')) " & _
           "GROUP BY datepart('m', BuDatum) ")
            ' No bookings in the period means no rows and no change to any totals.
            If BuData.Rows.Count = 0 Then
                Exit Sub
            End If

            Dim AusDruckGemäßAnfangssaldoZeile As Boolean = IIf(optSaldenzeileJeKonto.Checked = True, False, True)
            'SQL-Abfrage auf die Buchungen durchführen
            'DB-Data2 auswerten (Datatable auf die die Abfrage ausgeführt wurde)
            'Buchungsdatensätze übergabetabelle hinzufügen

            'Übergabetabelle bestücken
            For Each row2 As DataRow In BuData.Rows
                row1 = ÜbergabeTabelle.NewRow
                ' Block, account and result handling match BuchungsDatumszeilenVerarb, so the
                ' totals of both procedures build up under the same keys.
                With row1
                    !ObjNr = Pr_ObjNr
                    !BlockPos = row!JKontoBkBlockPos
                    !BlockText = BkBlockTextEntnehmen(!BlockPos)
                    !Konto = row!JBuKontoNr
                    !KontoBezeichnung = row!JKontobezeichnung
                    !Ust = IIf(AusDruckGemäßAnfangssaldoZeile = True, "(" & UstProzBetexten(row) & ")", UstProzBetexten(row))
                    !Betrag = row2(0) 'Monatssaldo
                    ' Each monthly amount is added in turn, so ObjektErgebnisse ends up with the
                    ' period total.
                    If ObjektAbr Then
                        ObjektErgebnisse(Pr_ObjNr & !BlockPos) += !Betrag
                    Else
                        ObjektErgebnisse(Pr_ObjNr & !BlockPos & FNullBeNr & FNullBnNr) += !Betrag
                    End If
                    !EinAusKz = EinAusKz
                    ' Text mit Monatsangabe füllen 
                    !Text = ""
                    'Text bei verdichtung nach monat oder jahr eintragen format der ausgabe als "septe. 10 (ohne Text) 
                    If row!JKontoBkAbrVerdichtKz = 2 Or row!JKontoBkAbrVerdichtKz = 3 Then _
                    !Text = Format(DateSerial(CInt(Format(AbrBisDatum, "yyyy")), CInt(row2!Monat), 1), "MMMM yyyy") ', gemeint ist Jahr des Abr-Bis-Datums
                    !Datum = ""
                    !Beleg = ""
                    !VerdichtungsKz = row!JKontoBkAbrVerdichtKz
                    ' The fields set in this branch exist only for the per-unit run.
                    If ObjektAbr = False Then
                        !SchlGes = SchlGes
                        !SchlAnt = SchlAnt
                        !SchlBez = SchlBez

                        !BeNr = FNullBeNr
                        !BnNr = FNullBnNr
                        !ObjBe = Pr_ObjNr & FNullBeNr
                        !BeAdresse = "Adresse" & vbNewLine & "PewPew"
                        ' Only the last month row carries the share and the others get 0, so
                        ' summing the column counts it once.
                        If BuData.Rows.IndexOf(row2) = BuData.Rows.Count - 1 Then
                            !SchlAntBetrag = SchlAntBetr
                        Else
                            !SchlAntBetrag = 0
                        End If

                        ' Same key as in BuchungsDatumszeilenVerarb: object, block, BeNr and rate,
                        ' with 0 when ErmittelterUstProz is not numeric.
                        Dim MwStProz As Integer = 0
                        If IsNumeric(ErmittelterUstProz) Then MwStProz = ErmittelterUstProz
                        ' Added only on the first pass, so several months do not multiply the
                        ' share. For example, three months with share 40 add 40, not 120.
                        If Not SchlAPosErstellt Then BeErgebnisse(Pr_ObjNr & row!JKontoBkBlockPos & FNullBeNr & MwStProz) += SchlAntBetr
                        SchlAPosErstellt = True
                    End If

                    !AnzSVZeilen = AnzSvZeilen
                    !BerechneteUstZeile = False
                    !IstInstandhaltungsBlock = GetInstandhKennz(row!JKontoBkBlockPos)
                End With
                'Übergabetabelle erweitern
                ÜbergabeTabelle.Rows.Add(row1)
            Next
        Catch ex As Exception
            ' The error report follows the same pattern as the other procedures.
            err.ProgrammName = "frmBkAbr, in BuMonSaldenDetailVerarb (Obj:" & IIf(ObjektAbr = True, "Ja", "Nein") & _
            ",Eigentümer:" & IIf(EigentümerAbr = True, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

End Class
