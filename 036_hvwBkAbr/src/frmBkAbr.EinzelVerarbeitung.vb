' Builds the settlement lines for one account row and one unit (FNullBeNr/FNullBnNr). It computes
' the unit's key share of the account balance, writes rows into ÜbergabeTabelle, and keeps running
' totals in form-level dictionaries and fields. Rows arrive grouped by block position. The form
' fields VorigeBkBlockPos, VorigeBkEinnAusgPos and VorigeRow carry the previous row between calls,
' so a change of block or position first closes the previous group through InstUstZeilenEinzel.
' Depending on the output options, detail lines are written here or by BuchungsDetailVerarb,
' BuMonSaldenDetailVerarb and BuchungsDatumszeilenVerarb. Each call also adds its share to a VAT
' summary row in ÜbergabeTabelleUst and, for owner settlements with automatic VAT, to the
' maintenance assessment totals.
Imports combit.ListLabel24
Imports hvwAllgError.err
Imports quariRa
Imports prileVex
Imports hvwDBCon.dbModul
Imports hvwZwInfo


Partial Public Class frmBkAbr
    Inherits hvwStandardForm

    ''' <summary>
    ''' Called once per account row, in block-position order, because the group-change logic
    ''' compares against the previous call's row. ObjHvStatus and AbrVonDatum select the unit's key
    ''' value. AbrVonDatum and AbrBisDatum bound the period for the helpers and the AbrErgebnisse
    ''' lookup. Any exception is reported and swallowed, so the caller goes on with its next row.
    ''' </summary>
    Private Sub WorkSatzVerarbEinzel(Row As DataRow, Pr_ObjNr As String, FNullBeNr As String, FNullBnNr As String, ObjHvStatus As Date, AbrVonDatum As Date, AbrBisDatum As Date)
        ' The unit's key value for this account. It stays 0 when no key is fetched (the
        ' advance-payment case, or a VAT code above 899 that does not match the unit's rate), and
        ' then every share amount computed from it is 0.
        Dim EinzelSchlAnteil As Decimal
        ' Local and therefore 0 at the start of every call. It is set only from a position value
        ' of 1, 2 or 4, so any other value leaves 0 in what is passed on.
        Dim EinAusKz As Integer
        ' Holds the same Decimal key value as EinzelSchlAnteil. It is used only to hand the key to
        ' GlobVorigerEinzelSchlüssel.
        Dim StrEinzelschlZeilenErmittelGes As Decimal
        Dim IntEinzelSchlAnz As Integer
        Dim BlockArt As String
        Dim BetragJeSchl As Decimal
        Dim tmpBuTextzeile As String
        Dim AktBlockPos As String
        ' The unit's money share of the account balance, rounded to cents. It stays 0 when no
        ' branch computes it, for example non-carry-forward rows in balance-only output. Its final
        ' value feeds the VAT summary and the maintenance totals at the end of the method.
        Dim EinzelSchlZeilenErmittelGes As Decimal
        Try
            ' True unless chkNurSaldenausgabe is checked. When False, carry-forward rows get empty
            ' VAT and amount cells, and no other rows are written by this method.
            Dim blnNegativAusdruck As Boolean = IIf(chkNurSaldenausgabe.Checked = True, False, True)
            ' True unless optSaldenzeileJeKonto is selected. It decides whether single-row VAT
            ' cells are wrapped in parentheses.
            Dim blnDruckfeldTimesStatus As Boolean = IIf(optSaldenzeileJeKonto.Checked = True, False, True)
            Dim EingabeRow As DataRow
            Dim BlockPos As String
            Dim AktKontoNr As String

            With Row
                ' Captured once and used in every dictionary key below.
                BlockPos = Row("JKontoBkBlockPos")
                ' A new block position closes the previous group. The previous row's position
                ' picks the EinAusKz handed to InstUstZeilenEinzel together with the previous
                ' block and row. A VorigeBkBlockPos of 0 or less means no group is open yet, so
                ' the first row of a run only initialises the state.
                If .Item("JKontoBkBlockPos") <> VorigeBkBlockPos Then
                    If VorigeBkBlockPos > 0 Then
                        ' Positions other than 1, 2 and 4 leave EinAusKz at 0 for this closing
                        ' call.
                        Select Case VorigeRow("JKontoBkEinnAusgPos")
                            Case 1 : EinAusKz = 1
                            Case 2 : EinAusKz = 2
                            Case 4 : EinAusKz = 4
                        End Select
                        ' Nacherfassung einer noch nicht gruppierten Zeile - lt. vorne BlockPos
                        Call InstUstZeilenEinzel(Pr_ObjNr, FNullBeNr, FNullBnNr, EinAusKz, VorigeBkBlockPos, VorigeRow)
                    End If
                    ' The carry-forward counter restarts for each block. Its current value is
                    ' stamped into every row's AnzSVZeilen column.
                    AnzSvZeilen = 0
                    VorigeBkBlockPos = .Item("JKontoBkBlockPos")
                    VorigeBkEinnAusgPos = .Item("JKontoBkEinnAusgPos")
                    ' The row itself is kept, so the group can later be closed with this row's
                    ' data.
                    VorigeRow = Row
                End If

                ' Inside one block, a change of position also closes the previous group. Right
                ' after a block change the fields were just set from this row, so this test is
                ' then false and the group is not closed twice.
                If .Item("JKontoBkEinnAusgPos") <> VorigeBkEinnAusgPos Then
                    Select Case VorigeBkEinnAusgPos
                        Case 1 : EinAusKz = 1
                        Case 2 : EinAusKz = 2
                        Case 4 : EinAusKz = 4
                    End Select
                    ' Nacherfassung einer noch nicht gruppierten Zeile - lt. vorne BlockPos
                    Call InstUstZeilenEinzel(Pr_ObjNr, FNullBeNr, FNullBnNr, EinAusKz, VorigeBkBlockPos, VorigeRow)
                    ' Only the position and the row are replaced here. The block position stays as
                    ' it was, because the block did not change.
                    VorigeBkEinnAusgPos = .Item("JKontoBkEinnAusgPos")
                    VorigeRow = Row
                End If

                'Erlaubnis prüfen, ob Block aus/einzahlung
                Select Case .Item("JKontoBkEinnAusgPos")
                    ' Only positions 1 and 2 set EinAusKz from the current row. For position 4 and
                    ' any other value, it keeps what the closing steps above assigned in this
                    ' call, or 0.
                    Case 1 : EinAusKz = 1
                    Case 2 : EinAusKz = 2
                End Select

                'Beginnt wegen vorgenommener Änderungen
                If EabrUstAutomJN = 1 And BlockPosÄnderung = True Then
                    ' With automatic VAT (EabrUstAutomJN = 1) and a pending block change flagged
                    ' elsewhere, the previous block's balances are printed first from the tmp*
                    ' values stored for it. The last argument is 2 for owner settlement and 1
                    ' otherwise. Clearing the flag makes this happen once per change.
                    Call BeSaldenAusgabe(tmpPr_ObjNr, tmpFNullBeNr, tmpAbrVonDatum, tmpAbrBisDatum, tmpVorherigeBlockPos, IIf(EigentümerAbr, 2, 1))
                    BlockPosÄnderung = False
                End If

                'Hier AkontoAusVorSchr
                If IIf(optAkontoAusVorschr.Checked, True, False) = True And .Item("JKontoBkEinnAusgPos") = 2 Then
                Else
                    ' Reached unless optAkontoAusVorschr is selected for a position-2 row. In that
                    ' case no key is fetched, because the amount is later taken from
                    ' BeVoSelectVerarb instead of the key split.
                    If .Item("JKontoAbrUstProz") > 899 Then
                        ' VAT codes above 899 take a key share only when the rate in the first
                        ' BnData row equals the code minus 900. For example, code 910 fetches the
                        ' key for a rate of 10, while any other rate gives a key of 0 and thus a
                        ' zero share.
                        If BnData.Rows(0)("BnMwstProzent") <> .Item("JKontoAbrUstProz") - 900 Then
                            EinzelSchlAnteil = 0
                        Else
                            ' EinzelschlüsselSelect returns the unit's value for key
                            ' JKontoAbrSchlPos at the given status and start date. The key's
                            ' number of decimals is kept alongside it.
                            EinzelSchlAnteil = EinzelschlüsselSelect(Pr_ObjNr, FNullBeNr, .Item("JKontoAbrSchlPos"), ObjHvStatus, AbrVonDatum)
                            StrEinzelschlZeilenErmittelGes = EinzelSchlAnteil
                            IntEinzelSchlAnz = .Item("JSchlüsselAnzDezimalen")
                        End If
                    Else
                        EinzelSchlAnteil = EinzelschlüsselSelect(Pr_ObjNr, FNullBeNr, .Item("JKontoAbrSchlPos"), ObjHvStatus, AbrVonDatum)
                        StrEinzelschlZeilenErmittelGes = EinzelSchlAnteil
                        IntEinzelSchlAnz = .Item("JSchlüsselAnzDezimalen")

                        ' When a maintenance account with positions exists, and this is a
                        ' position-1 row of the first maintenance block ktoInstBlock(0), the key
                        ' is kept in GlobVorigerEinzelSchlüssel for use beyond this call.
                        If ktoInstVorhanden = True Then ' Instandhaltungskonto mit Positionen vorhanden
                            If ktoInstBlock(0) = .Item("JKontoBkBlockPos") And .Item("JKontoBkEinnAusgPos") = 1 Then
                                GlobVorigerEinzelSchlüssel = StrEinzelschlZeilenErmittelGes
                            End If
                        End If
                    End If
                End If 'AkontoAusVorschr

                BlockArt = .Item("JBkBlockArt")
                BetragJeSchl = .Item("JKontoAbrSchlSumme")
                ' KontoBnUstsatzErmitteln fixes the VAT rate for this row, stored in the form
                ' field ErmittelterUstProz. If that value is not numeric, iMwstProz falls back to
                ' 0 for the dictionary key.
                ErmittelterUstProz = KontoBnUstsatzErmitteln(Row)
                Dim iMwstProz As Integer = 0
                If IsNumeric(ErmittelterUstProz) Then iMwstProz = ErmittelterUstProz

                'Key-Values verarbeiten (Ust-Prozsätze)
                If Not BeErgebnisse.ContainsKey(Pr_ObjNr & BlockPos & FNullBeNr & iMwstProz) Then BeErgebnisse.Add(Pr_ObjNr & BlockPos & FNullBeNr & iMwstProz, 0)
                If Not BeMwstProz.ContainsKey(Pr_ObjNr & BlockPos & FNullBeNr & iMwstProz) Then BeMwstProz.Add(Pr_ObjNr & BlockPos & FNullBeNr & iMwstProz, 0)
                Dim sKey As String = Pr_ObjNr & BlockPos & FNullBeNr & iMwstProz

                'Deutsche Formatierung (incl. UStProzsatzvorspann)
                Select Case .Item("JKontoAbrUstProz")
                    ' ZeileUstProz is the label for the UstProz column. Codes 0, 10 and 20 give a
                    ' space plus the two-digit determined rate, such as " 10". Codes 900, 910 and
                    ' 920 give Be00, Be10 and Be20. Any other code wraps the determined rate in
                    ' dashes, such as "-20-".
                    Case 0, 10, 20
                        ZeileUstProz = " " & Format(CInt(ErmittelterUstProz), "00")
                    Case 900
                        ZeileUstProz = "Be00"
                    Case 910
                        ZeileUstProz = "Be10"
                    Case 920
                        ZeileUstProz = "Be20"
                    Case Else
                        ZeileUstProz = "-" & Format(CInt(ErmittelterUstProz), "00") & "-"
                End Select

                ' A missing short key name is shown as three question marks.
                If IsDBNull(.Item("JSchlüsselKurzBez")) Then
                    tmpBuTextzeile = "???"
                Else
                    tmpBuTextzeile = .Item("JSchlüsselKurzBez")
                End If

                ' AktBlockPos is the block used in the AbrErgebnisse lookup.
                ' AktuelleBkAntAnReserven is a form field refreshed for each row.
                AktBlockPos = .Item("JKontoBkBlockPos")
                AktuelleBkAntAnReserven = .Item("JBkAntAnReserven")

                ' Position 4 marks a carry-forward row. It always yields exactly one row with
                ' EinAusKz 4 and the text "Vortrag Vorjahr", whatever detail option is chosen.
                ' AnzSvZeilen counts these rows within the block.
                If .Item("JKontoBkEinnAusgPos") = 4 Then
                    AnzSvZeilen += 1
                    'Betrag Saldenvortrag
                    EingabeRow = ÜbergabeTabelle.NewRow
                    With EingabeRow
                        .Item("ObjNr") = Pr_ObjNr
                        .Item("BlockPos") = Row("JKontoBkBlockPos")
                        .Item("BlockText") = BkBlockTextEntnehmen(.Item("BlockPos"))
                        .Item("Konto") = Row("JBuKontoNr")
                        .Item("KontoBezeichnung") = Row("JKontobezeichnung")

                        ' In normal output the VAT label and the balance are filled, and the
                        ' balance is added to Stand0101. Stand0101 is keyed without the rate, so
                        ' all rates of one object, block and unit share one total. In balance-only
                        ' output both cells become empty strings.
                        If blnNegativAusdruck Then
                            Select Case Row("JKontoAbrUstProz")
                                Case 0, 10, 20 : .Item("Ust") = " " & Format(ErmittelterUstProz, "00")
                                Case 900 : .Item("Ust") = "Be00"
                                Case 910 : .Item("Ust") = "Be10"
                                Case 920 : .Item("Ust") = "Be20"
                                Case Else : .Item("Ust") = "-" & Format(ErmittelterUstProz, "00") & "-"
                            End Select
                            .Item("Betrag") = Row("JKontosaldo")
                            Stand0101(Pr_ObjNr & BlockPos & FNullBeNr) += .Item("Betrag")
                        Else
                            .Item("Ust") = ""
                            .Item("Betrag") = ""
                        End If
                        .Item("Text") = "Vortrag Vorjahr"
                        .Item("EinAusKz") = 4
                        .Item("Datum") = ""
                        .Item("Beleg") = ""
                        .Item("ObjBe") = Pr_ObjNr & FNullBeNr
                        .Item("BeNr") = FNullBeNr
                        .Item("BnNr") = FNullBnNr
                        .Item("BeAdresse") = "Adresse" & vbCrLf & "PewPew"
                        ' For codes above 899 the key-total column stays empty. Otherwise it shows
                        ' JKontoAbrSchlSumme formatted to the key's number of decimals.
                        If Row("JKontoAbrUstProz") > 899 Then
                        Else
                            If blnNegativAusdruck Then
                                .Item("SchlGes") = AnzDezimalenFormatieren(Row("JSchlüsselAnzDezimalen"), Row("JKontoAbrSchlSumme"))
                            End If
                        End If
                        If blnNegativAusdruck Then
                            .Item("SchlBez") = Row("JSchlüsselKurzBez")
                            .Item("SchlAnt") = AnzDezimalenFormatieren(Row("JSchlüsselAnzDezimalen"), EinzelSchlAnteil)
                        End If

                        ' Share = balance × unit key ÷ key total, rounded to two decimals through
                        ' Format. For example, balance 1200, unit key 25 and key total 1000 give
                        ' 30.00. A key total of 0 yields 0 instead of dividing by zero.
                        If Row("JKontoAbrSchlSumme") = 0 Then
                            EinzelSchlZeilenErmittelGes = 0
                        Else
                            EinzelSchlZeilenErmittelGes = Format(((Row("JKontosaldo") * EinzelSchlAnteil) / Row("JKontoAbrSchlSumme")), "0.00")
                        End If
                        .Item("SchlAntBetrag") = EinzelSchlZeilenErmittelGes
                        .Item("VerdichtungsKz") = 1
                        .Item("UstProz") = ZeileUstProz
                        ' The recipient name is looked up only when AdrNr is 0 or greater.
                        ' Otherwise the column is left unset.
                        If AdrNr >= 0 Then
                            .Item("BnName") = funktionen.getAdressName(AdrNr, Info, False, True, False)
                        End If
                        ' BeErgebnisse accumulates the unit's share, not the full balance.
                        ' BeMwstProz simply keeps the latest rate written for the key.
                        BeErgebnisse(sKey) += EinzelSchlZeilenErmittelGes
                        BeMwstProz(sKey) = ErmittelterUstProz

                        .Item("AnzSVZeilen") = AnzSvZeilen
                        .Item("BerechneteUstZeile") = False
                        ' GetInstandhKennz marks whether this block is a maintenance block. The
                        ' report can separate such rows.
                        .Item("IstInstandhaltungsBlock") = GetInstandhKennz(CStr(Row("JKontoBkBlockPos")))
                    End With
                    ÜbergabeTabelle.Rows.Add(EingabeRow)

                    ' Runs after the carry-forward row is added. It passes the group state as it
                    ' stands now (VorigeBkBlockPos, VorigeRow) to InstUstZeilenEinzel, which may
                    ' already point at this row after a group change.
                    Call InstUstZeilenEinzel(Pr_ObjNr, FNullBeNr, FNullBnNr, EinAusKz, VorigeBkBlockPos, VorigeRow)

                Else
                    ' Non-carry-forward rows produce output only in normal mode. In balance-only
                    ' mode nothing is written, and EinzelSchlZeilenErmittelGes stays 0 for the VAT
                    ' summary below.
                    If blnNegativAusdruck Then
                        Dim strBuTextspalte As String = ""
                        Dim strNettoSchlSpalte As String = ""
                        Dim strÜbergSchlSpalte As String = ""
                        Dim strAnteilsBetragSpalte As String = ""
                        ' With advance payments taken from the prescriptions, a position-2 row
                        ' gets its amount from BeVoSelectVerarb for this unit, account and period,
                        ' rather than from the key split.
                        If IIf(optAkontoAusVorschr.Checked, True, False) = True And .Item("JKontoBkEinnAusgPos") = 2 Then

                            EinzelSchlZeilenErmittelGes = BeVoSelectVerarb(Pr_ObjNr, FNullBeNr, .Item("JBuKontoNr"), AbrVonDatum, AbrBisDatum)

                            EingabeRow = ÜbergabeTabelle.NewRow
                            With EingabeRow
                                .Item("ObjNr") = Pr_ObjNr
                                .Item("BlockPos") = Row("JKontoBkBlockPos")
                                .Item("BlockText") = BkBlockTextEntnehmen(.Item("BlockPos"))
                                .Item("Konto") = Row("JBuKontoNr")
                                .Item("KontoBezeichnung") = Row("JKontobezeichnung")

                                If CBool(blnNegativAusdruck) Then ' Mehrwertsteuerfeld

                                    Select Case Row("JKontoAbrUstProz")
                                        Case 0, 10, 20 : .Item("Ust") = " " & Format(CInt(ErmittelterUstProz), "00")
                                        Case 900 : .Item("Ust") = "Be00"
                                        Case 910 : .Item("Ust") = "Be10"
                                        Case 920 : .Item("Ust") = "Be20"
                                        Case Else : .Item("Ust") = "-" & Format(CInt(ErmittelterUstProz), "00") & "-"
                                    End Select

                                    .Item("Betrag") = Row("JKontosaldo")

                                    ' ObjektErgebnisse collects the full balance per object,
                                    ' block, unit and BnNr, while BeErgebnisse collects only the
                                    ' unit's share.
                                    ObjektErgebnisse(Pr_ObjNr & BlockPos & FNullBeNr & FNullBnNr) += .Item("Betrag")

                                Else
                                    .Item("Ust") = ""
                                    .Item("Betrag") = ""
                                End If
                                .Item("Text") = ""
                                ' Here EinAusKz is 2, taken from the current row above.
                                .Item("EinAusKz") = EinAusKz
                                .Item("ObjBe") = Pr_ObjNr & FNullBeNr
                                .Item("BeNr") = FNullBeNr
                                .Item("BnNr") = FNullBnNr
                                .Item("BeAdresse") = "Adresse" & vbCrLf & "PewPew"

                                .Item("VerdichtungsKz") = Row("JKontoBkAbrVerdichtKz")

                                .Item("Datum") = ""
                                .Item("Beleg") = ""
                                ' The amount from BeVoSelectVerarb stands in the share column. It
                                ' also increases BeErgebnisse below.
                                .Item("SchlAntBetrag") = EinzelSchlZeilenErmittelGes
                                .Item("UstProz") = ZeileUstProz
                                If AdrNr >= 0 Then
                                    .Item("BnName") = funktionen.getAdressName(AdrNr, Info, False, True, False)
                                End If

                                BeErgebnisse(sKey) += EinzelSchlZeilenErmittelGes
                                BeMwstProz(sKey) = ErmittelterUstProz

                                .Item("AnzSVZeilen") = AnzSvZeilen
                                .Item("BerechneteUstZeile") = False
                                .Item("IstInstandhaltungsBlock") = GetInstandhKennz(Row("JKontoBkBlockPos"))

                                ' Writes the running BeErgebnisse total back into the matching
                                ' AbrErgebnisse record: the year of AbrBisDatum, BnNr 0, FortlNr
                                ' 0, AbrArt 10 and the key's latest rate. If no record matches,
                                ' nothing is stored. Each hit triggers a database update and a
                                ' DoEvents call.
                                If optAkontoAusVorschr.Checked = True Then
                                    AbrData = AbrCon.abfrageAusführen("SELECT * FROM AbrErgebnisse WHERE" & " AbrJahr = " & AbrBisDatum.Year & " AND AbrObjNr = " & Pr_ObjNr & " AND AbrHeBeNr = " & FNullBeNr & " AND AbrBnBnNr = " & 0 & " AND AbrPos = " & AktBlockPos & " AND AbrFortlNr = " & 0 & " AND AbrArt = " & 10 & " AND AbrMwstProz = " & CInt(BeMwstProz(sKey)))
                                    If AbrData.Rows.Count > 0 Then
                                        AbrData.Rows(0).Item("AbrErgBetrag") = BeErgebnisse(sKey)
                                        AbrCon.update()
                                        Application.DoEvents()
                                    End If
                                End If

                            End With
                            ÜbergabeTabelle.Rows.Add(EingabeRow)

                        Else
                            ' The string columns prepared here are passed on to the detail
                            ' helpers. The key-total column stays empty for codes above 899.
                            If Row("JKontoAbrUstProz") > 899 Then
                            Else
                                If blnNegativAusdruck Then
                                    strNettoSchlSpalte = AnzDezimalenFormatieren(Row("JSchlüsselAnzDezimalen"), Row("JKontoAbrSchlSumme"))
                                End If
                            End If
                            If blnNegativAusdruck Then strBuTextspalte = Row("JSchlüsselKurzBez")
                            If blnNegativAusdruck Then strÜbergSchlSpalte = AnzDezimalenFormatieren(Row("JSchlüsselAnzDezimalen"), EinzelSchlAnteil)

                            ' Same share formula as for carry-forward rows. The Decimal result is
                            ' also kept as text for the helper calls and the row columns.
                            If Row("JKontoAbrSchlSumme") = 0 Then
                                EinzelSchlZeilenErmittelGes = 0
                            Else
                                EinzelSchlZeilenErmittelGes = Format(((Row("JKontosaldo") * EinzelSchlAnteil) / Row("JKontoAbrSchlSumme")), "0.00")
                            End If
                            strAnteilsBetragSpalte = EinzelSchlZeilenErmittelGes

                            ' Per-account booking mode. Position 1 and 2 rows are expanded into
                            ' single bookings by BuchungsDetailVerarb, which receives the prepared
                            ' key columns, and the share is then added to BeErgebnisse once here.
                            If optEinzelbuchungenJeKonto.Checked = True Then
                                BeMwstProz(sKey) = ErmittelterUstProz

                                If EinAusKz = 1 Or EinAusKz = 2 Then
                                    Call BuchungsDetailVerarb(Pr_ObjNr, Row, AbrVonDatum, AbrBisDatum, EinAusKz, strNettoSchlSpalte, strBuTextspalte, strÜbergSchlSpalte, strAnteilsBetragSpalte, FNullBeNr, FNullBnNr)
                                    BeErgebnisse(sKey) += strAnteilsBetragSpalte
                                Else
                                    ' Any other EinAusKz yields one balance row instead. This
                                    ' EinAusKz is 0 when the row's position is not 1 or 2 and no
                                    ' group was closed in this call.
                                    EingabeRow = ÜbergabeTabelle.NewRow
                                    With EingabeRow
                                        .Item("ObjNr") = Pr_ObjNr
                                        .Item("BlockPos") = Row("JKontoBkBlockPos")
                                        .Item("BlockText") = BkBlockTextEntnehmen(.Item("BlockPos"))
                                        .Item("Konto") = Row("JBuKontoNr")
                                        .Item("KontoBezeichnung") = Row("JKontobezeichnung")
                                        ' With blnDruckfeldTimesStatus the rate is wrapped in
                                        ' parentheses, such as "(20)". Otherwise the bare rate is
                                        ' written.
                                        .Item("Ust") = IIf(blnDruckfeldTimesStatus = True, "(" & ErmittelterUstProz & ")", ErmittelterUstProz)
                                        .Item("Betrag") = Row("JKontosaldo")
                                        .Item("EinAusKz") = EinAusKz
                                        ' The full balance goes to ObjektErgebnisse, while the
                                        ' share goes to BeErgebnisse a few lines below.
                                        ObjektErgebnisse(Pr_ObjNr & BlockPos & FNullBeNr & FNullBnNr) += .Item("Betrag")
                                        .Item("Datum") = ""
                                        .Item("Beleg") = ""
                                        .Item("Text") = ""
                                        .Item("ObjBe") = Pr_ObjNr & FNullBeNr
                                        .Item("BeNr") = FNullBeNr
                                        .Item("BnNr") = FNullBnNr
                                        .Item("BeAdresse") = "Adresse" & vbCrLf & "PewPew"
                                        .Item("SchlGes") = strNettoSchlSpalte
                                        .Item("SchlAnt") = strÜbergSchlSpalte
                                        .Item("SchlBez") = strBuTextspalte
                                        .Item("SchlAntBetrag") = strAnteilsBetragSpalte
                                        .Item("VerdichtungsKz") = Row("JKontoBkAbrVerdichtKz")

                                        .Item("UstProz") = ZeileUstProz
                                        If AdrNr >= 0 Then
                                            .Item("BnName") = funktionen.getAdressName(AdrNr, Info, False, True, False)
                                        End If
                                        BeErgebnisse(sKey) += strAnteilsBetragSpalte
                                        BeMwstProz(sKey) = ErmittelterUstProz
                                        .Item("AnzSVZeilen") = AnzSvZeilen
                                        .Item("BerechneteUstZeile") = False
                                        .Item("IstInstandhaltungsBlock") = GetInstandhKennz(CStr(Row("JKontoBkBlockPos")))
                                    End With
                                    ÜbergabeTabelle.Rows.Add(EingabeRow)
                                End If
                            Else
                                ' Detail-line mode picks the layout per account from
                                ' JKontoBkAbrVerdichtKz. Code 0 expands bookings and codes 1 and 5
                                ' print one balance row. Codes 2 and 3 go to
                                ' BuMonSaldenDetailVerarb, and code 4 prints dated lines with an
                                ' optional carry-forward. Any other code warns and is handled like
                                ' code 0.
                                If optBuchDetailzeilen.Checked = True Then
                                    AktKontoNr = Row("JBuKontoNr")
                                    Select Case .Item("JKontoBkAbrVerdichtKz")
                                        Case 0 ' Ausweis Einzelzeilen

                                            BeMwstProz(sKey) = ErmittelterUstProz
                                            Call BuchungsDetailVerarb(Pr_ObjNr, Row, AbrVonDatum, AbrBisDatum, EinAusKz, strNettoSchlSpalte, strBuTextspalte, strÜbergSchlSpalte, strAnteilsBetragSpalte, FNullBeNr, FNullBnNr)
                                            BeErgebnisse(sKey) += strAnteilsBetragSpalte

                                        Case 1, 5 'Ausweis Buchungs-Einzelzeilen = EinAus-kz

                                            ' With SvMitdrucken the single row is marked EinAusKz
                                            ' 4 rather than the current EinAusKz. Its other
                                            ' contents match the row written in the Else branch.
                                            If SvMitdrucken = True Then
                                                EingabeRow = ÜbergabeTabelle.NewRow
                                                With EingabeRow
                                                    .Item("ObjNr") = Pr_ObjNr
                                                    .Item("BlockPos") = Row("JKontoBkBlockPos")
                                                    .Item("BlockText") = BkBlockTextEntnehmen(.Item("BlockPos"))
                                                    .Item("Konto") = Row("JBuKontoNr")
                                                    .Item("KontoBezeichnung") = Row("JKontobezeichnung")

                                                    .Item("Ust") = IIf(blnDruckfeldTimesStatus = True, "(" & ErmittelterUstProz & ")", ErmittelterUstProz)

                                                    .Item("Betrag") = Row("JKontosaldo")
                                                    ObjektErgebnisse(Pr_ObjNr & BlockPos & FNullBeNr & FNullBnNr) += .Item("Betrag")

                                                    .Item("EinAusKz") = 4
                                                    .Item("Datum") = ""
                                                    .Item("Beleg") = ""
                                                    .Item("Text") = ""
                                                    .Item("ObjBe") = Pr_ObjNr & FNullBeNr
                                                    .Item("BeNr") = FNullBeNr
                                                    .Item("BnNr") = FNullBnNr
                                                    .Item("BeAdresse") = "Adresse" & vbCrLf & "PewPew"
                                                    .Item("SchlGes") = strNettoSchlSpalte
                                                    .Item("SchlAnt") = strÜbergSchlSpalte
                                                    .Item("SchlBez") = strBuTextspalte
                                                    .Item("SchlAntBetrag") = strAnteilsBetragSpalte
                                                    .Item("VerdichtungsKz") = Row("JKontoBkAbrVerdichtKz")
                                                    .Item("UstProz") = ZeileUstProz
                                                    If AdrNr >= 0 Then
                                                        .Item("BnName") = funktionen.getAdressName(AdrNr, Info, False, True, False)
                                                    End If
                                                    BeErgebnisse(sKey) += strAnteilsBetragSpalte
                                                    BeMwstProz(sKey) = ErmittelterUstProz

                                                    .Item("AnzSVZeilen") = AnzSvZeilen
                                                    .Item("BerechneteUstZeile") = False
                                                    .Item("IstInstandhaltungsBlock") = GetInstandhKennz(CStr(Row("JKontoBkBlockPos")))

                                                End With
                                                ÜbergabeTabelle.Rows.Add(EingabeRow)

                                            Else
                                                EingabeRow = ÜbergabeTabelle.NewRow
                                                With EingabeRow
                                                    .Item("ObjNr") = Pr_ObjNr
                                                    .Item("BlockPos") = Row("JKontoBkBlockPos")
                                                    .Item("BlockText") = BkBlockTextEntnehmen(.Item("BlockPos"))

                                                    .Item("Konto") = Row("JBuKontoNr")
                                                    .Item("KontoBezeichnung") = Row("JKontobezeichnung")

                                                    .Item("Ust") = IIf(blnDruckfeldTimesStatus = True, "(" & ErmittelterUstProz & ")", ErmittelterUstProz)

                                                    .Item("Betrag") = Row("JKontosaldo")
                                                    ObjektErgebnisse(Pr_ObjNr & BlockPos & FNullBeNr & FNullBnNr) += .Item("Betrag")

                                                    .Item("EinAusKz") = EinAusKz
                                                    .Item("Datum") = ""
                                                    .Item("Beleg") = ""
                                                    .Item("Text") = ""
                                                    .Item("ObjBe") = Pr_ObjNr & FNullBeNr
                                                    .Item("BeNr") = FNullBeNr
                                                    .Item("BnNr") = FNullBnNr
                                                    .Item("BeAdresse") = "Adresse" & vbCrLf & "PewPew"
                                                    .Item("SchlGes") = strNettoSchlSpalte
                                                    .Item("SchlAnt") = strÜbergSchlSpalte
                                                    .Item("SchlBez") = strBuTextspalte
                                                    .Item("SchlAntBetrag") = strAnteilsBetragSpalte
                                                    .Item("VerdichtungsKz") = Row("JKontoBkAbrVerdichtKz")
                                                    .Item("UstProz") = ZeileUstProz
                                                    .Item("IstInstandhaltungsBlock") = GetInstandhKennz(CStr(Row("JKontoBkBlockPos")))

                                                    If AdrNr >= 0 Then
                                                        .Item("BnName") = funktionen.getAdressName(AdrNr, Info, False, True, False)
                                                    End If
                                                    BeErgebnisse(sKey) += strAnteilsBetragSpalte
                                                    BeMwstProz(sKey) = ErmittelterUstProz

                                                    .Item("AnzSVZeilen") = AnzSvZeilen
                                                    .Item("BerechneteUstZeile") = False

                                                End With
                                                ÜbergabeTabelle.Rows.Add(EingabeRow)
                                            End If

                                        Case 2, 3
                                            ' For codes 2 and 3 only the rate is recorded before
                                            ' the helper call. This method adds nothing to
                                            ' BeErgebnisse for them.
                                            BeMwstProz(sKey) = ErmittelterUstProz

                                            Call BuMonSaldenDetailVerarb(Pr_ObjNr, Row, AbrVonDatum, AbrBisDatum, EinAusKz, strNettoSchlSpalte, strBuTextspalte, strÜbergSchlSpalte, strAnteilsBetragSpalte, FNullBeNr, FNullBnNr)
                                        Case 4 'Ausweis Datumszeilen

                                            ' With SvMitdrucken a carry-forward row comes first.
                                            ' Its label runs from the year start of AbrVonDatum to
                                            ' the day before AbrVonDatum. SVBilden supplies the
                                            ' amount, which also goes into ObjektErgebnisse, while
                                            ' BeErgebnisse receives the account's share.
                                            If SvMitdrucken = True Then

                                                'Betrag Saldenvortrag
                                                EingabeRow = ÜbergabeTabelle.NewRow
                                                With EingabeRow
                                                    .Item("ObjNr") = Pr_ObjNr
                                                    .Item("BlockPos") = Row("JKontoBkBlockPos")
                                                    .Item("BlockText") = BkBlockTextEntnehmen(.Item("BlockPos"))

                                                    .Item("Konto") = Row("JBuKontoNr")
                                                    .Item("KontoBezeichnung") = "Saldovortrag " & Format("01.01." & DatePart("yyyy", AbrVonDatum), "dd.MM.yy") & " bis " & Format(DateAdd("d", -1, AbrVonDatum), "dd.MM.yy")
                                                    .Item("Ust") = ""
                                                    .Item("Betrag") = SVBilden(Pr_ObjNr, Row, AbrVonDatum, AbrBisDatum)
                                                    .Item("EinAusKz") = EinAusKz
                                                    ObjektErgebnisse(Pr_ObjNr & BlockPos & FNullBeNr & FNullBnNr) += .Item("Betrag")
                                                    .Item("Datum") = ""
                                                    .Item("Beleg") = ""
                                                    .Item("Text") = ""
                                                    .Item("ObjBe") = Pr_ObjNr & FNullBeNr
                                                    .Item("BeNr") = FNullBeNr
                                                    .Item("BnNr") = FNullBnNr
                                                    .Item("BeAdresse") = "Adresse" & vbCrLf & "PewPew"

                                                    .Item("SchlGes") = strNettoSchlSpalte
                                                    .Item("SchlAnt") = strÜbergSchlSpalte
                                                    .Item("SchlBez") = strBuTextspalte
                                                    .Item("SchlAntBetrag") = strAnteilsBetragSpalte
                                                    .Item("VerdichtungsKz") = Row("JKontoBkAbrVerdichtKz")

                                                    .Item("UstProz") = ZeileUstProz
                                                    .Item("IstInstandhaltungsBlock") = GetInstandhKennz(CStr(Row("JKontoBkBlockPos")))
                                                    If AdrNr >= 0 Then
                                                        .Item("BnName") = funktionen.getAdressName(AdrNr, Info, False, True, False)
                                                    End If
                                                    BeMwstProz(sKey) = ErmittelterUstProz
                                                    BeErgebnisse(sKey) += strAnteilsBetragSpalte
                                                    .Item("AnzSVZeilen") = AnzSvZeilen
                                                    .Item("BerechneteUstZeile") = False
                                                End With
                                                ÜbergabeTabelle.Rows.Add(EingabeRow)
                                            End If

                                            BeMwstProz(sKey) = ErmittelterUstProz
                                            ' The dated booking lines follow, whether or not a
                                            ' carry-forward row was written.
                                            Call BuchungsDatumszeilenVerarb(Pr_ObjNr, Row, AbrVonDatum, AbrBisDatum, EinAusKz, strNettoSchlSpalte, strBuTextspalte, strÜbergSchlSpalte, strAnteilsBetragSpalte, FNullBeNr, FNullBnNr)
                                        Case Else ' Ungültige Vorgabe von VerdichtungsKz = Ausweis Buchungszeilen
                                            ' The balloon warning stays for 5000 ms and names the
                                            ' account. Processing then continues exactly as for
                                            ' code 0.
                                            Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Ungültiges Bk-Abr-VerdichtungsKennzeichen bei Konto: " & .Item("JBuKontoNr") & " festgestellt. " & vbCrLf & "Anstelle der ungültigen Definition wird ""Ausweis Buchungs-Einzelzeilen"" verwendet.", ToolTipIcon.Warning)
                                            BeMwstProz(sKey) = ErmittelterUstProz
                                            Call BuchungsDetailVerarb(Pr_ObjNr, Row, AbrVonDatum, AbrBisDatum, EinAusKz, strNettoSchlSpalte, strBuTextspalte, strÜbergSchlSpalte, strAnteilsBetragSpalte, FNullBeNr, FNullBnNr)
                                            BeErgebnisse(sKey) += strAnteilsBetragSpalte

                                    End Select
                                Else
                                    ' Without per-account booking or detail-line mode, each
                                    ' account yields one balance row carrying the key columns and
                                    ' the share. The key columns are formatted directly from Row,
                                    ' and the share is computed again here.
                                    EingabeRow = ÜbergabeTabelle.NewRow
                                    With EingabeRow
                                        .Item("ObjNr") = Pr_ObjNr
                                        .Item("Konto") = Row("JBuKontoNr")
                                        .Item("KontoBezeichnung") = Row("JKontobezeichnung")
                                        .Item("BlockPos") = Row("JKontoBkBlockPos")
                                        .Item("BlockText") = BkBlockTextEntnehmen(.Item("BlockPos"))

                                        .Item("Ust") = ZeileUstProz
                                        .Item("Betrag") = Row("JKontosaldo")
                                        ObjektErgebnisse(Pr_ObjNr & BlockPos & FNullBeNr & FNullBnNr) += .Item("Betrag")

                                        .Item("EinAusKz") = EinAusKz
                                        .Item("Datum") = ""
                                        .Item("Beleg") = ""
                                        .Item("Text") = ""
                                        .Item("ObjBe") = Pr_ObjNr & FNullBeNr
                                        .Item("BeNr") = FNullBeNr
                                        .Item("BnNr") = FNullBnNr
                                        .Item("BeAdresse") = "Adresse" & vbCrLf & "PewPew"
                                        .Item("VerdichtungsKz") = Row("JKontoBkAbrVerdichtKz")
                                        If Row("JKontoAbrUstProz") > 899 Then
                                        Else
                                            If blnNegativAusdruck Then
                                                .Item("SchlGes") = AnzDezimalenFormatieren(Row("JSchlüsselAnzDezimalen"), Row("JKontoAbrSchlSumme"))
                                            End If
                                        End If
                                        If blnNegativAusdruck Then
                                            .Item("SchlBez") = Row("JSchlüsselKurzBez")
                                            .Item("SchlAnt") = AnzDezimalenFormatieren(Row("JSchlüsselAnzDezimalen"), EinzelSchlAnteil)
                                        End If

                                        If Row("JKontoAbrSchlSumme") = 0 Then
                                            EinzelSchlZeilenErmittelGes = 0
                                        Else
                                            EinzelSchlZeilenErmittelGes = Format(((Row("JKontosaldo") * EinzelSchlAnteil) / Row("JKontoAbrSchlSumme")), "0.00")
                                        End If
                                        .Item("SchlAntBetrag") = EinzelSchlZeilenErmittelGes

                                        .Item("UstProz") = ZeileUstProz
                                        .Item("IstInstandhaltungsBlock") = GetInstandhKennz(CStr(Row("JKontoBkBlockPos")))
                                        If AdrNr >= 0 Then
                                            .Item("BnName") = funktionen.getAdressName(AdrNr, Info, False, True, False)
                                        End If

                                        BeErgebnisse(sKey) += EinzelSchlZeilenErmittelGes
                                        BeMwstProz(sKey) = ErmittelterUstProz

                                        .Item("AnzSVZeilen") = AnzSvZeilen
                                        .Item("BerechneteUstZeile") = False
                                    End With
                                    ÜbergabeTabelle.Rows.Add(EingabeRow)
                                End If
                            End If
                        End If
                    End If
                End If

                ' The VAT summary is grouped by a text label. Value 98 lists MWSTsatz(0) and
                ' MWSTsatz(2), and 99 lists all three rates. Values 900, 910 and 920 show one rate
                ' after "Be ", and any other value shows its own rate, such as "20%".
                Dim sUstProz As String = ErmittelterUstProz
                Dim sUstGeset As String

                Select Case sUstProz
                    Case 98
                        sUstGeset = Format(MWSTsatz(0), "00") & "," & Format(MWSTsatz(2), "00") & "%"
                    Case 99
                        sUstGeset = Format(MWSTsatz(0), "00") & "," & Format(MWSTsatz(1), "00") & "," & Format(MWSTsatz(2), "00") & "%"
                    Case 900
                        sUstGeset = "Be " & Format(MWSTsatz(0), "00") & "%"
                    Case 910
                        sUstGeset = "Be " & Format(MWSTsatz(1), "00") & "%"
                    Case 920
                        sUstGeset = "Be " & Format(MWSTsatz(2), "00") & "%"
                    Case Else
                        sUstGeset = Format(CInt(ErmittelterUstProz), "00") & "%"
                End Select

                ' Finds the summary row for this object, unit and label. All three values are
                ' compared as quoted text.
                Dim UstZeilenStrukturen As DataRow() = ÜbergabeTabelleUst.Select("ObjNr = '" & Pr_ObjNr & "' AND BeNr = '" & FNullBeNr & "' AND Ust = '" & sUstGeset & "'", "")
                Dim BasisBetrag As Decimal
                Dim UstBetrag As Decimal

                ' The first row with a given label creates the summary entry. Later calls add to
                ' BasisBetrag and recompute UstBetrag from the accumulated base. For example,
                ' shares of 30 and 50 at rate 20 give a base of 80 and VAT of 16.
                If UstZeilenStrukturen.Length = 0 Then
                    EingabeRow = ÜbergabeTabelleUst.NewRow
                    With EingabeRow

                        .Item("ObjNr") = Pr_ObjNr
                        .Item("BeNr") = FNullBeNr

                        .Item("BasisBetrag") = EinzelSchlZeilenErmittelGes

                        BasisBetrag = .Item("BasisBetrag")
                        ' VAT is base × whole-number determined rate ÷ 100. For example, a base of
                        ' 30 at rate 20 gives 6.
                        UstBetrag = BasisBetrag * CInt(ErmittelterUstProz) / 100

                        .Item("UstBetrag") = UstBetrag
                        .Item("ObjBe") = Pr_ObjNr & FNullBeNr
                        .Item("Ust") = sUstGeset
                    End With

                    ÜbergabeTabelleUst.Rows.Add(EingabeRow)

                Else
                    ' Only the first matching summary row is updated.
                    With UstZeilenStrukturen(0)
                        .Item("BasisBetrag") += EinzelSchlZeilenErmittelGes

                        BasisBetrag = .Item("BasisBetrag")

                        UstBetrag = BasisBetrag * CInt(ErmittelterUstProz) / 100

                        .Item("UstBetrag") = UstBetrag
                    End With
                End If

                ' Owner settlements with automatic VAT also build maintenance assessment bases:
                ' EabrUstAutomJN 1 does so for every block, and 2 only for block type 1.
                If EigentümerAbr = True Then
                    If EabrUstAutomJN = 1 Or (EabrUstAutomJN = 2 And .Item("JBkBlockArt") = 1) Then

                        ' Must run before the distribution below, because it fills
                        ' InstUstBasis00SchlSumme, InstUstBasis10SchlSumme and
                        ' InstUstBasis20SchlSumme.
                        Call SchlBildenNachEUMwst(Pr_ObjNr, Row, ObjHvStatus)
                        Dim SchlGesAlleMwstStz As Decimal = InstUstBasis00SchlSumme + InstUstBasis10SchlSumme + InstUstBasis20SchlSumme
                        ' A zero key sum skips the whole distribution, so the proportional splits
                        ' never divide by zero.
                        If SchlGesAlleMwstStz <> 0 Then

                            ' Codes 0, 10, 900 and 910 add the full balance to the matching base.
                            ' Codes 20 and 920 also add it to GlobObjInstBemess when InstBrief
                            ' accepts the position and block. Code 920 additionally requires a
                            ' rate of 20 in the first BnData row.
                            Select Case .Item("JKontoAbrUstProz")
                                Case 0
                                    ObjInstBemess00 += .Item("JKontosaldo")
                                Case 10
                                    ObjInstBemess10 += .Item("JKontosaldo")
                                Case 20
                                    If EigentümerAbr = True Then
                                        If InstBrief(.Item("JKontoBkEinnAusgPos"), .Item("JKontoBkBlockPos")) = True Then
                                            GlobObjInstBemess += .Item("JKontosaldo")
                                        End If
                                    End If
                                    ObjInstBemess20 += .Item("JKontosaldo")

                                ' Code 99 splits the balance by the key sums per rate, each part
                                ' rounded to cents. For example, a balance of 1000 with key sums
                                ' 200, 300 and 500 adds 200.00, 300.00 and 500.00.
                                Case 99
                                    ObjInstBemess00 += Format((.Item("JKontosaldo") * InstUstBasis00SchlSumme) / SchlGesAlleMwstStz, "0.00")
                                    ObjInstBemess10 += Format((.Item("JKontosaldo") * InstUstBasis10SchlSumme) / SchlGesAlleMwstStz, "0.00")

                                    If EigentümerAbr = True And BnData.Rows(0)("BnMwstProzent") = 20 Then
                                        If InstBrief(.Item("JKontoBkEinnAusgPos"), .Item("JKontoBkBlockPos")) = True Then
                                            GlobObjInstBemess += Format((.Item("JKontosaldo") * InstUstBasis20SchlSumme) / SchlGesAlleMwstStz, "0.00")
                                        End If
                                    End If
                                    ObjInstBemess20 += Format((.Item("JKontosaldo") * InstUstBasis20SchlSumme) / SchlGesAlleMwstStz, "0.00")
                                Case 98

                                    ObjInstBemess00 += Format((.Item("JKontosaldo") * InstUstBasis00SchlSumme) / SchlGesAlleMwstStz, "0.00")
                                    ObjInstBemess20 += Format((.Item("JKontosaldo") * InstUstBasis10SchlSumme) / SchlGesAlleMwstStz, "0.00")

                                    If EigentümerAbr = True And BnData.Rows(0)("BnMwstProzent") = 20 Then
                                        If InstBrief(.Item("JKontoBkEinnAusgPos"), .Item("JKontoBkBlockPos")) = True Then
                                            GlobObjInstBemess += Format((.Item("JKontosaldo") * InstUstBasis20SchlSumme) / SchlGesAlleMwstStz, "0.00")
                                        End If
                                    End If
                                    ObjInstBemess20 += Format((.Item("JKontosaldo") * InstUstBasis20SchlSumme) / SchlGesAlleMwstStz, "0.00")
                                Case 900 'NK nach Mwst-Geschl. 0 verteilter UST-Betrag-Block
                                    ObjInstBemess00 += .Item("JKontosaldo")
                                Case 910 ' Nk Mwst 1 Beinhaltet kein sep. Saldo
                                    ObjInstBemess10 += .Item("JKontosaldo")
                                Case 920 ' Nk Mwst 2 Beinhaltet kein sep. Saldo
                                    If EigentümerAbr = True And BnData.Rows(0)("BnMwstProzent") = 20 Then
                                        If InstBrief(.Item("JKontoBkEinnAusgPos"), .Item("JKontoBkBlockPos")) = True Then
                                            GlobObjInstBemess += .Item("JKontosaldo")
                                        End If
                                    End If
                                    ObjInstBemess20 += .Item("JKontosaldo")
                            End Select
                        End If

                        ' The unit's share is added according to the whole-number determined rate,
                        ' and values other than 0, 10 and 20 add nothing. The global share
                        ' additionally needs a rate of 20 in the first BnData row and InstBrief's
                        ' approval.
                        Select Case CInt(ErmittelterUstProz)
                            Case 0
                                BeInstAnteil00 += EinzelSchlZeilenErmittelGes
                            Case 10
                                BeInstAnteil10 += EinzelSchlZeilenErmittelGes
                            Case 20
                                If EigentümerAbr = True And BnData.Rows(0)("BnMwstProzent") = 20 Then
                                    If InstBrief(.Item("JKontoBkEinnAusgPos"), .Item("JKontoBkBlockPos")) = True Then
                                        GlobBeInstAnteil += EinzelSchlZeilenErmittelGes
                                    End If
                                End If
                                BeInstAnteil20 += EinzelSchlZeilenErmittelGes
                        End Select
                    End If
                End If
            End With

        Catch ex As Exception
            ' The error text records the method and whether object and owner settlement were
            ' active. VbStandardFehler reports it, and the exception is not rethrown.
            ProgrammName = "frmBkAbr, in WorkSatzVerarbEinzel (Obj:" & IIf(ObjektAbr = True, "Ja", "Nein") & ",Eigentümer:" & IIf(EigentümerAbr = True, "Ja", "Nein") & ")"
            VbStandardFehler(ex)
        End Try
    End Sub
End Class
