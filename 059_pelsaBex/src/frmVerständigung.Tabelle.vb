Imports hvwDbAccessor
Imports quariRa
Imports GlobaleProperties.HvwProperties

Partial Public Class frmVerständigung
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Holds the category rate sets read by KatSelect, newest first. KatsatzSetzen reads only the
    ''' first row.
    ''' </summary>
    Private KatData As DataTable

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Opens the client and general databases with the paths from Info. Both accessors share err,
    ''' so a failure in either one is reported through the same handler. EinstellungenLaden runs
    ''' last, after Auswahl has been initialised with the same Info. An exception skips the
    ''' remaining steps and is reported under the FormLoad label.
    ''' </summary>
    Private Sub frmVerständigung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            err.DllName = "pelsaBex"
            dbMandant = New DbAccessor(Info.HvDbPfadMand, False, err)
            dbAllg = New DbAccessor(Info.HvDbPfadAllg, False, err)
            BeKzToTxtTranslator = New clsAllgDictionaryFelder
            Auswahl.init(Info)
            EinstellungenLaden()
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Legt die Tabellen des Briefs an (Kopf je Einheit, Posten, Textblock, Staffelmiete, über ID
    ''' verbunden) und füllt sie für Bestandnehmer oder Sub-Bestandnehmer.
    ''' </summary>
    Private Sub BuildTabelle()
        ÜbergabeTabelleBnDaten = NeueTabelle("BnDaten", "ID", "Anrede", "Name", "Adresse", "BeAnschrift", "EDVNr", "VorschrAb", "GeltendMachungTextJN",
                                             "BeArt", "FürText", "HauptText")
        ' The BnDaten table gets its further columns from funktionen before any row is created, so
        ' every row made later with NewRow carries them. All four tables are built anew on each
        ' call, so a run starts with empty tables. Their rows are tied together by the ID column,
        ' which the fill routines set to the current DruckIndex.
        funktionen.AddObjReDatenFelderToLlTable(ÜbergabeTabelleBnDaten)
        ÜbergabeTabelleWertsich = NeueTabelle("Wertsicherung", "ID", "WertsichID", "Entgelt", "VorWertsich", "NachWertsich", "MwstProz", "MwstBetrag", "MwstBetragAlt")
        ÜbergabeTabelleTextblock = NeueTabelle("Textblock", "ID", "text", "NachvText")
        ÜbergabeTabelleStaffelmiete = NeueTabelle("Staffelmiete", "ID", "Text", "VorWertsich", "NachWertsich", "MwstProz", "MwstBetrag")
        ' Without the logo option the letterhead lookup is an empty dictionary rather than
        ' Nothing.
        briefKopfDict = If(mitFirmenLogo, funktionen.ErstelleObjektBriefkopfDictionary(Info), New Dictionary(Of Integer, String))
        ' bSubBn decides which fill routine runs. Both routines fill the same four tables.
        If bSubBn Then
            TabelleFüllenSubBn()
        Else
            TabelleFüllen()
        End If
    End Sub

    ''' <summary>
    ''' Each column is added by name only, so every column is String-typed and the amounts written
    ''' later are stored in text form. An empty spalten list gives a table with no columns.
    ''' </summary>
    Private Shared Function NeueTabelle(ByVal name As String, ByVal ParamArray spalten() As String) As DataTable
        Dim tabelle As New DataTable(name)
        For Each spalte In spalten
            tabelle.Columns.Add(spalte)
        Next
        Return tabelle
    End Function

    ''' <summary>
    ''' KatSatz reads only the first row of KatData, so the descending date order makes the newest
    ''' rate set win. If KatSelect has not run, KatData is Nothing and every rate falls back to 0. A
    ''' failed query is reported and leaves KatData as it was.
    ''' </summary>
    Private Sub KatSelect()
        Try
            ' Die neuesten Kategoriesätze zuerst
            KatData = dbAllg.GetDatenAsDataTable("SELECT * FROM KatSaetze ORDER BY KatDatum DESC")
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in KatSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>Kategoriesatz der Einheit (KatSatz, KatBezeich); der 2/3-Kat-Mietzins (Typus 4) nimmt den _2_3-Satz.</summary>
    Private Sub KatsatzEntnahme(ByVal Iv1Row As DataRow)
        ' Sub-lease rows carry SubIv-prefixed columns, so the presence of SubIvKategorie picks the
        ' prefix for both lookups. Example: a main row with IvKategorie "B" and IvMrgTypus 4 reads
        ' the rate column KatBSatz_2_3, while type 2 reads KatBSatz.
        Dim iv As String = If(Iv1Row.Table.Columns.Contains("SubIvKategorie"), "SubIv", "Iv")
        KatsatzSetzen(Iv1Row(iv & "Kategorie").ToString, If(Iv1Row(iv & "MrgTypus") = 4, "_2_3", ""))
    End Sub

    ''' <summary>Der volle Kategoriesatz der Einheit, aus dem der mietrechtliche Kategoriebetrag der EVB-Neuberechnung folgt.</summary>
    Private Sub KatsatzEntnahmeEVB(ByVal Iv1Row As DataRow)
        ' Unlike KatsatzEntnahme, the suffix is always empty here. Even a type-4 unit therefore
        ' gets the full rate column, such as KatBSatz.
        KatsatzSetzen(Iv1Row(If(Iv1Row.Table.Columns.Contains("SubIvKategorie"), "SubIvKategorie", "IvKategorie")).ToString, "")
    End Sub

    Private Sub KatsatzSetzen(ByVal kategorie As String, ByVal satzArt As String)
        ' KatBezeich is set even when the rate is missing, so the letter still names the category
        ' next to a 0.00 rate. The rate is 0 if KatData is absent or empty, lacks the column, or
        ' holds DBNull there. Example: category "A" with no suffix reads column KatASatz.
        Dim spalte As String = "Kat" & kategorie & "Satz" & satzArt
        KatBezeich = "Kategorie " & kategorie
        KatSatz = If(KatData IsNot Nothing AndAlso KatData.Rows.Count > 0 AndAlso KatData.Columns.Contains(spalte) AndAlso Not KatData.Rows(0).IsNull(spalte),
                     CDec(KatData.Rows(0)(spalte)), 0)
    End Sub

    Private Function Iv2BetragNeu(ByVal Iv2Row As DataRow) As String
        ' Prefers the sub-lease column when present. The thousands and decimal separators follow
        ' the current culture.
        Return Format(Iv2Row(If(Iv2Row.Table.Columns.Contains("SubIv2PoBetragNeu"), "SubIv2PoBetragNeu", "Iv2PoBetragNeu")), "#,##0.00")
    End Function

    ''' <summary>Beim 150%-Kat-Mietzins (Typus 3) die Begrenzung auf das Eineinhalbfache.</summary>
    Private Function Davon150ProzZeile(ByVal Iv2Row As DataRow) As String
        ' Prints only the stored new amount of the posting. The one-and-a-half-times limit is not
        ' computed here.
        Return "Davon 150 % ergibt einen Hauptmietzins von " & Iv2BetragNeu(Iv2Row) & "."
    End Function

    ''' <summary>Beim nicht angehobenen Kat-Mietzins (Typus 5): der neue Hauptmietzins bleibt innerhalb des fiktiven Kat-Zinses.</summary>
    Private Function NichtÜberschrittenZeile(ByVal Iv2Row As DataRow) As String
        Return "Der Hauptmietzins von " & Iv2BetragNeu(Iv2Row) & " überschreitet den fiktiven Kat-Zins nicht."
    End Function

    Private Sub TabelleFüllen(
                    )
        ' Walks the main rows of Iv1Data in order and builds one letter per tenant of each unit.
        ' Locked objects are skipped, and so is a row repeating the object and unit of the last
        ' processed unit. Object data is reloaded only when the object number changes. Each tenant
        ' with a value-protection record gets its table rows and its PDF export, then advances
        ' DruckIndex.
        Try
            Me.progBar.Value = 0
            Me.progBar.Maximum = Me.Iv1Data.Rows.Count
            System.Windows.Forms.Application.DoEvents()
            Dim ObjNrAkt As Integer = 0
            Dim objNrPrüf As Integer
            Dim beNrAkt As Integer = 0
            Dim bDateiSpeichern As Boolean
            ' Whether documents go to the document store is decided once. The same value is passed
            ' to the print dialog setup and to every export.
            bDateiSpeichern = funktionen.SaveToDokuVerw(Info)
            InitializePrintDialog(bDateiSpeichern)
            For Each Iv1Row As DataRow In Me.Iv1Data.Rows
                objNrPrüf = CType(Iv1Row("IvObjNr"), Integer)
                ' The locked-object list is created on first need. If it is still Nothing
                ' afterwards, no object is treated as locked.
                If hvwProperties.GesperrteObjekte Is Nothing Then
                    GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info) ' der Defaultparameter ist die leere Zeichenkette
                End If
                If Not hvwProperties.GesperrteObjekte Is Nothing Then
                    If hvwProperties.GesperrteObjekte.Contains(objNrPrüf) Then
                        ' Locked objects jump past the progress step, so neither the tables nor
                        ' DruckIndex change for them.
                        GoTo Weiter
                    End If
                End If
                Me.lblProgress.Text = "Verarbeite Wertsicherungsbrief... " + funktionen.FormatierteObjNr(CType(Iv1Row("IvObjNr"), Integer)) _
                                        + " " + Format(Iv1Row("IvBeNr"), "0000")
                System.Windows.Forms.Application.DoEvents()
                ' Reset per main row so no index designation from the previous unit carries over.
                Me.PostenBezIndexVPI = ""
                ' Only consecutive rows with the same object and unit are collapsed. The same unit
                ' reappearing after another unit is processed again.
                If ObjNrAkt = Iv1Row("IvObjNr") And beNrAkt = Iv1Row("IvBeNr") Then
                Else
                    beNrAkt = CType(Iv1Row("IvBeNr"), Integer)
                    ' ObjSelect reloads object data only on an object change. BeSelect runs for
                    ' every new unit, because units differ even within one object.
                    If ObjNrAkt <> Iv1Row("IvObjNr") Then
                        ObjSelect(CType(Iv1Row("IvObjNr"), Integer))
                        ObjNrAkt = CType(Iv1Row("IvObjNr"), Integer)
                    End If
                    BeSelect(Iv1Row)
                    For Each BeRow As DataRow In Me.BeData.Rows
                        ' Cleared per tenant so values from the previous tenant do not reach this
                        ' letter.
                        Me.PersNrPva = ""
                        Me.VorschrSymbPva = 0
                        Dim currentWichtsRows As DataTable =
                            BeWertsSelect(CType(BeRow("BnObjNr"), Integer),
                                               CType(BeRow("BnBeNr"), Integer),
                                               CType(Iv1Row("IvMrgTypus"), Integer),
                                               CType(Iv1Row("IvIndexArt"), Integer))
                        ' A tenant without a matching value-protection record gets no letter and
                        ' does not consume a DruckIndex.
                        If currentWichtsRows.Rows.Count = 0 Then
                        Else
                            ' currentWsRow must be set before BnVerarb, because the category-rent
                            ' path reads BeWsIndexArt from it.
                            Me.currentWsRow = currentWichtsRows.Rows(0) ' nur ein Datensatz!
                            BnVerarb(Iv1Row, BeRow)
                            ' BnVerarb has written all rows under the current DruckIndex before
                            ' the export reads them. DruckIndex is raised afterwards on both
                            ' branches, so the next tenant's rows get a new ID.
                            ExportObjektToPDF(DruckIndex, bDateiSpeichern)
                            If Me.bKeinMailVersand Or IsNothing(Me.MailversandTable) Then
                                DruckIndex += 1
                            Else
                                Dim Bn As New clsMailversandTabelle.BnObjekt
                                ' The delivery address number is used only when present and
                                ' non-empty. DBNull or an empty value falls back to the tenant's
                                ' own AdressNr.
                                If Not IsDBNull(BeRow("VersAdressNr")) Then ' hat einen Versandsatz
                                    If Len(BeRow("VersAdressNr")) = 0 Then
                                        Bn.AdrNr = CType(BeRow("AdressNr"), Integer)
                                    Else
                                        Bn.AdrNr = CType(BeRow("VersAdressNr"), Integer)
                                    End If
                                Else ' hat keinen Versandsatz
                                    Bn.AdrNr = CType(BeRow("AdressNr"), Integer)
                                End If
                                Bn.ObjNr = CType(BeRow("BnObjNr"), Integer)
                                Bn.BeNr = CType(BeRow("BnBeNr"), Integer)
                                Bn.BnNr = CType(BeRow("BnBnNr"), Integer)
                                ' AdrName comes from the header row written during BnVerarb. It
                                ' keeps its prior value when that row's Name is DBNull.
                                Bn.Name = AdrName
                                Bn.MailVersand = BeRow("BnEmailVersandJN")
                                ' The log entry uses the same DruckIndex as the export, which
                                ' links the logged PDF to its table rows.
                                Me.MailversandTable.ProtokolliereDruck(Bn, PDFName, DruckIndex, 1)
                                DruckIndex += 1
                            End If
                        End If
                    Next '---------------------------------------------------------------- Eine Einheit ende
                    ' The progress bar steps once per processed unit, not once per tenant.
                    Me.progBar.PerformStep()
                    System.Windows.Forms.Application.DoEvents()
                End If
Weiter:
            Next
            ' The printer set up by InitializePrintDialog before the first export is disposed
            ' once, after the loop.
            Me.hvwPrinter.Dispose()
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in TabelleFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub BnVerarb(
                            ByVal Iv1Row As DataRow,
                            ByVal BeRow As DataRow
                            )
        Try
            Dim BeMwstProz As Decimal = CType(BeRow("BnMwstProzent"), Decimal)
            Dim ValueRef As Object
            ValueRef = Iv1Row("IvMrgTypus")
            ' Types 1, 5, 8 and 9 take the general value-protection letter, 2 to 4 the
            ' category-rent letter, and 7 the reference-value letter. Any other value, for example
            ' 6, adds no rows for this tenant, while TabelleFüllen still exports and advances
            ' DruckIndex.
            If ValueRef = 1 Or
                ValueRef = 5 Or
                ValueRef = 8 Or
                ValueRef = 9 Then
                MrgTypus1_9_Verarb(Iv1Row, BeRow)
            ElseIf (ValueRef = 2) Or
                    (ValueRef = 3) Or
                    (ValueRef = 4) Then
                MrgTypus1_Katmietzins_Verarb(Iv1Row, BeRow)
            ElseIf ValueRef = 7 Then
                MrgTypus7Verarb(Iv1Row, BeRow)
            Else
            End If
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in BnVerarb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub MrgTypus1_9_Verarb(
                                        ByVal Iv1Row As DataRow,
                                        ByVal BeRow As DataRow
                                        )
        Try
            ' TopBlockErzeugen returns the header row prefilled from the tenant row. It is added
            ' to BnDaten only after HauptText is set.
            Dim ÜBnRow As DataRow
            ÜBnRow = TopBlockErzeugen(BeRow)
            Dim TextItem As String
            Dim PostenText As String
            TextItem = ""
            PostenText = vbCrLf + TextItem _
                + "Gemäß des mit Ihnen für gegenständliches Mietobjekt abgeschlossenen " _
                + "Vertrages wurden der vereinbarte Hauptmietzins bzw. andere Entgeltbestandteile"
            PostenText += " wertgesichert. " + vbCrLf
            With Iv1Row
                ' Of the types routed here by BnVerarb, only 5 matches this case. Only type-5
                ' letters get the recalculation text, while 1, 8 and 9 keep the standard sentence
                ' alone.
                Select Case .Item("IvMrgTypus")
                    Case 2, 3, 5
                        Dim HauptZinsItem As String
                        HauptZinsItem = NeuberechnungHaupzinsposten(Iv1Row)
                        PostenText += vbCrLf + vbCrLf + HauptZinsItem
                    Case Else
                End Select
                ÜBnRow("HauptText") = PostenText
                ' AdrName is taken from this header row and later used for the mail log in
                ' TabelleFüllen.
                If Not IsDBNull(ÜBnRow.Item("Name")) Then _
                    AdrName = ÜBnRow.Item("Name").ToString
                ÜbergabeTabelleBnDaten.Rows.Add(ÜBnRow)
            End With
            ' The common block adds the posting table, the non-protected charges and the closing
            ' text under the same DruckIndex. BeLetzteWs serves as the date from which the new
            ' amount applies.
            GemeinsVorschrBlock(
                                    Iv1Row,
                                    CType(BeRow("BeLetzteWs"), Date))
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in MrgTypus1_9_Verarb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function NeuberechnungHaupzinsposten(
                                                ByVal Iv1Row As DataRow
                                                ) As String
        Dim myErgText As String = ""
        Try
            Dim PostenBezIndex As String = ""
            ' Builds one text line per main-rent posting (ArtKennz 1) of the unit. On an exception
            ' the text built so far is still returned.
            myErgText = "Neuberechnungsart der Hauptzinsposten:"
            Dim ValueRef As Object
            Dim myKatzins As Decimal
            ' Replaces the shared Iv2Data. GemeinsVorschrBlock queries it again afterwards, so
            ' later steps do not rely on this content.
            Me.Iv2Data =
            Me.dbMandant.GetDatenAsDataTable("SELECT *" _
                                    + " FROM BeWertsBriefe2" _
                                    + " WHERE  Iv2ObjNr = " & Iv1Row("IvObjNr") _
                                    & " AND Iv2BeNr = " & Iv1Row("IvBeNr") _
                                    & " AND Iv2PoArtKennz = '1'")
            For Each Iv2Row As DataRow In Me.Iv2Data.Rows
                ' The rate lookup depends only on Iv1Row but runs per posting. It sets the KatSatz
                ' and KatBezeich used in the line text below.
                KatsatzEntnahme(Iv1Row)
                ValueRef = Iv1Row("IvMrgTypus")
                Select Case ValueRef
                    Case 2
                        PostenBezIndex = "neuen"
                        ' For type 2 the new posting amount is itself the new category rent.
                        myKatzins = CType(Iv2Row("Iv2PoBetragNeu"), Decimal)
                    Case 3, 5
                        PostenBezIndex = "fiktiven"
                        ' Types 3 and 5 derive a notional category rent from rate times usable
                        ' area, rounded to two decimals through the format string. Example: rate
                        ' 3.80 and 65.50 m² give 248.90.
                        myKatzins =
                            CType(Format(KatSatz * Iv1Row("IvNutzfl"), "0.00"), Decimal)
                    ' For any other type the designation stays empty and myKatzins keeps its
                    ' previous value, which is 0 on the first posting.
                    Case Else
                End Select
                myErgText += vbCrLf + _
                                KatBezeich _
                                + Space(1) _
                                + Format(KatSatz, "0.00") _
                                + " mal m2-Nutzfl. " _
                                + Format(Iv1Row("IvNutzfl"), "0.00") _
                                + " ergibt " + PostenBezIndex + " Kat-Zins von " _
                                + Format(myKatzins, "#,##0.00") + "."
                ValueRef = Iv1Row("IvMrgTypus")
                Select Case ValueRef
                    ' Type 3 adds the 150 % line and type 5 the not-exceeded line. Both quote the
                    ' stored new amount of this posting.
                    Case 3
                        myErgText += vbCrLf + Davon150ProzZeile(Iv2Row)
                    Case 5
                        myErgText += vbCrLf + NichtÜberschrittenZeile(Iv2Row)
                    Case Else
                End Select
            Next
            myErgText += vbCrLf
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in NeuberechnungHaupzinsposten"
            err.VbStandardFehler(ex)
        End Try
        Return myErgText
    End Function ' private function NeuberechnungHaupzinsposten

    Private Sub GemeinsVorschrBlock(Iv1Row As DataRow, GueltigAbDatum As Date)
        Try
            Dim newRow As DataRow
            Dim gesamtSummeNEU As Decimal
            Dim gesamtMwstsummeNEU As Decimal
            Dim gesamtMwstsummeALT As Decimal
            Dim gesamtSummeALT As Decimal
            Dim objNr, beNr, PoNr As Integer
            Dim MwstProz As Decimal
            Dim GesamtalteMwst As Decimal
            ' Reads all postings of the unit, not only main rent, joined to their general posting
            ' data. The loop turns each posting into one row of the Wertsicherung table and adds
            ' it to the running totals.
            Iv2Data = dbMandant.GetDatenAsDataTable("SELECT   Iv2ObjNr, Iv2BeNr, Iv2PoNr, Iv2PoBetragAlt, " &
                                                    "Iv2PoBetragNeu, Iv2PoMwstProzent, " &
                                                    " Iv2PoArtKennz, Iv2PoIndexKennz, Iv2PoAbDatum, " &
                                                    "Iv2PoBisDatum, PoBezeichnung  FROM BeWertsBriefe2 " &
                                                    "LEFT JOIN AllgPostenDaten ON BeWertsBriefe2.Iv2PoNr = AllgPostenDaten.PoNr  WHERE Iv2ObjNr = " & CInt(Iv1Row("IvObjNr")) &
                                                    " AND Iv2BeNr = " & CInt(Iv1Row("IvBeNr")))
            objNr = 0
            beNr = 0
            PoNr = 0
            For Each Iv2Row As DataRow In Iv2Data.Rows
                With Iv2Row
                    ' A row is skipped when it repeats the posting, object and unit of the row
                    ' just before it. Only consecutive duplicates collapse into one table row, and
                    ' they are counted once in the totals.
                    If PoNr = .Item("Iv2PoNr") And
                       objNr = .Item("Iv2ObjNr") And
                       beNr = .Item("Iv2BeNr") Then
                        Continue For
                    End If
                    objNr = .Item("Iv2ObjNr")
                    beNr = .Item("Iv2BeNr")
                    PoNr = .Item("Iv2PoNr")
                    ' The designation is looked up again per posting. A missing posting gives the
                    ' placeholder text instead of an empty cell.
                    Dim tmpTable As DataTable = dbMandant.GetDatenAsDataTable("SELECT PoBezeichnung  FROM AllgPostenDaten WHERE PoNr = " & CInt(Iv2Row("Iv2PoNr")))
                    newRow = ÜbergabeTabelleWertsich.NewRow
                    newRow.Item("ID") = DruckIndex
                    newRow.Item("WertsichID") = 99 'zum Ausreihen im Bericht
                    If tmpTable.Rows.Count > 0 Then
                        newRow.Item("Entgelt") = tmpTable.Rows(0).Item("PoBezeichnung")
                    Else
                        newRow.Item("Entgelt") = "Posten nicht existent"
                    End If
                    newRow.Item("VorWertsich") = Iv2Row.Item("Iv2PoBetragAlt")
                    newRow.Item("NachWertsich") = Iv2Row.Item("Iv2PoBetragNeu")
                    newRow.Item("MwstProz") = Iv2Row.Item("Iv2PoMwstProzent")
                    ' Despite its name, MwstProz holds the tax amount on the new value: new amount
                    ' times rate over 100, rounded to cents. Example: 500.00 at 10 gives 50.00. A
                    ' DBNull amount gives 0.
                    If IsDBNull(Iv2Row("Iv2PoBetragNeu")) Then
                        MwstProz = CDec(0)
                    Else
                        MwstProz = CDec(Format(Iv2Row("Iv2PoBetragNeu") * Iv2Row.Item("Iv2PoMwstProzent") / 100, "0.00"))
                    End If
                    ' Same calculation for the old value, giving the tax on the amount before
                    ' adjustment.
                    If IsDBNull(Iv2Row("Iv2PoBetragAlt")) Then
                        GesamtalteMwst = CDec(0)
                    Else
                        GesamtalteMwst = CDec(Format(Iv2Row("Iv2PoBetragAlt") * Iv2Row.Item("Iv2PoMwstProzent") / 100, "0.00"))
                    End If
                    newRow.Item("MwstBetrag") = MwstProz
                    newRow.Item("MwstBetragAlt") = GesamtalteMwst
                    ' Suppressing the row for type 7 only affects what is displayed. The totals
                    ' below still include every posting, so the gross amount in the text stays
                    ' complete.
                    If Not (Iv1Row.Item("IvMrgTypus") = 7 And chckOhneTabelle.Checked) Then ' kein Tabellen in der allg Verstaendigigung 24.07.2014
                        ÜbergabeTabelleWertsich.Rows.Add(newRow)
                    End If
                    ' DBNull amounts count as 0 in the totals.
                    If IsDBNull(Iv2Row("Iv2PoBetragNeu")) Then
                        gesamtSummeNEU += CDec(0)
                    Else
                        gesamtSummeNEU += Iv2Row("Iv2PoBetragNeu")
                    End If
                    If IsDBNull(Iv2Row("Iv2PoBetragAlt")) Then
                        gesamtSummeALT += CDec(0)
                    Else
                        gesamtSummeALT += Iv2Row("Iv2PoBetragAlt")
                    End If
                    gesamtMwstsummeALT += GesamtalteMwst
                    gesamtMwstsummeNEU += MwstProz
                End With
                With Iv2Row
                    Try
                        ' Only indexed main-rent postings are checked for a graduated-rent
                        ' schedule. The schedule table is built only when ErstelleStaffelIv2Rows
                        ' returns more than one row. Errors here are shown only under an attached
                        ' debugger and otherwise ignored, so the letter is still produced without
                        ' the schedule.
                        If .Item("Iv2PoArtKennz") = 1 And
                           .Item("Iv2PoIndexKennz") = 1 Then
                            Dim Iv2Rows() As DataRow = ErstelleStaffelIv2Rows(Iv2Row)
                            If Not Iv2Rows Is Nothing Then
                                If Iv2Rows.Length > 1 Then
                                    ErstelleStaffelmieteTabelle(Iv2Rows)
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        If System.Diagnostics.Debugger.IsAttached Then
                            MsgBox(ex.Message)
                        End If
                    End Try
                End With
            Next
            With Iv1Row
                Dim ImWertsicherungEnthalteneEntg00H As Decimal
                Dim nichtwertgEntg00 As Decimal
                Dim SteuerVonWertsichNichtWertgEntg00 As Decimal
                ' Each non-protected charge amount, at 0, 10 and 20 % tax, adds one row only when
                ' it is non-zero. The amount appears unchanged before and after, and its tax
                ' counts on both sides. It raises the totals without showing an increase. Example:
                ' 40.00 at 10 % with stored tax 4.00 adds 40.00 and 4.00 to both old and new
                ' totals.
                If Not .Item("IvNichtWertgEntg00") = 0 Then
                    ImWertsicherungEnthalteneEntg00H = 0
                    nichtwertgEntg00 = .Item("IvNichtWertgEntg00")
                    SteuerVonWertsichNichtWertgEntg00 = 0
                    newRow = ÜbergabeTabelleWertsich.NewRow
                    newRow.Item("ID") = DruckIndex
                    ' WertsichID receives the amount itself here, while the posting rows above use
                    ' 99.
                    newRow.Item("WertsichID") = nichtwertgEntg00
                    newRow.Item("Entgelt") = "nicht wertgesicherte Entgelte " & Format(ImWertsicherungEnthalteneEntg00H, "00") & "%:"
                    newRow.Item("VorWertsich") = nichtwertgEntg00
                    newRow.Item("NachWertsich") = nichtwertgEntg00 'zur Berechnung summen
                    newRow.Item("MwstProz") = Format(ImWertsicherungEnthalteneEntg00H, "00")
                    Dim res As Decimal = CDec(Format(SteuerVonWertsichNichtWertgEntg00, "0.00"))
                    newRow.Item("MwstBetrag") = res
                    newRow.Item("MwstBetragAlt") = res
                    If Not (Iv1Row.Item("IvMrgTypus") = 7 And chckOhneTabelle.Checked) Then ' kein Tabellen in der allg Verstaendigigung 24.07.2014
                        ÜbergabeTabelleWertsich.Rows.Add(newRow)
                    End If
                    gesamtSummeALT += nichtwertgEntg00
                    gesamtSummeNEU += nichtwertgEntg00
                    gesamtMwstsummeALT += res
                    gesamtMwstsummeNEU += res
                End If
                ' Same as the 0 % block, using the stored 10 % tax instead of 0.
                If Not .Item("IvNichtWertgEntg10") = 0 Then
                    ImWertsicherungEnthalteneEntg00H = 10
                    nichtwertgEntg00 = .Item("IvNichtWertgEntg10")
                    SteuerVonWertsichNichtWertgEntg00 = .Item("IvNichtWertgEntgMwst10")
                    newRow = ÜbergabeTabelleWertsich.NewRow
                    newRow.Item("ID") = DruckIndex
                    newRow.Item("WertsichID") = nichtwertgEntg00
                    newRow.Item("Entgelt") = "nicht wertgesicherte Entgelte " & Format(ImWertsicherungEnthalteneEntg00H, "00") & "%:"
                    newRow.Item("VorWertsich") = nichtwertgEntg00
                    newRow.Item("NachWertsich") = nichtwertgEntg00 'zur Berechnung summen
                    newRow.Item("MwstProz") = Format(ImWertsicherungEnthalteneEntg00H, "00")
                    Dim res As Decimal = CDec(Format(SteuerVonWertsichNichtWertgEntg00, "0.00"))
                    newRow.Item("MwstBetrag") = res
                    newRow.Item("MwstBetragAlt") = res
                    If Not (Iv1Row.Item("IvMrgTypus") = 7 And chckOhneTabelle.Checked) Then ' kein Tabellen in der allg Verstaendigigung 24.07.2014
                        ÜbergabeTabelleWertsich.Rows.Add(newRow)
                    End If
                    gesamtSummeALT += nichtwertgEntg00
                    gesamtSummeNEU += nichtwertgEntg00
                    gesamtMwstsummeALT += res
                    gesamtMwstsummeNEU += res
                End If
                ' Same as the 0 % block, using the stored 20 % tax instead of 0.
                If Not .Item("IvNichtWertgEntg20") = 0 Then
                    ImWertsicherungEnthalteneEntg00H = 20
                    nichtwertgEntg00 = .Item("IvNichtWertgEntg20")
                    SteuerVonWertsichNichtWertgEntg00 = .Item("IvNichtWertgEntgMwst20")
                    newRow = ÜbergabeTabelleWertsich.NewRow
                    newRow.Item("ID") = DruckIndex
                    newRow.Item("WertsichID") = nichtwertgEntg00
                    newRow.Item("Entgelt") = "nicht wertgesicherte Entgelte " & Format(ImWertsicherungEnthalteneEntg00H, "00") & "%:"
                    newRow.Item("VorWertsich") = nichtwertgEntg00
                    newRow.Item("NachWertsich") = nichtwertgEntg00 'zur Berechnung summen
                    newRow.Item("MwstProz") = Format(ImWertsicherungEnthalteneEntg00H, "00")
                    Dim res As Decimal = CDec(Format(SteuerVonWertsichNichtWertgEntg00, "0.00"))
                    newRow.Item("MwstBetrag") = res
                    newRow.Item("MwstBetragAlt") = res
                    If Not (Iv1Row.Item("IvMrgTypus") = 7 And chckOhneTabelle.Checked) Then ' kein Tabellen in der allg Verstaendigigung 24.07.2014
                        ÜbergabeTabelleWertsich.Rows.Add(newRow)
                    End If
                    gesamtSummeALT += nichtwertgEntg00
                    gesamtSummeNEU += nichtwertgEntg00
                    gesamtMwstsummeALT += res
                    gesamtMwstsummeNEU += res
                End If
                Dim blocktext As String = ""
                blocktext &= "Ihr Entgelt ändert sich ab " & Format(GueltigAbDatum, "MMMM yyyy") & " insgesamt "
                blocktext &= "  "
                ' The gross figure is the new net total plus the new tax total. Example: one
                ' posting of 500.00 with 50.00 tax plus the 10 % charge above give 594.00.
                blocktext = blocktext & " auf Brutto " & Format(gesamtSummeNEU + gesamtMwstsummeNEU, "#,##0.00")
                blocktext &= "  "
                blocktext &= " bis auf Widerruf. " & vbNewLine
                ' For type 9 the back-charge period runs from IvNachvVonDatum to the month before
                ' the effective date. DateSerial rolls month 0 back to December of the previous
                ' year. The net amount sums the three tax-rate back-charge columns.
                If Iv1Row.Item("IvMrgTypus") = 9 Then
                    Dim datum As Date = DateSerial(Year(GueltigAbDatum), Month(GueltigAbDatum) - 1, 1)
                    blocktext &= "Für die Monate " & Format(Iv1Row.Item("IvNachvVonDatum"), "MMMM yyyy") & " bis " &
                                    Format(datum, "MMMM yyyy") & " ergibt sich die Nachverr. von Netto " & Format(Iv1Row.Item("IvNachvBetr00") +
                                    Iv1Row.Item("IvNachvBetr10") + Iv1Row.Item("IvNachvBetr20"), "#,##0.00") & "."
                End If
                ' One text block row is added per call, keyed by DruckIndex like the other tables.
                newRow = ÜbergabeTabelleTextblock.NewRow
                newRow.Item("ID") = DruckIndex
                newRow.Item("text") = blocktext
                newRow.Item("NachvText") = ""
                ÜbergabeTabelleTextblock.Rows.Add(newRow)
            End With
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in GemeinsVorschrBlock"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub MrgTypus1_Katmietzins_Verarb(Iv1Row As DataRow, BeRow As DataRow)
        Try
            Dim index As Integer
            Dim ObjTyp As Integer
            ' BeWsIndexArt comes from currentWsRow, which TabelleFüllen sets before BnVerarb runs.
            With MandData
                ObjTyp = currentWsRow("BeWsIndexArt")
                index = .Columns("MandIndBezLang1").Ordinal
            End With
            ' The index name is taken by position in the first MandData row. Index type 1 reads
            ' MandIndBezLang1 itself, and type 3 reads the column two places after it, so the
            ' column order of MandData matters.
            Dim IndexArt As String = MandData.Rows(0)(index + ObjTyp - 1)
            Dim mNeu As String
            Dim newRow As DataRow
            newRow = TopBlockErzeugen(BeRow)
            If Not IsDBNull(newRow.Item("Name")) Then AdrName = newRow.Item("Name").ToString
            Dim blocktext As String = ""
            Dim BlocktextHaupttext As String = "{\rtf1\ansi\ansicpg1252\deff0\deflang3079{\fonttbl{\f0\fnil\fcharset0 Arial;}}" &
                        "{\*\generator Msftedit 5.41.21.2510;}\viewkind4\uc1\pard\sl240\slmult1\lang7\fs16\par "
            blocktext = vbNewLine
            With Iv1Row
                blocktext = blocktext & "Im Monat " & Format(.Item("IvNeuIndexDatum"), "MMMM yyyy") &
                    " hat sich der " & IndexArt & " seit der letzten Anhebung "
                blocktext = blocktext & "der Kategoriemietzinse erhöht, sodass sich neue Kategoriesätze ergeben."
                blocktext = blocktext & vbNewLine & "Aufgrund der Änderung der Kategoriesätze erhöhen sich auch die Beträge, die als angehobener "
                blocktext = blocktext & "Hauptmietzins gemäß §45 MRG (früher:Erhaltungs- u. Verbesserungsbeiträge - EVB)"
                blocktext = blocktext & " eingehoben werden."
            End With
            ' Type 4 gets the EVB recalculation, while types 2 and 3 get the main-rent posting
            ' recalculation.
            If Iv1Row.Item("IvMrgTypus") = 4 Then
                Dim EVBtext As String = NeuberechnungEVB(Iv1Row)
                blocktext = blocktext & vbNewLine & vbNewLine & EVBtext
            Else
                Dim NeuberechnungText As String = NeuberechnungHaupzinsposten(Iv1Row)
                blocktext = blocktext & vbNewLine & vbNewLine & NeuberechnungText
            End If
            ' "Haupttext" resolves to the HauptText column because DataTable column lookup falls
            ' back to a case-insensitive match.
            newRow.Item("Haupttext") = blocktext
            If Not IsDBNull(newRow.Item("Name")) Then AdrName = newRow.Item("Name").ToString
            ÜbergabeTabelleBnDaten.Rows.Add(newRow)
            GemeinsVorschrBlock(Iv1Row, BeRow.Item("BeLetzteWs"))
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in MrgTypus1_KatMietzins_VerarbSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function NeuberechnungEVB(Iv1Row As DataRow) As String
        Dim blockText As String = ""
        Try
            Dim sql As String
            Dim hmzSumme As Decimal
            ' Sums the old amounts of the main-rent postings. A DBNull sum counts as 0.
            sql = "SELECT SUM(Iv2PoBetragAlt) as HMZSumme " &
                  " FROM BeWertsBriefe2 WHERE  Iv2ObjNr = " & CInt(Iv1Row.Item("IvObjNr")) &
                  " AND Iv2BeNr = " & CInt(Iv1Row.Item("IvBeNr")) &
                  " AND Iv2PoArtKennz = '1'" ' Nur die ArtKennz vom Hauptmietzins
            Iv2Data = dbMandant.GetDatenAsDataTable(sql)
            If Iv2Data.Rows.Count > 0 Then
                If IsDBNull(Iv2Data.Rows(0).Item("HmzSumme")) Then
                    hmzSumme = CDec(0)
                Else
                    hmzSumme = Iv2Data.Rows(0).Item("HmzSumme")
                End If
            End If
            blockText = "Neuberechnung:"
            ' Uses the full rate, never the two-thirds column.
            KatsatzEntnahmeEVB(Iv1Row)
            Dim ergebnis As Decimal
            With Iv1Row
                ' Rate times usable area is rounded to two decimals through the format string and
                ' converted back to Decimal. Example: rate 2.10 and 80.00 m² give 168.00.
                ergebnis = Format(KatSatz * .Item("IvNutzfl"), "0.00")
                blockText = blockText & vbNewLine & KatBezeich & " " & Format(KatSatz, "0.00") &
                    " mal m2-Nutzfl. " &
                    Format(.Item("IvNutzfl"), "0.00") & " = mietrechtlicher Kategoriebetrag " &
                    Format(ergebnis, "#,##0.00")
            End With
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in NeuberechnungEVB"
            err.VbStandardFehler(ex)
        End Try
        Return blockText
    End Function

    Private Sub MrgTypus7Verarb(Iv1Row As DataRow, BeRow As DataRow)
        Try
            Dim newRow As DataRow
            newRow = TopBlockErzeugen(BeRow)
            Dim blockText As String = ""
            With Iv1Row
                Dim objTypus As String
                ' The suffixes complete the German word obgenannte, giving "obgenanntes Lokal" or
                ' "obgenannten Abstellplatz". An unknown BeArt leaves the noun empty.
                Select Case BeRow.Item("BeArt")
                    Case 0 : objTypus = "Wohnung"
                    Case 1 : objTypus = "s Lokal"
                    Case 2 : objTypus = "Garage"
                    Case 3 : objTypus = "n Abstellplatz"
                    Case 4 : objTypus = "Sonstige Einheit"
                    Case 5 : objTypus = "Startwohnung"
                    Case 6 : objTypus = "n Wohnplatz"
                    Case 7 : objTypus = "n Abstellplatz"
                    Case 8 : objTypus = "s Büro"
                    Case 9 : objTypus = "Ordination"
                    Case Else
                        objTypus = Nothing
                End Select
                Dim blockTextIndex As String = ""
                blockText = vbNewLine & blockTextIndex & "Die Wertbeständigkeit des Hauptmietzinses für obgenannte " & objTypus & " wurde in Anpassung an " &
                    "die gesetzliche Wertsicherung der Richtwerte (§ 5 " & "Richtwertgesetz) vereinbart."
                Dim index As Integer
                index = MandData.Columns("MandIndBezLang1").Ordinal
                Dim proz As String
                ' The format keeps two decimals and shows a third only if present: 3.5 prints 3.50
                ' and 3.125 prints 3.125.
                proz = Format(.Item("IvNeuProz"), "#0.00#")
                blockText = blockText & vbNewLine & "Die für die Wertsicherung der Richtwerte maßgebende Erhöhung " &
                            "basierend auf dem Index " &
                            DatePart("yyyy", .Item("IvNeuIndexDatum"))
                blockText = blockText & " beträgt " & proz & " %."
                blockText = blockText & vbNewLine & " Dementsprechend erhöht sich der vereinbarte monatliche Hauptmietzins "
                blockText = blockText & "um " & proz & " %"
            End With
            Dim sql As String
            ' Lists every posting of the unit, not only main rent.
            sql = "SELECT  Iv2PoBetragAlt, Iv2PoBetragNeu, PoBezeichnung FROM BeWertsBriefe2" &
              " LEFT JOIN AllgPostenDaten ON BeWertsBriefe2.Iv2PoNr = AllgPostenDaten.PoNr" &
                  " WHERE Iv2ObjNr = " & CInt(Iv1Row.Item("IvObjNr")) &
                  " AND Iv2BeNr = " & CInt(Iv1Row.Item("IvBeNr"))
            Iv2Data = dbMandant.GetDatenAsDataTable(sql)
            For Each Iv2Row As DataRow In Iv2Data.Rows
                Dim nachvText As String
                With Iv2Row
                    ' With a single posting the line has no designation and ends with " .". With
                    ' several postings, each line starts with its designation.
                    If Iv2Data.Rows.Count = 1 Then
                        nachvText = Nothing
                    Else
                        nachvText = .Item("PoBezeichnung") & "  "
                    End If
                    blockText = blockText & vbNewLine & nachvText & " von bisher  " & Format(.Item("Iv2PoBetragAlt"), "#,##0.00")
                    blockText = blockText & " auf  " & Format(.Item("Iv2PoBetragNeu"), "#,##0.00")
                    If Iv2Data.Rows.Count = 1 Then
                        blockText = blockText & " ."
                    Else
                    End If
                End With
            Next
            newRow.Item("Haupttext") = blockText
            If Not IsDBNull(newRow.Item("Name")) Then AdrName = newRow.Item("Name").ToString
            ÜbergabeTabelleBnDaten.Rows.Add(newRow)
            ' GemeinsVorschrBlock adds its own text block first. This closing text therefore
            ' becomes a second Textblock row with the same ID, following that one.
            GemeinsVorschrBlock(Iv1Row, BeRow.Item("BeLetzteWs"))
            blockText = ""
            ' The "d.MMMM yyyy" format gives the day, the full month name and the year.
            blockText = "Der erhöhte Hauptmietzins ist ab " & Format(BeRow.Item("BeLetzteWs"), "d.MMMM yyyy") &
                " (zuzüglich Betriebskosten, dem allfälligen Anteil an"
            blockText = blockText & " besonderen Aufwendungen und der Umsatzsteuer) zu entrichten."
            blockText &= vbNewLine & vbNewLine & "Mit vorzüglicher Hochachtung"
            newRow = ÜbergabeTabelleTextblock.NewRow
            newRow.Item("ID") = DruckIndex
            newRow.Item("text") = blockText
            newRow.Item("NachvText") = ""
            ÜbergabeTabelleTextblock.Rows.Add(newRow)
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in MrgTypus7Verarb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
