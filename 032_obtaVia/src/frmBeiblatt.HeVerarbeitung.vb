' Computes one owner's share of a property's income, expenses, repair and depreciation amounts for
' the supplementary sheet, and builds the owner's header row for the output table. HeVerarb starts
' a fresh HeSummen, splits the object totals already held in ObjSummen by the owner's shares,
' calls the tenth-depreciation, booking-sum and selection helpers, and combines everything into
' HeErgebnisRückl. It sets activity flags on both HeSummen and ObjSummen along the way. It writes
' to the table only in a real run (HeEchtverarb). HeÜberschriftFüllen adds one row per owner to
' ÜbergabeTabelleHeBasis.
Imports hvwDBCon
Imports hvwZwInfo
Imports quariRa
Imports hvwAllgError

Partial Public Class frmBeiblatt
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Per-owner totals; HeVerarb replaces it with a new instance on each call, so one owner's
    ''' figures are not carried into the next owner's.
    ''' </summary>
    Dim HeSummen As HeSummObjekt


    ''' <summary>
    ''' Expects ObjSummen to already hold the object totals. HeEchtverarb False is a trial run that
    ''' dissolves reserves; True writes the result through HeBeiblattTeil_Echtverarb.
    ''' </summary>
    Private Sub HeVerarb(ByVal HeRow As DataRow,
                         ByVal ObjRow As DataRow,
                         ByVal HeEchtverarb As Boolean)

        'Von Beiblatt 1: Ein- und Ausgaben für eine HausEigentümer/-in 1 auf 1 Objekt
        Try

            ' CDate on the input text throws for unparsable dates, which lands in the Catch below
            ' and skips this owner's processing.
            Dim AbrVon As DateTime = CDate(Me.inpAbrVonDatum.Text)
            Dim AbrBis As DateTime = CDate(Me.inpAbrBisDatum.Text)

            AbrBis = funktionen.dhLastDayinMonth(AbrBis)

            Dim GesamtAbrMonat As Integer

            ' Only months are compared and years are ignored: January to December gives 12, July
            ' to December gives 6. Any result of 6 or less halves the depreciation further down.
            GesamtAbrMonat = (Month(AbrBis) - Month(AbrVon)) + 1

            Dim hrow As DataRow = HeRow

            HeSummen = New HeSummObjekt

            ' The HeInstandhJN_10 and HeHerstellJN_15 flags tested below are read from HeSummen
            ' after this call.
            InsthInstsHerstJN_10_Ermitteln(HeRow, AbrBis.Year)

            ' A zero share total would divide by zero, so every share stays 0 in that case.
            If ObjSummen.ObjSummeHeAnteile = 0 Then
                HeSummen.HeEinnahmen = 0
                HeSummen.HeEinnVerrpfl = 0
                HeSummen.HeAusgaben = 0
            Else
                ' Share = object total × owner shares ÷ total shares, rounded by Format to two
                ' decimals. Example: 1000 × 25 ÷ 100 = 250.00.
                HeSummen.HeEinnahmen = Format(ObjSummen.ObjEinnahmen * hrow("HeAnteile") / ObjSummen.ObjSummeHeAnteile, "0.00")

                HeSummen.HeEinnVerrpfl =
                    Format(ObjSummen.ObjEinnVerrpflRückl * hrow("HeAnteile") / ObjSummen.ObjSummeHeAnteile, "0.00")

                HeSummen.HeAusgaben = Format(ObjSummen.ObjAusgaben * hrow("HeAnteile") / ObjSummen.ObjSummeHeAnteile,
                                             "0.00")
            End If

            ' The part of the owner's income that is not obligated to the reserve.
            HeSummen.HeEinnVerrfrei = HeSummen.HeEinnahmen - HeSummen.HeEinnVerrpfl


            'H - instandsetzung Grossrep.
            If IsDBNull(hrow("HeNeueGrossrepJN")) Then
                HeSummen.HeAufwGrossrep = 0
            Else
                ' Any non-null, non-zero flag counts as a new major repair and marks it active.
                If hrow("HeNeueGrossrepJN") = 0 Then 'keine neue Grossrep
                    HeSummen.HeAufwGrossrep = 0
                Else

                    HeSummen.HeGrossrepAktivSch = True

                    If ObjSummen.ObjSummeHeAnteile = 0 Then
                        HeSummen.HeAufwGrossrep = 0
                    Else
                        HeSummen.HeAufwGrossrep =
                            Format(ObjSummen.ObjAufwGrossrep * hrow("HeAnteile") / ObjSummen.ObjSummeHeAnteile,
                                   "0.00")

                    End If
                End If
            End If

            'I - instandsetzung Neueinbau
            If ObjRow("ObjInstandsNeu") = 0 Then
                HeSummen.HeAufwInstands = 0
            Else
                ' Both object and owner flags are set, even when the share total is 0.
                ObjSummen.ObjInstandsAktivSch = True
                HeSummen.HeInstandsAktivSch = True
                If ObjSummen.ObjSummeHeAnteile = 0 Then
                    HeSummen.HeAufwInstands = 0
                Else
                    HeSummen.HeAufwInstands =
                        Format(ObjSummen.ObjAufwInstands * hrow("HeAnteile") / ObjSummen.ObjSummeHeAnteile, "0.00")

                    ' Runs only when a share was actually computed.
                    NeueHeInstandsUpdaten(ObjRow, HeRow)

                End If

            End If

            'Instandhaltung
            If HeSummen.HeInstandhJN_10 <> "J" Then
                HeSummen.HeAufwInstandh = 0
            Else
                ObjSummen.ObjInstandhAktivSch = True
                HeSummen.HeInstandhAktivSch = True

                If ObjSummen.ObjSummeHeAnteile = 0 Then
                    HeSummen.HeAufwInstandh = 0
                Else
                    HeSummen.HeAufwInstandh =
                        Format(ObjSummen.ObjAufwInstandh * hrow("HeAnteile") / ObjSummen.ObjSummeHeAnteile, "0.00")
                End If
            End If

            'Herstellaufwand
            If HeSummen.HeHerstellJN_15 <> "J" Then
                HeSummen.HeAufwHerstAufw = 0
            Else
                HeSummen.HeHerstAufwAktivSch = True
                ObjSummen.ObjHerstAufwAktivSch = True

                If ObjSummen.ObjSummeHeAnteile = 0 Then
                    HeSummen.HeAufwHerstAufw = 0
                Else
                    HeSummen.HeAufwHerstAufw = Format(
                        ObjSummen.ObjAufwHerstaufw * hrow("HeAnteile") / ObjSummen.ObjSummeHeAnteile, "0.00")
                End If
            End If

            ZehntelAbschrZeilenGrossrep(HeRow, ObjRow, True)
            ZehntelAbschrZeilenHerstellaufw(HeRow, ObjRow, True)
            ZehntelAbschrZeilenInstandhalt(HeRow, ObjRow, True)
            ZehntelAbschrZeilenInstandsetz(HeRow, ObjRow, True)



            If hrow("HeHeNr") = 2 Then

            End If


            ' The tenth-depreciation sum from the four calls above is added first. The income and
            ' cost terms are added at the result calculation further down.
            HeSummen.HeErgebnisRückl += HeSummen.HeZehntelAbschrSumme

            If IsDBNull(hrow("HeAfaArt")) Then
                If IsDBNull(hrow("HeDirektAfaBetr")) Then
                    ' A missing direct amount is stored as 0 and saved immediately through HeCon,
                    ' so the row is filled for later runs.
                    hrow("HeDirektAfaBetr") = 0
                    Me.BindingContext(HeData).EndCurrentEdit()
                    HeCon.update()
                End If
                If GesamtAbrMonat > 6 Then
                    HeSummen.HeAfaBetr = hrow("HeDirektAfaBetr")
                Else
                    ' Periods of 6 months or less take half. Example: 1200 becomes 600.00.
                    HeSummen.HeAfaBetr = Format(hrow("HeDirektAfaBetr") / 2, "0.00")
                End If
            Else
                'Abschreibungsbeträge berechnen:
                Select Case hrow("HeAfaArt")
                    Case 0
                        HeSummen.HeAfaBetr = 0

                    Case 1

                        If GesamtAbrMonat > 6 Then
                            ' For a full period no halving applies. Despite its name,
                            ' ObjAfaZwölftel holds half of the object depreciation in the
                            ' short-period branch.
                            HeSummen.ObjAfaZwölftel = 0
                            If ObjSummen.ObjSummeHeAnteile = 0 Then
                                HeSummen.HeAfaBetr = 0
                            Else
                                HeSummen.HeAfaBetr = Format(
                                    (ObjSummen.ObjAfa * hrow("HeAnteile")) / ObjSummen.ObjSummeHeAnteile, "0.00")
                            End If
                        Else
                            HeSummen.ObjAfaZwölftel = Format(ObjSummen.ObjAfa / 2, "0.00")
                            If ObjSummen.ObjSummeHeAnteile = 0 Then
                                HeSummen.HeAfaBetr = 0
                            Else
                                HeSummen.HeAfaBetr = Format(
                                    (HeSummen.ObjAfaZwölftel * hrow("HeAnteile")) / ObjSummen.ObjSummeHeAnteile, "0.00")
                            End If
                        End If


                    Case 2, 3
                        'Ohne Kaufpreis oder Abschreibungssatz keine Abschreibung
                        If IsDBNull(hrow("HeAfaProz")) OrElse hrow("HeKaufpreis") = 0 OrElse hrow("HeAfaProz") = 0 Then
                            HeSummen.HeAfaBetr = 0
                        Else


                            If IsDBNull(hrow("HeGrundAntProz")) Then
                                ' A missing land share percentage acts as 0%, so the whole
                                ' purchase price is depreciable.
                                HeSummen.AfaGrundanteil = Format(hrow("HeKaufpreis") * 0 / 100, "0.00")
                            Else
                                HeSummen.AfaGrundanteil =
                                    Format((hrow("HeKaufpreis") * hrow("HeGrundAntProz")) / 100, "0.00")
                            End If


                            ' Example: price 200000 with land share 20% gives 40000 land and
                            ' 160000 depreciable. At 2% that is 3200 per year, 1600 for a short
                            ' period, and 266.67 per month in AfaRechwertZwölftel.
                            HeSummen.AfaRechwert = hrow("HeKaufpreis") - HeSummen.AfaGrundanteil
                            HeSummen.AfaRechwert2 = Format((HeSummen.AfaRechwert * hrow("HeAfaProz")) / 100, "0.00")

                            If GesamtAbrMonat > 6 Then
                                HeSummen.HeAfaBetr = HeSummen.AfaRechwert2
                            Else
                                HeSummen.HeAfaBetr = Format(HeSummen.AfaRechwert2 / 2, "0.00")
                                HeSummen.AfaRechwertZwölftel = Format(HeSummen.AfaRechwert2 / 12, "0.00")
                            End If
                            HeSummen.HeAfaBetr = HeSummen.HeAfaBetr
                        End If

                    Case Else
                        ' Unknown depreciation kinds fall back to the direct amount, treated the
                        ' same as a missing kind.
                        If IsDBNull(hrow("HeDirektAfaBetr")) Then
                            hrow("HeDirektAfaBetr") = 0
                            Me.BindingContext(HeData).EndCurrentEdit()
                            HeCon.update()
                        End If
                        If GesamtAbrMonat > 6 Then
                            HeSummen.HeAfaBetr = hrow("HeDirektAfaBetr")
                        Else
                            HeSummen.HeAfaBetr = Format(hrow("HeDirektAfaBetr") / 2, "0.00")
                        End If


                End Select

            End If

            ' The amount is forced positive because it is subtracted from the result below.
            If HeSummen.HeAfaBetr < 0 Then
                HeSummen.HeAfaBetr = -HeSummen.HeAfaBetr
            End If

            ' HeBuSumme, added into the result below, is read after this call.
            HeBuSummeBilden(ObjRow, HeRow)

            HeSummen.NeueGrossrepSch = False
            HeSummen.NeueInstandsSch = False
            HeSummen.NeueInstandhSch = False

            HeSummen.HeErgebnisVerrfrei = HeSummen.HeEinnVerrfrei

            ' Result = tenth depreciation + obligated income + expenses − major repair − repair −
            ' maintenance − production cost − depreciation + booking sum. Example: 0 + 200 + 300 −
            ' 0 − 100 − 0 − 0 − 50 + 0 = 350.
            HeSummen.HeErgebnisRückl = HeSummen.HeErgebnisRückl + HeSummen.HeEinnVerrpfl + HeSummen.HeAusgaben -
                                       HeSummen.HeAufwGrossrep - HeSummen.HeAufwInstands

            HeSummen.HeErgebnisRückl = HeSummen.HeErgebnisRückl - HeSummen.HeAufwInstandh - HeSummen.HeAufwHerstAufw -
                                       HeSummen.HeAfaBetr + HeSummen.HeBuSumme

            'Auswahl treffen:
            HeSelectInstands(ObjRow, HeRow)


            ' Reserves are dissolved only in a trial run.
            If Not HeEchtverarb Then 'Probe
                'Auflösung
                AuflösRückl(ObjRow, HeRow, HeEchtverarb)
            End If


            HeSummen.HeAufwInstands_10_10 = -HeSummen.HeAufwInstands

            If HeSummen.HeAufwInstands <> 0 Then

                ' Adding the negated repair amount takes the same value off the result a second
                ' time. Example: 500 subtracted above plus −500 here lowers the result by 1000 in
                ' total, unless the calls in between changed HeAufwInstands.
                HeSummen.HeErgebnisRückl += HeSummen.HeAufwInstands_10_10

            End If


            ' A new reserve is flagged only when the owner opted in and the result is positive.
            If hrow("HeNeueRücklJN") = 1 Then

                If HeSummen.HeErgebnisRückl > 0 Then


                    ObjSummen.imObjNeueRücklagen = True
                    HeSummen.HeHatNeueRücklage = True
                End If
            End If

            If HeSummen.HeAufwGrossrep <> 0 Then

                If hrow("HeNeueGrossrepJN") = 1 Or hrow("HeNeueGrossrepJN") = 2 Then

                    ObjSummen.ObjGrossrepAktivSch = True
                    HeSummen.HeGrossrepAktivSch = True

                End If


            End If

            ' A major repair amount that is not marked active is added back, undoing its
            ' subtraction in the result.
            If Not HeSummen.HeGrossrepAktivSch Then

                If HeSummen.HeAufwGrossrep <> 0 Then
                    HeSummen.HeErgebnisRückl += HeSummen.HeAufwGrossrep
                End If

            End If


            'Echtverarbeitung, Eintrag in Tabelle:
            If HeEchtverarb Then
                HeBeiblattTeil_Echtverarb(HeRow, ObjRow)
            End If

        Catch ex As Exception
            ' Errors are reported with this method name. The remaining steps for this owner,
            ' including the table write, are skipped.
            err.ProgrammName = "frmBeiblatt, in HeVerarb"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Builds the header row with the owner's identity, tax data and shares. Each call appends
    ''' exactly one row to ÜbergabeTabelleHeBasis.
    ''' </summary>
    Private Sub HeÜberschriftFüllen(ByVal ObjRow As DataRow,
                                    ByVal HeRow As DataRow)
        'Die Personen-Überschriften aller Zeilen gleich:

        Try

            Dim HoeheRow As DataRow = ÜbergabeTabelleHeBasis.NewRow

            Dim Ws As String = ""

            With HoeheRow
                .Item("ObjNr") = ObjRow("ObjNummer")
                ' Composite key made of two zero-padded five-digit numbers. Example: object 12 and
                ' owner 3 give 0001200003.
                .Item("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")

                .Item("Name") = funktionen.getAdresse(HeRow("AdrNr"), Info, False, False)


                If IsDBNull(HeRow("HeSteuerNr")) Then
                    ' Optional fields become empty strings when null. Otherwise the prefix text is
                    ' included, so they can be concatenated directly for display.
                    .Item("SteuerNr") = ""
                Else
                    .Item("SteuerNr") = ", Steuernummer: " & HeRow("HeSteuerNr")
                End If


                If IsDBNull(HeRow("HeReferat")) Then
                    .Item("Referat") = ""
                Else
                    .Item("Referat") = ", Referat: " & HeRow("HeReferat")
                End If


                If IsDBNull(HeRow("HeFinanzamtsKz")) Then
                    .Item("FaNummer") = ""
                Else
                    .Item("FaNummer") = "Finanzamtsnummer: " & HeRow("HeFinanzamtsKz")
                End If


                ' Shares are shown with four decimals, next to the unformatted share total of the
                ' object.
                .Item("Anteile") = Format(HeRow("HeAnteile"), "#0.0000")
                .Item("AnteileGesamt") = ObjSummen.ObjSummeHeAnteile

            End With

            ' Selection kind 5 overrides the row's address number with DruckAdrNr.
            If Auswahl.AuswahlArt = 5 Then
                HoeheRow("AdrNr") = DruckAdrNr
            End If

            ÜbergabeTabelleHeBasis.Rows.Add(HoeheRow)


        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in HeÜberschriftFüllen"
            err.VbStandardFehler(ex)
        End Try

    End Sub

End Class
