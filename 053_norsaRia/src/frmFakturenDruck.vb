' Produces invoices or delivery notes, depending on Lieferscheine, for the orders that
' AuftragAuswahl returns. The OK button hands each order to a FakturaLieferschDruck instance,
' together with its line items from AbDaten joined with ArDaten and an address from
' funktionen.getAdresse. It then saves the order table back through AuftragAuswahl.DbUpdate. The
' designer button instead runs BuildTabelle and TabelleFüllen. These turn every order into three
' linked transfer tables (header, lines, sums) keyed by a running ID, assign invoice numbers
' through AfChkSelect and open the List & Label designer on the result. Two orderings are required
' inside TabelleFüllen: AdData must be loaded before AdresseBilden reads it, and AfFakturenDatum
' must be set before GegKontoNrErmitteln uses its year.
Imports sylavoAuswahlhilfen.AuftragsAuswahl
Imports norsaRia.FakturaLieferschDruck
Imports hvwDBCon
Imports combit.ListLabel24
Imports combit.ListLabel24.Preview
Imports quariRa
Imports quariRa.funktionen
Imports sylavoAllgError

''' <summary>
''' Each hvwDBConNET field gets its database path in Load and is closed together with the others in
''' DatenbankenSchließen. The DataTable fields hold the latest query result and are shared between
''' methods instead of being passed as arguments.
''' </summary>
Public Class frmFakturenDruck
    Inherits quariRa.hvwStandardForm
    ''' <summary>
    ''' Public and read in Load to pick the date label and DruckVariante, so it has to be set before
    ''' the form loads. TabelleFüllen and the printing code read it again to choose headings, price
    ''' columns, sum rows and the template file.
    ''' </summary>
    Public Lieferscheine As Boolean = False
    Public AuswertArt As Integer = 2
    ''' <summary>
    ''' Highest AfAuftrNr of AfBelegArtCode 1 found by AfSelect when the form loads; it is only
    ''' shown in lblLetzteAfAuftrNr.
    ''' </summary>
    Dim LetzteAfAuftrNr As Long
    Dim ungleichDebitor As Boolean
    ''' <summary>
    ''' Order table. AfSelect fills it with all AfBelegArtCode 1 orders on load, and TabelleFüllen
    ''' and cmdOk_Click replace it with the result of AuftragAuswahl.getTable, whose edits such as
    ''' new invoice numbers are written back by AuftragAuswahl.DbUpdate.
    ''' </summary>
    Dim AfData As DataTable
    Dim AfCon As New hvwDBConNET

    ''' <summary>
    ''' Holds only AfRechNr and AfFakturenDatum of every AfBelegArtCode 1 order; AfChkSelect reads
    ''' it to find the highest invoice number.
    ''' </summary>
    Dim AfChkData As DataTable
    Dim AfChkCon As New hvwDBConNET

    ''' <summary>
    ''' Address row of the order being processed. TabelleFüllen fills it from AdDaten,
    ''' HauseigentümerDaten or the BestandnehmerDaten join depending on AfBuchungsArt, and
    ''' AdresseBilden reads its first row, so for each order the query has to run before
    ''' AdresseBilden.
    ''' </summary>
    Dim AdData As DataTable
    Dim AdCon As New hvwDBConNET
    Dim AbData As DataTable
    Dim AbCon As New hvwDBConNET
    Dim ArData As DataTable
    Dim ArCon As New hvwDBConNET
    Dim KntoData As DataTable
    Dim KntoCon As New hvwDBConNET
    Dim VaData As DataTable
    Dim VaCon As New hvwDBConNET

    ''' <summary>
    ''' Set in Load from Lieferscheine and passed to FakturaLieferschDruck.init in cmdOk_Click.
    ''' </summary>
    Dim DruckVariante As norsaRia.FakturaLieferschDruck.HrwDruckVariante

    ''' <summary>
    ''' Client master data from funktionen.MandSelect, loaded in BuildTabelle; the printing code
    ''' reads only its first row for the MandantName and address variables.
    ''' </summary>
    Dim MaData As DataTable

    ''' <summary>
    ''' Transfer tables for List &amp; Label. Each Basis row is one printed document copy, and
    ''' Aufstellung and Summe rows belong to it through an equal ID value. BuildTabelle recreates
    ''' all three on each run.
    ''' </summary>
    Dim ÜbergabeTabelleBasis As DataTable
    Dim ÜbergabeTabelleAufstellung As DataTable
    Dim ÜbergabeTabelleSumme As DataTable


    ''' <summary>
    ''' Handles VisibleChanged as well as FormClosed, so it runs each time the form is shown or
    ''' hidden, not only when it closes. Every connection field of the form is closed here.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        VaCon.schließen()
        KntoCon.schließen()
        ArCon.schließen()
        AbCon.schließen()
        AdCon.schließen()
        AfChkCon.schließen()
        AfCon.schließen()
    End Sub


    ''' <summary>
    ''' Sets err.DllName first so that errors from the rest of Load are reported under it. Each
    ''' connection then points to Info.HvDbPfadMand, the date field defaults to today, and the
    ''' labels and DruckVariante follow Lieferscheine.
    ''' </summary>
    Private Sub frmFakturenDruck_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        err.DllName = "norsaRia"
        Try

            Me.MenuBar.Visible = False
            Me.ToolBar.Visible = False

            ' AuftragAuswahl is initialised here and again in TabelleFüllen and cmdOk_Click before
            ' each getTable call.
            AuftragAuswahl.init(Info)
            AfCon.pfad = Info.HvDbPfadMand
            AfChkCon.pfad = Info.HvDbPfadMand
            AdCon.pfad = Info.HvDbPfadMand
            AbCon.pfad = Info.HvDbPfadMand
            VaCon.pfad = Info.HvDbPfadMand
            ArCon.pfad = Info.HvDbPfadMand
            KntoCon.pfad = Info.HvDbPfadMand

            ' The default text is today's date in dd.MM.yyyy form. TabelleFüllen converts it with
            ' CDate, and cmdOk_Click checks it with Date.TryParse.
            inpRechLieferDatum.Text = Format(Now, "dd.MM.yyyy")

            If Lieferscheine Then
                lblRechLieferDatum.Text = "Lieferschein-TT.MM.JJ:"
                lblRechDatumText.Visible = False
                DruckVariante = FakturaLieferschDruck.HrwDruckVariante.Lieferschein
            Else
                lblRechLieferDatum.Text = "Rechnungs-TT.MM.JJ:"
                lblRechDatumText.Visible = True
                DruckVariante = FakturaLieferschDruck.HrwDruckVariante.Faktura
            End If

            ' Runs only after the connection paths are set, because AfSelect queries through
            ' AfCon.
            AfSelect()

            ' The designer button is shown only to user number 0; every other user gets just
            ' cmdOk.
            If Info.UserNr = 0 Then
                Designer.Visible = True
            Else
                Designer.Visible = False

            End If

        Catch ex As Exception
            err.ProgrammName = "frmFakturenDruck, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads every AfBelegArtCode 1 order sorted ascending by AfAuftrNr and takes the last row as
    ''' the highest number: orders 101, 102 and 105 give 105. With no rows the label shows 0.
    ''' </summary>
    Private Sub AfSelect()
        Try
            AfData = AfCon.abfrageAusführen("SELECT * FROM AfDaten WHERE AfBelegArtCode = 1 ORDER BY AfAuftrNr")
            With AfData
                If .Rows.Count > 0 Then
                    With .Rows(.Rows.Count - 1)
                        LetzteAfAuftrNr = CLng(.Item("AfAuftrNr"))
                        lblLetzteAfAuftrNr.Text = LetzteAfAuftrNr
                    End With
                Else
                    lblLetzteAfAuftrNr.Text = CStr(0)
                    LetzteAfAuftrNr = 0
                End If
            End With

        Catch ex As Exception
            err.ProgrammName = "frmFakturenDruck, in AfSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates fresh Basis, Aufstellung and Summe tables, so rows from an earlier run never mix
    ''' into the next one, and loads MaData before TabelleFüllen fills the tables. Columns are added
    ''' by name only, so each is a String column and every value written into them is stored as
    ''' text. bDesignMode is passed through to TabelleFüllen, where it stops new invoice numbers
    ''' from being saved.
    ''' </summary>
    Private Sub BuildTabelle(ByVal bDesignMode As Boolean)
        Try

            ÜbergabeTabelleBasis = New DataTable("Basis")
            ÜbergabeTabelleAufstellung = New DataTable("Aufstellung")
            ÜbergabeTabelleSumme = New DataTable("Summe")

            'Übergabetabelle definieren
            ÜbergabeTabelleBasis.Columns.Add("ID")
            ÜbergabeTabelleBasis.Columns.Add("NameAnschrift")
            ÜbergabeTabelleBasis.Columns.Add("RechnungsNr")
            ÜbergabeTabelleBasis.Columns.Add("RechnungsText")
            ÜbergabeTabelleBasis.Columns.Add("Datum")
            ÜbergabeTabelleBasis.Columns.Add("KundenNr")
            ÜbergabeTabelleBasis.Columns.Add("AuftragsNr")
            ÜbergabeTabelleBasis.Columns.Add("LieferDatum")
            ÜbergabeTabelleBasis.Columns.Add("UnserZeichen")
            ÜbergabeTabelleBasis.Columns.Add("CopyMark")
            ÜbergabeTabelleBasis.Columns.Add("RechnungsArt")
            ÜbergabeTabelleBasis.Columns.Add("ZahlungsText")

            ÜbergabeTabelleAufstellung.Columns.Add("ID")
            ÜbergabeTabelleAufstellung.Columns.Add("Pn")
            ÜbergabeTabelleAufstellung.Columns.Add("Menge")
            ÜbergabeTabelleAufstellung.Columns.Add("Einh")
            ÜbergabeTabelleAufstellung.Columns.Add("Artikel")
            ÜbergabeTabelleAufstellung.Columns.Add("Bezeichnung")
            ÜbergabeTabelleAufstellung.Columns.Add("Liefermenge")
            ÜbergabeTabelleAufstellung.Columns.Add("PpE")
            ÜbergabeTabelleAufstellung.Columns.Add("Rabatt")
            ÜbergabeTabelleAufstellung.Columns.Add("Netto")

            ÜbergabeTabelleSumme.Columns.Add("ID")
            ÜbergabeTabelleSumme.Columns.Add("SummeText")
            ÜbergabeTabelleSumme.Columns.Add("Summe")
            ÜbergabeTabelleSumme.Columns.Add("SummePaketpreis")

            ' Loaded here rather than in Load, so every design or print run reads the current
            ' client data.
            MaData = funktionen.MandSelect(Info)

            TabelleFüllen(bDesignMode)


        Catch ex As Exception
            err.ProgrammName = "frmFakturenDruck, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the transfer tables from the orders returned by AuftragAuswahl.getTable. Each order
    ''' with at least one line item yields two documents: original and copy, or delivery note and
    ''' counter-slip. Each document has its own ID, header row, full set of line rows and sum rows.
    ''' Orders without line items are counted in TabFehler and produce nothing. Invoice numbers are
    ''' assigned on the first copy and reused on the second.
    ''' </summary>
    Private Sub TabelleFüllen(ByVal bDesignMode As Boolean)
        Try
            Dim currAfAuftrNr As Long
            Dim faktNr As String
            Dim ReNetto As Decimal
            Dim ReSteuer20 As Decimal
            Dim ReSteuer10 As Decimal
            Dim ReSteuerRabatt As Decimal
            Dim ReSumme As Decimal
            Dim summeText As String
            Dim copyTextZusatz As String

            Dim faktDatum As DateTime

            Dim ÜbergabeZeileBasis As DataRow
            Dim ÜbergabeZeileAufstellung As DataRow
            Dim ÜbergabeZeileSumme As DataRow
            Dim currentID As Long
            Dim anzahlVerarbeitet As Long
            Dim TabFehler As Long

            ' Both buttons stay disabled for the whole run, including the DoEvents calls. The
            ' Finally block enables them again on every exit, including the early Exit Sub and any
            ' exception.
            cmdOk.Enabled = False
            Designer.Enabled = False

            currentID = 0
            TabFehler = 0
            ' A text that is not a date makes CDate throw; the Catch reports it, and the tables
            ' stay without rows.
            faktDatum = CDate(inpRechLieferDatum.Text)
            copyTextZusatz = ""
            summeText = ""

            AuftragAuswahl.init(Info)
            ' The selection from AuftragAuswahl.getTable replaces the AfData loaded in AfSelect;
            ' Nothing ends the fill with empty tables.
            AfData = AuftragAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)

            If AfData Is Nothing Then
                Exit Sub
            End If

            ' The bar's maximum is the number of orders, but it steps only for orders that have
            ' line items, so it can stop short of full.
            progBar.Maximum = AfData.Rows.Count
            progBar.Value = 0

            With AfData
                For Each afRow As DataRow In .Rows
                    currAfAuftrNr = CLng(afRow("AfAuftrNr"))
                    anzahlVerarbeitet += 1
                    lblProgress.Text = "Verarbeite Auftrag-Nr.: " & currAfAuftrNr & "; insgesamt verarbeitet: " & anzahlVerarbeitet
                    ' DoEvents repaints the label and processes clicks; the buttons stay disabled
                    ' until the run ends, so no click starts a second run in the middle of it.
                    Application.DoEvents()

                    'Adressen-Record zum Auftrag lesen.
                    With afRow
                        ' AfBuchungsArt selects the address source; for any value other than 0, 1
                        ' or 2 no query runs and AdData keeps the rows of the previous order.
                        Select Case .Item("AfBuchungsArt")
                            Case 0
                                ' For case 0 the key is used whole as AdNr.
                                AdData = AdCon.abfrageAusführen("SELECT * FROM AdDaten  WHERE AdNr = " & .Item("AfAdKeyNr")) 'Nr. muss = AdKeyNr. sein
                            ' Case 1 splits AfAdKeyNr by position: characters 1-5 become HeObjNr
                            ' and characters 6-9 become HeHeNr. Case 2 uses the same split for
                            ' BnObjNr and BnBeNr and takes characters 10-11 for BnBnNr. CLng drops
                            ' leading zeros, so "000120003" gives 12 and 3. A key too short for a
                            ' Mid call yields an empty string, which CLng rejects with an
                            ' exception.
                            Case 1
                                'AdKeyNr = 5 + 4 + 2 + 4. Stellen
                                AdData = AdCon.abfrageAusführen("SELECT * FROM HauseigentümerDaten " & _
                                                                " WHERE HeObjNr = " & CLng(Strings.Left(.Item("AfAdKeyNr"), 5)) &
                                                                " AND HeHeNr = " & CLng(Mid(.Item("AfAdKeyNr"), 6, 4)))
                            ' The inner join to BestandseinheitsDaten means a tenant row without a
                            ' matching unit record returns no rows, and AdresseBilden then writes
                            ' its not-found text.
                            Case 2
                                AdData = AdCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten" &
                                                                " INNER JOIN BestandseinheitsDaten ON (BestandnehmerDaten.BnBeNr = BestandseinheitsDaten.BeBeNr) AND (BestandnehmerDaten.BnObjNr = BestandseinheitsDaten.BeObjNr) " &
                                                                " WHERE BnObjNr = " & CLng(Strings.Left(.Item("AfAdKeyNr"), 5)) &
                                                                " AND BnBeNr = " & CLng(Mid(.Item("AfAdKeyNr"), 6, 4)) &
                                                                " AND BnBnNr = " & CLng(Mid(.Item("AfAdKeyNr"), 10, 2)))
                        End Select

                    End With

                    'Aufstellung dazu lesen
                    AbData = AbCon.abfrageAusführen("SELECT * FROM AbDaten LEFT JOIN ArDaten ON AbDaten.AbArtikelNr = ArDaten.ArKey WHERE AbAuftrNr = " & currAfAuftrNr &
                                                    " AND AbBelegArtCode = 1" &
                                                    " ORDER BY AbFortlNr")

                    ' An order without line items is skipped entirely: no header row, no invoice
                    ' number and no progress step.
                    With AbData
                        If .Rows.Count = 0 Then 'Keine Aufstellung --> Faktura overload.
                            TabFehler += 1
                        Else
                            'One by one.

                            faktDatum = CDate(inpRechLieferDatum.Text)
                            ' i = 1 produces the original or delivery note, and i = 2 produces the
                            ' copy or counter-slip.
                            For i = 1 To 2
                                ' currentID numbers documents across the whole run: the first
                                ' order's copies get IDs 1 and 2, the next order's 3 and 4. The ID
                                ' links each header to its lines and sums.
                                currentID += 1
                                ' Sums restart for each copy, since the line loop below adds every
                                ' line again for the second copy.
                                ReNetto = 0
                                ReSteuerRabatt = 0
                                ReSteuer10 = 0
                                ReSteuer20 = 0
                                ÜbergabeZeileBasis = ÜbergabeTabelleBasis.NewRow

                                With ÜbergabeZeileBasis
                                    .Item("ID") = currentID

                                    ' Delivery notes get a spaced heading for each copy and no
                                    ' payment text, copy mark or cancellation handling.
                                    If Lieferscheine Then
                                        If i = 1 Then
                                            .Item("RechnungsArt") = "L  I  E  F  E  R  S  C  H  E  I  N"
                                        ElseIf i = 2 Then
                                            .Item("RechnungsArt") = "G  E  G  E  N  S  C  H  E  I  N"
                                        Else
                                            .Item("RechnungsArt") = "L  I  E  F  E  R  S  C  H  E  I  N   (Ablagekopie)"
                                        End If
                                    Else
                                        ' The payment text joins the order's two AfVersandartText
                                        ' fields on two lines.
                                        .Item("ZahlungsText") = afRow("AfVersandartText1") & vbCrLf &
                                                                afRow("AfVersandartText2")

                                        ' CopyMark 0 marks the original and 1 the copy;
                                        ' copyTextZusatz adds "(Kopie 1)" to the heading of the
                                        ' copy only.
                                        If i = 1 Then
                                            copyTextZusatz = ""
                                            .Item("CopyMark") = 0
                                        Else
                                            copyTextZusatz = "(Kopie 1)"
                                            .Item("CopyMark") = 1
                                        End If

                                        ' AfStornoKz 2 turns the heading into a multi-line
                                        ' cancellation text that names the cancelled order, plus
                                        ' its invoice number and date when AfStornoRechNr is not
                                        ' 0. This check comes before the credit-note check, so a
                                        ' cancellation never gets the credit-note heading.
                                        If afRow.Item("AfStornoKz") = 2 Then
                                            summeText = "RECHNUNGS - S T O R N O     " & copyTextZusatz
                                            summeText += vbCrLf
                                            summeText += "zu"
                                            summeText += vbCrLf
                                            summeText += "Auftrag-Nr: " & afRow.Item("AfStornoAuftrNr")
                                            If afRow.Item("AfStornoRechNr") <> 0 Then
                                                summeText += vbCrLf
                                                summeText += "Rechn.Nr: " & afRow.Item("AfStornoRechNr") & " vom " & afRow.Item("AfStornoRechDatum")
                                            End If
                                            .Item("RechnungsArt") = summeText
                                        Else
                                            ' A negative AfAbSummenpreis gives the credit-note
                                            ' heading; zero or positive gives the invoice heading.
                                            If afRow.Item("AfAbSummenpreis") < 0 Then
                                                summeText = "G  U  T  S  C  H  R  I  F  T     " & copyTextZusatz
                                                .Item("RechnungsArt") = summeText
                                            Else
                                                summeText = "R  E  C  H  N  U  N  G     " & copyTextZusatz
                                                .Item("RechnungsArt") = summeText
                                            End If
                                        End If

                                    End If

                                    'Rechnungsnummer vergeben.
                                    With afRow
                                        ' Trace for an unnumbered order when the highest stored
                                        ' number is 4711. On i = 1, AfChkSelect returns 4712,
                                        ' which is written with faktDatum into the order row and,
                                        ' outside design mode, saved. On i = 2, AfRechNr is 4712,
                                        ' so the else branch reuses it and reads the date back.
                                        ' Both copies therefore carry the same number and date.
                                        If .Item("AfRechNr") = 0 Then 'Neue Rechnungsnummer generieren
                                            faktNr = AfChkSelect()
                                            .Item("AfRechNr") = faktNr
                                            .Item("AfFakturenDatum") = faktDatum
                                            ' The new number has to be saved before the next order
                                            ' is numbered, because AfChkSelect takes the highest
                                            ' AfRechNr from the database and an unsaved number
                                            ' would be handed out again. EndCurrentEdit commits
                                            ' the row edit first so that DbUpdate includes it.
                                            ' The layout designer (bDesignMode) saves nothing, so
                                            ' there every unnumbered order shows the same number.
                                            If Not bDesignMode Then
                                                BindingContext(AfData).EndCurrentEdit() 'Speichern des Arrays in Faktura-Datei
                                                AuftragAuswahl.DbUpdate() 'Speichern des Arrays in Faktura-Datei
                                            End If
                                        Else
                                            ' Orders that already have a number keep it and their
                                            ' date, so a reprint shows the stored invoice date,
                                            ' not the date typed into the form.
                                            faktNr = .Item("AfRechNr")
                                            faktDatum = .Item("AfFakturenDatum")
                                        End If
                                    End With    '.. Faktdata

                                    ' Delivery notes take their number from the same AfRechNr
                                    ' source as invoices; only the caption differs.
                                    If Lieferscheine Then
                                        .Item("RechnungsNr") = faktNr
                                        .Item("RechnungsText") = "LIEFERSCHEIN-NR:"
                                    Else
                                        .Item("RechnungsNr") = faktNr
                                        .Item("RechnungsText") = "RECHNUNG-NR:"
                                    End If


                                    ' KundenNr carries AfAdKeyNr unchanged, not the numbers split
                                    ' from it for the address query.
                                    .Item("KundenNr") = afRow.Item("AfAdKeyNr")
                                    .Item("LieferDatum") = afRow.Item("AfLieferDatum")

                                    .Item("AuftragsNr") = currAfAuftrNr
                                    .Item("UnserZeichen") = "XY/HV"
                                    .Item("Datum") = faktDatum
                                    ' AdresseBilden reads AdData, which was filled for this order
                                    ' at the start of the loop.
                                    .Item("NameAnschrift") = AdresseBilden(afRow)

                                End With    '.. ÜbergabeZeileBasis

                                ÜbergabeTabelleBasis.Rows.Add(ÜbergabeZeileBasis)

                                'Aufstellung
                                '-----------------------------------------------------------------------------------------------------
                                For Each abRow As DataRow In AbData.Rows
                                    ÜbergabeZeileAufstellung = ÜbergabeTabelleAufstellung.NewRow
                                    ÜbergabeZeileAufstellung.Item("ID") = currentID

                                    ' Every line row of AbData is copied under the current ID; Pn
                                    ' is the running number padded to two digits, so 3 becomes
                                    ' "03".
                                    With abRow
                                        ÜbergabeZeileAufstellung.Item("Pn") = Format(.Item("Abfortlnr"), "00")
                                        ÜbergabeZeileAufstellung.Item("Menge") = .Item("AbLieferArtikelMenge")

                                        Select Case .Item("ArEinhCode")
                                            Case 0  'Keine Einheit
                                                ÜbergabeZeileAufstellung.Item("Einh") = vbNullString
                                            Case 1
                                                ÜbergabeZeileAufstellung.Item("Einh") = "Stk"
                                            Case 2
                                                ÜbergabeZeileAufstellung.Item("Einh") = "Mon"
                                            Case Else
                                                ÜbergabeZeileAufstellung.Item("Einh") = vbNullString
                                        End Select

                                        ÜbergabeZeileAufstellung.Item("Einh") = vbNullString
                                        ÜbergabeZeileAufstellung.Item("Artikel") = .Item("AbArtikelNr")
                                        ÜbergabeZeileAufstellung.Item("Bezeichnung") = .Item("ArKurztext")
                                        ÜbergabeZeileAufstellung.Item("Liefermenge") = .Item("AbLieferArtikelMenge")

                                        Dim rabattString As String
                                        Dim MwSt As String
                                        Dim Netto As Decimal

                                        ' Delivery notes leave price per unit, discount and net
                                        ' empty; only quantity, article and description are
                                        ' filled.
                                        If Lieferscheine Then

                                        Else

                                            ' With a package price (AfPaketpreis not 0) the line
                                            ' price columns stay empty, and no line net, tax or
                                            ' discount is summed. The sum section shows the
                                            ' package price instead.
                                            If afRow.Item("AfPaketpreis") = 0 Then
                                                rabattString = ""
                                                ÜbergabeZeileAufstellung.Item("ppe") = .Item("AbArtikelPreis")

                                                ' The tax rate depends on the article's account for
                                                ' the year of AfFakturenDatum, which the numbering
                                                ' step above has already set for newly numbered
                                                ' orders.
                                                MwSt = GegKontoNrErmitteln(abRow, afRow)
                                                ' Net is quantity times price, rounded to two
                                                ' decimals by Format and converted back to Decimal:
                                                ' 3 × 12.50 gives 37.50.
                                                Netto = Format(.Item("AbLieferArtikelMenge") * .Item("AbArtikelPreis"), "0.00")

                                                ' Only the rates "10" and "20" add tax. Any other
                                                ' result of GegKontoNrErmitteln adds none, including
                                                ' "0" and the empty result for a missing article or
                                                ' account. Example: a net of 37.50 at "20" adds 7.50
                                                ' to ReSteuer20.
                                                If MwSt = "20" Then
                                                    ReSteuer20 += (Netto / 100) * 20
                                                ElseIf MwSt = "10" Then
                                                    ReSteuer10 += (Netto / 100) * 10
                                                Else
                                                End If


                                                ' A line shows the order's discount rate only when
                                                ' its AbRabattKz is "R" and AfRabatt is not 0; an
                                                ' AfRabatt of 10 then shows as "10.00", and the
                                                ' line's net joins ReSteuerRabatt. A null, empty or
                                                ' other flag, or an AfRabatt of 0, leaves the column
                                                ' empty.
                                                If Not IsDBNull(.Item("AbRabattKz")) Then
                                                    If (afRow.Item("AfRabatt") = 0) Or (afRow.Item("AfRabatt") > 0 And .Item("AbRabattKz") = "") Then
                                                        rabattString = vbNullString
                                                    ElseIf .Item("AbRabattKz") = "R" Then
                                                        rabattString = Format(afRow.Item("AfRabatt"), "#0.00")
                                                        ReSteuerRabatt += Netto
                                                    Else
                                                    End If
                                                Else
                                                    rabattString = vbNullString
                                                End If
                                                ÜbergabeZeileAufstellung.Item("Rabatt") = rabattString

                                                ÜbergabeZeileAufstellung.Item("Netto") = Netto
                                                ' ReNetto sums the line nets of this copy before
                                                ' discount; the discount is subtracted only in the
                                                ' sum rows.
                                                ReNetto += Netto

                                            Else
                                                ÜbergabeZeileAufstellung.Item("ppe") = ""
                                                ÜbergabeZeileAufstellung.Item("rabatt") = ""
                                                ÜbergabeZeileAufstellung.Item("Netto") = ""
                                            End If
                                        End If

                                        ' Non-blank ArText1 to ArText3 and AbKurztext are appended
                                        ' to the description, each on its own line. Blank or null
                                        ' texts add nothing.
                                        If Not IsDBNull(.Item("ArText1")) Then
                                            If RTrim(.Item("ArText1")) <> vbNullString Then
                                                ÜbergabeZeileAufstellung.Item("Bezeichnung") += vbCrLf & .Item("ArText1")
                                            End If
                                        End If
                                        If Not IsDBNull(.Item("ArText2")) Then
                                            If RTrim(.Item("ArText2")) <> vbNullString Then
                                                ÜbergabeZeileAufstellung.Item("Bezeichnung") += vbCrLf & .Item("ArText2")
                                            End If
                                        End If
                                        If Not IsDBNull(.Item("ArText3")) Then
                                            If RTrim(.Item("ArText3")) <> vbNullString Then
                                                ÜbergabeZeileAufstellung.Item("Bezeichnung") += vbCrLf & .Item("ArText3")
                                            End If
                                        End If
                                        If Not IsDBNull(.Item("AbKurztext")) Then
                                            If RTrim(.Item("AbKurztext")) <> vbNullString Then
                                                ÜbergabeZeileAufstellung.Item("Bezeichnung") += vbCrLf & .Item("AbKurztext")
                                            End If
                                        End If
                                    End With    'abRow

                                    ÜbergabeTabelleAufstellung.Rows.Add(ÜbergabeZeileAufstellung)
                                Next    'abRow

                                'Summen eintragen
                                '-----------------------------------------------------------------------------------------------------

                                If Lieferscheine Then

                                    ÜbergabeZeileSumme = ÜbergabeTabelleSumme.NewRow
                                    ' Delivery notes get one empty sum row for each copy, so every
                                    ' document still has a Summe child row.
                                    With ÜbergabeZeileSumme
                                        .Item("ID") = currentID 'Angabe der Zeilennummer
                                        .Item("summetext") = ""
                                        .Item("summe") = ""
                                    End With
                                    ÜbergabeTabelleSumme.Rows.Add(ÜbergabeZeileSumme)
                                Else
                                    'Summen fallen nur bei Rechnungsdruck an
                                    '-----------------------------------------------------------------------------------------------------
                                    ÜbergabeZeileSumme = ÜbergabeTabelleSumme.NewRow
                                    With ÜbergabeZeileSumme
                                        .Item("ID") = currentID 'Angabe der Zeilennummer
                                        ' For invoices the first sum row always exists. Its label
                                        ' switches to "Paketpreis" when the order has a package
                                        ' price, and it then shows that price.
                                        If afRow.Item("AfPaketpreis") = 0 Then
                                            summeText = "Summe"
                                        Else
                                            summeText = "Paketpreis"
                                            ' With a package price the sum shown is AfPaketpreis
                                            ' itself, which replaces the line total.
                                            ReNetto = afRow.Item("AfPaketpreis")
                                        End If
                                        .Item("summetext") = summeText
                                        .Item("summe") = ReNetto
                                    End With
                                    ÜbergabeTabelleSumme.Rows.Add(ÜbergabeZeileSumme)

                                    ' Discount rows appear only when some line carried the "R"
                                    ' flag. Example: discountable nets of 200.00, AfRabatt 10 and
                                    ' ReNetto 250.00 give a Rabatt row of -20.00 and a Nettosumme
                                    ' of 230.00.
                                    If ReSteuerRabatt <> 0 Then
                                        ÜbergabeZeileSumme = ÜbergabeTabelleSumme.NewRow
                                        With ÜbergabeZeileSumme
                                            .Item("ID") = currentID 'Angabe der Zeilennummer
                                            summeText = "Rabatt"
                                            .Item("summetext") = summeText
                                            ReSumme = Format(-ReSteuerRabatt * afRow.Item("AfRabatt") / 100, "0.00")
                                            .Item("summe") = ReSumme
                                        End With
                                        ÜbergabeTabelleSumme.Rows.Add(ÜbergabeZeileSumme)

                                        ÜbergabeZeileSumme = ÜbergabeTabelleSumme.NewRow
                                        With ÜbergabeZeileSumme
                                            .Item("ID") = currentID 'Angabe der Zeilennummer
                                            summeText = "Nettosumme"
                                            .Item("summetext") = summeText
                                            .Item("summe") = ReNetto + ReSumme
                                        End With
                                        ÜbergabeTabelleSumme.Rows.Add(ÜbergabeZeileSumme)

                                    End If

                                    ' Each tax row appears only when that rate collected a
                                    ' non-zero amount, so an invoice can show no tax row, one or
                                    ' both.
                                    If ReSteuer10 <> 0 Then
                                        ÜbergabeZeileSumme = ÜbergabeTabelleSumme.NewRow
                                        With ÜbergabeZeileSumme
                                            .Item("ID") = currentID 'Angabe der Zeilennummer
                                            summeText = "Mwst 10%"
                                            .Item("summetext") = summeText
                                            .Item("summe") = ReSteuer10
                                        End With
                                        ÜbergabeTabelleSumme.Rows.Add(ÜbergabeZeileSumme)
                                    End If
                                    If ReSteuer20 <> 0 Then
                                        ÜbergabeZeileSumme = ÜbergabeTabelleSumme.NewRow
                                        With ÜbergabeZeileSumme
                                            .Item("ID") = currentID 'Angabe der Zeilennummer
                                            summeText = "Mwst 20%"
                                            .Item("summetext") = summeText
                                            .Item("summe") = ReSteuer20
                                        End With
                                        ÜbergabeTabelleSumme.Rows.Add(ÜbergabeZeileSumme)
                                    End If

                                End If  'IF Lieferscheine Then

                            Next    '..i As Integer 

                            ' Steps once for each order with line items, after both copies are
                            ' built.
                            progBar.PerformStep()
                            Application.DoEvents()
                        End If

                    End With    'abData 
                Next
            End With

        Catch ex As Exception
            ' Any error stops the whole fill; rows added before the error stay in the tables.
            err.ProgrammName = "frmFakturenDruck, in TabelleFüllen"
            err.VbStandardFehler(ex)
        Finally
            cmdOk.Enabled = True
            Designer.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Finds the VAT percentage for a line in three steps: the article by AbArtikelNr, its
    ''' ArKontoNr, then that account in ObjKanzleiKontenstamm for the year of the order's
    ''' AfFakturenDatum. Returns KontoUstProz as text, or "0" when that value is 0. When the article
    ''' or account is missing or a query fails, the initial empty result is returned.
    ''' </summary>
    Private Function GegKontoNrErmitteln(AbRow As DataRow, AfRow As DataRow) As String
        GegKontoNrErmitteln = ""
        Try
            ' Single quotes in the article number are doubled so that it stays one SQL string
            ' literal: O'1 becomes 'O''1'.
            ArData = ArCon.abfrageAusführen("SELECT * FROM ArDaten WHERE ArKey = '" & Replace(AbRow("AbArtikelNr").ToString(), "'", "''") & "'")
            If ArData.Rows.Count = 0 Then
                Exit Function
            End If
            Dim VorKonto As String = ArData.Rows(0).Item("ArKontoNr")
            ' The account lookup is made per year, so the same account number can yield a
            ' different rate in another year.
            KntoData = KntoCon.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & Year(AfRow.Item("AfFakturenDatum")) &
                                                " AND KontoNr = '" & Replace(VorKonto, "'", "''") & "'")
            If KntoData.Rows.Count > 0 Then
                If KntoData.Rows(0).Item("KontoUstProz") <> 0 Then
                    GegKontoNrErmitteln = KntoData.Rows(0).Item("KontoUstProz")
                Else
                    GegKontoNrErmitteln = CStr(0)
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmFakturenDruck, in GegKontoNrErmitteln"
            err.VbStandardFehler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Builds the multi-line recipient text from the first AdData row; its columns depend on
    ''' AfBuchungsArt. Cases 0 and 1 use address or owner names, and tenants (case 2) go through a
    ''' separate lookup and funktionen.getAdresse. Null or blank second and third names are left
    ''' out. An empty AdData gives a not-found marker, and on an error the text built so far is
    ''' returned.
    ''' </summary>
    Private Function AdresseBilden(AfRow As DataRow) As String
        AdresseBilden = ""
        Try
            If AdData.Rows.Count = 0 Then
                Return "***Adressat nicht gefunden***"
            End If
            With AdData.Rows(0)
                Select Case AfRow("AfBuchungsArt")
                    Case 0 'Adressenbuchung (Bedarf überh. nicht)
                        ungleichDebitor = False
                        ' Name lines, street, then postcode and place separated by a space, each
                        ' on its own line.
                        AdresseBilden += .Item("AdName")
                        If Not IsDBNull(.Item("AdName2")) Then
                            If RTrim(.Item("AdName2")) = vbNullString Then
                            Else
                                AdresseBilden += vbCrLf & .Item("AdName2")
                            End If
                        End If
                        If Not IsDBNull(.Item("AdName3")) Then
                            If RTrim(.Item("AdName3")) = vbNullString Then
                            Else
                                AdresseBilden += vbCrLf & .Item("AdName3")
                            End If
                        End If
                        AdresseBilden += vbCrLf & .Item("AdAnschrift")
                        AdresseBilden += vbCrLf & .Item("AdPlz") & " " & .Item("AdOrt")

                    Case 1 'Hauseigentuemer
                        ungleichDebitor = True
                        AdresseBilden += .Item("HeName")
                        If Not IsDBNull(.Item("HeName2")) Then
                            If RTrim(.Item("HeName2")) = vbNullString Then
                            Else
                                AdresseBilden += vbCrLf & .Item("HeName2")
                            End If
                        End If
                        AdresseBilden += vbCrLf & .Item("HeStrasse")
                        AdresseBilden += vbCrLf & .Item("HePlz") & " " & .Item("HeOrt")

                    Case 2 'Bestandnehmer
                        'Aufgrund der Nummer können wir jetzt (erst) einen Namen zuordnen
                        ungleichDebitor = True
                        ' Queries the tenant row again by the three key parts of the joined row to
                        ' read its address numbers.
                        VaData = VaCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten" &
                                                        " WHERE BnObjNr = " & .Item("BnObjNr") &
                                                        " AND BnBeNr = " & .Item("BnBeNr") &
                                                        " AND BnBnNr = " & .Item("BnBnNr"))
                        Dim VaAdressNummer As Integer = -1
                        With VaData.Rows(0)
                            ' A non-empty VersAdrNr wins over AdrNr; a null or empty VersAdrNr
                            ' falls back to AdrNr.
                            If IsDBNull(.Item("VersAdrNr")) Then
                                VaAdressNummer = .Item("AdrNr")
                            Else
                                If CStr(.Item("VersAdrNr")) = "" Then
                                    VaAdressNummer = .Item("AdrNr")
                                Else
                                    VaAdressNummer = .Item("VersAdrNr")
                                End If
                            End If
                        End With
                        ' Replaces the result, rather than appending to it, with the formatted
                        ' address from funktionen.getAdresse. If VaData has no row, Rows(0) throws
                        ' and the Catch returns the empty text.
                        AdresseBilden = funktionen.getAdresse(VaAdressNummer, Info, False, False)


                End Select
            End With

        Catch ex As Exception
            err.ProgrammName = "frmFakturenDruck, in AdresseBilden"
            err.VbStandardFehler(ex)
        End Try
    End Function


    ''' <summary>
    ''' Next invoice number: the highest AfRechNr among AfBelegArtCode 1 orders plus one, read from
    ''' the database on each call. A stored 4711 gives 4712, no orders give 1, and a failed query
    ''' returns 0 after the error is reported.
    ''' </summary>
    Private Function AfChkSelect() As Long
        Try
            AfChkData = AfChkCon.abfrageAusführen("SELECT AfRechNr, AfFakturenDatum " &
                                                  " FROM AfDaten" &
                                                  " WHERE AfBelegArtCode = 1" &
                                                  " ORDER BY AfRechNr")
            Dim lastRechnungsnummer As Long

            With AfChkData
                If .Rows.Count > 0 Then
                    With .Rows(.Rows.Count - 1)
                        lastRechnungsnummer = .Item("AfRechNr")
                    End With
                Else
                    lastRechnungsnummer = 0
                End If
                lastRechnungsnummer += 1
            End With
            Return lastRechnungsnummer
        Catch ex As Exception
            err.ProgrammName = "frmFakturenDruck, in AfChkSelect"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Builds the transfer tables without saving invoice numbers and opens the List &amp; Label
    ''' designer on the Lieferschein or Fakturendruck template, so the layout can be edited against
    ''' real order data.
    ''' </summary>
    Private Sub Designer_Click(sender As System.Object, e As System.EventArgs) Handles Designer.Click

        Try
            lblProgress.Text = "Beginne Verarbeitung..."
            Application.DoEvents()
            BuildTabelle(True) 'Erzeugen der übergabe-Tabelle

            ' The balloon tip stays for 5 s (5 * 1000 ms).
            If ÜbergabeTabelleBasis.Rows.Count = 0 Then

                Info.NotifyService.ShowBalloonTip(5 * 1000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub

            End If

            ' A DataTable can belong to only one DataSet, which works here because BuildTabelle
            ' creates new tables on each run. Relation "eins" links Basis to Aufstellung and
            ' "zwei" links Basis to Summe on ID, so each document's lines and sums follow its
            ' header.
            Dim übergabeTabelleGesamt As New DataSet

            'Tabellen der Dataset-Datenbasis hinzufügen
            übergabeTabelleGesamt.Tables.Add(ÜbergabeTabelleBasis)
            übergabeTabelleGesamt.Tables.Add(ÜbergabeTabelleAufstellung)
            übergabeTabelleGesamt.Tables.Add(ÜbergabeTabelleSumme)
            'Tabellen der Dataset-Datenbasis Relationen herstellen.
            übergabeTabelleGesamt.Relations.Add("eins", ÜbergabeTabelleBasis.Columns("ID"), ÜbergabeTabelleAufstellung.Columns("ID"))
            übergabeTabelleGesamt.Relations.Add("zwei", ÜbergabeTabelleBasis.Columns("ID"), ÜbergabeTabelleSumme.Columns("ID"))

            Dim mandant As String = ""

            ' When Info.LizenzNummer is not 2019, the template variable mandant carries "vertreten
            ' durch:" and a line break; otherwise it is empty.
            If Info.LizenzNummer <> 2019 Then


                mandant = "vertreten durch:" & vbCrLf

            End If


            With Info.ListLabel

                ' MaData must have at least one row; otherwise Rows(0) throws, and since only
                ' ListLabelException is caught here, that exception leaves the handler.
                .Variables.Add("MandantName1", MaData.Rows(0).Item("MandName"))
                .Variables.Add("MandantName2", MaData.Rows(0).Item("MandName2"))
                .Variables.Add("MandantName3", MaData.Rows(0).Item("MandName3"))
                .Variables.Add("MandantAnschrift", MaData.Rows(0).Item("MandAnschrift"))
                Dim nation As String = ""
                ' A nation prefix is added only when MandNation has a value: "AT" with MandPlz
                ' 1010 gives "AT-1010 " followed by MandOrt.
                If IsDBNull(MaData.Rows(0).Item("MandNation")) OrElse MaData.Rows(0).Item("MandNation") = "" Then
                    nation = ""
                Else
                    nation = MaData.Rows(0).Item("MandNation") & "-"
                End If
                .Variables.Add("MandantZusatzAnschrift", nation & MaData.Rows(0).Item("MandPlz") & " " & MaData.Rows(0).Item("MandOrt"))
                .Variables.Add("mandant", mandant)

                'Datenquelle festlegen:
                .SetDataBinding(übergabeTabelleGesamt)
                'erlaubt das automatische Einfügen von Zeilenumbrüche
                .ConvertCRLF = True

                If Lieferscheine Then
                    ' Templates live in a Templates folder under Info.HvDbPfadTemplate.
                    .AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "Lieferschein.lst"
                Else
                    .AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "Fakturendruck.lst"
                End If
                ' FileAlsoNew lets the designer open a project file that does not exist yet.
                .AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
                ' An ObjectDisposedException from Design is caught and ignored. Any other error
                ' reaches the outer handler, which catches only ListLabelException.
                Try
                    .Design()
                Catch ObjectDisposedException As ObjectDisposedException
                End Try
            End With

        Catch ListLabelException As combit.ListLabel24.ListLabelException
            'give user simple information
            System.Windows.Forms.MessageBox.Show("Information: " & ListLabelException.Message & vbCrLf & "This information was generated by a List & Label custom exception.", "Information", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)

        End Try
    End Sub

    ''' <summary>
    ''' Prints through FakturaLieferschDruck. It reads the order selection and checks the date, then
    ''' for each order loads its line items and address and passes them to HrwDruckenSchleife.
    ''' Finally it ends the print run and saves the order table. Buttons are disabled during the run
    ''' and enabled again in Finally, also after the early exits. Errors in this part are shown in a
    ''' message box.
    ''' </summary>
    Private Sub cmdOk_Click(sender As System.Object, e As System.EventArgs) Handles cmdOk.Click
        Try
            cmdOk.Enabled = False
            Designer.Enabled = False
            AuftragAuswahl.init(Info)
            ' The date is checked only after the selection is read, so an invalid date still runs
            ' getTable before the message appears.
            AfData = AuftragAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)

            If AfData Is Nothing Then
                Exit Sub
            End If

            progBar.Maximum = AfData.Rows.Count
            progBar.Value = 0

            With AfData
                Dim faktDatum As Date
                If Not Date.TryParse(inpRechLieferDatum.Text, faktDatum) Then
                    MsgBox("Kein Datum")
                    Exit Sub
                End If
                ' The calls on fd run in this order: init, BeginnDruckVerarbeitung,
                ' HrwDruckenSchleife for each order, EndeDruckVerarbeitung, then Finalize.
                Dim fd As New FakturaLieferschDruck
                fd.init(Info, err, DruckVariante, CDate(inpRechLieferDatum.Text))
                fd.BeginnDruckVerarbeitung()
                For Each afRow As DataRow In .Rows
                    'Que bzw. Abschlusssätze bilden.

                    'Aufstellung dazu lesen
                    Dim AbDaCon As New hvwDBConNET
                    ' A new connection is opened for each order and closed right after the query,
                    ' so no connection field of the form is used here.
                    AbDaCon.pfad = Info.HvDbPfadMand
                    Dim AuftrAufstellungDaten As DataTable = AbDaCon.abfrageAusführen("SELECT * FROM AbDaten LEFT JOIN ArDaten ON AbDaten.AbArtikelNr = ArDaten.ArKey" &
                                                                                      " WHERE AbAuftrNr = " & afRow("AfAuftrNr") & " AND AbBelegArtCode = 1" &
                                                                                      " ORDER BY AbFortlNr")
                    AbDaCon.schließen()

                    ' A null AfAdrNr is passed to getAdresse as 0.
                    Dim adressNummer As Integer = 0
                    If Not IsDBNull(afRow.Item("AfAdrNr")) Then
                        adressNummer = CInt(afRow.Item("AfAdrNr"))
                    End If
                    Dim renadress As String = funktionen.getAdresse(adressNummer, Info, False, False)
                    'Names- und Adressbites wiederherstellen.

                    fd.HrwDruckenSchleife(AfData, AuftrAufstellungDaten, renadress)
                    ' The progress text shows the running count kept in fd.currentDruckID.
                    lblProgress.Text = "Verarbeite Auftrag-Nr.: " & afRow("AfAuftrNr").ToString() & "; insgesamt verarbeitet: " & fd.currentDruckID
                    Application.DoEvents()

                Next
                fd.EndeDruckVerarbeitung(False)
                fd.Finalize()
                ' Pending edits on AfData are committed before AuftragAuswahl.DbUpdate, which saves the table
                ' read by getTable, so that they are included in the write.
                BindingContext(AfData).EndCurrentEdit() 'Speichern des Arrays in Faktura-Datei
                AuftragAuswahl.DbUpdate()
            End With
            Exit Sub

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            cmdOk.Enabled = True
            Designer.Enabled = True
        End Try

        Try
            lblProgress.Text = "Beginne Verarbeitung..."
            Application.DoEvents()
            ' BuildTabelle(False) saves new invoice numbers during the fill, unlike the designer
            ' path.
            BuildTabelle(False) 'Erzeugen der übergabe-Tabelle

            If ÜbergabeTabelleBasis.Rows.Count = 0 Then

                Info.NotifyService.ShowBalloonTip(5 * 1000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub

            End If

            Dim übergabeTabelleGesamt As New DataSet

            'Tabellen der Dataset-Datenbasis hinzufügen
            übergabeTabelleGesamt.Tables.Add(ÜbergabeTabelleBasis)
            übergabeTabelleGesamt.Tables.Add(ÜbergabeTabelleAufstellung)
            übergabeTabelleGesamt.Tables.Add(ÜbergabeTabelleSumme)
            'Tabellen der Dataset-Datenbasis Relationen herstellen.
            übergabeTabelleGesamt.Relations.Add("eins", ÜbergabeTabelleBasis.Columns("ID"), ÜbergabeTabelleAufstellung.Columns("ID"))
            übergabeTabelleGesamt.Relations.Add("zwei", ÜbergabeTabelleBasis.Columns("ID"), ÜbergabeTabelleSumme.Columns("ID"))

            Dim mandant As String = ""

            If Info.LizenzNummer <> 2019 Then


                mandant = "vertreten durch:" & vbCrLf

            End If

            With Info.ListLabel

                .Variables.Add("MandantName1", MaData.Rows(0).Item("MandName"))
                .Variables.Add("MandantName2", MaData.Rows(0).Item("MandName2"))
                .Variables.Add("MandantName3", MaData.Rows(0).Item("MandName3"))
                .Variables.Add("MandantAnschrift", MaData.Rows(0).Item("MandAnschrift"))
                Dim nation As String = ""
                If IsDBNull(MaData.Rows(0).Item("MandNation")) OrElse MaData.Rows(0).Item("MandNation") = "" Then
                    nation = ""
                Else
                    nation = MaData.Rows(0).Item("MandNation") & "-"
                End If
                .Variables.Add("MandantZusatzAnschrift", nation & MaData.Rows(0).Item("MandPlz") & " " & MaData.Rows(0).Item("MandOrt"))
                .Variables.Add("mandant", mandant)

                'Datenquelle festlegen:
                .SetDataBinding(übergabeTabelleGesamt)
                'erlaubt das automatische Einfügen von Zeilenumbrüche
                .ConvertCRLF = True

                If Lieferscheine Then
                    .AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "Lieferschein.lst"
                Else
                    .AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "Fakturendruck.lst"
                End If
                'Drucker Festlegen
                .AutoDestination = LlPrintMode.Normal
                ' Neither List & Label's file selection nor its print options are shown; the
                ' printer is chosen through hvwPrintDialog below.
                .AutoShowSelectFile = False

                lblProgress.Text = "Druckerauswahl..."
                .AutoShowPrintOptions = False
                progBar.PerformStep()

                lblProgress.Text = "Starte Druckvorgang..."
                ' hvwPrintDialog is initialised with Info and fixed "1" settings, shown modally
                ' and disposed as soon as it closes.
                hvwPrinter = New quariRa.hvwPrintDialog
                hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
                hvwPrinter.ShowDialog()
                hvwPrinter.Dispose()


                progBar.PerformStep()
                lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"

            End With

        Catch ex As Exception

            ' On any error the progress label reports the abort, and the exception goes to
            ' err.VbStandardFehler.
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmFakturenListe, in Druck_Starten"
            err.VbStandardFehler(ex)
        Finally
        End Try

    End Sub

End Class
