' Handles the database writes of the monthly transfer: closing instalment positions, filling in
' bookings, keeping the remaining-credit log and posting the collective booking. Every statement
' is built as SQL text and run through dbMandant. Dates are written either as #month/day/year#
' literals or through DATEVALUE, and amounts always use a dot as the decimal separator.
' ConvertBbFieldsIntoString and ConvertHbFieldsIntoString turn a DataRow into a VALUES list for
' InsertIntoTest, using the Format…ForQueryString helpers. BeRestguthabenSpeichern first logs the
' old remaining credit through ProtokolliereRestguthaben, then lets a manual log entry for the
' next month override the new amount, and only then updates BestandseinheitsDaten. Most methods
' report errors through err.VbStandardFehler and return an empty or Nothing result instead of
' throwing.
Partial Public Class frmMonÜb
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Closes the instalment position for the tenant in beRow by setting its end date to the row's
    ''' BnAuszugsDatum. The position is found by object number, unit number, position number 989 and
    ''' the start date that funktionen.GetRatenzahlungsAbDatum returns for the current month label.
    ''' </summary>
    Private Sub RatenPostenBeenden(beRow As DataRow)
        Try
            Dim ratenzahlungsender As Date = funktionen.GetRatenzahlungsAbDatum(beRow("BeObjNr"), beRow("BeBeNr"), beRow("BnBnNr"), Info.HvDbPfadMand, lblAktuellMonStat.Text)
            ' The string literal is converted to a Date under the current culture, so this test
            ' relies on a day-first date format. Any returned date before 1900, such as the zero
            ' date 30.12.1899, ends the method without any update.
            If ratenzahlungsender < "01.01.1900" Then
                Exit Sub
            End If

            ' The WHERE clause must match the start date exactly, so only the position beginning
            ' on that date gets an end date, and any other 989 positions of the same unit stay
            ' open.
            Dim updateStatement As String = "UPDATE Vorschreibungen " &
                 " SET VoPoBisDatum = " & FormatDatumForQueryString(beRow("BnAuszugsDatum")) &
                 " WHERE VoPoObjNr = " & beRow("BeObjNr") &
                 " AND VoPoBeNr = " & beRow("BeBeNr") &
                 " AND VoPoNr = 989 " &
                 " AND VoPoAbDatum = " & FormatDatumForQueryString(ratenzahlungsender)
            dbMandant.ChangeDaten(updateStatement)
        Catch ex As Exception
            ' The error is reported and swallowed, so the caller carries on even if the update
            ' failed.
            err.ProgrammName = vbNullString & "frmMonÜb, in RatenzPostenBeenden"
            err.VbStandardFehler(ex)

        End Try


    End Sub

    ''' <summary>
    ''' Returns True when the move-out date lies before the transfer month shown in
    ''' lblÜberleitMonstat. For example, a move-out on the 15th of one month against a label for the
    ''' first of the next month gives True. The label text is converted to a Date under the current
    ''' culture.
    ''' </summary>
    Private Function AuszugsDatumKleinerMonatNachÜberleitung(bnAuszugsDatum As Date) As Boolean

        ' 30.12.1899 is the zero value of an automation date, so a row with no real move-out date
        ' lands here and counts as "not earlier".
        If bnAuszugsDatum = "30.12.1899" Then
            Return False
        End If
        Return bnAuszugsDatum < lblÜberleitMonstat.Text
    End Function

    ''' <summary>
    ''' The result is simply the arrears that funktionen.LadeRückstandBn loads for the row's object,
    ''' unit and tenant numbers from the client database path.
    ''' </summary>
    Private Function GetBnSaldo(beRow As DataRow, restguthaben As Decimal) As Decimal
        Return funktionen.LadeRückstandBn(beRow("BeObjNr"), beRow("BeBeNr"), beRow("BnBnNr"), Info.HvDbPfadMand)
    End Function

    ''' <summary>
    ''' The INSERT has no column list, so values must hold every column of the table in its physical
    ''' order. A shorter or reordered list fails, or lands in the wrong columns.
    ''' </summary>
    Private Sub InsertIntoTest(tabellenName As String, values As String)
        Try


            Dim insertStatement As String = "INSERT INTO " & tabellenName & " VALUES(" & values & ")"
            dbMandant.ChangeDaten(insertStatement)

        Catch ex As Exception
            err.ProgrammName = vbNullString & "frmMonÜb, in InsertIntoTest"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the VALUES text for one booking row. Columns 0 to 16 are read by position and must be
    ''' in the table's column order, while the later nullable columns are read by name and get
    ''' defaults. On any exception it returns "", which would make the later INSERT fail.
    ''' </summary>
    Private Function ConvertBbFieldsIntoString(newRow As DataRow) As String

        Try


            ' Whole numbers go in through ToString unchanged. Only the amount columns pass through
            ' FormatBetragForQueryString, which turns a culture comma into a dot.
            Dim values As String = newRow(0).ToString & ", " 'BbBestJahr
            values = values & newRow(1).ToString & ", " 'BbObjNr
            values = values & newRow(2).ToString & ", " 'BbBeNr
            ' Only the date part survives: FormatDatumForQueryString writes #month/day/year# with
            ' no time.
            values = values & FormatDatumForQueryString(newRow(3)) & ", " 'BbBuchDatum mit Klammern fürdie Abfrage
            values = values & newRow(4).ToString & ", " 'BbLfdNr
            values = values & newRow(5).ToString & ", " 'BbJournalNr
            values = values & FormatBetragForQueryString(newRow(6)) & ", " 'BbBetrag
            values = values & FormatTextForQueryString(newRow(7)) & ", " 'BbSH mit Hochkommas für Char
            values = values & FormatTextForQueryString(newRow(8)) & ", " 'BbKontoNr
            values = values & FormatTextForQueryString(newRow(9)) & ", " 'BbText1
            values = values & FormatTextForQueryString(newRow(10)) & ", " 'BbText2
            values = values & newRow(11).ToString & ", " 'BbBnBnNr
            values = values & newRow(12).ToString & ", " 'BbBnJahr
            values = values & newRow(13).ToString & ", " 'BbBnMonatsRate
            values = values & FormatTextForQueryString(newRow(14)) & ", " 'BbGegenkontoNr
            values = values & newRow(15).ToString & ", " 'BbJournalPlazierungNr
            values = values & newRow(16).ToString & ", " 'BbHerkunft
            ' Each nullable column gets a literal default when it is DBNull ('' for text, 0 for
            ' numbers, #00:00:00# for the time stamp), so the list never loses a position.
            If newRow.IsNull("BbKorrKz") Then
                values = values & "'', " 'BbKorrKz
            Else
                values = values + (FormatTextForQueryString(newRow("BbKorrKz")) & ", ") 'BbKorrKz
            End If
            If newRow.IsNull("BbFremdWae") Then
                values = values & "0, " 'BbFremdWae
            Else
                values = values & FormatBetragForQueryString(newRow("BbFremdWae")) & ", " 'BbFremdWae
            End If
            If newRow.IsNull("BbFremdWaeKZ") Then
                values = values & "'', " 'BbFremdWaeKZ
            Else
                values = values + (FormatTextForQueryString(newRow("BbFremdWaeKZ")) & ", ") 'BbFremdWaeKZ
            End If
            If newRow.IsNull("Zeitstempel") Then
                values = values & "#00:00:00#, " 'Zeitstempel
            Else
                values = values & FormatDatumForQueryString(newRow("Zeitstempel")) & ", " 'Zeitstempel
            End If
            If newRow.IsNull("BbKreisNr") Then
                values = values & "0, " 'BbKreisNr
            Else
                ' A non-null value is concatenated as it stands, with no quoting, so these columns
                ' must hold numbers.
                values = values + (newRow("BbKreisNr") & ", ") 'BbKreisNr
            End If
            If newRow.IsNull("BbLoeschPos") Then
                values = values & "0, " 'BbLoeschPos
            Else
                values = values + (newRow("BbLoeschPos") & ", ") 'BbLoeschPos
            End If
            If newRow.IsNull("BbRollNr") Then
                ' The last value carries no trailing comma, so the text closes cleanly inside
                ' VALUES(...).
                values = values & "0" 'BbRollNr
            Else
                values = values & newRow("BbRollNr")  'BbRollNr
            End If

            Return values

        Catch ex As Exception
            err.ProgrammName = vbNullString & "frmMonÜb, in ConvertBbFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Same scheme as ConvertBbFieldsIntoString, for the other booking table: positional columns 0
    ''' to 14 first, then nullable columns by name with defaults. It returns "" on an exception.
    ''' </summary>
    Private Function ConvertHbFieldsIntoString(newRow As DataRow) As String

        Try


            Dim values As String = newRow(0).ToString & ", " 'HbBestJahr
            values = values & newRow(1).ToString & ", " 'HbObjNr
            ' Here the date sits at index 2, not 3 as in the other table, because this layout has
            ' no unit-number column before it.
            values = values & FormatDatumForQueryString(newRow(2)) & ", " 'HbHaustag mit Klammern für die Abfrage
            values = values & newRow(3).ToString & ", " 'HbLfdNr
            values = values & newRow(4).ToString & ", " 'HbJournalNr
            values = values & FormatBetragForQueryString(newRow(5)) & ", " 'HbBetrag
            values = values & FormatTextForQueryString(newRow(6)) & ", " 'HbSH mit Hochkommas für Char
            values = values & FormatTextForQueryString(newRow(7)) & ", " 'HbKontoNr
            values = values & FormatTextForQueryString(newRow(8)) & ", " 'HbText1
            values = values & FormatTextForQueryString(newRow(9)) & ", " 'HbText2
            values = values & newRow(10).ToString & ", " 'HbBnBnNr
            values = values & newRow(11).ToString & ", " 'HbBnJahr
            values = values & newRow(12).ToString & ", " 'HbBnMonatsRate
            values = values & FormatTextForQueryString(newRow(13)) & ", " 'HbGegenkontoNr
            values = values & newRow(14).ToString & ", " 'HbJournalPlazierungNr
            If newRow.IsNull("HbKorrKz") Then
                values = values & "'', " 'HbKorrKz
            Else
                values = values + (FormatTextForQueryString(newRow("HbKorrKz")) & ", ") 'HbKorrKz
            End If
            If newRow.IsNull("HbBeiblKz") Then
                values = values & "0, " 'HbBeiblKz
            Else
                ' A non-null value is written through ToString without quotes, so the column is
                ' expected to be numeric; a null value becomes 0.
                values = values & newRow("HbBeiblKz").ToString + ", " 'HbBeiblKz
            End If
            If newRow.IsNull("Zeitstempel") Then
                values = values & "#00:00:00#, " 'Zeitstempel
            Else
                values = values & FormatDatumForQueryString(newRow("Zeitstempel")) & ", " 'Zeitstempel
            End If
            If newRow.IsNull("HbKreisNr") Then
                values = values & "0, " 'HbKreisNr
            Else
                values = values + (newRow("HbKreisNr") & ", ") 'HbKreisNr
            End If
            If newRow.IsNull("HbLoeschPos") Then
                ' This is the final column, so no separator follows.
                values = values & "0" 'HbLoeschPos
            Else
                values = values & newRow("HbLoeschPos")  'HbLoeschPos
            End If

            Return values

        Catch ex As Exception
            err.ProgrammName = vbNullString & "frmMonÜb, in ConvertHbFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Produces a culture-independent date literal with unpadded month and day, for example month
    ''' 3, day 5 gives #3/5/yyyy#. Any time of day is dropped.
    ''' </summary>
    Private Function FormatDatumForQueryString(dbDatum As Date) As String
        Try


            Dim datumString As String = dbDatum.Month & "/" & dbDatum.Day & "/" & dbDatum.Year

            Return "#" & datumString & "#"

        Catch ex As Exception
            err.ProgrammName = vbNullString & "frmMonÜb, in Form_Load"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Wraps the value in single quotes and doubles any embedded quote, so it's becomes 'it''s'.
    ''' Convert.ToString turns DBNull or Nothing into "", so a null value is written as ''.
    ''' </summary>
    Private Function FormatTextForQueryString(dbText As Object) As String
        Return "'" & Convert.ToString(dbText).Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Decimal.ToString follows the current culture. Swapping the comma for a dot gives a literal
    ''' the SQL parser accepts, for example 12,50 becomes 12.50. Callers pass DataRow values that
    ''' are implicitly converted to Decimal.
    ''' </summary>
    Private Function FormatBetragForQueryString(dbBetrag As Decimal) As String
        Try


            Dim betragString As String = dbBetrag.ToString()

            Return betragString.Replace(",", ".")

        Catch ex As Exception
            err.ProgrammName = vbNullString & "frmMonÜb, in Form_Load"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The order matters: the old value is logged first, then a manual override may replace
    ''' Restguthaben, and only then is the unit row updated.
    ''' </summary>
    Private Sub BeRestguthabenSpeichern(BeRow As DataRow, Restguthaben As Decimal)
        ' The amount logged is taken from BeRow("BeRestguth"), so it records the stored remaining
        ' credit before this method writes the new one.
        ProtokolliereRestguthaben(BeRow)

        Try

            ' Only a log entry dated one month after AuswMonStatus with change type "M" overrides
            ' the computed amount. Any other type, or no entry at all, keeps the value passed in.
            Dim manuelleRestguthabenÄnderung As DataRow = GetManuelleRestGHÄnderung(BeRow)
            If Not manuelleRestguthabenÄnderung Is Nothing Then
                If manuelleRestguthabenÄnderung("BeRestÄndArt").ToString = "M" Then
                    Restguthaben = CType(manuelleRestguthabenÄnderung("BeRestBetrag"), Decimal)
                End If
            End If

            ' The update is keyed by object and unit number only, so exactly that unit's
            ' BeRestguth is replaced.
            dbMandant.ChangeDaten("UPDATE BestandseinheitsDaten " &
                   " SET BeRestguth = " & FormatBetragForQueryString(Restguthaben) &
                   " WHERE BeObjNr = " & BeRow("BeObjNr") &
                   " AND BeBeNr = " & BeRow("BeBeNr"))
        Catch ex As Exception
            err.ProgrammName = vbNullString & "frmMonÜb, in ProtokolliereRestguthaben"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps one log row per object, unit and AuswMonStatus, holding the unit's current remaining
    ''' credit with type 'A'. It inserts the row if none exists and otherwise overwrites both amount
    ''' and type, turning an earlier 'M' entry for that date into 'A'. Nothing is logged for months
    ''' before ErstesRestguthabenLogDatum.
    ''' </summary>
    Private Sub ProtokolliereRestguthaben(beRow As DataRow)

        Try


            If ErstesRestguthabenLogDatum > AuswMonStatus Then
                Exit Sub
            End If

            ' The lookup passes AuswMonStatus as text to DATEVALUE, so the match depends on the
            ' database reading the culture's date format. The insert below uses the
            ' #month/day/year# literal instead.
            Dim Restguthaben As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM BeRestguthabenLog " &
                                                                      " WHERE BeRestObjNr = " & beRow("BeObjNr") &
                                                                      " AND BeRestBeNr = " & beRow("BeBeNr") &
                                                                      " AND BeRestÜbDatum = DATEVALUE('" & AuswMonStatus & "');")
            If Restguthaben.Rows.Count = 0 Then
                Dim values As String = beRow("BeObjNr").ToString & ", " 'BeRestObjNr
                values = values & beRow("BeBeNr").ToString & ", " 'BeRestBeNr
                ' BeRestJahr is always written as 0 here.
                values = values & 0.ToString & ", " 'BeRestJahr
                values = values & FormatDatumForQueryString(AuswMonStatus) & ", " 'BeRestÜbDatum
                values = values & FormatBetragForQueryString(beRow("BeRestguth")) & ", " 'BeRestBetrag
                ' The type 'A' keeps these automatic entries apart from the 'M' entries that
                ' BeRestguthabenSpeichern treats as manual overrides.
                values = values & "'A'" 'BeRestÄndArt

                ' The six values must match the column order of BeRestguthabenLog, because
                ' InsertIntoTest sends no column list.
                InsertIntoTest("BeRestguthabenLog", values)
            Else
                dbMandant.ChangeDaten("UPDATE BeRestguthabenLog " &
                        " SET BeRestBetrag = " & FormatBetragForQueryString(beRow("BeRestguth")) &
                        ", BeRestÄndArt = 'A'" &
                        " WHERE BeRestObjNr = " & beRow("BeObjNr") &
                        " AND BeRestBeNr = " & beRow("BeBeNr") &
                        " AND BeRestÜbDatum = DATEVALUE('" & AuswMonStatus & "');")
            End If
        Catch ex As Exception
            err.ProgrammName = vbNullString & "frmMonÜb, in ProtokolliereRestguthaben"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first log row for this unit dated one month after AuswMonStatus, or Nothing when
    ''' that date is before the first log date, no row exists, or the query fails.
    ''' </summary>
    Private Function GetManuelleRestGHÄnderung(beRow As DataRow) As DataRow
        ' DateAdd clamps at month end: a status date on the 31st of a month gives the last day of
        ' the following month, not an overflow into the month after.
        Dim datumZuprüfen As Date = DateAdd(DateInterval.Month, 1, AuswMonStatus)
        If ErstesRestguthabenLogDatum > datumZuprüfen Then
            Return Nothing
        End If

        Try
            Dim restGuthabenÄnderung As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM BeRestguthabenLog " &
                                                                      " WHERE BeRestObjNr = " & beRow("BeObjNr") &
                                                                      " AND BeRestBeNr = " & beRow("BeBeNr") &
                                                                      " AND BeRestÜbDatum = DATEVALUE('" & datumZuprüfen & "');")
            If restGuthabenÄnderung Is Nothing OrElse restGuthabenÄnderung.Rows.Count = 0 Then
                Return Nothing
            End If

            Return restGuthabenÄnderung.Rows(0)

        Catch ex As Exception
            err.ProgrammName = vbNullString & "frmMonÜb, in AktualisiereManuelleRestGHÄnderung"
            err.VbStandardFehler(ex)
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Stores AuswMonStatus as the first remaining-credit log date of the current object. CInt
    ''' throws for a non-numeric Pr_ObjNr, and the handler then reports that error.
    ''' </summary>
    Private Sub AktualisiereErstesLogDatum()
        Try
            dbMandant.ChangeDaten("UPDATE ObjDaten " &
                    " SET ObjErstesRestguthabenLogDatum = DATEVALUE('" & AuswMonStatus & "') " &
                    " WHERE ObjNummer = " & CInt(Pr_ObjNr))
        Catch ex As Exception
            err.ProgrammName = vbNullString & "frmMonÜb, in AktualisiereErstesLogDatum"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Checks that the collective account exists in the chart of accounts for VerbuchungsJJ and,
    ''' when EchtDurchführen is True, posts one collective booking for the object or sub-tenant
    ''' summary. Keusch reverses the sign. A missing account or an exception sets
    ''' KontenDatenFehlerEingetreten, and a cancel in the message box sets OO_FileEnde.
    ''' </summary>
    Private Sub SammelbuchungenAusgeben(VerbuchungsJJ As Integer, SubBn As Boolean, EchtDurchführen As Boolean, Optional Keusch As Boolean = False)

        Try


            '    ----------------------------------------------------
            '    Die Objekt-Summe verbuchen im Sachkontenstamm mit der Objekt-Nr
            'Objekt-Sammelkonto
            '    ----------------------------------------------------
            ObjSammelSumme = ObjBttoSumme - ObjBttoSumme_Leerst
            ' With single revenue postings on a real run, the sum comes from the last row of
            ' BbData instead. If BbData is empty, the index is -1, which throws and ends in the
            ' error handler.
            If chkErloeseeinzel And EchtDurchführen Then
                If SubBn Then
                    ObjSammelSumme = CDec(BbData.Rows(BbData.Rows.Count - 1).Item("SubBbBetrag"))
                Else
                    ObjSammelSumme = CDec(BbData.Rows(BbData.Rows.Count - 1).Item("BbBetrag"))
                End If

            End If

            ' The flag is reset on every call, so an account error from an earlier call does not
            ' stop this one.
            KontenDatenFehlerEingetreten = False
            Dim BnSammelkto As String = BnSammelKonto
            If SubBn Then
                BnSammelkto = BnSammelkontoSub
            End If
            ' Of the three selected columns, only KontoTypus is read below. The existence of any
            ' row is what decides whether the account is valid.
            Dim KtnDat As DataTable = dbMandant.GetDatenAsDataTable("SELECT KontoUstProz, KontoUstKtoNr, KontoTypus" &
                    " FROM ObjKanzleiKontenstamm" &
                    " WHERE  KontoJJ = " & VerbuchungsJJ &
                    " AND KontoNr = " & FormatTextForQueryString(BnSammelkto))
            ' Both branches give the same text: a placeholder when the account number is blank or
            ' only spaces, otherwise the number itself. The text is used only in the error
            ' message.
            Dim BNSammelkontoString As String
            If SubBn = True Then
                If RTrim(BnSammelkto) = vbNullString Then
                    BNSammelkontoString = "*** KONTONUMMER FEHLT ***"
                Else
                    BNSammelkontoString = BnSammelkto
                End If
            Else
                If RTrim(BnSammelkto) = vbNullString Then
                    BNSammelkontoString = "*** KONTONUMMER FEHLT ***"
                Else
                    BNSammelkontoString = BnSammelkto
                End If
            End If
            Dim ErrMess As String
            ' When the account is missing, the overall error flag is set and the user chooses to
            ' continue checking (OK) or stop everything (Cancel). In both cases no booking is
            ' posted in this call.
            If KtnDat.Rows.Count = 0 Then
                GesamtFehlerEingetreten = True
                ErrMess = ""
                If Not SubBn Then
                    ErrMess = "Autom. Objekt-Sammelbuchung auf BestandnehmerSammelkonto nicht erstellbar." & vbCrLf &
                            vbCrLf &
                            "ObjektNr: " & Pr_ObjNr & vbCrLf &
                      "BestandnehmerSammelkonto lt. Objekt-Stammdaten = " & BNSammelkontoString & vbCrLf &
                            vbCrLf &
                      "Die BestandnehmerSammelkonto-Nummer ist im Kanzlei/Objekt-Kontenstamm des Buchungsjahres: " & VerbuchungsJJ & " nicht existent." & vbCrLf &
                      "Klicken Sie auf ""OK"" um weiterzuprüfen oder auf ""Abbrechen"", um die Verarbeitung abzubrechen."
                Else
                    ErrMess = "Autom. SubBn-Sachkonten-Sammelbuchung auf Sub-Bestandnehmer-Sammelkonto nicht erstellbar." & vbCrLf &
                            vbCrLf &
                            "AdrNr des Vermieters: " & SubBnSammelkonto_AdrNr & vbCrLf &
                      "Sub-Bestandnehmer-Sammelkonto lt. Adress-Stammdaten = " & BNSammelkontoString & vbCrLf &
                            vbCrLf &
                      "Die Sub-Bestandnehmer-Sammelkonto-Nummer ist im Sachkontenstamm des Buchungsjahres: " & VerbuchungsJJ & " nicht existent oder es ist im Adress-Stamm kein Sammelkonto hinterlegt." & vbCrLf &
                      "Klicken Sie auf ""OK"" um weiterzuprüfen oder auf ""Abbrechen"", um die Verarbeitung abzubrechen."
                End If
                If MsgBox(ErrMess, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, "Überleitungsfehler") = MsgBoxResult.Cancel Then
                    OO_FileEnde = True
                    Exit Sub
                End If
                KontenDatenFehlerEingetreten = True
            Else
                ' KontoTypus 0 files the posting under object number 0, and any other type under
                ' the current object. This value is used only on the non-sub path.
                If KtnDat.Rows(0).Item("KontoTypus") = 0 Then
                    BnSammelkonto_ObjNr = 0
                Else
                    BnSammelkonto_ObjNr = CInt(Pr_ObjNr)
                End If
            End If

            If KontenDatenFehlerEingetreten Then
                Exit Sub
            End If

            ' A dry run stops here, after validation, so a check pass never posts.
            If Not EchtDurchführen Then
                Exit Sub
            End If

            ' The number returned by the balance routine becomes the booking's BuNr below.
            Dim VäObjSaldo As Integer
            If SubBn = False Then
                VäObjSaldo = ObjSaldenSetzen(BnSammelkonto_ObjNr, BnSammelkto, VerbuchungsJJ)
            Else
                VäObjSaldo = SubBnObjSaldenSetzen(SubBnSammelkonto_AdrNr, BnSammelkto, VerbuchungsJJ)
            End If
            ' Keusch flips the sign, so 1200 becomes -1200, and the flipped value is both posted
            ' and added to TestKeuschObjSumme.
            If Keusch Then
                ObjSammelSumme = ObjSammelSumme * -1
            End If
            Dim NewRowBu As DataRow = GetNewBuRow(SubBn)
            With NewRowBu
                If SubBn = False Then
                    .Item("BuObjNr") = BnSammelkonto_ObjNr
                    .Item("BuBetrag") = ObjSammelSumme
                    .Item("BuKontoNr") = BnSammelKonto
                    .Item("BuText1") = "*Vorschreib.Sammelbuchung " & Format(CDate(lblAktuellMonStat.Text), "MM.yy")
                    .Item("BuText2") = ""
                Else
                    .Item("BuObjNr") = SubBnSammelkonto_AdrNr
                    .Item("BuBetrag") = ObjSammelSumme
                    .Item("BuKontoNr") = BnSammelkontoSub
                    .Item("BuText1") = "*Vorschr.SUBBNs.Sammelbuch. " & Format(CDate(lblAktuellMonStat.Text), "MM.yy")
                    .Item("BuSubObjNr") = CInt(Pr_ObjNr)
                End If

                .Item("BuDatum") = CDate(inpVerbuchDatum.Text)

                ' The voucher number is built from zero-padded object, unit and tenant numbers.
                ' For example, "5", "12" and "3" give "05001203", which CDbl turns into 5001203.
                ' PadLeft never shortens, so longer numbers make a longer value.
                If chkErloeseeinzel Then
                    Dim mybelegNr As Double
                    Dim zahlenString As String = Pr_ObjNr.PadLeft(2, "0"c) &
                          Pr_BeNr.PadLeft(4, "0"c) &
                          Pr_BnNr.PadLeft(2, "0"c)
                    mybelegNr = CDbl(zahlenString)
                    .Item("BuBelegNr") = mybelegNr
                Else
                    .Item("BuBelegNr") = inpBelegNr.Text
                End If

                .Item("BuNr") = VäObjSaldo
                .Item("BuUstBetrag") = 0
                .Item("BuSH") = "S"
                .Item("BuGegKontoNr") = "DIVKTN"
                .Item("BuJournalNr") = BuchJournalNr
                ' The counter is raised before it is assigned, so each posting gets the next
                ' placement number and the counter persists across calls.
                BuchJournalPlazierungNr += 1
                .Item("BuJournalPlazierungNr") = BuchJournalPlazierungNr
                ' The booking type is 55 on the sub-tenant path and 51 otherwise.
                .Item("BuArt") = IIf(SubBn, 55, 51)
                .Item("BuShVorzeichen") = -1
                .Item("BuHerkunft") = 10
                .Item("BuAusgabeNr") = 0
                .Item("BuKorrKz") = vbNullString
            End With
            ' Keusch
            TestKeuschObjSumme = ObjSammelSumme + TestKeuschObjSumme
            ' The row is handed over only after every field is set. The saving itself happens in
            ' AddNewBuRowAndUpdateDb.
            AddNewBuRowAndUpdateDb(NewRowBu, SubBn)

        Catch ex As Exception
            ' Any exception marks both the account error and the overall error, so the caller sees
            ' this run as failed.
            KontenDatenFehlerEingetreten = True
            GesamtFehlerEingetreten = True
            err.ProgrammName = vbNullString & "frmMonÜb, in SammelbuchungenAusgeben"
            err.VbStandardFehler(ex)
        End Try


    End Sub


End Class
