' Builds printable name lists of units and their current tenants or sub-tenants, and, for the two
' HkTechem kinds, a key-sum table for an Excel export. DruckStarten_Click and Designer_Click
' choose the select clause and sort order for BeAuswahl, load BeData and set the report header
' variables, then call BuildTabelle. BuildTabelle lays out columns according to Art, and
' TabelleFüllen fills ÜbergabeTabelle row by row. Each time the object number changes,
' ExportObjektToPDF sends the finished object's rows to hvwPrinter as one PDF. Settings 40 and 41
' in AllgEinstellungen persist the salutation and remarks checkboxes. ObjData, BeData and the
' printer object are shared across these calls.
Imports System.Windows.Forms
Imports quariRa
Imports InputFeld.InputField
Imports hvwAllgError.err
Imports hvwDBCon
Imports hvwZwInfo
Imports combit.ListLabel24

Public Class frmNamensliste
    Inherits hvwStandardForm
    Public Enum FormArt
        UnterschriftenListe
        UnterschriftenListeHoch
        AnwesenheitenListe
        AnwesenheitenListeHoch
        BnListe
        BnListeHoch
        HkTechemWEGListe
        HkTechemMRGListe
    End Enum
    ''' <summary>
    ''' Set by the caller before Load. It decides which checkboxes are visible, the table columns,
    ''' the List &amp; Label template, the print caption and whether the Excel path is used.
    ''' </summary>
    Public Art As FormArt = FormArt.UnterschriftenListe
    ''' <summary>
    ''' Holds the rows of all objects in one run. Its table name "Tabelle" is the name under which
    ''' List &amp; Label receives the data.
    ''' </summary>
    Private ÜbergabeTabelle As DataTable    'be-Stammdaten
    ''' <summary>
    ''' Filled only for HkTechemWEGListe and HkTechemMRGListe, by CreateTabelle, and handed to
    ''' ExportExcelTechemDatenaustausch.
    ''' </summary>
    Private ÜbergabeTabelleBeExcel As DataTable    'be-Stammdaten Excel
    ''' <summary>
    ''' Result of BeAuswahl.getTable, with one row per unit. TabelleFüllen treats a change of
    ''' BeObjNr between consecutive rows as the end of an object, so the rows of one object are
    ''' expected to follow each other.
    ''' </summary>
    Private BeData As DataTable
    'Einstellungen
    Private EinstCon As hvwDBConNET = New hvwDBConNET
    ''' <summary>
    ''' Holds settings 40 and 41. After EinstellungLaden, AllgEinstNr is its primary key so that
    ''' Rows.Find works in the checkbox handlers.
    ''' </summary>
    Private EinstData As DataTable
    'MandantenDaten
    Private MaCon As hvwDBConNET = New hvwDBConNET
    ''' <summary>
    ''' Only the first row is read, for the mandator name, address and DVR number.
    ''' </summary>
    Private MaData As DataTable

    'Objektinfos
    Private ObjSchlCon As hvwDBConNET = New hvwDBConNET
    Private ObjSchlData As DataTable
    Private ObjCon As hvwDBConNET = New hvwDBConNET
    ''' <summary>
    ''' The current object's row, reloaded by ObjSelect on every object change. It has zero rows
    ''' when the object's validity ended before Info.Monatsstatus.
    ''' </summary>
    Private ObjData As DataTable
    Private TxtCon As hvwDBConNET = New hvwDBConNET
    Private TxtData As DataTable
    ''' <summary>
    ''' Overwritten by each HatSubBn call; only its row count is used.
    ''' </summary>
    Private SubBnData As DataTable
    Private SubBnCon As hvwDBConNET = New hvwDBConNET

    ''' <summary>
    ''' Has the same columns as ÜbergabeTabelle. It is emptied and refilled with one object's rows
    ''' for every PDF.
    ''' </summary>
    Private PDFÜbergabeTabelle As DataTable
    Private frmTexteStamm As cyriRa.cyriRa

    ''' <summary>
    ''' Closes all six connections held as fields. It runs on every visibility change as well as on
    ''' close.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        TxtCon.schließen()
        ObjCon.schließen()
        ObjSchlCon.schließen()
        MaCon.schließen()
        EinstCon.schließen()
        SubBnCon.schließen()
    End Sub

    ''' <summary>
    ''' Adds the F2 and F3 menu entries and points every connection at the mandator database. It
    ''' then loads mandator data and settings before adapting the controls to Art; the order matters
    ''' because the setting checkboxes write back into EinstData.
    ''' </summary>
    Private Sub frmNamensliste_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ToolBar.Visible = False
            setMenu(False)
            addMenuBarItem("AuswahlHilfe", "Auswahlhilfe (F2)", "")
            addMenuBarItem("Textestamm", "Textestamm (F3)", "")
            MenuBar.Items("AuswahlHilfe").DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            AddHandler MenuBar.Items("AuswahlHilfe").Click, AddressOf AuswahlHilfe
            MenuBar.Items("Textestamm").DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            AddHandler MenuBar.Items("Textestamm").Click, AddressOf TexteStamm

            ' BeAuswahl is the unit selection control; its select clause is set below and again
            ' before each run.
            BeAuswahl.init(Info)
            ' Defaults the list date to today. inpDatum_KeyPress limits what can be typed here.
            inpDatum.Text = Format(Now, "dd.MM.yyyy")
            ' All connections share the mandator database path. It has to be set before MaSelect
            ' and EinstellungLaden run their queries.
            EinstCon.pfad = Info.HvDbPfadMand
            MaCon.pfad = Info.HvDbPfadMand
            ObjSchlCon.pfad = Info.HvDbPfadMand
            ObjCon.pfad = Info.HvDbPfadMand
            TxtCon.pfad = Info.HvDbPfadMand
            SubBnCon.pfad = Info.HvDbPfadMand

            ' MaData must be loaded before any run, because the header variables read
            ' MaData.Rows(0).
            MaSelect()
            EinstellungLaden()

            ' The phone and mail options exist only for tenant lists. For every other kind
            ' chkSubBns moves into the phone checkbox's place, so no gap is left.
            If Art = FormArt.BnListe Or Art = FormArt.BnListeHoch Then
                chkTelNr.Visible = True
                chkMailAdr.Visible = True
            Else
                chkTelNr.Visible = False
                chkMailAdr.Visible = False
                chkSubBns.Location = chkTelNr.Location
            End If
            ' The list text box shows only for signature lists, but its text is passed as the
            ' "Listentext" variable for every kind.
            If Art = FormArt.UnterschriftenListe Or Art = FormArt.UnterschriftenListeHoch Then
                inpListenText.Visible = True
                Label1.Visible = True
            Else
                inpListenText.Visible = False
                Label1.Visible = False

            End If

            ' The template designer button is offered only to user number 0.
            If Info.UserNr = 0 Then
                Designer.Visible = True
            Else
                Designer.Visible = False
            End If


            ' Tenant selection is the default. Both buttons set the clause again from chkSubBns
            ' before they load data.
            SetSelectKlauselBn()
            'auf CRLF konvertieren
            Info.ListLabel.ConvertCRLF = True
        Catch ex As Exception
            ' ProgrammName names the failing method for the shared error report in
            ' VbStandardFehler; every Catch in this form follows this pattern.
            ProgrammName = "frmNamensliste, in Form_Load"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The clause ends in "WHERE" because BeAuswahl appends its own conditions and ZusatzParameter.
    ''' The LEFT JOIN keeps units with no current tenant; their tenant columns, including AdrNr,
    ''' come back as DBNull, which TabelleFüllen turns into 0.
    ''' </summary>
    Private Sub SetSelectKlauselBn()
        BeAuswahl.SelectKlausel = "SELECT BeObjNr, BeBeNr, BeAktuellBnNr, BeTuerNr, BeStiege, BeStock ,BeBlock, BeFreiesFeld, BnAnredeSymbol, BnName, BnName2, BeTelefonNr, AdrNr, VersAdrNr" &
        " FROM BestandseinheitsDaten" &
        " LEFT JOIN BestandnehmerDaten" &
        " ON (BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr)" &
        " AND (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr)" &
        " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)" &
        " WHERE"
        ' Units with BEArt 99 are excluded from every tenant list.
        BeAuswahl.ZusatzParameter = " and BEArt <> 99 "
    End Sub

    ''' <summary>
    ''' Sub-tenant variant of SetSelectKlauselBn. Its address columns are named SubAdrNr and
    ''' SubVersAdrNr, and TabelleFüllen reads those when chkSubBns is checked.
    ''' </summary>
    Private Sub SetSelectKlauselSubBn()
        BeAuswahl.SelectKlausel = "SELECT BeObjNr, BeBeNr, BeAktuellSubBnNr, BeTuerNr, BeStiege, BeStock ,BeBlock, BeFreiesFeld, SubBnAnredeSymbol, SubBnName, SubBnName2, BeTelefonNr, SubAdrNr, SubVersAdrNr" &
        " FROM BestandseinheitsDaten" &
        " LEFT JOIN SubBestandnehmerDaten" &
        " ON (BestandseinheitsDaten.BeAktuellSubBnNr = SubBestandnehmerDaten.SubBnSubBnNr) " &
        " AND (BestandseinheitsDaten.BeBeNr = SubBestandnehmerDaten.SubBnBeNr)" &
        " AND (BestandseinheitsDaten.BeObjNr = SubBestandnehmerDaten.SubBnObjNr)" &
        " WHERE"
        ' Additionally keeps only units that have a current sub-tenant number above 0.
        BeAuswahl.ZusatzParameter = " and BEArt <> 99 AND BeAktuellSubBnNr > 0 "
    End Sub

    ''' <summary>
    ''' Click handler of the F2 menu entry; it opens the selection help of BeAuswahl.
    ''' </summary>
    Private Sub AuswahlHilfe()
        Try
            BeAuswahl.Auswahlhilfe()
        Catch ex As Exception
            ProgrammName = "frmNamensliste, in AuswahlHilfe"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the text master with TextArt "Namenslisten", the same TxtArt that getTextByObjekt
    ''' reads. Nothing happens unless the form's grandparent is a TabControl, and users without
    ''' access get the rights message instead.
    ''' </summary>
    Private Sub TexteStamm()
        Try
            frmTexteStamm = New cyriRa.cyriRa
            frmTexteStamm.TextArt = "Namenslisten"
            Dim tb = TryCast(Me.Parent.Parent, TabControl)
            If Not tb Is Nothing Then
                If Info.Zugriffsrecht.Textestamm = Zugriffsrechte.Berechtigung.KeinZugriff Then
                    funktionen.BenutzerRechteFehler("Textestamm Namenslisten", tb)
                    Return
                End If
                funktionen.FormÖffnen(Info, tb, frmTexteStamm, "Textestamm Namenslisten", 4)
            End If
        Catch ex As Exception
            ProgrammName = "frmNamensliste, in TexteStamm"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every mandator row; callers use only the first.
    ''' </summary>
    Private Sub MaSelect()
        Try
            MaData = MaCon.abfrageAusführen("SELECT * FROM AllgMandDaten; ")

        Catch ex As Exception
            ProgrammName = "frmNamensliste, in MaSelect"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads settings 40 and 41. A missing setting is created with value 0 and saved at once, then
    ''' each value is mapped onto its checkbox.
    ''' </summary>
    Private Sub EinstellungLaden()
        Try
            EinstData = EinstCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 40 OR AllgEinstNr = 41 ORDER BY AllgEinstNr")
            Dim PK(1) As DataColumn
            ' Making AllgEinstNr the key is what allows Rows.Find(40) and Rows.Find(41), here and
            ' in both checkbox handlers.
            PK(0) = EinstData.Columns("AllgEinstNr")
            EinstData.PrimaryKey = PK
            Dim row = EinstData.Rows.Find(40)
            If row Is Nothing Then  'neue hinzufügen
                row = EinstData.NewRow
                row("AllgEinstNr") = 40
                row("AllgEinstWert") = 0
                row("AllgEinstText") = "Be-Namenslisten, keine Anrede (0=Anrede,1=keine Anrede)"
                EinstData.Rows.Add(row)
                ' Ends any pending edit through the form's binding context before EinstCon.update
                ' writes the new row.
                BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            ' Setting Checked raises chkAnrede_CheckedChanged, which writes the same value back.
            ' Value 1 checks the box, and a checked box suppresses the salutation in
            ' TabelleFüllen.
            If row("AllgEinstWert") = 0 Then
                chkAnrede.Checked = False
            Else
                chkAnrede.Checked = True
            End If

            ' Same procedure for setting 41, which drives chkAnmerkungen.
            row = EinstData.Rows.Find(41)
            If row Is Nothing Then  'neue hinzufügen
                row = EinstData.NewRow
                row("AllgEinstNr") = 41
                row("AllgEinstWert") = 0
                row("AllgEinstText") = "Be-Namenslisten, Feld Anmerkung nicht drucken (0=drucken,1=nicht drucken)"
                EinstData.Rows.Add(row)
                BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            ' Value 1 checks chkAnmerkungen. In TabelleFüllen a checked box replaces the free
            ' field BeFreiesFeld with the mail address, or with nothing.
            If row("AllgEinstWert") = 0 Then
                chkAnmerkungen.Checked = False
            Else
                chkAnmerkungen.Checked = True
            End If
        Catch ex As Exception
            ProgrammName = "frmNamensliste, in EinstellungLaden"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the result table for the current Art. The HkTechem kinds only get the Excel schema,
    ''' which CreateTabelle fills later. Every other kind gets six base columns plus per-kind
    ''' columns, and then TabelleFüllen runs at once. The column set must match what TabelleFüllen
    ''' writes: for example, row("Ja") exists only for signature lists, and writing it for another
    ''' kind would fail.
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            If Art = FormArt.HkTechemWEGListe Or Art = FormArt.HkTechemMRGListe Then
                ÜbergabeTabelleBeExcel = New Data.DataTable
                ÜbergabeTabelleBeExcel.TableName = "BeDatenExcel"
                ÜbergabeTabelleBeExcel.Columns.Add("AbnehmerNummer")
                ÜbergabeTabelleBeExcel.Columns.Add("Ordnungsbegriff_Verwaltung")
                ÜbergabeTabelleBeExcel.Columns.Add("NutzerName")
                ÜbergabeTabelleBeExcel.Columns.Add("Adresse")
                ÜbergabeTabelleBeExcel.Columns.Add(New DataColumn("Tür", Type.GetType("System.String")))
                ÜbergabeTabelleBeExcel.Columns.Add(New DataColumn("Top", Type.GetType("System.String")))
                ÜbergabeTabelleBeExcel.Columns.Add(New DataColumn("SchlSumme", Type.GetType("System.Decimal")))
            Else

                ÜbergabeTabelle = New Data.DataTable
                ÜbergabeTabelle.TableName = "Tabelle"
                ÜbergabeTabelle.Columns.Add("ObjNr")
                ÜbergabeTabelle.Columns.Add("ObjName")
                ÜbergabeTabelle.Columns.Add("ObjText")
                ÜbergabeTabelle.Columns.Add("Tür")
                ÜbergabeTabelle.Columns.Add("Bestandnehmer")
                ÜbergabeTabelle.Columns.Add("Anmerkungen")
                ' Yes and No columns stay empty; they are boxes to fill in by hand on a signature
                ' list.
                Select Case Art
                    Case FormArt.UnterschriftenListe, FormArt.UnterschriftenListeHoch
                        ÜbergabeTabelle.Columns.Add("Ja")
                        ÜbergabeTabelle.Columns.Add("Nein")
                End Select
                ' Signature and attendance lists get an empty signature column. Tenant lists get a
                ' phone column only when chkTelNr is checked, and TabelleFüllen tests the same
                ' checkbox before writing it.
                Select Case Art
                    Case FormArt.UnterschriftenListe, FormArt.UnterschriftenListeHoch, FormArt.AnwesenheitenListe, FormArt.AnwesenheitenListeHoch
                        ÜbergabeTabelle.Columns.Add("Unterschrift")
                    Case FormArt.BnListe, FormArt.BnListeHoch
                        If chkTelNr.Checked Then
                            ÜbergabeTabelle.Columns.Add("Telefonnummer")
                        End If
                    Case Else

                End Select

                ' Clone copies the columns but no rows. ImportRow in ExportObjektToPDF relies on
                ' both tables having the same columns.
                PDFÜbergabeTabelle = New DataTable
                PDFÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName
                PDFÜbergabeTabelle = ÜbergabeTabelle.Clone

                TabelleFüllen()
            End If
        Catch ex As Exception
            ProgrammName = "frmNamensliste, in BuildTabelle"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks BeData once. It skips units of locked objects and, in sub-tenant mode, units without a
    ''' current sub-tenant. On each object change it exports the previous object's rows and loads
    ''' the new object. Every remaining unit becomes one ÜbergabeTabelle row with address, tenant
    ''' name, optional area or share, remarks or mail, and kind-specific columns.
    ''' </summary>
    Private Sub TabelleFüllen()
        Try
            Dim row As DataRow
            ' Counts processed units starting at 1. It feeds the progress text and decides when
            ' the last object has been reached.
            Dim CurrObj As Integer
            CurrObj = 1
            ' Object number whose rows are being collected; 0 means no object has been started
            ' yet.
            Dim loopObj As Integer
            loopObj = 0
            ' Passed on to InitializePrintDialog, where it sets whether each PDF is also stored in
            ' the document management.
            Dim bInDoku As Boolean = funktionen.SaveToDokuVerw(Info)
            ' True while the current object had no ObjData row; the later rows of that object are
            ' then skipped without work.
            Dim bNichtOnline As Boolean = False
            ' Creates the hvwPrinter instance that every ExportObjektToPDF call in this loop uses.
            ' It is disposed after the loop.
            InitializePrintDialog(bInDoku)

            'Print
            For Each BeRow As DataRow In BeData.Rows
                Dim objektNr As Integer = BeRow("BeObjNr")
                'gesperrtes Objekt überspringen: HvProperties global 
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing AndAlso
                    GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(objektNr) Then
                    Continue For
                End If

                ' The progress text uses CurrObj, so units skipped for a lock or a missing
                ' sub-tenant do not move the counter.
                If Me.chkSubBns.Checked = False Then
                    lblProgress.Text = "Verarbeite Bestandnehmer " & CurrObj & " / " & BeData.Rows.Count
                Else
                    'wenn keine SubBn vorhanden, Bestandseinheit überspringen
                    If HatSubBn(Convert.ToInt32(BeRow("BeObjNr")), Convert.ToInt32(BeRow("BeBeNr")), Now) = False Then
                        Continue For
                    Else
                        lblProgress.Text = "Verarbeite SubBestandnehmer " & CurrObj & " / " & BeData.Rows.Count
                    End If
                End If
                ' Lets the window repaint the progress label and bar during a long run.
                Application.DoEvents()    'Windows aktualisier.

                'Objektdaten pro Objekt laden und drucken, wenn kein Fehler aufgetreten ist.
                If loopObj <> CInt(BeRow("BeObjNr")) Then
                    'einmal senden und danach freigeben
                    If loopObj > 0 Then
                        ExportObjektToPDF(loopObj, bInDoku)
                    End If
                    bNichtOnline = False
                    loopObj = BeRow("BeObjNr")
                    ObjSelect(BeRow("BeObjNr"))
                    ' ObjSelect returns no row when the object's validity ended before
                    ' Info.Monatsstatus. The whole object is then skipped.
                    If ObjData.Rows.Count = 0 Then 'wenn die Onliner Abfrage keinen Datensatz gefunden hat, weitermachen. 
                        ' progbar um Anzahl Bns erhöhen
                        Dim AnzBns = 0
                        ' Counts every BeData row of the skipped object so that progress jumps
                        ' past it. Example: an object with 5 units adds 5 to progBar and CurrObj.
                        Dim BnRows = BeData.Select("BeObjNr = " & BeRow("BeObjNr"), "")
                        If BnRows IsNot Nothing Then AnzBns = BnRows.Length
                        progBar.Value += AnzBns
                        CurrObj += AnzBns
                        bNichtOnline = True
                        Continue For
                    End If
                Else
                    ' Later rows of an object that was not found are skipped here, which keeps
                    ' them from being counted twice.
                    If bNichtOnline = True Then Continue For
                End If

                row = ÜbergabeTabelle.NewRow
                'Übergabedatei
                'sortierfähig sein!!
                Dim BnAdrNr As Integer
                ' A unit without a tenant has a null address number from the LEFT JOIN. The 0 is
                ' written back into BeData, and lookups are then made with address 0.
                If Me.chkSubBns.Checked = False Then
                    If IsDBNull(BeRow("AdrNr")) Then
                        BeRow("AdrNr") = 0
                    End If
                    BnAdrNr = BeRow("AdrNr")
                Else
                    If IsDBNull(BeRow("SubAdrNr")) Then
                        BeRow("SubAdrNr") = 0
                    End If
                    BnAdrNr = BeRow("SubAdrNr")
                End If
                ' Padding to five digits keeps the text column sortable; for example, object 42
                ' becomes "00042".
                row("ObjNr") = Format(CInt(BeRow("BeObjNr")), "00000")
                ' The object address line is taken from ObjData, so ObjSelect must have run for
                ' this object.
                row("ObjName") = ObjData.Rows(0)("ObjAnschrift") & ", " & ObjData.Rows(0)("ObjPlz") & " " & ObjData.Rows(0)("ObjOrt")
                ' Queries the text table once per unit; the result is the same for every unit of
                ' one object.
                row("ObjText") = getTextByObjekt(BeRow("BeObjNr"))

                If chkSeperateInfo.Checked Then
                    ' Two lines, "Block / Stiege" and "Stock / Tür". An empty or null value (an empty
                    ' string compares equal to Nothing) prints as "-". Example: Block empty,
                    ' Stiege 2, Stock 3, Tür 7 gives "- / 2" and "3 / 7".
                    row("Tür") = IIf(BeRow("BeBlock").ToString = Nothing, "-", Trim(BeRow("BeBlock").ToString)) & " / " & IIf(BeRow("BeStiege").ToString = Nothing, "-", Trim(BeRow("BeStiege").ToString)) & vbNewLine &
                    IIf(BeRow("BeStock").ToString = Nothing, "-", Trim(BeRow("BeStock").ToString)) & " / " & Trim(BeRow("BeTuerNr").ToString)
                Else
                    ' Without the separate layout, only the raw door number is printed.
                    row("Tür") = BeRow("BeTuerNr")
                End If

                ' The salutation comes first, followed by a space, and only when chkAnrede is
                ' unchecked. The name below is then appended with +=.
                If chkAnrede.Checked = False Then
                    row("Bestandnehmer") = funktionen.AnredeBildenAdrNr(Info, BnAdrNr, False) & " "
                End If

                'Bestandnehmer bilden mit Nutzfläche
                row("Bestandnehmer") += Trim(funktionen.getAdressName(BnAdrNr, Info, True, False, False))
                If chkNutzfl.Checked Then

                    ' Appends a second line with the area or share of the unit. It uses the
                    ' current ObjData, so it has to run after ObjSelect.
                    row("Bestandnehmer") += vbNewLine + NutzflächeBerechnen(BeRow("BeObjNr"), BeRow("BeBeNr"))
                End If
                'Anmerkungen
                If chkAnmerkungen.Checked Then
                    ' The remarks cell is emptied first. It is filled only in mail mode below;
                    ' with the box checked and mail mode off, remarks stay empty.
                    row("Anmerkungen") = Nothing
                    'Mailadresse anführen wenn Art entsprechend gewählt
                    If chkMailAdr.Checked And (Art = FormArt.BnListe Or Art = FormArt.BnListeHoch) Then

                        ' Length threshold for one printed line: 50 on the landscape list and 26
                        ' on the portrait list. Longer addresses are split before the "@".
                        Dim aufteilen As Integer = 26
                        If Art = FormArt.BnListe Then aufteilen = 50
                        Dim MailAdr As String = funktionen.getKontaktEmail(BnAdrNr, Info)

                        Dim ElementList As List(Of String) = New List(Of String)
                        Dim bAddCRLF As Boolean = False


                        If MailAdr.IndexOf(";") > 0 Then
                            ' semikolon getrennt


                            For Each mailpart In MailAdr.Split(";")

                                ' kein @ enthalten, dann überspringen
                                If mailpart.IndexOf("@") < 0 Then
                                    Continue For
                                End If

                                ' CRLF entfernen
                                If mailpart.IndexOf(vbNewLine) >= 0 Then
                                    mailpart = mailpart.Replace(vbNewLine, "")
                                End If

                                If mailpart.IndexOf(vbCrLf) >= 0 Then
                                    mailpart = mailpart.Replace(vbCrLf, "")
                                End If

                                bAddCRLF = True
                                ' A part shorter than the threshold stays on one line. A part at
                                ' or above it becomes local part, line break, "@domain", line
                                ' break.
                                If mailpart.Length < aufteilen Then
                                    ElementList.Add(mailpart)
                                    ElementList.Add(vbCrLf)
                                Else

                                    ElementList.Add(mailpart.Substring(0, mailpart.IndexOf("@")))
                                    ElementList.Add(vbCrLf)
                                    ElementList.Add(mailpart.Substring(mailpart.IndexOf("@")))
                                    ElementList.Add(vbCrLf)
                                End If
                            Next
                        Else
                            ' Space-separated addresses go through the same part handling as
                            ' semicolon-separated ones.
                            If MailAdr.IndexOf(" ") > 0 Then
                                For Each mailpart In MailAdr.Split(" ")

                                    ' kein @ enthalten, dann überspringen
                                    If mailpart.IndexOf("@") < 0 Then
                                        Continue For
                                    End If

                                    ' CRLF entfernen
                                    If mailpart.IndexOf(vbNewLine) >= 0 Then
                                        mailpart = mailpart.Replace(vbNewLine, "")
                                    End If

                                    If mailpart.IndexOf(vbCrLf) >= 0 Then
                                        mailpart = mailpart.Replace(vbCrLf, "")
                                    End If

                                    bAddCRLF = True
                                    If mailpart.Length < aufteilen Then
                                        ElementList.Add(mailpart)
                                        ElementList.Add(vbCrLf)
                                    Else

                                        ElementList.Add(mailpart.Substring(0, mailpart.IndexOf("@")))
                                        ElementList.Add(vbCrLf)
                                        ElementList.Add(mailpart.Substring(mailpart.IndexOf("@")))
                                        ElementList.Add(vbCrLf)
                                    End If
                                Next

                            Else
                                ' A single address is split only when its trimmed length exceeds
                                ' the threshold (a strict > here, unlike the < test for list
                                ' parts). Otherwise ElementList stays empty and MailAdr is printed
                                ' unchanged.
                                If Trim(MailAdr).Length > aufteilen Then
                                    If MailAdr.IndexOf("@") > 0 Then
                                        ElementList.Add(MailAdr.Substring(0, MailAdr.IndexOf("@")))
                                        ElementList.Add(vbCrLf)
                                        ElementList.Add(MailAdr.Substring(MailAdr.IndexOf("@")))
                                    Else
                                        ElementList.Add(MailAdr)
                                    End If
                                End If
                            End If
                        End If

                        If ElementList.Count > 0 Then

                            For x = 0 To ElementList.Count - 1
                                ' The last element gets separate treatment: a trailing line break
                                ' is dropped, so the cell never ends in an empty line.
                                If x < ElementList.Count - 1 Then
                                    If x > 0 Then

                                        If ElementList.Item(x) = vbCrLf Then
                                            MailAdr += ElementList.Item(x)
                                        Else
                                            MailAdr += Trim(ElementList.Item(x))
                                        End If
                                    Else
                                        MailAdr = Trim(ElementList.Item(x))
                                    End If

                                    ' kein Semikolon für letzte Zeile anführen.
                                    If Not x + 1 = ElementList.Count - 1 Then
                                        If ElementList.Item(x + 1) = vbCrLf Then
                                            If bAddCRLF = True Then
                                                ' bAddCRLF is set only for separated lists. A single
                                                ' split address such as local part, CRLF, "@domain"
                                                ' therefore gets no semicolon.
                                                If Not ElementList.Item(x).IndexOf("@") < 0 Then MailAdr += ";"
                                            End If
                                        End If
                                    End If

                                Else
                                    If ElementList.Item(x) = vbNewLine Then
                                        Continue For
                                    End If

                                    If ElementList.Item(x) = vbCrLf Then
                                        Continue For
                                    End If

                                    MailAdr += Trim(ElementList.Item(x))
                                End If
                            Next
                        End If

                        row("Anmerkungen") = MailAdr
                    End If
                Else
                    ' With chkAnmerkungen unchecked, the unit's free text field is printed as the
                    ' remark.
                    row("Anmerkungen") = BeRow("BeFreiesFeld")
                End If

                ' Each kind writes only the columns BuildTabelle created for it. The handwriting
                ' columns are left empty deliberately.
                Select Case Art
                    Case FormArt.UnterschriftenListe, FormArt.UnterschriftenListeHoch
                        'auszublenden
                        row("Ja") = Nothing
                        row("Nein") = Nothing
                    Case FormArt.AnwesenheitenListe, FormArt.AnwesenheitenListeHoch
                        'auszublenden
                        row("Unterschrift") = Nothing
                    Case FormArt.BnListe, FormArt.BnListeHoch
                        If chkTelNr.Checked Then
                            ' Written only when chkTelNr is checked, which is also the only case
                            ' in which BuildTabelle added the column.
                            row("Telefonnummer") = funktionen.getKontaktTelefon(BnAdrNr, Info)
                        End If
                    Case Else

                End Select
                ÜbergabeTabelle.Rows.Add(row)

                CurrObj += 1
                ' One step per added row. progBar.Maximum was set to the BeData row count by the
                ' caller.
                progBar.PerformStep()
                ' The last object is never followed by an object change, so it is exported here
                ' once CurrObj passes the BeData row count. CurrObj grows by one per added row,
                ' and by the full row count of each object that was not found. Rows skipped for a
                ' lock or a missing sub-tenant do not advance it; then the last object is
                ' exported after the loop.
                If CurrObj > BeData.Rows.Count Then
                    ExportObjektToPDF(loopObj, bInDoku)
                End If

            Next
            If CurrObj <= BeData.Rows.Count Then ExportObjektToPDF(loopObj, bInDoku)
            ' Disposes the printer created by InitializePrintDialog after the last per-object
            ' export.
            hvwPrinter.Dispose()
        Catch ex As Exception
            ProgrammName = "frmNamensliste, in TabelleFüllen"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the object's own list text, falling back to the general text with TxtObjNr 0, or ""
    ''' if neither exists. Only the first matching row is used. The function is declared without As,
    ''' so it returns Object holding a String.
    ''' </summary>
    Private Function getTextByObjekt(ByVal objNr As Integer)
        Dim Text As String = ""
        TxtData = TxtCon.abfrageAusführen("SELECT * FROM TexteSys WHERE TxtArt = 'Namenslisten' AND TxtObjNr = " & objNr)
        If TxtData.Rows.Count = 0 Then
            TxtData = TxtCon.abfrageAusführen("SELECT * FROM TexteSys WHERE TxtArt = 'Namenslisten' AND TxtObjNr = 0")
            If TxtData.Rows.Count = 0 Then
                Text = ""
            Else
                Text = TxtData.Rows(0).Item("TxtText")
            End If
        Else
            Text = TxtData.Rows(0).Item("TxtText")
        End If
        getTextByObjekt = Text
    End Function


    ''' <summary>
    ''' An object counts as valid when ObjGueltigBisDatum is on or before 1.1.1900, which means no
    ''' end date, or when it is on or after Info.Monatsstatus. Example: an end date before the month
    ''' status yields no row, so TabelleFüllen skips the object.
    ''' </summary>
    Private Sub ObjSelect(ByVal objNr)
        ObjData = ObjCon.abfrageAusführen("SELECT ObjDaten.ObjNummer, ObjDaten.ObjAnschrift, ObjDaten.ObjPlz, ObjDaten.ObjOrt, ObjDaten.ObjHvStatusDatum, ObjDaten.ObjGueltigBisDatum, ObjNutzflSchlNr, ObjAnteileSchlNr, ObjTypus FROM ObjDaten WHERE (ObjDaten.ObjNummer = " & objNr & ") " & " AND ((ObjGueltigBisdatum  <= DateValue('01.01.1900')) OR (ObjGueltigBisDatum >= datevalue('" & Info.Monatsstatus & "')))")
    End Sub
    ''' <summary>
    ''' Symbol 0 gives Nothing. Any other symbol reads the mandator column that lies that many
    ''' places after MandAnrKurz0; symbol 2, for example, reads the second column after it.
    ''' </summary>
    Private Function AnredeBilden(ByVal symbol As Integer) As String
        Dim strAnrede As String = ""
        If symbol = 0 Then
            strAnrede = Nothing
            Return strAnrede
        Else
            Dim spaltennr As Integer = MaData.Columns("MandAnrKurz0").Ordinal
            strAnrede = RTrim(MaData.Rows(0).Item((spaltennr + symbol)))
            Return strAnrede
        End If
    End Function

    ''' <summary>
    ''' Returns the unit's key amount as a text line. For ObjTypus 0 it uses the area key
    ''' (ObjNutzflSchlNr, defaulting to 1) with the label "Nutzfläche". For any other type it uses
    ''' the share key (ObjAnteileSchlNr, defaulting to 2) with the label "Anteile". Example: type 0
    ''' with no key set and an amount of 75 gives "Nutzfläche: 75".
    ''' </summary>
    Private Function NutzflächeBerechnen(ByVal objNr As Integer, ByVal BeNr As Integer) As String
        Dim str As String = 0.0
        Dim schlNr As Integer = 0

        ' With no object row the result is 0, which the String return turns into "0".
        If ObjData.Rows.Count = 0 Then Return 0

        ' The key period is matched against the object's ObjHvStatusDatum, not against the list
        ' date.
        Dim StatusDatum As Date = ObjData.Rows(0)("ObjHvStatusDatum")

        If ObjData.Rows(0)("ObjTypus") = 0 Then
            If IsDBNull(ObjData.Rows(0)("ObjNutzflSchlNr")) OrElse ObjData.Rows(0)("ObjNutzflSchlNr") = 0 Then
                schlNr = 1
            Else
                schlNr = ObjData.Rows(0)("ObjNutzflSchlNr")
            End If
        Else


            If IsDBNull(ObjData.Rows(0)("ObjAnteileSchlNr")) OrElse ObjData.Rows(0)("ObjAnteileSchlNr") = 0 Then
                schlNr = 2
            Else
                schlNr = ObjData.Rows(0)("ObjAnteileSchlNr")
            End If
        End If


        ' The alphabetical variant joins tenant data and sorts by name. Either way only the first
        ' matching row is used.
        If chkAlphabet.Checked = True Then
            ObjSchlData = ObjSchlCon.abfrageAusführen("SELECT * FROM BeSchlDaten as be, BestandnehmerDaten as bd WHERE BeSchlObjNr = " & objNr & " and be.BeSchlObjNr=bd.BnObjNr and be.BeSchlBeNr=bd.BnBeNr and BeSchlSchlPos=" & schlNr & " and (BeSchlBeNr = " & BeNr & ") " _
                                                      & " AND DateValue('" & StatusDatum & "') BETWEEN BeSchlAbdatum and BeSchlBisDatum order by bnname,1,2,3")
        Else
            ObjSchlData = ObjSchlCon.abfrageAusführen("SELECT * FROM BeSchlDaten WHERE BeSchlObjNr = " & objNr & " and BESchlSchlPos=" & schlNr & " and (beschlbenr = " & BeNr & ") " _
                                                      & " AND DateValue('" & StatusDatum & "') BETWEEN BeSchlAbdatum and BeSchlBisDatum order by 1,2,3")
        End If
        ' The message names area or shares according to ObjTypus, matching the label used on
        ' success.
        If ObjSchlData.Rows.Count = 0 Then
            If ObjData.Rows(0)("ObjTypus") = 0 Then
                Return "Nutzfläche: kein Schlüssel vorh."
            Else
                Return "Anteile: kein Schlüssel vorh."
            End If
        End If
        If ObjData.Rows(0)("ObjTypus") = 0 Then
            str = "Nutzfläche: " & ObjSchlData.Rows(0)("BeSchlBetrag")
        Else
            str = "Anteile: " & ObjSchlData.Rows(0)("BeSchlBetrag")
        End If
        Return str
    End Function

    ''' <summary>
    ''' Prepares data and variables exactly like DruckStarten_Click, then opens the List &amp; Label
    ''' designer on the full table instead of printing.
    ''' </summary>
    Private Sub Designer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Designer.Click
        'Check ob Bns oder SubBns ausgewählt wurde
        Try
            If Me.chkSubBns.Checked = False Then
                BeAuswahl.SubBn = False
                SetSelectKlauselBn()
            Else
                BeAuswahl.SubBn = True
                SetSelectKlauselSubBn()
            End If

            ' BeObjNr stays the first sort key so the rows of one object remain adjacent for
            ' TabelleFüllen. Without alphabetical order, BeAuswahl's own order applies.
            If Me.chkAlphabet.Checked = True Then
                If Me.chkSubBns.Checked = False Then
                    BeAuswahl.OrderParamter = "ORDER BY BeObjNr, BnName, BeBeNr"
                Else
                    BeAuswahl.OrderParamter = "ORDER BY BeObjNr, SubBnName, BeBeNr"
                End If
            Else
                BeAuswahl.OrderParamter = ""
            End If

            lblProgress.Text = "Beginne Verarbeitung...."

            BeData = BeAuswahl.getTable(Nothing, Nothing, Nothing)

            ' getTable returns Nothing when there is nothing to process, and the run stops before
            ' any variable is set.
            If BeData Is Nothing Then
                Exit Try
            End If

            With Info.ListLabel
                .Variables.Add("Listendatum", inpDatum.Text)
                .Variables.Add("MandantName1", MaData.Rows(0)("MandName")) 'dient gleichzeitig als Kopfdatei für das Öffnungsmenü!
                .Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
                .Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
                .Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))

                Dim MandDrvNr As String = ""

                ' Both 0 and 9999999 leave the DVR variable empty. Any other value is padded to
                ' seven digits; for example, 12345 becomes "0012345".
                If (MaData.Rows(0)("MandDvr") <> 0) And (MaData.Rows(0)("MandDvr") <> 9999999) Then

                    MandDrvNr = Format(MaData.Rows(0)("MandDvr"), "0000000")
                End If

                .Variables.Add("MandDvrNr", MandDrvNr)
                .variables.add("Listentext", inpListenText.Text)

                'Anschrift
                Dim MandAnschrift As String = ""
                ' A nation code is placed before the postcode with a dash. Example: "A", "1234"
                ' and "Ort" give "A-1234 Ort".
                If IsDBNull(MaData.Rows(0)("MandNation")) OrElse
                    MaData.Rows(0)("MandNation") = "" Then
                    MandAnschrift = ""
                Else
                    MandAnschrift = MaData.Rows(0)("MandNation") & "-"
                End If
                .Variables.Add("MandantZusatzAnschrift", MandAnschrift & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))

                'Überschrift zweite Spalte Be
                Dim txtMailAdr As String = ""
                ' The heading of the second column is set only for tenant lists with phone
                ' numbers: "Mailadresse" in mail mode, otherwise "Anmerkungen". Every other case
                ' leaves it empty.
                If chkTelNr.Checked And (Art = FormArt.BnListe Or Art = FormArt.BnListeHoch) Then
                    If chkMailAdr.Checked Then
                        txtMailAdr = "Mailadresse"
                    Else
                        txtMailAdr = "Anmerkungen"
                    End If
                End If
                .variables.add("ÜberschriftZweiteSpalte", txtMailAdr)

                ' Progress spans the BeData rows, the unit that TabelleFüllen steps through.
                progBar.Maximum = BeData.Rows.Count
                progBar.Value = 0
                ' BuildTabelle runs TabelleFüllen, so the per-object PDFs are produced through
                ' DirectPDF here as well, before the designer opens.
                BuildTabelle()
                If ÜbergabeTabelle.Rows.Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                    Exit Try
                End If
                Application.DoEvents()
                ' Each ExportObjektToPDF call cleared and re-added the variables and bound the
                ' one-object table. This call rebinds the full table under the same name.
                .SetDataBinding(ÜbergabeTabelle, "Tabelle")

                Application.DoEvents()
                .AutoProjectFile = SetListLabelPfad()
                Application.DoEvents()
                ' FileAlsoNew lets the designer open a template file that does not exist yet.
                .AutoProjectType = LlProject.List Or LlProject.FileAlsoNew

                Application.DoEvents()

                ' A disposed-object error while the designer runs is ignored; the run simply ends.
                Try

                    ' Design vor Verarbeitung
                    .Design()

                Catch ex As System.ObjectDisposedException
                End Try

            End With
        Catch ex As ListLabelException
            ' Only List & Label errors are caught here and shown as information. Other exceptions
            ' leave this handler.
            MessageBox.Show("Information: " & ex.Message & vbNewLine & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Saves setting 40 as soon as the box changes, creating the row if it is missing. It also
    ''' fires while EinstellungLaden sets the box, writing the loaded value back.
    ''' </summary>
    Private Sub chkAnrede_CheckedChanged(sender As Object, e As EventArgs) Handles chkAnrede.CheckedChanged

        Dim row = EinstData.Rows.Find(40)
        If row Is Nothing Then  'neue hinzufügen
            row = EinstData.NewRow
            row("AllgEinstNr") = 40
            If chkAnrede.Checked = False Then
                row("AllgEinstWert") = 0
            Else
                row("AllgEinstWert") = 1
            End If
            row("AllgEinstText") = "Be-Namenslisten, keine Anrede (0=Anrede,1=keine Anrede)"
            EinstData.Rows.Add(row)
        End If
        If chkAnrede.Checked = False Then
            row("AllgEinstWert") = 0
        Else
            row("AllgEinstWert") = 1
        End If

        ' Ends pending binding edits so EinstCon.update sees the changed value.
        BindingContext(EinstData).EndCurrentEdit()
        EinstCon.update()
    End Sub

    ''' <summary>
    ''' Saves setting 41 the same way, then brings the mail option into line with it.
    ''' </summary>
    Private Sub chkAnmerkungen_CheckedChanged(sender As Object, e As EventArgs) Handles chkAnmerkungen.CheckedChanged
        Dim row = EinstData.Rows.Find(41)
        If row Is Nothing Then  'neue hinzufügen
            row = EinstData.NewRow
            row("AllgEinstNr") = 41
            If chkAnmerkungen.Checked = False Then
                row("AllgEinstWert") = 0
            Else
                row("AllgEinstWert") = 1
            End If
            row("AllgEinstText") = "Be-Namenslisten, Feld Anmerkung nicht drucken (0=drucken,1=nicht drucken)"
            EinstData.Rows.Add(row)
        End If
        If chkAnmerkungen.Checked = False Then
            row("AllgEinstWert") = 0
        Else
            row("AllgEinstWert") = 1
        End If

        BindingContext(EinstData).EndCurrentEdit()
        EinstCon.update()


        'handling der erweiterten einstellungen
        If Not chkTelNr.Checked Then
            chkMailAdr.Enabled = False
            chkMailAdr.Checked = False
        Else
            chkMailAdr.Enabled = chkAnmerkungen.Checked
            If chkMailAdr.Checked Then
                If Not chkTelNr.Checked Or Not chkAnmerkungen.Checked Then chkMailAdr.Checked = False
            End If

        End If


    End Sub

    ''' <summary>
    ''' Main print run. It selects units, builds the table while exporting one PDF per object, then
    ''' shows the print dialog for the combined list.
    ''' </summary>
    Private Sub DruckStarten_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DruckStarten.Click

        ' The HkTechem Excel export is started only when a debugger is attached. Otherwise those
        ' kinds continue into the normal print path.
        If Debugger.IsAttached Then

            If Art = FormArt.HkTechemMRGListe Or Art = FormArt.HkTechemWEGListe Then
                FetchDaten()
                Return
            End If
        End If
        ' Stops when ClientUpdateIstAlt reports an outdated template configuration for the chosen
        ' template path.
        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, SetListLabelPfad(), False) Then   'true wenn updateTemplate-config eine ältere Version ist auf dem Pfad
            Return
        End If

        ' DoEvents calls during the run let the window handle clicks, so this flag blocks a second
        ' run. Finally resets it on every exit, including Exit Try.
        If inDruckVerarbeitung Then
            Return
        End If
        Try
            inDruckVerarbeitung = True
            'Check ob Bns oder SubBns ausgewählt wurde
            If Me.chkSubBns.Checked = False Then
                BeAuswahl.SubBn = False
                SetSelectKlauselBn()
            Else
                BeAuswahl.SubBn = True
                SetSelectKlauselSubBn()
            End If

            If Me.chkAlphabet.Checked = True Then
                If Me.chkSubBns.Checked = False Then
                    BeAuswahl.OrderParamter = "ORDER BY BeObjNr, BnName, BeBeNr"
                Else
                    BeAuswahl.OrderParamter = "ORDER BY BeObjNr, SubBnName, BeBeNr"
                End If
            Else
                BeAuswahl.OrderParamter = ""
            End If

            lblProgress.Text = "Beginne Verarbeitung...."

            BeData = BeAuswahl.getTable(Nothing, Nothing, Nothing)

            If BeData Is Nothing Then
                Exit Try
            End If

            With Info.ListLabel
                .Variables.Add("Listendatum", inpDatum.Text)
                .Variables.Add("MandantName1", MaData.Rows(0)("MandName")) 'dient gleichzeitig als Kopfdatei für das Öffnungsmenü!
                .Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
                .Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
                .Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))

                Dim MandDrvNr As String = ""

                If (MaData.Rows(0)("MandDvr") <> 0) And (MaData.Rows(0)("MandDvr") <> 9999999) Then

                    MandDrvNr = Format(MaData.Rows(0)("MandDvr"), "0000000")
                End If

                .Variables.Add("MandDvrNr", MandDrvNr)
                .variables.add("Listentext", inpListenText.Text)

                'Anschrift
                Dim MandAnschrift As String = ""
                If IsDBNull(MaData.Rows(0)("MandNation")) OrElse
                    MaData.Rows(0)("MandNation") = "" Then
                    MandAnschrift = ""
                Else
                    MandAnschrift = MaData.Rows(0)("MandNation") & "-"
                End If
                .Variables.Add("MandantZusatzAnschrift", MandAnschrift & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))

                'Überschrift zweite Spalte Be
                Dim txtMailAdr As String = ""
                If chkTelNr.Checked And (Art = FormArt.BnListe Or Art = FormArt.BnListeHoch) Then
                    If chkMailAdr.Checked Then
                        txtMailAdr = "Mailadresse"
                    Else
                        txtMailAdr = "Anmerkungen"
                    End If
                End If
                .variables.add("ÜberschriftZweiteSpalte", txtMailAdr)

                progBar.Maximum = BeData.Rows.Count
                progBar.Value = 0
                ' Creates and disposes its own printer for the per-object PDFs before the dialog
                ' below is created.
                BuildTabelle()
                If ÜbergabeTabelle.Rows.Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                    Exit Try
                End If
                Application.DoEvents()
                .SetDataBinding(ÜbergabeTabelle, "Tabelle")

                Application.DoEvents()
                .AutoProjectFile = SetListLabelPfad()
                ' Switches off the file and option prompts of List & Label so the dialog below
                ' controls the output.
                .AutoShowSelectFile = False
                Application.DoEvents()
                .AutoDestination = LlPrintMode.Normal
                lblProgress.Text = "Druckerauswahl..."

                .AutoShowPrintOptions = False


                progBar.PerformStep()
                Application.DoEvents()
                lblProgress.Text = "Starte Druckvorgang..."
                ' A fresh dialog is needed because TabelleFüllen disposed the one used for the
                ' PDFs.
                hvwPrinter = New quariRa.hvwPrintDialog

                hvwPrinter.bNurSammelPDF = False
                hvwPrinter.intArt = 1
                ' Evaluation start is the first of the current month, and the month is not padded;
                ' March gives "01.3." followed by the year.
                hvwPrinter.AuswertAbDatum = "01." & Now.Month & "." & Now.Year
                ' Print caption per kind; tenant lists distinguish landscape and portrait and
                ' whether they show phone numbers. The HkTechem kinds get no caption.
                Select Case Art
                    Case FormArt.UnterschriftenListe
                        hvwPrinter.DruckÜbergabeText = "Unterschriften-Liste-Quer"
                    Case FormArt.UnterschriftenListeHoch
                        hvwPrinter.DruckÜbergabeText = "Unterschriften-Liste-Hoch"
                    Case FormArt.AnwesenheitenListe
                        hvwPrinter.DruckÜbergabeText = "Anwesenheits-Liste-Quer"
                    Case FormArt.AnwesenheitenListeHoch
                        hvwPrinter.DruckÜbergabeText = "Anwesenheits-Liste-Hoch"
                    Case FormArt.BnListe
                        If chkTelNr.Checked Then
                            hvwPrinter.DruckÜbergabeText = "Bestandnehmer-Liste+Tel-Quer"
                        Else
                            hvwPrinter.DruckÜbergabeText = "Bestandnehmer-Liste-Quer"
                        End If
                    Case FormArt.BnListeHoch
                        If chkTelNr.Checked Then
                            hvwPrinter.DruckÜbergabeText = "Bestandnehmer-Liste+Tel-Hoch"
                        Else
                            hvwPrinter.DruckÜbergabeText = "Bestandnehmer-Liste-Hoch"
                        End If


                    Case Else

                End Select
                ' Marks sub-tenant runs so their output is distinguished from tenant runs.
                hvwPrinter.DruckÜbergabeText += IIf(Me.chkSubBns.Checked, "_SubBns", "")
                hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
                hvwPrinter.ShowDialog()
                hvwPrinter.Dispose()
                progBar.PerformStep()
                lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"


            End With
        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbNewLine & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>
    ''' Maps Art to a template file in the Templates folder under HvDbPfadTemplate, with separate
    ''' phone variants for tenant lists. The HkTechem kinds fall through and return Nothing.
    ''' </summary>
    Private Function SetListLabelPfad() As String
        Select Case Art
            Case FormArt.UnterschriftenListe
                Return Info.HvDbPfadTemplate & "\Templates\Unterschriften_Quer Liste.lst"
            Case FormArt.UnterschriftenListeHoch
                Return Info.HvDbPfadTemplate & "\Templates\Unterschriften_Hoch Liste.lst"
            Case FormArt.AnwesenheitenListe
                Return Info.HvDbPfadTemplate & "\Templates\Anwesenheit_Quer Liste.lst"
            Case FormArt.AnwesenheitenListeHoch
                Return Info.HvDbPfadTemplate & "\Templates\Anwesenheit_Hoch Liste.lst"
            Case FormArt.BnListe
                If chkTelNr.Checked Then
                    Return Info.HvDbPfadTemplate & "\Templates\Bestandnehmer_Tel_Quer Liste.lst"
                Else
                    Return Info.HvDbPfadTemplate & "\Templates\Bestandnehmer_Quer Liste.lst"
                End If

            Case FormArt.BnListeHoch
                If chkTelNr.Checked Then
                    Return Info.HvDbPfadTemplate & "\Templates\Bestandnehmer_Tel_Hoch Liste.lst"
                Else
                    Return Info.HvDbPfadTemplate & "\Templates\Bestandnehmer_Hoch Liste.lst"
                End If

            Case Else

        End Select
    End Function

    ''' <summary>
    ''' Allows only digits, the separators ".", "-" and "/", and backspace (Chr(8)) in the date
    ''' field.
    ''' </summary>
    Private Sub inpDatum_KeyPress(sender As Object, e As KeyPressEventArgs) Handles inpDatum.KeyPress
        e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = "." Or e.KeyChar = "-" Or e.KeyChar = "/" Or e.KeyChar = Chr(8))
    End Sub

    ''' <summary>
    ''' True when the unit has a sub-tenant who moved in on or before the given date and moves out
    ''' on or after it. A move-out equal to the empty date value CDate("00:00:00") also counts as no
    ''' move-out.
    ''' </summary>
    Private Function HatSubBn(ByVal objNr As Integer, ByVal beNr As Integer, ByVal AuswMonStatus As Date) As Boolean
        SubBnData = SubBnCon.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten WHERE SubBnObjNr = " & objNr & " AND SubBnBeNr = " & beNr & " AND SubBnBezugsDatum <= DATEVALUE('" & AuswMonStatus & "') AND (SubBnAuszugsDatum >= DATEVALUE('" & AuswMonStatus & "') OR SubBnAuszugsDatum = DATEVALUE('" & CStr(CDate("00:00:00")) & "'))")
        If SubBnData.Rows.Count = 0 Then

            Return False
        Else

            Return True
        End If

    End Function

    ''' <summary>
    ''' Copies the rows of one object from ÜbergabeTabelle into PDFÜbergabeTabelle, resets the
    ''' report variables, binds the copy and produces a PDF through hvwPrinter. It needs hvwPrinter
    ''' from InitializePrintDialog and PDFÜbergabeTabelle from BuildTabelle.
    ''' </summary>
    Private Sub ExportObjektToPDF(ByVal ObjNr As Integer, ByVal bInDoku As Boolean)
        Try
            'PDFübergabetabelle leeren
            If Not IsNothing(PDFÜbergabeTabelle) Then
                ' Clearing first keeps rows of the previous object out of this PDF.
                PDFÜbergabeTabelle.Rows.Clear()
            End If


            Dim selectArray = ÜbergabeTabelle.Select("ObjNr = " & ObjNr, "")

            ' An object with no collected rows produces no PDF and leaves the variables untouched.
            If selectArray.Length = 0 Then Return

            'CopyToDatatable
            For i1 = 0 To selectArray.Length - 1
                PDFÜbergabeTabelle.ImportRow(selectArray(i1))
            Next


            ' All variables are cleared, so each PDF receives exactly this header set.
            Info.ListLabel.Variables.Clear()
            'Listendatum
            With Info.ListLabel
                .Variables.Add("Listendatum", inpDatum.Text)
                .Variables.Add("MandantName1", MaData.Rows(0)("MandName")) 'dient gleichzeitig als Kopfdatei für das Öffnungsmenü!
                .Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
                .Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
                .Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))

                Dim MandDrvNr As String = ""

                If (MaData.Rows(0)("MandDvr") <> 0) And (MaData.Rows(0)("MandDvr") <> 9999999) Then

                    MandDrvNr = Format(MaData.Rows(0)("MandDvr"), "0000000")
                End If

                .Variables.Add("MandDvrNr", MandDrvNr)
                .variables.add("Listentext", inpListenText.Text)

                'Anschrift
                Dim MandAnschrift As String = ""
                If IsDBNull(MaData.Rows(0)("MandNation")) OrElse
                    MaData.Rows(0)("MandNation") = "" Then
                    MandAnschrift = ""
                Else
                    MandAnschrift = MaData.Rows(0)("MandNation") & "-"
                End If
                .Variables.Add("MandantZusatzAnschrift", MandAnschrift & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))

                'Überschrift zweite Spalte Be
                Dim txtMailAdr As String = ""
                If chkTelNr.Checked And (Art = FormArt.BnListe Or Art = FormArt.BnListeHoch) Then
                    If chkMailAdr.Checked Then
                        txtMailAdr = "Mailadresse"
                    Else
                        txtMailAdr = "Anmerkungen"
                    End If
                End If
                .variables.add("ÜberschriftZweiteSpalte", txtMailAdr)

                If PDFÜbergabeTabelle.Rows.Count = 0 Then Return

                Application.DoEvents()
                .SetDataBinding(PDFÜbergabeTabelle, "Tabelle")

                Application.DoEvents()
                .AutoProjectFile = SetListLabelPfad()
                ' The object number goes to the printer before DirectPDF. chkSubBns is passed
                ' along so sub-tenant output is handled as such.
                hvwPrinter.ObjNr = ObjNr
                hvwPrinter.DirectPDF("", chkSubBns.Checked)

            End With
        Catch ex As Exception
            ProgrammName = "frmNamensliste, in ExportObjektToPDF"
            VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Creates the printer used for direct PDF output and sets whether files are also stored in the
    ''' document management.
    ''' </summary>
    Private Sub InitializePrintDialog(ByVal bInDoku As Boolean)
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
        hvwPrinter.intArt = 1
        hvwPrinter.bInDokuSpeichern = bInDoku

    End Sub

    ''' <summary>
    ''' Keeps BeAuswahl's sub-tenant flag in step with the checkbox between runs.
    ''' </summary>
    Private Sub chkSubBns_CheckedChanged(sender As Object, e As EventArgs) Handles chkSubBns.CheckedChanged
        BeAuswahl.SubBn = chkSubBns.Checked
    End Sub

    ''' <summary>
    ''' Excel path for the HkTechem kinds. BuildTabelle runs first so ÜbergabeTabelleBeExcel exists
    ''' before CreateTabelle adds rows. Sub-tenant mode stops with a message.
    ''' </summary>
    Private Sub FetchDaten()

        BuildTabelle()
        'Check ob Bns oder SubBns ausgewählt wurde
        If Me.chkSubBns.Checked = False Then
            BeAuswahl.SubBn = False
            SetHkTechemSelectAuswahl()
        Else
            MsgBox("Noch nicht implementiert ! Abbruch...", MsgBoxStyle.Exclamation, "Abbruch")
            Return
        End If


        lblProgress.Text = "Beginne Verarbeitung...."

        ' Uses the HkTechem select clause, which supplies BeTypus and BnBnNr for CreateTabelle.
        BeData = BeAuswahl.getTable(Nothing, Nothing, Nothing)

        If BeData Is Nothing Then
            Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden, da BeData NOHTING ist.", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
        Else
            CreateTabelle()


        End If

    End Sub

    ''' <summary>
    ''' Writes one Excel row per unit, with the key sum as of the evaluation date, then exports the
    ''' table to a file next to the mandator database.
    ''' </summary>
    Private Sub CreateTabelle()
        ' Für jeden Datensatz eine Line eintragen in die Tabelle

        Dim AuswertungsMonatsStatus As Date = Info.Monatsstatus
        ' The evaluation date defaults to Info.Monatsstatus. A valid list date after 30.12.1899
        ' replaces it, so an empty or zero date keeps the default.
        If IsDate(inpDatum.Text) Then
            If CDate(inpDatum.Text) > CDate("30.12.1899") Then
                AuswertungsMonatsStatus = CDate(inpDatum.Text)
            End If
        End If


        For Each hkRow As DataRow In BeData.Rows

            ' The WEG list keeps only units with BeTypus 1; the MRG list keeps all others.
            If Art = FormArt.HkTechemWEGListe And hkRow("BeTypus") <> 1 Then Continue For

            If Art = FormArt.HkTechemMRGListe And hkRow("BeTypus") = 1 Then Continue For

            'Adresse bekommen: Strasse Plz Ort
            Dim eigentuemAdr As String = funktionen.getObjAdresse(Info, CInt(hkRow("BeObjNr")), False, True)
            Dim nutzerName As String = funktionen.getAdressName(CInt(hkRow("AdrNr")), Info, False, True, False)
            Dim tuerNr As String = ""
            ' nur lesen, wenn bTuerNr gleich im Programm von 0 auf "" gestellt wird.
            If Not hkRow.IsNull("BeTuerNr") Then
                tuerNr = hkRow("BeTuerNr")
            End If

            Dim etageNr As String = ""
            ' nur lesen, wenn bEtageNr gleich im Programm von 0 auf "" gestellt wird.
            If Not hkRow.IsNull("BeBlock") Then
                etageNr = hkRow("BeBlock")
            End If

            Dim schlSumme1stelle As Decimal
            schlSumme1stelle = 0
            Dim schlNr As Integer = 1
            ' The WEG list sums key position 2 and the MRG list sums key position 1.
            If Art = FormArt.HkTechemWEGListe Then
                schlNr = 2
            End If

            schlSumme1stelle = GetSchluesselSumme(hkRow, schlNr, AuswertungsMonatsStatus)

            'Row bilden
            Dim rowExcel As DataRow
            'Übergabedatei
            rowExcel = ÜbergabeTabelleBeExcel.NewRow
            'sortierfähig sein!!

            Dim ObjBeBnStr As String = funktionen.FormatObjBeBn(hkRow("BeObjNr"), hkRow("BeBeNr"), hkRow("BnBnNr"), "-", 0)
            Dim abnehmerNr As String = "123456789"

            'ob- und be-Nummer trennen mit "-", wenn im ordnungsbegriff enthalten, dann weg damit.
            'sie soll im Ausgabeformatierten String trotdem enthalten sein. Aber nur einmal.
            ' ebenso die einteilung b- bzw. sonstig-ebene.
            If ObjBeBnStr.IndexOf("-") >= 0 Then
                ObjBeBnStr = Replace(ObjBeBnStr, "-", "")
            End If

            rowExcel("AbnehmerNummer") = abnehmerNr
            rowExcel("Ordnungsbegriff_Verwaltung") = ObjBeBnStr
            rowExcel("NutzerName") = nutzerName
            rowExcel("Adresse") = eigentuemAdr
            rowExcel("Tür") = tuerNr
            rowExcel("Top") = etageNr
            rowExcel("SchlSumme") = schlSumme1stelle

            ÜbergabeTabelleBeExcel.Rows.Add(rowExcel)

        Next

        If ÜbergabeTabelleBeExcel.Rows.Count = 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
            Return
        End If
        'FileExport         
        Dim path = IO.Path.GetDirectoryName(Info.HvDbPfadMand)
        Dim fileName = "Nutzerliste_DatenAustausch_Techem"
        If Not path.EndsWith("\") Then path = path & "\"

        ExportExcelTechemDatenaustausch(path & fileName, ÜbergabeTabelleBeExcel, False)


    End Sub

    ''' <summary>
    ''' Sums BeSchlBetrag for the unit and key position over all key periods that contain the date.
    ''' No table, no row or a null sum gives 0. The connection is its own and is closed by Using.
    ''' </summary>
    Private Function GetSchluesselSumme(ByVal hkRow As DataRow, ByVal schlNr As Integer, ByVal auswMonStatus As Date) As Decimal

        Using hvDBCon As New hvwDBConNET
            hvDBCon.pfad = Info.HvDbPfadMand

            Dim table As DataTable = hvDBCon.abfrageAusführen(
                "SELECT SUM(BeSchlBetrag) as SumBeSchlSumme" &
                " FROM BeSchlDaten" &
                " WHERE " &
                " BeSchlObjNr = " & hkRow("BeObjNr") &
                " AND BeSchlBeNr = " & hkRow("BeBeNr") &
                " AND BeSchlSchlPos = " & schlNr &
                " AND DateValue('" & auswMonStatus.ToShortDateString & "')" &
                " BETWEEN BeSchlAbdatum and BeSchlBisdatum")

            If table Is Nothing OrElse table.Rows.Count = 0 Then
                Return 0
            End If

            If table.Rows(0).IsNull("SumBeSchlSumme") Then
                Return 0
            Else
                Return table.Rows(0)("SumBeSchlSumme")

            End If
        End Using

    End Function

    Private Sub SetHkTechemSelectAuswahl()

        ' Like SetSelectKlauselBn, but it also returns BeTypus and BnBnNr, which CreateTabelle
        ' reads.
        BeAuswahl.SelectKlausel = "SELECT BeObjNr, BeBeNr, BnBnNr, BeTuerNr, BeStiege, BeStock ,BeBlock, BeTypus, " &
            " BnAnredeSymbol, BnName, BnName2, AdrNr, VersAdrNr, BnHKAbnehmerNr " &
            " FROM BestandseinheitsDaten" &
            " LEFT JOIN BestandnehmerDaten" &
            " ON (BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr) " &
            " AND (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr)" &
            " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)" &
            " WHERE"
        BeAuswahl.ZusatzParameter = " and BEArt <> 99 "
    End Sub

    ''' <summary>
    ''' Mail mode is possible only with both phone and remarks checked; turning either off also
    ''' unchecks chkMailAdr.
    ''' </summary>
    Private Sub chkTelNr_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkTelNr.CheckedChanged
        'handling der erweiterten einstellungen
        chkMailAdr.Enabled = chkTelNr.Checked And chkAnmerkungen.Checked
        If chkMailAdr.Checked Then
            If Not chkTelNr.Checked Or Not chkAnmerkungen.Checked Then chkMailAdr.Checked = False
        End If

    End Sub
End Class
