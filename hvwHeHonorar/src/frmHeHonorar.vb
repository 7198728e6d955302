Imports combit.ListLabel24
Imports hvwDBCon

' Honorarrechnung an die Hauseigentümer: je gewähltem Objekt mit He-Honorar laut Objektstamm (HeHonorare, der im Monat gültige
' Satz; HEHHeHonorarArt 1: Prozentsatz der monatlichen Brutto-Vorschreibungen des Objekts, 2: Prozentsatz des eingegebenen
' Bruttobetrags, 3: der eingegebene Betrag) das Honorar mit Umsatzsteuer (Normalsatz des Mandanten), an den ersten
' Hauseigentümer, mit dem Text "Hauseigentümer Honorarrechnung" des Objekts (sonst dem allgemeinen). Wie im Monatswechsel wird
' ein Quartals-, Halbjahres- oder Jahreshonorar (HEHTypHe 2-4) im letzten Monat der Periode verrechnet, je Monat der Periode
' mit dem dann gültigen Satz.
Public Class frmHeHonorar

    ''' <summary>
    ''' Single connection to the mandant database, opened by Abfragen and closed in
    ''' DatenbankenSchließen.
    ''' </summary>
    Private ReadOnly HonCon As New hvwDBConNET

    Public Overrides Sub DatenbankenSchließen()
        HonCon.schließen()
    End Sub

    Private Sub frmHeHonorar_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "hvwHeHonorar"
        MenuBar.Visible = False
        ToolBar.Visible = False
        HonCon.pfad = Info.HvDbPfadMand
        ObjAuswahl.init(Info)
        Designer.Visible = Info.UserNr = 0
        inpMonat.Text = Format(Now, "MM.yyyy")
        inpRechDatum.Text = Format(Now, "dd.MM.yyyy")
    End Sub

    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click, Designer.Click
        Try
            ' Prefixing "01." turns "MM.yyyy" into the first day of that month. Every validity
            ' comparison below uses this date.
            Dim Monat As Date = CDate("01." & inpMonat.Text)
            Dim ObjData As DataTable = ObjAuswahl.getTable()
            If ObjData Is Nothing Then Exit Sub
            ' The mandant's MwstSatz2 is the tax rate, and an empty value gives 0 through Betrag.
            Dim MwstProz As Decimal = Betrag(funktionen.MandSelect(Info).Rows(0)("MwstSatz2"))
            Dim Texte As New quariRa.quariRa.AuswTextArt(Info.HvDbPfadMand, err, quariRa.quariRa.AuswTextArt.HonRechnungen)
            Dim ÜbergabeTabelle As New DataTable("Tabelle")
            For Each spalte In {"ObjNr", "Empfänger", "Monat", "Basis", "Prozent", "Netto", "MwstProz", "Mwst", "Brutto", "Text"}
                ÜbergabeTabelle.Columns.Add(spalte)
            Next
            ' Adds the object and invoice columns after the ten above. The ItemArray assembly
            ' further down depends on those ten coming first.
            funktionen.AddObjReDatenFelderToLlTable(ÜbergabeTabelle)
            For Each ObjRow As DataRow In ObjData.Rows
                Dim ObjNr As Integer = ObjRow("ObjNummer")
                ' Rates valid up to the billing month, newest first, so Rows(0) is the rate in
                ' force.
                Dim Sätze As DataTable = Abfragen(HonCon, "SELECT * FROM HeHonorare WHERE HEHObjNr = ? AND HEHHEAbDatum <= ? ORDER BY HEHHEAbDatum DESC", ObjNr, Monat)
                ' Without a rate, or when the current rate's HonorarArt is 0, the object is
                ' skipped.
                If Sätze.Rows.Count = 0 OrElse Betrag(Sätze.Rows(0)("HEHHeHonorarArt")) = 0 Then Continue For
                ' HEHTypHe indexes the array: 0 or 1 means monthly, 2 quarterly, 3 half-yearly and
                ' 4 yearly. Any other value throws and is caught below.
                Dim Monate As Integer = {1, 1, 3, 6, 12}(Betrag(Sätze.Rows(0)("HEHTypHe")))
                ' Billing happens only in the period's last month. Quarterly billing runs only in
                ' March, June, September and December, because Month Mod 3 = 0 there.
                If Monat.Month Mod Monate <> 0 Then Continue For
                Dim Basis As Decimal = 0, Prozent As Decimal = 0, Netto As Decimal = 0
                ' Only rates with HonorarArt > 0 are kept, so a period month whose newest rate has
                ' HonorarArt 0 falls back to the newest older rate that has one.
                Dim GültigeSätze As DataRow() = Sätze.Select("HEHHeHonorarArt > 0", "HEHHEAbDatum DESC")
                ' Lazy runs the prescription query at most once per object, and only if some month
                ' uses HonorarArt 1. The sum is taken for the billing month, so each such month
                ' adds the same base.
                Dim VoBrutto As New Lazy(Of Decimal)(Function() Betrag(Abfragen(HonCon, "SELECT SUM(VoPoBetrag * (100 + VoPoMwstProzent) / 100) FROM Vorschreibungen WHERE VoPoObjNr = ? AND VoPoAbDatum <= ? AND VoPoBisDatum >= ?",
                                                                                  ObjNr, Monat, Monat).Rows(0)(0)))
                ' Offsets from 1 - Monate up to 0. Quarterly billing in June covers April, May and
                ' June.
                For PeriodenMonat As Integer = 1 - Monate To 0
                    Dim Satz As DataRow = GültigeSätze.FirstOrDefault(Function(r) r("HEHHEAbDatum") <= Monat.AddMonths(PeriodenMonat))
                    ' Months before the first valid rate add nothing to the base or the net
                    ' amount.
                    If Satz Is Nothing Then Continue For
                    Dim MonatsBasis As Decimal = 0
                    ' Prozent is overwritten each month, so the printed percentage is that of the
                    ' billing month.
                    Prozent = Betrag(Satz("HEHHeHonorarProz"))
                    Select Case Satz("HEHHeHonorarArt")
                        Case 1
                            MonatsBasis = VoBrutto.Value
                        Case 2
                            MonatsBasis = Betrag(Satz("HEHObjHeHonorarBttoBetr"))
                        Case 3
                            MonatsBasis = Betrag(Satz("HEHObjHeHonorarBetr"))
                            ' HonorarArt 3 bills the entered amount itself, so the percentage is
                            ' set to 100.
                            Prozent = 100
                    End Select
                    Basis += MonatsBasis
                    ' Each month is rounded separately. A base of 1000 at 3.5 % gives 35.00 per
                    ' month, so a quarter gives Netto 105.00 on Basis 3000.
                    Netto += Math.Round(MonatsBasis * Prozent / 100, 2, MidpointRounding.AwayFromZero)
                Next
                If Netto = 0 Then Continue For
                ' Tax is computed once on the summed net. At a rate of 20, Netto 105.00 gives Mwst
                ' 21.00.
                Dim Mwst As Decimal = Math.Round(Netto * MwstProz / 100, 2)
                Dim He As DataTable = Abfragen(HonCon, "SELECT * FROM HauseigentümerDaten WHERE HeObjNr = ? ORDER BY HeHeNr", ObjNr)
                Dim Empfänger As String = ""
                ' The first owner by HeHeNr receives the invoice. With an address number, the
                ' address name and multi-line address are used; otherwise HeName and HeName2 are
                ' joined and trimmed.
                If He.Rows.Count > 0 Then Empfänger = If(Betrag(He.Rows(0)("AdrNr")) > 0, funktionen.getAdressName(He.Rows(0)("AdrNr"), Info) & vbCrLf & funktionen.getAnschriftMehrzeilig(He.Rows(0)("AdrNr"), Info), Trim(He.Rows(0)("HeName") & " " & He.Rows(0)("HeName2")))
                Dim Zeile As DataRow = ÜbergabeTabelle.NewRow
                ' SetObjAnschrift fills the extra columns first. The next statement then replaces
                ' the first ten values and keeps the rest through Skip(10).
                funktionen.SetObjAnschrift(Zeile, ObjRow, ÜbergabeTabelle.Rows.Count, "Honorarrechnung")
                Zeile.ItemArray = New Object() {funktionen.FormatierteObjNr(ObjNr), Empfänger, Format(Monat, "MM.yyyy"), Format(Basis, "#,##0.00"), Format(Prozent, "0.00"), Format(Netto, "#,##0.00"),
                    Format(MwstProz, "0") & "%", Format(Mwst, "#,##0.00"), Format(Netto + Mwst, "#,##0.00"), Texte.DruckText(ObjNr)}.Concat(Zeile.ItemArray.Skip(10)).ToArray
                ÜbergabeTabelle.Rows.Add(Zeile)
            Next

            ' No selected object had a fee due for this month.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Für die Auswahl ist kein Hauseigentümer-Honorar zu verrechnen.", ToolTipIcon.Info)
                Exit Sub
            End If
            Info.ListLabel.Variables.Add("RechDatum", inpRechDatum.Text)
            funktionen.ErstelleMandantenAnschrift(Info, "", Nothing, "", False, False, 14.5, 198.76, 0)
            funktionen.SetFirmenLogo(Info, funktionen.ErstelleObjektBriefkopfDictionary(Info), mitFirmenLogo, 0)
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\HeHonorar.lst"
            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
            If sender Is Designer Then
                Info.ListLabel.Design()
            Else
                hvwPrinter = New quariRa.hvwPrintDialog
                hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
                hvwPrinter.ShowDialog()
            End If
        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbNewLine & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            err.ProgrammName = "frmHeHonorar, in DruckStarten_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Shared Function Betrag(Wert As Object) As Decimal
        ' DBNull becomes 0. Any other value goes through CDec, which throws on non-numeric text.
        Return If(IsDBNull(Wert), 0D, CDec(Wert))
    End Function
End Class
