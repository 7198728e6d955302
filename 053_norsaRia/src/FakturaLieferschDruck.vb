' Prints invoices or delivery notes with List & Label by turning an order row and its position
' rows into three linked in-memory tables. init stores the shared info, error handler, print
' variant and document date, and resets the running document ID. A single order is printed through
' HrwDrucken. A batch calls BeginnDruckVerarbeitung once, HrwDruckenSchleife per order, and then
' EndeDruckVerarbeitung. TabelleFuellen writes two documents per order, each under its own ID, and
' writes missing invoice or delivery-note numbers back into the caller's order row.
' ListLabelVorbereiten binds the tables and client data and picks the template, and then the
' preview dialog or the designer opens.
Imports combit.ListLabel24
Imports System.Windows.Forms
Imports hvwDBCon

Public Class FakturaLieferschDruck


#Region " Deklarationen "
    ''' <summary>
    ''' Receives the result of the latest account-master query made by UstProzVonGegKto.
    ''' </summary>
    Private KntoData As DataTable
    ''' <summary>
    ''' Account-master connection whose path is set in init and which is closed in Finalize.
    ''' </summary>
    Private KntoCon As New hvwDBConNET
    ''' <summary>
    ''' Client master data, reloaded on every TabelleFuellen call and read by ListLabelVorbereiten,
    ''' so filling must happen before binding.
    ''' </summary>
    Private MaData As DataTable
    ''' <summary>
    ''' Parent table with one header row per printed document; its ID column is the key for the two
    ''' child tables.
    ''' </summary>
    Private ÜbergabeTabelleBasis As DataTable
    ''' <summary>
    ''' Child table holding one row per position line per document.
    ''' </summary>
    Private ÜbergabeTabelleAufstellung As DataTable
    ''' <summary>
    ''' Child table holding the total, discount and VAT lines per document.
    ''' </summary>
    Private ÜbergabeTabelleSumme As DataTable
    ''' <summary>
    ''' Running document number used as the relation key; init resets it, but successive HrwDrucken
    ''' calls keep counting upward.
    ''' </summary>
    Public currentDruckID As Integer = 0

    Private err As New hvwAllgError.hvwAllgError
    Private Info As New hvwZwInfo.hvwZwInfo
    Private funktionen As New quariRa.quariRa
    Private hvwPrinter As quariRa.hvwPrintDialog


    ''' <summary>
    ''' Date given to newly numbered documents; an already numbered order prints its stored date
    ''' instead.
    ''' </summary>
    Private RechnungsDatum As Date = Now
    Private KundenAnschrift As String = String.Empty
    Private ErmitteltesGegKonto As String = String.Empty
    ''' <summary>
    ''' Chooses the headings, which number field is used, whether prices appear, and which template
    ''' is loaded.
    ''' </summary>
    Private DruckVariante As HrwDruckVariante

    Public Enum HrwDruckVariante
        Faktura = 1
        Lieferschein = 2
    End Enum
#End Region

#Region " Init, Finalize "
    ''' <summary>
    ''' If no info object is passed, the method returns before the connection path is set and before
    ''' the document counter is reset.
    ''' </summary>
    Public Sub init(ByVal _Info As hvwZwInfo.hvwZwInfo, _
                  ByVal _Err As hvwAllgError.hvwAllgError, _
                  ByVal _DruckVar As HrwDruckVariante, _
                  ByVal _RechDatum As Date)


        Info = _Info
        err = _Err
        DruckVariante = _DruckVar
        RechnungsDatum = _RechDatum
        If IsNothing(Info) Then Exit Sub

        KntoCon.pfad = Info.HvDbPfadMand
        currentDruckID = 0

    End Sub

    ''' <summary>
    ''' Closes the account-master connection that UstProzVonGegKto uses.
    ''' </summary>
    Public Overloads Sub Finalize()
        '***********************
        '***********************
        KntoCon.schließen()
    End Sub
#End Region

#Region " BuildTabelle "

    ''' <summary>
    ''' Always creates new table objects, because a DataTable can belong to only one DataSet and
    ''' ListLabelVorbereiten adds these tables to a new one. Columns added by name alone are of type
    ''' String, so IDs and amounts are stored as text.
    ''' </summary>
    Private Sub BuildTabelle()
        '--------------------------------------------------------
        '---- Übergabetabelle für Daten-Zu-Druck aufbauen  ----
        '---- und die Tabelle aufbauen                     ----
        '--------------------------------------------------------
        Try

            ÜbergabeTabelleBasis = New DataTable("Basis")
            ÜbergabeTabelleAufstellung = New DataTable("Aufstellung")
            ÜbergabeTabelleSumme = New DataTable("Summe")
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

            ÜbergabeTabelleAufstellung.Columns.Add("ID") '1
            ÜbergabeTabelleAufstellung.Columns.Add("Pn") '2
            ÜbergabeTabelleAufstellung.Columns.Add("Menge") '3    
            ÜbergabeTabelleAufstellung.Columns.Add("Einh") '4
            ÜbergabeTabelleAufstellung.Columns.Add("Artikel") '5
            ÜbergabeTabelleAufstellung.Columns.Add("Bezeichnung") '6
            ÜbergabeTabelleAufstellung.Columns.Add("Liefermenge") '7 
            ÜbergabeTabelleAufstellung.Columns.Add("PpE") '8
            ÜbergabeTabelleAufstellung.Columns.Add("Rabatt") '9   
            ÜbergabeTabelleAufstellung.Columns.Add("Netto") '10

            ÜbergabeTabelleSumme.Columns.Add("ID")
            ÜbergabeTabelleSumme.Columns.Add("SummeText")
            ÜbergabeTabelleSumme.Columns.Add("Summe")
            ÜbergabeTabelleSumme.Columns.Add("SummePaketpreis")

        Catch ex As Exception
            ' Any failure is reported through the shared error handler, and the method then
            ' returns normally.
            err.ProgrammName = "FakuraLieferschDruck, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try

    End Sub
#End Region

#Region " TabelleFuellen "

    ''' <summary>
    ''' Appends two documents for one order: the original plus a copy, or a delivery note plus a
    ''' counter-slip. Each document gets a header row, one position row per line of _AbData, and its
    ''' summary rows.
    ''' </summary>
    Private Sub TabelleFuellen(ByVal _AfData As DataTable, ByVal _AbData As DataTable)
        '----------------------------------------------------------
        '--- Die Tabelle für den Druck zuweisen    ----------------
        '----------------------------------------------------------
        Dim NachDruckNummer As String
        Dim AfRow As DataRow
        Dim AbRow As DataRow

        Dim i As Integer
        Dim BruttoBetrag As Decimal
        Dim NettoBetrag As Decimal
        Dim MwStEur_10 As Decimal
        Dim MwStEur_20 As Decimal
        Dim ProzRabatt As String
        Dim CopyMark As String
        Dim DruckerTitel As String
        Dim BelegDatum As Date

        Try

            CopyMark = ""
            DruckerTitel = ""
            ' Loaded here rather than in init, so printing needs at least one fill before
            ' ListLabelVorbereiten runs.
            MaData = funktionen.MandSelect(Info)

            ' The order row is located from the order number of the first position row; if no row
            ' matches, indexing [0] throws, the catch reports it, and nothing is added.
            AfRow = _AfData.Select("AfAuftrNr = " & _AbData.Rows(0).Item("AbAuftrNr").ToString, "")(0)
            ' Lets the UI process pending messages before the two documents are built.
            System.Windows.Forms.Application.DoEvents()
            ' Pass 1 is the original; pass 2 is the copy (Faktura) or the counter-slip
            ' (Lieferschein).
            For i = 1 To 2
                currentDruckID += 1
                ' Amounts and the date are reset per document, so each pass computes its totals
                ' independently.
                BruttoBetrag = 0
                NettoBetrag = 0
                MwStEur_10 = 0
                MwStEur_20 = 0
                BelegDatum = RechnungsDatum
                AbRow = ÜbergabeTabelleBasis.NewRow

                With AbRow

                    ' The same ID goes on this header row and on every position and summary row of
                    ' this pass; the relations in ListLabelVorbereiten join on it.
                    .Item("ID") = currentDruckID


                    ' A delivery note gets its title from the pass number only and no payment
                    ' text.
                    If DruckVariante = HrwDruckVariante.Lieferschein Then
                        If i = 1 Then
                            .Item("RechnungsArt") = "L  I  E  F  E  R  S  C  H  E  I  N"
                        ElseIf i = 2 Then
                            .Item("RechnungsArt") = "G  E  G  E  N  S  C  H  E  I  N"
                        Else
                            .Item("RechnungsArt") = "L  I  E  F  E  R  S  C  H  E  I  N   (Ablagekopie)"
                        End If
                    Else
                        '----- Zahlungstexte füllen ------------
                        '---------------------------------------
                        .Item("ZahlungsText") = AfRow.Item("AfVersandartText1") & vbNewLine & _
                                                AfRow.Item("AfVersandartText2")
                        '----- Die Copy hinzufügen, wenn es keine Rechn. wird ------------
                        '---------------------------------------------------------------
                        If i = 1 Then
                            CopyMark = ""
                            ' Stored as 0 for the original and 1 for the copy, alongside the
                            ' "(Kopie 1)" suffix in the title.
                            .Item("CopyMark") = 0
                        Else
                            CopyMark = "(Kopie 1)"
                            .Item("CopyMark") = 1
                        End If
                        '----- Die Überschrift je nach Storno erstellen ------------
                        '------------------------------------------------------------
                        If AfRow.Item("AfStornoKz") = 2 Then
                            ' Rechnung - Storno
                            DruckerTitel = "RECHNUNGS - S T O R N O     " & CopyMark
                            DruckerTitel += vbNewLine
                            DruckerTitel += "zu"
                            DruckerTitel += vbNewLine
                            DruckerTitel += "Auftrag-Nr: " & AfRow.Item("AfStornoAuftrNr")
                            ' The line naming the cancelled invoice is added only when a cancelled
                            ' invoice number is set.
                            If AfRow.Item("AfStornoRechNr") <> 0 Then
                                DruckerTitel += vbNewLine
                                DruckerTitel += "Rechn.Nr: " & AfRow.Item("AfStornoRechNr") & " vom " & AfRow.Item("AfStornoRechDatum")
                            End If
                            .Item("RechnungsArt") = DruckerTitel
                        Else
                            ' A negative order total turns the document into a credit note.
                            If AfRow.Item("AfAbSummenpreis") < 0 Then
                                DruckerTitel = "G  U  T  S  C  H  R  I  F  T     " & CopyMark
                                .Item("RechnungsArt") = DruckerTitel
                            Else
                                DruckerTitel = "R  E  C  H  N  U  N  G     " & CopyMark
                                .Item("RechnungsArt") = DruckerTitel
                            End If
                        End If
                    End If
                    '----- der Lieferscheinnummer füllen und prüfen, ob eine Nummern erstellt werden muss ----
                    '-------------------------------------------------------------------------------------------
                    If DruckVariante = HrwDruckVariante.Lieferschein Then
                        ' On pass 1 a missing number is generated and written into the caller's
                        ' order row. On pass 2 that row is already nonzero, so the copy reuses the
                        ' same number and reads back the date that was just stored.
                        If AfRow.Item("AfLieferschNr") = 0 Then
                            ' dann muß eine neue erzeugt werden
                            NachDruckNummer = ErzeugeLieferscheinnummer(_AfData)
                            AfRow.Item("AfLieferschNr") = NachDruckNummer
                            AfRow.Item("AfLieferDatum") = RechnungsDatum
                        Else
                            ' es wurde schon einmal gedruckt, die Nummer darf sich nicht ändern
                            NachDruckNummer = AfRow.Item("AfLieferschNr")
                            ' The stored date is printed for this document. The RechnungsDatum
                            ' field keeps the date passed to init.
                            BelegDatum = AfRow.Item("AfLieferDatum")
                        End If
                        ' RechnungsNr carries the delivery-note number here; only the label text
                        ' differs between the variants.
                        .Item("RechnungsNr") = NachDruckNummer
                        .Item("RechnungsText") = "LIEFERSCHEIN-NR:"
                    Else
                        ' An invoice number of 0 means the order has not been invoiced yet; the
                        ' new number and date go into the caller's row, the same as for delivery
                        ' notes.
                        If AfRow.Item("AfRechNr") = 0 Then
                            ' dann muß eine neue erzeugt werden
                            NachDruckNummer = ErzeugeRechnungsnummer(_AfData)
                            AfRow.Item("AfRechNr") = NachDruckNummer
                            AfRow.Item("AfFakturenDatum") = RechnungsDatum
                        Else
                            ' es wurde schon einmal gedruckt, die Nummer darf sich nicht ändern
                            NachDruckNummer = AfRow.Item("AfRechNr")
                            BelegDatum = AfRow.Item("AfFakturenDatum")
                        End If
                        .Item("RechnungsNr") = NachDruckNummer
                        .Item("RechnungsText") = "RECHNUNG-NR:"
                    End If

                    '----- die Kundennr. füllen  ----
                    '--------------------------------
                    .Item("KundenNr") = AfRow.Item("AfAdKeyNr")
                    ' Read after the possible update above, so a newly numbered delivery note
                    ' shows the new delivery date.
                    .Item("LieferDatum") = AfRow.Item("AfLieferDatum")
                    .Item("AuftragsNr") = AfRow.Item("AfAuftrNr")
                    '----- Unser Zeichen füllen ----
                    '-------------------------------
                    .Item("UnserZeichen") = "XX/YY"
                    '----- Das Datum füllen  ----
                    '------------------------------
                    .Item("Datum") = BelegDatum
                    '----- die Kundenadresse füllen  ----
                    '--------------------------------------
                    .Item("NameAnschrift") = KundenAnschrift

                End With
                ÜbergabeTabelleBasis.Rows.Add(AbRow)


                ' Both passes repeat all position rows, each time under the current document ID.
                For Each AbDataRow As DataRow In _AbData.Rows
                    AbRow = ÜbergabeTabelleAufstellung.NewRow

                    AbRow.Item("ID") = currentDruckID

                    With AbDataRow

                        ' The sequence number is padded to two digits, for example 3 becomes "03".
                        AbRow.Item("Pn") = Format(.Item("Abfortlnr"), "00")
                        AbRow.Item("Menge") = .Item("AbLieferArtikelMenge")
                        ' Unit code 1 prints "Stk" and 2 prints "Mon"; null, 0 and any other code
                        ' leave the unit empty.
                        If IsDBNull(.Item("ArEinhCode")) Then
                            AbRow.Item("Einh") = Nothing
                        Else
                            Select Case .Item("ArEinhCode")
                                Case 0
                                    AbRow.Item("Einh") = Nothing
                                Case 1
                                    AbRow.Item("Einh") = "Stk"
                                Case 2
                                    AbRow.Item("Einh") = "Mon"
                                Case Else
                                    AbRow.Item("Einh") = Nothing
                            End Select
                        End If
                        AbRow.Item("Artikel") = .Item("AbArtikelNr")
                        AbRow.Item("Bezeichnung") = .Item("ArKurztext")
                        AbRow.Item("Liefermenge") = .Item("AbLieferArtikelMenge")

                        ' Ab hier die Werte je nach datacolumn befüllen !!!
                        '---------------------------------------------------------------------------------------
                        '---------------------------------------------------------------------------------------
                        Dim ZeilenBetrag As Decimal
                        Dim UstProz As String
                        Dim GegKonto As String
                        ' Delivery notes carry no price, discount or VAT, so the price columns
                        ' stay empty and no totals are summed.
                        If DruckVariante = HrwDruckVariante.Lieferschein Then

                        Else
                            ' A nonzero AfPaketpreis prints no price, discount or line amount and
                            ' adds no VAT. The "Paketpreis" total row then shows AfPaketpreis.
                            If AfRow.Item("AfPaketpreis") = 0 Then
                                ProzRabatt = ""
                                ' The unit price is printed as stored.
                                AbRow.Item("ppe") = .Item("AbArtikelPreis")
                                ' A line without an account number, or whose account is not found,
                                ' gets rate "0" and therefore no VAT.
                                UstProz = "0"
                                If Not IsDBNull(.Item("ArKontoNr")) Then
                                    GegKonto = .Item("ArKontoNr")
                                    ' The tax rate is looked up by the year of the invoice date,
                                    ' which for a newly numbered order was just set to
                                    ' RechnungsDatum.
                                    UstProz = UstProzVonGegKto(Year(AfRow.Item("AfFakturenDatum")), GegKonto)
                                End If
                                ' Formatting to "0.00" and converting back rounds the line amount
                                ' to cents, for example 3 × 4.50 = 13.50.
                                ZeilenBetrag = Format(.Item("AbLieferArtikelMenge") * .Item("AbArtikelPreis"), "0.00")
                                ' Only the rates "20" and "10" produce VAT; any other rate
                                ' returned by the lookup adds none.
                                If UstProz = "20" Then
                                    ' VAT is taken from the line amount, for example
                                    ' 15.00 × 20 / 100 = 3.00. It is not rounded here.
                                    MwStEur_20 += (ZeilenBetrag / 100) * 20
                                ElseIf UstProz = "10" Then
                                    MwStEur_10 += (ZeilenBetrag / 100) * 10
                                End If
                                If Not IsDBNull(.Item("AbRabattKz")) Then
                                    ' No discount is shown when the order has no discount or the
                                    ' line has an empty discount code.
                                    If AfRow.Item("AfRabatt") = 0 Or (AfRow.Item("AfRabatt") > 0 And .Item("AbRabattKz") = "") Then
                                        ProzRabatt = Nothing
                                    Else
                                        ' Only code "R" is discounted; the percentage is printed,
                                        ' the line amount is added to the discountable base, and
                                        ' its VAT is reduced by the same percentage. For 100.00 at
                                        ' 20% with AfRabatt 5, VAT becomes 20.00 − 1.00 = 19.00.
                                        If .Item("AbRabattKz") = "R" Then
                                            ProzRabatt = Format(AfRow.Item("AfRabatt"), "#0.00")
                                            NettoBetrag += ZeilenBetrag
                                            If UstProz = "20" Then
                                                MwStEur_20 -= (ZeilenBetrag / 100) * 20 * AfRow.Item("AfRabatt") / 100
                                            ElseIf UstProz = "10" Then
                                                MwStEur_10 -= (ZeilenBetrag / 100) * 10 * AfRow.Item("AfRabatt") / 100
                                            End If
                                        End If
                                    End If
                                Else
                                    ProzRabatt = Nothing
                                End If
                                AbRow.Item("Rabatt") = ProzRabatt
                                AbRow.Item("Netto") = ZeilenBetrag
                                ' The gross total includes every priced line, discounted or not;
                                ' the discount is subtracted later as its own summary row.
                                BruttoBetrag += ZeilenBetrag
                            Else
                                ' With a package price, the line shows no price, discount or
                                ' amount.
                                AbRow.Item("ppe") = ""
                                AbRow.Item("rabatt") = ""
                                AbRow.Item("Netto") = ""
                            End If
                        End If
                        ' --- Die Bezeichnung dahin ------------------------
                        If Not IsDBNull(.Item("ArText1")) Then
                            If RTrim(.Item("ArText1")) <> Nothing Then _
                                     AbRow.Item("Bezeichnung") += vbNewLine & .Item("ArText1")
                        End If

                        If Not IsDBNull(.Item("ArText2")) Then
                            If RTrim(.Item("ArText2")) <> Nothing Then _
                            AbRow.Item("Bezeichnung") += vbNewLine & .Item("ArText2")
                        End If

                        If Not IsDBNull(.Item("ArText3")) Then
                            If RTrim(.Item("ArText3")) <> Nothing Then _
                                          AbRow.Item("Bezeichnung") += vbNewLine & .Item("ArText3")
                        End If

                        ' verschoben von AB-Kurztext ---------
                        '-------------------------------------
                        If Not IsDBNull(.Item("AbKurztext")) Then
                            If RTrim(.Item("AbKurztext")) <> Nothing Then _
                                      AbRow.Item("Bezeichnung") += vbNewLine & .Item("AbKurztext")
                        End If
                    End With
                    ÜbergabeTabelleAufstellung.Rows.Add(AbRow)
                Next

                ' A delivery note still gets one empty summary row, so every document has a row in
                ' the Summe child table.
                If DruckVariante = HrwDruckVariante.Lieferschein Then
                    AbRow = ÜbergabeTabelleSumme.NewRow
                    With AbRow
                        .Item("ID") = currentDruckID
                        .Item("summetext") = ""
                        .Item("summe") = ""
                    End With
                    ÜbergabeTabelleSumme.Rows.Add(AbRow)
                Else
                    AbRow = ÜbergabeTabelleSumme.NewRow
                    With AbRow
                        .Item("ID") = currentDruckID
                        ' A nonzero package price replaces the summed line amounts, which are 0 in
                        ' that case anyway.
                        If AfRow.Item("AfPaketpreis") = 0 Then
                            DruckerTitel = "Summe"
                        Else
                            DruckerTitel = "Paketpreis"
                            BruttoBetrag = AfRow.Item("AfPaketpreis")
                        End If
                        .Item("summetext") = DruckerTitel
                        .Item("summe") = BruttoBetrag
                    End With
                    ÜbergabeTabelleSumme.Rows.Add(AbRow)

                    ' Discount and net rows appear only when at least one "R" line contributed to
                    ' the discount base.
                    If Not NettoBetrag = 0 Then
                        AbRow = ÜbergabeTabelleSumme.NewRow
                        Dim Brutto As Decimal

                        With AbRow
                            .Item("ID") = currentDruckID
                            DruckerTitel = "Rabatt"
                            .Item("summetext") = DruckerTitel
                            ' The name aside, this holds the negative discount, for example
                            ' −(100.00 × 5) / 100 = −5.00.
                            Brutto = Format(((-NettoBetrag * AfRow.Item("AfRabatt")) / 100), "0.00")
                            .Item("summe") = Brutto
                        End With
                        ÜbergabeTabelleSumme.Rows.Add(AbRow)

                        AbRow = ÜbergabeTabelleSumme.NewRow
                        With AbRow
                            .Item("ID") = currentDruckID
                            DruckerTitel = "Nettosumme"
                            .Item("summetext") = DruckerTitel
                            ' Gross plus the negative discount, for example 100.00 − 5.00 = 95.00.
                            .Item("summe") = BruttoBetrag + Brutto
                        End With
                        ÜbergabeTabelleSumme.Rows.Add(AbRow)

                    End If

                    ' Each VAT row appears only when its accumulated amount is nonzero, so a
                    ' document without VAT shows just the total.
                    If Not MwStEur_10 = 0 Then
                        AbRow = ÜbergabeTabelleSumme.NewRow
                        With AbRow
                            .Item("ID") = currentDruckID
                            DruckerTitel = "Mwst 10%"
                            .Item("summetext") = DruckerTitel
                            .Item("summe") = MwStEur_10
                        End With
                        ÜbergabeTabelleSumme.Rows.Add(AbRow)
                    End If

                    ' The 20% row is added after the 10% row, so the summary lists them in that
                    ' order.
                    If Not MwStEur_20 = 0 Then
                        AbRow = ÜbergabeTabelleSumme.NewRow
                        With AbRow
                            .Item("ID") = currentDruckID
                            DruckerTitel = "Mwst 20%"
                            .Item("summetext") = DruckerTitel
                            .Item("summe") = MwStEur_20
                        End With
                        ÜbergabeTabelleSumme.Rows.Add(AbRow)
                    End If
                End If

            Next
        Catch ex As Exception
            ' An exception here leaves the rows added before the failure in the tables.
            err.ProgrammName = "FakuraLieferschDruck, in TabelleFuellen"
            err.VbStandardFehler(ex)

        End Try

    End Sub
#End Region


    ''' <summary>
    ''' The next invoice number is the highest AfRechNr in the passed table plus one, for example 0,
    ''' 17 and 18 give 19, so numbers are unique only within that table. An empty table starts at 1.
    ''' </summary>
    Private Function ErzeugeRechnungsnummer(ByVal _AfData As DataTable) As Decimal
        '------------------------------------------------------------------------
        '------------------------------------------------------------------------
        If _AfData.Rows.Count = 0 Then
            Return 1
        Else
            Return _AfData.Compute("MAX(AfRechNr)", "") + 1
        End If

    End Function

    ''' <summary>
    ''' Works like ErzeugeRechnungsnummer on AfLieferschNr but has no empty-table case; the callers
    ''' reject empty tables before filling.
    ''' </summary>
    Private Function ErzeugeLieferscheinnummer(ByVal _AfData As DataTable) As Decimal
        '------------------------------------------------------------------------
        '------------------------------------------------------------------------
        Return _AfData.Compute("MAX(AfLieferschNr)", "") + 1

    End Function

#Region "GegKonto -> Ust prozent"
    '--------------------------------------------------
    '--- Den GegenKontoNr finden ----------------------
    '--- -> Ust Prozentsatz ausgeben ------------------
    '--------------------------------------------------
    Private Function UstProzVonGegKto(ByVal FakturaJahr As Integer, _
                                     ByVal GegKtoNummer As String) As String
        ' Returns "0" when no account row matches, when the stored rate is 0, or when the query
        ' fails.
        Dim Prozentsatz = "0"
        Try
            ' The account number is trimmed on both sides, and apostrophes in it are doubled to
            ' keep them inside the SQL literal.
            KntoData = KntoCon.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm " & _
                                      "WHERE " & _
                                      "KontoJJ = " & FakturaJahr & " AND " & _
                                      "TRIM(KontoNr) = '" & GegKtoNummer.Trim.Replace("'", "''") & "'")

            ' Only the first matching row is used.
            If KntoData.Rows.Count > 0 Then
                If KntoData.Rows(0).Item("KontoUstProz") <> 0 Then
                    Prozentsatz = KntoData.Rows(0).Item("KontoUstProz")
                End If
            End If

        Catch ex As Exception
            err.ProgrammName = "frmFakturenDruck, in GegKontoNrErmitteln"
            err.VbStandardFehler(ex)

        End Try
        Return Prozentsatz
    End Function
#End Region


#Region "DruckStart = PrintPreview und Design"
    ' **********************************************
    ' **********************************************
    ' **********************************************
    ' **********************************************
    ' ** vor dem Aufruf muss die ÜbergabeTabelle ***
    ' ** beschrieben sein, sonst failed the build **
    ' **********************************************
    ' **********************************************
    ' **********************************************
    ' **********************************************
    Private Sub DruckeInVorschau()
        '***********************
        '***********************
        Try
            ' Sends output to the normal print path without asking for a project file or showing
            ' print options, because the dialog below handles that.
            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            Info.ListLabel.AutoShowSelectFile = False
            Info.ListLabel.AutoShowPrintOptions = False ' = Drucker-Setup überspringen
            ' in CheckForm alle Druck-Tab's aktivieren
            hvwPrinter = New quariRa.hvwPrintDialog
            ' Opens the shared print dialog modally and disposes it once the dialog is closed.
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()

        Catch ex As Exception
            err.ProgrammName = "FakuraLieferschDruck, in Druck_Starten"
            err.VbStandardFehler(ex)

        Finally

        End Try

    End Sub

    Private Sub DruckeInDesigner()
        '***********************
        '***********************
        Try
            ' Opens the designer on a list project and allows the project file to be created if it
            ' does not exist yet.
            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
            ' in CheckForm alle Druck-Tab's aktivieren
            Try
                ' A disposed object while the designer closes is ignored, so no error is reported.
                Info.ListLabel.Design()
            Catch e As ObjectDisposedException
                'do nothing
            End Try
        Catch exp As ListLabelException
            ' List & Label errors are shown as an information message instead of going through the
            ' error handler.
            System.Windows.Forms.MessageBox.Show("Information: " + exp.Message + vbCrLf + _
                 "This information was generated by a List & Label custom exception.", _
                 "Information", MessageBoxButtons.OK, _
                 MessageBoxIcon.Information)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Starts a batch with empty tables; HrwDruckenSchleife then appends to them and
    ''' EndeDruckVerarbeitung prints them.
    ''' </summary>
    Public Sub BeginnDruckVerarbeitung()
        BuildTabelle()
    End Sub

    ''' <summary>
    ''' Prints whatever the batch has collected. Without a preceding BeginnDruckVerarbeitung the
    ''' table is Nothing, and the resulting exception is reported by the general catch.
    ''' </summary>
    Public Sub EndeDruckVerarbeitung(ByVal bDesignMode As Boolean)
        '***********************
        '***********************
        Try

            ' When no document was collected, a five-second balloon tip is shown and nothing is
            ' printed.
            If ÜbergabeTabelleBasis.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub ' Nichts ist gedruckt worden
            End If

            ' Binding has to happen before the designer or the preview opens, since both read the
            ' data set and the template set here.
            ListLabelVorbereiten()

            If bDesignMode = True Then
                DruckeInDesigner()
            Else
                DruckeInVorschau()
            End If

        Catch exp As ListLabelException
            System.Windows.Forms.MessageBox.Show("Information: " + exp.Message + vbCrLf + _
                 "This information was generated by a List & Label custom exception.", _
                 "Information", MessageBoxButtons.OK, _
                 MessageBoxIcon.Information)

        Catch ex As Exception
            err.ProgrammName = "FakuraLieferschDruck, in Druck_Starten"
            err.VbStandardFehler(ex)

        End Try


    End Sub

    ''' <summary>
    ''' Appends one order to the current batch. Nothing or empty tables are skipped silently, and
    ''' the tables and ID counter are not reset, so each call adds two more documents.
    ''' </summary>
    Public Sub HrwDruckenSchleife(ByVal _AfData As DataTable, ByVal _AbData As DataTable, ByVal _KundenAnschrift As String)
        '******************************************************************************************************
        ' wird aufgerufen um die Variablen abzufüllen, die Tabelle aufzubauen, bzw. weitere Datensätze
        ' hinzuzufügen.
        '******************************************************************************************************
        If _AfData Is Nothing Or _AbData Is Nothing Then Exit Sub
        If _AfData.Rows.Count = 0 Or _AbData.Rows.Count = 0 Then Exit Sub

        KundenAnschrift = _KundenAnschrift
        TabelleFuellen(_AfData, _AbData)
    End Sub

    ''' <summary>
    ''' Prints one order on its own: the tables are rebuilt, filled, bound and sent to preview or
    ''' designer.
    ''' </summary>
    Public Sub HrwDrucken(ByVal _AfData As DataTable, ByVal _AbData As DataTable, ByVal _KundenAnschrift As String, ByVal bDesignMode As Boolean)
        '***********************************************************************************************************************************

        If _AfData Is Nothing Or _AbData Is Nothing Then Exit Sub
        If _AfData.Rows.Count = 0 Or _AbData.Rows.Count = 0 Then Exit Sub

        KundenAnschrift = _KundenAnschrift

        Try
            BuildTabelle()
            TabelleFuellen(_AfData, _AbData)

            ' Reached with an empty table only when filling failed before adding the header row.
            If ÜbergabeTabelleBasis.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub ' Nichts ist gedruckt worden
            End If

            ListLabelVorbereiten()

            If bDesignMode = True Then
                DruckeInDesigner()
            Else
                DruckeInVorschau()
            End If

        Catch exp As ListLabelException
            System.Windows.Forms.MessageBox.Show("Information: " + exp.Message + vbCrLf + _
                 "This information was generated by a List & Label custom exception.", _
                 "Information", MessageBoxButtons.OK, _
                 MessageBoxIcon.Information)

        Catch ex As Exception
            err.ProgrammName = "FakuraLieferschDruck, in Druck_Starten"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Wraps the three tables in a new DataSet and links each child table to the header by ID.
    ''' Creating a relation adds a unique constraint on the parent ID, which the incrementing
    ''' counter satisfies.
    ''' </summary>
    Private Sub ListLabelVorbereiten()
        '********************************
        '*******  Ausgabe starten  ******
        Try
            Dim dsPrintData As New DataSet
            dsPrintData.Tables.Add(ÜbergabeTabelleBasis)
            dsPrintData.Tables.Add(ÜbergabeTabelleAufstellung)
            dsPrintData.Tables.Add(ÜbergabeTabelleSumme)
            dsPrintData.Relations.Add("eins", ÜbergabeTabelleBasis.Columns("ID"), ÜbergabeTabelleAufstellung.Columns("ID"))
            dsPrintData.Relations.Add("zwei", ÜbergabeTabelleBasis.Columns("ID"), ÜbergabeTabelleSumme.Columns("ID"))

            Dim Vertreter As String = ""
            ' The representation line is printed for every licence number except the one tested
            ' here.
            If Not Info.LizenzNummer = 2019 Then
                Vertreter = "vertreten durch:" + vbCrLf

            End If
            ' The client fields come from the first row of the client data loaded during filling.
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
            Dim Nation As String = ""
            ' A country code, when present, is put before the postal code with a hyphen.
            If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                Nation = ""
            Else
                Nation = MaData.Rows(0)("MandNation") & "-"
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", Nation & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))
            Info.ListLabel.Variables.Add("mandant", Vertreter)

            ' Bound after the variables are added, so the template sees both the variables and the
            ' related tables.
            Info.ListLabel.SetDataBinding(dsPrintData)

            ' Makes line breaks embedded in the text fields print as real line breaks.
            Info.ListLabel.ConvertCRLF = True
            ' The template file is chosen by variant from the Templates folder under the
            ' configured template path.
            If DruckVariante = HrwDruckVariante.Lieferschein Then
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate + "\Templates\Lieferschein.lst"
            ElseIf DruckVariante = HrwDruckVariante.Faktura Then
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate + "\Templates\Fakturendruck.lst"
            End If


        Catch ex As Exception
            err.ProgrammName = "FakuraLieferschDruck, in ListLabelVorbereiten"
            err.VbStandardFehler(ex)

        End Try
    End Sub

End Class
