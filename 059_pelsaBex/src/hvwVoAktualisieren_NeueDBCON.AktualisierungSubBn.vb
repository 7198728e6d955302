' Brings the SubVorschreibungen lines of one posting number in line with a processing period from
' start to ende. Each change goes to the database through dbMandant and is mirrored in the shared
' SubVoData table. Both public methods set the shared fields AenderungsDatum, VerarbeitungsStart
' and VerarbeitungsEnde, load the candidate lines, and then walk them group by group (object
' number plus BeNr). At each group change they refresh SubBnCheckData through SubBnsImVoZeitraum,
' and IstVoBereitsGeteilt decides which branch a line takes. HoechsteBnNrAusgezogen reads
' VerarbeitungsStart, so that field must be set before it is called.
Imports System.Data.Common
Imports JetOleDb
Imports System.Windows.Forms

Partial Public Class hvwVoAktualisieren_NeueDBCON

    ''' <summary>
    ''' Each loaded line is shortened, split into a closed part and a continuation, left alone or
    ''' deleted, depending on how its AbDatum and BisDatum relate to the run period and on whether
    ''' its group counts as split.
    ''' </summary>
    Public Sub AktualiserungAufVariablenEinmalPostenSubBns(start As Date, ende As Date, poNr As Int32)
        Try
            Dim sql As String = ""
            ' The time is taken once per run, so every line written or changed in this run carries
            ' the same log stamp.
            AenderungsDatum = Now()
            VerarbeitungsStart = start
            VerarbeitungsEnde = ende

            ' Since AND binds tighter than OR, this loads two kinds of lines for the posting:
            ' those running across VerarbeitungsStart (Ab <= start <= Bis), and those starting on
            ' or after it up to the fixed far-future bound. The ORDER BY keeps each object/BeNr
            ' group together, with its lines sorted by AbDatum.
            SubVoData = dbMandant.GetDatenAsDataTable("SELECT *  FROM SubVorschreibungen " &
                                                 " WHERE SubVoPoNr = " & poNr &
                                                 " AND (SubVoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "') " &
                                                  " AND SubVoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "') " &
                                                " OR (SubVoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & CDate("31.12.2099") & "'))) " &
                                                 "ORDER BY SubVoPoObjNr, SubVoPoBeNr, SubVoPoAbDatum;") 'und SubVoAbDatum= #12.31.2099# und alle, bei denen Vertragsende abgelaufen ist und VoEnde weitergeht).
            ' beNr and letzteObjNr hold the group of the previously visited row, so the check
            ' further down notices when the loop enters a new group.
            Dim beNr As Integer = 0
            Dim letzteObjNr As Integer = 0
            ' The loop walks backwards, so rows deleted or appended during the loop never shift
            ' the index of a row still to be visited. Rows added at the end lie above the current
            ' index and are not processed again.
            For row = SubVoData.Rows.Count - 1 To 0 Step -1
                Dim objNr As Integer = SubVoData.Rows(row)("SubVoPoObjNr")

                'test, ob SubVoDatensatz kleiner als _VoErstelldatum ist. Dann prüfen, ob es eine Betrag-Versions-Änderung gab
                'und hier entsprechend aufteilen/abschließen
                If beNr <> SubVoData.Rows(row)("SubVoPoBeNr") Or letzteObjNr <> objNr Then
                    'alle SubVos, die ein Änderungsdatum zwischen Subvo2 und 1 haben mit subVo sen checken, ob reinpassen:
                    beNr = SubVoData.Rows(row)("SubVoPoBeNr")
                    letzteObjNr = objNr
                    ' SubBnCheckData is read for every row of the group below, so it must be
                    ' refreshed here before the first row of a new group is checked.
                    SubBnsImVoZeitraum(objNr, beNr, start, ende)
                End If

                ' This test must come first. The next condition uses And, which evaluates both
                ' sides, so Rows(0) is read even when there is only one row and would fail on an
                ' empty table.
                If SubBnCheckData.Rows.Count = 0 Then Continue For
                If SubBnCheckData.Rows.Count > 1 And IstVoBereitsGeteilt(objNr, beNr, SubBnCheckData.Rows(0)("SubBnAuszugsDatum")) Then
                    '50er SubVos mit abgelaufenem BisDatum auf dieser BestandnehmerSeite löschen.
                    If SubVoData.Rows(row)("SubVoPoBisDatum") > VerarbeitungsEnde Then
                        ' The row is matched on its full key, including both dates, so only this
                        ' exact line is removed from the database.
                        sql = "DELETE FROM SubVorschreibungen " &
                              " WHERE SubVoPoObjNr = " & SubVoData.Rows(row)("SubVoPoObjNr") &
                              " AND SubVoPoBeNr = " & SubVoData.Rows(row)("SubVoPoBeNr") &
                              " AND SubVoPoNr = " & SubVoData.Rows(row)("SubVoPoNr") &
                               " AND SubVoPoAbDatum = " & FormatDatumForQueryString(SubVoData.Rows(row)("SubVoPoAbDatum"), False) &
                               " AND SubVoPoBisDatum = " & FormatDatumForQueryString(SubVoData.Rows(row)("SubVoPoBisDatum"), False)
                        dbMandant.ChangeDaten(sql, Nothing)
                        ' The in-memory row is deleted after the database delete, so SubVoData
                        ' keeps mirroring the table.
                        SubVoData.Rows(row).Delete()
                    End If
                Else
                    ' A line that started before the run is closed at the month end before
                    ' VerarbeitungsStart. A new line with the same amount and VAT rate then
                    ' continues it from VerarbeitungsStart to VerarbeitungsEnde.
                    If SubVoData.Rows(row)("SubVoPoAbDatum") < VerarbeitungsStart Then
                        'war gültig und mußte um eine Version gekürzt werden
                        Dim subVoBetrag As Decimal = SubVoData.Rows(row)("SubVoPoBetrag")
                        Dim vormonatsLetzter As Date = GetVormonatsLetzten(VerarbeitungsStart)
                        sql = "UPDATE SubVorschreibungen " &
                              " SET SubVoPoBisDatum = " & FormatDatumForQueryString(vormonatsLetzter, False) &
                              " WHERE SubVoPoObjNr = " & SubVoData.Rows(row)("SubVoPoObjNr") &
                              " AND SubVoPoBeNr = " & SubVoData.Rows(row)("SubVoPoBeNr") &
                              " AND SubVoPoNr = " & SubVoData.Rows(row)("SubVoPoNr") &
                               " AND SubVoPoAbDatum = " & FormatDatumForQueryString(SubVoData.Rows(row)("SubVoPoAbDatum"), False) &
                               " AND SubVoPoBisDatum = " & FormatDatumForQueryString(SubVoData.Rows(row)("SubVoPoBisDatum"), False)
                        ' The UPDATE text was built from the row's old BisDatum before the next
                        ' line changes it. Reversing these two steps would make the WHERE clause
                        ' miss the stored line.
                        dbMandant.ChangeDaten(sql, Nothing)
                        SubVoData.Rows(row)("SubVoPoBisDatum") = vormonatsLetzter
                        ' The continuation line carries ÄndArt 51 and BnNr 0. It is added to
                        ' SubVoData first and then written to the database.
                        Dim newRow As DataRow = SubVoData.NewRow()
                        newRow("SubVoPoObjNr") = SubVoData.Rows(row)("SubVoPoObjNr")    'ObjNr
                        newRow("SubVoPoBeNr") = SubVoData.Rows(row)("SubVoPoBeNr")    'BeNr
                        newRow("SubVoPoNr") = poNr
                        newRow("SubVoPoAbDatum") = VerarbeitungsStart
                        newRow("SubVoPoBisDatum") = VerarbeitungsEnde
                        newRow("SubVoPoBetrag") = subVoBetrag
                        newRow("SubVoPoMwstProzent") = SubVoData.Rows(row)("SubVoPoMwstProzent")
                        newRow("SubVoPoÄndArt") = 51
                        newRow("SubVoPoBnNr") = 0    'bnnr 0 = Verändert für Vo: Splitnum
                        newRow("SubVoPoRestore") = 0
                        newRow("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                        SubVoData.Rows.Add(newRow)
                        'insert SV
                        Dim sqlNewRow As String = ConvertSubVoFieldsIntoString(newRow)
                        ' An empty field string from ConvertSubVoFieldsIntoString means nothing is
                        ' inserted, while the row still stays in SubVoData.
                        If sqlNewRow.Length > 0 Then InsertIntoTest("SubVorschreibungen", sqlNewRow)
                    ElseIf SubVoData.Rows(row)("SubVoPoAbDatum") = VerarbeitungsStart And SubVoData.Rows(row)("SubVoPoBisDatum") = VerarbeitungsEnde Then
                        ' A line that already covers exactly the run period needs no change.
                        Continue For
                    ElseIf SubVoData.Rows(row)("SubVoPoAbDatum") = VerarbeitungsStart And SubVoData.Rows(row)("SubVoPoBisDatum") > VerarbeitungsEnde Then
                        'BisDatum kürzen auf VoEnde
                        sql = "UPDATE SubVorschreibungen " &
                              " SET SubVoPoBisDatum = " & FormatDatumForQueryString(VerarbeitungsEnde, False) &
                              ", SubVoPoÄndArt = " & 52 &
                            ", SubVoPoLogDatum = " & FormatDatumForQueryString(AenderungsDatum.ToString(dateFormat), True) &
                              " WHERE SubVoPoObjNr = " & SubVoData.Rows(row)("SubVoPoObjNr") &
                              " AND SubVoPoBeNr = " & SubVoData.Rows(row)("SubVoPoBeNr") &
                               " AND SubVoPoNr = " & SubVoData.Rows(row)("SubVoPoNr") &
                               " AND SubVoPoAbDatum = " & FormatDatumForQueryString(SubVoData.Rows(row)("SubVoPoAbDatum"), False) &
                               " AND SubVoPoBisDatum = " & FormatDatumForQueryString(SubVoData.Rows(row)("SubVoPoBisDatum"), False)
                        ' As in the split case above, the database is changed before the in-memory
                        ' row, so the WHERE clause still sees the original BisDatum.
                        dbMandant.ChangeDaten(sql, Nothing)
                        SubVoData.Rows(row)("SubVoPoBisDatum") = VerarbeitungsEnde
                        SubVoData.Rows(row)("SubVoPoÄndArt") = 52
                        SubVoData.Rows(row)("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                    Else
                        'vorher raus
                        sql = "DELETE FROM SubVorschreibungen " &
                              " WHERE SubVoPoObjNr = " & SubVoData.Rows(row)("SubVoPoObjNr") &
                              " AND SubVoPoBeNr = " & SubVoData.Rows(row)("SubVoPoBeNr") &
                              " AND SubVoPoNr = " & SubVoData.Rows(row)("SubVoPoNr") &
                               " AND SubVoPoAbDatum = " & FormatDatumForQueryString(SubVoData.Rows(row)("SubVoPoAbDatum"), False) &
                               " AND SubVoPoBisDatum = " & FormatDatumForQueryString(SubVoData.Rows(row)("SubVoPoBisDatum"), False)
                        ' This branch covers lines starting after VerarbeitungsStart and lines
                        ' starting on it but ending before VerarbeitungsEnde.
                        dbMandant.ChangeDaten(sql, Nothing)
                        SubVoData.Rows(row).Delete()
                    End If

                End If
            Next

        Catch ex As Exception
            ' Any exception ends the whole loop. Database changes already sent for earlier rows
            ' are not undone here.
            err.ProgrammName = "hvwVoAktualisieren, in AktualiserungAufVariablenEinmalPostenSubBns"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the method above, split groups are handled here by adding amounts. The line starting
    ''' exactly at VerarbeitungsStart is added to the amount of a line starting later in the same
    ''' month, and the sum is written as a new line from the following month. In groups that are not
    ''' split, the current line is extended to VerarbeitungsEnde.
    ''' </summary>
    Public Sub AktualisierungAufImmerGueltigenPostenSubBns(start As Date, ende As Date, poNr As Int32)
        Try
            Dim sql As String = ""
            AenderungsDatum = Now()
            VerarbeitungsStart = start
            VerarbeitungsEnde = ende
            SubVoData = dbMandant.GetDatenAsDataTable("SELECT *  FROM SubVorschreibungen " &
                                                 " WHERE SubVoPoNr = " & poNr &
                                                 " AND (SubVoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "') " &
                                                  " AND SubVoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "') " &
                                                " OR (SubVoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & CDate("31.12.2099") & "'))) " &
                                                 "ORDER BY SubVoPoObjNr, SubVoPoBeNr, SubVoPoAbDatum;") 'und SubVoAbDatum= #12.31.2099# und alle, bei denen Vertragsende abgelaufen ist und VoEnde weitergeht).
            ' loeschFlag and newSubVoBetrag carry over from one visited row to the next. They are
            ' reset after a new line has been written and at each group change.
            Dim loeschFlag As Boolean = False
            Dim beNr As Integer = 0
            Dim letzteObjNr As Integer = 0
            Dim newSubVoBetrag As Decimal
            ' Rows are sorted ascending by AbDatum and visited backwards, so within a group the
            ' line with the latest AbDatum is seen first.
            For row = SubVoData.Rows.Count - 1 To 0 Step -1
                Dim objNr As Integer = SubVoData.Rows(row)("SubVoPoObjNr")

                'test, ob SubVoDatensatz kleiner als _VoErstelldatum ist. Dann prüfen, ob es eine Betrag-Versions-Änderung gab
                'und hier entsprechend aufteilen/abschließen aber erst, wenn der nächste Satz anderer Vorschreibungsart ist
                If beNr <> SubVoData.Rows(row)("SubVoPoBeNr") Or letzteObjNr <> objNr Then
                    'alle SubVos, die ein Änderungsdatum zwischen Subvo2 und 1 haben mit subVo sen checken, ob reinpassen:
                    beNr = SubVoData.Rows(row)("SubVoPoBeNr")
                    letzteObjNr = objNr
                    loeschFlag = False
                    newSubVoBetrag = 0
                    ' The check window runs from the first of the month of this first-visited
                    ' line's AbDatum to its BisDatum, not over the run period as in the method
                    ' above.
                    SubBnsImVoZeitraum(objNr, beNr, GetMonatsErsten(CDate(SubVoData.Rows(row)("SubVoPoAbDatum"))), CDate(SubVoData.Rows(row)("SubVoPoBisDatum")))
                End If

                If SubBnCheckData.Rows.Count = 0 Then Continue For
                If SubBnCheckData.Rows.Count > 1 And IstVoBereitsGeteilt(objNr, beNr, SubBnCheckData.Rows(0)("SubBnAuszugsDatum")) Then
                    ' Example: a line starting later in the start month with amount 30 is visited
                    ' first and sets loeschFlag with 30. The line starting at VerarbeitungsStart
                    ' with amount 20 comes next, so a new line with 50 is written. Neither of the
                    ' two source lines is changed here.
                    If SubVoData.Rows(row)("SubVoPoAbDatum") = VerarbeitungsStart And loeschFlag Then
                        'Betrag neu setzen erst, wenn nächsthöhere AA erreicht ist
                        'als neue VoZeile speichern mit ÄndArt 51
                        newSubVoBetrag += SubVoData.Rows(row)("SubVoPoBetrag")
                        Dim newRow As DataRow = SubVoData.NewRow()
                        newRow("SubVoPoObjNr") = SubVoData.Rows(row)("SubVoPoObjNr")    'ObjNr
                        newRow("SubVoPoBeNr") = SubVoData.Rows(row)("SubVoPoBeNr")    'BeNr
                        newRow("SubVoPoNr") = poNr
                        ' The summed line starts on the first of the month after
                        ' VerarbeitungsStart, so it does not overlap the existing line that begins
                        ' at the start.
                        newRow("SubVoPoAbDatum") = GetFolgeMonatErsten(VerarbeitungsStart)
                        newRow("SubVoPoBisDatum") = VerarbeitungsEnde
                        newRow("SubVoPoBetrag") = newSubVoBetrag
                        newRow("SubVoPoMwstProzent") = SubVoData.Rows(row)("SubVoPoMwstProzent")
                        newRow("SubVoPoÄndArt") = 51
                        newRow("SubVoPoBnNr") = 0    'bnnr 0 = Verändert für Vo: Splitnum
                        newRow("SubVoPoRestore") = 0
                        newRow("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                        SubVoData.Rows.Add(newRow)
                        'insert SV
                        Dim sqlNewRow As String = ConvertSubVoFieldsIntoString(newRow)
                        If sqlNewRow.Length > 0 Then InsertIntoTest("SubVorschreibungen", sqlNewRow)
                        ' Resetting here keeps a later row of the same group from adding to an
                        ' amount that has already been written.
                        loeschFlag = False
                        newSubVoBetrag = 0
                    ElseIf CDate(SubVoData.Rows(row)("SubVoPoAbDatum")).Month = VerarbeitungsStart.Month AndAlso CDate(SubVoData.Rows(row)("SubVoPoAbDatum")).Year = VerarbeitungsStart.Year Then
                        loeschFlag = True
                        newSubVoBetrag = SubVoData.Rows(row)("SubVoPoBetrag")
                    Else
                        ' Split-group lines that do not start in the month of VerarbeitungsStart
                        ' are removed from the database and from SubVoData.
                        sql = "DELETE FROM SubVorschreibungen " &
                              " WHERE SubVoPoObjNr = " & SubVoData.Rows(row)("SubVoPoObjNr") &
                              " AND SubVoPoBeNr = " & SubVoData.Rows(row)("SubVoPoBeNr") &
                              " AND SubVoPoNr = " & SubVoData.Rows(row)("SubVoPoNr") &
                               " AND SubVoPoAbDatum = " & FormatDatumForQueryString(SubVoData.Rows(row)("SubVoPoAbDatum"), False) &
                               " AND SubVoPoBisDatum = " & FormatDatumForQueryString(SubVoData.Rows(row)("SubVoPoBisDatum"), False)
                        dbMandant.ChangeDaten(sql, Nothing)
                        SubVoData.Rows(row).Delete()
                    End If
                Else
                    ' In a group that is not split, the line starting on or before the run start
                    ' is stretched to the run end. Later ones are deleted.
                    If SubVoData.Rows(row)("SubVoPoAbDatum") <= VerarbeitungsStart Then
                        sql = "UPDATE SubVorschreibungen " &
                              " SET SubVoPoBisDatum = " & FormatDatumForQueryString(VerarbeitungsEnde, False) &
                              ", SubVoPoÄndArt = " & 51 &
                            ", SubVoPoLogDatum = " & FormatDatumForQueryString(AenderungsDatum.ToString(dateFormat), True) &
                              " WHERE SubVoPoObjNr = " & SubVoData.Rows(row)("SubVoPoObjNr") &
                              " AND SubVoPoBeNr = " & SubVoData.Rows(row)("SubVoPoBeNr") &
                               " AND SubVoPoNr = " & SubVoData.Rows(row)("SubVoPoNr") &
                               " AND SubVoPoAbDatum = " & FormatDatumForQueryString(SubVoData.Rows(row)("SubVoPoAbDatum"), False) &
                               " AND SubVoPoBisDatum = " & FormatDatumForQueryString(SubVoData.Rows(row)("SubVoPoBisDatum"), False)
                        ' The stored line is found by its old dates before the in-memory row takes
                        ' the new BisDatum and ÄndArt 51.
                        dbMandant.ChangeDaten(sql, Nothing)
                        SubVoData.Rows(row)("SubVoPoBisDatum") = VerarbeitungsEnde
                        SubVoData.Rows(row)("SubVoPoÄndArt") = 51
                        SubVoData.Rows(row)("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                    Else
                        'vorher raus
                        sql = "DELETE FROM SubVorschreibungen " &
                              " WHERE SubVoPoObjNr = " & SubVoData.Rows(row)("SubVoPoObjNr") &
                              " AND SubVoPoBeNr = " & SubVoData.Rows(row)("SubVoPoBeNr") &
                              " AND SubVoPoNr = " & SubVoData.Rows(row)("SubVoPoNr") &
                               " AND SubVoPoAbDatum = " & FormatDatumForQueryString(SubVoData.Rows(row)("SubVoPoAbDatum"), False) &
                               " AND SubVoPoBisDatum = " & FormatDatumForQueryString(SubVoData.Rows(row)("SubVoPoBisDatum"), False)
                        dbMandant.ChangeDaten(sql, Nothing)
                        SubVoData.Rows(row).Delete()
                    End If

                End If
            Next

        Catch ex As Exception
            ' Errors are reported through the shared err object, and processing of the remaining
            ' rows stops.
            err.ProgrammName = "hvwVoAktualisieren, in AktualisierungAufImmerGueltigenPostenSubBn"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    'im Gegensatz zu AktualisierungSubbn deshalb, weil es sich um ein Objekt handelt, was noch im Bestand ist
    'deshalb vom 1.0 ausgehen
    Private Function HoechsteBnNrAusgezogen(objNr As Integer, beNr As Integer) As Integer
        ' The join matches a unit only with its current tenant record. Units with BeArt 99 are
        ' excluded. Move-out dates must lie before VerarbeitungsStart and must not be
        ' #12/30/1899#, which is zero on the Access date scale.
        Try
            Dim sql As String = "SELECT BeObjNr, BeBeNr, BnBnNr, BnAuszugsDatum, BeAktuellBnNr " &
                " FROM BestandseinheitsDaten " &
                "INNER JOIN BestandnehmerDaten " &
                "ON  (BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr)  " &
                " AND (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)  " &
                " WHERE BeObjNr = " & objNr & " AND BeBeNr = " & beNr & " AND BeArt <> 99 " &
                " AND (BnAuszugsDatum < DATEVALUE('" & VerarbeitungsStart & "') And BnAuszugsDatum<>#12/30/1899#);"
            Dim tb As DataTable = dbMandant.GetDatenAsDataTable(sql)
            ' A result only counts when exactly one record matches. Zero rows or several rows both
            ' give 0.
            If tb.Rows.Count <> 1 Then Return 0
            Return tb.Rows(0)("BeAktuellBnNr") 'beingt natürlich gleiche objnr, bennr.
        Catch ex As Exception
            ' On failure the message is shown directly to the user, and 0 is returned, just as for
            ' no match.
            MsgBox(ex.Message)
            Return 0
        End Try
    End Function
End Class
