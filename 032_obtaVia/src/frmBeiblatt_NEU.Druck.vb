' Prepares and prints the annex sheets for a billing period through the List & Label engine, and
' exports single objects to PDF. IstDruckErfolgreich checks the period and loads the selected
' objects. It then fills the form-level transfer tables, links them in a DataSet and configures
' Info.ListLabel; DruckeInVorschau then shows the print dialog. ExportObjektToPDF reuses the
' filled transfer tables: it copies one object's rows into freshly cloned PDF tables, rebinds the
' engine and writes a file through hvwPrinter. It therefore needs the transfer tables filled and
' hvwPrinter assigned first.
Imports quariRa
Imports combit.ListLabel24
Imports hvwDBCon.dbOperations
Imports GlobaleProperties.HvwProperties
Imports AuswahlObjBeBn.Auswahl
Imports System.Linq

Partial Public Class frmBeiblatt_NEU
    Inherits quariRa.hvwStandardForm

#Region "Membervariables"

#End Region


    ''' <summary>
    ''' Runs the whole preparation and returns True only when the engine holds data and a project.
    ''' Steps that log their own exceptions (mail table, binding, engine setup) do not stop it from
    ''' returning True.
    ''' </summary>
    Private Function IstDruckErfolgreich() As Boolean

        Try

            Dim lstOfObjekte As List(Of Integer)

            funktionen.hatBriefkopfLokaleKopie = False
            If Not SindDatumsAngabenValide() Then Return False

            LtztBeiblJahr = 0
            MaData = funktionen.MandSelect(Me.Info)
            ' The end year must be known before HoleDaten, which builds its filter from it, and
            ' before ErstelleListLabelObject, which prints it.
            AbrechnungsEndeJahr = CDate(inpAbrBisDatum.Text).Year

            ' In address mode a Nothing list means the lookup already told the user there is
            ' nothing to do. In every other mode lstOfObjekte stays Nothing and is passed on as
            ' such.
            If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                lstOfObjekte = GetAdrNrListe()
                If lstOfObjekte Is Nothing Then Return False
            End If

            HoleDaten(lstOfObjekte)
            ' ObjData and the objData filled by HoleDaten are the same field, because Visual Basic
            ' ignores case.
            If ObjData Is Nothing Then Return False

            ErstelleMailversand()
            WorktabelleÖffnen()
            BuildTabelle()

            ' The transfer table is filled by BuildTabelle; if the year filter lets no object
            ' through, the run stops here before anything is bound.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                MsgBox("Es wurden keine Daten zur Verarbeitung gefunden." & vbNewLine & vbNewLine & "Hinweis: es werden nur solche Objekte ausgewählt, deren ""aktuelles Beiblattverarbeitungsjahr"" gleich oder 1 Jahr kleiner ist als dem Jahr in Auswahl ""Beiblatt bis MM.JJJJ:""", MsgBoxStyle.Exclamation, "Fehler Beiblattverarbeitungsjahr")
                Return False
            End If

            ' The DataSet is built first because ErstelleListLabelObject binds it before it sets
            ' any variable.
            ErstelleListLabelObject(ErstelleListLabelBinding())

            Return True

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in AfaAnsatzAusweisen"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Gives each run a new mail-dispatch table. DruckeInVorschau hands that table to the print
    ''' dialog and then clears the field, so this must run again before the next print.
    ''' </summary>
    Private Sub ErstelleMailversand()

        Try

            MailversandTable = New clsMailversandTabelle(Me.Info)
            bKeinMailVersand = False

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ErstelleMailversand"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the modal print dialog for the prepared engine and advances the progress bar around
    ''' it. Only List &amp; Label exceptions are caught here; inDruckVerarbeitung is reset in the
    ''' Finally block whatever happens.
    ''' </summary>
    Private Sub DruckeInVorschau()

        Try

            ' File selection and print options are turned off so the engine goes straight to
            ' normal output; the dialog created below takes over the choice of printer.
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            Info.ListLabel.AutoDestination = combit.ListLabel24.LlPrintMode.Normal

            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()

            lblProgress.Text = "Starte Druckvorgang..."

            hvwPrinter = New hvwPrintDialog
            hvwPrinter.bNurSammelPDF = False
            hvwPrinter.intArt = 5

            If optKontrolliste.Checked Then hvwPrinter.DruckÜbergabeText = "Beiblatt Kontroll-Liste" _
            Else hvwPrinter.DruckÜbergabeText = "Beiblatt zur Einkommensteuererklärung"

            Dim startTime As Date
            ' An unparsable period falls back to the whole current year: the first day of the year
            ' for the start and the last day for the end. SetPdfDateiName uses the same fallback.
            If DateTime.TryParse(inpAbrVonDatum.Text, startTime) Then hvwPrinter.AuswertAbDatum = CDate(inpAbrVonDatum.Text) _
            Else hvwPrinter.AuswertAbDatum = CDate("01.01." & Now.Year)
            If DateTime.TryParse(inpAbrBisDatum.Text, startTime) Then hvwPrinter.AuswertBisDatum = CDate(inpAbrBisDatum.Text) _
            Else hvwPrinter.AuswertBisDatum = CDate("31.12." & Now.Year)

            hvwPrinter.init(Me.Info, Nothing, "1", "1", "1", "1", "1", "1")

            ' The dispatch table is handed over only when it exists and returns a table. The field
            ' is cleared in either case, so a second print without ErstelleMailversand sends no
            ' log.
            If Not IsNothing(MailversandTable) Then
                If Not IsNothing(MailversandTable.GetMailversandTabelle()) Then
                    hvwPrinter.dtDruckProtokoll = MailversandTable.GetMailversandTabelle
                    hvwPrinter.MailVorlagenID = 6
                End If
                MailversandTable = Nothing
            End If

            ' ShowDialog blocks until the dialog closes; the dialog is disposed right after, while
            ' the field still refers to it.
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()
            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"

        Catch ex As combit.ListLabel24.ListLabelException
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmBeiblatt, in Druck_Starten"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try

    End Sub
    ''' <summary>
    ''' Binds the given DataSet to the shared engine and sets the report variables: the client
    ''' address block, the spaced year, the object number mask, the logo and the project file. The
    ''' normal print and every PDF export both call it, so each call replaces the binding of the
    ''' previous one.
    ''' </summary>
    Private Sub ErstelleListLabelObject(ListLabelDataSet As DataSet)

        Try

            Info.ListLabel.SetDataBinding(ListLabelDataSet)
            Info.ListLabel.ConvertCRLF = True

            ' -1 is passed on when no letterhead entry exists; otherwise the value stored under 0
            ' in briefKopfDict is used.
            Dim Zeilenzaehler As Integer = -1
            If (briefKopfDict IsNot Nothing) AndAlso (briefKopfDict.Count > 0) Then
                Zeilenzaehler = briefKopfDict.Item(0)
            End If

            funktionen.ErstelleMandantenAnschrift(Me.Info, "", MaData, "", False, True, 10.5, 199.51, Zeilenzaehler)
            ' Spreads the four digits of the year with two spaces between them, e.g. a year
            ' written abcd becomes "a  b  c  d". Only the first four characters are used.
            Info.ListLabel.Variables.Add("Jahr", Mid(AbrechnungsEndeJahr.ToString, 1, 1) & Space(2) & Mid(AbrechnungsEndeJahr.ToString, 2, 1) & Space(2) & Mid(AbrechnungsEndeJahr.ToString, 3, 1) & Space(2) & Mid(AbrechnungsEndeJahr.ToString, 4, 1))
            Dim objnrFormatierungsString As String = "&&&&&"
            ' The mask has one "&" per object-number digit and never fewer than five, e.g. a
            ' maximum length of 7 gives "&&&&&&&" and a length of 3 keeps "&&&&&".
            If hvwProperties.MaxObjNrLength > 5 Then
                objnrFormatierungsString = ""
                For i As Integer = 1 To hvwProperties.MaxObjNrLength
                    objnrFormatierungsString &= "&"
                Next
            End If
            Info.ListLabel.Variables.Add("FormatierungsStringObjnr", objnrFormatierungsString)

            funktionen.SetFirmenLogo(Me.Info, briefKopfDict, mitFirmenLogo, 0)
            Application.DoEvents()

            ' The project file is set last, after the data and variables it refers to.
            Info.ListLabel.AutoProjectFile = SetListLabelPfad()

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ErstelleListLabelObject"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the same table set and relation names as the normal print, but from the per-object
    ''' PDF copies, always with single-column keys. It works only on tables that belong to no other
    ''' DataSet, which ErstellePdfTables ensures by cloning new ones. On error an empty DataSet is
    ''' returned and bound instead.
    ''' </summary>
    Private Function ErstelleListLabelBindingForPdf() As DataSet
        Try
            Dim Labeldaten As New DataSet

            Labeldaten.Tables.Add(PDFÜbergabeTabelleObj)
            Labeldaten.Tables.Add(PDFÜbergabeTabelle)
            Labeldaten.Tables.Add(PDFÜbergabeTabelleHe)
            Labeldaten.Tables.Add(PDFÜbergabeTabelleHeBasis)
            Labeldaten.Tables.Add(PDFÜbergabeTabelleHeRücklage)
            Labeldaten.Tables.Add(PDFÜbergabeTabelleObjAntrag)
            ' The final False creates no constraints, so duplicate parent keys and child rows
            ' without a parent do not raise errors.
            Labeldaten.Relations.Add("Verbindung1", PDFÜbergabeTabelle.Columns("ObjNr"), PDFÜbergabeTabelleObj.Columns("ObjNr"), False)
            Labeldaten.Relations.Add("Verbindung2", PDFÜbergabeTabelle.Columns("ObjNr"), PDFÜbergabeTabelleHeBasis.Columns("ObjNr"), False)
            Labeldaten.Relations.Add("Verbindung3", PDFÜbergabeTabelleHeBasis.Columns("ObjHeNr"), PDFÜbergabeTabelleHe.Columns("ObjHeNr"), False)
            Labeldaten.Relations.Add("Verbindung4", PDFÜbergabeTabelleHeBasis.Columns("ObjHeNr"), PDFÜbergabeTabelleHeRücklage.Columns("ObjHeNr"), False)
            Labeldaten.Relations.Add("Verbindung5", PDFÜbergabeTabelleObj.Columns("ObjNr"), PDFÜbergabeTabelleObjAntrag.Columns("ObjNr"), False)

            Return Labeldaten

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ErstelleListLabelBindingForPdf"
            err.VbStandardFehler(ex)
            Return New DataSet
        End Try

    End Function
    ''' <summary>
    ''' Groups the six transfer tables into one DataSet and relates them for the report: main rows
    ''' to objects and to owner base rows by ObjNr, base rows to owner and reserve rows by ObjHeNr,
    ''' and objects to application rows. A DataTable can belong to only one DataSet, so the transfer
    ''' tables must not already sit in another one.
    ''' </summary>
    Private Function ErstelleListLabelBinding() As DataSet

        Try

            Dim Labeldaten As New DataSet

            Labeldaten.Tables.Add(ÜbergabeTabelleObj)
            Labeldaten.Tables.Add(ÜbergabeTabelle)
            Labeldaten.Tables.Add(ÜbergabeTabelleHe)
            Labeldaten.Tables.Add(ÜbergabeTabelleHeBasis)
            Labeldaten.Tables.Add(ÜbergabeTabelleHeRücklage)
            Labeldaten.Tables.Add(ÜbergabeTabelleObjAntrag)

            ' Outside address mode the relations join on the object or owner key alone.
            If Not Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                Labeldaten.Relations.Add("Verbindung1", ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelleObj.Columns("ObjNr"), False)
                Labeldaten.Relations.Add("Verbindung2", ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelleHeBasis.Columns("ObjNr"), False)
                Labeldaten.Relations.Add("Verbindung3", ÜbergabeTabelleHeBasis.Columns("ObjHeNr"), ÜbergabeTabelleHe.Columns("ObjHeNr"), False)
                Labeldaten.Relations.Add("Verbindung4", ÜbergabeTabelleHeBasis.Columns("ObjHeNr"), ÜbergabeTabelleHeRücklage.Columns("ObjHeNr"), False)
                Labeldaten.Relations.Add("Verbindung5", ÜbergabeTabelleObj.Columns("ObjNr"), ÜbergabeTabelleObjAntrag.Columns("ObjNr"), False)
            Else
                ' In address mode every relation adds AdrNr to the key. An object listed under
                ' several addresses thus keeps each address's child rows apart, and the relation
                ' names stay the same for the report.
                Dim ParentColumns = {ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelle.Columns("AdrNr")}
                Dim ChildColumns = {ÜbergabeTabelleObj.Columns("ObjNr"), ÜbergabeTabelleObj.Columns("AdrNr")}
                Labeldaten.Relations.Add("Verbindung1", ParentColumns, ChildColumns, False)

                ParentColumns = {ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelle.Columns("AdrNr")}
                ChildColumns = {ÜbergabeTabelleHeBasis.Columns("ObjNr"), ÜbergabeTabelleHeBasis.Columns("AdrNr")}
                Labeldaten.Relations.Add("Verbindung2", ParentColumns, ChildColumns, False)

                ParentColumns = {ÜbergabeTabelleHeBasis.Columns("ObjHeNr"), ÜbergabeTabelleHeBasis.Columns("AdrNr")}
                ChildColumns = {ÜbergabeTabelleHe.Columns("ObjHeNr"), ÜbergabeTabelleHe.Columns("AdrNr")}
                Labeldaten.Relations.Add("Verbindung3", ParentColumns, ChildColumns, False)

                ParentColumns = {ÜbergabeTabelleHeBasis.Columns("ObjHeNr"), ÜbergabeTabelleHeBasis.Columns("AdrNr")}
                ChildColumns = {ÜbergabeTabelleHeRücklage.Columns("ObjHeNr"), ÜbergabeTabelleHeRücklage.Columns("AdrNr")}
                Labeldaten.Relations.Add("Verbindung4", ParentColumns, ChildColumns, False)

                ParentColumns = {ÜbergabeTabelleObj.Columns("ObjNr"), ÜbergabeTabelleObj.Columns("AdrNr")}
                ChildColumns = {ÜbergabeTabelleObjAntrag.Columns("ObjNr"), ÜbergabeTabelleObjAntrag.Columns("AdrNr")}
                Labeldaten.Relations.Add("Verbindung5", ParentColumns, ChildColumns, False)

            End If

            Return Labeldaten

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ErstelleListLabelBinding"
            err.VbStandardFehler(ex)
            Return New DataSet
        End Try

    End Function

    ''' <summary>
    ''' Asks the selection object for the object data of the chosen objects and stores it in
    ''' objData. On an exception the error is logged and objData is left as it was.
    ''' </summary>
    Private Sub HoleDaten(lstOfObjekte As List(Of Integer))

        Try
            Auswahl.TabellenBezeichner = "ObjDaten"
            Auswahl.ObjBezeichner = "ObjNummer"
            ' Only objects whose last annex year is the end year Y, Y-1 or 0 are admitted. The
            ' arithmetic is evaluated before the "&" concatenation, so Y - 1 appears as a number.
            Auswahl.ZusatzParameter = " AND (ObjLtztBeiblJahr = " & AbrechnungsEndeJahr & " OR ObjltztbeiblJahr = " & AbrechnungsEndeJahr - 1 & " OR objltztBeiblJahr = 0)"
            objData = Auswahl.getTable(New Date, New Date, lstOfObjekte)


        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in HoleDaten"
            err.VbStandardFehler(ex)
        End Try

    End Sub



    ''' <summary>
    ''' Returns the object list for address mode. Nothing means no data, after a warning shown here;
    ''' an exception yields an empty list, which the caller does not treat as an abort.
    ''' </summary>
    Private Function GetAdrNrListe() As List(Of Integer)

        Try
            Dim lstOfObjekte As New List(Of Integer)

            lstOfObjekte = GetObjekteProHeAdresse()

            If IsNothing(lstOfObjekte) Then MsgBox("Es wurden keine Daten zur Verarbeitung gefunden." & vbNewLine & vbNewLine & "Hinweis: es werden nur solche Objekte ausgewählt, deren ""aktuelles Beiblattverarbeitungsjahr"" gleich oder 1 Jahr kleiner ist als dem Jahr in Auswahl ""Beiblatt bis MM.JJJJ:""", MsgBoxStyle.Exclamation, "Fehler Beiblattverarbeitungsjahr")


            Return lstOfObjekte

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in AfaAnsatzAusweisen"
            err.VbStandardFehler(ex)
            Return New List(Of Integer)
        End Try

    End Function

    ''' <summary>
    ''' Accepts the period only if both inputs, prefixed with "01.", read as dates (month-year input
    ''' such as MM.YYYY). The start must also not be after the end, and both must lie in the same
    ''' year. Each failure shows a five-second balloon tip and returns False.
    ''' </summary>
    Private Function SindDatumsAngabenValide() As Boolean

        Try

            ' Or evaluates both sides, so both fields are always checked.
            If Not IsDate("01." & inpAbrVonDatum.Text) Or Not IsDate("01." & inpAbrBisDatum.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler bei Datumsangabe: ", "'Beiblatt von'-Datum und/oder 'Beiblatt bis'-Datum entsprechen keinem Datumswert.", ToolTipIcon.Error)
                Return False
            Else
                Dim startDate As Date = CDate(inpAbrVonDatum.Text)
                Dim endDate As Date = CDate(inpAbrBisDatum.Text)

                If startDate > endDate Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das Von-Datum darf nicht größer dem Bis-Datum sein.", ToolTipIcon.Error)
                    Return False
                ElseIf startDate.Year <> endDate.Year Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Der Abrechnungszeitraum muss sich im selben Jahr befinden.", ToolTipIcon.Error)
                    Return False
                End If

            End If

            Return True

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in AfaAnsatzAusweisen"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Writes one object-owner pair to a PDF file from the data already prepared for printing. The
    ''' order matters: clone the empty tables, copy the pair's rows, rebind the engine, name the
    ''' file, then set the printer fields and export. hvwPrinter must already be assigned; in this
    ''' file only DruckeInVorschau assigns it.
    ''' </summary>
    Private Sub ExportObjektToPDF(ObjNr As Integer, HeNr As Integer, bInDoku As Boolean)

        Try

            ErstellePdfTables()
            TabelleFüllenPdf(ObjNr, HeNr)
            ErstelleListLabelObject(ErstelleListLabelBindingForPdf)

            SetPdfDateiName(ObjNr, HeNr)

            Application.DoEvents()

            hvwPrinter.ObjNr = ObjNr
            hvwPrinter.HeNr = HeNr
            ' The owner address number is looked up in the client database before the direct
            ' export.
            hvwPrinter.HauseigentuemerAdrNr = Funktionen.getAdrNr(Me.Info.HvDbPfadMand, ObjNr, HeNr, -1, -1)
            hvwPrinter.DirectPDF(PDFDateiName, False)


        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ExportObjektToPDF"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Builds PDFDateiName as prefix, formatted object number, owner number in four digits and the
    ''' two periods as MM_yyyy. For example, owner 3 gives "-0003_", and the prefix depends on the
    ''' control-list option. The ByRef parameters are only read.
    ''' </summary>
    Private Sub SetPdfDateiName(ByRef ObjNr As Integer, ByRef HeNr As Integer)

        Try

            Dim DatumVon As Date
            If Not DateTime.TryParse(inpAbrVonDatum.Text, DatumVon) Then DatumVon = CDate("01.01." & Now.Year)
            Dim DatumBis As Date
            If Not DateTime.TryParse(inpAbrBisDatum.Text, DatumBis) Then DatumBis = CDate("31.12." & Now.Year)
            PDFDateiName = "Beiblatt_"
            If optKontrolliste.Checked Then PDFDateiName = "Beiblattkontroll-Liste_"
            PDFDateiName &= funktionen.FormatierteObjNr(ObjNr) & "-" & HeNr.ToString("D4") & "_" & Format(DatumVon, "MM_yyyy") & "-" & Format(DatumBis, "MM_yyyy") & ".pdf"


        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in SetPdfDateiName"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the rows of one object and owner from the transfer tables into the PDF copies.
    ''' ImportRow keeps each row's values and state, and works because the copies share the schema.
    ''' Every filter compares ObjNr or ObjHeNr as a quoted string value.
    ''' </summary>
    Private Sub TabelleFüllenPdf(objNr As Integer, heNr As Integer)

        Dim row As Data.DataRow
        Dim i As Integer
        Dim dr() As Data.DataRow

        Try

            Dim ObjHeNr As String = funktionen.FormatierteObjNr(objNr) & heNr.ToString("D4")

            dr = ÜbergabeTabelle.Select("ObjNr = '" & objNr.ToString & "'", "")
            ' With no main rows for the object the method returns early and the PDF copies stay
            ' empty; the caller still binds and exports them.
            If dr.Length = 0 Then Exit Sub
            For Each row In dr
                PDFÜbergabeTabelle.ImportRow(row)
                Application.DoEvents()
            Next
            If PDFÜbergabeTabelle.Rows.Count = 0 Then Exit Sub
            dr = ÜbergabeTabelleObj.Select("ObjNr = '" & objNr.ToString & "'", "")
            For Each row In dr
                PDFÜbergabeTabelleObj.ImportRow(row)
                Application.DoEvents()
            Next
            dr = ÜbergabeTabelleObjAntrag.Select("ObjNr = '" & objnr.ToString & "'", "")
            For Each row In dr
                PDFÜbergabeTabelleObjAntrag.ImportRow(row)
                Application.DoEvents()
            Next
            ' The key is object and owner number, each padded to five digits as the He rows write it, e.g.
            ' object 12 and HeNr 3 give "0001200003".
            dr = ÜbergabeTabelleHeBasis.Select("ObjHeNr = '" & objNr.ToString("D5") & heNr.ToString("D5") & "'", "")
            ' For each owner base row its owner and reserve rows are pulled by the same ObjHeNr.
            ' This keeps the children limited to that one owner, and Application.DoEvents runs
            ' after every copied row.
            For Each row In dr
                PDFÜbergabeTabelleHeBasis.ImportRow(row)
                Application.DoEvents()
                Dim dr1() As Data.DataRow = ÜbergabeTabelleHe.Select("ObjHeNr = '" & row("ObjHeNr").ToString & "'", "")
                For Each row1 As Data.DataRow In dr1
                    PDFÜbergabeTabelleHe.ImportRow(row1)
                    Application.DoEvents()
                Next
                Dim dr2() As Data.DataRow = ÜbergabeTabelleHeRücklage.Select("ObjHeNr = '" & row("ObjHeNr").ToString & "'", "")
                For Each row2 As Data.DataRow In dr2
                    PDFÜbergabeTabelleHeRücklage.ImportRow(row2)
                    Application.DoEvents()
                Next
                Application.DoEvents()
            Next


        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in TabelleFüllenPdf"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Replaces each PDF table with a Clone of its transfer table: same columns, constraints and
    ''' table name, but no rows and no DataSet. Fresh copies on every export keep earlier objects'
    ''' rows out of the file and let the new PDF DataSet take the tables.
    ''' </summary>
    Private Sub ErstellePdfTables()

        Try

            PDFÜbergabeTabelle = Nothing
            PDFÜbergabeTabelle = New DataTable
            PDFÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName
            PDFÜbergabeTabelle = ÜbergabeTabelle.Clone

            PDFÜbergabeTabelleObj = Nothing
            PDFÜbergabeTabelleObj = New DataTable
            PDFÜbergabeTabelleObj.TableName = ÜbergabeTabelleObj.TableName
            PDFÜbergabeTabelleObj = ÜbergabeTabelleObj.Clone

            PDFÜbergabeTabelleObjAntrag = Nothing
            PDFÜbergabeTabelleObjAntrag = New DataTable
            PDFÜbergabeTabelleObjAntrag.TableName = ÜbergabeTabelleObjAntrag.TableName
            PDFÜbergabeTabelleObjAntrag = ÜbergabeTabelleObjAntrag.Clone

            PDFÜbergabeTabelleHe = Nothing
            PDFÜbergabeTabelleHe = New DataTable
            PDFÜbergabeTabelleHe.TableName = ÜbergabeTabelleHe.TableName
            PDFÜbergabeTabelleHe = ÜbergabeTabelleHe.Clone

            PDFÜbergabeTabelleHeBasis = Nothing
            PDFÜbergabeTabelleHeBasis = New DataTable
            PDFÜbergabeTabelleHeBasis.TableName = ÜbergabeTabelleHeBasis.TableName
            PDFÜbergabeTabelleHeBasis = ÜbergabeTabelleHeBasis.Clone

            PDFÜbergabeTabelleHeRücklage = Nothing
            PDFÜbergabeTabelleHeRücklage = New DataTable
            PDFÜbergabeTabelleHeRücklage.TableName = ÜbergabeTabelleHeRücklage.TableName
            PDFÜbergabeTabelleHeRücklage = ÜbergabeTabelleHeRücklage.Clone


        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ErstellePdfTables"
            err.VbStandardFehler(ex)
        End Try

    End Sub


End Class
