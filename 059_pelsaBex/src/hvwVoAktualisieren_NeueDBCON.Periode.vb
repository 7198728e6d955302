' Writes a new amount for one posting, identified by VoObjNr, VoBeNr and VoPoNr, over a processing
' window. It first fixes and validates the window through datumsSetter and collects the
' Bestandsnehmer rows, taken from the cached BnCheckData in object mode or counted fresh
' otherwise. A Mwst change or a Sub-BN run is handled separately and ends the call. Otherwise the
' rows in Vorschreibungen that overlap the window are trimmed or deleted. A new row is then built
' for each BN through CheckAuszug, and a trailing row carries the old amount past the window. The
' work runs on shared class state: the flags bObjKalk, bKeepConAlive, bSubBn and
' bLeerstandsTeilung, the cached tables VoData, PoData and BnCheckData, and einVoSatz with
' VerarbeitungsStart and VerarbeitungsEnde.
Option Explicit On
Imports System
Imports System.Data
Imports System.Windows.Forms
Imports combit.ListLabel24

Imports hvwAllgError.hvwAllgError
Imports quariRa.quariRa
Imports hvwDbAccessor
Imports hvwZwInfo

Partial Public Class hvwVoAktualisieren_NeueDBCON


    ''' <summary>
    ''' A neuesBisDatum of 30.12.1899 is replaced by setBisDatum. VoArt 36 skips the validity check,
    ''' and VoArt 99 skips the BN count outside object mode. A negative fixeMwst means the rate is
    ''' derived per BN row. A voRollStart later than 30.12.1899 marks a roll-over. VoVonObjNr and
    ''' VoBisObjNr are read only when bWertsicherung is set and VoData is not yet loaded.
    ''' </summary>
    Public Sub NeueVoPeriode(ByVal neuesAbdatum As Date, ByVal neuesBisDatum As Date,
                             ByVal neuerBetrag As Decimal, ByVal VoObjNr As Integer,
                             ByVal VoBeNr As Integer, ByVal VoPoNr As Integer,
                             Optional ByVal VoArt As Integer = 0,
                             Optional ByVal fixeMwst As Integer = -1,
                             Optional ByVal voRollStart As Date = #12:00:00 AM#,
                             Optional ByVal voRollEnde As Date = #12:00:00 AM#,
                             Optional ByVal originalPoNr As Integer = 0,
                             Optional ByVal VoVonObjNr As Integer = 0,
                             Optional ByVal VoBisObjNr As Integer = 0)

        Dim aktBetrag As Decimal = CDec(0)
        ' aktBetrag, aktMwst and BackupDatum keep the values of an existing row that ends after
        ' the window. If BackupDatum keeps its default Date value, the trailing row near the end
        ' of the method is never written.
        Dim BackupDatum As Date
        Dim aktMwst As Integer = 0
        Dim VoPoSaldo As Boolean = False
        Dim rollOverFrom2RowsTo1 As Boolean = False
        ' einVoSatz is shared with initVoSatz, CheckAuszug and NeuerVoDatenSatz. It is reset on
        ' each call, so no values carry over from the previous posting.
        einVoSatz = New VoSatz

        ' In object mode an already set AenderungsDatum is kept, so repeated calls in one run
        ' reuse the first timestamp. Outside object mode it is always refreshed.
        If bObjKalk Then
            If AenderungsDatum = Nothing Then AenderungsDatum = Now
        Else
            AenderungsDatum = Now
        End If

        Dim SubBnRows As DataRow() = Nothing
        Dim AnzahlBnRows As Integer
        Dim BnRows As DataRow() = Nothing
        Dim SubVoRows As DataRow() = Nothing

        Try
            VerarbeitungsStart = neuesAbdatum

            ' 30.12.1899 serves as the "no date" marker throughout this method. Here it means the
            ' caller gave no end, so setBisDatum provides one.
            If neuesBisDatum = CDate("30.12.1899") Then
                neuesBisDatum = setBisDatum()
            End If
            VerarbeitungsEnde = neuesBisDatum


            ' Outside object mode an existing datumsSetter is reused even if its dates differ from
            ' the new window. In object mode it is rebuilt whenever the start or end date changed.
            If IsNothing(datumsSetter) Then
                datumsSetter = New quariRa.VoKalkDatum(Info, VerarbeitungsStart, VerarbeitungsEnde)
            Else
                If bObjKalk = True Then
                    If datumsSetter.StartDatum <> VerarbeitungsStart Or datumsSetter.EndeDatum <> VerarbeitungsEnde Then datumsSetter = New quariRa.VoKalkDatum(Info, VerarbeitungsStart, VerarbeitungsEnde)
                End If
            End If
            ' For every VoArt except 36, an invalid calculation ends the call without a message. A
            ' valid one may move the window to the dates datumsSetter holds.
            If Not VoArt = 36 Then
                If Not datumsSetter.KalkulationIstValid(VoObjNr, VoBeNr, VoPoNr, voRollStart > CDate("30.12.1899")) Then 'noch VoPoBetrag
                    Exit Sub
                Else
                    VerarbeitungsStart = datumsSetter.StartDatum
                    VerarbeitungsEnde = datumsSetter.EndeDatum
                End If
            End If

            'Alle Bestandsnehmer, die im Abrechnungszeitraum auch da waren
            If bSubBn Then
                ' Sub-BN runs need at least one Sub-BN row for this BeNr. Otherwise the current
                ' ErrorString is shown and nothing is written.
                SubBnRows = GetSubBnRows(VoObjNr, VoBeNr, voRollStart)
                If SubBnRows.Length = 0 And bSubBn = True Then
                    MsgBox(ErrorString, vbExclamation, "Sub-BN nicht (mehr) vorhanden")
                    Exit Sub
                End If
            End If

            If bObjKalk Then

                ' The object-mode caches are loaded lazily, so a batch of calls shares one
                ' BnCheckData and one PoData.
                If IsNothing(BnCheckData) Then AnzahlBNsImAenderungsZeitraumObj(VoObjNr, False)
                If IsNothing(PoData) Then
                    AllgPostenSelect()
                Else
                    If PoData.Rows.Count = 0 Then AllgPostenSelect()
                End If
                ' These SubBnRows are kept. They decide later whether SubVoRows is loaded and
                ' whether the Sub-BN pass runs after the main rows.
                If IstBkPosten(VoPoNr) Then
                    If IsNothing(SubBnCheckData) Then AnzahlSubBnsImAenderungsZeitraumObj(VoObjNr)
                    SubBnRows = SubBnCheckData.Select("SubBnBeNr = " & VoBeNr, "")
                    If SubBnRows.Length = 0 Then ErrorString = String.Empty
                End If

                ' In a roll-over with several BN rows, the first row whose occupancy overlaps the
                ' window is kept. Overlap means BnBezugsDatum is not after VerarbeitungsEnde and
                ' BnAuszugsDatum is either not before VerarbeitungsStart or 30.12.1899.
                ' Array.Clear leaves Nothing in the other slots.
                BnRows = BnCheckData.Select("BnBeNr = " & VoBeNr, "")
                'hier im x_V_Bestandsnehmer abfangen ob mehr als wie 1 datensatz zurückkommt!!!
                If BnRows.Length > 1 And voRollStart > CDate("30.12.1899") Then
                    For Each BestandsNehmerRow As DataRow In BnRows
                        If ((BestandsNehmerRow("BnBezugsDatum") <= VerarbeitungsEnde And BestandsNehmerRow("BnAuszugsDatum") >= VerarbeitungsStart) _
                        Or (BestandsNehmerRow("BnBezugsDatum") <= VerarbeitungsEnde And BestandsNehmerRow("BnAuszugsDatum") = CDate("30.12.1899"))) Then
                            Array.Clear(BnRows, 0, BnRows.Length)
                            BnRows(0) = BestandsNehmerRow
                            Exit For
                        End If
                    Next
                End If
                ' This drops the Nothing entries left by Array.Clear. For example, three rows
                ' where the second overlaps become [row2, Nothing, Nothing] and then [row2]. If no
                ' row overlaps, all of them stay.
                Dim tmpRows = BnRows
                BnRows = tmpRows.Where(Function(x) x IsNot Nothing).ToArray
                AnzahlBnRows = BnRows.Length

                ' With no BN in the window, AutomLeerstehung runs and the rows are counted and
                ' selected again. Exceptions are swallowed, so the count can stay 0, and the guard
                ' below then ends the call.
                If AnzahlBnRows = 0 And bSubBn = False Then
                    Try
                        ' es ist mindestens 1 datensatz nötig! das nicht alle entfernt werden.(Datensatz wird aber im selectfall nicht verarbeitet! siehe in der schleife von: 'FALL 05)
                        AutomLeerstehung(VoObjNr, VoBeNr, False)
                        AnzahlBNsImAenderungsZeitraumObj(VoObjNr, True)
                        BnRows = BnCheckData.Select("BnBeNr = " & VoBeNr, "")
                        tmpRows = BnRows
                        BnRows = tmpRows.Where(Function(x) x IsNot Nothing).ToArray
                        AnzahlBnRows = BnRows.Length
                    Catch ex As Exception

                    End Try
                End If

            Else
                ' Outside object mode, VoArt 99 forces a count of 1 and leaves BnRows as Nothing.
                ' That is what later leads to the single zero-amount row.
                If Not bSubBn Then
                    If VoArt = 99 Then
                        AnzahlBnRows = 1
                    Else
                        AnzahlBnRows = AnzahlBNsImAenderungsZeitraum(VoObjNr, VoBeNr, False)
                        BnRows = BnCheckData.Select()
                        If AnzahlBnRows = 0 Then
                            Try
                                AutomLeerstehung(VoObjNr, VoBeNr, False)
                                AnzahlBnRows = AnzahlBNsImAenderungsZeitraum(VoObjNr, VoBeNr, True)
                                BnRows = BnCheckData.Select()
                            Catch ex As Exception

                            End Try

                        End If
                    End If
                End If
            End If


            ' This is the last BN guard. The message is suppressed while bSchlNeuKalk is set, but
            ' the call still ends.
            If AnzahlBnRows = 0 And bSubBn = False Then
                If Not bSchlNeuKalk Then MsgBox(ErrorString, vbExclamation, "BN nicht (mehr) vorhanden")
                Exit Sub
            End If

            ' initVoSatz must run before the branches below, because the Mwst change,
            ' IstVarEinmalPosten and NeuerVoDatenSatz all read einVoSatz.
            initVoSatz(neuerBetrag, VoObjNr, VoBeNr, VoPoNr, VoArt, voRollStart, voRollEnde)

            'Posten feststellen
            If IsNothing(PoData) Then
                AllgPostenSelect()
            Else
                If PoData.Rows.Count = 0 Then AllgPostenSelect()
            End If

            ' For IstVarEinmalPosten postings, a window that spans months or years is cut back to
            ' the month of VerarbeitungsStart using dhLastDayinMonth.
            If IstVarEinmalPosten(einVoSatz.VoPoNr) Then
                If VerarbeitungsStart.Month <> VerarbeitungsEnde.Month Or VerarbeitungsStart.Year <> VerarbeitungsEnde.Year Then
                    VerarbeitungsEnde = funktionen.dhLastDayinMonth(VerarbeitungsStart)
                End If
            End If

            'Berechnung ohne Aenderung
            If MwstAenderung Then
                If bSubBn = False Then
                    VoMwstAendernBnEinzeln(fixeMwst)
                Else
                    VoMwstAendernSubBnEinzeln(fixeMwst)
                End If
                Dim label = GetVoArtBezeichnung(VoArt, VoObjNr, VoBeNr, 0, 0)
                Dim poarray = New List(Of Integer)
                poarray.Add(VoPoNr)
                SaveAndCloseDb(True, label, VoArt, "", poarray)
                Exit Sub
            End If

            'Wenn SubBNVo...
            If bSubBn Then
                If IsNothing(SubBnRows) Then Exit Sub
                If SubBnRows.Length = 0 Then Exit Sub
                SubVoRows = GetAndSetSubBnVoRows()
                If IsNothing(SubVoRows) And bSubBn = True Then Exit Sub
                SubBnSchleife(SubBnRows, fixeMwst, originalPoNr)
                Exit Sub
            End If


            Dim VoRows As DataRow()
            ' Object and keep-alive modes filter the cached VoData down to this posting. Otherwise
            ' GetAlleUberlappendenVoSaetze reloads VoData and every row it returns is used.
            If bObjKalk Or bKeepConAlive Then

                If IsNothing(VoData) And bWertsicherung Then GetAlleUberlappendenVoSaetzeVonObjBisObj(VoVonObjNr, VoBisObjNr)
                If IsNothing(VoData) And bWertsicherung = False Then GetAlleUberlappendenVoSaetzeObj()
                If Not IsNothing(SubBnRows) Then
                    If SubBnRows.Length > 0 Then
                        If IsNothing(SubVoData) Then GetAlleUberlappendenSubBnVoSaetzeObj()
                        SubVoRows = GetAndSetSubBnVoRows()
                    End If
                End If
                'Select VoType = 2 Durchführen
                VoRows = VoData.Select("VoPoObjNr = " & VoObjNr & " AND VoPoBeNr = " & VoBeNr & " AND VoPoNr = " & VoPoNr, "")
            Else
                GetAlleUberlappendenVoSaetze()
                'Select VoType = 1 Durchführen
                VoRows = VoData.Select()
            End If

            If IsNothing(VoRows) Then Exit Sub

            Dim TeilLoeschLabel As String = ""

            ' VoRows(0) is treated as the first overlapping row and the last entry as the final
            ' one. The logic therefore depends on the order in which VoData returns them.
            If VoRows.Length > 0 Then
                Dim TeilLoeschFlag As Boolean = False ' durch VoPeriode verteilen
                Dim DeleteEigenerDatensatz As Boolean = False
                ' The first row starts before the window, so it is shortened to end before the
                ' window. If it also ends after the window, its amount, rate and end date are
                ' saved for the trailing row.
                If VoRows(0)("VoPoAbDatum") < VerarbeitungsStart Then
                    If VoRows(0)("VoPoBisDatum") > VerarbeitungsEnde Then
                        aktBetrag = CDec(VoRows(0)("VoPoBetrag"))
                        aktMwst = CInt(VoRows(0)("VoPoMwstProzent"))
                        BackupDatum = CDate(VoRows(0)("VoPoBisDatum"))
                    End If
                    ' The database UPDATE matches the row by its old dates, so the in-memory row
                    ' may only be changed after ChangeDaten. Reversing the order would make the
                    ' WHERE clause miss the row.
                    If bLeerstandsTeilung = True And bVoTeilung = False And VerarbeitungsStart.Day <> 1 Then
                        Dim tmpDatum As Date = funktionen.dhLastDayinMonth(VerarbeitungsStart)
                        TeilLoeschLabel = "UPDATE Vorschreibungen " & _
                                             " SET VoPoBisDatum = " & FormatDatumForQueryString(tmpDatum, False) & _
                                             " WHERE VoPoObjNr = " & VoRows(0)("VoPoObjNr") & _
                                             " AND VoPoBeNr = " & VoRows(0)("VoPoBeNr") & _
                                             " AND VoPoNr = " & VoRows(0)("VoPoNr") & _
                                             " AND VoPoAbDatum = " & FormatDatumForQueryString(VoRows(0)("VoPoAbDatum"), False) & _
                                             " AND VoPoBisDatum = " & FormatDatumForQueryString(VoRows(0)("VoPoBisDatum"), False)
                        dbMandant.ChangeDaten(TeilLoeschLabel, Nothing)
                        VoRows(0)("VoPoBisDatum") = tmpDatum
                    Else
                        ' The new end is dhLastDayinMonth of the month before VerarbeitungsStart.
                        ' For example, a start of 15.04 gives DateAdd 15.03, so the row ends in
                        ' March.
                        Dim vorherigerMonat As Date = funktionen.dhLastDayinMonth(DateAdd(DateInterval.Month, -1, VerarbeitungsStart))
                        'Jetzt die neue IstVerdichtung!!!     
                        TeilLoeschLabel = "UPDATE Vorschreibungen " & _
                                             " SET VoPoBisDatum = " & FormatDatumForQueryString(vorherigerMonat, False) & _
                                             " WHERE VoPoObjNr = " & VoRows(0)("VoPoObjNr") & _
                                             " AND VoPoBeNr = " & VoRows(0)("VoPoBeNr") & _
                                             " AND VoPoNr = " & VoRows(0)("VoPoNr") & _
                                             " AND VoPoAbDatum = " & FormatDatumForQueryString(VoRows(0)("VoPoAbDatum"), False) & _
                                             " AND VoPoBisDatum = " & FormatDatumForQueryString(VoRows(0)("VoPoBisDatum"), False)
                        dbMandant.ChangeDaten(TeilLoeschLabel, Nothing)
                        VoRows(0)("VoPoBisDatum") = vorherigerMonat
                        ' hier wird kein delete sondern ein update gemacht
                        DeleteEigenerDatensatz = True
                    End If
                    ' When several rows exist and no saved end lies after the window,
                    ' TeilLoeschFlag is set so the later rows are examined below.
                    If BackupDatum < VerarbeitungsEnde And VoRows.Length > 1 Then TeilLoeschFlag = True
                Else
                    'alle anderen eigenen Datensätze
                    'geht um die jetztige "eigene VO"
                    If VoRows(0)("VoPoBisDatum") > VerarbeitungsEnde Then
                        If IstVarEinmalPosten(einVoSatz.VoPoNr) Then
                            TeilLoeschFlag = True
                            VoPoSaldo = True
                        Else
                            Dim BisDatumBack As Date = GetFolgeMonatErsten(VerarbeitungsEnde)
                            TeilLoeschLabel = "UPDATE Vorschreibungen " & _
                                             " SET VoPoAbDatum = " & FormatDatumForQueryString(BisDatumBack, False) & _
                                             " WHERE VoPoObjNr = " & VoRows(0)("VoPoObjNr") & _
                                             " AND VoPoBeNr = " & VoRows(0)("VoPoBeNr") & _
                                             " AND VoPoNr = " & VoRows(0)("VoPoNr") & _
                                             " AND VoPoAbDatum = " & FormatDatumForQueryString(VoRows(0)("VoPoAbDatum"), False) & _
                                             " AND VoPoBisDatum = " & FormatDatumForQueryString(VoRows(0)("VoPoBisDatum"), False)
                            dbMandant.ChangeDaten(TeilLoeschLabel, Nothing)
                            VoRows(0)("VoPoAbDatum") = BisDatumBack
                        End If
                    Else
                        TeilLoeschFlag = True
                        VoPoSaldo = True
                    End If
                End If

                ' DeleteEigenerDatensatz is true after the previous-month trim, so this block runs
                ' only after the leerstand trim or when the first row starts inside the window.
                ' The latest row by VoPoBisDatum supplies the trailing values, and
                ' rollOverFrom2RowsTo1 marks the last VoRows entry for deletion.
                If TeilLoeschFlag = True And DeleteEigenerDatensatz = False Then
                    'Diese VoRows(0) löschen und restlichen Posten ausser 1 löschen
                    Dim VoPoSatz As DataRow() = VoData.Select("VoPoObjNr = " & VoObjNr & " AND VoPoBeNr = " & VoBeNr & " AND VoPoNr = " & VoPoNr, "VoPoBisDatum DESC")
                    'den jetzt bestehenden selektieren und dessen Daten in die Backupsvariblen speichern
                    If VoPoSatz.Length > 0 Then
                        ' A one-off posting ending 31.12.2099 gives no trailing values, but its
                        ' last row is still deleted.
                        If IstVarEinmalPosten(einVoSatz.VoPoNr) And VoPoSatz(0)("VoPoBisDatum") = CDate("31.12.2099") Then
                            ' es gibt nur 1 x vorschreibung(evtl sogar 0x) und wird dann nur angepasst.
                        Else
                            If VoPoSatz(0)("VoPoBisDatum") > VerarbeitungsEnde Then
                                aktBetrag = CDec(VoPoSatz(0)("VoPoBetrag"))
                                aktMwst = CInt(VoPoSatz(0)("VoPoMwstProzent"))
                                BackupDatum = CDate(VoPoSatz(0)("VoPoBisDatum"))
                            End If
                        End If
                        rollOverFrom2RowsTo1 = True
                    End If
                End If

                ' Rows between the first and the last are removed both in the database and in
                ' VoData. With four rows, indices 1 and 2 go here, and index 3 goes only when
                ' rollOverFrom2RowsTo1 is set. With one or two rows the loop does not run.
                For n As Integer = 1 To VoRows.Length - 2
                    TeilLoeschLabel = "DELETE FROM Vorschreibungen  " & _
                           "WHERE VoPoObjNr = " & VoRows(n)("VoPoObjNr") & _
                           " AND VoPoBeNr = " & VoRows(n)("VoPoBeNr") & _
                           " AND VoPoNr = " & VoRows(n)("VoPoNr") & _
                           " AND VoPoAbDatum = " & FormatDatumForQueryString(VoRows(n)("VoPoAbDatum"), False) & _
                           " AND VoPoBisDatum = " & FormatDatumForQueryString(VoRows(n)("VoPoBisDatum"), False)

                    dbMandant.ChangeDaten(TeilLoeschLabel, Nothing)
                    VoRows(n).Delete()
                Next
                ' With a single row, the last index is 0. The RowState check below then stops a
                ' second DELETE of the same record.
                If rollOverFrom2RowsTo1 Then
                    TeilLoeschLabel = "DELETE FROM Vorschreibungen  " & _
                            "WHERE VoPoObjNr = " & VoRows(VoRows.Length - 1)("VoPoObjNr") & _
                            " AND VoPoBeNr = " & VoRows(VoRows.Length - 1)("VoPoBeNr") & _
                            " AND VoPoNr = " & VoRows(VoRows.Length - 1)("VoPoNr") & _
                            " AND VoPoAbDatum = " & FormatDatumForQueryString(VoRows(VoRows.Length - 1)("VoPoAbDatum"), False) & _
                            " AND VoPoBisDatum = " & FormatDatumForQueryString(VoRows(VoRows.Length - 1)("VoPoBisDatum"), False)
                    dbMandant.ChangeDaten(TeilLoeschLabel, Nothing)
                    VoRows(VoRows.Length - 1).Delete()
                End If
                'hier VoData(0)  löschen wenn nötig (VoPosaldo)
                If VoPoSaldo = True And VoRows.Length > 0 Then
                    If VoRows(0).RowState <> DataRowState.Deleted Then
                        TeilLoeschLabel = "DELETE FROM Vorschreibungen  " & _
                                              "WHERE VoPoObjNr = " & VoRows(0)("VoPoObjNr") & _
                                              " AND VoPoBeNr = " & VoRows(0)("VoPoBeNr") & _
                                              " AND VoPoNr = " & VoRows(0)("VoPoNr") & _
                                              " AND VoPoAbDatum = " & FormatDatumForQueryString(VoRows(0)("VoPoAbDatum"), False) & _
                                              " AND VoPoBisDatum = " & FormatDatumForQueryString(VoRows(0)("VoPoBisDatum"), False)
                        dbMandant.ChangeDaten(TeilLoeschLabel, Nothing)
                    End If
                    VoRows(0).Delete()
                End If

                ' Under leerstand splitting the trailing row is written with amount 0 instead of
                ' the saved amount.
                If bLeerstandsTeilung Then aktBetrag = 0

            End If

            ' BnRows stays Nothing only on the VoArt 99 path. That path writes one row over the
            ' whole window with amount 0.
            If IsNothing(BnRows) Then
                If VoArt = 99 Then NeuerVoDatenSatz(VerarbeitungsStart, VerarbeitungsEnde, 0)
                Exit Sub
            End If

            If BnRows.Length = 0 Then Exit Sub

            'Schleife durch alle gefundenen Bestandsnehmer
            For i As Integer = 0 To BnRows.Length - 1
                Dim BnBezugsDatum As Date = CDate(BnRows(i)("BnBezugsDatum"))
                Dim BnAuszugsDatum As Date = CDate(BnRows(i)("BnAuszugsDatum"))

                If fixeMwst < 0 Then
                    If einVoSatz.VoRollAbDatum > CDate("30.12.1899") And originalPoNr > 0 Then
                        einVoSatz.VoMwst = SetVoPoMwst(CInt(BnRows(i)("BnMwstProzent")), originalPoNr, -1)
                    Else
                        einVoSatz.VoMwst = SetVoPoMwst(CInt(BnRows(i)("BnMwstProzent")), VoPoNr, -1)
                    End If
                Else
                    einVoSatz.VoMwst = fixeMwst
                End If

                If BnBezugsDatum > VerarbeitungsStart Then
                    CheckAuszug(BnBezugsDatum, BnAuszugsDatum)
                Else
                    CheckAuszug(VerarbeitungsStart, BnAuszugsDatum)
                End If
            Next

            ' The old amount and rate continue from GetFolgeMonatErsten(VerarbeitungsEnde) to the
            ' saved BackupDatum, so the window replaces only its own span.
            If BackupDatum > VerarbeitungsEnde Then
                If fixeMwst < 0 Then
                    einVoSatz.VoMwst = aktMwst
                Else
                    einVoSatz.VoMwst = fixeMwst
                End If
                NeuerVoDatenSatz(GetFolgeMonatErsten(VerarbeitungsEnde), BackupDatum, aktBetrag)
            End If

            ' In object mode Sub-BN rows are handled after the main rows, with bSubBn set only
            ' around SubBnSchleife. If SubBnSchleife throws, the Catch resets the flag.
            If bObjKalk Then
                If Not IsNothing(SubVoRows) Then
                    If Not IsNothing(SubBnRows) Then
                        bSubBn = True
                        SubBnSchleife(SubBnRows, fixeMwst, originalPoNr)
                        bSubBn = False
                    End If
                End If
            End If

            ' The call saves by itself only when it owns the connection. In object or keep-alive
            ' mode the caller saves later.
            If bObjKalk = False And bKeepConAlive = False Then
                Dim label = GetVoArtBezeichnung(VoArt, VoObjNr, VoBeNr, VoPoNr, 0)
                Dim poarray = New List(Of Integer)
                poarray.Add(VoPoNr)
                SaveAndCloseDb(True, label, VoArt, "", poarray)
            End If

        Catch ex As Exception
            ' The error text is stored, logged with the posting label and reported. bSubBn is
            ' reset so a failed Sub-BN pass does not leave the flag set for later calls.
            Me.ErrorString = ex.Message
            LogError(GetVoArtBezeichnung(VoArt, VoObjNr, VoBeNr, VoPoNr, 0))

            err.ProgrammName = "hvwVoAktualisieren, in NeueVoPeriode"
            err.VbStandardFehler(ex)
            bSubBn = False

        Finally
            ' Finally also runs on every early Exit Sub. Outside object and keep-alive mode the
            ' database is therefore always passed to SaveAndCloseDb(False), even after the save
            ' above.
            If bObjKalk = False And bKeepConAlive = False Then
                Dim poarray = New List(Of Integer)
                poarray.Add(VoPoNr)
                SaveAndCloseDb(False, "", VoArt, "", poarray)
            End If
        End Try

    End Sub


End Class
