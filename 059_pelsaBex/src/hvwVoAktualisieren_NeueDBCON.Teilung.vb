' Splits a charge record (einVoSatz) into date-bounded rows around a tenant's move-in and move-out
' dates inside the processing period VerarbeitungsStart..VerarbeitungsEnde, and loads the rows
' that are compared against. CheckAuszug decides which spans exist and calls CheckEinzug,
' BnAuszugGeteiltInnerhalbPeriode and LetzterBNInnerhalbPeriode. Each of these ends in
' NeuerVoDatenSatz, which drops inverted or duplicate ranges and appends rows to the in-memory
' VoData table. The duplicate test reads VoData, so one of the GetAlleUberlappenden loaders must
' fill VoData first. The flags bVoTeilung, bLeerstandsTeilung, bBeGridEdit and bSubBn select
' amounts and the target table.
Partial Public Class hvwVoAktualisieren_NeueDBCON

#Region "Declarations"


#End Region

#Region "Methods Bn"

    ''' <summary>
    ''' The first branch covers a move-out at or after the period end, or equal to nullerDatum: a
    ''' mid-month move-in gets a partial row, and one row then runs to the period end. The second
    ''' branch builds the full-month span between the move-in and move-out months and adds partial
    ''' rows at either end where the split checks allow them.
    ''' </summary>
    Private Sub CheckAuszug(ByVal bnEinzug As Date, ByVal bnAuszug As Date)
        Try
            If bnAuszug >= VerarbeitungsEnde Or bnAuszug = nullerDatum Then
                Dim einzugsDatum As Date = bnEinzug
                If Not bnEinzug.Day = 1 Then
                    CheckEinzug(bnEinzug)
                    einzugsDatum = GetFolgeMonatErsten(bnEinzug)
                End If
                LetzterBNInnerhalbPeriode(einzugsDatum)
            Else
                Dim einzugsDatum As Date = GetMonatsErsten(bnEinzug)
                ' A move-in that falls exactly on the period start is not split, even when it is
                ' mid-month.
                If Not bnEinzug = VerarbeitungsStart And Not bnEinzug.Day = 1 Then
                    CheckEinzug(bnEinzug)
                    einzugsDatum = GetFolgeMonatErsten(bnEinzug)
                End If
                Dim auszugsDatum As Date = bnAuszug
                ' If the move-out is not the last day of its month, the end of the full-month span
                ' comes from BnAuszugGeteiltInnerhalbPeriode. That call may also write the partial
                ' move-out row.
                If Not bnAuszug.Day = funktionen.dhLastDayinMonth(bnAuszug).Day Then auszugsDatum = BnAuszugGeteiltInnerhalbPeriode(bnAuszug)
                ' Months are compared as Year*12+Month. A move-out of 20.02.2024 gives 24290 and a
                ' start of 01.01.2024 gives 24289, so this takes the full-row branch.
                If (bnAuszug.Year * 12 + bnAuszug.Month) > (VerarbeitungsStart.Year * 12 + VerarbeitungsStart.Month) Or bnAuszug.Day = funktionen.dhLastDayinMonth(bnAuszug).Day Then
                    BnAuszugInnerhalbPeriodeKeineTeilung(einzugsDatum, auszugsDatum)
                Else
                    ' Reached only for a mid-month move-out in the start month. The row is written
                    ' only when no row already ends on that date, the period end falls in that
                    ' month, and bVoTeilung is off.
                    If Not IstVoBereitsGeteilt(bnAuszug, "VoPoBisDatum") And VerarbeitungsEnde.Month = bnAuszug.Month And Not bVoTeilung Then
                        BnAuszugInnerhalbPeriodeKeineTeilung(einzugsDatum, auszugsDatum)
                    End If
                End If
            End If
        Catch ex As Exception
            ' The exception is reported and swallowed, so callers carry on without knowing that
            ' rows may be missing.
            err.ProgrammName = "hvwVoAktualisieren, in CheckAuszug"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes a row from the move-in date to the month's last day. This happens only when the
    ''' database already has a row starting on that date, or when bVoTeilung is set.
    ''' </summary>
    Private Sub CheckEinzug(ByVal bnEinzug As Date)
        Try
            If IstVoBereitsGeteilt(bnEinzug, "VoPoAbDatum") Or bVoTeilung Then
                Dim voBetrag As Decimal = 0
                ' Under bLeerstandsTeilung the amount stays 0. Under bBeGridEdit the full amount
                ' is taken unchanged. Otherwise ErrechneTeilBetragEinzug computes it.
                If bLeerstandsTeilung = False Then
                    If bBeGridEdit Then
                        voBetrag = einVoSatz.VoBetrag
                    Else
                        voBetrag = ErrechneTeilBetragEinzug(bnEinzug, einVoSatz.VoBetrag)
                    End If
                End If
                NeuerVoDatenSatz(bnEinzug, funktionen.dhLastDayinMonth(bnEinzug), voBetrag)
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in CheckEinzug"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub LetzterBNInnerhalbPeriode(ByVal letztesAbDatum As Date)
        ' A start after the period end writes nothing.
        If letztesAbDatum > VerarbeitungsEnde Then Exit Sub
        ' This overwrites the shared einVoSatz.VoBetrag itself, so later calls that read the
        ' amount from einVoSatz also see 0.
        If bLeerstandsTeilung Then einVoSatz.VoBetrag = 0
        NeuerVoDatenSatz(letztesAbDatum, VerarbeitungsEnde, einVoSatz.VoBetrag)
    End Sub

    ''' <summary>
    ''' Returns the end date for the full-month row before the move-out. When the split applies, it
    ''' first writes the move-out month's partial row and returns the value of GetVormonatsLetzten.
    ''' Otherwise it returns the last day of the move-out month. Unlike CheckEinzug, it does not
    ''' check bLeerstandsTeilung.
    ''' </summary>
    Private Function BnAuszugGeteiltInnerhalbPeriode(ByVal bnAuszug As Date) As Date
        Try
            If IstVoBereitsGeteilt(bnAuszug, "VoPoBisDatum") Or bVoTeilung Then
                Dim voBetrag As Decimal = 0
                If bBeGridEdit Then
                    voBetrag = einVoSatz.VoBetrag
                Else
                    voBetrag = ErrechneTeilBetragAuszug(bnAuszug, einVoSatz.VoBetrag)
                End If
                NeuerVoDatenSatz(GetMonatsErsten(bnAuszug), bnAuszug, voBetrag)
                Return GetVormonatsLetzten(bnAuszug)
            End If
            Return funktionen.dhLastDayinMonth(bnAuszug)
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in BnAuszugGeteiltInnerhalbPeriode"
            err.VbStandardFehler(ex)
            ' On error the caller receives the date parsed from "31.12.2099" as the span end.
            Return CDate("31.12.2099")
        End Try
    End Function

    ''' <summary>
    ''' The parameters are untyped, so they arrive as Object and are converted to Date when
    ''' NeuerVoDatenSatz is called.
    ''' </summary>
    Private Sub BnAuszugInnerhalbPeriodeKeineTeilung(ByVal abDatum, ByVal bnauszug)
        NeuerVoDatenSatz(abDatum, bnauszug, einVoSatz.VoBetrag)
    End Sub


    ''' <summary>
    ''' All row writers funnel through here. The amount comes from the caller, while the keys,
    ''' change type, VAT and roll dates come from einVoSatz.
    ''' </summary>
    Private Sub NeuerVoDatenSatz(ByVal abDatum As Date, ByVal bisDatum As Date, ByVal voBetrag As Decimal)
        Try
            Dim aktDsModifier As String
            'pr1611 subbn
            If bSubBn Then
                ' In sub-tenant mode the row is handed to NeuerSubVoDatenSatz, and the range and
                ' duplicate checks below are not applied here.
                NeuerSubVoDatenSatz(abDatum, bisDatum, voBetrag)
                Exit Sub
            End If
            ' Skips empty spans, such as a full-month span whose computed start lies after its
            ' computed end.
            If bisDatum < abDatum Then Exit Sub
            ' A row with the same object, Be, posten and both dates already in VoData is skipped.
            ' A message appears only while a debugger is attached, so in normal runs the skip is
            ' silent.
            If VoSatzAlreadyExists(abDatum, bisDatum) Then
                If System.Diagnostics.Debugger.IsAttached Then
                    MsgBox("BN-VO-Datensatz wurde versucht 2mal zu schreiben:" & vbNewLine & vbNewLine & _
                           "OBJ/BE-Nr: " & einVoSatz.VoObjNr & " / " & einVoSatz.VoBeNr & vbNewLine & _
                           "Postennummer: " & einVoSatz.VoPoNr & vbNewLine & _
                           "Ab-Datum: " & abDatum.ToShortDateString & vbNewLine & _
                           "Bis-Datum: " & bisDatum.ToShortDateString, MsgBoxStyle.Information, _
                           "Doppelter DS wurde verhindert")
                End If
                Exit Sub
            End If
            ' einen neuen Datensatz erzeugen
            Dim newVoRow As DataRow = VoData.NewRow
            With newVoRow
                .Item("VoPoObjNr") = einVoSatz.VoObjNr
                .Item("VoPoBeNr") = einVoSatz.VoBeNr
                If bSubBn = False Then .Item("VoPoBnNr") = 0
                .Item("VoPoNr") = einVoSatz.VoPoNr
                .Item("VoPoBetrag") = voBetrag
                .Item("VoPoÄndArt") = einVoSatz.VoArt
                .Item("VoPoAbDatum") = abDatum
                .Item("VoPoBisDatum") = bisDatum
                .Item("VoPoMwstProzent") = einVoSatz.VoMwst
                ' The log date is stored as text formatted with dateFormat.
                .Item("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                ' Roll dates are copied only when the roll-from date is after 30.12.1899.
                ' Otherwise those columns keep the new row's defaults.
                If einVoSatz.VoRollAbDatum > CDate("30.12.1899") Then
                    .Item("VoPoRollungAb") = einVoSatz.VoRollAbDatum
                    .Item("VoPoRollungBis") = einVoSatz.VoRollBisDatum
                End If
            End With
            ' updatedVoRow keeps a reference to the most recently added row.
            updatedVoRow = newVoRow
            ' The row is only added to the in-memory table here; nothing is written to the
            ' database in this method.
            VoData.Rows.Add(newVoRow)
            aktDsModifier = ConvertVoFieldsIntoString(newVoRow)
            ' An empty field string means no test insert is made.
            If aktDsModifier.Length > 0 Then InsertIntoTest("Vorschreibungen", aktDsModifier)
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in NeuerVoDatenSatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' überprüft, ob ein VO-Datensatz mit denselben Werten schon existiert und gibt True zurück
    ''' </summary>
    ''' <param name="abDatum"></param>
    ''' <param name="bisDatum"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function VoSatzAlreadyExists(ByVal abDatum As Date, ByVal bisDatum As Date) As Boolean
        ' Builds #M/D/YYYY# literals, the form DataTable.Select reads regardless of culture; 5
        ' March 2024 becomes #3/5/2024#. A stored date matches only if it has no time part.
        Try
            Dim abString As String = "#" & abDatum.Month & "/" & abDatum.Day & "/" & abDatum.Year & "#"
            Dim bisString As String = "#" & bisDatum.Month & "/" & bisDatum.Day & "/" & bisDatum.Year & "#"
            Dim VoFoundRows() As DataRow = VoData.Select("VoPoObjNr = " & einVoSatz.VoObjNr & _
                                            " AND VoPoBeNr = " & einVoSatz.VoBeNr & _
                                            " AND VoPoNr = " & einVoSatz.VoPoNr & _
                                            " AND VoPoAbDatum = " & abString & _
                                            " AND VoPoBisDatum = " & bisString, "")
            If VoFoundRows Is Nothing Then Return True
            Return VoFoundRows.Length > 0
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in voSatzAlreadyExists"
            err.VbStandardFehler(ex)
            ' On error it reports a duplicate, so NeuerVoDatenSatz writes nothing rather than
            ' risking a double row.
            Return True
        End Try
    End Function

    'r1611 subbn

    ''' <summary>
    ''' überprüft, ob ein VO-Datensatz mit denselben Werten schon existiert und gibt True zurück
    ''' </summary>
    ''' <param name="abDatum"></param>
    ''' <param name="bisDatum"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SubBnVoSatzAlreadyExists(ByVal abDatum As Date, ByVal bisDatum As Date) As Boolean
        ' Mirrors VoSatzAlreadyExists against SubVoData and its Sub-prefixed columns.
        Try
            Dim abString As String = "#" & abDatum.Month & "/" & abDatum.Day & "/" & abDatum.Year & "#"
            Dim bisString As String = "#" & bisDatum.Month & "/" & bisDatum.Day & "/" & bisDatum.Year & "#"
            Dim SubVoFoundRows() As DataRow = SubVoData.Select("SubVoPoObjNr = " & einVoSatz.VoObjNr & _
                                            " AND SubVoPoBeNr = " & einVoSatz.VoBeNr & _
                                            " AND SubVoPoNr = " & einVoSatz.VoPoNr & _
                                            " AND SubVoPoAbDatum = " & abString & _
                                            " AND SubVoPoBisDatum = " & bisString, "")
            If SubVoFoundRows Is Nothing Then Return True
            Return SubVoFoundRows.Length > 0
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in voSatzAlreadyExists"
            err.VbStandardFehler(ex)
            Return True
        End Try
    End Function


#End Region

#Region "checkVorschreibungen"

    ''' <summary>
    ''' Asks the database, not VoData, so rows added in memory during this run do not count as a
    ''' split. The caller passes VoPoAbDatum or VoPoBisDatum as the column to match.
    ''' </summary>
    Private Function IstVoBereitsGeteilt(ByVal teilungsDatum As Date, ByVal colDatumName As String) As Boolean

        ' r1611 subBn
        If bSubBn Then   ' in sub-Vorschreibungen nach entsprechender Teilung suchen
            ' In sub-tenant mode the column name gets the prefix "Sub", for example
            ' SubVoPoAbDatum.
            Return IstSubVoBereitsGeteilt(teilungsDatum, "Sub" & colDatumName)
        End If

        Try
            Dim checkAktVo As DataTable
            ' Filters by object and Be only, so a row of any posten on that date counts. The date
            ' is inserted through its culture-dependent string form, and DATEVALUE parses it on
            ' the database side.
            checkAktVo = dbMandant.GetDatenAsDataTable("SELECT *  " &
                                                        "FROM Vorschreibungen " &
                                                        " WHERE VoPoObjNr = " & einVoSatz.VoObjNr &
                                                            " AND VoPoBeNr = " & einVoSatz.VoBeNr &
                                                            " AND " & colDatumName & " = DATEVALUE('" & teilungsDatum & "') " &
                                                        "ORDER BY VoPoObjNr;")

            Return checkAktVo.Rows.Count > 0
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in IstVoBereitsGeteilt"
            err.VbStandardFehler(ex)
            ' On error it answers "not split", which suppresses the partial rows that depend on
            ' it.
            Return False
        End Try

    End Function


#End Region

#Region "AlleUberlappendenVoSaetzeObj"

    ''' <summary>
    ''' Replaces VoData with the current object/Be/posten rows that overlap the period. SQL binds
    ''' AND before OR, so a row matches if it spans the start (ab ≤ start ≤ bis) or starts inside
    ''' the period. With a start of 01.07, a row 01.01–31.12 matches, a row from 15.08 matches, and
    ''' a row ending 30.06 does not.
    ''' </summary>
    Private Sub GetAlleUberlappendenVoSaetze()
        Try
            VoData = dbMandant.GetDatenAsDataTable("SELECT *  " &
                                              "FROM Vorschreibungen " &
                                              " WHERE(VoPoObjNr = " & einVoSatz.VoObjNr &
                                                      " AND VoPoBeNr = " & einVoSatz.VoBeNr &
                                                      " AND VoPoNr = " & einVoSatz.VoPoNr & ")" &
                                              " AND (VoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "') " &
                                                        " AND VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "') " &
                                                  " OR (VoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "')" &
                                                        " AND DATEVALUE('" & VerarbeitungsEnde & "'))) " &
                                               "ORDER BY VoPoAbDatum;")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetAlleUberlappendenVoSaetze"
            ' On failure VoData keeps whatever it held before.
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' selectiert lediglich alle obj-bezogenen vo-Sätze für eine Vo-Aktualisierung
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetAlleUberlappendenVoSaetzeObj()
        ' Same overlap rule as GetAlleUberlappendenVoSaetze, but for every Be and posten of the
        ' object.
        Try
            VoData = dbMandant.GetDatenAsDataTable("SELECT *  " &
                                              "FROM Vorschreibungen " &
                                              " WHERE VoPoObjNr = " & einVoSatz.VoObjNr &
                                               " AND (VoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "') " &
                                                      " AND VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "') " &
                                                  " OR (VoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "')" &
                                                        " AND DATEVALUE('" & VerarbeitungsEnde & "'))) " &
                                               "ORDER BY VoPoAbDatum;")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetAlleUberlappendenVoSaetzeObj"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' selektiert die obj-bezogenen vo-Sätze et al für eine Vo-Aktualisierung von obj-x bis obj-y
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetAlleUberlappendenVoSaetzeVonObjBisObj(ByVal vonObjNr As Integer, ByVal bisObjNr As Integer)
        Try
            ' A bisObjNr of 0 or less throws into the Catch below, which reports it and leaves
            ' VoData unchanged. A vonObjNr greater than bisObjNr makes BETWEEN select nothing.
            If bisObjNr <= 0 Then Throw New ArgumentOutOfRangeException("Bis-OBJNR. darf nicht kleiner/gleich 0 sein !")
            VoData = dbMandant.GetDatenAsDataTable("SELECT *  " &
                                              "FROM Vorschreibungen " &
                                              " WHERE VoPoObjNr BETWEEN " & vonObjNr & " AND " & bisObjNr &
                                               " AND (VoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "') " &
                                                      " AND VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "') " &
                                                  " OR (VoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "')" &
                                                        " AND DATEVALUE('" & VerarbeitungsEnde & "'))) " &
                                               "ORDER BY VoPoAbDatum;")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetAlleUberlappendenVoSaetzeVonObjBisObj"
            err.VbStandardFehler(ex)
        End Try
    End Sub


#End Region

#Region "Teilungsberechnungen"

    ''' <summary>
    ''' Also replaces VoData, as a side effect, with the rows whose start date lies in the period's
    ''' start month.
    ''' </summary>
    Private Function setBisDatum() As Date
        Try
            Dim funktionsdefault As Date = "31.12.2099"
            VoData = dbMandant.GetDatenAsDataTable("SELECT *  " &
                                        "FROM Vorschreibungen " &
                                            " WHERE VoPoObjNr = " & einVoSatz.VoObjNr &
                                            " AND VoPoBeNr = " & einVoSatz.VoBeNr &
                                            " AND VoPoNr = " & einVoSatz.VoPoNr &
                                            " AND VoPoAbDatum " &
                                            "BETWEEN DATEVALUE('" & VerarbeitungsStart & "') " &
                                            " AND DATEVALUE('" & funktionen.dhLastDayinMonth(VerarbeitungsStart) & "')")
            If VoData.Rows.Count = 0 Then Return funktionsdefault
            ' With no ORDER BY, the database decides which matching row counts as first.
            Return VoData.Rows(0).Item("VoPoBisDatum")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in setBisDatum"
            err.VbStandardFehler(ex)
            Return "31.12.2099"
        End Try
    End Function

#End Region

#Region "GetterSetter"

    Public Function GetVoData() As DataTable
        ' Returns the same table instance, so the caller sees rows that NeuerVoDatenSatz adds
        ' later.
        Return VoData
    End Function


#End Region

#Region "CheckVorschreibungsDatumswerte"
    ' Aufruf am besten vor umfangreichen Änderungen (z.B. obj-übergreifend) 
    ' um konsistenten Datenbestand zu sichern

    ''' <summary>
    ''' überprüft, ob alle bestehenden Datumswerte von
    ''' Vorschreibungen konsitent sind, d.h. lückenlos ineinander anschließend und
    ''' falls das VoPoBnNr-Feld existert, ist es zu befüllen.
    ''' DS können geändert werden, außer VoPoBnNr, die nur modifiziert angezeigt werden
    ''' da bei der DB-Struktur derzeit kein hinreichendes Kriterium für eine BN-Nr. vorliegt.
    ''' A.e.: Selbe Po - selbe Bn - Periodizität!?
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckVorschreibungsDatumswerte(Optional ByVal PoNr As Integer = -1,
                                               Optional ByVal ObjNr As Integer = -1,
                                               Optional ByVal BeNr As Integer = -1)
        ' At least one of PoNr or ObjNr must be positive. The default of -1 means "not given".
        If PoNr <= 0 And ObjNr <= 0 Then Exit Sub

        Dim whereClause As String = " WHERE "
        If PoNr > 0 And ObjNr > 0 Then
            whereClause &= " VoPoNr = " & PoNr.ToString & " AND VoPoObjNr = " & ObjNr.ToString
        ElseIf PoNr < 0 And ObjNr > 0 Then
            whereClause &= " VoPoObjNr = " & ObjNr.ToString
        ElseIf PoNr > 0 And ObjNr < 0 Then
            whereClause &= " VoPoNr = " & PoNr.ToString
        End If
        ' BeNr narrows the filter only when ObjNr is also given.
        If ObjNr > 0 And BeNr > 0 Then
            whereClause &= " AND VoPoBeNr = " & BeNr.ToString
        End If
        ' The sort keeps each object/Be/posten group together with dates ascending, which the
        ' row-by-row comparison below relies on.
        VoData = dbMandant.GetDatenAsDataTable("SELECT * FROM Vorschreibungen " & whereClause & _
                                               " ORDER BY VoPoObjNr, VoPoBeNr, VoPoNr, VoPoAbDatum, VoPoBisDatum;")

        ' A new group reloads einVoSatz from its first row. Within a group each row is compared to
        ' the previous row's end date. This overwrites the shared einVoSatz that the other methods
        ' use.
        For Each VoRow As DataRow In VoData.Rows
            If PoObjBnChanged(VoRow) Then
                RenewVoSatz(VoRow)
                If einVoSatz.VoAbDatum > einVoSatz.VoBisDatum Then
                End If
            Else
                Dim VoAbString As String = VoRow("VoPoAbDatum")
                Dim VoBisString As String = VoRow("VoPoBisDatum")

                If CDate(VoAbString) < einVoSatz.VoBisDatum Then
                End If
                If VoAbString > VoBisString Then
                End If
                If CDate(VoAbString) > DateAdd(DateInterval.Day, 1, einVoSatz.VoBisDatum) Then
                End If
                ' Carries this row's end date forward as the reference for the next row in the
                ' group.
                einVoSatz.VoBisDatum = VoRow("VoPoBisDatum")
            End If
        Next
    End Sub
    Private Function DatumFormatierterString(ByVal aDate As Date) As String
        ' Gives M/D/YYYY without delimiters; 5 March 2024 becomes "3/5/2024".
        Return aDate.Month & "/" & aDate.Day & "/" & aDate.Year
    End Function

    ''' <summary>
    ''' gibt True zurück, falls ObjNr oder BnNr oder PoNr aus der Db-Tabelle abweichen
    ''' und ein Repopulate also notwendig ist
    ''' </summary>
    ''' <param name="voRow"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PoObjBnChanged(ByVal voRow As DataRow) As Boolean
        ' A missing record counts as changed, so the first row always initialises einVoSatz.
        If IsNothing(einVoSatz) Then Return True
        Return Not (einVoSatz.VoObjNr = voRow("VoPoObjNr") _
                    And einVoSatz.VoBeNr = voRow("VoPoBeNr") _
                    And einVoSatz.VoPoNr = voRow("VoPoNr"))
    End Function

    ''' <summary>
    ''' übernimmt die Werte der voDs in die einVoSatz - Struktur
    ''' </summary>
    ''' <param name="voRow"></param>
    ''' <remarks></remarks>
    Private Sub RenewVoSatz(ByVal voRow As DataRow)
        ' Creates a fresh record with only posten, object, Be and the two dates set. Amount, type
        ' and the other fields are left at their defaults.
        einVoSatz = New VoSatz
        With einVoSatz
            .VoPoNr = voRow("VoPoNr")
            .VoObjNr = voRow("VoPoObjNr")
            .VoBeNr = voRow("VoPoBeNr")
            .VoAbDatum = voRow("VoPoAbDatum")
            .VoBisDatum = voRow("VoPoBisDatum")
        End With
    End Sub

    Public Function GetVoArtBezeichnung(ByVal voArt As Integer, ByVal objNr As Integer, ByVal beNr As Integer,
                                    ByVal poNr As Integer, ByVal bnNr As Integer) As String
        Try
            Dim vobezeichnung As String = String.Empty
            ' The label format depends on the type code's group, and unlisted codes give an empty
            ' string. For example, type 20 with object 7 and posten 3 gives "Obj/Po: 7/3".
            Select Case voArt
                Case 2, 10, 15, 30, 31, 40, 41
                    vobezeichnung &= "Obj/Be/Po: " & objNr.ToString & "/" & beNr.ToString & "/" & poNr.ToString
                Case 20, 21, 22
                    vobezeichnung &= "Obj/Po: " & objNr.ToString & "/" & poNr.ToString
                Case 32, 33, 34, 36, 42, 43, 46
                    vobezeichnung &= "Obj/Be/Bn: " & objNr.ToString & "/" & beNr.ToString & "/" & bnNr.ToString
                Case 50, 51, 52
                    vobezeichnung &= "bei Posten: " & poNr
            End Select
            Return vobezeichnung
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetVoArtBezeichnung"
            err.VbStandardFehler(ex)
            Return String.Empty
        End Try

    End Function

    Public Sub LogEventExtern(ByVal voArt As Integer, ByVal objNr As Integer, ByVal beNr As Integer,
                              ByVal poNr As Integer, ByVal bnNr As Integer, ByVal _aenderungsDatum As DateTime)
        ' The change date is stored through dateFormat and is later used by NeuerVoDatenSatz's log
        ' date and by LogError.
        AenderungsDatum = _aenderungsDatum.ToString(dateFormat)
        Dim vobezeichnung As String = GetVoArtBezeichnung(voArt, objNr, beNr, poNr, bnNr)
        ' The event logger is created on first use. LogVoEvent repeats the check, so it also works
        ' when called directly.
        If _eventLogger Is Nothing Then _eventLogger = New selreDex.EventLog(Info.HvDbPfadMand(), Info.AllgError)
        LogVoEvent(vobezeichnung, voArt)
    End Sub


    Private Sub LogVoEvent(ByVal voArtBezeichnung As String, ByVal voArt As Integer)
        If _eventLogger Is Nothing Then _eventLogger = New selreDex.EventLog(Info.HvDbPfadMand(), Info.AllgError)
        ' Records the user number, a "machine/user" string, the label, the client number and the
        ' type code.
        _eventLogger.addVoEvent(Info.UserNr(),
                              System.Environment.MachineName().ToString & "/" & System.Environment.UserName.ToString(),
                              voArtBezeichnung, Info.MandantNummer(), voArt)
    End Sub

    Private Sub LogError(ByVal voArtBezeichnung As String)
        ' Appends ErrorString, which the sub-tenant counters may have set, to the stored message.
        err.VoErrorToDataBase("in VoAktualisieren bei " & voArtBezeichnung & ErrorString, AenderungsDatum.ToString(dateFormat))
    End Sub

#End Region

#Region "Sub-Bestandnehmer"

    ''' <summary>
    ''' Loads the object's sub-tenants that moved in by the period end and either moved out on or
    ''' after the period start or have a move-out of 30.12.1899. When none are found, ErrorString
    ''' gets an abort message.
    ''' </summary>
    Private Sub AnzahlSubBnsImAenderungsZeitraumObj(ByVal _objNr As Integer)
        Try
            SubBnCheckData = dbMandant.GetDatenAsDataTable("SELECT * " &
                        "FROM SubBestandnehmerDaten " &
                        "WHERE SubBnObjNr = " & _objNr &
                        " AND ((SubBnBezugsDatum  <= DATEVALUE('" & VerarbeitungsEnde & "')" &
                            " AND SubBnAuszugsDatum  >= DATEVALUE('" & VerarbeitungsStart & "')) " &
                            " OR (SubBnBezugsDatum  <= DATEVALUE('" & VerarbeitungsEnde & "')" &
                                " AND SubBnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "'))) " &
                        " ORDER BY SubBnBezugsDatum")
            If SubBnCheckData.Rows.Count = 0 Then _
                ErrorString = "Es konnte kein Sub-Bestandnehmer für den Zeitraum: " & vbNewLine &
                    VerarbeitungsStart.ToShortDateString & " - " & VerarbeitungsEnde.ToShortDateString & vbNewLine &
                    " gefunden werden! " & vbNewLine & "Aktualisierung wird abgebrochen..."

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in AnzahlSubBnsImAenderungsZeitraumObj"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same overlap rule as AnzahlSubBnsImAenderungsZeitraumObj, narrowed to one Be. It returns the
    ''' number of matches, and returns 0 on error as well.
    ''' </summary>
    Private Function AnzahlSubBnsImAenderungsZeitraum(ByVal _objNr As Integer, ByVal _beNr As Integer) As Integer
        Try
            SubBnCheckData = dbMandant.GetDatenAsDataTable("SELECT * " &
                        "FROM SubBestandnehmerDaten " &
                        "WHERE SubBnObjNr = " & _objNr &
                        " AND SubBnBeNr = " & _beNr &
                        " AND ((SubBnBezugsDatum  <= DATEVALUE('" & VerarbeitungsEnde & "')" &
                            " AND SubBnAuszugsDatum  >= DATEVALUE('" & VerarbeitungsStart & "')) " &
                            " OR (SubBnBezugsDatum  <= DATEVALUE('" & VerarbeitungsEnde & "')" &
                                " AND SubBnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "'))) " &
                        " ORDER BY SubBnBezugsDatum")
            If SubBnCheckData.Rows.Count = 0 Then _
                ErrorString = "Es konnte kein Sub-Bestandnehmer für den Zeitraum: " & vbNewLine &
                    VerarbeitungsStart.ToShortDateString & " - " & VerarbeitungsEnde.ToShortDateString & vbNewLine &
                    " gefunden werden! " & vbNewLine & "Aktualisierung wird abgebrochen..."
            Return SubBnCheckData.Rows.Count

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in AnzahlSubBnsImAenderungsZeitraum"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

#End Region

End Class
