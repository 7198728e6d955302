''' <summary>
''' A form that shows an object's prescription rows before and after a recalculation and lets the
''' user confirm or cancel it. Confirming or cancelling sets the shared KalkStarten flag, then
''' closes and disposes the form so the caller can read the flag. On load it points five database
''' connections at the client database, hides the extra grid columns and builds the month headers or
''' hides them for multi-month runs. GesamtPoMwstBilden sums, for the month of the first "before"
''' row, the rounded VAT of all other items that apply to that month.
''' </summary>
Public Class frmPoNeukalk
    ''' <summary>
    ''' Each query target has its own connection and result table, so a new query on one never
    ''' replaces another's data.
    ''' </summary>
    Private PoCon As New hvwDBCon.hvwDBConNET
    Private PoData As DataTable
    Private PostenCon As New hvwDBCon.hvwDBConNET
    Private PostenData As DataTable
    Private BeCon As New hvwDBCon.hvwDBConNET
    Private BeData As DataTable
    Private VorschrCon As New hvwDBCon.hvwDBConNET
    Private VorschrData As DataTable
    Private SchlCon As New hvwDBCon.hvwDBConNET
    Private SchlData As DataTable

    Public ausgewählteNummer As Integer = 0
    Public ausgewählterName As String = ""
    ''' <summary>
    ''' Item number left out of the VAT sum in GesamtPoMwstBilden.
    ''' </summary>
    Private kalkulPostenNr As Integer

    ''' <summary>
    ''' Runs when visibility changes and when the form closes. It closes all five connections, and
    ''' Me_Disposed closes them again when the form is disposed.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed

        SchlCon.schließen()
        VorschrCon.schließen()
        BeCon.schließen()
        PostenCon.schließen()
        PoCon.schließen()

    End Sub

    Private Sub Me_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        PoCon.schließen()
        PostenCon.schließen()
        BeCon.schließen()
        VorschrCon.schließen()
        SchlCon.schließen()
    End Sub

    ''' <summary>
    ''' The flag is set before Close so it is already in place when the caller continues after the
    ''' form goes away.
    ''' </summary>
    Public Overrides Sub tscmdOK_Click(sender As Object, e As EventArgs)

        KalkStarten = True
        Me.Close()
        Me.Dispose()

    End Sub

    Public Overrides Sub tscmdAbbruch_Click(sender As Object, e As EventArgs)

        KalkStarten = False
        Me.Close()
        Me.Dispose()
    End Sub

    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As EventArgs)

        ' The tooltip text serves as the toggle state, so any change to either literal stops the
        ' switch from working. The form grows to 912 to make room for the BN grid and shrinks back
        ' to 621 without it.
        If tsAuswahl.ToolTipText = "Zeige BN-Vorschreibungen an" Then
            grdBeVO.Visible = True
            Me.Height = 912
            tsAuswahl.ToolTipText = "BNs ausblenden"
        Else
            Me.Height = 621
            grdBeVO.Visible = False
            tsAuswahl.ToolTipText = "Zeige BN-Vorschreibungen an"
        End If

    End Sub

    Private Sub frmPoNeukalk_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim i As Integer = 0
            Dim Summe As Decimal
            Dim Summen(2) As Decimal

            PoCon.pfad = Info.HvDbPfadMand
            PostenCon.pfad = Info.HvDbPfadMand
            BeCon.pfad = Info.HvDbPfadMand
            VorschrCon.pfad = Info.HvDbPfadMand
            SchlCon.pfad = Info.HvDbPfadMand

            Call SetToolstrip("0,1,2,3,4,5,6,7,8,9,", "")

            'Anpassung der Spaltenüberschriften
            For i = 10 To grdVOVorher.Columns.Count - 1 'keine Anzeige der Spalten > 10 
                grdVOVorher.Columns(i).Visible = False
            Next
            For i = 10 To grdVONachher.Columns.Count - 1 'keine Anzeige der Spalten > 10 
                grdVONachher.Columns(i).Visible = False
            Next
            grdVONachher.ClearSelection()
            grdVOVorher.ClearSelection()
            ' When the recalculation spans several months, a single month range and its sums
            ' cannot apply, so the sum labels are hidden and an info label is shown instead.
            If HatMehrereMonate Then
                Label6.Visible = False
                Label5.Visible = False
                Label3.Visible = False
                Label4.Visible = False
                Label8.Visible = False
                Label68.Visible = False
                Label74.Visible = False
                Label70.Visible = False
                lblPoSummeNettoVorher.Visible = False
                lblPoSummeMwstVorher.Visible = False
                lblPoSummeBruttoVorher.Visible = False
                lblPoSummeNettoNachher.Visible = False
                lblPoSummeMwstNachher.Visible = False
                lblPoSummeBruttoNachher.Visible = False
            Else
                ' The month is not zero-padded, so month 3 gives "01.3." followed by the year. The
                ' end date comes from dhLastDayinMonth in short date format.
                Dim monatsString As String = "01." & KalkuliertFür.Month.ToString & "." & KalkuliertFür.Year.ToString & " bis " & funktionen.dhLastDayinMonth(KalkuliertFür).ToShortDateString
                lblVorNeukalHeader.Text = "Vorschreibung VOR Neukalkulation: " & monatsString
                lblNachNeukalHeader.Text = "Vorschreibung NACH Neukalkulation: " & monatsString
            End If
            lblInfoUnterschiedlicheMonate.Visible = HatMehrereMonate
            Me.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size * CSng(Info.ScaleFaktor))
            Me.AutoScaleMode = AutoScaleMode.Font

        Catch ex As Exception
            err.ProgrammName = "frmPoNeukalk, in FormLoad"
            err.VbStandardFehler(ex)
            Me.Close()
            Me.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 if the query finds nothing, if the sum is null, or if an error occurs, because an
    ''' unassigned Decimal function result stays 0.
    ''' </summary>
    Private Function GesamtPoMwstBilden() As Decimal

        Try
            Dim febis12 As Integer
            Dim vierbis9 As Integer
            Dim drittelBis As Integer
            Dim MonSuchKrit As String = ""
            Dim Gesamt As Decimal

            'Findung des BisMonats der Vorschreibung, welcher in die Suche einzubeziehen ist 
            febis12 = DatePart("m", grdVOVorher.Rows(0).Cells(8).Value) + 1  'Monat der Abrechnung


            'Findung der Suchkriterien für den Monat und den Quartalsbezug
            '-------------------------------------------------------------
            Select Case DatePart("m", grdVOVorher.Rows(0).Cells(8).Value)
                Case 1, 4, 7, 10
                    vierbis9 = 14
                Case 2, 5, 8, 11
                    vierbis9 = 15
                Case 3, 6, 9, 12
                    vierbis9 = 16
                Case Else
            End Select

            'DrittelJahrBis
            Select Case DatePart("m", grdVOVorher.Rows(0).Cells(8).Value)
                Case 1, 7
                    drittelBis = 17
                Case 2, 8
                    drittelBis = 18
                Case 3, 9
                    drittelBis = 19
                Case 4, 10
                    drittelBis = 20
                Case 5, 11
                    drittelBis = 21
                Case 6, 12
                    drittelBis = 22
                Case Else
            End Select

            ' Items with PoVarKz below 2 always match. Otherwise an item matches only when its
            ' code equals the monthly, quarterly or 17–22 code computed above.
            MonSuchKrit = MonSuchKrit & " AND (((allgpo.PoVarKz >= 2 AND allgpo.PoVarKz <= 13 AND " & febis12 & " = allgpo.PoVarKz) or (allgpo.PoVarKz < 2))"
            MonSuchKrit = MonSuchKrit & " OR ((allgpo.PoVarKz >= 14 AND allgpo.PoVarKz <= 16 AND " & vierbis9 & " = allgpo.PoVarKz) or (allgpo.PoVarKz < 2))"
            MonSuchKrit = MonSuchKrit & " OR ((allgpo.PoVarKz >= 17 AND allgpo.PoVarKz <= 22 AND " & drittelBis & " = allgpo.PoVarKz) or (allgpo.PoVarKz < 2)))"
            ' Each row's VAT is cut to cents after adding 0.0051. For example, 20% of 10.025 gives
            ' 2.005 + 0.0051 = 2.0101, which becomes 2.01. Rows must have both their own and the
            ' object item's date range covering the row date, a BN number below 10000, and an item
            ' number other than kalkulPostenNr.
            VorschrData = VorschrCon.abfrageAusführen("SELECT SUM(Int(((VoPoMwstProzent / 100 * VoPoBetrag) + 0.0051) * 100) / 100) as SelectMwst FROM (Vorschreibungen " _
                     & " INNER JOIN ObjEntgPoDaten ON Vorschreibungen.VoPoNr = ObjEntgPoDaten.ObjPoNr AND Vorschreibungen.VoPoObjNr = ObjEntgPoDaten.ObjPoObjNr) INNER JOIN AllgPostenDaten as allgpo ON Vorschreibungen.VoPoNr = allgPo.PoNr" _
                     & " WHERE VoPoObjNr = " & TEMPVONachherData.Rows(0)("ObjNr") _
                     & MonSuchKrit _
                     & " AND DateValue('" & grdVOVorher.Rows(0).Cells(8).Value & "') Between VoPoAbdatum and VoPoBisdatum " _
                     & " AND DateValue('" & grdVOVorher.Rows(0).Cells(8).Value & "') Between ObjPoAbDatum and ObjPoBisDatum " _
                     & " AND VoPoBnNr<10000 AND VoPoNr <> " & kalkulPostenNr)
            If VorschrData.Rows.Count > 0 Then
                With VorschrData.Rows(0)
                    Gesamt = 0
                    ' SUM returns null when no row matches, so Gesamt stays 0.
                    If Not IsDBNull(.Item("SelectMwst")) Then Gesamt = CDec(.Item("SelectMwst"))
                End With
            Else
                Gesamt = 0
            End If
            GesamtPoMwstBilden = Gesamt
        Catch ex As Exception
            err.ProgrammName = "frmPoNeukalk, in GesamtPoMwstBilden"
            err.VbStandardFehler(ex)
        End Try

    End Function
End Class
