' Handles the reprint mode of the operating-cost settlement form and the date fields it depends
' on. Checking the reprint box locks the settlement inputs. The date Leave handlers keep an
' execution date and a takeover date that lies at least 15 days later on the first of a month.
' PdfNachdrucken collects the existing PDFs per data row, optionally builds mail entries, and
' passes them to NachdruckStarten, which either opens the List & Label designer or copies the
' files to a temp folder and shows the print dialog.
Imports System.IO
Imports combit.ListLabel24
Imports quariRa
Imports hvwMahnDruck.BelKorrDrucken
Imports hvwDBCon

Partial Public Class frmBkAbr
    Inherits quariRa.hvwStandardForm

    ' Variables Declaration
    Private datumInAbrechnung As Date

    'Events
    Private Sub chkNachdrucke_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkNachdrucke.CheckedChanged
        ' In reprint mode the existing PDFs are printed again, so every settlement input in the
        ' three group boxes and the two free fields is disabled while the box is checked and
        ' enabled again when it is cleared.
        For Each ctr As Control In GroupBox1.Controls()
            ctr.Enabled = Not chkNachdrucke.Checked
        Next ctr
        For Each ctr As Control In GroupBox2.Controls()
            ctr.Enabled = Not chkNachdrucke.Checked
        Next ctr
        For Each ctr As Control In GroupBox3.Controls()
            ctr.Enabled = Not chkNachdrucke.Checked
        Next ctr
        txtDauerText.Enabled = Not chkNachdrucke.Checked
        inpDurchfDatum.Enabled = Not chkNachdrucke.Checked
    End Sub

#Disable Warning BC42105 ' Funktionsergebnis wird nicht von allen Pfaden zurückgegeben
#Disable Warning BC42106 ' Funktionsergebnis wird nicht von allen Pfaden zurückgegeben
#Disable Warning BC42105 ' Funktionsergebnis wird nicht von allen Pfaden zurückgegeben
#Disable Warning BC42106 ' Funktionsergebnis wird nicht von allen Pfaden zurückgegeben
    ' Voreinstellung bei "DurchfDatum_Leave" ist das heutige Datum...
    Private Sub inpDurchfDatum_Leave(sender As Object, e As System.EventArgs) Handles inpDurchfDatum.Leave
        ' While printing runs, leaving the field must not rewrite the dates the print is using.
        If InDruckVerarbeitung Then Exit Sub

        If Not IsDate(inpDurchfDatum.Text) Then
            StelleStandardDatumHerInpDurchf()
        End If
        ' datumInAbrechnung is the reference date for both takeover-date helpers, so it is
        ' refreshed here before either of them runs.
        datumInAbrechnung = CDate(inpDurchfDatum.Text)

        If Not IsDate(inpUebernDatum.Text) Then
            StelleStandardDatumHerInpUebern()
        Else
            PasseUebernDatumAn()
        End If
    End Sub

    Private Sub StelleStandardDatumHerInpDurchf()
        datumInAbrechnung = Now
        inpDurchfDatum.Text = Format(datumInAbrechnung, "dd.MM.yyyy")
    End Sub

    Private Sub StelleStandardDatumHerInpUebern()
        ' Takes the first day of the month after the execution date. If that is under 15 days
        ' away, it moves one month further. Example: 20.03.2024 gives 01.04.2024, which is 12 days
        ' away, so 01.05.2024 is used. 10.03.2024 gives 01.04.2024, 22 days away, which is kept.
        Dim UebernahmeDatum As Date = DateAdd(DateInterval.Month, 1, datumInAbrechnung)
        UebernahmeDatum = CDate("01." & UebernahmeDatum.Month & "." & UebernahmeDatum.Year)
        If DateDiff(DateInterval.Day, datumInAbrechnung, UebernahmeDatum) < 15 Then
            Dim plusEinMonat As Date = DateAdd(DateInterval.Month, 1, UebernahmeDatum)
            inpUebernDatum.Text = Format(plusEinMonat, "dd.MM.yyyy")
        Else
            inpUebernDatum.Text = Format(UebernahmeDatum, "dd.MM.yyyy")
        End If
        ' Stores month and year without padding, e.g. 01.05.2024 becomes "5.2024".
        voÜbernahmeMMJJJJ = CDate(inpUebernDatum.Text).Month & "." & CDate(inpUebernDatum.Text).Year
    End Sub

#Enable Warning BC42105 ' Funktionsergebnis wird nicht von allen Pfaden zurückgegeben
#Enable Warning BC42106 ' Funktionsergebnis wird nicht von allen Pfaden zurückgegeben
#Enable Warning BC42105 ' Funktionsergebnis wird nicht von allen Pfaden zurückgegeben
#Enable Warning BC42106 ' Funktionsergebnis wird nicht von allen Pfaden zurückgegeben

    Private Sub inpUebernDatum_Leave(sender As Object, e As System.EventArgs) Handles inpUebernDatum.Leave
        If InDruckVerarbeitung Then Exit Sub

        'Durchführendatum muss gefüllt sein -> Nicht datiert -> false, dann standardmäßig Jetzt
        Dim datumDurchf As Date
        ' An unreadable execution date is replaced by today. That also resets datumInAbrechnung. A
        ' readable one leaves datumInAbrechnung at the value set by the last Leave of the
        ' execution-date field, and that value is what PasseUebernDatumAn compares against.
        If Not DateTime.TryParse(inpDurchfDatum.Text, datumDurchf) Then
            StelleStandardDatumHerInpDurchf()
        End If
        datumDurchf = CDate(inpDurchfDatum.Text)

        ' Datum muss immer da sein -> ohne gültiges Datum wird der Erste eines Folgemonats eingesetzt.
        If Not (IsDate(inpUebernDatum.Text)) Then
            StelleStandardDatumHerInpUebern()
        Else
            PasseUebernDatumAn()
        End If

        voÜbernahmeMMJJJJ = CDate(inpUebernDatum.Text).Month & "." & CDate(inpUebernDatum.Text).Year
    End Sub

    ''' <summary>
    ''' Keeps a typed takeover date if it lies at least 15 days after datumInAbrechnung, even if it
    ''' is not the first of a month. Otherwise, including dates before the execution date (negative
    ''' difference), it sets the first of the second following month. Example: execution 20.03.2024
    ''' and input 25.03.2024 give a difference of 5, so the date becomes 01.05.2024.
    ''' </summary>
    Private Sub PasseUebernDatumAn()
        Dim datMindestÜbernDatum As Date = DateAdd(DateInterval.Month, 1, datumInAbrechnung)
        datMindestÜbernDatum = CDate("01." & datMindestÜbernDatum.Month & "." & datMindestÜbernDatum.Year)
        If DateDiff(DateInterval.Day, datumInAbrechnung, CDate(inpUebernDatum.Text)) < 15 Then
            Dim plusEinMonat As Date = DateAdd(DateInterval.Month, 1, datMindestÜbernDatum)
            inpUebernDatum.Text = Format(plusEinMonat, "dd.MM.yyyy")
        End If

        voÜbernahmeMMJJJJ = CDate(inpUebernDatum.Text).Month & "." & CDate(inpUebernDatum.Text).Year
    End Sub

    ''' <summary>
    ''' Databases are closed both when the form's visibility changes and when it closes.
    ''' </summary>
    Private Sub frmBkAbr_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        DatenbankenSchließen()
    End Sub

    Private Sub frmBkAbr_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        DatenbankenSchließen()
    End Sub

    Private Sub ErstelleLeereVerstdruEinstellungen()
        Try

            ' Minimal settings so AddLlVariables can read them without a null check. The
            ' Dauerrechnung text is empty, so no <ABDATUM> replacement takes effect.
            verstdruckEinstellungen = New VorschreibungsVerständigung.VorschreibungsEinstellungen With {
                .TextDauerrech = "",
                .TextEDV = "EDV-Nr.: "
            }


        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in ErstelleLeereVerstdruEinstellungen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prüft, ob eine PDF-Datei für den Nachdruck vorhanden ist. Falls ein PDF gefunden wurde,
    ''' wird der Pfad dazu zurückgegeben, ansonsten wird ein leerer String zurückgegeben.
    ''' </summary>
    Private Function IstPdfFürNachdruckVorhanden(objNr As Integer, AbrVonDatum As Date, AbrBisDatum As Date,
                                                 Optional beNr As Int32 = 0, Optional bnNr As Integer = 0) As String

        Try

            ' The base folder comes from the document management for the object, unit and tenant,
            ' and it is searched with all subfolders.
            Dim pdfPfad As String = funktionen.GetPdfPfadAusDokuVerwaltung(Info, objNr, beNr, bnNr, False)

            Dim pdfSearchPattern As String = ""
            ' Period part of the file name. From 01.2024 to 12.2024 it is "01-12_2024". If start
            ' and end fall in the same month and year it is e.g. "03_2024".
            Dim dateiMonatsJahr As String = AbrVonDatum.Month.ToString("D2") & "-" & AbrBisDatum.Month.ToString("D2") & "_" & AbrBisDatum.Year.ToString("D4")
            If AbrVonDatum.Month = AbrBisDatum.Month And AbrVonDatum.Year = AbrBisDatum.Year Then
                dateiMonatsJahr = Format(AbrVonDatum, "MM_yyyy")
            End If
            If ObjektAbr Then
                ' Object example: "BkAbrObjekt_00042_01-12_2024.pdf". The unit pattern
                ' "BkAbrEinzel_00042-0003-*_01-12_2024.pdf" matches any tenant suffix.
                pdfSearchPattern = "BkAbrObjekt_" & objNr.ToString("D5") & "_" & dateiMonatsJahr & ".pdf"
            Else
                pdfSearchPattern = "BkAbrEinzel_" & objNr.ToString("D5") & "-" & beNr.ToString("D4") & "-*_" & dateiMonatsJahr & ".pdf"
            End If
            Dim AllePdfsIndexFileAbMonUndJahr As String() = System.IO.Directory.GetFiles(pdfPfad, _
                                                     pdfSearchPattern, System.IO.SearchOption.AllDirectories)

            ' Zero or several hits count as not found. The search then falls back to a year-only
            ' name, with the year taken from the form field inpAbrVonDatum (read as month.year
            ' with "01." prefixed), not from the AbrVonDatum parameter, e.g.
            ' "BkAbrObjekt_00042_2024_.pdf".
            If AllePdfsIndexFileAbMonUndJahr.Length <> 1 Then
                If ObjektAbr Then
                    pdfSearchPattern = "BkAbrObjekt_" & objNr.ToString("D5") & "_" & Format(CDate("01." & inpAbrVonDatum.Text).Year, "0000") & "_.pdf"
                Else
                    pdfSearchPattern = "BkAbrEinzel_" & objNr.ToString("D5") & "-" & beNr.ToString("D4") & "-*_" & Format(CDate("01." & inpAbrVonDatum.Text).Year, "0000") & "_.pdf"
                End If
                AllePdfsIndexFileAbMonUndJahr = System.IO.Directory.GetFiles(pdfPfad, _
                                                         pdfSearchPattern, System.IO.SearchOption.AllDirectories)
            End If

            If AllePdfsIndexFileAbMonUndJahr.Length <> 1 Then
                Return ""
            End If

            Dim pdfExists As Boolean = System.IO.File.Exists(AllePdfsIndexFileAbMonUndJahr(0))
            If Not pdfExists Then
                Return ""
            End If

            ' Only a single, existing match is returned. Any exception, such as a missing folder,
            ' also yields an empty string, which the caller treats as no PDF.
            Return AllePdfsIndexFileAbMonUndJahr(0)
        Catch ex As Exception
            'Irgendein Mist....tu so als wär nix gewsen...
            Return ""
        End Try
    End Function

    Private Sub AddLlVariables()
        Try
            If verstdruckEinstellungen Is Nothing Then
                ErstelleLeereVerstdruEinstellungen()
            End If

            Info.ListLabel.Variables.Add("KeineAnrede", verstdruckEinstellungen.KeineAnrede)
            Info.ListLabel.Variables.Add("Dauerverrechnung", verstdruckEinstellungen.TextDauerrechnung)

            Dim datkorrekt As String = verstdruckEinstellungen.TextDauerrech
            ' <ABDATUM> in the Dauerrechnung text is replaced by the month status as MM.yyyy, e.g.
            ' "03.2024" for March 2024.
            datkorrekt = datkorrekt.Replace("<ABDATUM>", Info.Monatsstatus.Month.ToString("D2") & "." & Info.Monatsstatus.Year.ToString("D4"))

            Info.ListLabel.Variables.Add("DauerverrechnungText", datkorrekt)



            Info.ListLabel.Variables.Add("TextZusatz", verstdruckEinstellungen.TextZusatz)
            Dim textzurVerstDruCacheZusatz As String = "(gilt als Zusatz zum Vertrag)"
            Info.ListLabel.Variables.Add("TextZusatzText", textzurVerstDruCacheZusatz)

            Info.ListLabel.Variables.Add("KeineAdresse", False)
            Info.ListLabel.Variables.Add("FreiTextEDVText", verstdruckEinstellungen.TextEDV)
            Info.ListLabel.Variables.Add("FreiTextEDV", verstdruckEinstellungen.FreiTextEDV)

            Info.ListLabel.Variables.Add("VerstDatum", Today.ToShortDateString)
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in AddLlVariables"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#Disable Warning BC42105 ' Funktionsergebnis wird nicht von allen Pfaden zurückgegeben
#Disable Warning BC42106 ' Funktionsergebnis wird nicht von allen Pfaden zurückgegeben
#Disable Warning BC42105 ' Funktionsergebnis wird nicht von allen Pfaden zurückgegeben
#Disable Warning BC42106 ' Funktionsergebnis wird nicht von allen Pfaden zurückgegeben

    Private Sub PdfNachdrucken(bDesignMode As Boolean, AbrVonDatum As Date, AbrBisDatum As Date, Optional bnNr As Integer = 0)
        Dim AllePdfs As New List(Of String)
        Dim dtPdfs As New DataTable("PdfDateien")
        dtPdfs.Columns.Add("ID")
        dtPdfs.Columns.Add("DateiPfad")
        Dim PdfId As Integer = 1
        ' A new dialog is created on every run because NachdruckStarten disposes it after showing
        ' it.
        hvwPrinter = New quariRa.hvwPrintDialog
        For Each r As DataRow In BkData.Rows
            Dim pdfDateiPfad As String = ""
            If ObjektAbr Then
                pdfDateiPfad = IstPdfFürNachdruckVorhanden(r("ObjNummer"), AbrVonDatum, AbrBisDatum)
            Else
                ' In unit mode, rows whose tenant was not in the unit during the settlement month
                ' are skipped before any file search.
                If Not BnWarInBeImAbrechnungsMonat(r) Then
                    Continue For
                End If
                pdfDateiPfad = IstPdfFürNachdruckVorhanden(r("BeObjNr"), AbrVonDatum, AbrBisDatum, r("BeBeNr"))
            End If
            If pdfDateiPfad.Length = 0 Then
                'Hat leider keine MailAdresse bekommen, weil kein PDF vorhanden
                Continue For
            End If

            AllePdfs.Add(pdfDateiPfad)

            ' IDs follow the count of found PDFs (1, 2, 3 ...), not the BkData row index. The same
            ' ID is given to ErstelleMailVersand so the mail entry and the data-table row
            ' correspond.
            PdfId = dtPdfs.Rows.Count + 1
            Dim EineZeileID As DataRow = dtPdfs.NewRow()
            EineZeileID("ID") = PdfId
            EineZeileID("DateiPfad") = pdfDateiPfad
            dtPdfs.Rows.Add(EineZeileID)

            ' Mail entries are built only for unit settlements and only when mail sending is not
            ' switched off.
            If bKeinMailVersand Or ObjektAbr Then Continue For

            'MAIL-VERSAND-TABELLE erstellen
            Dim bnName As String = Path.GetFileName(pdfDateiPfad).Substring((Path.GetFileName(pdfDateiPfad).IndexOf("_") + 1), 13)
            bnName = StrReverse(bnName) : bnName = bnName.Substring(0, 2) : bnName = StrReverse(bnName)
            If IsNumeric(bnName) Then bnNr = CInt(bnName)
            PDFDateiName = Path.GetFileName(pdfDateiPfad)
            ErstelleMailVersand(r("BeObjNr"), r("BeBeNr"), bnNr, PdfId, pdfDateiPfad)
        Next
        NachdruckStarten(AllePdfs, dtPdfs, bDesignMode)
    End Sub
#Enable Warning BC42105 ' Funktionsergebnis wird nicht von allen Pfaden zurückgegeben
#Enable Warning BC42106 ' Funktionsergebnis wird nicht von allen Pfaden zurückgegeben
#Enable Warning BC42105 ' Funktionsergebnis wird nicht von allen Pfaden zurückgegeben
#Enable Warning BC42106 ' Funktionsergebnis wird nicht von allen Pfaden zurückgegeben

    Private Sub NachdruckStarten(listeAllerPDFs As List(Of String), dt As DataTable, bDesignMode As Boolean)
        ' Both collections are filled together in PdfNachdrucken, so this returns when no PDF was
        ' found.
        If listeAllerPDFs.Count = 0 AndAlso dt.Rows.Count = 0 Then Return

        Info.ListLabel.Variables.Add("BC_Breite", 196)
        Info.ListLabel.Variables.Add("BC_Höhe", 267.31)
        Info.ListLabel.Variables.Add("BC_Links", 10.5)
        Info.ListLabel.Variables.Add("BC_Oben", 14.85)

        ' The report is driven by dtPdfs (ID, DateiPfad). FileAlsoNew lets the project file be
        ' created if it does not exist yet.
        Info.ListLabel.SetDataBinding(dt)
        Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "PDF_Nachdruck.lst"
        Application.DoEvents()
        Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
        Application.DoEvents()
        If Not bDesignMode Then
            ' Copies the files into the temp folder before the dialog runs.
            KopierePdfsInTmpPfad(listeAllerPDFs)
            lblProgress.Text = "Druckerauswahl..." : Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep() : Application.DoEvents()
            lblProgress.Text = "Starte Druckvorgang..."
            hvwPrinter.bNurSammelPDF = False
            hvwPrinter.keineEinzelPdfs = True
            If ObjektAbr Then
                ' intArt 1 marks object settlements and 3 unit settlements. The same ObjektAbr
                ' switch chooses the file-name prefix below.
                hvwPrinter.intArt = 1
                hvwPrinter.DruckÜbergabeText = "BK-Objekt-Abrechnung"
            Else
                hvwPrinter.intArt = 3
                hvwPrinter.DruckÜbergabeText = "BK-Einzel-Abrechnung"
            End If
            hvwPrinter.AuswertAbDatum = CDate(inpAbrVonDatum.Text)
            hvwPrinter.AuswertBisDatum = CDate(inpAbrBisDatum.Text)
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            If ObjektAbr Then
                hvwPrinter.PdfDateiName = "BkAbrObjekt_" & Format(CDate("01." & inpAbrVonDatum.Text).Year, "0000") & "_"
            Else
                hvwPrinter.PdfDateiName = "BkAbrEinzel_" & Format(CDate("01." & inpAbrVonDatum.Text).Year, "0000") & "_"
            End If

            ' The mail table is handed to the print dialog only if it has content, with mail
            ' template 3. It is then dropped so the next run starts without old entries.
            If Not IsNothing(MailversandTable) Then
                If Not IsNothing(MailversandTable.GetMailversandTabelle) Then
                    hvwPrinter.dtDruckProtokoll = MailversandTable.GetMailversandTabelle
                    hvwPrinter.MailVorlagenID = 3
                End If
                MailversandTable = Nothing
            End If

            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()
            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung abgeschlossen!"
            progBar.Value = progBar.Maximum
        Else
            Try
                ' In design mode nothing is copied or printed. Only the designer opens, and an
                ' ObjectDisposedException from it is ignored.
                Info.ListLabel.Design()
            Catch exDispObjekt As ObjectDisposedException

            End Try
        End If
    End Sub

    Private Sub KopierePdfsInTmpPfad(listeAllerPDFs As List(Of String))
        ' The path ends with a backslash, so the file name is simply appended.
        Dim pdfTempPfad As String = funktionen.GetTempSpacePfadEndsWBackslash(Info.HvDbPfadMand, True)

        If Not Directory.Exists(pdfTempPfad) Then
            Try
                System.IO.Directory.CreateDirectory(pdfTempPfad)
            Catch ex As Exception
                ' Without the folder no file is copied; the message is the only sign of this.
                MsgBox("Fehler beim Erstellten eines Verzeichnisses: ERROR_UserRigts_Problem", MsgBoxStyle.Critical, "Fehler")
                Exit Sub
            End Try
        End If
        For Each pdfDatei As String In listeAllerPDFs
            If Not File.Exists(pdfDatei) Then Continue For
            Dim dest As String = pdfTempPfad & Path.GetFileName(pdfDatei)
            ' File.Copy without overwrite fails if the target exists, so an old copy is deleted
            ' first. If the delete fails, that file is skipped. Source files with the same name
            ' from different subfolders end up as one file, and the last one in the list wins.
            If File.Exists(dest) Then
                Try
                    File.Delete(dest)
                Catch ex As Exception
                    Continue For
                End Try
            End If
            File.Copy(pdfDatei, dest)
        Next
    End Sub

    ''' <summary>
    ''' Field holder for a key's short name, decimal places and total. Defaults make unset fields
    ''' read as empty or zero.
    ''' </summary>
    Private Class SchlüsselObjekt
        Public SchlüsselKurzBez As String = ""
        Public SchlüsselAnzDezimalen As Integer = 0
        Public SchlüsselSumme As Decimal = 0
    End Class

    ''' <summary>
    ''' Field holder for one cost item: yearly sum plus the block position, number, description and
    ''' VAT rate kept as text.
    ''' </summary>
    Private Class PostenObjekt
        Public PostenJahresSumme As Decimal = 0
        Public ZeilePoBkBlockPos As String = ""
        Public ZeilePoNr As String = ""
        Public ZeilePoBezeichnung As String = ""
        Public ZeilePoMwstProzent As String = ""
    End Class

End Class
