Imports combit.ListLabel24
Imports hvwDBCon

' Hauseigentümer-Abrechnung einer Periode je gewähltem Objekt. Objekt-Teil: die Konten der He-Abrechnung (KontoHeEinnAusgPos
' 1 Einnahmen, 2 Aufwand) mit ihren Buchungen (Haben - Soll; mit KontoHeAbrVerdichtKz außer 0 und 4 eine Zeile je Konto), davor
' die Saldovorträge laut den Optionen: das He-Abr.Saldokonto (ObjBuKonto17) bis zum Periodenbeginn und die He-Konten in den
' Vormonaten des Jahres. He-Teil (Option
' He-Aufteilung): das Ergebnis der Periode nach den Anteilen der Hauseigentümer, mit Saldovortrag und Buchungen ihres Kontos;
' der Anteil kommt nach AbrErgebnisse (AbrArt 20, AbrFortlNr = Monat des Periodenbeginns, ungebucht).
Public Class frmHeAbr

    ''' <summary>
    ''' Marks this settlement's rows in AbrErgebnisse; frmHeAbrBuchen and frmHeAbrBildanzeige filter
    ''' on the same literal 20.
    ''' </summary>
    Private Const AbrArt As Integer = 20
    Private ReadOnly AbrCon As New hvwDBConNET
    ''' <summary>
    ''' Rebuilt on each print run and filled only through Drucken; its first eleven columns are the
    ''' ones Drucken writes by position.
    ''' </summary>
    Private ÜbergabeTabelle As DataTable

    Public Overrides Sub DatenbankenSchließen()
        AbrCon.schließen()
    End Sub

    Private Sub frmHeAbr_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "hvwHeAbr"
        setMenu()
        ToolBar.Visible = False
        addMenuBarItem("mnuOptionen", "Optionen")
        AddHandler MenuBar.Items("mnuOptionen").Click, AddressOf mnuOptionen_Click
        AbrCon.pfad = Info.HvDbPfadMand
        ObjAuswahl.init(Info)
        ' Only user number 0 gets the designer button.
        Designer.Visible = Info.UserNr = 0
        inpVonDatum.Text = "01.01." & Info.Buchungsjahr
        inpBisDatum.Text = "31.12." & Info.Buchungsjahr
        inpDurchfDatum.Text = Format(Now, "dd.MM.yyyy")
        If Info.Zugriffsrecht.HeAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
            funktionen.nurLesen(Me)
            DruckStarten.Enabled = False
        End If
    End Sub

    Private Sub mnuOptionen_Click(sender As Object, e As EventArgs)
        Using optionen As New frmHeAbrOptionen
            optionen.init(Info)
            optionen.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Both buttons share this handler; the sender decides at the end whether the designer or the
    ''' print dialog opens.
    ''' </summary>
    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click, Designer.Click
        Try
            Dim AbrVon As Date = CDate(inpVonDatum.Text), AbrBis As Date = CDate(inpBisDatum.Text)
            ' Bookings are read from a per-year table named ObjKanzleiBuchungen plus the year, so
            ' a period such as 01.12. to 31.01. of the next year is refused.
            If AbrBis < AbrVon OrElse AbrBis.Year <> AbrVon.Year Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Die Abrechnungsperiode muss innerhalb eines Buchungsjahres liegen.", ToolTipIcon.Error)
                Exit Sub
            End If
            Dim Jahr As Integer = AbrVon.Year
            Dim ObjData As DataTable = ObjAuswahl.getTable()
            If ObjData Is Nothing Then Exit Sub
            Dim Mand As DataRow = funktionen.MandSelect(Info).Rows(0)
            Dim Einst As DataTable = Abfragen(AbrCon, "SELECT AllgEinstWert FROM AllgEinstellungen WHERE AllgEinstNr = 129")
            ' Appending "" turns DBNull into an empty string, which Val reads as 0.
            Dim HeTeil As Boolean = Val(Mand("MandHeAufteil") & "") <> 0
            Dim MitSvGebucht As Boolean = Val(Mand("MandHeKeinSv") & "") = 0
            ' Without a row for setting 129, the carry-forward of earlier months is included.
            Dim MitSvVormonate As Boolean = Einst.Rows.Count = 0 OrElse Val(Einst.Rows(0)(0) & "") = 0
            Dim MitSvHe As Boolean = Val(Mand("MandHeKeinSvAuswVorm") & "") = 0

            ÜbergabeTabelle = New DataTable("Tabelle")
            For Each spalte In {"ObjNr", "HeNr", "HeAnschrift", "Anteil", "KontoNr", "KontoText", "Datum", "Text", "Betrag", "Ergebnis", "Endsaldo"}
                ÜbergabeTabelle.Columns.Add(spalte)
            Next
            funktionen.AddObjReDatenFelderToLlTable(ÜbergabeTabelle)
            progBar.Maximum = ObjData.Rows.Count
            progBar.Value = 0
            For Each ObjRow As DataRow In ObjData.Rows
                Dim ObjNr As Integer = ObjRow("ObjNummer")
                lblProgress.Text = "Verarbeite Objekt " & ObjNr
                Application.DoEvents()
                ' An object whose result for this year, kind and month of the period start already
                ' carries a journal number is skipped entirely, so it gets no rows at all; only
                ' otherwise does HeTeilErstellen delete and rewrite the result.
                If HeTeil AndAlso Abfragen(AbrCon, "SELECT AbrObjNr FROM AbrErgebnisse WHERE AbrJahr = ? AND AbrArt = ? AND AbrObjNr = ? AND AbrFortlNr = ? AND AbrJournalNr > 0",
                                           Jahr, AbrArt, ObjNr, AbrVon.Month).Rows.Count > 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Objekt " & ObjNr & ": die He-Abrechnung dieser Periode ist bereits verbucht.", ToolTipIcon.Warning)
                    Continue For
                End If

                Dim Vorträge As New List(Of Object())
                ' A Stichtag of AbrVon plus one day makes the query take bookings dated up to and
                ' including the first day of the period.
                If MitSvGebucht Then Vorträge.Add({ObjRow("ObjBuKonto17"), "Saldovortrag", ObjSaldo(Jahr, ObjNr, AbrVon.AddDays(1), "KontoNr = ?", ObjRow("ObjBuKonto17") & "")})
                ' For a period starting 01.01. there are no earlier bookings in the year, so this
                ' sum is 0 and is dropped below.
                If MitSvVormonate Then Vorträge.Add({"", "Saldovortrag Abrechnung Vormonate", ObjSaldo(Jahr, ObjNr, AbrVon, "KontoHeEinnAusgPos > 0")})
                ' Zero carry-forwards print no line and add nothing to the end balance.
                Vorträge.RemoveAll(Function(v) CDec(v(2)) = 0)
                Dim Zeilen As DataTable = KontenZeilen(Jahr, ObjNr, AbrVon, AbrBis)
                ' Ergebnis covers only the period lines; for example, lines of +1200 and -450 give
                ' 750, and with a carry-forward of 100 ObjEndsaldo becomes 850.
                Dim Ergebnis As Decimal = Zeilen.Rows.Cast(Of DataRow).Sum(Function(z) CDec(z("Betrag")))
                Dim ObjEndsaldo As Decimal = Ergebnis + Vorträge.Sum(Function(v) CDec(v(2)))
                For Each v In Vorträge
                    ' Object rows use owner number 0, no address and a share of 100.
                    Drucken(ObjRow, 0, "", 100, v(0), v(1), Nothing, "", v(2), Ergebnis, ObjEndsaldo)
                Next
                For Each z As DataRow In Zeilen.Rows
                    Drucken(ObjRow, 0, "", 100, z("KontoNr"), z("KontoBezeichnung"), z("BuDatum"), z("BuText1"), z("Betrag"), Ergebnis, ObjEndsaldo)
                Next
                ' The owner part divides Ergebnis without the carry-forwards.
                If HeTeil Then HeTeilErstellen(ObjRow, Jahr, AbrVon, AbrBis, Ergebnis, MitSvHe)
                progBar.PerformStep()
            Next

            ' The table is empty when no object produced a line, for example when all objects were
            ' skipped as already booked.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If
            Info.ListLabel.Variables.Add("AbrVon", Format(AbrVon, "dd.MM.yyyy"))
            Info.ListLabel.Variables.Add("AbrBis", Format(AbrBis, "dd.MM.yyyy"))
            Info.ListLabel.Variables.Add("Datum", inpDurchfDatum.Text)
            funktionen.ErstelleMandantenAnschrift(Info, "", Nothing, "", False, False, 14.5, 198.76, 0)
            funktionen.SetFirmenLogo(Info, funktionen.ErstelleObjektBriefkopfDictionary(Info), mitFirmenLogo, 0)
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\HeAbr.lst"
            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
            If sender Is Designer Then
                Info.ListLabel.Design()
            Else
                hvwPrinter = New quariRa.hvwPrintDialog
                hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
                hvwPrinter.ShowDialog()
            End If
            lblProgress.Text = "Verarbeitung abgeschlossen!"
        Catch ex As ListLabelException
            ' List & Label errors are caught first and shown as information; any other exception
            ' goes to the standard error handler.
            MessageBox.Show("Information: " & ex.Message & vbNewLine & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            err.ProgrammName = Name & ", in DruckStarten_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' Der He-Teil: je Hauseigentümer mit Anteil sein Kontoauszug der Periode und sein Anteil am Ergebnis, der nach AbrErgebnisse kommt.
    Private Sub HeTeilErstellen(ObjRow As DataRow, Jahr As Integer, AbrVon As Date, AbrBis As Date, Ergebnis As Decimal, MitSv As Boolean)
        Dim ObjNr As Integer = ObjRow("ObjNummer")
        ' Removes an earlier result for the same period start month with no journal condition; the
        ' check in DruckStarten_Click has already skipped objects whose result is booked.
        Abfragen(AbrCon, "DELETE FROM AbrErgebnisse WHERE AbrJahr = ? AND AbrArt = ? AND AbrObjNr = ? AND AbrFortlNr = ?", Jahr, AbrArt, ObjNr, AbrVon.Month)
        ' Holds the AbrErgebnisse columns; new rows are added to it and written by AbrCon.update
        ' at the end.
        Dim AbrData As DataTable = AbrCon.abfrageAusführen("SELECT * FROM AbrErgebnisse WHERE AbrArt = -1")
        For Each He As DataRow In Abfragen(AbrCon, "SELECT * FROM HauseigentümerDaten WHERE HeObjNr = ? ORDER BY HeHeNr", ObjNr).Rows
            Dim Anteil As Decimal = Betrag(He("HeAnteile"))
            ' Owners without a share get neither printed lines nor a result row.
            If Anteil = 0 Then Continue For
            Dim HeNr As Integer = He("HeHeNr")
            ' HeAnteile is a percentage. For example, Ergebnis 750 and a share of 33.33 give
            ' 249.975, which Math.Round on a Decimal rounds to even: 249.98. Each share is rounded
            ' on its own, so the shares together can differ from Ergebnis by cents.
            Dim HeAnteil As Decimal = Math.Round(Ergebnis * Anteil / 100, 2)
            Dim Sv As New SvSummenSaldo
            ' Counts bookings before the period start, with Haben positive; SUM over no rows is
            ' NULL, which Betrag turns into 0.
            If MitSv Then Sv.SvSaldo = Betrag(Abfragen(AbrCon, "SELECT SUM(IIf(HbSH = 'H', HbBetrag, -HbBetrag)) FROM HeBuchungen WHERE HbObjNr = ? AND HbHeNr = ? AND HbDatum < ?", ObjNr, HeNr, AbrVon).Rows(0)(0))
            Dim Buchungen As DataTable = Abfragen(AbrCon, "SELECT HbDatum, HbText1, IIf(HbSH = 'H', HbBetrag, -HbBetrag) AS Betrag FROM HeBuchungen WHERE HbObjNr = ? AND HbHeNr = ? AND HbDatum BETWEEN ? AND ? ORDER BY HbDatum, HbNr", ObjNr, HeNr, AbrVon, AbrBis)
            ' The end balance of the owner account is the carry-forward, plus the share of the
            ' result, plus the period's bookings.
            Dim Endsaldo As Decimal = Sv.SvSaldo + HeAnteil + Buchungen.Rows.Cast(Of DataRow).Sum(Function(b) CDec(b("Betrag")))
            ' The address record is used when AdrNr is above 0; otherwise the two name fields are
            ' joined and trimmed.
            Dim Anschrift As String = If(Val(He("AdrNr") & "") > 0, funktionen.getAnschriftMehrzeilig(He("AdrNr"), Info), Trim(He("HeName") & " " & He("HeName2")))
            If MitSv Then Drucken(ObjRow, HeNr, Anschrift, Anteil, "", "Saldovortrag", Nothing, "", Sv.SvSaldo, HeAnteil, Endsaldo)
            For Each b As DataRow In Buchungen.Rows
                Drucken(ObjRow, HeNr, Anschrift, Anteil, "", "", b("HbDatum"), b("HbText1"), b("Betrag"), HeAnteil, Endsaldo)
            Next
            ' The share line comes last, after the carry-forward and the bookings.
            Drucken(ObjRow, HeNr, Anschrift, Anteil, "", "Anteil am Ergebnis", Nothing, "", HeAnteil, HeAnteil, Endsaldo)

            Dim Zeile As DataRow = AbrData.NewRow
            ' AbrJournalNr 0 marks the result as unbooked, which is what frmHeAbrBuchen selects.
            For Each Feld In {"AbrUnterArt", "AbrBnBnNr", "AbrPos", "AbrMwstProz", "AbrJournalNr"}
                Zeile(Feld) = 0
            Next
            Zeile("AbrJahr") = Jahr
            Zeile("AbrArt") = AbrArt
            Zeile("AbrObjNr") = ObjNr
            Zeile("AbrHeBeNr") = HeNr
            ' Month of the period start; together with year, kind, object and owner it forms the
            ' key used by the delete above and by the booking run.
            Zeile("AbrFortlNr") = AbrVon.Month
            Zeile("AbrErgBetrag") = HeAnteil
            ' The sign is also stored as a side: a negative share is Soll, and zero or more is
            ' Haben.
            Zeile("AbrErgSH") = If(HeAnteil < 0, "S", "H")
            Zeile("AbrVonDatum") = AbrVon
            Zeile("AbrBisDatum") = AbrBis
            Zeile("AbrDurchfDatum") = CDate(inpDurchfDatum.Text)
            AbrData.Rows.Add(Zeile)
        Next
        AbrCon.update()
    End Sub

    ' Die Zeilen der He-Konten des Objekts in der Periode: je Buchung, oder eine mit dem Kontosaldo (KontoHeAbrVerdichtKz außer 0 und 4).
    Private Function KontenZeilen(Jahr As Integer, ObjNr As Integer, AbrVon As Date, AbrBis As Date) As DataTable
        ' Ordering by account keeps all bookings of one account next to each other, which the
        ' merge below relies on.
        Dim Buchungen As DataTable = Abfragen(AbrCon, "SELECT KontoNr, KontoBezeichnung, KontoHeAbrVerdichtKz, BuDatum, BuText1, IIf(BuSH = 'H', BuBetrag, -BuBetrag) AS Betrag" &
            " FROM ObjKanzleiKontenstamm INNER JOIN ObjKanzleiBuchungen" & Jahr & " ON ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & Jahr & ".BuKontoNr" &
            " WHERE KontoJJ = ? AND KontoHeEinnAusgPos > 0 AND BuObjNr = ? AND BuDatum BETWEEN ? AND ? ORDER BY KontoHeEinnAusgPos, KontoNr, BuDatum, BuNr", Jahr, ObjNr, AbrVon, AbrBis)
        ' Clone copies the columns without rows; the flags are lifted so Betrag can be summed and
        ' BuDatum set to DBNull in the copied rows.
        Dim Zeilen As DataTable = Buchungen.Clone
        For Each c As DataColumn In Zeilen.Columns
            c.ReadOnly = False
            c.AllowDBNull = True
        Next
        For Each b As DataRow In Buchungen.Rows
            ' An empty or null code reads as 0, so that account is listed booking by booking.
            Dim Verdichten As Boolean = Not {0, 4}.Contains(CInt(Val(b("KontoHeAbrVerdichtKz") & "")))
            Dim Letzte As DataRow = If(Zeilen.Rows.Count = 0, Nothing, Zeilen.Rows(Zeilen.Rows.Count - 1))
            ' A booking joins the previous row only for the same account. For example, two
            ' bookings of -200 and -50 on one condensed account become one row of -250, with no
            ' date and the first booking's text.
            If Verdichten AndAlso Letzte IsNot Nothing AndAlso Letzte("KontoNr") = b("KontoNr") Then
                Letzte("Betrag") = CDec(Letzte("Betrag")) + CDec(b("Betrag"))
            Else
                Zeilen.ImportRow(b)
                If Verdichten Then Zeilen.Rows(Zeilen.Rows.Count - 1)("BuDatum") = DBNull.Value
            End If
        Next
        Return Zeilen
    End Function

    ' Der Saldo der Konten des Objekts, die die Bedingung erfüllen, im Buchungsjahr vor dem Stichtag.
    Private Function ObjSaldo(Jahr As Integer, ObjNr As Integer, Stichtag As Date, Bedingung As String, ParamArray Werte() As Object) As Decimal
        ' Bedingung is appended as SQL text; its ? placeholders take Werte, which follow Jahr,
        ' ObjNr and Stichtag in the parameter list. Only bookings strictly before Stichtag count.
        Return Betrag(Abfragen(AbrCon, "SELECT SUM(IIf(BuSH = 'H', BuBetrag, -BuBetrag)) FROM ObjKanzleiKontenstamm INNER JOIN ObjKanzleiBuchungen" & Jahr &
            " ON ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & Jahr & ".BuKontoNr WHERE KontoJJ = ? AND BuObjNr = ? AND BuDatum < ? AND " & Bedingung,
            {Jahr, ObjNr, Stichtag}.Concat(Werte).ToArray).Rows(0)(0))
    End Function

    Private Shared Function Betrag(Wert As Object) As Decimal
        ' Maps a NULL sum to 0.
        Return If(IsDBNull(Wert), 0D, CDec(Wert))
    End Function

    Private Sub Drucken(ObjRow As DataRow, HeNr As Integer, Anschrift As String, Anteil As Decimal, KontoNr As Object, KontoText As Object, Datum As Object, Text As Object,
                        Betrag As Decimal, Ergebnis As Decimal, Endsaldo As Decimal)
        Dim Zeile As DataRow = ÜbergabeTabelle.NewRow
        funktionen.SetObjAnschrift(Zeile, ObjRow, ÜbergabeTabelle.Rows.Count, "Hauseigentümer-Abrechnung")
        ' The first eleven values replace the columns created in DruckStarten_Click, in that
        ' order; Skip(11) keeps whatever SetObjAnschrift put into the remaining columns. A missing
        ' date prints as an empty string.
        Zeile.ItemArray = New Object() {funktionen.FormatierteObjNr(ObjRow("ObjNummer")), HeNr, Anschrift, Format(Anteil, "0.00"), KontoNr, KontoText,
            If(IsDBNull(Datum) OrElse Datum Is Nothing, "", Format(Datum, "dd.MM.yyyy")), Text, Format(Betrag, "#,##0.00"), Format(Ergebnis, "#,##0.00"), Format(Endsaldo, "#,##0.00")}.
            Concat(Zeile.ItemArray.Skip(11)).ToArray
        ÜbergabeTabelle.Rows.Add(Zeile)
    End Sub
End Class
