Imports combit.ListLabel24
Imports hvwDBCon

' ÖNORM-Langfassung (Objektabrechnung): je gewähltem Objekt die Konten der ÖNORM-Positionen mit ihrem Jahressaldo
' (Haben - Soll) nach römischer Position, ABC-Position und Bk-Block. Die Summe je Block kommt nach AbrErgebnisse
' (AbrArt 14, "ÖNORM-Objektsalden" in frmBkAbrErgDruck), die Zeilen an List & Label.
Public Class frmLangfassung

    ''' <summary>
    ''' AbrArt is used both to delete and to insert rows in AbrErgebnisse. BlockBedingung is
    ''' appended unchanged after the date condition, so any value that is not empty must begin with
    ''' " AND ". Vorlage is the template name without ".lst".
    ''' </summary>
    Protected AbrArt As Integer = 14
    Protected BlockBedingung As String = ""
    Protected Vorlage As String = "ÖNORM Lang"
    ''' <summary>
    ''' Its path is set in Load, it is closed in DatenbankenSchließen, and it is shared by every
    ''' query in this form.
    ''' </summary>
    Private ReadOnly AbrCon As New hvwDBConNET
    Private ÜbergabeTabelle As DataTable

    Public Overrides Sub DatenbankenSchließen()
        AbrCon.schließen()
    End Sub

    Private Sub frmLangfassung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "hvwÖNORM"
        MenuBar.Visible = False
        ToolBar.Visible = False
        AbrCon.pfad = Info.HvDbPfadMand
        ObjAuswahl.init(Info)
        ' Only user number 0 sees the Designer button.
        Designer.Visible = Info.UserNr = 0
        inpBkAbrJahr.Text = Info.Buchungsjahr
        inpDurchfDatum.Text = Format(Now, "dd.MM.yyyy")
        If Info.Zugriffsrecht.ÖNORMAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
            funktionen.nurLesen(Me)
            DruckStarten.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Both buttons run this handler, and sender decides at the end whether the designer or the
    ''' print dialog opens. If the year text is not numeric, CInt throws and the general handler
    ''' reports it. The period always runs from 1 January to 31 December of that year.
    ''' </summary>
    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click, Designer.Click
        Try
            Dim Jahr As Integer = CInt(inpBkAbrJahr.Text)
            Dim AbrVon As New Date(Jahr, 1, 1), AbrBis As New Date(Jahr, 12, 31)
            Dim ObjData As DataTable = ObjAuswahl.getTable()
            If ObjData Is Nothing Then Exit Sub

            ÜbergabeTabelle = New DataTable("Tabelle")
            ' Columns.Add with only a name creates String columns, so Betrag is passed to the
            ' report as already formatted text.
            For Each spalte In {"ObjNr", "Liegenschaft", "RömPos", "AbcPos", "BkBlockText", "KontoText", "KontoNr", "Betrag"}
                ÜbergabeTabelle.Columns.Add(spalte)
            Next
            Dim PosData As DataTable = AbrCon.abfrageAusführen("SELECT * FROM AbrPosBkAbr")
            progBar.Maximum = ObjData.Rows.Count
            progBar.Value = 0
            For Each ObjRow As DataRow In ObjData.Rows
                Dim ObjNr As Integer = ObjRow("ObjNummer")
                lblProgress.Text = "Verarbeite Objekt " & ObjNr
                Application.DoEvents()
                ' The ? parameters are filled by position in this order: Jahr, ObjNr, AbrVon,
                ' AbrBis. The year table name cannot be a parameter, so it is concatenated. Saldo
                ' is credit minus debit; for example H 1,000 and S 250 give 750.
                Dim Konten As DataTable = Abfragen(AbrCon, "SELECT KontoNr, KontoBezeichnung, KontoBkBlockPos, BkBlockText, KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, " &
                    "SUM(IIf(BuSH = 'H', BuBetrag, -BuBetrag)) AS Saldo FROM (ObjKanzleiKontenstamm INNER JOIN ObjKanzleiBuchungen" & Jahr &
                    " ON ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & Jahr & ".BuKontoNr) LEFT JOIN AbrPosBkBlöcke ON ObjKanzleiKontenstamm.KontoBkBlockPos = AbrPosBkBlöcke.BkBlockPos" &
                    " WHERE KontoJJ = ? AND KontoÖNORMAbrPos_I_II_III > 0 AND BuObjNr = ? AND (BuKorrKz IS NULL OR rtrim(BuKorrKz) = '') AND BuArt <> '90' AND BuDatum BETWEEN ? AND ?" & BlockBedingung &
                    " GROUP BY KontoNr, KontoBezeichnung, KontoBkBlockPos, BkBlockText, KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC" &
                    " ORDER BY KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, KontoBkBlockPos, KontoNr", Jahr, ObjNr, AbrVon, AbrBis)

                Dim Blöcke As New Dictionary(Of Integer, Decimal)
                For Each Konto As DataRow In Konten.Rows
                    ' An account with a zero balance adds no report row and nothing to its block
                    ' total.
                    If Konto("Saldo") = 0 Then Continue For
                    ' The Roman position text comes from the row with AbrPosBkPos2 = 0, and the
                    ' ABC text comes from the row matching the account's ABC position. When no row
                    ' is found the text is empty; when several are found the first is used.
                    Dim Röm() As DataRow = PosData.Select("AbrPosBkPos1 = " & Konto("KontoÖNORMAbrPos_I_II_III") & " AND AbrPosBkPos2 = 0")
                    Dim Abc() As DataRow = PosData.Select("AbrPosBkPos1 = " & Konto("KontoÖNORMAbrPos_I_II_III") & " AND AbrPosBkPos2 = " & Konto("KontoÖNORMAbrPos_ABC"))
                    ÜbergabeTabelle.Rows.Add(funktionen.FormatierteObjNr(ObjNr), ObjRow("ObjAnschrift") & ", " & ObjRow("ObjPlz") & " " & ObjRow("ObjOrt"),
                        If(Röm.Length = 0, "", Röm(0)("AbrPosBkPosText")), If(Abc.Length = 0, "", Abc(0)("AbrPosBkPosText")), Konto("BkBlockText"),
                        Konto("KontoBezeichnung"), Konto("KontoNr"), Format(Konto("Saldo"), "#,##0.00"))
                    Dim Block As Integer = Konto("KontoBkBlockPos")
                    ' Balances are added up per block position; for example 750 and -50 in block 3
                    ' give 700.
                    Blöcke(Block) = If(Blöcke.ContainsKey(Block), Blöcke(Block), 0) + Konto("Saldo")
                Next
                ' This runs for every object, even when no account has a balance. In that case the
                ' object's old results are only deleted.
                ErgebnisseSpeichern(Jahr, ObjNr, Blöcke, AbrVon, AbrBis)
                progBar.PerformStep()
            Next

            ' Results are already written at this point, so AbrErgebnisse changes even when
            ' nothing is printed.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If
            Info.ListLabel.Variables.Add("MandantName1", funktionen.MandSelect(Info).Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("AbrVon", Format(AbrVon, "dd.MM.yyyy"))
            Info.ListLabel.Variables.Add("AbrBis", Format(AbrBis, "dd.MM.yyyy"))
            Info.ListLabel.Variables.Add("Datum", inpDurchfDatum.Text)
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & Vorlage & ".lst"
            ' FileAlsoNew lets the designer open a template that does not exist yet as a new file.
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
            MessageBox.Show("Information: " & ex.Message & vbNewLine & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            err.ProgrammName = Name & ", in DruckStarten_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' Ersetzt die Ergebnisse des Objekts für Jahr und Abrechnungsart durch die Summen je Block.
    Private Sub ErgebnisseSpeichern(Jahr As Integer, ObjNr As Integer, Blöcke As Dictionary(Of Integer, Decimal), AbrVon As Date, AbrBis As Date)
        ' The DELETE runs straight away, separately from the inserts written later by update. If
        ' anything fails in between, the object's old results for that year and type are gone.
        Abfragen(AbrCon, "DELETE FROM AbrErgebnisse WHERE AbrJahr = ? AND AbrArt = ? AND AbrObjNr = ?", Jahr, AbrArt, ObjNr)
        ' AbrArt = -1 is used to load AbrErgebnisse with its columns, so new rows can be added and
        ' then written by AbrCon.update.
        Dim AbrData As DataTable = AbrCon.abfrageAusführen("SELECT * FROM AbrErgebnisse WHERE AbrArt = -1")
        For Each Block In Blöcke
            Dim Zeile As DataRow = AbrData.NewRow
            For Each Feld In {"AbrHeBeNr", "AbrBnBnNr", "AbrFortlNr", "AbrUnterArt", "AbrJournalNr", "AbrMwstProz"}
                Zeile(Feld) = 0
            Next
            Zeile("AbrJahr") = Jahr
            Zeile("AbrArt") = AbrArt
            Zeile("AbrObjNr") = ObjNr
            Zeile("AbrPos") = Block.Key
            Zeile("AbrErgBetrag") = Block.Value
            Zeile("AbrVonDatum") = AbrVon
            Zeile("AbrBisDatum") = AbrBis
            ' CDate reads the run date from the text field using the current culture. Text it
            ' cannot parse throws here, after the DELETE has already run.
            Zeile("AbrDurchfDatum") = CDate(inpDurchfDatum.Text)
            AbrData.Rows.Add(Zeile)
        Next
        AbrCon.update()
    End Sub
End Class
