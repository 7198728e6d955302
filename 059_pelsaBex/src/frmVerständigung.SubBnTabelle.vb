' Builds the index-adjustment letters for sub-tenants: for each row of Iv1Data it loads the object
' and the unit's sub-tenant rows, fills one row of ÜbergabeTabelleBnDaten per sub-tenant, exports
' it to PDF and optionally records it for mail dispatch. TabelleFüllenSubBn drives the loop and
' relies on ObjSelect, SubBnSelect and SubBnBeWertsSelect running first, because the later steps
' read ObjData, BeData and currentWsRow. SubBnVerarb picks a text builder by SubIvMrgTypus.
' DruckIndex is shared state: it becomes the row ID, is used for the export and mail record, and
' is advanced once per exported unit.
Imports quariRa
Imports hvwEventLogging
Imports hvwDbAccessor
Imports GlobaleProperties.HvwProperties

Partial Public Class frmVerständigung
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Rows of SubBeWertsBriefe2 with SubIv2PoArtKennz '1' for the current unit, reloaded on every
    ''' call of NeuberechnungHaupzinspostenSubBn.
    ''' </summary>
    Private Iv2Data As DataTable
    ''' <summary>
    ''' Set from the Name column of the top-block row in MrgTypus1_9_VerarbSubBn and copied into the
    ''' mail record; if Name is DBNull it keeps its previous value.
    ''' </summary>
    Private AdrName As String
    Private KatBezeich As String
    ''' <summary>
    ''' Multiplied by the usable area for merge types 3 and 5 in NeuberechnungHaupzinspostenSubBn;
    ''' it is read after KatsatzEntnahme runs.
    ''' </summary>
    Private KatSatz As Decimal
    ''' <summary>
    ''' Reset to an empty string for each Iv1 row in TabelleFüllenSubBn.
    ''' </summary>
    Private PostenBezIndexVPI As String

    ' wird für die Hypverwdaten als Teil der Briefvariante verwendet

    ' um den BeKz als Klartext für den Hypverw Brief zu ermitteln
    Private PersNrPva As String
    ''' <summary>
    ''' Reset to 0 together with PersNrPva before each sub-tenant row is processed.
    ''' </summary>
    Private VorschrSymbPva As Int32

#Region "Prozeduren zur Tablleberechnung SubBn"

    ''' <summary>
    ''' Walks Iv1Data in order and exports one document per sub-tenant of each distinct object/unit
    ''' pair. Rows of locked objects are skipped, and so are rows that repeat the pair of the row
    ''' just before. Errors are passed to the standard error handler, which ends the whole run.
    ''' </summary>
    Private Sub TabelleFüllenSubBn(
                    )
        Try
            Me.progBar.Value = 0
            Me.progBar.Maximum = Me.Iv1Data.Rows.Count
            ' DoEvents lets the form repaint the progress bar and label during the long
            ' synchronous loop.
            System.Windows.Forms.Application.DoEvents()
            Dim ObjNrAkt As Integer = 0

            Dim subBnNrAkt As Integer
            Dim beNrAkt As Integer = 0
            Dim bDateiSpeichern As Boolean

            ' The same flag is used to set up the print dialog and for every later PDF export, so
            ' all letters of one run are handled the same way.
            bDateiSpeichern = funktionen.SaveToDokuVerw(Info)
            InitializePrintDialog(bDateiSpeichern)


            For Each SubIv1Row As DataRow In Me.Iv1Data.Rows
                subBnNrAkt = CType(SubIv1Row("SubIvObjNr"), Integer)

                'Feststellen, ob es ein nicht wertgesicherte Einheit ist
                If hvwProperties.GesperrteObjekte Is Nothing Then
                    ' The locked-object list is created lazily, on the first row that finds it
                    ' Nothing.
                    GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info) ' der Defaultparameter ist die leere Zeichenkette
                End If
                ' The check is repeated because creation may still leave the list Nothing; then no
                ' row is treated as locked.
                If Not hvwProperties.GesperrteObjekte Is Nothing Then
                    If hvwProperties.GesperrteObjekte.Contains(subBnNrAkt) Then
                        ' Jumps to the end of the loop body, so a locked object does not advance
                        ' the progress bar.
                        GoTo Weiter
                    End If
                End If

                ' The unit number is padded to four digits, so unit 7 shows as "0007".
                Me.lblProgress.Text = "Verarbeite Wertsicherungsbrief... " + funktionen.FormatierteObjNr(CType(SubIv1Row("SubIvObjNr"), Integer)) _
                                        + " " + Format(SubIv1Row("SubIvBeNr"), "0000")
                System.Windows.Forms.Application.DoEvents()

                Me.PostenBezIndexVPI = ""

                ' Only repeats on adjacent rows are caught, so Iv1Data must be sorted by object
                ' and unit. Both trackers start at 0, so a first row with object 0 and unit 0
                ' would also count as already printed.
                If ObjNrAkt = SubIv1Row("SubIvObjNr") And beNrAkt = SubIv1Row("SubIvBeNr") Then
                    'Brief wurde schon verarbeitet --> nicht noch einmal drucken
                Else
                    beNrAkt = CType(SubIv1Row("SubIvBeNr"), Integer)
                    ' ObjSelect is called again only when the object number changes, so units of
                    ' the same object share the ObjData that TopBlockErzeugenSubBn reads.
                    If ObjNrAkt <> SubIv1Row("SubIvObjNr") Then
                        ObjSelect(CType(SubIv1Row("SubIvObjNr"), Integer))
                        ObjNrAkt = CType(SubIv1Row("SubIvObjNr"), Integer)
                    End If

                    ' Replaces BeData with the sub-tenant rows for this object/unit, which the
                    ' inner loop then walks.
                    SubBnSelect(SubIv1Row)

                    '---------------------------------------------------------------- Eine Einheit verarbeiten
                    For Each BeRow As DataRow In Me.BeData.Rows
                        ' 05.07.2006 -> "PersNr" und "VorschreibSymbol" aus Vorschreibpartner
                        'Ermitteln, für den Hypverw Brief
                        Me.PersNrPva = ""
                        Me.VorschrSymbPva = 0

                        ' The weighting row is looked up per sub-tenant unit, using the merge type
                        ' and index type of the outer Iv1 row.
                        Dim currentWichtsRows As DataTable =
                            SubBnBeWertsSelect(CType(BeRow("SubBnObjNr"), Integer),
                                               CType(BeRow("SubBnBeNr"), Integer),
                                               CType(SubIv1Row("SubIvMrgTypus"), Integer),
                                               CType(SubIv1Row("SubIvIndexArt"), Integer))

                        If currentWichtsRows.Rows.Count = 0 Then
                            ' für die Objektebene gibt es keine BeWertsDaten --> die Einheit wird nicht verarbeitet
                        Else
                            ' currentWsRow must be set before SubBnVerarb, because
                            ' TopBlockErzeugenSubBn reads SubBeWsVariante from it.
                            Me.currentWsRow = currentWichtsRows.Rows(0) ' nur ein Datensatz!

                            SubBnVerarb(SubIv1Row, BeRow)

                            ' Das Dokument[en] der einen Einheit drucken,
                            ' üblicherweise nur ein PDF als Ergebnis,
                            ' Ausnahme Res Brief Art 6 drei PDFs für eine Einheit
                            ExportObjektToPDF(DruckIndex, bDateiSpeichern, CType(BeRow("BeAktuellBnNr"), Integer), -1)

                            ' DruckIndex is raised in both branches, so every exported unit gets
                            ' the next index whether or not it is recorded for mailing.
                            If Me.bKeinMailVersand Or IsNothing(Me.MailversandTable) Then
                                'die Einheit nicht aufzeichnen
                                DruckIndex += 1
                            Else
                                ' zum Eintragen des PDFs in die Datenbank
                                ' ObjekteBestandseinheit
                                Dim SubBn As New clsMailversandTabelle.SubBnObjekt

                                ' SubAdressNr  oder  SubVersanAdressNr der Parter an der die PDF Datei zu verschicken ist
                                If Not IsDBNull(BeRow("SubVersAdressNr")) Then ' hat einen Versandsatz
                                    ' An empty dispatch address number is handled like a missing
                                    ' dispatch record, the same rule TopBlockErzeugenSubBn uses,
                                    ' so the mailed address matches the one printed on the letter.
                                    If Len(BeRow("SubVersAdressNr")) = 0 Then
                                        SubBn.AdrNr = CType(BeRow("SubAdressNr"), Integer)
                                    Else
                                        SubBn.AdrNr = CType(BeRow("SubVersAdressNr"), Integer)
                                    End If
                                Else ' hat keinen Versandsatz
                                    SubBn.AdrNr = CType(BeRow("SubAdressNr"), Integer)
                                End If
                                SubBn.ObjNr = CType(BeRow("SubBnObjNr"), Integer)
                                SubBn.BeNr = CType(BeRow("SubBnBeNr"), Integer)
                                SubBn.BnNr = CType(BeRow("SubBnSubBnNr"), Integer)
                                SubBn.Name = AdrName ' AdrName ist die adresse des SubBn oder aber falls vorhanden der Versandadresse
                                ' The raw column value is assigned without conversion.
                                SubBn.MailVersand = BeRow("SubBnEmailVersandJN")

                                'PDFName Kann sich bei jeder Bestandseinheit ändern
                                Me.MailversandTable.ProtokolliereDruckSubBn(SubBn, PDFName, DruckIndex, 1)

                                DruckIndex += 1

                            End If
                        End If
                    Next '---------------------------------------------------------------- Eine Einheit ende

                    ' The bar advances once per distinct object/unit pair, not once per
                    ' sub-tenant.
                    Me.progBar.PerformStep()
                    System.Windows.Forms.Application.DoEvents()
                End If
Weiter:
            Next 'Sub - Iv

            ' The printer is disposed only when the loop finishes; after an exception the Catch
            ' block runs instead.
            Me.hvwPrinter.Dispose()

        Catch ex As Exception
            ' The program name is set before VbStandardFehler so the error report names this
            ' procedure.
            err.ProgrammName = "frmVerständigung, in TabelleFüllenSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Dispatches on SubIvMrgTypus: 1, 5, 8 and 9 go to MrgTypus1_9_VerarbSubBn, 2 to 4 to
    ''' MrgTypus1_Katmietzins_VerarbSubBn, and 7 to MrgTypus7VerarbSubBn. Any other value, such as
    ''' 6, adds no row here, although the caller still exports afterwards.
    ''' </summary>
    Private Sub SubBnVerarb(
                            ByVal Iv1Row As DataRow,
                            ByVal BeRow As DataRow
                            )
        Try

            Dim BeMwstProz As Decimal = CType(BeRow("SubBnMwstProzent"), Decimal)

            Dim ValueRef As Object

            ' OK, bei Sub funktionen werden die args immer als ByValue weitergegebene
            ' d.h. es wird eine Kopie der Variablen erzeugt, ByRef ist bei Änderungen nicht zulässig
            ' sehr wohl aber sind Änderungen am Objekt als solchen (einer Dataclass zB) erlaubt

            ' Hier wird das Top und Versandinfoblock eingetragen, die Texte berechnet und in die Tabelle eingetragen
            ValueRef = Iv1Row("SubIvMrgTypus")
            ' ValueRef is an Object, so these comparisons are late-bound against the column's
            ' runtime type.
            If ValueRef = 1 Or
                ValueRef = 5 Or
                ValueRef = 8 Or
                ValueRef = 9 Then

                MrgTypus1_9_VerarbSubBn(Iv1Row, BeRow)

            ElseIf (ValueRef = 2) Or
                    (ValueRef = 3) Or
                    (ValueRef = 4) Then

                MrgTypus1_Katmietzins_VerarbSubBn(Iv1Row, BeRow)

            ElseIf ValueRef = 7 Then

                MrgTypus7VerarbSubBn(Iv1Row, BeRow)

            Else
            End If

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in SubBnVerarb"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    ' 09.03.2009
    ' anstelle von BeBnSelect()
    Private Sub SubBnSelect(
                ByVal Iv1Row As DataRow)
        ' Joins unit data to the sub-tenant that BeAktuellSubBnNr points to, with a left join to
        ' dispatch addresses. SubVersAdressNr and the SubVersand columns are therefore DBNull when
        ' no dispatch record exists, which is why callers test them with IsDBNull. The key values
        ' are concatenated directly into the SQL text.
        Try


            BeData =
            dbMandant.GetDatenAsDataTable("" _
                                + "SELECT BeArt, BeMrgTypus, BeLetzteWs, BeIndexArt, BeEhbJn, BeLtztIndex" _
                                + ", BeLtztIndexDatum, BeTlProz, BeWsLimitBetr, BeStrasse, BeTuerNr, BeStiege" _
                                + ", BeStock, BeBlock, BePlz, BePlz, BeArt, BeMrgTypus, BeLetzteWs, BeIndexArt" _
                                + ", BeEhbJn, BeLtztIndex, BeLtztIndexDatum, BeTlProz, BeWsLimitBetr, BeStrasse" _
                                + ", BeTuerNr, BeStiege, BeStock, BeBlock, BePlz, BePlz, SubBnAnredeSymbol" _
                                + ", BeNationalitätSymb, BeOrt, BeAktuellBnNr,SubPersNr, SubBnObjNr, SubBnBeNr" _
                                + ", SubBnSubBnNr, SubBnName, SubBnName2, SubBnEmailVersandJN" _
                                + ", SubBestandnehmerDaten.SubVersAdrNr as SubVersAdressNr" _
                                + ", SubBestandnehmerDaten.SubAdrNr as SubAdressNr, SubBnMwstProzent" _
                                + ",SubBnVorschreibArtSymbol" _
                                + ", SubVersandName, SubVersandName2, SubVersandName3 " _
                                + ", SubVersandAnrede, SubVersandStrasse, SubVersandBlock, SubVersandStiege" _
                                + ", SubVersandStock, SubVersandTuerNr, SubVersandPlz, SubVersandnationalitätsymb" _
                                + ", SubVersandOrt " _
                                + "FROM (BestandseinheitsDaten INNER JOIN SubBestandnehmerDaten ON " _
                                + "(BestandseinheitsDaten.BeAktuellSubBnNr = SubBestandnehmerDaten.SubBnSubBnNr) " _
                                + "AND (BestandseinheitsDaten.BeBeNr = SubBestandnehmerDaten.SubBnBeNr) AND " _
                                + "(BestandseinheitsDaten.BeObjNr = SubBestandnehmerDaten.SubBnObjNr)) " _
                                + "LEFT JOIN SubVersandAdressen ON (SubBestandnehmerDaten.SubBnSubBnNr = SubVersandAdressen.SubVersandSubBnNr) AND " _
                                + "(SubBestandnehmerDaten.SubBnBeNr = SubVersandAdressen.SubVersandBeNr) AND " _
                                + "(SubBestandnehmerDaten.SubBnObjNr = SubVersandAdressen.SubVersandObjNr) " _
                                + "WHERE BeObjNr = " & Iv1Row("SubIvObjNr") _
                                & " AND BeBeNr = " & Iv1Row("SubIvBeNr"))
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in SubBnSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Builds the top block, adds the main text, appends the row to ÜbergabeTabelleBnDaten and then
    ''' adds the common charge block. The row must be added before GemeinsVorschrBlockSubBn, because
    ''' it is the key for the following sheets.
    ''' </summary>
    Private Sub MrgTypus1_9_VerarbSubBn(
                                        ByVal Iv1Row As DataRow,
                                        ByVal BeRow As DataRow
                                        )
        Try
            Dim ÜBnRow As DataRow

            ÜBnRow = TopBlockErzeugenSubBn(BeRow)

            'Hauptmietzins und NK
            Dim TextItem As String
            Dim PostenText As String

            TextItem = ""

            ' TextItem is empty, so the text starts with a bare line break.
            PostenText = vbCrLf + TextItem _
                + "Gemäß des mit Ihnen für gegenständliches Mietobjekt abgeschlossenen " _
                + "Vertrages wurden der vereinbarte Hauptmietzins bzw. andere Entgeltbestandteile"
            PostenText += " wertgesichert. " + vbCrLf

            ' MrgTypus 2, 3 und 5 verlangen eine Neuberechnung des Hauptzinsposten
            With Iv1Row
                Select Case .Item("SubIvMrgTypus")
                    ' SubBnVerarb sends only types 1, 5, 8 and 9 here, so among 2, 3 and 5 only
                    ' type 5 reaches this branch on that path.
                    Case 2, 3, 5

                        Dim HauptZinsItem As String
                        HauptZinsItem = NeuberechnungHaupzinspostenSubBn(Iv1Row)

                        PostenText += vbCrLf + vbCrLf + HauptZinsItem

                    Case Else
                End Select
                ÜBnRow("HauptText") = PostenText

                If Not IsDBNull(ÜBnRow.Item("Name")) Then _
                    AdrName = ÜBnRow.Item("Name").ToString

                ' jetzt den Ü_BnRow an die Tabelle anfügen, 
                ' dann als Schlüssel für alle weiteren Blätter verwenden,
                ' daurch "Bn_to_Vst" und "Ü_Bn_Vst" 1:1 verknüpft
                ÜbergabeTabelleBnDaten.Rows.Add(ÜBnRow)
            End With

            ' BeLetzteWs is converted with CType; a DBNull value raises an InvalidCastException
            ' and ends in the Catch block after the row has already been added.
            GemeinsVorschrBlockSubBn(
                                    Iv1Row,
                                    CType(BeRow("BeLetzteWs"), Date))

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in MrgTypus1_9_VerarbSubBn"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Creates a new row of ÜbergabeTabelleBnDaten but does not add it; the caller does that. The
    ''' row is returned even after an exception, possibly only partly filled.
    ''' </summary>
    Private Function TopBlockErzeugenSubBn(
                ByVal BeRow As DataRow
                ) As DataRow
        Dim ÜBnRow As DataRow
        ÜBnRow = ÜbergabeTabelleBnDaten.NewRow

        '---------------------------------------------------------------- Anschrift
        Try
            ' First fills the object's address data; the next block then overwrites the addressee
            ' columns with sub-tenant data.
            funktionen.SetObjAnschrift(
                            ÜBnRow,
                            Me.ObjData.Rows(0),
                            DruckIndex, "", "", -1, "")

            ' Kopfdaten mit SubBnDaten aktualieren
            With ÜBnRow

                ' The addressee is the dispatch address when SubVersAdressNr is present and
                ' non-empty, otherwise the sub-tenant's own address.
                If Not IsDBNull(BeRow("SubVersAdressNr")) Then ' hat einen Versandsatz
                    If Len(BeRow("SubVersAdressNr")) = 0 Then

                        .Item("ID") = DruckIndex
                        .Item("Anrede") = funktionen.AnredeBildenAdrNr(Info, CType(BeRow("SubAdressNr"), Integer), False)
                        .Item("Name") = funktionen.getAdressName(CType(BeRow("SubAdressNr"), Integer), Info, True, False, False)
                        .Item("Adresse") = funktionen.getAnschriftMehrzeilig(CType(BeRow("SubAdressNr"), Integer), Info)
                    Else

                        .Item("ID") = DruckIndex
                        .Item("Anrede") = funktionen.AnredeBildenAdrNr(Info, CType(BeRow("SubVersAdressNr"), Integer), False)
                        .Item("Name") = funktionen.getAdressName(CType(BeRow("SubVersAdressNr"), Integer), Info, True, False, False)
                        .Item("Adresse") = funktionen.getAnschriftMehrzeilig(CType(BeRow("SubVersAdressNr"), Integer), Info)
                    End If
                Else
                    .Item("ID") = DruckIndex
                    .Item("Anrede") = funktionen.AnredeBildenAdrNr(Info, CType(BeRow("SubAdressNr"), Integer), False)
                    .Item("Name") = funktionen.getAdressName(CType(BeRow("SubAdressNr"), Integer), Info, True, False, False)
                    .Item("Adresse") = funktionen.getAnschriftMehrzeilig(CType(BeRow("SubAdressNr"), Integer), Info)
                End If

                ' The unit address always comes from SubAdressNr, whatever the dispatch address
                ' is.
                .Item("BeAnschrift") = funktionen.getAnschriftEinzeilig(CType(BeRow("SubAdressNr"), Integer), Info, False)
                .Item("EDVNr") = funktionen.FormatObjBeBn(
                    CType(BeRow("SubBnObjNr"), Integer),
                    CType(BeRow("SubBnBeNr"), Integer),
                    CType(BeRow("SubBnSubBnNr"), Integer), " ", 0)

                ' The default is the object's status date as month name and year, for example a
                ' March date gives "März 2009" under a German culture. A valid BeLetzteWs date
                ' overrides it.
                .Item("VorschrAb") = Format(ObjData.Rows(0)("ObjHvStatusDatum"), "MMMM yyyy")

                If Not IsDBNull(BeRow("BeLetzteWs")) Then
                    If IsDate(BeRow("BeLetzteWs")) Then
                        .Item("VorschrAb") = Format(BeRow("BeLetzteWs"), "MMMM yyyy")
                    End If
                End If

                ' Variant 7 of the weighting row switches on the claim paragraph of the letter.
                If Me.currentWsRow("SubBeWsVariante") = 7 Then
                    .Item("GeltendMachungTextJN") = True

                Else
                    .Item("GeltendMachungTextJN") = False
                End If

                ' Zunächst die Vorschreibsymbole für Bestandteil, Die Auskunft gibt die BeArt nach BeKz
                Dim ÜberTxt As String
                ÜberTxt = BeKzToTxtTranslator.GetBeArtText(CType(BeRow("BeArt"), Integer))
                ' The unit type number is converted to display text before it is stored.
                .Item("BeArt") = ÜberTxt
            End With

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in TopBlockErzeugenSubBn"
            err.VbStandardFehler(ex)
        End Try

        Return ÜBnRow
    End Function


    ''' <summary>
    ''' Builds the recalculation paragraph with one block per matching SubBeWertsBriefe2 row. If
    ''' there are no rows, only the heading and a final line break are returned. After an error the
    ''' text built so far is returned.
    ''' </summary>
    Private Function NeuberechnungHaupzinspostenSubBn(
                                                ByVal Iv1Row As DataRow
                                                ) As String
        Dim myErgText As String = ""

        Try
            Dim PostenBezIndex As String = ""
            myErgText = "Neuberechnungsart der Hauptzinsposten:"

            Dim ValueRef As Object
            Dim myKatzins As Decimal

            ' Only items with type code '1' are loaded; each loaded row adds one block of text.
            Me.Iv2Data =
            Me.dbMandant.GetDatenAsDataTable("SELECT *" _
                                    + " FROM SubBeWertsBriefe2" _
                                    + " WHERE  SubIv2ObjNr = " & Iv1Row("SubIvObjNr") _
                                    & " AND SubIv2BeNr = " & Iv1Row("SubIvBeNr") _
                                    & " AND SubIv2PoArtKennz = '1'")

            For Each Iv2Row As DataRow In Me.Iv2Data.Rows
                'Neuberechnung des Kat-Zins o.ä.
                KatsatzEntnahme(Iv1Row)

                ValueRef = Iv1Row("SubIvMrgTypus")
                Select Case ValueRef
                    Case 2
                        PostenBezIndex = "neuen"
                        ' Type 2 takes the new amount already stored on the item row.
                        myKatzins = CType(Iv2Row("Iv2PoBetragNeu"), Decimal)

                    Case 3, 5
                        PostenBezIndex = "fiktiven"
                        ' Types 3 and 5 compute the rate times usable area, rounded through the
                        ' "0.00" format. For example, 3.20 times 80.5 gives 257.60. For other
                        ' types myKatzins keeps the value from the previous row and PostenBezIndex
                        ' stays as it was.
                        myKatzins =
                            CType(Format(KatSatz * Iv1Row("SubIvNutzfl"), "0.00"), Decimal)

                    Case Else
                End Select

                ' With rate 3.20 and area 80.50, type 3 yields a line like the rate label, "3.20
                ' mal m2-Nutzfl. 80.50 ergibt fiktiven Kat-Zins von 257.60."
                myErgText += vbCrLf + _
                                KatBezeich _
                                + Space(1) _
                                + Format(KatSatz, "0.00") _
                                + " mal m2-Nutzfl. " _
                                + Format(Iv1Row("SubIvNutzfl"), "0.00") _
                                + " ergibt " + PostenBezIndex + " Kat-Zins von " _
                                + Format(myKatzins, "#,##0.00") + "."

                'Eine kurze Info über die Limitierung des Kat-Zins
                ValueRef = Iv1Row("SubIvMrgTypus")
                ' Adds one limit line: type 3 gets the 150 percent line and type 5 the
                ' not-exceeded line, both built from the same item row.
                Select Case ValueRef
                    Case 3
                        myErgText += vbCrLf + Davon150ProzZeile(Iv2Row)

                    Case 5
                        myErgText += vbCrLf + NichtÜberschrittenZeile(Iv2Row)

                    Case Else
                End Select

            Next

            ' A trailing line break separates this paragraph from what the caller appends next.
            myErgText += vbCrLf

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in NeuberechnungHauptzinspostenSubBn"
            err.VbStandardFehler(ex)
        End Try

        Return myErgText

    End Function ' private function NeuberechnungHaupzinspostenSubBn

#End Region


End Class
