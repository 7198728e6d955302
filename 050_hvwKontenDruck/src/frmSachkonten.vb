''' <summary>
''' Builds account statements (opening balance plus single bookings with a running balance) for a
''' month range within one booking year, either per object and ledger account or, in the
''' SubVerwaltung mode, per address number, and hands them to the ListLabel report engine. On Load
''' the view is set up from sachKontenDruckArt, the client database is opened and the range defaults
''' to January through the status month. The print and designer buttons both run Hauptverarbeitung,
''' which validates the dates, picks the year's booking table, loads the account list and fills
''' ÜbergabeTabelle through BuildTabelle. While filling, each finished object's rows are exported to
''' its own PDF through the shared hvwPrinter. Afterwards SetListLabelObjekt binds the whole table
''' for the preview or the designer. inDruckVerarbeitung blocks a second run while DoEvents lets
''' clicks through.
''' </summary>
Public Class frmSachkonten
    ''' <summary>
    ''' Client database connection, opened on Load and closed in FormClosing; every query in this
    ''' form goes through it.
    ''' </summary>
    Dim dbMandant As hvwDbAccessor.DbAccessor
    ''' <summary>
    ''' Running balance per account number (SsKontoNr). It is cleared whenever the object or address
    ''' number changes, so balances never carry over between objects.
    ''' </summary>
    Dim SaldoListe As Hashtable
    ''' <summary>
    ''' Result of AllgMandDaten; only row 0 is read, for the letterhead variables.
    ''' </summary>
    Dim MaData As DataTable
    ''' <summary>
    ''' Same columns as ÜbergabeTabelle; it is emptied and refilled with one object's rows before
    ''' each PDF export.
    ''' </summary>
    Dim PDFÜbergabeTabelle As DataTable
    ''' <summary>
    ''' All opening-balance and booking rows of the run; it is sorted at the end and bound to the
    ''' report.
    ''' </summary>
    Dim ÜbergabeTabelle As DataTable
    ''' <summary>
    ''' Account list from BeAuswahl.getTable; rows supply SsObjNr, SsKontoNr, KontoTypus,
    ''' KontoBezeichnung and, in collective mode, ObjSammelObjNr and ObjBezeichnung.
    ''' </summary>
    Dim KtoData As DataTable
    ''' <summary>
    ''' Name of the year's booking table used by BuSelect and GetSollHabenSumme; it is set in
    ''' Hauptverarbeitung and stays empty until then.
    ''' </summary>
    Dim buchungsTabelle As String = ""
    ''' <summary>
    ''' Must be set before the form loads, because ErstelleAnsichtNachArt reads it from the Load
    ''' handler.
    ''' </summary>
    Public sachKontenDruckArt As SachkontenArt = SachkontenArt.Sachkonten

    Private Sub frmSachkonten_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            err.DllName = "hvwKontenDruck"
            ToolBar.Visible = False
            ErstelleAnsichtNachArt()

            dbMandant = New hvwDbAccessor.DbAccessor(Info.HvDbPfadMand, False, Nothing)

            BeAuswahl.init(Info)

            ' The from-field is always January of the status year. With a status month of 5, the
            ' default range is 01 to 05 of that year.
            inpDatumAb.Text = Format(CDate("01.01." & Info.Monatsstatus.Year), "MM.yyyy")
            inpDatumBis.Text = Format(Info.Monatsstatus, "MM.yyyy")

            ' The report designer button is offered only when the user number is 0.
            Designer.Visible = (Info.UserNr = 0)


            ' Needs dbMandant, so it has to run after the connection is created above.
            MaSelect()

            ' Sets core option 107 to 1 here; SetListLabelObjekt and ExportObjektToPDF set it back
            ' to 0 before they bind data.
            Info.ListLabel.Core.LlSetOption(CType(107, combit.ListLabel24.LlOption), 1)

        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only Sachkonten mode shows the collective-object choice. Both modes add the same menu item
    ''' name with a different caption and route its click to ObjAuswahl, which uses the AuswahlArt
    ''' chosen here.
    ''' </summary>
    Private Sub ErstelleAnsichtNachArt()
        gbVariante.Visible = sachKontenDruckArt = SachkontenArt.Sachkonten
        setMenu(False)
        If sachKontenDruckArt = SachkontenArt.Sachkonten Then

            BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.SachKontenAuswahl
            addMenuBarItem("mnuAuswahlObj", "Objekt-Auswahlhilfe", "")
            AddHandler MenuBar.Items("mnuAuswahlObj").Click, AddressOf ObjAuswahl
        ElseIf sachKontenDruckArt = SachkontenArt.SubVerwaltung Then

            BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.SubVerwaltung
            addMenuBarItem("mnuAuswahlObj", "Adress-Auswahlhilfe", "")
            AddHandler MenuBar.Items("mnuAuswahlObj").Click, AddressOf ObjAuswahl
        End If
    End Sub

    Private Sub frmSachkonten_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Skipped when Load failed before the connection was created.
        If dbMandant IsNot Nothing Then
            dbMandant.DbClose()
        End If
    End Sub


    Private Sub Designer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Designer.Click
        ' inDruckVerarbeitung is set by Hauptverarbeitung and cleared in Finally, so a click
        ' during a running job returns at once.
        If inDruckVerarbeitung Then Exit Sub
        Try
            ' Uses the same preparation as printing, so the designer opens with the real data
            ' bound.
            If Not Hauptverarbeitung() Then Exit Sub
            SetListLabelObjekt()

            ' Project type value 32770 is set before Design.
            Info.ListLabel.AutoProjectType = CType(32770, combit.ListLabel24.LlProject)

            Application.DoEvents()
            ' An ObjectDisposedException from Design is swallowed here and never reaches the outer
            ' error handler.
            Try
                Info.ListLabel.Design()
            Catch ex As ObjectDisposedException

            End Try

        Catch ex As Exception
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmSachkonten, in Designer_Click"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    Private Sub DruckStarten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DruckStarten.Click
        Dim template As String = "\Templates\Kontoauszug Sachkonten.lst"
        ' The template must match the one SetListLabelObjekt later loads for the same radio
        ' choice.
        If rdSammelObj.Checked = True Then
            template = "\Templates\Kontoauszug Sachkonten (SammelObj).lst"
        End If
        ' The version check runs before the reentry guard, and an outdated client ends the click
        ' without any processing.
        If Funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate & template, False) Then Exit Sub


        If inDruckVerarbeitung Then Exit Sub
        Try
            If Not Hauptverarbeitung() Then Exit Sub
            SetListLabelObjekt()
            DruckIntoVorschau()
        Catch ex As Exception
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmSachkonten, in Druck_Starten"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>
    ''' Returns False on invalid dates, a Nothing account list or an empty result. It sets the busy
    ''' flag first, so the callers' Finally clears it even on an early return.
    ''' </summary>
    Private Function Hauptverarbeitung() As Boolean
        Try
            inDruckVerarbeitung = True
            If Not DatumCheck() Then Return False
            BeAuswahl.PerDatumBuchungsjahr = CDate(inpDatumAb.Text).Year
            ' The year is zero-padded to four digits, so a from-date in year 2023 selects
            ' ObjKanzleiBuchungen2023, or SubObjKanzleiBuchungen2023 in SubVerwaltung mode.
            buchungsTabelle = "ObjKanzleiBuchungen" & BeAuswahl.PerDatumBuchungsjahr.ToString("D4")
            If sachKontenDruckArt = SachkontenArt.SubVerwaltung Then
                buchungsTabelle = "SubObjKanzleiBuchungen" & BeAuswahl.PerDatumBuchungsjahr.ToString("D4")
            End If
            lblProgress.Text = "Beginne Verarbeitung..."

            BeAuswahl.bSachkontenSammelObj = rdSammelObj.Checked
            ' ObjBezeichner tells the selection which column identifies the object: the collective
            ' object number or the single object number.
            If rdSammelObj.Checked Then
                BeAuswahl.ObjBezeichner = "ObjSammelObjNr"
            Else
                BeAuswahl.ObjBezeichner = "SsObjNr"
            End If

            ' A Nothing result ends the run before any table is built.
            KtoData = BeAuswahl.getTable(CDate(inpDatumAb.Text), CDate(inpDatumBis.Text), Nothing)
            If KtoData Is Nothing Then Return False
            ' Besides filling ÜbergabeTabelle, this already writes one PDF per object.
            BuildTabelle()
            progBar.Maximum = 4
            ' Progress restarts at zero for the report phase; the later PerformStep calls in
            ' SetListLabelObjekt and DruckIntoVorschau continue from here.
            progBar.Value = 0
            progBar.PerformStep()
            ' Also reached when filling failed, because the error handlers leave a partly filled
            ' or empty table behind.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                progBar.Value = progBar.Maximum
                lblProgress.Text = "Kein Datensatz gefunden !"
                Return False
            End If

            Return True
        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in Hauptverarbeitung"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Columns are added by name only, so each one has type String. Amounts and numbers are stored
    ''' as text, and the later sort on ObjNr and Konto compares text.
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            ÜbergabeTabelle = New DataTable
            ÜbergabeTabelle.TableName = "Tabelle"
            ÜbergabeTabelle.Columns.Add("ObjNr")
            ÜbergabeTabelle.Columns.Add("ObjBezeichnung")
            ÜbergabeTabelle.Columns.Add("Konto")
            ÜbergabeTabelle.Columns.Add("KontoBezeichnung")
            ÜbergabeTabelle.Columns.Add("ObjKontoZusammen")

            ÜbergabeTabelle.Columns.Add("Datum")
            ÜbergabeTabelle.Columns.Add("Beleg")
            ÜbergabeTabelle.Columns.Add("Journal")

            ÜbergabeTabelle.Columns.Add("Text")
            ÜbergabeTabelle.Columns.Add("Soll")
            ÜbergabeTabelle.Columns.Add("Haben")
            ÜbergabeTabelle.Columns.Add("GebuchteUst")
            ÜbergabeTabelle.Columns.Add("Saldo")
            ÜbergabeTabelle.Columns.Add("Gegenkonto")
            ÜbergabeTabelle.Columns.Add("SammelObjNr")
            ÜbergabeTabelle.Columns.Add("SammelObjBezeichnung")

            PDFÜbergabeTabelle = New DataTable
            PDFÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName
            ' Clone copies the schema and table name but no rows; the empty copy is later filled
            ' per object by ExportObjektToPDF.
            PDFÜbergabeTabelle = ÜbergabeTabelle.Clone
            If sachKontenDruckArt = SachkontenArt.Sachkonten Then
                TabelleFüllen()
            Else
                TabelleFüllenSubverwaltung()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks KtoData in its given order and relies on the rows of one object being consecutive.
    ''' Each change of SsObjNr exports the previous object's rows before processing the new one, and
    ''' the last object is exported after the loop.
    ''' </summary>
    Private Sub TabelleFüllen()
        Try
            Dim abDatum As DateTime = CDate(inpDatumAb.Text)
            ' The to-month is extended to its last day, so bookings of the whole final month are
            ' included.
            Dim bisDatum As DateTime = Funktionen.dhLastDayinMonth(CDate(inpDatumBis.Text))
            ' Creates the hvwPrinter that ExportObjektToPDF uses; the Finally block disposes it.
            Dim bInDoku As Boolean = Funktionen.SaveToDokuVerw(Info)
            InitializePrintDialog(bInDoku)
            SaldoListe = New Hashtable

            Dim aktObjNr As Int64 = 0
            Dim aktObjBez As String = ""
            Dim aktSammelObjBez As String = ""
            Dim kontoRow As DataTable
            For Each kontoZeile As DataRow In KtoData.Rows
                Dim objNr As Integer = kontoZeile("SsObjNr")
                ' Global properties are created once if the list of blocked objects is not yet
                ' loaded.
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                ' Accounts of blocked objects are skipped completely, including their opening
                ' balance.
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing AndAlso GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(objNr) Then
                    Continue For
                End If
                Dim objNummer As Integer = kontoZeile("SsObjNr")

                ' In collective mode, accounts with object number 0 are left out.
                If objNummer = 0 And rdSammelObj.Checked = True Then Continue For

                If Not aktObjNr = objNummer Then
                    ' aktObjNr starts at 0, so nothing is exported before the first object has
                    ' been processed.
                    If aktObjNr > 0 Then
                        ExportObjektToPDF(CInt(aktObjNr), bInDoku)
                    End If
                    aktObjBez = GetObjektBezeichnung(objNummer)
                    aktObjNr = objNummer
                    aktSammelObjBez = ""
                    If rdSammelObj.Checked Then
                        ' Finds the collective object's own row in KtoData to read its name. If it
                        ' has no account row there, the name stays empty.
                        Dim rows() As DataRow = KtoData.Select("SsObjNr = " & kontoZeile("ObjSammelObjNr"), "")
                        If rows.Length > 0 Then aktSammelObjBez = rows(0).Item("ObjBezeichnung")
                    End If
                    ' Each object starts its balances from zero.
                    SaldoListe.Clear()
                End If
                lblProgress.Text = "Verarbeite Datensätze.... " & Funktionen.FormatierteObjNr(objNummer) & "-" & kontoZeile("SsKontoNr")

                progBar.PerformStep()
                Application.DoEvents()
                ' BuSelect returns Nothing only when its query threw. An empty result still
                ' produces the opening balance row.
                kontoRow = BuSelect(objNummer, kontoZeile("SsKontoNr"), abDatum, bisDatum)

                If kontoRow Is Nothing Then Continue For

                ' The opening balance goes first so that SaldoListe holds it before the booking
                ' rows add to it.
                SaldovortragsZeile(abDatum, kontoZeile, aktObjBez, aktSammelObjBez)
                For Each ktoZeile As DataRow In kontoRow.Rows
                    NeueEinzelbuchungsZeile(kontoZeile, ktoZeile, aktObjBez, aktSammelObjBez)
                Next
            Next

            If ÜbergabeTabelle.Rows.Count = 0 Then Exit Sub  ' keine Daten 
            ' The loop exports only on a change of object, so the last object is exported here.
            ExportObjektToPDF(CInt(aktObjNr), bInDoku)
            ' Table sortieren
            Dim v As DataView = New DataView(ÜbergabeTabelle)
            ' ToTable replaces the table with a sorted copy; the per-object PDFs were already
            ' written from the unsorted rows.
            If rdSammelObj.Checked = False Then
                v.Sort = "ObjNr, Konto"
            Else
                v.Sort = "SammelObjNr, Konto"
            End If
            ÜbergabeTabelle = v.ToTable


        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in TabelleFüllen"
            err.VbStandardFehler(ex)

        Finally
            ' Disposes the export printer after all objects; DruckIntoVorschau later creates its
            ' own instance.
            If hvwPrinter IsNot Nothing Then
                hvwPrinter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as TabelleFüllen, but SsObjNr holds an address number. There is no blocked-object
    ''' check and no collective object, and names come from the address data.
    ''' </summary>
    Private Sub TabelleFüllenSubverwaltung()
        Try
            Dim abDatum As DateTime = CDate(inpDatumAb.Text)
            Dim bisDatum As DateTime = Funktionen.dhLastDayinMonth(CDate(inpDatumBis.Text))
            Dim bInDoku As Boolean = Funktionen.SaveToDokuVerw(Info)
            InitializePrintDialog(bInDoku)
            SaldoListe = New Hashtable

            Dim aktURNr As Integer = 0
            Dim aktObjBez As String = ""

            For Each kontoZeile As DataRow In KtoData.Rows
                Dim URNr As Integer = kontoZeile("SsObjNr")
                If Not aktURNr = URNr Then
                    If aktURNr > 0 Then
                        ExportObjektToPDF(aktURNr, bInDoku)
                    End If
                    ' The display name is resolved from the address rather than from ObjDaten.
                    aktObjBez = Funktionen.getAdressName(URNr, Info, False, True, False)
                    aktURNr = URNr

                    SaldoListe.Clear()
                End If
                lblProgress.Text = "Verarbeite Datensätze.... " & Funktionen.FormatierteObjNr(URNr) & "-" & kontoZeile("SsKontoNr")

                progBar.PerformStep()
                Application.DoEvents()
                Dim kontoRow As DataTable = BuSelect(URNr, kontoZeile("SsKontoNr"), abDatum, bisDatum)

                If kontoRow Is Nothing Then Continue For


                ' No collective name exists in this mode, so empty strings are passed.
                SaldovortragsZeile(abDatum, kontoZeile, aktObjBez, "")
                For Each ktoZeile As DataRow In kontoRow.Rows
                    NeueEinzelbuchungsZeile(kontoZeile, ktoZeile, aktObjBez, "")
                Next
            Next

            If ÜbergabeTabelle.Rows.Count = 0 Then Exit Sub  ' keine Daten 
            ' Exports the last address, which the loop never reaches through a change of number.
            ExportObjektToPDF(aktURNr, bInDoku)
            ' Table sortieren
            Dim v As DataView = New DataView(ÜbergabeTabelle)
            If rdSammelObj.Checked = False Then
                v.Sort = "ObjNr, Konto"
            Else
                v.Sort = "SammelObjNr, Konto"
            End If
            ÜbergabeTabelle = v.ToTable


        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in TabelleFüllen"
            err.VbStandardFehler(ex)

        Finally
            If hvwPrinter IsNot Nothing Then
                hvwPrinter.Dispose()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Sums the bookings from January 1 of the from-year up to the day before the from-date. The
    ''' debit-minus-credit result seeds SaldoListe for the following booking rows.
    ''' </summary>
    Private Sub SaldovortragsZeile(ByVal abDatum As DateTime, ByVal kontoZeile As DataRow, ByVal objBezeichnung As String, sammelObjBezeichnung As String)
        Try
            Dim anfangsJahresDatum As DateTime = CDate("01.01." & abDatum.Year)
            ' A from-date in January adds no row and no SaldoListe entry; the first booking row
            ' then creates the entry.
            If Not anfangsJahresDatum < abDatum Then
                Return
            End If
            Dim kontoNr As String = kontoZeile("SsKontoNr")

            ' Die Salden werden aufsummiert dai es unterschiedliche saldovortragszeilen geben kann,
            ' auch wenn bei der Periode 1 Monat dargestellt wird.
            Dim saldoOP As DateTime = DateAdd(DateInterval.Month, -1, abDatum)
            ' The string deliberately ends with "BuSH = " so that GetSollHabenSumme can append the
            ' quoted S or H. Apostrophes in the account number are doubled.
            Dim sollHabenWhereString As String = " BuObjNr = " & kontoZeile("SsObjNr") & " AND BuKontonr = '" & Replace(kontoNr, "'", "''") &
                "'" & " AND NOT Budatum < datevalue('" & anfangsJahresDatum & "')" &
                " AND Budatum < datevalue('" & abDatum & "')" & " AND BuSH = "

            ' A missing or NULL sum comes back as 0.
            Dim saldoS As Decimal = GetSollHabenSumme(sollHabenWhereString, "S")
            Dim saldoH As Decimal = GetSollHabenSumme(sollHabenWhereString, "H")

            ' Example: debit 500 and credit 200 give an opening balance of 300.
            Dim wert As Decimal = saldoS - saldoH

            Dim dRow As DataRow = InitialisiereDruckZeile(kontoZeile, objBezeichnung, sammelObjBezeichnung)
            dRow("Datum") = ""
            dRow("Beleg") = ""
            dRow("Journal") = ""
            ' A from-date in month 4 labels the row "Saldovortrag 01.yyyy - 03.yyyy", because
            ' saldoOP is one month before the from-date.
            dRow("Text") = "Saldovortrag " & Format(anfangsJahresDatum, "MM.yyyy") & " - " & Format(saldoOP, "MM.yyyy")
            dRow("Soll") = saldoS
            dRow("Haben") = saldoH
            dRow("Saldo") = wert
            dRow("GebuchteUst") = ""
            dRow("Gegenkonto") = ""

            ' The row is printed only when there is movement, but the balance is recorded either
            ' way.
            If saldoS <> 0 Or saldoH <> 0 Then
                ÜbergabeTabelle.Rows.Add(dRow)
            End If

            If SaldoListe.ContainsKey(kontoNr) Then
                SaldoListe(kontoNr) += wert
            Else
                SaldoListe.Add(kontoNr, wert)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in SaldovortragsZeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returning Nothing from a Decimal function yields 0, so an empty result, a NULL sum or an
    ''' error all count as zero.
    ''' </summary>
    Private Function GetSollHabenSumme(ByVal whereString As String, ByVal sollHaben As String) As Decimal
        Try

            Dim kontoOpTable As DataTable = dbMandant.GetDatenAsDataTable("SELECT SUM(BuBetrag) as BuSumme FROM " & buchungsTabelle & " WHERE " & whereString & "'" & sollHaben & "'")
            If kontoOpTable Is Nothing OrElse kontoOpTable.Rows.Count = 0 OrElse kontoOpTable.Rows(0).IsNull("BuSumme") Then Return Nothing
            Return kontoOpTable.Rows(0).Item("BuSumme")
        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in GetSollHabenSumme"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sets the report variables, binds the full ÜbergabeTabelle and selects the project template.
    ''' MaData must contain row 0; otherwise the exception reaches the caller's handler.
    ''' </summary>
    Private Sub SetListLabelObjekt()
        ''Listlabel Variablen
        Try

            ' The empty Catch means a failure while adding the period variables is ignored.
            Info.ListLabel.Variables.Add("BewegungenVon", inpDatumAb.Text)
            Info.ListLabel.Variables.Add("BewegungenBis", inpDatumBis.Text)
        Catch
        End Try


        ' Mandanten Daten
        Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
        Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
        Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
        Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
        Dim land As String = ""
        ' A nation prefix is added only when one is filled, for example "D" with postcode 12345
        ' gives "D-12345 Ort".
        If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
            land = ""
        Else
            land = MaData.Rows(0)("MandNation") & "-"
        End If
        Info.ListLabel.Variables.Add("MandantZusatzAnschrift", land & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))

        Info.ListLabel.Core.LlSetOption(CType(107, combit.ListLabel24.LlOption), 0)
        Application.DoEvents()

        Info.ListLabel.SetDataBinding(ÜbergabeTabelle)

        progBar.PerformStep()
        Application.DoEvents()

        'Projekt
        Dim project_file As String = "\Templates\Kontoauszug Sachkonten.lst"
        ' Uses the same template choice as the version check in DruckStarten_Click.
        If rdSammelObj.Checked = True Then
            project_file = "\Templates\Kontoauszug Sachkonten (SammelObj).lst"
        End If

        Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & project_file

        progBar.PerformStep()
        lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Configures automatic output without file or option dialogs, then shows a fresh print dialog
    ''' modally and disposes it afterwards.
    ''' </summary>
    Private Sub DruckIntoVorschau()
        progBar.PerformStep()
        Application.DoEvents()

        Info.ListLabel.AutoShowSelectFile = False

        Application.DoEvents()

        ' Destination value 256 is set for the automatic print.
        Info.ListLabel.AutoDestination = CType(256, combit.ListLabel24.LlPrintMode)

        lblProgress.Text = "Druckerauswahl..."

        Info.ListLabel.AutoShowPrintOptions = False
        progBar.PerformStep()
        Application.DoEvents()
        lblProgress.Text = "Starte Druckvorgang..."

        ' This is a new instance, because the one used for the PDF exports was disposed at the end
        ' of filling.
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.bNurSammelPDF = False
        hvwPrinter.intArt = 1
        hvwPrinter.DruckÜbergabeText = "Kontoauszug Sachkonten"
        hvwPrinter.SubBn = sachKontenDruckArt = SachkontenArt.SubVerwaltung
        Dim datum As Date
        ' The period is passed to the dialog only if the field text parses as a date.
        If Date.TryParse(inpDatumAb.Text, datum) Then
            hvwPrinter.AuswertAbDatum = inpDatumAb.Text
        End If
        If Date.TryParse(inpDatumBis.Text, datum) Then
            hvwPrinter.AuswertBisDatum = inpDatumBis.Text
        End If
        hvwPrinter.init(Info, "Kontoauszug Sachkonten Excel.lst", "1", "0", "1", "1", "1", "1")
        hvwPrinter.ShowDialog()
        hvwPrinter.Dispose()
    End Sub

    ''' <summary>
    ''' Accepts only valid dates with from not after to, both in the same year. A year other than
    ''' the booking year needs the user's confirmation. Example: from 03 to 02 of the same year
    ''' fails the order check.
    ''' </summary>
    Private Function DatumCheck() As Boolean
        If IsDate(inpDatumAb.Text) And IsDate(inpDatumBis.Text) Then
            If CDate(inpDatumAb.Text) <= CDate(inpDatumBis.Text) Then
                If CDate(inpDatumAb.Text).Year = CDate(inpDatumBis.Text).Year Then
                    If CDate(inpDatumAb.Text).Year = Info.Buchungsjahr Then
                        Return True
                    Else
                        If MsgBox("Das eingegebene Jahr unterscheidet sich vom Buchungsjahr (" & Info.Buchungsjahr & ")Soll die Verarbeitung fortgesetzt werden?", MsgBoxStyle.YesNo, "Weiterverarbeiten?") = MsgBoxResult.Yes Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                Else
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Eingegebenes Ab-Datum unterscheidet sich in der Jahreszahl von Bis-Datum.", ToolTipIcon.Error)
                    Return False
                End If
            Else
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Eingegebenes Ab-Datum muss vor Bis-Datum liegen.", ToolTipIcon.Error)
                Return False
            End If
        Else
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Eingegebene Datumsangaben sind keine gültigen Datumsformate.", ToolTipIcon.Error)
            Return False
        End If
    End Function

    Private Sub ObjAuswahl()
        Try
            ' Opens the selection help configured by ErstelleAnsichtNachArt.
            BeAuswahl.Auswahlhilfe()
        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in ObjektAuswahl"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' Mandant Tabelle Abfragen 
    Private Sub MaSelect()
        ' If the query fails, MaData stays Nothing and the later letterhead code fails.
        Try
            MaData = dbMandant.GetDatenAsDataTable("SELECT * FROM AllgMandDaten")
        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in MaSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both range limits are inclusive (NOT &lt; and NOT &gt;). The ordering by date, receipt and
    ''' booking number fixes the order in which NeueEinzelbuchungsZeile builds the running balance.
    ''' After an exception the function falls off its end and returns Nothing.
    ''' </summary>
    Private Function BuSelect(ByVal ObjNr As Integer, ByVal KontoNr As String, ByVal AbDatum As DateTime,
                              ByVal BisDatum As DateTime) As DataTable
        Try

            Return dbMandant.GetDatenAsDataTable("SELECT * FROM " & buchungsTabelle & " WHERE BuObjNr = " & CStr(ObjNr) _
                & " AND BuKontonr = '" & Replace(KontoNr, "'", "''") & "'" _
                                          & " AND NOT Budatum < datevalue('" & AbDatum & "')" _
                                          & " AND NOT Budatum > datevalue('" & BisDatum & "')" _
                                          & " ORDER BY BuObjNr, BuKontoNr, Budatum, BuBelegNr, BuNr ")
        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in BuSelect"
            err.VbStandardFehler(ex)
        End Try
    End Function

    Private Function GetObjektBezeichnung(ObjNr As Integer) As String
        Try
            ' Returns "" for an unknown object or a NULL description.
            Dim data As DataTable = dbMandant.GetDatenAsDataTable("SELECT ObjNummer, ObjBezeichnung FROM ObjDaten WHERE ObjNummer = " & CStr(ObjNr))
            If data Is Nothing OrElse data.Rows.Count = 0 OrElse data.Rows(0).IsNull("ObjBezeichnung") Then Return ""
            Return data.Rows(0).Item("ObjBezeichnung")
        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in ObjSelect"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Copies one object's rows from ÜbergabeTabelle into the emptied PDF table, rebuilds the
    ''' report variables, binds that table and writes a PDF directly through hvwPrinter. It exits
    ''' without output when no rows match.
    ''' </summary>
    Private Sub ExportObjektToPDF(ByVal ObjNr As Integer, bInDoku As Boolean)
        Try
            If Not IsNothing(PDFÜbergabeTabelle) Then PDFÜbergabeTabelle.Rows.Clear()
            Dim rows() As DataRow = ÜbergabeTabelle.Select("ObjNr = " & ObjNr, "")
            If rows.Length = 0 Then Exit Sub
            For X As Integer = 0 To rows.Length - 1
                PDFÜbergabeTabelle.ImportRow(rows(X))
            Next
            If PDFÜbergabeTabelle.Rows.Count = 0 Then Exit Sub
            Dim filename As String = ""
            Dim Datum1 As Date
            Dim Datum2 As Date
            If Not Date.TryParse(inpDatumAb.Text, Datum1) Then
                ' Unparsable fields fall back to a wide fixed range, so a file name can still be
                ' built.
                Datum1 = CDate("01.01.1900")
            End If
            If Not Date.TryParse(inpDatumBis.Text, Datum2) Then
                Datum2 = CDate("31.12.2099")
            End If
            ' The name has the form Kontoauszug_<formatted number>_MM_yyyy-MM_yyyy.pdf and covers
            ' the from-month and to-month.
            filename = "Kontoauszug_" & Funktionen.FormatierteObjNr(ObjNr) & "_" & Format(Datum1, "MM_yyyy") & "-" & Format(Datum2, "MM_yyyy") & ".pdf"
            ' Each export starts from an empty variable set before the letterhead and period
            ' variables are added again.
            Info.ListLabel.Variables.Clear()
            Info.ListLabel.Variables.Add("BewegungenVon", inpDatumAb.Text)
            Info.ListLabel.Variables.Add("BewegungenBis", inpDatumBis.Text)

            ' Mandanten Daten
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
            Dim land As String = ""
            If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                land = ""
            Else
                land = MaData.Rows(0)("MandNation") & "-"
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", land & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))

            Info.ListLabel.Core.LlSetOption(CType(107, combit.ListLabel24.LlOption), 0)
            Application.DoEvents()

            Info.ListLabel.SetDataBinding(PDFÜbergabeTabelle)
            Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Kontoauszug Sachkonten.lst"

            Application.DoEvents()
            ' The same number is passed as address number and as object number; SubBn tells the
            ' dialog which meaning applies.
            hvwPrinter.SubVermieterAdrNr = ObjNr
            hvwPrinter.ObjNr = ObjNr
            hvwPrinter.SubBn = sachKontenDruckArt = SachkontenArt.SubVerwaltung
            hvwPrinter.DirectPDF(filename, False)

        Catch ex As Exception
            err.ProgrammName = "frmSachkonten (hvwKontenDruck), in ExportObjektToPDF"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Prepares the shared dialog for silent PDF export. bInDoku decides whether the PDFs are also
    ''' stored in the document management.
    ''' </summary>
    Private Sub InitializePrintDialog(bInDoku As Boolean)
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Info, Nothing, "1", "0", "1", "1", "1", "1")
        hvwPrinter.intArt = 1
        hvwPrinter.bInDokuSpeichern = bInDoku
    End Sub

    ''' <summary>
    ''' Adds one booking row and continues the account's running balance in SaldoListe. Example: a
    ''' balance of 300, then debit 100, gives 400; a following credit of 50 gives 350.
    ''' </summary>
    Private Sub NeueEinzelbuchungsZeile(ByVal kontoZeile As DataRow, ByVal buRow As DataRow, ByVal objBezeichnung As String, sammelObjBezeichnung As String)
        Try
            Dim dRow As DataRow = InitialisiereDruckZeile(kontoZeile, objBezeichnung, sammelObjBezeichnung)
            dRow("Datum") = Format(buRow("BuDatum"), "dd.MM.yy")
            dRow("Beleg") = buRow("BuBelegNr")
            dRow("Journal") = buRow("BuJournalNr")
            dRow("Text") = buRow("BuText1") & " " & buRow("BuText2")
            Dim uStBetrag As Decimal = buRow("BuUstBetrag")
            ' VAT on debit bookings is shown negated.
            If buRow("BuSh") = "S" Then
                uStBetrag = uStBetrag * -1
            End If
            dRow("GebuchteUst") = uStBetrag
            dRow("Gegenkonto") = buRow("BuGegKontoNr")

            Dim haben As Decimal = 0.0
            Dim soll As Decimal = 0.0
            Dim kontoNr As String = kontoZeile("SsKontoNr")
            ' A BuSh other than S or H leaves both amounts at 0 and both columns unset, so the row
            ' repeats the previous balance.
            If buRow("BuSh") = "S" Then
                dRow("Soll") = buRow("BuBetrag")
                dRow("Haben") = ""

                soll = buRow("BuBetrag")
            ElseIf buRow("BuSh") = "H" Then
                dRow("Haben") = buRow("BuBetrag")
                dRow("Soll") = ""
                haben = buRow("BuBetrag")
            End If
            If SaldoListe.ContainsKey(kontoNr) Then
                SaldoListe(kontoNr) += soll - haben
            Else
                ' Without an opening balance entry, the first booking starts the balance from
                ' zero.
                SaldoListe.Add(kontoNr, soll - haben)
            End If
            dRow("Saldo") = SaldoListe(kontoNr)

            'Neue(r) Datensatz/Zeile  hinzufügen
            ÜbergabeTabelle.Rows.Add(dRow)

        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in NeueEinzelbuchungsZeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds but does not add a row with the object and account columns. Accounts of KontoTypus 0
    ''' get a fixed description instead of the object name. After an error a blank row is returned,
    ''' so callers still get a row.
    ''' </summary>
    Private Function InitialisiereDruckZeile(ByVal kontoZeile As DataRow, ByVal objBezeichnung As String, sammelObjBezeichnung As String) As DataRow
        Try
            Dim objNr As Integer = kontoZeile("SsObjNr")

            Dim dRow As DataRow = ÜbergabeTabelle.NewRow
            ' ObjNr holds the formatted number, while ObjKontoZusammen below uses the raw number.
            dRow("ObjNr") = Funktionen.FormatierteObjNr(objNr)

            If kontoZeile("KontoTypus") = 0 Then
                objBezeichnung = "Sachkontenbereich ohne Objekte"
            End If
            dRow("ObjBezeichnung") = objBezeichnung

            dRow("Konto") = kontoZeile("SsKontoNr")
            dRow("KontoBezeichnung") = kontoZeile("KontoBezeichnung")
            dRow("ObjKontoZusammen") = CStr(objNr) & "-" & kontoZeile("SsKontoNr")
            ' SammelObjNr is "0" unless collective mode is active.
            dRow("SammelObjNr") = "0"
            If rdSammelObj.Checked Then
                dRow("SammelObjNr") = kontoZeile("ObjSammelObjNr")
                dRow("SammelObjBezeichnung") = sammelObjBezeichnung
            End If

            Return dRow
        Catch ex As Exception
            err.ProgrammName = "frmSachkonten, in InitialisiereListLabelZeile"
            err.VbStandardFehler(ex)
            Return ÜbergabeTabelle.NewRow
        End Try
    End Function

    ''' <summary>
    ''' Values stored in sachKontenDruckArt; they decide the booking table, the fill method and the
    ''' selection help.
    ''' </summary>
    Public Enum SachkontenArt
        Sachkonten = 0
        SubVerwaltung = 1
    End Enum

End Class
