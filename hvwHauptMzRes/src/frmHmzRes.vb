Imports combit.ListLabel24
Imports hvwDBCon

' Hauptmietzinsreserve-Abrechnung eines Jahres je gewähltem Objekt: die Buchungen der Konten mit HMZ-Position (KontoHmzresPos
' 1 Einnahmen, 11 Werbeeinnahmen zu 75 %, 21 Ausgaben, 25 Ausgaben + 20 %; EHB: 50 Einnahmen, 30 Ausgaben, 35 Ausgaben + 20 %;
' Haben - Soll, je Buchung oder mit KontoHmzresVerdichtKz 1 eine Zeile je Konto, 2 je Konto und Monat), dazu die Jahressummen
' der neun Vorjahre aus dem Stamm (ObjHmzResJahresSummen, vor 2002 in Schilling) und die Reserve der zehn Jahre.
Public Class frmHmzRes

    ''' <summary>
    ''' Single connection to the mandant database. Abfragen opens it through verbinden, and
    ''' DatenbankenSchließen closes it.
    ''' </summary>
    Private ReadOnly HmzCon As New hvwDBConNET
    ''' <summary>
    ''' Per KontoHmzresPos, index 0 is the factor for the Hmz column and index 1 for Ehb. A booking
    ''' of 100 gives Hmz 120 at position 25, Hmz 75 at 11, and Ehb 100 at 50.
    ''' </summary>
    Private Shared ReadOnly Faktoren As New Dictionary(Of Integer, Decimal()) From {
        {1, {1D, 0D}}, {11, {0.75D, 0D}}, {21, {1D, 0D}}, {25, {1.2D, 0D}}, {50, {0D, 1D}}, {30, {0D, 1D}}, {35, {0D, 1.2D}}}

    Public Overrides Sub DatenbankenSchließen()
        HmzCon.schließen()
    End Sub

    Private Sub frmHmzRes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "hvwHauptMzRes"
        MenuBar.Visible = False
        ToolBar.Visible = False
        HmzCon.pfad = Info.HvDbPfadMand
        ObjAuswahl.init(Info)
        ' The Designer button appears only for user number 0.
        Designer.Visible = Info.UserNr = 0
        inpJahr.Text = Info.Buchungsjahr
    End Sub

    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click, Designer.Click
        Try
            ' A non-numeric year makes CInt throw, which the generic handler below reports.
            Dim Jahr As Integer = CInt(inpJahr.Text)
            Dim ObjData As DataTable = ObjAuswahl.getTable()
            If ObjData Is Nothing Then Exit Sub
            Dim ÜbergabeTabelle As New DataTable("Tabelle")
            ' All columns are untyped, so amounts are formatted to text before they are added.
            For Each spalte In {"ObjNr", "Liegenschaft", "Art", "Jahr", "Pos", "KontoNr", "KontoText", "Datum", "Text", "Hmz", "Ehb", "Reserve"}
                ÜbergabeTabelle.Columns.Add(spalte)
            Next
            For Each ObjRow As DataRow In ObjData.Rows
                Dim ObjNr As Integer = ObjRow("ObjNummer")
                Dim Liegenschaft As String = ObjRow("ObjAnschrift") & ", " & ObjRow("ObjPlz") & " " & ObjRow("ObjOrt")
                Dim Zeilen As New List(Of Object())
                Dim HmzJahr As Decimal = 0, EhbJahr As Decimal = 0
                ' The year is concatenated into the booking table name. KontoJJ and the object
                ' number are passed as ? parameters in that order. Betrag is positive for Haben
                ' and negative for Soll.
                For Each b As DataRow In Abfragen(HmzCon, "SELECT KontoNr, KontoBezeichnung, KontoHmzresPos, KontoHmzresVerdichtKz, BuDatum, BuText1, IIf(BuSH = 'H', BuBetrag, -BuBetrag) AS Betrag" &
                        " FROM ObjKanzleiKontenstamm INNER JOIN ObjKanzleiBuchungen" & Jahr & " ON ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & Jahr & ".BuKontoNr" &
                        " WHERE KontoJJ = ? AND KontoHmzresPos > 0 AND BuObjNr = ? ORDER BY KontoHmzresPos, KontoNr, BuDatum, BuNr", Jahr, ObjNr).Rows
                    Dim f As Decimal() = Nothing
                    ' Positions missing from Faktoren contribute nothing, neither to a row nor to
                    ' the totals.
                    If Not Faktoren.TryGetValue(CInt(b("KontoHmzresPos")), f) Then Continue For
                    ' Each booking is rounded to cents before summing, so the annual totals are
                    ' sums of rounded values.
                    Dim Hmz As Decimal = Math.Round(CDec(b("Betrag")) * f(0), 2), Ehb As Decimal = Math.Round(CDec(b("Betrag")) * f(1), 2)
                    HmzJahr += Hmz
                    EhbJahr += Ehb
                    Dim Verdichtung As Integer = If(IsDBNull(b("KontoHmzresVerdichtKz")), 0, CInt(b("KontoHmzresVerdichtKz")))
                    Dim Letzte As Object() = Zeilen.LastOrDefault
                    ' Merging only works because the query sorts by position, account and date,
                    ' which keeps an account's bookings adjacent. Mode 2 also requires the same
                    ' "MM.yyyy". Two bookings on one account in 03.2023 become one row, while
                    ' bookings in March and April become two rows.
                    If Verdichtung > 0 AndAlso Letzte IsNot Nothing AndAlso Letzte(2) = b("KontoNr") AndAlso (Verdichtung = 1 OrElse Letzte(4) = Format(b("BuDatum"), "MM.yyyy")) Then
                        Letzte(6) += Hmz
                        Letzte(7) += Ehb
                    Else
                        ' Row layout: position, an empty string, account, account name, date (full
                        ' date, "MM.yyyy" or empty by mode), booking text (only without
                        ' compression), Hmz and Ehb. Indexes 6 and 7 are the ones increased on a
                        ' merge.
                        Zeilen.Add({b("KontoHmzresPos"), "", b("KontoNr"), b("KontoBezeichnung"), If(Verdichtung = 0, Format(b("BuDatum"), "dd.MM.yyyy"), If(Verdichtung = 2, Format(b("BuDatum"), "MM.yyyy"), "")),
                                    If(Verdichtung = 0, b("BuText1"), ""), Hmz, Ehb})
                    End If
                Next
                ' Covers the nine years before Jahr. For 2023 that is 2014 to 2022.
                Dim Vorjahre As DataTable = Abfragen(HmzCon, "SELECT HmzJahr, HmzHMZOhneEHB, HmzVereinnEHB FROM ObjHmzResJahresSummen WHERE HmzObjNr = ? AND HmzJahr BETWEEN ? AND ? ORDER BY HmzJahr", ObjNr, Jahr - 9, Jahr - 1)
                ' The reserve is this year's Hmz plus Ehb plus all previous years. It is fully
                ' summed before any row is written, so every row of the object shows the same
                ' final reserve.
                Dim Reserve As Decimal = HmzJahr + EhbJahr
                For Each v As DataRow In Vorjahre.Rows
                    ' Sums stored in Schilling before 2002 are divided by 13.7603. For example,
                    ' 137603 becomes 10000.00.
                    Dim Kurs As Decimal = If(v("HmzJahr") < 2002, 13.7603D, 1D)
                    Reserve += Math.Round((CDec(v("HmzHMZOhneEHB")) + CDec(v("HmzVereinnEHB"))) / Kurs, 2)
                Next
                ' A second pass over the previous years writes their rows now that Reserve is
                ' complete.
                For Each v As DataRow In Vorjahre.Rows
                    Dim Kurs As Decimal = If(v("HmzJahr") < 2002, 13.7603D, 1D)
                    ÜbergabeTabelle.Rows.Add(funktionen.FormatierteObjNr(ObjNr), Liegenschaft, "Jahr", v("HmzJahr"), "", "", "", "", "",
                        Format(CDec(v("HmzHMZOhneEHB")) / Kurs, "#,##0.00"), Format(CDec(v("HmzVereinnEHB")) / Kurs, "#,##0.00"), Format(Reserve, "#,##0.00"))
                Next
                ÜbergabeTabelle.Rows.Add(funktionen.FormatierteObjNr(ObjNr), Liegenschaft, "Jahr", Jahr, "", "", "", "", "", Format(HmzJahr, "#,##0.00"), Format(EhbJahr, "#,##0.00"), Format(Reserve, "#,##0.00"))
                For Each z In Zeilen
                    ÜbergabeTabelle.Rows.Add(funktionen.FormatierteObjNr(ObjNr), Liegenschaft, "Konto", Jahr, z(0), z(2), z(3), z(4), z(5), Format(z(6), "#,##0.00"), Format(z(7), "#,##0.00"), Format(Reserve, "#,##0.00"))
                Next
            Next

            ' Nothing to print when no selected object produced a row.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If
            Info.ListLabel.Variables.Add("AbrJahr", Jahr)
            Info.ListLabel.Variables.Add("MandantName1", funktionen.MandSelect(Info).Rows(0)("MandName"))
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\HmzRes.lst"
            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
            ' DruckStarten and Designer share this handler, and the sender decides between opening
            ' the designer and printing.
            If sender Is Designer Then
                Info.ListLabel.Design()
            Else
                hvwPrinter = New quariRa.hvwPrintDialog
                hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
                hvwPrinter.ShowDialog()
            End If
        Catch ex As ListLabelException
            ' List & Label errors are shown as an information box instead of going through the
            ' shared error handler.
            MessageBox.Show("Information: " & ex.Message & vbNewLine & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            err.ProgrammName = "frmHmzRes, in DruckStarten_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
