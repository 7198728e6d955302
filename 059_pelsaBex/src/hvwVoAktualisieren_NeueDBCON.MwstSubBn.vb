' Changes the VAT rate (Mwst) on SubVorschreibungen rows for a processing window, and splits a row
' that runs across the window start so that only the part from the start on gets the new rate. The
' methods share class fields. VerarbeitungsStart and VerarbeitungsEnde bound the window,
' SubBnCheckData holds the SubBestandnehmerDaten rows found by SubBnsImVoZeitraum, and SubVoData
' holds the rows being changed. HatSubBn sets the window fields as a side effect and the loaders
' read them, so the window must be set before rows are loaded. Each UPDATE finds its row by
' object, BeNr, posten number and both dates.
Partial Public Class hvwVoAktualisieren_NeueDBCON

#Region "Sub-Bestandnehmer" ' auch hier fassen wir das für nur 1 BN zusammen um hier nicht zuviel Code zu verändern

    ''' <summary>
    ''' Sets the given rate on the SubVorschreibungen rows of einVoSatz's object and BeNr that touch
    ''' the window, marking them with ÄndArt 46. A negative _bnMwst means the rate is taken from the
    ''' single row in SubBnCheckData, so that table must be filled before this is called.
    ''' </summary>
    Private Sub VoMwstAendernSubBnEinzeln(_bnMwst As Integer)
        'bevor wir auf Sub BN zugreifen können checken wir ob es für JEDE VoPo einen BN gibt

        Try

            ' Only exactly one row lets the change go ahead. Zero rows or several rows show a
            ' message and leave the window and the data untouched.
            If SubBnCheckData.Rows.Count = 0 Or SubBnCheckData.Rows.Count > 1 Then
                MsgBox("Es darf nur 1 BN gefunden werden!!!")
                Exit Sub

            Else


                ' The window edges are moved to whole months unless IstVoBereitsGeteilt reports an
                ' existing split at that date. Example: a start of 15.03 with no split becomes
                ' 01.04. Because of the ElseIf, the end is never checked when the start is not the
                ' 1st.
                If Not VerarbeitungsStart.Day = 1 Then
                    Dim boTeilung As Boolean = IstVoBereitsGeteilt(VerarbeitungsStart, "VoPoAbDatum")
                    'ist vermutlich falsche Strategie - letzte Planung war SubBnsImVoZeitraum und mit diesen Daten aus der Übergabe setze bn geteilte Vos ab Begin Übergabe? geändert - 01/2015
                    If boTeilung = False Then
                        VerarbeitungsStart = GetFolgeMonatErsten(VerarbeitungsStart)
                    End If
                ElseIf Not VerarbeitungsEnde = funktionen.dhLastDayinMonth(VerarbeitungsEnde) Then
                    Dim boTeilung As Boolean = IstVoBereitsGeteilt(VerarbeitungsEnde, "VoPoBisDatum")
                    If boTeilung = False Then
                        VerarbeitungsEnde = funktionen.dhLastDayinMonth(VerarbeitungsEnde)
                    End If
                End If

                'jetzt erst können wir zugreifen!!!
                SubVoData = dbMandant.GetDatenAsDataTable("SELECT * " _
                                                  & " FROM SubVorschreibungen " _
                                                  & " WHERE(SubVoPoObjNr = " & einVoSatz.VoObjNr & " AND SubVoPoBeNr = " & einVoSatz.VoBeNr & ") " _
                                                  & " AND (SubVoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "') " _
                                                  & " AND SubVoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "') " _
                                                  & " OR (SubVoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & VerarbeitungsEnde & "'))) ORDER BY SubVoPoAbDatum, SubVoPoNr;")

                ' At this point SubVoData holds the rows that cover VerarbeitungsStart or that
                ' begin inside the window, ordered by start date and posten number. The local copy
                ' lets a negative parameter be replaced without changing _bnMwst.
                Dim bnMwst As Integer = _bnMwst
                'sub
                If bnMwst < 0 Then
                    bnMwst = SubBnCheckData.Rows(0)("SubBnMwstProzent")
                End If
                Dim insQuery As String = ""
                ' The upper bound is evaluated once, so rows appended with Rows.Add inside the
                ' loop are not visited again.
                For i = 0 To SubVoData.Rows.Count - 1
                    Dim voMwst As Integer
                    ' A row that starts before the window start and ends after it is split.
                    ' Example: a row 01.01–31.12 with a start of 01.04 becomes 01.01–31.03, and a
                    ' new row 01.04–31.12 with the same amount and the new rate is added. Rows
                    ' that start on or after the start, or that end exactly on it, keep their
                    ' dates and go to the Else branch.
                    If SubVoData.Rows(i)("SubVoPoAbDatum") < VerarbeitungsStart And SubVoData.Rows(i)("SubVoPoBisDatum") > VerarbeitungsStart Then
                        ' The original end and amount are captured before the row's end date is
                        ' overwritten, because the new second row needs them.
                        Dim datum As Date = SubVoData.Rows(i)("SubVoPoBisDatum")
                        Dim betrag As Decimal = SubVoData.Rows(i)("SubVoPoBetrag")
                        Dim teilungsDatum As Date = GetVormonatsLetzten(VerarbeitungsStart)

                        ' The WHERE clause matches on the row's current dates, so the database
                        ' update has to run before the in-memory row is changed.
                        insQuery = "UPDATE SubVorschreibungen " _
                            & " SET SubVoPoBisDatum = " & FormatDatumForQueryString(teilungsDatum, False) _
                            & " WHERE SubVoPoObjNr = " & SubVoData.Rows(i)("SubVoPoObjNr") _
                            & " AND SubVoPoBeNr = " & SubVoData.Rows(i)("SubVoPoBeNr") _
                            & " AND SubVoPoNr = " & SubVoData.Rows(i)("SubVoPoNr") _
                            & " AND SubVoPoAbDatum = " & FormatDatumForQueryString(SubVoData.Rows(i)("SubVoPoAbDatum"), False) _
                            & " AND SubVoPoBisDatum = " & FormatDatumForQueryString(SubVoData.Rows(i)("SubVoPoBisDatum"), False)

                        dbMandant.ChangeDaten(insQuery, Nothing)
                        SubVoData.Rows(i)("SubVoPoBisDatum") = teilungsDatum

                        'Posten zurück verändern.
                        Dim insertRow As DataRow = SubVoData.NewRow()
                        insertRow("SubVoPoObjNr") = SubVoData.Rows(i)("SubVoPoObjNr")
                        insertRow("SubVoPoBeNr") = SubVoData.Rows(i)("SubVoPoBeNr")
                        insertRow("SubVoPoNr") = SubVoData.Rows(i)("SubVoPoNr")
                        insertRow("SubVoPoAbDatum") = VerarbeitungsStart
                        insertRow("SubVoPoBisDatum") = datum

                        insertRow("SubVoPoBetrag") = betrag
                        insertRow("SubVoPoMwstProzent") = SetVoPoMwst(bnMwst, SubVoData.Rows(i)("SubVoPoNr"), -1)
                        insertRow("SubVoPoÄndArt") = 46
                        insertRow("SubVoPoBnNr") = 0
                        insertRow("SubVoPoRestore") = 0
                        insertRow("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)

                        SubVoData.Rows.Add(insertRow)
                        ' The new row stays in SubVoData whatever happens. It is written to the
                        ' database only when the converted field string is non-empty.
                        Dim insertSting As String = ConvertSubVoFieldsIntoString(insertRow)
                        If insertSting.Length > 0 Then
                            InsertIntoTest("SubVorschreibungen", insertSting)

                        End If

                    Else
                        ' A row that is not split keeps its dates and only gets the new rate,
                        ' ÄndArt 46 and the log date, first in the database and then in memory.
                        voMwst = SetVoPoMwst(bnMwst, SubVoData.Rows(i)("SubVoPoNr"), -1)
                        insQuery = "UPDATE SubVorschreibungen " _
                              & " SET SubVoPoMwstProzent = " & voMwst & ", SubVoPoÄndArt = 46, SubVoPoLogDatum = " & FormatDatumForQueryString(AenderungsDatum.ToString(dateFormat), True) _
                              & " WHERE SubVoPoObjNr = " & SubVoData.Rows(i)("SubVoPoObjNr") _
                              & " AND SubVoPoBeNr = " & SubVoData.Rows(i)("SubVoPoBeNr") _
                              & " AND SubVoPoNr = " & SubVoData.Rows(i)("SubVoPoNr") _
                              & " AND SubVoPoAbDatum = " & FormatDatumForQueryString(SubVoData.Rows(i)("SubVoPoAbDatum"), False) _
                              & " AND SubVoPoBisDatum = " & FormatDatumForQueryString(SubVoData.Rows(i)("SubVoPoBisDatum"), False)

                        dbMandant.ChangeDaten(insQuery, Nothing)
                        SubVoData.Rows(i)("SubVoPoMwstProzent") = voMwst
                        SubVoData.Rows(i)("SubVoPoÄndArt") = 46
                        SubVoData.Rows(i)("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)

                    End If

                Next
            End If

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in VoMwstAendernSubBnEinzeln"
            err.VbStandardFehler(ex)
        End Try



    End Sub


#End Region

    ''' <summary>
    ''' Returns whether AnzahlSubBnsImAenderungsZeitraum finds at least one entry for the object and
    ''' BeNr in the given period. It overwrites the shared window fields, so later loaders use this
    ''' period. If an error occurs, the result is False.
    ''' </summary>
    Public Function HatSubBn(objNr As Integer, beNr As Integer, abDatum As Date, bisDatum As Date) As Boolean
        Try
            VerarbeitungsStart = abDatum
            VerarbeitungsEnde = bisDatum
            ' An end date of 30.12.1899 is widened to 31.12.2099 before counting, so the period is
            ' treated as open-ended.
            If VerarbeitungsEnde = CDate("30.12.1899") Then
                VerarbeitungsEnde = CDate("31.12.2099")
            End If

            HatSubBn = (AnzahlSubBnsImAenderungsZeitraum(objNr, beNr) > 0)
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in HatSubBn"
            err.VbStandardFehler(ex)
            HatSubBn = False
        End Try
    End Function

    ''' <summary>
    ''' Adds up, month by month, the amount of a SubVorschreibungen row that covers the whole month.
    ''' Example: with rollungStart 01.01, anzMonate 3 and a single row 01.01–31.12 with amount 100,
    ''' the result is 300. A month with no covering row adds nothing, and anzMonate of zero or less
    ''' returns 0.
    ''' </summary>
    Public Function GetSubBnAltenBetrag(objNr As Integer, beNr As Integer, poNr As Integer, rollungStart As Date, anzMonate As Integer) As Decimal
        Try
            GetSubBnAltenBetrag = 0
            For i As Integer = 0 To anzMonate - 1
                Dim monatsStart As Date = DateAdd(DateInterval.Month, i, rollungStart)
                Dim monatsende As Date = funktionen.dhLastDayinMonth(monatsStart)
                Dim daten As DataTable = dbMandant.GetDatenAsDataTable("SELECT SubVoPoBetrag FROM SubVorschreibungen WHERE" _
                             & " SubVoPoObjNr = " & objNr & " AND SubVoPoBeNr = " & beNr & " AND SubVoPoNr = " & poNr _
                             & " AND SubVoPoAbDatum <= DATEVALUE('" & monatsStart & "') AND SubVoPoBisDatum >= DATEVALUE('" & monatsende & "')")
                ' When several rows cover the same month, only the first row returned is counted.
                If daten.Rows.Count > 0 Then
                    GetSubBnAltenBetrag = GetSubBnAltenBetrag + daten.Rows(0)("SubVoPoBetrag")
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetSubBnAltenBetrag"
            err.VbStandardFehler(ex)
            GetSubBnAltenBetrag = 0
        End Try

    End Function

    Private Sub SubBnsImVoZeitraum(_objNr As Integer, _beNr As Integer, abDatum As Date, bisDatum As Date)
        Try
            ' Selects the entries whose stay overlaps the given period. That means the move-in
            ' date is on or before bisDatum, and the move-out date is on or after abDatum or
            ' equals 30.12.1899, which counts as still present. Ordering by move-in date makes row
            ' 0 the earliest one. If the query throws, SubBnCheckData keeps its previous contents.
            SubBnCheckData = dbMandant.GetDatenAsDataTable("SELECT * FROM SubBestandnehmerDaten " _
                  & "WHERE SubBnObjNr = " & _objNr & " AND SubBnBeNr = " & _beNr _
                  & " AND ((SubBnBezugsDatum  <= DATEVALUE('" & bisDatum & "') AND SubBnAuszugsDatum  >= DATEVALUE('" & abDatum & "')) " _
                  & " OR (SubBnBezugsDatum  <= DATEVALUE('" & bisDatum & "') AND SubBnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "'))) " _
                  & " ORDER BY SubBnBezugsDatum")

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in BnsImVoZeitraum"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub GetVoProObjPostenSubBn(_objNr As Integer, _poNr As Integer)
        Try
            ' Loads the rows of one posten number across every BeNr of the object, using the same
            ' window filter as the single-BN change. The results are ordered by BeNr and start
            ' date.
            SubVoData = dbMandant.GetDatenAsDataTable("SELECT * " _
                                                  & " FROM SubVorschreibungen " _
                                                  & " WHERE(SubVoPoObjNr = " & _objNr & " AND SubVoPoNr = " & _poNr & ") " _
                                                  & " AND (SubVoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "') " _
                                                  & " AND SubVoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "') " _
                                                  & " OR (SubVoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & VerarbeitungsEnde & "'))) ORDER BY SubVoPoObjNr, SubVoPoBeNr, SubVoPoAbDatum;")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetVoProObjPostenSub"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the rate on every row in SubVoData, using the rate of the first overlapping sub-BN
    ''' entry, combined by SetVoPoMwst with _poMwst. Changed rows are marked with ÄndArt 50.
    ''' SubVoData must already be loaded, for example by GetVoProObjPostenSubBn.
    ''' </summary>
    Private Sub MwstAendernPostenInObjektSubBn(_poMwst As Integer)
        'checkt welcher Vo Posten von der Rollung betroffen sind
        'Bestandnehmer ändern nicht - insoferne kann es nur um unterjährig gehen?
        '20.10.2014 geändert. Nur geänderte Vos teilen
        '02/2016 - gibt es bei solchen Vos noch den Teilungs BN???????
        Try
            Dim insQuery As String = ""
            Dim betrag As Decimal

            For i = 0 To SubVoData.Rows.Count - 1
                Dim objNr As Integer = SubVoData.Rows(i)("SubVoPoObjNr")
                Dim beNr As Integer = SubVoData.Rows(i)("SubVoPoBeNr")
                Dim poNr As Integer = SubVoData.Rows(i)("SubVoPoNr")
                betrag = 0
                ' SubBnCheckData is refilled for each row's own period. After the loop it holds
                ' the result for the last row, which is also what VoMwstAendernSubBnEinzeln would
                ' read.
                SubBnsImVoZeitraum(objNr, beNr, SubVoData.Rows(i)("SubVoPoAbDatum"), SubVoData.Rows(i)("SubVoPoBisDatum"))
                If SubBnCheckData.Rows.Count = 0 Then
                    Continue For
                End If
                ' Row 0 is the entry with the earliest move-in date that overlaps this row's
                ' period.
                Dim bnMwst As Integer = SubBnCheckData.Rows(0)("SubBnMwstProzent")

                Dim calcMwst As Integer = SetVoPoMwst(bnMwst, SubVoData.Rows(i)("SubVoPoNr"), _poMwst)

                ' A row that starts on or after the window start, or any row when bVarKz is set,
                ' keeps its dates and only gets the new rate.
                If SubVoData.Rows(i)("SubVoPoAbDatum") >= VerarbeitungsStart Or bVarKz = True Then
                    'Erster Posten im Änderungszeitraum oder Fall 1  - Mwst ändern
                    insQuery = "UPDATE SubVorschreibungen " _
                          & " SET SubVoPoMwstProzent = " & calcMwst & ", SubVoPoÄndArt = 50, SubVoPoLogDatum = " & FormatDatumForQueryString(AenderungsDatum.ToString(dateFormat), True) _
                          & " WHERE SubVoPoObjNr = " & SubVoData.Rows(i)("SubVoPoObjNr") _
                          & " AND SubVoPoBeNr = " & SubVoData.Rows(i)("SubVoPoBeNr") _
                          & " AND SubVoPoNr = " & SubVoData.Rows(i)("SubVoPoNr") _
                          & " AND SubVoPoAbDatum = " & FormatDatumForQueryString(SubVoData.Rows(i)("SubVoPoAbDatum"), False) _
                          & " AND SubVoPoBisDatum = " & FormatDatumForQueryString(SubVoData.Rows(i)("SubVoPoBisDatum"), False)

                    dbMandant.ChangeDaten(insQuery, Nothing)
                    SubVoData.Rows(i)("SubVoPoMwstProzent") = calcMwst
                    SubVoData.Rows(i)("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                    SubVoData.Rows(i)("SubVoPoÄndArt") = 50
                Else
                    ' A row that starts before the window start and ends exactly on it, or
                    ' earlier, is left unchanged.
                    If SubVoData.Rows(i)("SubVoPoBisDatum") > VerarbeitungsStart Then
                        ' The row is split only if it covers whole months, meaning it starts on a
                        ' 1st and ends on a month's last day. Any other row that crosses the start
                        ' is left as it is.
                        If SubVoData.Rows(i)("SubVoPoBisDatum") = funktionen.dhLastDayinMonth(SubVoData.Rows(i)("SubVoPoBisDatum")) _
                                    And CDate(SubVoData.Rows(i)("SubVoPoAbDatum")).Day = 1 Then
                            'wir erzeugen aus dem Posten 2(n&n+1) und tragen Änderungen dort ein
                            betrag = SubVoData.Rows(i)("SubVoPoBetrag")
                            ' This holds the row's original end date, not a start date. It is
                            ' passed to NeuerVoDatenSatz together with VerarbeitungsStart for the
                            ' second part.
                            Dim AbDatum As Date = SubVoData.Rows(i)("SubVoPoBisDatum")
                            ' Example: with a window start of 01.07, a row 01.01–31.12 is cut to
                            ' end on 30.06.
                            Dim bisDatum As Date = funktionen.dhLastDayinMonth(DateAdd(DateInterval.Month, -1, VerarbeitungsStart))

                            insQuery = "UPDATE SubVorschreibungen " _
                                  & " SET SubVoPoBisDatum = " & FormatDatumForQueryString(bisDatum, False) _
                                  & " WHERE SubVoPoObjNr = " & SubVoData.Rows(i)("SubVoPoObjNr") _
                                  & " AND SubVoPoBeNr = " & SubVoData.Rows(i)("SubVoPoBeNr") _
                                  & " AND SubVoPoNr = " & SubVoData.Rows(i)("SubVoPoNr") _
                                  & " AND SubVoPoAbDatum = " & FormatDatumForQueryString(SubVoData.Rows(i)("SubVoPoAbDatum"), False) _
                                  & " AND SubVoPoBisDatum = " & FormatDatumForQueryString(SubVoData.Rows(i)("SubVoPoBisDatum"), False)

                            dbMandant.ChangeDaten(insQuery, Nothing)
                            SubVoData.Rows(i)("SubVoPoBisDatum") = bisDatum

                            ' The new second row gets the same amount and calcMwst with ÄndArt 50.
                            ' Unlike the single-BN path, it is not added to SubVoData.
                            NeuerVoDatenSatz(objNr, beNr, poNr, VerarbeitungsStart, AbDatum, betrag, calcMwst, 50)
                        Else
                            'ist wahrscheinlich selber Fall wie oben. geändert wohl nur die Mwst vom Posten(n+1) mit Bis datum von --31.12.2099
                            'somit wollen wir uns den Posten anschauen und wenn es kein --31.12.2099 Posten ist dann wollen wir wissen ob sich das Ende ändern soll

                        End If

                    End If
                End If
            Next

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in MwstAendernPostenInObjektSub"
            err.VbStandardFehler(ex)
        End Try


    End Sub

End Class
