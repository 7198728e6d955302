' Turns prepared settlement tables into one PDF per object or per owner, using List & Label
' templates. ExportObjektToPDF copies the rows that belong to one object, or to one
' object-and-owner combination, out of the form's shared source tables into a fresh DataSet. It
' links those tables with relations, fills the report variables, and picks a template through
' SetListLabelPfad. It then has hvwPrinter write the PDF, so InitializePrintDialog must have
' created hvwPrinter before any export call. The ObjektAbr flag decides every branch, and the
' per-owner slice tables below keep their state between calls.
Imports hvwAllgError.err
Imports quariRa.funktionen

Partial Public Class frmBkAbr
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Per-owner slices of the shared source tables. They are rebuilt on each owner export and
    ''' handed to the DataSet.
    ''' </summary>
    Dim ÜbergabeTabelleObjDaten_Einzel As DataTable
    Dim ÜbergabeTabelleBkZusammenstellung_Einzel As DataTable
    Dim ÜbergabeTabelleEigentümerBrief_Einzel As DataTable
    Dim ÜbergabeTabelleUst_Einzel As DataTable


    ''' <summary>
    ''' Returns the template path from three inputs: object or owner settlement, the chosen detail
    ''' option (balance line, single bookings, or neither), and duplexDruck. Object settlements have
    ''' no duplex variant. Owner settlements with duplexDruck set get the "_Duplex" file of the same
    ''' option.
    ''' </summary>
    Private Function SetListLabelPfad() As String

        If ObjektAbr Then           ' Objekten
            If optSaldenzeileJeKonto.Checked Then
                Return Info.HvDbPfadTemplate & "\Templates\BkAbr_Obj-SjK.lst"
            ElseIf optEinzelbuchungenJeKonto.Checked Then
                Return Info.HvDbPfadTemplate & "\Templates\BkAbr_Obj-EjK.lst"
            Else
                Return Info.HvDbPfadTemplate & "\Templates\BkAbr_Obj-BdZ.lst"
            End If
        Else    ' Eigentümern
        ' The owner branch repeats the option check, and each option has a simplex and a duplex
        ' template.
        If optSaldenzeileJeKonto.Checked Then
                If duplexDruck = False Then
                    Return Info.HvDbPfadTemplate & "\Templates\BkAbr_Be-SjK.lst"
                Else
                    Return Info.HvDbPfadTemplate & "\Templates\BkAbr_Be-SjK_Duplex.lst"
                End If
            ElseIf optEinzelbuchungenJeKonto.Checked Then
                If duplexDruck = False Then
                    Return Info.HvDbPfadTemplate & "\Templates\BkAbr_Be-EjK.lst"
                Else
                    Return Info.HvDbPfadTemplate & "\Templates\BkAbr_Be-EjK_Duplex.lst"
                End If
            Else
                If duplexDruck = False Then
                    Return Info.HvDbPfadTemplate & "\Templates\BkAbr_Be-BdZ.lst"
                Else
                    Return Info.HvDbPfadTemplate & "\Templates\BkAbr_Be-BdZ_Duplex.lst"
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Erzeugt eine PDF-Datei zur Speicherung im Suchsystem.
    ''' </summary>
    Private Function ExportObjektToPDF(ByVal Pr_ObjNr As String, ByVal Pr_BeNr As String, ByVal FNullBnNr As String, ByVal bInDoku As Boolean, ByVal AbrVonDatum As Date, ByVal AbrBisDatum As Date)

        ' Returns True after the PDF has been written. Any exception is reported and turns into
        ' False, so the caller can tell success from failure.
        Try

            Dim z1 As DataTable
            Dim z2 As DataTable
            Dim z3 As DataTable
            Dim ObjDaten As DataTable
            Dim Buchungen As DataTable
            Dim Ust As DataTable
            Dim BkZ As DataTable
            Dim EigentBrief As DataTable
            Dim EstgBrief As DataTable

            Dim drow As DataRow()

            ' Only owner settlements use the upper text, prescription and lower text tables. z1 to
            ' z3 start as empty copies of their schemas.
            If Not ObjektAbr Then
                z1 = ÜbergabeTabelleVoTextOben.Clone
                z2 = ÜbergabeTabelleVorschreibung.Clone
                z3 = ÜbergabeTabelleVoTextUnten.Clone
            End If

            If Not ObjektAbr Then

                ' Each slice field that already holds a table is replaced by a new empty clone of
                ' its source. A DataTable can belong to only one DataSet, and the old slice is
                ' still attached to the DataSet of the previous export, so reusing it would make
                ' DS.Tables.Add fail.
                If Not IsNothing(ÜbergabeTabelle_Einzel) Then
                    ÜbergabeTabelle_Einzel = Nothing
                    ÜbergabeTabelle_Einzel = New DataTable
                    ÜbergabeTabelle_Einzel = ÜbergabeTabelle.Clone
                End If

                If Not IsNothing(ÜbergabeTabelleBkZusammenstellung_Einzel) Then
                    ÜbergabeTabelleBkZusammenstellung_Einzel = Nothing
                    ÜbergabeTabelleBkZusammenstellung_Einzel = New DataTable
                    ÜbergabeTabelleBkZusammenstellung_Einzel = ÜbergabeTabelleBkZusammenstellung.Clone
                End If

                If Not IsNothing(ÜbergabeTabelleEigentümerBrief_Einzel) Then
                    ÜbergabeTabelleEigentümerBrief_Einzel = Nothing
                    ÜbergabeTabelleEigentümerBrief_Einzel = New DataTable
                    ÜbergabeTabelleEigentümerBrief_Einzel = ÜbergabeTabelleEigentümerBrief.Clone
                End If

                If Not IsNothing(ÜbergabeTabelleObjDaten_Einzel) Then
                    ÜbergabeTabelleObjDaten_Einzel = Nothing
                    ÜbergabeTabelleObjDaten_Einzel = New DataTable
                    ÜbergabeTabelleObjDaten_Einzel = ÜbergabeTabelleObjDaten.Clone
                End If

                If Not IsNothing(ÜbergabeTabelleUst_Einzel) Then
                    ÜbergabeTabelleUst_Einzel = Nothing
                    ÜbergabeTabelleUst_Einzel = New DataTable
                    ÜbergabeTabelleUst_Einzel = ÜbergabeTabelleUst.Clone
                End If

                If Not IsNothing(ÜbergabeTabelleEigentümerBrief_Einzel) Then
                    ÜbergabeTabelleEigentümerBrief_Einzel = Nothing
                    ÜbergabeTabelleEigentümerBrief_Einzel = New DataTable
                    ÜbergabeTabelleEigentümerBrief_Einzel = ÜbergabeTabelleEigentümerBrief.Clone
                End If

                ' EstgBrief only gets the schema here. No rows are imported into it, so its
                ' relation below has no children.
                EstgBrief = ÜbergabeTabelleEstgBrief.Clone

                ÜbergabeTabelle_Einzel.Rows.Clear()
                ÜbergabeTabelleBkZusammenstellung_Einzel.Rows.Clear()
                ÜbergabeTabelleEigentümerBrief_Einzel.Rows.Clear()
                ÜbergabeTabelleObjDaten_Einzel.Rows.Clear()
                ÜbergabeTabelleUst_Einzel.Rows.Clear()
                ' Lets the form process pending window messages during long exports.
                Application.DoEvents()

                ' The filter joins object and owner number without a separator and without quotes.
                ' For example, "12" and "3" give "ObjBe = 123", so ObjBe must hold exactly that
                ' combined value. The same key is used for every table below.
                drow = ÜbergabeTabelle.Select("ObjBe = " & Pr_ObjNr & Pr_BeNr)
                For Each r As DataRow In drow
                    ÜbergabeTabelle_Einzel.ImportRow(r)
                Next

                drow = ÜbergabeTabelleBkZusammenstellung.Select("ObjBe = " & Pr_ObjNr & Pr_BeNr)
                For Each r As DataRow In drow
                    ÜbergabeTabelleBkZusammenstellung_Einzel.ImportRow(r)
                Next

                drow = ÜbergabeTabelleEigentümerBrief.Select("ObjBe = " & Pr_ObjNr & Pr_BeNr)
                For Each r As DataRow In drow
                    ÜbergabeTabelleEigentümerBrief_Einzel.ImportRow(r)
                Next

                drow = ÜbergabeTabelleObjDaten.Select("ObjBe = " & Pr_ObjNr & Pr_BeNr)
                For Each r As DataRow In drow
                    ÜbergabeTabelleObjDaten_Einzel.ImportRow(r)
                Next

                drow = ÜbergabeTabelleUst.Select("ObjBe = " & Pr_ObjNr & Pr_BeNr)
                For Each r As DataRow In drow
                    ÜbergabeTabelleUst_Einzel.ImportRow(r)
                Next

                ' The three text tables are filtered by the same key so that z1 holds only this
                ' owner's print blocks. z2 and z3 are linked to z1 through DruckIndex later.
                drow = ÜbergabeTabelleVoTextOben.Select("ObjBe = " & Pr_ObjNr & Pr_BeNr)
                For Each r As DataRow In drow
                    z1.ImportRow(r)
                Next

                drow = ÜbergabeTabelleVorschreibung.Select("ObjBe = " & Pr_ObjNr & Pr_BeNr)
                For Each r As DataRow In drow
                    z2.ImportRow(r)
                Next

                drow = ÜbergabeTabelleVoTextUnten.Select("ObjBe = " & Pr_ObjNr & Pr_BeNr)
                For Each r As DataRow In drow
                    z3.ImportRow(r)
                Next
            End If

            ' Clears the variables of the previous export before new ones are added.
            Info.ListLabel.Variables.Clear()

            ' -1 is passed on when no letterhead entries exist. Otherwise the entry at 0 of
            ' briefKopfDict is used.
            Dim EabrSeAdrZeile1 As Integer
            EabrSeAdrZeile1 = -1

            If Not briefKopfDict Is Nothing AndAlso briefKopfDict.Count > 0 Then
                EabrSeAdrZeile1 = CInt(briefKopfDict.Item(0))
            End If

            funktionen.ErstelleMandantenAnschrift(Info, "", MaData, "", False, True, 10.5, 199.51, EabrSeAdrZeile1)

            Info.ListLabel.Variables.Add("ListenDatum", inpDurchfDatum.Text)
            ' The period runs from the start date to the value dhLastDayinMonth returns for the
            ' end date, both formatted as dd.MM.yyyy.
            Info.ListLabel.Variables.Add("Durchführungszeitraum", Format(CDate(inpAbrVonDatum.Text), "dd.MM.yyyy") & " - " & Format(funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text)), "dd.MM.yyyy"))
            Info.ListLabel.Variables.Add("EigentümerAbrechnung", EigentümerAbr)

            Info.ListLabel.Variables.Add("UstZus", UstZus)
            Info.ListLabel.Variables.Add("GesSaldo", GesSaldo)
            Info.ListLabel.Variables.Add("ZusammenstellJN", ZusammenstellJN)
            Info.ListLabel.Variables.Add("UstAutomatik", EabrUstAutomJN)
            Info.ListLabel.Variables.Add("VoVerstNichtDrucken", VoVerstNichtDrucken)
            ' DuplexDrucken exists as a variable only when duplex printing is on.
            If duplexDruck Then Info.ListLabel.Variables.Add("DuplexDrucken", duplexDruck)

            funktionen.SetFirmenLogo(Info, briefKopfDict, mitFirmenLogo, 0)

            AddLlVariables()

            Info.ListLabel.ConvertCRLF = True

            ' Object settlements filter the full source tables by ObjNr alone, so all owners of
            ' the object land in one report.
            If ObjektAbr Then

                ObjDaten = ÜbergabeTabelleObjDaten.Clone
                Buchungen = ÜbergabeTabelle.Clone
                Ust = ÜbergabeTabelleUst.Clone
                BkZ = ÜbergabeTabelleBkZusammenstellung.Clone
                EigentBrief = ÜbergabeTabelleEigentümerBrief.Clone
                EstgBrief = ÜbergabeTabelleEstgBrief.Clone

                drow = ÜbergabeTabelle.Select("ObjNr = " & Pr_ObjNr)
                For Each r As DataRow In drow
                    Buchungen.ImportRow(r)
                Next

                drow = ÜbergabeTabelleBkZusammenstellung.Select("ObjNr = " & Pr_ObjNr)
                For Each r As DataRow In drow
                    BkZ.ImportRow(r)
                Next

                drow = ÜbergabeTabelleObjDaten.Select("ObjNr = " & Pr_ObjNr)
                For Each r As DataRow In drow
                    ObjDaten.ImportRow(r)
                Next

                drow = ÜbergabeTabelleUst.Select("ObjNr = " & Pr_ObjNr)
                For Each r As DataRow In drow
                    Ust.ImportRow(r)
                Next

                Application.DoEvents()
            Else

            End If

            ' The DataSet collects only the tables for this one export. The template gets data
            ' through this binding.
            Dim DS As New DataSet()

            If ObjektAbr Then
                ' DataView.ToTable returns a new sorted table, ordered by BlockPos and then
                ' EinAusKz. The variable is reassigned so the sorted copy, not the unsorted one,
                ' is added to the DataSet.
                Dim SortedView As New DataView(Buchungen)
                SortedView.Sort = "BlockPos, EinAusKz"
                Buchungen = SortedView.ToTable

                ' The object report uses four tables.
                DS.Tables.Add(ObjDaten)
                DS.Tables.Add(Buchungen)
                DS.Tables.Add(Ust)
                DS.Tables.Add(BkZ)
            Else

                ' In the owner branch, the slice field itself is replaced by the sorted copy
                ' before it is added.
                Dim SortedView As New DataView(ÜbergabeTabelle_Einzel)
                SortedView.Sort = "BlockPos, EinAusKz"
                ÜbergabeTabelle_Einzel = SortedView.ToTable

                ' The owner report uses nine tables.
                DS.Tables.Add(ÜbergabeTabelleObjDaten_Einzel)
                DS.Tables.Add(ÜbergabeTabelle_Einzel)
                DS.Tables.Add(ÜbergabeTabelleUst_Einzel)
                DS.Tables.Add(ÜbergabeTabelleBkZusammenstellung_Einzel)
                DS.Tables.Add(ÜbergabeTabelleEigentümerBrief_Einzel)
                DS.Tables.Add(EstgBrief)
                DS.Tables.Add(z1)
                DS.Tables.Add(z2)
                DS.Tables.Add(z3)

            End If

            If ObjektAbr Then
                ' The last argument False creates relations without constraints, so repeated
                ' parent keys or child rows without a parent do not throw. The object report links
                ' everything by ObjNr.
                DS.Relations.Add("Verbindung1", ObjDaten.Columns("ObjNr"), Buchungen.Columns("ObjNr"), False)
                DS.Relations.Add("Verbindung2", ObjDaten.Columns("ObjNr"), Ust.Columns("ObjNr"), False)
                DS.Relations.Add("Verbindung3", ObjDaten.Columns("ObjNr"), BkZ.Columns("ObjNr"), False)
            Else

                ' The owner report hangs every table off the object data row through ObjBe.
                DS.Relations.Add("Verbindung1", ÜbergabeTabelleObjDaten_Einzel.Columns("ObjBe"), ÜbergabeTabelle_Einzel.Columns("ObjBe"), False)
                DS.Relations.Add("Verbindung2", ÜbergabeTabelleObjDaten_Einzel.Columns("ObjBe"), ÜbergabeTabelleUst_Einzel.Columns("ObjBe"), False)
                DS.Relations.Add("Verbindung3", ÜbergabeTabelleObjDaten_Einzel.Columns("ObjBe"), ÜbergabeTabelleBkZusammenstellung_Einzel.Columns("ObjBe"), False)
                DS.Relations.Add("Verbindung4", ÜbergabeTabelleObjDaten_Einzel.Columns("ObjBe"), ÜbergabeTabelleEigentümerBrief_Einzel.Columns("ObjBe"), False)
                DS.Relations.Add("Verbindung5", ÜbergabeTabelleObjDaten_Einzel.Columns("ObjBe"), EstgBrief.Columns("ObjBe"), False)

                ' z1 hangs off the object data through ObjBe, and z2 and z3 hang off z1 through
                ' DruckIndex. This gives a two-level chain for the text blocks.
                DS.Relations.Add("Verbindung8", ÜbergabeTabelleObjDaten_Einzel.Columns("ObjBe"), z1.Columns("ObjBe"), False)
                DS.Relations.Add("Verbindung9", z1.Columns("DruckIndex"), z2.Columns("DruckIndex"), False)
                DS.Relations.Add("Verbindung10", z1.Columns("DruckIndex"), z3.Columns("DruckIndex"), False)
            End If

            Info.ListLabel.SetDataBinding(DS)

            Application.DoEvents()

            ' The template is chosen after the data binding, and SetListLabelPfad reads the same
            ' option controls and duplexDruck.
            Info.ListLabel.AutoProjectFile = SetListLabelPfad()

            Dim zeit As String
            ' Builds the period text from the two months and only the end year. For example,
            ' months 1 and 12 give "01-12_" followed by the end date's four-digit year. If start
            ' and end fall in the same month and year, only "MM_yyyy" of the start is used.
            zeit = (AbrVonDatum.Month).ToString("D2") & "-" & (AbrBisDatum.Month).ToString("D2") & "_" & (AbrBisDatum.Year).ToString("D4")
            If AbrVonDatum.Month = AbrBisDatum.Month And AbrVonDatum.Year = AbrBisDatum.Year Then
                zeit = Format(AbrVonDatum, "MM_yyyy")
            End If

            If ObjektAbr Then
                ' For example, object 12 gives "BkAbrObjekt_12_" followed by the period text and
                ' ".pdf". Owner files add the owner number and FNullBnNr, separated by hyphens.
                PDFDateiName = "BkAbrObjekt_" & Pr_ObjNr & "_" & zeit & ".pdf"
            Else
                PDFDateiName = "BkAbrEinzel_" & Pr_ObjNr & "-" & Pr_BeNr & "-" & FNullBnNr & "_" & zeit & ".pdf"
            End If

            If ObjektAbr Then
                ' The numbers are set on hvwPrinter before DirectPDF is called. Owner exports also
                ' pass BeNr and BnNr.
                hvwPrinter.ObjNr = Pr_ObjNr
                hvwPrinter.DirectPDF(PDFDateiName, False)
            Else
                hvwPrinter.ObjNr = Pr_ObjNr
                hvwPrinter.BeNr = Pr_BeNr
                hvwPrinter.BnNr = FNullBnNr
                hvwPrinter.DirectPDF(PDFDateiName, False)
            End If


            ' After output, the variables and all rows of the DataSet are cleared. This also
            ' empties the slice fields, which belong to DS.
            Info.ListLabel.Variables.clear()
            DS.Clear()
            DS.Dispose()

            Return True
        Catch ex As Exception
            ' Records where the error occurred, then passes the exception to the shared error
            ' handler.
            ProgrammName = "frmBkAbr, in ExportObjektToPDF"
            VbStandardFehler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Must run before ExportObjektToPDF, because the export uses hvwPrinter without creating it.
    ''' </summary>
    Private Sub InitializePrintDialog(ByVal bInDoku As Boolean)

        hvwPrinter = New quariRa.hvwPrintDialog()

        ' Each call builds a new dialog and initialises it with Info and fixed "1" arguments.
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
        hvwPrinter.bInDokuSpeichern = bInDoku

        ' intArt is 1 for object settlements and 3 for owner settlements.
        If ObjektAbr Then           ' Objekten
            hvwPrinter.intArt = 1
        Else    ' Eigentümern
            hvwPrinter.intArt = 3
        End If

    End Sub

End Class
