Imports combit.ListLabel24

' Der Lauf der Kurzfassung: je gewählter Bestandseinheit die Kostenzeilen (allgemeine und abweichende Aufteilung),
' die Akonti aus der Vorschreibung und das Ergebnis je Mwst-Satz in die Übergabetabellen; die Ergebnisse kommen
' nach AbrErgebnisse (AbrArt 15), die Tabellen an List & Label.
Partial Public Class TEST_frmKurzfassung_NEU

    ''' <summary>
    ''' Resets design2 to False so DruckEndeAllgemein picks "ÖNORM Kurz.lst". The run then goes in
    ''' order: fill the tables, bind them to List &amp; Label, and only then open the print dialog.
    ''' Each stage stops if the one before it left VerarbAbgebrochen set.
    ''' </summary>
    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
        design2 = False
        DruckBeginnAllgemein()
        If VerarbAbgebrochen Then Return
        DruckEndeAllgemein()
        If VerarbAbgebrochen Then Return
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
        hvwPrinter.ShowDialog()
        lblProgress.Text = "Verarbeitung abgeschlossen!"
    End Sub

    ''' <summary>
    ''' VerarbAbgebrochen is set at the start and is cleared only once the tables exist. Every early
    ''' Exit Sub before that point, such as having no AbrPosBkAbr rows or no unit selection,
    ''' therefore leaves it True, and the click handler stops.
    ''' </summary>
    Private Sub DruckBeginnAllgemein()
        Try
            VerarbAbgebrochen = True
            ' If the year field is not numeric, CInt throws and the Catch marks the run as
            ' aborted. For a year N the period runs from 1 January to 31 December of N, and
            ' AbrVorJJJJ becomes N−1.
            VerarbBuchjahr = CInt(inpBkAbrJahr.Text)
            AbrVonDatum = New Date(VerarbBuchjahr, 1, 1)
            AbrBisDatum = New Date(VerarbBuchjahr, 12, 31)
            AbrBisJJJJ = VerarbBuchjahr
            AbrVorJJJJ = VerarbBuchjahr - 1
            DurchführDatum = CDate(inpDurchfDatum.Text)

            ' Only tested for rows here; an empty AbrPosBkAbr table ends the run before any unit
            ' is selected.
            BkPosData = BkPosCon.abfrageAusführen("SELECT * FROM AbrPosBkAbr")
            If BkPosData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Keine Abrechnungspositionen in der Datenbanktabelle ""AbrPosBkAbr"" existent." & vbNewLine _
                    & "Verarbeitung beendet.", ToolTipIcon.Warning)
                Exit Sub
            End If

            ' The inner join keeps only units whose BeAktuellBnNr has a matching
            ' BestandnehmerDaten row. The left join keeps units without a mailing address, and
            ' their Versand columns then hold DBNull, which EinheitAbrechnen tests.
            BeAuswahl.SelectKlausel = "SELECT * FROM (BestandseinheitsDaten INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr) AND " &
                    "(BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr))  LEFT JOIN VersandAdressen ON " &
                    "(BestandnehmerDaten.BnBnNr = VersandAdressen.VersandBnNr) AND (BestandnehmerDaten.BnBeNr = VersandAdressen.VersandBeNr) AND " &
                    "(BestandnehmerDaten.BnObjNr = VersandAdressen.VersandObjNr)  WHERE"
            ' Sorting by object is required because the loop below prepares an object only when
            ' BeObjNr changes. Unsorted rows would prepare the same object several times and
            ' overwrite ObjVar between its units.
            BeAuswahl.OrderParamter = "ORDER BY BeObjNr, BeBeNr"
            ' If this returns Nothing, the sub exits with VerarbAbgebrochen still True.
            BeData = BeAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            If BeData Is Nothing Then Exit Sub

            ' The tables are rebuilt on every run so that rows from an earlier print don't stay in
            ' them.
            TabellenAnlegen()
            progBar.Maximum = BeData.Rows.Count
            progBar.Value = 0
            ' Cleared before the loop so that an abort raised inside ObjektVorbereiten for any
            ' object can be detected right after the call.
            VerarbAbgebrochen = False
            ' Starting at 0 means the first unit with a non-zero object number always triggers
            ' ObjektVorbereiten.
            Dim LetzteObjNr As Integer = 0
            For Each BeRow As DataRow In BeData.Rows
                lblProgress.Text = "Verarbeite Obj-Be... " & funktionen.FormatObjBeBn(BeRow("BeObjNr"), BeRow("BeBeNr"), 0, "-", 0)
                ' Lets the label and progress bar repaint during the long loop; other UI events
                ' can also run here.
                Application.DoEvents()
                If BeRow("BeObjNr") <> LetzteObjNr Then
                    LetzteObjNr = BeRow("BeObjNr")
                    ObjektVorbereiten(LetzteObjNr)
                    If VerarbAbgebrochen Then Exit Sub
                End If
                EinheitAbrechnen(BeRow)
                progBar.PerformStep()
            Next

            ' Each processed unit adds exactly one Basis row, so zero rows means the selection
            ' yielded no units.
            If ÜbergabeTabelleBasis.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                VerarbAbgebrochen = True
            End If
        Catch ex As Exception
            VerarbAbgebrochen = True
            err.ProgrammName = "frmKurzfassung, in DruckBeginnAllgemein"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Seven tables are built with Basis first. DruckEndeAllgemein relies on this order: table 0 of
    ''' the DataSet is the parent, and tables 1 to 6 are related to it through EDVNr.
    ''' </summary>
    Private Sub TabellenAnlegen()
        ÜbergabeTabelleBasis = Tabelle("BasisDaten", "Liegenschaft", "AbrVon", "AbrBis", "Anrede", "Name", "Adresse", "Plz", "Ort", "Nutzungsobjekt")
        ÜbergabeTabelleAufteilungSchlüssel = Tabelle("AufteilungSchlüssel", "Text", "Nfl", "NflBez", "BKS", "BKSBez", "Anteil")
        ÜbergabeTabelleAufstellungKosten = Tabelle("AufstellungKosten", "RömPos1", "AbcPos2", "BkBlockText", "KontoText", "KontoNr", "Ust", "ObjGes", "ObjGesAnteil", "IhrAnteil", "IhrAnteilBetrag")
        ÜbergabeTabelleGesamtAufwand = Tabelle("GesamtAufwand", "Summe")
        ÜbergabeTabelleAkontoVorschreibung = Tabelle("AkontoVo", "KontoText", "KontoNr", "Ust", "IhrAnteil")
        ÜbergabeTabelleGutschrift = Tabelle("ErgebnisEnde", "Summe")
        ÜbergabeTabelleErgebnisUstBasen = Tabelle("ErgebnisUstBasen", "MwstText", "Gesamtaufw", "Akonto", "Vorperiode", "SaldoNetto", "Mwst", "SaldoBrutto")
    End Sub

    ' Eine Übergabetabelle; jede verbindet die EDVNr (Obj, Be und Bn) mit den Basisdaten.
    Private Shared Function Tabelle(name As String, ParamArray spalten() As String) As DataTable
        ' Columns are untyped, so they default to String; that is why callers pass values already
        ' formatted. Rows.Add fills them by position, EDVNr first, then the names in the order
        ' given.
        Tabelle = New DataTable(name)
        Tabelle.Columns.Add("EDVNr")
        For Each spalte In spalten
            Tabelle.Columns.Add(spalte)
        Next
    End Function

    ' Objektdaten, Konten und Schlüssel des Objekts; ohne Nutzfläche oder allgemeinen Aufteilungsschlüssel bricht der Lauf ab.
    Private Sub ObjektVorbereiten(ObjNr As Integer)
        ' A new ObjVariablen per object means values set for the previous object, such as the key
        ' slots, don't carry over.
        ObjVar = New ObjVariablen(ObjNr)
        ObjAbrBlockPosSelects(ObjNr)
        If VerarbAbgebrochen Then Exit Sub
        BeSchlSelect(ObjNr)
        AllgSchlSelect(ObjNr)
        SetNflSchl()
        If VerarbAbgebrochen Then Exit Sub

        ' Reads the first ObjData row. CStr on a DBNull value throws, and the caller's Catch then
        ' aborts the run.
        ObjVar.AllgSchlPos = CStr(ObjData.Rows(0)("ObjAllgAufteilSchlNr"))
        If ObjVar.AllgSchlPos = "0" Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Objekt-Nr: " & ObjVar.Pr_ObjNr & vbNewLine &
                "Definition für Allg.Aufteil-Schlüsselposition fehlt im Objektstamm." & vbNewLine & vbNewLine &
                "Verarbeitung wird abgebrochen.", ToolTipIcon.Error)
            VerarbAbgebrochen = True
            Exit Sub
        End If
        ' SchlBezeichErmitteln reports through the shared fields SchlBezeichnung and
        ' SchlDezimalAnz, so they are copied into ObjVar at once, before any further lookup
        ' overwrites them.
        SchlBezeichErmitteln(CInt(ObjVar.AllgSchlPos))
        ObjVar.AllgSchlBez = SchlBezeichnung
        ObjVar.AllgSchlAnzDezimalen = SchlDezimalAnz
        ObjVar.AllgSchlSumme = SchlSummeBilden(CInt(ObjVar.AllgSchlPos))
        ' The per-key sums for abweichende Aufteilung are built only when the object has accounts
        ' of that kind.
        If ObjVar.AnzKontenAbwAuft > 0 Then SchlSummenTabErstellen()
    End Sub

    ''' <summary>
    ''' Per unit this adds one Basis row and one key row, cost lines, one GesamtAufwand row, Akonto
    ''' rows, one ErgebnisUstBasen row per VAT rate and one ErgebnisEnde row, all under the same
    ''' EdvNr.
    ''' </summary>
    Private Sub EinheitAbrechnen(BeRow As DataRow)
        BnVar = New BnVariablen(BeRow("BeBeNr"), BeRow("BnBnNr"))
        BnVar.BnMwstProz = BeRow("BnMwstProzent")
        BnVar.VorigeApos2 = 999999
        BnVar.vorigeKontoBkBlockPos = 999999
        ' EdvNr joins the object number with FNullBeNr and FNullBnNr as text; it is the key that
        ' links all seven tables for the report.
        EdvNr = ObjVar.Pr_ObjNr & BnVar.FNullBeNr & BnVar.FNullBnNr
        ' GetBeSchlBetrag is called twice, once right after SchlüsselPos is set to the Nutzfläche
        ' key and once after it is set to the general key. After this block SchlüsselPos stays on
        ' the general key for the calls that follow.
        ObjVar.SchlüsselPos = CStr(ObjData.Rows(0)("ObjNutzflSchlNr"))
        Dim Nutzfläche As Decimal = GetBeSchlBetrag()
        ObjVar.SchlüsselPos = ObjVar.AllgSchlPos
        BnVar.AllgBeEinzelSchlüssel = GetBeSchlBetrag()

        ' Eine Versandadresse ersetzt Name und Anschrift der Bestandseinheit.
        Dim vs As Boolean = Not IsDBNull(BeRow("VersandName"))
        ' Concatenating with "" turns a DBNull second name into an empty string, so the name gets
        ' a second line only when one exists. The same Versand-or-unit choice applies to street
        ' with door number, postcode and town.
        Dim name2 As String = "" & If(vs, BeRow("VersandName2"), BeRow("BnName2"))
        ÜbergabeTabelleBasis.Rows.Add(EdvNr, RTrim("" & BeRow("BeStrasse")) & ", " & BeRow("BePlz") & " " & BeRow("BeOrt"),
            Format(AbrVonDatum, "dd.MM.yyyy"), Format(AbrBisDatum, "dd.MM.yyyy"),
            If(IsDBNull(BeRow("AdrNr")), "", funktionen.AnredeBildenAdrNr(Info, BeRow("AdrNr"))),
            If(vs, BeRow("VersandName"), BeRow("BnName")) & If(name2 = "", "", vbNewLine & name2),
            If(vs, BeRow("VersandStrasse") & " " & BeRow("VersandTuerNr"), BeRow("BeStrasse") & " " & BeRow("BeTuerNr")),
            If(vs, BeRow("VersandPlz"), BeRow("BePlz")), If(vs, BeRow("VersandOrt"), BeRow("BeOrt")),
            "Top " & BeRow("BeTuerNr"))
        ÜbergabeTabelleAufteilungSchlüssel.Rows.Add(EdvNr, "Ihr Anteil", AnzDezimalenFormatieren(ObjVar.NutzflSchlAnzDezimalen, Nutzfläche),
            ObjVar.NutzflSchlBez, AnzDezimalenFormatieren(ObjVar.AllgSchlAnzDezimalen, BnVar.AllgBeEinzelSchlüssel), ObjVar.AllgSchlBez,
            AnzDezimalenFormatieren(ObjVar.AllgSchlAnzDezimalen, BnVar.AllgBeEinzelSchlüssel) & " / " & AnzDezimalenFormatieren(ObjVar.AllgSchlAnzDezimalen, ObjVar.AllgSchlSumme))

        ' I. Kosten mit allgemeiner Aufteilung; ihr Anteil der Einheit geht über RömSummenzeile in die Zwischensumme.
        For KkCounter As Integer = 0 To KkDataAllg.Rows.Count - 1
            ' Accounts whose debit equals their credit are skipped, with DBNull counted as 0; for
            ' example S 500 and H 500 produce no line.
            With KkDataAllg.Rows(KkCounter)
                If If(IsDBNull(.Item("S")), 0D, .Item("S")) = If(IsDBNull(.Item("H")), 0D, .Item("H")) Then Continue For
                ' A Roman heading is written whenever the group differs from the previous
                ' account's, so accounts of one group must lie next to each other to get a single
                ' heading.
                If BnVar.APos1 <> CStr(.Item("KontoÖNORMAbrPos_I_II_III")) Then
                    BnVar.APos1 = .Item("KontoÖNORMAbrPos_I_II_III")
                    RömÜberschrZeile()
                End If
            End With
            ' Runs for every account with a non-zero balance, after any heading it needs.
            Kontenzeile(BeRow, True, KkCounter)
        Next
        ' The loop reacts only to changes, so the last position and the last Roman group are
        ' closed here, after it ends.
        PosSummenzeile(True)
        RömSummenzeile(True)
        ' II. Kosten mit abweichender Aufteilung
        KostenAbweichAufteilung(BeRow)
        ' Read only after KostenAbweichAufteilung, so whatever that step adds to ZwischenSummeBe
        ' is part of the total aufwand.
        BnVar.GesamtAufwandSumme = BnVar.ZwischenSummeBe
        ÜbergabeTabelleGesamtAufwand.Rows.Add(EdvNr, Format(BnVar.GesamtAufwandSumme, "#,##0.00"))

        ' Must come before the VAT loop, because it fills the Akonto sums and can claim new rate
        ' slots.
        AkontoZeilen()

        ' Ten rate slots, where 999 marks the first unused one. Net is cost share plus Akonto plus
        ' previous period. Math.Round rounds half to even, so net 12.25 at 10% gives 1.225, which
        ' becomes 1.22, and a gross of 13.47.
        For I As Integer = 0 To 9
            If BnVar.TabMwstProz(I) = 999 Then Exit For
            Dim netto As Decimal = BnVar.TabMwstGesamtAufwBeAnteilSumme(I) + BnVar.TabMwstGesamtAkontoSumme(I) + BnVar.TabMwstGesamtSvSumme(I)
            Dim mwst As Decimal = Math.Round(netto * BnVar.TabMwstProz(I) / 100, 2)
            ÜbergabeTabelleErgebnisUstBasen.Rows.Add(EdvNr, BnVar.TabMwstProz(I) & "%", Format(BnVar.TabMwstGesamtAufwBeAnteilSumme(I), "#,##0.00"),
                Format(BnVar.TabMwstGesamtAkontoSumme(I), "#,##0.00"), Format(BnVar.TabMwstGesamtSvSumme(I), "#,##0.00"),
                Format(netto, "#,##0.00"), Format(mwst, "#,##0.00"), Format(netto + mwst, "#,##0.00"))
            ' Adds up the gross amount of every rate into the final result row.
            BnVar.GesamtErgebnisSumme += netto + mwst
            ' Stores the result for the rate in slot I.
            AbrErgebnisseSpeichern(I)
        Next
        ÜbergabeTabelleGutschrift.Rows.Add(EdvNr, Format(BnVar.GesamtErgebnisSumme, "#,##0.00"))
    End Sub

    ' Die Akonti: die Posten der Vorschreibung der Einheit, die einem Bk-Block zugeordnet sind (mit Einstellung 137
    ' auch die Nachverrechnungsposten 20 bis 35), je Monat der Abrechnungsperiode, in dem sie galten.
    Private Sub AkontoZeilen()
        ' With setting 137 active, posts 20 to 35 also count through the BETWEEN; otherwise the
        ' range is 999 to 999.
        Dim Nachverr As Integer() = If(NachverrPoInAkonto, {20, 35}, {999, 999})
        ' The positional ? parameters must follow the SQL order: object, unit, range start, range
        ' end, then period end and period start. Together the dates select posts that overlap the
        ' period.
        VoData = Abfragen(VoCon, "SELECT VoPoNr, PoBezeichnung, VoPoMwstProzent, VoPoBetrag, VoPoAbDatum, VoPoBisDatum FROM Vorschreibungen INNER JOIN AllgPostenDaten ON Vorschreibungen.VoPoNr = AllgPostenDaten.PoNr " &
                          "WHERE VoPoObjNr = ? AND VoPoBeNr = ? AND (PoBkBlockPos > 0 OR VoPoNr BETWEEN ? AND ?) AND VoPoAbDatum <= ? AND VoPoBisDatum >= ? ORDER BY VoPoNr",
                          CInt(ObjVar.Pr_ObjNr), CInt(BnVar.FNullBeNr), Nachverr(0), Nachverr(1), AbrBisDatum, AbrVonDatum)
        For Each VoRow As DataRow In VoData.Rows
            ' The post's validity is clipped to the period, and months are counted inclusively
            ' while ignoring the day. A post starting mid-April and running past year end covers
            ' April to December, so 12 − 4 + 1 = 9 months times the monthly amount.
            Dim von As Date = If(VoRow("VoPoAbDatum") > AbrVonDatum, VoRow("VoPoAbDatum"), AbrVonDatum)
            Dim bis As Date = If(VoRow("VoPoBisDatum") < AbrBisDatum, VoRow("VoPoBisDatum"), AbrBisDatum)
            Dim Betrag As Decimal = VoRow("VoPoBetrag") * (bis.Year * 12 + bis.Month - von.Year * 12 - von.Month + 1)
            ÜbergabeTabelleAkontoVorschreibung.Rows.Add(EdvNr, VoRow("PoBezeichnung"), VoRow("VoPoNr"), "-" & Format(VoRow("VoPoMwstProzent"), "00") & "-", Format(Betrag, "#,##0.00"))
            ' The first 999 slot is claimed for a new rate and then matches at once. If all ten
            ' slots hold other rates, the amount still appears as a row but enters no slot sum.
            For I As Integer = 0 To 9
                If BnVar.TabMwstProz(I) = 999 Then BnVar.TabMwstProz(I) = VoRow("VoPoMwstProzent")
                If BnVar.TabMwstProz(I) = VoRow("VoPoMwstProzent") Then
                    BnVar.TabMwstGesamtAkontoSumme(I) += Betrag
                    Exit For
                End If
            Next
        Next
    End Sub

    ' Die Übergabetabellen als DataSet an List & Label, dazu die Mandantendaten und das Datum der Abrechnung.
    Private Sub DruckEndeAllgemein()
        Try
            ' A DataTable can belong to only one DataSet; this works on each run because
            ' TabellenAnlegen creates new tables every time.
            Dim ArbTabellen As New DataSet
            ArbTabellen.Tables.AddRange({ÜbergabeTabelleBasis, ÜbergabeTabelleAufteilungSchlüssel, ÜbergabeTabelleAufstellungKosten, ÜbergabeTabelleGesamtAufwand,
                                         ÜbergabeTabelleAkontoVorschreibung, ÜbergabeTabelleGutschrift, ÜbergabeTabelleErgebnisUstBasen})
            ' Each relation adds a unique constraint on Basis.EDVNr. If a unit appears twice, this
            ' throws and the Catch aborts the run. Child rows are valid only because every one of
            ' them is added with an existing Basis EdvNr.
            For I As Integer = 1 To 6
                ArbTabellen.Relations.Add("Verb" & I, ÜbergabeTabelleBasis.Columns("EDVNr"), ArbTabellen.Tables(I).Columns("EDVNr"))
            Next
            Info.ListLabel.SetDataBinding(ArbTabellen)
            ' Mandant data comes from the first MaData row.
            With MaData.Rows(0)
                Info.ListLabel.Variables.Add("MandantName1", .Item("MandName"))
                Info.ListLabel.Variables.Add("MandantName2", .Item("MandName2"))
                Info.ListLabel.Variables.Add("MandantName3", .Item("MandName3"))
                Info.ListLabel.Variables.Add("MandantAnschrift", .Item("MandAnschrift"))
                ' When a nation code is present it is placed before the postcode with a dash
                ' ("X-Plz Ort"); an empty code gives just "Plz Ort".
                Info.ListLabel.Variables.Add("MandantZusatzAnschrift", If(("" & .Item("MandNation")) = "", "", .Item("MandNation") & "-") & .Item("MandPlz") & " " & .Item("MandOrt"))
            End With
            ' Passes the date text as typed, not the parsed DurchführDatum.
            Info.ListLabel.Variables.Add("Datum", inpDurchfDatum.Text)
            ' design2 chooses between the two templates; the print button always sets it to False.
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & If(design2, "ÖNORM Kurz 2.lst", "ÖNORM Kurz.lst")
            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
        Catch ex As Exception
            VerarbAbgebrochen = True
            err.ProgrammName = "frmKurzfassung, in DruckEndeAllgemein"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when code changes the box, and every change writes setting 137 to
    ''' the database. NachverrPoInAkonto takes effect in AkontoZeilen on the next run.
    ''' </summary>
    Private Sub chkNachverrPoInAkonto_CheckedChanged(sender As Object, e As EventArgs) Handles chkNachverrPoInAkonto.CheckedChanged
        Try
            Dim AEzeile As DataRow
            ' Find looks up the primary key, so AeData needs AllgEinstNr as its key. A missing
            ' setting 137 is first created and saved with value 0, then overwritten below.
            AEzeile = AeData.Rows.Find(137)
            If AEzeile Is Nothing Then
                AEzeile = AeData.NewRow
                With AEzeile
                    .Item("AllgEinstNr") = 137
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "BK-Abr.allgem. Nachverr.Posten in Akonto(0=Nein,1=Ja)"
                End With
                AeData.Rows.Add(AEzeile)

                BindingContext(AeData).EndCurrentEdit()
                AeCon.update()
            End If

            If chkNachverrPoInAkonto.Checked = True Then
                AEzeile.Item("AllgEinstWert") = 1
                NachverrPoInAkonto = True
            Else
                AEzeile.Item("AllgEinstWert") = 0
                NachverrPoInAkonto = False
            End If
            ' Every checkbox change is written to the database at once, not when the dialog
            ' closes.
            BindingContext(AeData).EndCurrentEdit()
            AeCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmKurzfassung, in NachverrPoInAkonto AE Speichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Setting 138 drives KeinSVVorperiode and, like 137, is saved immediately on every change.
    ''' </summary>
    Private Sub chkKeinSvVorperiode_CheckedChanged(sender As Object, e As EventArgs) Handles chkKeinSvVorperiode.CheckedChanged
        Try
            Dim AEzeile As DataRow
            ' As with setting 137, a missing row for 138 is created and saved with 0 before the
            ' checkbox state is applied.
            AEzeile = AeData.Rows.Find(138)
            If AEzeile Is Nothing Then
                AEzeile = AeData.NewRow
                With AEzeile
                    .Item("AllgEinstNr") = 138
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "ÖN Kurzfass SaldoVorperiode ausweisen(0=ja,1=nein)"
                End With
                AeData.Rows.Add(AEzeile)

                BindingContext(AeData).EndCurrentEdit()
                AeCon.update()
            End If

            ' Setting 138 is stored inverted to its label: checked writes 1, meaning the
            ' previous-period balance is not shown.
            If chkKeinSvVorperiode.Checked = True Then
                AEzeile.Item("AllgEinstWert") = 1
                KeinSVVorperiode = True
            Else
                AEzeile.Item("AllgEinstWert") = 0
                KeinSVVorperiode = False
            End If
            BindingContext(AeData).EndCurrentEdit()
            AeCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmKurzfassung, in KeinSVVorperiode AE Speichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For each abweichende account with a non-zero balance, the key position of its Bk block gets
    ''' a slot in ObjVar.TabSchlPos, together with the key sum, description and decimals. Each
    ''' distinct key is filled once per object.
    ''' </summary>
    Private Sub SchlSummenTabErstellen()
        Try
            For Each KkRowAbw As DataRow In KkDataABW.Rows
                Dim KkRow As DataRow = KkRowAbw
                Dim KontoSoll As Decimal
                Dim KontoHaben As Decimal
                If IsDBNull(KkRow.Item("S")) Then
                    KontoSoll = 0
                Else
                    KontoSoll = KkRow.Item("S")
                End If
                If IsDBNull(KkRow.Item("H")) Then
                    KontoHaben = 0
                Else
                    KontoHaben = KkRow.Item("H")
                End If
                ' The balance is debit minus credit with DBNull taken as 0; a zero balance needs
                ' no key.
                Dim Kontosaldo As Decimal = KontoSoll - KontoHaben
                If Kontosaldo = 0 Then
                    GoTo NextSeq
                End If

                ' The filter is built as text, so a DBNull KontoBkBlockPos gives an invalid
                ' expression, which throws into the Catch.
                Dim BKBlockRows As DataRow() = KkBlockDataABW.Select("BkBlockPos = " & KkRow.Item("KontoBkBlockPos"))
                Dim BKBlockRow As DataRow = Nothing
                If BKBlockRows.Length > 0 Then BKBlockRow = BKBlockRows(0)
                ' An account whose block position is missing is reported and left out of the key
                ' table.
                If BKBlockRow Is Nothing Then
                    BlockPosFehlerABW(KontoSoll, KontoHaben, KkRow.Item("KontoBkBlockPos"), KkRowAbw)
                    'Konten mit ungültigen Blockpositionen werden nicht in ABW- Tabelle aufgenommen
                    GoTo NextSeq
                End If

                ' Key position 0: Cancel sets VerarbAbgebrochen, which DruckBeginnAllgemein checks
                ' right after ObjektVorbereiten, while OK skips only this account.
                If BKBlockRow.Item("BkBlockSchlPos") = 0 Then
                    Dim Msgtext As String = "Objekt-Nr: " & ObjVar.Pr_ObjNr & vbNewLine & _
                        "Bk-Block-Position: " & BKBlockRow.Item("BkBlockPos") & vbNewLine & vbNewLine &
                    "Prüfung bei Konto-Nr: " & KkRow.Item("bukontonr") & vbNewLine & _
                    "KontoSoll: " & KontoSoll & vbNewLine & _
                    "KontoHaben: " & KontoHaben & vbNewLine & _
                     "SchlüsselPos = Null festgestellt" & vbNewLine & vbNewLine & _
                     "Diese Abrechnung kann nicht richtig erstellt werden !!!" & vbNewLine & vbNewLine & _
                     "Bitte ergänzen Sie in Programm ""BK Blockpositionen Stamm"" bei der angezeigten Bk-Block-Position " & _
                     "im Feld ""ÖNORM-Aufteilungsschlüssel:"" einen Objektschlüssel." & vbNewLine & vbNewLine & _
                     "Weiterverarbeitung ... JA klicken" & vbNewLine & _
                     "Abbrechen: ... Abbrechen klicken"
                    If MsgBox(Msgtext, vbOKCancel + vbCritical, "Konto-Abr-Schlüsselfehler") = MsgBoxResult.Cancel Then
                        VerarbAbgebrochen = True
                        Exit Sub
                    Else
                        GoTo NextSeq
                    End If
                End If

                Dim SalSchlüsselIndex As Integer
                ' Test ob im tabelle Eintrag vorh.
                For SalSchlüsselIndex = 1 To 100
                    If ObjVar.TabSchlPos(SalSchlüsselIndex) = BKBlockRow.Item("BkBlockSchlPos") Then ' ist in Tab schon eingetragen
                        Exit For
                    End If
                    If ObjVar.TabSchlPos(SalSchlüsselIndex) = 0 Then
                        ObjVar.TabSchlPos(SalSchlüsselIndex) = BKBlockRow.Item("BkBlockSchlPos")
                        ' SchlüsselPos is set here for the message text; EinheitAbrechnen sets it
                        ' again for every unit before using it.
                        ObjVar.SchlüsselPos = ObjVar.TabSchlPos(SalSchlüsselIndex)
                        ObjVar.TabSchlSumme(SalSchlüsselIndex) = SchlSummeBilden(ObjVar.TabSchlPos(SalSchlüsselIndex))

                        SchlBezeichErmitteln(ObjVar.TabSchlPos(SalSchlüsselIndex))
                        ' An empty description means the object has no such key. The slot still
                        ' stays filled, with "???" and 2 decimals, so the run can go on.
                        If SchlBezeichnung <> "" Then
                            ObjVar.TabSchlBezeich(SalSchlüsselIndex) = SchlBezeichnung
                            ObjVar.TabSchlAnzDezimalen(SalSchlüsselIndex) = SchlDezimalAnz
                        Else
                            MsgBox("In ÖNORM SCHLÜSSEL - ABEICHENDE AUFTEILUNG:" & vbNewLine & vbNewLine &
                                   "Objektnummer: " & ObjVar.Pr_ObjNr & vbNewLine &
                                   "ÖNORM-BlockPosition: " & BKBlockRow.Item("BkBlockPos") & ", " &
                                   BKBlockRow.Item("BkBlockText") & vbNewLine &
                                   "Schlüsselposition: " & ObjVar.SchlüsselPos & vbNewLine & vbNewLine &
                                   "Zu ÖNORM-Blockposition " & BKBlockRow.Item("BkBlockText") & " zugeordnete Schlüsselposition " &
                                   ObjVar.SchlüsselPos & _
                                   " hat im Objekt " & ObjVar.Pr_ObjNr & " keinen Schlüssel." & vbNewLine &
                                   vbNewLine & "Ergänzen Sie im Objekt " & ObjVar.Pr_ObjNr & " eine Schlüsselposition " &
                                   ObjVar.SchlüsselPos & " im Objektstamm, Objektschlüsseldaten." & vbNewLine & vbNewLine &
                                   "Objekt nicht gültig verarbeitbar.", vbCritical, "Blockschlüssel im Objekt nicht existent")
                            ObjVar.TabSchlBezeich(SalSchlüsselIndex) = "???"
                            ObjVar.TabSchlAnzDezimalen(SalSchlüsselIndex) = 2
                        End If
                        Exit For
                    End If
                Next SalSchlüsselIndex

    ' Target of every skip; the loop moves on to the next abweichende account.
    NextSeq:

            Next 'KkData

        Catch Ex As Exception
            ' The error is logged here, but VerarbAbgebrochen is not set, so the run continues
            ' with the slots filled so far.
            err.ProgrammName = "frmKurzfassung, in SchlSummenTabErstellen"
            err.VbStandardFehler(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only shows the message; the caller skips the account.
    ''' </summary>
    Private Sub BlockPosFehlerABW(ByVal KontoSoll As Decimal, ByVal KontoHaben As Decimal, ByVal BkBlockPos As String, ByVal KkRowAbw As DataRow)
        MsgBox("Bk-Block-Position: " & BkBlockPos & vbNewLine &
            "Konto-Nr: " & KkRowAbw.Item("BuKontoNr") & vbNewLine & _
        "KontoSoll: " & KontoSoll & vbNewLine & _
        "KontoHaben: " & KontoHaben & vbNewLine & _
         "Die Bk-Block-Position lt. Kontenstamm ist im " &
         "Bk-Block-Positionen-Stamm nicht existent." & vbNewLine & vbNewLine & _
         "Diese Abrechnung kann nicht richtig erstellt werden !!!", MsgBoxStyle.OkOnly, "Konto-Abr-Schlüsselfehler")
    End Sub
End Class

' BeTypus der Bestandseinheit, deren Bestandnehmer die nur für Wohnungseigentum geführten Abgaben nicht trägt (Hauptmiete).
Friend Enum Typen
    AbgabenUnbezahlt = 0
End Enum

' KontoÖNORMAbrKontenArt lt. Kontenstamm: 1 = "ÖN-A4000, Konto nur f.WEigentum".
Friend Enum enBK
    Abgabe = 1
End Enum
