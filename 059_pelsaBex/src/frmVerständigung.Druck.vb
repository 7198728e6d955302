' Prepares the "Wertsicherung Verständigung" letters for the ListLabel report engine and exports
' single letters as PDF files. Drucken offers to purge entries older than one year, loads the
' selection through Auswahl and binds the Übergabe tables to Info.ListLabel. Those tables are
' ÜbergabeTabelleBnDaten plus three child tables linked by ID, and Drucken sets the letterhead,
' date and standing-invoice variables with them. ExportObjektToPDF reads those same tables, so
' Drucken must have filled them first, and it prints through hvwPrinter, which
' InitializePrintDialog must create beforehand. Settings 381 and 385 in AllgEinstellungen back the
' standing-invoice checkbox and its text, and they are read or seeded on load and written back on
' change.
Imports hvwDbAccessor
Imports quariRa
Imports GlobaleProperties
Imports InputFeld
Imports AuswahlObjBeBn
Imports System.Math
Imports combit.ListLabel24
Imports ixtaVik

Partial Public Class frmVerständigung
    Inherits quariRa.hvwStandardForm

    Friend WithEvents inpTextDauerrech As InputFeld.InputField
    Friend WithEvents chkTextDauerrechnung As System.Windows.Forms.CheckBox
    Friend WithEvents chkSubBn As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Iv1Data holds the rows picked in Auswahl; SubIv1Data replaces it when the sub selection is
    ''' not empty. MandData feeds the letterhead address.
    ''' </summary>
    Dim Iv1Data, SubIv1Data, MandData As DataTable
    ''' <summary>
    ''' Per-PDF copies of the Übergabe tables, rebuilt on every ExportObjektToPDF call and holding
    ''' only one ID's rows.
    ''' </summary>
    Dim PDFÜbergabeTabelleBn As DataTable
    Dim PDFÜbergabeTabelleWerts As DataTable
    Dim PDFÜbergabeTabelleTxtBlck As DataTable
    Dim PDFÜbergabeTabelleStaffelmiete As DataTable

    Private bKeinMailVersand As Boolean
    Private PDFName As String

    ''' <summary>
    ''' Only key 0 is read here, as the letterhead value; the whole dictionary also goes to
    ''' SetFirmenLogo.
    ''' </summary>
    Private briefKopfDict As Dictionary(Of Integer, String)

    ''' <summary>
    ''' Child tables of ÜbergabeTabelleBnDaten, joined through their ID column both in the bound
    ''' DataSet and in the ID filters of ExportObjektToPDF.
    ''' </summary>
    Private ÜbergabeTabelleWertsich As DataTable
    Private ÜbergabeTabelleTextblock As DataTable
    Private ÜbergabeTabelleStaffelmiete As DataTable

    ''' <summary>
    ''' Returns True once ListLabel has its data source, variables and template. It returns False
    ''' with no data, or after an exception reported through err. It prints nothing itself.
    ''' </summary>
    Private Function Drucken(ByVal inDesigner As Boolean) As Boolean

        Try

            DruckIndex = 0
            MandData = funktionen.MandSelect(Info)
            KatSelect()

            bSubBn = chkSubBn.Checked

            'WertsicherungsBrief Tabelle auf aelter als 1 Jahr pruefen 

            Dim LastVorPeriode As DateTime = Info.Monatsstatus.AddYears(-1)
            ' LastVorPeriode is Monatsstatus minus one year, so with Monatsstatus in month 3 of
            ' some year the cutoff is month 3 of the year before; rows dated before it count as
            ' old.
            Dim BeWertsTable As DataTable
            Dim objnummer As Long
            Dim benummer As Long

            ' bSubBn selects the main or the Sub table family. It also sets the column, table and
            ' ORDER BY names that Auswahl.getTable uses later.
            If bSubBn = False Then
                BeWertsTable = dbMandant.GetDatenAsDataTable("SELECT * FROM BeWertsBriefe1 WHERE IvNeuIndexDatum < datevalue('" & LastVorPeriode & "')")
                Auswahl.BeBezeichner = "IvBeNr"
                Auswahl.ObjBezeichner = "IvObjNr"
                Auswahl.TabellenBezeichner = "BeWertsBriefe1"
                Auswahl.OrderParamter = " ORDER BY IvObjNr, IvBeNr, IvMrgTypus, IvIndexArt, IvPoNr"
            Else
                BeWertsTable = dbMandant.GetDatenAsDataTable("SELECT * FROM SubBeWertsBriefe1 WHERE SubIvNeuIndexDatum < datevalue('" & LastVorPeriode & "')")
                Auswahl.BeBezeichner = "SubIvBeNr"
                Auswahl.ObjBezeichner = "SubIvObjNr"
                Auswahl.TabellenBezeichner = "SubBeWertsBriefe1"
                Auswahl.OrderParamter = " ORDER BY SubIvObjNr, SubIvBeNr, SubIvMrgTypus, SubIvIndexArt, SubIvPoNr "
            End If


            ' The user is asked only when old rows exist; answering No keeps them and processing
            ' continues.
            If BeWertsTable IsNot Nothing AndAlso BeWertsTable.Rows.Count > 0 Then
                If MsgBox("Wollen Sie die Wertsicherungs-Briefe die älter als 1 Jahr sind löschen?", MsgBoxStyle.YesNo, "Alte Briefe entfernen") = MsgBoxResult.Yes Then
                    lblProgress.Text = "Lösche alte Briefe..."
                    System.Windows.Forms.Application.DoEvents()

                    If bSubBn = False Then
                        ' The date-filtered delete empties the first table. Its object and unit
                        ' numbers still come from BeWertsTable, which was read before the delete,
                        ' so the matching rows of the second table can be removed pair by pair.
                        dbMandant.ChangeDaten("DELETE FROM BeWertsBriefe1 WHERE IvNeuIndexDatum < datevalue('" & LastVorPeriode & "')", Nothing)
                        For Each BeWertsRow As DataRow In BeWertsTable.Rows
                            objnummer = BeWertsRow("IvObjNr")
                            benummer = BeWertsRow("IvBeNr")
                            dbMandant.ChangeDaten("DELETE FROM BeWertsBriefe2 WHERE Iv2ObjNr = " & objnummer & " AND Iv2BeNr = " & benummer, Nothing)
                        Next
                    Else
                        dbMandant.ChangeDaten("DELETE FROM SubBeWertsBriefe1 WHERE SubIvNeuIndexDatum < datevalue('" & LastVorPeriode & "')", Nothing)
                        For Each BeWertsRow As DataRow In BeWertsTable.Rows
                            objnummer = BeWertsRow("SubIvObjNr")
                            benummer = BeWertsRow("SubIvBeNr")
                            dbMandant.ChangeDaten("DELETE FROM SubBeWertsBriefe2 WHERE SubIv2ObjNr = " & objnummer & " AND SubIv2BeNr = " & benummer, Nothing)
                        Next
                    End If
                End If
            End If

            'Daten aus Auswahlliste holen 
            Iv1Data = Auswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            ' Nothing from getTable ends quietly; an empty table gets an error balloon instead.
            If Iv1Data Is Nothing Then
                Return False
            End If

            If Iv1Data.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine Daten zur Verarbeitung gefunden.", ToolTipIcon.Error)
                Return False
            End If

            MailversandTable = New clsMailversandTabelle(Info)

            bKeinMailVersand = False

            ' Fills the Übergabe tables from Iv1Data before the Sub family is considered.
            BuildTabelle()

            ' In main mode the Sub family is handled as well. Auswahl is switched to the Sub
            ' tables, old Sub rows are offered for deletion again, and a non-empty Sub selection
            ' replaces Iv1Data for TabelleFüllenSubBn. Auswahl stays set to the Sub tables
            ' afterwards.
            If bSubBn = False Then
                BeWertsTable = dbMandant.GetDatenAsDataTable("SELECT * FROM SubBeWertsBriefe1 WHERE SubIvNeuIndexDatum < datevalue('" & LastVorPeriode & "')")
                Auswahl.BeBezeichner = "SubIvBeNr"
                Auswahl.ObjBezeichner = "SubIvObjNr"
                Auswahl.TabellenBezeichner = "SubBeWertsBriefe1"
                Auswahl.OrderParamter = " ORDER BY SubIvObjNr, SubIvBeNr, SubIvMrgTypus, SubIvIndexArt, SubIvPoNr "

                If BeWertsTable IsNot Nothing AndAlso BeWertsTable.Rows.Count > 0 Then
                    If MsgBox("Wollen Sie die Wertsicherungs-Briefe die älter als 1 Jahr sind löschen?", MsgBoxStyle.YesNo, "Alte Briefe entfernen") = MsgBoxResult.Yes Then
                        lblProgress.Text = "Lösche alte Briefe..."
                        System.Windows.Forms.Application.DoEvents()

                        dbMandant.ChangeDaten("DELETE FROM SubBeWertsBriefe1 WHERE SubIvNeuIndexDatum < datevalue('" & LastVorPeriode & "')", Nothing)
                        For Each BeWertsRow As DataRow In BeWertsTable.Rows
                            objnummer = BeWertsRow("SubIvObjNr")
                            benummer = BeWertsRow("SubIvBeNr")
                            dbMandant.ChangeDaten("DELETE FROM SubBeWertsBriefe2 WHERE SubIv2ObjNr = " & objnummer & " AND SubIv2BeNr = " & benummer, Nothing)
                        Next
                    End If
                End If

                SubIv1Data = Auswahl.getTable(Date.MinValue, Date.MinValue, Nothing)

                If Not IsNothing(SubIv1Data) Then
                    If SubIv1Data.Rows.Count > 0 Then
                        Iv1Data = SubIv1Data
                        TabelleFüllenSubBn()
                    End If
                End If

            End If

            ' Checked after both fill steps, so Sub rows alone are enough to continue.
            If ÜbergabeTabelleBnDaten.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine Daten zur Verarbeitung gefunden.", ToolTipIcon.Error)
                Return False
            End If

            'Datasource für LL erzeugen
            Dim oDataSet As New DataSet
            ' A DataTable can belong to only one DataSet, and each relation needs an ID column in
            ' both tables it joins.
            With oDataSet
                .Tables.Add(ÜbergabeTabelleBnDaten)
                .Tables.Add(ÜbergabeTabelleWertsich)
                .Tables.Add(ÜbergabeTabelleTextblock)
                .Tables.Add(ÜbergabeTabelleStaffelmiete)

                .Relations.Add("Verbindung1", ÜbergabeTabelleBnDaten.Columns.Item("ID"), ÜbergabeTabelleWertsich.Columns.Item("ID"))
                .Relations.Add("Verbindung2", ÜbergabeTabelleBnDaten.Columns.Item("ID"), ÜbergabeTabelleTextblock.Columns.Item("ID"))
                .Relations.Add("Verbindung3", ÜbergabeTabelleBnDaten.Columns.Item("ID"), ÜbergabeTabelleStaffelmiete.Columns.Item("ID"))
            End With
            Info.ListLabel.SetDataBinding(oDataSet)

            'BriefKopf erstellen px-Werte -1 sonst werden die Positionen aus der Einstellung genommen
            Dim iBrief1 As Integer = -1
            If briefKopfDict IsNot Nothing AndAlso briefKopfDict.Count > 0 Then
                iBrief1 = briefKopfDict(0)
            End If

            funktionen.ErstelleMandantenAnschrift(Info, "", MandData, "", False, False, 14.5, 198.84, iBrief1)

            ' Falls back to today when the evaluation date field does not hold a valid date.
            Dim datum As String = Now.ToShortDateString
            If IsDate(inpAuswertDatum.Text) Then datum = CDate(inpAuswertDatum.Text).ToShortDateString
            Info.ListLabel.Variables.Add("AuswertungsDatum", datum)
            Info.ListLabel.Variables.Add("Dauerverrechnung", chkTextDauerrechnung.Checked)
            Dim sDauerverrechnung As String
            sDauerverrechnung = inpTextDauerrech.Text
            ' D2 pads the month to two digits and D4 the year to four, so month 7 becomes "07."
            ' followed by the four-digit year in place of <ABDATUM>.
            sDauerverrechnung = sDauerverrechnung.Replace("<ABDATUM>", Info.Monatsstatus.Month.ToString("D2") & "." & Info.Monatsstatus.Year.ToString("D4"))
            Info.ListLabel.Variables.Add("DauerverrechnungText", sDauerverrechnung)

            'Firmenlogo einsetzen
            funktionen.SetFirmenLogo(Info, briefKopfDict, mitFirmenLogo, 0)

            ' ConvertCRLF and the template path must be set before the caller starts the print.
            ' AutoShowSelectFile False suppresses ListLabel's own project-selection dialog.
            Info.ListLabel.ConvertCRLF = True
            System.Windows.Forms.Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Wertsicherung Verständigung.lst"
            System.Windows.Forms.Application.DoEvents()
            ' Advances the form's progress bar by one step; the DoEvents calls let the label and
            ' bar repaint during this work.
            progBar.PerformStep()
            System.Windows.Forms.Application.DoEvents()
            Info.ListLabel.AutoShowSelectFile = False
            System.Windows.Forms.Application.DoEvents()

            Return True

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in Drucken"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Passes the current Auswahl list to a new frmZahlscheinDruck, which needs init(Info) before
    ''' the direct print call.
    ''' </summary>
    Private Sub cmdWertsZahlsDirektdruck_Click(sender As System.Object, e As System.EventArgs) Handles cmdWertsZahlsDirektdruck.Click

        Dim WeitergabeDaten As ListBox.ObjectCollection = Auswahl.getAuswahlListe()

        With New frmZahlscheinDruck

            .init(Info)

            .WertsicherungZahlscheinDirektdruck(WeitergabeDaten)

        End With

    End Sub

    ''' <summary>
    ''' Builds and prints a PDF for one ID of ÜbergabeTabelleBnDaten. If no row has that ID, or an
    ''' exception occurs, no file is produced; exceptions are reported through err.
    ''' </summary>
    Private Sub ExportObjektToPDF(currentID As Integer, bInDoku As Boolean, Optional BnNr As Integer = -1, Optional vermieterAdrNr As Integer = -1)

        Try

            PDFÜbergabeTabelleBn = Nothing
            PDFÜbergabeTabelleBn = New DataTable
            PDFÜbergabeTabelleBn.TableName = ÜbergabeTabelleBnDaten.TableName
            ' Clone yields an empty table with the same columns and name. ImportRow later copies
            ' selected rows into it, and the source tables stay in their own DataSet.
            PDFÜbergabeTabelleBn = ÜbergabeTabelleBnDaten.Clone

            PDFÜbergabeTabelleWerts = Nothing
            PDFÜbergabeTabelleWerts = New DataTable
            PDFÜbergabeTabelleWerts.TableName = ÜbergabeTabelleWertsich.TableName
            PDFÜbergabeTabelleWerts = ÜbergabeTabelleWertsich.Clone

            PDFÜbergabeTabelleTxtBlck = Nothing
            PDFÜbergabeTabelleTxtBlck = New DataTable
            PDFÜbergabeTabelleTxtBlck.TableName = ÜbergabeTabelleTextblock.TableName
            PDFÜbergabeTabelleTxtBlck = ÜbergabeTabelleTextblock.Clone

            PDFÜbergabeTabelleStaffelmiete = Nothing
            PDFÜbergabeTabelleStaffelmiete = New DataTable
            PDFÜbergabeTabelleStaffelmiete.TableName = ÜbergabeTabelleStaffelmiete.TableName
            PDFÜbergabeTabelleStaffelmiete = ÜbergabeTabelleStaffelmiete.Clone

            Dim Datenzeilen() As DataRow
            ' The ID is compared as a quoted literal; all rows sharing it are copied together with
            ' their child rows.
            Datenzeilen = ÜbergabeTabelleBnDaten.Select("ID = '" & currentID.ToString & "'", "")

            If Datenzeilen.Length = 0 Then
                Exit Sub
            End If

            For i As Integer = 0 To Datenzeilen.Length - 1

                PDFÜbergabeTabelleBn.ImportRow(Datenzeilen(i))

                Dim pdfDatum As Date
                ' Without a parsable evaluation date, the first day of the current month is used
                ' for the file name.
                If Date.TryParse(Me.inpAuswertDatum.Text, pdfDatum) = False Then
                    pdfDatum = CDate("01." & Now.Month & "." & Now.Year)
                End If
                ' The name uses the first matching row's EDVNr with spaces turned into hyphens, so
                ' "1234 0005 02" in month 3 gives "Werts_1234-0005-02_03_" plus the year and
                ' ".pdf".
                PDFName = "Werts_" & Datenzeilen(0).Item("EDVNr").ToString.Replace(" ", "-") & "_" & Format(pdfDatum, "MM_yyyy") & ".pdf"

                Dim Werts_Datenzeilen() As DataRow
                ' Only child rows with the same ID are copied, so the relations below find exactly
                ' this letter's values, text blocks and rent steps.
                Werts_Datenzeilen = ÜbergabeTabelleWertsich.Select("ID = '" & Datenzeilen(i).Item("ID") & "'")

                For j As Integer = 0 To Werts_Datenzeilen.Length - 1

                    PDFÜbergabeTabelleWerts.ImportRow(Werts_Datenzeilen(j))

                    ' DoEvents keeps the form responsive while rows are copied.
                    Application.DoEvents()

                Next

                Dim Textblock_Datenzeilen() As DataRow
                Textblock_Datenzeilen = ÜbergabeTabelleTextblock.Select("ID = '" & Datenzeilen(i).Item("ID") & "'")

                For j As Integer = 0 To Textblock_Datenzeilen.Length - 1

                    PDFÜbergabeTabelleTxtBlck.ImportRow(Textblock_Datenzeilen(j))

                    Application.DoEvents()

                Next

                Dim Staffelmiete_Zeilen() As DataRow
                Staffelmiete_Zeilen = ÜbergabeTabelleStaffelmiete.Select("ID = '" & Datenzeilen(i).Item("ID") & "'")

                For j As Integer = 0 To Staffelmiete_Zeilen.Length - 1

                    PDFÜbergabeTabelleStaffelmiete.ImportRow(Staffelmiete_Zeilen(j))

                    Application.DoEvents()

                Next

                Application.DoEvents()

            Next

            'Abbruch, wenn keine Daten vorhanden
            If PDFÜbergabeTabelleBn.Rows.Count = 0 Then
                Exit Sub
            End If

            'ListLabel Variablen LÖSCHEN
            Info.ListLabel.Variables.Clear()

            'Datasource für LL erzeugen
            Dim oDataSet As New DataSet()
            ' Same binding as in Drucken, but over the per-PDF copies, so the report sees only
            ' this ID.
            With oDataSet
                .Tables.Add(PDFÜbergabeTabelleBn)
                .Tables.Add(PDFÜbergabeTabelleWerts)
                .Tables.Add(PDFÜbergabeTabelleTxtBlck)
                .Tables.Add(PDFÜbergabeTabelleStaffelmiete)

                .Relations.Add("Verbindung1", PDFÜbergabeTabelleBn.Columns.Item("ID"), PDFÜbergabeTabelleWerts.Columns.Item("ID"))
                .Relations.Add("Verbindung2", PDFÜbergabeTabelleBn.Columns.Item("ID"), PDFÜbergabeTabelleTxtBlck.Columns.Item("ID"))
                .Relations.Add("Verbindung3", PDFÜbergabeTabelleBn.Columns.Item("ID"), PDFÜbergabeTabelleStaffelmiete.Columns.Item("ID"))

            End With
            Info.ListLabel.SetDataBinding(oDataSet)

            'BriefKopf erstellen px-Werte -1 sonst werden die Positionen aus der Einstellung genommen
            Dim iBrief1 As Integer = -1
            If briefKopfDict IsNot Nothing AndAlso briefKopfDict.Count > 0 Then
                iBrief1 = briefKopfDict(0)
            End If

            funktionen.ErstelleMandantenAnschrift(Info, "", MandData, "", False, False, 14.5, 198.84, iBrief1)

            Dim datum As String = Now.ToShortDateString
            If IsDate(Me.inpAuswertDatum.Text) Then datum = CDate(Me.inpAuswertDatum.Text).ToShortDateString
            Info.ListLabel.Variables.Add("AuswertungsDatum", datum)
            Info.ListLabel.Variables.Add("Dauerverrechnung", chkTextDauerrechnung.Checked)
            Dim sDauerverrechnung As String
            sDauerverrechnung = inpTextDauerrech.Text
            sDauerverrechnung = sDauerverrechnung.Replace("<ABDATUM>", Info.Monatsstatus.Month.ToString("D2") & "." & Info.Monatsstatus.Year.ToString("D4"))
            Info.ListLabel.Variables.Add("DauerverrechnungText", sDauerverrechnung)

            'Firmenlogo einsetzen
            funktionen.SetFirmenLogo(Info, briefKopfDict, mitFirmenLogo, 0)

            Info.ListLabel.ConvertCRLF = True
            System.Windows.Forms.Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Wertsicherung Verständigung.lst"
            System.Windows.Forms.Application.DoEvents()

            Dim edvnummer As String

            ' Spaces are removed and the EDVNr is split by position. With MaxObjNrLength 4, "1234
            ' 0005 02" becomes "1234000502", giving object 1234, unit 5 and last part 2.
            edvnummer = PDFÜbergabeTabelleBn.Rows(0).Item("EDVNr").ToString
            edvnummer = Replace(edvnummer, " ", "")

            hvwPrinter.ObjNr = CInt(edvnummer.Substring(0, CInt(HvwProperties.hvwProperties.MaxObjNrLength)))
            hvwPrinter.BeNr = CInt(edvnummer.Substring(CInt(HvwProperties.hvwProperties.MaxObjNrLength), 4))

            ' In main mode the last two digits are the BnNr. In Sub mode they are the SubBnNr, and
            ' BnNr comes from the parameter, which stays -1 if the caller omits it.
            If bSubBn = False Then
                hvwPrinter.BnNr = CInt(edvnummer.Substring(CInt(HvwProperties.hvwProperties.MaxObjNrLength + 4), 2))
            Else
                hvwPrinter.BnNr = BnNr
                hvwPrinter.SubBnNr = CInt(edvnummer.Substring(CInt(HvwProperties.hvwProperties.MaxObjNrLength + 4), 2))
            End If

            hvwPrinter.SubBn = bSubBn

            ' hvwPrinter must already exist from InitializePrintDialog; PDFName was set in the row
            ' loop above.
            hvwPrinter.DirectPDF(PDFName, False)

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung (Wertsicherung), in ExportObjektToPDF"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Creates a fresh print dialog each time. intArt is 3, or 4 when bSubBn is set, so bSubBn must
    ''' hold its final value before this call. bInDoku controls whether the output is also stored in
    ''' the documents.
    ''' </summary>
    Private Sub InitializePrintDialog(bInDoku As Boolean)

        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")

        hvwPrinter.intArt = 3

        If bSubBn Then
            hvwPrinter.intArt = 4
        End If

        hvwPrinter.bInDokuSpeichern = bInDoku

    End Sub

    Private Sub EinstellungenLaden()

        Try

            ' Both settings are read in one query. The primary key on AllgEinstNr lets Rows.Find
            ' look each one up by number.
            Dim dbTabelle As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 381 OR AllgEinstNr = 385  ORDER BY AllgEinstNr")
            Dim PKey(1) As DataColumn

            PKey(0) = dbTabelle.Columns("AllgEinstNr")
            dbTabelle.PrimaryKey = PKey

            ' A missing setting 381 is seeded with "0" and leaves the checkbox unchecked. Setting
            ' Checked fires CheckedChanged only when the value actually changes, and that handler
            ' writes the setting back.
            Dim dbRow As DataRow = dbTabelle.Rows.Find(381)
            If dbRow Is Nothing Then
                dbMandant.ChangeDaten("INSERT INTO AllgEinstellungen VALUES(381, '0', 'Verst ""gilt als Dauerrechnung""')", Nothing)
                chkTextDauerrechnung.Checked = False
            Else
                chkTextDauerrechnung.Checked = CBool(dbRow.Item("AllgEinstWert"))
            End If

            dbRow = dbTabelle.Rows.Find(385)
            If dbRow Is Nothing Then
                ' A missing setting 385 is seeded with the default text containing the <ABDATUM>
                ' placeholder, and the same text is shown.
                dbMandant.ChangeDaten("INSERT INTO AllgEinstellungen VALUES(385, 'Gilt als Dauerrechnung laut UStG ab <ABDATUM> bis auf Widerruf;', 'VerstA4 Text ')", Nothing)
                inpTextDauerrech.Text = "Gilt als Dauerrechnung laut UStG ab <ABDATUM> bis auf Widerruf;"
            Else
                inpTextDauerrech.Text = CStr(dbRow.Item("AllgEinstWert"))
            End If

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung WS-Brief, in EinstellungenLaden"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the checkbox as "1" or "0" in setting 381 on every change, including changes made
    ''' while loading.
    ''' </summary>
    Private Sub chkTextDauerrechnung_CheckedChanged(sender As Object, e As EventArgs) Handles chkTextDauerrechnung.CheckedChanged
        Dim actStr As String = "0"

        If chkTextDauerrechnung.Checked = True Then
            actStr = "1"
        End If

        UpdateAllgEinstellungen(381, actStr)
    End Sub

    Private Sub inpTextDauerrech_Leave(sender As Object, e As EventArgs) Handles inpTextDauerrech.Leave
        Dim actStr As String = inpTextDauerrech.Text
        ' Text longer than 100 characters is stored as its first 99 characters; shorter text is
        ' stored unchanged in setting 385.
        If actStr.Length > 100 Then actStr = actStr.Substring(0, 99)

        UpdateAllgEinstellungen(385, actStr)
    End Sub
End Class
