Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports JetOleDb
Imports hvwDbAccessor.DbAccessor
Imports pelsaBex.hvwVoAktualisieren_NeueDBCON.SonderAenderungsArt
Imports pelsaBex.hvwSubBnAktualisieren_NeueDBCON.BNOverViewElements

Partial Public Class hvwVoAktualisieren_NeueDBCON

    ''' <summary>
    ''' selektiert die OK SubBn-Datensätze des Objektes
    ''' </summary>
    ''' <param name="_objNr"></param>
    ''' <returns></returns>
    ''' <remarks>11.09.13</remarks>
    Private Function GetSubBnRows(_objNr As Integer, _beNr As Integer, voRollStart As Date) As DataRow()
        Dim subBnRows() As DataRow
        Dim i As Integer
        If bObjKalk Then
            ' BnCheckData is loaded once per object and then filtered per unit.
            If IsNothing(BnCheckData) Then AnzahlSubBnsImAenderungsZeitraumObj(_objNr)
            subBnRows = BnCheckData.Select("SubBnBeNr = " & _beNr)

            'SubBnträge eintragen 
            If subBnRows.Length > 1 And voRollStart > "30.12.1899" Then
                For Each z In subBnRows
                    ' An open end is stored as 30.12.1899 and would fail the first test, hence the
                    ' second clause accepting any open-ended entry that starts by
                    ' VerarbeitungsEnde.
                    If (z("SubBnBezugsDatum") <= VerarbeitungsEnde And z("SubBnAuszugsDatum") >= VerarbeitungsStart) Or
                            (z("SubBnBezugsDatum") <= VerarbeitungsEnde And z("SubBnAuszugsDatum") = CDate("30.12.1899")) Then ' unbefristete SubBns haben auszugsdatum 30.12.1899
                        ' With the match placed at index 0 and the rest cleared, only that row
                        ' remains once Nothing entries are filtered out; if no row overlaps, all
                        ' rows of the unit stay.
                        Array.Clear(subBnRows, 0, subBnRows.Length)
                        subBnRows(0) = z
                        Exit For
                    End If
                Next
            End If
            subBnRows = (From x In subBnRows Where x IsNot Nothing).ToArray
            i = subBnRows.Length
        Else
            i = AnzahlSubBnsImAenderungsZeitraum(_objNr, _beNr)
            subBnRows = SubBnCheckData.Select
        End If
        Return subBnRows
    End Function

    ''' <summary>
    ''' selektiert alle überlappenden SubVorschreibungen des Objektes innerhalb des Abrechnungszeitraumes wie sie in die Datenbank geschrieben werden sollen
    ''' </summary>
    ''' <remarks>08.10.13</remarks>
    Private Sub GetAlleUberlappendenSubBnVoSaetzeObj()
        Try
            ' AND binds tighter than OR, so this selects entries that cover VerarbeitungsStart or
            ' begin between VerarbeitungsStart and VerarbeitungsEnde; entries ending before the
            ' start are left out.
            SubVoData = dbMandant.GetDatenAsDataTable("SELECT *  FROM SubVorschreibungen  WHERE SubVoPoObjNr = " & einVoSatz.VoObjNr &
                                                      " AND (SubVoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "') " &
                                                      " AND SubVoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "') " &
                                                      " OR (SubVoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "')" &
                                                      " AND DATEVALUE('" & VerarbeitungsEnde & "'))) ORDER BY SubVoPoAbDatum;")


        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetAlleUberlappendenSubBnVoSaetzeObj"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' selektiert alle überlappenden SubVorschreibungen der SubBn innerhalb des Abrechnungszeitraumes wie sie in den Datenbak geschrieben werden sollen
    ''' </summary>
    ''' <remarks>08.10.13</remarks>
    Private Sub GetAlleUberlappendenVoSaetzeSubBn()
        Try
            SubVoData = dbMandant.GetDatenAsDataTable("SELECT *  FROM SubVorschreibungen " &
                                                      " WHERE(SubVoPoObjNr = " & einVoSatz.VoObjNr & " AND SubVoPoBeNr = " & einVoSatz.VoBeNr & " AND SubVoPoNr = " & einVoSatz.VoPoNr & ") " &
                                                      " AND (SubVoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "') " &
                                                      " AND SubVoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "') " &
                                                      " OR (SubVoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "')" &
                                                      " AND DATEVALUE('" & VerarbeitungsEnde & "'))) ORDER BY SubVoPoAbDatum;")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetAlleUberlappendenVoSaetzeSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' selektiert die überlappenden SubVorschreibungen, die aktualisiert gehören
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>08.10.13</remarks>
    Private Function GetAndSetSubBnVoRows() As DataRow()
        Dim subVoRows As DataRow()
        If bObjKalk Or bKeepConAlive Then
            ' In object or keep-alive mode SubVoData is loaded once and reused, so rows added or
            ' deleted for earlier positions are seen here; otherwise it is reloaded for each
            ' position.
            If IsNothing(SubVoData) Then GetAlleUberlappendenSubBnVoSaetzeObj()
            subVoRows = SubVoData.Select("SubVoPoBeNr = " & einVoSatz.VoBeNr & " AND SubVoPoNr = " & einVoSatz.VoPoNr)
        Else
            GetAlleUberlappendenVoSaetzeSubBn()
            subVoRows = SubVoData.Select
        End If

        subVoRows = PrepareSubBnVoRows(subVoRows)

        Return subVoRows
    End Function


    ''' <summary>
    ''' Eigentliche Logik! es gibt etliche Variant der Period-übergreifenden SubVoPositionen, die MUSS hier herausgefiltert werden:
    ''' a) bereits während Istzustand-Vorschreibungen angelegte Erstellungen bzw. automatische Folgen dieser SubVoPos, die NICHT verändert werden dürfen
    ''' b) während Durchzählen der dbo.Buchungsdaten aktualisiert/eingetragene/gelöschte SubVoPositionen, die verändert werden können
    ''' </summary>
    ''' <param name="subVoRows"></param>
    ''' <returns>inkl. bereits ALLER neu eingetragenen oder gelöschter SubVoDatensätze</returns>
    ''' <remarks>08.10.13</remarks>
    Private Function PrepareSubBnVoRows(subVoRows As DataRow()) As DataRow()
        'hier muss ALLE nötige logic degelt werden, da SubVoPoAbDatum/BisDatum beider Vorgänge gleich sein können, muss viel mehr bei den SubVoPoNr-identischen Datensätzen angesetzt und validiert werden!!!!!
        Dim bSubVoNeuAnlegen, bSubVoLastDeleted As Boolean
        If subVoRows.Length > 0 Then
            Dim bSubVoEndzustandneuGeteilt As Boolean = False
            Dim bSubVoErstzustandNeuGeteilt As Boolean = False

            Dim strSqlInsert As String = ""

            ' The rows are ordered by SubVoPoAbDatum, so index 0 is the earliest entry and the
            ' last index the latest; all steps below rely on that order.
            If subVoRows(0).Item("SubVoPoAbDatum") < VerarbeitungsStart Then

                ' An entry running past VerarbeitungsEnde keeps its amount, VAT and end date so
                ' that SubBnSchleife can write the remaining part after the window.
                If subVoRows(0).Item("SubVoPoBisDatum") > VerarbeitungsEnde Then
                    'hier muss der Betrag vorgezogen werden
                    subBetragZkft = subVoRows(0).Item("SubVoPoBetrag")
                    'hier muss die Mwst vorgezogen werden
                    subMwstZkft = subVoRows(0).Item("SubVoPoMwstProzent")
                    'hier muss das subBisDatumZkft vorgezogen werden
                    subBisDatumZkft = subVoRows(0).Item("SubVoPoBisDatum")
                End If
                'subBisDatumZkft muss unbedingt vorgezogen werden, denn für die Mietpool-Berechnung ist es neccessary, ob die überlappende 2. VoPosition innerhalb der Vorschreibungsperiode Händewechsel hatte oder nicht

                'hier muss bei 1.2 die Verkürzung eingetragen werden
                If bLeerstandsTeilung And Not bVoTeilung And VerarbeitungsStart.Day <> 1 Then

                    Dim monatsEnder As Date = funktionen.dhLastDayinMonth(VerarbeitungsStart)

                    strSqlInsert = "UPDATE SubVorschreibungen " _
                        & " SET SubVoPoBisDatum = " & FormatDatumForQueryString(monatsEnder) _
                        & " WHERE SubVoPoObjNr = " & subVoRows(0).Item("SubVoPoObjNr") _
                        & " AND SubVoPoBeNr = " & subVoRows(0).Item("SubVoPoBeNr") _
                        & " AND SubVoPoNr = " & subVoRows(0).Item("SubVoPoNr") _
                        & " AND SubVoPoAbDatum = " & FormatDatumForQueryString(subVoRows(0).Item("SubVoPoAbDatum")) _
                        & " AND SubVoPoBisDatum = " & FormatDatumForQueryString(subVoRows(0).Item("SubVoPoBisDatum"))

                    dbMandant.ChangeDaten(strSqlInsert)
                    ' The row is changed only after the UPDATE, whose WHERE matches on the old
                    ' dates; it then equals the database again, so later DELETEs keyed on its
                    ' dates still match.
                    subVoRows(0).Item("SubVoPoBisDatum") = monatsEnder

                Else 'hier wird die SubVo-Periode als GGÜ geteilt und  VorMonatsENDE und VoMonatsANFANG werden nicht schon eingetragen!

                    Dim monatsAnfang As Date = funktionen.dhLastDayinMonth(DateAdd(DateInterval.Month, -1, VerarbeitungsStart))

                    strSqlInsert = "UPDATE SubVorschreibungen " _
                        & " SET SubVoPoBisDatum = " & FormatDatumForQueryString(monatsAnfang) _
                        & " WHERE SubVoPoObjNr = " & subVoRows(0).Item("SubVoPoObjNr") _
                        & " AND SubVoPoBeNr = " & subVoRows(0).Item("SubVoPoBeNr") _
                        & " AND SubVoPoNr = " & subVoRows(0).Item("SubVoPoNr") _
                        & " AND SubVoPoAbDatum = " & FormatDatumForQueryString(subVoRows(0).Item("SubVoPoAbDatum")) _
                        & " AND SubVoPoBisDatum = " & FormatDatumForQueryString(subVoRows(0).Item("SubVoPoBisDatum"))


                    dbMandant.ChangeDaten(strSqlInsert)
                    subVoRows(0).Item("SubVoPoBisDatum") = monatsAnfang
                    ' Marks the start as split, which keeps the end-of-window step below from
                    ' deleting and rewriting the last row.
                    bSubVoErstzustandNeuGeteilt = True
                End If


                ' subVoRows holds only the overlapping entries of this position, not the other
                ' units of the object held in the loaded table.
                If subBisDatumZkft < VerarbeitungsEnde And subVoRows.Length > 1 Then
                    bSubVoEndzustandneuGeteilt = True
                End If


            Else 'subVoRow(0).Item("SubVoPoAbDatum") >= verarbeitungsStart

                ' An entry that starts inside the window and runs past its end has its start moved
                ' after the window instead of being split.
                If subVoRows(0).Item("SubVoPoBisDatum") > VerarbeitungsEnde Then
                    'hier muss die Verlängerung der subBn + SEINER Mwst eingetragen werden
                    Dim folgeMnt As Date = GetFolgeMonatErsten(VerarbeitungsEnde)
                    strSqlInsert = "UPDATE SubVorschreibungen  " _
                        & "SET SubVoPoAbDatum = " & FormatDatumForQueryString(folgeMnt) _
                        & " WHERE SubVoPoObjNr = " & subVoRows(0).Item("SubVoPoObjNr") _
                        & " AND SubVoPoBeNr = " & subVoRows(0).Item("SubVoPoBeNr") _
                        & " AND SubVoPoNr = " & subVoRows(0).Item("SubVoPoNr") _
                        & " AND SubVoPoAbDatum = " & FormatDatumForQueryString(subVoRows(0).Item("SubVoPoAbDatum")) _
                        & " AND SubVoPoBisDatum = " & FormatDatumForQueryString(subVoRows(0).Item("SubVoPoBisDatum"))

                    dbMandant.ChangeDaten(strSqlInsert)
                    subVoRows(0).Item("SubVoPoAbDatum") = folgeMnt

                Else

                    ' An entry lying wholly inside the window is deleted below.
                    bSubVoEndzustandneuGeteilt = True
                    bSubVoLastDeleted = True

                End If

            End If

            If (bSubVoEndzustandneuGeteilt And Not bSubVoErstzustandNeuGeteilt) Then

                ' DataTable.Select skips deleted rows by default, so this finds the latest entry
                ' of the position still present, which in the cached table may be one added by
                ' NeuerSubVoDatenSatz.
                Dim lastRows As DataRow() = SubVoData.Select("SubVoPoBeNr = " & einVoSatz.VoBeNr & " AND SubVoPoNr = " & einVoSatz.VoPoNr, "SubVoPoBisDatum DESC")
                If lastRows.Length > 0 Then
                    If lastRows(0).Item("SubVoPoBisDatum") > VerarbeitungsEnde Then

                        'hier muss der Betrag vorgezogen werden
                        subBetragZkft = lastRows(0).Item("SubVoPoBetrag")
                        'hier muss die Mwst vorgezogen werden
                        subMwstZkft = lastRows(0).Item("SubVoPoMwstProzent")
                        'hier muss das subBisDatumZkft vorgezogen werden
                        subBisDatumZkft = lastRows(0).Item("SubVoPoBisDatum")
                    End If
                    'subBisDatumZkft muss unbedingt vorgezogen werden, denn für die Mietpool-Berechnung ist es neccessary, ob die überlappende 2. VoPosition innerhalb der Vorschreibungsperiode Händewechsel hatte oder nicht
                    bSubVoNeuAnlegen = True
                End If
            End If

            ' The first and last rows are kept; with 1 or 2 rows nothing is deleted, with 4 rows
            ' indices 1 and 2 are deleted.
            For i As Integer = 1 To subVoRows.Length - 2
                'alle Zwischenzeiten löschen, ausser die letzte wenn sie noch über dieser VoPeriode hinaus geht
                strSqlInsert = "DELETE FROM SubVorschreibungen " _
                                & " WHERE SubVoPoObjNr = " & subVoRows(i).Item("SubVoPoObjNr") _
                                & " AND SubVoPoBeNr = " & subVoRows(i).Item("SubVoPoBeNr") _
                                & " AND SubVoPoNr = " & subVoRows(i).Item("SubVoPoNr") _
                                & " AND SubVoPoAbDatum = " & FormatDatumForQueryString(subVoRows(i).Item("SubVoPoAbDatum")) _
                                & " AND SubVoPoBisDatum = " & FormatDatumForQueryString(subVoRows(i).Item("SubVoPoBisDatum"))

                dbMandant.ChangeDaten(strSqlInsert)

                subVoRows(i).Delete()
            Next

            ' The last row deleted here is written again in SubBnSchleife from subBetragZkft and
            ' subBisDatumZkft.
            If bSubVoNeuAnlegen Then
                'letzten Datensatz löschen, da er DANACH gleich neu angelegt wird!!!!
                strSqlInsert = "DELETE FROM SubVorschreibungen " _
                             & " WHERE SubVoPoObjNr = " & subVoRows(subVoRows.Length - 1).Item("SubVoPoObjNr") _
                             & " AND SubVoPoBeNr = " & subVoRows(subVoRows.Length - 1).Item("SubVoPoBeNr") _
                             & " AND SubVoPoNr = " & subVoRows(subVoRows.Length - 1).Item("SubVoPoNr") _
                             & " AND SubVoPoAbDatum = " & FormatDatumForQueryString(subVoRows(subVoRows.Length - 1).Item("SubVoPoAbDatum")) _
                             & " AND SubVoPoBisDatum = " & FormatDatumForQueryString(subVoRows(subVoRows.Length - 1).Item("SubVoPoBisDatum"))

                dbMandant.ChangeDaten(strSqlInsert)

                subVoRows(subVoRows.Length - 1).Delete()
            End If

            If bSubVoLastDeleted And subVoRows.Length > 0 Then
                'immer letzte SubVonos löschen, sind immer überlappend, die per 1.1 auf das Verarbeitungsende gesetzt werden
                If subVoRows(0).RowState <> DataRowState.Deleted Then
                    strSqlInsert = "DELETE FROM SubVorschreibungen " _
                        & " WHERE SubVoPoObjNr = " & subVoRows(0).Item("SubVoPoObjNr") _
                        & " AND SubVoPoBeNr = " & subVoRows(0).Item("SubVoPoBeNr") _
                        & " AND SubVoPoNr = " & subVoRows(0).Item("SubVoPoNr") _
                        & " AND SubVoPoAbDatum = " & FormatDatumForQueryString(subVoRows(0).Item("SubVoPoAbDatum")) _
                        & " AND SubVoPoBisDatum = " & FormatDatumForQueryString(subVoRows(0).Item("SubVoPoBisDatum"))
                    dbMandant.ChangeDaten(strSqlInsert)

                    subVoRows(0).Delete()
                End If
            End If

            ' On a vacancy split the part after VerarbeitungsEnde is written with amount 0.
            If bLeerstandsTeilung Then subBetragZkft = 0
        End If

        ' The array still holds the deleted rows; callers must check RowState before reading their
        ' items.
        Return subVoRows

    End Function

    ''' <summary>
    ''' Durchläuft alle SubBn-Datensätze und wertet sie differenzierend aus
    ''' </summary>
    ''' <param name="subBnRows"></param>
    ''' <remarks>09.10.13</remarks>
    Private Sub SubBnSchleife(subBnRows As DataRow(), fixeMwst As Integer, originalPoNr As Integer)

        For xx As Integer = 0 To subBnRows.Length - 1
            Dim subBnAbDatum As Date = subBnRows(xx)("SubBnBezugsDatum")
            Dim subBnBisDatum As Date = subBnRows(xx)("SubBnAuszugsDatum")

            ' A negative fixeMwst means the VAT is taken from each SubBn row; otherwise the given
            ' value is used for every row.
            If fixeMwst < 0 Then
                If einVoSatz.VoRollAbDatum > "30.12.1899" And originalPoNr > 0 Then

                    ' quick and dirty fix, für Problem der verschobenen VoDatensätze, feines Tuning in VoAktualisierung, Alg2.5 notwendig
                    einVoSatz.VoMwst = SetVoPoMwst(subBnRows(xx)("SubBnMwstProzent"), originalPoNr)

                Else
                    einVoSatz.VoMwst = SetVoPoMwst(subBnRows(xx)("SubBnMwstProzent"), einVoSatz.VoPoNr)
                End If
            Else
                einVoSatz.VoMwst = fixeMwst
            End If

            ' Tenancies that began earlier are processed from VerarbeitungsStart, not from their
            ' own start.
            If subBnAbDatum <= VerarbeitungsStart Then
                CheckAuszug(VerarbeitungsStart, subBnBisDatum)

            Else
                CheckAuszug(subBnAbDatum, subBnBisDatum)

            End If

        Next

        ' Writes the part of the split entry running past VerarbeitungsEnde, using the VAT of the
        ' last SubBn row; with a negative fixeMwst at least one SubBn row is needed.
        If subBisDatumZkft > VerarbeitungsEnde Then
            If fixeMwst < 0 Then
                einVoSatz.VoMwst = SetVoPoMwst(subBnRows(subBnRows.Length - 1)("SubBnMwstProzent"), einVoSatz.VoPoNr)
            Else
                einVoSatz.VoMwst = fixeMwst
            End If

            NeuerSubVoDatenSatz(GetFolgeMonatErsten(VerarbeitungsEnde), subBisDatumZkft, subBetragZkft)
        End If

        ' In object or keep-alive mode nothing is saved or closed here; that is left to the
        ' caller.
        If Not bObjKalk And Not bKeepConAlive Then
            'am Ende: Alle DB-Änderungen Abspeichern bzw. Commiten
            Dim strVoArtBez As String = GetVoArtBezeichnung(einVoSatz.VoArt, einVoSatz.VoObjNr, einVoSatz.VoBeNr, einVoSatz.VoPoNr, 0)
            SaveAndCloseDb(True, strVoArtBez, einVoSatz.VoArt)
        End If
    End Sub

    ''' <summary>
    ''' Checkt, ob SubVoDatumTeilung bereits erfolgt ist
    ''' </summary>
    ''' <param name="teilungsDatum"></param>
    ''' <returns></returns>
    ''' <remarks>06.10.13</remarks>
    Private Function IstSubVoBereitsGeteilt(teilungsDatum As Date, colDatumName As String) As Boolean
        Try
            Dim dummySubVoData As DataTable = dbMandant.GetDatenAsDataTable("SELECT *  FROM SubVorschreibungen " &
                                                      " WHERE SubVoPoObjNr = " & einVoSatz.VoObjNr & " AND SubVoPoBeNr = " & einVoSatz.VoBeNr & " AND " & colDatumName & " = DATEVALUE('" & teilungsDatum & "')" &
                                                      " ORDER BY SubVoPoObjNr;")


            Return dummySubVoData.Rows.Count > 0

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in IstSubVoBereitsGeteilt"
            err.VbStandardFehler(ex)
            ' A query error is reported and treated as not yet split.
            Return False

        End Try

    End Function

    ''' <summary>
    ''' SubVoSatz wird geteilt - die Teilstücke werden der SubVoDb neu hinzugefügt und/oder die Teilungsgrenze wird aktualisiert
    ''' Fehlerhaft aggressive Rundung! Wegen rundung wurde SubVoRoutine2 zur VoRoutine2
    ''' </summary>
    ''' <param name="abDatum"></param>
    ''' <param name="bisDatum"></param>
    ''' <param name="voBetrag"></param>
    ''' <remarks>09.10.13</remarks>
    Private Sub NeuerSubVoDatenSatz(abDatum As Date, bisDatum As Date, voBetrag As Decimal)
        Try
            ' Equal dates are accepted as a one-day entry; an end before the start writes nothing.
            If bisDatum < abDatum Then Exit Sub

            'die SubBn-teilungsdatumsschleife!!
            ' der ORIGINALDatensatz ist bereits allen wichtigen Zkft *SubVoPoBetrag, VoMwst, VoBisDatum), der sich auf die originalPosition bezieht
            ' und DIESER wird auch im Schleifendurchlauf weiter verdoppelt =immer geteilt
            ' Sobald der Teilungsdatensatz-loop endet, wird der cloneVoPo() in die VoCollection übergeben!!!!
            'finden wir den Datensatz als bereits vorhanden kann er nicht weiter bearbeitet werden
            If SubBnVoSatzAlreadyExists(abDatum, bisDatum) Then
                If Debugger.IsAttached Then
                    MsgBox("BN-VO-Datensatz wurde versucht 2mal zu schreiben:" & vbNewLine & vbNewLine & "OBJ/BE-Nr: " & einVoSatz.VoObjNr & " / " & einVoSatz.VoBeNr & vbNewLine & "Postennummer: " & einVoSatz.VoPoNr & vbNewLine & "Ab-Datum: " & abDatum.ToShortDateString & vbNewLine & "Bis-Datum: " & bisDatum.ToShortDateString)
                End If
                ' Outside the debugger a duplicate is skipped without any message.
                Exit Sub
            End If

            Dim neueSubVoRow As DataRow = SubVoData.NewRow
            Dim subDatensatz As String
            With neueSubVoRow
                'Schlüsselwerte, die sich nicht aus SubVoTest.vo Datensatz ergeben
                .Item("SubVoPoObjNr") = einVoSatz.VoObjNr
                .Item("SubVoPoBeNr") = einVoSatz.VoBeNr
                .Item("SubVoPoNr") = einVoSatz.VoPoNr
                'die beiden Beziehungs-Teilwerte des neuen Datensatzes, sowie der Kommentar
                .Item("SubVoPoBetrag") = voBetrag
                .Item("SubVoPoÄndArt") = einVoSatz.VoArt
                .Item("SubVoPoAbDatum") = abDatum
                .Item("SubVoPoBisDatum") = bisDatum
                .Item("SubVoPoMwstProzent") = einVoSatz.VoMwst
                'LogDatei-Update
                .Item("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)

                ' The roll fields are left unset when no roll date is given.
                If einVoSatz.VoRollAbDatum > "30.12.1899" Then
                    'Rollungsdaten
                    .Item("SubVoPoRollungAb") = einVoSatz.VoRollAbDatum
                    .Item("SubVoPoRollungBis") = einVoSatz.VoRollBisDatum
                End If

            End With

            'neue TestZeile im BnDataSet anfügen & in Db aktualisieren
            updatedVoRow = neueSubVoRow
            ' The row is added to SubVoData before the insert so that later selects on the cached
            ' table include it; if the insert throws, the row stays there but bSubBnUpdated is not
            ' set.
            SubVoData.Rows.Add(neueSubVoRow)

            'SubMieteAutomatismus
            subDatensatz = ConvertSubVoFieldsIntoString(neueSubVoRow)
            If subDatensatz.Length > 0 Then InsertIntoTest("SubVorschreibungen", subDatensatz)

            '26.2.13: update realisiert, erst dann hoch aktualisieren!!!
            bSubBnUpdated = True

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in NeuerSubVoDatenSatz"
            err.VbStandardFehler(ex)
        End Try


    End Sub


End Class
