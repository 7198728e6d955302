' Turns one fixed-width payment record into a new row of WrkData, working out from the record's
' 12-character purpose field which Obj/Be/Bn the payment belongs to and, for some keys, which
' period it pays for. ZiSatzErstellen first reads the value date and hands it to
' PrüfeDatumInDatenträgerBenutzerAbbruch, which widens the lowest/highest date labels and can let
' the user abort the record. It then checks candidate numbers through ObjChekk. For period keys it
' chains PerDatumEntschlüsseln, GetObjektMonatsstatus and SetZiPerDatum. Rows get consecutive
' numbers from _interestNumber, and the user's answer to the date-range prompt is kept in
' DatumGefundenBenutzerConfirmed for all later records.
Imports hvwZwInfo.ZwInfoZugriff
Imports hvwZwInfo.ZwInfoTypes
Imports quariRa.AllgFunkt
Imports hvwAllgError.clsError
Imports hvwDbAccessor


Partial Public Class frmZahlscheine
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Builds and appends one row per record, using 1-based Mid offsets. The purpose field (91–102)
    ''' can be read in two layouts: Obj at 92–96 with a four-digit Be at 97–100, or Obj at 93–97
    ''' with a three-digit Be at 98–100, with Bn always at 101–102. The two-digit key at 91–92
    ''' decides which layouts are tried. Any exception is reported through err, and the row is then
    ''' neither added nor numbered.
    ''' </summary>
    Private Sub ZiSatzErstellen _
            (ByVal InputSatz As String,
             ByVal VonDatum As Date,
             ByVal BisDatum As Date,
             ByVal VerarbBuchjahr As Integer)

        Try
            Dim PerMonat As Object
            Dim PerJahr As Object
            Dim zwEingangsDat As Date

            Dim ReSuIndx As DataRow
            Dim objBeBnGefunden As Boolean
            Dim verwZweck As String
            Dim VerwzweckBool As Boolean
            Dim InputSchlüssel As Integer
            Dim Obj As Long
            Dim Be As Long
            Dim Bn As Long
            Dim ObjStatus As Date
            Dim PerDatList As List(Of Integer)

            ' The record holds the value date as YYMMDD at 111–116; it is rearranged to DD/MM/YY
            ' before CDate, so "210315" becomes "15/03/21".
            zwEingangsDat = CDate(Mid(InputSatz, 115, 2) & "/" & Mid(InputSatz, 113, 2) & "/" & Mid(InputSatz, 111, 2))

            ' Returns without adding a row when the user aborts or the date check fails, so
            ' _interestNumber is not advanced for this record.
            If PrüfeDatumInDatenträgerBenutzerAbbruch(zwEingangsDat, VonDatum, BisDatum) = True Then Exit Sub

            ReSuIndx = WrkData.NewRow

            With ReSuIndx
                objBeBnGefunden = False
                verwZweck = ""

                .Item("ZiUnverbuchbarInfo") = ""

                VerwzweckBool = False

                ' Only a fully numeric purpose field is decoded; otherwise all three numbers stay
                ' 0, which later marks the row unbookable.
                If IsNumeric(Mid(InputSatz, 91, 12)) Then VerwzweckBool = True

                .Item("ZiOriginalVerwendZweck") = Mid(InputSatz, 91, 12)


                .Item("ZiSymbol") = 0

                If Not VerwzweckBool Then
                    .Item("ZiObjNr") = 0
                    .Item("ZiBeNr") = 0
                    .Item("ZiBnNr") = 0
                    objBeBnGefunden = False
                    .Item("ZiUnverbuchbarInfo") =
                        "Verwendungszweck ist nicht numerisch. Eine Zuordnung zu Obj/Be/Bn kann dadurch nicht automatisch erfolgen: " & .Item("ZiOriginalVerwendZweck")
                Else
                    ' Keys 01 and 02 try the four-digit-Be layout first and fall back to the
                    ' three-digit one when ObjChekk rejects it.
                    If Mid(InputSatz, 91, 2) = "01" Or Mid(InputSatz, 91, 2) = "02" Then
                        Obj = CLng(Mid(InputSatz, 92, 5))
                        Be = CLng(Mid(InputSatz, 97, 4))
                        Bn = CLng(Mid(InputSatz, 101, 2))

                        If ObjChekk(Obj, Be, Bn, CDate(zwEingangsDat)) = True Then
                            objBeBnGefunden = True
                            If VerwzweckBool Then .Item("ZiObjNr") = Mid(InputSatz, 92, 5) Else .Item("ZiObjNr") = 0
                            If VerwzweckBool Then .Item("ZiBeNr") = Mid(InputSatz, 97, 4) Else .Item("ZiBeNr") = 0
                        Else
                            ' In this fallback the second check alone decides objBeBnGefunden, and
                            ' verwZweck is only filled here, for the not-found message.
                            Obj = CLng(Mid(InputSatz, 93, 5))
                            Be = CLng(Mid(InputSatz, 98, 3))
                            Bn = CLng(Mid(InputSatz, 101, 2))
                            objBeBnGefunden = ObjChekk(Obj, Be, Bn, CDate(zwEingangsDat))
                            verwZweck = Obj.ToString & "/" & Be.ToString & "/" & Bn.ToString
                            If VerwzweckBool Then .Item("ZiObjNr") = Mid(InputSatz, 93, 5) Else .Item("ZiObjNr") = 0
                            If VerwzweckBool Then .Item("ZiBeNr") = Mid(InputSatz, 98, 3) Else .Item("ZiBeNr") = 0
                        End If

                        ' A Bn of "00" is stored as 1 and any other value as read; the same rule
                        ' repeats in every numeric branch.
                        If VerwzweckBool Then
                            If CDbl(Mid(InputSatz, 101, 2)) = 0 Then .Item("ZiBnNr") = 1 Else _
                                .Item("ZiBnNr") = Mid(InputSatz, 101, 2)
                        Else
                            .Item("ZiBnNr") = 0
                        End If

                        If .Item("ZiObjNr") <> 0 And .Item("ZiBeNr") <> 0 Then
                            Obj = CLng(Mid(InputSatz, 92, 5))
                            Be = CLng(Mid(InputSatz, 97, 4))
                            Bn = CLng(Mid(InputSatz, 101, 2))
                        End If
                    ElseIf (CLng(Mid(InputSatz, 91, 2)) > 2 And CLng(Mid(InputSatz, 91, 2)) < 10) Then
                        Obj = CLng(Mid(InputSatz, 92, 5))
                        Be = CLng(Mid(InputSatz, 97, 4))
                        Bn = CLng(Mid(InputSatz, 101, 2))
                        objBeBnGefunden = ObjChekk(Obj, Be, Bn, CDate(zwEingangsDat))
                        verwZweck = Obj.ToString & "/" & Be.ToString & "/" & Bn.ToString
                        If VerwzweckBool Then .Item("ZiObjNr") = Mid(InputSatz, 92, 5) Else .Item("ZiObjNr") = 0
                        If VerwzweckBool Then .Item("ZiBeNr") = Mid(InputSatz, 97, 4) Else .Item("ZiBeNr") = 0

                        If VerwzweckBool Then
                            If CDbl(Mid(InputSatz, 101, 2)) = 0 Then .Item("ZiBnNr") = 1 Else _
                                .Item("ZiBnNr") = Mid(InputSatz, 101, 2)
                        Else
                            .Item("ZiBnNr") = 0
                        End If

                        If .Item("ZiObjNr") <> 0 And .Item("ZiBeNr") <> 0 Then
                            Obj = CLng(Mid(InputSatz, 93, 5))
                            Be = CLng(Mid(InputSatz, 98, 3))
                            Bn = CLng(Mid(InputSatz, 101, 2))
                        End If
                    Else
                        ' Key 00 checks both layouts. If both match, the three-digit-Be reading is
                        ' kept unless Bn4StellenCheck reports either object number, in which case
                        ' the payment is left unbookable as ambiguous.
                        If Mid(InputSatz, 91, 2) = "00" Then
                            Obj = CLng(Mid(InputSatz, 92, 5))
                            Be = CLng(Mid(InputSatz, 97, 4))
                            Bn = CLng(Mid(InputSatz, 101, 2))

                            If ObjChekk(CLng(Mid(InputSatz, 92, 5)), CLng(Mid(InputSatz, 97, 4)),
                                    CLng(Mid(InputSatz, 101, 2)), CDate(zwEingangsDat)) _
                                Or ObjChekk(CLng(Mid(InputSatz, 93, 5)), CLng(Mid(InputSatz, 98, 3)),
                                        CLng(Mid(InputSatz, 101, 2)), CDate(zwEingangsDat)) Then
                                ' The three-digit-Be layout is evaluated first, so its numbers win
                                ' when both layouts match and no ambiguity is flagged.
                                If ObjChekk(CLng(Mid(InputSatz, 93, 5)), CLng(Mid(InputSatz, 98, 3)),
                                        CLng(Mid(InputSatz, 101, 2)), CDate(zwEingangsDat)) Then
                                    objBeBnGefunden = True
                                    verwZweck = Mid(InputSatz, 93, 5) & "/" & Mid(InputSatz, 98, 3) & "/" &
                                                Mid(InputSatz, 101, 2)
                                    If VerwzweckBool Then .Item("ZiObjNr") = Mid(InputSatz, 93, 5) Else .Item("ZiObjNr") = 0
                                    If VerwzweckBool Then .Item("ZiBeNr") = Mid(InputSatz, 98, 3) Else .Item("ZiBeNr") = 0
                                Else
                                    objBeBnGefunden = False
                                    verwZweck = Mid(InputSatz, 93, 5) & "/" & Mid(InputSatz, 98, 3) & "/" &
                                                Mid(InputSatz, 101, 2)
                                End If

                                ' The four-digit-Be numbers only replace the stored ones when the
                                ' three-digit layout did not match.
                                If ObjChekk(CLng(Mid(InputSatz, 92, 5)), CLng(Mid(InputSatz, 97, 4)),
                                        CLng(Mid(InputSatz, 101, 2)), CDate(zwEingangsDat)) Then
                                    If objBeBnGefunden Then
                                        'oben bei 2.objChekk schon geprüft
                                        If Bn4StellenCheck(CLng(Mid(InputSatz, 93, 5))) _
                                            Or Bn4StellenCheck(CLng(Mid(InputSatz, 92, 5))) Then
                                            'ab 2020 koennen doppelte Bnr auftreten
                                            objBeBnGefunden = False
                                            .Item("ZiUnverbuchbarInfo") =
                                                "Doppelte ObjBeBn Nummern gefunden. Programm konnte die Zahlung nicht eindeutig zuordnen: " & verwZweck
                                        End If
                                    Else
                                        objBeBnGefunden = True
                                        If VerwzweckBool Then .Item("ZiObjNr") = Mid(InputSatz, 92, 5) Else .Item("ZiObjNr") = 0
                                        If VerwzweckBool Then .Item("ZiBeNr") = Mid(InputSatz, 97, 4) Else .Item("ZiBeNr") = 0
                                    End If
                                End If
                            Else
                                ' Neither layout matched, so the whole original purpose text goes
                                ' into the not-found message.
                                objBeBnGefunden = False
                                verwZweck = .Item("ZiOriginalVerwendZweck")
                                .Item("ZiObjNr") = 0
                                .Item("ZiBeNr") = 0
                            End If

                            If VerwzweckBool Then
                                If CDbl(Mid(InputSatz, 101, 2)) = 0 Then .Item("ZiBnNr") = 1 Else _
                                    .Item("ZiBnNr") = Mid(InputSatz, 101, 2)
                            Else
                                .Item("ZiBnNr") = 0
                            End If
                            ' Key 00 carries no period, so ZiPerDat is left empty.
                            .Item("ZiPerDat") = ""
                            If .Item("ZiObjNr") <> 0 And .Item("ZiBeNr") <> 0 Then
                                Obj = CLng(Mid(InputSatz, 93, 5))
                                Be = CLng(Mid(InputSatz, 98, 3))
                                Bn = CLng(Mid(InputSatz, 101, 2))
                            End If
                        Else
                            ' Any key of 10 or more encodes a period, decoded relative to the
                            ' booking date; the numbers always come from the three-digit-Be
                            ' layout.
                            If VerwzweckBool Then
                                InputSchlüssel = Mid(InputSatz, 91, 2)
                            Else
                                InputSchlüssel = 0
                            End If

                            ' These defaults stay when decoding yields no two-element list (an
                            ' error returns an empty one), giving month 01 of year 01.
                            PerMonat = 1
                            PerJahr = 1
                            If VerwzweckBool Then
                                PerDatList = PerDatumEntschlüsseln(InputSchlüssel)

                                If Not IsNothing(PerDatList) Then
                                    If PerDatList.Count = 2 Then
                                        PerJahr = PerDatList(0)
                                        PerMonat = PerDatList(1)
                                    End If
                                End If
                            End If

                            Obj = CLng(Mid(InputSatz, 93, 5))
                            Be = CLng(Mid(InputSatz, 98, 3))
                            Bn = CLng(Mid(InputSatz, 101, 2))

                            objBeBnGefunden = ObjChekk(Obj, Be, Bn, CDate(zwEingangsDat))
                            verwZweck = Obj.ToString & "/" & Be.ToString & "/" & Bn.ToString
                            If VerwzweckBool Then .Item("ZiObjNr") = Mid(InputSatz, 93, 5) Else .Item("ZiObjNr") = 0
                            If VerwzweckBool Then .Item("ZiBeNr") = Mid(InputSatz, 98, 3) Else .Item("ZiBeNr") = 0

                            If VerwzweckBool Then
                                If CDbl(Mid(InputSatz, 101, 2)) = 0 Then .Item("ZiBnNr") = 1 Else _
                                    .Item("ZiBnNr") = Mid(InputSatz, 101, 2)
                            Else
                                .Item("ZiBnNr") = 0
                            End If

                            If .Item("ZiObjNr") <> 0 And .Item("ZiBeNr") <> 0 Then
                                Obj = CLng(Mid(InputSatz, 93, 5))
                                Be = CLng(Mid(InputSatz, 98, 3))
                                Bn = CLng(Mid(InputSatz, 101, 2))
                            End If

                            ' Format turns the integers into two-digit strings, so 7 becomes "07",
                            ' which SetZiPerDatum needs to build its "01.MM.YY" date.
                            PerMonat = Format(PerMonat, "00")
                            PerJahr = Format(PerJahr, "00")
                            ' Obj here comes from positions 93-97, the same number that is stored
                            ' as ObjNr.
                            ObjStatus = GetObjektMonatsstatus(Obj)
                            ' ZiPerDat stays empty when the decoded period is not a valid date or
                            ' lies more than six months from the object's status date.
                            .Item("ZiPerDat") = SetZiPerDatum(PerMonat, PerJahr, ObjStatus)
                        End If
                    End If
                End If

                ' All three numbers are 0 only for a non-numeric purpose field, since a numeric
                ' one always stores a Bn of at least 1. In every other case bookability follows
                ' the ObjChekk outcome, so an ambiguous key 00 match stays unbookable even though
                ' its numbers are filled.
                If (.Item("ZiObjNr") = 0 And .Item("ZiBeNr") = 0 And .Item("ZiBnNr") = 0) Then _
                    .Item("ZiUnverbuchbar") = True Else .Item("ZiUnverbuchbar") = Not objBeBnGefunden
                ' A more specific reason set earlier (non-numeric or duplicate) is kept; only
                ' otherwise is the generic not-found text with the tried numbers used.
                If Not objBeBnGefunden And .Item("ZiUnverbuchbarInfo") = "" Then _
                    .Item("ZiUnverbuchbarInfo") = "Obj-/Be-/Bn-Nummer ist nicht vorhanden: " & verwZweck

                ' The counter is only incremented once the row is fully built, so records that end
                ' in the date abort or an earlier error do not use up a number.
                .Item("ZiNr") = _interestNumber

                'hier das Bu-Datum
                .Item("ZiDatum") = Mid(InputSatz, 115, 2) & "/" & Mid(InputSatz, 113, 2) & "/" & Mid(InputSatz, 111, 2)
                ' The amount at 6–16 is in cents: "00000012345" gives 123.45.
                .Item("ZiBetrag") = CDbl(Mid(InputSatz, 6, 11)) / 100
                .Item("ZiAuszNr") = Mid(InputSatz, 103, 6)
                .Item("ZiBereichKz") = ""

                .Item("ZiUmsart") = Mid(InputSatz, 1, 2)

                .Item("ZiText") = ""
                .Item("ZiKontozahlpfl") = Mid(InputSatz, 29, 11)
                .Item("ZiInstZahlpfl") = Mid(InputSatz, 24, 5)
                ' A non-numeric voucher number in the input box is stored as 0.
                Dim ZiBelegNr As Integer = 0
                If IsNumeric(inpBelegNr.Text) Then
                    ZiBelegNr = CInt(inpBelegNr.Text)
                End If
                .Item("ZiBelegNr") = ZiBelegNr

                'nullFelder mit default-Werten setzen, sonst gibts einen Fehler bei der Verbuchung
                .Item("ZiAuftraggeber") = ""
                .Item("ZiIBAN") = ""
                .Item("ZiBIC") = ""
                .Item("ZiObjKategorie") = ""
                .Item("ZiIBANEmpf") = ""
                .Item("ZiBICEmpf") = ""
            End With

            _interestNumber += 1

            ' The row is only attached to WrkData here, after every column has been set.
            WrkData.Rows.Add(ReSuIndx)

        Catch ex As Exception
            err.ProgrammName = "frmZahlscheine, in ZiSatzErstellen"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the record must be skipped, either because the user chose to abort on an
    ''' out-of-range date or because an error occurred. Along the way it keeps the lowest and
    ''' highest date seen in two labels, which serve as the running state; an empty label means no
    ''' date has been seen yet.
    ''' </summary>
    Private Function PrüfeDatumInDatenträgerBenutzerAbbruch _
        (ByVal vergleichsDatum As Date, ByVal vonDatum As Date, ByVal bisDatum As Date) As Boolean
        Try
            Dim MsgTxt As String

            If lblDatumNiedrigstes.Text = "" Then lblDatumNiedrigstes.Text = CStr(vergleichsDatum)
            If lblDatumHöchstes.Text = "" Then lblDatumHöchstes.Text = CStr(vergleichsDatum)

            ' After the first date both labels hold it, so each later date moves at most one
            ' bound; with 10.03 and 20.03 shown, 05.03 lowers only the lower bound.
            If vergleichsDatum < CDate(lblDatumNiedrigstes.Text) Then lblDatumNiedrigstes.Text = CStr(vergleichsDatum) _
                Else If vergleichsDatum > CDate(lblDatumHöchstes.Text) Then lblDatumHöchstes.Text = CStr(vergleichsDatum)

            ' Lets the form process pending messages so the updated labels are repainted during a
            ' long import.
            System.Windows.Forms.Application.DoEvents()
            ' The question is asked until the user once declines to abort; after that,
            ' DatumGefundenBenutzerConfirmed suppresses it for later out-of-range dates.
            If (vergleichsDatum < vonDatum Or vergleichsDatum > bisDatum) And Not DatumGefundenBenutzerConfirmed Then

                MsgTxt = "in InputDatei kommt ein Datum: " & vergleichsDatum &
                    " vor, welches nicht im Bereich des Prüfdatums ist" & vbNewLine & vbNewLine &
                         "Möchten Sie abbrechen ?"

                ' Yes aborts: FehlerImErstenTeil is set, and returning True makes ZiSatzErstellen
                ' skip this record.
                If MsgBox(MsgTxt, MsgBoxStyle.YesNo, "Bitte wählen Sie") = MsgBoxResult.Yes Then
                    FehlerImErstenTeil = True
                    PrüfeDatumInDatenträgerBenutzerAbbruch = True
                    Exit Function
                Else
                    DatumGefundenBenutzerConfirmed = True
                End If

            End If
            PrüfeDatumInDatenträgerBenutzerAbbruch = False
        Catch ex As Exception
            err.ProgrammName = "frmZahlscheine, in ZiSatzErstellen"
            err.VbStandardFehler(ex)
            ' An error counts as an abort, so the record is not added.
            PrüfeDatumInDatenträgerBenutzerAbbruch = True
        End Try
    End Function

    ''' <summary>
    ''' Reads the object's status date from ObjDaten. When there is no row, the column is null or
    ''' the query fails, the general Info.Monatsstatus is returned instead, so the caller always
    ''' gets a date.
    ''' </summary>
    Private Function GetObjektMonatsstatus(objNr As Integer) As Date
        Dim ObjLesMonatsstatus As Date

        Try
            Dim sqlstr As String = "SELECT ObjNummer, ObjHvStatusDatum FROM ObjDaten WHERE ObjNummer = " & objNr

            Dim dt As DataTable = dbMandant.GetDatenAsDataTable(sqlstr)
            If dt IsNot Nothing Then
                If dt.Rows.Count > 0 Then
                    If Not dt.Rows(0).IsNull("ObjHvStatusDatum") Then
                        ObjLesMonatsstatus = CDate(dt.Rows(0)("ObjHvStatusDatum"))
                        Return ObjLesMonatsstatus
                    End If
                End If
            End If

            Return Info.Monatsstatus

        Catch ex As Exception
            err.ProgrammName = "frmZahlscheine, in GetObjektMonatsstatus"
            err.VbStandardFehler(ex)

            Return Info.Monatsstatus
        End Try
    End Function

    ''' <summary>
    ''' Returns "MM.YY" only when 01.MM.YY is a valid date at most six calendar months away from the
    ''' object's status date, otherwise "". For example, "03","21" with a status of 31.08.2021 gives
    ''' a difference of 5 and returns "03.21", while a status of 01.10.2021 gives 7 and returns "".
    ''' </summary>
    Private Function SetZiPerDatum(ByVal PerMM As String, ByVal PerJJ As String, ByVal objektMonStat As Date) As String

        Try
            If IsDate("01." & PerMM & "." & PerJJ) Then
                Dim Module1PerDat As Date = CDate("01." & PerMM & "." & PerJJ)

                Dim PerDatJahrDiff As Integer = CInt(DateDiff(DateInterval.Month, Module1PerDat, objektMonStat))
                If PerDatJahrDiff > 6 Or PerDatJahrDiff < -6 Then
                    Return ""
                Else
                    Return PerMM & "." & PerJJ
                End If
            Else
                Return ""
            End If
        Catch ex As Exception
            err.ProgrammName = "frmZahlscheine, in SetZiPerDatum"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Decodes a two-digit period key into a list of year then month (two-digit year) relative to
    ''' the booking date in inpBuDatum, or returns an empty list on error.
    ''' </summary>
    Private Function PerDatumEntschlüsseln _
        (ByVal Schlüssel As Integer) _
        As List(Of Integer)
        Dim PLen As Decimal
        Dim PerJahrMonate As Integer
        Dim Perzu As Integer
        Dim PerJahr As Integer = 0
        Dim PerMonat As Integer = 0
        Dim PerBuJahr As Date
        Dim BuJahr As Integer

        ' This is parsed outside the Try, so an unreadable booking date reaches the caller's error
        ' handler rather than this one.
        Dim buDate = CDate(inpBuDatum.Text)

        'Mittels Buchjahr kann entschlüsselt werden -> der Jahresbereich 
        'entsprechende Zeitrum (zwei Jahre, ein Jahr, 4 Monate) kann anhand des Buchjahr feststellen werden:
        Try
            PerBuJahr = CDate(DateSerial(Year(buDate), Month(buDate), 1))

            ' Key values are counted in 70-month steps from the fixed start date. The loop keeps
            ' the last step starting on or before the booking month, which sets Perzu = 70·x and
            ' BuJahr to the year the following step begins; a booking month before the start
            ' leaves both at 0.
            For x = 0 To 10
                If CDate(DateAdd("m", 70 * x, "01-04-2003")) <= PerBuJahr Then
                    Perzu = 70 * x
                    BuJahr = DatePart("yyyy", DateAdd("m", 70 * (x + 1), "01-04-2003"))
                End If
            Next x


            ' Keys 19 to 32 are shifted one more 70-month step when the booking year is within one
            ' year of BuJahr.
            If Schlüssel >= 19 And Schlüssel <= 32 Then 'ab sep 09 satz
                If DatePart("yyyy", PerBuJahr) >= BuJahr - 1 And DatePart("yyyy", PerBuJahr) <= BuJahr + 1 Then _
                    Perzu = Perzu + 70
            End If

            ' Example for keys below 90: key 40 with Perzu 140 gives 180 + 1052 = 1232. 1232 / 12
            ' floors to 102, so PerJahr is 108 and PerMonat is 1232 − 1224 = 8. Since 108 exceeds
            ' 99, the result is year 16, month 8.
            If Schlüssel < 90 Then
                ' For processing years before 2004, only keys under 70 are shifted, by a flat 70,
                ' and Perzu is ignored.
                If VerarbBuchjahr < 2004 Then
                    'old formel
                    If Schlüssel < 70 Then Schlüssel = Schlüssel + 70
                Else
                    Schlüssel = Schlüssel + Perzu
                End If
                Schlüssel = Schlüssel + 1052
                PLen = Schlüssel / 12
                PerJahr = Convert.ToInt32(Int(PLen))
                PerJahrMonate = PerJahr * 12
                PerJahr = PerJahr + 6
                PerMonat = Schlüssel - PerJahrMonate
                ' A remainder of 0 means the twelfth month of the previous year: a total of 1128
                ' gives 94 + 6 = 100 and month 0, which becomes month 12 of year 99.
                If PerMonat = 0 Then
                    'letzter Monat, damit nicht das nächste Jahr genommen wird
                    PerMonat = 12
                    PerJahr = PerJahr - 1
                End If
                If PerJahr > 99 Then PerJahr = PerJahr - 92
            Else
                ' Keys of 90 and more use a fixed 70-month shift instead of Perzu, add 1058
                ' instead of 1052 and subtract 100 instead of 92. For example, key 95 gives 165 +
                ' 1058 = 1223, which floors to 101, so PerJahr is 107 and the month 11, giving
                ' year 07, month 11.
                If VerarbBuchjahr < 2004 Then
                    If Schlüssel < 70 Then Schlüssel = Schlüssel + 70
                Else
                    Schlüssel = Schlüssel + 70
                End If
                Schlüssel = Schlüssel + 1058
                PLen = Schlüssel / 12
                PerJahr = Convert.ToInt32(Int(PLen))
                PerJahrMonate = PerJahr * 12
                PerJahr = PerJahr + 6
                PerMonat = Schlüssel - PerJahrMonate
                If PerMonat = 0 Then
                    PerMonat = 12
                    PerJahr = PerJahr - 1
                End If
                If PerJahr > 99 Then PerJahr = PerJahr - 100
            End If

            ' The order is year then month, which ZiSatzErstellen reads as index 0 and 1.
            Dim PerDatList = New List(Of Integer)
            PerDatList.Add(PerJahr)
            PerDatList.Add(PerMonat)

            Return PerDatList

        Catch ex As Exception
            err.ProgrammName = "frmZahlscheine, in PerDatumEntschlüsseln"
            err.VbStandardFehler(ex)

            Return New List(Of Integer)
        End Try
    End Function

End Class
