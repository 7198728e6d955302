Imports JetOleDb

' Start, tables and print of the account statements; TabelleFüllen (frmBnKonten.Tabelle.vb) fills the tables.
Partial Public Class frmBnKonten

    ''' <summary>
    ''' druckDaten holds the header and booking tables of every statement for printing and the
    ''' designer; pdfDaten holds clones of them and is refilled with one statement at a time. Both
    ''' stay Nothing until BuildTabelle runs.
    ''' </summary>
    Private druckDaten, pdfDaten As DataSet

    Private Sub frmBnKonten_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            err.DllName = "hvwKontenDruck"
            ToolBar.Visible = False
            ' All four connections point at the client database; FormClosing closes the same four.
            For Each con In {ObjCon, MaCon, BbCon, SubBbCon}
                con.pfad = Info.HvDbPfadMand
            Next
            ' Sub-tenants use the same selection, told to use the SubBn column names. Each select
            ' clause ends in WHERE, and the order clause sorts by object, unit and tenant number.
            If Art = AufrufArt.Bestandnehmer Then
                BeAuswahl.SelectKlausel = "SELECT * FROM BestandnehmerDaten INNER JOIN BestandseinheitsDaten ON (BnObjNr = BeObjNr AND BnBeNr = BeBeNr) WHERE"
                BeAuswahl.OrderParamter = "ORDER BY BnObjNr, BnBeNr, BnBnNr"
            Else
                With BeAuswahl
                    .SubBn = True
                    .ObjBezeichner = "SubBnObjNr"
                    .BeBezeichner = "SubBnBeNr"
                    .BnBezeichner = "SubBnSubBnNr"
                    .SelectKlausel = "SELECT * FROM SubBestandnehmerDaten INNER JOIN BestandseinheitsDaten ON (SubBnObjNr = BeObjNr AND SubBnBeNr = BeBeNr) WHERE"
                    .OrderParamter = "ORDER BY SubBnObjNr, SubBnBeNr, SubBnSubBnNr"
                End With
            End If
            BeAuswahl.init(Info)

            ' The default period runs from 01.01. of the booking year to the last day of the month
            ' in Monatsstatus. The list date defaults to today.
            inpDatumAb.Text = "01.01." & Info.Buchungsjahr
            inpDatumBis.Text = Format(funktionen.dhLastDayinMonth(Info.Monatsstatus), "dd.MM.yyyy")
            inpDatumListe.Text = Format(Today, "dd.MM.yyyy")
            ' The design button is shown only to user number 0.
            Designer.Visible = (Info.UserNr = 0)

            ' The first row of AllgMandDaten supplies the client's name and address to
            ' SetListLabelObjekt.
            MaData = MaCon.abfrageAusführen("SELECT * FROM AllgMandDaten")
            ' Five text sets are loaded once at start: reminder levels 1 to 3, the fixed reminder
            ' text and the statement text.
            objTexteMahnSt1 = New quariRa.quariRa.AuswTextArt(Info.HvDbPfadMand, err, quariRa.quariRa.AuswTextArt.Mahnstufe1)
            objTexteMahnSt2 = New quariRa.quariRa.AuswTextArt(Info.HvDbPfadMand, err, quariRa.quariRa.AuswTextArt.Mahnstufe2)
            objTexteMahnSt3 = New quariRa.quariRa.AuswTextArt(Info.HvDbPfadMand, err, quariRa.quariRa.AuswTextArt.Mahnstufe3)
            objTexteMahnFix = New quariRa.quariRa.AuswTextArt(Info.HvDbPfadMand, err, quariRa.quariRa.AuswTextArt.MahnFixtext)
            objTexteKontoAuszug = New quariRa.quariRa.AuswTextArt(Info.HvDbPfadMand, err, quariRa.quariRa.AuswTextArt.BnKontoAusz)
            qrCodeMitDrucken = funktionen.QrCodeMitDrucken(Info)
        Catch ex As Exception
            err.ProgrammName = "frmBnKonten, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub frmBnKonten_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        For Each con In {ObjCon, MaCon, BbCon, SubBbCon}
            con.schließen()
        Next
    End Sub

    ''' <summary>
    ''' The level number only matters for the only/up to/from choices, so it is disabled while "all"
    ''' is checked.
    ''' </summary>
    Private Sub rdMahnAlle_CheckedChanged(sender As Object, e As EventArgs) Handles rdMahnAlle.CheckedChanged
        inpMahnAuswahl.Enabled = Not rdMahnAlle.Checked
    End Sub

    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
        ' The flag blocks a second start while one is running. Hauptverarbeitung sets it, and the
        ' Finally clears it even when Hauptverarbeitung returns False early.
        If inDruckVerarbeitung Then Exit Sub
        Try
            If Not Hauptverarbeitung() Then Exit Sub
            ' Object number 0 loads the template and variables for the whole print, including the
            ' logo lookup for object 0.
            SetListLabelObjekt(0)
            Info.ListLabel.SetDataBinding(druckDaten)
            Info.ListLabel.AutoShowSelectFile = False
            Info.ListLabel.AutoShowPrintOptions = False
            lblProgress.Text = "Starte Druckvorgang..."
            ' intArt is 3 for tenants and 4 for sub-tenants. CDate on the period fields cannot
            ' fail here, because Hauptverarbeitung has already checked them with IsDate.
            hvwPrinter = New quariRa.hvwPrintDialog With {.intArt = If(Art = AufrufArt.Bestandnehmer, 3, 4), .DruckÜbergabeText = "Kontoauszug",
                                                          .AuswertAbDatum = CDate(inpDatumAb.Text), .AuswertBisDatum = CDate(inpDatumBis.Text)}
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "0", "1")
            ' MailversandTable exists only after InitializePrintDialog found PDF export enabled.
            ' Only then does the dialog get the mail protocol table and mail template 5.
            If MailversandTable IsNot Nothing Then
                hvwPrinter.dtDruckProtokoll = MailversandTable.GetMailversandTabelle()
                hvwPrinter.MailVorlagenID = 5
            End If
            hvwPrinter.ShowDialog()
        Catch ex As Exception
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmBnKonten, in DruckStarten_Click"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    Private Sub Designer_Click(sender As Object, e As EventArgs) Handles Designer.Click
        If inDruckVerarbeitung Then Exit Sub
        Try
            If Not Hauptverarbeitung() Then Exit Sub
            SetListLabelObjekt(0)
            Info.ListLabel.SetDataBinding(druckDaten)
            ' The designer opens a list project and may also create the file if it does not exist.
            Info.ListLabel.AutoProjectType = combit.ListLabel24.LlProject.List Or combit.ListLabel24.LlProject.FileAlsoNew
            Info.ListLabel.Design()
        Catch ex As Exception
            err.ProgrammName = "frmBnKonten, in Designer_Click"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>Reads the chosen tenants and fills the tables; False when the dates are wrong or nothing is to print.</summary>
    Private Function Hauptverarbeitung() As Boolean
        ' The flag is set before the first early return, so every caller must clear it in Finally.
        inDruckVerarbeitung = True
        ' Both dates must parse. Without this check, the CDate calls in the callers and in
        ' MahnSelect would throw.
        If Not (IsDate(inpDatumAb.Text) And IsDate(inpDatumBis.Text)) Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Eingegebene Datumsangaben sind keine gültigen Datumsformate.", ToolTipIcon.Error)
            Return False
        End If
        ' "Aktuelle" keeps only the unit's current tenant (tenant number equals the unit's current
        ' number), "Alte" keeps all others, and any other choice adds no condition.
        Dim bn As String = If(Art = AufrufArt.Bestandnehmer, "BnBnNr = BeAktuellBnNr", "SubBnSubBnNr = BeAktuellSubBnNr")
        BeAuswahl.ZusatzParameter = If(rdAktuelle.Checked, bn, If(rdAlte.Checked, "NOT " & bn, ""))
        lblProgress.Text = "Beginne Verarbeitung..."
        BeData = BeAuswahl.getTable()
        ' When the selection returns Nothing, processing stops without a message.
        If BeData Is Nothing Then Return False
        ' The tables are rebuilt on every run, so rows from an earlier run are gone before
        ' TabelleFüllen fills them again.
        BuildTabelle()
        TabelleFüllen()
        ' An empty header table means no statement was produced, so nothing is printed.
        If ÜbergabeTabelle.Rows.Count = 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
            lblProgress.Text = "Kein Datensatz gefunden !"
            Return False
        End If
        lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
        Return True
    End Function

    ''' <summary>One header row a statement (BnDaten) and its bookings in euro, in schilling and at the changeover, joined by DruckIndex.</summary>
    Private Sub BuildTabelle()
        ÜbergabeTabelle = New DataTable("BnDaten")
        ÜbergabeTabelle.Columns.Add("DruckIndex", GetType(Integer))
        ' The header text columns default to "", so a row that never sets one of them holds an
        ' empty string instead of DBNull.
        For Each spalte In {"BeArt", "Anrede", "Name", "Anschrift", "BeAnschrift", "PlzOrt", "EDVNr", "DVR", "ObjektText", "UntererTeil", "BetreffZeile1",
                            "SummeVorschreibungen", "SummeZahlungen", "Zahlungsref", "QrBildPfad"}
            ÜbergabeTabelle.Columns.Add(spalte).DefaultValue = ""
        Next
        ÜbergabeVoTabelle = New DataTable("VoDatenEUR")
        ÜbergabeVoTabelle.Columns.Add("DruckIndex", GetType(Integer))
        ' These columns are added without a type, so they hold strings.
        For Each spalte In {"Datum", "Beleg", "JournalNr", "Text", "Vorschreibung", "Zahlung", "Saldo", "ATSKZ"}
            ÜbergabeVoTabelle.Columns.Add(spalte)
        Next
        ÜbergabeVoTabelleATS = ÜbergabeVoTabelle.Clone
        ÜbergabeVoTabelleATS.TableName = "VoDaten"
        ÜbergabeVoTabelleZwischen = ÜbergabeVoTabelle.Clone
        ÜbergabeVoTabelleZwischen.TableName = "ZwischenTabelle"
        ' Clone copies columns and table names but no rows. ExportObjektToPDF relies on this to
        ' find each PDF table's source in druckDaten by name.
        PDFÜbergabeTabelle = ÜbergabeTabelle.Clone
        PDFÜbergabeTabelleVo = ÜbergabeVoTabelle.Clone
        PDFÜbergabeTabelleVoATS = ÜbergabeVoTabelleATS.Clone
        PDFÜbergabeTabelleVoZwischen = ÜbergabeVoTabelleZwischen.Clone
        ' A DataTable can belong to only one DataSet, which is why pdfDaten needs its own clones
        ' instead of the print tables.
        druckDaten = LlDaten(ÜbergabeTabelle, ÜbergabeVoTabelle, ÜbergabeVoTabelleATS, ÜbergabeVoTabelleZwischen)
        pdfDaten = LlDaten(PDFÜbergabeTabelle, PDFÜbergabeTabelleVo, PDFÜbergabeTabelleVoATS, PDFÜbergabeTabelleVoZwischen)
        ' Without a company logo the dictionary is empty.
        briefKopfDict = If(mitFirmenLogo, funktionen.ErstelleObjektBriefkopfDictionary(Info), New Dictionary(Of Integer, String))
    End Sub

    ' The booking tables hang on the header by DruckIndex; the header row is added after its bookings, so no constraints.
    Private Function LlDaten(kopf As DataTable, ParamArray buchungen() As DataTable) As DataSet
        Dim daten As New DataSet
        daten.Tables.Add(kopf)
        For Each tabelle In buchungen
            daten.Tables.Add(tabelle)
            ' The relation name joins the two table names, e.g. "BnDatenVoDatenEUR". The last
            ' argument False creates the relation without key constraints.
            daten.Relations.Add(kopf.TableName & tabelle.TableName, kopf.Columns("DruckIndex"), tabelle.Columns("DruckIndex"), False)
        Next
        Return daten
    End Function

    Private Sub SetListLabelObjekt(objNr As Integer)
        With Info.ListLabel.Variables
            ' Clear drops the variables of the previous call, so repeated per-object PDF exports
            ' do not pile up entries.
            .Clear()
            .Add("BewegungenVon", inpDatumAb.Text)
            .Add("BewegungenBis", inpDatumBis.Text)
            .Add("ListenDatum", inpDatumListe.Text)
            .Add("MandantName1", MaData.Rows(0)("MandName"))
            .Add("MandantName2", MaData.Rows(0)("MandName2"))
            .Add("MandantName3", MaData.Rows(0)("MandName3"))
            .Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
            ' OrElse skips the comparison with "" when the value is DBNull. A nation "A" turns
            ' postcode "1234" and town "X" into "A-1234 X"; without a nation the line is just
            ' "1234 X".
            Dim land As String = If(IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "", "", MaData.Rows(0)("MandNation") & "-")
            .Add("MandantZusatzAnschrift", land & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))
        End With
        funktionen.SetFirmenLogo(Info, briefKopfDict, mitFirmenLogo, objNr)
        Info.ListLabel.Core.LlSetOption(CType(107, combit.ListLabel24.LlOption), 0)
        ' The template is taken from the Templates folder under HvDbPfadTemplate.
        Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Kontoauszug BN.lst"
    End Sub

    Private Sub InitializePrintDialog(bInDoku As Boolean)
        ' Unlike the print dialog built in DruckStarten_Click, this one gets no period. It also
        ' decides whether MailversandTable exists.
        hvwPrinter = New quariRa.hvwPrintDialog With {.intArt = If(Art = AufrufArt.Bestandnehmer, 3, 4), .bInDokuSpeichern = bInDoku}
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "0", "1")
        MailversandTable = If(funktionen.ExportToPDF(Info), New quariRa.clsMailversandTabelle(Info), Nothing)
    End Sub

    ''' <summary>The statement of one druckIndex as its own PDF, named after the account and the period.</summary>
    Private Sub ExportObjektToPDF(objNr As Integer, beNr As Integer, bnNr As Integer, druckIndex As Integer, bInDoku As Boolean, subBnNr As Integer)
        Try
            ' Each PDF table is emptied, then receives copies (ImportRow) of the rows in the
            ' same-named print table that carry the given druckIndex. The print tables stay
            ' unchanged.
            For Each tabelle As DataTable In pdfDaten.Tables
                tabelle.Rows.Clear()
                For Each zeile In druckDaten.Tables(tabelle.TableName).Select("DruckIndex = " & druckIndex)
                    tabelle.ImportRow(zeile)
                Next
            Next
            ' No header row for this index means there is no statement, so no PDF is written.
            If PDFÜbergabeTabelle.Rows.Count = 0 Then Exit Sub
            ' Spaces in the EDV number become dashes. EDVNr "12 34" with a period from month 1 to
            ' month 3 gives "Kontoauszug_12-34_01_<year>-03_<year>.pdf".
            PDFDateiName = "Kontoauszug_" & PDFÜbergabeTabelle.Rows(0)("EDVNr").ToString.Replace(" ", "-") & "_" & Format(CDate(inpDatumAb.Text), "MM_yyyy") & "-" & Format(CDate(inpDatumBis.Text), "MM_yyyy") & ".pdf"
            SetListLabelObjekt(objNr)
            Info.ListLabel.SetDataBinding(pdfDaten)
            ' The tenant numbers are handed to the dialog before DirectPDF writes the file.
            hvwPrinter.ObjNr = objNr
            hvwPrinter.BeNr = beNr
            hvwPrinter.BnNr = bnNr
            hvwPrinter.SubBnNr = subBnNr
            hvwPrinter.DirectPDF(PDFDateiName, False)
        Catch ex As Exception
            err.ProgrammName = "frmBnKonten, in ExportObjektToPDF"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function SelectAuswahlMahnungBns(beRow As DataRow) As DataRow
        Dim mahnRow As DataRow = MahnSelect("", beRow("BnObjNr"), beRow("BnBeNr"), beRow("BnBnNr"))
        ' This applies only to tenants: when the due-date option is on and the due date is not yet
        ' reached, the charge balance from the first day of the period-end month onward is taken
        ' out of the reminder row. Sub-tenants skip this check.
        If mahnRow IsNot Nothing AndAlso chkFälligkeit.Checked AndAlso IstFälligkeitNochNichtErreicht(mahnRow) Then
            Dim datumBis As Date = CDate(inpDatumBis.Text)
            EntferneVorschreibungsSaldoAusMahnTable(mahnRow, New Date(datumBis.Year, datumBis.Month, 1))
        End If
        Return mahnRow
    End Function

    Private Function SelectAuswahlMahnungSubBns(objNr As Integer, beNr As Integer, subBnNr As Integer) As DataRow
        Return MahnSelect("Sub", objNr, beNr, subBnNr)
    End Function

    ''' <summary>
    ''' The tenant's row with MahnSoll (charges) and MahnHaben (payments) up to the end of the period; Nothing when the
    ''' tenant is missing. sub is "Sub" for a sub-tenant.
    ''' </summary>
    Private Function MahnSelect([sub] As String, objNr As Integer, beNr As Integer, bnNr As Integer) As DataRow
        Dim bn As String = If([sub] = "", "BnBnNr", "SubBnSubBnNr")
        ' summe builds a subquery that sums one side ("S" or "H") of the tenant's bookings up to a
        ' date parameter. The prefix "Sub" switches every table and column name, and the tenant
        ' column becomes SubBbSubBnNr. Unless corrections are included, the correction filter is
        ' appended with its column renamed the same way.
        Dim summe = Function(sh As String) "(SELECT SUM(" & [sub] & "BbBetrag) FROM " & [sub] & "BestandnehmerBuchungen WHERE " &
                                               [sub] & "BbObjNr = " & [sub] & "BnObjNr AND " & [sub] & "BbBeNr = " & [sub] & "BnBeNr AND " &
                                               If([sub] = "", "BbBnNr", "SubBbSubBnNr") & " = " & bn & " AND " & [sub] & "BbSH = '" & sh & "' AND " &
                                               [sub] & "BbDatum <= ?" & If(chkMitKorrekturen.Checked, "", KorrekturKzFilter.Replace("BbKorrKz", [sub] & "BbKorrKz")) & ")"
        Dim datumBis As Date = CDate(inpDatumBis.Text)
        Dim mahnData As New DataTable
        ' OLE DB binds "?" by position. The two date parameters of the subqueries in the select
        ' list come first (Soll, then Haben), followed by object, unit and tenant for the WHERE
        ' clause, so datumBis is passed twice.
        mahnData.Load(Befehl("SELECT " & [sub] & "BestandnehmerDaten.*, " & summe("S") & " AS MahnSoll, " & summe("H") & " AS MahnHaben FROM " & [sub] &
                             "BestandnehmerDaten WHERE " & [sub] & "BnObjNr = ? AND " & [sub] & "BnBeNr = ? AND " & bn & " = ?",
                             datumBis, datumBis, objNr, beNr, bnNr).ExecuteReader())
        If mahnData.Rows.Count = 0 Then Return Nothing
        Return mahnData.Rows(0)
    End Function

    ''' <summary>Only tenants who owe money get a reminder, and only those whose level fits the choice (all, only, up to, from).</summary>
    Private Function MahnungErstellen(mahnRow As DataRow) As Boolean
        If mahnRow Is Nothing Then Return False
        Dim stufeSpalte As String = If(Art = AufrufArt.Bestandnehmer, "BnMahnstufe", "SubBnMahnstufe")
        ' A missing level counts as 0, and an empty selection field gives 0. With "up to" and 2,
        ' levels 0 to 2 pass and 3 is skipped. With "all", none of these conditions applies.
        Dim stufe As Integer = If(mahnRow.IsNull(stufeSpalte), 0, mahnRow(stufeSpalte))
        Dim wahl As Integer = Val(inpMahnAuswahl.Text)
        If (rdMahnNur.Checked And stufe <> wahl) Or (rdMahnBis.Checked And stufe > wahl) Or (rdMahnAb.Checked And stufe < wahl) Then Return False
        Dim soll As Decimal = If(mahnRow.IsNull("MahnSoll"), 0, mahnRow("MahnSoll"))
        Dim haben As Decimal = If(mahnRow.IsNull("MahnHaben"), 0, mahnRow("MahnHaben"))
        ' A reminder is due only when charges exceed payments; equal sums give none, and missing
        ' sums count as 0.
        Return soll > haben
    End Function

    Private Sub BnUpdate(objNr As Integer, beNr As Integer, bnNr As Integer, mahnstufe As Integer, mahnDatum As Date, saldo As Decimal)
        Befehl("UPDATE BestandnehmerDaten SET BnMahnstufe = ?, BnLetztesMahnDatum = ?, BnLetzterMahnSaldo = ? WHERE BnObjNr = ? AND BnBeNr = ? AND BnBnNr = ?",
               mahnstufe, mahnDatum, saldo, objNr, beNr, bnNr).ExecuteNonQuery()
    End Sub

    Private Sub SubBnUpdate(objNr As Integer, beNr As Integer, subBnNr As Integer, mahnstufe As Integer, mahnDatum As Date, saldo As Decimal)
        Befehl("UPDATE SubBestandnehmerDaten SET SubBnMahnstufe = ?, SubBnLetztesMahnDatum = ?, SubBnLetzterMahnSaldo = ? WHERE SubBnObjNr = ? AND SubBnBeNr = ? AND SubBnSubBnNr = ?",
               mahnstufe, mahnDatum, saldo, objNr, beNr, subBnNr).ExecuteNonQuery()
    End Sub

    ' A statement on the client database with its values as parameters (?), in their order.
    Private Function Befehl(sql As String, ParamArray werte() As Object) As OleDbCommand
        ' Befehl connects MaCon before using its OLEconnection. The parameters are unnamed and
        ' bound in the order of the values.
        MaCon.verbinden()
        Dim cmd As New OleDbCommand(sql, MaCon.OLEconnection)
        For Each wert In werte
            cmd.Parameters.Add(New OleDbParameter("", wert))
        Next
        Return cmd
    End Function

    ''' <summary>"Für Telebanking:", a line break, then the payment reference with the object's IBAN and BIC (ObjData).</summary>
    Private Function CreateZahlungsreferenz(objNr As String, beNr As String, bnNr As String) As String
        ' The second character onward of beNr is used unless beNr is above 999. Object "12", unit
        ' "0045" and tenant "03" give "00" & "12" & "045" & "03" = "001204503". IBAN and BIC come
        ' from the first row of ObjData.
        Dim refNr As String = "00" & objNr & If(CInt(beNr) > 999, beNr, beNr.Substring(1)) & bnNr
        Return "Für Telebanking:" & vbCrLf & "Zahlungsreferenz: " & refNr & "    IBAN: " & ObjData.Rows(0)("ObjMiIBAN").ToString & "    BIC: " & ObjData.Rows(0)("ObjMiBIC").ToString
    End Function
End Class
