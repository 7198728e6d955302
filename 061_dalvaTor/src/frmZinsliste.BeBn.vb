' Builds the per-tenant rows of an interest list for one rental unit and its tenant:
' BeBnVerarbeitung walks the tenant's billable period month by month, selects the posted charge
' rows from OpData and sums net, VAT and gross per print index, posten number and VAT rate into
' ÜbergabeTabelleVo. Key amounts come from SchlData, so SchlusselSelect must have filled it for
' the same object beforehand. PoData feeds the main-rent check, and GetBnNutzfl reads the floor
' area from ÜbergabeTabelleBe. Errors in each routine are caught and passed to VbStandardFehler
' with ProgrammName set to the routine's name.
Imports GP = GlobaleProperties


Imports quariRa.funktionen
Imports hvwAllgError.err
Imports sylavo = quariRa
Partial Public Class frmZinsliste
	Inherits quariRa.hvwStandardForm


    ''' <summary>
    ''' Key rows for one object that are valid at PeriodeBis, filled by SchlusselSelect and searched
    ''' by unit number and key position in BeBnVerarbeitung.
    ''' </summary>
    Private SchlData As DataTable
    Private SchlCon As hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Holds the result of the highest-tenant-number query for the unit being processed.
    ''' </summary>
    Private HlpData As DataTable
    Private HlpCon As hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Posten master rows; PoArtIstHauptmieteEhb takes the first row that matches a posten number.
    ''' </summary>
    Private PoData As DataTable

    ''' <summary>
    ''' Format masks indexed by number of decimals; only indexes 1 to 3 are read, with any other
    ''' decimal count falling back to index 1.
    ''' </summary>
    Private Maske As List(Of String)

    ''' <summary>
    ''' When set, every processed charge row also adds its gross amount to BttoLeerstehungsSum.
    ''' </summary>
    Private bLeerstehung As Boolean

    ''' <summary>
    ''' Charge rows joined with object posten validity (ObjPo…) and prescription validity (VoPo…),
    ''' filtered per month in BeBnVerarbeitung.
    ''' </summary>
    Private OpData As DataTable

    Friend WithEvents chkNurPostenAuswahl As System.Windows.Forms.CheckBox
    Friend WithEvents cmbPostenNr As System.Windows.Forms.ComboBox
    Friend WithEvents chkPreisProQM As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Counts how many of the given months carry a variable posten. Code 2–13 is a single month
    ''' (code − 1); 14–16 are quarterly starting in month 1–3; 17–22 are half-yearly starting in
    ''' month 1–6. Example: code 15 checks months 2, 5, 8 and 11, so a list holding 2 and 8 gives 2.
    ''' Any other code returns 0.
    ''' </summary>
    Private Function BerechneAnzahlMmQuHjPosten(ByVal listAllerMonate As List(Of Integer), ByVal postenVarKz As Integer) As Integer    '' Anzahl Monate im Quartal, Halbjahr bzw. Jahr
        '' für HAUPTMIETEEHB variable Posten nur Monate anteilmäßig zählen, in denen bereits der Posten bzw. eine Posten-Vorschreibung vorhanden ist
        If postenVarKz > 1 And postenVarKz < 14 Then
            ' A monthly code that finds its month returns 1 at once. If the month is missing it
            ' falls through, and because neither loop below runs for codes under 14, the result is
            ' 0.
            If listAllerMonate.Contains(postenVarKz - 1) Then
                Return 1
            End If                                   ''Bei Laufzettel werden variable Posten zugeordnet
        End If
        Dim anzMonatePostenVar As Integer = 0                ''Anzahl Monate im Quartal, Halbjahr bzw. Jahr
        Dim LaufMonat As Integer = 1
        Select Case postenVarKz
            Case 14, 17
                LaufMonat = 1
            Case 15, 18
                LaufMonat = 2
            Case 16, 19
                LaufMonat = 3
            Case 20
                LaufMonat = 4
            Case 21
                LaufMonat = 5
            Case 22
                LaufMonat = 6
        End Select
        ' Quarterly codes step by 3 from the start month, so each code tests four months.
        If postenVarKz > 13 And postenVarKz < 17 Then
            For i = LaufMonat To 12 Step 3
                If listAllerMonate.Contains(i) Then
                    anzMonatePostenVar += 1
                End If
            Next
        End If
        ' Half-yearly codes step by 6, so each code tests two months, e.g. code 20 tests months 4
        ' and 10.
        If postenVarKz > 16 And postenVarKz < 23 Then
            For i = LaufMonat To 12 Step 6
                If listAllerMonate.Contains(i) Then
                    anzMonatePostenVar += 1
                End If
            Next
        End If
        Return anzMonatePostenVar
    End Function

    Private Sub SchlusselSelect(ByVal ObjNr As Integer)
        Try
            ' A key row counts only if both the unit key period and the object key period contain
            ' PeriodeBis. If the query fails, SchlData keeps its previous contents.
            SchlData = SchlCon.abfrageAusführen("SELECT asd.SchlKurzBezeich," & _
                        "asd.SchlAnzDezimalen, bsd.BeSchlBetrag, " & _
                        " bsd.BeSchlObjNr, bsd.BeSchlBeNr, bsd.BeSchlSchlPos, " & _
                        "bsd.BeSchlAbdatum, bsd.BeSchlBisdatum, " & _
                        " osd.ObjSchlAbdatum, osd.ObjSchlBisdatum  FROM (BeSchlDaten as bsd" & _
                        " LEFT JOIN ObjSchlDaten as osd ON bsd.BeSchlSchlPos = " & _
                        "osd.ObjSchlPos " & _
                        " AND bsd.BeSchlObjNr = osd.ObjSchlObjNr) " & _
                        "LEFT JOIN AllgSchluesselDaten as asd " & _
                        " ON osd.ObjSchlSchlNr = asd.SchlNummer " & _
                        " WHERE bsd.BeSchlObjNr = " & ObjNr & _
                        " AND DateValue('" & PeriodeBis & "') " & _
                        "BETWEEN BeSchlAbdatum and BeSchlBisdatum " & _
                        " AND DateValue('" & PeriodeBis & "') " & _
                        "BETWEEN ObjSchlAbdatum and ObjSchlBisdatum")

        Catch ex As Exception
            ProgrammName = "frmZinsliste, in Schlüsselselect"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Processes one tenant of one unit. The chkDate code decides whether the tenant is skipped and
    ''' which date range is billed. Each month of that range then adds charge rows to
    ''' ÜbergabeTabelleVo, either as new rows or by extending existing ones. Any exception ends the
    ''' call through VbStandardFehler, which leaves the rows written so far in place.
    ''' </summary>
    Private Sub BeBnVerarbeitung(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer, ByVal DruckIndex As Integer, ByVal BeRow As DataRow)
        Dim BnRow As DataRow = Nothing
        Dim BeBnBisDat As Integer
        Dim BttoSumBeSchl As Decimal = 0
        Dim Nutzfl As Decimal = 0
        Dim PreisProQm As String = String.Empty
        Dim AnzahlMonate As Integer
        ' Starts at 0, so GetBnNutzfl runs at most once per call. With BeNr 0 it never runs, and
        ' Nutzfl stays 0.
        Dim ZuletztBetrachteteBeNr As Integer = 0
        'Zinsliste wird bei Import ohne Bestandnehmer gemacht

        Try
            BeBnBisDat = funktionen.chkDate(BeRow("BnBezugsdatum"), BeRow("BnAuszugsDatum"), PeriodeVon, PeriodeBis)   ''Strangeabfrage dazwischengehängt    '07.01.2011
            ' Code 12 means nothing is billed. Code 11 is dropped when the selection is for
            ' vacancies.
            If BeBnBisDat = 12 Then Return
            If BeBnBisDat = 11 And BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Leerstehung Then Return
            ' For code 11 only the unit's highest tenant number goes on. If no number exists, or
            ' the unit type is 99, the tenant is skipped.
            If BeBnBisDat = 11 Then
                HlpData = HlpCon.abfrageAusführen("SELECT MAX(BnBnNr) AS MaxBN" & _
                    " FROM BestandnehmerDaten WHERE BnObjNr = " & ObjNr & " AND BnBeNr = " & BeNr)
                If HlpData.Rows.Count = 0 Then Return
                With HlpData.Rows(0)
                    If IsDBNull(.Item("MaxBN")) Then Return
                    If Not BnNr = .Item("MaxBN") Then Return
                End With
            End If
            ''leerstehen Bestandnehmer bei optionaler BeBn-Loop entfernt. In Vergangenheit existiert kein Bestandnehmer. Für Zinsliste Rückgängig!!
            If BeBnBisDat = 11 And BeRow("BeArt") = 99 Then Return

            ' DoEvents repaints the progress label during long runs. It also lets the form handle
            ' other UI events mid-calculation.
            lblProgress.Text = "Verarbeite Bestandnehmer..." & funktionen.FormatObjBeBn(ObjNr, BeNr, BnNr, "-", 0)
            Application.DoEvents()
            ' Bestandnehmer-Infos sammeln -->ÜbergabeTabelle
            BeBnInfosSammeln(ObjNr, BeNr, BnNr, DruckIndex, BeRow, BnRow, BeBnBisDat)

            'Variablen für Bezugsdaten
            Dim BezugsZeitRaumAbDat As DateTime
            Dim BezugsZeitRaumBisDat As DateTime
            Dim BezugsZeitRaumStart As DateTime
            Dim BezugsZeitRaumEnd As DateTime

            'Variablen setzen
            BezugsZeitRaumAbDat = PeriodeVon
            BezugsZeitRaumBisDat = BeRow.Item("BnBezugsdatum")
            BezugsZeitRaumEnd = BeRow.Item("BnAuszugsdatum")

            ' Move-out dates on or before 1900 mean "not moved out" and are pushed to 31.12.2099,
            ' so the month loop runs up to the period end selected below.
            If BezugsZeitRaumEnd <= DateValue("01.01.1900") Then BezugsZeitRaumEnd = DateValue("31.12.2099")                                   ''für Kontoauszugsdatum='31.12.1899' oder leer

            ' Codes 31/41 bill from PeriodeVon to the move-out date, or to 2099 if there is none.
            ' Codes 32/42 bill from the move-in date, when it is valid, up to PeriodeBis.
            If BeBnBisDat = 32 Or BeBnBisDat = 42 Or BeBnBisDat = 31 Or BeBnBisDat = 41 Then
                'War vollvermietet und wurde zu Selbstnutzer. Es wird der in Vollvermietung befindliche zinspflichtige Zeitraum gesucht
                'War nur selbst. Bestandnehmer am Stichtag
                If BeBnBisDat = 31 Or BeBnBisDat = 41 Then
                    If BeRow.Item("BnAuszugsdatum") = Date.MinValue Or BeRow.Item("BnAuszugsdatum") <= #1/1/1900# Then
                        BezugsZeitRaumEnd = DateValue("31.12.2099")
                    Else
                        BezugsZeitRaumEnd = BeRow.Item("BnAuszugsdatum")
                    End If
                Else
                    'Wurde erst im Vollvermietung
                    If BeRow("BnBezugsdatum") = Date.MinValue Or BeRow("BnBezugsdatum") <= #1/1/1900# Then
                        BezugsZeitRaumEnd = PeriodeBis
                    Else
                        BezugsZeitRaumAbDat = BeRow("BnBezugsdatum")
                        BezugsZeitRaumEnd = PeriodeBis
                    End If
                End If
            Else
                ' Code 51 bills exactly from move-in to move-out, using the raw move-out value
                ' without the 2099 replacement. All other codes bill up to PeriodeBis.
                If BeBnBisDat = 51 Then
                    BezugsZeitRaumAbDat = BeRow("BnBezugsdatum")
                    BezugsZeitRaumEnd = BeRow("BnAuszugsdatum")
                Else
                    BezugsZeitRaumEnd = PeriodeBis
                End If
            End If


            ' Each pass covers one calendar month. Example: a range from 15.03 to 20.05 gives the
            ' slices 15.03–31.03, 01.04–30.04 and 01.05–20.05.
            While BezugsZeitRaumAbDat <= BezugsZeitRaumEnd  'Wiederhole bis der Bestandnehmer ausgezogen ist

                BezugsZeitRaumStart = BezugsZeitRaumAbDat
                BezugsZeitRaumBisDat = funktionen.dhLastDayinMonth(BezugsZeitRaumAbDat)
                ' In the final month a range that does not end on the month's last day is cut at
                ' the end date.
                If BezugsZeitRaumAbDat.Year = BezugsZeitRaumEnd.Year And BezugsZeitRaumAbDat.Month = BezugsZeitRaumEnd.Month And Not BezugsZeitRaumEnd.Day = BezugsZeitRaumBisDat.Day Then BezugsZeitRaumBisDat = BezugsZeitRaumEnd
                ' A charge row is taken only if both its object posten validity and its
                ' prescription validity cover the whole month slice. The rows are sorted by
                ' placement number, which sets the order in which new rows are added.
                Dim DViewVo As DataRow() = OpData.Select("VoPoBeNr = " & BeNr & _
                    " AND ObjPoAbdatum <= '" & BezugsZeitRaumStart & _
                    "' AND ObjPoBisdatum >= '" & BezugsZeitRaumBisDat & _
                    "' AND VoPoAbdatum <= '" & BezugsZeitRaumStart & _
                    "' AND VoPoBisdatum >= '" & BezugsZeitRaumBisDat & _
                    "'" & WhereParamPostenKennzeichen(BezugsZeitRaumAbDat.Month), "ObjPoPlazierungNr")

                ' Resets every month. Only directly consecutive rows with the same posten number
                ' are skipped.
                Dim PoNrMark As Integer = 0

                Dim BeNrMerker As Boolean = False

                For Each DataViewZeile As DataRow In DViewVo
                    If DataViewZeile.Item("ObjPoNr") = PoNrMark Then
                    Else
                        ' In a slice that starts mid-month, only prescriptions starting exactly on
                        ' that day are kept. Skipped rows do not update PoNrMark.
                        If Not BezugsZeitRaumAbDat.Day = 1 And Not CDate(DataViewZeile.Item("VoPoAbDatum")) = BezugsZeitRaumAbDat Then Continue For
                        Dim PoName As String
                        Dim SchlName As String
                        Dim ZinsListeBetrag As Decimal = 0
                        ' ''Musterdatei Funktionen Sub BeBnLoop Variablen anlegen Nettobetrag und MWSt-Brutto Betrag
                        'Summenzeilen anlegen

                        Dim ZinsListeNetto As Decimal
                        ZinsListeNetto = DataViewZeile.Item("VoPoBetrag")

                        Dim ZinsListeMwst As Decimal
                        ' VAT is rounded to two decimals per row, e.g. 100 × 19 / 100 = 19.00.
                        ZinsListeMwst = CDec(Format(ZinsListeNetto * DataViewZeile.Item("VoPoMwstProzent") / 100, "0.00"))
                        Dim SchlPos As Integer = 0
                        Dim ZinsListeBrutto As Decimal

                        ' Gross includes VAT only when the tenant shows VAT. Otherwise gross
                        ' equals net.
                        If BeRow("BnMwstAusweis") = 1 Then ' MwSt. ist ausgewiesen
                            ZinsListeBrutto = ZinsListeNetto + ZinsListeMwst
                        Else
                            ZinsListeBrutto = ZinsListeNetto
                        End If

                        If Not ZuletztBetrachteteBeNr = BeNr Then
                            ZuletztBetrachteteBeNr = BeNr
                            Nutzfl = GetBnNutzfl()
                        End If

                        'BnPostenSummen: Zeile suchen nach DruckIndex, Posten-Nr. und MwSt.
                        Dim BnPostenSummenRows = ÜbergabeTabelleVo.Select("DruckIndex = '" & DruckIndex.ToString & "' AND PoNr = '" & CInt(DataViewZeile.Item("ObjPoNr")).ToString("D3") & "' AND Mwst = '" & DataViewZeile.Item("VoPoMwstProzent").ToString & "'", "")
                        ' The match key is print index, posten number padded to three digits (7 →
                        ' "007") and VAT rate. Each key gets one row, and later months add to it.
                        If BnPostenSummenRows.Length = 0 Then
                            ' Neue Zeile anlegen
                            If Not IsDBNull(DataViewZeile("ObjPoSchlPos")) Then SchlPos = DataViewZeile("ObjPoSchlPos")
                            Dim SchlRows As Data.DataRow()
                            ' A null key position is treated as 0. If no key row matches, the
                            ' amount stays 0 and the name stays Nothing.
                            SchlRows = SchlData.Select("BeSchlBeNr = " & BeNr & " AND BeSchlSchlPos = " & SchlPos, "")
                            If SchlRows.Length > 0 Then
                                ZinsListeBetrag = CDec(Format(SchlRows(0).Item("BeSchlBetrag"), If(SchlRows(0).Item("SchlAnzDezimalen") > 1 And SchlRows(0).Item("SchlAnzDezimalen") < 4, Maske(SchlRows(0).Item("SchlAnzDezimalen")), Maske(1))))
                                SchlName = SchlRows(0).Item("SchlKurzBezeich")
                            Else
                                SchlName = Nothing
                            End If
                            ' Übergabetabelle.Zeilen erzeugen
                            '' Vertragsinfos in ÜbergabeTabelle_Vo eintragen
                            PoName = DataViewZeile.Item("PoKurzBezeich")
                            ' The SAP export uses the long posten name instead of the short one.
                            If Info.SAPExport Then PoName = DataViewZeile.Item("PoBezeichnung")
                            Dim PreisProQMString As String = String.Empty
                            '' bei Auswahl Posten lautet Liste "Hauptmiete EUR/m²"      '' 25.09.2012
                            '' Ermittlung der Anzahl Monate für die angefragte Zinsperiode
                            Dim PostenSumMmJahr As Decimal = 0
                            ' The monthly average is the row amount divided by the months in the
                            ' period, e.g. 01.01–31.12 gives 11 + 1 = 12. With 1200 and an area of
                            ' 80 this gives 100 / 80 = 1.25 per m². The Nutzfl > 0 check keeps the
                            ' division out of SetPreisProQmString.
                            If chkPreisProQM.Checked And Nutzfl > 0 And PoArtIstHauptmieteEhb(DataViewZeile.Item("ObjPoNr")) Then   ''falls ObjPoArtKennz in PoDaten=1,2,46 dann Hauptmiete, EHB
                                PostenSumMmJahr = CDec(DataViewZeile.Item("VoPoBetrag"))
                                AnzahlMonate = CInt(DateDiff(DateInterval.Month, PeriodeVon, PeriodeBis) + 1)
                                PostenSumMmJahr = Decimal.Divide(PostenSumMmJahr, AnzahlMonate)
                                PreisProQMString = SetPreisProQmString(PostenSumMmJahr, Nutzfl)      ''string XXX,XX €/m²
                            End If
                            If chkNurPostenAuswahl.Checked = True Then
                                ' When only one posten is selected, other posten numbers create no
                                ' row. Non-numeric combo text throws here and is caught by the
                                ' handler below.
                                If DataViewZeile.Item("ObjPoNr") = CInt(cmbPostenNr.Text) Then         '' wenn ComboBox Posten-Nr.=aktuelle ObjPoNr
                                    NewBnPostenSummenRow(DruckIndex, CInt(DataViewZeile("ObjPoNr")), CInt(DataViewZeile("VoPoMwstProzent")), ZinsListeNetto, ZinsListeMwst, ZinsListeBrutto, PoName, SchlName, ZinsListeBetrag, PreisProQMString, CInt(DataViewZeile.Item("ObjPoPlazierungNr")))
                                    BeNrMerker = True                                                             '' dann neue Zeile erzeugen
                                End If
                            Else
                                NewBnPostenSummenRow(DruckIndex, CInt(DataViewZeile("ObjPoNr")), CInt(DataViewZeile("VoPoMwstProzent")), ZinsListeNetto, ZinsListeMwst, ZinsListeBrutto, PoName, SchlName, ZinsListeBetrag, PreisProQMString, CInt(DataViewZeile.Item("ObjPoPlazierungNr")))
                                BeNrMerker = True
                            End If
                        Else
                            'BnPostenSumRow erweitern
                            Dim ImFilterWohneinheit As Boolean = True
                            ' With the single-posten filter, existing rows of other posten numbers
                            ' are not extended.
                            If chkNurPostenAuswahl.Checked Then
                                If DataViewZeile.Item("ObjPoNr") <> CInt(cmbPostenNr.Text) Then
                                    ImFilterWohneinheit = False
                                End If
                            End If
                            If ImFilterWohneinheit Then
                                Dim ÜbergabeIndex As Integer = ÜbergabeTabelleVo.Rows.IndexOf(BnPostenSummenRows(0))
                                ÜbergabeTabelleVo.Rows(ÜbergabeIndex)("Netto") += ZinsListeNetto
                                ÜbergabeTabelleVo.Rows(ÜbergabeIndex)("MwstBetrag") += ZinsListeMwst
                                ÜbergabeTabelleVo.Rows(ÜbergabeIndex)("Brutto") += ZinsListeBrutto
                                'New 3.11.2011 Fehler entfernt Anpassung Funktionen.
                                'Gefixt 23.05.2012
                                If Not ÜbergabeTabelleVo.Rows(ÜbergabeIndex)("PreisProQM").ToString.Length = 0 Then  'New 3.2.2012
                                    ' The price per m² is recomputed from the accumulated net only
                                    ' when the row already has one. It divides by the same month
                                    ' count as above.
                                    Dim PreisProQMProMonat As Decimal
                                    PreisProQMProMonat = ÜbergabeTabelleVo.Rows(ÜbergabeIndex)("Netto")
                                    AnzahlMonate = CInt(DateDiff(DateInterval.Month, PeriodeVon, PeriodeBis) + 1)
                                    PreisProQMProMonat = Decimal.Divide(PreisProQMProMonat, AnzahlMonate)
                                    ÜbergabeTabelleVo.Rows(ÜbergabeIndex)("PreisProQM") = SetPreisProQmString(PreisProQMProMonat, Nutzfl)
                                End If
                            End If
                        End If ' Ende offene BnPostenSum-Zeile suchen
                        ' Vacancy gross is not rounded and always includes VAT, regardless of VAT
                        ' display or the posten filter. Example: 100 at 19 % adds 119.
                        If bLeerstehung Then
                            Dim Bruttoint As Decimal
                            Bruttoint = DataViewZeile.Item("VoPoBetrag") + (DataViewZeile.Item("VoPoBetrag") * DataViewZeile.Item("VoPoMwstProzent") / 100)
                            BttoLeerstehungsSum += Bruttoint
                        End If
                        ' Only rows that were processed update the mark, so a following row with
                        ' the same posten number in this month is skipped.
                        PoNrMark = DataViewZeile.Item("ObjPoNr")
                    End If   '' Wenn PoNrMark ungleich Posten-Nr. aus DataViewZeile, so soll es danach weitergehen
                Next   ' Nächste Zeile aus der Datasheet(OpData)

                BezugsZeitRaumAbDat = BezugsZeitRaumAbDat.AddMonths(1)
                ' After a mid-month start, AddMonths keeps the day, e.g. 15.03 becomes 15.04. The
                ' date is therefore reset to the first, so later months are full and pass the
                ' check at the top of the row loop.
                If Not BezugsZeitRaumAbDat.Day = 1 Then BezugsZeitRaumAbDat = CDate("01." & BezugsZeitRaumAbDat.Month & "." & BezugsZeitRaumAbDat.Year)
            End While

            ' If the selected posten got no row for this print index, the unit rows for this
            ' object and print index are deleted from ÜbergabeTabelleBe, so the unit does not
            ' appear without a posten line.
            If chkNurPostenAuswahl.Checked = True Then
                Dim BnPostenSumRow As DataRow()
                BnPostenSumRow = ÜbergabeTabelleVo.Select("DruckIndex = '" & DruckIndex.ToString & "' AND PoNr = '" & CInt(cmbPostenNr.Text).ToString("D3") & "'", "")
                If (BnPostenSumRow Is Nothing) OrElse (BnPostenSumRow.Length = 0) Then
                    ' Rows of ÜbergabeTabelleBe.Select filtern und löschen
                    Dim DeleteBeRows() As DataRow
                    DeleteBeRows = ÜbergabeTabelleBe.Select("DruckIndex = '" & DruckIndex.ToString & "' AND ObjNr = '" & ObjNr.ToString & "'", "")
                    For Each DeleteBeRow As DataRow In DeleteBeRows
                        DeleteBeRow.Delete()
                    Next
                End If
            End If
        Catch ex As Exception
            ProgrammName = "frmZinsliste, in BeBnVerarbeitung"
            VbStandardFehler(ex)
        End Try
    End Sub


    Private Function SetPreisProQmString(ByVal NettoDurschnitt As Decimal, ByVal Nutzfl As Decimal) As String
        Dim PreisProQm As Decimal = 0
        Dim PreisProQmString As String = String.Empty
        Try
            ' Result is rounded to two decimals and wrapped in parentheses, with the number
            ' formatted by the current culture. A zero area raises a division error, which is
            ' reported and returns an empty string.
            PreisProQm = Math.Round(NettoDurschnitt / Nutzfl, 2)
            PreisProQmString = "(" & PreisProQm.ToString & "€/m²)"
            Return PreisProQmString
        Catch ex As Exception
            ProgrammName = "frmZinsliste, in SetPreisProQmString"
            VbStandardFehler(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Reads whichever row is last in ÜbergabeTabelleBe, so the value belongs to the current unit
    ''' only if that unit's row was added last. SchlBez1 is checked before SchlBez2, and 0 is
    ''' returned when neither label contains "Nutzfl". An empty table makes the index −1 and throws
    ''' into the caller's handler.
    ''' </summary>
    Private Function GetBnNutzfl() As Decimal
        Dim Nutzfl As Decimal = 0
        If InStr(ÜbergabeTabelleBe.Rows(ÜbergabeTabelleBe.Rows.Count - 1)("SchlBez1").ToString, "Nutzfl") Then
            Nutzfl = ÜbergabeTabelleBe.Rows(ÜbergabeTabelleBe.Rows.Count - 1)("SchlBez1Wert")
        ElseIf InStr(ÜbergabeTabelleBe.Rows(ÜbergabeTabelleBe.Rows.Count - 1)("SchlBez2").ToString, "Nutzfl") Then
            Nutzfl = ÜbergabeTabelleBe.Rows(ÜbergabeTabelleBe.Rows.Count - 1)("SchlBez2Wert")
        End If
        Return Nutzfl
    End Function

    Private Function PoArtIstHauptmieteEhb(ByVal PostenNr As Integer) As Boolean
        ''In der Datei PoDaten wird die Posten-Art geprüft
        ''Dese muss 1 oder 2 oder 46 sein, wenn Hauptmiete EHB oder Miete Wohnung
        ''Statt Hauptmiete wird auch nur die Miete der Wohnung berechnet
        ''NEU, 04.02.2010           01.07.2010
        Dim PoRows = PoData.Select("PoNr = " & PostenNr)
        ' An unknown posten number counts as not main rent. Otherwise only the first matching
        ' row's kind code 1, 2 or 46 returns True.
        If PoRows.Length = 0 Then Return False
        If PoRows(0)("PoArtKennz") = 1 Or PoRows(0)("PoArtKennz") = 2 Or PoRows(0)("PoArtKennz") = 46 Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
