' Reconciles recurring prescriptions (Vorschreibungen) with a catch-up or year-end settlement,
' then posts the resulting amounts. UpdateVONachV goes through the given prescription rows. For
' each one it finds the tenant's occupancy window and the prescriptions of all postings that share
' the row's Lohncode. It ends the old monthly prescription, spreads the row amount over the
' counted months on a following one, and, where an old prescription was found, leaves the rest on
' the row itself. VerbuchenAlt then adds amounts to existing tenant and collective bookings one or
' two months before SAPDatum, or writes new tenant or object bookings numbered from the balance
' tables. The two methods share the JahresNV field (a December start month, which moves work into
' the prior booking year) and the public fields that callers set before and read after
' VerbuchenAlt.
Imports combit.ListLabel24
Imports System.Windows.Forms
Imports hvwZwInfo
Imports hvwAllgError.hvwAllgError
Imports hvwDBCon
Imports System.DateTime

Public Class NachVCheck

    ''' <summary>
    ''' Error reporter shared by both methods. Each method calls init with its hvwZwInfo before the
    ''' Try, and the Catch sets DllName and ProgrammName before handing the exception to
    ''' VbStandardFehler.
    ''' </summary>
    Dim err As New hvwAllgError.hvwAllgError
    ''' <summary>
    ''' Each DataTable field is filled by abfrageAusführen on the hvwDBConNET declared after it. The
    ''' code edits rows of the table a connection last returned and then calls that connection's
    ''' update() without naming a table. A table therefore has to be edited and saved before the
    ''' next query on the same connection replaces it.
    ''' </summary>
    Dim KkData_hlp As DataTable
    ''' <summary>
    ''' Serves several tables in turn: AllgPostenDaten lookups, BestandnehmerBuchungen and the
    ''' yearly ObjKanzleiBuchungen tables.
    ''' </summary>
    Dim KkCon_hlp As New hvwDBConNET
    ''' <summary>
    ''' Holds BestandnehmerDaten rows in UpdateVONachV and ObjDaten rows in VerbuchenAlt.
    ''' UpdateVONachV reads its row 0 again when it sets the end date of a new prescription.
    ''' </summary>
    Dim BnData_hlp As DataTable
    Dim BnCon_hlp As New hvwDBConNET
    ''' <summary>
    ''' Prescriptions of the related postings that UpdateVONachV ends, rescales or adds to; each new
    ''' search replaces the previous result.
    ''' </summary>
    Dim SAP2_Data As DataTable
    Dim SAP2_Con As New hvwDBConNET
    ''' <summary>
    ''' Tenant record that VerbuchenAlt looks up for the tenant named on a payment booking, used to
    ''' count the months an amount is spread over.
    ''' </summary>
    Dim BnDataMonatZwei As DataTable
    Dim BnConMonatZwei As New hvwDBConNET
    ''' <summary>
    ''' Balance rows (BestandnehmerSalden or ObjKanzleiSalden). Their BuNr column is raised by one
    ''' for every new booking, and that value becomes the booking's number.
    ''' </summary>
    Dim BS_Data As DataTable
    Dim BS_Con As New hvwDBConNET
    ''' <summary>
    ''' Source of dhLastDayinMonth, whose result the code uses as the last day of a date's month,
    ''' for example to get 31.12 of the prior year from a date in December.
    ''' </summary>
    Dim funktionen As New quariRa
    ''' <summary>
    ''' Set by UpdateVONachV and VerbuchenAlt from the start month of each row and kept in the
    ''' field. On a new instance it is False.
    ''' </summary>
    Dim JahresNV As Boolean
    ''' <summary>
    ''' In VerbuchenAlt, with BetrBerErrech True this is set to the gross amount of the row.
    ''' Otherwise the caller's value is read, multiplied by 1.1 or 1.2 for 10 or 20 percent VAT and
    ''' written back, so repeating the call without resetting it raises it again. For example, 100
    ''' at 20 percent becomes 120, and the tenant booking gets 120.
    ''' </summary>
    Public NachVBetragHVW As Decimal
    ''' <summary>
    ''' Raised by one right before each new tenant or object booking is filled, so a caller that
    ''' starts at 0 gets placement 1 on the first booking. The count continues across calls until
    ''' the caller resets it.
    ''' </summary>
    Public BuchJournalPlazierungNr As Long
    ''' <summary>
    ''' Copied unchanged onto every new tenant and object booking.
    ''' </summary>
    Public BuchJournalNr As Long
    ''' <summary>
    ''' Left at 62 after VerbuchenAlt writes a tenant booking and at 61 after it writes an object
    ''' booking, for the caller to read.
    ''' </summary>
    Public Buchart As Long
    ''' <summary>
    ''' Sum of the amounts of all new tenant bookings written since the caller last reset it.
    ''' VerbuchenAlt does not clear it, and uses it as the amount of the object booking written when
    ''' ObjWexl is True.
    ''' </summary>
    Public BnObjSumme As Decimal
    ''' <summary>
    ''' Chooses the tenant booking amount in VerbuchenAlt: True takes the row's own amount with VAT,
    ''' False takes NachVBetragHVW as set by the caller.
    ''' </summary>
    Public BetrBerErrech As Boolean
    ''' <summary>
    ''' Object, unit and tenant keys set by the caller. VerbuchenAlt uses them for the balance
    ''' lookups and for every new booking row, and the missing-account message shows SAPObjNr.
    ''' </summary>
    Public SAPObjNr As Long
    Public SAPBENr As Long
    Public SAPBNNr As Long
    Public NachVDatum As Date
    ''' <summary>
    ''' Receipt number written as BbBelegNr or BuBelegNr on the new bookings.
    ''' </summary>
    Public SAPBelegNr As Long

    ''' <summary>
    ''' Processes the given prescription rows one by one. In the December case (JahresNV) it ends
    ''' the old prescription at 31.12 of the prior year and spreads the row amount from 01.01 of
    ''' VerarbBuchjahr. Otherwise it ends the old prescription with the month of SAPDatum and
    ''' spreads from the next month. The row keeps its full amount in VoPoUeberleitungsBetrag. With
    ''' vonMonUebKommend False the amounts are computed but no prescription is changed. Rows of
    ''' SAP_Data are changed in memory; this method does not save that table.
    ''' </summary>
    Sub UpdateVONachV(Info As hvwZwInfo.hvwZwInfo, SAP_Data As DataTable, VerarbBuchjahr As Integer, vonMonUebKommend As Boolean, SAPDatum As Date)
        Dim VoPoObjNr As Long
        Dim VoPoBeNr As Long
        Dim Buchungsjahr As Integer
        Dim sqlZusatz As String
        Dim VorsZwPoBetrag As Decimal
        Dim APKontoNr As String
        Dim absetzOVerr As Boolean
        ' Number of months the row amount is spread over. It is declared outside the loop, so a
        ' row that reaches the new-prescription step without computing it uses the previous row's
        ' count. On the first row it is 0, which that step turns into 12.
        Dim MonatGering As Byte
        Dim PostenNr As Long
        Dim VoPoAbDatum As Date
        Dim VoPoBisDatum As Date
        Dim BnDatum2 As Date
        Dim BzJahr2 As Boolean
        Dim Lohncode As String
        ' BnDatum1 and BnDatum2 are the tenant's move-out and move-in dates with defaults filled
        ' in. BzDatum1 and BzDatum2 clip them to the window in which prescriptions are searched.
        Dim BnDatum1 As Date
        Dim BzDatum1 As Date
        Dim BzDatum2 As Date
        Dim NeuBetrag As Decimal
        Dim ResultatKz As Boolean
        Dim PostenNr1 As Long
        Dim BnZwJahr As Integer
        Dim BnZwJahrBez As Integer
        Dim JahresAnfangsDatum As Date
        Dim JahresEndeDatum As Date
        Dim MonatsGering2 As Byte
        Dim MonatHoch As Byte
        Dim MonatHoch2 As Byte
        Dim VoPoBetragGeteilt As Decimal
        Dim VoPoNrVorsch As Long
        Dim LetzVoPoBnNr As Long
        Dim oMForterAbdie2 As Boolean
        Dim aktMonatZw As Date
        ' Amount left on the incoming row after the months already covered by the old prescription
        ' are subtracted, rounded to cents.
        Dim MonatVerteilerGeringHvw As Decimal
        Dim OMonateMitVStimmen As Boolean
        Dim BnAuszugsDatum1 As Date
        Dim BnBezugsDatum1 As Date
        Dim VoPoBetragGerundet As Decimal
        Dim BnAuszugsDatum2 As Date
        Dim BnBezugsDatum2 As Date
        Dim BisDatum As Date


        ' Runs before the Try, so an exception from init or from setting the paths goes to the
        ' caller instead of hvwAllgError.
        err.init(Info)
        ' Only these three connections are used in this method; all point at the client database
        ' given by Info.
        KkCon_hlp.pfad = Info.HvDbPfadMand
        BnCon_hlp.pfad = Info.HvDbPfadMand
        SAP2_Con.pfad = Info.HvDbPfadMand

        Try

            ' DateValue parses the day.month.year string with the current culture, so these
            ' literals need a culture with that date order; for VerarbBuchjahr 2024 this gives
            ' 01.01.2024.
            Dim erstTag As Date = DateValue(("01.01." & VerarbBuchjahr))
            ' Last day of the month before erstTag, which is 31.12 of the year before
            ' VerarbBuchjahr. For example, 01.01.2024 minus one month is 01.12.2023, whose month
            ' ends on 31.12.2023.
            Dim erstTagVorjahr As Date = funktionen.dhLastDayinMonth(DateAdd("M", -1, (erstTag)))


            'Prüfen ob verbucht
            'Fall 1: vonMonUebertrageneVorschreibungen


            For Each SAP_Row As DataRow In SAP_Data.Rows

                If SAP_Row("VoPoObjNr") = 431 And SAP_Row("VoPoBeNr") = 2 Then
                End If
                ' A start month of December marks the row as a year-end settlement. Because
                ' JahresNV is a field, the value from the last row processed is still there when
                ' VerbuchenAlt is called afterwards with vonMonUebKommend True.
                VoPoAbDatum = SAP_Row("VoPoAbDatum")
                If DateAndTime.Month(VoPoAbDatum) = 12 Then
                    JahresNV = True
                Else
                    JahresNV = False
                End If

                'Titel ermitteln Allgpostenbuchungen (BS25 - absetzbar, Verteilungsschlüssel)
                KkData_hlp = KkCon_hlp.abfrageAusführen("SELECT * FROM AllgPostenDaten WHERE PoNr = " & SAP_Row("VoPoNr"))

                ' Rows whose VoPoNr has no AllgPostenDaten entry, or whose entry has no Lohncode,
                ' are skipped without change.
                If KkData_hlp.Rows.Count > 0 Then

                    If Not IsDBNull(KkData_hlp.Rows(0)("Lohncode")) Then
                        Lohncode = KkData_hlp.Rows(0)("Lohncode")
                    Else
                        Continue For

                    End If

                    'Zugehöriger Zeitraum lt. Bestandnehmer DAten, wenn Jahresabrechnung
                    If JahresNV Then

                        ' Finds the tenant of the row's object and unit who moved in by 31.12 of
                        ' the prior year and had not left before 01.01 of that year, or has no
                        ' move-out. Dates up to 01.01.1900 mean no move-out. Sorting by move-in
                        ' descending makes row 0 the latest such tenant.
                        BnData_hlp = BnCon_hlp.abfrageAusführen("SELECT * FROM BestandnehmerDaten " &
                                                                " WHERE BnObjNr = " & SAP_Row("VoPoObjNr") & " AND BnBeNr = " & SAP_Row("VoPoBeNr") &
                                                                " AND BnBezugsDatum <= datevalue('" & erstTagVorjahr & "')" &
                                                                " AND (BnAuszugsDatum > datevalue('" & DateValue("01.01." & VerarbBuchjahr - 1) &
                                                                "')" & " OR BnAuszugsdatum  <= DateValue('01.01.1900')) " &
                                                                " ORDER BY BnBezugsDatum DESC ")

                        ' If no tenant matches, the BnDatum and BzDatum values are not set for
                        ' this row. The searches below then use the previous row's values, or the
                        ' Date default on the first row.
                        If BnData_hlp.Rows.Count > 0 Then
                            BnDatum1 = BnData_hlp.Rows(0)("BnAuszugsDatum")
                            BnDatum2 = BnData_hlp.Rows(0)("BnBezugsDatum")

                            ' A move-out up to 01.01.1900 counts as none and becomes 31.12 of
                            ' VerarbBuchjahr; a missing move-in becomes 01.01 of that year.
                            If Not BnDatum1 > DateValue("01.01.1900") Then
                                BnDatum1 = "31.12." & VerarbBuchjahr
                            End If

                            If Not BnDatum2 > DateValue("01.01.1900") Then
                                BnDatum2 = "01.01." & VerarbBuchjahr
                            End If

                            ' BzDatum1 is the move-in clipped to 01.01 of the prior year. For
                            ' VerarbBuchjahr 2024, a move-in on 15.05.2023 stays as it is, and one
                            ' in 2019 gives 01.01.2023.
                            If BnDatum2 > DateValue("01.01." & VerarbBuchjahr - 1) Then
                                BzDatum1 = BnData_hlp.Rows(0)("BnBezugsDatum")
                            Else
                                BzDatum1 = DateValue("01.01." & VerarbBuchjahr - 1)
                            End If

                            ' BzDatum2 is the move-out clipped to 31.12 of VerarbBuchjahr, so a
                            ' tenant still living there gives 31.12.2024 for 2024.
                            If BnDatum1 < DateValue("31.12." & VerarbBuchjahr) Then
                                BzDatum2 = BnData_hlp.Rows(0)("BnAuszugsDatum")
                            Else
                                BzDatum2 = DateValue("31.12." & VerarbBuchjahr)
                            End If
                        Else
                        End If

                        sqlZusatz = ""

                        'Abhängige Buchungsposten ermitteln  
                        'wg Monatsverteilerbuchung mit mehreren Vorschrbuchnen .... Sparkonto, Versicherung oder auch als gesamtbetrag Wasser....etc
                        KkData_hlp = KkCon_hlp.abfrageAusführen("SELECT * FROM AllgPostenDaten " &
                                                                " WHERE Lohncode LIKE '" & Replace(Lohncode, "'", "''") & "' AND PoVarKz <> 1")

                        ' Collects every posting that shares the Lohncode; postings with PoVarKz 1
                        ' are left out. The comparison uses LIKE, so wildcard characters in the
                        ' Lohncode act as patterns. PostenNr ends as the PoNr of the last row
                        ' returned and becomes the posting number of any new prescription below.
                        If KkData_hlp.Rows.Count > 0 Then
                            For Each KonRow As DataRow In KkData_hlp.Rows
                                ' Builds the OR list of posting numbers. For PoNr 5 and 7 it reads
                                ' " VoPoNr = 5 OR  VoPoNr = 7 OR " before trimming.
                                sqlZusatz &= " VoPoNr = " & KonRow("PoNr") & " OR "
                                PostenNr = KonRow("PoNr")
                            Next
                        End If

                        ' Removes the trailing "OR " the loop leaves behind. The filter is joined
                        ' into the WHERE clause with AND, so a row without a matching posting is
                        ' skipped.
                        If sqlZusatz = "" Then Continue For
                        sqlZusatz = Mid(sqlZusatz, 1, Len(sqlZusatz) - 3)

                        'Betrag
                        VorsZwPoBetrag = Format((SAP_Row("VoPoBetrag")), "#,##0.00")

                        'Vorschreibung VerarbBuchjahr
                        SAP2_Data = SAP2_Con.abfrageAusführen("SELECT * FROM Vorschreibungen " &
                                                               "WHERE VoPoObjNr = " & SAP_Row("VoPoObjNr") &
                                                               " AND VoPoBisDatum >= datevalue('" & BzDatum1 & "')" &
                                                               " AND VoPoAbDatum <= datevalue('" & erstTagVorjahr & "')" &
                                                               " AND " & sqlZusatz & " AND VoPoBeNr = " & SAP_Row("VoPoBeNr"))

                        ' The prescription to close is an earlier one of the related postings that
                        ' still runs on or after BzDatum1 and started by 31.12 of the prior year.
                        ' Only row 0 of the result is used.
                        If SAP2_Data.Rows.Count > 0 Then 'Fall 2:

                            'gering
                            If DateAndTime.Month(BzDatum1) <> 1 Then
                                ' Months from BzDatum1 through December of the prior year,
                                ' counting both ends. For 2024, a BzDatum1 of 01.04.2023 gives 8 +
                                ' 1 = 9.
                                MonatGering = DateDiff("M", (BzDatum1), CDate(DateValue("31.12." & VerarbBuchjahr - 1)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                ' What the old monthly prescription has not covered in those
                                ' months stays on the row: 1200 minus 90 × 9 gives 390. Formatting
                                ' with two decimals and converting back to Decimal rounds to
                                ' cents.
                                MonatVerteilerGeringHvw = Format((VorsZwPoBetrag) - (SAP2_Data.Rows(0)("VoPoBetrag") * MonatGering), "#,##0.00")
                                MonatVerteilerGeringHvw = Format(MonatVerteilerGeringHvw, "#,##0.00")
                            Else 'Monat = 1
                                ' A January start counts the whole prior year as 12 months,
                                ' whatever the year of BzDatum1.
                                MonatGering = 12
                                MonatVerteilerGeringHvw = Format((VorsZwPoBetrag) - (SAP2_Data.Rows(0)("VoPoBetrag") * MonatGering), "#,##0.00")
                                MonatVerteilerGeringHvw = Format(MonatVerteilerGeringHvw, "#,##0.00")
                            End If

                            ' Without vonMonUebKommend the method ends here, so neither this row
                            ' nor any later row is changed. The matching step in the non-December
                            ' branch uses Continue For instead.
                            If Not vonMonUebKommend Then
                                Exit Sub
                            End If

                            'Update VO
                            SAP2_Data.Rows(0)("VoPoBisDatum") = erstTagVorjahr
                            ' Closes the old prescription on 31.12 of the prior year and sets
                            ' VoPoÄndArt to 61 before saving.
                            SAP2_Data.Rows(0)("VoPoÄndArt") = 61
                            SAP2_Con.update()
                            ' False records that an old prescription was found and MonatGering is
                            ' already set. Only in that case is the row amount later replaced by
                            ' the remainder.
                            oMForterAbdie2 = False
                        Else

                            'VorNr schon in 2. Stelle mitgeben, weil ja im existierenden Buchungsdatensatz geändert wird (existiert nur nicht mehr in VOTabelle)
                            'Vo für die Restmonate anlegen
                            oMForterAbdie2 = True

                            ' With no old prescription and no vonMonUebKommend, the remainder is
                            ' set to the full amount and the row is left as it is.
                            If Not vonMonUebKommend Then
                                MonatVerteilerGeringHvw = SAP_Row("VoPoBetrag")
                                Continue For
                            End If
                        End If

                        ' Looks for a prescription of the related postings that is active between
                        ' 01.01 of VerarbBuchjahr and BzDatum2. If one exists it is rescaled;
                        ' otherwise a new one is added to the same table.
                        SAP2_Data = SAP2_Con.abfrageAusführen("SELECT *  FROM Vorschreibungen " &
                                                               "WHERE VoPoObjNr = " & SAP_Row("VoPoObjNr") &
                                                               " AND VoPoBisDatum >= datevalue('" & erstTag &
                                                               "')" & " AND VoPoAbDatum <= datevalue('" & BzDatum2 & "')" &
                                                               " AND " & sqlZusatz & " AND VoPoBeNr = " & SAP_Row("VoPoBeNr"))

                        If SAP2_Data.Rows.Count > 0 Then

                            ' Keeps the old monthly amount in VoPoUeberleitungsBetrag before it is
                            ' replaced.
                            SAP2_Data.Rows(0)("VoPoUeberleitungsBetrag") = Format(SAP2_Data.Rows(0)("VoPoBetrag"), "#,##0.00")
                            ' When no old prescription was found, the month count has not yet been
                            ' computed for this row, so it is computed here in the same way.
                            If oMForterAbdie2 Then
                                If DateAndTime.Month(BzDatum1) <> 1 Then
                                    MonatGering = DateDiff("M", (BzDatum1), CDate(DateValue("31.12." & VerarbBuchjahr - 1)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                Else
                                    MonatGering = 12
                                End If
                            End If
                            ' The new monthly amount is the row amount divided by the month count,
                            ' rounded to cents: 1200 over 9 months gives 133.33, and over 12
                            ' months gives 100.
                            SAP2_Data.Rows(0)("VoPoBetrag") = Format(SAP_Row("VoPoBetrag") / MonatGering, "#,##0.00")
                            SAP2_Data.Rows(0)("VoPoÄndArt") = 61

                            ' VoBereitsVerbucht counts how often a row was handled: empty or 0
                            ' becomes 1, 1 becomes 2, and higher values stay unchanged. The same
                            ' steps recur below for the incoming row and for later prescriptions.
                            If IsDBNull(SAP2_Data.Rows(0)("VoBereitsVerbucht")) Then
                                SAP2_Data.Rows(0)("VoBereitsVerbucht") = 1
                            Else
                                If SAP2_Data.Rows(0)("VoBereitsVerbucht") = 0 Then
                                    SAP2_Data.Rows(0)("VoBereitsVerbucht") = 1
                                ElseIf SAP2_Data.Rows(0)("VoBereitsVerbucht") = 1 Then
                                    SAP2_Data.Rows(0)("VoBereitsVerbucht") = 2
                                End If
                            End If
                            SAP2_Con.update()
                        Else
                            'Vo anlegen
                            'Vo für die Restmonate anlegen

                            Dim SAP2_NewRow As DataRow

                            ' Builds a new prescription from the incoming row, using the posting
                            ' number of the last related posting and the row amount spread over
                            ' the month count.
                            SAP2_NewRow = SAP2_Data.NewRow()

                            SAP2_NewRow("VoPoObjNr") = SAP_Row("VoPoObjNr")
                            SAP2_NewRow("VoPoBeNr") = SAP_Row("VoPoBeNr")
                            SAP2_NewRow("VoPoNr") = PostenNr
                            ' A zero amount gives a zero prescription. Otherwise the month count
                            ' is computed when BzDatum1 is not in January and no old prescription
                            ' was found, and a count that is still 0 is taken as 12.
                            If SAP_Row("VoPoBetrag") <> 0 And Not IsDBNull(SAP_Row("VoPoBetrag")) Then
                                If DateAndTime.Month(BzDatum1) <> 1 And oMForterAbdie2 Then
                                    MonatGering = DateDiff("M", (BzDatum1), CDate(DateValue("31.12." & VerarbBuchjahr - 1)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                End If
                                If MonatGering = 0 Then
                                    MonatGering = 12
                                End If

                                SAP2_NewRow("VoPoBetrag") = Format(SAP_Row("VoPoBetrag") / MonatGering, "#,##0.00")
                            Else
                                SAP2_NewRow("VoPoBetrag") = 0
                            End If
                            ' The VAT percentage is copied, rounded to two decimals.
                            SAP2_NewRow("VoPoMwstProzent") = Format(SAP_Row("VoPoMwstProzent"), "#,##0.00")
                            SAP2_NewRow("VoPoÄndArt") = 61
                            ' The new prescription starts on 01.01 of VerarbBuchjahr.
                            SAP2_NewRow("VoPoAbDatum") = erstTag
                            ' Without a tenant record or move-out date, or with one before the new
                            ' start, the prescription stays open until 31.12.2099. Otherwise it
                            ' ends at the move-out.
                            If BnData_hlp.Rows.Count = 0 OrElse BnData_hlp.Rows(0)("BnAuszugsDatum") <= DateValue("01.01.1900") OrElse BnData_hlp.Rows(0)("BnAuszugsDatum") < erstTag Then
                                SAP2_NewRow("VoPoBisDatum") = DateValue("31.12.2099")
                            Else
                                SAP2_NewRow("VoPoBisDatum") = BnData_hlp.Rows(0)("BnAuszugsDatum")
                            End If

                            ' New prescriptions get VoPoBnNr 0.
                            SAP2_NewRow("VoPoBnNr") = 0

                            SAP2_Data.Rows.Add(SAP2_NewRow)
                            SAP2_Con.update()
                        End If

                        'geteiltes Vo updaten
                        SAP_Row("VoPoÄndArt") = 61
                        ' Sets VoPoÄndArt to 61 on the incoming row, keeps its full amount in
                        ' VoPoUeberleitungsBetrag, and raises its VoBereitsVerbucht counter as
                        ' described above.
                        SAP_Row("VoPoUeberleitungsBetrag") = Format(SAP_Row("VoPoBetrag"), "#,##0.00")
                        If IsDBNull(SAP_Row("VoBereitsVerbucht")) Then
                            SAP_Row("VoBereitsVerbucht") = 1
                        Else
                            If SAP_Row("VoBereitsVerbucht") = 0 Then
                                SAP_Row("VoBereitsVerbucht") = 1
                            ElseIf SAP_Row("VoBereitsVerbucht") = 1 Then
                                SAP_Row("VoBereitsVerbucht") = 2
                            End If
                        End If
                        ' With an old prescription found, the row keeps only the remainder, for
                        ' example 390 of 1200; otherwise it keeps its full amount.
                        If oMForterAbdie2 Then
                        Else
                            SAP_Row("VoPoBetrag") = Format(MonatVerteilerGeringHvw, "#,##0.00")
                        End If

                        'Fall 2: vonMonUebkommende  VorschreibungSatz, Monatsverteilerbuchung eintragen/erhöhen
                    Else

                        ' Non-December case: finds the tenant of the object and unit who lived
                        ' there on the row's start date or has no move-out, with the latest
                        ' move-in first.
                        BnData_hlp = BnCon_hlp.abfrageAusführen("SELECT * FROM BestandnehmerDaten " &
                                                                " WHERE BnObjNr = " & SAP_Row("VoPoObjNr") & " AND BnBeNr = " & SAP_Row("VoPoBeNr") &
                                                                " AND BnBezugsDatum <= datevalue('" & VoPoAbDatum & "')" &
                                                                " AND (BnAuszugsDatum >= datevalue('" & VoPoAbDatum &
                                                                "')" & " OR BnAuszugsdatum  <= DateValue('01.01.1900')) " &
                                                                " ORDER BY BnBezugsDatum DESC ")

                        If BnData_hlp.Rows.Count > 0 Then
                            BnDatum1 = BnData_hlp.Rows(0)("BnAuszugsDatum")
                            BnDatum2 = BnData_hlp.Rows(0)("BnBezugsDatum")

                            If Not BnDatum1 > DateValue("01.01.1900") Then
                                ' A missing move-out becomes the last day of SAPDatum's month, so
                                ' the window ends with the month being processed. A missing
                                ' move-in becomes 01.01 of VerarbBuchjahr.
                                BnDatum1 = funktionen.dhLastDayinMonth(SAPDatum)
                            End If

                            If Not BnDatum2 > DateValue("01.01.1900") Then
                                BnDatum2 = "01.01." & VerarbBuchjahr
                            End If

                            ' BzDatum1 is the move-in clipped to 01.01 of VerarbBuchjahr; BzDatum2
                            ' is the move-out clipped to the end of SAPDatum's month.
                            If BnDatum2 > DateValue("01.01." & VerarbBuchjahr) Then
                                BzDatum1 = BnData_hlp.Rows(0)("BnBezugsDatum")
                            Else
                                BzDatum1 = DateValue("01.01." & VerarbBuchjahr)
                            End If

                            If BnDatum1 < funktionen.dhLastDayinMonth(SAPDatum) Then
                                BzDatum2 = BnData_hlp.Rows(0)("BnAuszugsDatum")
                            Else
                                BzDatum2 = funktionen.dhLastDayinMonth(SAPDatum)
                            End If
                            ' If the clipped start lies after the clipped end, for example a
                            ' move-in on 01.05 with SAPDatum in March, the window is widened back
                            ' to 01.01 of the prior year.
                            If DateValue(BzDatum1) > DateValue(BzDatum2) Then
                                BzDatum1 = DateValue("01.01." & VerarbBuchjahr - 1)
                            End If
                        Else
                        End If

                        sqlZusatz = ""

                        'Abhängige Buchungsposten ermitteln  
                        'wg Monatsverteilerbuchung mit mehreren Vorschrbuchnen .... Sparkonto, Versicherung oder auch als gesamtbetrag Wasser....etc
                        KkData_hlp = KkCon_hlp.abfrageAusführen("SELECT * FROM AllgPostenDaten  WHERE Lohncode LIKE '" & Replace(Lohncode, "'", "''") & "' AND PoVarKz <> 1")

                        ' Same collection of related postings as in the December case; a row
                        ' without any is skipped.
                        If KkData_hlp.Rows.Count > 0 Then
                            For Each KonRow As DataRow In KkData_hlp.Rows
                                sqlZusatz &= " VoPoNr = " & KonRow("PoNr") & " OR "
                                PostenNr = KonRow("PoNr")
                            Next
                        End If

                        If sqlZusatz = "" Then Continue For
                        sqlZusatz = Mid(sqlZusatz, 1, Len(sqlZusatz) - 3)

                        VorsZwPoBetrag = Format((SAP_Row("VoPoBetrag")), "#,##0.00")

                        ' The old prescription is the one of the related postings that overlaps
                        ' the window from BzDatum1 to BzDatum2.
                        SAP2_Data = SAP2_Con.abfrageAusführen("SELECT * FROM Vorschreibungen " &
                                                               "WHERE VoPoObjNr = " & SAP_Row("VoPoObjNr") &
                                                               " AND VoPoBisDatum >= datevalue('" & BzDatum1 & "')" &
                                                               " AND VoPoAbDatum <= datevalue('" & BzDatum2 & "')" &
                                                               " AND " & sqlZusatz & " AND VoPoBeNr = " & SAP_Row("VoPoBeNr"))

                        ' Month count by occupancy. A tenant there before VerarbBuchjahr who does
                        ' not leave within it gives 12. One who leaves within the year is counted
                        ' from January to the move-out. One who moved in this year is counted from
                        ' the move-in to the move-out, or to the end of SAPDatum's month.
                        If SAP2_Data.Rows.Count > 0 Then 'Fall 2:

                            'gering
                            If BnDatum2 <= DateValue("01.01.1900") Or BnDatum2 < DateValue("01.01." & VerarbBuchjahr) Then
                                ' For example, with no move-out, 1200 against a monthly 90 leaves
                                ' 1200 - 1080 = 120 on the row.
                                If BnDatum1 <= DateValue("01.01.1900") Or BnDatum1 > DateValue("31.12." & VerarbBuchjahr) Then
                                    'keine Gutschrift/Lastschrift verbucht => Verteiler bis Dez j - 1
                                    MonatGering = 12
                                    MonatVerteilerGeringHvw = Format((VorsZwPoBetrag) - (SAP2_Data.Rows(0)("VoPoBetrag") * 12), "#,##0.00")
                                    MonatVerteilerGeringHvw = Format(MonatVerteilerGeringHvw, "#,##0.00")
                                Else

                                    'hoch
                                    If DateValue("01.01." & VerarbBuchjahr) > DateValue(BzDatum2) Then
                                        ' A window ending before VerarbBuchjahr is counted from
                                        ' January of the prior year: for 2024, a move-out on
                                        ' 30.09.2023 gives 8 + 1 = 9 months.
                                        MonatGering = DateDiff("M", DateValue("01.01." & VerarbBuchjahr - 1), BnDatum1, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                    Else
                                        ' A move-out inside VerarbBuchjahr, for example
                                        ' 30.04.2024, gives 3 + 1 = 4 months from January.
                                        MonatGering = DateDiff("M", DateValue("01.01." & VerarbBuchjahr), BnDatum1, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                    End If

                                    MonatVerteilerGeringHvw = Format((VorsZwPoBetrag) - (SAP2_Data.Rows(0)("VoPoBetrag") * MonatGering), "#,##0.00")
                                    MonatVerteilerGeringHvw = Format(MonatVerteilerGeringHvw, "#,##0.00")

                                End If
                            Else 'BnDatum2 rel  > Jahresanfang

                                If BnDatum1 <= DateValue("01.01.1900") Or BnDatum1 > funktionen.dhLastDayinMonth(SAPDatum) Then
                                    ' A tenant who moved in this year and is still there: a
                                    ' move-in on 01.03.2024 with SAPDatum in June gives 3 + 1 = 4
                                    ' months.
                                    MonatGering = DateDiff("M", BnDatum2, funktionen.dhLastDayinMonth(SAPDatum), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                    MonatVerteilerGeringHvw = Format((VorsZwPoBetrag) - (SAP2_Data.Rows(0)("VoPoBetrag") * MonatGering), "#,##0.00")
                                    MonatVerteilerGeringHvw = Format(MonatVerteilerGeringHvw, "#,##0.00")
                                Else
                                    ' A tenant who moved in and out this year: 01.03 to 31.05
                                    ' gives 2 + 1 = 3 months.
                                    MonatGering = DateDiff("M", BnDatum2, BnDatum1, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                    MonatVerteilerGeringHvw = Format((VorsZwPoBetrag) - (SAP2_Data.Rows(0)("VoPoBetrag") * MonatGering), "#,##0.00")
                                    MonatVerteilerGeringHvw = Format(MonatVerteilerGeringHvw, "#,##0.00")
                                End If

                            End If

                            ' Without vonMonUebKommend, the row and its prescriptions are left
                            ' unchanged here.
                            If Not vonMonUebKommend Then
                                'gleicher Verteiler --- nur updaten und geteiltes VO eintragen
                                Continue For
                            End If

                            'Update VO 
                            If DateDiff("M", BnDatum1, SAPDatum) > 0 Then
                                ' The old prescription ends with the month of the move-out if that
                                ' month lies before SAPDatum's month, otherwise with SAPDatum's
                                ' month. For example, move-out 15.02.2024 and SAPDatum 31.03.2024
                                ' give 29.02.2024.
                                SAP2_Data.Rows(0)("VoPoBisDatum") = funktionen.dhLastDayinMonth(BnDatum1)
                            Else
                                SAP2_Data.Rows(0)("VoPoBisDatum") = funktionen.dhLastDayinMonth(SAPDatum)
                            End If
                            SAP2_Data.Rows(0)("VoPoÄndArt") = 61
                            SAP2_Con.update()

                            'updaten Monatsverteil od. neue Vo zulegen
                            'Fall 3: neue SAPVO fängt nach additive Monatsverteilung der Vorschrbuchung an
                            '30.10. VZ 100, Verteilung 50 ab 30.1. transportierte SAP-Vo ab 31.1 .... Diff MonatsBetrag weitergeben
                            'Fall 4: neue SAPVO gleich Monatsverteilung
                            'Alle Monatssummen VOO j bis Dez Monat (- SAP-Vo) = 0  : VO bis Dez Monatssumme,  SAP-Vo: bisDatum

                            If DateDiff("M", BnDatum1, SAPDatum) <= 0 Then
                                'Dez VO rel >  tats Monatssumme oder = 0 SAPVo = Monatssumme abzügl.   VO
                                SAP2_Data = SAP2_Con.abfrageAusführen("SELECT *  FROM Vorschreibungen " &
                                                                      "WHERE VoPoObjNr = " & SAP_Row("VoPoObjNr") &
                                                                      " AND VoPoBisDatum > datevalue('" & funktionen.dhLastDayinMonth(SAPDatum) & "')" &
                                                                      " AND " & sqlZusatz & " AND VoPoBeNr = " & SAP_Row("VoPoBeNr"))

                                ' This runs only when the move-out is not before SAPDatum's month.
                                ' Row 0 of the related prescriptions ending after that month is
                                ' rescaled, with no limit on its start date. If none exists, a new
                                ' one is created.
                                If SAP2_Data.Rows.Count > 0 Then

                                    SAP2_Data.Rows(0)("VoPoUeberleitungsBetrag") = Format(SAP2_Data.Rows(0)("VoPoBetrag"), "#,##0.00")
                                    ' The row amount spread over the month count replaces the old
                                    ' monthly amount, which was kept in VoPoUeberleitungsBetrag
                                    ' just before.
                                    SAP2_Data.Rows(0)("VoPoBetrag") = Format(SAP_Row("VoPoBetrag") / MonatGering, "#,##0.00")
                                    SAP2_Data.Rows(0)("VoPoÄndArt") = 61

                                    If IsDBNull(SAP2_Data.Rows(0)("VoBereitsVerbucht")) Then
                                        SAP2_Data.Rows(0)("VoBereitsVerbucht") = 1
                                    Else
                                        If SAP2_Data.Rows(0)("VoBereitsVerbucht") = 0 Then
                                            SAP2_Data.Rows(0)("VoBereitsVerbucht") = 1
                                        ElseIf SAP2_Data.Rows(0)("VoBereitsVerbucht") = 1 Then
                                            SAP2_Data.Rows(0)("VoBereitsVerbucht") = 2
                                        End If
                                    End If
                                    SAP2_Con.update()

                                Else
                                    'Neue Vo

                                    Dim SAP2_NewRow As DataRow

                                    ' The new prescription runs from the month after SAPDatum's
                                    ' month and stays open until 31.12.2099.
                                    SAP2_NewRow = SAP2_Data.NewRow()

                                    SAP2_NewRow("VoPoObjNr") = SAP_Row("VoPoObjNr")
                                    SAP2_NewRow("VoPoBeNr") = SAP_Row("VoPoBeNr")
                                    SAP2_NewRow("VoPoNr") = PostenNr
                                    SAP2_NewRow("VoPoBetrag") = Format(SAP_Row("VoPoBetrag") / MonatGering, "#,##0.00")
                                    SAP2_NewRow("VoPoMwstProzent") = SAP_Row("VoPoMwstProzent")
                                    SAP2_NewRow("VoPoÄndArt") = 61
                                    ' First day of the month after SAPDatum's month: one month on
                                    ' from 31.03.2024 is 30.04.2024, which gives 01.4.2024.
                                    SAP2_NewRow("VoPoAbDatum") = DateValue("01." & DateAndTime.Month(DateAdd("M", 1, funktionen.dhLastDayinMonth(SAPDatum))) & "." &
                                                               DateAndTime.Year(DateAdd("M", 1, funktionen.dhLastDayinMonth(SAPDatum))))
                                    SAP2_NewRow("VoPoBisDatum") = DateValue("31.12.2099")
                                    SAP2_NewRow("VoPoBnNr") = 0
                                    SAP2_Data.Rows.Add(SAP2_NewRow)
                                    SAP2_Con.update()

                                End If  'Neue Vo
                            End If

                            'kompl  VO bzw Rest-Monatssumme dieses Jahres


                            'geteiltes Vo updaten
                            SAP_Row("VoPoÄndArt") = 61
                            ' The row keeps its full amount in VoPoUeberleitungsBetrag and takes
                            ' the remainder as VoPoBetrag. If no old prescription overlapped the
                            ' window, the row is not touched.
                            SAP_Row("VoPoUeberleitungsBetrag") = Format(SAP_Row("VoPoBetrag"), "#,##0.00")
                            SAP_Row("VoPoBetrag") = Format(MonatVerteilerGeringHvw, "#,##0.00")

                            If IsDBNull(SAP_Row("VoBereitsVerbucht")) Then
                                SAP_Row("VoBereitsVerbucht") = 1
                            Else
                                If SAP_Row("VoBereitsVerbucht") = 0 Then
                                    SAP_Row("VoBereitsVerbucht") = 1
                                ElseIf SAP_Row("VoBereitsVerbucht") = 1 Then
                                    SAP_Row("VoBereitsVerbucht") = 2
                                End If
                            End If

                        Else
                        End If

                    End If  '(Fall 1/ Fall2)


                Else

                    'Postennr fehlt zugehörige Buchungen nicht auffindbar !!!
                    Continue For
                End If

            Next


        Catch ex As Exception

            ' The Try covers the whole loop, so the first exception stops processing;
            ' prescriptions already saved for earlier rows stay saved.
            err.DllName = "quariRa"
            err.ProgrammName = "NachvCheck, in UpdateVONachV"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Adds prescription amounts to bookings. With vonMonUebKommend True it ignores the given table
    ''' and loads all prescriptions changed on SAPDatum. It adds each row's gross amount to the
    ''' tenant's prescription and payment bookings, and each object's total to the object's
    ''' collective booking, searching one and then two months before SAPDatum. With vonMonUebKommend
    ''' False it handles only the row at SAP_RowCounter: it writes one new tenant booking, or with
    ''' ObjWexl one object booking of BnObjSumme.
    ''' </summary>
    Sub VerbuchenAlt(info As hvwZwInfo.hvwZwInfo, vonMonUebKommend As Boolean, SAP_Data As DataTable, SAPDatum As Date, BnSammelkonto As String,
                     VerbuchungsDatum As Date, Optional PostenDataReq As Boolean = False, Optional frmJournal As Form = Nothing, Optional ObjWexl As Boolean = False,
                     Optional SAP_RowCounter As Long = 0)

        ' Number for a new booking, taken from the BuNr counter of the balance row.
        Dim VoNr As Long
        Dim NachVObjNr As Long
        ' Month offset from SAPDatum at which existing bookings are searched. It starts at -1,
        ' moves to -2 when nothing is found, and is reset to -1 after every pass of the loop.
        Dim aktMonat As Integer
        ' Gross total of the rows of the current object, added to its collective booking when the
        ' object changes or after the loop.
        Dim SAPObjSumme As Decimal
        Dim aktBuchSumme As Decimal
        Dim SAPMonat As Integer
        Dim KkKtoNrBez As String
        Dim APKontoNr As String
        Dim Stelle10 As String
        Dim DDM As Double
        Dim absetzOVerr As Boolean
        Dim KzFromUpdateVO As Boolean
        ' Booking year appended to the table name; for info.Buchungsjahr 2024, a December row
        ' reads and writes ObjKanzleiBuchungen2023.
        Dim Buchungsjahr As Object
        ' Start date of the row in direct mode, used as the booking date for December rows.
        Dim nvDatum As Date
        Dim ReqQuery As DataTable
        Dim PoNrVorschr As Long
        Dim APKontoNr0 As String
        Dim VoPoBNNr As Long
        Dim AltmonatVerbucht As Date
        Dim AltmonatVerbucht2 As Date
        Dim MonatVerteilerGeringHvw As Decimal
        Dim aktMonatZw As Date
        Dim LetzterIndex As Integer
        ' Months a 20 percent December amount is divided over before VAT is added to the payment
        ' booking.
        Dim MonatVerteiler As Byte
        Dim aktBnDatumZweiMo As Date
        Dim aktBsDatumZweiMo As Date
        Dim MonatVerteilerHochHvw As Decimal
        Dim BnAuszugsDatum1 As Date
        Dim BnAuszugsDatum2 As Date
        Dim BnBezugsDatum1 As Date
        Dim BnBezugsDatum2 As Date
        Dim BzDatum1 As Date
        Dim BzDatum2 As Date
        Dim VoPoBetragGerundet As Decimal

        Const sCrLf As String = vbCrLf
        Const StMod As String = "Verbuchen, in mdlHvwKasseBuchungsfunktionen"

        err.init(info)
        ' Connection for the prescription query in the vonMonUebKommend case. It is closed in
        ' Finally on every exit, including the Exit Sub paths.
        Dim AbstopCon As New hvwDBConNET
        AbstopCon.pfad = info.HvDbPfadMand
        KkCon_hlp.pfad = info.HvDbPfadMand
        BnCon_hlp.pfad = info.HvDbPfadMand
        SAP2_Con.pfad = info.HvDbPfadMand
        BS_Con.pfad = info.HvDbPfadMand
        BnConMonatZwei.pfad = info.HvDbPfadMand
        ' A separate connection for AllgPostenDaten lookups, which keeps them apart from KkCon_hlp
        ' and its booking tables.
        Dim KkCon_hlp2 As New hvwDBConNET
        KkCon_hlp2.pfad = info.HvDbPfadMand

        Dim sqlZusatz As String
        Dim SAPBnSumme As Decimal
        Dim vnach8 As Object
        Dim SAPBankKto As String
        Dim PostenNr As Long
        Dim JahresoNV As Boolean
        Dim JahresJaNein As Boolean
        Dim BnZwJahr As Integer
        Dim BnZwJahrBez As Integer
        Dim JahresAnfangsDatum As Date
        Dim JahresEndeDatum As Date
        ' Holds one month offset per handled row in the vonMonUebKommend case, filled at
        ' NVIndex_Row. The final step uses it to find the collective bookings that receive the
        ' last object's sum.
        Dim NVIndex() As Integer
        Dim NVIndex_Row As Integer

        Try

            aktMonat = -1

            'Welches Buchungsjahr
            If vonMonUebKommend Then
                ' The booking year first follows JahresNV from an earlier call on this instance;
                ' each row in the loop later sets both again from its own start month.
                If JahresNV Then
                    Buchungsjahr = info.Buchungsjahr - 1
                Else
                    Buchungsjahr = info.Buchungsjahr
                End If
            Else
                'Jahresnachverr od uerg-Mon zur Monatszeile auf direkte Buchung aufschließen     !!!
                'dann sind vorher nur Datensätze mit Datum SAPDatum abgeholt worden
                nvDatum = SAP_Data.Rows(SAP_RowCounter)("VoPoAbDatum")
                ' In direct mode only the row at SAP_RowCounter is used. A December start makes it
                ' a year-end settlement booked into the prior year, with that row's start date as
                ' the booking date.
                If DateAndTime.Month(nvDatum) = 12 Then
                    JahresNV = True
                    Buchungsjahr = CInt(info.Buchungsjahr - 1)
                Else
                    JahresNV = False
                    Buchungsjahr = info.Buchungsjahr
                End If
            End If

            ' In the vonMonUebKommend case the passed SAP_Data is replaced by all prescriptions
            ' whose VoAenderungsDatum equals SAPDatum. They are sorted by object and unit so that
            ' rows of one object follow each other, which the object grouping below depends on.
            If vonMonUebKommend Then

                'SAP DS aus VO, die heute für Buchung fällig sind,
                'wird hier evtl. schon in Vorbereit gemacht um Fälle wie in
                'Nachvcheck, hvwAuswAnzahlung, mdlHvwHausgeldAbrech aufzuführen
                SAP_Data = AbstopCon.abfrageAusführen("SELECT * FROM Vorschreibungen " &
                                                          "WHERE VoAenderungsDatum = Datevalue('" & SAPDatum & "')" &
                                                          " ORDER BY VoPoObjNr, VoPoBeNr ")
            Else
                'Buchungssdatensatz gefunden
                'evtl anderes ändern  - siehe related part
            End If

            ' With no rows the loop is skipped, and NachVObjNr stays 0 for the ObjDaten lookup
            ' after the loop.
            If SAP_Data.Rows.Count > 0 Then

                If vonMonUebKommend Then
                    ' The whole loaded table is processed from its first row.
                    SAP_RowCounter = 0
                End If

                Erase NVIndex
                ' Has one slot more than there are rows. Slots never written stay 0 and so never
                ' match the -1 or -2 tests at the end.
                ReDim NVIndex(0 To SAP_Data.Rows.Count)

                ' Object whose rows are being summed, starting with the first row to process.
                NachVObjNr = SAP_Data.Rows(SAP_RowCounter)("VoPoObjNr")

                ' A row that opens a new object passes through the loop twice. The object-change
                ' branch does not advance SAP_RowCounter: the first pass only closes the previous
                ' object and switches NachVObjNr, and the second pass handles the row.
                Do Until SAP_RowCounter = SAP_Data.Rows.Count

                    Dim SAP_Data_Row As DataRow = SAP_Data.Rows(SAP_RowCounter)

                    ' On an object change, the finished object's SAPObjSumme is added to its
                    ' collective booking, and the sum then starts again at 0.
                    If SAP_Data_Row("VoPoObjNr") <> NachVObjNr Then

                        'Buchung erstellen, wenn ObjektWechsel
                        'Sammelbuchung wenn Vorschreibung und Objektwechsel und Buchungszeile aus Gesamtbetrag
                        '                    Summenbuchung  3  wenn keine Vorschreibung vorhanden

                        If vonMonUebKommend Then
                            ' The previous object's collective account comes from ObjDaten.
                            ' Without ObjBuKonto1 the method shows a message and stops, and a
                            ' missing ObjDaten row makes Rows(0) throw into the Catch.
                            BnData_hlp = BnCon_hlp.abfrageAusführen("SELECT * FROM ObjDaten" &
                                    " WHERE ObjNummer = " & NachVObjNr)

                            'DB SammelKonto
                            If Not IsDBNull(BnData_hlp.Rows(0)("ObjBuKonto1")) Then
                                APKontoNr = BnData_hlp.Rows(0)("ObjBuKonto1")
                            Else
                                MsgBox("FEHLER: Bei Objekt " & SAPObjNr & " wurde kein gültiges SammelKonto angegeben" & sCrLf &
                                       "Objekt kann nicht verarbeitet werden")
                                Exit Sub
                            End If
                        Else
                            ' In direct mode the caller's collective account is taken, but nothing
                            ' is booked in this branch.
                            APKontoNr = BnSammelkonto
                        End If

                        If APKontoNr <> "" Then

                            If vonMonUebKommend Then

                                ' Looks for the object's collective prescription booking on this
                                ' account one month before SAPDatum, then two months before; the
                                ' LIKE patterns use * as the wildcard. DateAdd keeps month ends
                                ' valid: SAPDatum 31.03.2024 gives 29.02.2024, then 31.01.2024.
                                KkData_hlp = KkCon_hlp.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Buchungsjahr &
                                                                        " WHERE BuObjNr = " & NachVObjNr & " AND BuKontoNr LIKE " & "'" & Replace(APKontoNr, "'", "''") & "'" &
                                                                        " AND BuDatum = Datevalue('" & DateAdd(DateInterval.Month, (aktMonat), (SAPDatum)) & "')" &
                                                                        " AND BuHerkunft = 10 " & " AND BuArt LIKE " & "'" & "51" & "'" &
                                                                        " AND BuText1 LIKE " & "'" & "*" & "Vorschreib.Sammelbuchung " & "*" & "'")

                                If KkData_hlp.Rows.Count = 0 Then

                                    aktMonat = aktMonat - 1
                                    KkData_hlp = KkCon_hlp.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Buchungsjahr &
                                                                        " WHERE BuObjNr = " & NachVObjNr & " AND BuKontoNr LIKE " & "'" & Replace(APKontoNr, "'", "''") & "'" &
                                                                        " AND BuDatum = Datevalue('" & DateAdd(DateInterval.Month, (aktMonat), (SAPDatum)) & "')" &
                                                                        " AND BuHerkunft = 10 " & " AND BuArt LIKE " & "'" & "51" & "'" &
                                                                        " AND BuText1 LIKE " & "'" & "*" & "Vorschreib.Sammelbuchung " & "*" & "'")

                                End If

                                ' Written at the current slot without advancing NVIndex_Row, so
                                ' the next row's entry takes that slot.
                                NVIndex(NVIndex_Row) = aktMonat

                                If KkData_hlp.Rows.Count > 0 Then
                                    ' Adds the finished object's gross sum to the found booking,
                                    ' rounded to cents. If neither month has such a booking,
                                    ' nothing is added and the sum is reset below.
                                    KkData_hlp.Rows(0)("BuBetrag") = Format((KkData_hlp.Rows(0)("BuBetrag") + SAPObjSumme), "#,##0.00")
                                    KkCon_hlp.update()
                                End If
                            End If

                        End If

                        NachVObjNr = SAP_Data_Row("VoPoObjNr")
                        SAPObjSumme = 0

                    Else
                        'Betrage der einzelnen Buchungszeilen summieren
                        If vonMonUebKommend Then
                            ' Each row sets JahresNV and the booking year from its own start
                            ' month, so a December row works in the prior year's tables.
                            JahresNV = (DateAndTime.Month(SAP_Data_Row("VoPoAbDatum")) = 12)
                            If JahresNV Then
                                Buchungsjahr = info.Buchungsjahr - 1
                            Else
                                Buchungsjahr = info.Buchungsjahr
                            End If
                        End If

                        ' Adds the row's amount with VAT: 100 at 20 percent adds 120, at 10
                        ' percent it adds 110, and other rates add the amount as it is.
                        If SAP_Data_Row("VoPoMwstProzent") = 10 Then
                            SAPObjSumme = Format((SAP_Data_Row("VoPoBetrag") * 1.1) + SAPObjSumme, "#,##0.00")
                        ElseIf SAP_Data_Row("VoPoMwstProzent") = 20 Then
                            SAPObjSumme = Format((SAP_Data_Row("VoPoBetrag") * 1.2) + SAPObjSumme, "#,##0.00")
                        Else
                            SAPObjSumme = Format((SAP_Data_Row("VoPoBetrag") + SAPObjSumme), "#,##0.00")
                        End If

                        ' ObjDaten is read for the current object on every row.
                        BnData_hlp = BnCon_hlp.abfrageAusführen("SELECT * FROM ObjDaten" &
                                                                 " WHERE ObjNummer = " & NachVObjNr)

                        ' With PostenDataReq, the VAT rate chooses the transfer account from the
                        ' posting's PoÜbEmpfKonto10, PoÜbEmpfKonto20 or PoÜbEmpfKonto00 column. A
                        ' posting without an AllgPostenDaten row makes Rows(0) throw.
                        If PostenDataReq Then

                            'PostenData
                            'Abrechnungskonten ermorden
                            ReqQuery = KkCon_hlp2.abfrageAusführen("SELECT * FROM AllgPostenDaten " &
                                                                     "WHERE PoNr = " & SAP_Data_Row("VoPoNr"))

                            Select Case SAP_Data_Row("VoPoMwstProzent")
                                Case 10
                                    APKontoNr = ReqQuery.Rows(0)("PoÜbEmpfKonto10")
                                Case 20
                                    APKontoNr = ReqQuery.Rows(0)("PoÜbEmpfKonto20")
                                Case Else
                                    APKontoNr = ReqQuery.Rows(0)("PoÜbEmpfKonto00")
                            End Select

                        End If

                        'SammelBuchungsKonto und Gegenkonto Durchreichen
                        If Not IsDBNull(BnData_hlp.Rows(0)("ObjBuKonto1")) Then
                            ' ObjBuKonto1 becomes the account to match and ObjBuKonto2 the bank
                            ' account; an object without ObjBuKonto1 stops the method with a
                            ' message.
                            APKontoNr = BnData_hlp.Rows(0)("ObjBuKonto1")
                            SAPBankKto = BnData_hlp.Rows(0)("ObjBuKonto2")
                        Else
                            MsgBox("FEHLER: Bei Objekt " & SAPObjNr & " wurde kein gültiges SammelKonto angegeben" & sCrLf &
                                       "Objekt kann nicht verarbeitet werden")
                            Exit Sub
                        End If

                        If APKontoNr <> "" Then

                            ' Finds the tenant's prescription booking (BbArt 3, BbHerkunft 10,
                            ' text containing "Vorschreibung ") on this account one month before
                            ' SAPDatum, or two months before if none is found.
                            If vonMonUebKommend Then
                                'Fall kommend
                                KkData_hlp = KkCon_hlp.abfrageAusführen("SELECT * FROM BestandnehmerBuchungen " &
                                                                        " WHERE BbObjNr = " & NachVObjNr & " And BbBeNr = " & SAP_Data_Row("VoPoBeNr") &
                                                                        " AND BbGegKontoNr LIKE " & "'" & Replace(APKontoNr, "'", "''") & "'" &
                                                                        " AND BbDatum = Datevalue('" & DateAdd(DateInterval.Month, (aktMonat), (SAPDatum)) & "')" &
                                                                        " AND BbHerkunft = 10 " & " AND BbArt LIKE " & "'" & "3" & "'" &
                                                                        " AND BbText1 LIKE " & "'" & "*" & "Vorschreibung " & "*" & "'")

                                If KkData_hlp.Rows.Count = 0 Then
                                    aktMonat = aktMonat - 1
                                    KkData_hlp = KkCon_hlp.abfrageAusführen("SELECT * FROM BestandnehmerBuchungen  WHERE BbObjNr = " & NachVObjNr & " And BbBeNr = " & SAP_Data_Row("VoPoBeNr") & " AND BbGegKontoNr LIKE " & "'" & Replace(APKontoNr, "'", "''") & "'" &
                                                                         " AND BbDatum = Datevalue('" & DateAdd(DateInterval.Month, (aktMonat), (SAPDatum)) & "')" &
                                                                         " AND BbHerkunft = 10 " & " AND BbArt LIKE " & "'" & "3" & "'" & " AND BbText1 LIKE " & "'" & "*" & "Vorschreibung " & "*" & "'")
                                End If

                                ' Stores the offset where the search ended, for the
                                ' collective-booking step after the loop. It is -2 even when the
                                ' second search also found nothing.
                                NVIndex(NVIndex_Row) = aktMonat
                                NVIndex_Row = NVIndex_Row + 1

                                ' The row's gross amount is added to the found booking, in the
                                ' same way as for the object sum above.
                                If KkData_hlp.Rows.Count > 0 Then

                                    If SAP_Data_Row("VoPoMwstProzent") = 10 Then
                                        KkData_hlp.Rows(0)("BbBetrag") = Format((KkData_hlp.Rows(0)("BbBetrag") + (SAP_Data_Row("VoPoBetrag") * 1.1)), "#,##0.00")
                                    ElseIf SAP_Data_Row("VoPoMwstProzent") = 20 Then
                                        KkData_hlp.Rows(0)("BbBetrag") = Format((KkData_hlp.Rows(0)("BbBetrag") + (SAP_Data_Row("VoPoBetrag") * 1.2)), "#,##0.00")
                                    Else
                                        KkData_hlp.Rows(0)("BbBetrag") = Format((KkData_hlp.Rows(0)("BbBetrag") + SAP_Data_Row("VoPoBetrag")), "#,##0.00")
                                    End If

                                    KkCon_hlp.update()

                                    If NachVObjNr = 431 And SAP_Data_Row("VoPoBeNr") = 2 Then

                                    End If

                                    'Gegenbuchung eintragen BestandnehmerBuchungen -20-
                                    KkData_hlp = KkCon_hlp.abfrageAusführen("SELECT * FROM BestandnehmerBuchungen " &
                                                                " WHERE BbObjNr = " & NachVObjNr & " And BbBeNr = " & SAP_Data_Row("VoPoBeNr") &
                                                                " AND BbDatum = Datevalue('" & SAPDatum & "')" & " AND BbHerkunft = 20 " & " AND BbArt LIKE " & "'" & "3" & "'" & " AND BbText1 LIKE " &
                                                                "'" & "*" & "Zahlung (Einzug)" & "'")

                                    ' Next, the same tenant's payment booking on SAPDatum
                                    ' (BbHerkunft 20, text ending in "Zahlung (Einzug)") also
                                    ' receives the amount. For December rows at 20 percent, the
                                    ' amount is first spread over MonatVerteiler months.
                                    If KkData_hlp.Rows.Count > 0 Then
                                        'wenn es monatliche VO gibt wo Buchungsdatum aber noch vor 31.1., aktBnDatum berechnen
                                        BnDataMonatZwei = BnConMonatZwei.abfrageAusführen("SELECT * FROM BestandnehmerDaten " &
                           " WHERE BnObjNr = " & NachVObjNr &
                           " AND BnBeNr = " & KkData_hlp.Rows(0)("BbBeNr") &
                           " AND BnBnNr = " & KkData_hlp.Rows(0)("BbBnNr"))

                                        ' The tenant is identified by the BbBeNr and BbBnNr of the
                                        ' payment booking. Without a tenant row the date variables
                                        ' keep earlier values. The first time, they hold the Date
                                        ' default, which counts as missing and gives 12 months.
                                        If BnDataMonatZwei.Rows.Count > 0 Then
                                            BnAuszugsDatum1 = BnDataMonatZwei.Rows(0)("BnAuszugsDatum")
                                            BnBezugsDatum1 = BnDataMonatZwei.Rows(0)("BnBezugsDatum")

                                            'auffüllen (wäre Nullwert)
                                            If Not BnAuszugsDatum1 > DateValue("01.01.1900") Then
                                                ' Missing dates are filled relative to
                                                ' info.Buchungsjahr: the move-out becomes 31.12 of
                                                ' that year and the move-in 01.01.
                                                BnAuszugsDatum1 = "31.12." & info.Buchungsjahr
                                            End If
                                            'BnBezugsDatum1 ist Nullwert
                                            If Not BnBezugsDatum1 > DateValue("01.01.1900") Then
                                                BnBezugsDatum1 = "01.01." & info.Buchungsjahr
                                            End If
                                            ' BzDatum1 and BzDatum2 clip the dates to 01.01 of the
                                            ' prior year and 31.12 of the booking year; only
                                            ' BzDatum2 is read below.
                                            If BnBezugsDatum1 > DateValue("01.01." & info.Buchungsjahr - 1) Then
                                                BzDatum1 = BnDataMonatZwei.Rows(0)("BnBezugsDatum")
                                            Else
                                                BzDatum1 = DateValue("01.01." & info.Buchungsjahr - 1)
                                            End If
                                            If BnAuszugsDatum1 < DateValue("31.12." & info.Buchungsjahr) Then
                                                BzDatum2 = BnDataMonatZwei.Rows(0)("BnAuszugsDatum")
                                            Else
                                                BzDatum2 = DateValue("31.12." & info.Buchungsjahr)
                                            End If

                                        Else
                                            'KeinBestDs
                                        End If

                                        'Es liegen monatliche Buchungen vor
                                        If (BnBezugsDatum1 <= DateValue("01.01.1900") Or BnBezugsDatum1 < DateValue("01.01." & info.Buchungsjahr)) Then
                                            ' The month rules match the non-December case of
                                            ' UpdateVONachV, here relative to info.Buchungsjahr.
                                            ' No move-out in the booking year gives 12, a move-out
                                            ' on 30.04 gives 4 months from January, and a move-in
                                            ' on 01.03 with SAPDatum in June gives 4.
                                            If BnAuszugsDatum1 <= DateValue("01.01.1900") Or BnAuszugsDatum1 > DateValue("31.12." & info.Buchungsjahr) Then
                                                'keine Gutschrift/Lastschrift verbucht => Verteiler bis Dez j - 1
                                                MonatVerteiler = 12
                                            Else
                                                'hoch
                                                If DateValue("01.01." & info.Buchungsjahr) > DateValue(BzDatum2) Then
                                                    MonatVerteiler = DateDiff("M", (DateValue("01.01." & info.Buchungsjahr - 1)), BnAuszugsDatum1, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                                Else
                                                    MonatVerteiler = DateDiff("M", (DateValue("01.01." & info.Buchungsjahr)), BnAuszugsDatum1, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                                End If

                                            End If
                                        Else 'BnBezugsDatum2 > Jahresanfang
                                            If BnAuszugsDatum1 <= DateValue("01.01.1900") Or BnAuszugsDatum1 > funktionen.dhLastDayinMonth(SAPDatum) Then
                                                MonatVerteiler = DateDiff("M", (BnBezugsDatum1), funktionen.dhLastDayinMonth(SAPDatum), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                            Else
                                                MonatVerteiler = DateDiff("M", (BnBezugsDatum1), (BnAuszugsDatum1), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                            End If
                                        End If

                                        If SAP_Data_Row("VoPoMwstProzent") = 10 Then
                                            KkData_hlp.Rows(0)("BbBetrag") = Format(KkData_hlp.Rows(0)("BbBetrag") + (SAP_Data_Row("VoPoBetrag") * 1.1), "#,##0.00")
                                        ElseIf SAP_Data_Row("VoPoMwstProzent") = 20 Then
                                            ' At 20 percent, only December rows are added here:
                                            ' 1200 over 12 months is 100, plus 20 percent is 120.
                                            ' Each step rounds to cents, so VAT is computed on the
                                            ' rounded monthly net amount.
                                            If JahresNV Then
                                                'Brutto/netto vereinheitlichen ...geteilt /3 od /12
                                                'dann wieder *1.2
                                                VoPoBetragGerundet = Format(SAP_Data_Row("VoPoBetrag") / MonatVerteiler, "#,##0.00")
                                                VoPoBetragGerundet = Format(VoPoBetragGerundet + (VoPoBetragGerundet * 20 / 100), "#,##0.00")
                                                VoPoBetragGerundet = Format(VoPoBetragGerundet, "#,##0.00")
                                                KkData_hlp.Rows(0)("BbBetrag") = Format((KkData_hlp.Rows(0)("BbBetrag") + VoPoBetragGerundet), "#,##0.00")
                                            Else
                                                'bereits gerundet
                                            End If
                                        Else
                                            ' Rates other than 10 and 20 add the row amount
                                            ' unchanged.
                                            KkData_hlp.Rows(0)("BbBetrag") = Format((KkData_hlp.Rows(0)("BbBetrag") + SAP_Data_Row("VoPoBetrag")), "#,##0.00")
                                        End If
                                        KkCon_hlp.update()

                                    End If

                                End If

                            Else

                                'Fall 3
                                'hvwObjekteigentümerWechsel, hvwHausgeldabrechnung
                                If Not ObjWexl Then

                                    ' Direct mode: the tenant balance row for the keys in
                                    ' SAPObjNr, SAPBENr and SAPBNNr supplies the next booking
                                    ' number.
                                    BS_Data = BS_Con.abfrageAusführen("SELECT * FROM BestandnehmerSalden" &
                                                                " WHERE BsObjNr = " & SAPObjNr &
                                                                " AND BsBENr = " & SAPBENr &
                                                                " AND BsBnNr = " & SAPBNNr)

                                    ' If there is no balance row yet, one is added with BsBuNr 1,
                                    ' which is also the number of this booking.
                                    If BS_Data.Rows.Count = 0 Then

                                        Dim BS_NewRow As DataRow

                                        BS_NewRow = BS_Data.NewRow()

                                        BS_NewRow("BsObjNr") = SAPObjNr
                                        BS_NewRow("BsBENr") = SAPBENr
                                        BS_NewRow("BsBnNr") = SAPBNNr
                                        BS_NewRow("BsBuNr") = 1
                                        'BuNr vorher holen  .. Update erfolgt oben..
                                        VoNr = BS_NewRow("BsBuNr")

                                        BS_Data.Rows.Add(BS_NewRow)

                                    Else
                                        ' Otherwise BsBuNr of the last returned row is raised by
                                        ' one and used, so a balance at 7 gives booking number 8.
                                        BS_Data.Rows(BS_Data.Rows.Count - 1)("BsBuNr") = BS_Data.Rows(BS_Data.Rows.Count - 1)("BsBuNr") + 1
                                        VoNr = BS_Data.Rows(BS_Data.Rows.Count - 1)("BsBuNr")
                                    End If

                                    ' The new number is saved before the booking row is written.
                                    BS_Con.update()
                                    'wenn mehrere Zeilen, den Index BsBuNr berechnen und durchreichen, nicht in 1 verharren
                                    'äquiv. AktPostNrBuch

                                    KkData_hlp = KkCon_hlp.abfrageAusführen("SELECT * FROM BestandnehmerBuchungen ")

                                    ' The whole BestandnehmerBuchungen table is loaded so that a
                                    ' new row can be appended and saved through KkCon_hlp.
                                    Dim BestandnehmerBuchungen_DataTable = KkData_hlp

                                    Dim BestandnehmerBuchungen_NewRow As DataRow = KkData_hlp.NewRow()

                                    With BestandnehmerBuchungen_NewRow
                                        .Item("BbObjNr") = SAPObjNr
                                        .Item("BbBeNr") = SAPBENr
                                        .Item("BbBnNr") = SAPBNNr
                                        'Datum je nach Kasse Soll
                                        If Not JahresNV Then
                                            ' The booking date is SAPDatum, or for December rows
                                            ' the row's start date nvDatum.
                                            .Item("BbDatum") = SAPDatum
                                        Else
                                            .Item("BbDatum") = nvDatum '.. Jahreswechsel meldet Mo13 ansonsten falsch
                                        End If
                                        .Item("BbBelegNr") = SAPBelegNr 'belegNr
                                        .Item("BbNr") = VoNr 'PostenNr

                                        'BnBetrag aktualisieren
                                        'Prüfen auf hvwHausgeldabrechnung aufrufen !
                                        'MwSt prüfen und BnBetrag (auch ggf NachvBetrag) neu berechnen

                                        If BetrBerErrech Then
                                            ' With BetrBerErrech True, the booked amount and
                                            ' NachVBetragHVW are the row amount with VAT; for
                                            ' example, 250 at 10 percent gives 275.
                                            If SAP_Data_Row("VoPoMwstProzent") = 10 Then
                                                .Item("BbBetrag") = Format(SAP_Data_Row("VoPoBetrag") * 1.1, "#,##0.00")
                                                NachVBetragHVW = Format(SAP_Data_Row("VoPoBetrag") * 1.1, "#,##0.00")
                                            ElseIf SAP_Data_Row("VoPoMwstProzent") = 20 Then
                                                .Item("BbBetrag") = Format(SAP_Data_Row("VoPoBetrag") * 1.2, "#,##0.00")
                                                NachVBetragHVW = Format(SAP_Data_Row("VoPoBetrag") * 1.2, "#,##0.00")
                                            Else
                                                .Item("BbBetrag") = Format(SAP_Data_Row("VoPoBetrag"), "#,##0.00")
                                                NachVBetragHVW = Format(SAP_Data_Row("VoPoBetrag"), "#,##0.00")
                                            End If
                                        Else

                                            'nur in hvwObjekteigentümerWechsel
                                            'für Kasse und Krechnung richtig MwStJahrNeu
                                            'Krechnung richtig, Kasse nicht 
                                            If SAP_Data_Row("VoPoMwstProzent") = 10 Then
                                                ' Otherwise the caller's NachVBetragHVW is grossed
                                                ' up and booked; at other rates it is booked as
                                                ' given.
                                                NachVBetragHVW = Format(NachVBetragHVW * 1.1, "#,##0.00")
                                                .Item("BbBetrag") = Format(NachVBetragHVW, "#,##0.00")
                                            ElseIf SAP_Data_Row("VoPoMwstProzent") = 20 Then
                                                NachVBetragHVW = Format(NachVBetragHVW * 1.2, "#,##0.00")
                                                .Item("BbBetrag") = Format(NachVBetragHVW, "#,##0.00")
                                            Else
                                                .Item("BbBetrag") = Format(NachVBetragHVW, "#,##0.00")
                                            End If
                                        End If
                                        ' A credit-side booking with fixed text and no counter
                                        ' account; BbArt 3 and BbHerkunft 61 are written as they
                                        ' stand.
                                        .Item("BbSH") = "H"
                                        .Item("BbText1") = "*Zahlung (Einzug) " & "NACHVERR"
                                        .Item("BbText2") = ""
                                        .Item("BbGegKontoNr") = ""
                                        .Item("BbJournalNr") = BuchJournalNr
                                        ' The placement counter is raised before use, so
                                        ' consecutive bookings get consecutive placements.
                                        BuchJournalPlazierungNr += 1
                                        .Item("BbJournalPlazierungNr") = BuchJournalPlazierungNr
                                        .Item("BbArt") = 3
                                        .Item("BbHerkunft") = 61
                                        .Item("BbShVorzeichen") = 1
                                        .Item("BbAusgabeNr") = 0
                                        .Item("BbKorrKz") = Nothing
                                        'No: neu !
                                        Buchart = 62
                                        'a: hvwObjekEigWex Erfassung BnObjSumme auch für hvwhausgabrechnung erforderlich
                                        BnObjSumme += .Item("BbBetrag")

                                    End With

                                    'Die erstellte Zeile in die Tabelle hängen.
                                    BestandnehmerBuchungen_DataTable.Rows.Add(BestandnehmerBuchungen_NewRow)

                                    ' Saves the new tenant booking; afterwards Buchart is 62 and
                                    ' BnObjSumme includes its amount.
                                    KkCon_hlp.update()
                                    BestandnehmerBuchungen_DataTable = Nothing

                                Else
                                    'ObjWexl, noch kein Beleg/ keine Buchung anlegen
                                End If

                            End If

                        End If

                        ' In vonMonUebKommend mode the next row follows. In direct mode the loop
                        ' ends after this single row, with SAP_RowCounter still pointing at it for
                        ' the posting lookup after the loop.
                        If vonMonUebKommend Then
                            'hüpfen auf nächsten (anderen) OBjekteintrag
                            SAP_RowCounter += 1
                        Else

                            'KreisDurchlauf für nur 1 OBjekt verlassen und damit SumBuchung easy
                            'Buchung in Summenbuchung erfolgt oberhalb
                            Exit Do


                        End If

                    End If

                    ' The next pass starts its searches one month before SAPDatum again.
                    aktMonat = -1

                Loop

            End If

            ' After the loop, ObjDaten is read for the last object handled, whose sum is booked
            ' below.
            BnData_hlp = BnCon_hlp.abfrageAusführen("SELECT * FROM ObjDaten" &
                                                                    " WHERE ObjNummer = " & NachVObjNr)

            If PostenDataReq Then

                'PostenData
                'Abrechnungskonten ermorden
                Dim PostenRow As DataRow = SAP_Data.Rows(If(vonMonUebKommend, 0, SAP_RowCounter))
                ' The posting row is the first loaded row in vonMonUebKommend mode and the handled
                ' row in direct mode; its VAT rate chooses the transfer account in the same way as
                ' in the loop.
                ReqQuery = KkCon_hlp2.abfrageAusführen("SELECT * FROM AllgPostenDaten WHERE PoNr = " & PostenRow("VoPoNr"))

                Select Case PostenRow("VoPoMwstProzent")
                    Case 10
                        APKontoNr = ReqQuery.Rows(0)("PoÜbEmpfKonto10")
                    Case 20
                        APKontoNr = ReqQuery.Rows(0)("PoÜbEmpfKonto20")
                    Case Else
                        APKontoNr = ReqQuery.Rows(0)("PoÜbEmpfKonto00")
                End Select


            End If

            If Not IsDBNull(BnData_hlp.Rows(0)("ObjBuKonto1")) Then

                ' On the direct path ObjBuKonto1 becomes the counter account, and APKontoNr is
                ' the collective account passed by the caller, or the posting data account.
                If vonMonUebKommend Then
                    APKontoNr = BnData_hlp.Rows(0)("ObjBuKonto1")
                    SAPBankKto = BnData_hlp.Rows(0)("ObjBuKonto2")
                Else
                    If Not PostenDataReq Then APKontoNr = BnSammelkonto
                    SAPBankKto = BnData_hlp.Rows(0)("ObjBuKonto1")
                End If

            Else
                MsgBox("FEHLER: Bei Objekt " & SAPObjNr & " wurde kein gültiges SammelKonto angegeben" & sCrLf &
                   "Objekt kann nicht verarbeitet werden")
                Exit Sub
            End If

            If APKontoNr <> "" Then
                If vonMonUebKommend Then
                    ' Adds the last object's sum to its collective booking at the offset stored
                    ' for the first row, NVIndex(0).
                    KkData_hlp = KkCon_hlp.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Buchungsjahr &
                                                            " WHERE BuObjNr = " & NachVObjNr & " AND BuKontoNr LIKE " & "'" & Replace(APKontoNr, "'", "''") & "'" &
                                                            " AND BuDatum = Datevalue('" & DateAdd("M", NVIndex(0), SAPDatum) & "')" &
                                                            " AND BuHerkunft = 10 " & " AND BuArt LIKE " & "'" & "51" & "'" &
                                                            " AND BuText1 LIKE " & "'" & "*" & "Vorschreib.Sammelbuchung " & "*" & "'")

                    If KkData_hlp.Rows.Count > 0 Then
                        KkData_hlp.Rows(0)("BuBetrag") = Format((KkData_hlp.Rows(0)("BuBetrag") + SAPObjSumme), "#,##0.00")
                        KkCon_hlp.update()
                    End If

                    ' The first row's booking was found at the offset in NVIndex(0). If it was -1,
                    ' SAPObjSumme is also added to the collective booking at -2, once if any row
                    ' fell back to -2. The reverse applies when it was -2.
                    If NVIndex(0) = -1 Then
                        ' Scans the stored offsets up to and including NVIndex_Row. Exit For stops
                        ' after the first match, whether or not a booking was found for it.
                        For NVIndex_Zeile As Integer = 0 To NVIndex_Row
                            If NVIndex(NVIndex_Zeile) = -2 Then
                                KkData_hlp = KkCon_hlp.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Buchungsjahr &
                                                            " WHERE BuObjNr = " & NachVObjNr & " AND BuKontoNr LIKE " & "'" & Replace(APKontoNr, "'", "''") & "'" &
                                                            " AND BuDatum = Datevalue('" & DateAdd("M", NVIndex(NVIndex_Zeile), SAPDatum) & "')" &
                                                            " AND BuHerkunft = 10 " & " AND BuArt LIKE " & "'" & "51" & "'" &
                                                            " AND BuText1 LIKE " & "'" & "*" & "Vorschreib.Sammelbuchung " & "*" & "'")

                                If KkData_hlp.Rows.Count > 0 Then
                                    KkData_hlp.Rows(0)("BuBetrag") = Format((KkData_hlp.Rows(0)("BuBetrag") + SAPObjSumme), "#,##0.00")
                                    KkCon_hlp.update()
                                End If
                                Exit For
                            End If
                        Next
                    ElseIf NVIndex(0) = -2 Then

                        For NVIndex_Zeile As Integer = 0 To NVIndex_Row
                            If NVIndex(NVIndex_Zeile) = -1 Then
                                KkData_hlp = KkCon_hlp.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Buchungsjahr &
                                                            " WHERE BuObjNr = " & NachVObjNr & " AND BuKontoNr LIKE " & "'" & Replace(APKontoNr, "'", "''") & "'" &
                                                            " AND BuDatum = Datevalue('" & DateAdd("M", NVIndex(NVIndex_Zeile), SAPDatum) & "')" &
                                                            " AND BuHerkunft = 10 " & " AND BuArt LIKE " & "'" & "51" & "'" &
                                                            " AND BuText1 LIKE " & "'" & "*" & "Vorschreib.Sammelbuchung " & "*" & "'")

                                If KkData_hlp.Rows.Count > 0 Then
                                    KkData_hlp.Rows(0)("BuBetrag") = Format((KkData_hlp.Rows(0)("BuBetrag") + SAPObjSumme), "#,##0.00")
                                    KkCon_hlp.update()
                                End If
                                Exit For

                            End If
                        Next
                    End If
                Else

                    ' Direct mode with ObjWexl writes an object booking of BnObjSumme. Without
                    ' ObjWexl nothing more happens here, because the tenant booking was already
                    ' written in the loop.
                    If ObjWexl Then

                        ' The object balance row for info.Buchungsjahr, SAPObjNr and the
                        ' collective account supplies the next SsBuNr. It starts at 1 or is raised
                        ' by one, as with tenant balances.
                        BS_Data = BS_Con.abfrageAusführen("SELECT * FROM ObjKanzleiSalden " &
                                                          "WHERE Ssjj = " & info.Buchungsjahr & " AND SsObjNr = " & SAPObjNr & " AND SsKontoNr = '" & Replace(BnSammelkonto, "'", "''") & "'")

                        If BS_Data.Rows.Count = 0 Then

                            Dim BS_NewRow As DataRow

                            BS_NewRow = BS_Data.NewRow()
                            BS_NewRow("SSJJ") = info.Buchungsjahr
                            BS_NewRow("SsBuNr") = 1
                            VoNr = BS_NewRow("SsBuNr")
                            BS_NewRow("SSObjNr") = SAPObjNr
                            BS_NewRow("SSKontoNr") = BnSammelkonto

                            BS_Data.Rows.Add(BS_NewRow)

                        Else
                            BS_Data.Rows(BS_Data.Rows.Count - 1)("SsBuNr") = BS_Data.Rows(BS_Data.Rows.Count - 1)("SsBuNr") + 1
                            VoNr = BS_Data.Rows(BS_Data.Rows.Count - 1)("SsBuNr")
                        End If

                        BS_Con.update()
                        'wenn mehrere Zeilen, den Index BsBuNr berechnen und durchreichen, nicht in 1 verharren
                        'äquiv. AktPostNrBuch

                        KkData_hlp = KkCon_hlp.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Buchungsjahr)

                        ' The whole ObjKanzleiBuchungen table of the booking year is loaded so
                        ' that the new row can be appended.
                        Dim BestandnehmerBuchungen_DataTable = KkData_hlp

                        Dim BestandnehmerBuchungen_NewRow As DataRow = KkData_hlp.NewRow()

                        With BestandnehmerBuchungen_NewRow
                            .Item("BuObjNr") = SAPObjNr
                            .Item("BuKontoNr") = APKontoNr
                            'Datum je nach Kasse Soll
                            If Not JahresNV Then
                                ' The booking date is VerbuchungsDatum, or nvDatum for December
                                ' rows.
                                .Item("BuDatum") = VerbuchungsDatum
                            Else
                                .Item("BuDatum") = nvDatum '.. Jahreswechsel meldet Mo13 ansonsten falsch
                            End If
                            .Item("BuBelegNr") = SAPBelegNr 'belegNr
                            .Item("BuNr") = VoNr 'PostenNr
                            ' The amount is BnObjSumme, the total of tenant bookings written since
                            ' the caller reset it; a call with ObjWexl set writes no tenant
                            ' booking of its own.
                            .Item("BuBetrag") = BnObjSumme  'BuObjSumme
                            .Item("BuUstBetrag") = 0
                            .Item("BuSH") = "H"
                            .Item("BuText1") = "*ObjBuchung (Einzug) " & "NACHVERR"
                            .Item("BuText2") = ""
                            ' Posted on APKontoNr, with the object's ObjBuKonto1 as counter
                            ' account, as set above for direct mode.
                            .Item("BuGegKontoNr") = SAPBankKto
                            .Item("BuJournalNr") = BuchJournalNr
                            BuchJournalPlazierungNr += 1
                            .Item("BuJournalPlazierungNr") = BuchJournalPlazierungNr
                            .Item("BuArt") = 51
                            .Item("BuShVorzeichen") = 1
                            .Item("BuHerkunft") = 61
                            'No: neu !
                            Buchart = 61
                        End With
                        'Die erstellte Zeile in die Tabelle hängen.
                        BestandnehmerBuchungen_DataTable.Rows.Add(BestandnehmerBuchungen_NewRow)

                        ' Saves the object booking; afterwards Buchart is 61.
                        KkCon_hlp.update()
                        BestandnehmerBuchungen_DataTable = Nothing


                    End If

                End If
            End If

            SAPObjSumme = 0

        Catch ex As Exception

            ' Errors are reported with this method's name; bookings saved before the exception
            ' remain.
            err.DllName = "quariRa"
            err.ProgrammName = "NachvCheck, in VerbuchenAlt"
            err.VbStandardFehler(ex)

        Finally
            ' Closes the connection opened for the prescription query, whichever path left the
            ' Try.
            If Not AbstopCon Is Nothing Then AbstopCon.schließen()
        End Try

    End Sub

End Class
