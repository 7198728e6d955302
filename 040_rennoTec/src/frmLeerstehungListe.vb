' Builds a print list of units whose tenant has moved out or whose tenant name contains LEER, and
' outputs it through List & Label as a printout, PDFs or a template designer session. On load the
' form points its three hvwDBConNET connections at the mandant database, reads the status date
' from AllgMandDaten and gives objAuswahl the SELECT and filter for the user's selection. A click
' on DruckStarten or Designer fetches the chosen rows into BeData. BuildTabelle and TabelleFüllen
' then turn each row kept by MaxBnCheck into a row of ÜbergabeTabelle, which is bound to
' Info.ListLabel. With rdPDFProObjekt checked, TabelleFüllen also writes one PDF per object as it
' goes; otherwise ExportGesamtesPDF writes one PDF of the whole table. The flag
' inDruckVerarbeitung stops a second run from starting while Application.DoEvents lets clicks
' through.
Imports hvwAllgError.err
Imports hvwDBCon
Imports System.Data
Imports hvwZwInfo
Imports GlobaleProperties
Imports combit.ListLabel24
Imports System.Windows.Forms
Imports quariRa
Imports AuswahlObjBeBn.Auswahl
Imports System.ComponentModel

Public Class frmLeerstehungListe
    Inherits hvwStandardForm

    Private Const int_vers As String = "#1#2#" '1=vom Befehlsbuttonmanager verwendet

    ''' <summary>
    ''' Rows chosen through objAuswahl.getTable, refilled on each Designer or DruckStarten click;
    ''' TabelleFüllen reads them by the column names of the SELECT set on load.
    ''' </summary>
    Private BeData As DataTable
    ''' <summary>
    ''' Report table built fresh by BuildTabelle. Columns added by name only are string columns, and
    ''' its TableName "Tabelle" must match the name passed to SetDataBinding.
    ''' </summary>
    Private ÜbergabeTabelle As DataTable
    Private MaCon As New hvwDBConNET
    Private MaData As DataTable
    Private BnCon As New hvwDBConNET
    Private BnData As DataTable
    Private BeSchlCon As New hvwDBConNET
    Private BeSchlData As DataTable
    ''' <summary>
    ''' Status date from the first AllgMandDaten row; used in the selection filter, in the date
    ''' range check of NutzflächeBilden and as a List &amp; Label variable, and read again before
    ''' each binding.
    ''' </summary>
    Private aktuellerHvMonStatus As Date
    ''' <summary>
    ''' Schema copy of ÜbergabeTabelle that ExportObjektToPDF empties and refills with the rows of
    ''' one object at a time.
    ''' </summary>
    Private PDFÜbergabeTabelle As DataTable
    ''' <summary>
    ''' Result of funktionen.SaveToDokuVerw, read once per TabelleFüllen and passed to each PDF
    ''' export as bInDokuSpeichern.
    ''' </summary>
    Private bInDoku As Boolean
    ''' <summary>
    ''' True only while Designer_Click runs BuildTabelle, so that no per-object PDFs are written
    ''' when only the designer is wanted.
    ''' </summary>
    Private bNurDesigner As Boolean

    ''' <summary>
    ''' Runs on both VisibleChanged and FormClosed, so hiding the form also closes all three
    ''' connections.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        BeSchlCon.schließen()
        BnCon.schließen()
        MaCon.schließen()
    End Sub

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        MyBase.init(nf)

    End Sub
    '---------------------------------------------------------------
    '       Form_Load-Event
    '       beim Laden des Formulars
    '       03.09.2012
    '---------------------------------------------------------------
    Private Sub frmLeerstehungListe_Load(sender As Object, e As EventArgs) Handles Me.Load

        Try
            ToolBar.Visible = False                         'die normale Toolbar muss unsichtbar gemacht werden
            err.DllName = "RennoTec"

            'Menü aufbauen
            setMenu(False)
            addMenuBarItem("AuswahlHilfe", "Auswahlhilfe (F2)", "")

            objAuswahl.init(Info)
            'MenuBar "Bearbeitung" Einträge
            MenuBar.Items("AuswahlHilfe").DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            ' AuswahlHilfe takes no parameters; VB's relaxed delegate conversion lets it still
            ' serve as the Click handler.
            AddHandler MenuBar.Items("AuswahlHilfe").Click, AddressOf AuswahlHilfe

            ' The Designer button is shown only when Info.UserNr is 0.
            If Info.UserNr = 0 Then
                Designer.Visible = True
            Else
                Designer.Visible = False
            End If

            ' All three connections use the mandant database path, which must be set before
            ' MandSelect runs its query.
            BnCon.pfad = Info.HvDbPfadMand
            BeSchlCon.pfad = Info.HvDbPfadMand
            MaCon.pfad = Info.HvDbPfadMand
            MandSelect()
            ' Row 0 is read without a count check; if AllgMandDaten is empty or MandSelect failed,
            ' the exception goes to the Catch below and objAuswahl gets no SELECT or filter.
            aktuellerHvMonStatus = MaData.Rows(0)("MandMonStatusDatum")

            ' Units are joined to their objects, and the LEFT JOIN keeps units with no
            ' BestandnehmerDaten row, leaving their Bn columns null. A unit with several tenants
            ' gives one row per tenant, which MaxBnCheck later cuts down to the highest BnBnNr.
            objAuswahl.SelectKlausel = "SELECT AdrNr, BeObjNr, BeBeNr, BeStrasse, BeTuerNr, BePlz, BeArt, BeTypus, BeKategorie, " _
                & " BnBezugsDatum, BnAuszugsDatum, BeStiege, " _
                & " ObjNutzflSchlNr, BnBnNr " _
                & " FROM (ObjDaten INNER JOIN BestandseinheitsDaten ON ObjDaten.ObjNummer = BestandseinheitsDaten.BeObjNr) " _
                & " LEFT JOIN BestandnehmerDaten ON " _
                & " (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " _
                & " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) "

            ' Begins with AND, so it extends a condition rather than forming one. Both branches
            ' exclude BeArt 99 and objects whose ObjGueltigBisDatum is a real date before the
            ' compared date. A row passes in either of two cases. In the first, the tenant's
            ' move-out is on or after the last day of the status month or unset, and BNName
            ' contains LEER in any letter case. In the second, the tenant moved out before the
            ' status date. Dates are spliced in as text, so DateValue must be able to parse their
            ' format.
            objAuswahl.ZusatzParameter = " AND ((((BnAuszugsDatum >=datevalue('" & funktionen.dhLastDayinMonth(aktuellerHvMonStatus) & "') OR BnAuszugsdatum IS NULL OR BnAuszugsDatum <= DateValue('01.01.1900')) " _
                                & "AND BeArt <> 99  AND (ObjGueltigBisDatum >= datevalue('" & funktionen.dhLastDayinMonth(aktuellerHvMonStatus) & "') OR ObjGueltigBisdatum  <= DateValue('01.01.1900')))  " _
                                & "AND Instr(1,UCase(BNName),'LEER') <> 0) OR ((BnAuszugsDatum < datevalue('" & aktuellerHvMonStatus & "') AND BnAuszugsDatum <> 0  AND BnAuszugsDatum > DateValue('01.01.1900')) AND BeArt <> 99 AND (ObjGueltigBisDatum >= datevalue('" & aktuellerHvMonStatus & "') OR ObjGueltigBisdatum  <= DateValue('01.01.1900'))))"
            'ObjGueltigbis: Berücksichtigung des Löschdatums (Datum, ab welchem ein Eintrag in der DB gelöscht wird)

        Catch ex As Exception
            err.ProgrammName = "frmLeerstehungListe, in FormLoad"
            err.VbStandardFehler(ex)

        End Try


    End Sub
    '---------------------------------------------------------------
    '       MandSelect
    '       AllgMandDaten selektieren
    '       24.01.2013
    '---------------------------------------------------------------
    Private Sub MandSelect()
        Try
            ' Fills MaData with all of AllgMandDaten, though callers read only row 0; if the query
            ' throws, MaData keeps its previous value.
            MaData = MaCon.abfrageAusführen("SELECT * FROM AllgMandDaten")

        Catch ex As Exception
            err.ProgrammName = "frmLeerstehungListe, in MandSelect"
            err.VbStandardFehler(ex)

        End Try

    End Sub
    '--------------------------------------------------------------------------------
    '   Procedure: AuswahlHilfe
    '              Popup-Fenster Auswahlhilfe aufrufen
    '   18.05.2015
    '---------------------------------------------------------------------------------
    Private Sub AuswahlHilfe()
        Try
            ' Opens the selection popup of objAuswahl; the rows chosen there are fetched later
            ' with getTable.
            objAuswahl.Auswahlhilfe()
        Catch ex As Exception
            err.ProgrammName = "frmLeerstehungListe, in AuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    '---------------------------------------------------------------
    '       BuildTabelle()
    '       Befüllung der Tabelle wird gestartet
    '       03.09.2012
    '---------------------------------------------------------------
    Private Sub BuildTabelle()
        Try

            ÜbergabeTabelle = New DataTable()
            lblProgress.Text = "Starte Verarbeitung..."
            With ÜbergabeTabelle
                .TableName = "Tabelle"
                .Columns.Add("ObjNr")
                .Columns.Add("BeNr")
                .Columns.Add("Anschrift")
                .Columns.Add("Stiege")
                .Columns.Add("Tür")
                .Columns.Add("PLZ")
                .Columns.Add("LeerDatum")
                .Columns.Add("Art")
                .Columns.Add("Typus")
                .Columns.Add("Kat")
                .Columns.Add("Nutzfl")
                .Columns.Add("Vermerke")

            End With
            ' One progress step for the table setup, ahead of the per-row steps in TabelleFüllen.
            progBar.PerformStep()

            'für PDFExport
            PDFÜbergabeTabelle = New DataTable
            PDFÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName
            ' Clone copies the columns and table name but no rows, so the PDF table always has the
            ' report's schema.
            PDFÜbergabeTabelle = ÜbergabeTabelle.Clone
            ' In per-object PDF mode this call also writes the PDFs, so PDFÜbergabeTabelle must
            ' exist before it.
            TabelleFüllen()

        Catch ex As Exception
            err.ProgrammName = "frmLeerstehungListe, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    '---------------------------------------------------------------
    '       TabelleFüllen()
    '       Befüllung der Tabelle
    '       03.09.2012
    '---------------------------------------------------------------
    Private Sub TabelleFüllen()
        ' Shown in the progress label before it is raised, so the first kept row shows 1.
        Dim intZähler As Integer = 1
        Dim ÜbergabeZeile As DataRow
        Dim aktuelleObjNr As Integer

        Try
            ' 0 means no object seen yet; only a number above 0 is exported when the object
            ' changes.
            aktuelleObjNr = 0

            ' Read once per table build and reused by every per-object export in the loop.
            bInDoku = funktionen.SaveToDokuVerw(Info)

            For Each Zeile As DataRow In BeData.Rows
                Dim intObjNr As Integer = CInt(Zeile("BeObjNr"))
                ' GesperrteObjekte is created on first need; if it is still Nothing afterwards, no
                ' object is skipped.
                If HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    HvwProperties.EinmaligErzeugen("", Info)
                End If
                If Not HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    ' Rows of objects in GesperrteObjekte are skipped without a progress step and
                    ' without raising the counter.
                    If HvwProperties.hvwProperties.GesperrteObjekte.Contains(intObjNr) Then
                        Continue For
                    End If
                End If
                ' DoEvents keeps the form repainting during the loop, but it also lets button
                ' clicks through, which is why both buttons check inDruckVerarbeitung.
                Application.DoEvents()
                ' Keeps only the row whose BnBnNr is the highest for this object and unit, so each
                ' unit appears once with its latest tenant.
                If MaxBnCheck(CLng(Zeile("BeObjNr")), CLng(Zeile("BeBeNr")), CLng(Zeile("BnBnNr"))) Then

                    Application.DoEvents()
                    lblProgress.Text = "Verarbeitete Bestandseinheiten: " & intZähler
                    Application.DoEvents()

                    ' Exports when the object number changes. Example with objects 5, 5, 7: the
                    ' first row only sets 5, the row of 7 exports 5 and sets 7, and the call after
                    ' the loop exports 7. This relies on the rows of one object being adjacent in
                    ' BeData.
                    If Not (aktuelleObjNr = CInt(Zeile("BeObjNr"))) And rdPDFProObjekt.Checked And Not bNurDesigner Then
                        If aktuelleObjNr > 0 Then
                            ExportObjektToPDF(aktuelleObjNr)
                        End If
                        aktuelleObjNr = Zeile("BeObjNr")
                    End If

                    ÜbergabeZeile = ÜbergabeTabelle.NewRow()

                    ÜbergabeZeile("ObjNr") = funktionen.FormatierteObjNr(Zeile("BeObjNr"))
                    ÜbergabeZeile("BeNr") = Format(CInt(Zeile("BeBeNr")), "0000")       'Bestandeinheitsnummer
                    ÜbergabeZeile("Anschrift") = Zeile("BeStrasse")
                    ÜbergabeZeile("Stiege") = Zeile("BeStiege")                                                            'BestandseinheitStiege
                    ÜbergabeZeile("Tür") = Zeile("BeTuerNr")                                                                    'BestandseinheitTür
                    ÜbergabeZeile("PLZ") = Zeile("BePlz")
                    Application.DoEvents()
                    ' A BnBezugsdatum equal to this fixed date is shown as n/a; any other date is
                    ' shown as two-digit day, month and year.
                    If Zeile("BnBezugsdatum") = CDate("30.12.1899") Then
                        ÜbergabeZeile("LeerDatum") = "n/a"
                    Else
                        ÜbergabeZeile("LeerDatum") = Format(Zeile("BnBezugsdatum"), "dd.MM.yy")
                    End If
                    Application.DoEvents()
                    Dim strArt As Object = Nothing
                    ' BeArt codes 0 to 7 each map to one letter; any other code leaves strArt as
                    ' Nothing, so the cell stays empty.
                    Select Case Zeile("BeArt")

                        Case 0
                            strArt = "W"
                        Case 1
                            strArt = "L"
                        Case 2
                            strArt = "G"
                        Case 3
                            strArt = "A"
                        Case 4
                            strArt = "S"
                        Case 5
                            strArt = "C"
                        Case 6
                            strArt = "T"
                        Case 7
                            strArt = "Z"
                    End Select
                    ÜbergabeZeile("Art") = strArt               'Bestandseinheitsart
                    Application.DoEvents()
                    Dim strTyp As Object = Nothing
                    ' BeTypus codes 0 to 5 map to short labels; any other code leaves the cell
                    ' empty.
                    Select Case Zeile("BeTypus")
                        Case 0
                            strTyp = "M"
                        Case 1
                            strTyp = "E"
                        Case 2
                            strTyp = "HB"
                        Case 3
                            strTyp = "UMi"
                        Case 4
                            strTyp = "E.o"
                        Case 5
                            strTyp = "E.m"

                    End Select
                    ÜbergabeZeile("Typus") = strTyp         'Typus der BestandseinheitsArt
                    Application.DoEvents()
                    'Kategorie
                    ÜbergabeZeile("Kat") = Zeile("BeKategorie")
                    Application.DoEvents()
                    'ermmitlung der Nutzfläche
                    Dim intSchlPos As Integer

                    ' A key number of 0 falls back to key position 1: ObjNutzflSchlNr 0 looks up
                    ' position 1, while 3 looks up position 3.
                    If Zeile("ObjNutzflSchlNr") = 0 Then
                        intSchlPos = 1
                    Else
                        intSchlPos = Zeile("ObjNutzflSchlNr")
                    End If
                    ÜbergabeZeile("Nutzfl") = NutzflächeBilden(Zeile("BeObjNr"), Zeile("BeBeNr"), intSchlPos)
                    Application.DoEvents()
                    'leeres Feld als PlatzhalterText pro Haus
                    ÜbergabeZeile("Vermerke") = ". . . . . . . . . . . . . . . . . . . ."
                    Application.DoEvents()

                    ÜbergabeTabelle.Rows.Add(ÜbergabeZeile)

                    Application.DoEvents()
                    intZähler = intZähler + 1
                End If
                ' Stepped for every row that passes the lock check, whether MaxBnCheck kept it or
                ' not.
                progBar.PerformStep()
            Next
            ' Exports the last object, which the change check in the loop never reaches. If no row
            ' was kept, aktuelleObjNr is still 0 and ExportObjektToPDF finds no rows and returns.
            If rdPDFProObjekt.Checked And Not bNurDesigner Then ExportObjektToPDF(aktuelleObjNr)

        Catch ex As Exception
            err.ProgrammName = "frmLeerstehungListe, in TabelleFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    '--------------------------------------------------------------------------------
    '       Function: NutzflächeBilden (Objektnummer, Bestandseinheitsnummer,
    '                                           Schlüsselposition)
    '       Suche der Nutzfläche zur Bestandseinheit
    '       03.09.2012
    '--------------------------------------------------------------------------------
    Private Function NutzflächeBilden(ByVal objNr As Long, ByVal beNr As Long, ByVal schlPos As Long) As Double

        Try
            'Suche der Nutzfläche zu einem Objekt im Mietenschlüssel
            Dim dblNutzflächeVorsch As Double = 0

            ' Takes the BeSchlBetrag at the given key position whose AbDatum to BisDatum range
            ' contains the status date; the numbers are spliced into the SQL as text.
            BeSchlData = BeSchlCon.abfrageAusführen("SELECT BeSchlBetrag FROM BeSchlDaten WHERE BeSchlObjNr = " & objNr _
                                & " AND BeSchlBeNr = " & beNr & " AND BeSchlSchlPos = " & schlPos _
                                & " AND BeSchlAbDatum <= datevalue('" & aktuellerHvMonStatus & "') AND BeSchlBisDatum >= datevalue('" & aktuellerHvMonStatus & "')")

            ' No matching row gives 0; with several matches only the first returned row counts.
            If BeSchlData.Rows.Count = 0 Then
                dblNutzflächeVorsch = 0
            Else
                dblNutzflächeVorsch = CDbl(BeSchlData.Rows(0)("BeSchlBetrag"))
            End If
            Return dblNutzflächeVorsch

        Catch ex As Exception
            err.ProgrammName = "frmLeerstehungListe, in NutzflächeBilden"
            err.VbStandardFehler(ex)
            ' Errors are reported and turned into 0, so one failed lookup does not stop the table.
            Return 0

        End Try
    End Function
    '--------------------------------------------------------------------------------
    '       Function: MaxBnCheck()
    '       Suche der MaxBestandsnehmernummer im Bestandseinheitsdaten
    '       03.09.2012
    '--------------------------------------------------------------------------------
    Private Function MaxBnCheck(ByVal ObjNr As Long, ByVal BeNr As Long, ByVal BnNummer As Long) As Boolean

        Try
            ' An aggregate without GROUP BY returns one row even when no tenant exists, with
            ' MaxBnNr then null. Comparing that null raises an error, which the Catch turns into
            ' False.
            BnData = BnCon.abfrageAusführen("SELECT MAX(BnBnNr) as MaxBnNr FROM BestandnehmerDaten WHERE BnObjNr = " & ObjNr _
                            & " AND BnBeNr = " & BeNr)

            If BnData.Rows.Count > 0 Then

                ' True only when the BnNummer passed in is that maximum.
                If BnData.Rows(0)("MaxBnNr") = BnNummer Then
                    Return True
                Else
                    Return False
                End If
            End If

        Catch ex As Exception
            err.ProgrammName = "frmLeerstehungListe, in MaxBnCheck"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
    '---------------------------------------------------------------
    '       Designer_Click
    '       Aufruf des List&Label-Designers
    '       03.09.2012
    '---------------------------------------------------------------
    Private Sub Designer_Click(sender As Object, e As System.EventArgs) Handles Designer.Click
        ' Blocks a second start while a run is in progress, since DoEvents can deliver another
        ' click.
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True
            ' getTable returns Nothing while no units are chosen. The Exit Sub still passes
            ' through Finally, which clears inDruckVerarbeitung.
            BeData = objAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)

            If BeData Is Nothing Then Exit Sub                              'Noch keine Bestandeinheiten gewählt
            Application.DoEvents()
            ' Suppresses per-object PDFs for this build only and is reset right after.
            bNurDesigner = True
            BuildTabelle()
            bNurDesigner = False
            Application.DoEvents()

            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If
            Application.DoEvents()

            'Mandantendaten und Monatsstatus einlesen
            MandSelect()
            aktuellerHvMonStatus = MaData.Rows(0)("MandMonStatusDatum")
            Info.ListLabel.Variables.Add("AktuellerHvMonStatus", aktuellerHvMonStatus)
            Info.ListLabel.Variables.Add("Mandant", Info.MandantNummer)

            ' The name "Tabelle" matches ÜbergabeTabelle.TableName.
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Leerstehung Liste.lst"
            Application.DoEvents()
            Info.ListLabel.AutoProjectType = CType(32770, LlProject)
            Application.DoEvents()
            'Designer aufrufen
            Try
                ' An ObjectDisposedException from Design is ignored. Other exceptions, apart from
                ' ListLabelException, leave this handler after Finally has cleared the flag.
                Info.ListLabel.Design()
            Catch ex As ObjectDisposedException
            End Try

        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            inDruckVerarbeitung = False
        End Try

    End Sub

    '---------------------------------------------------------------
    '       Druck_Starten_Click
    '       Druck Starten starten
    '       03.09.2012
    '---------------------------------------------------------------
    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
        ' The version check runs before the busy flag, so an outdated client leaves without
        ' touching inDruckVerarbeitung.
        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate & "\Templates\Leerstehung Liste.lst", False) Then Exit Sub
        If inDruckVerarbeitung Then Exit Sub
        Try
            Try
                inDruckVerarbeitung = True
                progBar.Value = 0
                lblProgress.Text = "Beginne Verarbeitung..."
                Application.DoEvents()
                BeData = objAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)

                If BeData Is Nothing Then Exit Sub                              'Noch keine Bestandeinheiten gewählt
                ' Reserves four steps beyond one per BeData row; e.g. 10 rows give a Maximum of
                ' 14.
                progBar.Maximum = 4 + BeData.Rows.Count
                Application.DoEvents()
                ' In per-object mode the PDFs are written inside this call, each export rebinding
                ' List & Label to PDFÜbergabeTabelle.
                BuildTabelle()
                Application.DoEvents()

                If ÜbergabeTabelle.Rows.Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)

                    Exit Sub
                End If
                Application.DoEvents()
                lblProgress.Text = "Übergabe Datensätze an Druckmodul..."

                Application.DoEvents()

                'Mandantendaten und Monatsstatus einlesen
                MandSelect()
                aktuellerHvMonStatus = MaData.Rows(0)("MandMonStatusDatum")
                Info.ListLabel.Variables.Add("AktuellerHvMonStatus", aktuellerHvMonStatus)
                Info.ListLabel.Variables.Add("Mandant", Info.MandantNummer)

                ' Rebinding to the full table is needed here because the per-object exports in
                ' BuildTabelle left List & Label bound to the last object's rows.
                Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
                progBar.PerformStep()
                Application.DoEvents()

                lblProgress.Text = "Druckvorlage laden..."
                Application.DoEvents()
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Leerstehung Liste.lst"
                progBar.PerformStep()
                Application.DoEvents()
                Info.ListLabel.AutoShowSelectFile = False
                Application.DoEvents()
                Info.ListLabel.AutoDestination = CType(256, LlPrintMode)
                lblProgress.Text = "Druckerauswahl..."
                Info.ListLabel.AutoShowPrintOptions = False

                progBar.PerformStep()
                Application.DoEvents()
                lblProgress.Text = "Starte Druckvorgang..."

                hvwPrinter = New hvwPrintDialog
                ' In per-object mode the PDFs already exist, so the dialog only gets its print
                ' settings. Otherwise the whole table is first written as one PDF and a fresh
                ' dialog is created for printing.
                If rdPDFProObjekt.Checked Then
                    hvwPrinter.bNurSammelPDF = False
                    hvwPrinter.intArt = 1
                    hvwPrinter.DruckÜbergabeText = "Leerstehungs-Liste"
                    hvwPrinter.AuswertAbDatum = "01." & Now.Month & "." & Now.Year

                Else
                    ' Uses the binding set above, so the single PDF holds every row of
                    ' ÜbergabeTabelle.
                    ExportGesamtesPDF()
                    Application.DoEvents()
                    hvwPrinter = New hvwPrintDialog
                End If
                hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
                hvwPrinter.ShowDialog()
                hvwPrinter.Dispose()

                progBar.PerformStep()

                lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"

            Catch ex As ListLabelException
                lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
                err.ProgrammName = "frmLeerstehungListe, in Druck_Starten"
                err.VbStandardFehler(ex)
            End Try
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub
    '---------------------------------------------------------------
    '       ExportObjektToPDF()
    '       Export bestimmter Objekt in je ein PDF
    '       27.01.2013
    '---------------------------------------------------------------
    Private Sub ExportObjektToPDF(ObjNr As Integer)

        Try

            'OBJ durchschleifen
            Dim drRows() As DataRow


            ' Empties the reused PDF table so that rows of the previous object do not carry over.
            If Not IsNothing(PDFÜbergabeTabelle) Then
                PDFÜbergabeTabelle.Rows.Clear()
            End If


            ' Copies the rows whose ObjNr column matches the given number; ImportRow keeps each
            ' row's values in the cloned columns.
            drRows = ÜbergabeTabelle.Select("ObjNr = " & CStr(ObjNr), "")
            If drRows.Length = 0 Then Exit Sub
            For i As Integer = 0 To drRows.Length - 1
                PDFÜbergabeTabelle.ImportRow(drRows(i))

            Next

            If PDFÜbergabeTabelle.Rows.Count = 0 Then
                Exit Sub
            End If
            Application.DoEvents()

            'Mandantendaten und Monatsstatus einlesen
            MandSelect()
            aktuellerHvMonStatus = MaData.Rows(0)("MandMonStatusDatum")
            Info.ListLabel.Variables.Add("AktuellerHvMonStatus", aktuellerHvMonStatus)
            Info.ListLabel.Variables.Add("Mandant", Info.MandantNummer)
            ' Binding the one-object table under the same name "Tabelle" lets the same template
            ' serve both the full list and each object.
            Info.ListLabel.SetDataBinding(PDFÜbergabeTabelle, "Tabelle")
            Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Leerstehung Liste.lst"

            ' Each export gets its own dialog, told the object number and the bInDoku flag, and
            ' that dialog is disposed after DirectPDF.
            hvwPrinter = New hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.intArt = 1
            hvwPrinter.ObjNr = ObjNr
            hvwPrinter.bInDokuSpeichern = bInDoku
            hvwPrinter.DirectPDF("", False)
            hvwPrinter.Dispose()

        Catch ex As Exception
            err.ProgrammName = "frmLeerstehungsListe, in ExportObjektToPDF"
            err.VbStandardFehler(ex)
            If hvwPrinter IsNot Nothing Then hvwPrinter.Dispose()
        End Try
    End Sub
    '---------------------------------------------------------------
    Private Sub ExportGesamtesPDF()

        Try
            ' Works like ExportObjektToPDF, but with intArt 6, no object number and whatever table
            ' is currently bound.
            hvwPrinter = New hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.intArt = 6
            hvwPrinter.bInDokuSpeichern = bInDoku
            hvwPrinter.DirectPDF("", False)
            hvwPrinter.Dispose()

        Catch ex As Exception
            err.ProgrammName = "frmLeerstehungsListe, in ExportGesamtesPDF"
            err.VbStandardFehler(ex)
            If hvwPrinter IsNot Nothing Then hvwPrinter.Dispose()
        End Try
    End Sub


End Class
