' Spreads deferred object expenses over several years and turns each year's slice into per-owner
' share lines for the statement. For each expense type (BeiblAufwArt 1, 2, 3 or 4), rows of
' ObjBeiblJahresSummen are loaded into shared form-level tables (ObDataGross, ObDataInstands,
' ObDataInstandh, ObDataHerst) through their ObCon wrappers. The Set…BeiblBetrag methods read the
' end-year amount into ObjSummen, and the NeueObj…Updaten methods store ObjSummen back, negated,
' for the year of inpAbrBisDatum. The ZehntelAbschrZeilen… loops walk the loaded rows, ask
' HeBeiblJahresDatenSelect whether each row applies to the owner, and hand matches to the
' …ZehntelAbschrZeile methods, which compute the slice and the owner's share. Each select
' overwrites its shared table, so a loop works on whatever its own select loaded just before it.
Imports System.Data.SqlClient
Imports quariRa.sylavoMessageBox
Imports hvwDBCon
Imports AuswahlObjBeBn.Auswahl
Imports quariRa

Partial Public Class frmBeiblatt_NEU

    Inherits hvwStandardForm

    ''' <summary>
    ''' Saves this year's type-2 expense for the object: it creates the row if none exists,
    ''' otherwise overwrites the amount. The amount is written only when ObjInstandsAktivSch is set
    ''' and ObjAufwInstands is non-zero, so a zero expense never creates a row.
    ''' </summary>
    Private Sub NeueObjInstandsUpdaten(ObjRow As DataRow)
        Try
            Dim BeiblJahr As Integer
            ' CDate throws on unparseable text; the Catch then reports it, and nothing is read or
            ' saved.
            BeiblJahr = CDate(inpAbrBisDatum.Text).Year

            ' The WHERE values are all numeric (CInt or Integer), so the concatenated SQL holds
            ' only digits for them.
            ObDataInstands = ObConInstands.abfrageAusführen(
            "SELECT * from ObjBeiblJahresSummen " &
            "WHERE BeiblObjNr = " & CInt(ObjRow.Item("ObjNummer")) &
            " AND BeiblAufwArt = " & CInt(2) &
            " AND BeiblJahr = " & BeiblJahr)

            If ObDataInstands.Rows.Count = 0 Then
                If ObjSummen.ObjInstandsAktivSch And ObjSummen.ObjAufwInstands <> 0 Then
                    Dim NeueZeile As DataRow = ObDataInstands.NewRow
                    With NeueZeile
                        .Item("BeiblObjNr") = ObjRow.Item("ObjNummer")
                        .Item("BeiblAufwArt") = 2
                        ' Stored negated. The Set…BeiblBetrag methods negate the stored value
                        ' again when reading, so an expense of 500 is stored as -500 and read back
                        ' as 500.
                        .Item("BeiblBetrag") = ObjSummen.ObjAufwInstands * -1
                        .Item("BeiblJahr") = BeiblJahr
                        ' New rows always start with a ten-year spread.
                        .Item("BeiblAfaJahre") = 10
                    End With
                    ObDataInstands.Rows.Add(NeueZeile)
                End If
            Else
                With ObDataInstands.Rows(0)
                    If ObjSummen.ObjInstandsAktivSch And ObjSummen.ObjAufwInstands <> 0 Then
                        .Item("BeiblBetrag") = ObjSummen.ObjAufwInstands * -1
                    End If
                End With
            End If
            ' EndCurrentEdit commits any pending edit on the bound table before it is handed to
            ' update; without it an open edit could be left out.
            BindingContext(ObDataInstands).EndCurrentEdit()
            ObConInstands.update()
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in NeueObjInstandsUpdate"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the owner's share of every type-3 year row in the ten-year window, either only to
    ''' HeSummen.HeZehntelAbschrSumme or also as a statement line (NurRücklagenAddieren). The window
    ''' comes from ObjSelectInstandh, which fills ObDataInstandh, so that call must stay first.
    ''' </summary>
    Private Sub ZehntelAbschrZeilenInstandhalt(HeRow As DataRow, ObjRow As DataRow,
        NurRücklagenAddieren As Boolean)
        Dim ObRow As DataRow
        Dim ZehntelJahre As Integer

        Try
            ObjSelectInstandh(ObjRow)

            For Each ObRow In ObDataInstandh.Rows
                With ObRow
                    ' Zero-amount rows contribute nothing and are skipped.
                    If CDec(.Item("BeiblBetrag")) <> 0 Then
                        ' The empty Then branch skips this year's row unless HeInstandhAktivSch is
                        ' set; earlier years are always considered. VB's And evaluates both sides.
                        If CInt(.Item("BeiblJahr")) = CDate(inpAbrBisDatum.Text).Year And
                            (HeSummen.HeInstandhAktivSch = False) Then

                        Else
                            ' A NULL spread length counts as 10 years for the applicability check.
                            If IsDBNull(.Item("BeiblAfaJahre")) Then
                                ZehntelJahre = 10
                            Else
                                ZehntelJahre = CInt(.Item("BeiblAfaJahre"))
                            End If
                            ' HeBeiblJahresDatenSelect decides per owner and year; only a "J"
                            ' result produces a share.
                            Select Case HeBeiblJahresDatenSelect(HeRow, 3,
                                CInt(.Item("BeiblJahr")), ZehntelJahre)
                                Case "J"
                                    InstandhZehntelAbschrZeile(ObRow, HeRow, NurRücklagenAddieren)
                            End Select
                        End If
                    End If
                End With
            Next

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ZehntelAbschrZeilenInstandhalt"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Computes one year's slice of a type-3 amount and the owner's share of it. The slice is
    ''' always the amount divided by 10, whatever BeiblAfaJahre holds.
    ''' </summary>
    Private Sub InstandhZehntelAbschrZeile(ObRow As DataRow, HeRow As DataRow,
        NurRücklagenAddieren As Boolean)

        Dim ObjSumme As Decimal
        Dim JahresAbstand As Integer
        Dim AnteilBetrag As Decimal
        Dim HeAnteilSumObj As Decimal

        Try
            With ObRow
                ' Rounded to cents by formatting and parsing back. Example: BeiblBetrag -1234.56
                ' gives 123.456, then "123.46", then 123.46. Format and CDec use the same culture,
                ' so the decimal separator survives the round trip.
                ObjSumme = CDec(Format(-CDec(.Item("BeiblBetrag")) / 10, "0.00"))
                ' Total shares of the object for type 3 in the row's year. It is the divisor
                ' below, so a total of 0 makes the division fail and the Catch reports it.
                HeAnteilSumObj = TeilerHeAnteile(CInt(HeRow.Item("HeObjNr")),
                      3, CInt(ObRow.Item("BeiblJahr")))
                ' Owner's share, rounded again to cents. Example: 123.46 × 50 / 1000 = 6.173,
                ' giving 6.17. Rounding per owner means the owners' shares need not add up exactly
                ' to ObjSumme.
                AnteilBetrag = CDec(Format(ObjSumme * CDbl(HeRow.Item("HeAnteile")) /
                        CDbl(HeAnteilSumObj), "0.00"))

                ' In this mode only the running sum grows; no statement line is built and the
                ' control totals are untouched.
                If NurRücklagenAddieren Then
                    HeSummen.HeZehntelAbschrSumme += AnteilBetrag
                    Exit Sub
                Else
                    ' The control total is added before the address check, so it also counts
                    ' owners for whom no line is written.
                    HeSummen.HeKontrollBetr += AnteilBetrag
                    ' Counts which year of the spread this is. A row from the end year gives 1; a
                    ' row from two years earlier gives 3, shown as "3. Zehntel…".
                    JahresAbstand = CDate(inpAbrBisDatum.Text).Year - CInt(.Item("BeiblJahr")) + 1

                    If IstAdresseValid(HeRow) Then
                        Dim HeZeile As DataRow = ÜbergabeTabelleHe.NewRow
                        With HeZeile
                            ' Key made of two five-digit zero-padded numbers. Example: object 12,
                            ' owner 3 gives "0001200003".
                            .Item("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
                            .Item("Bezeichnung") = JahresAbstand & ". Zehntel d.Instandhaltung " & (ObRow("BeiblJahr").ToString)
                            .Item("ObjSumme") = CDec(ObjSumme)
                            ' Share as a percentage with four decimals. Example: 50 of 1000 gives
                            ' 5.0000, using the current culture's separator.
                            .Item("Anteile") = Format(CDbl(HeRow("HeAnteile")) / CDbl(HeAnteilSumObj) * 100, "#0.0000")
                            .Item("AnteilBetrag") = CDec(AnteilBetrag)
                            .Item("ZeileKZ") = ZeileKZ.ZehntelZeile
                            ' The address number is filled only for a single-owner selection;
                            ' otherwise the column keeps its default.
                            If Auswahl.AuswahlArt = EAuswahlArt.Einzel Then
                                .Item("AdrNr") = DruckAdrNr
                            End If
                        End With
                        ÜbergabeTabelleHe.Rows.Add(HeZeile)
                    End If
                    ' The control-list total is tracked only when the control-list option is
                    ' selected.
                    If optKontrolliste.Checked Then
                        HeSummen.HeKontrollListeSumme += AnteilBetrag
                    End If
                End If

            End With

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in InstandHZehntelAbschrZeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads into ObDataInstandh the type-3 rows of the ten years ending with the year of
    ''' inpAbrBisDatum. Example: end year Y gives Y-9 to Y, both inclusive. On error the previous
    ''' contents of ObDataInstandh stay in place.
    ''' </summary>
    Private Sub ObjSelectInstandh(ObjRow As DataRow)
        Dim Jahr1 As Integer
        Dim Jahr2 As Integer

        Try
            Jahr1 = CDate(inpAbrBisDatum.Text).Year - 10 + 1
            Jahr2 = CDate(inpAbrBisDatum.Text).Year

            ObDataInstandh = ObConInstandh.abfrageAusführen(
            "SELECT * from ObjBeiblJahresSummen " &
            "WHERE BeiblObjNr = " & CInt(ObjRow.Item("ObjNummer")) &
            " AND BeiblAufwArt = " & CInt(3) &
            " AND BeiblJahr BETWEEN " & Jahr1 & " AND " & Jahr2)

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ObjSelectInstandH"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the stored type-3 amount for AbrechnungsEndeJahr into ObjSummen.ObjAufwInstandh. The
    ''' query replaces the table held in ObDataInstandh, so it must not run while a loop iterates
    ''' that table.
    ''' </summary>
    Private Sub SetObjektInstandHaltungBeiblBetrag(ObjRow As DataRow)
        Dim InstandhJahresBetrag As Decimal

        Try
            ObDataInstandh = ObConInstandh.abfrageAusführen(
            "SELECT * from ObjBeiblJahresSummen " &
            "WHERE BeiblObjNr = " & CInt(ObjRow.Item("ObjNummer")) &
            " AND BeiblAufwArt = " & CInt(3) &
            " AND BeiblJahr = " & CInt(AbrechnungsEndeJahr))

            ' No row means an amount of 0.
            If ObDataInstandh.Rows.Count = 0 Then
                InstandhJahresBetrag = 0
            Else
                With ObDataInstandh.Rows(0)
                    InstandhJahresBetrag = CDec(.Item("BeiblBetrag"))
                End With
            End If

            ' Mode 0 takes the stored amount, negated back. Mode 1, and any other value, keeps the
            ' value already in ObjSummen.
            Select Case CInt(ObjRow.Item("ObjInstandhNeu"))
                Case 0 'Kostenneutralität bis zurückgestellter Aufwand
                    ObjSummen.ObjAufwInstandh = InstandhJahresBetrag * -1
                Case 1 'Kostenneutralität nur bis abgeschriebener Aufwand
                    ObjSummen.ObjAufwInstandh = ObjSummen.ObjAufwInstandh
            End Select

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in CheckNeueInstandH"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves this year's type-3 expense. A new row is created only when the object is in mode
    ''' ObjInstandhNeu = 1 and the amount is non-zero. An existing row is changed only when
    ''' ObjInstandhAktivSch is set and the amount is non-zero.
    ''' </summary>
    Private Sub NeueObjInstandhUpdaten(ObjRow As DataRow)
        Dim BeiblJahr As Integer

        Try
            BeiblJahr = CDate(inpAbrBisDatum.Text).Year

            ObDataInstandh = ObConInstandh.abfrageAusführen(
            "SELECT * from ObjBeiblJahresSummen " &
            "WHERE BeiblObjNr = " & CInt(ObjRow.Item("ObjNummer")) &
            " AND BeiblAufwArt = " & CInt(3) &
            " AND BeiblJahr = " & BeiblJahr)

            If ObDataInstandh.Rows.Count = 0 Then
                If CInt(ObjRow.Item("ObjInstandhNeu")) = 1 And ObjSummen.ObjAufwInstandh <> 0 Then
                    Dim NeueZeile As DataRow = ObDataInstandh.NewRow
                    With NeueZeile
                        .Item("BeiblObjNr") = ObjRow.Item("ObjNummer")
                        .Item("BeiblAufwArt") = 3
                        ' Stored negated, matching the negation in
                        ' SetObjektInstandHaltungBeiblBetrag.
                        .Item("BeiblBetrag") = CDec(ObjSummen.ObjAufwInstandh) * -1
                        .Item("BeiblJahr") = BeiblJahr
                        .Item("BeiblAfaJahre") = 10
                    End With
                    ObDataInstandh.Rows.Add(NeueZeile)
                End If
            Else
                With ObDataInstandh.Rows(0)
                    If ObjSummen.ObjInstandhAktivSch And ObjSummen.ObjAufwInstandh <> 0 Then
                        .Item("BeiblBetrag") = CDec(ObjSummen.ObjAufwInstandh) * -1
                    End If
                    '.Item("BeiblAvIndex") gleich lassen
                End With
            End If
            ' Commits pending edits, then passes the table to ObConInstandh.update. A newly added
            ' row is saved only through this call.
            BindingContext(ObDataInstandh).EndCurrentEdit()
            ObConInstandh.update()

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in NeueObjInstandhUpdate"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same loop as for type 3, but for type-4 rows from ObjSelectHerstaufw, and it returns at once
    ''' when none are found.
    ''' </summary>
    Private Sub ZehntelAbschrZeilenHerstellaufw(HeRow As DataRow, ObjRow As DataRow,
        NurRücklagenAddieren As Boolean)
        Dim ObRow As DataRow

        Try
            ObjSelectHerstaufw(ObjRow)
            If ObDataHerst.Rows.Count = 0 Then Exit Sub

            For Each ObRow In ObDataHerst.Rows
                With ObRow
                    If CDec(.Item("BeiblBetrag")) <> 0 Then
                        ' This year's row is skipped unless HeHerstAufwAktivSch is set.
                        If CInt(.Item("BeiblJahr")) = CDate(inpAbrBisDatum.Text).Year And
                            (HeSummen.HeHerstAufwAktivSch = False) Then

                        Else
                            ' A NULL spread length counts as 15 years here, not 10.
                            Select Case HeBeiblJahresDatenSelect(HeRow, 4,
                                CInt(.Item("BeiblJahr")), If(IsDBNull(.Item("BeiblAfaJahre")), 15, CInt(.Item("BeiblAfaJahre"))))
                                Case "J"

                                    HerstAufwZehntelAbschrZeile(ObRow, HeRow, NurRücklagenAddieren)

                            End Select
                        End If
                    End If
                End With
            Next

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ZehntelAbschrZeilenHerstellaufw"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Computes one year's slice of a type-4 amount, spreading it over the row's own BeiblAfaJahre,
    ''' and the owner's share. The share math matches the type-3 version.
    ''' </summary>
    Private Sub HerstAufwZehntelAbschrZeile(ObRow As DataRow, HeRow As DataRow,
        NurRücklagenAddieren As Boolean)
        Dim ZehntelArt As String
        Dim ObjSumme As Decimal
        Dim JahresAbstand As Integer
        Dim AnteilBetrag As Decimal
        Dim HeAnteilSumObj As Decimal

        Try
            With ObRow
                ' A NULL spread length is set to 15 and saved to the database at once, so later
                ' reads see 15.
                If IsDBNull(.Item("BeiblAfaJahre")) Then
                    .Item("BeiblAfaJahre") = 15
                    BindingContext(ObDataHerst).EndCurrentEdit()
                    ObConHerst.update()
                End If

                ' A length of 0 would divide by zero, so such rows produce nothing at all.
                If CInt(.Item("BeiblAfaJahre")) = 0 Then
                    Exit Sub
                End If

                ' Label text: 10 gives "Zehntel"; any other length n gives "ntel", e.g. 15 gives
                ' "15tel".
                If CInt(.Item("BeiblAfaJahre")) = 10 Then
                    ZehntelArt = "Zehntel"
                Else
                    ZehntelArt = CInt(.Item("BeiblAfaJahre")) & "tel"
                End If

                ' Example: BeiblBetrag -3000 over 15 years gives 200.00 per year, rounded to
                ' cents.
                ObjSumme = CDec(Format(-CDec(.Item("BeiblBetrag")) /
                          CInt(.Item("BeiblAfaJahre")), "0.00"))

                ' Total type-4 shares of the object in the row's year; a total of 0 fails here and
                ' is reported by the Catch.
                HeAnteilSumObj = TeilerHeAnteile(CInt(HeRow.Item("HeObjNr")),
                        4, CInt(ObRow.Item("BeiblJahr")))

                AnteilBetrag = CDec(Format(ObjSumme * CDbl(HeRow.Item("HeAnteile")) /
                        CDbl(HeAnteilSumObj), "0.00"))

                If NurRücklagenAddieren Then
                    HeSummen.HeZehntelAbschrSumme += AnteilBetrag
                    Exit Sub
                Else
                    HeSummen.HeKontrollBetr += AnteilBetrag
                    ' Example: a row from four years before the end year gives 5, so the label
                    ' reads "5. 15tel Herstellaufwand …".
                    JahresAbstand = CDate(inpAbrBisDatum.Text).Year - CInt(.Item("BeiblJahr")) + 1

                    If IstAdresseValid(HeRow) Then
                        Dim HeZeile As DataRow = ÜbergabeTabelleHe.NewRow
                        With HeZeile
                            .Item("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
                            .Item("Bezeichnung") = JahresAbstand & ". " & ZehntelArt & " Herstellaufwand " & (ObRow("BeiblJahr").ToString)
                            .Item("ObjSumme") = CDec(ObjSumme)
                            .Item("Anteile") = Format(CDbl(HeRow("HeAnteile")) / CDbl(HeAnteilSumObj) * 100, "#0.0000")
                            .Item("AnteilBetrag") = AnteilBetrag
                            .Item("ZeileKZ") = ZeileKZ.ZehntelZeile
                            If Auswahl.AuswahlArt = EAuswahlArt.Einzel Then
                                .Item("AdrNr") = DruckAdrNr
                            End If
                        End With
                        ÜbergabeTabelleHe.Rows.Add(HeZeile)
                    End If
                    If optKontrolliste.Checked Then
                        HeSummen.HeKontrollListeSumme += AnteilBetrag
                    End If
                End If
            End With

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in HerstAufwZehntelAbschrZeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads into ObDataHerst the non-zero type-4 rows of the 66 years ending with the year of
    ''' inpAbrBisDatum. Example: end year Y gives Y-65 to Y. Jahr1 and Jahr2 hold the same value.
    ''' </summary>
    Private Sub ObjSelectHerstaufw(ObjRow As DataRow)
        Dim Jahr1 As Integer
        Dim Jahr2 As Integer
        Dim Jahr3 As Integer

        Try
            Jahr1 = (CDate(inpAbrBisDatum.Text).Year) - 66 + 1
            Jahr2 = (CDate(inpAbrBisDatum.Text).Year) - 66 + 1
            Jahr3 = (CDate(inpAbrBisDatum.Text).Year)

            ObDataHerst = ObConHerst.abfrageAusführen(
           "SELECT * from ObjBeiblJahresSummen " & "WHERE BeiblObjNr = " & CInt(ObjRow.Item("ObjNummer")) &
           " AND BeiblAufwArt = " & CInt(4) &
           " AND BeiblBetrag <> 0 AND (BeiblJahr BETWEEN " & Jahr1 & " AND " & Jahr3 & ") AND NOT (BeiblAfaJahre = 10 " &
       "    AND BeiblJahr < " & Jahr2 & ")")

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ObjSelectHerstaufw"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Reads the stored type-4 amount for AbrechnungsEndeJahr into ObjSummen.ObjAufwHerstaufw,
    ''' replacing the table held in ObDataHerst. Mode 0 takes the negated stored amount; mode 1, and
    ''' any other value, keeps the current value.
    ''' </summary>
    Private Sub SetObjektHerstellerAufwandBeiblBetrag(ObjRow As DataRow)
        Dim AufwandJahresBetrag As Decimal

        Try
            ObDataHerst = ObConHerst.abfrageAusführen(
            "SELECT * from ObjBeiblJahresSummen " &
            "WHERE BeiblObjNr = " & CInt(ObjRow.Item("ObjNummer")) &
            " AND BeiblAufwArt = " & CInt(4) &
            " AND BeiblJahr = " & CInt(AbrechnungsEndeJahr))

            If ObDataHerst.Rows.Count = 0 Then
                AufwandJahresBetrag = 0
            Else
                With ObDataHerst.Rows(0)
                    AufwandJahresBetrag = CDec(.Item("BeiblBetrag"))
                    '.Item("BeiblAvIndex") gleich lassen 
                End With
            End If

            Select Case CInt(ObjRow.Item("ObjHerstaufwNeu"))
                Case 0 'Kostenneutralität bis zurückgestellter Aufwand
                    ObjSummen.ObjAufwHerstaufw = AufwandJahresBetrag * -1
                Case 1 'Kostenneutralität nur bis abgeschriebener Aufwand
                    ObjSummen.ObjAufwHerstaufw = ObjSummen.ObjAufwHerstaufw
            End Select

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in CheckNeuerHerstaufw"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves this year's type-4 expense. A new row (mode ObjHerstaufwNeu = 1, non-zero amount)
    ''' starts with a 15-year spread. An existing row has a NULL length filled with 15, and its
    ''' amount is changed only when ObjHerstAufwAktivSch is set and the amount is non-zero.
    ''' </summary>
    Private Sub NeueObjHerstAufwUpdaten(ObjRow As DataRow)
        Dim BeiblJahr As Integer
        Try
            BeiblJahr = CDate(inpAbrBisDatum.Text).Year

            ObDataHerst = ObConHerst.abfrageAusführen(
            "SELECT * from ObjBeiblJahresSummen " &
            "WHERE BeiblObjNr = " & CInt(ObjRow.Item("ObjNummer")) &
            " AND BeiblAufwArt = " & CInt(4) &
            " AND BeiblJahr = " & BeiblJahr)

            If ObDataHerst.Rows.Count = 0 Then
                If CInt(ObjRow.Item("ObjHerstaufwNeu")) = 1 And ObjSummen.ObjAufwHerstaufw <> 0 Then
                    Dim NeueZeile As DataRow = ObDataHerst.NewRow
                    With NeueZeile
                        .Item("BeiblObjNr") = ObjRow.Item("ObjNummer")
                        .Item("BeiblAufwArt") = 4
                        .Item("BeiblBetrag") = CDec(ObjSummen.ObjAufwHerstaufw) * -1
                        .Item("BeiblJahr") = BeiblJahr
                        .Item("BeiblAfaJahre") = 15
                    End With
                    ObDataHerst.Rows.Add(NeueZeile)
                End If
            Else
                With ObDataHerst.Rows(0)
                    ' The length is filled even when the amount is not changed, so update saves it
                    ' in any case.
                    If IsDBNull(.Item("BeiblAfaJahre")) Then
                        .Item("BeiblAfaJahre") = 15
                    End If
                    If ObjSummen.ObjHerstAufwAktivSch And ObjSummen.ObjAufwHerstaufw <> 0 Then
                        .Item("BeiblBetrag") = CDec(ObjSummen.ObjAufwHerstaufw) * -1
                    End If
                    '.Item("BeiblAvIndex") gleich lassen
                End With
            End If
            BindingContext(ObDataHerst).EndCurrentEdit()
            ObConHerst.update()

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in NeueObjHersAufwUpdaten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same loop for type-1 rows from ObjSelectGrossrep, read from ObDataGross. Unlike the other
    ''' loops, both "J" and "A" results produce a share.
    ''' </summary>
    Private Sub ZehntelAbschrZeilenGrossrep(HeRow As DataRow, ObjRow As DataRow,
        NurRücklagenAddieren As Boolean)

        Dim ObRow As DataRow
        Dim ZehntelJahre As Integer

        Try
            ObjSelectGrossrep(ObjRow)

            For Each ObRow In ObDataGross.Rows
                With ObRow
                    If CDec(.Item("BeiblBetrag")) <> 0 Then
                        ' This year's row is skipped unless HeGrossrepAktivSch is set.
                        If CInt(.Item("BeiblJahr")) = CDate(inpAbrBisDatum.Text).Year And
                           (HeSummen.HeGrossrepAktivSch = False) Then
                        Else
                            If IsDBNull(.Item("BeiblAfaJahre")) Then
                                ZehntelJahre = 10
                            Else
                                ZehntelJahre = CInt(.Item("BeiblAfaJahre"))
                            End If

                            Select Case HeBeiblJahresDatenSelect(HeRow, 1,
                                CInt(.Item("BeiblJahr")), ZehntelJahre)
                                Case "J", "A"

                                    GrossrepZehntelAbschrZeile(ObRow, HeRow, NurRücklagenAddieren)

                            End Select
                        End If

                    End If
                    ' DoEvents processes pending window messages after each row, so the form stays
                    ' responsive during long loops. It also lets user input run in the middle of
                    ' the loop.
                    System.Windows.Forms.Application.DoEvents()

                End With
            Next

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ZehntelAbschrZeilenGrossrep"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
