' Shows one tenant's name and occupancy period and works out two totals for a chosen period: the
' charges that fall in it and the bookings marked "H". The object, unit and tenant numbers come in
' through Info. Load reads the tenant record and fills the date fields. Start checks both dates
' before RechnenBetrag queries through VoCon and writes both totals into labels. Both connections
' are closed on close and on every visibility change.
Imports GlobaleProperties
Imports quariRa.quariRa

Imports System.Data
Imports hvwDBCon

Public Class frmBeVorschreibung
    ' Datenbank zu "Betrieb"
    Dim BnData As DataTable
    Dim BnCon As New hvwDBConNET()
    ' Datenbank zu "Buchungen"
    Dim VoData As DataTable
    Dim VoCon As New hvwDBConNET()
    ' Pool Übergabeparameter werden losgelöst
    Dim ObjNr As Integer
    Dim BeNr As Integer
    Dim BnNr As Integer


    ''' <summary>
    ''' This handler also runs on VisibleChanged, so the connections are closed whenever the form is
    ''' shown or hidden, not only when it is closed.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        VoCon.schließen()
        BnCon.schließen()
    End Sub

    Private Sub frmBeVorschreibung_Load(sender As Object, e As EventArgs) Handles Me.Load
        err.DllName = "brariTo"
        Try
            MenuBar.Visible = False
            ToolBar.Visible = False
            SelObjNr.MaxWert = HvwProperties.hvwProperties.MaxObjNrLength
            Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * Info.ScaleFaktor)
            Me.AutoScaleMode = AutoScaleMode.Font
            ObjNr = Info.ObjektNummer
            BeNr = Info.BeNummer
            BnNr = Info.BnNummer
            VoCon.pfad = Info.HvDbPfadMand
            BnCon.pfad = Info.HvDbPfadMand
            ' The numbers are joined into the SQL text. If no tenant row matches, Rows(0) below
            ' throws, err reports it, and the rest of the load is skipped.
            BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & ObjNr & " AND BnBeNr = " & BeNr & " AND BnBnNr = " & BnNr)
            ' Aufruf aus "Buchen" - dann kann alles übernommen werden
            SelObjNr.Text = ObjNr
            SelBeNr.Text = BeNr
            SelBnNr.Text = BnNr
            lblBnName.Text = BnData.Rows(0).Item("BnName")
            With BnData.Rows(0)
                inpVorVonDatum2.Text = .Item("BnBezugsDatum")
                ' A move-out date on or before 01.01.1900 counts as no move-out, so the period is
                ' left open until "12.2099".
                If .Item("BnAuszugsDatum") <= DateValue("01.01.1900") Then
                    inpVorBisDatum2.Text = "12.2099"
                Else
                    inpVorBisDatum2.Text = .Item("BnAuszugsDatum")
                End If
            End With

        Catch ex As Exception
            err.ProgrammName = "frmBeVorschreibung, in FormLoad"
            err.VbStandardFehler(ex)
            Exit Sub
        End Try
    End Sub

    Private Sub cmdBeenden_Click(sender As Object, e As EventArgs) Handles cmdBeenden.Click
        ' The form is closed and then disposed, so this instance cannot be shown again.
        Me.Close()
        Me.Dispose()

    End Sub

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        ' Both fields must parse as dates. Otherwise a balloon is shown for 5000 ms and nothing is
        ' computed.
        If IsDate(inpVorBisDatum2.Text) And IsDate(inpVorVonDatum2.Text) Then
            RechnenBetrag()
        Else
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine gültigen Datümer eingegeben.", ToolTipIcon.Error)
        End If

    End Sub

    Private Sub RechnenBetrag()

        Dim auszugBetrag As Decimal
        Dim vorsBetrag As Decimal
        Dim dBuStart, dBuEnd As Date
        Dim Monate As Integer
        dBuStart = CDate(inpVorVonDatum2.Text)
        dBuEnd = funktionen.dhLastDayinMonth(inpVorVonDatum2.Text)

        auszugBetrag = 0
        Dim sel_ObjNr = CLng(SelObjNr.Text)
        Dim sel_BeNr = CLng(SelBeNr.Text)
        Dim sel_BnNr = CLng(SelBnNr.Text)
        ' nur Vorschreibungen, die im Bereich inpVorVonDatum2 bis inpVorBisDatum2 liegen
        VoData = VoCon.abfrageAusführen("SELECT VoPoBetrag AS SelectVorschrNetto, VoPoAbDatum, VoPoBisDatum FROM Vorschreibungen AS vs INNER JOIN AllgPostenDaten AS pd ON vs.VoPoNr = pd.PoNr WHERE VoPoObjNr = " & sel_ObjNr & " AND VoPoBeNr = " & sel_BeNr & " AND VoPoBetrag <> 0 ")
        For Each vorschrs As DataRow In VoData.Rows
            With vorschrs
                Monate = 0
                ' Rows that end before the period starts or begin after it ends add nothing.
                If .Item("VoPoBisDatum") < DateValue(inpVorVonDatum2.Text) Then
                ElseIf .Item("VoPoAbDatum") > DateValue(inpVorBisDatum2.Text) Then
                Else
                    ' The row starts inside the period and runs to its end or beyond, so months
                    ' are counted from the row's start to the period end. DateDiff("m") counts
                    ' month boundaries, so +1 makes it inclusive.
                    If .Item("VoPoAbDatum") >= DateValue(inpVorVonDatum2.Text) And .Item("VoPoBisDatum") >= DateValue(inpVorBisDatum2.Text) Then
                        Monate = DateDiff("m", .Item("VoPoAbDatum"), DateValue(inpVorBisDatum2.Text)) + 1
                        vorsBetrag = vorsBetrag + (.Item("SelectVorschrNetto") * Monate)
                    ElseIf .Item("VoPoAbDatum") <= DateValue(inpVorVonDatum2.Text) And .Item("VoPoBisDatum") <= DateValue(inpVorBisDatum2.Text) Then
                        Monate = DateDiff("m", DateValue(inpVorVonDatum2.Text), .Item("VoPoBisDatum")) + 1
                        vorsBetrag = vorsBetrag + (.Item("SelectVorschrNetto") * Monate)
                    ' The row lies wholly inside the period. For example, May to August gives 3
                    ' boundaries + 1 = 4 months of the amount.
                    ElseIf .Item("VoPoAbDatum") > DateValue(inpVorVonDatum2.Text) And .Item("VoPoBisDatum") < DateValue(inpVorBisDatum2.Text) Then
                        Monate = DateDiff("m", .Item("VoPoAbDatum"), .Item("VoPoBisDatum")) + 1
                        vorsBetrag = vorsBetrag + (.Item("SelectVorschrNetto") * Monate)
                    Else
                        ' The remaining case is a row that covers the whole period, so every month
                        ' of the period is charged.
                        Monate = DateDiff("m", DateValue(inpVorVonDatum2.Text), DateValue(inpVorBisDatum2.Text)) + 1
                        vorsBetrag = vorsBetrag + (.Item("SelectVorschrNetto") * Monate)
                    End If
                End If

            End With
        Next

        lblVorschBetr.Text = Format(vorsBetrag, "#,##0.00")
        dBuStart = DateValue(inpVorVonDatum2.Text)
        dBuEnd = DateValue(inpVorBisDatum2.Text)
        ' The end date goes through funktionen.dhLastDayinMonth before it bounds the booking
        ' query.
        dBuEnd = funktionen.dhLastDayinMonth(dBuEnd)
        VoData = VoCon.abfrageAusführen("SELECT SUM(BbBetrag) AS SUMBETRAG FROM BestandnehmerBuchungen WHERE BbObjNr = " & sel_ObjNr & " AND BbBeNr = " & sel_BeNr & " AND BbBnNr = " & sel_BnNr & " AND BbDatum Between DateValue('" & dBuStart & "') And DateValue('" & dBuEnd & "') AND BbSH = ""H""")
        If VoData.Rows.Count = 0 Then
            auszugBetrag = 0
        Else
            With VoData.Rows(0)
                ' SUM over no matching rows returns one row holding NULL, which is shown as 0.
                If IsDBNull(.Item("SUMBETRAG")) Then
                    auszugBetrag = 0
                Else
                    auszugBetrag = .Item("SUMBETRAG")
                End If
            End With
        End If
        lblZahlungsbetrag.Text = Format(auszugBetrag, "#,##0.00")
    End Sub


End Class
