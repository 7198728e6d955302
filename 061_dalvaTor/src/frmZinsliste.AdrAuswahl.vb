' Builds the rent list grouped by tenant address and sums sub-tenant charges per object, position
' and VAT rate. SelectBuilderNachAdressNr writes the tenant or sub-tenant query into BeAuswahl.
' TabelleFüllenAdrNr walks the resulting BeData rows. For each row it loads key and open-item
' data, gives each object/unit/tenant group a print index, and builds the address and object rows
' when the address number changes. A tenant whose unit has sub-tenants is handed to
' TabelleFüllenVermieterAdrNr. That method fetches each sub-tenant row through GetSubBn, processes
' it the same way under the landlord's address, and exports a PDF. These methods share the form's
' period fields, the chkSubBn/rdMonStatus/rdPeriode settings, and the tables OpData, BeSchlData,
' ÜbergabeTabelleBe and ÜbergabeTabelleObjSummeVo.
Imports System.Data.SqlClient
Imports hvwDBCon
Imports quariRa
Imports hvwAllgError
Imports VB = Microsoft.VisualBasic
Imports funktionen = quariRa.quariRa
Imports hvwAuswahlhilfen
Imports hvwZwInfo
Imports GlobaleProperties

Partial Public Class frmZinsliste
    Inherits hvwStandardForm

    ''' <summary>
    ''' When checked, both query builders add the BeArt filter and the move-out-date filter, and the
    ''' address query uses its status-list join.
    ''' </summary>
    Friend WithEvents rdMonStatus As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Set from ObjHvStatusDatum of every row processed by either fill loop.
    ''' </summary>
    Dim ObjMonStatus As Date
    ''' <summary>
    ''' Reloaded from the database at the start of each fill loop, including each nested landlord
    ''' list.
    ''' </summary>
    Dim MwstSaetze() As funktionen.MwstSatzTyp

    ''' <summary>
    ''' Adds one sub-tenant charge row for the part of its validity that lies inside the report
    ''' period. PostenJahressumme and PostenMwstJahressumme are reset first, so they and Brutto hold
    ''' only this row's amounts before they are merged into the object's summary row.
    ''' </summary>
    Private Sub VoPostenSummeBildenSubBn(ByVal OpRow As DataRow, ObjNr As Integer)
        Try
            Dim PeriodeVon As Date
            Dim PeriodeBis As Date
            Dim RechnungsMonate As Integer

            Dim AbschreibMonate As Integer = 1
            Dim MwstMonatlich As Decimal
            Dim BetragJahr As Decimal
            Dim MwstJahr As Decimal
            Dim Brutto As Decimal
            Dim Schlusselart As String
            PostenJahressumme = 0
            PostenMwstJahressumme = 0
            Dim drArr() As DataRow

            With OpRow
                ' Clamps the row's own date range to the report period. For example, a row running
                ' from 15.03 to 31.12 in a report period of 01.01 to 30.06 is counted from 15.03
                ' to 30.06.
                PeriodeVon = IIf(.Item("SubVopoabdatum") < Me.PeriodeVon, Me.PeriodeVon,
                    .Item("SubVopoabdatum"))
                PeriodeBis = IIf(.Item("SubVoPoBisDatum") > Me.PeriodeBis, Me.PeriodeBis,
                    .Item("SubVoPoBisDatum"))

                ' DateDiff in months counts month boundaries and ignores days, so adding one
                ' counts both end months. March to June gives 3 + 1 = 4 months.
                RechnungsMonate = DateDiff("m", PeriodeVon, PeriodeBis) + AbschreibMonate

                ' For a PoVarKz above 1, the number of charged months comes from
                ' BerechneAnzahlMmQuHjPosten, based on which calendar months fall in the range. A
                ' result of 0 returns before any sum or summary row is touched, which leaves the
                ' reset totals at 0.
                If OpRow.Item("PoVarKz") > 1 Then
                    Dim monate As New List(Of Integer)
                    'von bis DateTimeMonat
                    For monat As Integer = 0 To CInt(DateDiff("m", PeriodeVon, PeriodeBis))
                        monate.Add(PeriodeVon.AddMonths(monat).Month)
                    Next
                    RechnungsMonate = BerechneAnzahlMmQuHjPosten(monate, OpRow("PoVarKz"))
                    If RechnungsMonate = 0 Then
                        Return
                    End If
                End If

                ' The monthly VAT is rounded to two decimals through the format string before it
                ' is multiplied by the months. A charge of 33.33 at 20 % gives 6.666, rounded to
                ' 6.67, and over 4 months that is 26.68.
                MwstMonatlich = Format((.Item("SubVoPoBetrag") * .Item("SubVoPoMwstProzent")) / 100, "0.00")
                MwstJahr = MwstMonatlich * RechnungsMonate
                PostenMwstJahressumme += MwstJahr
                BetragJahr = .Item("SubVoPoBetrag") * RechnungsMonate
                PostenJahressumme += BetragJahr
                Brutto = PostenJahressumme + PostenMwstJahressumme

                ' BEARBEITEN und BERUECKSICHTIGEN VON MEHRWERTSTEUERSAETZEN:
                drArr = ÜbergabeTabelleObjSummeVo.Select("ObjNr = '" & ObjNr.ToString & "' AND PoNr = '" & CInt(.Item("ObjPoNr")).ToString("D3") & "' AND Mwst = '" & .Item("SubVoPoMwstProzent") & "'")
                ' If BeSchlData already holds an entry for this position, key position and VAT
                ' rate, the key amounts are treated as collected. Schlüsselsumme then stays 0 for
                ' this call.
                Dim SchlRows() As DataRow = BeSchlData.Select("PoNr = '" + CInt(.Item("ObjPoNr")).ToString("D3") + "' AND SchlPos = " & OpRow.Item("ObjPoSchlPos") & " AND BnMwstProz = " & .Item("SubVoPoMwstProzent"))
                SchlSummeCalculated = SchlRows.Length > 0
                Dim Schlüsselsumme As Decimal = 0
                Dim BeNr As Integer = OpRow.Item("SubVoPoBeNr")
                Dim SchlPos As Integer = OpRow.Item("ObjPoSchlPos")
                Dim i As Integer = 0
                If Not SchlSummeCalculated Then
                    ' beDaten and bnMwstDaten are loaded only while they are Nothing; this method
                    ' never clears them.
                    If beDaten Is Nothing Then
                        GetBeDaten(ObjNr)
                    End If
                    If bnMwstDaten Is Nothing Then
                        SelectSubBnMwstProzProObjekt(ObjNr, PeriodeVon, PeriodeBis)
                    End If
                    For Each be As DataRow In beDaten.Rows
                        ' Units without a sub-tenant at this VAT rate for this position in the
                        ' period add nothing to the key sum.
                        If Not SubBnHasMwstProzOf(.Item("SubVoPoMwstProzent"), .Item("ObjPoNr"), ObjNr, be("BeBeNr"), PeriodeVon, PeriodeBis, .Item("PoMwstProz")) Then
                            Continue For
                        End If

                        Dim PoNr3 As String = CInt(OpRow.Item("ObjPoNr")).ToString("D3")
                        Dim MwstProzent As Integer = OpRow.Item("SubVoPoMwstProzent")

                        ' Each unit's key amount for a given key position, position and VAT rate
                        ' is counted once. After the first time, the combination is recorded in
                        ' BeSchlData, so later calls for the same combination skip the unit.
                        Dim BeSchlRows() As DataRow = BeSchlData.Select("BeNr = " & be("BeBeNr") & " AND SchlPos = " & SchlPos & " AND PoNr = '" & PoNr3 & "'" & " AND BnMwstProz = " & MwstProzent)
                        If BeSchlRows.Length = 0 Then
                            Dim mySchlRows() As DataRow = SchlData.Select("BeSchlBeNr = " & be("BeBeNr") & " AND BeSchlSchlPos = " & SchlPos)
                            If mySchlRows.Length > 0 Then
                                ' Only the first matching SchlData row is used. Schlusselart is
                                ' overwritten by every unit that has one, so the last such unit's
                                ' short name is passed on, and it stays Nothing when no unit has
                                ' one.
                                Schlüsselsumme = Schlüsselsumme + mySchlRows(0)("BeSchlBetrag")
                                Schlusselart = mySchlRows(0)("SchlKurzBezeich").ToString
                            End If
                            Dim BeSchlRow As Data.DataRow = BeSchlData.NewRow
                            BeSchlRow("BeNr") = be("BeBeNr")
                            BeSchlRow("SchlPos") = SchlPos
                            BeSchlRow("PoNr") = PoNr3
                            BeSchlRow("BnMwstProz") = MwstProzent
                            BeSchlData.Rows.Add(BeSchlRow)
                        End If
                        i += 1
                        ' Lets queued UI events run while the units are looped.
                        Application.DoEvents()
                    Next
                    SchlSummeCalculated = True
                End If

                ' A new summary row receives this row's totals and key sum. An existing one
                ' accumulates net, VAT and gross, but its key column is written only while it is
                ' still DBNull, so the first stored key sum is kept.
                If drArr.Length = 0 Then
                    NewObjPostenSummenRow(ObjNr, .Item("ObjPoNr"), .Item("SubVoPoMwstProzent"), PostenJahressumme,
                    PostenMwstJahressumme, Brutto, .Item("PoKurzbezeich"), Schlusselart, Schlüsselsumme,
                    OpRow("ObjPoPlazierungNr"), -1)
                Else
                    Dim drPos As Integer = ÜbergabeTabelleObjSummeVo.Rows.IndexOf(drArr(0))
                    With ÜbergabeTabelleObjSummeVo.Rows(drPos)
                        .Item("Netto") += PostenJahressumme
                        .Item("MwstBetrag") += PostenMwstJahressumme
                        .Item("Brutto") += Brutto
                        If IsDBNull(ÜbergabeTabelleObjSummeVo.Rows(drPos).Item("Schlüssel")) Then
                            ÜbergabeTabelleObjSummeVo.Rows(drPos).Item("Schlüssel") = Schlüsselsumme
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' The exception is reported with the method name, and whatever was already added to
            ' the summary tables stays there.
            err.ProgrammName = "frmZinsliste, in VoPostenSummeBildenSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub chkSubBn_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkSubBn.CheckedChanged
        ' Keeps the selection helper's sub-tenant switch in step with the checkbox.
        BeAuswahl.SubBn = chkSubBn.Checked
    End Sub

    ''' <summary>
    ''' Builds the main address-list query from the form settings. It stores the select clause,
    ''' extra conditions and ordering in BeAuswahl and returns them concatenated; on error it
    ''' returns an empty string.
    ''' </summary>
    Private Function SelectBuilderNachAdressNr() As String
        Try
            Dim zusatzParameter As String = ""
            Dim selFelder As String = ""
            Dim innerJoinKlausel As String = ""
            Dim selectKlausel As String = ""

            If rdMonStatus.Checked Then
                zusatzParameter = zusatzParameter + " AND Bestandseinheitsdaten.BeArt < 99"
            End If

            If chkSubBn.Checked = False Then
                ' Both field lists alias the address columns to AdressNummer and VersAdressNummer.
                ' The fill loop therefore reads the same column names in tenant and sub-tenant
                ' mode.
                selFelder = " ObjNummer,ObjTypus,ObjBezeichnung,ObjAnschrift,ObjPlz,ObjOrt,BeObjNr,ObjNationalitätSymb,ObjOrt,ObjNutzflSchlNr,ObjHvStatusDatum,ObjGueltigBisDatum,ObjAnteileSchlNr,ObjUID,ObjReName,ObjReStr,ObjRePost,ObjReOrt,ObjZinslTextMRG,ObjZinslTextWEG, BeBeNr,BeAktuellBnNr,BeTypus,BeArt,BeKategorie,BeStrasse,BeBlock,BeStiege,BeStock,BeTuerNr,BePlz,BeOrt,BeNationalitätSymb,BeMrgTypus,BeIndexArt,BeLtztIndex,BeLtztIndexDatum,BeTlProz,BeGueltigAbDatum, BnName,BnName2,BnMwstProzent,BnMwstAusweis,BnVorschreibArtSymbol,BnKuerzungsproz, BnAuszugsDatum,BnBezugsdatum,BnBefristungsDatum,BnUebergabeDatum,BnBnNr,BnEmailVersandJN, BestandnehmerDaten.AdrNr AS AdressNummer, BestandnehmerDaten.VersAdrNr AS VersAdressNummer,PersNr,BnKostenStelle,ObjKostenStelle "
            Else
                selFelder = " ObjNummer,ObjTypus,ObjBezeichnung,ObjAnschrift,ObjPlz,ObjOrt,BeObjNr,ObjNationalitätSymb,ObjOrt,ObjNutzflSchlNr,ObjHvStatusDatum,ObjGueltigBisDatum,ObjAnteileSchlNr,ObjUID,ObjReName,ObjReStr,ObjRePost,ObjReOrt,ObjZinslTextMRG,ObjZinslTextWEG, BeBeNr,BeAktuellBnNr,BeTypus,BeArt,BeKategorie,BeStrasse,BeBlock,BeStiege,BeStock,BeTuerNr,BePlz,BeOrt,BeNationalitätSymb,BeMrgTypus,BeIndexArt,BeLtztIndex,BeLtztIndexDatum,BeTlProz,BeGueltigAbDatum, SubBnName,SubBnName2,SubBnMwstProzent,SubBnMwstAusweis,SubBnVorschreibArtSymbol,SubBnKuerzungsproz,SubBnEmailVersandJN, SubBnAuszugsDatum,SubBnBezugsdatum,SubBnBefristungsDatum,SubBnUebergabeDatum,SubBnSubBnNr,SubBestandnehmerDaten.SubAdrNr AS AdressNummer, SubBestandnehmerDaten.SubVersAdrNr AS VersAdressNummer,SubPersNr,SubBnKostenStelle,ObjKostenStelle "
            End If


            ' In both modes the unit is joined on unit number and object number together; the two
            ' join texts per mode differ only in parentheses.
            If rdMonStatus.Checked Then
                If chkSubBn.Checked Then
                    innerJoinKlausel = "INNER JOIN (ObjDaten INNER JOIN BestandseinheitsDaten ON ObjDaten.ObjNummer = BestandseinheitsDaten.BeObjNr) ON SubBestandnehmerDaten.SubBnBeNr = BestandseinheitsDaten.BeBeNr AND (SubBestandnehmerDaten.SubBnObjNr = BestandseinheitsDaten.BeObjNr) "
                Else
                    innerJoinKlausel = "INNER JOIN (ObjDaten INNER JOIN BestandseinheitsDaten ON ObjDaten.ObjNummer = BestandseinheitsDaten.BeObjNr) ON BestandnehmerDaten.BnBeNr = BestandseinheitsDaten.BeBeNr AND (BestandnehmerDaten.BnObjNr = BestandseinheitsDaten.BeObjNr) "
                End If
            Else
                If chkSubBn.Checked Then
                    innerJoinKlausel = "INNER JOIN (ObjDaten INNER JOIN BestandseinheitsDaten ON ObjDaten.ObjNummer = BestandseinheitsDaten.BeObjNr) ON (SubBestandnehmerDaten.SubBnBeNr = BestandseinheitsDaten.BeBeNr) AND (SubBestandnehmerDaten.SubBnObjNr = BestandseinheitsDaten.BeObjNr) "
                Else
                    innerJoinKlausel = "INNER JOIN (ObjDaten INNER JOIN BestandseinheitsDaten ON ObjDaten.ObjNummer = BestandseinheitsDaten.BeObjNr) ON (BestandnehmerDaten.BnBeNr = BestandseinheitsDaten.BeBeNr) AND (BestandnehmerDaten.BnObjNr = BestandseinheitsDaten.BeObjNr) "
                End If
            End If

            If chkSubBn.Checked = False Then
                selectKlausel = "SELECT " & selFelder & " FROM BestandnehmerDaten " & innerJoinKlausel
            Else
                selectKlausel = "SELECT " & selFelder & " FROM SubBestandnehmerDaten " & innerJoinKlausel
            End If

            If rdPeriode.Checked Then
                ' The object must be valid up to at least the first day of the month of the
                ' entered end date. An end date in May gives day 1 of May, with the month written
                ' without a leading zero.
                Dim datum As Date = DateValue(inpPeriodeBis.Text)
                Dim datumString As String = "01." & Month(datum) & "." & Year(datum)

                zusatzParameter += " AND ObjGueltigBisDatum >= DATEVALUE('" & datumString & "') "
            End If

            If rdMonStatus.Checked Then
                If chkSubBn.Checked = False Then
                    ' Keeps tenants who move out after the period start, plus those whose move-out
                    ' date equals 30.12.1899. Both dates enter the query text through the current
                    ' culture's date-to-string conversion.
                    zusatzParameter += " AND (BnAuszugsDatum > DATEVALUE('" & PeriodeVon & "') OR BnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "')) "
                Else
                    zusatzParameter += " AND (SubBnAuszugsDatum > DATEVALUE('" & PeriodeVon & "') OR SubBnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "')) "
                End If
            End If

            Me.BeAuswahl.SelectKlausel = selectKlausel
            Me.BeAuswahl.ZusatzParameter = zusatzParameter


            If chkSubBn.Checked = False Then
                ' Rows are sorted by object first, so the rows of one address need not be
                ' adjacent. The fill loop treats each run of equal AdressNummer values as one
                ' group.
                Me.BeAuswahl.OrderParamter = " ORDER BY BnObjNr, BnBeNr, BnBnNr, AdrNr"
            Else
                Me.BeAuswahl.OrderParamter = " ORDER BY SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubAdrNr"
            End If

            SelectBuilderNachAdressNr = BeAuswahl.SelectKlausel + BeAuswahl.ZusatzParameter + BeAuswahl.OrderParamter

        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in SelectBuilderNachAdressNr"
            err.VbStandardFehler(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the same sub-tenant query for exactly one sub-tenant, filtered by object, unit and
    ''' sub-tenant number. The extra conditions are appended to that WHERE clause with AND, and
    ''' nothing is stored in BeAuswahl.
    ''' </summary>
    Private Function SelectBuilderVermieterAdrNr(objNr As Integer, beNr As Integer, subBnNr As Integer) As String
        Dim zusatzParameter As String = ""
        Dim WhereKlausel As String = " WHERE SubBnObjNr = " & objNr & " AND SubBnBeNr = " & beNr & " AND SubBnSubBnNr =  " & subBnNr

        If rdMonStatus.Checked Then
            zusatzParameter += " AND Bestandseinheitsdaten.BeArt < 99"
        End If

        Dim selFelder As String = " ObjNummer,ObjTypus,ObjBezeichnung,ObjAnschrift,ObjPlz,ObjOrt,BeObjNr,ObjNationalitätSymb,ObjOrt,ObjNutzflSchlNr,ObjHvStatusDatum,ObjGueltigBisDatum,ObjAnteileSchlNr,ObjUID,ObjReName,ObjReStr,ObjRePost,ObjReOrt,ObjZinslTextMRG,ObjZinslTextWEG, BeBeNr,BeAktuellBnNr,BeTypus,BeArt,BeKategorie,BeStrasse,BeBlock,BeStiege,BeStock,BeTuerNr,BePlz,BeOrt,BeNationalitätSymb,BeMrgTypus,BeIndexArt,BeLtztIndex,BeLtztIndexDatum,BeTlProz,BeGueltigAbDatum, SubBnName,SubBnName2,SubBnMwstProzent,SubBnMwstAusweis,SubBnVorschreibArtSymbol,SubBnKuerzungsproz,SubBnEmailVersandJN, SubBnAuszugsDatum,SubBnBezugsdatum,SubBnBefristungsDatum,SubBnUebergabeDatum,SubBnSubBnNr,SubBestandnehmerDaten.SubAdrNr AS AdressNummer, SubBestandnehmerDaten.SubVersAdrNr AS VersAdressNummer,SubPersNr,SubBnKostenStelle,ObjKostenStelle "

        Dim innerJoinKlausel As String = "INNER JOIN (ObjDaten INNER JOIN BestandseinheitsDaten ON ObjDaten.ObjNummer = BestandseinheitsDaten.BeObjNr) ON (SubBestandnehmerDaten.SubBnBeNr = BestandseinheitsDaten.BeBeNr) AND (SubBestandnehmerDaten.SubBnObjNr = BestandseinheitsDaten.BeObjNr) "


        Dim selectKlausel As String = "SELECT " & selFelder & " FROM SubBestandnehmerDaten " & innerJoinKlausel

        If rdPeriode.Checked Then
            Dim datum As Date = DateValue(inpPeriodeBis.Text)
            Dim datumString As String = "01." & Month(datum) & "." & Year(datum)

            zusatzParameter += " AND ObjGueltigBisDatum >= DATEVALUE('" & datumString & "') "
        End If

        If rdMonStatus.Checked Then
            zusatzParameter += " AND (SubBnAuszugsDatum > DATEVALUE('" & PeriodeVon & "') OR SubBnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "')) "
        End If
        Dim orderParamter As String = " ORDER BY SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubAdrNr"

        Dim selectString As String = selectKlausel + WhereKlausel + zusatzParameter + orderParamter
        Return selectString
    End Function

    ''' <summary>
    ''' Walks BeData in query order and stops when bDruckAbbrechen is set. Rows of locked objects
    ''' are skipped; the locked-object list is created once if it is missing.
    ''' </summary>
    Private Sub TabelleFüllenAdrNr()
        'Diese Funktion wird für die Sammeltabelle (neu) verwendet!

        Dim ObjNr As Integer
        Dim tmpObjNr As Integer
        Dim AdrNr, BeNr, BnNr As Integer

        Dim tmpAdrNr, tmpBeNr, tmpBnNr As Integer
        Dim singleCallVermieter As New List(Of Integer)

        Dim k As Integer = 0

        Try
            AdrNr = 0
            tmpAdrNr = 0
            tmpBeNr = 0
            tmpBnNr = 0

            BeKzToTxtTranslator = New quariRa.clsAllgDictionaryFelder
            Me.MwstSaetze = funktionen.MwstSaetzeFromDB(Info)

            progBar.Value = 0
            ' Sets only the range of the progress bar; this loop does not advance it.
            progBar.Maximum = BeData.Rows.Count + 1
            Dim isSubVermieterdruck As Boolean = False
            For z As Integer = 0 To BeData.Rows.Count - 1
                Dim objNr2 As Integer = BeData.Rows(z)("ObjNummer")
                If HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then HvwProperties.EinmaligErzeugen("", Info)
                If HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing AndAlso
                                    HvwProperties.hvwProperties.GesperrteObjekte.Contains(objNr2) Then Continue For

                Dim ÄnderungAdr As Boolean = False

                If bDruckAbbrechen Then
                    Exit Sub
                End If

                ObjNr = BeData.Rows(z)("ObjNummer")
                AdrNr = BeData.Rows(z)("AdressNummer")
                ObjMonStatus = BeData.Rows(z)("ObjHvStatusDatum")
                ' A new address clears the landlord flag. In tenant mode, an address not yet in
                ' singleCallVermieter whose current unit has sub-tenants in the period gets its
                ' own landlord list. The flag then stays set until the address changes, so the
                ' rest of that run is skipped by the check below it.
                If AdrNr <> tmpAdrNr Then
                    isSubVermieterdruck = False
                    ÄnderungAdr = True
                    tmpAdrNr = AdrNr

                    ' Sub-tenants are no landlords. singleCallVermieter makes sure each landlord's subtenant list is built only
                    ' once, even if the address comes up again later.
                    If Not chkSubBn.Checked AndAlso Not singleCallVermieter.Contains(AdrNr) AndAlso funktionen.HatSubBn(ObjNr, BeData.Rows(z)("BeBeNr"), PeriodeVon, PeriodeBis) Then
                        'subbündiger Vermieter wird nicht belastet, wird erst später
                        isSubVermieterdruck = True
                        ' This field is set here and is not reset in this file.
                        vermieterDruck = True
                        singleCallVermieter.Add(AdrNr)
                        TabelleFüllenVermieterAdrNr(AdrNr)
                        Continue For
                    End If
                End If

                If isSubVermieterdruck Then Continue For

                ' Key and open-item data are selected again for every row, not only when the
                ' object changes.
                SchlusselSelect(ObjNr)

                If chkSubBn.Checked = False Then
                    OpDataSelect(ObjNr)
                Else
                    OpDataSelectSubBn(ObjNr)
                End If

                BeNr = BeData.Rows(z)("BeBeNr")
                If chkSubBn.Checked = False Then
                    BnNr = BeData.Rows(z)("BnBnNr")
                Else
                    BnNr = BeData.Rows(z)("SubBnSubBnNr")
                End If


                ' Any change of object, unit, tenant or address increments k, while repeated
                ' combinations share it. tmpObjNr starts at 0, so the first row always raises k to
                ' 1. Rows (object 1, unit 2, tenant 1) and then (1, 2, 1) both get k = 1; a
                ' following (1, 3, 1) gets k = 2.
                If ObjNr <> tmpObjNr Then
                    tmpObjNr = ObjNr
                    ÄnderungAdr = True
                End If

                If BeNr <> tmpBeNr Then
                    tmpBeNr = BeNr
                    ÄnderungAdr = True
                End If

                If BnNr <> tmpBnNr Then
                    tmpBnNr = BnNr
                    ÄnderungAdr = True
                End If

                If ÄnderungAdr = True Then
                    k = k + 1
                End If

                If chkSubBn.Checked = False Then
                    BeBnVerarbeitungProAdrNr(ObjNr, BeNr, BnNr, k, BeData.Rows(z))
                Else
                    BeBnVerarbeitungProAdrNrSubBn(ObjNr, BeNr, BnNr, k, BeData.Rows(z), -1)
                End If

                ' On the last row, or when the next row has another address number, the address's
                ' open items and object row are built from the current row. An address that
                ' reappears later starts a new group, and because it is already in
                ' singleCallVermieter, its rows are processed as ordinary tenant rows.
                If z = BeData.Rows.Count - 1 Then
                    OpAdrDataSelect(AdrNr, False, 0)
                    ObjAdrVerarbeitung(ObjNr, BeData.Rows(z), False, -1)
                ElseIf BeData.Rows(z + 1)("AdressNummer") <> AdrNr Then
                    OpAdrDataSelect(AdrNr, False, 0)
                    ObjAdrVerarbeitung(ObjNr, BeData.Rows(z), False, -1)
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in TabelleFüllenAdrNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Produces a separate list for one landlord address. It covers that landlord's sub-tenants
    ''' from PeriodeVon onward, tags every row with the landlord address, and exports a PDF unless
    ''' bIndesign is set. It returns before the print dialog and export when there are no
    ''' sub-tenants. It reuses the form's progress bar, VAT rates and print state.
    ''' </summary>
    Private Sub TabelleFüllenVermieterAdrNr(vermieterAdrNr As Integer)
        Dim tmpObjNr As Integer
        Dim ObjNr, AdrNr As Integer
        Dim BeNr, BnNr As Integer

        Dim tmpAdrNr, tmpBeNr, tmpBnNr As Integer

        Dim j As Integer = 0

        Try
            AdrNr = 0
            ' Nothing assigned to an Integer gives 0.
            ObjNr = Nothing
            BnNr = Nothing
            tmpAdrNr = 0
            tmpBeNr = 0
            tmpBnNr = 0

            BeKzToTxtTranslator = New quariRa.clsAllgDictionaryFelder
            Me.MwstSaetze = funktionen.MwstSaetzeFromDB(Info)

            progBar.Value = 0
            progBar.Maximum = BeData.Rows.Count + 1

            Dim subBnData As System.Data.DataTable = funktionen.GetSubBnsProVermieter(vermieterAdrNr, PeriodeVon, Date.MinValue)
            If subBnData Is Nothing OrElse subBnData.Rows.Count = 0 Then Exit Sub

            Me.InitializePrintDialog()

            For z As Integer = 0 To subBnData.Rows.Count - 1

                Dim data As DataRow = GetSubBn(subBnData.Rows(z)("SubBnObjNr"), subBnData.Rows(z)("SubBnBeNr"), subBnData.Rows(z)("SubBnSubBnNr"))
                ' A sub-tenant the single-row query does not return, for example because of the
                ' period or status filters, is skipped.
                If data Is Nothing Then Continue For
                Dim gesperrtPruefObjNr As Integer = data("ObjNummer")
                If HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then HvwProperties.EinmaligErzeugen("", Info)
                If HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing AndAlso
                                                           HvwProperties.hvwProperties.GesperrteObjekte.Contains(gesperrtPruefObjNr) Then Continue For

                Dim neueGruppe As Boolean = False

                If bDruckAbbrechen Then
                    Exit Sub
                End If

                ObjNr = data("ObjNummer")
                AdrNr = data("AdressNummer")
                ObjMonStatus = data("ObjHvStatusDatum")
                If AdrNr <> tmpAdrNr Then
                    neueGruppe = True
                    tmpAdrNr = AdrNr
                End If

                SchlusselSelect(ObjNr)
                OpDataSelectSubBn(ObjNr)

                BeNr = data("BeBeNr")
                BnNr = data("SubBnSubBnNr")

                If ObjNr <> tmpObjNr Then
                    ' The vacancy count and vacancy gross are reset for each new object in this
                    ' loop only; the main address loop does not reset them.
                    AnzahlLeerstehungen = 0
                    BttoLeerstehungsSum = 0

                    tmpObjNr = ObjNr
                    neueGruppe = True
                End If

                If BeNr <> tmpBeNr Then
                    tmpBeNr = BeNr
                    neueGruppe = True
                End If

                If BnNr <> tmpBnNr Then
                    tmpBnNr = BnNr
                    neueGruppe = True
                End If

                If neueGruppe = True Then
                    ' j plays the same role as k in the main loop and starts again at 1 for each
                    ' landlord list.
                    j = j + 1
                End If

                BeBnVerarbeitungProAdrNrSubBn(ObjNr, BeNr, BnNr, j, data, vermieterAdrNr)

                If z = subBnData.Rows.Count - 1 Then
                    OpAdrDataSelect(AdrNr, True, vermieterAdrNr)
                    ObjAdrVerarbeitung(ObjNr, data, True, vermieterAdrNr)
                ElseIf subBnData.Rows(z + 1)("SubAdrNr") <> AdrNr Then
                    OpAdrDataSelect(AdrNr, True, vermieterAdrNr)
                    ObjAdrVerarbeitung(ObjNr, data, True, vermieterAdrNr)
                End If
            Next
            lblProgress.Text = "Erstelle PDF..."
            lblProgress.Refresh()
            Application.DoEvents()
            ' The export is keyed by the landlord address and the report period.
            If Not bIndesign Then ExportObjektToPDF(vermieterAdrNr, PeriodeVon, PeriodeBis)
        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in TabelleFüllenVermieterAdrNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first row of the single-sub-tenant query, or Nothing when the query gives no
    ''' rows or fails. The Using block closes the connection on every return path.
    ''' </summary>
    Private Function GetSubBn(objNr As Integer, beNr As Integer, subBnNr As Integer) As Object
        Dim abfrage As String
        Dim subData As DataTable

        Try
            abfrage = SelectBuilderVermieterAdrNr(objNr, beNr, subBnNr)

            Using db As New hvwDBConNET()
                db.pfad = Info.HvDbPfadMand
                subData = db.abfrageAusführen(abfrage)
                If subData Is Nothing OrElse subData.Rows.Count = 0 Then Return Nothing
                Return subData.Rows(0)
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in GetSubBn"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' In the list by address a tenant's rows belong to its address: ObjAdrVerarbeitung makes the object row with the
    ''' address number as ObjNr.
    ''' </summary>
    Private Sub BeBnVerarbeitungProAdrNr(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer, ByVal DruckIndex As Integer, ByVal BeRow As DataRow)
        ' Objects on the zero-object list get only their sums while b0erFlag is set; all others go
        ' through full processing.
        If BeAuswahl.b0erFlag AndAlso BeAuswahl.IstNullerObjekteAufZinsliste(ObjNr) Then
            BeBnVerarbeitungNurSummen(ObjNr, BeNr, BnNr, DruckIndex, BeRow)
        Else
            BeBnVerarbeitung(ObjNr, BeNr, BnNr, DruckIndex, BeRow)
        End If
        ZeilenZurAdresse(ObjNr, DruckIndex, CInt(BeRow("AdressNummer")))
    End Sub

    ''' <summary>
    ''' As BeBnVerarbeitungProAdrNr for a sub-tenant: its columns and charges go through BeBnVerarbeitung under the
    ''' tenants' names. For a landlord's list (vermieterAdrNr above 0) the rows belong to the landlord's address.
    ''' </summary>
    Private Sub BeBnVerarbeitungProAdrNrSubBn(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer, ByVal DruckIndex As Integer, ByVal BeRow As DataRow, ByVal vermieterAdrNr As Integer)
        If BeAuswahl.b0erFlag AndAlso BeAuswahl.IstNullerObjekteAufZinsliste(ObjNr) Then
            BeSubBnVerarbeitungNurSummen(ObjNr, BeNr, BnNr, DruckIndex, BeRow)
        Else
            ' OpData is replaced for the duration of BeBnVerarbeitung by a copy whose sub-tenant
            ' columns carry the tenant names, and then set back to the original table.
            Dim SubOpData As DataTable = OpData
            ' Clone copies only the schema, and the row is added from its values. Renaming columns
            ' therefore leaves BeRow's own table, such as BeData, unchanged.
            Dim BnZeile As DataTable = BeRow.Table.Clone
            BnZeile.Rows.Add(BeRow.ItemArray)
            ' Copy keeps the original OpData columns untouched by the renaming.
            OpData = MitBnSpalten(SubOpData.Copy)
            BeBnVerarbeitung(ObjNr, BeNr, BnNr, DruckIndex, MitBnSpalten(BnZeile).Rows(0))
            OpData = SubOpData
        End If
        ZeilenZurAdresse(ObjNr, DruckIndex, If(vermieterAdrNr > 0, vermieterAdrNr, CInt(BeRow("AdressNummer"))))
    End Sub

    ''' <summary>
    ''' Moves the rows of one print group from the object number to an address number by overwriting
    ''' ObjNr in ÜbergabeTabelleBe. The filter matches only rows with this print index that still
    ''' carry the object number.
    ''' </summary>
    Private Sub ZeilenZurAdresse(ByVal ObjNr As Integer, ByVal DruckIndex As Integer, ByVal AdrNr As Integer)
        For Each BnRow As DataRow In ÜbergabeTabelleBe.Select("DruckIndex = '" & DruckIndex & "' AND ObjNr = '" & ObjNr & "'")
            BnRow("ObjNr") = AdrNr
        Next
    End Sub

    ' SubBnName becomes BnName, SubVoPoBetrag VoPoBetrag and so on.
    Private Shared Function MitBnSpalten(ByVal tabelle As DataTable) As DataTable
        For Each Spalte As DataColumn In tabelle.Columns
            If Spalte.ColumnName.StartsWith("Sub") Then Spalte.ColumnName = Spalte.ColumnName.Substring(3)
        Next
        Return tabelle
    End Function

End Class
