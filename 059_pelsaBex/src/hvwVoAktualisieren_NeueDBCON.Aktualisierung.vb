' Recalculates the Vorschreibungen rows of one position number for a processing period from start
' to ende, treating a one-off position and a permanently valid position differently. Each public
' method loads the matching rows into the shared VoData table and walks them from the last row
' back to the first, grouped by object and BeNr. For each group it fills the shared BnCheckData
' through BnsImVoZeitraum, then per row issues UPDATE or DELETE statements through
' dbMandant.ChangeDaten and mirrors each change in VoData, or adds new rows to VoData and passes
' them to InsertIntoTest. AenderungsDatum, VerarbeitungsStart and VerarbeitungsEnde are set first
' and read throughout. A run ends with SaveAndCloseDb, which is reached only when nothing threw.
#Region "Imports"
Imports JetOleDb
Imports hvwAllgError
Imports quariRa
Imports hvwDbAccessor
#End Region



Partial Public Class hvwVoAktualisieren_NeueDBCON


#Region "Membervariablen"
#End Region

    ' AENDERUNGEN 09.06.2020:
    '     Spalten VoPoLogDatum, VoPoAendArt, VoPoRestore in tab Vorschreibungen Vorhanden --> Modul anpassen! 
    '               VoPoLogDatum & VoPoAendArt = Aenderungsdatum und Änderungs-Code
    '               bzgl. Restore - vorerst ohne neue Logik

    ''' <summary>Loops through VoData and at every position, it renews the period of notice according to a given start and end date</summary>
    ''' <param name="start">Start date of new Vo-period of notice</param>
    ''' <param name="ende">End date of new Vo-period of notice</param>
    ''' <param name="poNr">Position number of the Vo</param>
    ''' <remarks></remarks>
    Public Sub AktualiserungAufVariablenEinmalPosten(ByVal start As Date, ByVal ende As Date, ByVal poNr As Integer)
        Try '>Neuen DatenSatz kreieren, wenn VoPo über Verarbeitungszeitraum geteilt wird! EInzige Ausnahme: Zähler von != 0 auf = 0-Monat!
            Dim SQLcmd As String = ""
            ' One timestamp taken here becomes the log date of every row changed or created in
            ' this run.
            AenderungsDatum = Now()
            VerarbeitungsStart = start
            VerarbeitungsEnde = ende
            '<Hole die daten aus der Datenbank, für die die Vorschreibung gemacht wird.
            VoData = dbMandant.GetDatenAsDataTable("SELECT * " & _
                                       " FROM Vorschreibungen " & _
                                       " WHERE VoPoNr = " & poNr & " AND (VoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "') " & _
                                       " AND VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "') " & _
                                       " OR (VoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "')" & _
                                       " AND DATEVALUE('" & CDate("31.12.2099") & "'))) " & _
                                       "ORDER BY VoPoObjNr, VoPoBeNr, VoPoAbDatum;")
            ' VoData now holds this position's rows that either cover VerarbeitungsStart or start
            ' on or after it up to the fixed upper bound, sorted by object, BeNr and start date.
            ' oldBeNr and OldObjNr hold the group currently being walked.
            Dim oldBeNr As Integer = 0
            Dim OldObjNr As Integer = 0
            Dim objNr As Integer
            ' The bound is evaluated once, so rows appended to VoData during the loop sit above
            ' the start index and are never visited. Walking downwards also means that deleting
            ' the current row cannot shift a row still to be visited, and each group is met with
            ' its latest start date first.
            For poCounter As Integer = VoData.Rows.Count - 1 To 0 Step -1
                objNr = CInt(VoData.Rows(poCounter).Item("VoPoObjNr"))
                ' A change of BeNr or object starts a new group, and only then is BnCheckData
                ' refreshed for the whole processing period.
                If (oldBeNr <> VoData.Rows(poCounter).Item("VoPoBeNr") Or OldObjNr <> objNr) Then
                    oldBeNr = VoData.Rows(poCounter).Item("VoPoBeNr")
                    OldObjNr = objNr
                    '>Checken ob im Verarbeitungszeitraum mindestens 1 Bestandnehmerwechsel statt fand.
                    BnsImVoZeitraum(objNr, oldBeNr, start, ende)
                End If
                ' Rows whose group has no tenant record overlapping the period are left untouched.
                If BnCheckData.Rows.Count <> 0 Then
                    ' BnCheckData is ordered by move-in date, so row 0 is the earliest tenant and
                    ' its move-out date is the one checked. Because And does not short-circuit,
                    ' IstVoBereitsGeteilt runs its query even when only one tenant row exists.
                    If BnCheckData.Rows.Count > 1 And IstVoBereitsGeteilt(objNr, oldBeNr, BnCheckData.Rows(0).Item("BnAuszugsDatum")) Then
                        'When an Vo was divied through multiple BNs, the Vo exists mutiple times and has to be delted
                        ' Wenn Vo bereits durch Bn-Wechsel geteilt, muß Vo gelöscht werden.
                        If VoData.Rows(poCounter).Item("VoPoBisDatum") > VerarbeitungsEnde Then
                            ' In an already split group, only rows ending after VerarbeitungsEnde
                            ' are removed; rows ending inside the period stay as they are.
                            SQLcmd = "DELETE FROM Vorschreibungen " & _
                            " WHERE VoPoObjNr = " & VoData.Rows(poCounter).Item("VoPoObjNr") & _
                            " AND VoPoBeNr = " & VoData.Rows(poCounter).Item("VoPoBeNr") & _
                            " AND VoPoNr = " & VoData.Rows(poCounter).Item("VoPoNr") & _
                            " AND VoPoAbDatum = " & FormatDatumForQueryString(VoData.Rows(poCounter).Item("VoPoAbDatum"), False) & _
                            " AND VoPoBisDatum = " & FormatDatumForQueryString(VoData.Rows(poCounter).Item("VoPoBisDatum"), False)
                            dbMandant.ChangeDaten(SQLcmd, Nothing)
                            ' Delete marks the VoData row as well, so the table agrees with the
                            ' database after the DELETE.
                            VoData.Rows(poCounter).Delete()
                            ' 09.06.2020: Kein Änderungsdatensatz (DB DELETE)
                        End If
                    Else
                        'When an Vo was created in a period of notice but because of Wertsicherung the period is changed again
                        ' Wenn Vo bereits durch Bn-Wechsel geteilt, muß Vo auf Vormonatsletzten geändert werden.
                        If VoData.Rows(poCounter).Item("VoPoAbDatum") < VerarbeitungsStart Then
                            ' The amount is read before the row is changed, so the new row copies
                            ' the original amount.
                            Dim betrag As Decimal = VoData.Rows(poCounter).Item("VoPoBetrag")
                            ' For a start of 15 March, DateAdd gives 15 February, and
                            ' funktionen.dhLastDayinMonth supplies the value used as the new end
                            ' date.
                            Dim vormonatsletzter As Date = GetVormonatsLetzten(VerarbeitungsStart)
                            SQLcmd = "UPDATE Vorschreibungen " & _
                            " SET VoPoBisDatum = " & FormatDatumForQueryString(vormonatsletzter, False) & _
                            " WHERE VoPoObjNr = " & VoData.Rows(poCounter).Item("VoPoObjNr") & _
                            " AND VoPoBeNr = " & VoData.Rows(poCounter).Item("VoPoBeNr") & _
                            " AND VoPoNr = " & VoData.Rows(poCounter).Item("VoPoNr") & _
                            " AND VoPoAbDatum = " & FormatDatumForQueryString(VoData.Rows(poCounter).Item("VoPoAbDatum"), False) & _
                            " AND VoPoBisDatum = " & FormatDatumForQueryString(VoData.Rows(poCounter).Item("VoPoBisDatum"), False)
                            dbMandant.ChangeDaten(SQLcmd, Nothing)
                            VoData.Rows(poCounter).Item("VoPoBisDatum") = vormonatsletzter
                            'Add new record in VoData
                            Dim neuerVoSatz As DataRow = VoData.NewRow
                            ' The new row continues the shortened one, running from
                            ' VerarbeitungsStart to VerarbeitungsEnde for the same object, BeNr
                            ' and amount.
                            neuerVoSatz.Item("VoPoObjNr") = VoData.Rows(poCounter).Item("VoPoObjNr")
                            neuerVoSatz.Item("VoPoBeNr") = VoData.Rows(poCounter).Item("VoPoBeNr")
                            neuerVoSatz.Item("VoPoNr") = poNr
                            neuerVoSatz.Item("VoPoAbDatum") = VerarbeitungsStart
                            neuerVoSatz.Item("VoPoBisDatum") = VerarbeitungsEnde
                            neuerVoSatz.Item("VoPoBetrag") = betrag
                            neuerVoSatz.Item("VoPoMwstProzent") = VoData.Rows(poCounter).Item("VoPoMwstProzent")
                            ' The added row carries change code 51, BnNr 0 and Restore 0. Its log
                            ' date is stored as text in dateFormat.
                            neuerVoSatz.Item("VoPoÄndArt") = 51
                            neuerVoSatz.Item("VoPoBnNr") = 0
                            neuerVoSatz.Item("VoPoRestore") = 0
                            neuerVoSatz.Item("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                            ' The appended row lies outside the loop's range, so it is not
                            ' processed again in this run.
                            VoData.Rows.Add(neuerVoSatz)

                            Dim newVo As String = ConvertVoFieldsIntoString(neuerVoSatz)
                            ' Only a non-empty field string from ConvertVoFieldsIntoString is
                            ' handed to InsertIntoTest.
                            If newVo.Length > 0 Then InsertIntoTest("Vorschreibungen", newVo)

                        Else 'Wenn Vo bereits durch Bn-Wechsle wenn Vo im Verarbeitungszeitraum mit selbem Start- und Enddatum existiert, darf diese nicht ver-wertsichert werden.
                            ' A row that already matches the period exactly is kept unchanged.
                            If VoData.Rows(poCounter).Item("VoPoAbDatum") = VerarbeitungsStart And VoData.Rows(poCounter).Item("VoPoBisDatum") = VerarbeitungsEnde Then
                                Continue For
                            ElseIf VoData.Rows(poCounter).Item("VoPoAbDatum") = VerarbeitungsStart And VoData.Rows(poCounter).Item("VoPoBisDatum") > VerarbeitungsEnde Then
                                ' A row starting at VerarbeitungsStart but running past
                                ' VerarbeitungsEnde is cut back to VerarbeitungsEnde with change
                                ' code 52. The WHERE clause still uses the old end date from
                                ' VoData.
                                SQLcmd = "UPDATE Vorschreibungen " & _
                                " SET VoPoBisDatum = " & FormatDatumForQueryString(VerarbeitungsEnde, False) & _
                                        ", VoPoÄndArt = 52" & _
                                        ", VoPoLogDatum = " & FormatDatumForQueryString(AenderungsDatum.ToString(dateFormat), True) & _
                                " WHERE VoPoObjNr = " & VoData.Rows(poCounter).Item("VoPoObjNr") & _
                                " AND VoPoBeNr = " & VoData.Rows(poCounter).Item("VoPoBeNr") & _
                                " AND VoPoNr = " & VoData.Rows(poCounter).Item("VoPoNr") & _
                                " AND VoPoAbDatum = " & FormatDatumForQueryString(VoData.Rows(poCounter).Item("VoPoAbDatum"), False) & _
                                " AND VoPoBisDatum = " & FormatDatumForQueryString(VoData.Rows(poCounter).Item("VoPoBisDatum"), False)
                                dbMandant.ChangeDaten(SQLcmd, Nothing)
                                VoData.Rows(poCounter).Item("VoPoBisDatum") = VerarbeitungsEnde
                                VoData.Rows(poCounter).Item("VoPoÄndArt") = 52
                                VoData.Rows(poCounter).Item("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                            Else
                                ' Reached for rows starting after VerarbeitungsStart, and for rows
                                ' starting on it but ending before VerarbeitungsEnde; both are
                                ' deleted.
                                SQLcmd = "DELETE FROM Vorschreibungen " & _
                                " WHERE VoPoObjNr = " & VoData.Rows(poCounter).Item("VoPoObjNr") & _
                                " AND VoPoBeNr = " & VoData.Rows(poCounter).Item("VoPoBeNr") & _
                                " AND VoPoNr = " & VoData.Rows(poCounter).Item("VoPoNr") & _
                                " AND VoPoAbDatum = " & FormatDatumForQueryString(VoData.Rows(poCounter).Item("VoPoAbDatum"), False) & _
                                " AND VoPoBisDatum = " & FormatDatumForQueryString(VoData.Rows(poCounter).Item("VoPoBisDatum"), False)
                                dbMandant.ChangeDaten(SQLcmd, Nothing)
                                VoData.Rows(poCounter).Delete()
                                ' 09.06.2020: Kein Änderungsdatensatz (DB DELETE)
                            End If
                        End If
                    End If
                End If
            Next
            'Wenn alles Verarbeitungs Ok.
            Dim voArtBezeichnung As String = GetVoArtBezeichnung(52, 0, 0, poNr, 0)
            ' The final save receives change code 52 and its description. Statements already sent
            ' through ChangeDaten are not undone if an exception skips this call.
            SaveAndCloseDb(True, voArtBezeichnung, 52, "", Nothing)

            'Tabelle VoData in DB übertragen
        Catch ex As Exception
            ' Errors are reported through err and are not rethrown, so the caller sees a normal
            ' return.
            err.ProgrammName = "hvwVoAktualisieren, in AktualiserungAufVariablenEinmalPosten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>Loops through VoData and at every position, new VoSaetze are created and added to DataTable after ver-wertsicherung.</summary>
    ''' <param name="start">Start date of new Vo-period of notice</param>
    ''' <param name="ende">End date of new Vo-period of notice</param>
    ''' <param name="poNr">Position number of the Vo</param>
    ''' <remarks></remarks>

    Public Sub AktualisierungAufImmerGueltigenPosten(ByVal start As Date, ByVal ende As Date, ByVal poNr As Integer)
        'QuellCode
        Try
            Dim SQLcmd As String = ""
            AenderungsDatum = Now()
            VerarbeitungsStart = start
            VerarbeitungsEnde = ende
            ' voChange and betrag carry state from one row of a group to the next. Both are reset
            ' whenever a new group begins.
            Dim voChange As Boolean = False
            Dim betrag As Decimal
            '<Hole die daten aus der Datenbank, für die die Vorschreibung gemacht wird.

            VoData = dbMandant.GetDatenAsDataTable("SELECT * " & _
                    " FROM Vorschreibungen " & _
                    " WHERE VoPoNr = " & poNr & " AND (VoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "') " & _
                    " AND VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "') " & _
                    " OR (VoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "')" & _
                    " AND DATEVALUE('" & CDate("31.12.2099") & "'))) " & _
                    "ORDER BY VoPoObjNr, VoPoBeNr, VoPoAbDatum;")


            ' VoData holds the same selection as in AktualiserungAufVariablenEinmalPosten, sorted
            ' by object, BeNr and start date.
            Dim oldBeNr As Integer = 0
            Dim OldObjNr As Integer = 0
            Dim objNr As Integer
            For poCounter As Integer = VoData.Rows.Count - 1 To 0 Step -1
                objNr = CInt(VoData.Rows(poCounter).Item("VoPoObjNr"))
                If (oldBeNr <> VoData.Rows(poCounter).Item("VoPoBeNr") Or OldObjNr <> objNr) Then
                    oldBeNr = VoData.Rows(poCounter).Item("VoPoBeNr")
                    OldObjNr = objNr
                    ' Resetting here keeps an amount or pending flag from leaking across groups.
                    voChange = False
                    betrag = 0
                    '>Checken ob im Verarbeitungszeitraum mindestens 1 Bestandnehmerwechsel statt fand.
                    BnsImVoZeitraum(objNr, oldBeNr, GetMonatsErsten(VoData.Rows(poCounter).Item("VoPoAbDatum")), VoData.Rows(poCounter).Item("VoPoBisDatum"))
                End If
                If BnCheckData.Rows.Count <> 0 Then
                    If BnCheckData.Rows.Count > 1 And IstVoBereitsGeteilt(objNr, oldBeNr, BnCheckData.Rows(0).Item("BnAuszugsDatum")) Then
                        'If Vo has multiple rows for the month it has been changed, only the first row is allowed to be copied, all other's have to be deleted.
                        If VoData.Rows(poCounter).Item("VoPoAbDatum") = VerarbeitungsStart And voChange = True Then
                            'When a Vo get's divied, the first occurance has to be copied and the all other deleted.
                            betrag = betrag + VoData.Rows(poCounter).Item("VoPoBetrag")
                            Dim neuerVoSatz As DataRow = VoData.NewRow
                            neuerVoSatz.Item("VoPoObjNr") = VoData.Rows(poCounter).Item("VoPoObjNr")
                            neuerVoSatz.Item("VoPoBeNr") = VoData.Rows(poCounter).Item("VoPoBeNr")
                            neuerVoSatz.Item("VoPoNr") = poNr
                            ' The combined row starts on the first of the month after
                            ' VerarbeitungsStart. A start of 1 March gives 1 April; a start of 31
                            ' January gives 28 or 29 February from DateAdd, and so 1 February.
                            neuerVoSatz.Item("VoPoAbDatum") = GetFolgeMonatErsten(VerarbeitungsStart)
                            neuerVoSatz.Item("VoPoBisDatum") = VerarbeitungsEnde
                            neuerVoSatz.Item("VoPoBetrag") = betrag
                            neuerVoSatz.Item("VoPoMwstProzent") = VoData.Rows(poCounter).Item("VoPoMwstProzent")
                            neuerVoSatz.Item("VoPoÄndArt") = 51
                            neuerVoSatz.Item("VoPoBnNr") = 0
                            neuerVoSatz.Item("VoPoRestore") = 0
                            neuerVoSatz.Item("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                            VoData.Rows.Add(neuerVoSatz)

                            Dim newVo As String = ConvertVoFieldsIntoString(neuerVoSatz)
                            ' As in the other method, only a non-empty field string is inserted.
                            If newVo.Length > 0 Then InsertIntoTest("Vorschreibungen", newVo)

                            ' Clearing the flag and the sum means a further row on
                            ' VerarbeitungsStart in the same group produces no second copy.
                            voChange = False 'Damit danach keine Kopie des Datensatzes gemacht wird, da dies bereits geschehen ist.
                            betrag = 0
                        ElseIf VoData.Rows(poCounter).Item("VoPoAbDatum").Month = VerarbeitungsStart.Month And VoData.Rows(poCounter).Item("VoPoAbDatum").Year = VerarbeitungsStart.Year Then
                            voChange = True
                            betrag = VoData.Rows(poCounter).Item("VoPoBetrag")
                        Else
                            ' In a split group, every row whose start is outside the month of
                            ' VerarbeitungsStart is deleted, whether it began earlier or later.
                            SQLcmd = "DELETE FROM Vorschreibungen " & _
                            " WHERE VoPoObjNr = " & VoData.Rows(poCounter).Item("VoPoObjNr") & _
                            " AND VoPoBeNr = " & VoData.Rows(poCounter).Item("VoPoBeNr") & _
                            " AND VoPoNr = " & VoData.Rows(poCounter).Item("VoPoNr") & _
                            " AND VoPoAbDatum = " & FormatDatumForQueryString(VoData.Rows(poCounter).Item("VoPoAbDatum"), False) & _
                            " AND VoPoBisDatum = " & FormatDatumForQueryString(VoData.Rows(poCounter).Item("VoPoBisDatum"), False)
                            dbMandant.ChangeDaten(SQLcmd, Nothing)
                            VoData.Rows(poCounter).Delete()
                            ' 09.06.2020: Kein Änderungsdatensatz (DB DELETE)
                        End If

                    Else 'Update Vo Table in datatable:
                        '<Wenn die ursprüngliche Vo an diesem Tag oder davor beginnt (Monatsvorschreibung)
                        If VoData.Rows(poCounter).Item("VoPoAbDatum") <= VerarbeitungsStart Then
                            ' An unsplit row that began on or before VerarbeitungsStart gets
                            ' VerarbeitungsEnde as its end, with change code 51 and the run's log
                            ' date.
                            SQLcmd = "UPDATE Vorschreibungen " & _
                            " SET VoPoBisDatum = " & FormatDatumForQueryString(VerarbeitungsEnde, False) & _
                                    ", VoPoÄndArt = 51" & _
                                    ", VoPoLogDatum = " & FormatDatumForQueryString(AenderungsDatum.ToString(dateFormat), True) & _
                            " WHERE VoPoObjNr = " & VoData.Rows(poCounter).Item("VoPoObjNr") & _
                            " AND VoPoBeNr = " & VoData.Rows(poCounter).Item("VoPoBeNr") & _
                            " AND VoPoNr = " & VoData.Rows(poCounter).Item("VoPoNr") & _
                            " AND VoPoAbDatum = " & FormatDatumForQueryString(VoData.Rows(poCounter).Item("VoPoAbDatum"), False) & _
                            " AND VoPoBisDatum = " & FormatDatumForQueryString(VoData.Rows(poCounter).Item("VoPoBisDatum"), False)
                            dbMandant.ChangeDaten(SQLcmd, Nothing)
                            ' VoData is updated after the statement is built, because the WHERE
                            ' clause needs the old end date.
                            VoData.Rows(poCounter).Item("VoPoBisDatum") = VerarbeitungsEnde
                            VoData.Rows(poCounter).Item("VoPoÄndArt") = 51
                            VoData.Rows(poCounter).Item("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)

                        Else 'Wenn die Vo im Monat der Ver-Wertsicherung angefangen ist:
                            ' A record that began after VerarbeitungsStart is removed outright
                            ' without a log entry.
                            SQLcmd = "DELETE FROM Vorschreibungen " &
                            " WHERE VoPoObjNr = " & VoData.Rows(poCounter).Item("VoPoObjNr") & _
                             " AND VoPoBeNr = " & VoData.Rows(poCounter).Item("VoPoBeNr") & _
                            " AND VoPoNr = " & VoData.Rows(poCounter).Item("VoPoNr") & _
                            " AND VoPoAbDatum = " & FormatDatumForQueryString(VoData.Rows(poCounter).Item("VoPoAbDatum"), False) & _
                            " AND VoPoBisDatum = " & FormatDatumForQueryString(VoData.Rows(poCounter).Item("VoPoBisDatum"), False)
                            ' The DB delete and the in-memory Delete happen together, so VoData
                            ' mirrors the table.
                            dbMandant.ChangeDaten(SQLcmd, Nothing)
                            VoData.Rows(poCounter).Delete()
                            ' 09.06.2020: Kein Änderungsdatensatz (DB DELETE)
                        End If
                    End If
                End If
            Next
            'Wenn alles Verarbeitungs Ok.
            Dim voArtBezeichnung As String = GetVoArtBezeichnung(51, 0, 0, poNr, 0)
            ' The final save uses change code 51, matching the updates made in this method.
            SaveAndCloseDb(True, voArtBezeichnung, 51, "", Nothing)
            'Tabelle VoData in DB übertragen


        Catch ex As Exception
            ' Errors are reported and swallowed, so any earlier ChangeDaten statements stay
            ' applied.
            err.ProgrammName = "hvwVoAktualisieren, in AktualisierungAufImmerGueltigenPosten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    'QuellCode
    ''' <summary>selects all Bns within a given date-period</summary>
    ''' <remarks></remarks>
    Private Sub BnsImVoZeitraum(ByVal _objNr As Integer, ByVal _beNr As Integer, ByVal abDatum As Date, ByVal bisDatum As Date)
        Try
            ' Selects the tenant rows for this object and BeNr that moved in by bisDatum and
            ' either moved out on or after abDatum or have a move-out date equal to the fixed
            ' literal. Ordering by move-in date puts the earliest tenant in row 0. If the query
            ' throws, BnCheckData keeps its previous content.
            BnCheckData = dbMandant.GetDatenAsDataTable("SELECT *" &
                  " FROM BestandnehmerDaten" &
                  " WHERE BnObjNr = " & _objNr &
                  " AND BnBeNr = " & _beNr &
                  " AND ((BnBezugsDatum  <= DATEVALUE('" & bisDatum & "')" &
                  " AND BnAuszugsDatum  >= DATEVALUE('" & abDatum & "')) " &
                  " OR (BnBezugsDatum  <= DATEVALUE('" & bisDatum & "')" &
                  " AND BnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "'))) " &
                  " ORDER BY BnBezugsDatum")

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in BnsImVoZeitraum"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>Checks whether Vo is-existing multiple times in database and is within a given DateRange</summary>
    ''' <remarks></remarks>
    Private Function IstVoBereitsGeteilt(ByVal _objNr As Integer, ByVal _beNr As Integer, ByVal _auszugsDatum As Date) As Boolean
        Try
            ' The check ignores the position number: any Vorschreibung of the object and BeNr
            ' ending exactly on the move-out date counts.
            Dim aktuVoData As DataTable = dbMandant.GetDatenAsDataTable("SELECT * " & _
                  " FROM Vorschreibungen " & _
                  " WHERE VoPoObjNr = " & _objNr & _
                  " AND VoPoBeNr = " & _beNr & _
                  " AND VoPoBisDatum = DATEVALUE('" & _auszugsDatum & "') " & _
                  "ORDER BY VoPoObjNr;")
            Return (aktuVoData.Rows.Count > 0)
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in IstVoBereitsGeteilt"
            err.VbStandardFehler(ex)
            ' A failed query is reported and then treated as not split.
            Return False
        End Try
    End Function

    Private Function GetFolgeMonatErsten(ByVal ausgangsDatum As Date) As Date
        ' DateAdd clamps to the month's last day, so 31 January gives 28 or 29 February. Only
        ' month and year are used afterwards.
        Dim nextMonthDate As Date = DateAdd(DateInterval.Month, 1, ausgangsDatum)
        ' The day.month.year string is parsed by CDate using the current culture, so the parse
        ' depends on that culture reading this order.
        Return CDate("01." & nextMonthDate.Month & "." & nextMonthDate.Year)
    End Function

    Private Function GetVormonatsLetzten(ByVal ausgangsDatum As Date) As Date
        ' For 31 March, DateAdd gives 28 or 29 February. That date goes to
        ' funktionen.dhLastDayinMonth, whose result is returned.
        Dim vorMonatsDatum As Date = DateAdd(DateInterval.Month, -1, ausgangsDatum)
        Return funktionen.dhLastDayinMonth(vorMonatsDatum)
    End Function


    Private Function GetMonatsErsten(ByVal ausgangsDatum As Date) As Date
        ' Drops the day part: 17 May of any year gives 1 May of that year, parsed by CDate under
        ' the current culture.
        Return CDate("01." & ausgangsDatum.Month & "." & ausgangsDatum.Year)
    End Function


    Private Sub initVoSatz(ByVal neuerBetrag As Decimal, ByVal VoObjNr As Integer, ByVal VoBeNr As Integer, ByVal VoPoNr As Integer, Optional ByVal VoArt As Integer = 0, Optional ByVal voRollStart As Date = #12:00:00 AM#, Optional ByVal voRollEnde As Date = #12:00:00 AM#)
        ' Replaces the shared einVoSatz with a fresh VoSatz built from the arguments. Omitted roll
        ' dates stay at the default Date value.
        einVoSatz = New VoSatz
        einVoSatz.VoPoNr = VoPoNr
        einVoSatz.VoObjNr = VoObjNr
        einVoSatz.VoBeNr = VoBeNr
        einVoSatz.VoBetrag = neuerBetrag
        einVoSatz.VoArt = VoArt
        einVoSatz.VoRollAbDatum = voRollStart
        einVoSatz.VoRollBisDatum = voRollEnde
    End Sub


    Private Function NeuerVoDatenSatz(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal PoNr As Integer, ByVal AbDatum As Date, ByVal BisDatum As Date, ByVal Betrag As Decimal, ByVal MwstProz As Integer, Optional ByVal ÄndArt As Integer = 0) As Boolean
        'QUELLCODE
        Try
            ' Builds a row the same way as the inline code in the two public methods and appends
            ' it to VoData. Unlike them, it leaves VoPoRestore unset, and leaves VoPoBnNr unset
            ' whenever bSubBn is True.
            Dim neuerVoSatz As DataRow = VoData.NewRow
            With neuerVoSatz
                .Item("VoPoObjNr") = ObjNr
                .Item("VoPoBeNr") = BeNr
                If Not bSubBn Then .Item("VoPoBnNr") = 0
                .Item("VoPoNr") = PoNr
                .Item("VoPoBetrag") = Betrag
                .Item("VoPoÄndArt") = ÄndArt
                .Item("VoPoAbDatum") = AbDatum
                .Item("VoPoBisDatum") = BisDatum
                .Item("VoPoMwstProzent") = MwstProz
                .Item("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
            End With
            VoData.Rows.Add(neuerVoSatz)

            Dim newVo As String = ConvertVoFieldsIntoString(neuerVoSatz)
            ' The row is handed to InsertIntoTest only when the field string is non-empty.
            If newVo.Length > 0 Then InsertIntoTest("Vorschreibungen", newVo)

            Return True
        Catch ex As Exception
            ' Any exception gives False without a report through err, so the caller must check the
            ' result.
            Return False
        End Try
    End Function

End Class
