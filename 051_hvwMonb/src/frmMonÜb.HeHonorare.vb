' Computes and books fee amounts for one object in a monthly run, where the current month comes
' from the "01." plus lblAktuellMonStat.Text date and from AuswMonStatus. GetHonorarZeilProObjekt
' supplies the newest fee row. VerarbeiteHeHonorare and VerabreiteBkHonorare check the fee type,
' the billing month and the accounts before computing an amount and handing it to the booking
' output. HonorarHeBerechnung walks the billing period month by month and picks the rate row valid
' for each month, and HeHonorarErgebnis turns a percentage into an amount. The helpers share form
' state such as KontoUnaktiv, KontenDatenFehlerEingetreten and the period months, and they also
' reset rolled charges, load the KatA rate and hand out booking numbers per account.
Imports hvwDbAccessor

Partial Public Class frmMonÜb
    Inherits quariRa.hvwStandardForm

#Region "Declarations"

#End Region

#Region "Funktionen"
    ''' <summary>
    ''' Returns 0 when the period cannot be set. Otherwise it adds up, for each month of the billing
    ''' period, the one rate row valid in that month. The query returns only rows with a nonzero fee
    ''' type that started by the first of the current month, newest first.
    ''' </summary>
    Private Function HonorarHeBerechnung(ByVal honRow As DataRow, Optional ByVal monatlichFürNachdruck As Boolean = False) As Decimal
        Try
            HonorarHeBerechnung = 0

            ' Zeitraum finden
            If Not SetPeriodenZeitraum(honRow.Item("HEHTypHE"), CType("01." & lblAktuellMonStat.Text, Date).Month) Then
                HonorarHeBerechnung = 0
                Exit Function
            End If
            ' alle He-Honorarsätze holen bei denen der gültige HonorarSatz > 0 ist
            Dim HonorarSatzDt As DataTable = dbMandant.GetDatenAsDataTable(
                   " SELECT *  FROM HeHonorare   " &
                   "WHERE HEHHeHonorarArt > 0  " &
                   "AND HEHObjNr = " & honRow("HEHObjNr") &
                   " AND HEHHEAbDatum <= DATEVALUE('" & "01." & lblAktuellMonStat.Text & "') " &
                   " ORDER BY HEHObjNr, HEHHEAbDatum DESC;")

            ' The loop relies on SetPeriodenZeitraum having succeeded, because it reads
            ' PeriodenBeginnMonat and PeriodenEndeMonat. For example, with months 4 to 6 and rate
            ' rows starting 01.05 and 01.01, month 4 takes the older row and months 5 and 6 take
            ' the newer one, giving the older amount once plus the newer amount twice.
            For periodenMonat As Integer = PeriodenBeginnMonat To PeriodenEndeMonat

                ' The months of the period fall in the year of the current month, so a period
                ' never reaches back into the previous year.
                Dim datumAb As Date = CType("01." & periodenMonat & "." & CType("01." & lblAktuellMonStat.Text, Date).Year, Date)
                ' datumBis starts open-ended and is narrowed to the day before each newer row that
                ' does not yet apply.
                Dim datumBis As Date = CType("31.12.2099", Date)
                For Each dtRow As DataRow In HonorarSatzDt.Rows
                    Dim honSatzDatum As Date = dtRow.Item("HEHHEAbDatum")

                    ' Because the rows are sorted newest first, the first row that started on or
                    ' before the month start is the one in force for that month.
                    If honSatzDatum <= datumAb And datumBis >= datumAb Then
                        If dtRow("HEHHeHonorarArt") = 1 Or dtRow("HEHHeHonorarArt") = 2 Then
                            ' Types 1 and 2 are percentage fees. For type 1 the gross base is
                            ' rebuilt from the current prescriptions and not per month, so each
                            ' month of the period adds the same amount.
                            HonorarHeBerechnung = HonorarHeBerechnung + HeHonorarErgebnis(dtRow, monatlichFürNachdruck)
                        ElseIf dtRow("HEHHeHonorarArt") = 3 Then
                            HonorarHeBerechnung = HonorarHeBerechnung + dtRow.Item("HEHObjHeHonorarBetr")
                        End If
                        ' This leaves only the inner loop, so each month adds at most one rate
                        ' row.
                        Exit For
                    Else
                        ' This row starts after the month, so the next, older row can be valid at
                        ' most up to the day before it.
                        datumBis = DateAdd(DateInterval.Day, -1, honSatzDatum)
                    End If
                Next

            Next

            Exit Function
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in HonorarHeBerechnung"
            err.VbStandardFehler(ex)
            ' Any exception is reported and the whole period result becomes 0, not a partial sum.
            HonorarHeBerechnung = 0
        End Try

    End Function

    ''' <summary>
    ''' Computes the reprint fee from the given row alone, without walking a period. Types 1 and 2
    ''' go through HeHonorarErgebnis with the reprint flag set, type 3 returns the fixed amount, and
    ''' any other type returns 0.
    ''' </summary>
    Private Function HonorarHeBerechnungNachdrucke(ByVal honRow As DataRow) As Decimal
        Try
            Select Case honRow.Item("HEHHeHonorarArt")
                Case 1
                    HonorarHeBerechnungNachdrucke = HeHonorarErgebnis(honRow, True)
                Case 2
                    HonorarHeBerechnungNachdrucke = HeHonorarErgebnis(honRow, True)
                Case 3
                    HonorarHeBerechnungNachdrucke = honRow.Item("HEHObjHeHonorarBetr")
                Case Else
                    HonorarHeBerechnungNachdrucke = 0
            End Select
            Exit Function

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in HonorarHeBerechnungNachdrucke"
            err.VbStandardFehler(ex)
            HonorarHeBerechnungNachdrucke = 0
        End Try

    End Function

    ''' <summary>
    ''' Type 2 uses the gross amount stored on the row, and every other type rebuilds the gross
    ''' total of the prescriptions without reprint amounts and reads it from BruttoVorschr. The
    ''' result is gross times percent divided by 100, rounded by Format to two decimals and
    ''' converted back to Decimal, e.g. 1234.56 × 2.5 / 100 = 30.864 gives 30.86.
    ''' </summary>
    Private Function HeHonorarErgebnis(ByVal honRow As DataRow, Optional ByVal monatlichFürNachdruck As Boolean = False) As Decimal

        Dim bruttoBetrag As Decimal = 0
        Dim proz As Double = 0
        HeHonorarErgebnis = 0
        Try
            proz = honRow("HEHHeHonorarProz")
            If honRow("HEHHeHonorarArt") = 2 Then
                bruttoBetrag = honRow("HEHObjHeHonorarBttoBetr")
            Else
                'BruttoSumme bilden OHNE Nachdruck-Beträge
                BruttoVorschrBilden(False)
                bruttoBetrag = BruttoVorschr
            End If
            ' With a zero gross the result is 0 without formatting.
            If bruttoBetrag = 0 Then
                HeHonorarErgebnis = 0
                Exit Function
            End If
            HeHonorarErgebnis = Format(Convert.ToDouble(bruttoBetrag) * proz / 100, "0.00")

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in HeHonorarErgebnis"
            err.VbStandardFehler(ex)
            HeHonorarErgebnis = 0
        End Try

    End Function

    ''' <summary>
    ''' Returns {first month, last month} of the billing period that ends in AuswMonStatus.Month.
    ''' Month pairs are set only in a period-end month, so other months and other type codes,
    ''' including monthly type 1, give {0, 0}. For example, type 3 in month 12 gives {7, 12}. The
    ''' catch also returns a two-element zero array, so callers always get two entries.
    ''' </summary>
    Private Function BestimmePeriode(ByVal honTyp As Integer) As Integer()
        'Monatsbereich bestimmen
        Try
            Dim MonatsVon As Integer = 0
            Dim MonatsBis As Integer = 0
            Select Case honTyp
                Case 2  'Vierteljährlich
                    If AuswMonStatus.Month = 3 Then
                        MonatsVon = 1
                        MonatsBis = 3
                    ElseIf AuswMonStatus.Month = 6 Then
                        MonatsVon = 4
                        MonatsBis = 6
                    ElseIf AuswMonStatus.Month = 9 Then
                        MonatsVon = 7
                        MonatsBis = 9
                    ElseIf AuswMonStatus.Month = 12 Then
                        MonatsVon = 10
                        MonatsBis = 12
                    End If
                Case 3 'Halbjährlich
                    If AuswMonStatus.Month = 6 Then
                        MonatsVon = 1
                        MonatsBis = 6
                    ElseIf AuswMonStatus.Month = 12 Then
                        MonatsVon = 7
                        MonatsBis = 12
                    End If
                Case 4 'Jährlich
                    If AuswMonStatus.Month = 12 Then
                        MonatsVon = 1
                        MonatsBis = 12
                    End If
            End Select

            BestimmePeriode = New Integer() {MonatsVon, MonatsBis}
            Exit Function
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in BestimmePeriode"
            err.VbStandardFehler(ex)
            BestimmePeriode = New Integer(1) {}
        End Try
    End Function

    ''' <summary>
    ''' Builds a positional value list of object number, fee code, date, fee type, two zeros and
    ''' amount, and inserts it as one row into HeNachDrucke. The date and amount go through the
    ''' query formatting helpers.
    ''' </summary>
    Private Sub NeuerHeNachdruckDs(ByVal honKz As Integer, ByVal honArt As Integer, ByVal objNr As Integer, ByVal honSum As Decimal, ByVal honDatum As Date)
        Try

            Dim SaveString As String = objNr.ToString & ", "
            SaveString = SaveString & honKz.ToString & ", "
            SaveString = SaveString & FormatDatumForQueryString(honDatum) & ", "
            SaveString = SaveString & honArt.ToString & ", "
            SaveString = SaveString & CStr(0) & ", "
            SaveString = SaveString & CStr(0) & ", "
            SaveString = SaveString & FormatBetragForQueryString(honSum)

            InsertIntoTest("HeNachDrucke", SaveString)

            Exit Sub

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in NeuerHeNachdruckDs"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Type 1 matches every month, type 2 the quarter-end months 3, 6, 9 and 12, type 3 months 6
    ''' and 12, and type 4 only month 12. Types below 1 and above 4 give False, so unlike
    ''' VerrechnungsTypIstDruckMonat, type 0 does not count as monthly here.
    ''' </summary>
    Private Function FälltMonatInVerrechnugsPeriode(ByVal hontyp As Integer, ByVal monat As Integer) As Boolean
        If hontyp < 1 Then Return False
        If hontyp = 1 Then Return True
        Try
            Select Case hontyp
                Case 2
                    Return monat = 3 Or monat = 6 Or monat = 9 Or monat = 12
                Case 3
                    Return monat = 6 Or monat = 12
                Case 4
                    Return monat = 12
            End Select
        Catch
            Return False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Reverses the rolling of the object's prescriptions for AuswMonStatus. Each rolled row
    ''' (VoRollNr = 1) gets back a monthly share, takes its rolling span as its Ab/Bis dates and is
    ''' marked unrolled. Rows are grouped by VoPoNr, and once per group ObjEntgPoDaten gets the
    ''' rolling span of the last row in the group that had a nonzero share.
    ''' </summary>
    Private Sub ResetRollung(ByVal paramObjNr As Integer)
        Dim paramAktBuchNrInt As Integer
        Dim paramRollAbDate As Date
        Dim paramRollBisDatum As Date
        Dim gruppeHatDaten As Boolean = False
        Try
            paramAktBuchNrInt = 0
            Dim vorschrTbl As DataTable
            vorschrTbl = dbMandant.GetDatenAsDataTable(
               "SELECT * FROM Vorschreibungen " &
                "WHERE VoPoObjNr = " & paramObjNr & " AND VoPoAbDatum = DATEVALUE('" & AuswMonStatus & "') AND VoRollNr = 1" &
                " ORDER BY VoPoObjNr, VoPoBeNr, VoPoNr ")
            ' With no rolled rows, nothing is changed.
            If vorschrTbl.Rows.Count = 0 Then
                Exit Sub
            End If
            paramAktBuchNrInt = vorschrTbl.Rows(0).Item("VoPoNr")
            ' alle Einnahmpositionen des Objekts mit RollNr = 1 durchgehen und ggf. ZurückRollen
            For nrDs As Integer = 0 To vorschrTbl.Rows.Count - 1
                ' A new VoPoNr closes the previous group. Its ObjEntgPoDaten row is updated only
                ' if at least one row in that group was rewritten, so groups that contain only
                ' zero shares keep their dates.
                If paramAktBuchNrInt <> CInt(vorschrTbl.Rows(nrDs).Item("VoPoNr")) Then
                    If gruppeHatDaten Then
                    With dbMandant
                        .ChangeDaten(
                                "UPDATE ObjEntgPoDaten " &
                                "SET ObjPoAbDatum = " & FormatDatumForQueryString(paramRollAbDate) &
                                ", ObjPoBisDatum = " & FormatDatumForQueryString(paramRollBisDatum) &
                                " WHERE ObjNummer = " & paramObjNr &
                                " AND ObjPoNr = " & paramAktBuchNrInt &
                                " AND ObjPoAbDatum = DATEVALUE('" & AuswMonStatus & "')",
                                Nothing
                                )
                    End With
                    End If
                    Application.DoEvents()
                    paramAktBuchNrInt = vorschrTbl.Rows(nrDs).Item("VoPoNr")
                    gruppeHatDaten = False
                End If
                ' The month count is inclusive, e.g. a span from January to June gives DateDiff 5
                ' + 1 = 6, so an amount of 600 becomes a share of 100. A count of 0 makes the
                ' Decimal division throw, and the catch below then stops the rest of the reset.
                Dim posenMonate As Integer = DateDiff(DateInterval.Month, vorschrTbl.Rows(nrDs).Item("VoPoRollungAb"), vorschrTbl.Rows(nrDs).Item("VoPoRollungBis")) + 1
                Dim monatsAnteil As Decimal = CDec(vorschrTbl.Rows(nrDs).Item("VoPoBetrag")) / posenMonate
                ' A zero share leaves the row rolled and does not mark the group as having data.
                If monatsAnteil = 0 Then Continue For
                paramRollAbDate = vorschrTbl.Rows(nrDs).Item("VoPoRollungAb")
                paramRollBisDatum = vorschrTbl.Rows(nrDs).Item("VoPoRollungBis")
                gruppeHatDaten = True
                With dbMandant
                    ' The WHERE repeats VoRollNr = 1 and the month start, so a row already reset
                    ' is not matched a second time.
                    .ChangeDaten(
                            "UPDATE Vorschreibungen " &
                            "SET VoPoBetrag = " & FormatBetragForQueryString(monatsAnteil) &
                            ", VoPoAbDatum = " & FormatDatumForQueryString(vorschrTbl.Rows(nrDs).Item("VoPoRollungAb")) &
                            ", VoPoBisDatum = " & FormatDatumForQueryString(vorschrTbl.Rows(nrDs).Item("VoPoRollungBis")) &
                            ", VoPoRollungAb = " & FormatDatumForQueryString(CType("30.12.1899", Date)) &
                            ", VoPoRollungBis = " & FormatDatumForQueryString(CType("30.12.1899", Date)) &
                            ", VoRollNr = 0 " &
                            "WHERE VoPoObjNr = " & paramObjNr &
                            " AND VoPoBeNr = " & vorschrTbl.Rows(nrDs).Item("VoPoBeNr") &
                            " AND VoPoNr = " & paramAktBuchNrInt &
                            " AND VoRollNr = 1 " &
                            " AND VoPoAbDatum = DATEVALUE('" & AuswMonStatus & "')",
                            Nothing
                            )
                End With
            Next
            Application.DoEvents()
            ' The last group has no following VoPoNr to close it, so its ObjEntgPoDaten update
            ' happens after the loop.
            If gruppeHatDaten Then
            dbMandant.ChangeDaten(
                    "UPDATE ObjEntgPoDaten " &
                    "SET ObjPoAbDatum = " & FormatDatumForQueryString(paramRollAbDate) &
                    ", ObjPoBisDatum = " & FormatDatumForQueryString(paramRollBisDatum) &
                    " WHERE ObjNummer = " & paramObjNr &
                    " AND ObjPoNr = " & paramAktBuchNrInt &
                    " AND ObjPoAbDatum = DATEVALUE('" & AuswMonStatus & "')",
                    Nothing
                    )
            End If
            Application.DoEvents()
        Catch ex As Exception
            err.ProgrammName = "fromMonÜb, in MrgHonErrechnen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the newest KatASatz valid on AuswMonStatus. KatASatz is set to 0 first, so a missing
    ''' row, a null value, a zero value or an exception all leave it at 0 after a balloon message or
    ''' an error report. Callers can detect the failure through that 0.
    ''' </summary>
    Private Sub SetKatASatz()
        Try
            KatASatz = 0
            Dim katTbl As DataTable
            katTbl = dbAllg.GetDatenAsDataTable(
                "SELECT KatASatz FROM KatSaetze " &
                " WHERE KatDatum <= DATEVALUE('" & AuswMonStatus & "') " &
                "ORDER BY KatDatum DESC"
                )
            If katTbl.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler",
                                                  "Es befinden sich keine Kat-Sätze für den Verarbeitungszeitraum in der Datenbank.",
                                                  ToolTipIcon.Error)
                Exit Sub
            End If
            If katTbl.Rows(0).IsNull("KatASatz") OrElse katTbl.Rows(0).Item("KatASatz") = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler",
                                                  "KatASatz darf nicht 0 sein. Verarbeitung wird abgebrochen.",
                                                  ToolTipIcon.Error)
                Exit Sub
            End If
            KatASatz = katTbl.Rows(0).Item("KatASatz")
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in DesignerProtokoll"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the start, protocol and designer controls on or off together, e.g. around a processing
    ''' run.
    ''' </summary>
    Private Sub EnableButtons(bEnable As Boolean)
        cmdDesignerProtokoll.Enabled = bEnable
        cmdStarten.Enabled = bEnable
        Designer.Enabled = bEnable
    End Sub

    ''' <summary>
    ''' Runs the He fee for one object in a fixed order: the fee type, the billing month, the
    ''' account checks, then the computation and the booking. KontoUnaktiv is cleared first so that
    ''' an inactive account from an earlier object does not block this one.
    ''' </summary>
    Private Sub VerarbeiteHeHonorare(ByVal objRow As DataRow, ByVal honorarZeile As DataRow, ByVal echtVerarbeitung As Boolean)
        Try
            KontoUnaktiv = False
            If IsNothing(honorarZeile) Then Exit Sub

            Dim honArt As Integer = honorarZeile.Item("HEHHeHonorarArt")
            ' keine HeHon-Verarbeitung wenn SollStellung unwesentlich
            If honArt = 0 Then Exit Sub

            ' Only types 1 to 3 are known. Any other type sets the error flag that stops the
            ' booking below.
            If (honArt < 0) Or (honArt > 3) Then
                HeHonorarBetr = 0
                Info.NotifyService.ShowBalloonTip(5000, "Hinweis",
                                                  "ObjNr: " & Pr_ObjNr & vbCrLf & "unbekannte HE-Honorarart",
                                                  ToolTipIcon.Warning)
                KontenDatenFehlerEingetreten = True
                Exit Sub
            End If

            If Not VerrechnungsTypIstDruckMonat(honorarZeile.Item("HEHTypHe"), Pr_ObjNr, CType("01." & lblAktuellMonStat.Text, Date).Month) Then Exit Sub
            ' The empty branch means a type 3 fee with a zero fixed amount skips the account
            ' checks entirely.
            If honArt = 3 And honorarZeile.Item("HEHObjHeHonorarBetr") = 0 Then
            Else
                KontenArtText = """He-Honorar-Kanzleikonto"""
                ' A null account field is replaced by an empty string in objRow itself, so the
                ' change stays on the row after this call.
                If objRow.IsNull("ObjBuKonto18") Then objRow.Item("ObjBuKonto18") = ""
                HeHonKanzlKontenCheck(objRow.Item("ObjBuKonto18"), BuchungsArtText)
                ' The expense account is checked only when the office account check left
                ' KontoUnaktiv False.
                If Not KontoUnaktiv Then
                    KontenArtText = """He-Honorar-Obj.Aufwandkonto"""
                    If objRow.IsNull("ObjBuKonto19") Then objRow.Item("ObjBuKonto19") = ""
                    HeHonAufwKontenCheck(objRow.Item("ObjBuKonto19"), BuchungsArtText)
                End If
            End If

            ' With echtVerarbeitung False, the method stops after the checks, which allows a
            ' check-only pass without bookings.
            If VerarbAbgebrochen Or KontenDatenFehlerEingetreten Or KontoUnaktiv Or Not echtVerarbeitung Then Exit Sub

            'Berechnung Honorarsumme
            HeHonorarBetr = HonorarHeBerechnung(honorarZeile, False)

            'wenn kein Betrag- Ende der Verarbeitung
            If HeHonorarBetr = 0 Then Exit Sub

            'Buchungen  und Designer Ausdruck
            HeHonorarBuchungenAusgeben(objRow)

            Exit Sub

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in VerabreiteHeHonorare"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The Bk counterpart of VerarbeiteHeHonorare, for types 1 and 2 only. It does not reset
    ''' KontoUnaktiv, so the value left by earlier steps also applies to the check before the
    ''' booking. A null office account is passed on as Nothing and not as an empty string.
    ''' </summary>
    Private Sub VerabreiteBkHonorare(ByVal objRow As DataRow, ByVal honorarZeile As DataRow, ByVal echtVerarbeitung As Boolean)
        Try
            If IsNothing(honorarZeile) Then Exit Sub

            Dim honArt As Integer = honorarZeile.Item("HEHBkHonorarArt")
            If honArt = 0 Then Exit Sub

            If (honArt < 0) Or (honArt > 2) Then
                BkHonorarBetr = 0
                Info.NotifyService.ShowBalloonTip(5000, "Hinweis",
                                                  "ObjNr: " & Pr_ObjNr & vbCrLf & "unbekannte Bk-Honorarart",
                                                  ToolTipIcon.Warning)
                KontenDatenFehlerEingetreten = True
                Exit Sub
            End If

            If Not VerrechnungsTypIstDruckMonat(honorarZeile.Item("HEHTypBK"), Pr_ObjNr, CType("01." & lblAktuellMonStat.Text, Date).Month) Then Exit Sub
            Select Case honArt
                Case 1
                    KontenArtText = """Bk-Honorar-Kanzleikonto"""
                    If objRow.IsNull("ObjBuKonto20") Then
                        BkHonKanzlKontenCheck(Nothing,               ' Kanzleikonto
                                              BuchungsArtText)
                    Else
                        BkHonKanzlKontenCheck(objRow.Item("ObjBuKonto20"), BuchungsArtText)
                    End If
                    If Not KontoUnaktiv Then
                        KontenArtText = """Bk-Honorar-Obj.Aufwandkonto"""
                        BkHonAufwKontenCheck(objRow.Item("ObjBuKonto21"), BuchungsArtText)
                    End If
                Case 2
                    ' A type 2 fee with a zero amount skips the account checks but still reaches
                    ' the computation below.
                    If honorarZeile.Item("HEHBkHonorarBetr") <> 0 Then
                        KontenArtText = """Bk-Honorar-Kanzleikonto"""
                        If objRow.IsNull("ObjBuKonto20") Then
                            BkHonKanzlKontenCheck(Nothing,
                                                  BuchungsArtText)
                        Else
                            BkHonKanzlKontenCheck(objRow.Item("ObjBuKonto20"), BuchungsArtText)
                        End If
                        If Not KontoUnaktiv Then
                            KontenArtText = """Bk-Honorar-Obj.Aufwandkonto"""
                            BkHonAufwKontenCheck(objRow.Item("ObjBuKonto21"), BuchungsArtText)
                        End If
                    End If
            End Select

            If VerarbAbgebrochen Or KontenDatenFehlerEingetreten Or KontoUnaktiv Or Not echtVerarbeitung Then Exit Sub

            'Berechnung Honorarsumme
            BkHonorarBetr = HonorarBkBerechnung(honorarZeile, False)

            'wenn kein Betrag- Ende der Verarbeitung
            If BkHonorarBetr = 0 Then Exit Sub

            'Buchungen  und Designer Ausdruck
            BkHonorarBuchungenAusgeben(objRow)

            Exit Sub

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in VerabreiteBkHonorare"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Types 0 and 1 are billed every month, type 2 in the quarter-end months, type 3 in months 6
    ''' and 12, and type 4 in month 12. Any other type returns False.
    ''' </summary>
    Private Function VerrechnungsTypIstDruckMonat(ByVal verrechTyp As Integer,
                                                  ByVal objNr As Integer,
                                                  ByVal überleitungsMonat As Integer) _
                                                  As Boolean
        Try
            If verrechTyp = 0 Or verrechTyp = 1 Then Return True           ' monatliche Verrechnung
            If verrechTyp = 2 And (überleitungsMonat = 3 Or überleitungsMonat = 6 Or überleitungsMonat = 9 Or überleitungsMonat = 12) Then Return True
            If verrechTyp = 3 And (überleitungsMonat = 6 Or überleitungsMonat = 12) Then Return True
            If verrechTyp = 4 And überleitungsMonat = 12 Then Return True
            Return False
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in VerrechnungsTypIstDruckMonat"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the newest HeHonorare row of the object whose Bk start and He start both lie on or
    ''' before the first of the current month. The rows are sorted by Bk start first and then by He
    ''' start. With no such row it returns Nothing, and the two processing methods then exit.
    ''' </summary>
    Private Function GetHonorarZeilProObjekt(ByVal objRow As DataRow) As DataRow
        Try
            Dim honorarTbl As DataTable
            honorarTbl = dbMandant.GetDatenAsDataTable(
               "SELECT * FROM HeHonorare " &
                " WHERE HEHObjNr = " & objRow.Item("ObjNummer") &
                " AND (HEHBkAbDatum <= DATEVALUE('" & "01." & lblAktuellMonStat.Text & "') " &
                " AND HEHHEAbDatum <= DATEVALUE('" & "01." & lblAktuellMonStat.Text & "')) " &
                " ORDER BY HEHObjNr, HEHBkAbDatum DESC, HEHHEAbDatum DESC"
                )
            If honorarTbl Is Nothing OrElse honorarTbl.Rows.Count = 0 Then Return Nothing
            Return honorarTbl.Rows(0)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in GetBkHonorarArt"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the next booking number for the object, account and year. With no balance row yet it
    ''' creates one and returns 1, and otherwise it returns SsBuNr + 1 (e.g. 7 gives 8) after
    ''' calling AktualisiereBuNr. A missing table or an exception returns -1. Single quotes in the
    ''' account number are doubled for the SQL literal.
    ''' </summary>
    Private Function ObjSaldenSetzen(objNr As Integer, kontoNr As String, verbuchungsJahr As Integer) As Integer
        'Ermittlung des Saldostatus

        Try
            Dim objSaldenTbl As DataTable
            objSaldenTbl = dbMandant.GetDatenAsDataTable(
                                       "SELECT * FROM ObjKanzleiSalden " &
                                       "WHERE SsJJ = " & verbuchungsJahr &
                                       " AND SsObjNr = " & objNr &
                                       " AND SsKontoNr = '" & Replace(kontoNr, "'", "''") & "' " &
                                        " ORDER BY SsObjNr, SsKontoNr; ")
            If IsNothing(objSaldenTbl) Then
                MsgBox("DATATABLE IST NOTHING : OBJEKT-SALDEN",
                        MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly,
                        "FEHLER")
                Return -1
            Else
                Dim BuNr As Integer = 1  'BuNr = 1 --> der erste Buchungssatz
                ' Prüfen ob ein Salden-Satz zur obigen Vorgabe vorhanden ist odr nicht
                ' Wenn nicht dann neu anlegen mit dem Feld ObjBuchNr = 1
                If objSaldenTbl.Rows.Count = 0 Then
                    NeuerObjSaldenSatz(objNr, kontoNr, verbuchungsJahr)
                Else
                    'Saldensatz ist schon vorhanden. Ausgabe und dann ObjBuchNr um 1 erhöhen
                    BuNr = objSaldenTbl.Rows(0).Item("SsBuNr") + 1
                    AktualisiereBuNr(objNr, kontoNr, verbuchungsJahr)
                End If
                Application.DoEvents()
                Return BuNr
            End If


        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in ObjSaldenSetzen"
            err.VbStandardFehler(ex)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Inserts year, object number, the quoted account number and 1, so the stored counter matches
    ''' the number 1 that ObjSaldenSetzen returns for a new row.
    ''' </summary>
    Private Sub NeuerObjSaldenSatz(objNr As Integer, kontoNr As String, verbuchungsJahr As Integer)
        Try

            Dim SaveString As String

            SaveString = verbuchungsJahr.ToString & ", " &
                objNr.ToString & ", '" &
                Replace(kontoNr, "'", "''") & "', 1"

            InsertIntoTest("ObjKanzleiSalden", SaveString)

            Exit Sub

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in NeuerObjSaldenSatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

End Class
