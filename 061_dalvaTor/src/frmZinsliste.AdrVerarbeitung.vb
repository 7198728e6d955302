' Collects the charge postings for one address over the period PeriodeVon to PeriodeBis and folds
' them into transfer tables for a printed list. OpAdrDataSelect fills OpData from either the main
' or the sub-tenant tables. ObjAdrVerarbeitung then writes a header row (through
' ObjAdrInfosSammeln) and a summary row for the address, and calls ObjAdrVoTabelle.
' ObjAdrVoTabelle walks OpData and adds net, VAT and gross per address, posting number and VAT
' rate into ÜbergabeTabelleObjSummeVo. OpAdrDataSelect must run first, with the same sub-tenant
' and landlord choice that ObjAdrVoTabelle later uses, because the two queries return different
' column names. In landlord mode every unit is keyed by the landlord's address number, so that
' address gets one summary row.
Imports AuswahlObjBeBN.AuswahlObjBeBn
Imports System.Data.SqlClient
Imports quariRa.funktionen
Imports quariRa.hvwNumWord
Imports quariRa.hvwMathe
Imports quariRa.hvwDialogs
Imports quariRa.hvwTextDatei
Imports quariRa.hvwStringFunctions
Imports quariRa.hvwDatum
Imports quariRa.hvwSysInfo
Imports quariRa.hvwIni
Imports quariRa.hvwRegEdit
Imports hvwAllgError.err
Imports Microsoft.VisualBasic.Strings
Imports GlobaleProperties
Imports InputFeld
Imports hvwAuswahlhilfen.auswahlhilfen
Imports quariRa.hvwOp
Imports hvwDBCon
Imports combit.ListLabel24
Imports combit.ListLabel24.Expressions
Partial Public Class frmZinsliste
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Connection on which OpAdrDataSelect runs its query; it must be set up before that method is
    ''' called.
    ''' </summary>
    Private OpCon As hvwDBCon.hvwDBConNET


    ''' <summary>
    ''' Looks up the address number stored for the given object and unit, and returns True when it
    ''' differs from the landlord address. OpAdrDataSelect uses the result to drop rows.
    ''' </summary>
    Private Function AktuellerBnIstNichtVermieterAdresse(ByVal objNr As Integer, ByVal beNr As Integer, ByVal vermieterAdrNr As Integer) As Boolean
        Dim tmpAdrNr = funktionen.getAdrNr(Info.HvDbPfadMand, objNr, beNr, 0, -1)
        Return tmpAdrNr <> vermieterAdrNr
    End Function
    ''' <summary>
    ''' Fills OpData with the postings of one address that overlap the period, ordered by object,
    ''' unit and posting number. A posting overlaps when its end date is on or after PeriodeVon and
    ''' its start date is on or before PeriodeBis. Only rows with a nonzero amount are kept. The
    ''' tenant's move-out date must be on or after PeriodeVon or equal 30.12.1899. The dates are
    ''' written into the SQL as text in the current culture's format and parsed back by DATEVALUE.
    ''' </summary>
    Private Sub OpAdrDataSelect(ByVal AdrNr As Integer, Optional ByVal vermieterDruck As Boolean = False, Optional ByVal vermieterAdrNr As Integer = 0)
        Try
            Dim StrSql As String
            StrSql = "SELECT  AdrNr, VoPoObjNr, VoPoBeNr, VoPoNr, " & _
                " AllgPostenDaten.PoKurzBezeich, AllgPostenDaten.PoBezeichnung, " & _
                " AllgPostenDaten.PoBezeichnung2, AllgPostenDaten.PoMwstProz, " & _
                " VoPoMwstProzent, VoPoBetrag, VoPoAbdatum, VoPoBisDatum, VoPoFremdWKz, " & _
                " VoPoFremdWBetrag, VoPoBeNr " & _
                " FROM (Vorschreibungen INNER JOIN BestandnehmerDaten ON " & _
                " (Vorschreibungen.VoPoObjNr = BestandnehmerDaten.BnObjNr) " & _
                " AND (Vorschreibungen.VoPoBeNr = BestandnehmerDaten.BnBeNr)) " & _
                " INNER JOIN AllgPostenDaten ON Vorschreibungen.VoPoNr = AllgPostenDaten.PoNr " & _
                " WHERE " & _
                " AdrNr = " & AdrNr & WhereParamPostenKennzeichen(PeriodeVon.Month) & _
                " AND VoPoBnNr = 0 AND VoPoBetrag <> 0  " & _
                " AND VoPoBisDatum >= DATEVALUE('" & PeriodeVon & "') " & _
                " AND VoPoAbDatum <= DATEVALUE('" & PeriodeBis & "') " & _
                " AND (BnAuszugsDatum >= DATEVALUE('" & PeriodeVon & "') " & _
                " OR BnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "')) " & _
                " ORDER BY VoPoObjNr, VoPoBeNr, VoPoNr;"

            ' Sub-tenant checkbox or landlord printing swaps in the same query on the Sub tables.
            ' That query has no VoPoBnNr = 0 condition and its columns carry the Sub prefix, which
            ' every later reader of OpData must match.
            If chkSubBn.Checked Or vermieterDruck Then
                StrSql = "SELECT  SubAdrNr, SubVoPoObjNr, SubVoPoBeNr, SubVoPoNr, " & _
                    " AllgPostenDaten.PoKurzBezeich, AllgPostenDaten.PoBezeichnung, " & _
                    " AllgPostenDaten.PoBezeichnung2, AllgPostenDaten.PoMwstProz, " & _
                    " SubVoPoMwstProzent, SubVoPoBetrag, SubVoPoAbdatum, SubVoPoBisDatum, SubVoPoFremdWKz, " & _
                    " SubVoPoFremdWBetrag, SubVoPoBeNr " & _
                    " FROM (SubVorschreibungen INNER JOIN SubBestandnehmerDaten ON " & _
                    " (SubVorschreibungen.SubVoPoObjNr = SubBestandnehmerDaten.SubBnObjNr) " & _
                    " AND (SubVorschreibungen.SubVoPoBeNr = SubBestandnehmerDaten.SubBnBeNr)) " & _
                    " INNER JOIN AllgPostenDaten ON SubVorschreibungen.SubVoPoNr = AllgPostenDaten.PoNr " & _
                    " WHERE SubAdrNr = " & AdrNr & WhereParamPostenKennzeichen(PeriodeVon.Month) & _
                    " AND SubVoPoBetrag <> 0  " & _
                    " AND SubVoPoBisDatum >= DATEVALUE('" & PeriodeVon & "') " & _
                    " AND SubVoPoAbDatum <= DATEVALUE('" & PeriodeBis & "') " & _
                    " AND (SubBnAuszugsDatum >= DATEVALUE('" & PeriodeVon & "') " & _
                    " OR SubBnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "')) " & _
                    " ORDER BY SubVoPoObjNr, SubVoPoBeNr, SubVoPoNr;"
            End If
            ' OpData is replaced only when the query succeeds; if an exception occurs earlier, the
            ' previous contents stay.
            OpData = OpCon.abfrageAusführen(StrSql)

            ' Without a positive landlord address, or with no rows, the unfiltered result is kept
            ' as it is.
            If vermieterAdrNr <= 0 Or OpData.Rows.Count = 0 Then Return

            ' Walks backwards because each Delete followed by AcceptChanges removes the row and
            ' shifts the indexes above it; a forward loop would skip rows. The loop reads the Sub
            ' column names.
            For zeile = OpData.Rows.Count - 1 To 0 Step -1
                If AktuellerBnIstNichtVermieterAdresse(OpData.Rows(zeile)("SubVoPoObjNr"), OpData.Rows(zeile)("SubVoPoBeNr"), vermieterAdrNr) = True Then
                    OpData.Rows(zeile).Delete()
                    OpData.AcceptChanges()
                Else
                End If
            Next

        Catch ex As Exception
            ' Errors are handed to the shared error handler together with the method name and are
            ' not rethrown, so callers continue with whatever state was reached.
            err.ProgrammName = "frmZinsliste, in OpAdrDataSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Handles one unit row for the address report: advances the progress display and makes sure a
    ''' summary row exists for the address. In landlord mode the key is vermieterAdrNr. If a row
    ''' with that key already exists, only its vacancy fields are overwritten, so repeated units
    ''' produce no duplicate header or summary rows. It then accumulates the postings.
    ''' </summary>
    Private Sub ObjAdrVerarbeitung(ByVal ObjNr As Integer, ByVal BeRow As DataRow, Optional ByVal vermieterDruck As Boolean = False, Optional ByVal vermieterAdrNr As Integer = -1)
        Try
            progBar.PerformStep()
            Application.DoEvents()
            lblProgress.Text = "Erstelle Objektsummen-Auswertung... Obj: " & ObjNr
            Application.DoEvents()
            Dim tmpRow As DataRow
            Dim vorhanden As Boolean = False
            Dim tmpDr As DataRow() = Nothing
            ' Defaults to the unit's own address; landlord mode replaces it just below.
            Dim tmpAdrNr As Integer = BeRow("AdressNummer")
            If vermieterDruck = True Then
                tmpAdrNr = vermieterAdrNr
                tmpDr = ÜbergabeTabelleObjSumme.Select("ObjNr = '" & tmpAdrNr & "'")
                vorhanden = tmpDr IsNot Nothing AndAlso tmpDr.Length > 0
            End If
            If Not vorhanden Then
                ObjAdrInfosSammeln(ObjNr, BeRow, tmpAdrNr)
                tmpRow = ÜbergabeTabelleObjSumme.NewRow
                tmpRow("ObjNr") = tmpAdrNr
                tmpRow("AdrNr") = tmpAdrNr


                ' AnzBe counts all units in BeData that belong to this address. For example, three
                ' unit rows with AdressNummer 42 give 3.
                Dim zeilen As DataRow() = BeData.Select("AdressNummer = " & tmpAdrNr)

                Dim anzahl As Integer = zeilen.Length
                tmpRow("AnzBe") = anzahl
                tmpRow("SchlBez1") = ""
                tmpRow("SchlBez2") = ""
                tmpRow("SchlBez1Wert") = ""
                tmpRow("SchlBez2Wert") = ""
                ' Vacancy sum and count come from form-level values as they stand at the time of
                ' this call.
                tmpRow("ObjLeerstehungssumme") = BttoLeerstehungsSum
                tmpRow("AnzahlLeerstehungen") = AnzahlLeerstehungen
                tmpRow("NurObjektSummen") = False
                ÜbergabeTabelleObjSumme.Rows.Add(tmpRow)
            ElseIf vermieterDruck Then
                If tmpDr IsNot Nothing AndAlso tmpDr.Length > 0 Then
                    tmpDr(0)("ObjLeerstehungssumme") = BttoLeerstehungsSum
                    tmpDr(0)("AnzahlLeerstehungen") = AnzahlLeerstehungen
                End If
            End If

            ' Passes the unit's own address, not tmpAdrNr; in landlord mode ObjAdrVoTabelle swaps
            ' in vermieterAdrNr itself.
            ObjAdrVoTabelle(ObjNr, BeRow("AdressNummer"), vermieterDruck, vermieterAdrNr)
        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in ObjAdrVerarbeitung"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    'Schreiben Objekt-Informationen in ÜbergabeTabelleObj
    Private Sub ObjAdrInfosSammeln(ByVal ObjNr As Integer, ByVal BeRow As DataRow, ByVal adrNr As Integer)
        ' Builds one header row keyed by address number. Normally the address comes from the
        ' object fields of BeRow. In landlord mode it comes from the landlord's address record:
        ' the name goes into ObjAnschrift and the street into ObjReAnschrift. vermieterDruck here
        ' refers to a class-level member, not to the caller's parameter.
        Dim tmpRow As DataRow = ÜbergabeTabelleObj.NewRow
        Try
            tmpRow("ObjNr") = adrNr
            If vermieterDruck = False Then
                tmpRow("ObjAnschrift") = BeRow("ObjAnschrift")
                tmpRow("ObjPlz") = BeRow("ObjPlz")
                tmpRow("ObjOrt") = BeRow("ObjOrt")
                tmpRow("ObjReAnschrift") = BeRow("ObjReStr")
            Else
                Dim tmpAdrRow As DataRow = funktionen.getAdressRow(adrNr, Info)
                tmpRow("ObjAnschrift") = tmpAdrRow("ADRName")
                tmpRow("ObjPlz") = tmpAdrRow("ADRPlz")
                tmpRow("ObjOrt") = tmpAdrRow("ADROrt")
                tmpRow("ObjReAnschrift") = tmpAdrRow("ADRStrasse")
            End If
            tmpRow("ObjTypusBezeichnung") = Nothing

            ' Postcode, town and UID of the billing address always come from BeRow, even in
            ' landlord mode.
            tmpRow("ObjRePlz") = BeRow("ObjRePost")
            tmpRow("ObjReOrt") = BeRow("ObjReOrt")
            tmpRow("ObjUID") = BeRow("ObjUID")
            ' Month and year are compared. For example, 03.24 to 03.24 prints "03.24", and 01.24
            ' to 12.24 prints "01.24 - 12.24".
            tmpRow("Listenart") = SetListenBezeichnung(BeRow) & " " & IIf(PeriodeVon.Month = PeriodeBis.Month AndAlso PeriodeVon.Year = PeriodeBis.Year, Format(PeriodeVon, "MM.yy"), Format(PeriodeVon, "MM.yy") & " - " & Format(PeriodeBis, "MM.yy"))
            ÜbergabeTabelleObj.Rows.Add(tmpRow)
        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in ObjAdrInfosSammeln"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Resets BeSchlData to an empty table with four columns on every call, then feeds each OpData
    ''' row to the matching summing method. The branch test mirrors the query choice in
    ''' OpAdrDataSelect, so the column names fit.
    ''' </summary>
    Private Sub ObjAdrVoTabelle(ByVal ObjNr As Integer, ByVal AdrNr As Integer, ByVal vermieterDruck As Boolean, Optional ByVal vermieterAdrNr As Integer = -1)
        Try
            BeSchlData = New DataTable
            BeSchlData.Columns.Add("BeNr", GetType(System.Int32))
            BeSchlData.Columns.Add("SchlPos", GetType(System.Int32))
            BeSchlData.Columns.Add("PoNr")
            BeSchlData.Columns.Add("BnMwstProz", GetType(System.Int32))
            If chkSubBn.Checked = False And vermieterDruck = False Then
                For Each OpAdrRow As DataRow In OpData.Rows
                    VoPostenSummeBildenProAdrNr(OpAdrRow, ObjNr, AdrNr)
                    Application.DoEvents()    'Werte werden als DEC. ausgegeben. 
                Next
            Else
                For Each OpAdrRow As DataRow In OpData.Rows
                    ' Landlord mode with a non-negative vermieterAdrNr groups everything under the
                    ' landlord address; otherwise the given address is used.
                    If Not (vermieterDruck) Or vermieterAdrNr < 0 Then
                        VoPostenSummeBildenProAdrNrSubBn(OpAdrRow, ObjNr, AdrNr)
                    Else
                        VoPostenSummeBildenProAdrNrSubBn(OpAdrRow, ObjNr, vermieterAdrNr)
                    End If
                    Application.DoEvents()    'Werte werden als DEC. ausgegeben. 
                Next
            End If

        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in ObjAdrVoTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Adds one main-tenant posting row to ÜbergabeTabelleObjSummeVo. The posting dates are clipped
    ''' to the period and the months are counted inclusively. Net is the monthly amount times the
    ''' months. VAT is the monthly VAT rounded to two decimals, then multiplied by the months. Rows
    ''' sharing address, posting number and VAT rate are merged by adding.
    ''' </summary>
    Private Sub VoPostenSummeBildenProAdrNr(ByVal OpRow As DataRow, ByVal ObjNr As Integer, ByVal AdrNr As Integer)
        Dim anzMonate As Integer  'Max. Anzahl der Mon. für Objekt für Monatsbetrag
        Dim monatsBetrag, postenMwstSchnitt As Decimal
        Dim anzMonSchnitt As Integer = 1
        Try
            ' These form-level totals are cleared first, so the += below leaves only this row's
            ' values in them.
            PostenJahressumme = Nothing
            PostenMwstJahressumme = Nothing
            With OpRow
                ' Clipping to the period means only the months inside the period count.
                Dim voAbDat As Date = IIf(.Item("VoPoabdatum") < PeriodeVon, PeriodeVon, .Item("VoPoabdatum"))
                Dim voBiDat As Date = IIf(.Item("VoPoBisDatum") > PeriodeBis, PeriodeBis, .Item("VoPoBisDatum"))
                ' DateDiff with "m" counts month boundaries and ignores the day, so adding 1 makes
                ' the count inclusive. For example, 15.03.2024 to 10.05.2024 gives 2 + 1 = 3
                ' months.
                anzMonate = DateDiff("m", voAbDat, voBiDat) + anzMonSchnitt
                'Berechnung MonatsBetrag
                monatsBetrag = CType(Format((.Item("VoPoBetrag") * .Item("VoPoMwstProzent")) / 100, "0.00"), Decimal)
                'Berechnung MwSt 
                postenMwstSchnitt = monatsBetrag * anzMonate

                PostenMwstJahressumme += postenMwstSchnitt
                'Berechnung der Summe der Postenmonatsbeträge
                '(Demn. beim Ausdruck muß die Summe der Monatsbeträge + 20% Mwst ausgewiesen werden.
                PostenJahressumme += CType(.Item("VoPoBetrag") * anzMonate, Decimal)

                Dim postenBrutto = PostenJahressumme + PostenMwstJahressumme

                Dim foundRows As DataRow()
                ' PoNr is matched as a three-digit string, so posting 7 is looked up as "007".
                foundRows = ÜbergabeTabelleObjSummeVo.Select("AdrNr = '" & AdrNr.ToString() & "' AND PoNr = '" & CInt(.Item("VoPoNr")).ToString("D3") & "' AND Mwst = '" & .Item("VoPoMwstProzent") & "'", "")
                Dim flaecheSchnitt As Decimal
                flaecheSchnitt = Nothing
                Dim VoBeData As String = String.Empty
                Dim booBnVo As Integer

                booBnVo = OpRow("VoPoBeNr") 'E nur die Vorschreibungen auslesen 1Bn+1Vo
                ' On the first match a new row is created with these totals; later rows with the
                ' same key add into Netto, MwstBetrag, Brutto and Schlüssel, where the last one
                ' always receives 0.
                If foundRows.Length = 0 Then
                    NewObjPostenSummenRow(AdrNr, .Item("VoPoNr"), .Item("VoPoMwstProzent"), PostenJahressumme, PostenMwstJahressumme, postenBrutto, .Item("PoKurzbezeich"), VoBeData, flaecheSchnitt, 1, AdrNr)
                Else
                    Dim tmpRowIndex As Integer = ÜbergabeTabelleObjSummeVo.Rows.IndexOf(foundRows(0))
                    With ÜbergabeTabelleObjSummeVo.Rows(tmpRowIndex)
                        .Item("Netto") += PostenJahressumme

                        .Item("MwstBetrag") += PostenMwstJahressumme
                        .Item("Brutto") += postenBrutto
                        .Item("Schlüssel") += flaecheSchnitt
                    End With
                End If

            End With  'Ende Schleifen für Adr

        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in VoPostenSummeBildenProAdrNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same computation as VoPostenSummeBildenProAdrNr, but reads the Sub-prefixed columns of the
    ''' sub-tenant query. In landlord mode AdrNr is the landlord address, so postings from all of
    ''' that landlord's units merge into one row per posting number and VAT rate.
    ''' </summary>
    Private Sub VoPostenSummeBildenProAdrNrSubBn(ByVal OpRow As DataRow, ByVal ObjNr As Integer, ByVal AdrNr As Integer)
        Dim anzMonate As Integer  'Max. Anzahl der Mon. für Objekt für Monatsbetrag
        Dim monatsBetrag, postenMwstSchnitt As Decimal
        Dim anzMonSchnitt As Integer = 1
        Try
            PostenJahressumme = Nothing
            PostenMwstJahressumme = Nothing
            With OpRow
                ' The start and end are clipped to PeriodeVon and PeriodeBis, exactly as for main
                ' tenants.
                Dim voAbDat As Date = IIf(.Item("SubVoPoabdatum") < PeriodeVon, PeriodeVon, .Item("SubVoPoabdatum"))
                Dim voBiDat As Date = IIf(.Item("SubVoPoBisDatum") > PeriodeBis, PeriodeBis, .Item("SubVoPoBisDatum"))
                anzMonate = DateDiff("m", voAbDat, voBiDat) + anzMonSchnitt
                'Berechnung MonatsBetrag
                monatsBetrag = CType(Format((.Item("SubVoPoBetrag") * .Item("SubVoPoMwstProzent")) / 100, "0.00"), Decimal)
                'Berechnung MwSt 
                postenMwstSchnitt = monatsBetrag * anzMonate

                PostenMwstJahressumme += postenMwstSchnitt
                'Berechnung der Summe der Postenmonatsbeträge
                '(Demn. beim Ausdruck muß die Summe der Monatsbeträge + 20% Mwst ausgewiesen werden.
                PostenJahressumme += CType(.Item("SubVoPoBetrag") * anzMonate, Decimal)

                Dim postenBrutto = PostenJahressumme + PostenMwstJahressumme

                Dim foundRows As DataRow()
                ' The key matches the main-tenant version, so both kinds of posting land in the
                ' same rows when address, posting number and VAT rate agree.
                foundRows = ÜbergabeTabelleObjSummeVo.Select("AdrNr = '" & AdrNr.ToString() & "' AND PoNr = '" & CInt(.Item("SubVoPoNr")).ToString("D3") & "' AND Mwst = '" & .Item("SubVoPoMwstProzent") & "'", "")
                Dim schnitt As Decimal
                schnitt = Nothing
                Dim VoBeData As String = String.Empty
                Dim booBnVo As Integer

                booBnVo = OpRow("SubVoPoBeNr") 'E nur die Vorschreibungen auslesen 1Bn+1Vo
                If foundRows.Length = 0 Then
                    NewObjPostenSummenRow(AdrNr, .Item("SubVoPoNr"), .Item("SubVoPoMwstProzent"), PostenJahressumme, PostenMwstJahressumme, postenBrutto, .Item("PoKurzbezeich"), VoBeData, schnitt, 1, AdrNr)
                Else
                    Dim tmpRowIndex As Integer = ÜbergabeTabelleObjSummeVo.Rows.IndexOf(foundRows(0))
                    With ÜbergabeTabelleObjSummeVo.Rows(tmpRowIndex)
                        .Item("Netto") += PostenJahressumme
                        .Item("MwstBetrag") += PostenMwstJahressumme
                        .Item("Brutto") += postenBrutto
                        .Item("Schlüssel") += schnitt
                    End With
                End If

            End With  'Ende Schleifen für Adr

        Catch ex As Exception
            ' Errors are reported with this method's name and then swallowed, so the loop in
            ' ObjAdrVoTabelle carries on with the next row.
            err.ProgrammName = "frmZinsliste, in VoPostenSummeBildenProAdrNrSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
