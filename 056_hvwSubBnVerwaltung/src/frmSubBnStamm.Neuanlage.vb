Imports InputFeld
Imports funktionen
Imports hvwDBCon
Imports quariRa
Imports GlobaleProperties
Imports hvwAllgError
Imports prileVex
Imports hvwAuswahlhilfen
Imports hvwNeuAnlagen
Imports hvwAdressStamm


Partial Public Class frmSubBnStamm
    Inherits quariRa.hvwStandardForm


    ''' <summary>
    ''' Creates the next Sub-tenant for an object and unit, makes it the unit's current Sub-tenant
    ''' and copies its charges. The object, unit and tenant numbers come from the selection fields,
    ''' from a selection dialog or from Info. The unit's existing Sub rows in SubBnData then set the
    ''' new number and start date, and decide whether values come from the previous Sub-tenant
    ''' (VoWerteUeberNehmenVon 1) or from the tenant (0). When values come from the tenant and
    ''' IstBnGeteiltDataTable reports a split tenancy, the user picks a split option that sets the
    ''' dates and VAT. After confirmation and an address from NeueBnAdresse, the row is saved, the
    ''' form is rebound and UeberNehmeBnVorschreibung copies the charges through the shared fields
    ''' NeuBezugsDatum, BnData and BnTeilMwst.
    ''' </summary>
    Private Sub SubBnNeuanlage(ByVal brandNewSubBn As Boolean)
        Dim objNr As Integer = 0
        Dim beNr As Integer = 0
        Dim BnNr As Integer = 0
        Dim ZeileneueSubBn As DataRow
        Dim neueSubBnNummer As Integer
        Dim selSubBn() As DataRow

        Dim vorSubBnAbzgDa As Date
        Dim vorSubBnAuszDa As Date

        Dim vorSubBnMWST As Decimal = 0.0


        Dim isTeilausMonatsBn As Boolean = False

        If Not brandNewSubBn Then

            If (IsNumeric(SelObjNr.Text)) And (IsNumeric(SelBeNr.Text)) Then
                ' Rows are sorted by Sub number in ascending order, so the last row is the
                ' highest-numbered Sub-tenant, and the steps below treat it as the previous one.
                selSubBn = SubBnData.Select("SubBnObjNr = " & Convert.ToInt32(SelObjNr.Text) & " AND SubBnBeNr = " & Convert.ToInt32(SelBeNr.Text), "SubBnSubBnNr ASC")
                If selSubBn.Count > 0 Then
                    objNr = Convert.ToInt32(SelObjNr.Text)
                    beNr = Convert.ToInt32(SelBeNr.Text)
                    BnNr = Convert.ToInt32(selSubBn(selSubBn.Count - 1)("SubBnSubBnNr").ToString)
                End If
            Else

                ' objNr and beNr are still 0 here, so the filter matches rows stored with object
                ' and unit 0, and the three numbers are taken from the last such row.
                selSubBn = SubBnData.Select("SubBnObjNr = " & objNr & " AND SubBnBeNr = " & beNr)
                If selSubBn.Count > 0 Then
                    objNr = Convert.ToInt32(selSubBn(selSubBn.Count - 1)("SubBnObjNr").ToString)
                    beNr = Convert.ToInt32(selSubBn(selSubBn.Count - 1)("SubBnBeNr").ToString)
                    BnNr = Convert.ToInt32(selSubBn(selSubBn.Count - 1)("SubBnSubBnNr").ToString)
                End If
            End If
        Else
            ' addNew picks the source of the numbers: a dialog where the user chooses a tenant, or
            ' the numbers already held in Info.
            If Not addNew Then

                frmAuswahlHilfeBn = New hvwAuswahlhilfen.frmBeBn
                frmAuswahlHilfeBn.MitInAktive = True
                '     Bestandnehmerauswahl einschränken hinsichtlich
                '                 * Personen
                '                 * BE-Zuordnung
                '                 * BE-Leerstand
                '     nur noch aktive BN == BE muss aktiv sein
                '                         nur gültige BN (also nach BnBez, vor BnAusz)


                frmAuswahlHilfeBn.FilterNurAktuelleBn = "SELECT ADRName, BnObjNr, BnBeNr, BnBnNr, BePlz, BeOrt, BeStrasse, " & _
                                 " BeTuerNr, PersNr, BnBezugsDatum, BnAuszugsDatum, AdrNr, ADRName2, ADRName3, ObjGueltigBisDatum " & _
                                 " FROM ((BestandseinheitsDaten INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " & _
                                 " AND (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr)) " & _
                                 " INNER JOIN AdressStamm ON BestandnehmerDaten.AdrNr = AdressStamm.ADRNummer) " & _
                                 " INNER JOIN ObjDaten ON BestandseinheitsDaten.BeObjNr = ObjDaten.ObjNummer " & _
                                 " WHERE (BestandnehmerDaten.BnBezugsDatum <= DATEVALUE('" & Info.Monatsstatus & "') " & _
                                 " AND BestandnehmerDaten.BnAuszugsDatum >= DATEVALUE('" & funktionen.dhLastDayinMonth(Info.Monatsstatus) & "') " & _
                                 " AND BestandseinheitsDaten.BeArt <> 99 " & _
                                 " AND ObjDaten.ObjGueltigBisDatum >= DATEVALUE('" & Info.Monatsstatus & "')) " & _
                                 " OR (BestandnehmerDaten.BnAuszugsDatum = DATEVALUE('00:00:00') " & _
                                 " AND BestandseinheitsDaten.BeArt <> 99 AND ObjDaten.ObjGueltigBisDatum >= DATEVALUE('" & Info.Monatsstatus & "')) " & _
                                 " ORDER BY BnObjNr, BnBeNr, BnBnNr;"

                ' The active filter above lists tenants who moved in by Info.Monatsstatus and have
                ' not moved out before that month's last day, or who have no move-out date (the
                ' zero date), on units not of kind 99 in objects still valid. This filter lists
                ' the others. Dates are inserted as current-culture strings, so DATEVALUE must
                ' read that format.
                frmAuswahlHilfeBn.FilterNurInaktiveBn = "SELECT ADRName, BnObjNr, BnBeNr, BnBnNr, BePlz, BeOrt, BeStrasse, " & _
                                                     " BeTuerNr, PersNr, BnBezugsDatum, BnAuszugsDatum, AdrNr, ADRName2, ADRName3, ObjGueltigBisDatum " & _
                                                     " FROM ((BestandseinheitsDaten INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " & _
                                                     " AND (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr)) " & _
                                                     " INNER JOIN AdressStamm ON BestandnehmerDaten.AdrNr = AdressStamm.ADRNummer) " & _
                                                     " INNER JOIN ObjDaten ON BestandseinheitsDaten.BeObjNr = ObjDaten.ObjNummer " & _
                                                     " WHERE (BnAuszugsDatum <= DATEVALUE('" & funktionen.dhLastDayinMonth(Info.Monatsstatus) & "') " & _
                                                     "AND BnAuszugsDatum <> DATEVALUE('" & CDate("30.12.1899") & "')) " & _
                                                     " OR (ObjDaten.ObjGueltigBisDatum < DATEVALUE('" & Info.Monatsstatus & "')) OR BeArt = 99 " & _
                                                     " ORDER BY BnObjNr, BnBeNr, BnBnNr;"

                frmAuswahlHilfeBn.init(Info, True, 0, 1)

                frmAuswahlHilfeBn.ShowDialog()

                ' Creation below goes on only when all three numbers are above 0.
                objNr = frmAuswahlHilfeBn.ausgewählteObjNummer
                beNr = frmAuswahlHilfeBn.ausgewählteBeNummer
                BnNr = frmAuswahlHilfeBn.ausgewählteBnNummer

                frmAuswahlHilfeBn.Dispose()
                frmAuswahlHilfeBn = Nothing

            Else

                objNr = Info.ObjektNummer
                beNr = Info.BeNummer
                BnNr = Info.BnNummer

            End If


            ' With no Sub-tenants yet, values come from the tenant; otherwise the date check below
            ' sets VoWerteUeberNehmenVon.
            selSubBn = SubBnData.Select("SubBnObjNr = " & objNr & " AND SubBnBeNr = " & beNr, "SubBnSubBnNr ASC")
            If selSubBn.Count = 0 Then
                VoWerteUeberNehmenVon = 0
            Else
            End If
        End If

        Try
            bIstGeteilt = False
            If selSubBn.Length > 0 Then
                If IsDate(selSubBn(selSubBn.Count - 1)("SubBnAuszugsDatum")) Then

                    ' The previous Sub-tenant is the last row, and the day after its move-out is
                    ' the earliest start for the new one.
                    vorSubBnAbzgDa = CDate(selSubBn(selSubBn.Count - 1)("SubBnAuszugsDatum"))
                    vorSubBnAuszDa = CDate(selSubBn(selSubBn.Count - 1)("SubBnAuszugsDatum")).AddDays(1)
                    ' The month difference ignores days. If the next day falls in the object's
                    ' status month or later, the difference is 0 or more and values come from the
                    ' previous Sub-tenant. If it falls in an earlier month, the difference is
                    ' negative and values come from the tenant.
                    If DateDiff(DateInterval.Month, GetObjektMonStatus(objNr), vorSubBnAuszDa) >= 0 Then

                        BnNr = Convert.ToInt32(selSubBn(selSubBn.Count - 1)("SubBnSubBnNr").ToString)
                        VoWerteUeberNehmenVon = 1
                        ' The same month means the move-out was not the month's last day. A
                        ' move-out on the 15th gives the 16th, in the same month. A move-out on
                        ' the 31st gives the 1st of the next month.
                        If vorSubBnAuszDa.Month = CDate(selSubBn(selSubBn.Count - 1)("SubBnAuszugsDatum")).Month Then
                            isTeilausMonatsBn = True
                        End If
                        ' Flags a previous Sub-tenant who moved in after the 1st and whose next
                        ' day falls in the following month. Example: moved in on the 10th, moved
                        ' out at the month's end, next day the 1st of the next month, difference
                        ' 1.
                        If Not CDate(selSubBn(selSubBn.Count - 1)("SubBnBezugsDatum")).Day = 1 And DateDiff(DateInterval.Month, CDate(selSubBn(selSubBn.Count - 1)("SubBnBezugsDatum")), vorSubBnAuszDa) = 1 Then
                            bIstGeteilt = True
                        End If
                    Else
                        VoWerteUeberNehmenVon = 0
                    End If
                End If
            End If


            If (objNr > 0) And (beNr > 0) And (BnNr > 0) Then


                Bedata = BeCon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten WHERE BeObjNr = " & objNr & " AND BeBeNr = " & beNr)

                ' A unit that is not found ends the method without a message.
                If Bedata.Rows.Count = 0 Then Return
                ' Kind 99 marks an inactive unit, the same kind the selection filters exclude.
                If Bedata.Rows(0)("BeArt") = 99 Then
                    MsgBox("Um einen neuen (Sub)-Bestandnehmer eröffnen zu können  darf die (für die Neueröffnung) angegebene " & Chr(13) & Chr(10) & _
                                                     "Bestandseinheit: " & Format(objNr, "00000") & " " & Format(beNr, "0000") & " nicht als INAKTIV definiert sein." & Chr(13) & Chr(10) & _
                                                     "Ändern Sie zuerst die Art der Bestandseinheit im BE-Stamm und wiederholen Sie anschließend den Vorgang.", MsgBoxStyle.Critical, "Inaktive BE")
                    Exit Sub
                End If
                ' The first Sub-tenant starts on the object's status date from ObjDaten.
                If selSubBn.Count = 0 Then
                    neueSubBnNummer = 1
                    NeuBezugsDatum = GetObjektMonStatus(objNr)
                Else

                    If IsDate(selSubBn(selSubBn.Count - 1)("SubBnAuszugsDatum")) Then
                        vorSubBnAbzgDa = CDate(selSubBn(selSubBn.Count - 1)("SubBnAuszugsDatum"))

                        ' VoSelectVorhergendenSubBn reads these two dates when the new start lies
                        ' after the object's status month.
                        VorherigerBezugsDatum = CDate(selSubBn(selSubBn.Count - 1)("SubBnBezugsDatum"))
                        VorherigerAuszugsDatum = CDate(selSubBn(selSubBn.Count - 1)("SubBnAuszugsDatum"))
                    Else
                        ' A move-out that is not a date is set below the 01.01.1900 limit, so the
                        ' check that follows rejects it.
                        vorSubBnAbzgDa = CDate("31.12.1899")
                    End If

                    With selSubBn(selSubBn.Count - 1)
                        ' 30.12.1899 serves as the empty date in this table, and new rows below
                        ' get it as an open move-out. Any move-out up to 01.01.1900 therefore
                        ' counts as missing, and creation stops.
                        If (vorSubBnAbzgDa <= DateValue("01.01.1900")) Or (vorSubBnAbzgDa <= DateValue("01.01.1900")) Then
                            MsgBox("Um einen neuen Sub-Bestandnehmer eröffnen zu können muß der momentan aktuelle " & Chr(13) & Chr(10) & _
                                                     "Sub-Bestandnehmer: " & Format(.Item("SubBnObjNr"), "00000") & " " & Format(.Item("SubBnBeNr"), "0000") & " " & Format(.Item("SubBnSubBnNr"), "00") & " ein ""AuszugsDatum"" definiert haben." & Chr(13) & Chr(10) & _
                                                     "Dies ist hier nicht der Fall." & Chr(13) & Chr(10) & _
                                                     "Geben Sie zuerst ein gültiges Auszugsdatum ein und wiederholen Sie anschließend die Sub-Bestandnehmer-Neueröffnung.", MsgBoxStyle.Critical, "Auszugsdatum fehlt")
                            Exit Sub
                        End If
                    End With
                    ' The new number is the count of existing rows plus one, so three Sub-tenants
                    ' give number 4.
                    neueSubBnNummer = selSubBn.Count + 1
                    If VoWerteUeberNehmenVon = 1 Then
                        ' Starts the day after the previous move-out; a move-out on the 15th gives
                        ' a start on the 16th.
                        NeuBezugsDatum = CDate(selSubBn.Last().Item("SubBnAuszugsDatum")).AddDays(1)
                        vorSubBnMWST = Convert.ToDecimal(selSubBn.Last().Item("SubBnMwstProzent").ToString)
                    Else
                        NeuBezugsDatum = GetObjektMonStatus(objNr)
                    End If
                End If

                ' The option is reset before the split check, so only a choice made in the dialog
                ' below sets another option.
                BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.KeineTeilung

                If VoWerteUeberNehmenVon = 0 Then
                    Dim VoFunk As New hvwAllgVoFunktionen(Info)


                    ' A result of Nothing skips the dialog and keeps KeineTeilung. The BnData kept
                    ' here is read by the branches below, by the VAT step and by
                    ' CopyDataRowGeteilt.
                    BnData = VoFunk.IstBnGeteiltDataTable(objNr, beNr, NeuBezugsDatum, False)

                    VoFunk.CloseVoFunc()
                    If Not IsNothing(BnData) Then
                        Dim frmUebernAusw As New frmUebernahmeVoGeteilt
                        frmUebernAusw.ShowDialog()
                        BnTeilOption = frmUebernAusw.ausgewTeilOpt
                        frmUebernAusw.Dispose()

                        If BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.Abbruch Then

                            MsgBox("Die Eröffnung eines neuen Sub-Bestandnehmer wurde abgebrochen.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Verarbeitung abgebrochen")
                            Exit Sub
                        End If

                    End If

                    ' Row 0 of BnData supplies the move-in date and row 1 the move-out date, so
                    ' the Ausz options need a second row.
                    If BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.TeilBnAusz Then
                        NeuAuszugsDatum = CDate(BnData.Rows(1)("BnAuszugsDatum"))
                    ElseIf BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.TeilBnEinz Then
                        NeuBezugsDatum = BnData.Rows(0)("BnBezugsDatum")
                    ElseIf BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.NextMonat Then
                        Dim neuBezugs As Date

                        neuBezugs = CDate(BnData.Rows(0)("BnBezugsDatum"))
                        ' The date is built as a day.month.year string, so parsing depends on a
                        ' culture that reads that order. Example: a move-in on the 17th becomes
                        ' the 1st of that month, and then the 1st of the next month.
                        neuBezugs = CDate("01." & neuBezugs.Month & "." & neuBezugs.Year)
                        neuBezugs = DateAdd(DateInterval.Month, 1, neuBezugs)
                        NeuBezugsDatum = neuBezugs

                    ElseIf BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.GesBnAusz Or BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.GesBnEinz Then
                        Dim neuBezugs As Date
                        neuBezugs = CDate(BnData.Rows(0)("BnBezugsDatum"))
                        ' Both Ges options start on the first day of the tenant's move-in month.
                        neuBezugs = CDate("01." & neuBezugs.Month & "." & neuBezugs.Year)
                        NeuBezugsDatum = neuBezugs
                    End If
                End If

                ' Answering No ends the method here with nothing written.
                If MsgBox("Bitte bestätigen Sie die Neueröffnung eines neuen Sub-Bestandnehmers " & Chr(13) & Chr(10) & _
                               "mit der Nummer: " & Format(objNr, "00000") & "  " & Format(beNr, "0000") & "  " & Format(neueSubBnNummer, "00") & Chr(13) & Chr(10) & Chr(13) & Chr(10) _
                               & "Dieser neue Sub-Bestandnehmer wird dann zum ""aktuellen"" Sub-Bestandnehmer." & Chr(13) & Chr(10) _
                               & "Das Bezugsdatum des neuen Sub-Bestandnehmers wird automatisch auf das Datum: " & Format(NeuBezugsDatum, "dd.MM.yyyy") & " gesetzt",
                               MsgBoxStyle.YesNo, "Soll ein neuer Sub-Bestandnehmer eröffnet werden ?") = MsgBoxResult.No Then


                    Exit Sub

                Else

                    ' Marks a creation in progress. The flag is reset at the end of this block and
                    ' in the error handler.
                    InNeuAnlage = True


                    Dim frmNeuAnlageAdrBn As frmBaseNeuAnlage
                    frmNeuAnlageAdrBn = getNeuAnlageForm(True, False, neueSubBnNummer)


                    If IsNothing(frmNeuAnlageAdrBn) Then
                        Exit Sub
                    End If

                    Dim zeileAdresse As DataRow
                    zeileAdresse = NeueBnAdresse(frmNeuAnlageAdrBn.bNeueAdrAnlegen)

                    If IsNothing(zeileAdresse) Then
                        frmNeuAnlageAdrBn.Dispose()
                        frmNeuAnlageAdrBn = Nothing
                        Exit Sub
                    Else
                        ' The whole table is reloaded, so the new row is added to and saved with
                        ' the full data set rather than the earlier filter result.
                        SubBnData = SubBnCon.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten")


                        ZeileneueSubBn = SubBnData.NewRow()
                        With ZeileneueSubBn
                            .Item("SubBnObjNr") = objNr
                            .Item("SubBnBeNr") = beNr
                            .Item("SubBnSubBnNr") = neueSubBnNummer
                            .Item("SubBnName") = zeileAdresse("ADRName")

                            .Item("SubBnName2") = zeileAdresse("ADRName2")
                            .Item("SubBnAnredeSymbol") = zeileAdresse("AdrAnredeSymbol")
                            .Item("SubBnGeschlKz") = 0
                            .Item("SubBnBezugsDatum") = NeuBezugsDatum
                            ' Only TeilBnAusz gives the new row an end date. For every other
                            ' option, the move-out stays open with the empty date.
                            If BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.TeilBnAusz Then
                                .Item("SubBnAuszugsDatum") = NeuAuszugsDatum
                            Else
                                .Item("SubBnAuszugsDatum") = DateValue("30.12.1899")
                            End If

                            .Item("SubBnBefristungsDatum") = DateValue("30.12.1899")
                            .Item("SubBnSaldo") = 0
                            .Item("SubBnMahnKz") = 1
                            ' The reminder fee flag is 0 when SAP export is on, and 1 otherwise.
                            .Item("SubBnMahngebKz") = IIf(Info.SAPExport, 0, 1)

                            .Item("SubBnMahnstufe") = 0
                            .Item("SubBnMahnanzahl") = 0
                            .Item("SubBnLetztesMahnDatum") = DateValue("30.12.1899")
                            .Item("SubBnAnzMahnDru") = 0
                            .Item("SubBnMahnStatus") = 0
                            .Item("SubBnLetzterMahnSaldo") = 0
                            .Item("SubBnStundBetr") = 0
                            .Item("SubBnStundDatum") = DateValue("30.12.1899")
                            .Item("SubBnVorschreibArtSymbol") = 1
                            .Item("SubBnVersandAdressZS") = 1
                            .Item("SubBnKautionBetrag") = 0
                            .Item("SubBnKautionErlagKz") = 0
                            .Item("SubBnKautionDatum") = DateValue("30.12.1899")
                            ' The VAT source depends on the case. Without a split, it is the
                            ' tenant's rate. The Ausz options use BnData row 1, and the Einz
                            ' options and NextMonat use row 0. BnTeilMwst keeps the split rate for
                            ' CopyDataRowGeteilt, which writes it into each copied
                            ' SubVoPoMwstProzent.
                            If VoWerteUeberNehmenVon = 0 Then
                                If BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.KeineTeilung Then
                                    ' GetMWSTVorgaenger replaces BnData. This runs only for
                                    ' KeineTeilung, where no split rows are read again.
                                    .Item("SubBnMwstProzent") = GetMWSTVorgaenger(objNr, beNr, BnNr)

                                ElseIf BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.GesBnAusz Or BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.TeilBnAusz Then
                                    .Item("SubBnMwstProzent") = CDec(BnData.Rows(1)("BnMwstProzent"))
                                    BnTeilMwst = BnData.Rows(1)("BnMwstProzent")
                                ElseIf BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.GesBnEinz Or BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.TeilBnEinz Or BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.NextMonat Then
                                    .Item("SubBnMwstProzent") = CDec(BnData.Rows(0)("BnMwstProzent"))
                                    BnTeilMwst = BnData.Rows(0)("BnMwstProzent")
                                End If
                            Else

                                .Item("SubBnMwstProzent") = vorSubBnMWST
                            End If
                            .Item("SubBnMwstAusweis") = 1
                            .Item("SubAdrNr") = zeileAdresse("ADRNummer")
                            .Item("Subaktpas") = 0

                            .Item("SubBnEmailVersandJN") = 0
                        End With

                        SubBnData.Rows.Add(ZeileneueSubBn)
                        ' The new row is saved first, so SubBnSelect and GetDataPosition can find
                        ' it. A position below 0 leaves the binding where it was.
                        SubBnCon.update()
                        SubBnSelect()
                        Dim SubBnPosRow As Integer
                        SubBnPosRow = GetDataPosition(objNr, beNr, neueSubBnNummer)
                        If SubBnPosRow >= 0 Then
                            SubBnDataPosition = SubBnPosRow
                            Me.BindingContext(SubBnData).Position = SubBnDataPosition
                        End If
                        DatabindingSetzen()
                        SetEnabled(Me, True)
                        DatensatzÄndern(False, False)


                        ' Makes the new Sub-tenant the unit's current one, in the Bedata row
                        ' loaded above.
                        Bedata.Rows(0)("BeAktuellSubBnNr") = neueSubBnNummer

                        BeCon.update()

                        ' VoSelectVorhergendenSubBn uses VerglMonStatus as its reference month
                        ' when no later start applies.
                        VerglMonStatus = GetObjektMonStatus(objNr)

                        ' Charges are copied only when the previous move-out does not split a
                        ' month and no mid-month move-in was flagged.
                        If isTeilausMonatsBn = False And bIstGeteilt = False Then
                            UeberNehmeBnVorschreibung(objNr, beNr)
                        End If

                        Info.NotifyService.ShowBalloonTip(5000, "Sub-Bestandnehmer neueröffnet", "Sub-Bestandnehmer erfolgreich angelegt." & Chr(13) & Chr(10) & _
                                 "Die Feldinhalte des neuen Satzes sind vom System angenommene provisorische Werte, die von Ihnen unbedingt verifiziert werden müssen.", ToolTipIcon.Info)

                    End If

                    ' Reset so that later calls see no creation in progress and no split option.
                    InNeuAnlage = False
                    BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.KeineTeilung
                End If

            End If

        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in tscmdNeu_Click"
            Call err.VbStandardFehler(ex)
            ' Errors are reported and both flags are reset, so the next creation starts from a
            ' clean state.
            InNeuAnlage = False
            BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.KeineTeilung
        End Try


    End Sub


    ''' <summary>
    ''' Loads the tenant's VAT rate into the shared BnData field and returns it. A missing tenant
    ''' row gives 0.
    ''' </summary>
    Private Function GetMWSTVorgaenger(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer) As Decimal

        BnData = BnCon.abfrageAusführen("SELECT BnMwstProzent FROM BestandnehmerDaten WHERE BnObjNr = " & ObjNr & " AND BnBeNr = " & BeNr & " AND BnBnNr = " & BnNr)
        GetMWSTVorgaenger = CDec(0.0)

        If BnData.Rows.Count > 0 Then
            GetMWSTVorgaenger = Convert.ToDecimal(BnData.Rows(0)("BnMwstProzent"))
        End If

    End Function
    Private Sub UeberNehmeBnVorschreibung(ByVal ObjNr As Integer, ByVal BeNr As Integer)

        ' The source rows end up in BnVoData: the tenant's charges when VoWerteUeberNehmenVon is
        ' 0, otherwise the previous Sub-tenant's entries.
        If VoWerteUeberNehmenVon = 0 Then
            VoSelectBn(ObjNr, BeNr)
        Else

            VoSelectVorhergendenSubBn()
        End If

        If BnVoData.Rows.Count > 0 Then
            ' The destination table is loaded only if it has never been loaded.
            If IsNothing(SubBnVoData) Then VoSelectSubBn()

            ' The Ges options go through CopyDataRowGeteilt, which rescales the split month's
            ' amounts. All other options copy through CopyDataRow.
            If BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.GesBnAusz Or BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.GesBnEinz Then
                CopyDataRowGeteilt(BnVoData, SubBnVoData, SubBnVoCon)
            Else
                Call CopyDataRow(BnVoData, SubBnVoData, SubBnVoCon)
            End If
            ' Reloads the Sub entries so they include the copied rows.
            VoSelectSubBn()


            ' The grid is refreshed for every option except NextMonat.
            If Not BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.NextMonat Then VoGridSelect()
        End If

    End Sub



    ''' <summary>
    ''' Copies each source row into a new destination row and saves after each one. When copying
    ''' from the tenant, columns are matched by name with a Sub prefix. When copying from a previous
    ''' Sub-tenant, they are matched by position.
    ''' </summary>
    Private Sub CopyDataRow(ByVal sourceToCopy As DataTable, ByVal destinationToCopyTo As DataTable, ByVal destinationConToUpdate As hvwDBConNET)
        Dim ZeilePrevRec As DataRow
        Dim ZeileNeuRec As DataRow
        Dim sourceDataColumn As Integer = 0
        Dim destinationDataColumn As Integer = 0
        Dim destinationColumn As DataColumn
        Dim sourceColumn As DataColumn
        Dim prevAbDatum As Integer
        Dim schonVoUebernommen As Boolean = False

        Try
            For sourceDataRow As Integer = 0 To sourceToCopy.Rows.Count - 1
                ZeilePrevRec = sourceToCopy.Rows(sourceDataRow)

                ' Column 2 holds the posting number in the layout that AddVoDatensatz fills.
                ' Adjacent rows with the same number count as repeats, and only the first row of a
                ' run gets the new start date. Since prevAbDatum starts at 0, a first row with 0
                ' there counts as a repeat.
                If Not prevAbDatum = CInt(ZeilePrevRec(2)) Then
                    prevAbDatum = CInt(ZeilePrevRec(2))
                    schonVoUebernommen = False
                Else
                    schonVoUebernommen = True
                End If


                ZeileNeuRec = destinationToCopyTo.NewRow()

                With ZeileNeuRec
                    Try
                        If VoWerteUeberNehmenVon = 0 Then

                            For sourceDataColumn = 0 To sourceToCopy.Columns.Count - 1

                                ' The destination index advances only on a name match. The
                                ' destination's Sub columns must therefore keep their source
                                ' order, and source columns without a match are skipped.
                                destinationColumn = destinationToCopyTo.Columns(destinationDataColumn)
                                sourceColumn = sourceToCopy.Columns(sourceDataColumn)
                                If destinationColumn.ColumnName = "Sub" & sourceColumn.ColumnName Then

                                    destinationDataColumn += 1
                                    If destinationColumn.ColumnName = "SubVoPoAbDatum" And Not schonVoUebernommen Then
                                        .Item(destinationColumn) = NeuBezugsDatum

                                    ElseIf destinationColumn.ColumnName = "SubVoPoBetrag" Then
                                        ' Amounts are kept only for postings of kind 11; all
                                        ' others start at 0. IstBkPosten also replaces PoData.
                                        If IstBkPosten(prevAbDatum) Then
                                            .Item(destinationColumn) = ZeilePrevRec(sourceDataColumn)
                                        Else
                                            .Item(destinationColumn) = 0.0
                                        End If
                                    Else

                                        .Item(destinationColumn) = ZeilePrevRec(sourceDataColumn)
                                    End If
                                End If
                            Next sourceDataColumn
                        Else ' Werte von ausgezogenem Sub-Bestandnehmer übernehmen 

                            For sourceDataColumn = 0 To sourceToCopy.Columns.Count - 1


                                ' In the positional copy, the destination needs the same column
                                ' order and at least as many columns. Every row gets the new start
                                ' date, not only the first row of a run.
                                destinationColumn = destinationToCopyTo.Columns(sourceDataColumn)

                                If destinationColumn.ColumnName = "SubVoPoAbDatum" Then
                                    .Item(sourceDataColumn) = NeuBezugsDatum
                                Else
                                    .Item(sourceDataColumn) = ZeilePrevRec(sourceDataColumn)

                                End If

                            Next sourceDataColumn
                        End If
                    Catch
                        Throw
                    End Try

                End With
                destinationToCopyTo.Rows.Add(ZeileNeuRec)
                ' Each row is saved on its own. An error stops the loop with earlier rows already
                ' written, and the outer handler reports it.
                destinationConToUpdate.update()
                ' Resets the destination index before the next source row.
                destinationDataColumn = 0
            Next sourceDataRow
        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in CopyDataRow"
            Call err.VbStandardFehler(ex)
        End Try

    End Sub


End Class
