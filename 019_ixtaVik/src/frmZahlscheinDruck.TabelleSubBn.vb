' Builds the print table of payment slips for sub-tenants: each row of BeData is checked against
' the blocked-object list, its billing period is classified with funktionen.chkDate, and its
' amounts come from the BeVorschrErrechnung…SubBn helpers. One ÜbergabeTabelle row is added per
' slip. The slip count per row depends on Art: a radio button sets it for Standard, monthly sets
' and notices get one, and quarterly sets get three. BeStatusDatum moves forward one month after
' each slip, and any credit left over is carried into the next slip. The method shares state held
' outside it (ObjData, MaData, OpData, VorschrMWST1, the BeVorschreib…Fix amounts, VoGeteilt,
' GedruckteZSgesamt), resetting only the counters and maximum VAT rates at the start. A single Try
' around the whole run reports any exception through err, and rows already added stay in the
' table.
Imports quariRa
Imports quariRa.funktionen

Partial Public Class frmZahlscheinDruck
    Inherits quariRa.hvwStandardForm

#Region "Subs mit Logik zur Erstellung der Druckdatei"

    Private Sub TabelleFüllenSubBn()

        ' Stays True until a check below rules the current row out; when it is False no slip is
        ' produced for that row, although the row is still fully evaluated.
        Dim einzelVorschr As Boolean
        Dim nDatenzeile As DataRow
        ' indGeteilt is reset to 0 for every row, so the split-period branch further down always
        ' takes the sub-tenant's move-out date on the first evaluation of each row.
        Dim objekt, beNr, subBnNr, indGeteilt As Integer
        Dim MandantIBAN, MandantBIC, MandantKontoBez As String
        Dim objStatDatum As Date
        Dim chkDatumVal As Integer
        Dim bezDatum, auszDatum, BeStatusDatum As Date
        Dim vReturn() As Decimal
        Dim VorschreibBruttoMonat1, VorschreibNettoMonat1 As Decimal
        ' Kept as Object, not Decimal, because these hold the amounts actually printed and are
        ' reassigned between gross and net depending on the tax flag.
        Dim VorschreibBruttoMonat1Neu, VorschreibNettoMonat1Neu As Object
        Dim vReturnFix() As Decimal
        Dim VorschreibBruttoFix, VorschreibNettoFix As Decimal
        Dim EmpfängerStr As String
        Dim anfAuszugsdatum As Date
        Dim Uid, EmpfängerName As String
        Dim istEinzugZahlschein As Boolean
        Dim SummeVorschreibung, DruckBruttoFix, DruckNettoFix, BruttosummeRestHVOrig, restguth As Decimal
        Dim applDatumOhneVariable, restguthabengrößer1 As Boolean
        Dim SteuerHVZahlscheinKz, durchlaufStart As Integer
        Dim durchlaufZaehler, maxDurchlauf As Integer
        Dim infoString1, infoString2, VerwendungszweckList2 As String
        Dim applDatumObj As Date
        Dim chkDatumValMonat As Integer
        Dim aktVonNachverr, aktBisNachverr As Date

        Try

            ' Empty slips without tenant data take a separate path entirely and bypass all of the
            ' per-row logic below.
            If rdLeerZs.Checked Then
                LeerZSohneBe()
                Return
            End If

            ' für LeerZsBeDaten wird der Datensatz einmal gedruckt mit seinem Betrag
            ' hier werden die tatsächlich zu druckenden Zahlscheine als Datensätze generiert und als fixe Beträge übergeben

            MandantIBAN = ""
            ' The account data stays empty until a row with an IBAN and BIC is read; a later row
            ' lacking them keeps the values from the previous object, but that row is suppressed
            ' anyway.
            MandantBIC = ""
            EmpfängerStr = ""
            EmpfängerName = ""
            SummeVorschreibung = 0
            DruckBruttoFix = 0
            DruckNettoFix = 0
            BruttosummeRestHVOrig = 0
            restguth = 0

            ' The highest VAT rates are cleared once per run; MaxUstSatz1 is the upper bound of
            ' the VAT loop that builds the amount lines.
            MaxUstSatz = 0
            MaxUstSatz1 = 0

            ' Running slip counter for the whole run; it becomes each row's ZahlscheinID, so IDs
            ' start at 0 and increase across all tenants.
            GedruckteZSgesamt = 0

            For Each nDatenzeile In BeData.Rows
                Dim objNrSperre As Integer = nDatenzeile("BeObjNr")

                ' The blocked-object list is created lazily the first time it is found empty; if
                ' it is still Nothing afterwards, no object counts as blocked.
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                End If
                ' Rows of blocked objects are skipped before any calculation, so they produce
                ' neither slips nor progress steps.
                If Not GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing AndAlso GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(objNrSperre) Then
                    Continue For
                End If

                ' A missing credit counts as zero; this value is subtracted from the gross of the
                ' first slip and any surplus carries over to the next slip.
                If nDatenzeile.IsNull("BeRestguth") Then
                    restguth = 0
                Else
                    restguth = nDatenzeile("BeRestguth")
                End If

                ' Per-row state is reset here because the variables are declared once for the
                ' whole loop and would otherwise leak values from the previous tenant.
                EmpfängerStr = ""
                indGeteilt = 0
                durchlaufStart = 0
                einzelVorschr = True
                applDatumOhneVariable = False
                restguthabengrößer1 = False
                vReturn = Nothing
                VorschreibBruttoMonat1 = 0
                VorschreibNettoMonat1 = 0

                objekt = nDatenzeile("BeObjNr")
                beNr = nDatenzeile("BeBeNr")
                subBnNr = nDatenzeile("SubBnSubBnNr")
                VoGeteilt = False
                ' The progress label shows object, tenant and sub-tenant numbers with fixed widths
                ' of 5, 4 and 2 digits.
                lblProgress.Text = "Verarbeite Sub-Bestandnehmer... " & Format(objekt, "00000") & "-" & Format(beNr, "0000") & "-" & Format(subBnNr, "00")
                progBar.PerformStep()
                ' Application.DoEvents keeps the form repainting during a long run, but it also
                ' lets other UI events run between rows.
                Application.DoEvents()

                ' The ObjData.Rows(0) reads below (status date, IBAN, BIC, account name, UID)
                ' follow this call for the current object.
                ObjSelect(objekt)
                ' Objektdaten ermitteln
                If chkIndMonStat.Checked Then
                    ' With the monthly status option, the period starts on the 1st of the month
                    ' typed into inpMonStatInd; otherwise it comes from the object's status date.
                    ' In both cases the period ends on the last day of that month.
                    BeStatusDatum = CDate("01" & "." & inpMonStatInd.Text)
                    bezDatum = CDate("01" & "." & inpMonStatInd.Text)
                    auszDatum = funktionen.dhLastDayinMonth(bezDatum)
                Else
                    BeStatusDatum = CDate(ObjData.Rows(0)("ObjHvStatusDatum"))
                    bezDatum = CDate(ObjData.Rows(0)("ObjHvStatusDatum"))
                    auszDatum = funktionen.dhLastDayinMonth(bezDatum)
                End If

                ' Quarterly sets print this one period date in their subject line, even though
                ' BeStatusDatum advances across the three slips.
                If Art = frmZahlscheinDruck.ZahlscheinArt.Quartalsset Then
                    QuSetPerDatum = BeStatusDatum
                End If

                With nDatenzeile
                    ' The code returned here drives most branches below: 11 and 12 suppress the
                    ' slip, 31, 32, 41 and 42 change the calculation start date, and any value
                    ' below 23 zeroes a later month.
                    chkDatumVal = funktionen.chkDate(.Item("SubBnbezugsdatum"), .Item("SubBnAuszugsDatum"), bezDatum, auszDatum)
                End With

                Dim adrName As String = funktionen.getAdressName(nDatenzeile("SubAdressNummer"), Info, True, True, False)
                ' In Auszugsdatum wird auch Sub-BN berücksichtigt
                If chkDatumVal = 11 Or chkDatumVal = 12 Or InStr(UCase(adrName), "LEER") Then
                    einzelVorschr = False
                End If

                Dim statusdatum As Date
                statusdatum = bezDatum

                ' For codes 31 and 41, calculation starts on the 1st of the move-out month, or at
                ' 31.12.2099 when no move-out date is set. For codes 32 and 42 it starts on the
                ' move-in date. If the move-in date is empty or not after 1900, 01.01.2000 is used
                ' instead and the period is not marked as split.
                If chkDatumVal = 32 Or chkDatumVal = 42 Or chkDatumVal = 31 Or chkDatumVal = 41 Then
                    If nDatenzeile("SubBnBezugsdatum") = Date.MinValue Or nDatenzeile("SubBnBezugsdatum") <= #1/1/1900# Then
                        bezDatum = DateValue("01-01-2000")
                    Else
                        VoGeteilt = True
                        If chkDatumVal = 31 Or chkDatumVal = 41 Then
                            If nDatenzeile("SubBnAuszugsdatum") = Date.MinValue Or nDatenzeile("SubBnAuszugsdatum") <= #1/1/1900# Then
                                bezDatum = DateValue("31.12.2099")
                            Else
                                bezDatum = DateSerial(Year(nDatenzeile("SubBnAuszugsdatum")), Month(nDatenzeile("SubBnAuszugsdatum")), 1)
                            End If
                        Else
                            bezDatum = nDatenzeile("SubBnBezugsdatum")
                        End If
                    End If
                End If

                ' A split period ends on the sub-tenant's move-out date; otherwise it ends on the
                ' last day of the calculation start month.
                If VoGeteilt And indGeteilt = 0 Then
                    auszDatum = nDatenzeile("SubBnAuszugsDatum")
                    indGeteilt += 1
                Else
                    auszDatum = funktionen.dhLastDayinMonth(bezDatum)
                End If

                ' The gross/net pair for the first month comes back in elements 0 and 1; the flag
                ' is True only when WertsichSteuerung is 2.
                vReturn = BeVorschrErrechnungSubBn(objekt, beNr, subBnNr, IIf(WertsichSteuerung = 2, True, False), bezDatum, auszDatum, chkDatumVal)

                ' A missing result ends the whole method, not just this row: rows for later
                ' tenants are not processed, while slips already added remain.
                If vReturn Is Nothing Then
                    Return
                End If

                VorschreibBruttoMonat1 = vReturn(0)
                VorschreibNettoMonat1 = vReturn(1)
                VorschreibBruttoMonat1Neu = VorschreibBruttoMonat1
                VorschreibNettoMonat1Neu = VorschreibNettoMonat1

                If VorschreibBruttoMonat1 = 0 Then
                    einzelVorschr = False
                End If

                ' The status date is restored after the first-month calculation, because later
                ' code still needs the original period start.
                bezDatum = statusdatum

                ' The fixed amounts are requested with flag 0 when WertsichSteuerung is 2 and with
                ' flag 1 otherwise. In the first case, a first-month gross of zero or less also
                ' suppresses the slip unless chkGuthabenBkNachv is ticked.
                If WertsichSteuerung = 2 Then
                    s = 1
                    vReturnFix = BeVorschrErrechnungOhneVarSubBn(objekt, beNr, subBnNr, 0, BeStatusDatum)
                    VorschreibBruttoFix = vReturnFix(0)
                    VorschreibNettoFix = vReturnFix(1)
                    If Not chkGuthabenBkNachv.Checked And VorschreibBruttoMonat1Neu <= 0 Then
                        einzelVorschr = False
                    End If
                Else
                    s = 0
                    vReturnFix = BeVorschrErrechnungOhneVarSubBn(objekt, beNr, subBnNr, 1, BeStatusDatum)
                    VorschreibBruttoFix = vReturnFix(0)
                    VorschreibNettoFix = vReturnFix(1)
                End If

                Dim nDatenZeileEzU = nDatenzeile

                istEinzugZahlschein = False
                ' A direct-debit flag of exactly 1 marks the slip as a debit notice. Its amount is
                ' then printed as asterisks, and the telebanking line is replaced by the "EINZUG
                ' AKTIV" text unless tenant-data empty slips are chosen.
                If Not IsDBNull(nDatenZeileEzU("SubEzEinzugKz")) Then
                    If nDatenZeileEzU("SubEzEinzugKz") = 1 Then
                        istEinzugZahlschein = True
                    End If
                End If

                objStatDatum = CDate(ObjData.Rows(0)("ObjHvStatusDatum"))

                ' initialisieren
                anfAuszugsdatum = CDate(nDatenZeileEzU("SubBnAuszugsDatum"))
                If IsDBNull(nDatenZeileEzU("SubBnUID")) Then
                    Uid = ""
                Else
                    Uid = nDatenZeileEzU("SubBnUID")
                End If

                ' The shipping address is used only when it is present and non-empty; otherwise
                ' name and address come from the sub-tenant's own address number.
                If IsDBNull(nDatenZeileEzU("SubVersandAdrNr")) Then
                    EmpfängerStr = funktionen.getAdresse(nDatenZeileEzU("SubAdressNummer"), Info, True, False)
                    EmpfängerName = funktionen.getAdressName(nDatenZeileEzU("SubAdressNummer"), Info, True, False, False)
                Else
                    If Len(nDatenZeileEzU("SubVersandAdrNr")) = 0 Then
                        EmpfängerStr = funktionen.getAdresse(nDatenZeileEzU("SubAdressNummer"), Info, True, False)
                        EmpfängerName = funktionen.getAdressName(nDatenZeileEzU("SubAdressNummer"), Info, True, False, False)
                    Else
                        EmpfängerStr = funktionen.getAdresse(nDatenZeileEzU("SubVersandAdrNr"), Info, True, False)
                        EmpfängerName = funktionen.getAdressName(nDatenZeileEzU("SubVersandAdrNr"), Info, True, False, False)
                    End If
                End If

                ' neu ( da zweidige Druck)
                If chkIndMonStat.Checked Then
                    ' The status date is set again here because the month loop below moves it
                    ' forward by one month per slip.
                    BeStatusDatum = CDate("01" & "." & inpMonStatInd.Text)
                Else
                    BeStatusDatum = objStatDatum
                End If

                ' A missing IBAN or BIC suppresses all slips for this row and shows an error
                ' balloon for 5 seconds; the other rows are still processed.
                If IsDBNull(ObjData.Rows(0)("ObjMiIBAN")) Then
                    einzelVorschr = False
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Für das Objekt " & Format(objekt, "00000") & " wurde kein IBAN angegeben. Zahlscheindruck ist nicht möglich.", ToolTipIcon.Error)
                Else
                    MandantIBAN = ObjData.Rows(0)("ObjMiIBAN")
                End If

                If IsDBNull(ObjData.Rows(0)("ObjMiBIC")) Then
                    einzelVorschr = False
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Für das Objekt " & Format(objekt, "00000") & " wurde kein BIC angegeben. Zahlscheindruck ist nicht möglich.", ToolTipIcon.Error)
                Else
                    MandantBIC = ObjData.Rows(0)("ObjMiBIC")
                End If

                MandantKontoBez = Trim(ObjData.Rows(0)("ObjMikoBezeich"))

                If einzelVorschr Then
                    durchlaufZaehler = 0
                    If Art = frmZahlscheinDruck.ZahlscheinArt.Standard Then
                        ' For Standard slips, the count is the text of whichever radio button in
                        ' grpAnzahlAuswahl is checked. For any other Art value, the count left
                        ' from an earlier row is used, which is 0 at first, so no slips result.
                        For Each rdbAnz As RadioButton In grpAnzahlAuswahl.Controls
                            If rdbAnz.Checked Then
                                maxDurchlauf = rdbAnz.Text
                            End If
                        Next
                    ElseIf Art = frmZahlscheinDruck.ZahlscheinArt.Monatsset Or Art = frmZahlscheinDruck.ZahlscheinArt.Verständigung Then
                        maxDurchlauf = 1
                    ElseIf Art = frmZahlscheinDruck.ZahlscheinArt.Quartalsset Then
                        maxDurchlauf = 3
                    End If
                    Dim durchlaufEnde As Integer = maxDurchlauf
                    ' Each pass produces one slip for one month, starting at BeStatusDatum.
                    For durchlaufZaehler = 1 To durchlaufEnde

                        Dim newRow = ÜbergabeTabelle.NewRow

                        newRow("Empfänger") = MandantKontoBez
                        newRow("IBAN") = MandantIBAN
                        newRow("BIC") = MandantBIC
                        ' The tax flag is read on every pass. Any value other than 1 prints net
                        ' amounts only, and the difference between gross and net is shown
                        ' separately as the exempt amount.
                        SteuerHVZahlscheinKz = nDatenzeile("SubBnMwstAusweis")

                        If durchlaufZaehler = 1 Then
                            ' First slip: with gross 110 and net 100, SummeVorschreibung is 10. If
                            ' the flag is not 1, the printed gross becomes 100.
                            SummeVorschreibung = VorschreibBruttoMonat1Neu - VorschreibNettoMonat1Neu
                            If SteuerHVZahlscheinKz <> 1 Then
                                VorschreibBruttoMonat1Neu = VorschreibNettoMonat1Neu
                            End If
                            DruckBruttoFix = VorschreibBruttoMonat1Neu
                            DruckNettoFix = VorschreibNettoMonat1Neu
                        Else
                            ' Later slips of codes 31 and 41 carry no amount; the fixed amounts
                            ' are zeroed and the VAT array VorschrMWST is recreated empty as 26 by
                            ' 2.
                            If chkDatumVal = 31 Or chkDatumVal = 41 Then
                                SummeVorschreibung = 0
                                DruckBruttoFix = 0
                                DruckNettoFix = 0
                                BeVorschreibBruttoFix = 0
                                BeVorschreibNettoFix = 0
                                ReDim Me.VorschrMWST(25, 1)

                            Else
                                ' Later slips otherwise use the fixed amounts held in the
                                ' BeVorschreib…Fix fields, with the same gross-equals-net
                                ' substitution when the tax flag is not 1.
                                SummeVorschreibung = BeVorschreibBruttoFix - BeVorschreibNettoFix
                                If SteuerHVZahlscheinKz <> 1 Then
                                    BeVorschreibBruttoFix = BeVorschreibNettoFix
                                End If
                                DruckBruttoFix = BeVorschreibBruttoFix
                                DruckNettoFix = BeVorschreibNettoFix
                            End If

                        End If

                        ' From the second slip on, unless chkGuthabenBkNachv is ticked, the slip's
                        ' own month is classified again. A code below 23 zeroes the amounts;
                        ' otherwise the first month's amounts are reused, and net replaces gross
                        ' when the flag is 0.
                        If Not chkGuthabenBkNachv.Checked And durchlaufZaehler > 1 Then
                            ' Zusätzl. Prüfung, sobald bezdatum auf letzten Tag des Monats gelegt worden ist.
                            ' Ansonsten wird auf den ersten Tag des Bezugsmonats gesetzt
                            applDatumObj = BeStatusDatum
                            With nDatenzeile
                                chkDatumValMonat = funktionen.chkDate(.Item("SubBnbezugsdatum"), .Item("SubBnAuszugsDatum"), BeStatusDatum, funktionen.dhLastDayinMonth(BeStatusDatum))
                                If chkDatumValMonat = 42 Or chkDatumValMonat = 32 Then
                                    BeStatusDatum = .Item("SubBnbezugsdatum")
                                ElseIf chkDatumValMonat = 11 Then
                                    applDatumOhneVariable = True
                                End If
                            End With
                            BeStatusDatum = applDatumObj

                            If chkDatumValMonat < 23 Then
                                SummeVorschreibung = 0
                                DruckBruttoFix = 0
                                DruckNettoFix = 0
                                BeVorschreibBruttoFix = 0
                                BeVorschreibNettoFix = 0
                                ReDim Me.VorschrMWST(25, 1)
                            Else
                                VorschreibBruttoMonat1Neu = VorschreibBruttoMonat1
                                If SteuerHVZahlscheinKz = 0 Then
                                    VorschreibBruttoMonat1Neu = VorschreibNettoMonat1
                                End If
                                VorschreibNettoMonat1Neu = VorschreibNettoMonat1
                                DruckBruttoFix = VorschreibBruttoMonat1Neu
                                DruckNettoFix = VorschreibNettoMonat1Neu

                            End If
                        End If

                        ' The calculation start date is worked out again for every pass with the
                        ' same rules as before the loop, because the status date was restored to
                        ' bezDatum in between.
                        If chkDatumVal = 32 Or chkDatumVal = 42 Or chkDatumVal = 31 Or chkDatumVal = 41 Then
                            If nDatenzeile("SubBnBezugsdatum") <= DateValue("01.01.1900") Or nDatenzeile("SubBnBezugsDatum") <= DateValue("01.01.1900") Then
                                bezDatum = DateValue("01-01-2000")
                            Else
                                VoGeteilt = True
                                If chkDatumVal = 31 Or chkDatumVal = 41 Then
                                    If nDatenzeile("SubBnAuszugsdatum") <= DateValue("01.01.1900") Or nDatenzeile("SubBnAuszugsdatum") <= DateValue("01.01.1900") Then
                                        bezDatum = DateValue("31.12.2099")
                                    Else
                                        bezDatum = DateSerial(Year(nDatenzeile("SubBnAuszugsdatum")), Month(nDatenzeile("SubBnAuszugsdatum")), 1)
                                    End If
                                Else
                                    bezDatum = nDatenzeile("SubBnBezugsdatum")
                                End If
                            End If
                        End If

                        ' neu MM.YYYY für Nachvzurechnende Monate im ZS eintragen
                        newRow("Zahlungsref") = MehrzweckfeldBilden(objekt, beNr, subBnNr, BeStatusDatum)

                        ' The purpose text is built as an RTF document with an Arial 8-point body;
                        ' the closing brace is appended further down in every branch.
                        infoString1 = "{\rtf1\ansi\ansicpg1252\deff0\deflang3079{\fonttbl{\f0\fnil\fcharset0 Arial;}}{\*\generator Msftedit 5.41.21.2510;}\viewkind4\uc1\pard\sl240\slmult1\lang7\fs16\par"
                        infoString2 = ""
                        VerwendungszweckList2 = ""

                        ' Tenant-data empty slips print the free text from inpZSVerwendung.
                        ' Otherwise the text is "Wohnbeitrag" for tenant type 1 and
                        ' "Vorschreibung" for all others, with " Nachverrechnung" added when
                        ' WertsichSteuerung is 2.
                        If Me.rdLeerZsBeDaten.Checked Then
                            infoString1 = infoString1 & inpZSVerwendung.Text
                            infoString2 = inpZSVerwendung.Text
                        Else
                            If nDatenzeile("BeTypus") = 1 Then
                                infoString1 = infoString1 & "Wohnbeitrag"
                                infoString2 = "Wohnbeitrag"
                            Else
                                infoString1 = infoString1 & "Vorschreibung"
                                infoString2 = "Vorschreibung"
                            End If
                            If WertsichSteuerung = 2 Then
                                infoString1 = infoString1 & " Nachverrechnung"
                            End If
                        End If

                        If Not Me.rdLeerZsBeDaten.Checked Then
                            ' The month appears as MM.yyyy only for the year 2000 and as MM.yy for
                            ' every other year; the list variant also ends the line.
                            If Year(BeStatusDatum) = 2000 Then
                                infoString1 = infoString1 & " " & Format(BeStatusDatum, "MM.yyyy")
                                infoString2 = infoString2 & " " & Format(BeStatusDatum, "MM.yyyy") & vbNewLine
                            Else
                                infoString1 = infoString1 & " " & Format(BeStatusDatum, "MM.yy")
                                infoString2 = infoString2 & " " & Format(BeStatusDatum, "MM.yy") & vbNewLine
                            End If

                        End If

                        ' "\par" marks a paragraph break in the RTF text, while vbNewLine only
                        ' formats the source string; the plain list text in infoString2 uses
                        ' vbNewLine alone.
                        infoString1 = infoString1 & " für " & Trim(EmpfängerName) & "\par" & vbNewLine
                        infoString1 = infoString1 & "Datum: " & Format(Now, "dd.MM.yyyy")

                        ' für rdLeerZsMitBetr neue Reihung in ldefault.lst
                        If subBnNr > 10000 Then
                            subBnNr = Format(subBnNr, "00")
                            infoString1 = infoString1 & ", ReNr:*" & Format(objekt, "00000") & "-" & Format(beNr, "0000") & "-" & Format(subBnNr, "00") & "/" & Format(BeStatusDatum, "MM.yy")
                            infoString2 = infoString2 & "ReNr:*" & Format(objekt, "00000") & "-" & Format(beNr, "0000") & "-" & Format(subBnNr, "00") & "/" & Format(BeStatusDatum, "MM.yy") & vbNewLine
                        Else
                            ' für rdLeerZsMitBetr - neue Reihung in ldefault.lst
                            infoString1 = infoString1 & ", ReNr:" & Format(objekt, "00000") & "-" & Format(beNr, "0000") & "-" & Format(subBnNr, "00") & "/" & Format(BeStatusDatum, "MM.yy")
                            infoString2 = infoString2 & "ReNr:" & Format(objekt, "00000") & "-" & Format(beNr, "0000") & "-" & Format(subBnNr, "00") & "/" & Format(BeStatusDatum, "MM.yy") & vbNewLine
                        End If
                        infoString2 = infoString2 & "Datum: " & Format(Now, "dd.MM.yyyy")
                        infoString1 = infoString1 & "\par" & vbNewLine
                        infoString1 += "UID-Nr: " & Space(1) & ObjData.Rows(0)("ObjUID")

                        ' A DVR of 0 or 999999 is left out of the RTF text, but the plain list
                        ' text written below always includes it.
                        If MaData.Rows(0)("MandDVR") = 0 Or MaData.Rows(0)("MandDVR") = 999999 Then
                            infoString1 = infoString1 & ""
                        Else
                            infoString1 += ", Dvr: " & MaData.Rows(0)("MandDVR")
                        End If

                        ' Slips without direct debit show the same customer data field as
                        ' Zahlungsref, in bold.
                        If Not istEinzugZahlschein Then
                            infoString1 = infoString1 & "\par" & vbNewLine & "\b Für Telebanking: Kundendatenfeld: " & MehrzweckfeldBilden(objekt, beNr, subBnNr, BeStatusDatum) & "\b0\f1\fs22\par}"
                        Else
                            If rdLeerZsBeDaten.Checked Then
                                infoString1 = infoString1 & "\par" & vbNewLine & "\b Für Telebanking: Kundendatenfeld: " & MehrzweckfeldBilden(objekt, beNr, subBnNr, BeStatusDatum) & "\b0\f1\fs22\par}"
                            Else
                                infoString1 = infoString1 & "\par" & vbNewLine & "\b EINZUG AKTIV - KEINE EINZAHLUNG NOTWENDIG \b0\f1\fs22\par}"
                            End If
                        End If
                        newRow("VerwZweck") = infoString1

                        infoString2 += vbNewLine & "UID-Nr: " & ObjData.Rows(0)("ObjUID") & vbNewLine
                        infoString2 += "Dvr: " & MaData.Rows(0)("MandDVR")
                        newRow("VerwZweckListe1") = infoString2

                        ' Amount lines in VerwZweckListe2 are built only for normal slips; for the
                        ' other slip types the list contains at most the credit line added later.
                        If (Me.rdNormalZs.Checked) Then
                            If SteuerHVZahlscheinKz = 1 Then

                                ' Start YMV aufbereiten, abhängig von Einstellungen
                                If (durchlaufStart = 0 Or Art <> frmZahlscheinDruck.ZahlscheinArt.Quartalsset) And maxDurchlauf < 2 Then
                                    aktVonNachverr = bezDatum
                                    durchlaufStart = durchlaufStart + 1
                                ElseIf durchlaufStart = 3 And Art = frmZahlscheinDruck.ZahlscheinArt.Quartalsset Then
                                    aktVonNachverr = bezDatum
                                    durchlaufStart = 1
                                Else
                                    If durchlaufStart > 0 And Not bezDatum.Day = 1 And Art = frmZahlscheinDruck.ZahlscheinArt.Quartalsset Then
                                        aktVonNachverr = DateAdd("M", durchlaufStart, CDate("01." & bezDatum.Month & "." & bezDatum.Year))
                                    Else
                                        aktVonNachverr = DateAdd("M", durchlaufStart, bezDatum)
                                    End If
                                    durchlaufStart = durchlaufStart + 1
                                End If
                                ' The range always ends on the last day of the start month.
                                aktBisNachverr = funktionen.dhLastDayinMonth(aktVonNachverr)

                                Dim guthabenAPA As Boolean
                                guthabenAPA = IIf(WertsichSteuerung = 2, True, False)
                                Dim indBeAuszugdBez As Boolean
                                ' OpData is read right after this call, with one pass per row for
                                ' the selected month range.
                                indBeAuszugdBez = VorschreibungenSelectSubBn(nDatenzeile, objekt, beNr, subBnNr, VoGeteilt, guthabenAPA, aktVonNachverr, aktBisNachverr, chkDatumVal)

                                ' alles rücksetzen
                                VorschrMWST1(0, 0) = 0
                                VorschrMWST1(0, 1) = 0
                                VorschrMWST1(10, 0) = 0
                                VorschrMWST1(10, 1) = 0
                                VorschrMWST1(20, 0) = 0
                                VorschrMWST1(20, 1) = 0

                                Dim VorschrIndex1 As Integer = 0
                                ' The net, gross and VAT totals are cleared before the itemised
                                ' rows are added up. BeVorschrZeileBildenSubBn is called once per
                                ' OpData row with a running index; non-Standard slips also pass
                                ' the recipient name and pass number.
                                If OpData.Rows.Count > 0 Then
                                    PoNettoSummeBn2 = 0
                                    PoBruttoSummeBn2 = 0
                                    PoUstSummeBn2 = 0

                                    For Each PoRow1 As DataRow In OpData.Rows

                                        If Art = frmZahlscheinDruck.ZahlscheinArt.Standard Then
                                            BeVorschrZeileBildenSubBn(nDatenzeile, objekt, beNr, subBnNr, BeStatusDatum, MaData.Rows(0)("MandMonStatusDatum"), objStatDatum, VorschrIndex1, "", 0)
                                        Else
                                            BeVorschrZeileBildenSubBn(nDatenzeile, objekt, beNr, subBnNr, BeStatusDatum, MaData.Rows(0)("MandMonStatusDatum"), objStatDatum, VorschrIndex1, EmpfängerName, durchlaufZaehler)
                                        End If

                                        ' A cancellation flag set during line building ends the
                                        ' whole method at once; the slip for the current pass is
                                        ' not added.
                                        If VerarbeitungAbgebrochen Then Return
                                        VorschrIndex1 += 1
                                    Next
                                End If

                                ' For an undivided period, the fixed amounts are recomputed with
                                ' flag 1 and the printed net is taken from the
                                ' BeVorschreibNettoFix field.
                                If Not VoGeteilt Then
                                    vReturnFix = BeVorschrErrechnungOhneVarSubBn(objekt, beNr, subBnNr, 1, BeStatusDatum)
                                    VorschreibBruttoFix = vReturnFix(0)
                                    VorschreibNettoFix = vReturnFix(1)
                                    DruckNettoFix = BeVorschreibNettoFix
                                End If

                                ' in verwZweck Zeile 1  wird nur die Gesamtsumme gebracht !!
                                If VoGeteilt And (Art = frmZahlscheinDruck.ZahlscheinArt.Quartalsset) And Not applDatumOhneVariable And Not rdLeerZsBeDaten.Checked Then
                                    VerwendungszweckList2 = "Netto:         " + vbTab + vbTab + Format(PoNettoSummeBn2, "####,##0.00") + vbNewLine
                                    DruckBruttoFix = PoNettoSummeBn2
                                Else
                                    VerwendungszweckList2 = "Netto:         " + vbTab + vbTab + Format(DruckNettoFix, "####,##0.00") + vbNewLine
                                    DruckBruttoFix = DruckNettoFix
                                End If

                                ' Each VAT rate up to MaxUstSatz1 with a non-zero column 1 gets a
                                ' line showing column 1 and column 0, and column 0 is added onto
                                ' the net to give the gross. For a month with nothing to collect,
                                ' zeros are printed and nothing is added.
                                For i = 0 To MaxUstSatz1
                                    If VorschrMWST1(i, 1) <> 0 Then
                                        If Not Me.rdLeerZsBeDaten.Checked And applDatumOhneVariable Then
                                            VerwendungszweckList2 += "USt: " & Str(i) & "%   " + Format(0, "####,##0.00") + "   " + Format(0, "####,##0.00") + vbNewLine
                                        Else
                                            VerwendungszweckList2 += "USt: " & Str(i) & "%   " + Format(VorschrMWST1(i, 1), "####,##0.00") + "   " + Format(VorschrMWST1(i, 0), "####,##0.00") + vbNewLine
                                            DruckBruttoFix = DruckBruttoFix + VorschrMWST1(i, 0)
                                        End If

                                    End If
                                Next i

                                VorschrMWST1(0, 0) = 0
                                VorschrMWST1(0, 1) = 0
                                VorschrMWST1(10, 0) = 0
                                VorschrMWST1(10, 1) = 0
                                VorschrMWST1(20, 0) = 0
                                VorschrMWST1(20, 1) = 0

                            Else
                                ' With a tax flag other than 1, the list shows the net and the
                                ' gross-net difference as the exempt amount; DruckBruttoFix
                                ' already equals the net from the substitution above.
                                VerwendungszweckList2 = "Netto:         " + vbTab + vbTab + Format(DruckNettoFix, "####,##0.00") + vbNewLine
                                VerwendungszweckList2 = VerwendungszweckList2 + "Ust Befreiung" + vbTab + Format(SummeVorschreibung, "####,##0.00")
                            End If
                            VerwendungszweckList2 = VerwendungszweckList2 + "Brutto:            " + Format(DruckBruttoFix, "####,##0.00")
                        End If
                        ' The credit reduces the payable amount. With gross 80 and credit 100 the
                        ' result is -20, which prints asterisks and carries 20 into the next slip;
                        ' a result of exactly 0 also prints asterisks.
                        BruttosummeRestHVOrig = DruckBruttoFix - restguth
                        If BruttosummeRestHVOrig < 0 Then
                            restguthabengrößer1 = True
                        ElseIf BruttosummeRestHVOrig = 0 Then
                            applDatumOhneVariable = True
                        End If

                        ' The credit is listed with its sign reversed.
                        If Not restguth = 0 Then
                            VerwendungszweckList2 = VerwendungszweckList2 & vbNewLine & "Restguthaben:      " & Format(restguth * -1, "####,##0.00")
                        End If

                        newRow("VerwZweckListe2") = VerwendungszweckList2

                        ' für resMitwZs
                        If rdLeerZsBeDaten.Checked Then
                            ' For tenant-data empty slips, the amount typed into inpZSBetrag
                            ' replaces the calculated one and is always printed in figures.
                            BruttosummeRestHVOrig = inpZSBetrag.Text
                        End If

                        If istEinzugZahlschein Or restguthabengrößer1 Or applDatumOhneVariable Then
                            If Me.rdLeerZsBeDaten.Checked Then
                                newRow("Betrag") = BruttosummeRestHVOrig
                            Else
                                newRow("Betrag") = "****************"
                            End If
                        Else
                            newRow("Betrag") = BruttosummeRestHVOrig
                        End If

                        newRow("Kontoinhaber") = EmpfängerName
                        newRow("Adresse") = EmpfängerStr
                        newRow("UID") += Uid

                        ' Letter-style slips (every Art other than Standard) also get a salutation
                        ' and two subject lines.
                        If Art <> frmZahlscheinDruck.ZahlscheinArt.Standard Then
                            'gebotenen Anrede aufbereiten
                            newRow("Anrede") = funktionen.AnredeBildenAdrNr(Info, nDatenzeile("SubAdressNummer"), True)
                            newRow("KeinNameNachAnrede") = funktionen.KeinNameNachAnrede
                            'BetreffZeilen füllen

                            Dim BetrZeile1 As String = ""
                            Dim BetrZeile2 As String
                            With ObjData.Rows(0)
                                If Not IsDBNull(.Item("ObjReName")) Then
                                    If .Item("ObjReName") <> "" Then
                                        BetrZeile1 += ObjData.Rows(0)("ObjReName") & ","
                                    End If
                                End If

                                If Not IsDBNull(.Item("ObjReOrt")) Then
                                    If .Item("ObjReOrt") <> Nothing Then
                                        BetrZeile1 += .Item("objrepost") & " " & .Item("objreort")
                                    Else
                                        BetrZeile1 += ","
                                    End If
                                End If

                                If Not IsDBNull(.Item("ObjReStr")) Then
                                    If .Item("objrestr") <> Nothing Then
                                        BetrZeile1 += .Item("objrestr")
                                    Else
                                        BetrZeile1 = BetrZeile1 & ""
                                    End If
                                End If

                                If Not IsDBNull(.Item("ObjUID")) Then
                                    BetrZeile1 += "UID: " & .Item("ObjUID")
                                End If
                            End With

                            ' Betreff Zeile 2: Sub-BNummer, Bezugsdatum,Verrechm
                            BetrZeile2 = ""
                            ' A property text longer than 500 characters sets textVerkleinern;
                            ' nothing in this method clears the flag again.
                            If nDatenzeile("BeTypus") = 1 Then
                                newRow("ObjektText") = objTexteEigent.DruckText(objekt, chkSubBns.Checked)
                                If Not newRow.IsNull("ObjektText") Then
                                    If newRow("ObjektText").ToString.Length > 500 Then
                                        textVerkleinern = True
                                    End If
                                End If
                                BetrZeile2 += "Wohnbeitrag"
                            Else
                                newRow("ObjektText") = objTexteMieter.DruckText(objekt, chkSubBns.Checked)
                                If Not newRow.IsNull("ObjektText") Then
                                    If newRow("ObjektText").ToString.Length > 500 Then
                                        textVerkleinern = True
                                    End If
                                End If
                                BetrZeile2 += "Vorschreibung"
                            End If

                            If WertsichSteuerung = 2 Then
                                BetrZeile2 += " Nachverrechnung"
                            End If

                            If Art = frmZahlscheinDruck.ZahlscheinArt.Quartalsset Then
                                BetrZeile2 = BetrZeile2 & " " & Format(QuSetPerDatum, "MM.yyyy") & ","
                            Else
                                BetrZeile2 = BetrZeile2 & " " & Format(BeStatusDatum, "MM.yyyy") & ","
                            End If

                            BetrZeile2 = BetrZeile2 + "Verr-Nr:" + Format(objekt, "00000") + "-" + Format(beNr, "0000") + "-" + Format(subBnNr, "00")

                            BetrZeile2 += ", " & "Dvr: " & MaData.Rows(0)("MandDVR") & vbNewLine
                            BetrZeile2 += funktionen.getAnschriftOhnePlzOrt(nDatenZeileEzU("SubAdressNummer"), Info, False)
                            ' A trailing "/" is removed together with the character before it,
                            ' since the last two characters are cut.
                            If BetrZeile2.EndsWith("/") Then
                                BetrZeile2 = BetrZeile2.Substring(0, BetrZeile2.Length - 2)
                            End If

                            newRow("BetreffZeile1") = BetrZeile1
                            newRow("BetreffZeile2") = BetrZeile2

                        End If

                        ' gesamte Zeile ergibt ocrb
                        newRow("OCRB") = Format(BruttosummeRestHVOrig * 100, "00000000000") + "<"
                        newRow("ZahlscheinID") = GedruckteZSgesamt
                        ÜbergabeTabelle.Rows.Add(newRow)

                        GedruckteZSgesamt += 1
                        ' Only a negative result carries over, and only as a positive credit;
                        ' otherwise the next slip starts with no credit.
                        restguth = IIf(BruttosummeRestHVOrig < 0, BruttosummeRestHVOrig * -1, 0)

                        ' in den folgenden Monaten wird der Restbetrag nicht mehr berücksichtigt !
                        BeStatusDatum = DateSerial(Year(BeStatusDatum), Month(BeStatusDatum) + 1, 1)
                    Next
                End If
            Next

        Catch ex As Exception
            ' Every exception in the run ends up here, tagged with this procedure's name; the rows
            ' added before it stay in ÜbergabeTabelle.
            err.ProgrammName = "frmZahlscheinDruck, in TabelleFüllenSubBn"
            err.VbStandardFehler(ex)
        End Try

    End Sub

#End Region
End Class
