Imports quariRa


Partial Public Class frmExport
    Inherits hvwStandardForm

#Region "alter Code"
    Private Function ExportVerarbeitungAltQuamevelFenrivex() As Boolean
        Dim lngZähler As Long = 0
        ' s$() holds the formatted fields of the record being built, indexed like FelderArray$().
        ' x$ receives the source table name, and the substrings "Obj", "Bes", "Best" and
        ' "ObjKanzlei" in it pick the special cases below.
        Dim s$(), x$, zaehler%, i%, lngMaxFeldanzahl%, spalte%, Semaphore%
        ' FelderArray$() holds the FFeld names of the export fields in FNr order. Position j in it
        ' matches row j of the Exportfelder table that FDData holds during the record loop.
        Dim FelderArray$()
        Dim tmpAuffuell$
        Dim tmpString$ = ""
        Dim a As Object
        Dim tmpPadDelim$
        Dim Trennzeichen$
        Dim tmpLänge As Byte
        Dim tmpDatum$ = ""
        Dim tmpBestellwert$ = ""
        Dim tmpPreisHB$ = ""
        ' tmpKey is set to 1 once and passed unchanged for every row handed to
        ' BMDExportVerarbFenrivex.
        Dim tmpKey&
        Dim tmpSpalte1$ = ""
        Dim tmpSpalte2$ = ""
        ' The date inputs are expected to hold month and year only: prefixing "01." turns an input
        ' such as "03.2024" into the first day of that month.
        Dim tmpDatumVon As Date = CDate("01." & Me.inpVonDatum.Text)
        ' The upper bound is the first of the "bis" month passed through
        ' funktionen.dhLastDayinMonth, and it is used as the end of the BETWEEN range in the row
        ' filter.
        Dim tmpDatumBis As Date = funktionen.dhLastDayinMonth(CDate("01." & Me.inpBisDatum.Text))
        Dim UstCode As Integer = 0
        Dim tmpObjNr As Integer = 0
        Dim tmpBkAbrechnung As Boolean = False

        ' The separator is taken from the input only while that control is visible; otherwise it
        ' stays empty and the fields of a record are written back to back, so their widths come
        ' only from the padding further down.
        If Me.inpTrennzeichen.Visible = True Then
            Trennzeichen$ = Me.inpTrennzeichen.Text
        Else
            Trennzeichen$ = ""
        End If

        Try
            Dim aj$
            Dim j%, zaehlBezZeile%

            ' When the first list entry is selected, the first ObjKanzlei definition is renamed to
            ' ObjKanzleiBuchungen plus the year of the start date and saved, so the lookup below
            ' reads that year's table.
            If Me.lstTabellenVorhanden.SelectedIndex = 0 Then
                aj = CDate(Me.inpVonDatum.Text).Year
                Me.FDData = Me.FDCon.abfrageAusführen("SELECT * FROM Felddefinitionen WHERE Tabelle LIKE 'ObjKanzlei*'")
                If Me.FDData.Rows.Count > 0 Then
                    Me.FDData.Rows(0)("Tabelle") = "ObjKanzleiBuchungen" & aj
                    Me.BindingContext(Me.FDData).EndCurrentEdit()
                    Me.FDCon.update()
                End If
            End If

            ' The definition is found by its display name; single quotes in the name are doubled
            ' so the SQL literal stays closed.
            Me.FDData = Me.FDCon.abfrageAusführen("SELECT * FROM FeldDefinitionen WHERE DefBezeichnung = '" & Replace(CStr(Me.lstTabellenVorhanden.SelectedItem), "'", "''") & "'")
            'Datentabelle Felddefinitionen (für die Felddefinitionen der Vorsystemdaten) durchgehen, die entspr. Einträge für die Zieldatei abarbeiten
            'und in einem string-Array speichern

            If Me.FDData.Rows.Count > 0 Then
                ' DefNr is kept in Semaphore and used as the key for the Exportfelder query;
                ' Tabelle becomes x$, the name of the source table.
                Semaphore% = Me.FDData.Rows(0)("DefNr")
                x$ = Me.FDData.Rows(0)("Tabelle")
            Else
                ' The function leaves here without any export when no definition matches the
                ' selected name.
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Die angegebene Export-Datei konnte nicht gefunden werden!", ToolTipIcon.Error)
                Exit Function
            End If

            'jetzt noch alle zu exportierenden Felder holen
            Me.FDData = Me.FDCon.abfrageAusführen("SELECT * FROM Exportfelder WHERE DefNr = " & Semaphore & " ORDER BY FNr")
            If Me.FDData.Rows.Count > 0 Then
                Application.DoEvents()
                ' The array is sized from the row count, and i% starts at zero because it is not
                ' yet assigned; lngMaxFeldanzahl% ends equal to the number of export fields and
                ' bounds every field loop below.
                ReDim FelderArray$(Me.FDData.Rows.Count)
                For Each FDRow As DataRow In Me.FDData.Rows
                    FelderArray$(i%) = FDRow("FFeld")
                    i% += 1
                    lngMaxFeldanzahl% += 1
                Next
            Else
                ' Without export fields nothing is read or written.
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden noch keine zu exportierenden Felder angelegt!", ToolTipIcon.Error)
                Exit Function
            End If

            'Start, alle Daten aus der Buchungstabelle holen und in Datenmenge DSPrimär einlesen
            Me.ExpData = Me.ExpCon.abfrageAusführen("SELECT * FROM " & x$)
            'Nun auf den Datensätzen arbeiten
            For spalte% = 0 To Me.ExpData.Columns.Count - 1
                'schauen ob in den Feldbezeichnungen ein Wort mit "Datum" steht
                If InStr(Me.ExpData.Columns(spalte%).Caption, "Datum") Then
                    ' The first column whose caption contains "Datum" is used as the date column
                    ' in the filter and sort. If there is none, tmpSpalte1$ stays empty.
                    tmpSpalte1$ = Me.ExpData.Columns(spalte%).Caption
                    Exit For
                End If
            Next

            For spalte% = 0 To Me.ExpData.Columns.Count - 1
                'schauen ob in den Feldbezeichnungen ein Wort mit "Obj" steht
                If InStr(Me.ExpData.Columns(spalte%).Caption, "Obj") Then
                    ' Likewise, the first caption containing "Obj" is used as the object column
                    ' for grouping and sorting.
                    tmpSpalte2$ = Me.ExpData.Columns(spalte%).Caption
                    Exit For
                End If
            Next

            ' ObjKanzlei tables additionally exclude rows whose BuText1 mentions Bk-Abrechnung.
            ' The date range is carried in ZusatzParameter rather than in the date arguments of
            ' getTable.
            If InStr(x$, "ObjKanzlei") Then
                ObjAuswahl.TabellenBezeichner = x$
                ObjAuswahl.ObjBezeichner = tmpSpalte2$
                If bFenrivexKz = False Then
                    ' Outside the Fenrivex mode, the lower bound is the raw month/year text of the
                    ' input, not the computed first day.
                    ObjAuswahl.ZusatzParameter = " AND " & tmpSpalte1$ & " BETWEEN DateValue('" & Me.inpVonDatum.Text & "') AND DateValue('" & tmpDatumBis.ToString & "') AND BuText1 NOT LIKE '*Bk-Abrechnung*'"
                Else
                    ObjAuswahl.ZusatzParameter = " AND " & tmpSpalte1$ & " BETWEEN DateValue('" & tmpDatumVon.ToString & "') AND DateValue('" & tmpDatumBis.ToString & "') AND BuText1 NOT LIKE '*Bk-Abrechnung*'"
                End If
                ' Rows are sorted by object and then by date, so rows of one object arrive
                ' consecutively for the per-object check in the first pass.
                ObjAuswahl.OrderParamter = " ORDER BY " & tmpSpalte2$ & "," & tmpSpalte1$
                Me.ExpData = ObjAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            Else
                ObjAuswahl.TabellenBezeichner = x$
                ObjAuswahl.ObjBezeichner = tmpSpalte2$
                ' Other source tables get the same date filter without the booking text exclusion.
                ObjAuswahl.ZusatzParameter = " AND " & tmpSpalte1$ & " BETWEEN DateValue('" & Me.inpVonDatum.Text & "') AND DateValue('" & tmpDatumBis.ToString & "')"
                ObjAuswahl.OrderParamter = " ORDER BY " & tmpSpalte2$ & "," & tmpSpalte1$
                Me.ExpData = ObjAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            End If


            ' An empty selection reports the requested period and returns False before any file
            ' output.
            If Me.ExpData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "In dem von Ihnen angeforderten Zeitraum (von" & Me.inpVonDatum.Text & " bis " & Me.inpBisDatum.Text & ") konnten keine Datensätze gefunden werden!", ToolTipIcon.Error)
                Return False
            End If

            ' One slot per export field; each record overwrites the same array.
            ReDim s$(lngMaxFeldanzahl%)

            tmpKey = 1
            'in diesem Schleifendurchgang geht es um den UstCode zu den HB Buchungen - Start
            If bFenrivexKz = True Then
                For zeile As Integer = 0 To Me.ExpData.Rows.Count - 1

                    ' ObjExport is called only when BuObjNr changes, and its result is reused for
                    ' the following rows of the same object. Because tmpObjNr starts at 0, rows
                    ' with object number 0 keep the initial False and are never checked.
                    If Not tmpObjNr = CInt(Me.ExpData.Rows(zeile)("BuObjNr")) Then
                        tmpObjNr = CInt(Me.ExpData.Rows(zeile)("BuObjNr"))
                        tmpBkAbrechnung = Me.ObjExport(tmpObjNr)
                    End If


                    If tmpBkAbrechnung = True Then
                        Me.lblProgress.Text = "Prüfe UstCode KontoNr: " & Trim(Me.ExpData.Rows(zeile)("BuKontoNr").ToString) & " / ObjNr: " & Me.ExpData.Rows(zeile)("BuObjNr").ToString
                        ' HatUstCode decides whether the row counts: only a code above zero passes
                        ' the row index to JbDataSchreibeDaten and refreshes that row's timestamp.
                        UstCode = HatUstCode(Me.ExpData.Rows(zeile)("BuKontoNr").ToString)
                        If UstCode > 0 Then
                            Me.lblProgress.Text = "Verabreite KontoNr: " & Trim(Me.ExpData.Rows(zeile)("BuKontoNr").ToString) & " / ObjNr: " & Me.ExpData.Rows(zeile)("BuObjNr").ToString
                            JbDataSchreibeDaten(UstCode, zeile)
                            AktualisiereZeitstempel(Me.ExpData.Rows(zeile))
                        End If
                    End If
                Next
            End If
            'in diesem Schleifendurchgang geht es um den UstCode zu den HB Buchungen - Ende

            zaehlBezZeile = 0
            ' Second pass over the selected rows. In Fenrivex mode the loop only serves as a
            ' counter and consumes JbData rows by index.
            Me.bAbbruch = False
            For Each ExpRow As DataRow In Me.ExpData.Rows
                If Me.bFenrivexKz = True Then

                    ' With an empty JbData the export stops with a message before writing
                    ' anything.
                    If Me.JbData.Rows.Count = 0 Then
                        MsgBox("Es wurde keine Buchungen zum Exportieren gefunden.", MsgBoxStyle.Information, "Keine Buchungen gefunden")
                        Exit Function
                    End If

                    ' The number of records handed on is the smaller of the two row counts. For
                    ' example, 10 selected rows and 4 JbData rows give 4 calls; the fifth pass
                    ' sets bAbbruch and leaves the loop.
                    If zaehlBezZeile <= Me.JbData.Rows.Count - 1 Then
                        BMDExportVerarbFenrivex(s$, FelderArray$, Trennzeichen$, CInt(tmpKey), lngMaxFeldanzahl%, Me.JbData.Rows(zaehlBezZeile))
                        lngZähler += 1
                        Me.lblProgress.Text = "Verarbeitete Sätze: " & lngZähler
                        Me.progBar.PerformStep()
                        Application.DoEvents()
                    Else
                        Me.bAbbruch = True
                    End If
                    If Me.bAbbruch = True Then Exit For
                    zaehlBezZeile = zaehlBezZeile + 1
                Else

                    'string s$() initialisieren
                    For i% = 0 To lngMaxFeldanzahl% - 1
                        ' Clearing keeps values of the previous record out of fields that the code
                        ' below does not assign.
                        s$(i%) = ""
                    Next
                    'Datenzeile von aktuellen Datensatz in den string s$(x) schreiben
                    zaehlBezZeile = 0
                    With ExpRow
                        'string s$() durchlaufen (Anzahl der Felder aus Datendefinition ((zu exportierende Felder))

                        For j% = 0 To lngMaxFeldanzahl% - 1

                            If InStr(x$, "Bes") Then
                                ' The order key joins three zero-padded numbers: BbObjNr 7, BbBeNr
                                ' 42 and BbBnNr 3 give "007" & "0042" & "03" = "007004203".
                                tmpBestellwert = Format(.Item("BbObjNr"), "000") & Format(.Item("BbBeNr"), "0000") & Format(.Item("BbBnNr"), "00")
                            End If

                            'string FelderArray$() durchlaufen (Anzahl der Felder aus Exportfelder (zu exportierende Felder))
                            tmpAuffuell$ = ""
                            tmpPadDelim$ = ""

                            ' For object tables position 4 takes BuBelegNr. The general mapping
                            ' below never writes position 4, so this value stays.
                            If j% = 4 And InStr(x$, "Obj") Then
                                s$(j%) = Format(.Item("BuBelegNr"), "")
                            End If
                            If j% = 5 Then
                                ' tmpDatum$ holds the last formatted Datum field, from an earlier
                                ' field of this record or from the previous record, and "" on the
                                ' first record. It survives only if field 5 is one of the
                                ' placeholder names, since otherwise the column value overwrites
                                ' it.
                                s$(j%) = tmpDatum$
                            End If

                            If j% = 1 And InStr(x$, "Best") Then
                                ' Order tables put the order key at position 1, and the general
                                ' mapping skips position 1 for them.
                                s$(j%) = tmpBestellwert
                            End If
                            If j% = 4 And InStr(x$, "Best") Then
                                ' Position 4 of order tables gets the order key; no other
                                ' assignment touches it.
                                s$(j%) = tmpBestellwert
                            End If

                            If j% = 15 Then
                                If InStr(x$, "Obj") Then
                                    If .Item("BuUstBetrag") <> 0 Then
                                        ' Position 15 of object tables is "3" when a VAT amount
                                        ' exists and stays empty otherwise, unless the field
                                        ' mapping below overwrites it.
                                        s$(j%) = "3"
                                    Else
                                        'bleibt leer, weil "0"
                                    End If
                                End If
                            End If


                            ' These four names are placeholders, not column names, and are not
                            ' read from the row. Only Eigendefinition gets a value, the field's
                            ' FFreierText, and only when that is not null.
                            If FelderArray$(j%) = "Leerstring" Or FelderArray$(j%) = "Nummerisch" Or FelderArray$(j%) = "Eigendefinition" Or FelderArray$(j%) = "USt-Prozentsatz" Then
                                If FelderArray$(j%) = "Eigendefinition" Then
                                    If Not IsDBNull(Me.FDData.Rows(zaehlBezZeile)("FFreierText")) Then s$(j%) = CStr(Me.FDData.Rows(zaehlBezZeile)("FFreierText"))
                                End If
                            Else
                                If j% = 1 And InStr(x$, "Best") Then
                                ElseIf Not j% = 4 Then
                                    ' Concatenating with "" turns a DBNull column value into an
                                    ' empty string instead of failing.
                                    s$(j%) = .Item(FelderArray$(j%)) & ""
                                End If
                            End If


                            If FelderArray$(j%) = "USt-Prozentsatz" Then
                                If .Item("BuUstBetrag") <> 0 Then
                                    Dim uBetrag As Decimal = .Item("BuUstBetrag")
                                    Dim bBetrag As Decimal = .Item("BuBetrag")
                                    ' The rate is stored as Long, formatted with two decimals and
                                    ' stripped of commas. With a comma as decimal separator, 19
                                    ' becomes "019,00" and then "01900".
                                    Dim tmpMwstSatz As Long = MwstSatzErmitteln(bBetrag, uBetrag)
                                    s(j) = Format(tmpMwstSatz, "000.00")
                                    s$(j%) = Replace(s(j), ",", "")
                                End If
                            End If
                            'Hier Übersetzungstabelle Buchungsarten, in Inputstring schreiben
                            If FelderArray$(j%) = "BuArt" Then
                                ' Numeric booking type codes map to letter codes; for example "21"
                                ' becomes "O" and "52" becomes "KS". Codes not listed keep their
                                ' original text.
                                Select Case s$(j%)
                                    Case 1, 21, 22, 31, 51
                                        s$(j%) = "O"
                                    Case 2
                                        s$(j%) = "OG"
                                    Case 4
                                        s$(j%) = "K"
                                    Case 7
                                        s$(j%) = "D"
                                    Case 11
                                        s$(j%) = "U"
                                    Case 52
                                        s$(j%) = "KS"
                                    Case 54
                                        s$(j%) = "DS"
                                    Case 61
                                        s$(j%) = "US"
                                    Case 94, 95, 96, 97, 98
                                        s$(j%) = "O"
                                End Select
                                'Hier Übersetzungstabelle Soll/Haben, in Inputstring schreiben
                            End If
                            If FelderArray$(j%) = "BuSH" Or FelderArray$(j%) = "BbSH" Then
                                ' Debit "S" becomes "1" and credit "H" becomes "2"; any other
                                ' value is kept.
                                Select Case s$(j%)
                                    Case "S"
                                        s$(j%) = CStr(1)
                                    Case "H"
                                        s$(j%) = CStr(2)
                                End Select
                            End If
                            'Vorzeichen anpassen, nachdem s$(j%) mit den Werten von der Datensatztabelle gefüllt wurde
                            If InStr(FelderArray$(j%), "Betrag") Then
                                ' The sign is read from the row's own S/H column, which still
                                ' holds "H" even after the field value was translated to "2".
                                ' Credit amounts are negated, so "150,5" becomes -150.5 as text.
                                If InStr(x$, "Best") Then
                                    If .Item("BbSH") = "H" Then
                                        Dim tmpBetrag As Double = CDbl(s$(j%))
                                        tmpBetrag *= -1
                                        s$(j%) = CStr(tmpBetrag)
                                    End If
                                ElseIf InStr(x$, "Obj") Then
                                    If .Item("BuSH") = "H" Then
                                        Dim tmpBetrag As Double = CDbl(s$(j%))
                                        tmpBetrag *= -1
                                        s$(j%) = CStr(tmpBetrag)
                                    End If
                                End If
                            End If
                            ' A counter-account field containing DIVKTN is written as "0".
                            If InStr(FelderArray$(j%), "GegKont") And InStr(s$(j%), "DIVKTN") Then
                                s$(j%) = "0"
                            End If

                            ' FTyp, FLen, FAusrichtung and the other format settings come from the
                            ' Exportfelder row of this field; M and Z are numeric, T text, D date
                            ' and B untouched.
                            Select Case Me.FDData.Rows(zaehlBezZeile)("FTyp")
                                Case "M", "Z"
                                    'hier nun Vorkommazahl und Nachkommazahl extrahieren
                                    'immer vor Einfügung der Feldauffüllung oder sonstiger Zeichen, Vorkommazahl und Nachkommazahl immer feststellen
                                    If Me.FDData.Rows(zaehlBezZeile)("FKomma") = True Then
                                        If InStr(s$(j%), ",") Then
                                            ' The integer part is cut from the current value
                                            ' before the comma. The digits after the comma are
                                            ' taken again from the raw column value below.
                                            s$(j%) = Mid(s(j%), 1, InStr(s(j%), ",") - 1)
                                            If Me.FDData.Rows(zaehlBezZeile)("FTausenderpunkt") = True Then
                                                If Len(s$(j%)) > 3 Then
                                                    s$(j%) = Format(s(j%), "#,##0,00")
                                                End If
                                            End If
                                            ' The configured separator and at most FNachkomma
                                            ' digits from the row value are appended. For example,
                                            ' "1234,5" with separator "." and 2 digits gives
                                            ' "1234.5".
                                            s$(j%) = s(j%) & Me.FDData.Rows(zaehlBezZeile)("Dezimaltrennzeichen") & Mid(CStr(.Item(FelderArray$(j%))), InStr(CStr(.Item(FelderArray$(j%))), ",") + 1, CInt(Me.FDData.Rows(zaehlBezZeile)("FNachkomma")))
                                            'weil sonst Format eine 2,20 zu 2,2 umformatiert ohne korrekte Ausgabe des führenden Nachkommazeichens (2,20 wird zu 2,20 und bleibt jetzt als augencht korrekte Nachkommazahl erhalten)
                                            If Len(Mid(s$(j%), InStr(s$(j%), Me.FDData.Rows(zaehlBezZeile)("Dezimaltrennzeichen")) + 1)) < Me.FDData.Rows(zaehlBezZeile)("FNachkomma") Then
                                                ' Missing decimals are padded with zeros: in the
                                                ' example one digit is missing, so "1234.5" becomes
                                                ' "1234.50".
                                                tmpLänge = CByte(Me.FDData.Rows(zaehlBezZeile)("FNachkomma") - Len(Mid(s$(j%), InStr(s$(j%), Me.FDData.Rows(zaehlBezZeile)("Dezimaltrennzeichen")) + 1)))
                                                For i% = 1 To tmpLänge
                                                    tmpPadDelim = tmpPadDelim & "0"
                                                Next
                                            End If
                                            s$(j%) = s$(j%) & tmpPadDelim
                                        Else 'Fall, wenn Nachkommazahl nicht vorhanden!!!
                                            If Me.FDData.Rows(zaehlBezZeile)("FTausenderpunkt") = True Then
                                                If Len(s$(j%)) > 3 Then
                                                    s$(j%) = Format(s(j%), "#,##0,00")
                                                End If
                                            End If
                                            'erst Punkt als Dezimaltrennzeichen einfügen
                                            For i% = 0 To Me.FDData.Rows(zaehlBezZeile)("FNachkomma") - 1
                                                ' Without a comma the value gets the separator and
                                                ' FNachkomma zeros, so "150" with "," and 2 digits
                                                ' becomes "150,00".
                                                tmpPadDelim = tmpPadDelim & "0"
                                            Next
                                            s$(j%) = s$(j%) & Me.FDData.Rows(zaehlBezZeile)("Dezimaltrennzeichen") & tmpPadDelim
                                        End If 'wegen If InStr(s(j%), ",") hier noch End If kommen muss (Fall, wenn Nachkommazahl nicht vorhanden!!!)
                                    Else
                                        'für Module Kostenrechung, damit die Beträge ohne "," exportiert werden können
                                        If Me.FDData.Rows(zaehlBezZeile)("FTyp") = "M" Then
                                            ' Type M without decimals is multiplied by 100 to
                                            ' carry two implied decimal places, so 12,34 is
                                            ' written as 1234.
                                            s$(j%) = CStr(CDbl(s$(j%)) * 100)
                                        End If
                                        If Me.FDData.Rows(zaehlBezZeile)("FTausenderpunkt") = True Then
                                            If Len(s$(j%)) > 3 Then
                                                s$(j%) = Format(s(j%), "#,##0")
                                            End If
                                        End If
                                    End If
                                    'Vorzeichen anpassen, nachdem s$(j%) mit den Werten von der Datensatztabelle gefüllt wurde
                                    'Und Feldauffüllung nur, wenn FLen nicht erreicht ist
                                    If InStr(s$(j%), "-") Then
                                        ' A present minus sign is placed by FVorzeichen: "v" keeps
                                        ' it in front and "h" moves it to the end, so "-150,00"
                                        ' becomes "150,00-". Other settings leave the value as it
                                        ' is.
                                        Select Case Me.FDData.Rows(zaehlBezZeile)("FVorzeichen")
                                            Case "v"
                                                s$(j%) = "-" & Mid(s(j%), 2)
                                            Case "h"
                                                s$(j%) = Mid(s(j%), 2) & "-"
                                        End Select
                                    Else
                                        ' Non-negative values get an explicit "+" in front or at
                                        ' the end under "v" or "h".
                                        Select Case Me.FDData.Rows(zaehlBezZeile)("FVorzeichen")
                                            Case "v"
                                                s$(j%) = "+" & s$(j%)
                                            Case "h"
                                                s$(j%) = s$(j%) & "+"
                                        End Select
                                    End If

                                    ' Numbers shorter than FLen are filled with FAuffuell; longer
                                    ' ones are left unchanged.
                                    If Len(s$(j%)) < Me.FDData.Rows(zaehlBezZeile)("FLen") Then
                                        Select Case Me.FDData.Rows(zaehlBezZeile)("FAusrichtung")
                                            Case "li"
                                                ' Fill length is FLen minus the current length. For
                                                ' "li" the fill is added after the value, so the
                                                ' value sits at the left.
                                                zaehler% = CInt(Me.FDData.Rows(zaehlBezZeile)("FLen") - Len(s$(j%)))
                                                For i% = 1 To zaehler%
                                                    tmpAuffuell$ = tmpAuffuell$ & Me.FDData.Rows(zaehlBezZeile)("FAuffuell")
                                                Next
                                                s$(j%) = s$(j%) & tmpAuffuell
                                            Case "re"
                                                zaehler% = CInt(Me.FDData.Rows(zaehlBezZeile)("FLen") - Len(s$(j%)))
                                                For i% = 1 To zaehler%
                                                    tmpAuffuell$ = tmpAuffuell$ & Me.FDData.Rows(zaehlBezZeile)("FAuffuell")
                                                Next
                                                ' For "re" the fill goes in front and commas are
                                                ' then removed. For example, "12,50", FLen 8 and
                                                ' fill "0" give "00012,50" and finally "0001250".
                                                s$(j%) = tmpAuffuell$ & s$(j%)
                                                s$(j%) = Replace(s(j%), ",", "")
                                        End Select
                                    ElseIf Len(s$(j%)) = Me.FDData.Rows(zaehlBezZeile)("FLen") Then
                                    End If

                                Case "T" 'T = Text
                                    If Len(s$(j%)) < Me.FDData.Rows(zaehlBezZeile)("FLen") Then
                                        ' Text is trimmed first unless the fill character is a
                                        ' space, so existing blanks are not counted as content.
                                        If Me.FDData.Rows(zaehlBezZeile)("FAuffuell") <> " " Then
                                            s$(j%) = Trim(s(j%))
                                        End If
                                        Select Case Me.FDData.Rows(zaehlBezZeile)("FAusrichtung")
                                            Case "li"
                                                zaehler% = CInt(Me.FDData.Rows(zaehlBezZeile)("FLen") - Len(s$(j%)))

                                                For i% = 1 To zaehler%
                                                    ' Only for left alignment does a null fill character
                                                    ' fall back to a space.
                                                    If IsDBNull(Me.FDData.Rows(zaehlBezZeile)("FAuffuell")) Then
                                                        tmpAuffuell$ = tmpAuffuell$ & " "
                                                    Else
                                                        tmpAuffuell$ = tmpAuffuell$ & Me.FDData.Rows(zaehlBezZeile)("FAuffuell")
                                                    End If
                                                Next
                                                s$(j%) = s$(j%) & tmpAuffuell
                                            Case "re"
                                                zaehler% = CInt(Me.FDData.Rows(zaehlBezZeile)("FLen") - Len(s$(j%)))
                                                For i% = 1 To zaehler%
                                                    tmpAuffuell$ = tmpAuffuell$ & Me.FDData.Rows(zaehlBezZeile)("FAuffuell")
                                                Next
                                                s$(j%) = tmpAuffuell$ & s$(j%)
                                        End Select
                                    ElseIf Len(s$(j%)) > Me.FDData.Rows(zaehlBezZeile)("FLen") Then
                                        ' Text longer than FLen is cut to FLen characters.
                                        s$(j%) = Mid$(s(j%), 1, CInt(Me.FDData.Rows(zaehlBezZeile)("FLen")))
                                    End If

                                Case "D" 'D = Datum
                                    ' For dates FLen selects one of fifteen format codes instead
                                    ' of a length; code 15, for example, gives year, month and day
                                    ' digits without separators.
                                    Select Case Me.FDData.Rows(zaehlBezZeile)("FLen")
                                        Case 1 'dd.mm.yyyy
                                            s$(j%) = Format(CDate(s(j%)), "dd.MM.yyyy")
                                        Case 2 'dd.mmmm.yyyy
                                            s$(j%) = Format(CDate(s(j%)), "dd.MMMM.yyyy")
                                        Case 3
                                            s$(j%) = Format(CDate(s(j%)), "dd\/MM\/yyyy")
                                        Case 4
                                            s$(j%) = Format(CDate(s(j%)), "dddd, dd.MMMM.yyyy")
                                        Case 5
                                            s$(j%) = Format(CDate(s(j%)), "dd\-MM\-yyyy")
                                        Case 6
                                            s$(j%) = Format(CDate(s(j%)), "MMMM.dd.yyyy")
                                        Case 7
                                            s$(j%) = Format(CDate(s(j%)), "dddd, MMMM.dd.yyyy")
                                        Case 8
                                            s$(j%) = Format(CDate(s(j%)), "MMMM\-dd\-yyyy")
                                        Case 9
                                            s$(j%) = Format(CDate(s(j%)), "dd\/MMMM\/yyyy")
                                        Case 10
                                            s$(j%) = Format(CDate(s(j%)), "MMMM\/dd\/yyyy")
                                        Case 11
                                            s$(j%) = Format(CDate(s(j%)), "dd.MMMM.yy")
                                        Case 12
                                            s$(j%) = Format(CDate(s(j%)), "dd.MM.yy")
                                        Case 13
                                            s$(j%) = Format(CDate(s(j%)), "dd\-MM\-yy")
                                        Case 14
                                            s$(j%) = Format(CDate(s(j%)), "dd\/MM\/yy")
                                        Case 15
                                            s$(j%) = Format(CDate(s(j%)), "yyyyMMdd")
                                    End Select

                                Case "B" 'B = Binär
                                    'nüscht tun
                            End Select

                            ' Advancing here keeps zaehlBezZeile equal to the index of the next
                            ' field.
                            zaehlBezZeile = zaehlBezZeile + 1

                            If InStr(FelderArray$(j%), "Datum") Then
                                ' The formatted value of any field named with "Datum" is kept for
                                ' position 5 of the next fields and records.
                                tmpDatum$ = s$(j%)
                            End If

                            If InStr(FelderArray$(j%), "Betrag") And InStr(x$, "Bes") Then
                                tmpPreisHB$ = s$(j%)
                            End If

                            ' Position 21 of order tables takes the amount value captured above.
                            If j% = 21 And InStr(x$, "Bes") Then
                                s$(j%) = tmpPreisHB
                            End If

                            'in einen String hinsschreiben
                            If Trennzeichen$ = "vbTab" Then
                                ' The literal text "vbTab" in the separator input stands for a tab
                                ' character; no separator precedes the first field.
                                If j% = 0 Then
                                    tmpString$ = tmpString$ & s$(j%)
                                Else
                                    tmpString$ = tmpString$ & vbTab & s$(j%)
                                End If
                            Else
                                ' Every other separator, including the empty one, is placed only
                                ' between fields.
                                tmpString$ = tmpString$ & IIf(j% = 0, "", Trennzeichen$) & s$(j%)
                            End If

                        Next

                        lngZähler += 1
                        Me.lblProgress.Text = "Verarbeitete Sätze: " & lngZähler
                        Me.progBar.PerformStep()
                        Application.DoEvents()

                        ' The file is opened in append mode and closed for each record, so earlier
                        ' content of the file is kept and each record ends with CR/LF.
                        a = FreeFile()
                        FileOpen(a, Me.inpFileName.Text, OpenMode.Append)
                        Print(a, tmpString$ & vbCrLf)
                        FileClose(a)
                        ' Rows without a timestamp or with one on or before 01.01.1900 are stamped
                        ' with the current time; these changes are written back after the loop.
                        If IsDBNull(.Item("Zeitstempel")) Then
                            .Item("Zeitstempel") = Now()
                        Else
                            If .Item("Zeitstempel") <= DateValue("01.01.1900") Or .Item("Zeitstempel") <= DateValue("01.01.1900") Then
                                .Item("Zeitstempel") = Now()
                            End If
                        End If
                        ' The line buffer is emptied so the next record starts fresh.
                        tmpString$ = ""
                    End With
                    'Datensatz mit Datenmenge DSPrimären: Ende
                End If
            Next

            ' Pending edits on the rows are ended before ObjAuswahl writes the changed timestamps
            ' back to the database.
            Me.BindingContext(Me.ExpData).EndCurrentEdit()
            Me.ObjAuswahl.DbUpdate()

            ' A printout follows for object and order tables, using the same table name and the
            ' date and object columns.
            If InStr(x$, "Obj") Then
                If Me.bFenrivexKz = False Then
                    DruckerAusgabeObj(x$, tmpSpalte1$, tmpSpalte2$)
                Else
                    DruckerAusgabeObjFenrivex(x$, tmpSpalte1$, tmpSpalte2$)
                End If
            ElseIf InStr(x$, "Best") Then
                DruckerAusgabeBE(x$, tmpSpalte1$, tmpSpalte2$)
            End If

        Catch ex As Exception

            ' Exceptions are passed to the shared error handler with this location name.
            err.ProgrammName = "frmExport, in ExportVerarbeitungAlt"
            err.VbStandardFehler(ex)

        End Try

    End Function


#End Region


End Class
