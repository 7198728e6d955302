' Checks whether the debit (Soll) and credit (Haben) totals of a chosen booking year balance and,
' on request, posts one balancing entry to account 999998. The start button and the toolbar OK
' button both run SHPruefung. It reads the two totals, shows them and, when they differ and the
' user's access right allows, passes the difference to AngleichungsBuchung, then reruns itself to
' show the new result. AngleichungsBuchung writes through the form-level connections BuCon and
' SsCon, whose paths are set on load. CountObjKanzleiBuchungen and Test are diagnostic helpers
' that only read data.
Imports hvwHilfsprogramme.funktionen
Imports hvwDBCon
Imports System.Windows.Forms

Public Class frmSHprüfen
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Bookings of account 999998 for the checked year, filled by AngleichungsBuchung so that
    ''' NewRow gets the year table's schema and BuCon.update can insert the added row.
    ''' </summary>
    Private BuData As DataTable
    Private BuCon As New hvwDBConNET

    ''' <summary>
    ''' Balance row of account 999998 holding SSBuNr, the running number given to the next balancing
    ''' entry.
    ''' </summary>
    Private SsData As DataTable
    Private SsCon As New hvwDBConNET
    ''' <summary>
    ''' Handles VisibleChanged as well as FormClosed, so hiding the form also closes both
    ''' connections.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        SsCon.schließen()
        BuCon.schließen()
    End Sub

    Private Sub frmSHprüfen_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            err.DllName = "hvwHilfsprogramme"
            SetToolstrip("1,2,9,10,", "0,1,2,3,4,5,6,7,8,9,10,12,")
            tscmdOK.ToolTipText = "Prüfe S/H"
            ' Both connections point at the client database path from Info, and the year field is
            ' prefilled with the current booking year.
            BuCon.pfad = Info.HvDbPfadMand
            SsCon.pfad = Info.HvDbPfadMand
            inpBuJahr.Text = Info.Buchungsjahr

        Catch ex As Exception
            err.ProgrammName = "frmSHprüfen, in Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Counts the rows in each per-year table from ObjKanzleiBuchungen1989 to
    ''' ObjKanzleiBuchungen2023, keyed by year; a year whose query returns Nothing is reported in a
    ''' message box and left out of the dictionary.
    ''' </summary>
    Private Sub CountObjKanzleiBuchungen()
        Dim liste As New Dictionary(Of Integer, Integer)
        Try
            Using con As New hvwDBConNET : con.pfad = Info.HvDbPfadMand
                Dim jahre As Integer() = {2020, 2021, 2022, 2023}
                For Jahr = 1989 To 2023

                    Dim tb = con.abfrageAusführen("SELECT BuObjNr, BuKontoNr, BuDatum, BuNr  FROM ObjKanzleiBuchungen" _
                                                  & Jahr.ToString & " ORDER BY BuObjNr, BuKontoNr, BuDatum;")
                    If tb Is Nothing Then
                        MsgBox("Nothing @Jahr: " & Jahr.ToString)
                    Else
                        liste.Add(Jahr, tb.Rows.Count)
                    End If
                Next
            End Using

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cmdStart_Click(sender As System.Object, e As System.EventArgs) Handles cmdStart.Click
        SHPruefung()
    End Sub

    Private Sub AngleichungsBuchung(SelectJahr As Integer, Differenz As Decimal)
        Try


            ' The default answer is 31 December of the checked year, e.g. 31.12.2023 for 2023; on
            ' cancel InputBox returns an empty string, which fails IsDate and ends the method.
            Dim CAngleichDat As Object = InputBox("Datum der Soll/Haben-Angleichungsbuchung eingeben:", "Datum Soll-/Haben-Angleichungsbuchung", "31.12." & SelectJahr)
            If Not IsDate(CAngleichDat) Then
                MsgBox("Datum für Soll/Haben-Angleichungsbuchung ist kein gültiger Datumswert")
                Exit Sub
            End If

            Dim DAngleichDat As Date = DateValue(CAngleichDat)
            Dim AngleichJahr As Integer = Year(DAngleichDat)
            ' The entry must fall in the checked year because it is written to that year's table
            ' ObjKanzleiBuchungen plus the year.
            If AngleichJahr <> SelectJahr Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Prüfjahr: " & SelectJahr & vbCrLf &
                                                  "Jahr in S/H-Angleichungsdatum: " & Year(DAngleichDat) & vbCrLf & vbCrLf &
                                                  "Jahr in Datum für Soll/Haben-Angleichungsbuchung muß gleich sein dem PrüfJahr", ToolTipIcon.Error)
                Exit Sub
            End If

            BuData = BuCon.abfrageAusführen("SELECT * from ObjKanzleiBuchungen" & SelectJahr & " where BuKontoNr = '999998'")

            ' SSBuNr is a per-year counter: the year's first balancing entry creates the balance
            ' row with 1, and each later entry adds 1, so a stored 3 becomes 4.
            SsData = SsCon.abfrageAusführen("SELECT * from ObjKanzleiSalden WHERE SSObjNr = 0 AND SSKontoNr = '999998' AND SSJJ = " & SelectJahr)
            Dim dr As DataRow
            With SsData
                If .Rows.Count = 0 Then
                    dr = SsData.NewRow
                    With dr
                        .Item("SSJJ") = SelectJahr
                        .Item("SSObjNr") = 0
                        .Item("SSKontoNr") = "999998"
                        .Item("SSBuNr") = 1
                    End With
                    .Rows.Add(dr)
                Else
                    With .Rows(0)
                        .Item("SSBuNr") += 1
                    End With

                End If
            End With
            ' Pending edits are committed and the counter is saved before the booking row is
            ' built, so the booking below reads the number just stored.
            BindingContext(SsData).EndCurrentEdit()
            SsCon.update()

            dr = Me.BuData.NewRow
            With dr
                .Item("BuBetrag") = 0
                .Item("BuSh") = ""
                .Item("BuUstBetrag") = 0
                .Item("BuText1") = ""
                .Item("BuText2") = ""
                .Item("BuGegKontoNr") = ""
                .Item("BuJournalNr") = 0
                .Item("BuJournalPlazierungNr") = 0
                .Item("BuSHVorzeichen") = 0
                .Item("BuArt") = ""
                .Item("BuHerkunft") = 0
                .Item("BuAusgabeNr") = 0
                .Item("BuBetr1") = 0
                .Item("BuKorrKz") = ""
                .Item("zeitstempel") = Format(Now, "dd.MM.yyyy")
                .Item("BuObjNr") = 0
                .Item("BuKontoNr") = "999998"
                .Item("BuDatum") = DAngleichDat
                .Item("BuBelegNr") = 0
                ' Successive balancing entries in one year therefore get the numbers 1, 2, 3 and
                ' so on.
                .Item("BuNr") = SsData.Rows(0)("SSBuNr")

                ' Differenz is Soll minus Haben. Soll 1,000.00 and Haben 900.00 give 100, booked
                ' as H 100 with sign 1, which raises Haben to match. Soll 900.00 and Haben
                ' 1,000.00 give -100, booked as S 100 with sign -1. The stored amount is the
                ' absolute difference.
                If Differenz > 0 Then
                    .Item("BuSh") = "H"
                    .Item("BuSHVorzeichen") = 1
                    .Item("BuBetrag") = Differenz
                Else
                    .Item("BuSh") = "S"
                    .Item("BuSHVorzeichen") = -1
                    .Item("BuBetrag") = -Differenz
                End If

                .Item("BuText1") = "S/H-Angleichungsbuchung vom " & Now
                .Item("BuHerkunft") = 99
            End With
            BuData.Rows.Add(dr)
            BindingContext(BuData).EndCurrentEdit()
            BuCon.update()

            Info.NotifyService.ShowBalloonTip(5000, "Angleichung durchgeführt", "Soll/Haben-Angleichungsbuchung auf Konto 999998 wurde gültig erstellt.", ToolTipIcon.Info)


        Catch ex As Exception
            err.ProgrammName = "frmSHprüfen, in Verarbeitung_Ende"
            err.VbStandardFehler(ex)
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Beim Erstellen der Angleichungsbuchung ist ein Fehler aufgetreten. Es wurde keine Buchung durchgeführt.", ToolTipIcon.Error)
        End Try
    End Sub

    Public Overrides Sub tscmdOK_Click(sender As System.Object, e As System.EventArgs)
        SHPruefung()
    End Sub
    Private Sub SHPruefung()
        Dim SelectJahr As Integer = 0
        Dim SummeH As Decimal = 0.0
        Dim SummeS As Decimal = 0.0
        Dim SumDiff As Decimal = 0.0

        ' An empty field or 0 is rejected first; any other text that is not an integer fails
        ' TryParse below.
        If inpBuJahr.Text = "" Or inpBuJahr.Text = "0" Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein gültiges Buchungsjahr angegeben.", ToolTipIcon.Error)
            Exit Sub
        End If

        If Not Integer.TryParse(inpBuJahr.Text, SelectJahr) Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein gültiges Buchungsjahr angegeben.", ToolTipIcon.Error)
            Exit Sub
        End If
        Try
            ' Row 0, column 1 is read as the Haben total and row 1, column 1 as the Soll total,
            ' and a null sum stays 0. If Nothing is returned, the check ends without a message.
            Dim SaldenTable As DataTable = funktionen.GetShCheckTable(SelectJahr, Info.HvDbPfadMand)
            If IsNothing(SaldenTable) Then Exit Sub

            If SaldenTable.Rows.Count > 0 Then
                If Not SaldenTable.Rows(0).IsNull(1) Then SummeH = CDec(SaldenTable.Rows(0)(1))
                If Not SaldenTable.Rows(1).IsNull(1) Then SummeS = CDec(SaldenTable.Rows(1)(1))
            End If

            ' The difference is positive when Soll exceeds Haben, and its sign decides the side of
            ' the balancing entry.
            SumDiff = SummeS - SummeH
            Dim MessText As String = "Summe Soll:     " & Format(SummeS, "#,##0.00") & vbCrLf _
                                     & "Summe Haben: " & Format(SummeH, "#,##0.00") & vbCrLf & vbCrLf
            Dim ErgebnisText As String = ""

            If SumDiff = 0 Then
                ErgebnisText = "Keine Differenz"
                lblErgebnisSH.Text = MessText & ErgebnisText
            Else
                ErgebnisText = "Soll-/Haben-Differenz von S " & SumDiff & " festgestellt !!!" & vbCrLf & vbCrLf &
                                "Soll eine Soll-/Haben-Angleichungsbuchung auf Fiktiv-Konto 999998 erstellt werden ?"
                lblErgebnisSH.Text = MessText & ErgebnisText
                ' The balancing entry is offered only when the SollHabenPrüfung right is 0 or 99;
                ' other users see the result in the label only.
                If Info.Zugriffsrecht.SollHabenPrüfung = 0 Or _
                    Info.Zugriffsrecht.SollHabenPrüfung = 99 Then
                    If MsgBox(MessText & ErgebnisText, MsgBoxStyle.YesNo, "ermittelte Soll-/Haben-Summen") = MsgBoxResult.Yes Then
                        AngleichungsBuchung(SelectJahr, SumDiff)
                        System.Threading.Thread.Sleep(500)
                        ' After a half-second pause the whole check runs again, so the label shows
                        ' the new totals. If no entry was written, for example because the date
                        ' was rejected, the difference remains and the question is asked again.
                        SHPruefung()
                    End If
                End If
            End If
            lblErgUberschr.Text = "Ergebnis S/H Prüfung " & inpBuJahr.Text
            lblErgUberschr.Visible = True
            Application.DoEvents()
        Catch ex As Exception
            err.ProgrammName = "frmSHprüfen, in Verarbeitung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only under an attached debugger. For each 2023 journal in BhJahresDaten that is not
    ''' marked "Gelöscht", it sums that journal's S and H bookings in ObjKanzleiBuchungen2023,
    ''' grouped by side.
    ''' </summary>
    Private Sub Test()
        If Not (Diagnostics.Debugger.IsAttached) Then Exit Sub
        Dim con As New hvwDBConNET : con.pfad = Info.HvDbPfadMand
        Dim summeH As Decimal = 0.0
        Dim summeS As Decimal = 0.0
        Dim ok As New List(Of Integer)
        Dim nok As New List(Of Integer)
        Dim bhJSaldieren As DataTable
        Using conBhJ As New hvwDBConNET : conBhJ.pfad = Info.HvDbPfadMand
            bhJSaldieren = conBhJ.abfrageAusführen("SELECT * FROM BhJahresDaten WHERE BhJahr = 2023 ORDER BY BhJournalNr;")
            For Each bhjRow As DataRow In bhJSaldieren.Rows
                If Not bhjRow.IsNull("BhJournalÜbSpezifikation") AndAlso
                    bhjRow("BhJournalÜbSpezifikation").ToString.IndexOf("Gelöscht") >= 0 Then
                    Continue For
                End If
                Dim dt2 As DataTable = con.abfrageAusführen("SELECT BuSH, Sum(BuBetrag) AS SummevonBuBetrag " _
                                                  & " FROM ObjKanzleiBuchungen2023 " _
                                                  & " WHERE (BuSh = 'S' OR BuSh = 'H') AND BuJournalNr = " _
                                                        & bhjRow("BhJournalNr") & " GROUP BY BuSH;")
                If dt2 Is Nothing Then
                    MsgBox("Warum NOTHING?")
                Else

                    ' A journal with no S or H bookings is put in nok.
                    If dt2.Rows.Count = 0 Then
                        nok.Add(bhjRow("BhJournalNr"))
                        Continue For
                    End If

                    If dt2.Rows(0).IsNull("SummevonBuBetrag") Then
                        MsgBox("Warum NULL?")
                    Else
                        summeH = 0
                        summeS = 0
                        If Not dt2.Rows(0).IsNull(1) Then
                            summeH = CDec(dt2.Rows(0)(1))
                        Else
                            MsgBox("Warum NULL?")
                        End If

                        ' With only one group, just one side exists, and the journal is put in ok
                        ' without any comparison.
                        If dt2.Rows.Count = 1 Then
                            ok.Add(bhjRow("BhJournalNr"))
                            Continue For
                        End If

                        If Not dt2.Rows(1).IsNull(1) Then
                            summeS = CDec(dt2.Rows(1)(1))
                        Else
                            MsgBox("Warum NULL?")
                        End If
                        ' With two groups, a nonzero difference puts the journal in nok, while a
                        ' balanced journal is added to neither list.
                        If summeS - summeH <> 0 Then nok.Add(bhjRow("BhJournalNr"))
                    End If
                End If

                ' Lets the form repaint and handle input between journals during the long loop.
                Application.DoEvents()
            Next
        End Using
        con.Dispose()

    End Sub
End Class
