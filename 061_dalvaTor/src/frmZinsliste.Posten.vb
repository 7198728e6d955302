' Turns the rows in OpData into per-object totals, one row per item number and VAT rate, in
' ÜbergabeTabelleObjSummeVo, with net, VAT and gross amounts and a key sum. It then derives rent
' statistics from those totals into ÜbergabeTabelleMietstat. ObjVoTabelle feeds each row to
' VoPostenSummeBilden, which clamps the row to the reporting period, counts its months and adds
' the amounts. The key sum counts only units whose tenant VAT rate fits, checked by HasMwstProzOf
' against data cached in beDaten and bnMwstDaten. PoSelect must run before GetPoArtProPoNr, and
' the summing before NflZusammenstellung, because each step reads tables the earlier one fills.
Imports quariRa
Imports quariRa.clsZinsObjektSummeVo
Imports hvwDBCon
Imports GlobaleProperties
Imports combit.ListLabel24
Imports hvwAuswahlhilfen
Imports hvwAllgError

Partial Public Class frmZinsliste
    Inherits hvwStandardForm

#Region "Module globals"
    ''' <summary>
    ''' Connection used by PoSelect; it must be open and configured before PoSelect runs.
    ''' </summary>
    Dim PoCon As hvwDBConNET
    ''' <summary>
    ''' Net amount of the single row being summed; VoPostenSummeBilden resets it to zero for every
    ''' row before adding.
    ''' </summary>
    Dim PostenJahressumme As Decimal
    Dim PostenMwstJahressumme As Decimal
    ''' <summary>
    ''' Distinct item/VAT-rate pairs of the current object with the item's kind; PoSelect creates it
    ''' empty and GetPoArtProPoNr fills it.
    ''' </summary>
    Dim PoArtKz As DataTable
    ''' <summary>
    ''' One row per unit, key position, three-digit item number and VAT rate whose key amount has
    ''' already been added, so no combination is counted twice within an object.
    ''' </summary>
    Dim BeSchlData As DataTable ' Tabelle für die Speicherung der BestandseinheitsSchlussel
    ''' <summary>
    ''' Tells VoPostenSummeBilden whether the key sum for the current item, key position and rate
    ''' was already built; it is recomputed from BeSchlData on every row.
    ''' </summary>
    Dim SchlSummeCalculated As Boolean
    ''' <summary>
    ''' Units of the object, loaded once by GetBeDaten and reused for every row while it is not
    ''' Nothing.
    ''' </summary>
    Dim beDaten As DataTable
    ''' <summary>
    ''' Tenant or sub-tenant VAT data for the object, filled by one of the two Select…ProObjekt
    ''' loaders; whichever ran last decides which column names it holds.
    ''' </summary>
    Dim bnMwstDaten As DataTable
#End Region

#Region "ObjVoTabelle"
    ''' <summary>
    ''' Sums every row of OpData for one object, rebuilding BeSchlData first so key amounts are
    ''' counted fresh for each object; chkSubBn switches the whole run to the sub-tenant variant.
    ''' </summary>
    Private Sub ObjVoTabelle(ByVal ObjNr As Integer)
        Try

            Dim LastObjPoNr As Integer = 0
            BeSchlData = New DataTable
            BeSchlData.Columns.Add("BeNr", GetType(System.Int32))
            BeSchlData.Columns.Add("SchlPos", GetType(System.Int32))
            BeSchlData.Columns.Add("PoNr")
            BeSchlData.Columns.Add("BnMwstProz", GetType(System.Int32))

            If Not chkSubBn.Checked Then
                For Each row As DataRow In OpData.Rows
                    ' Resets the flag whenever the item number changes between consecutive rows.
                    If LastObjPoNr <> row.Item("ObjPoNr") Then
                        LastObjPoNr = row.Item("ObjPoNr")
                        SchlSummeCalculated = False
                    End If

                    Call VoPostenSummeBilden(row, ObjNr)
                    ' Lets the form process pending window messages so the UI stays responsive
                    ' during long row loops.
                    Application.DoEvents()
                Next row
            Else
                For Each row As DataRow In OpData.Rows
                    ' With chkSubBn checked every row goes to the sub-tenant summing method
                    ' instead.
                    Call VoPostenSummeBildenSubBn(row, ObjNr)
                    Application.DoEvents()
                Next row
            End If

        Catch ex As Exception

            ' Exceptions inside the per-row methods are caught there, so only a failure at this
            ' level stops the remaining rows.
            ProgrammName = "frmZinsliste, in ObjVoTabelle"
            Call VbStandardFehler(ex)

        End Try
    End Sub
#End Region

#Region "Postensumme bilden"
    ''' <summary>
    ''' Adds one row's net and VAT for its months within the reporting period to the object's total
    ''' for its item and rate, and attaches the key sum of matching units the first time that
    ''' combination appears.
    ''' </summary>
    Private Sub VoPostenSummeBilden(ByVal OpRow As DataRow, ByVal ObjNr As Integer)

        Try

            Dim PoBetrag As Decimal
            Dim MwstBetrag As Decimal
            Dim Anzahl As Integer = 1
            Dim poZeitraumVon As Date
            Dim poZeitraumBis As Date

            PostenJahressumme = 0
            PostenMwstJahressumme = 0

            With OpRow

                ' Clamps the row's range to the period, e.g. a period Jan 1–Dec 31 and a row from
                ' Mar 15 to Jun 30 stay Mar 15 and Jun 30.
                poZeitraumVon = IIf(.Item("VOpoabdatum") < PeriodeVon, PeriodeVon, .Item("VOpoabdatum"))
                poZeitraumBis = IIf(.Item("VoPoBisDatum") > PeriodeBis, PeriodeBis, .Item("VoPoBisDatum"))
                ' DateDiff with "m" counts month boundaries, so Mar 15 to Jun 30 gives 3, plus 1
                ' is 4 charged months.
                Anzahl = DateDiff("m", poZeitraumVon, poZeitraumBis) + 1

                ' For PoVarKz above 1 the plain month count is replaced by the result of
                ' BerechneAnzahlMmQuHjPosten, given the calendar month numbers the range covers.
                If OpRow.Item("PoVarKz") > 1 Then
                    Dim months As New List(Of Integer)
                    ' The loop is inclusive of both ends, so Mar 15 to Jun 30 yields the list 3,
                    ' 4, 5, 6.
                    For m As Integer = 0 To CInt(DateDiff("m", poZeitraumVon, poZeitraumBis))
                        months.Add(poZeitraumVon.AddMonths(m).Month)
                    Next

                    Anzahl = BerechneAnzahlMmQuHjPosten(months, OpRow.Item("PoVarKz"))

                    ' A row with no chargeable months adds nothing and creates no total row.
                    If Anzahl = 0 Then Exit Sub
                End If


                ' VAT is rounded to two decimals per month before multiplying, e.g. 100.00 at 20
                ' gives 20.00, times 4 months is 80.00.
                MwstBetrag = CDec(Format((.Item("VoPoBetrag") * .Item("VoPoMwstProzent") / 100), "0.00"))
                MwstBetrag *= Anzahl

                PostenMwstJahressumme += MwstBetrag


                'Pobetrag * anzahl
                PoBetrag = .Item("VoPoBetrag") * Anzahl
                PostenJahressumme += PoBetrag


                ' Gross for this row only, because both sums were reset at the start of the
                ' method.
                Dim PoBruttoBetrag As Decimal = PostenJahressumme + PostenMwstJahressumme
                ' The item number is formatted with three digits, e.g. 7 becomes "007", to match
                ' how NewObjPostenSummenRow stores PoNr.
                Dim sums() As DataRow = ÜbergabeTabelleObjSummeVo.Select("ObjNr = '" & ObjNr.ToString & "' AND PoNr = '" & CInt(.Item("ObjPoNr")).ToString("D3") & "' AND Mwst = '" & .Item("VoPoMwstProzent") & "'", "")
                ' Any unit already recorded for this item, key position and rate means the key sum
                ' for that combination was built on an earlier row.
                Dim bnPos() As DataRow = BeSchlData.Select("PoNr = '" & CInt(.Item("ObjPoNr")).ToString("D3") & "' AND SchlPos = " & OpRow.Item("ObjPoSchlPos") & " AND BnMwstProz = " & .Item("VoPoMwstProzent"), "")
                SchlSummeCalculated = bnPos.Length > 0

                Dim SchlSumme As Decimal = 0
                Dim SchlKurzBez As String = Nothing
                Dim beNr As Integer = OpRow.Item("VoPoBeNr")
                Dim schlPos As Integer = OpRow.Item("ObjPoSchlPos")
                Dim In1 As Integer = 0

                If Not SchlSummeCalculated Then

                    ' The unit list is loaded only while it is still Nothing; otherwise the
                    ' existing table is reused.
                    If beDaten Is Nothing Then
                        GetBeDaten(ObjNr)
                    End If

                    ' The tenant VAT data is loaded only while it is Nothing, using this row's
                    ' clamped range; later rows reuse that table.
                    If bnMwstDaten Is Nothing Then
                        ' select bnMwstProzenten für dieses Objekt
                        SelectBnMwstProzProObjekt(ObjNr, poZeitraumVon, poZeitraumBis)
                    End If

                    For Each row As DataRow In beDaten.Rows

                        ' Units whose tenant VAT rate does not fit this row's rate and the item's
                        ' VAT setting are left out of the key sum.
                        If Not HasMwstProzOf(.Item("VoPoMwstProzent"), .Item("ObjPoNr"), ObjNr, row.Item("BeBeNr"), poZeitraumVon, poZeitraumBis, .Item("PoMwstProz")) Then
                            Continue For
                        End If

                        Dim poNr As String = CInt(OpRow.Item("ObjPoNr")).ToString("D3")
                        Dim mwstProz As Integer = OpRow.Item("VoPoMwstProzent")

                        ' Checks whether this unit already contributed to this item, key position
                        ' and rate within the current object.
                        Dim BeSchlRows() As DataRow = BeSchlData.Select("BeNr = " & row.Item("BeBeNr") & " AND SchlPos = " & schlPos & " AND PoNr = '" & poNr & "'" & " AND BnMwstProz = " & mwstProz, "")

                        If BeSchlRows.Length = 0 Then
                            ' Takes the first key row for the unit and key position; the key name
                            ' ends up as that of the last unit found.
                            Dim beSchls() As DataRow = SchlData.Select("BeSchlBeNr = " & row.Item("BeBeNr") & " AND BeSchlSchlPos = " & schlPos, "")
                            If beSchls.Length > 0 Then
                                SchlSumme += beSchls(0).Item("BeSchlBetrag")
                                SchlKurzBez = beSchls(0).Item("SchlKurzBezeich").ToString
                            End If

                            ' Records the combination even when no key row exists, so the unit is
                            ' not looked up again for this object.
                            Dim BeSchlRow As DataRow = BeSchlData.NewRow
                            BeSchlRow("BeNr") = row.Item("BeBeNr")
                            BeSchlRow("SchlPos") = schlPos
                            BeSchlRow("PoNr") = poNr
                            BeSchlRow("BnMwstProz") = mwstProz

                            BeSchlData.Rows.Add(BeSchlRow)

                        End If
                        In1 += 1


                        Application.DoEvents()
                    Next row
                    SchlSummeCalculated = True

                End If

                ' A new item/rate combination gets its own total row; otherwise the amounts are
                ' added to the existing one.
                If sums.Length = 0 Then
                    Call NewObjPostenSummenRow(ObjNr, .Item("ObjPoNr"), .Item("VoPoMwstProzent"), PostenJahressumme, PostenMwstJahressumme, PoBruttoBetrag, .Item("PoKurzbezeich"), SchlKurzBez, SchlSumme, OpRow.Item("ObjPoPlazierungNr"))
                Else
                    Dim SumRowIdx As Integer = ÜbergabeTabelleObjSummeVo.Rows.IndexOf(sums(0))


                    ÜbergabeTabelleObjSummeVo.Rows(SumRowIdx)("Netto") += PostenJahressumme
                    ÜbergabeTabelleObjSummeVo.Rows(SumRowIdx)("MwstBetrag") += PostenMwstJahressumme
                    ÜbergabeTabelleObjSummeVo.Rows(SumRowIdx)("Brutto") += PoBruttoBetrag
                    ' The key sum is only filled when the row has none yet, so a value set earlier
                    ' is kept and not added to.
                    If IsDBNull(ÜbergabeTabelleObjSummeVo.Rows(SumRowIdx).Item("Schlüssel")) Then ÜbergabeTabelleObjSummeVo.Rows(SumRowIdx).Item("Schlüssel") = SchlSumme

                End If

            End With
        Catch ex As Exception

            ProgrammName = "frmZinsliste, in VoPostenSummeBilden"
            Call VbStandardFehler(ex)

        End Try
    End Sub
#End Region

#Region "select beStatus from all electable beNr"
    ''' <summary>
    ''' Loads the object's unit numbers, excluding units with BeArt 99, into beDaten, sorted by unit
    ''' number.
    ''' </summary>
    Private Sub GetBeDaten(ByVal objNr As Integer)
        Try
            Using dbCon As New hvwDBConNET
                With dbCon
                    .pfad = Info.HvDbPfadMand
                    beDaten = .abfrageAusführen("SELECT BeBeNr FROM BestandseinheitsDaten WHERE BeObjNr = " & objNr & " AND BeArt <> 99 ORDER BY BeObjNr, BeBeNr;")
                End With
            End Using
        Catch ex As Exception

            ProgrammName = "frmZinsliste, in GetBeDaten"
            Call VbStandardFehler(ex)

        End Try
    End Sub
#End Region

#Region "check if bnMwstProzent of beNr is equals with given mwstProz"
    ''' <summary>
    ''' Decides whether a unit belongs to a total row with rate mwstProz by comparing with the VAT
    ''' rate of the tenant who moved in most recently; only mwstProz, beNr and poMwst affect the
    ''' result.
    ''' </summary>
    Private Function HasMwstProzOf(ByVal mwstProz As Integer, ByVal poNr As Integer, ByVal objNr As Integer, ByVal beNr As Integer, ByVal datBnEinz As Date, ByVal datBnAusz As Date, ByVal poMwst As Integer) As Boolean


        ' An item VAT setting of 0, 10 or 20 lets every unit count, whatever its tenant's rate.
        If poMwst = 0 Or poMwst = 10 Or poMwst = 20 Then Return True

        Try
            ' Sorting by move-in date descending puts the latest tenant at index 0.
            Dim bnMwstArray() As DataRow = bnMwstDaten.Select("BnBeNr = " & beNr, "BnBezugsDatum DESC")

            ' A unit with no tenant in the loaded data never counts.
            If bnMwstArray Is Nothing OrElse bnMwstArray.Length = 0 Then
                Return False
            End If

            ' With setting 98 a tenant at 10 or 20 counts only under 20, e.g. tenant 10 and
            ' mwstProz 20 gives True, mwstProz 10 gives False.
            If poMwst = 98 Then
                If (bnMwstArray(0).Item("BnMwstProzent") = 10) Or (bnMwstArray(0).Item("BnMwstProzent") = 20) Then
                    If mwstProz = 20 Then
                        Return True
                    Else
                        Return False
                    End If
                ElseIf bnMwstArray(0).Item("BnMwstProzent") = 0 Then
                    If mwstProz = 0 Then
                        Return True
                    Else
                        Return False
                    End If
                End If

            ElseIf poMwst = 99 Then
                If bnMwstArray(0).Item("BnMwstProzent") = 10 Then
                    If mwstProz = 10 Then
                        Return True
                    Else
                        Return False
                    End If
                ElseIf bnMwstArray(0).Item("BnMwstProzent") = 0 Then
                    If mwstProz = 0 Then
                        Return True
                    Else
                        Return False
                    End If
                ElseIf bnMwstArray(0).Item("BnMwstProzent") = 20 Then
                    If mwstProz = 20 Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End If
            ' Any other setting or tenant rate falls through to a direct comparison of the
            ' tenant's rate with mwstProz.
            Return CBool(bnMwstArray(0).Item("BnMwstProzent") = mwstProz)
        Catch ex As Exception

            ProgrammName = "frmZinsliste, in HasMwstProzOf"
            Call VbStandardFehler(ex)
            ' A failed lookup, for example when bnMwstDaten is Nothing or lacks the tenant
            ' columns, excludes the unit after the error is reported.
            Return False

        End Try

    End Function
    ''' <summary>
    ''' Same rules as HasMwstProzOf, applied to the latest sub-tenant of the unit; it expects
    ''' bnMwstDaten to hold the columns loaded by SelectSubBnMwstProzProObjekt.
    ''' </summary>
    Private Function SubBnHasMwstProzOf(ByVal mwstProz As Integer, ByVal poNr As Integer, ByVal objNr As Integer, ByVal beNr As Integer, ByVal datBnEinz As Date, ByVal datBnAusz As Date, ByVal poMwst As Integer) As Boolean


        ' Settings 0, 10 and 20 accept every unit here too.
        If poMwst = 0 Or poMwst = 10 Or poMwst = 20 Then Return True

        Try
            Dim bnMwstArray() As DataRow = bnMwstDaten.Select("SubBnBeNr = " & beNr, "SubBnBezugsDatum DESC")

            If bnMwstArray Is Nothing OrElse bnMwstArray.Length = 0 Then
                Return False
            End If

            ' Setting 98 maps sub-tenant rates 10 and 20 to 20 and 0 to 0; 99 requires the same
            ' rate.
            If poMwst = 98 Then
                If (bnMwstArray(0).Item("SubBnMwstProzent") = 10) Or (bnMwstArray(0).Item("SubBnMwstProzent") = 20) Then
                    If mwstProz = 20 Then
                        Return True
                    Else
                        Return False
                    End If
                ElseIf bnMwstArray(0).Item("SubBnMwstProzent") = 0 Then
                    If mwstProz = 0 Then
                        Return True
                    Else
                        Return False
                    End If
                End If

            ElseIf poMwst = 99 Then
                If bnMwstArray(0).Item("SubBnMwstProzent") = 10 Then
                    If mwstProz = 10 Then
                        Return True
                    Else
                        Return False
                    End If
                ElseIf bnMwstArray(0).Item("SubBnMwstProzent") = 0 Then
                    If mwstProz = 0 Then
                        Return True
                    Else
                        Return False
                    End If
                ElseIf bnMwstArray(0).Item("SubBnMwstProzent") = 20 Then
                    If mwstProz = 20 Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End If
            Return CBool(bnMwstArray(0).Item("SubBnMwstProzent") = mwstProz)
        Catch ex As Exception

            ProgrammName = "frmZinsliste, in SubBnHasMwstProzOf"
            Call VbStandardFehler(ex)
            Return False

        End Try

    End Function
#End Region

#Region "Bn Mwst daten select für ein objekt"
    ''' <summary>
    ''' Fills bnMwstDaten with the tenants of the object who are present over the given range,
    ''' newest move-in first as HasMwstProzOf expects; errors are not caught here and reach the
    ''' caller's handler.
    ''' </summary>
    Private Sub SelectBnMwstProzProObjekt(ByVal objNr As Integer, ByVal datBnEinz As Date, ByVal datBnAusz As Date)


        Using dbCon As New hvwDBConNET
            With dbCon
                .pfad = Info.HvDbPfadMand

                ' This selects tenants who moved in on or before the start and leave after the
                ' start or have no move-out date. It also selects tenants who moved in after the
                ' start but no later than the end, and leave after the end or have no move-out date.
                bnMwstDaten = .abfrageAusführen(" SELECT BnObjNr, BnBeNr, BnBnNr, BnMwstProzent, BnBezugsDatum, BnAuszugsDatum FROM BestandnehmerDaten " & _
               " WHERE BnObjNr = " & objNr & " AND ( " & _
               " (BnBezugsDatum <= DATEVALUE('" & datBnEinz & "') " & _
               " AND (BnAuszugsDatum > DATEVALUE('" & datBnEinz & "') OR BnAuszugsDatum = DATEVALUE('00:00:00'))) " & _
               " OR  " & _
               " (BnBezugsDatum > DATEVALUE('" & datBnEinz & "') AND BnBezugsDatum <= DATEVALUE('" & datBnAusz & "') " & _
               " AND (BnAuszugsDatum > DATEVALUE('" & datBnAusz & "') OR BnAuszugsDatum = DATEVALUE('00:00:00'))) " & _
                " ) " & _
                " ORDER BY BnBezugsDatum DESC;")
            End With
        End Using

    End Sub
    ''' <summary>
    ''' Loads the same date window for sub-tenants into bnMwstDaten, replacing any tenant data held
    ''' there.
    ''' </summary>
    Private Sub SelectSubBnMwstProzProObjekt(ByVal objNr As Integer, ByVal datBnEinz As Date, ByVal datBnAusz As Date)


        Using dbCon As New hvwDBConNET
            With dbCon
                .pfad = Info.HvDbPfadMand

                bnMwstDaten = .abfrageAusführen(" SELECT SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnMwstProzent, SubBnBezugsDatum, SubBnAuszugsDatum FROM SubBestandnehmerDaten " & _
               " WHERE SubBnObjNr = " & objNr & " AND ( " & _
               " (SubBnBezugsDatum <= DATEVALUE('" & datBnEinz & "') " & _
               " AND (SubBnAuszugsDatum > DATEVALUE('" & datBnEinz & "') OR SubBnAuszugsDatum = DATEVALUE('00:00:00'))) " & _
               " OR  " & _
               " (SubBnBezugsDatum > DATEVALUE('" & datBnEinz & "') AND SubBnBezugsDatum <= DATEVALUE('" & datBnAusz & "') " & _
               " AND (SubBnAuszugsDatum > DATEVALUE('" & datBnAusz & "') OR SubBnAuszugsDatum = DATEVALUE('00:00:00'))) " & _
                " ) " & _
                " ORDER BY SubBnBezugsDatum DESC;")
            End With
        End Using

    End Sub
#End Region

#Region "New object posten summen row"
    Private Sub NewObjPostenSummenRow(ByVal ObjNr As Integer, ByVal PoNr As Integer, ByVal MwstProzent As Integer, ByVal NettoSumme As Decimal, ByVal MwstSumme As Decimal, _
                                      ByVal BruttoSumme As Decimal, ByVal PostenBezeichnung As String, ByVal SchluesselBezeichnung As String, ByVal SchlSumme As Decimal, _
                                      ByVal PoPlatzNr As Integer, Optional ByVal AdrNr As Integer = -1)

        ' When only one item is selected, a non-numeric selection adds no row at all; this check
        ' runs first so the CInt below only sees numeric text.
        If chkNurPostenAuswahl.Checked AndAlso Not IsNumeric(cmbPostenNr.Text) Then Exit Sub
        ' Rows for any other item number are dropped.
        If chkNurPostenAuswahl.Checked AndAlso PoNr <> CInt(cmbPostenNr.Text) Then Exit Sub
        Try

            Dim row As DataRow = ÜbergabeTabelleObjSummeVo.NewRow

            row("ObjNr") = ObjNr
            ' AdrNr is -1 whenever the caller passes none.
            row("AdrNr") = AdrNr
            ' Stored as three-digit text, which the lookups in VoPostenSummeBilden rely on.
            row("PoNr") = PoNr.ToString("D3")
            row("Bezeichnung") = PostenBezeichnung
            row("Netto") = NettoSumme
            row("Mwst") = MwstProzent
            row("MwstBetrag") = MwstSumme
            row("Brutto") = BruttoSumme
            row("SchlBez") = SchluesselBezeichnung
            row("Schlüssel") = SchlSumme
            row("ObjPoPlatzNr") = PoPlatzNr

            ÜbergabeTabelleObjSummeVo.Rows.Add(row)

        Catch ex As Exception

            ProgrammName = "frmZinsliste, in NewObjPostenSummenRow"
            Call VbStandardFehler(ex)

        End Try
    End Sub
#End Region

#Region "Nutzfl. Mietstat. Zusammenstellung"
    ''' <summary>
    ''' Writes one rent statistics row per item/rate pair of PoArtKz, with its share of the object's
    ''' total net and its net per square metre.
    ''' </summary>
    Private Sub NflZusammenstellung(ByVal ObjNr As Integer, ByVal ObjNutzflSchlNr As Integer)

        Try

            ' Without item/rate pairs there is nothing to report.
            If IsNothing(PoArtKz) Then Exit Sub
            If PoArtKz.Rows.Count = 0 Then Exit Sub

            Dim AnteilProzGesNetto As Decimal = 0
            Dim GesNettoWarmMiete As Decimal = 0
            Dim MieteM2proPo As Decimal = 0

            ' We need the result of the following query to have the sum ov netto mwst are
            For Each PoArtRow As DataRow In PoArtKz.Rows

                If chkNurPostenAuswahl.Checked AndAlso PoArtRow("PoNr") <> CInt(cmbPostenNr.Text) Then Continue For

                ' The first pass adds up the net of all listed item/rate totals of the object to
                ' form the base for the percentages.
                Dim PoTotalRows() As DataRow = ÜbergabeTabelleObjSummeVo.Select("ObjNr = " & ObjNr & " AND PoNr = " & PoArtRow("PoNr") & " AND Mwst = " & PoArtRow("PoMwst"), "")
                If PoTotalRows.Length = 0 Then Continue For
                GesNettoWarmMiete += PoTotalRows(0).Item("Netto")

            Next PoArtRow
            ' Sorting the view orders the output rows by item number, then VAT rate.
            PoArtKz.DefaultView.Sort = "PoNr ASC, PoMwst ASC"

            For Each PoArtView As DataRowView In PoArtKz.DefaultView

                If chkNurPostenAuswahl.Checked AndAlso PoArtView("PoNr") <> CInt(cmbPostenNr.Text) Then Continue For

                ' Area of the units charged this item; zero leads to the object-wide fallback
                ' below.
                Dim AnteilObjNfl As Decimal = PostenNutzFl(PoArtView("PoNr"), ObjNr)
                Dim GesNettoWarmMietPoNr As Decimal = 0

                Dim mwstProz As Integer = 0
                Dim poBez As String = String.Empty

                Dim PoTotalRows() As DataRow = ÜbergabeTabelleObjSummeVo.Select("ObjNr = " & ObjNr & " AND PoNr = " & PoArtView("PoNr") & " AND Mwst = " & PoArtView("PoMwst"), "")
                If PoTotalRows.Length > 0 Then
                    GesNettoWarmMietPoNr = PoTotalRows(0).Item("Netto")
                    mwstProz = PoTotalRows(0).Item("Mwst")
                    poBez = PoTotalRows(0).Item("Bezeichnung")
                End If

                ' Resets the share to zero so a pair with no net, or an object with no total net,
                ' gets 0 rather than the previous pair's value.
                AnteilProzGesNetto = Nothing

                If Not GesNettoWarmMiete = 0 And Not GesNettoWarmMietPoNr = 0 Then
                    ' Share in percent, e.g. item net 3000 of total 12000 gives 3000 / 120 = 25.
                    AnteilProzGesNetto = GesNettoWarmMietPoNr / (GesNettoWarmMiete / 100)
                End If

                If AnteilObjNfl <> 0 Then
                    MieteM2proPo = 0
                    ' Net per square metre of the item's own units, e.g. 3000 over 150 gives 20.
                    If GesNettoWarmMietPoNr <> 0 Then MieteM2proPo = GesNettoWarmMietPoNr / AnteilObjNfl
                Else
                    ' Without an item area, GesObjMet is used as divisor when it is non-zero;
                    ' otherwise the value is 0.
                    If GesObjMet <> 0 Then
                        MieteM2proPo = GesNettoWarmMietPoNr / GesObjMet
                    Else
                        MieteM2proPo = 0
                    End If
                End If
                Dim tableRow As DataRow = ÜbergabeTabelleMietstat.NewRow
                tableRow("ObjNr") = ObjNr
                tableRow("PoNr") = PoArtView("PoNr")
                tableRow("Bezeichnung") = poBez
                tableRow("Mwst") = PoArtView("PoMwst")
                tableRow("ProzGesMiete") = AnteilProzGesNetto
                tableRow("MieteM2proPo") = MieteM2proPo
                ÜbergabeTabelleMietstat.Rows.Add(tableRow)

            Next PoArtView

        Catch ex As Exception

            ProgrammName = "frmZinsliste, in NflZusammenstellung"
            Call VbStandardFehler(ex)

        End Try
    End Sub
#End Region


#Region "Select posten from AllgPostendaten"
    ''' <summary>
    ''' Loads all items with kind and VAT setting into PoData and creates PoArtKz with its three
    ''' integer columns, empty until GetPoArtProPoNr fills it.
    ''' </summary>
    Private Sub PoSelect()

        Try

            PoData = PoCon.abfrageAusführen("SELECT PoNr, PoArtKennz, PoMwstProz FROM AllgPostenDaten ORDER BY PoNr")
            PoArtKz = New DataTable
            PoArtKz.Columns.Add("PoNr", Type.GetType("System.Int32"))
            PoArtKz.Columns.Add("PoMwst", Type.GetType("System.Int32"))
            PoArtKz.Columns.Add("PoArtKennz", Type.GetType("System.Int32"))
        Catch ex As Exception

            ProgrammName = "frmZinsliste, in PoSelect"
            Call VbStandardFehler(ex)

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Collects the items of the current object (OpData) for the rent statistics, once per item and VAT rate, with the
    ''' item's kind.
    ''' </summary>
    Private Sub GetPoArtProPoNr()
        ' Clearing keeps pairs from a previous object out; the table must already exist from
        ' PoSelect.
        PoArtKz.Rows.Clear()
        For Each op As DataRow In OpData.Rows
            ' Adds a pair only once, however many rows share the item number and VAT rate.
            If PoArtKz.Select("PoNr = " & op("ObjPoNr") & " AND PoMwst = " & op("VoPoMwstProzent")).Length = 0 Then
                Dim po() As DataRow = PoData.Select("PoNr = " & op("ObjPoNr"))
                ' Values follow the column order PoNr, PoMwst, PoArtKennz; an item missing from
                ' PoData gets a null kind.
                PoArtKz.Rows.Add(op("ObjPoNr"), op("VoPoMwstProzent"), If(po.Length > 0, po(0)("PoArtKennz"), DBNull.Value))
            End If
        Next
    End Sub

    ''' <summary>
    ''' The usable area (the object's area key ObjNutzflSchlNr) of the units that are charged the item.
    ''' </summary>
    Private Function PostenNutzFl(ByVal PoNr As Integer, ByVal ObjNr As Integer) As Decimal
        Dim ObjRows() As DataRow = BeData.Select("ObjNummer = " & ObjNr)
        ' An object without an area key has area 0, which makes NflZusammenstellung fall back to
        ' GesObjMet.
        If ObjRows.Length = 0 OrElse ObjRows(0).IsNull("ObjNutzflSchlNr") Then Return 0
        Dim Fläche As Decimal = 0
        ' Distinct keeps each unit's area from being counted once per row when a unit has several
        ' rows for the item.
        For Each BeNr In OpData.Select("ObjPoNr = " & PoNr).Select(Function(op) CInt(op("VoPoBeNr"))).Distinct
            ' Adds the amount GetSchluesselBetragBn returns for this unit and the object's area
            ' key.
            Fläche += GetSchluesselBetragBn(ObjNr, BeNr, CInt(ObjRows(0)("ObjNutzflSchlNr")))
        Next
        Return Fläche
    End Function

End Class
