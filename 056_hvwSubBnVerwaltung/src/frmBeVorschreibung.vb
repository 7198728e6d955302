' Shows, for the sub-tenant whose numbers come from Info, the charges due over a period and the
' credit bookings received in it. Load fetches the sub-tenant row and fills the period from its
' move-in and move-out dates. The start button checks the period and runs RechnenBetrag, which
' queries charge items and bookings through VoCon. Load sets both connection paths before any
' query, and DatenbankenSchließen closes the connections again.
Imports hvwDBCon
Imports GlobaleProperties
Imports hvwAllgError.AllgFehler
Imports quariRa.allgFunktionen

Public Class frmBeVorschreibung
    Inherits quariRa.hvwStandardForm

    Dim SubBnData As DataTable
    Dim SubBnCon As New hvwDBConNET

    Dim VoData As DataTable
    Dim VoCon As New hvwDBConNET

    Dim ObjNr As Integer
    Dim BeNr As Integer
    Dim SubBnNr As Integer

    ''' <summary>
    ''' Runs on every visibility change as well as on closing, and closes both connections each
    ''' time.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        VoCon.schließen()
        SubBnCon.schließen()
    End Sub

    Private Sub frmBeVorschreibung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        err.DllName = "brariTo"


        Try
            MenuBar.Visible = False
            ToolBar.Visible = False

            SelObjNr.MaxWert = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength

            ' The font is scaled by Info.ScaleFaktor, and with AutoScaleMode Font the controls
            ' resize with it.
            Me.Font = New System.Drawing.Font(Me.Font.FontFamily, (Me.Font.Size) * Convert.ToSingle(Info.ScaleFaktor))
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font

            ObjNr = Info.ObjektNummer
            BeNr = Info.BeNummer
            SubBnNr = Info.SubBnNummer

            VoCon.pfad = Info.HvDbPfadMand
            SubBnCon.pfad = Info.HvDbPfadMand

            ' If no row matches, Rows(0) below throws, and the Catch reports the error with the
            ' labels partly filled.
            SubBnData = SubBnCon.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten WHERE SubBnObjNr = " & ObjNr & _
                                                                                     " AND SubBnBeNr = " & BeNr & _
                                                                                     " AND SubBnSubBnNr = " & SubBnNr)

            SelObjNr.Text = ObjNr
            SelBeNr.Text = BeNr
            SelSubBnNr.Text = SubBnNr

            lblSubBnName.Text = CType(SubBnData.Rows(0).Item("SubBnName"), String)
            With SubBnData.Rows(0)
                inpVorVonDatum2.Text = CType(.Item("SubBnBezugsDatum"), String)
                ' A move-out date not after the DateValue threshold counts as unset, so the period
                ' runs to a far-future month.
                If .Item("SubBnAuszugsDatum") <= DateValue("01.01.1900") Then
                    inpVorBisDatum2.Text = "12.2099"
                Else
                    inpVorBisDatum2.Text = CType(.Item("SubBnAuszugsDatum"), String)
                End If
            End With


        Catch ex As Exception
            err.ProgrammName = ("frmBeVorschreibung, in FormLoad")
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBeenden.Click
        ' Dispose follows Close so the form's resources are released at once.
        Close()
        Dispose()
    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        ' And evaluates both IsDate checks. The calculation runs only when both fields parse;
        ' otherwise a five-second error balloon appears.
        If Not (IsDate(inpVorBisDatum2.Text) And IsDate(inpVorVonDatum2.Text)) Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine gültigen Datumswerte eingegeben.", ToolTipIcon.Error)
        Else
            RechnenBetrag()
        End If
    End Sub

    'Berechnung notwendig, weil mehrere Vorschreibungen für einen SubBn 
    'in einem Monat berechnet werden müssen 
    'und keine Laufzeiten für einzelne Vorschreibungen vorhanden sind
    'Geht nicht über einzelne Datumsfunktion wie in SubBnAusz 
    Private Sub RechnenBetrag()
        Dim SubVoPoBetrag As Decimal
        Dim SumBuchungsBetrag As Decimal
        Dim SubBnLfdNr As Integer
        Dim VonDat As Date
        Dim BisDat As Date
        ' These locals hide the fields of the same name and are parsed from the selection controls
        ' instead.
        Dim ObjNr As Long
        Dim BeNr As Long
        Dim SubBnNr As Long
        Dim Monate As Integer
        Dim Ausz_Betrag As Decimal
        Dim sAbDatum As Date

        VonDat = inpVorVonDatum2.Text
        BisDat = funktionen.dhLastDayinMonth(inpVorVonDatum2.Text)



        Ausz_Betrag = 0

        ObjNr = CLng(SelObjNr.Text)
        BeNr = CLng(SelBeNr.Text)
        SubBnNr = CLng(SelSubBnNr.Text)

        ' Charge items are filtered on object and unit number and a non-zero amount.
        ' SelectVorschrNetto is multiplied by a month count below, so it acts as a monthly amount.
        VoData = VoCon.abfrageAusführen("SELECT SubVoPoBetrag AS SelectVorschrNetto, SubVoPoAbDatum, SubVoPoBisDatum " & _
                                        "FROM SubVorschreibungen AS vs INNER JOIN AllgPostenDaten AS pd ON vs.SubVoPoNr = pd.PoNr " & _
                                        "WHERE SubVoPoObjNr = " & ObjNr & _
                                        " AND SubVoPoBeNr = " & BeNr & _
                                        " AND SubVoPoBetrag <> 0 ")


        For Each dr As DataRow In VoData.Rows
            With dr
                Monate = 0

                ' Items ending before the period or starting after it add nothing; the empty
                ' branches leave Monate at zero.
                If .Item("SubVoPoBisDatum") < DateValue(inpVorVonDatum2.Text) Then

                ElseIf (.Item("SubVoPoAbDatum") > DateValue(inpVorBisDatum2.Text)) Then

                Else
                    ' Item starts inside the period and runs to or past its end, so it counts from
                    ' item start to period end. DateDiff "M" counts month boundaries, so one is
                    ' added. Example: 100 starting in March, period ending in May gives 2 + 1 = 3
                    ' months and adds 300.
                    If (.Item("SubVoPoAbDatum") >= DateValue(inpVorVonDatum2.Text) And _
                        .Item("SubVoPoBisDatum") >= DateValue(inpVorBisDatum2.Text)) Then
                        Monate = DateDiff("M", .Item("SubVoPoAbDatum"), DateValue(inpVorBisDatum2.Text)) + 1
                        Ausz_Betrag = Ausz_Betrag + .Item("SelectVorschrNetto") * Monate
                    ElseIf (.Item("SubVoPoAbDatum") <= DateValue(inpVorVonDatum2.Text) And _
                            .Item("SubVoPoBisDatum") <= DateValue(inpVorBisDatum2.Text)) Then
                        Monate = DateDiff("M", DateValue(inpVorVonDatum2.Text), .Item("SubVoPoBisDatum")) + 1
                        Ausz_Betrag = Ausz_Betrag + .Item("SelectVorschrNetto") * Monate
                    ElseIf (.Item("SubVoPoAbDatum") > DateValue(inpVorVonDatum2.Text) And _
                            .Item("SubVoPoBisDatum") < DateValue(inpVorBisDatum2.Text)) Then
                        Monate = DateDiff("M", .Item("SubVoPoAbDatum"), .Item("SubVoPoBisDatum")) + 1
                        Ausz_Betrag = Ausz_Betrag + .Item("SelectVorschrNetto") * Monate
                    Else
                        Monate = DateDiff("M", DateValue(inpVorVonDatum2.Text), DateValue(inpVorBisDatum2.Text)) + 1
                        Ausz_Betrag = Ausz_Betrag + .Item("SelectVorschrNetto") * Monate
                    End If
                End If
            End With
        Next

        lblVorschBetr.Text = Format(Ausz_Betrag, "#,##0.00")


        VonDat = DateValue(inpVorVonDatum2.Text)
        BisDat = DateValue(inpVorBisDatum2.Text)
        ' Only the booking query uses this month-adjusted end; the charge loop above compared the
        ' entered dates directly.
        BisDat = funktionen.dhLastDayinMonth(BisDat)

        ' Sums only rows marked "H" for this sub-tenant. The dates are inserted as text into
        ' DateValue calls in the SQL.
        VoData = VoCon.abfrageAusführen("SELECT SUM(SubBbBetrag) AS SUMBETRAG FROM SubBestandnehmerBuchungen WHERE " & _
                                        "SubBbObjNr = " & ObjNr & " AND " & _
                                        "SubBbBeNr = " & BeNr & " AND " & _
                                        "SubBbSubBnNr = " & SubBnNr & " AND " & _
                                        "SubBbDatum Between DateValue('" & VonDat & "') And DateValue('" & BisDat & "') AND " & _
                                        "SubBbSH = ""H""")

        ' SUM over no matching rows gives one NULL row, so both the empty table and DBNull yield
        ' zero.
        If VoData.Rows.Count = 0 Then
            SumBuchungsBetrag = 0.0
        Else
            With VoData.Rows(0)
                If (IsDBNull(.Item("SUMBETRAG"))) Then
                    SumBuchungsBetrag = 0.0
                Else
                    SumBuchungsBetrag = CDec(.Item("SUMBETRAG"))
                End If
            End With
        End If

        lblZahlungsbetrag.Text = Format(SumBuchungsBetrag, "#,##0.00")

    End Sub

End Class
