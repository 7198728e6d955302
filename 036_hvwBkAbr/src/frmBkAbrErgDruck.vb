' Turns the rows loaded for one booking year and settlement kind into DataTables and hands them to
' List & Label for printing, per-object PDF export or template design. DruckVerarbeitungErfolg
' sets bkAbrTyp, loads AbrData sorted by object, BeNr, position and tax rate, and calls
' BuildTabelle. BuildTabelle creates three string-column tables and TabelleFüllen fills them:
' object headers, result lines, and sums per block and rate. In index-0 mode (BkEinzel), each
' change of object in the sorted data closes the previous object: its BeNr and block sums are
' written and its PDF is exported. The form fields carry state between these steps, so
' DruckVerarbeitungErfolg must run before the print dialog or designer opens.
Imports hvwMahnDruck.err
Imports System.ComponentModel
Imports System.Linq
Imports combit.ListLabel24
Imports quariRa
Imports quariRa.globs

Public Class frmBkAbrErgDruck
    Inherits hvwStandardForm

    ''' <summary>
    ''' Full result tables across all processed objects, rebuilt by every BuildTabelle call; they
    ''' are bound to List &amp; Label at the end of DruckVerarbeitungErfolg.
    ''' </summary>
    Private ÜbergabeTabelleObjDaten As DataTable
    Private ÜbergabeTabelle As DataTable
    Private ÜbergabeTabelleBlockPos As DataTable

    ''' <summary>
    ''' Schema clones holding only the rows of the object being exported; ExportObjektToPDF
    ''' recreates them for each object.
    ''' </summary>
    Private PDFÜbergabeTabelleObjDaten As DataTable
    Private PDFÜbergabeTabelle As DataTable
    Private PDFÜbergabeTabelleBlockPos As DataTable
    ''' <summary>
    ''' Rows returned by AbrAuswahl.getTable. TabelleFüllen relies on their sort order to detect
    ''' object, BeNr and block changes.
    ''' </summary>
    Private AbrData As DataTable
    ''' <summary>
    ''' Chosen in DruckVerarbeitungErfolg from the combo index. It decides the extra BkEinzel
    ''' columns, the compression rule and the template file.
    ''' </summary>
    Private bkAbrTyp As AbrArt
    ''' <summary>
    ''' Set by TabelleFüllen's catch block, because that error is reported there and not rethrown.
    ''' DruckVerarbeitungErfolg resets it before the build and checks it afterwards.
    ''' </summary>
    Private bTabelleFehlerhaft As Boolean = False
    Private Sub frmBkAbrErgDruck_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Set first, so any error reported below is tagged with this library's name.
        err.DllName = "hvwBkAbr"

        Try

            MenuBar.Visible = False
            ToolBar.Visible = False
            ' If the index was different, assigning 0 raises SelectedIndexChanged, so the
            ' selection mode and checkbox state are set before AbrAuswahl.init runs.
            cmbAuswahlBkArt.SelectedIndex = 0

            ' The template designer button stays visible only for user number 0.
            If Info.UserNr <> 0 Then
                Designer.Visible = False
            End If

            AbrAuswahl.init(Info)

        Catch ex As Exception
            With err
                .ProgrammName = "frmBkAbrErgDruck, in FormLoad"
                .VbStandardFehler(ex)
            End With
        End Try

    End Sub
    ''' <summary>
    ''' The empty override means hiding, showing or closing this form runs no closing logic here.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed

    End Sub
    ''' <summary>
    ''' Columns are added without a type, so every column holds strings. Numbers written into them
    ''' are later read back with CDec or late-bound arithmetic.
    ''' </summary>
    Private Sub BuildTabelle()

        Try
            ÜbergabeTabelleObjDaten = New DataTable("ObjDaten")
            ÜbergabeTabelleObjDaten.Columns.Add("ObjNr")

            ÜbergabeTabelle = New DataTable("Tabelle")
            ÜbergabeTabelle.Columns.Add("ObjNr")
            ÜbergabeTabelle.Columns.Add("Von")
            ÜbergabeTabelle.Columns.Add("Bis")
            ÜbergabeTabelle.Columns.Add("Durchf")
            ÜbergabeTabelle.Columns.Add("Block")
            ÜbergabeTabelle.Columns.Add("Betrag")
            ÜbergabeTabelle.Columns.Add("BkBrutto")
            ÜbergabeTabelle.Columns.Add("InsthBrutto")
            ' Only the single-BeNr kind gets BeNr, the tax split and the block-kind totals. The
            ' summing methods and the compression branch depend on these columns.
            If bkAbrTyp = AbrArt.BkEinzel Then
                ÜbergabeTabelle.Columns.Add("BeNr")
                ÜbergabeTabelle.Columns.Add("Mwst")
                ÜbergabeTabelle.Columns.Add("Netto")
                ÜbergabeTabelle.Columns.Add("MwstBetrag")
                ÜbergabeTabelle.Columns.Add("VoUebernommenAb")
                ÜbergabeTabelle.Columns.Add("BkNetto")
                ÜbergabeTabelle.Columns.Add("BkMwstBetrag")
                ÜbergabeTabelle.Columns.Add("InsthNetto")
                ÜbergabeTabelle.Columns.Add("InsthMwstBetrag")
                ÜbergabeTabelle.Columns.Add("UstSatz0")
                ÜbergabeTabelle.Columns.Add("UstSatz10")
                ÜbergabeTabelle.Columns.Add("UstSatz20")
            End If

            ÜbergabeTabelleBlockPos = New DataTable("BlockPosGruppen")

            ÜbergabeTabelleBlockPos.Columns.Add("ObjNr")
            ÜbergabeTabelleBlockPos.Columns.Add("Block")
            ÜbergabeTabelleBlockPos.Columns.Add("BlockPosName")
            ÜbergabeTabelleBlockPos.Columns.Add("Mwst")
            ÜbergabeTabelleBlockPos.Columns.Add("SummeNetto")
            ÜbergabeTabelleBlockPos.Columns.Add("SummeMwst")
            ÜbergabeTabelleBlockPos.Columns.Add("SummeBrutto")

            ' Filling runs inside the same try, so a failed schema build never reaches
            ' TabelleFüllen.
            TabelleFüllen()

        Catch ex As Exception
            With err
                .ProgrammName = "frmBkAbrErgDruck, in BuildTabelle"
                .VbStandardFehler(ex)
            End With
        End Try

    End Sub
    ''' <summary>
    ''' Makes one pass over AbrData, which must be sorted by AbrObjNr, AbrHeBeNr, AbrPos and
    ''' AbrMwstProz. A change of object closes the previous object (its sums, then its PDF), and a
    ''' change of BeNr closes that BeNr's sums. Consecutive rows with the same object, BeNr and
    ''' block can be merged into one result line.
    ''' </summary>
    Private Sub TabelleFüllen()

        Try

            Dim zeile As DataRow
            ' letzteRechn* follow every source row, including locked objects, and decide when to
            ' flush sums. letzteObjNr, letzteBeNr and letzterBlock follow only rows that were
            ' processed, and drive compression.
            Dim letzteRechnObjNr As Integer = 0
            Dim letzteRechnBeNr As Integer = 0
            Dim letzteObjNr As Integer = 0
            Dim letzteBeNr As Integer = 0
            Dim zähler As Integer = 0
            Dim letzterBlock As Integer = 0

            progBar.Maximum = AbrData.Rows.Count
            progBar.Value = 0
            ' The result goes to the printer object as bInDokuSpeichern for the per-object PDF
            ' exports.
            Dim bInDoku As Boolean = funktionen.SaveToDokuVerw(Info)

            ' The printer created here serves every ExportObjektToPDF call in this pass and is
            ' disposed in Finally.
            InitializePrintDialog(bInDoku)

            For Each Row As DataRow In AbrData.Rows

                ' A new object number means the previous object is complete. Its last BeNr sums
                ' must be written before the object's block sums, and both must exist before its
                ' PDF is exported.
                If letzteRechnObjNr <> CInt(Row("AbrObjNr")) Then
                    If letzteRechnObjNr > 0 Then
                        If bkAbrTyp = AbrArt.BkEinzel And letzteRechnBeNr > 0 Then
                            ErstelleBlockpositionsSummenProBE(letzteRechnObjNr, letzteRechnBeNr)
                        End If

                        If cmbAuswahlBkArt.SelectedIndex = 0 Then
                            ErstelleBlockpositionsSummenPrObjekt(letzteRechnObjNr)

                            ExportObjektToPDF(letzteRechnObjNr, bInDoku)
                        End If
                    End If

                    ' The header row is added before the lock check below, so a locked object
                    ' still gets an ObjDaten row.
                    Dim objRow As DataRow = ÜbergabeTabelleObjDaten.NewRow()

                    objRow.Item("ObjNr") = Format(Row("AbrObjNr"), "00000")
                    ÜbergabeTabelleObjDaten.Rows.Add(objRow)

                ElseIf bkAbrTyp = AbrArt.BkEinzel Then
                    ' For the same object, a new BeNr closes the sums of the previous BeNr.
                    If letzteRechnBeNr > 0 And letzteRechnBeNr <> Row("AbrHeBeNr") Then
                        ErstelleBlockpositionsSummenProBE(letzteRechnObjNr, letzteRechnBeNr)
                    End If
                End If

                letzteRechnBeNr = Row("AbrHeBeNr")
                letzteRechnObjNr = Row("AbrObjNr")

                ' The global property set is created once, the first time the lock list is found
                ' empty.
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                End If

                If Not GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing AndAlso GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(letzteRechnObjNr) Then
                    ' Rows of locked objects are skipped entirely. They add no result line and do
                    ' not advance the counter or the progress bar.
                    Continue For
                End If

                zähler = zähler + 1
                lblProgress.Text = "Verarbeite Datensätze... " & zähler
                ' DoEvents repaints the label during the loop. It also processes clicks, which is
                ' why cmdStart_Click guards itself with inDruckVerarbeitung.
                Application.DoEvents()

                Dim bNichtKomprimieren As Boolean = False
                ' Compression applies only when the checkbox is unchecked, in BkEinzel mode, and
                ' when this row has the same block, object and BeNr as the previous processed row.
                ' The previous values are compared before they are overwritten just below.
                If Not chkErgebnisseNichtKomprimieren.Checked AndAlso bkAbrTyp = AbrArt.BkEinzel AndAlso letzterBlock = Row("AbrPos") And (letzteObjNr = Row("AbrObjNr") And letzteBeNr = Row("AbrHeBeNr")) Then
                    bNichtKomprimieren = True
                End If

                letzteObjNr = Row("AbrObjNr")
                letzteBeNr = Row("AbrHeBeNr")
                letzterBlock = Row("AbrPos")
                ' A two-digit rate string, for example 10 becomes "10". It feeds the Mwst label
                ' and the rate marker columns.
                Dim mwstSatz As String = Format(Row("AbrMwstProz"), "00")

                If Not bNichtKomprimieren Then
                    zeile = ÜbergabeTabelle.NewRow()

                    With zeile

                        .Item("ObjNr") = Format(Row("AbrObjNr"), "00000")
                        .Item("Von") = Format(Row("AbrVonDatum"), "dd.MM.yyyy")
                        .Item("Bis") = Format(Row("AbrBisDatum"), "dd.MM.yyyy")
                        .Item("Durchf") = Format(Row("AbrDurchfDatum"), "dd.MM.yyyy")
                        .Item("Block") = Row("AbrPos")
                        .Item("Betrag") = Row("AbrErgBetrag")

                        If bkAbrTyp = AbrArt.BkEinzel Then
                            .Item("BeNr") = Format(Row("AbrHeBeNr"), "0000")
                            .Item("Mwst") = mwstSatz & "%"
                            .Item("Netto") = Row("AbrErgBetrag")
                            ' The tax amount is net/100*rate. Example: 200 at 20 gives 40, so
                            ' Betrag becomes 240 instead of the net value set above.
                            .Item("MwstBetrag") = Row("AbrErgBetrag") / 100 * Row("AbrMwstProz")
                            .Item("Betrag") = Row("AbrErgBetrag") / 100 * Row("AbrMwstProz") + Row("AbrErgBetrag")

                            ' The three rate markers are touched on each new line. The Case below
                            ' then stores the rate under its matching marker, and rates other than
                            ' 0, 10 and 20 set none.
                            .Item("UstSatz0") += ""
                            .Item("UstSatz10") += ""
                            .Item("UstSatz20") += ""

                            Select Case Row("AbrMwstProz")
                                Case 0
                                    .Item("UstSatz0") += mwstSatz
                                Case 10
                                    .Item("UstSatz10") += mwstSatz
                                Case 20
                                    .Item("UstSatz20") += mwstSatz
                            End Select
                            .Item("VoUebernommenAb") = ""

                            ' Only real dates after 30.12.1899 are shown. Any other value leaves
                            ' VoUebernommenAb empty.
                            If IsDate(Row("AbrVoUebernahmeDatum")) AndAlso Row("AbrVoUebernahmeDatum") > CDate("30.12.1899") Then
                                .Item("VoUebernommenAb") = CDate(Row("AbrVoUebernahmeDatum")).ToShortDateString
                            End If
                        End If
                    End With

                    ÜbergabeTabelle.Rows.Add(zeile)
                Else
                    ' Finds the line created for this object, BeNr and block. Because of the sort
                    ' order, that is the line the previous row was written to or merged into.
                    Dim dr() As DataRow = ÜbergabeTabelle.Select("ObjNr = '" & Format(Row("AbrObjNr"), "00000") & "' AND BeNr = '" & Format(Row("AbrHeBeNr"), "0000") & "' AND Block = " & letzterBlock)

                    If Not dr Is Nothing AndAlso dr.Length > 0 Then
                        ' Example: an existing line with net 100 at 20% (tax 20, Betrag 120) plus
                        ' a row with net 50 at 10% gives Betrag 175, MwstBetrag 25 and Netto 150.
                        ' The line keeps its first Mwst label, and UstSatz10 is set as well.
                        dr(0).Item("Betrag") = dr(0).Item("Betrag") + (Row("AbrErgBetrag") / 100 * Row("AbrMwstProz")) + Row("AbrErgBetrag")
                        dr(0).Item("MwstBetrag") += Row("AbrErgBetrag") / 100 * Row("AbrMwstProz")
                        dr(0).Item("Netto") += Row("AbrErgBetrag")

                        Select Case Row("AbrMwstProz")
                            Case 0
                                dr(0).Item("UstSatz0") = mwstSatz
                            Case 10
                                dr(0).Item("UstSatz10") = mwstSatz
                            Case 20
                                dr(0).Item("UstSatz20") = mwstSatz
                        End Select
                    End If
                End If
                ' On the last source row, no later object change will flush the open BeNr and
                ' object, so both are closed and exported here.
                If AbrData.Rows.IndexOf(Row) = AbrData.Rows.Count - 1 Then
                    If cmbAuswahlBkArt.SelectedIndex = 0 Then
                        ErstelleBlockpositionsSummenProBE(letzteRechnObjNr, letzteRechnBeNr)
                        ErstelleBlockpositionsSummenPrObjekt(letzteRechnObjNr)

                        ExportObjektToPDF(letzteRechnObjNr, bInDoku)

                    End If
                End If

                progBar.PerformStep()
            Next

        Catch ex As Exception
            bTabelleFehlerhaft = True
            With err
                .ProgrammName = "frmBkAbrErgDruck, in Tabellefüllen"
                .VbStandardFehler(ex)
            End With
        Finally
            ' Runs on success and on error, releasing the printer used for the PDF exports.
            If hvwPrinter IsNot Nothing Then
                hvwPrinter.Dispose()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Sums one BeNr's result lines into two groups by block kind from AbrPosBkBlöcke. Kind 1 goes
    ''' to the Insth totals and every other kind goes to the Bk totals. The six totals are written
    ''' only onto the first result line of that BeNr.
    ''' </summary>
    Private Sub ErstelleBlockpositionsSummenProBE(ByVal objNr As Integer, ByVal beNr As Integer)
        Try
            ' The block table is queried again on every call, once per BeNr.
            Dim t As DataTable = BlockPositionenSelect()
            Dim sBlock As Integer = 0
            Dim sBlockArt As Integer = -1
            Dim bNichtAbsummieren As Boolean = False
            ' Sorting by block keeps lines of one block together, so the block kind is looked up
            ' only when the block number changes.
            Dim dr() As DataRow = ÜbergabeTabelle.Select("ObjNr = " & objNr & " AND BeNr = " & beNr, "ObjNr, BeNr, Block, Mwst")
            Dim BeNettoSumme As Decimal = 0
            Dim BeMwstSumme As Decimal = 0
            Dim BeBruttoSumme As Decimal = 0
            Dim InsthNettoSumme As Decimal = 0
            Dim InsthMwstSumme As Decimal = 0
            Dim InsthBruttoSumme As Decimal = 0

            If dr Is Nothing Then
                Exit Sub
            End If
            For Each zeile As DataRow In dr
                If zeile.IsNull("Block") Then
                    Continue For
                End If
                If Not IsNumeric(zeile("Block")) Then
                    Continue For
                End If

                ' sBlock starts at 0, so a block 0 at the start never triggers a lookup. sBlockArt
                ' then stays at -1 and the amounts fall into the Bk totals.
                bNichtAbsummieren = Not (CInt(zeile("Block")) = sBlock)
                If bNichtAbsummieren Then
                    sBlock = CInt(zeile("Block"))
                    ' Dieses gilt noch der Blockposition
                    sBlockArt = 0

                    Dim drBlockPos() As DataRow = t.Select("BkBlockPos = " & zeile("Block"))

                    If drBlockPos.Length > 0 Then
                        sBlockArt = CInt(drBlockPos(0)("BkBlockArt"))
                    End If

                End If


                ' Example: block kind 1 with Netto 100, MwstBetrag 20 and Betrag 120 adds to the
                ' Insth totals only. A block missing from the table gets kind 0 and counts as Bk.
                If sBlockArt = 1 Then

                    InsthNettoSumme += CDec(zeile("Netto"))
                    InsthMwstSumme += CDec(zeile("MwstBetrag"))
                    InsthBruttoSumme += CDec(zeile("Betrag"))
                Else

                    BeNettoSumme += CDec(zeile("Netto"))
                    BeMwstSumme += CDec(zeile("MwstBetrag"))
                    BeBruttoSumme += CDec(zeile("Betrag"))

                End If

            Next


            If dr.Length = 0 Then
                Exit Sub
            End If

            ' Only dr(0), the first line in block order, carries the totals, and the other lines
            ' of the BeNr keep these columns empty.
            dr(0)("BkNetto") = BeNettoSumme
            dr(0)("BkMwstBetrag") = BeMwstSumme
            dr(0)("BkBrutto") = BeBruttoSumme

            dr(0)("InsthNetto") = InsthNettoSumme
            dr(0)("InsthMwstBetrag") = InsthMwstSumme
            dr(0)("InsthBrutto") = InsthBruttoSumme


        Catch ex As Exception
            With err
                .ProgrammName = "frmBkAbrErgDruck, in ErstelleBlockpositionsSummenProBE"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub
    ''' <summary>
    ''' Creates the printer used by the per-object PDF exports in TabelleFüllen, which disposes it
    ''' when the pass ends.
    ''' </summary>
    Private Sub InitializePrintDialog(ByVal bInDoku As Boolean)

        hvwPrinter = New hvwPrintDialog
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")

        hvwPrinter.intArt = 1 ' Bk.Abr
        hvwPrinter.bInDokuSpeichern = bInDoku

    End Sub
    ''' <summary>
    ''' Copies one object's rows from the three full tables into fresh clones and exports them. If
    ''' any of the three has no rows for the object, no PDF is produced. Using clones leaves the
    ''' full tables outside any DataSet, so DruckVerarbeitungErfolg can later add them to its own; a
    ''' DataTable can belong to only one DataSet.
    ''' </summary>
    Private Sub ExportObjektToPDF(ByVal objNr As Integer, ByVal bInDoku As Object)
        Try
            PDFÜbergabeTabelleObjDaten = New DataTable
            PDFÜbergabeTabelleObjDaten.TableName = ÜbergabeTabelleObjDaten.TableName
            ' Clone copies the schema and table name without rows. The three tables are then
            ' filled only through ImportRow below.
            PDFÜbergabeTabelleObjDaten = ÜbergabeTabelleObjDaten.Clone()

            PDFÜbergabeTabelle = New DataTable
            PDFÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName
            PDFÜbergabeTabelle = ÜbergabeTabelle.Clone()

            PDFÜbergabeTabelleBlockPos = New DataTable
            PDFÜbergabeTabelleBlockPos.TableName = ÜbergabeTabelleBlockPos.TableName
            PDFÜbergabeTabelleBlockPos = ÜbergabeTabelleBlockPos.Clone()

            ' The key columns hold text padded to five digits, so the filter compares against the
            ' same format, for example 12 becomes '00012'.
            Dim sObjNr As String = Format(objNr, "00000")
            Dim dr() As DataRow = ÜbergabeTabelleObjDaten.Select("ObjNr = '" & sObjNr & "'", "")

            If dr.Length = 0 Then
                Exit Try
            End If

            For i As Integer = 0 To dr.Length - 1
                PDFÜbergabeTabelleObjDaten.ImportRow(dr(i))
            Next

            ' The sort order fixes the order in which the lines appear in the exported data.
            dr = ÜbergabeTabelle.Select("ObjNr = '" & sObjNr & "'", "ObjNr, BeNr, Block")

            If dr.Length = 0 Then
                Exit Try
            End If
            For i As Integer = 0 To dr.Length - 1
                PDFÜbergabeTabelle.ImportRow(dr(i))
            Next

            dr = ÜbergabeTabelleBlockPos.Select("ObjNr = '" & sObjNr & "'", "")
            If dr.Length = 0 Then
                Exit Try
            End If
            For i As Integer = 0 To dr.Length - 1
                PDFÜbergabeTabelleBlockPos.ImportRow(dr(i))
            Next

            ' Variables from the previous export are cleared before this object's values are set.
            Info.ListLabel.Variables.Clear()

            If ÜbergabeTabelle.Rows.Count = 0 Then
                Exit Try
            End If

            Info.ListLabel.Variables.Add("Listendatum", Format(Now, "dd.MM.yyyy"))
            Info.ListLabel.Variables.Add("AbrechJahr", inpBuchJahr.Text)
            Info.ListLabel.Variables.Add("MandNr", Info.MandantNummer)
            Info.ListLabel.Variables.Add("ErgebnisseNichtKomprimieren", chkErgebnisseNichtKomprimieren.Checked)

            Application.DoEvents()

            Dim ds As New DataSet()

            If cmbAuswahlBkArt.SelectedIndex = 0 Then

                ds.Tables.Add(PDFÜbergabeTabelleObjDaten)
                ds.Tables.Add(PDFÜbergabeTabelle)
                ds.Tables.Add(PDFÜbergabeTabelleBlockPos)

                ' The last argument False creates no constraints, so ObjNr needs no unique values
                ' in the parent table for these relations.
                ds.Relations.Add("Verbindung1", PDFÜbergabeTabelleObjDaten.Columns("ObjNr"), PDFÜbergabeTabelle.Columns("ObjNr"), False)
                ds.Relations.Add("Verbindung2", PDFÜbergabeTabelleObjDaten.Columns("ObjNr"), PDFÜbergabeTabelleBlockPos.Columns("ObjNr"), False)


                Info.ListLabel.SetDataBinding(ds)

            Else
                Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            End If

            Application.DoEvents()

            ' The project file matches the kind chosen in DruckVerarbeitungErfolg. Export runs
            ' only from TabelleFüllen in index-0 mode, where that kind is BkEinzel.
            Select Case bkAbrTyp
                Case AbrArt.BkObjekt
                    Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BkAbr Ergebnis Objekt.lst"
                Case AbrArt.BkEinzel
                    Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BkAbr Ergebnis Einzel.lst"
            End Select
            Application.DoEvents()

            ' The object number is assigned to the printer before DirectPDF is called for each
            ' object.
            hvwPrinter.ObjNr = objNr
            hvwPrinter.DirectPDF("", False)

        Catch ex As Exception
            With err
                .ProgrammName = "frmBkAbrErgDruck, in ExportObjektToPDF"
                .VbStandardFehler(ex)

            End With
        End Try
    End Sub
    ''' <summary>
    ''' Groups one object's result lines by block and tax rate into BlockPosGruppen rows, each
    ''' carrying net, tax and gross sums and the block text. A group's row is written when the next
    ''' group starts, and the final group is written on the last selected line. The rate comes from
    ''' the Mwst label, so a compressed line counts under the rate of its first source row.
    ''' </summary>
    Private Sub ErstelleBlockpositionsSummenPrObjekt(ByVal objNr As Integer)
        Try
            Dim t As DataTable = BlockPositionenSelect()
            Dim sBlock As Integer = 0
            Dim sBlockArt As String = ""
            Dim dr() As DataRow = ÜbergabeTabelle.Select("ObjNr = " & objNr, "ObjNr, Block, Mwst")

            If dr Is Nothing Then
                Exit Sub
            End If

            ' The starting values -1 and 0 make the first usable line always open a new group.
            ' wErsterEintrag then stops that empty first group from being written.
            Dim sMwst As Integer = -1
            Dim wNichtAbsummieren As Boolean = False

            Dim TempNettoSumme As Decimal = 0
            Dim TempMwstSumme As Decimal = 0
            Dim TempBruttoSumme As Decimal = 0

            Dim wErsterEintrag As Boolean = True

            For Each zeile As DataRow In dr

                If zeile.IsNull("Block") Then
                    Continue For
                End If
                If Not IsNumeric(zeile("Block")) Then
                    Continue For
                End If

                If zeile.IsNull("Mwst") Then
                    Continue For
                End If

                Dim sTempMwstSatz As String = zeile("Mwst")

                ' Mwst holds labels like "20%", and the percent sign is removed before the numeric
                ' check.
                sTempMwstSatz = sTempMwstSatz.Replace("%", "")

                If Not IsNumeric(sTempMwstSatz) Then
                    Continue For
                End If


                ' A new group starts whenever the block or the rate differs from the current
                ' group.
                wNichtAbsummieren = Not (CInt(zeile("Block")) = sBlock AndAlso CInt(sTempMwstSatz) = sMwst) OrElse Not (CInt(zeile("ObjNr")) = objNr)


                If wNichtAbsummieren Then

                    If Not wErsterEintrag Then
                        Dim objRow As DataRow = ÜbergabeTabelleBlockPos.NewRow()

                        objRow.Item("ObjNr") = Format(objNr, "00000")
                        objRow.Item("Block") = sBlock
                        objRow.Item("BlockPosName") = sBlockArt
                        objRow.Item("Mwst") = sMwst
                        objRow.Item("SummeNetto") = TempNettoSumme
                        objRow.Item("SummeMwst") = TempMwstSumme
                        objRow.Item("SummeBrutto") = TempBruttoSumme
                        ÜbergabeTabelleBlockPos.Rows.Add(objRow)
                    Else
                        ' Beim ersten Eintrag gibt es noch keine Summe, die geschrieben werden kann.
                        wErsterEintrag = False
                    End If

                    ' Example: lines (block 1, 10%, net 100), (1, 10%, 50), (1, 20%, 200). The
                    ' first two sum to net 150 and are written when the 20% line opens a new
                    ' group. The 20% group is written on the last line.
                    sMwst = CInt(sTempMwstSatz)
                    sBlock = CInt(zeile("Block"))
                    objNr = CInt(zeile("ObjNr"))

                    TempNettoSumme = 0
                    TempMwstSumme = 0
                    TempBruttoSumme = 0

                    ' Dieses gilt noch der Blockposition
                    sBlockArt = ""
                    Dim drBlockPos() As DataRow = t.Select("BkBlockPos = " & zeile("Block"))

                    If drBlockPos.Length > 0 Then
                        sBlockArt = CStr(drBlockPos(0)("BkBlockText"))
                    End If

                End If

                TempNettoSumme += CDec(zeile("Netto"))
                TempMwstSumme += CDec(zeile("MwstBetrag"))
                TempBruttoSumme += CDec(zeile("Betrag"))

                ' The last line closes its group here, because no later line will trigger a write.
                If zeile Is dr.Last Then
                    Dim objRow As DataRow = ÜbergabeTabelleBlockPos.NewRow()

                    objRow.Item("ObjNr") = Format(objNr, "00000")
                    objRow.Item("Block") = sBlock
                    objRow.Item("BlockPosName") = sBlockArt
                    objRow.Item("Mwst") = sMwst
                    objRow.Item("SummeNetto") = TempNettoSumme
                    objRow.Item("SummeMwst") = TempMwstSumme
                    objRow.Item("SummeBrutto") = TempBruttoSumme
                    ÜbergabeTabelleBlockPos.Rows.Add(objRow)
                End If

            Next

        Catch ex As Exception
            With err
                .ProgrammName = "frmBkAbrErgDruck, in ErstelleBlockpositionsSummen"
                .VbStandardFehler(ex)

            End With
        End Try
    End Sub

    ''' <summary>
    ''' Reads all block definitions sorted by block number from the client's database. On error it
    ''' reports the problem and returns Nothing, and the caller's Select then fails inside the
    ''' caller's own error handler.
    ''' </summary>
    Private Function BlockPositionenSelect() As DataTable

        Try
            Using con As New hvwDBCon.hvwDBConNET
                con.pfad = Info.HvDbPfadMand

                ' Returning inside Using still disposes the connection.
                Return con.abfrageAusführen("SELECT * FROM AbrPosBkBlöcke ORDER BY BkBlockPos;")
            End Using

        Catch ex As Exception
            With err
                .ProgrammName = "frmBkAbrErgDruck, in ErstelleBlockpositionsSummen"
                .VbStandardFehler(ex)
                Return Nothing
            End With
        End Try

    End Function
    ''' <summary>
    ''' Runs the whole preparation first, so the designer opens with real data bound. In index-0
    ''' mode this also exports every object's PDF.
    ''' </summary>
    Private Sub Designer_Click(sender As Object, e As EventArgs) Handles Designer.Click
        Try

            If DruckVerarbeitungErfolg() Then
                Application.DoEvents()

                ' FileAlsoNew lets the designer work on a project file that does not exist yet.
                Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew

                Application.DoEvents()

                Try

                    ' An ObjectDisposedException from the designer is caught and ignored.
                    Info.ListLabel.Design()

                Catch objectDisposedException As ObjectDisposedException

                End Try

            End If

        Catch llex As ListLabelException
            MessageBox.Show("Information: " & llex.Message & vbCrLf & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares one print run and returns whether the caller may go on. It stops without printing
    ''' when the template file check asks for a client update, when no data or an error occurs, or
    ''' when the result table is empty. On success the data binding and project file are set for
    ''' List &amp; Label.
    ''' </summary>
    Private Function DruckVerarbeitungErfolg() As Boolean

        Try


            ' A non-numeric year is replaced by the default booking year, and the field is updated
            ' to show it.
            If Not IsNumeric(inpBuchJahr.Text) Then
                inpBuchJahr.Text = Info.Buchungsjahr
            End If
            Dim buchungsjahr As Integer = inpBuchJahr.Text

            Dim template As Integer
            ' The combo index decides the filter value, the settlement kind and the template file
            ' checked for an update. Index 0 uses filter 10 and BkEinzel, index 1 uses filter 9
            ' and BkObjekt.
            Select Case cmbAuswahlBkArt.SelectedIndex
                Case 0 ' Einzelabrechnung
                    template = 10
                    bkAbrTyp = AbrArt.BkEinzel

                    Dim bUpdate As Boolean = funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate & "\Templates\BkAbr Ergebnis Einzel.lst", False)
                    If bUpdate Then
                        Return False
                    End If
                Case 1 ' Objektabrechnung
                    template = 9
                    bkAbrTyp = AbrArt.BkObjekt


                    Dim bUpdate As Boolean = funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate & "\Templates\BkAbr Ergebnis Objekt.lst", False)
                    If bUpdate Then
                        Return False
                    End If
            End Select


            ' The filter selects only rows of this year and kind with journal number 0.
            AbrAuswahl.ZusatzParameter = " AND AbrJahr = " & buchungsjahr & " AND AbrArt = " & template & " AND AbrJournalNr = 0"

            ' TabelleFüllen and the compression rule depend on exactly this order.
            AbrAuswahl.OrderParamter = " ORDER BY AbrObjNr, AbrHeBeNr, AbrPos, AbrMwstProz"
            AbrData = AbrAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            If AbrData Is Nothing Then
                Return False
            End If

            ' The flag is reset here because only the catch in TabelleFüllen sets it, and that
            ' error is not rethrown.
            bTabelleFehlerhaft = False
            BuildTabelle()

            If bTabelleFehlerhaft Then
                lblProgress.Text = "Fehler in der Verarbeitung...."
                Return False
            End If

            ' Ist die Übergabetabelle leer, dann wir zurueckgekehrt
            If ÜbergabeTabelle.Rows.Count = 0 Then
                ' The tip is shown for 5000 milliseconds.
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurden keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)

                Return False
            End If

            Info.ListLabel.Variables.Add("Listendatum", Format(Now, "dd.MM.yyyy"))
            Info.ListLabel.Variables.Add("AbrechJahr", inpBuchJahr.Text)
            Info.ListLabel.Variables.Add("MandNr", Info.MandantNummer)
            Info.ListLabel.Variables.Add("ErgebnisseNichtKomprimieren", chkErgebnisseNichtKomprimieren.Checked)

            Application.DoEvents()

            Dim ds As New DataSet()

            ' Index 0 binds the three related tables. Index 1 binds the flat result table only,
            ' because its block sums are never built.
            If cmbAuswahlBkArt.SelectedIndex = 0 Then

                ds.Tables.Add(ÜbergabeTabelleObjDaten)
                ds.Tables.Add(ÜbergabeTabelle)
                ds.Tables.Add(ÜbergabeTabelleBlockPos)

                ds.Relations.Add("Verbindung1", ÜbergabeTabelleObjDaten.Columns("ObjNr"), ÜbergabeTabelle.Columns("ObjNr"), False)
                ds.Relations.Add("Verbindung2", ÜbergabeTabelleObjDaten.Columns("ObjNr"), ÜbergabeTabelleBlockPos.Columns("ObjNr"), False)

                Info.ListLabel.SetDataBinding(ds)

            Else
                Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            End If

            Application.DoEvents()

            Select Case bkAbrTyp
                Case AbrArt.BkObjekt
                    Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BkAbr Ergebnis Objekt.lst"
                Case AbrArt.BkEinzel
                    Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BkAbr Ergebnis Einzel.lst"
            End Select
            Return True
        Catch ex As Exception
            ' List & Label errors are shown in a plain message box and are not passed to the error
            ' reporter.
            If TypeOf ex Is ListLabelException Then

                MsgBox(ex.Message)

                Return False
            End If

            With err
                .ProgrammName = "frmBkAbrErgDruck, in cmdStart_Click"
                .VbStandardFehler(ex)

            End With
            lblProgress.Text = "Fehler in der Verarbeitung...."
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Prepares the data, then shows the program's print dialog with List &amp; Label set to print
    ''' without a file selection or its own options dialog.
    ''' </summary>
    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        ' This guard stops a second run, for example a click while DoEvents is working. Exit Sub
        ' inside the Try still runs Finally, so the flag is reset on every path.
        If inDruckVerarbeitung Then
            Exit Sub
        End If

        Try
            inDruckVerarbeitung = True

            If Not DruckVerarbeitungErfolg() Then
                Exit Sub
            End If
            Application.DoEvents()

            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()

            Info.ListLabel.AutoDestination = LlPrintMode.Normal

            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()

            Application.DoEvents()

            lblProgress.Text = "Starte Druckvorgang..."

            ' A new printer object is created here because TabelleFüllen disposed the one used for
            ' the PDF exports.
            hvwPrinter = New hvwPrintDialog
            hvwPrinter.intArt = 1 ' Bk.Abr
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()
            progBar.PerformStep()

            lblProgress.Text = "Verarbeitung abgeschlossen!"

        Catch ex As Exception
            If TypeOf ex Is ListLabelException Then

                MsgBox(ex.Message)
                Exit Sub
            End If

            With err
                .ProgrammName = "frmBkAbrErgDruck, in cmdStart_Click"
                .VbStandardFehler(ex)

            End With
            lblProgress.Text = "Fehler in der Verarbeitung...."

        Finally
            inDruckVerarbeitung = False
        End Try

    End Sub

    ''' <summary>
    ''' Index 0 selects by BeNr and allows uncompressed results. Index 1 selects objects only, and
    ''' it unchecks and locks the compression checkbox because compression applies only to the
    ''' BkEinzel kind.
    ''' </summary>
    Private Sub cmbAuswahlBkArt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAuswahlBkArt.SelectedIndexChanged
        Select Case cmbAuswahlBkArt.SelectedIndex
            Case 0
                AbrAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.BesitzerEinzel
                chkErgebnisseNichtKomprimieren.Enabled = True
            Case 1
                AbrAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.ObjektOhneBesitzer
                chkErgebnisseNichtKomprimieren.Checked = False
                chkErgebnisseNichtKomprimieren.Enabled = False
        End Select
    End Sub

End Class
