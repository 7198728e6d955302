' Builds the per-object rows of a report supplement from account and booking data, and stores each
' object's yearly expense totals. The three Neue…Updaten methods each load the row of
' ObjBeiblJahresSummen for one expense type (1, 2 or 3) and the year of inpAbrBisDatum, then
' insert or overwrite it with the negated total from ObjSummen and write it back. KontoVerarb
' turns one account row into rows of ÜbergabeTabelleObj. It first calls BuchungenDetailSelect or
' BuchungenSelectMonatsSummen, which fill the shared BuData that its loops then read.
' VerglBeiblPos carries state between KontoVerarb calls. Every method reports exceptions through
' err and does not rethrow them.
Imports combit
Imports combit.ListLabel24
Imports System.Data.SqlClient
Imports hvwDBCon
Imports quariRa
Imports hvwAllgError
Imports hvwZwInfo
Partial Public Class frmBeiblatt
        Inherits quariRa.hvwStandardForm

    '================================
    '2.1. Deklarationen allgemein
    '================================

    Dim ObDataGross As DataTable
    ''' <summary>
    ''' Holds the yearly summary row for expense type 3; the type-2 and type-1 tables below follow
    ''' the same pattern, each owned by its own connection object.
    ''' </summary>
    Dim ObDataInstandh As DataTable
    Dim ObDataInstands As DataTable
    ''' <summary>
    ''' Shared result of the last booking query; the select methods replace it wholesale, and on
    ''' failure they leave an empty table so callers' loops simply run zero times.
    ''' </summary>
    Dim BuData As DataTable
    ''' <summary>
    ''' Last position number printed by KontoVerarb; it is not reset in this code, so it persists
    ''' across calls and objects until changed elsewhere.
    ''' </summary>
    Dim VerglBeiblPos As Integer

    ''' <summary>
    ''' Upserts the type-2 summary row: with no row for object and year, a new one is added only
    ''' when ObjInstandsAktivSch is set and the sum is nonzero; an existing row is overwritten under
    ''' the same condition and otherwise left as stored. An ObjAufwInstands of 1200 is stored as
    ''' BeiblBetrag -1200.
    ''' </summary>
    Private Sub NeueObjInstandsUpdaten(ObjRow As DataRow)
        Try
            Dim Pr_ObjStandsAktiv As Boolean, Pr_ObjAufwStandShldNew As Decimal, Pr_SummeVorjAfa As Decimal
            Dim Pr_Jahr As Integer, Pr_ObjAufwInstands As Decimal

            ' CDate throws on text that is not a date; the Catch below then reports it and nothing
            ' is written.
            Pr_Jahr = CDate(inpAbrBisDatum.Text).Year
            ' Only Rows(0) is used below, so if several rows match, the others are never touched.
            ObDataInstands = ObConInstands.abfrageAusführen("SELECT * from ObjBeiblJahresSummen WHERE BeiblObjNr = " & ObjRow.Item("ObjNummer") & " AND BeiblAufwArt = " & 2 & " AND BeiblJahr = " & Pr_Jahr)
            If ObDataInstands.Rows.Count = 0 Then
                If ObjSummen.ObjInstandsAktivSch And ObjSummen.ObjAufwInstands <> 0 Then
                    Dim WrkRowInstands As DataRow = ObDataInstands.NewRow
                    With WrkRowInstands
                        .Item("BeiblObjNr") = ObjRow.Item("ObjNummer")
                        .Item("BeiblAufwArt") = 2
                        .Item("BeiblBetrag") = -ObjSummen.ObjAufwInstands
                        .Item("BeiblJahr") = Pr_Jahr
                        ' New rows always get 10 depreciation years; the update branch never
                        ' changes this value on existing rows.
                        .Item("BeiblAfaJahre") = 10
                    End With
                    ObDataInstands.Rows.Add(WrkRowInstands)
                Else
                    'keine NEw wenn nichts vorh. und kein U Wert vorhanden
                End If
            Else
                ' When the condition is false, the stored amount is kept rather than cleared, so a
                ' zero sum never overwrites an earlier value.
                With ObDataInstands.Rows.Item(0)
                    If ObjSummen.ObjInstandsAktivSch And ObjSummen.ObjAufwInstands <> 0 Then
                        .Item("BeiblBetrag") = -ObjSummen.ObjAufwInstands
                    End If
                End With
            End If
            ' Ends any pending edit before update so the added or changed row is part of what the
            ' connection writes back.
            Me.BindingContext(ObDataInstands).EndCurrentEdit()
            ObConInstands.update()
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in NeueObjInstandsUpdate"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same upsert for type 3, except that creating a new row depends on ObjInstandhNeu = 1 in the
    ''' object row, while overwriting an existing row depends on ObjInstandhAktivSch.
    ''' </summary>
    Private Sub NeueObjInstandhUpdaten(ObjRow As DataRow)
        Try
            Dim Pr_ObjInstandhAktiv As Boolean, Pr_ObjAufwInstandhShldNew As Decimal, Pr_SummeVorjAfa As Decimal
            Dim Pr_Jahr As Integer, Pr_ObjAufwInstandh As Decimal
            ' The year comes from the end date, so every row written in one run shares that year.
            Pr_Jahr = CDate(inpAbrBisDatum.Text).Year
            ObDataInstandh = ObConInstandh.abfrageAusführen("SELECT * from ObjBeiblJahresSummen WHERE BeiblObjNr = " & ObjRow.Item("ObjNummer") & " AND BeiblAufwArt = " & 3 & " AND BeiblJahr = " & Pr_Jahr)
            If ObDataInstandh.Rows.Count = 0 Then
                If ObjRow.Item("ObjInstandhNeu") = 1 And ObjSummen.ObjAufwInstandh <> 0 Then
                    Dim WrkRowInstandh As DataRow = ObDataInstandh.NewRow
                    With WrkRowInstandh
                        .Item("BeiblObjNr") = ObjRow.Item("ObjNummer")
                        .Item("BeiblAufwArt") = 3
                        .Item("BeiblBetrag") = -ObjSummen.ObjAufwInstandh
                        .Item("BeiblJahr") = Pr_Jahr
                        .Item("BeiblAfaJahre") = 10
                    End With
                    ObDataInstandh.Rows.Add(WrkRowInstandh)
                Else
                    'keine NEw wenn nichts vorh. und kein U Wert vorhanden
                End If
            Else
                ' Amount is negated as in the other two methods, keeping sign conventions
                ' consistent across types 1 to 3.
                With ObDataInstandh.Rows.Item(0)
                    If ObjSummen.ObjInstandhAktivSch And ObjSummen.ObjAufwInstandh <> 0 Then
                        .Item("BeiblBetrag") = -ObjSummen.ObjAufwInstandh
                    End If
                End With
            End If
            Me.BindingContext(ObDataInstandh).EndCurrentEdit()
            ObConInstandh.update()
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in NeueObjInstandhUpdate"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same upsert for type 1, gated in both branches by ObjGrossrepAktivSch and a nonzero
    ''' ObjAufwGrossrep.
    ''' </summary>
    Private Sub NeueObjGrossrepUpdaten(ObjRow As DataRow)
        Try
            Dim Pr_ObjGrossrepAktiv As Boolean, Pr_ObjAufwGrossrepShldNew As Decimal
            Dim Pr_Jahr As Integer, Pr_ObjAufwGrossrep As Decimal
            Pr_Jahr = CDate(inpAbrBisDatum.Text).Year
            ' Type 1 is looked up by object number, type and year, so at most one new row per
            ' object and year is added here.
            ObDataGross = ObConGross.abfrageAusführen("SELECT * from ObjBeiblJahresSummen WHERE BeiblObjNr = " & ObjRow.Item("ObjNummer") & " AND BeiblAufwArt = " & 1 & " AND BeiblJahr = " & Pr_Jahr)
            If ObDataGross.Rows.Count = 0 Then    'neue Zeile
                If ObjSummen.ObjGrossrepAktivSch And ObjSummen.ObjAufwGrossrep <> 0 Then
                    Dim WrkRowGross As DataRow = ObDataGross.NewRow
                    With WrkRowGross
                        .Item("BeiblObjNr") = ObjRow.Item("ObjNummer")
                        .Item("BeiblAufwArt") = 1
                        .Item("BeiblBetrag") = -ObjSummen.ObjAufwGrossrep
                        .Item("BeiblJahr") = Pr_Jahr
                        .Item("BeiblAfaJahre") = 10
                    End With
                    ObDataGross.Rows.Add(WrkRowGross)
                Else
                    'keine NEw wenn nichts vorh. und kein U Wert vorhanden
                End If
            Else
                With ObDataGross.Rows.Item(0)
                    If ObjSummen.ObjGrossrepAktivSch And ObjSummen.ObjAufwGrossrep <> 0 Then
                        .Item("BeiblBetrag") = -ObjSummen.ObjAufwGrossrep
                    End If
                End With
            End If
            Me.BindingContext(ObDataGross).EndCurrentEdit()
            ObConGross.update()
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in NeueObjGrossrepUpdate"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one request text row to ÜbergabeTabelleObjAntrag. The text names the marker, the
    ''' expense kind, the amount and year, then asks to spread the expense over RepJahre years and
    ''' approve the first share.
    ''' </summary>
    Private Sub ObjAntragZeilen(ObjRow As DataRow, SternchenTxt As String, RepArtTxt As String, RepBetrag As Decimal, RepArtTxt2 As String,
                           RepJahre As Integer, RepZehntel15tel As String)
        Try
            Dim WrkRowÜbergAuflöseObjAntrag As DataRow
            WrkRowÜbergAuflöseObjAntrag = ÜbergabeTabelleObjAntrag.NewRow
            WrkRowÜbergAuflöseObjAntrag.Item("ObjNr") = ObjRow.Item("ObjNummer")
            ' RepBetrag is negated before formatting, so the negative amounts used in the summary
            ' rows print as positive; -1234.5 becomes 1234.50 with the current culture's grouping
            ' and decimal separators.
            WrkRowÜbergAuflöseObjAntrag.Item("Text") = "Die mit " & SternchenTxt & " gekennzeichneten Positionen" &
                                                  " bilden " & RepArtTxt & " " & Format(-RepBetrag, "#,##0.00") & " für " & CDate(inpAbrBisDatum.Text).Year & "." & vbCrLf &
                                                  "Es wird beantragt, " & RepArtTxt2 & " auf " & RepJahre & " aufzuteilen und das erste " & RepZehntel15tel & " im Veranlagungsjahr zu genehmigen."
            ' AdrNr is filled only for the Herausgabe selection; in other modes the column keeps
            ' its default.
            If Auswahl.AuswahlArt = Auswahl.EAuswahlArt.Herausgabe Then WrkRowÜbergAuflöseObjAntrag.Item("AdrNr") = DruckAdrNr
            ÜbergabeTabelleObjAntrag.Rows.Add(WrkRowÜbergAuflöseObjAntrag)
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ObjAntragZeilen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Expands one account row into output rows, choosing the form by JKontoBeiblVerdichtKZ: 0
    ''' lists each booking, 1 writes a single row with the account balance, and any other value
    ''' writes one row per month with a nonzero sum.
    ''' </summary>
    Private Sub KontoVerarb(WrkRow As DataRow, ObjRow As DataRow, EinAusKz As String)
        'sub wegen Visual Basic : Kombination aus
        '1. Buchungen nur beim lfd. Gesch.Jahr und 2. Buchungen bis abr.bis/zum Stichtag zusammengezogen/ aufgerufen von 2 versch. Programmteilen aus
        Try
            Dim EinAusPos As String, ÜbergabeEinzelfeld1 As DataRow
            Dim SKZTxt As String
            Dim ÜbergabeEinzelfeld2 As DataRow, WrkDate As DateTime
            Dim BeiblVeridchtKZ As Object
            EinAusPos = ""
            With WrkRow
                ' The position number is printed only on the first row of a run. For positions 6,
                ' 6, 7 in sequence, EinAusPos becomes "06", "" and "07". With the checkbox off,
                ' VerglBeiblPos is not updated at all.
                If chkPosNrnMitdrucken.Checked = True Then
                    If .Item("JKontoBeiblPos") <> VerglBeiblPos Then
                        VerglBeiblPos = .Item("JKontoBeiblPos")
                        EinAusPos = Format(.Item("JKontoBeiblPos"), "00")
                    Else
                        EinAusPos = ""
                    End If
                Else
                    EinAusPos = ""
                End If
                BeiblVeridchtKZ = .Item("JKontoBeiblVerdichtKZ")
                ' The key is compared as Object, so 0 and 1 are matched by value; anything else,
                ' including values above 1, falls to monthly compression.
                Select Case BeiblVeridchtKZ
                    Case 0 'Einzelverdichtung
                        'Tabelle ÜbergabeTabelle wg. Sternchen Berechnung
                        'Aus Buchungen
                        BuchungenDetailSelect(ObjRow, WrkRow)

                        ' Relies on BuchungenDetailSelect having just refilled BuData for this
                        ' object and account; a failed query leaves it empty and yields no rows.
                        For Each Zeile As DataRow In BuData.Rows
                            With Zeile
                                ÜbergabeEinzelfeld1 = ÜbergabeTabelleObj.NewRow
                                ÜbergabeEinzelfeld1.Item("ObjNr") = ObjRow.Item("ObjNummer")
                                ÜbergabeEinzelfeld1.Item("EinAusKzText") = EinAusKz
                                ÜbergabeEinzelfeld1.Item("EinAusKz") = WrkRow.Item("JKontoBeiblPos")
                                ÜbergabeEinzelfeld1.Item("Text") = .Item("BuText1")
                                ' Debit postings ("S") are negated and all others are taken as
                                ' stored, so the sign of each single amount depends on the booking
                                ' side.
                                If .Item("BuSH") = "S" Then 'in der Bilanz kann es Einnahmen geben, die im Aufwand negativ erscheinen
                                    ÜbergabeEinzelfeld1.Item("Einzelbetrag") = -.Item("BuBetrag")
                                Else
                                    ÜbergabeEinzelfeld1.Item("Einzelbetrag") = .Item("BuBetrag")
                                End If
                                ÜbergabeEinzelfeld1.Item("Konto") = WrkRow.Item("JBuKontoNr")
                                ÜbergabeEinzelfeld1.Item("Beleg") = Format(.Item("BuBelegNr"), "00000")
                                ÜbergabeEinzelfeld1.Item("Datum") = Format(.Item("BuDatum"), "dd.MM.yyyy")
                                ÜbergabeEinzelfeld1.Item("KontoBez") = RTrim(WrkRow.Item("JKontobezeichnung"))
                                ÜbergabeEinzelfeld1.Item("EinAusPos") = EinAusPos
                                If Auswahl.AuswahlArt = Auswahl.EAuswahlArt.Herausgabe Then ÜbergabeEinzelfeld1.Item("AdrNr") = DruckAdrNr
                                ÜbergabeTabelleObj.Rows.Add(ÜbergabeEinzelfeld1)
                            End With
                        Next
                    ' One summary row: its text is two spaces, the start month and year, a dash,
                    ' the end month and year, then any marker from SternchenKennzeichnung; the
                    ' amount is JKontoSaldo unchanged.
                    Case 1 'Verdichtung

                        ÜbergabeEinzelfeld2 = ÜbergabeTabelleObj.NewRow
                        ÜbergabeEinzelfeld2.Item("ObjNr") = ObjRow.Item("ObjNummer")
                        ÜbergabeEinzelfeld2.Item("EinAusKzText") = EinAusKz
                        ÜbergabeEinzelfeld2.Item("EinAusKz") = WrkRow.Item("JKontoBeiblPos")
                        ÜbergabeEinzelfeld2.Item("Text") = "  " & Format(CDate(inpAbrVonDatum.Text), "MM.yyyy") & "-" &
                                                              Format(CDate(inpAbrBisDatum.Text), "MM.yyyy") & SternchenKennzeichnung(WrkRow, ObjRow)
                        ÜbergabeEinzelfeld2.Item("Einzelbetrag") = .Item("JKontoSaldo")
                        ÜbergabeEinzelfeld2.Item("Konto") = .Item("JBuKontoNr")
                        ÜbergabeEinzelfeld2.Item("KontoBez") = RTrim(.Item("JKontobezeichnung"))
                        ÜbergabeEinzelfeld2.Item("EinAusPos") = EinAusPos
                        If Auswahl.AuswahlArt = Auswahl.EAuswahlArt.Herausgabe Then ÜbergabeEinzelfeld2.Item("AdrNr") = DruckAdrNr
                        ÜbergabeTabelleObj.Rows.Add(ÜbergabeEinzelfeld2)
                    ' BuchungenSelectMonatsSummen must run first; it replaces BuData with one row
                    ' per month that has bookings.
                    Case Else 'Monatsverdichtung
                        'Aus Buchungen
                        BuchungenSelectMonatsSummen(.Item("JBuKontoNr"), ObjRow.Item("ObjNummer"))
                        For Each Zeile As DataRow In BuData.Rows
                            With Zeile
                                ' Months whose sum cancels to zero are skipped, so no empty month
                                ' line is printed.
                                If .Item("MonKontoSaldo") <> 0 Then
                                    ÜbergabeEinzelfeld2 = ÜbergabeTabelleObj.NewRow
                                    ÜbergabeEinzelfeld2.Item("ObjNr") = ObjRow.Item("ObjNummer")
                                    ÜbergabeEinzelfeld2.Item("EinAusKzText") = EinAusKz
                                    ÜbergabeEinzelfeld2.Item("EinAusKz") = WrkRow.Item("JKontoBeiblPos")
                                    ' Column 1 is the unnamed month number from the query's
                                    ' datepart; the year is taken from the end date and rendered
                                    ' as the full month name and year in the current culture.
                                    WrkDate = DateSerial(CDate(inpAbrBisDatum.Text).Year, .Item(1), 1)
                                    ÜbergabeEinzelfeld2.Item("Text") = Format(WrkDate, "MMMM yyyy")
                                    ÜbergabeEinzelfeld2.Item("Einzelbetrag") = .Item("MonKontoSaldo")
                                    ÜbergabeEinzelfeld2.Item("Konto") = WrkRow.Item("JBuKontoNr")
                                    ÜbergabeEinzelfeld2.Item("Beleg") = ""
                                    ÜbergabeEinzelfeld2.Item("Datum") = ""
                                    ÜbergabeEinzelfeld2.Item("KontoBez") = RTrim(WrkRow.Item("JKontobezeichnung"))
                                    ÜbergabeEinzelfeld2.Item("EinAusPos") = EinAusPos
                                    If Auswahl.AuswahlArt = Auswahl.EAuswahlArt.Herausgabe Then ÜbergabeEinzelfeld2.Item("AdrNr") = DruckAdrNr

                                    ÜbergabeTabelleObj.Rows.Add(ÜbergabeEinzelfeld2)
                                End If
                            End With
                        Next
                End Select
            End With
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in KontoVerarb"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sums signed amounts (BuBetrag times BuSHVorzeichen) per calendar month for one object and
    ''' account. It excludes correction-flagged rows and BuArt '90', and covers the start date
    ''' through the value funktionen.dhLastDayinMonth returns for the end date. The table name
    ''' carries the start date's year, while BuchungenDetailSelect uses the end date's year.
    ''' </summary>
    Private Sub BuchungenSelectMonatsSummen(SelKontoNr As String, Pr_ObjNr As String)
        Try
            BuData = BuCon.abfrageAusführen("SELECT SUM([BuBetrag] * BuSHVorzeichen) as MonKontoSaldo, " &
                                             " datepart('m', BuDatum) FROM ObjKanzleiBuchungen" & CDate(inpAbrVonDatum.Text).Year & " WHERE " &
                                             " BuObjNr = " & Pr_ObjNr & " AND rtrim(BuKontoNr) = '" & Replace(SelKontoNr, "'", "''") &
                                             "' AND ((BuKorrKz) IS NULL " &
                                             " OR rtrim(BuKorrKz) = '') AND BuArt <> '90'" &
                                             " AND (BuDatum " &
                                            "Between datevalue('" & CDate(inpAbrVonDatum.Text) & "') AND datevalue('" & funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text)) &
                                             "')) " &
                                             " GROUP BY " &
                                             " datepart('m', BuDatum)")
        Catch ex As Exception
            ' An empty table keeps KontoVerarb's monthly loop from reading the previous query's
            ' data.
            BuData = New DataTable
            err.ProgrammName = "frmBeiblatt, in BuchungeSelectMonatsSummen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads single bookings for one object and account in date, voucher and booking-number order.
    ''' Account numbers are compared without trimming here, unlike the monthly query, and the BuArt
    ''' exclusion uses the padded literal '90  '.
    ''' </summary>
    Private Sub BuchungenDetailSelect(ObjRow As DataRow, WrkRow As DataRow)
        'Aufruf von BuchungenVerarb- Die Daten sammter werden in BuData eingestellt, die Verarbeitung in ÜbergabeTabelleObj erfolgt im Aufruf
        Try
            'Aus Buchungen
            'Buchungen der Positionen über der 70+ bis 71 (ansonsten Rekord Buchungen von 2001 und älteren Beibl.s falsch!!)
            BuData = BuCon.abfrageAusführen("SELECT  BuDatum, BuBelegNr, BuText1, BuText2, BuBetrag, BuSH" &
                                                 " FROM ObjKanzleiBuchungen" & CDate(inpAbrBisDatum.Text).Year & " WHERE" &
                                                " BuObjNr = " & ObjRow.Item("ObjNummer") & " AND NOT BuArt = '90  '" &
                                                " AND ((BuKorrKz) IS NULL " & " OR rtrim(BuKorrKz) = '')" &
                                                " AND (BuDatum " &
                                                "Between datevalue('" & CDate(inpAbrVonDatum.Text) & "') " &
                                                "AND datevalue('" & funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text)) & "')) " &
                                                  " AND BuKontoNr = '" & Replace(WrkRow.Item("JBuKontoNr").ToString(), "'", "''") & "'" & " ORDER BY BuDatum, BuBelegNr, BuNr  ")
        Catch ex As Exception
            ' Replacing BuData on failure prevents the caller from listing bookings left over from
            ' an earlier account.
            BuData = New DataTable
            err.ProgrammName = "frmBeiblatt, in BuchungenDetailSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the marker appended to a compressed row's text, linking it to a request paragraph: "
    ''' *)" for positions 6 and 7, " **)" for 8 and " ***)" for 9, each only when its condition
    ''' holds.
    ''' </summary>
    Private Function SternchenKennzeichnung(WrkRow As DataRow, ObjRow As DataRow) As String
        Try
            ' Positions outside 6 to 9, or a failed condition, fall through to the empty string
            ' below.
            Select Case WrkRow.Item("JKontoBeiblPos")
                Case 6, 7
                    'Grossreparaturen
                    If ObjRow.Item("ObjGrossrepNeu") = 2 And ObjSummen.ObjGrossrepAktivSch Then Return " *)"

                ' Requires both the active flag and a nonzero sum, matching the condition the
                ' type-3 update uses for existing rows.
                Case 8
                    'Instandhaltung ohne Grossreparaturen
                    If ObjSummen.ObjInstandhAktivSch And ObjSummen.ObjAufwInstandh <> 0 Then Return " **)"

                ' Uses the manufacturing-cost flag and sum from ObjSummen; no yearly summary row
                ' for that kind is written in this code.
                Case 9
                    'Herstellulngsaufwand
                    If ObjSummen.ObjHerstAufwAktivSch And ObjSummen.ObjAufwHerstaufw <> 0 Then Return " ***)"

            End Select
            ' Reached whenever no Case returned, so the caller always gets a string it can
            ' concatenate.
            Return ""
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in SternchenKennzeichnung"
            err.VbStandardFehler(ex)
            ' On an exception the function still returns an empty string, so the row text simply
            ' lacks a marker.
            SternchenKennzeichnung = ""
        End Try
    End Function

End Class
