' Loads charge positions for one object and owner into the shared OpData table, and builds a digit
' reference string for the form. VorschreibungenSelect queries Vorschreibungen and
' VorschreibungenSelectSubBn queries SubVorschreibungen with the same logic. Each picks a period,
' gets a date clause chosen by retwert from whereparaalongesetzen or its SubBn twin, and then
' filters by PoArtKennz (WertsichSteuerung) or by PoVarKz values derived from the month. Results
' stay in OpData, so callers must read them before the next select replaces them.
' MehrzweckfeldBilden depends only on its arguments and on the form's radio buttons.
Option Strict Off
Option Explicit On
Imports ixtaVik.modVariablen
Imports quariRa.funktionen
Imports quariRa.err
Imports hvwDBCon
Imports ixtaVik.HilfsMod
Imports ixtaVik.cTextJustify
Imports ixtaVik.mdlWsBerechnen
Imports quariRa.Checker
Imports hvwAllgError
Imports hvwZwInfo


Partial Public Class frmZahlscheinDruck
    Inherits quariRa.hvwStandardForm



    ' Endwert für WertSicherungssteuerung, wird in btnOk_Click auf 1 oder 2 gesetzt




#Region "Sachen vorher erledigen"




    ''' <summary>Vorschreibungen Daten holen</summary>
    Private Function VorschreibungenSelect(BeRow As DataRow, ObjNr As Integer, BeNr As Integer, BnNr As Integer, VoGeteilt As Boolean, Optional WertsichSteuerung As Boolean = False, Optional monstat As Date = Nothing, Optional monstatbis As Date = Nothing, Optional retwert As Integer = 0) As Boolean
        ' Every branch below replaces OpData. Exceptions land in the Catch, including those thrown
        ' by the date-clause builder or by VOvorselect. Dates enter the SQL through their string
        ' form, so DateValue must be able to read the date format of the current culture.
        Try
            Dim Datumwhere As String
            Dim datumstring As String = "datevalue('" & monstat & "') AND datevalue('" & monstatbis & "')"
            Dim monat As Integer

            Dim Postverschoben As Integer
            Dim Verständigungverschoben As Integer

            Dim VoPoBnNrWhere As String = ""
            ' A booking number above 10000 selects exactly that VoPoBNNr. Any other value,
            ' including 0 and exactly 10000, limits rows to VoPoBNNr below 10000.
            If BnNr > 10000 Then VoPoBnNrWhere = " AND VoPoBNNr =" & BnNr Else VoPoBnNrWhere = " AND VoPoBNNr < 10000"

            Select Case WertsichSteuerung
                Case True
                    ' In the WertsichSteuerung path the date clause uses monstat and monstatbis
                    ' exactly as passed; no period is taken from BeRow.
                    Datumwhere = whereparaalongesetzen(monstat, monstatbis, ObjNr, BeNr, retwert)
                    If VoGeteilt = False Then
                        ' Unsplit: the retwert date clause and the booking-number filter decide
                        ' which rows qualify. monstat must also lie in the object position's
                        ' validity, zero amounts are dropped, and only PoArtKennz 31 to 33 or 21
                        ' pass. Rows come sorted by ObjPoPlazierungNr.
                        OpData = OpCon.abfrageAusführen("SELECT ObjPoObjNr,ObjPoPlazierungNr,ObjPoNr,ObjPoSchlPos,apd.PoKurzBezeich,apd.PoVarKz,apd.PoMwstProz,vs.VoPoMwstProzent,vs.VoPoBetrag,vs.VoPoAbdatum FROM (ObjEntgPoDaten AS opo INNER JOIN Vorschreibungen AS vs ON opo.ObjPoNr = vs.VoPoNr AND opo.ObjPoObjNr = vs.VoPoObjNr) INNER JOIN AllgPostenDaten AS apd ON opo.ObjPoNr = apd.PoNr WHERE opo.ObjPoObjNr = " & ObjNr & " AND vs.VoPoBeNr = " & BeNr & Datumwhere & VoPoBnNrWhere & " AND DateValue('" & monstat & "') BETWEEN ObjPoAbdatum AND ObjPoBisdatum AND VoPoBetrag <> 0 AND (apd.PoArtKennz BETWEEN 31 AND 33 OR apd.PoArtKennz = 21)  ORDER BY ObjPoPlazierungNr")
                    Else
                        ' Split: same as the unsplit query, but monstat must also fall within the
                        ' Vorschreibung's own VoPoAbdatum to VoPoBisdatum range.
                        OpData = OpCon.abfrageAusführen("SELECT ObjPoObjNr,ObjPoPlazierungNr,ObjPoNr,ObjPoSchlPos,apd.PoKurzBezeich,apd.PoVarKz,apd.PoMwstProz,vs.VoPoMwstProzent,vs.VoPoBetrag,vs.VoPoAbdatum FROM (ObjEntgPoDaten AS opo INNER JOIN Vorschreibungen AS vs ON opo.ObjPoNr = vs.VoPoNr AND opo.ObjPoObjNr = vs.VoPoObjNr) INNER JOIN AllgPostenDaten AS apd ON opo.ObjPoNr = apd.PoNr WHERE opo.ObjPoObjNr = " & ObjNr & " AND vs.VoPoBeNr = " & BeNr & Datumwhere & VoPoBnNrWhere & " AND DateValue('" & monstat & "') BETWEEN ObjPoAbdatum AND ObjPoBisdatum AND DateValue('" & monstat & "') BETWEEN VoPoAbdatum AND VoPoBisdatum AND VoPoBetrag <> 0 AND (apd.PoArtKennz BETWEEN 31 AND 33 OR apd.PoArtKennz = 21)  ORDER BY ObjPoPlazierungNr")
                    End If

                Case Else
                    If VoGeteilt = True Then

                        ' For split prescriptions the booking number picks the period. 0 uses the
                        ' month up to the statement date. 2 uses the month of the reference date,
                        ' but only when Art is Verständigung. Any other value keeps the dates that
                        ' were passed in.
                        If BnNr = 0 Then
                            ' Postverschoben ermitteln
                            BnNr += 1
                            ' Example: a BnAuszugsDatum of 17 May gives monstat 1 May and
                            ' monstatbis 17 May of the same year.
                            monstatbis = BeRow!BnAuszugsDatum
                            monstat = DateSerial(Year(BeRow!BnAuszugsDatum), Month(BeRow!BnAuszugsDatum), 1)

                        ElseIf BnNr = 2 Then
                            ' Verständigung
                            If Art = ZahlscheinArt.Verständigung Then
                                BnNr += 1
                                ' Example: a BnBezugsDatum of 10 March gives the range 10 March to
                                ' 31 March. When Art is not Verständigung, the passed dates stay
                                ' unchanged.
                                monstat = BeRow!BnBezugsDatum
                                monstatbis = funktionen.dhLastDayinMonth(monstat)
                                BnNr = 0
                            End If
                        Else
                            BnNr += 1
                        End If
                    End If

                    ' Built only after the period adjustment above, so the retwert clause works on
                    ' the period chosen from BeRow.
                    Datumwhere = whereparaalongesetzen(monstat, monstatbis, ObjNr, BeNr, retwert)

                    ' Month returns 1 to 12, so monat runs from 2 to 13 and every value has a case
                    ' below. A monstat left at the default Date falls in January and yields 2.
                    monat = Month(monstat) + 1
                    ' Postverschoben repeats 17 to 22 in six-month blocks, and
                    ' Verständigungverschoben repeats 14 to 16 in three-month blocks. Example:
                    ' monstat in March gives monat 4, Postverschoben 19 and
                    ' Verständigungverschoben 16, so PoVarKz 0, 1, 4, 19 or 16 pass.
                    Select Case monat
                        Case 2
                            Postverschoben = 17
                            Verständigungverschoben = 14
                        Case 3
                            Postverschoben = 18
                            Verständigungverschoben = 15
                        Case 4
                            Postverschoben = 19
                            Verständigungverschoben = 16

                        Case 5
                            Postverschoben = 20
                            Verständigungverschoben = 14
                        Case 6
                            Postverschoben = 21
                            Verständigungverschoben = 15
                        Case 7
                            Postverschoben = 22
                            Verständigungverschoben = 16
                        Case 8
                            Postverschoben = 17
                            Verständigungverschoben = 14
                        Case 9
                            Postverschoben = 18
                            Verständigungverschoben = 15
                        Case 10
                            Postverschoben = 19
                            Verständigungverschoben = 16

                        Case 11
                            Postverschoben = 20
                            Verständigungverschoben = 14
                        Case 12
                            Postverschoben = 21
                            Verständigungverschoben = 15
                        Case 13
                            Postverschoben = 22
                            Verständigungverschoben = 16


                    End Select

                    If VoGeteilt = False Then

                        ' Unsplit: the retwert date clause and the booking-number filter apply. A
                        ' position qualifies when PoVarKz is 0, 1 or one of the three values
                        ' computed above.
                        OpData = OpCon.abfrageAusführen("SELECT ObjPoObjNr,ObjPoPlazierungNr,ObjPoNr,ObjPoSchlPos,apd.PoKurzBezeich,apd.PoVarKz,apd.PoMwstProz,vs.VoPoMwstProzent,vs.VoPoBetrag,vs.VoPoAbdatum FROM (ObjEntgPoDaten AS opo INNER JOIN Vorschreibungen AS vs ON opo.ObjPoNr = vs.VoPoNr AND opo.ObjPoObjNr = vs.VoPoObjNr) INNER JOIN AllgPostenDaten AS apd ON opo.ObjPoNr = apd.PoNr WHERE opo.ObjPoObjNr = " & ObjNr & " AND vs.VoPoBeNr = " & BeNr & Datumwhere & VoPoBnNrWhere & " AND DateValue('" & monstat & "') BETWEEN ObjPoAbdatum AND ObjPoBisdatum AND VoPoBetrag <> 0  AND (PoVarKz = 0 OR PoVarKz = 1 OR PoVarKz = " & monat & " OR PoVarKz = " & Postverschoben & " OR PoVarKz = " & Verständigungverschoben & " ) ORDER BY ObjPoPlazierungNr")
                    Else
                        ' Split: the period filter is monstat lying inside both the object and the
                        ' Vorschreibung validity ranges, and VoPoBNNr is not restricted in this
                        ' variant.
                        OpData = OpCon.abfrageAusführen("SELECT ObjPoObjNr,ObjPoPlazierungNr,ObjPoNr,ObjPoSchlPos,apd.PoKurzBezeich,apd.PoVarKz,apd.PoMwstProz,vs.VoPoMwstProzent,vs.VoPoBetrag,vs.VoPoAbdatum FROM (ObjEntgPoDaten AS opo INNER JOIN Vorschreibungen AS vs ON opo.ObjPoNr = vs.VoPoNr AND opo.ObjPoObjNr = vs.VoPoObjNr) INNER JOIN AllgPostenDaten AS apd ON opo.ObjPoNr = apd.PoNr WHERE opo.ObjPoObjNr = " & ObjNr & " AND vs.VoPoBeNr = " & BeNr & " AND DateValue('" & monstat & "') BETWEEN ObjPoAbdatum AND ObjPoBisdatum AND DateValue('" & monstat & "') BETWEEN VoPoAbdatum AND VoPoBisdatum AND VoPoBetrag <> 0  AND (PoVarKz = 0 OR PoVarKz = 1 OR PoVarKz = " & monat & " OR PoVarKz = " & Postverschoben & " OR PoVarKz = " & Verständigungverschoben & " ) ORDER BY ObjPoPlazierungNr")
                    End If
            End Select

        Catch ex As Exception
            ProgrammName = "frmZahlscheinDruck, in VorschreibungenSelect"

            VbStandardFehler(ex)

        End Try

    End Function

    ''' <summary>
    ''' Vorschreibungen der Unterbuchungskreise des Einheiteneigntümers holen
    ''' </summary>
    ''' <param name="BeRow">Buchungsdatenreihe</param>
    ''' <param name="ObjNr">Objekt</param>
    ''' <param name="BeNr">Eigentümernummer</param>
    ''' <param name="SubBnNr">Zeiger auf IDX dieses Unterbuchungskreises</param>
    Private Function VorschreibungenSelectSubBn(BeRow As DataRow, ObjNr As Integer, BeNr As Integer, SubBnNr As Integer, VoGeteilt As Boolean, Optional WertsichSteuerung As Boolean = False, Optional monstat As Date = Nothing, Optional monstatbis As Date = Nothing, Optional retwert As Integer = 0) As Boolean
        ' Mirrors VorschreibungenSelect for the SubVorschreibungen table and its SubVoPo columns.
        ' The period choice from BeRow, the month table and OpData as the target are the same, so
        ' a change to one method usually belongs in both.
        Try
            Dim Datumwhere As String
            Dim datumstring As String = "datevalue('" & monstat & "') AND datevalue('" & monstatbis & "')"
            Dim monat As Integer

            Dim Postverschoben As Integer
            Dim Verständigungverschoben As Integer

            ' Stays empty, so unlike the main method no booking-number restriction reaches the Sub
            ' queries.
            Dim SubVoPoBnNrWhere As String = ""

            Select Case WertsichSteuerung
                Case True
                    ' Must be the SubBn builder, because the clause it returns names columns of
                    ' the SubVorschreibungen alias vs.
                    Datumwhere = whereparaalongesetzenSubBn(monstat, monstatbis, ObjNr, BeNr, retwert)
                    If Not VoGeteilt Then
                        OpData = OpCon.abfrageAusführen("SELECT ObjPoObjNr,ObjPoPlazierungNr,ObjPoNr,ObjPoSchlPos,apd.PoKurzBezeich,apd.PoVarKz,apd.PoMwstProz,vs.SubVoPoMwstProzent,vs.SubVoPoBetrag,vs.SubVoPoAbdatum FROM (ObjEntgPoDaten AS opo INNER JOIN SubVorschreibungen AS vs ON opo.ObjPoNr = vs.SubVoPoNr AND opo.ObjPoObjNr = vs.SubVoPoObjNr) INNER JOIN AllgPostenDaten AS apd ON opo.ObjPoNr = apd.PoNr WHERE opo.ObjPoObjNr = " & ObjNr & " AND vs.SubVoPoBeNr = " & BeNr & Datumwhere & SubVoPoBnNrWhere & " AND DateValue('" & monstat & "') BETWEEN ObjPoAbdatum AND ObjPoBisdatum AND SubVoPoBetrag <> 0 AND (apd.PoArtKennz BETWEEN 31 AND 33 OR apd.PoArtKennz = 21)  ORDER BY ObjPoPlazierungNr")
                    Else
                        OpData = OpCon.abfrageAusführen("SELECT ObjPoObjNr,ObjPoPlazierungNr,ObjPoNr,ObjPoSchlPos,apd.PoKurzBezeich,apd.PoVarKz,apd.PoMwstProz,vs.SubVoPoMwstProzent,vs.SubVoPoBetrag,vs.SubVoPoAbdatum FROM (ObjEntgPoDaten AS opo INNER JOIN SubVorschreibungen AS vs ON opo.ObjPoNr = vs.SubVoPoNr AND opo.ObjPoObjNr = vs.SubVoPoObjNr) INNER JOIN AllgPostenDaten AS apd ON opo.ObjPoNr = apd.PoNr WHERE opo.ObjPoObjNr = " & ObjNr & " AND vs.SubVoPoBeNr = " & BeNr & Datumwhere & SubVoPoBnNrWhere & " AND DateValue('" & monstat & "') BETWEEN ObjPoAbdatum AND ObjPoBisdatum AND DateValue('" & monstat & "') BETWEEN SubVoPoAbdatum AND SubVoPoBisdatum AND SubVoPoBetrag <> 0 AND (apd.PoArtKennz BETWEEN 31 AND 33 OR apd.PoArtKennz = 21)  ORDER BY ObjPoPlazierungNr")
                    End If

                Case Else
                    If VoGeteilt = True Then

                        ' SubBnNr plays the role of BnNr. 0 takes the month up to
                        ' SubBnAuszugsDatum. 2, when Art is Verständigung, takes the rest of the
                        ' month of SubBnBezugsDatum. BeRow must therefore carry these Sub columns.
                        If SubBnNr = 0 Then
                            ' Postverschoben ermitteln
                            SubBnNr += 1
                            monstatbis = BeRow!SubBnAuszugsDatum
                            monstat = DateSerial(Year(BeRow!SubBnAuszugsDatum), Month(BeRow!SubBnAuszugsDatum), 1)

                        ElseIf SubBnNr = 2 Then
                            ' Verständigung
                            If Art = ZahlscheinArt.Verständigung Then
                                SubBnNr += 1
                                monstat = BeRow!SubBnBezugsDatum
                                monstatbis = funktionen.dhLastDayinMonth(monstat)
                                SubBnNr = 0
                            End If
                        Else
                            SubBnNr += 1
                        End If
                    End If

                    Datumwhere = whereparaalongesetzenSubBn(monstat, monstatbis, ObjNr, BeNr, retwert)

                    ' Same month mapping as in VorschreibungenSelect. Keep both tables identical
                    ' when either one changes.
                    monat = Month(monstat) + 1
                    Select Case monat
                        Case 2
                            Postverschoben = 17
                            Verständigungverschoben = 14
                        Case 3
                            Postverschoben = 18
                            Verständigungverschoben = 15
                        Case 4
                            Postverschoben = 19
                            Verständigungverschoben = 16

                        Case 5
                            Postverschoben = 20
                            Verständigungverschoben = 14
                        Case 6
                            Postverschoben = 21
                            Verständigungverschoben = 15
                        Case 7
                            Postverschoben = 22
                            Verständigungverschoben = 16
                        Case 8
                            Postverschoben = 17
                            Verständigungverschoben = 14
                        Case 9
                            Postverschoben = 18
                            Verständigungverschoben = 15
                        Case 10
                            Postverschoben = 19
                            Verständigungverschoben = 16

                        Case 11
                            Postverschoben = 20
                            Verständigungverschoben = 14
                        Case 12
                            Postverschoben = 21
                            Verständigungverschoben = 15
                        Case 13
                            Postverschoben = 22
                            Verständigungverschoben = 16
                    End Select

                    If VoGeteilt = False Then

                        ' Unsplit Sub query: the retwert clause plus the PoVarKz filter apply, and
                        ' zero amounts are excluded.
                        OpData = OpCon.abfrageAusführen("SELECT ObjPoObjNr,ObjPoPlazierungNr,ObjPoNr,ObjPoSchlPos,apd.PoKurzBezeich,apd.PoVarKz,apd.PoMwstProz,vs.SubVoPoMwstProzent,vs.SubVoPoBetrag,vs.SubVoPoAbdatum FROM (ObjEntgPoDaten AS opo INNER JOIN SubVorschreibungen AS vs ON opo.ObjPoNr = vs.SubVoPoNr AND opo.ObjPoObjNr = vs.SubVoPoObjNr) INNER JOIN AllgPostenDaten AS apd ON opo.ObjPoNr = apd.PoNr WHERE opo.ObjPoObjNr = " & ObjNr & " AND vs.SubVoPoBeNr = " & BeNr & Datumwhere & SubVoPoBnNrWhere & " AND DateValue('" & monstat & "') BETWEEN ObjPoAbdatum AND ObjPoBisdatum AND SubVoPoBetrag <> 0  AND (PoVarKz = 0 OR PoVarKz = 1 OR PoVarKz = " & monat & " OR PoVarKz = " & Postverschoben & " OR PoVarKz = " & Verständigungverschoben & " ) ORDER BY ObjPoPlazierungNr")
                    Else
                        ' Split Sub query: the period is given only by monstat lying inside both
                        ' validity ranges.
                        OpData = OpCon.abfrageAusführen("SELECT ObjPoObjNr,ObjPoPlazierungNr,ObjPoNr,ObjPoSchlPos,apd.PoKurzBezeich,apd.PoVarKz,apd.PoMwstProz,vs.SubVoPoMwstProzent,vs.SubVoPoBetrag,vs.SubVoPoAbdatum FROM (ObjEntgPoDaten AS opo INNER JOIN SubVorschreibungen AS vs ON opo.ObjPoNr = vs.SubVoPoNr AND opo.ObjPoObjNr = vs.SubVoPoObjNr) INNER JOIN AllgPostenDaten AS apd ON opo.ObjPoNr = apd.PoNr WHERE opo.ObjPoObjNr = " & ObjNr & " AND vs.SubVoPoBeNr = " & BeNr & " AND DateValue('" & monstat & "') BETWEEN ObjPoAbdatum AND ObjPoBisdatum AND DateValue('" & monstat & "') BETWEEN SubVoPoAbdatum AND SubVoPoBisdatum AND SubVoPoBetrag <> 0  AND (PoVarKz = 0 OR PoVarKz = 1 OR PoVarKz = " & monat & " OR PoVarKz = " & Postverschoben & " OR PoVarKz = " & Verständigungverschoben & " ) ORDER BY ObjPoPlazierungNr")
                    End If
            End Select

        Catch ex As Exception
            ProgrammName = "frmZahlscheinDruck, in VorschreibungenSelectSubBn"

            VbStandardFehler(ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns a SQL fragment starting with " AND" that restricts the VoPo dates according to
    ''' retwert. ObjNr and benr are Strings, so Integer arguments rely on Option Strict Off
    ''' conversion. There is no Try here, so errors surface in the calling select's Catch.
    ''' </summary>
    Private Function whereparaalongesetzen(monstat As Date, monstatbis As Date, ObjNr As String, benr As String, retwert As Integer) As String
        Dim VoAbdatumwhere As String
        Dim datumstring As String = "datevalue('" & monstat & "') AND datevalue('" & monstatbis & "')"

        Select Case retwert
            Case 31, 41
                ' For 31 and 41, VOvorselect decides. True restricts VoPoBisdatum to the range
                ' monstat to monstatbis; False falls back to monstat lying within the validity
                ' range.
                Dim ergebnis As Boolean = VOvorselect(ObjNr, benr, monstat, monstatbis)

                If ergebnis = True Then
                    VoAbdatumwhere = " AND VoPoBisdatum BETWEEN " & datumstring
                Else
                    VoAbdatumwhere = " AND DateValue('" & monstat & "') BETWEEN VoPoAbdatum AND VoPoBisdatum"
                End If
            Case 32, 42
                ' For 32 and 42 the start date VoPoAbdatum must lie in the range, so prescriptions
                ' that begin within the period are taken.
                VoAbdatumwhere = " AND VoPoAbdatum BETWEEN " & datumstring
            Case Else
                ' Every other retwert, including the default 0, takes the prescriptions valid on
                ' monstat.
                VoAbdatumwhere = " AND DateValue('" & monstat & "') BETWEEN VoPoAbdatum AND VoPoBisdatum"
        End Select
        Return VoAbdatumwhere

    End Function

    ''' <summary>
    ''' Same decision table as whereparaalongesetzen, but with SubVoPo column names. Cases 31 and 41
    ''' consult the same VOvorselect.
    ''' </summary>
    Private Function whereparaalongesetzenSubBn(monstat As Date, monstatbis As Date, ObjNr As String, benr As String, retwert As Integer) As String
        Dim SubVoPoAbdatumwhere As String
        Dim datumstring As String = "datevalue('" & monstat & "') AND datevalue('" & monstatbis & "')"

        Select Case retwert
            Case 31, 41
                Dim ergebnis As Boolean = VOvorselect(ObjNr, benr, monstat, monstatbis)

                If ergebnis = True Then
                    SubVoPoAbdatumwhere = " AND SubVoPoBisdatum BETWEEN " & datumstring
                Else
                    SubVoPoAbdatumwhere = " AND DateValue('" & monstat & "') BETWEEN SubVoPoAbdatum AND SubVoPoBisdatum"
                End If
            Case 32, 42
                SubVoPoAbdatumwhere = " AND SubVoPoAbdatum BETWEEN " & datumstring
            Case Else
                SubVoPoAbdatumwhere = " AND DateValue('" & monstat & "') BETWEEN SubVoPoAbdatum AND SubVoPoBisdatum"
        End Select
        Return SubVoPoAbdatumwhere

    End Function


    ''' <summary>
    ''' Builds a digit string from the object, owner and booking numbers, optionally prefixed by a
    ''' period counter derived from ZahlschPerDatum. The format follows the checked radio button:
    ''' normal, blank with owner data, or Nothing for any other choice.
    ''' </summary>
    Private Function MehrzweckfeldBilden(ObjNr As Integer, BeNr As Integer, BnNr As Integer, ZahlschPerDatum As Date) As String
        Try

            Dim Monat, Jahr As Integer
            Dim OnlineFdtidl As Long
            Dim MZtext As String = ""
            Dim BeNrCheck As String
            Dim ObjNr00, BeNr0, BnNr00 As String
            Dim MehrzeckfeldString As String = ""
            Dim ErsteArrayNr As Integer
            'Suche ersten Array Wert für diese Buchung
            For i As Integer = 0 To 10

                ' Keeps the last multiple of 70 (from 0 to 700) whose month offset from the base
                ' literal is not after ZahlschPerDatum. If even the base date is later,
                ' ErsteArrayNr stays 0. DateValue parses the literal using the current culture.
                If DateAdd(DateInterval.Month, 70 * i, DateValue("01-04-2003")) <= ZahlschPerDatum Then
                    ErsteArrayNr = 70 * i
                End If

            Next

            If rdNormalZs.Checked Then
                ' The two-digit year converts implicitly to Integer. Values below 31 are moved
                ' past 99, so the years 2000 to 2030 become 100 to 130 and the counter keeps
                ' rising across the century change.
                Jahr = Format$(ZahlschPerDatum, "yy")
                If Jahr < 31 Then Jahr = Jahr + 100
                Jahr = Jahr - 6
                Monat = Format$(ZahlschPerDatum, "MM")
                ' Example: June 2015 gives Jahr = 15 + 100 - 6 = 109, and 109 * 12 + 6 - 1058 =
                ' 256.
                OnlineFdtidl = (Jahr * 12) + Monat - 1058

                ' Only counters above 89 are rebased. Continuing the example with ErsteArrayNr 140
                ' gives 256 - 140 = 116.
                If OnlineFdtidl > 89 Then OnlineFdtidl = OnlineFdtidl - ErsteArrayNr
                ' Values still above 99 wrap into the range 10 to 109: 116 Mod 100 + 10 = 26.
                If OnlineFdtidl > 99 Then OnlineFdtidl = OnlineFdtidl Mod 100 + 10
                MZtext = OnlineFdtidl
            End If

            ' Fixed-width padding keeps each part in its place: 5 digits for the object, 4 for the
            ' owner and 2 for the booking. Larger numbers exceed their width and shift everything
            ' that follows.
            ObjNr00 = Format$(ObjNr, "00000")
            BeNr0 = Format$(BeNr, "0000")
            BnNr00 = Format$(BnNr, "00")

            If rdNormalZs.Checked Then
                If BeNr > 999 Then
                    ' A four-digit owner number leaves no room for the counter, so a single 0
                    ' leads. Example: 0 + 00123 + 1234 + 01.
                    MehrzeckfeldString = 0 & ObjNr00 & BeNr0 & BnNr00
                Else
                    ' Smaller owner numbers drop the leading pad digit: BeNr 42 gives "0042", and
                    ' Mid yields "042". MZtext then leads instead of the 0.
                    BeNrCheck = Mid$(BeNr0, 2, 3)
                    MehrzeckfeldString = MZtext & ObjNr00 & BeNrCheck & BnNr00
                End If
            ElseIf rdLeerZsBeDaten.Checked Then

                ' Blank slips with owner data always use the 0 prefix and the full four-digit
                ' owner number, with no period counter.
                MehrzeckfeldString = 0 & ObjNr00 & BeNr0 & BnNr00

            Else
                ' Callers must handle this Nothing separately from the empty string returned on
                ' error.
                MehrzeckfeldString = Nothing
            End If

            Return MehrzeckfeldString

        Catch ex As Exception
            ProgrammName = "frmZahlscheinDruck, in MehrzweckfeldBilden"
            VbStandardFehler(ex)
            ' After the error is reported, an empty string is returned.
            Return ""


        End Try

    End Function


#End Region


End Class
