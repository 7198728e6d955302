' Builds the depreciation (Afa) and reserve-release rows of the Beiblatt for one owner (He) of an
' object, and reads and sums that owner's bookings for the period entered in inpAbrVonDatum and
' inpAbrBisDatum. The methods share form-level state: HbData holds the latest query result, and
' HeSummen carries the amounts being printed and the running totals. ÜbergabeTabelleHe receives
' every output row, and RücklAuflösungBeendet tells whether the reserve release has already used
' up the negative result. Rows are added only when IstAdresseValid accepts the owner, but the
' HeSummen totals are updated either way. HeBuSummeBilden and HeBuchungenSelect both overwrite
' HbData, so whichever runs last decides its contents.
Imports JetOleDb
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports hvwAllgError.err
Imports Microsoft.VisualBasic
Imports quariRa.funktionen
Imports GlobaleProperties.gp

Partial Public Class frmBeiblatt_NEU
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Loads this owner's bookings for the period into HbData. If the query fails, the error is
    ''' reported and HbData is left empty.
    ''' </summary>
    Private Sub HeBuchungenSelect(ByVal HeRow As DataRow)
        Try

            ' Selects bookings by the object and owner numbers of HeRow. Only rows with HbBeiblKz
            ' = 1 and a null or blank HbKorrKz count. Dates run from the von date up to the date
            ' dhLastDayinMonth returns for the bis date. Sorting by date, receipt number and HbNr
            ' keeps rows from the same day in a fixed order.
            HbData = HbCon.abfrageAusführen("SELECT HbDatum, HbBelegNr, HbText1, HbBetrag, HbSH, HbBeiblKz, HbSHVorzeichen" &
                                            " FROM HeBuchungen " &
                                            " WHERE HbObjNr = " & CInt(HeRow("HeObjNr")) & " AND HbHeNr = " & CInt(HeRow("HeHeNr")) &
                                            " AND HbBeiblKz = 1 AND ((HbKorrKz) IS NULL  OR rtrim(HbKorrKz) = '')" &
                                            " AND (HbDatum Between datevalue('" & CDate(inpAbrVonDatum.Text) & "') AND datevalue('" _
                                            & funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text)) & "')) " &
                                            " ORDER BY HbDatum, HbBelegNr, HbNr  ")

        Catch ex As Exception
            ' Callers then see a table with zero rows instead of the previous owner's result.
            HbData = New DataTable
            ' ProgrammName is set just before VbStandardFehler in every handler here, so the
            ' report names the failing method.
            ProgrammName = "frmBeiblatt, in HeBuchungenSelect"
            VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Appends the Afa rows for one owner to ÜbergabeTabelleHe, with the layout chosen by HeAfaArt.
    ''' 1 prints the object's Einheitswert figures, 2 and 3 print purchase price, ground share, base
    ''' and remaining life, and any other value prints the direct Afa amount. Every branch prints
    ''' the owner's share as -HeSummen.HeAfaBetr, so HeSummen must be filled before this runs.
    ''' </summary>
    Private Sub AfaZeilen(ByVal HeRow As DataRow, ByVal ObjRow As DataRow)
        Try
            ' Stays empty when HeAfaArt reaches Case Else with a value other than 4, 5 or 6, for
            ' example 0 or 7, so that row gets a blank label.
            Dim HeAfaArtBez As String = ""
            'Variablen: HeAfaArt, HeAfaProz, HeKaufpreis, HeAnteile, ObjEinhWertAlt, ObjEinhWertAlt Datum, ObjAfaProz

            If IstAdresseValid(HeRow) Then

                With HeRow
                    ' A DBNull HeAfaArt makes this conversion throw. The catch then skips both the
                    ' rows and the HeKontrollBetr update at the end.
                    Select Case CType(.Item("HeAfaArt"), Integer)

                        Case 1 'Wie Einheitswert
                            ' ObjR is only a second name for ObjRow, used for the Einheitswert
                            ' fields.
                            Dim ObjR As DataRow = ObjRow
                            Dim afaReihe As DataRow = ÜbergabeTabelleHe.NewRow
                            ' The key joins two five-digit numbers, so object 12 and owner 3 give
                            ' "0001200003". Every row of this owner gets the same key.
                            afaReihe.Item("ObjHeNr") =
                                Format(HeRow.Item("HeObjNr"), "00000") &
                                Format(HeRow.Item("HeHeNr"), "00000")
                            ' The Einheitswert is appended with ToString, unformatted, unlike the
                            ' other amounts here.
                            afaReihe.Item("Bezeichnung") = "vom Einheitswert: " & ObjR.Item("ObjEinhWertAlt").ToString
                            ' Empty strings leave the amount columns blank, so this is a header
                            ' line with text only.
                            afaReihe.Item("ObjSumme") = ""
                            afaReihe.Item("Anteile") = ""
                            afaReihe.Item("AnteilBetrag") = ""
                            afaReihe.Item("ZeileKZ") = ZeileKZ.Afa
                            ' AdrNr is filled only when selecting by address number. In other
                            ' modes the column keeps the new row's default.
                            If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                                afaReihe.Item("AdrNr") = DruckAdrNr
                            End If
                            ÜbergabeTabelleHe.Rows.Add(afaReihe)

                            ' Builds a label such as "zum <date>, Afa-%: <percent>:". The date
                            ' part appears only when ObjEinhWertAltDatum is later than 30.12.1899.
                            Dim einhWertAltDatum As String = "zum "
                            ' CDate throws on a DBNull date, which ends the method through the
                            ' catch.
                            If CDate(ObjR.Item("ObjEinhWertAltDatum")) > DateValue("30.12.1899") Then
                                einhWertAltDatum &= Format(ObjR.Item("ObjEinhWertAltDatum"), "dd.MM.yy") & ", "
                            End If
                            einhWertAltDatum &= "Afa-%: " & Format(ObjR.Item("ObjAfaProz"), "0.00") & ":"
                            ' Counts the months covered by comparing only the month numbers. Von
                            ' 01.01 to bis 31.12 gives 12, von 01.07 to bis 31.12 gives 6, and von
                            ' November to bis February gives 2 - 11 + 1 = -8.
                            Dim AntMntAf As Integer = Month(CDate(inpAbrBisDatum.Text)) - Month(CDate(inpAbrVonDatum.Text)) + 1
                            afaReihe = ÜbergabeTabelleHe.NewRow
                            ' More than six months prints one line with the object total and the
                            ' owner's share. Otherwise the total goes on its own line, followed by
                            ' a "davon 6/12" line that carries the share.
                            If AntMntAf > 6 Then
                                afaReihe.Item("ObjHeNr") =
                                    Format(HeRow.Item("HeObjNr"), "00000") &
                                    Format(HeRow.Item("HeHeNr"), "00000")
                                afaReihe.Item("Bezeichnung") = einhWertAltDatum
                                afaReihe.Item("ObjSumme") = ObjSummen.ObjAfa
                                ' "#0.0000" always shows four decimals, so a share of 0.125 prints
                                ' as 0.1250.
                                afaReihe.Item("Anteile") = Format(HeRow.Item("HeAnteile"), "#0.0000")
                                ' The owner's Afa is printed with its sign reversed relative to
                                ' HeSummen.HeAfaBetr.
                                afaReihe.Item("AnteilBetrag") = -HeSummen.HeAfaBetr
                                afaReihe.Item("ZeileKZ") = ZeileKZ.Afa
                                If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                                    afaReihe.Item("AdrNr") = DruckAdrNr
                                End If
                                ÜbergabeTabelleHe.Rows.Add(afaReihe)
                            Else
                                afaReihe.Item("ObjHeNr") =
                                    Format(HeRow.Item("HeObjNr"), "00000") &
                                    Format(HeRow.Item("HeHeNr"), "00000")
                                afaReihe.Item("Bezeichnung") = einhWertAltDatum
                                afaReihe.Item("ObjSumme") = ObjSummen.ObjAfa
                                afaReihe.Item("Anteile") = ""
                                afaReihe.Item("AnteilBetrag") = ""
                                afaReihe.Item("ZeileKZ") = ZeileKZ.Afa
                                If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                                    afaReihe.Item("AdrNr") = DruckAdrNr
                                End If
                                ÜbergabeTabelleHe.Rows.Add(afaReihe)
                                afaReihe = ÜbergabeTabelleHe.NewRow
                                afaReihe.Item("ObjHeNr") =
                                    Format(HeRow.Item("HeObjNr"), "00000") &
                                    Format(HeRow.Item("HeHeNr"), "00000")
                                afaReihe.Item("Bezeichnung") = "davon 6/12: "
                                ' In the half-year layout, the object column shows
                                ' HeSummen.ObjAfaZwölftel instead of the full ObjAfa.
                                afaReihe.Item("ObjSumme") = HeSummen.ObjAfaZwölftel
                                afaReihe.Item("Anteile") = Format(HeRow.Item("HeAnteile"), "#0.0000")
                                afaReihe.Item("AnteilBetrag") = -HeSummen.HeAfaBetr
                                afaReihe.Item("ZeileKZ") = ZeileKZ.Afa
                                If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                                    afaReihe.Item("AdrNr") = DruckAdrNr
                                End If
                                ÜbergabeTabelleHe.Rows.Add(afaReihe)
                            End If
                            ' Clears only the local alias. The row stays reachable through ObjRow
                            ' and the caller.
                            ObjR = Nothing                 ' Speicher freigeben


                        Case 2, 3 'G.kaufpreis lt. Einigung oder verst. G-K./Aktivierung
                            ' The nested Select only picks the label: 2 is the total purchase
                            ' price, 3 the fictitious acquisition cost.
                            Select Case CInt(.Item("HeAfaArt"))
                                Case 2
                                    HeAfaArtBez = "Gesamtkaufpreis:"
                                Case Else
                                    HeAfaArtBez = "von fikt.Anschaffungskosten:"
                            End Select
                            Dim afaReihe As DataRow = ÜbergabeTabelleHe.NewRow
                            afaReihe.Item("ObjHeNr") =
                                Format(HeRow.Item("HeObjNr"), "00000") &
                                Format(HeRow.Item("HeHeNr"), "00000")
                            afaReihe.Item("Bezeichnung") = HeAfaArtBez
                            ' HeKaufpreis is copied as stored, without formatting or sign change.
                            afaReihe.Item("ObjSumme") = .Item("HeKaufpreis")
                            afaReihe.Item("Anteile") = ""
                            afaReihe.Item("AnteilBetrag") = ""
                            afaReihe.Item("ZeileKZ") = ZeileKZ.Afa
                            If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                                afaReihe.Item("AdrNr") = DruckAdrNr
                            End If
                            ÜbergabeTabelleHe.Rows.Add(afaReihe)

                            afaReihe = ÜbergabeTabelleHe.NewRow
                            afaReihe.Item("ObjHeNr") =
                                Format(HeRow.Item("HeObjNr"), "00000") &
                                Format(HeRow.Item("HeHeNr"), "00000")
                            ' The stored percentage is negated for the label. A HeGrundAntProz of
                            ' -20 gives "20.00% Grundanteil:", and a positive value would print
                            ' with a minus sign.
                            afaReihe.Item("Bezeichnung") = Format(-CDbl(.Item("HeGrundAntProz")), "0.00") & "% Grundanteil:"
                            afaReihe.Item("ObjSumme") = HeSummen.AfaGrundanteil
                            afaReihe.Item("Anteile") = ""
                            afaReihe.Item("AnteilBetrag") = ""
                            afaReihe.Item("ZeileKZ") = ZeileKZ.Afa
                            If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                                afaReihe.Item("AdrNr") = DruckAdrNr
                            End If
                            ÜbergabeTabelleHe.Rows.Add(afaReihe)

                            afaReihe = ÜbergabeTabelleHe.NewRow
                            afaReihe.Item("ObjHeNr") =
                                Format(HeRow.Item("HeObjNr"), "00000") &
                                Format(HeRow.Item("HeHeNr"), "00000")
                            afaReihe.Item("Bezeichnung") = ""
                            ' Blank label. This line shows only HeSummen.AfaRechwert, the amount
                            ' the percentage is applied to below.
                            afaReihe.Item("ObjSumme") = HeSummen.AfaRechwert
                            afaReihe.Item("Anteile") = ""
                            afaReihe.Item("AnteilBetrag") = ""
                            afaReihe.Item("ZeileKZ") = ZeileKZ.Afa
                            If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                                afaReihe.Item("AdrNr") = DruckAdrNr
                            End If
                            ÜbergabeTabelleHe.Rows.Add(afaReihe)

                            afaReihe = ÜbergabeTabelleHe.NewRow
                            afaReihe.Item("ObjHeNr") =
                                Format(HeRow.Item("HeObjNr"), "00000") &
                                Format(HeRow.Item("HeHeNr"), "00000")
                            ' A missing remaining life prints "??". Otherwise "00" pads to two
                            ' digits, so 7 becomes "07" and 45 stays "45".
                            If IsDBNull(HeRow.Item("HeRestNutzJahre")) Then
                                afaReihe.Item("Bezeichnung") = "?? Jahre Restnutzdauer"
                            Else
                                afaReihe.Item("Bezeichnung") = Format(HeRow.Item("HeRestNutzJahre"), "00") & " Jahre Restnutzdauer"
                            End If
                            afaReihe.Item("ObjSumme") = ""
                            afaReihe.Item("Anteile") = ""
                            afaReihe.Item("AnteilBetrag") = ""
                            afaReihe.Item("ZeileKZ") = ZeileKZ.Afa
                            If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                                afaReihe.Item("AdrNr") = DruckAdrNr
                            End If
                            ÜbergabeTabelleHe.Rows.Add(afaReihe)


                            ' Same month-number count as in case 1, with the same six-month
                            ' threshold.
                            Dim AntMntAf As Integer = Month(CDate(inpAbrBisDatum.Text)) - Month(CDate(inpAbrVonDatum.Text)) + 1

                            If AntMntAf > 6 Then
                                afaReihe = ÜbergabeTabelleHe.NewRow
                                afaReihe.Item("ObjHeNr") =
                                    Format(HeRow.Item("HeObjNr"), "00000") &
                                    Format(HeRow.Item("HeHeNr"), "00000")
                                ' A HeAfaProz of 2.5 gives the label "mit 2.50% =".
                                afaReihe.Item("Bezeichnung") = "mit " & Format(.Item("HeAfaProz"), "0.00") & "% ="
                                ' AfaRechwert2 is the yearly amount after applying the percentage.
                                ' In the more-than-six-months layout, the share on the same line
                                ' is -HeAfaBetr.
                                afaReihe.Item("ObjSumme") = HeSummen.AfaRechwert2
                                afaReihe.Item("Anteile") = ""
                                afaReihe.Item("AnteilBetrag") = -HeSummen.HeAfaBetr
                                afaReihe.Item("ZeileKZ") = ZeileKZ.Afa
                                If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                                    afaReihe.Item("AdrNr") = DruckAdrNr
                                End If
                                ÜbergabeTabelleHe.Rows.Add(afaReihe)
                            Else
                                afaReihe = ÜbergabeTabelleHe.NewRow
                                afaReihe.Item("ObjHeNr") =
                                 Format(HeRow.Item("HeObjNr"), "00000") &
                                 Format(HeRow.Item("HeHeNr"), "00000")
                                afaReihe.Item("Bezeichnung") = "mit " & Format(.Item("HeAfaProz"), "0.00") & "% ="
                                afaReihe.Item("ObjSumme") = HeSummen.AfaRechwert2
                                afaReihe.Item("Anteile") = ""
                                afaReihe.Item("AnteilBetrag") = ""
                                afaReihe.Item("ZeileKZ") = ZeileKZ.Afa
                                If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                                    afaReihe.Item("AdrNr") = DruckAdrNr
                                End If
                                ÜbergabeTabelleHe.Rows.Add(afaReihe)

                                afaReihe = ÜbergabeTabelleHe.NewRow
                                afaReihe.Item("ObjHeNr") =
                                    Format(HeRow.Item("HeObjNr"), "00000") &
                                    Format(HeRow.Item("HeHeNr"), "00000")
                                ' In the half-year case, the "davon 6/12" line shows -HeAfaBetr
                                ' both as the total and as the owner's share.
                                afaReihe.Item("Bezeichnung") = "davon 6/12:"
                                afaReihe.Item("ObjSumme") = -HeSummen.HeAfaBetr
                                afaReihe.Item("Anteile") = ""
                                afaReihe.Item("AnteilBetrag") = -HeSummen.HeAfaBetr
                                afaReihe.Item("ZeileKZ") = ZeileKZ.Afa
                                If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                                    afaReihe.Item("AdrNr") = DruckAdrNr
                                End If
                                ÜbergabeTabelleHe.Rows.Add(afaReihe)
                            End If

                        ' Reached by every HeAfaArt other than 1, 2 and 3. The amount comes
                        ' directly from HeDirektAfaBetr rather than from HeSummen.
                        Case Else 'wie Vorjahr, AfaBetrag lt. Beilage
                            Select Case CInt(.Item("HeAfaArt"))
                                Case 4
                                    HeAfaArtBez = "wie Vorjahre:"
                                Case 5
                                    HeAfaArtBez = "lt.Beilage:"
                                Case 6
                                    HeAfaArtBez = "Afa-Betrag:"
                            End Select
                            Dim afaReihe As DataRow
                            ' Same month-number count as in the other branches.
                            Dim AntMntAf As Integer = Month(CDate(inpAbrBisDatum.Text)) - Month(CDate(inpAbrVonDatum.Text)) + 1
                            If AntMntAf > 6 Then
                                afaReihe = ÜbergabeTabelleHe.NewRow
                                afaReihe.Item("ObjHeNr") =
                                    Format(HeRow.Item("HeObjNr"), "00000") &
                                    Format(HeRow.Item("HeHeNr"), "00000")
                                afaReihe.Item("Bezeichnung") = HeAfaArtBez
                                ' CDec throws on a DBNull HeDirektAfaBetr. The catch then leaves
                                ' out this owner's remaining rows and the HeKontrollBetr update.
                                afaReihe.Item("ObjSumme") = -CDec(.Item("HeDirektAfaBetr"))
                                afaReihe.Item("Anteile") = ""
                                afaReihe.Item("AnteilBetrag") = -HeSummen.HeAfaBetr
                                afaReihe.Item("ZeileKZ") = ZeileKZ.Afa
                                If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                                    afaReihe.Item("AdrNr") = DruckAdrNr
                                End If
                                ÜbergabeTabelleHe.Rows.Add(afaReihe)

                            Else
                                afaReihe = ÜbergabeTabelleHe.NewRow
                                afaReihe.Item("ObjHeNr") =
                                    Format(HeRow.Item("HeObjNr"), "00000") &
                                    Format(HeRow.Item("HeHeNr"), "00000")
                                afaReihe.Item("Bezeichnung") = HeAfaArtBez
                                afaReihe.Item("ObjSumme") = -CDec(.Item("HeDirektAfaBetr"))
                                afaReihe.Item("Anteile") = ""
                                afaReihe.Item("AnteilBetrag") = ""
                                afaReihe.Item("ZeileKZ") = ZeileKZ.Afa
                                If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                                    afaReihe.Item("AdrNr") = DruckAdrNr
                                End If
                                ÜbergabeTabelleHe.Rows.Add(afaReihe)

                                ' The second half-year line repeats the case 2/3 pattern, printing
                                ' -HeAfaBetr in both amount columns.
                                afaReihe = ÜbergabeTabelleHe.NewRow
                                afaReihe.Item("ObjHeNr") =
                                    Format(HeRow.Item("HeObjNr"), "00000") &
                                    Format(HeRow.Item("HeHeNr"), "00000")
                                afaReihe.Item("Bezeichnung") = "davon 6/12:"
                                afaReihe.Item("ObjSumme") = -HeSummen.HeAfaBetr
                                afaReihe.Item("Anteile") = ""
                                afaReihe.Item("AnteilBetrag") = -HeSummen.HeAfaBetr
                                afaReihe.Item("ZeileKZ") = ZeileKZ.Afa
                                If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                                    afaReihe.Item("AdrNr") = DruckAdrNr
                                End If
                                ÜbergabeTabelleHe.Rows.Add(afaReihe)
                            End If
                    End Select

                End With
            End If
            ' Runs even when IstAdresseValid was False. The control amount therefore includes
            ' owners whose rows were not printed, and is skipped only when an exception occurred
            ' earlier.
            HeSummen.HeKontrollBetr -= HeSummen.HeAfaBetr
        Catch ex As Exception
            ProgrammName = "frmBeiblatt, in AfaZeilen"
            VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Serves as the gate in AfaZeilen and AuflösRücklZeile_Update. When it returns False, those
    ''' methods add no rows but still update the HeSummen totals.
    ''' </summary>
    Private Function IstAdresseValid(heRow As DataRow) As Boolean
        Try
            ' AndAlso binds tighter than OrElse, so this reads (AuswahlArt = 5 AndAlso address
            ' matches) OrElse AuswahlArt <> 5. AdrNr is converted only when AuswahlArt is 5. A
            ' DBNull AdrNr in that case lands in the catch, which returns False.
            IstAdresseValid = Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr AndAlso CInt(heRow.Item("AdrNr")) = DruckAdrNr OrElse
                    Auswahl.AuswahlArt <> AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr
        Catch ex As Exception
            ProgrammName = "frmBeiblatt, in IstAdresseValid"
            VbStandardFehler(ex)
            ' After the error report, the owner is treated as not matching, so no rows are added
            ' for it.
            IstAdresseValid = False
        End Try
    End Function
    ''' <summary>
    ''' Sums HbBetrag times HbSHVorzeichen with the same filter as HeBuchungenSelect. The object
    ''' number comes from ObjRow("ObjNummer") instead of HeRow. Amounts 100 with sign 1 and 30 with
    ''' sign -1 give 70. The single-row result replaces whatever HbData held before.
    ''' </summary>
    Private Sub HeBuSummeBilden(ByVal ObjRow As DataRow, ByVal HeRow As DataRow)
        ' Gesamtsumme Instandhaltungsrücklagen je Hausbuch für den angegebenen Zeitraum ermitteln
        Try
            HbData = HbCon.abfrageAusführen("SELECT  SUM(HbBetrag * HbSHVorzeichen) as [SumHeBuSumme] " &
                                            " FROM HeBuchungen " &
                                            " WHERE HbObjNr = " & CInt(ObjRow.Item("ObjNummer")) & " AND HbHeNr = " & CInt(HeRow.Item("HeHeNr")) &
                                            " AND HbBeiblKz = 1 AND ((HbKorrKz) IS NULL OR rtrim(HbKorrKz) = '')" &
                                            " AND (HbDatum  BETWEEN datevalue('" & CDate(inpAbrVonDatum.Text) & "') " &
                                            " AND datevalue('" & funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text)) & "'))")
            ' An aggregate query returns exactly one row. SUM over no matching bookings yields
            ' NULL, which is turned into 0.
            With HbData.Rows(0)
                If IsDBNull(.Item("SumHeBuSumme")) Then
                    HeSummen.HeBuSumme = 0
                Else
                    HeSummen.HeBuSumme = CDec(.Item("SumHeBuSumme"))
                End If
            End With
        Catch ex As Exception
            ' On failure HeBuSumme is not assigned, so it keeps the value from the previous call.
            ProgrammName = "frmBeiblatt, in HeBuSummenBilden"
            VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Handles one HeBeibl row according to HeBeiblJN. "A" releases the reserve while the overall
    ''' result is negative, up to the amount that brings the result to zero. "J" counts as a full
    ''' release, but only during real processing. Any other value is added to the totals until the
    ''' release has ended. During real processing, the released amount is stored in HeBeiblBetrag2
    ''' and saved.
    ''' </summary>
    Private Sub AuflösRücklZeile_Update(ByVal HeBbRow As DataRow, ByVal HeEchtverarb As Boolean, ByVal HeRow As DataRow, ByVal ObjRow As DataRow)
        ' Auflösung Instandhaltungsrücklagen Buch 10000 einfügen.
        ' Aktualisieren der HeBeibl Tabelle
        Try
            With HeBbRow
                Dim HeBeiblBetragAuflösen As Decimal
                ' Once an earlier row has ended the release, each later row starts with a release
                ' amount of 0.
                If RücklAuflösungBeendet Then
                    HeBeiblBetragAuflösen = 0
                Else
                    HeBeiblBetragAuflösen = CDec(.Item("HeBeiblBetrag"))
                End If
                ' "A" with a result of zero or above does not enter this branch. It falls through
                ' to the final Else, where its amount is added to the totals like any non-"J"
                ' value.
                If .Item("HeBeiblJN").ToString = "A" And HeSummen.HeErgebnisGesamt < 0 Then
                    If RücklAuflösungBeendet Then
                        HeBeiblBetragAuflösen = 0
                    Else
                        ' With a result of -300 and HeBeiblBetrag 500, this gives 200 > 0. The
                        ' result becomes 0, the release is 500 - 200 = 300, and the flag ends
                        ' further releases. With HeBeiblBetrag 200, it gives -100, which becomes
                        ' the new result, and the full 200 is released. A sum of exactly 0 takes
                        ' the Else path and does not set the flag.
                        Dim ErgebnisGesamtRcksg As Decimal = HeSummen.HeErgebnisGesamt + CDec(.Item("HeBeiblBetrag"))
                        If ErgebnisGesamtRcksg > 0 Then
                            HeSummen.HeErgebnisGesamt = 0
                            HeBeiblBetragAuflösen = CDec(.Item("HeBeiblBetrag")) - ErgebnisGesamtRcksg
                            RücklAuflösungBeendet = True
                        Else
                            HeSummen.HeErgebnisGesamt = ErgebnisGesamtRcksg

                        End If
                        ' This flag is only ever set to True in this method and is never reset
                        ' here.
                        If ZwischensummenzeileAusgegeben = False Then
                            ZwischensummenzeileAusgegeben = True
                        End If
                        If IstAdresseValid(HeRow) Then
                            Dim afaReihe As DataRow = ÜbergabeTabelleHe.NewRow
                            afaReihe.Item("ObjHeNr") = Format(HeRow.Item("HeObjNr"), "00000") & Format(HeRow.Item("HeHeNr"), "00000")
                            afaReihe.Item("Bezeichnung") = "Auflösung der Rücklage "
                            afaReihe.Item("ObjSumme") = ""
                            afaReihe.Item("Anteile") = ""
                            afaReihe.Item("AnteilBetrag") = HeBeiblBetragAuflösen
                            afaReihe.Item("ZeileKZ") = ZeileKZ.Rücklagen
                            If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                                afaReihe.Item("AdrNr") = DruckAdrNr
                            End If
                            ÜbergabeTabelleHe.Rows.Add(afaReihe) 'Erste Zeile im Prokopf

                        End If
                        ' The control amount and the optional Kontrolliste sum include the release
                        ' even when no row was printed for this address.
                        HeSummen.HeKontrollBetr += HeBeiblBetragAuflösen
                        If optKontrolliste.Checked Then
                            HeSummen.HeKontrollListeSumme += HeBeiblBetragAuflösen
                        End If
                    End If
                Else
                    If .Item("HeBeiblJN").ToString = "J" Then
                        ' Bei Zuführung in die Rücklage muss der Betrag verrechnungsfrei sein in Beiblatt.
                        If HeEchtverarb Then
                            ' "J" is handled only when HeEchtverarb is True. Otherwise this row
                            ' changes neither the output nor any total.
                            If IstAdresseValid(HeRow) Then
                                Dim afaReihe As DataRow = ÜbergabeTabelleHe.NewRow
                                afaReihe.Item("ObjHeNr") = Format(HeRow.Item("HeObjNr"), "00000") & Format(HeRow.Item("HeHeNr"), "00000")
                                afaReihe.Item("Bezeichnung") = "Auflösung der Rücklage "
                                afaReihe.Item("ObjSumme") = ""
                                afaReihe.Item("Anteile") = ""
                                ' The row and the control sums use HeBeiblBetragAuflösen, which is
                                ' 0 once the release has ended. The three HeSummen totals below
                                ' always add the full HeBeiblBetrag.
                                afaReihe.Item("AnteilBetrag") = HeBeiblBetragAuflösen
                                afaReihe.Item("ZeileKZ") = ZeileKZ.Rücklagen
                                If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr Then
                                    afaReihe.Item("AdrNr") = DruckAdrNr
                                End If
                                ÜbergabeTabelleHe.Rows.Add(afaReihe) 'Erste Zeile im Prokopf

                            End If
                            HeSummen.HeKontrollBetr += HeBeiblBetragAuflösen
                            HeSummen.HeErgebnisVerrfrei += CDec(.Item("HeBeiblBetrag"))
                            HeSummen.HeErgebnisGesamt += CDec(.Item("HeBeiblBetrag"))
                            HeSummen.HeSummeAufgelösteRückl += CDec(.Item("HeBeiblBetrag"))
                            If optKontrolliste.Checked Then
                                HeSummen.HeKontrollListeSumme += HeBeiblBetragAuflösen
                            End If
                        End If
                    Else
                        ' Scheint bei allen anderen Werten, also auch N Null oder Leer der Fall zu sein 5.2.16
                        ' Bei Buchungen ins Ergebnis soll der Betrag nicht verrechnungsfrei sein.
                        If RücklAuflösungBeendet = True Then

                        Else
                            ' No row and no control amount for these values. Only the result
                            ' totals grow, and only while the release has not ended.
                            HeSummen.HeErgebnisVerrfrei += CDec(.Item("HeBeiblBetrag"))
                            HeSummen.HeErgebnisGesamt += CDec(.Item("HeBeiblBetrag"))
                            HeSummen.HeSummeAufgelösteRückl += CDec(.Item("HeBeiblBetrag"))
                        End If
                    End If
                End If
                ' Only real processing writes back. A preview run leaves HeBeiblBetrag2 and the
                ' database unchanged.
                If HeEchtverarb Then
                    ' Rücklagenauflösungsbetrag sichern
                    .Item("HeBeiblBetrag2") = HeBeiblBetragAuflösen

                    ' Ending the current edit on the HeBeiblDataRückl binding comes first, so
                    ' HeBeiblConRückl.update writes the committed state.
                    Me.BindingContext(HeBeiblDataRückl).EndCurrentEdit()
                    HeBeiblConRückl.update()
                End If
            End With
        Catch ex As Exception
            ' The catch reports the error and ends the method. Totals updated before the failure
            ' keep their new values.
            ProgrammName = "frmBeiblatt, in AuflösRücklZeile_Update"
            VbStandardFehler(ex)
        End Try
    End Sub

End Class
