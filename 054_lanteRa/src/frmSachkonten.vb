Public Class frmSachkonten
    Inherits quariRa.hvwStandardForm


    ''' <summary>
    ''' EinstCon/EinstData hold the AllgEinstellungen rows 25 to 28; EinstellungLaden gives
    ''' EinstData a primary key so Rows.Find works, and EinstCon.update writes edits back.
    ''' </summary>
    Private EinstCon As New hvwDBCon.hvwDBConNET
    Private EinstData As DataTable
    ''' <summary>
    ''' ObjData receives the selected rows from SachKtoAuswahl.getTable (objects, addresses or
    ''' accounts depending on the variant) and drives the main loop of both fill routines.
    ''' </summary>
    Private ObjCon As New hvwDBCon.hvwDBConNET
    Private ObjData As DataTable
    ''' <summary>
    ''' Used by InnerhalbSammelObjChkSelect, which loads into Obj2Data all objects that name a given
    ''' number as their collective object.
    ''' </summary>
    Private Obj2Con As New hvwDBCon.hvwDBConNET
    Private Obj2Data As DataTable
    ''' <summary>
    ''' SSData holds the per-object or per-account balance query from SelectBuilder; SS2 and SS3
    ''' hold the nested per-member and per-booking queries, so each nesting level keeps its own
    ''' connection and table while the outer loop is still iterating over SSData.
    ''' </summary>
    Private SSCon As New hvwDBCon.hvwDBConNET
    Private SSData As DataTable
    Private SS2Con As New hvwDBCon.hvwDBConNET
    Private SS2Data As DataTable
    Private SS3Con As New hvwDBCon.hvwDBConNET
    Private SS3Data As DataTable
    ''' <summary>
    ''' Same schema as ÜbergabeTabelle, but holds only the rows of one object or address at a time
    ''' for the per-object PDF export.
    ''' </summary>
    Private PDFÜbergabeTabelle As DataTable
    ''' <summary>
    ''' Balance-table rows for the account/object variant, loaded once per run and searched by
    ''' account number in the main loop.
    ''' </summary>
    Private SaldenCon As New hvwDBCon.hvwDBConNET
    Private SaldenData As DataTable
    ''' <summary>
    ''' Set from the radio buttons at the start of each fill and read by ObjSelect, SelectBuilder
    ''' and the loops; it keeps its previous value if no radio button is checked.
    ''' </summary>
    Private SaldenlistenTyp As SaldenlistenTyp.SaldenlistenVariante
    ''' <summary>
    ''' Both table names stay empty until DruckVorbereitet sets them, so every SQL builder here must
    ''' run after that step. Example: booking year 2024 gives ObjKanzleiBuchungen2024, or
    ''' SubObjKanzleiBuchungen2024 in sub-administration mode.
    ''' </summary>
    Private buchungsTabelle As String = ""
    Private saldenTabelle As String = ""
    ''' <summary>
    ''' Must be set by the caller before the form loads, because ErstelleAnsichtNachArt reads it
    ''' during Load to choose selection mode, menu text and visible variants; it also selects the
    ''' fill routine and the table prefixes.
    ''' </summary>
    Public sachKontenDruckArt As SachkontenArt = SachkontenArt.Sachkonten

    ''' <summary>
    ''' Mandant data from funktionen.MandSelect; only row 0 is read, for the report header
    ''' variables.
    ''' </summary>
    Private MaData As DataTable
    ''' <summary>
    ''' Rebuilt by BuildTabelle on every run; its columns are added by name only and therefore hold
    ''' strings, which is why ExportObjektToPDF filters ObjektNummer with a quoted value.
    ''' </summary>
    Private ÜbergabeTabelle As DataTable


    ''' <summary>
    ''' Sachkonten works on object numbers and the ObjKanzlei tables, SubVerwaltung on address
    ''' numbers (ADRNummer) and the SubObjKanzlei tables.
    ''' </summary>
    Enum SachkontenArt
        Sachkonten = 0
        SubVerwaltung = 1
    End Enum

    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub


#Region "Standard-Funktionen"
    ''' <summary>
    ''' Handles VisibleChanged as well as FormClosed, so the connections are closed whenever the
    ''' form's visibility changes, not only when it closes.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        SS3Con.schließen()
        SS2Con.schließen()
        SSCon.schließen()
        Obj2Con.schließen()
        ObjCon.schließen()
        EinstCon.schließen()
        SaldenCon.schließen()
    End Sub

    ''' <summary>
    ''' Opens the image-view account form that matches sachKontenDruckArt inside Parent.Parent;
    ''' errors are reported through err with this method's name.
    ''' </summary>
    Private Sub BildKontenAnzeige()
        Try
            If sachKontenDruckArt = SachkontenArt.Sachkonten Then
                Dim FormBildKonten As New hvwBildkonten.frmSachkontenBildkonto_NEU(Info, hvwBildkonten.frmBildKonten.BildkontenArt.Sachkonten)
                funktionen.FormÖffnen(Info, Parent.Parent, FormBildKonten, "Sachkonten Kontobewegungen Bildanzeige", 26)
            ElseIf sachKontenDruckArt = SachkontenArt.SubVerwaltung Then
                Dim FormBildKonten As New hvwBildkonten.frmSubSachkontenBildkonto(Info)
                funktionen.FormÖffnen(Info, Parent.Parent, FormBildKonten, "Sub-Verwaltung Kontobewegungen Bildanzeige", 26)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in BildKontenAnzeige"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region

#Region "ToolStripMenüFunktione"
    ''' <summary>
    ''' Opens the selection help of the SachKtoAuswahl control; ErstelleAnsichtNachArt attaches it
    ''' to the mnuAuswahlObj menu item.
    ''' </summary>
    Private Sub ObjAuswahl()
        Try
            SachKtoAuswahl.Auswahlhilfe()
        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in ObjektAuswahl"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Order matters here: the selection control is initialised before ErstelleAnsichtNachArt sets
    ''' its mode, connection paths are set before EinstellungLaden queries, and FormGeladen is set
    ''' last so the CheckedChanged events raised while settings are restored do not write them back.
    ''' </summary>
    Private Sub frmSachkonten_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            err.DllName = "lanteRa"
            '----
            setMenu(False)
            '----
            ToolBar.Visible = False
            ' The List & Label designer button stays visible only for user number 0.
            If Info.UserNr <> 0 Then
                Designer.Visible = False
            End If

            Me.SachKtoAuswahl.init(Info)

            ErstelleAnsichtNachArt()

            ' All seven connections, including those used only later by the fill routines, point
            ' at the mandant database path.
            ObjCon.pfad = Info.HvDbPfadMand
            Obj2Con.pfad = Info.HvDbPfadMand
            SSCon.pfad = Info.HvDbPfadMand
            SS2Con.pfad = Info.HvDbPfadMand
            SS3Con.pfad = Info.HvDbPfadMand
            EinstCon.pfad = Info.HvDbPfadMand
            SaldenCon.pfad = Info.HvDbPfadMand

            ' Loaded once here and reused by every report run for the header lines.
            MaData = funktionen.MandSelect(Info)


            Call EinstellungLaden()

            '------Periodendaten vom Monatsstatus setzen-->
            inpPeriodeAb.Text = Format(Info.Monatsstatus, "MM.yyyy")
            ' Both periods start at the Monatsstatus month in MM.yyyy form, e.g. "03.2024"; later
            ' code prepends "01." to turn this text into a date.
            inpPeriodeBis.Text = Format(Info.Monatsstatus, "MM.yyyy")
            '-------------------<

            FormGeladen = True


        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Configures the selection control for the chosen mode and adds the menu item for its
    ''' selection help. In SubVerwaltung the collective-object radio button is hidden, since
    ''' TabelleFüllenSubVerwaltung does not support that variant.
    ''' </summary>
    Private Sub ErstelleAnsichtNachArt()

        If sachKontenDruckArt = SachkontenArt.Sachkonten Then
            SachKtoAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.InnerhalbSachkonten
            addMenuBarItem("mnuAuswahlObj", "Objekt-Auswahlhilfe", String.Empty)
            AddHandler MenuBar.Items("mnuAuswahlObj").Click, Sub() Me.ObjAuswahl()
            rdSammelObj.Visible = True
        ElseIf sachKontenDruckArt = SachkontenArt.SubVerwaltung Then
            SachKtoAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.InnerhalbSubVerwaltung
            addMenuBarItem("mnuAuswahlObj", "Adress-Auswahlhilfe", String.Empty)
            AddHandler MenuBar.Items("mnuAuswahlObj").Click, Sub() Me.ObjAuswahl()
            rdSammelObj.Visible = False
            ' The selection control then keys its entries on ADRNummer instead of the object
            ' number.
            SachKtoAuswahl.ObjBezeichner = "ADRNummer"
        End If
    End Sub

#Region "Einstellungen"
    ''' <summary>
    ''' Loads settings 25 to 28 and restores them into the controls; a missing row is created with
    ''' value 0 and a descriptive text and saved at once, so EinstellungenSpeichern can later rely
    ''' on Rows.Find returning a row.
    ''' </summary>
    Private Sub EinstellungLaden()

        Try
            ' Only the four settings this form uses are loaded.
            EinstData = EinstCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 25 OR AllgEinstNr = 26 OR AllgEinstNr = 27 OR AllgEinstNr = 28")
            ' The key on AllgEinstNr is what lets Rows.Find look up a setting by its number.
            Dim PrimaryKeys(1) As DataColumn
            PrimaryKeys(0) = EinstData.Columns("AllgEinstNr")
            EinstData.PrimaryKey = PrimaryKeys
            Dim drEinst As DataRow = EinstData.Rows.Find(25)
            If drEinst Is Nothing Then
                drEinst = EinstData.NewRow
                drEinst("AllgEinstNr") = 25
                drEinst("AllgEinstWert") = 0
                drEinst("AllgEinstText") = "Sachk.Saldenliste Vug/Sbk-Salden einbeziehen"
                EinstData.Rows.Add(drEinst)
                ' Ends pending binding edits so the newly added row is part of what
                ' EinstCon.update writes.
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            ' Any non-zero stored value means checked.
            chkVugSbk.Checked = IIf(drEinst("AllgEinstWert") = 0, False, True)


            drEinst = EinstData.Rows.Find(26)
            If drEinst Is Nothing Then
                drEinst = EinstData.NewRow
                drEinst("AllgEinstNr") = 26
                drEinst("AllgEinstWert") = 0
                drEinst("AllgEinstText") = "Sachk.Saldenliste Nullsalden eingeziehen"
                EinstData.Rows.Add(drEinst)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            chkNullsalden.Checked = IIf(drEinst("AllgEinstWert") = 0, False, True)


            drEinst = EinstData.Rows.Find(27)
            If drEinst Is Nothing Then
                drEinst = EinstData.NewRow
                drEinst("AllgEinstNr") = 27
                drEinst("AllgEinstWert") = 0
                drEinst("AllgEinstText") = "Sachk.Saldenliste Endsummenzeile drucken"
                EinstData.Rows.Add(drEinst)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            chkNurSumme.Checked = IIf(drEinst("AllgEinstWert") = 0, False, True)

            drEinst = EinstData.Rows.Find(28)
            If drEinst Is Nothing Then
                drEinst = EinstData.NewRow
                drEinst("AllgEinstNr") = 28
                drEinst("AllgEinstWert") = 0
                drEinst("AllgEinstText") = "Sachk.Saldenliste Variante (0=Sammelobj,1=EinzelObj,2=ObjListe)"
                EinstData.Rows.Add(drEinst)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If

            ' Setting 28 holds the variant: 0 collective object, 1 object/accounts, 2
            ' accounts/object. Value 0 or an unknown value falls back to object/accounts in
            ' SubVerwaltung, where the collective-object button is hidden.
            Select Case drEinst("AllgEinstWert")
                Case 0
                    If sachKontenDruckArt = SachkontenArt.Sachkonten Then
                        rdSammelObj.Checked = True
                    Else
                        rdObjKonten.Checked = True
                    End If
                Case 1
                    rdObjKonten.Checked = True
                Case 2
                    rdKontenObj.Checked = True
                Case Else
                    If sachKontenDruckArt = SachkontenArt.Sachkonten Then
                        rdSammelObj.Checked = True
                    Else
                        rdObjKonten.Checked = True
                    End If
            End Select


        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in EinstellungLaden"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one setting value back. It returns early until Load has finished, because restoring
    ''' the controls in EinstellungLaden raises the same change events.
    ''' </summary>
    Private Sub EinstellungenSpeichern(ByVal EinstNr As Integer, ByVal EinstWert As Integer)
        Try
            If FormGeladen = False Then Exit Sub
            ' Relies on the primary key and on the row created by EinstellungLaden.
            Dim drEinst As DataRow = EinstData.Rows.Find(EinstNr)
            drEinst("AllgEinstWert") = EinstWert
            Me.BindingContext(EinstData).EndCurrentEdit()
            EinstCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmBilanzAnalogHV7, in EinstellungenSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores setting 25 as 1 or 0; its state decides which booking types all queries exclude.
    ''' </summary>
    Private Sub chkAuchKontenOhnePos_CheckedChanged(sender As Object, e As EventArgs) Handles chkVugSbk.CheckedChanged
        Call EinstellungenSpeichern(25, IIf(chkVugSbk.Checked, 1, 0))
    End Sub

    ''' <summary>
    ''' Stores setting 26; while it is off, rows whose four amounts are all 0 are left out of the
    ''' list.
    ''' </summary>
    Private Sub chkNurPosSummenzeilen_CheckedChanged(sender As Object, e As EventArgs) Handles chkNullsalden.CheckedChanged
        Call EinstellungenSpeichern(26, IIf(chkNullsalden.Checked, 1, 0))
    End Sub

    ''' <summary>
    ''' Stores setting 27; in the accounts/object variant it switches from one row per object to one
    ''' sum row per account.
    ''' </summary>
    Private Sub chkAuchMonatssalden_CheckedChanged(sender As Object, e As EventArgs) Handles chkNurSumme.CheckedChanged
        Call EinstellungenSpeichern(27, IIf(chkNurSumme.Checked, 1, 0))
    End Sub

#End Region

#Region "Tabellen erstellen"
    ''' <summary>
    ''' Creates the transfer table with ten string columns and a schema copy for the PDF export,
    ''' then fills it with the routine that matches sachKontenDruckArt. Errors are reported, and
    ''' rows already added stay in the table.
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            ÜbergabeTabelle = New DataTable("KontoDaten")
            'Übergabetabelle aufbauen
            ÜbergabeTabelle.Columns.Add("KontoNummer")
            ÜbergabeTabelle.Columns.Add("ObjektNummer")
            ÜbergabeTabelle.Columns.Add("SammelObjektNummer")
            ÜbergabeTabelle.Columns.Add("KontoBezeichnung")
            ÜbergabeTabelle.Columns.Add("ObjAnschrift")
            ÜbergabeTabelle.Columns.Add("PeriodeSoll")
            ÜbergabeTabelle.Columns.Add("PeriodeHaben")
            ÜbergabeTabelle.Columns.Add("GesamtSoll")
            ÜbergabeTabelle.Columns.Add("GesamtHaben")
            ÜbergabeTabelle.Columns.Add("AdrName")

            PDFÜbergabeTabelle = New DataTable
            PDFÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName
            ' Clone copies columns and table name but no rows.
            PDFÜbergabeTabelle = ÜbergabeTabelle.Clone
            If sachKontenDruckArt = SachkontenArt.Sachkonten Then
                TabelleFüllen()
            Else
                TabelleFüllenSubVerwaltung()
            End If

        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills ÜbergabeTabelle for the regular books. It derives period and year, fixes the variant,
    ''' lets SachKtoAuswahl return the selected rows, then loops over them: in the accounts/object
    ''' variant each row is an account handed to KontenObjektVerarbeitung; otherwise each row is an
    ''' object whose account balances come from SelectBuilder. In the object/accounts variant each
    ''' object's rows are exported to PDF as soon as the next object starts.
    ''' </summary>
    Private Sub TabelleFüllen()
        Try
            Dim intZähl, ZwISum As Integer
            ' Example: Ab "03.2024" becomes 01.03.2024; Bis "05.2024" passes through
            ' dhLastDayinMonth to give the period end, and its year 2024 is the accounting year
            ' for all queries.
            Dim limitingPeriodeVon As Date = CDate("01." & inpPeriodeAb.Text)
            Dim limitingPeriodeBis As Date = funktionen.dhLastDayinMonth(CDate("01." & inpPeriodeBis.Text))
            Dim intAbrJahr As Integer = limitingPeriodeBis.Year
            ' If several were checked the last test would win; if none is checked, the type from
            ' the previous run stays.
            If rdSammelObj.Checked Then
                SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenSammel
            End If
            If rdObjKonten.Checked Then
                SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenObjKto
            End If
            If rdKontenObj.Checked Then
                SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj
            End If
            'Über die Auswahlthilfe die Sammel-Objektnummernliste holen 

            If sachKontenDruckArt = SachkontenArt.SubVerwaltung And Me.SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenSammel Then Exit Sub

            ' The selection control must know the variant before ObjSelect sets its SELECT clause
            ' and before getTable runs.
            SachKtoAuswahl.bSaldenListeSachkonten = Me.SaldenlistenTyp

            Call ObjSelect(intAbrJahr)
            ' When getTable returns Nothing the run ends with nothing added.
            ObjData = SachKtoAuswahl.getTable(CDate(inpPeriodeAb.Text), CDate(inpPeriodeBis.Text), Nothing) 'von Auswahlhilfe

            If ObjData Is Nothing Then
                Exit Sub
            End If

            ' The chosen object range; the accounts/object variant also uses it to limit
            ' SaldenSelect and the per-account booking queries.
            Dim ObjVon = CInt(SachKtoAuswahl.auswObjekt.vonObjNr)
            Dim ObjBis = CInt(SachKtoAuswahl.auswObjekt.bisObjNr)


            ' When the range starts at 0, object 0 is handled first by ObjektNullVerarbeitung,
            ' which adds its rows to the same transfer table; the accounts/object variant reaches
            ' object 0 through its range queries instead.
            If Not Me.SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj And ObjVon = 0 And sachKontenDruckArt = SachkontenArt.Sachkonten Then
                Call ObjektNullVerarbeitung()
            End If

            Dim NotBuart, NotBuArtEbk, NotBuArtSbk, NotBuArtVug As String
            Dim CheckObjNr, CheckKtoNr As Integer

            'BuArtCondition festlegen------->
            ZwISum = 0
            ' With the Vug/Sbk option on, the excluded booking types become the strings XXXX and
            ' XX, so the NOT BuArt filters drop only bookings with those types; with it off, types
            ' 90, 96 and 97 are excluded. All four values go into every booking query.
            If chkVugSbk.Checked Then
                NotBuart = "XXXX"
                NotBuArtVug = "XX"
                NotBuArtSbk = "XX"
                NotBuArtEbk = "XX"
            Else
                NotBuart = "90"
                NotBuArtVug = "96"
                NotBuArtSbk = "97"
                NotBuArtEbk = "XX"
            End If

            'Verarbeitungstabelle erstellen (für verteilte Objekte)
            Dim PrintDialogGeoeffnet As Boolean = funktionen.SaveToDokuVerw(Info)
            ' hvwPrinter must exist before the loop, because ExportObjektToPDF uses it; it is
            ' disposed when the run ends.
            InitializePrintDialog(PrintDialogGeoeffnet)

            ' Parameter bag for KontenObjektVerarbeitung, filled only in the accounts/object
            ' variant.
            Dim SaldenObjekt As New SaldenObjekt

            If Me.SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj Then
                ' Loaded once for the whole run so each account row can be matched without another
                ' query; Nothing, returned after an error report in SaldenSelect, ends the run.
                SaldenData = SaldenSelect(intAbrJahr, ObjVon, ObjBis)
                If SaldenData Is Nothing Then
                    Exit Sub
                End If
                progBar.Value = 0
                ' One step per account row plus one.
                progBar.Maximum = ObjData.Rows.Count + 1
                With SaldenObjekt
                    .BuchungsJahr = intAbrJahr
                    .ObjVon = ObjVon
                    .ObjBis = ObjBis
                    .PeriodeVon = limitingPeriodeVon
                    .PeriodeBis = limitingPeriodeBis
                    .NotBuart = NotBuart
                    .NotBuArtEbk = NotBuArtEbk
                    .NotBuArtSbk = NotBuArtSbk
                    .NotBuArtVug = NotBuArtVug
                End With

            End If

            'Jetzt die Verarbeitung der mit Sachkonten verdrahteten Objekte durchführen
            For Each drObjData As DataRow In ObjData.Rows

                'Check, ob das Objekt gesperrt ist (nach Konten/Objekt erfolgt die Prüfung weiter unten)
                If Me.SaldenlistenTyp <> lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj Then
                    ' Locked objects are skipped; the lock list is created once on first use when
                    ' it does not exist yet.
                    Dim gesperrtObjNr As Integer = CInt(drObjData("ObjNummer"))
                    If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                        GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                    End If
                    If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing AndAlso GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(gesperrtObjNr) Then
                        Continue For
                    End If
                End If

                Dim drSaldenObjekt As DataRow = drObjData
                ' Accounts/object: the row holds BuKontoNr, and the objects are handled inside
                ' KontenObjektVerarbeitung.
                If Me.SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj Then
                    CheckKtoNr = CInt(drSaldenObjekt("BuKontoNr"))
                    CheckObjNr = CInt(funktionen.FormatierteObjNr(0))
                    ' Example: account " 45" is trimmed and padded to "0045" for the progress
                    ' label.
                    lblProgress.Text = "laufende Konto-Nr: " & Trim(CStr(drSaldenObjekt("BuKontoNr"))).ToString.PadLeft(4, "0"c)
                    progBar.PerformStep()
                    Application.DoEvents()

                    ' Accounts without a balance-table row in the range are skipped; only the
                    ' first match is used for the lock check and the account name.
                    Dim foundKtoRows As DataRow() = SaldenData.Select("SsKontoNr = '" & drSaldenObjekt("BuKontoNr") & "'", "")
                    If foundKtoRows.Length = 0 Then
                        Continue For
                    End If
                    ' This lock check uses the object of the first matching balance row;
                    ' KontenObjektVerarbeitung checks each object again.
                    Dim drcheckObj As Integer = CInt(foundKtoRows(0)("SsObjNr"))
                    If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                        GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                    End If
                    If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing AndAlso GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(drcheckObj) Then
                        Continue For
                    End If

                    ' The account name comes from the balance/master join, so
                    ' KontenObjektVerarbeitung needs no extra lookup.
                    Call KontenObjektVerarbeitung(drSaldenObjekt("BuKontoNr"), foundKtoRows(0)("KontoBezeichnung"), SaldenObjekt)

                Else
                    ' Object variants: the number passes through FormatierteObjNr and back to an
                    ' integer for the queries.
                    CheckObjNr = CInt(funktionen.FormatierteObjNr(CInt(drSaldenObjekt("ObjNummer"))))
                    'SammelObjektnummer-Vorverarbeitung
                    If Me.SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenSammel Then
                        ' An object without a collective number of its own is checked for being a
                        ' collective main object that other objects point to; if
                        ' InnerhalbSammelObjChkSelect reports an inconsistency, the whole fill
                        ' stops.
                        If drSaldenObjekt("ObjSammelObjNr") = 0 Then
                            If InnerhalbSammelObjChkSelect(CheckObjNr) Then Exit Sub
                        End If
                    End If

                    lblProgress.Text = "laufende Obj-Nr: " & CheckObjNr
                    Application.DoEvents()

                    'jetzt die salden zu jedem Sachkonto nach Objektnummer holen
                    SSData = SSCon.abfrageAusführen(SelectBuilder(CheckObjNr, CheckKtoNr, limitingPeriodeVon, limitingPeriodeBis))

                    drSaldenObjekt = Nothing

                    ' Object/accounts: ZwISum remembers the object being collected. When the
                    ' number changes, all rows of the previous object are already in the table and
                    ' are exported as one PDF. Example: rows for objects 10, 10, 11 export object
                    ' 10 on reaching 11; object 11 is exported after the loop.
                    If Me.SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenObjKto Then
                        If Not ZwISum = CInt(drObjData("ObjNummer")) Then
                            If ZwISum > 0 Then
                                Call ExportObjektToPDF(ZwISum, PrintDialogGeoeffnet)
                            End If
                            ZwISum = CInt(drObjData("ObjNummer"))
                        End If
                    End If

                    If Not Me.SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj Then
                        progBar.Value = 0
                        ' A failed balance query ends the whole run, keeping the rows already
                        ' added.
                        If SSData Is Nothing Then Exit Sub
                        progBar.Maximum = SSData.Rows.Count + 1
                    End If
                    ' Each row is one account of the current object or collective object, with its
                    ' four sums from SelectBuilder.
                    For Each drSSData As DataRow In SSData.Rows
                        lblProgress.Text = "laufende Obj-/Konto-Nr: " & CheckObjNr & " / " & drSSData("kontonr")
                        Application.DoEvents()
                        Select Case Me.SaldenlistenTyp
                            ' Collective object: the account's bookings are grouped by member
                            ' object, and each member object gets its own row carrying the
                            ' collective number in SammelObjektNummer.
                            Case lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenSammel
                                Dim CheckKtoNrsammel As String = CStr(drSSData("KontoNr"))

                                ' Returns one row per member object with bookings on this account
                                ' from 1 January of the period year to the period end, after the
                                ' booking-type exclusions; below, only the object number of each
                                ' row is used.
                                SS2Data = SS2Con.abfrageAusführen("SELECT  SUM(BuBetrag * BuShVorzeichen) as EinzelGesamtSaldo, ObjNummer FROM (ObjDaten INNER JOIN " & buchungsTabelle & " ON ObjDaten.ObjNummer = " & buchungsTabelle & ".BuObjNr)  WHERE ObjSammelObjNr = " & CheckObjNr & " AND " & "BuKontoNr = '" & CheckKtoNrsammel & "' " & "AND (BuDatum BETWEEN datevalue('" & DateSerial(limitingPeriodeVon.Year, 1, 1) & "') AND datevalue('" & limitingPeriodeBis & "')) AND NOT BuArt = '" & NotBuart & "' AND NOT BuArt = '" & NotBuArtVug & "' AND NOT BuArt = '" & NotBuArtSbk & "' AND NOT BuArt = '" & NotBuArtEbk & "' Group By ObjNummer ORDER BY ObjNummer ")

                                ' intZähl holds the member object number for the detail query.
                                For Each drSS2Data As DataRow In SS2Data.Rows
                                    intZähl = CInt(drSS2Data("ObjNummer"))

                                    ' LetztesObjKontoSelect yields the four sums for one member
                                    ' object and account. Its outer query returns one row per
                                    ' booking of that pair, all with the same subquery values, and
                                    ' the SS2 row shows at least one booking exists, so Rows(0) is
                                    ' present.
                                    SS3Data = SS3Con.abfrageAusführen(LetztesObjKontoSelect(intZähl, CheckKtoNrsammel, limitingPeriodeVon, limitingPeriodeBis))
                                    'Beträge übertragen und auf Leerstring checken:
                                    Dim drSS3Row As DataRow = SS3Data.Rows(0)
                                    ' A NULL sum, meaning no matching bookings in that span,
                                    ' becomes 0.
                                    Dim PeriodeSoll, PeriodeHaben, GesamtSoll, GesamtHaben As Decimal
                                    With drSS3Row
                                        PeriodeSoll = IIf(IsDBNull(.Item("KontoeinzelSaldoMonatSoll")), 0, .Item("KontoeinzelSaldoMonatSoll"))
                                        PeriodeHaben = IIf(IsDBNull(.Item("KontoeinzelSaldoMonatHaben")), 0, .Item("KontoeinzelSaldoMonatHaben"))
                                        GesamtSoll = IIf(IsDBNull(.Item("KontoEinzelSaldoGesamtSoll")), 0, .Item("KontoEinzelSaldoGesamtSoll"))
                                        GesamtHaben = IIf(IsDBNull(.Item("KontoEinzelSaldoGesamtHaben")), 0, .Item("KontoEinzelSaldoGesamtHaben"))
                                    End With
                                    drSS3Row = Nothing

                                    ' With the zero-balance option off, a member object whose four
                                    ' amounts are all 0 is skipped.
                                    If Not chkNullsalden.Checked And PeriodeSoll = 0 And PeriodeHaben = 0 And GesamtSoll = 0 And GesamtHaben = 0 Then
                                        Continue For
                                    End If

                                    'Daten in Übergabetabelle einfügen
                                    Dim drÜbergabe As DataRow = ÜbergabeTabelle.NewRow
                                    drÜbergabe("KontoNummer") = drSSData("KontoNr")
                                    drÜbergabe("KontoBezeichnung") = drSSData("KontoBezeichnung")
                                    drÜbergabe("ObjektNummer") = drSS2Data("ObjNummer")
                                    ' CheckObjNr is the collective main object; ObjektNummer holds
                                    ' the member object.
                                    drÜbergabe("SammelObjektNummer") = CheckObjNr
                                    ' ObjAnschrift runs its own query for each row.
                                    drÜbergabe("ObjAnschrift") = ObjAnschrift(drSS2Data("ObjNummer"))

                                    drÜbergabe("PeriodeSoll") = PeriodeSoll
                                    drÜbergabe("PeriodeHaben") = PeriodeHaben
                                    drÜbergabe("GesamtSoll") = GesamtSoll
                                    drÜbergabe("GesamtHaben") = GesamtHaben
                                    drÜbergabe("AdrName") = ""
                                    ÜbergabeTabelle.Rows.Add(drÜbergabe)

                                Next

                            ' Object/accounts: the four sums come straight from the SelectBuilder
                            ' row, with NULL read as 0.
                            Case lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenObjKto
                                Dim drSSZeile As DataRow = drSSData
                                Dim PeriodeSoll, PeriodeHaben, GesamtSoll, GesamtHaben As Decimal

                                PeriodeSoll = IIf(IsDBNull(drSSZeile("KontoSaldoMonatSoll")), 0, drSSZeile("KontoSaldoMonatSoll"))
                                PeriodeHaben = IIf(IsDBNull(drSSZeile("KontoSaldoMonatHaben")), 0, drSSZeile("KontoSaldoMonatHaben"))
                                GesamtSoll = IIf(IsDBNull(drSSZeile("KontoSaldoGesamtSoll")), 0, drSSZeile("KontoSaldoGesamtSoll"))
                                GesamtHaben = IIf(IsDBNull(drSSZeile("KontoSaldoGesamtHaben")), 0, drSSZeile("KontoSaldoGesamtHaben"))
                                If Not chkNullsalden.Checked And PeriodeSoll = 0 And PeriodeHaben = 0 And GesamtSoll = 0 And GesamtHaben = 0 Then
                                    Continue For
                                End If

                                'Daten in Übergabetabelle einfügen
                                Dim drÜbergabe As DataRow = ÜbergabeTabelle.NewRow
                                drÜbergabe("KontoNummer") = drSSZeile("KontoNr")
                                drÜbergabe("KontoBezeichnung") = drSSZeile("KontoBezeichnung")
                                drÜbergabe("ObjektNummer") = CheckObjNr
                                drÜbergabe("ObjAnschrift") = ObjAnschrift(CheckObjNr)
                                drÜbergabe("PeriodeSoll") = PeriodeSoll
                                drÜbergabe("PeriodeHaben") = PeriodeHaben
                                drÜbergabe("GesamtSoll") = GesamtSoll
                                drÜbergabe("GesamtHaben") = GesamtHaben
                                drÜbergabe("AdrName") = ""
                                ÜbergabeTabelle.Rows.Add(drÜbergabe)
                                drSSZeile = Nothing

                        End Select

                        If Me.SaldenlistenTyp <> lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj Then
                            progBar.PerformStep()
                            Application.DoEvents()
                        End If
                    Next
                    If Me.SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj Then
                        progBar.PerformStep()
                        Application.DoEvents()
                    End If
                End If
            Next
            ' Exports the last collected object, which the change test inside the loop does not
            ' reach.
            If Me.SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenObjKto Then
                Call ExportObjektToPDF(ZwISum, PrintDialogGeoeffnet)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in TabelleFüllen"
            err.VbStandardFehler(ex)
        Finally
            ' Disposes the dialog from InitializePrintDialog, also when the run ended early or
            ' failed.
            If hvwPrinter IsNot Nothing Then hvwPrinter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as TabelleFüllen for the sub-administration books, keyed by address number
    ''' (ADRNummer) instead of object number. Only the object/accounts and accounts/object variants
    ''' exist here; there is no object-0 pre-pass and no lock check on the selected rows, and each
    ''' row also carries the address name.
    ''' </summary>
    Private Sub TabelleFüllenSubVerwaltung()
        Try
            Dim ZwISum As Integer
            Dim limitingPeriodeVon As Date = CDate("01." & inpPeriodeAb.Text)
            Dim limitingPeriodeBis As Date = funktionen.dhLastDayinMonth(CDate("01." & inpPeriodeBis.Text))
            Dim intAbrJahr As Integer = limitingPeriodeBis.Year
            ' The collective-object variant is not supported here; the table stays empty and
            ' DruckVorbereitet reports that nothing was found.
            If rdSammelObj.Checked Then
                Exit Sub
            End If
            If rdObjKonten.Checked Then
                SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenObjKto
            End If
            If rdKontenObj.Checked Then
                SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj
            End If

            ' The selection control must know the variant before ObjSelect and getTable run.
            SachKtoAuswahl.bSaldenListeSachkonten = Me.SaldenlistenTyp

            Call ObjSelect(intAbrJahr)
            ' In the object/accounts variant this returns AdressStamm rows, as set up by
            ' ObjSelect.
            ObjData = SachKtoAuswahl.getTable(CDate(inpPeriodeAb.Text), CDate(inpPeriodeBis.Text), Nothing)

            If ObjData Is Nothing Then
                Exit Sub
            End If

            Dim ObjVon = CInt(SachKtoAuswahl.auswObjekt.vonObjNr)
            Dim ObjBis = CInt(SachKtoAuswahl.auswObjekt.bisObjNr)

            ' A range starting at 0 is moved to 1, so the accounts/object queries begin at address
            ' 1.
            If ObjVon = 0 Then ObjVon = 1
            Dim NotBuart, NotBuArtEbk, NotBuArtSbk, NotBuArtVug As String
            Dim CheckObjNr, CheckKtoNr As Integer

            'BuArtCondition festlegen------->
            ZwISum = 0
            ' Same booking-type exclusion as in TabelleFüllen.
            If chkVugSbk.Checked Then
                NotBuart = "XXXX"
                NotBuArtVug = "XX"
                NotBuArtSbk = "XX"
                NotBuArtEbk = "XX"
            Else
                NotBuart = "90"
                NotBuArtVug = "96"
                NotBuArtSbk = "97"
                NotBuArtEbk = "XX"

            End If

            'Verarbeitungstabelle erstellen (für verteilte Objekte)
            Dim PrintDialogGeoeffnet As Boolean = funktionen.SaveToDokuVerw(Info)
            ' Must run before the loop because ExportObjektToPDF uses hvwPrinter; Finally disposes
            ' it.
            InitializePrintDialog(PrintDialogGeoeffnet)

            Dim SaldenObjekt As New SaldenObjekt

            If Me.SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj Then
                SaldenData = SaldenSelect(intAbrJahr, ObjVon, ObjBis)
                If SaldenData Is Nothing Then
                    Exit Sub
                End If
                progBar.Value = 0
                progBar.Maximum = ObjData.Rows.Count + 1
                With SaldenObjekt
                    .BuchungsJahr = intAbrJahr
                    .ObjVon = ObjVon
                    .ObjBis = ObjBis
                    .PeriodeVon = limitingPeriodeVon
                    .PeriodeBis = limitingPeriodeBis
                    .NotBuart = NotBuart
                    .NotBuArtEbk = NotBuArtEbk
                    .NotBuArtSbk = NotBuArtSbk
                    .NotBuArtVug = NotBuArtVug
                End With

            End If

            'Jetzt die Verarbeitung der mit Sachkonten verdrahteten Objekte durchführen
            For Each drObjData As DataRow In ObjData.Rows

                Dim drSaldenObjekt As DataRow = drObjData
                ' Accounts/object: as in TabelleFüllen, but without the lock check on the first
                ' balance row; KontenObjektVerarbeitung still checks each object.
                If Me.SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj Then

                    CheckKtoNr = CInt(drSaldenObjekt("BuKontoNr"))
                    CheckObjNr = CInt(funktionen.FormatierteObjNr(0))
                    lblProgress.Text = "laufende Konto-Nr: " & Trim(CStr(drSaldenObjekt("BuKontoNr"))).ToString.PadLeft(4, "0"c)
                    progBar.PerformStep()
                    Application.DoEvents()

                    ' Accounts without a balance-table row in the address range are skipped.
                    Dim foundKtoRows As DataRow() = SaldenData.Select("SsKontoNr = '" & drSaldenObjekt("BuKontoNr") & "'", "")
                    If foundKtoRows.Length = 0 Then
                        Continue For
                    End If
                    Call KontenObjektVerarbeitung(drSaldenObjekt("BuKontoNr"), foundKtoRows(0)("KontoBezeichnung"), SaldenObjekt)


                Else
                    ' The address number is passed through FormatierteObjNr like an object number
                    ' and used as the object key in SelectBuilder.
                    CheckObjNr = CInt(funktionen.FormatierteObjNr(CInt(drSaldenObjekt("ADRNummer"))))
                    lblProgress.Text = "laufende Adress-Nr: " & CheckObjNr
                    Application.DoEvents()

                    'jetzt die salden zu jedem Sachkonto nach Objektnummer holen
                    SSData = SSCon.abfrageAusführen(SelectBuilder(CheckObjNr, CheckKtoNr, limitingPeriodeVon, limitingPeriodeBis))

                    drSaldenObjekt = Nothing

                    If Me.SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenObjKto Then
                        ' Same grouping as in TabelleFüllen: a change of address exports the
                        ' previous address's rows as one PDF.
                        If Not ZwISum = CInt(drObjData("ADRNummer")) Then
                            If ZwISum > 0 Then
                                Call ExportObjektToPDF(ZwISum, PrintDialogGeoeffnet)
                            End If
                            ZwISum = CInt(drObjData("ADRNummer"))
                        End If
                    End If

                    If Not Me.SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj Then
                        progBar.Value = 0
                        ' A failed balance query ends the run, keeping the rows already added.
                        If SSData Is Nothing Then Exit Sub
                        progBar.Maximum = SSData.Rows.Count + 1
                    End If
                    For Each drSSData As DataRow In SSData.Rows
                        lblProgress.Text = "laufende Adress-/Konto-Nr: " & CheckObjNr & " / " & drSSData("kontonr")
                        Application.DoEvents()
                        Select Case Me.SaldenlistenTyp
                            Case lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenObjKto
                                Dim drSSZeile As DataRow = drSSData
                                Dim PeriodeSoll, PeriodeHaben, GesamtSoll, GesamtHaben As Decimal

                                PeriodeSoll = IIf(IsDBNull(drSSZeile("KontoSaldoMonatSoll")), 0, drSSZeile("KontoSaldoMonatSoll"))
                                PeriodeHaben = IIf(IsDBNull(drSSZeile("KontoSaldoMonatHaben")), 0, drSSZeile("KontoSaldoMonatHaben"))
                                GesamtSoll = IIf(IsDBNull(drSSZeile("KontoSaldoGesamtSoll")), 0, drSSZeile("KontoSaldoGesamtSoll"))
                                GesamtHaben = IIf(IsDBNull(drSSZeile("KontoSaldoGesamtHaben")), 0, drSSZeile("KontoSaldoGesamtHaben"))
                                If Not chkNullsalden.Checked And PeriodeSoll = 0 And PeriodeHaben = 0 And GesamtSoll = 0 And GesamtHaben = 0 Then
                                    Continue For
                                End If

                                'Daten in Übergabetabelle einfügen
                                Dim drÜbergabe As DataRow = ÜbergabeTabelle.NewRow
                                drÜbergabe("KontoNummer") = drSSZeile("KontoNr")
                                drÜbergabe("KontoBezeichnung") = drSSZeile("KontoBezeichnung")
                                drÜbergabe("ObjektNummer") = CheckObjNr
                                ' Address text comes from the selected AdressStamm row, so no
                                ' extra query is needed.
                                drÜbergabe("ObjAnschrift") = drObjData("ADRStrasse") & ", " & drObjData("ADRPlz") & " " & drObjData("ADROrt")
                                drÜbergabe("PeriodeSoll") = PeriodeSoll
                                drÜbergabe("PeriodeHaben") = PeriodeHaben
                                drÜbergabe("GesamtSoll") = GesamtSoll
                                drÜbergabe("GesamtHaben") = GesamtHaben
                                ' Looks up the address name once per row.
                                drÜbergabe("AdrName") = funktionen.getAdressName(CheckObjNr, Info, False, True, False)
                                ÜbergabeTabelle.Rows.Add(drÜbergabe)
                                drSSZeile = Nothing
                        End Select

                        If Not Me.SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj Then
                            progBar.PerformStep()
                            Application.DoEvents()
                        End If
                    Next
                    If Me.SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj Then
                        progBar.PerformStep()
                        Application.DoEvents()
                    End If
                End If
            Next
            ' Exports the last address, which the change test inside the loop does not reach.
            If Me.SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenObjKto Then
                Call ExportObjektToPDF(ZwISum, PrintDialogGeoeffnet)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in TabelleFüllenSubVerwaltung"
            err.VbStandardFehler(ex)
        Finally
            ' Disposes the dialog from InitializePrintDialog, also on early exit or failure.
            If hvwPrinter IsNot Nothing Then hvwPrinter.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Returns the balance-table rows of one year and object range joined with that year's account
    ''' master, ordered by object and account; the fill routines search it by SsKontoNr. On error it
    ''' reports and returns Nothing, which makes the caller stop.
    ''' </summary>
    Private Function SaldenSelect(ByVal buchJahr As Integer, ByVal objNrVon As Integer, ByVal objNrBis As Integer) As DataTable
        Try
            ' Example: year 2024 and objects 1 to 50 select rows with SsJJ = 2024 and SsObjNr from
            ' 1 to 50 inclusive; the join also requires KontoJJ = SsJJ, so accounts missing from
            ' that year's master are dropped.
            Dim sqlStr = " SELECT " & saldenTabelle & ".SsJJ, " & saldenTabelle & ".SsObjNr, " & saldenTabelle & ".SsKontoNr,  " & saldenTabelle & ".SsBuNr, ObjKanzleiKontenstamm.KontoBezeichnung " &
            " FROM " & saldenTabelle & " INNER JOIN ObjKanzleiKontenstamm " &
            " ON (" & saldenTabelle & ".SsKontoNr = ObjKanzleiKontenstamm.KontoNr) AND (" & saldenTabelle & ".SsJJ = ObjKanzleiKontenstamm.KontoJJ) " &
            " WHERE " & saldenTabelle & ".SsJJ = " & buchJahr & " AND (" & saldenTabelle & ".SsObjNr >= " & objNrVon & " AND " & saldenTabelle & ".SsObjNr <= " & objNrBis & ") ORDER BY " & saldenTabelle & ".SsObjNr, " & saldenTabelle & ".SsKontoNr;"
            Dim resultTable = SaldenCon.abfrageAusführen(sqlStr)
            Return resultTable
        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in SaldenSelect"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Adds the rows for one account in the accounts/object variant. One query returns, for each
    ''' object in the range with bookings on the account, four sums via correlated subqueries. Each
    ''' unlocked object gets its own row, or, with the sum option on, its amounts are only
    ''' accumulated and written as one row for the account.
    ''' </summary>
    Private Sub KontenObjektVerarbeitung(ByVal SelectKontoNr As String, ByVal KontoBezeichnung As String, _
                                         ByVal SaldenObjekt As SaldenObjekt)
        Try

            Dim OPeriodeSoll, OGesamtSoll, OPeriodeHaben, OGesamtHaben, OZISaldoMonat, OZISaldoGesamt As Decimal
            ' The two halves wrap a start date: first half + start date + second half gives a
            ' subquery over the account from that date to PeriodeBis, with the booking-type
            ' exclusions and BuObjNr tied to the outer row via alias okb; the BuSH side and the
            ' closing parenthesis are appended after it.
            Dim SelektStringSoll As String = " (SELECT SUM(BuBetrag) FROM " & buchungsTabelle & " WHERE BuKontoNr = '" & SelectKontoNr & "' AND BuDatum BETWEEN datevalue('"
            Dim SelektstringHaben As String = "') AND datevalue('" & SaldenObjekt.PeriodeBis & "') AND NOT BuArt = '" & SaldenObjekt.NotBuart & "' AND NOT BuArt = '" & SaldenObjekt.NotBuArtVug & "' AND NOT BuArt = '" & SaldenObjekt.NotBuArtSbk & "' AND NOT BuArt = '" & SaldenObjekt.NotBuArtEbk & "' AND BuObjNr = okb.BuObjNr"

            ' Period columns start at PeriodeVon, total columns at 1 January of BuchungsJahr, and
            ' both end at PeriodeBis. Example: Von 01.03.2024 and Bis 31.05.2024 give period March
            ' to May and total January to May. GROUP BY yields one row per object.
            SS2Data = SS2Con.abfrageAusführen("SELECT BuObjNr, BuKontoNr," & SelektStringSoll & SaldenObjekt.PeriodeVon & SelektstringHaben & " AND BuSH = 'S') as OPeriodeSoll," & SelektStringSoll & SaldenObjekt.PeriodeVon & SelektstringHaben & " AND BuSH = 'H') as OPeriodeHaben," & SelektStringSoll & DateSerial(SaldenObjekt.BuchungsJahr, 1, 1) & SelektstringHaben & " AND BuSH = 'S') as OGesamtSoll," & SelektStringSoll & DateSerial(SaldenObjekt.BuchungsJahr, 1, 1) & SelektstringHaben & " AND BuSH = 'H') as OGesamtHaben FROM " & buchungsTabelle & " AS okb" & " WHERE BuKontoNr = '" & SelectKontoNr & "' AND BuObjNr BETWEEN " & SaldenObjekt.ObjVon & " AND " & SaldenObjekt.ObjBis & " GROUP BY BuObjNr,BuKontoNr ORDER BY BuObjNr")

            ' Each row is one object in the range with bookings on this account.
            For Each drSS2 As DataRow In SS2Data.Rows
                Dim CheckObjNr As Integer = CInt(drSS2("BuObjNr"))
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                End If
                ' Locked objects are left out of both the detail rows and the sums.
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing AndAlso GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(CheckObjNr) Then
                    Continue For
                End If

                Dim drSS2row As DataRow = drSS2
                'Daten an Daten-Dataview draufklatschen-->
                If chkNurSumme.Checked = False Then
                    'Daten in Übergabetabelle einfügen
                    Dim drÜbergabe As DataRow = ÜbergabeTabelle.NewRow
                    ' Detail row: formatted object number, no address, trimmed account data, NULL
                    ' sums written as 0.
                    drÜbergabe("ObjektNummer") = funktionen.FormatierteObjNr(CInt(drSS2row("BuObjNr")))
                    drÜbergabe("ObjAnschrift") = ""
                    drÜbergabe("KontoNummer") = Trim(CStr(drSS2row("BuKontoNr")))
                    drÜbergabe("KontoBezeichnung") = Trim(KontoBezeichnung)
                    drÜbergabe("PeriodeSoll") = IIf(IsDBNull(drSS2row("OPeriodeSoll")), 0, drSS2row("OPeriodeSoll"))
                    drÜbergabe("PeriodeHaben") = IIf(IsDBNull(drSS2row("OPeriodeHaben")), 0, drSS2row("OPeriodeHaben"))
                    drÜbergabe("GesamtSoll") = IIf(IsDBNull(drSS2row("OGesamtSoll")), 0, drSS2row("OGesamtSoll"))
                    drÜbergabe("GesamtHaben") = IIf(IsDBNull(drSS2row("OGesamtHaben")), 0, drSS2row("OGesamtHaben"))
                    drÜbergabe("AdrName") = ""
                    ÜbergabeTabelle.Rows.Add(drÜbergabe)
                End If

                ' Running totals for the optional sum row; e.g. objects with PeriodeSoll 100 and
                ' 50 give 150.
                OPeriodeSoll += IIf(IsDBNull(drSS2row("OPeriodeSoll")), 0, drSS2row("OPeriodeSoll"))
                OPeriodeHaben += IIf(IsDBNull(drSS2row("OPeriodeHaben")), 0, drSS2row("OPeriodeHaben"))
                OZISaldoMonat += IIf(IsDBNull(drSS2row("OPeriodeHaben")), 0, drSS2row("OPeriodeHaben")) - IIf(IsDBNull(drSS2row("OPeriodeSoll")), 0, drSS2row("OPeriodeSoll"))

                OGesamtSoll += IIf(IsDBNull(drSS2row("OGesamtSoll")), 0, drSS2row("OGesamtSoll"))
                OGesamtHaben += IIf(IsDBNull(drSS2row("OGesamtHaben")), 0, drSS2row("OGesamtHaben"))
                OZISaldoGesamt += IIf(IsDBNull(drSS2row("OGesamtHaben")), 0, drSS2row("OGesamtHaben")) - IIf(IsDBNull(drSS2row("OGesamtSoll")), 0, drSS2row("OGesamtSoll"))
                drSS2row = Nothing

            Next
            'Summenzeile pro Konto einfügen
            If chkNurSumme.Checked Then
                'Daten in Übergabetabelle einfügen
                Dim drÜbergabe As DataRow = ÜbergabeTabelle.NewRow
                drÜbergabe("ObjektNummer") = ""
                drÜbergabe("ObjAnschrift") = ""
                drÜbergabe("KontoNummer") = Trim(SelectKontoNr)
                drÜbergabe("KontoBezeichnung") = Trim(KontoBezeichnung)
                ' The sum row has no object number and holds the accumulated totals for the
                ' account.
                drÜbergabe("PeriodeSoll") = OPeriodeSoll
                drÜbergabe("PeriodeHaben") = OPeriodeHaben
                drÜbergabe("GesamtSoll") = OGesamtSoll
                drÜbergabe("GesamtHaben") = OGesamtHaben
                drÜbergabe("AdrName") = ""
                OPeriodeSoll = 0
                OPeriodeHaben = 0
                OGesamtHaben = 0
                OGesamtSoll = 0
                ÜbergabeTabelle.Rows.Add(drÜbergabe)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handles object number 0 when the selected range starts at 0, adding its rows to the transfer
    ''' table before the main loop. It loads the balances of object 0 through SelectBuilder and
    ''' branches on the checked radio button in the same way as the main loop's variants.
    ''' </summary>
    Private Sub ObjektNullVerarbeitung()
        Try

            ' FormatierteObjNr(0) stands for object 0 in the queries; SelectBuilder receives it
            ' converted to an integer.
            Dim CheckObjNr As String = funktionen.FormatierteObjNr(0)
            Dim intZähl As Integer
            ' Both bounds at 0 limit the accounts/object branch's query to object 0.
            Dim ObjVon As Integer = 0
            Dim ObjBis As Integer = 0
            Dim limitingPeriodeVon As Date = CDate("01." & inpPeriodeAb.Text)
            Dim limitingPeriodeBis As Date = funktionen.dhLastDayinMonth(CDate("01." & inpPeriodeBis.Text))
            Dim intAbrJahr As Integer = limitingPeriodeBis.Year
            ' 0 collective object, 1 object/accounts, 2 accounts/object, following the radio
            ' buttons.
            Dim intSachKtoVariante As Integer
            If rdSammelObj.Checked Then
                intSachKtoVariante = 0
            End If
            If rdObjKonten.Checked Then
                intSachKtoVariante = 1
            End If
            If rdKontenObj.Checked Then
                intSachKtoVariante = 2
            End If


            'BuArtCondition festlegen------->
            Dim NotBuart, NotBuArtEbk, NotBuArtSbk, NotBuArtVug As String
            If chkVugSbk.Checked Then
                NotBuart = "XXXX"
                NotBuArtVug = "XX"
                NotBuArtSbk = "XX"
                NotBuArtEbk = "XX"
            Else
                NotBuart = "90"
                NotBuArtVug = "96"
                NotBuArtSbk = "97"
                NotBuArtEbk = "XX"
            End If

            ' in Sachkonten-Salden-Tabelle dazugehöriges Sammelobjekt finden

            SSData = SSCon.abfrageAusführen(SelectBuilder(CheckObjNr, "", limitingPeriodeVon, limitingPeriodeBis))

            ' One step per account of object 0, plus one.
            progBar.Value = 0
            progBar.Maximum = SSData.Rows.Count + 1
            For Each drSSData As DataRow In SSData.Rows
                lblProgress.Text = "laufende Obj-/Konto-Nr: " & CheckObjNr & " " & drSSData("kontonr")
                Application.DoEvents()

                Select Case intSachKtoVariante
                    ' Collective: the same per-member-object processing as in TabelleFüllen, for
                    ' objects whose ObjSammelObjNr equals the object-0 number.
                    Case 0
                        Dim CheckKtoNrsammel As String = CStr(drSSData("KontoNr"))

                        SS2Data = SS2Con.abfrageAusführen("SELECT  SUM(BuBetrag * BuShVorzeichen) as EinzelGesamtSaldo, ObjNummer FROM (ObjDaten INNER JOIN " & buchungsTabelle & " ON ObjDaten.ObjNummer = " & buchungsTabelle & ".BuObjNr)  WHERE ObjSammelObjNr = " & CheckObjNr & " AND " & "BuKontoNr = '" & CheckKtoNrsammel & "' " & "AND (BuDatum BETWEEN datevalue('" & DateSerial(limitingPeriodeVon.Year, 1, 1) & "') AND datevalue('" & limitingPeriodeBis & "')) AND NOT BuArt = '" & NotBuart & "' AND NOT BuArt = '" & NotBuArtVug & "' AND NOT BuArt = '" & NotBuArtSbk & "' AND NOT BuArt = '" & NotBuArtEbk & "' Group By ObjNummer ORDER BY ObjNummer ")

                        For Each drSS2Data As DataRow In SS2Data.Rows
                            intZähl = CInt(drSS2Data("ObjNummer"))

                            ' The SS2 row shows a booking exists for the pair, so the per-booking
                            ' outer query has a first row.
                            SS3Data = SS3Con.abfrageAusführen(LetztesObjKontoSelect(intZähl, CheckKtoNrsammel, limitingPeriodeVon, limitingPeriodeBis))
                            'Beträge übertragen und auf Leerstring checken:
                            Dim drSS3Row As DataRow = SS3Data.Rows(0)
                            Dim PeriodeSoll, PeriodeHaben, GesamtSoll, GesamtHaben As Decimal
                            With drSS3Row
                                PeriodeSoll = IIf(IsDBNull(.Item("KontoeinzelSaldoMonatSoll")), 0, .Item("KontoeinzelSaldoMonatSoll"))
                                PeriodeHaben = IIf(IsDBNull(.Item("KontoeinzelSaldoMonatHaben")), 0, .Item("KontoeinzelSaldoMonatHaben"))
                                GesamtSoll = IIf(IsDBNull(.Item("KontoEinzelSaldoGesamtSoll")), 0, .Item("KontoEinzelSaldoGesamtSoll"))
                                GesamtHaben = IIf(IsDBNull(.Item("KontoEinzelSaldoGesamtHaben")), 0, .Item("KontoEinzelSaldoGesamtHaben"))
                            End With
                            drSS3Row = Nothing

                            ' With the zero-balance option off, rows whose four amounts are all 0
                            ' are skipped.
                            If Not chkNullsalden.Checked And PeriodeSoll = 0 And PeriodeHaben = 0 And GesamtSoll = 0 And GesamtHaben = 0 Then
                                Continue For
                            End If

                            'Daten in Übergabetabelle einfügen
                            Dim drÜbergabe As DataRow = ÜbergabeTabelle.NewRow
                            drÜbergabe("KontoNummer") = drSSData("KontoNr")
                            drÜbergabe("KontoBezeichnung") = drSSData("KontoBezeichnung")
                            drÜbergabe("ObjektNummer") = drSS2Data("ObjNummer")
                            drÜbergabe("SammelObjektNummer") = CheckObjNr
                            drÜbergabe("ObjAnschrift") = ObjAnschrift(drSS2Data("ObjNummer"))

                            drÜbergabe("PeriodeSoll") = PeriodeSoll
                            drÜbergabe("PeriodeHaben") = PeriodeHaben
                            drÜbergabe("GesamtSoll") = GesamtSoll
                            drÜbergabe("GesamtHaben") = GesamtHaben
                            drÜbergabe("AdrName") = ""
                            ÜbergabeTabelle.Rows.Add(drÜbergabe)

                        Next

                    ' Object/accounts: one row per account of object 0 from the SelectBuilder
                    ' sums.
                    Case 1
                        Dim drSSZeile As DataRow = drSSData
                        Dim PeriodeSoll, PeriodeHaben, GesamtSoll, GesamtHaben As Decimal

                        PeriodeSoll = IIf(IsDBNull(drSSZeile("KontoSaldoMonatSoll")), 0, drSSZeile("KontoSaldoMonatSoll"))
                        PeriodeHaben = IIf(IsDBNull(drSSZeile("KontoSaldoMonatHaben")), 0, drSSZeile("KontoSaldoMonatHaben"))
                        GesamtSoll = IIf(IsDBNull(drSSZeile("KontoSaldoGesamtSoll")), 0, drSSZeile("KontoSaldoGesamtSoll"))
                        GesamtHaben = IIf(IsDBNull(drSSZeile("KontoSaldoGesamtHaben")), 0, drSSZeile("KontoSaldoGesamtHaben"))
                        If Not chkNullsalden.Checked And PeriodeSoll = 0 And PeriodeHaben = 0 And GesamtSoll = 0 And GesamtHaben = 0 Then
                            Continue For
                        End If

                        'Daten in Übergabetabelle einfügen
                        Dim drÜbergabe As DataRow = ÜbergabeTabelle.NewRow
                        drÜbergabe("KontoNummer") = drSSZeile("KontoNr")
                        drÜbergabe("KontoBezeichnung") = drSSZeile("KontoBezeichnung")
                        drÜbergabe("ObjektNummer") = CheckObjNr
                        drÜbergabe("ObjAnschrift") = ObjAnschrift(CheckObjNr)
                        drÜbergabe("PeriodeSoll") = PeriodeSoll
                        drÜbergabe("PeriodeHaben") = PeriodeHaben
                        drÜbergabe("GesamtSoll") = GesamtSoll
                        drÜbergabe("GesamtHaben") = GesamtHaben
                        drÜbergabe("AdrName") = ""
                        ÜbergabeTabelle.Rows.Add(drÜbergabe)
                        drSSZeile = Nothing

                    ' Accounts/object: per account, sums for each object between ObjVon and
                    ' ObjBis, as in KontenObjektVerarbeitung but without the lock check.
                    Case 2
                        Dim KontoNummer = drSSData("KontoNr")
                        Dim SelektString As String = " (SELECT SUM(BuBetrag) FROM " & buchungsTabelle & " WHERE BuKontoNr = '" & KontoNummer & "'" & " AND BuDatum BETWEEN datevalue('"
                        Dim SelektstringHaben As String = "') AND datevalue('" & limitingPeriodeBis & "') AND NOT BuArt = '" & NotBuart & "' AND NOT BuArt = '" & NotBuArtVug & "' AND NOT BuArt = '" & NotBuArtSbk & "' AND NOT BuArt = '" & NotBuArtEbk & "' AND BuObjNr = okb.BuObjNr"
                        Dim OPeriodeSoll, OGesamtSoll, OPeriodeHaben, OGesamtHaben, OZISaldoMonat, OZISaldoGesamt As Decimal

                        ' Period sums start at the Ab month, total sums at 1 January of the
                        ' accounting year; both end at the last day of the Bis month.
                        SS2Data = SS2Con.abfrageAusführen("SELECT BuObjNr, BuKontoNr," & SelektString & limitingPeriodeVon & SelektstringHaben & " AND BuSH = 'S') as OPeriodeSoll," & SelektString & limitingPeriodeVon & SelektstringHaben & " AND BuSH = 'H') as OPeriodeHaben," & SelektString & DateSerial(intAbrJahr, 1, 1) & SelektstringHaben & " AND BuSH = 'S') as OGesamtSoll," & SelektString & DateSerial(intAbrJahr, 1, 1) & SelektstringHaben & " AND BuSH = 'H') as OGesamtHaben FROM " & buchungsTabelle & " AS okb" & " WHERE BuKontoNr = '" & KontoNummer & "'" & " AND BuObjNr BETWEEN " & ObjVon & " AND " & ObjBis & " GROUP BY BuObjNr,BuKontoNr ORDER BY BuObjNr")

                        ' One detail row per object unless the sum option is on; the totals are
                        ' accumulated in both cases.
                        For Each drSSObjDataRow As DataRow In SS2Data.Rows
                            Dim drSSObjRow As DataRow = drSSObjDataRow
                            'Daten an Daten-Dataview draufklatschen-->
                            If chkNurSumme.Checked = False Then
                                'Daten in Übergabetabelle einfügen
                                Dim drÜbergabe As DataRow = ÜbergabeTabelle.NewRow
                                drÜbergabe("ObjektNummer") = funktionen.FormatierteObjNr(CInt(drSSObjRow("BuObjNr")))
                                drÜbergabe("ObjAnschrift") = ""
                                drÜbergabe("KontoNummer") = Trim(CStr(drSSObjRow("BuKontoNr")))
                                drÜbergabe("KontoBezeichnung") = Trim(CStr(drSSData("KontoBezeichnung")))
                                drÜbergabe("PeriodeSoll") = IIf(IsDBNull(drSSObjRow("OPeriodeSoll")), 0, drSSObjRow("OPeriodeSoll"))
                                drÜbergabe("PeriodeHaben") = IIf(IsDBNull(drSSObjRow("OPeriodeHaben")), 0, drSSObjRow("OPeriodeHaben"))
                                drÜbergabe("GesamtSoll") = IIf(IsDBNull(drSSObjRow("OGesamtSoll")), 0, drSSObjRow("OGesamtSoll"))
                                drÜbergabe("GesamtHaben") = IIf(IsDBNull(drSSObjRow("OGesamtHaben")), 0, drSSObjRow("OGesamtHaben"))
                                drÜbergabe("AdrName") = ""
                                ÜbergabeTabelle.Rows.Add(drÜbergabe)
                            End If

                            OPeriodeSoll += IIf(IsDBNull(drSSObjRow("OPeriodeSoll")), 0, drSSObjRow("OPeriodeSoll"))
                            OPeriodeHaben += IIf(IsDBNull(drSSObjRow("OPeriodeHaben")), 0, drSSObjRow("OPeriodeHaben"))
                            OZISaldoMonat += IIf(IsDBNull(drSSObjRow("OPeriodeHaben")), 0, drSSObjRow("OPeriodeHaben")) - IIf(IsDBNull(drSSObjRow("OPeriodeSoll")), 0, drSSObjRow("OPeriodeSoll"))

                            OGesamtSoll += IIf(IsDBNull(drSSObjRow("OGesamtSoll")), 0, drSSObjRow("OGesamtSoll"))
                            OGesamtHaben += IIf(IsDBNull(drSSObjRow("OGesamtHaben")), 0, drSSObjRow("OGesamtHaben"))
                            OZISaldoGesamt += IIf(IsDBNull(drSSObjRow("OGesamtHaben")), 0, drSSObjRow("OGesamtHaben")) - IIf(IsDBNull(drSSObjRow("OGesamtSoll")), 0, drSSObjRow("OGesamtSoll"))
                            drSSObjRow = Nothing
                        Next

                        'Daten an Daten-Dataview draufklatschen-->
                        If chkNurSumme.Checked Then
                            'Daten in Übergabetabelle einfügen
                            Dim drÜbergabe As DataRow = ÜbergabeTabelle.NewRow
                            ' Sum row with the account's totals and no object number, written only
                            ' when the sum option is on.
                            drÜbergabe("ObjektNummer") = ""
                            drÜbergabe("ObjAnschrift") = ""
                            drÜbergabe("KontoNummer") = Trim(CStr(KontoNummer))
                            drÜbergabe("KontoBezeichnung") = Trim(CStr(drSSData("KontoBezeichnung")))
                            drÜbergabe("PeriodeSoll") = OPeriodeSoll
                            drÜbergabe("PeriodeHaben") = OPeriodeHaben
                            drÜbergabe("GesamtSoll") = OGesamtSoll
                            drÜbergabe("GesamtHaben") = OGesamtHaben
                            drÜbergabe("AdrName") = ""
                            ÜbergabeTabelle.Rows.Add(drÜbergabe)
                        End If

                End Select

                progBar.PerformStep()
                Application.DoEvents()
            Next

        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in ObjektNullVerarbeitung"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the SQL for the four sums of one object and account, used for each member object of
    ''' a collective object. The strings named MonatSoll/MonatHaben cover 1 January of the
    ''' PeriodeBis year to PeriodeBis and are selected as the Gesamt columns; the strings named
    ''' GesamtSoll/GesamtHaben cover PeriodeVon to PeriodeBis and are selected as the Monat columns,
    ''' which is what the callers read.
    ''' </summary>
    Private Function LetztesObjKontoSelect(ByVal SelectObjNr As Integer, ByVal selectKontoNr As String, ByVal PeriodeVon As Date, ByVal PeriodeBis As Date) As String
        Dim SelektStringMonatSoll, SelektStringGesamtSoll, SelektStringMonatHaben, SelektStringGesamtHaben As String
        LetztesObjKontoSelect = ""
        ' Example: PeriodeVon 01.03.2024 and PeriodeBis 31.05.2024 give totals from 01.01.2024 and
        ' period sums from 01.03.2024, both up to 31.05.2024.
        Dim GesamtJahresDatumVon As Date = DateSerial(PeriodeBis.Year, 1, 1)
        Dim intAbrJahr As Integer = PeriodeBis.Year

        Dim NotBuart, NotBuArtEbk, NotBuArtSbk, NotBuArtVug As String
        ' Reads the Vug/Sbk checkbox itself, so the exclusions match those of the caller.
        If chkVugSbk.Checked Then
            NotBuart = "XXXX"
            NotBuArtVug = "XX"
            NotBuArtSbk = "XX"
            NotBuArtEbk = "XX"
        Else
            NotBuart = "90"
            NotBuArtVug = "96"
            NotBuArtSbk = "97"
            NotBuArtEbk = "XX"

        End If

        SelektStringMonatSoll = "(Select SUM(BuBetrag) FROM " & buchungsTabelle & " WHERE BuObjNr = " & SelectObjNr & " AND BuKontoNr = '" & selectKontoNr & "' AND BuSH = 'S' AND NOT BuArt = '" & NotBuart & "' AND NOT BuArt = '" & NotBuArtVug & "' AND NOT BuArt = '" & NotBuArtSbk & "' AND NOT BuArt = '" & NotBuArtEbk & "' AND " & " BuDatum BETWEEN datevalue('" & GesamtJahresDatumVon & "') AND datevalue('" & PeriodeBis & "'))"
        SelektStringMonatHaben = "(Select SUM(BuBetrag) FROM " & buchungsTabelle & " WHERE BuObjNr = " & SelectObjNr & " AND BuKontoNr = '" & selectKontoNr & "' AND BuSH = 'H' AND NOT BuArt = '" & NotBuart & "' AND NOT BuArt = '" & NotBuArtVug & "' AND NOT BuArt = '" & NotBuArtSbk & "' AND NOT BuArt = '" & NotBuArtEbk & "' AND " & " BuDatum BETWEEN datevalue('" & GesamtJahresDatumVon & "') AND datevalue('" & PeriodeBis & "'))"

        SelektStringGesamtSoll = "(Select SUM(BuBetrag) FROM " & buchungsTabelle & " WHERE BuObjNr = " & SelectObjNr & " AND BuKontoNr = '" & selectKontoNr & "' AND BuSH = 'S' AND NOT BuArt = '" & NotBuart & "' AND NOT BuArt = '" & NotBuArtVug & "' AND NOT BuArt = '" & NotBuArtSbk & "' AND NOT BuArt = '" & NotBuArtEbk & "' AND " & " BuDatum BETWEEN datevalue('" & PeriodeVon & "') AND datevalue('" & PeriodeBis & "'))"
        SelektStringGesamtHaben = "(Select SUM(BuBetrag) FROM " & buchungsTabelle & " WHERE BuObjNr = " & SelectObjNr & " AND BuKontoNr = '" & selectKontoNr & "' AND BuSH = 'H' AND NOT BuArt = '" & NotBuart & "' AND NOT BuArt = '" & NotBuArtVug & "' AND NOT BuArt = '" & NotBuArtSbk & "' AND NOT BuArt = '" & NotBuArtEbk & "' AND " & " BuDatum BETWEEN datevalue('" & PeriodeVon & "') AND datevalue('" & PeriodeBis & "'))"

        ' The outer FROM/WHERE yields one row per booking of the object and account, each
        ' repeating the same subquery values; callers read only row 0.
        LetztesObjKontoSelect = "SELECT " & SelektStringMonatSoll & " as KontoEinzelSaldoGesamtSoll, " & _
            SelektStringMonatHaben & " as KontoEinzelSaldoGesamtHaben, " & SelektStringGesamtSoll & " as KontoEinzelSaldoMonatSoll, " & SelektStringGesamtHaben & " as KontoEinzelSaldoMonatHaben " & _
            " FROM " & buchungsTabelle & " WHERE BuObjNr = " & _
             SelectObjNr & " AND BuKontoNr = '" & selectKontoNr & "'"

        Return LetztesObjKontoSelect
    End Function

    ''' <summary>
    ''' Returns "street, postcode city" for an object from ObjDaten, or an empty string when the
    ''' object is missing or the query fails. Example: street "Hauptstr. 1", postcode 12345 and city
    ''' "Musterstadt" give "Hauptstr. 1, 12345 Musterstadt".
    ''' </summary>
    Private Function ObjAnschrift(ByVal ObjNr As Integer) As String
        ' A new connection per call, closed in Finally, so the callers' connections and tables
        ' stay untouched.
        Dim anschriftCon As New hvwDBCon.hvwDBConNET
        Try
            Dim adrZeile As String = ""
            anschriftCon.pfad = Info.HvDbPfadMand
            Dim result As DataTable = anschriftCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & ObjNr)
            If result.Rows.Count = 0 Then Return ""
            adrZeile = result.Rows(0)("ObjAnschrift") & ", " & result.Rows(0)("ObjPlz") & " " & result.Rows(0)("ObjOrt")
            Return adrZeile
        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in ObjAnschrift"
            err.VbStandardFehler(ex)
            Return ""
        Finally
            If Not anschriftCon Is Nothing Then anschriftCon.schließen()
        End Try
    End Function

    ''' <summary>
    ''' Checks an object whose own collective number is 0 against all objects that name it as their
    ''' collective object. True means an inconsistency was shown to the user and the caller aborts
    ''' the fill; False means no object, or only the object itself, refers to it.
    ''' </summary>
    Private Function InnerhalbSammelObjChkSelect(ByVal Pr_ObjNr As Integer) As Boolean
        'Check, ob das innerhalbAuswahlobj eine Sammelobjektnummer ist. Dann diese verarbeiten.

        Obj2Data = Obj2Con.abfrageAusführen("SELECT ObjNummer,ObjSammelObjNr,ObjHvStatusDatum, ObjGueltigBisDatum FROM ObjDaten WHERE ObjSammelObjNr = " & Pr_ObjNr & " ORDER By ObjNummer")

        ' No object refers to this number, so it is an ordinary object.
        If Obj2Data.Rows.Count = 0 Then
            Return False
        Else
            ' With rows ordered by ObjNummer, the last row is the one compared with the object
            ' itself when there is exactly one.
            Dim drInnerhalbSammelObjekt As DataRow = Obj2Data.Rows(Obj2Data.Rows.Count - 1)
            ' And binds tighter than Or: error when more than one object refers to this number, or
            ' exactly one does and it is another object. Example: object 120 referenced by objects
            ' 121 and 122 gives 2 rows and an error.
            If Obj2Data.Rows.Count > 1 Or Obj2Data.Rows.Count = 1 And drInnerhalbSammelObjekt("ObjNummer") <> Pr_ObjNr Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Objekt-Nr: " & Pr_ObjNr & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                                                              "Sammel-Hauptobjekt-Nr: " & Pr_ObjNr & " ist im Objektstamm bei " & Obj2Data.Rows.Count & " Objekten in Feld " & Chr(34) & "Sammelobjekt-Nr:" & Chr(34) & " eingetragen." & Chr(13) & Chr(10) & _
                                                              "Das Sammel-Hauptobjekt " & Pr_ObjNr & " ist im Objekt-Stamm jedoch nicht als SammelObjekt definiert (Sammelobjekt-Nr = 00000)." & Chr(13) & Chr(10) & _
                                                              "Verarbeitung wird abgebrochen" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                                                              "Geben Sie in Objekt-Stamm, bei Objekt-Nr: " & Pr_ObjNr & " in Feld " & Chr(34) & "Sammelobjekt-Nr" & Chr(34) & " die Objektnummer ein und wiederholen Sie diese Verarbeitung.", ToolTipIcon.Error)
                ' True makes TabelleFüllen leave at once.
                Return True
            Else
                drInnerhalbSammelObjekt = Nothing
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' The sum-row option applies only to the accounts/object variant, so it is shown only while
    ''' this button is checked; variant 2 is stored in setting 28.
    ''' </summary>
    Private Sub rdKontenObj_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdKontenObj.CheckedChanged
        chkNurSumme.Visible = rdKontenObj.Checked
        EinstellungenSpeichern(28, 2)
    End Sub

    ''' <summary>
    ''' Builds the balance query for one collective object, object or account, depending on
    ''' SaldenlistenTyp. Each sum is Teil1 + side (S/H) + Teil2 + start date + Teil4, giving a
    ''' subquery from the start date to AbrBisDatum with the booking-type exclusions. The result
    ''' carries KontoSaldoGesamtSoll/Haben from 1 January, KontoSaldoMonatSoll/Haben from
    ''' AbrVonDatum, and account number and name; on error it reports and returns an empty string.
    ''' </summary>
    Private Function SelectBuilder(ByVal Pr_ObjNr As Integer, ByVal Pr_KontoNr As String, ByVal AbrVonDatum As Date, ByVal AbrBisDatum As Date) As String
        Try

            Dim Teil1 As String = ""
            Dim Teil2 As String = ""
            Dim Teil3 As String = ""
            Dim Teil4 As String = ""
            ' The year comes from the Bis period, which DruckVorbereitet requires to share its
            ' year with Ab.
            Dim intAbrJahr As Integer = CDate("01." & inpPeriodeBis.Text).Year

            'BuArtCondition festlegen------->
            Dim NotBuart, NotBuArtEbk, NotBuArtSbk, NotBuArtVug As String
            If chkVugSbk.Checked Then
                NotBuart = "XXXX"
                NotBuArtVug = "XX"
                NotBuArtSbk = "XX"
                NotBuArtEbk = "XX"
            Else
                NotBuart = "90"
                NotBuArtVug = "96"
                NotBuArtSbk = "97"
                NotBuArtEbk = "XX"
            End If


            Select Case Me.SaldenlistenTyp
                ' Collective: sums all member objects through ObjDaten, tying the account to the
                ' outer row's SsKontoNr.
                Case lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenSammel
                    'Sammel
                    Teil1 = "(Select SUM(BuBetrag) FROM ObjDaten INNER JOIN " & buchungsTabelle & " ON ObjDaten.ObjNummer = " & buchungsTabelle & ".BuObjNr WHERE ObjSammelObjNr = " & Pr_ObjNr & " AND BuKontoNr = SSKontoNr AND BuSH = '"
                    Teil2 = "' AND NOT BuArt = '" & NotBuart & "' AND NOT BuArt = '" & NotBuArtVug & "' AND NOT BuArt = '" & NotBuArtSbk & "' AND NOT BuArt = '" & NotBuArtEbk & "' AND BuDatum BETWEEN datevalue('"
                    Teil4 = "') AND datevalue('" & AbrBisDatum & "'))"
                ' Object/accounts: sums one object's bookings on the outer row's SsKontoNr.
                Case lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenObjKto
                    'ObjektKonto
                    Teil1 = "(Select SUM(BuBetrag) from " & buchungsTabelle & " WHERE BuObjNr = " & Pr_ObjNr & " AND BuKontoNr = SsKontoNr AND BuSH = '"
                    Teil2 = "'AND NOT BuArt = '" & NotBuart & "' AND NOT BuArt = '" & NotBuArtVug & "' AND NOT BuArt = '" & NotBuArtSbk & "' AND NOT BuArt = '" & NotBuArtEbk & "' AND BuDatum BETWEEN datevalue('"
                    Teil4 = "') AND datevalue('" & AbrBisDatum & "'))"
                ' Accounts/object: sums one fixed account over all objects.
                Case lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj
                    'KontoObjekt 
                    Teil1 = "(Select SUM(BuBetrag) from " & buchungsTabelle & " WHERE BuKontoNr = '" & Pr_KontoNr & "' AND BuSH = '"
                    Teil2 = "' AND NOT BuArt = '" & NotBuart & "' AND NOT BuArt = '" & NotBuArtVug & "' AND NOT BuArt = '" & NotBuArtSbk & "' AND NOT BuArt = '" & NotBuArtEbk & "' AND BuDatum BETWEEN datevalue('"
                    Teil4 = "') AND datevalue('" & AbrBisDatum & "'))"
            End Select

            Dim GesamtJahresDatumVon As Date = DateSerial(intAbrJahr, 1, 1)
            ' Example: year 2024, AbrVonDatum 01.03.2024 and AbrBisDatum 31.05.2024 give Gesamt
            ' sums for 01.01.2024 to 31.05.2024 and Monat sums for 01.03.2024 to 31.05.2024. Dates
            ' become text in the current culture's format inside datevalue.
            Dim GesamtSaldoMonatSoll = Teil1 & "S" & Teil2 & GesamtJahresDatumVon & Teil4
            Dim GesamtSaldoMonatHaben = Teil1 & "H" & Teil2 & GesamtJahresDatumVon & Teil4
            Dim KontoSaldoMonatSoll = Teil1 & "S" & Teil2 & AbrVonDatum & Teil4
            Dim KontoSaldoMonatHaben = Teil1 & "H" & Teil2 & AbrVonDatum & Teil4


            Dim strKtoOrObjekt As String

            Try
                Select Case Me.SaldenlistenTyp
                    Case lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenSammel, lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenObjKto
                        ' The selection control supplies its own filter fragment for the given
                        ' object or account number, and ")" is appended to it before it is spliced
                        ' into the WHERE clause.
                        strKtoOrObjekt = SachKtoAuswahl.auswObjekt.ktoSelectString(CStr(Pr_ObjNr))
                    Case lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj
                        strKtoOrObjekt = SachKtoAuswahl.auswObjekt.ktoSelectString(Pr_KontoNr)
                    Case Else
                        strKtoOrObjekt = SachKtoAuswahl.auswObjekt.ktoSelectString(CStr(Pr_ObjNr))
                End Select
            Catch
                ' If building the filter fails, the function returns Nothing instead of a query
                ' string.
                Exit Function
            End Try
            strKtoOrObjekt = strKtoOrObjekt & ")"


            Select Case Me.SaldenlistenTyp
                Case lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenSammel
                    ' Collective: joins ObjDaten, balances and the account master, one row per
                    ' account of the year among the member objects.
                    SelectBuilder = "SELECT " & GesamtSaldoMonatSoll & " as KontoSaldoGesamtSoll, " & GesamtSaldoMonatHaben & " as KontoSaldoGesamtHaben, " &
                KontoSaldoMonatSoll & " as KontoSaldoMonatSoll, " & KontoSaldoMonatHaben & " as KontoSaldoMonatHaben, " &
                " ssKontoNr, KontoNr, KontoBezeichnung FROM (ObjDaten INNER JOIN " & saldenTabelle & " ON ObjDaten.ObjNummer = " & saldenTabelle & ".SsObjNr) INNER JOIN ObjKanzleiKontenstamm " &
                " ON (" & saldenTabelle & ".SsKontoNr = ObjKanzleiKontenstamm.KontoNr) AND (" & saldenTabelle & ".SsJJ = ObjKanzleiKontenstamm.KontoJJ)" &
                   " WHERE ObjSammelObjNr = " & Pr_ObjNr & strKtoOrObjekt & " AND SsJJ = " & intAbrJahr &
                   " GROUP BY ssKontoNr, KontoNr, Kontobezeichnung"

                Case lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenObjKto
                    ' Object/accounts: one row per balance-table account of the object in the
                    ' year, ordered by account.
                    SelectBuilder = "SELECT " & GesamtSaldoMonatSoll & " as KontoSaldoGesamtSoll, " & GesamtSaldoMonatHaben & " as KontoSaldoGesamtHaben, " &
                KontoSaldoMonatSoll & " as KontoSaldoMonatSoll, " & KontoSaldoMonatHaben & " as KontoSaldoMonatHaben, " &
                " KontoNr, KontoBezeichnung FROM " & saldenTabelle & " INNER JOIN ObjKanzleiKontenstamm " &
                " ON (" & saldenTabelle & ".SsJJ = ObjKanzleiKontenstamm.KontoJJ) AND (" & saldenTabelle & ".SsKontoNr = ObjKanzleiKontenstamm.KontoNr)" &
                   " WHERE SsObjNr = " & Pr_ObjNr & strKtoOrObjekt & " AND SsJJ = " & intAbrJahr &
                   " ORDER BY SsKontoNr "

                Case lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj
                    ' Accounts/object: restricted to the given account in the year.
                    SelectBuilder = "SELECT " & GesamtSaldoMonatSoll & " as KontoSaldoGesamtSoll, " & GesamtSaldoMonatHaben & " as KontoSaldoGesamtHaben, " &
            KontoSaldoMonatSoll & " as KontoSaldoMonatSoll, " & KontoSaldoMonatHaben & " as KontoSaldoMonatHaben, " &
            " KontoNr, KontoBezeichnung FROM " & saldenTabelle & " INNER JOIN ObjKanzleiKontenstamm " &
            " ON (" & saldenTabelle & ".SsJJ = ObjKanzleiKontenstamm.KontoJJ) AND (" & saldenTabelle & ".SsKontoNr = ObjKanzleiKontenstamm.KontoNr)" &
               " WHERE SsKontoNr = '" & Pr_KontoNr & " ' " & strKtoOrObjekt & " AND SsJJ = " & intAbrJahr &
               " GROUP BY KontoNr, Kontobezeichnung "
            End Select

        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in SelectBuilder"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Print button: chooses the portrait or landscape template, stops if
    ''' funktionen.ClientUpdateIstAlt reports an outdated client for it, fills and binds the data,
    ''' then opens the print dialog. Finally clears inDruckVerarbeitung, which DruckVorbereitet set,
    ''' so the next click can run; exceptions are swallowed.
    ''' </summary>
    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
        ' Ignores clicks while a run is in progress.
        If inDruckVerarbeitung Then Exit Sub
        Try
            Dim Info2VorlageName As String = ""
            If rdHochformat.Checked Then
                Info2VorlageName = Info.HvDbPfadTemplate & "\Templates\Sachkonten Saldenliste_Hoch.lst"
            Else
                Info2VorlageName = Info.HvDbPfadTemplate & "\Templates\Sachkonten Saldenliste_Quer.lst"
            End If
            If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info2VorlageName, False) Then Exit Sub
            ' Stops when preparation fails; the Finally below still clears the flag.
            If Not DruckVorbereitet() Then Exit Sub
            Call DruckToVorschau()

        Catch Ex As Exception

        Finally
            inDruckVerarbeitung = False

        End Try
    End Sub

    ''' <summary>
    ''' Designer button: the same preparation, then the List &amp; Label designer opens on the bound
    ''' data; Finally clears the run flag.
    ''' </summary>
    Private Sub Designer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Designer.Click
        If inDruckVerarbeitung Then Exit Sub
        Try
            If Not DruckVorbereitet() Then Exit Sub
            Call DruckToDesigner()
        Catch Ex As Exception

        Finally
            inDruckVerarbeitung = False

        End Try
    End Sub

    ''' <summary>
    ''' Sets the SELECT clause and ordering that SachKtoAuswahl uses in getTable for the current
    ''' variant; each clause ends at WHERE for the conditions of the selection control.
    ''' buchungsTabelle must already be set, which DruckVorbereitet does before BuildTabelle.
    ''' </summary>
    Private Sub ObjSelect(ByVal BuchJahr As Integer)
        Try
            Select Case Me.SaldenlistenTyp
                Case lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenSammel
                    ' Collective: object rows including ObjSammelObjNr, which TabelleFüllen checks
                    ' for each object.
                    SachKtoAuswahl.SelectKlausel = "SELECT ObjNummer,ObjTypus,ObjSammelObjNr, " & _
                    "ObjVoranmPeriode,ObjFaNr,ObjSteuerNr,ObjReferat,ObjHeObjNr, " & _
                    "ObjHeHeNr,ObjAnschrift,ObjPlz,ObjOrt,ObjHvStatusDatum,ObjGueltigBisDatum FROM ObjDaten WHERE "
                    SachKtoAuswahl.OrderParamter = " ORDER BY ObjNummer"
                Case lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenObjKto

                    If sachKontenDruckArt = SachkontenArt.Sachkonten Then
                        SachKtoAuswahl.SelectKlausel = "SELECT ObjNummer,ObjTypus,ObjAnschrift,ObjPlz, ObjOrt," & _
                        "ObjHvStatusDatum,ObjGueltigBisDatum FROM ObjDaten WHERE "
                        SachKtoAuswahl.OrderParamter = " ORDER BY ObjNummer"
                    Else
                        ' Sub-administration reads addresses; street, postcode and city later form
                        ' the row's address text.
                        SachKtoAuswahl.SelectKlausel = "SELECT ADRNummer, ADRName, ADRName2, " & _
                        " ADRName3, ADRStrasse, ADRPlz, ADROrt FROM AdressStamm WHERE "
                        SachKtoAuswahl.OrderParamter = " ORDER BY ADRNummer"

                    End If
                Case lanteRa.SaldenlistenTyp.SaldenlistenVariante.SachkontenKtoObj
                    ' Accounts/object: accounts with bookings in the year's booking table that
                    ' also exist in the account master of BuchJahr.
                    SachKtoAuswahl.SelectKlausel = "SELECT BuKontoNr,KontoBezeichnung FROM " & _
                    buchungsTabelle & " AS A INNER JOIN ObjKanzleiKontenstamm AS B" & _
                    " ON (A.BuKontoNr = B.KontoNr AND B.KontoJJ = " & BuchJahr & ") WHERE "

                    ' The GROUP BY is handed over as the ordering part and reduces the bookings to
                    ' one row per account.
                    SachKtoAuswahl.OrderParamter = " GROUP BY BuKontoNr,KontoBezeichnung"

            End Select

        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in ObjSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#Region "Druckroutinen"
    ''' <summary>
    ''' Exports one object's or address's rows as a PDF during the object/accounts run. It copies
    ''' the matching rows of ÜbergabeTabelle into PDFÜbergabeTabelle, sets the same report variables
    ''' as DruckVorbereitet, binds the copy to List &amp; Label and has hvwPrinter produce the PDF;
    ''' hvwPrinter must have been created by InitializePrintDialog.
    ''' </summary>
    Private Sub ExportObjektToPDF(ByVal ObjNr As Integer, ByVal bInDoku As Boolean)
        Try
            ' Removes the previous object's rows before copying.
            Dim IsNeu As Boolean = Not IsNothing(PDFÜbergabeTabelle)
            If IsNeu Then PDFÜbergabeTabelle.Rows.Clear()
            ' ObjektNummer is a string column, so the number is compared as quoted text: object 12
            ' matches "12".
            Dim Rows() As DataRow = ÜbergabeTabelle.Select("ObjektNummer = '" & ObjNr.ToString() & "'", "")
            If Rows.Length = 0 Then Exit Sub

            For i As Integer = 0 To Rows.Length - 1
                PDFÜbergabeTabelle.ImportRow(Rows(i))
            Next

            If PDFÜbergabeTabelle.Rows.Count = 0 Then Exit Sub


            ' Cleared first so each exported object starts with a fresh set of variables.
            Info.ListLabel.Variables.Clear()
            Info.ListLabel.Variables.Add("NurSumme", chkNurSumme.Checked)
            Info.ListLabel.Variables.Add("VonPeriode", inpPeriodeAb.Text)
            Info.ListLabel.Variables.Add("BisPeriode", inpPeriodeBis.Text)
            Info.ListLabel.Variables.Add("VonPeriode_Monat", inpPeriodeAb.Text.Substring(0, 2))

            Info.ListLabel.Variables.Add("VonObjNr", SachKtoAuswahl.auswObjekt.vonObjNr)
            Info.ListLabel.Variables.Add("BisObjNr", SachKtoAuswahl.auswObjekt.bisObjNr)
            Info.ListLabel.Variables.Add("Druckvariante", Me.SaldenlistenTyp)
            Info.ListLabel.Variables.Add("SummenZeileDrucken", False)
            Info.ListLabel.Variables.Add("Überschrift", "Sachkonten - Saldenliste")
            Info.ListLabel.Variables.Add("Subverwaltung", (sachKontenDruckArt = SachkontenArt.SubVerwaltung))

            ' Mandant header lines from row 0 of MaData.
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))

            Dim MandantLand As String = ""
            ' A country code, when present, prefixes the postcode with a hyphen: "D" and 12345
            ' give "D-12345" before the city.
            If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                MandantLand = ""
            Else
                MandantLand = MaData.Rows(0)("MandNation") & "-"
            End If

            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", MandantLand & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))
            Application.DoEvents()
            ' Binds only this object's rows, not the full list.
            Info.ListLabel.SetDataBinding(PDFÜbergabeTabelle)
            Application.DoEvents()
            If rdHochformat.Checked Then
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Sachkonten Saldenliste_Hoch.lst"
            Else
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Sachkonten Saldenliste_Quer.lst"
            End If

            ' The same number goes into ObjNr and SubVermieterAdrNr; SubBn tells the printer which
            ' books apply.
            hvwPrinter.ObjNr = ObjNr
            hvwPrinter.SubVermieterAdrNr = ObjNr
            hvwPrinter.SubBn = sachKontenDruckArt = SachkontenArt.SubVerwaltung
            hvwPrinter.DirectPDF("", False)

        Catch ex As Exception
            err.ProgrammName = "frnSachkonten (lanteRa), in ExportObjektToPDF"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the hvwPrinter instance used by ExportObjektToPDF; bInDoku comes from
    ''' funktionen.SaveToDokuVerw and is kept as bInDokuSpeichern. The fill routines dispose it in
    ''' their Finally.
    ''' </summary>
    Private Sub InitializePrintDialog(ByVal bInDoku As Boolean)
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
        hvwPrinter.intArt = 1
        hvwPrinter.bInDokuSpeichern = bInDoku
    End Sub

#End Region

#Region "Variante"

    ''' <summary>
    ''' Stores variant 1 in setting 28.
    ''' </summary>
    Private Sub rdObjKonten_CheckedChanged(sender As Object, e As EventArgs) Handles rdObjKonten.CheckedChanged
        Call EinstellungenSpeichern(28, 1)
    End Sub

    ''' <summary>
    ''' Stores variant 0 in setting 28.
    ''' </summary>
    Private Sub rdSammelObj_CheckedChanged(sender As Object, e As EventArgs) Handles rdSammelObj.CheckedChanged
        Call EinstellungenSpeichern(28, 0)
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' Validates the periods, sets the year-specific table names, fills the transfer table and
    ''' binds it to List &amp; Label with the header variables. It returns False on invalid input,
    ''' an empty result or an error, and sets inDruckVerarbeitung while leaving its reset to the
    ''' calling click handler.
    ''' </summary>
    Private Function DruckVorbereitet() As Boolean
        ' The flag stays set for the whole run, so repeated events cannot start a second
        ' preparation.
        If inDruckVerarbeitung Then Return False 'Wenn dieser Code aufgrund mehrerer Events mehrmals durchlaufen wird.

        Try
            inDruckVerarbeitung = True


            If Not IsDate("01." & inpPeriodeAb.Text) Then
                ' Text "0" means the whole year: Ab becomes "01.<Buchungsjahr>" and Bis
                ' "12.<Buchungsjahr>"; any other invalid text is rejected with a message.
                If inpPeriodeAb.Text = "0" Then
                    inpPeriodeAb.Text = "01." & Info.Buchungsjahr
                Else
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das eingegebene Ab-Datum '" & inpPeriodeAb.Text & _
                    "' ist ungültig.", ToolTipIcon.Error)
                    Return False
                End If
            End If
            If Not IsDate("01." & inpPeriodeBis.Text) Then
                If inpPeriodeBis.Text = "0" Then
                    inpPeriodeBis.Text = "12." & Info.Buchungsjahr
                Else
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das eingegebene Bis-Datum '" & inpPeriodeBis.Text & _
                   "' ist ungültig.", ToolTipIcon.Error)
                    Return False
                End If
            End If

            ' Both months must fall in one year, because each year has its own booking table and
            ' the queries take the year from one period.
            If CDate("01." & inpPeriodeAb.Text).Year <> CDate("01." & inpPeriodeBis.Text).Year Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Die Periodenangaben müssen sich im selben Jahr befinden.", ToolTipIcon.Error)
                inpPeriodeBis.Focus()
                Return False
            End If


            Me.SachKtoAuswahl.PerDatumBuchungsjahr = CDate(inpPeriodeAb.Text).Year
            ' Example: booking year 2024 formats with D4 to "ObjKanzleiBuchungen2024"; the
            ' SubVerwaltung prefix replaces it on the next line.
            buchungsTabelle = "ObjKanzleiBuchungen" & SachKtoAuswahl.PerDatumBuchungsjahr.ToString("D4")
            If sachKontenDruckArt = SachkontenArt.SubVerwaltung Then
                buchungsTabelle = "SubObjKanzleiBuchungen" & SachKtoAuswahl.PerDatumBuchungsjahr.ToString("D4")
            End If
            saldenTabelle = "ObjKanzleiSalden"
            If sachKontenDruckArt = SachkontenArt.SubVerwaltung Then
                saldenTabelle = "SubObjKanzleiSalden"
            End If

            ' Fills ÜbergabeTabelle; in the object/accounts variant this also writes the
            ' per-object PDFs.
            BuildTabelle()
            ' An empty table, including runs that ended early in the fill routines, leads to this
            ' message.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Return False
            End If
            Application.DoEvents()
            ' Variables for the full list used by the preview and the designer.
            Info.ListLabel.Variables.Add("NurSumme", chkNurSumme.Checked)
            Info.ListLabel.Variables.Add("VonPeriode", inpPeriodeAb.Text)
            Info.ListLabel.Variables.Add("BisPeriode", inpPeriodeBis.Text)
            Info.ListLabel.Variables.Add("VonPeriode_Monat", inpPeriodeAb.Text.Substring(0, 2))

            Info.ListLabel.Variables.Add("VonObjNr", SachKtoAuswahl.auswObjekt.vonObjNr)
            Info.ListLabel.Variables.Add("BisObjNr", SachKtoAuswahl.auswObjekt.bisObjNr)
            Info.ListLabel.Variables.Add("Druckvariante", Me.SaldenlistenTyp)
            Info.ListLabel.Variables.Add("SummenZeileDrucken", False)
            Info.ListLabel.Variables.Add("Überschrift", "Sachkonten - Saldenliste")

            Info.ListLabel.Variables.Add("Subverwaltung", (sachKontenDruckArt = SachkontenArt.SubVerwaltung))


            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))

            Dim MandantLand As String = ""
            If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                MandantLand = ""
            Else
                MandantLand = MaData.Rows(0)("MandNation") & "-"
            End If

            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", MandantLand & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))

            ' Preview and designer work on the complete transfer table.
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle)

            If rdHochformat.Checked Then
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Sachkonten Saldenliste_Hoch.lst"
            Else
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Sachkonten Saldenliste_Quer.lst"
            End If

            Return True

        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in BilanzPosVerarbeitung"
            err.VbStandardFehler(ex)
            lblProgress.Text = "Fehler in der Verarbeitung...."

            ' Returns False after reporting; the caller still clears inDruckVerarbeitung.
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Opens the print dialog for the prepared data: List &amp; Label runs in normal print mode
    ''' without its own file and option dialogs, and a new hvwPrinter receives the report text, the
    ''' books flag and the evaluation period, is shown modally and then disposed.
    ''' </summary>
    Private Sub DruckToVorschau()
        Try
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            Info.ListLabel.AutoDestination = combit.ListLabel24.LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()
            lblProgress.Text = "Starte Druckvorgang..."
            ' A separate instance from the one created for the PDF export, which the fill routine
            ' already disposed.
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.bNurSammelPDF = False
            hvwPrinter.intArt = 1
            hvwPrinter.DruckÜbergabeText = "Saldenliste Sachkonten"
            hvwPrinter.SubBn = sachKontenDruckArt = SachkontenArt.SubVerwaltung

            Dim dt As Date
            ' Each period bound is handed on only when its field parses as a date.
            If Date.TryParse(inpPeriodeAb.Text, dt) Then
                hvwPrinter.AuswertAbDatum = CDate(inpPeriodeAb.Text)
            End If
            If Date.TryParse(inpPeriodeBis.Text, dt) Then
                hvwPrinter.AuswertBisDatum = CDate(inpPeriodeBis.Text)
            End If

            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            ' Modal; Dispose runs after the dialog closes.
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()

            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in DruckToVorschau"
            err.VbStandardFehler(ex)
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
        End Try

    End Sub

    ''' <summary>
    ''' Opens the List &amp; Label designer with list project type, allowing a new file; an
    ''' ObjectDisposedException from Design is ignored and other errors are shown as information.
    ''' </summary>
    Private Sub DruckToDesigner()
        Try
            Info.ListLabel.AutoProjectType = combit.ListLabel24.LlProject.List Or combit.ListLabel24.LlProject.FileAlsoNew
            Try
                Info.ListLabel.Design()
            Catch objDispExc As System.ObjectDisposedException
            End Try
            lblProgress.Text = "Verarbeitung beendet."
            Application.DoEvents()
        Catch e As Exception
            MessageBox.Show("Information: " + e.Message + vbCrLf + "This information was generated by a " + "List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub


    ''' <summary>
    ''' Carries range, year, period and booking-type exclusions from the fill routines into
    ''' KontenObjektVerarbeitung, so each account call uses the same values.
    ''' </summary>
    Private Class SaldenObjekt
        Public ObjVon As Integer
        Public ObjBis As Integer
        Public BuchungsJahr As Integer
        Public PeriodeVon As Date
        Public PeriodeBis As Date
        Public NotBuart, NotBuArtVug, NotBuArtSbk, NotBuArtEbk As String
    End Class


End Class
