' Assigns incoming payments, held as rows of a work table, to object, Be and Bn numbers and a
' period date, and finds Bestandnehmer by bank data or by name. ZerlegeMehrzweckfeldSetZuordnung
' is the main path. It reads the numeric purpose field in two digit layouts and verifies each one
' with ObjChekk against BestandnehmerDaten, using Bn4StellenCheck to break ties. For month-model
' keys it chains PerDatumEntschlüsseln, GetObjektMonatsstatus and SetZiPerDatum to fill ZiPerDat.
' FindBnByNamensteile matches by name and confirms candidates through FindBnByVorschreibungen,
' which compares the payment with the monthly charge total; all queries go through the passed
' DbAccessor.
Imports hvwDbAccessor

Public Module AllgMethodenZahleingang

    ''' <summary>
    ''' Turns a two-digit month key into a two-element list, element 0 the two-digit year value and
    ''' element 1 the month 1 to 12. The booking date selects a 70-month block and VerarbBuchjahr
    ''' selects the offset rule. On any exception it returns an empty list, which callers must check
    ''' before indexing.
    ''' </summary>
    Public Function PerDatumEntschlüsseln(ByVal Schlüssel As Integer, ByVal buchungsDatum As Date, ByVal VerarbBuchjahr As Integer,
                                          ByVal dbMandant As DbAccessor,
                                          ByVal info As hvwZwInfo.hvwZwInfo) As List(Of Integer)

        ' Funktion , die mir den entsprechendn Monatsschlüssel (Der PER Datum 01.MM.JJJJ nach Musterliste Buktra entschlüsselt)    
        Dim Monat, Startmonat As Integer, test As Decimal, databezug As Date
        Dim i, serverSchl, serverMon, serverJahr As Integer

        Try

            ' Only the month and year of the booking date matter, so it is truncated to the first
            ' of its month before being compared with the block boundaries.
            databezug = DateSerial(Year(buchungsDatum), Month(buchungsDatum), 1)

            ' The boundaries rise with i, so the last i that passes wins and Startmonat becomes
            ' the largest multiple of 70 months from the base date that is not after databezug.
            ' For example, 100 months after the base date gives i = 1, so Startmonat = 70. If the
            ' date lies before the base date, Startmonat and serverJahr stay 0.
            For i = 0 To 10

                If DateAdd("m", 70 * i, "01-04-2003") <= databezug Then
                    Startmonat = 70 * i
                    serverJahr = DatePart("yyyy", DateAdd("m", 70 * (i + 1), "01-04-2003"))
                Else
                End If
            Next

            ' Keys 19 to 32 are moved into the next 70-month block when the booking year lies
            ' within one year of the year that block starts in.
            If Schlüssel >= 19 And Schlüssel <= 32 Then
                If ((DatePart("yyyy", databezug) >= serverJahr - 1) And (DatePart("yyyy", databezug) <= serverJahr + 1)) Then
                    Startmonat = Startmonat + 70
                End If
            End If

            ' Keys below 90 use the offset 1052 and wrap the year by 92. Keys from 90 up always
            ' add 70, then use 1058 and wrap by 100.
            If Schlüssel < 90 Then
                ' Before processing year 2004 the block start is ignored and only keys below 70
                ' are shifted by 70.
                If VerarbBuchjahr < 2004 Then
                    If Schlüssel < 70 Then Schlüssel = Schlüssel + 70
                Else
                    Schlüssel = Schlüssel + Startmonat
                End If
                Schlüssel = Schlüssel + 1052
                ' Worked example with key 5, Startmonat 0 and a later processing year: 5 + 1052 =
                ' 1057, and 1057 / 12 floors to 88. Monat = 1056, year = 88 + 6 = 94 and month =
                ' 1057 - 1056 = 1, giving the result {94, 1}.
                test = Schlüssel / 12
                serverSchl = Int(test)
                Monat = serverSchl * 12

                serverSchl = serverSchl + 6
                serverMon = Schlüssel - Monat


                ' A remainder of 0 means an exact multiple of 12, which is read as December of the
                ' previous year. For example, 1056 gives 88 + 6 - 1 = 93 and month 12.
                If serverMon = 0 Then
                    serverMon = 12
                    serverSchl = serverSchl - 1
                End If

                ' Keeps the year value below 100. For example, key 10 with Startmonat 70 gives 80
                ' + 1052 = 1132, which floors to 94 when divided by 12. That gives year 100, month
                ' 4, and the year wraps to 8.
                If serverSchl > 99 Then serverSchl = serverSchl - 92
            Else
                If VerarbBuchjahr < 2004 Then
                    If Schlüssel < 70 Then Schlüssel = Schlüssel + 70
                Else
                    Schlüssel = Schlüssel + 70
                End If
                ' Worked example with key 95 and a later processing year: 95 + 70 + 1058 = 1223,
                ' and 1223 / 12 floors to 101. The year is 101 + 6 = 107, the month is 1223 - 1212
                ' = 11, and after the wrap below the result is {7, 11}.
                Schlüssel = Schlüssel + 1058
                test = Schlüssel / 12
                serverSchl = Int(test)
                Monat = serverSchl * 12

                serverSchl = serverSchl + 6
                serverMon = Schlüssel - Monat


                If serverMon = 0 Then
                    serverMon = 12
                    serverSchl = serverSchl - 1
                End If

                If serverSchl > 99 Then serverSchl = serverSchl - 100
            End If


            ' The order is fixed: callers read index 0 as the year and index 1 as the month.
            Dim daten As New List(Of Integer)
            daten.Add(serverSchl)
            daten.Add(serverMon)

            Return daten

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            Return New List(Of Integer)
        End Try

    End Function

    ''' <summary>
    ''' Returns the object's status date from ObjDaten. When the object has no row or a null date it
    ''' uses info.Monatsstatus instead, and on an exception it returns a fixed literal date after
    ''' showing the message.
    ''' </summary>
    Public Function GetObjektMonatsstatus(objNr As Integer, ByVal dbMandant As DbAccessor, ByVal info As hvwZwInfo.hvwZwInfo) As Date
        Try
            Dim dt As DataTable = dbMandant.GetDatenAsDataTable("SELECT ObjNummer, ObjHvStatusDatum FROM ObjDaten WHERE ObjNummer = " & objNr)
            If dt IsNot Nothing Then
                If dt.Rows.Count > 0 Then
                    If Not dt.Rows(0).IsNull("ObjHvStatusDatum") Then
                        Return CDate(dt.Rows(0)("ObjHvStatusDatum"))
                    End If
                End If
            End If
            Return info.Monatsstatus
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            Return CDate("01.08.2023")
        End Try

    End Function


    ''' <summary>
    ''' Returns "MM.JJ" only when the first of that month is a valid date no more than 6 months
    ''' before or after the object's status date; otherwise it returns an empty string.
    ''' </summary>
    Public Function SetZiPerDatum(ByVal PerMM As String, ByVal PerJJ As String, ByVal objektMonStat As Date) As String

        Try
            If IsDate("01." & PerMM & "." & PerJJ) Then
                Dim d As Date = CDate("01." & PerMM & "." & PerJJ)

                ' DateDiff counts month boundaries from d to the status date, so a positive value
                ' means the status date is later. For example, month 3 against month 10 of the
                ' same year gives 7, which is rejected, while 6 is still accepted.
                Dim Monatsabstand As Integer = DateDiff(DateInterval.Month, d, objektMonStat)
                If Monatsabstand > 6 Or Monatsabstand < -6 Then
                    Return ""
                Else
                    Return PerMM & "." & PerJJ
                End If

            Else
                Return ""
            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            Return ""

        End Try


    End Function

    ''' <summary>
    ''' Fills ZiObjNr, ZiBeNr, ZiBnNr, ZiPerDat, ZiUnverbuchbar and ZiUnverbuchbarInfo on the row
    ''' from the purpose field, and the first two characters choose the layout. Layout A reads the
    ''' object from positions 2 to 6, the Be from 7 to 10 and the Bn from 11 to 12. Layout B reads
    ''' the object from 3 to 7, the Be from 8 to 10 and the Bn from 11 to 12. Errors are shown in a
    ''' message box, and the row keeps whatever was already written.
    ''' </summary>
    Public Sub ZerlegeMehrzweckfeldSetZuordnung(ByVal wrkZeile As DataRow, ByVal mehrzweck12 As String, ByVal buchungsDatum As Date, ByVal verarbBuchjahr As Integer, ByVal dbMandant As DbAccessor, ByVal info As hvwZwInfo.hvwZwInfo)
        Dim buDatum As Date
        Try
            '   setzt die Zuordnung, aber auch den Flag ZiUnverbuchbar

            '       Übernimmt direkt die neu gesetzte obj-we-nr in die Felder ZiObjNr, ZiBeNr, ZiBnNr

            Dim kanbeObjBe As Boolean = False
            ' Holds the numbers tried, or the original purpose field, for the default "not found"
            ' message written at the end.
            Dim dispObjBeBn As String = ""      '   Wrk für eventuelle Fehlerausgabe

            '   Vorbesetzung ! 
            wrkZeile.Item("ZiUnverbuchbarInfo") = ""
            ' The original text is stored first so that the non-numeric message and the later
            ' fallbacks can quote it.
            wrkZeile("ZiOriginalVerwendZweck") = mehrzweck12
            wrkZeile("ZiSymbol") = 0

            '   Hat der Verwendungszweck irgedwelchenen Nicht-Ziffern ?
            If Not IsNumeric(mehrzweck12) Then
                '   ja
                wrkZeile.Item("ZiObjNr") = 0        ' Vorsichtshalber überschreiben 
                ' All three numbers are zeroed, so this path always ends up unbookable.
                wrkZeile.Item("ZiBeNr") = 0
                wrkZeile.Item("ZiBnNr") = 0
                kanbeObjBe = False
                wrkZeile("ZiUnverbuchbar") = True       '   weil wir mit dem Verw.zweck in diesem Fall nicht arbeiten können
                wrkZeile("ZiUnverbuchbarInfo") = "Verwendungszweck ist nicht numerisch. Eine Zuordnung zu Obj/Be/Bn kann dadurch nicht automatisch erfolgen: " & wrkZeile("ZiOriginalVerwendZweck")
                Exit Sub   '   da brauchen wir nichts mehr machen
            End If

            '   dh., der VwZw. ist numerisch

            Dim True_Obj, True_Be, True_Bn As Integer

            ' Zero makes ObjChekk fail immediately, so any layout that is never filled in cannot
            ' match by accident.
            True_Obj = 0
            True_Be = 0
            True_Bn = 0

            Dim verwmehrzweck1 As Integer

            Dim Monat, Jahr As Object

            ' The two-character prefix is converted implicitly to an integer, so its value lies
            ' between 0 and 99 and drives the branch choice below.
            verwmehrzweck1 = Mid(mehrzweck12, 1, 2)
            If verwmehrzweck1 = 1 Or verwmehrzweck1 = 2 Then                      ' volle hv
                True_Obj = Mid(mehrzweck12, 2, 5)
                True_Be = Mid(mehrzweck12, 7, 4)
                True_Bn = Mid(mehrzweck12, 11, 2)

                ' Layout A is tried first. Only when it is not found does the code fall back to
                ' layout B, and ZiObjNr and ZiBeNr are set from whichever layout matched.
                If ObjChekk(True_Obj, True_Be, True_Bn, buDatum, dbMandant) Then
                    '   Bisherige Vorgehensweise ! 
                    kanbeObjBe = True
                    wrkZeile.Item("ZiObjNr") = Mid(mehrzweck12, 2, 5)   ' Überschreib sie halt. Trage die Nummern in die entsprechenden Felder 
                    wrkZeile.Item("ZiBeNr") = Mid(mehrzweck12, 7, 4)
                Else
                    '   jedenfalls ist das hier ein Fallback - die Zuordnung kann erfolgreich sein oder auch nicht
                    True_Obj = Mid(mehrzweck12, 3, 5)
                    True_Be = Mid(mehrzweck12, 8, 3)
                    True_Bn = Mid(mehrzweck12, 11, 2)
                    ' The numbers shown in a failure message come from layout B, because layout B
                    ' is the last one tried in this branch.
                    kanbeObjBe = ObjChekk(True_Obj, True_Be, True_Bn, buDatum, dbMandant)
                    dispObjBeBn = True_Obj.ToString & "/" & True_Be.ToString & "/" & True_Bn.ToString
                    wrkZeile.Item("ZiObjNr") = 0        ' Vorsichtshalber überschreiben 
                    wrkZeile.Item("ZiBeNr") = 0
                    If kanbeObjBe Then
                        wrkZeile.Item("ZiObjNr") = Mid(mehrzweck12, 3, 5)   ' Überschreib sie halt. Trage die Nummern in die entsprechenden Felder 
                        wrkZeile.Item("ZiBeNr") = Mid(mehrzweck12, 8, 3)
                    End If
                End If

                ' The Bn is written only when a layout matched, so an unmatched row keeps all
                ' three numbers at zero.
                wrkZeile.Item("ZiBnNr") = 0     '   Vorsichtshalber überschreiben 
                If kanbeObjBe Then  '   sicherheitshalber vorher prüfen
                    ' A Bn of "00" in the purpose field is stored as Bn 1.
                    If Mid(mehrzweck12, 11, 2) = 0 Then
                        wrkZeile.Item("ZiBnNr") = 1
                    Else
                        wrkZeile.Item("ZiBnNr") = Mid(mehrzweck12, 11, 2)
                    End If
                End If

                If wrkZeile.Item("ZiObjNr") <> 0 And wrkZeile.Item("ZiBeNr") <> 0 Then
                    True_Obj = Mid(mehrzweck12, 2, 5)
                    True_Be = Mid(mehrzweck12, 7, 4)
                    True_Bn = Mid(mehrzweck12, 11, 2)
                End If

            ElseIf verwmehrzweck1 > 2 And verwmehrzweck1 < 10 Then   'hausbezogen
                True_Obj = Mid(mehrzweck12, 2, 5)
                True_Be = Mid(mehrzweck12, 7, 4)
                True_Bn = Mid(mehrzweck12, 11, 2)

                ' Keys 3 to 9 check only layout A and have no fallback.
                kanbeObjBe = ObjChekk(True_Obj, True_Be, True_Bn, buDatum, dbMandant)

                dispObjBeBn = True_Obj.ToString & "/" & True_Be.ToString & "/" & True_Bn.ToString
                wrkZeile.Item("ZiObjNr") = 0        ' Vorsichtshalber überschreiben 
                wrkZeile.Item("ZiBeNr") = 0
                If kanbeObjBe Then  '   soweit wir draufgekommen sind Überschreib sie halt.
                    wrkZeile.Item("ZiObjNr") = Mid(mehrzweck12, 2, 5)
                    wrkZeile.Item("ZiBeNr") = Mid(mehrzweck12, 7, 4)
                End If

                wrkZeile.Item("ZiBnNr") = 0     '   Vorsichtshalber überschreiben 
                If kanbeObjBe Then  '   sicherheitshalber vorher prüfen
                    If Mid(mehrzweck12, 11, 2) = 0 Then
                        wrkZeile.Item("ZiBnNr") = 1
                    Else
                        wrkZeile.Item("ZiBnNr") = Mid(mehrzweck12, 11, 2)
                    End If
                End If

                If wrkZeile.Item("ZiObjNr") <> 0 And wrkZeile.Item("ZiBeNr") <> 0 Then
                    True_Obj = Mid(mehrzweck12, 3, 5)
                    True_Be = Mid(mehrzweck12, 8, 3)
                    True_Bn = Mid(mehrzweck12, 11, 2)
                End If

            Else
                If verwmehrzweck1 = 0 Then
                    '   Eine Prüfung darauf ob die jeweiligen Teilelemente ziffern sind                              
                    If Not IsNumeric(Mid(mehrzweck12, 2, 5)) Or Not IsNumeric(Mid(mehrzweck12, 7, 4)) Or Not IsNumeric(Mid(mehrzweck12, 11, 2)) Or Not IsNumeric(Mid(mehrzweck12, 3, 5)) Or Not IsNumeric(Mid(mehrzweck12, 8, 3)) Then
                        ' A purpose field that is too short gives empty substrings, and these fail
                        ' IsNumeric. Both layouts are then rejected without a database query.
                        kanbeObjBe = False
                        dispObjBeBn = wrkZeile("ZiOriginalVerwendZweck") '   immer noch der alte verwendzweck
                        wrkZeile.Item("ZiObjNr") = 0        ' Vorsichtshalber überschreiben 
                        wrkZeile.Item("ZiBeNr") = 0

                    Else
                        '   beide Möglichkeiten: ist eine von beiden OK ? 
                        True_Obj = Mid(mehrzweck12, 2, 5)
                        True_Be = Mid(mehrzweck12, 7, 4)
                        True_Bn = Mid(mehrzweck12, 11, 2)
                        ' The outer test asks whether at least one layout exists. The two inner
                        ' blocks then decide between them, and layout B is checked first.
                        If ObjChekk(Mid(mehrzweck12, 2, 5), Mid(mehrzweck12, 7, 4), Mid(mehrzweck12, 11, 2), buDatum, dbMandant) Or ObjChekk(Mid(mehrzweck12, 3, 5), Mid(mehrzweck12, 8, 3), Mid(mehrzweck12, 11, 2), buDatum, dbMandant) Then

                            ' When layout B matches it is written to the row. Layout A can still
                            ' either confirm it or cause the duplicate case below.
                            If ObjChekk(Mid(mehrzweck12, 3, 5), Mid(mehrzweck12, 8, 3), Mid(mehrzweck12, 11, 2), buDatum, dbMandant) Then
                                kanbeObjBe = True
                                dispObjBeBn = Mid(mehrzweck12, 3, 5) & "/" & Mid(mehrzweck12, 8, 3) & "/" & Mid(mehrzweck12, 11, 2) '   vorsichtshalber 
                                wrkZeile.Item("ZiObjNr") = Mid(mehrzweck12, 3, 5)   ' vorher immer zuweisen
                                wrkZeile.Item("ZiBeNr") = Mid(mehrzweck12, 8, 3)
                            Else
                                kanbeObjBe = False
                                dispObjBeBn = Mid(mehrzweck12, 3, 5) & "/" & Mid(mehrzweck12, 8, 3) & "/" & Mid(mehrzweck12, 11, 2) '   vorsichtshalber 
                            End If

                            ' When both layouts match, the row is marked as ambiguous if either
                            ' candidate object has Be numbers above 999. Otherwise layout B, which
                            ' has already been written, is kept; if only layout A matches, layout
                            ' A is used.
                            If ObjChekk(Mid(mehrzweck12, 2, 5), Mid(mehrzweck12, 7, 4), Mid(mehrzweck12, 11, 2), buDatum, dbMandant) Then
                                If kanbeObjBe Then
                                    '   2 Mögliche Kandidaten. Die Bn ist bei beiden Kandidaten jedenfalls geprüft und OK.
                                    '   Also vergleichen wir nur Objekt/Be_Nr.

                                    If Bn4StellenCheck(Mid(mehrzweck12, 3, 5), dbMandant) Or Bn4StellenCheck(Mid(mehrzweck12, 2, 5), dbMandant) Then
                                        ' This message is set here so that the default message at
                                        ' the end does not overwrite it.
                                        kanbeObjBe = False
                                        wrkZeile("ZiUnverbuchbarInfo") = "Doppelte ObjBeBn Nummern gefunden. Programm konnte die Zahlung nicht eindeutig zuordnen: " & dispObjBeBn

                                    End If
                                Else
                                    kanbeObjBe = True
                                    wrkZeile.Item("ZiObjNr") = Mid(mehrzweck12, 2, 5)   ' vorher immer zuweisen
                                    wrkZeile.Item("ZiBeNr") = Mid(mehrzweck12, 7, 4)
                                End If
                            End If
                        Else
                            '   beide negativ 
                            kanbeObjBe = False
                            dispObjBeBn = wrkZeile("ZiOriginalVerwendZweck") '   immer noch der alte verwendzweck
                            wrkZeile.Item("ZiObjNr") = 0        ' Vorsichtshalber überschreiben 
                            wrkZeile.Item("ZiBeNr") = 0
                        End If
                    End If

                    ' Unlike the other branches, this branch writes the Bn even when nothing
                    ' matched. A row with no match therefore has a non-zero Bn, and the final
                    ' check then relies on kanbeObjBe.
                    If Mid(mehrzweck12, 11, 2) = 0 Then
                        wrkZeile.Item("ZiBnNr") = 1
                    Else
                        wrkZeile.Item("ZiBnNr") = Mid(mehrzweck12, 11, 2)
                    End If
                    ' Prefix 0 carries no period information, so any earlier period date is
                    ' cleared.
                    wrkZeile.Item("ZiPerDat") = ""
                    If wrkZeile.Item("ZiObjNr") <> 0 And wrkZeile.Item("ZiBeNr") <> 0 Then
                        True_Obj = Mid(mehrzweck12, 3, 5)
                        True_Be = Mid(mehrzweck12, 8, 3)
                        True_Bn = Mid(mehrzweck12, 11, 2)
                    End If
                Else
                    '   Monatsmodell: Per-Datum aus dem Schlüssel entschlüsseln
                    Jahr = 1
                    ' If decoding fails and returns an empty list, the period stays at year 1 and
                    ' month 1.
                    Monat = 1
                    Dim daten As List(Of Integer) = PerDatumEntschlüsseln(verwmehrzweck1, buchungsDatum, verarbBuchjahr, dbMandant, info)
                    If Not IsNothing(daten) Then
                        If daten.Count = 2 Then
                            Jahr = daten(0)
                            Monat = daten(1)
                        End If
                    End If

                    ' Month-model keys, from 10 upward, use only layout B; the key itself encodes
                    ' the period.
                    True_Obj = Mid(mehrzweck12, 3, 5)
                    True_Be = Mid(mehrzweck12, 8, 3)
                    True_Bn = Mid(mehrzweck12, 11, 2)

                    kanbeObjBe = ObjChekk(True_Obj, True_Be, True_Bn, buDatum, dbMandant)

                    dispObjBeBn = True_Obj.ToString & "/" & True_Be.ToString & "/" & True_Bn.ToString
                    wrkZeile.Item("ZiObjNr") = 0        ' Vorsichtshalber überschreiben 
                    wrkZeile.Item("ZiBeNr") = 0
                    If kanbeObjBe Then
                        wrkZeile.Item("ZiObjNr") = Mid(mehrzweck12, 3, 5)
                        wrkZeile.Item("ZiBeNr") = Mid(mehrzweck12, 8, 3)
                    End If

                    wrkZeile.Item("ZiBnNr") = 0     '   Vorsichtshalber überschreiben 
                    If kanbeObjBe Then  '   sicherheitshalber vorher prüfen
                        If Mid(mehrzweck12, 11, 2) = 0 Then
                            wrkZeile.Item("ZiBnNr") = 1
                        Else
                            wrkZeile.Item("ZiBnNr") = Mid(mehrzweck12, 11, 2)
                        End If
                    End If

                    ' These values feed the status lookup below: layout B whether or not a match
                    ' was found.
                    If wrkZeile.Item("ZiObjNr") <> 0 And wrkZeile.Item("ZiBeNr") <> 0 Then
                        True_Obj = Mid(mehrzweck12, 3, 5)
                        True_Be = Mid(mehrzweck12, 8, 3)
                        True_Bn = Mid(mehrzweck12, 11, 2)
                    End If

                    ' Both parts are padded to two digits, so SetZiPerDatum parses a string such
                    ' as "01.04.07".
                    Dim strJahr As String = Format(Jahr, "00")
                    Dim strMonat As String = Format(Monat, "00")

                    ' The status date is looked up for the layout B object even when that object
                    ' was not found. When there is no row, GetObjektMonatsstatus falls back to
                    ' info.Monatsstatus.
                    Dim objektMonStat As Date = GetObjektMonatsstatus(True_Obj, dbMandant, info)

                    ' ZiPerDat stays empty when the decoded period lies more than 6 months from
                    ' the status date.
                    wrkZeile.Item("ZiPerDat") = SetZiPerDatum(strMonat, strJahr, objektMonStat)
                End If
            End If


            ' A row with all three numbers at zero can never be booked, whatever kanbeObjBe says.
            If wrkZeile.Item("ZiObjNr") = 0 And wrkZeile.Item("ZiBeNr") = 0 And wrkZeile.Item("ZiBnNr") = 0 Then
                '   Auf keinen Fall !
                wrkZeile("ZiUnverbuchbar") = True
            Else
                wrkZeile("ZiUnverbuchbar") = Not kanbeObjBe
            End If

            ' Only fills the message when no earlier step, such as the non-numeric or duplicate
            ' case, has already set one.
            If Not kanbeObjBe And wrkZeile("ZiUnverbuchbarInfo") = "" Then
                wrkZeile("ZiUnverbuchbarInfo") = "Obj-/Be-/Bn-Nummer ist nicht vorhanden: " & dispObjBeBn
            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try

    End Sub
    ''' <summary>
    ''' Returns True when the object has at least one Bestandnehmer with a Be number above 999.
    ''' Object 0 returns False without a query, and errors return False after a message.
    ''' </summary>
    Public Function Bn4StellenCheck(ByVal trueObj As Integer, ByVal dbMandant As DbAccessor) As Boolean

        '   Prüft, ob es zum Objekt Bestandnehmer mit 4-stelliger Be-Nummer gibt

        Try
            If trueObj = 0 Then
                Bn4StellenCheck = False
                Exit Function
            End If

            Dim dt As DataTable = dbMandant.GetDatenAsDataTable("SELECT BnObjNr, BnBeNr, BnBnNr FROM BestandnehmerDaten  WHERE BnObjNr = " & trueObj & " AND BnBeNr > 999")

            Bn4StellenCheck = dt.Rows.Count > 0

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            Bn4StellenCheck = False

        End Try


    End Function


    ''' <summary>
    ''' Returns True only if BestandnehmerDaten has a row for exactly this object, Be and Bn. Any
    ''' zero number returns False without a query; buDatum is not part of the query.
    ''' </summary>
    Public Function ObjChekk(ByVal trueObj As Integer, ByVal trueBe As Integer, ByVal trueBn As Integer, ByVal buDatum As Date, ByVal dbMandant As DbAccessor) As Boolean
        Try
            If trueObj = 0 Or trueBe = 0 Or trueBn = 0 Then
                ObjChekk = False
                Exit Function
            End If


            Dim dt As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM BestandnehmerDaten  WHERE BnObjNr = " & trueObj & " AND BnBeNr = " & trueBe & " AND BnBnNr = " & trueBn)

            ObjChekk = dt.Rows.Count > 0

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")

            ObjChekk = False
        End Try

    End Function


    ''' <summary>
    ''' Returns the first BankverbindungProBn row whose column dbField matches the value under LIKE,
    ''' or Nothing if none does. Quotes are doubled, but % and _ in the value still act as
    ''' wildcards.
    ''' </summary>
    Public Function FindObjBeBnBy(ByVal ibanOrName As String, ByVal dbField As String, ByVal dbMandant As DbAccessor, ByVal info As hvwZwInfo.hvwZwInfo) As DataRow
        Try
            Dim dt As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM BankverbindungProBn WHERE " & dbField & " LIKE '" & Replace(ibanOrName, "'", "''") & "'")
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                Return Nothing
            Else
                Return dt.Rows(0)
            End If

        Catch ex As Exception
            info.AllgError.ProgrammName = "frmEinzüge, in ConvertPvaCsvSetToWrkDataSet"
            info.AllgError.VbStandardFehler(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Finds a Bestandnehmer by name in two steps, first with the whole name and then with each
    ''' word of it. It returns the first row found, ordered by object, Be and Bn, or Nothing if none
    ''' fits.
    ''' </summary>
    Public Function FindBnByNamensteile(ByVal gesamterNameAuftraggeber As String, ByVal buchungsBetrag As Decimal, ByVal BuchungsDatum As Date, ByVal dbMandant As DbAccessor, ByVal info As hvwZwInfo.hvwZwInfo) As DataRow
        Try
            Dim BnGefunden As Boolean = False

            Dim dt As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM BestandnehmerDaten  WHERE BnName LIKE '%" & Replace(gesamterNameAuftraggeber, "'", "''") & "%'  ORDER BY BnObjNr, BnBeNr, BnBnNr;")

            If dt.Rows.Count > 0 Then
                ' A single hit on the whole name is returned without checking the amount. With
                ' several hits, only one whose monthly charges match the amount is accepted.
                If dt.Rows.Count = 1 Then
                    Return dt.Rows(0)
                Else
                    Dim bnZeile As DataRow

                    '   Mehrere Treffer: über die Vorschreibungen den passenden Bestandnehmer suchen
                    For Each bnZeile In dt.Rows
                        BnGefunden = FindBnByVorschreibungen(buchungsBetrag, bnZeile, BuchungsDatum, dbMandant, info)
                        If BnGefunden Then
                            Return bnZeile
                        End If
                    Next

                End If
            End If

            '   fasst zusammen und macht en generischen Fall 
            Dim wortFragmente() As String
            Dim wortFrag As String
            Dim laufIndex As Integer
            ' Fallback whenever the whole name found nothing, or found several rows without a
            ' matching amount. Every word fragment is searched on its own, and each hit must pass
            ' the amount check.
            wortFragmente = gesamterNameAuftraggeber.Split(" ")

            For laufIndex = 0 To wortFragmente.Length - 1
                wortFrag = wortFragmente(laufIndex)
                If wortFrag.Length >= 4 Then                    '   Zeichenlänge um Fehlauswahl zu minimieren auf vier Zeichen erhöht.
                    ' Runs after the length filter, so empty fragments from repeated spaces never
                    ' reach a query.
                    dt = dbMandant.GetDatenAsDataTable("SELECT * FROM BestandnehmerDaten  WHERE BnName LIKE '%" & Replace(wortFrag, "'", "''") & "%'  ORDER BY BnObjNr, BnBeNr, BnBnNr;")

                    For Each bnZeile As DataRow In dt.Rows
                        BnGefunden = FindBnByVorschreibungen(buchungsBetrag, bnZeile, BuchungsDatum, dbMandant, info)
                        If BnGefunden Then
                            Return bnZeile
                        End If
                    Next
                End If
            Next

            ' Nothing means that no candidate passed the amount check.
            Return Nothing


        Catch ex As Exception
            info.AllgError.ProgrammName = "frmEinzüge, in FindBnByNamensteile"
            info.AllgError.VbStandardFehler(ex)
            Return Nothing
        End Try


    End Function
    ''' <summary>
    ''' Returns True when the gross monthly charges of the row's object and Be, valid on the first
    ''' of the booking month, differ from the payment by less than 1. The gross amount is each net
    ''' amount plus its VAT percentage.
    ''' </summary>
    Public Function FindBnByVorschreibungen(ByVal buchungsBetrag As Decimal, ByVal bnZeile As DataRow, ByVal BuchungsDatum As Date, ByVal dbMandant As DbAccessor, ByVal info As hvwZwInfo.hvwZwInfo) As Boolean

        Try
            FindBnByVorschreibungen = False   '   Es gibt kein Resultat ! 

            Dim datumABis As Date
            ' Only the month of the booking date matters, so the lookup uses the first of that
            ' month.
            datumABis = CDate("01." & BuchungsDatum.Month & "." & BuchungsDatum.Year)

            ' Each charge counts as net plus net / 100 × VAT rate; for example, 500 at 10 percent
            ' gives 550. The date is inserted as its string form and converted in the query by
            ' DATEVALUE.
            Dim dtVorschreibungen As DataTable = dbMandant.GetDatenAsDataTable("SELECT Sum(([VoPoBetrag]+([VoPoBetrag]/100*[VoPoMwstProzent]))) AS VoPoMonatssumme " _
                                                                         & " FROM Vorschreibungen " _
                                                                         & " WHERE DATEVALUE('" & datumABis & "') " _
                                                                         & " BETWEEN VoPoAbDatum AND VoPoBisDatum " _
                                                                         & " GROUP BY Vorschreibungen.VoPoObjNr, Vorschreibungen.VoPoBeNr " _
                                                                         & " HAVING (Vorschreibungen.VoPoObjNr = " _
                                                                         & bnZeile("BnObjNr") _
                                                                         & " AND Vorschreibungen.VoPoBeNr = " _
                                                                         & bnZeile("BnBeNr") _
                                                                         & "); ")
            If dtVorschreibungen Is Nothing OrElse dtVorschreibungen.Rows.Count = 0 Then Return False
            ' No valid charges in that month means there is no match.
            If dtVorschreibungen.Rows(0).IsNull("VoPoMonatssumme") Then Return False
            Dim resultat As Decimal = (dtVorschreibungen.Rows(0)("VoPoMonatssumme") - buchungsBetrag)

            ' The limits are strict. With a total of 550, a payment of 549.50 matches, while 551
            ' or 549 do not.
            Return (resultat < 1 And resultat > -1)

        Catch ex As Exception
            info.AllgError.ProgrammName = "frmEinzüge, in FindBnByVorschreibungen"
            info.AllgError.VbStandardFehler(ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Stores the row's IBAN, BIC and payer name for its object, Be and Bn unless an entry with the
    ''' same numbers and IBAN already exists. It has no error handling, so database errors reach the
    ''' caller.
    ''' </summary>
    Public Sub AddBankverbindungsZeile(ByVal wrkZeile As DataRow, ByVal dbMandant As DbAccessor)
        '   bankdaten in die Datenbank übertragen
        Dim dtCheck As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM BankverbindungProBn " _
                 & " WHERE BnBankObjNr = " & wrkZeile("ZiObjNr") _
                 & " AND BnBankBeNr = " & wrkZeile("ZiBeNr") _
                 & " AND BnBankBnNr = " & wrkZeile("ZiBnNr") _
                 & " AND BnBankIBAN LIKE '" & Replace(wrkZeile("ZiIBAN").ToString(), "'", "''") _
                 & "'")

        ' A Nothing result from the check also stops the insert, so nothing is written when the
        ' existence check itself cannot be run.
        If dtCheck Is Nothing OrElse dtCheck.Rows.Count > 0 Then Return

        ' The values are given by position, so they must follow the column order of
        ' BankverbindungProBn.
        Dim sqlString As String = "INSERT INTO BankverbindungProBn " _
         & " VALUES (" & wrkZeile("ZiObjNr") _
         & ", " & wrkZeile("ZiBeNr") _
         & ", " & wrkZeile("ZiBnNr") _
         & ", '" & Replace(wrkZeile("ZiIBAN").ToString(), "'", "''") _
         & "', '" & Replace(wrkZeile("ZiBIC").ToString(), "'", "''") _
         & "', '" & Replace(wrkZeile("ZiAuftraggeber").ToString(), "'", "''") _
         & "')"

        dbMandant.ChangeDaten(sqlString)

    End Sub

End Module
