' Builds ÜbergabeTabelle, the row source for printing payment slips, with one row per slip for
' each tenant row in BeData that is not on the blocked-object list. For each tenant the method
' reloads object data only when the object number changes. It works out the billing period from
' the status date and the move-in and move-out dates, and gets the monthly amounts from
' BeVorschrErrechnung. It then adds one to three slip rows, each with RTF and plain-text purpose
' lines, a net/tax/gross breakdown, the amount due after any remaining credit, OCR and QR data.
' Much of the state is shared through class-level fields such as ObjData, OpData, the VorschrMWST
' tables and the fixed prescription amounts, so the call order inside the slip loop matters.
Partial Public Class frmZahlscheinDruck
    Inherits quariRa.hvwStandardForm

''' <summary>
''' With the plain blank-slip option selected, LeerZSohneBe handles everything and nothing below
''' runs; otherwise every tenant row in BeData is processed in order and may add rows to
''' ÜbergabeTabelle.
''' </summary>
Private Sub TabelleFüllen()
    Try
        If rdLeerZs.Checked = True Then
            LeerZSohneBe()
            Exit Sub
        End If

        Dim drZS As DataRow
        Dim Summenkopf As DataRow
        Dim ObjNrPruefung As Integer
        Dim BeObjNr As Integer, BeNr As Integer, BnNummer As Integer
        Dim Havier As Integer
        Dim ZähleZSproBe As Integer
        Dim anzZsADruck As Integer
        Dim BnBezugsdatumTyp As Integer
        Dim VonBisCheck As Integer
        Dim BnMwstAusWeis As Integer
        Dim monVorgeschrAnzahl As Integer
        Dim VorschrerstellungVonObjektNr As Integer
        Dim ii As Integer
        Dim Empfänger As String
        Dim BnGUID As String
        Dim VersandAnschrift As String
        Dim VerwendungsZweck As String
        Dim zVerwendung As String
        Dim zTemp As String
        Dim vorschrDatum As Date
        Dim monatsStatDat As Date
        Dim VonDatum As Date
        Dim zVonDatum As Date
        Dim zBisDatum As Date
        Dim zVonBisDatum As Date
        Dim BisDatum As Date
        Dim datumZVon As Date
        Dim datumZBis As Date
        Dim VorschrDatumLO As Date
        Dim bnAusDat As Date
        Dim Vorschreibung() As Decimal
        Dim vorschreibungOhneVar() As Decimal
        Dim MonatsNetto As Decimal
        Dim MonatsMwSt As Decimal
        Dim nachverVorschrOhneVariable As Decimal
        Dim nachverMwStOhneVariable As Decimal
        Dim zMonatsNetto As Object
        Dim zMonatsBrutto As Object
        Dim ezEinzug As Boolean
        Dim ZSohneBetrag As Boolean
        Dim keinSollWoNachverr As Boolean
        Dim ZskeinGuthaben As Boolean
        Dim ezEinzugsRechnung As Boolean
        Dim bnRow As DataRow
        Dim rgRow As DataRow
        Dim IbanNr As String = ""
        Dim BicCode As String = ""
        Dim AnschriftBn As String = ""
        Dim MandatsName As String = ""
        Dim MonatsBetrag As Decimal = 0
        Dim MoatsbetragOhneMwSt As Decimal = 0
        Dim bezSoll As Decimal = 0
        Dim NochZuZahlen As Decimal = 0
        Dim OpKorrekturBtrg As Decimal = 0
        ' The tax-rate bounds and the running slip counter are reset once per call, so
        ' ZahlscheinID values start again at 0 each time the table is filled.
        MaxUstSatz = 0
        MaxUstSatz1 = 0
        GedruckteZSgesamt = 0
        ' The local variables declared above are not reset between tenants unless this loop resets
        ' them, so values such as IbanNr and BicCode can carry over from the previous tenant when
        ' a column is null.
        For Each drZS In BeData.Rows
            ' The blocked-object list is built lazily: if it is still Nothing it is created once,
            ' and any tenant whose object number is in it is skipped entirely.
            ObjNrPruefung = CInt(drZS.Item("BeObjNr"))
            ' Ignorierte Objekte (z.B. Rechnung bereits eingegangen) überspringen
            If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
            End If
            If Not (GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing) AndAlso GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(ObjNrPruefung) = True Then
                Continue For
            End If

            ' A null remaining credit counts as zero; any other value is subtracted from the first
            ' slip's total and may carry over to later slips.
            If drZS.IsNull("BeRestguth") = True Then
                OpKorrekturBtrg = 0.0
            Else
                OpKorrekturBtrg = CDec(drZS.Item("BeRestguth"))
            End If

            ' Per-tenant flags and counters are cleared here; monVorgeschrAnzahl in particular
            ' must start at 0 because it drives the month offsets of the slips further down.
            AnschriftBn = ""
            Havier = 0
            monVorgeschrAnzahl = 0
            ZSohneBetrag = False
            keinSollWoNachverr = False
            ZskeinGuthaben = False
            Vorschreibung = Nothing
            MonatsNetto = 0
            MonatsMwSt = 0
            BeObjNr = CInt(drZS.Item("BeObjNr"))
            BeNr = CInt(drZS.Item("BeBeNr"))
            BnNummer = CInt(drZS.Item("BnBnNr"))

            VoGeteilt = False
            ' The label shows the tenant key padded as 5-4-2 digits, e.g. object 12, unit 3,
            ' tenant 1 gives "00012-0003-01"; DoEvents keeps the form responsive during the long
            ' loop.
            lblProgress.Text = "Verarbeite Bestandnehmer... " & Format(BeObjNr, "00000") & "-" & Format(BeNr, "0000") & "-" & Format(BnNummer, "00")
            progBar.PerformStep()
            Application.DoEvents()
            ' nur Objektwechsel
            If VorschrerstellungVonObjektNr <> BeObjNr Then
                ' ObjData is only reloaded when the object number differs from the last one
                ' loaded, so consecutive tenants of the same object share one query; unsorted
                ' input just reloads more often.
                ObjSelect(BeObjNr)
                VorschrerstellungVonObjektNr = BeObjNr
            End If
            ' If no object record exists, the tenant gets no slips.
            If ObjData.Rows.Count = 0 Then Continue For
            ' Setzen Statusdatum
            If chkIndMonStat.Checked = True Then
                ' The entered month text is prefixed with "01." and converted implicitly to a
                ' date, e.g. "03.2024" becomes 1 March 2024; the period end is the last day of
                ' that month.
                vorschrDatum = "01." & inpMonStatInd.Text
                zVonDatum = "01." & inpMonStatInd.Text
                zBisDatum = funktionen.dhLastDayinMonth(zVonDatum)
            Else
                ' Without the individual month option, the object's status date sets the period;
                ' the same month end rule applies.
                vorschrDatum = CDate(ObjData.Rows(0).Item("ObjHvStatusDatum"))
                zVonDatum = CDate(ObjData.Rows(0).Item("ObjHvStatusDatum"))
                zBisDatum = funktionen.dhLastDayinMonth(zVonDatum)
            End If

            ' For quarter sets the first month is kept so that the subject line can show the
            ' quarter's start month rather than each slip's own month.
            If Art = ZahlscheinArt.Quartalsset Then QuSetPerDatum = zVonDatum
            rgRow = drZS
            ' chkDate classifies the move-in and move-out dates against the period; the code it
            ' returns selects every date split below.
            BnBezugsdatumTyp = funktionen.chkDate(CDate(rgRow.Item("Bnbezugsdatum")), CDate(rgRow.Item("BnAuszugsDatum")), zVonDatum, zBisDatum)
            rgRow = Nothing
            ' Codes 11 and 12, or a tenant name containing "LEER" in any case, mark the tenant as
            ' getting no amount, which means no slip rows at all.
            If (BnBezugsdatumTyp = 11 Or BnBezugsdatumTyp = 12) Or InStr(UCase(drZS.Item("BnName")), "LEER") Then
                ZSohneBetrag = True
            End If
            ' Verwendungszweck Berechnung
            VonDatum = zVonDatum

            ' Bestimmen der Vorschreibungs Vor-Nachtagsdatum
            If (BnBezugsdatumTyp = 32 Or BnBezugsdatumTyp = 42 Or BnBezugsdatumTyp = 31 Or BnBezugsdatumTyp = 41) Then
                ' For codes 31, 32, 41 and 42 the calculation start moves: an empty or pre-1900
                ' move-in date gives 1 January 2000, otherwise the period is split.
                If (drZS.Item("BnBezugsdatum") = #12:00:00 AM# Or
                    drZS.Item("BnBezugsdatum") <= #1/1/1900#) Then
                    zVonDatum = DateValue("01-01-2000")
                Else
                    VoGeteilt = True
                    ' Codes 31 and 41 start at the first of the move-out month, or 31 December
                    ' 2099 if no move-out date is set; codes 32 and 42 start at the move-in date
                    ' itself.
                    If BnBezugsdatumTyp = 31 Or BnBezugsdatumTyp = 41 Then
                        If (drZS.Item("BnAuszugsdatum") = #12:00:00 AM# Or
                                    drZS.Item("BnAuszugsdatum") <= #1/1/1900#) Then
                            zVonDatum = DateValue("31.12.2099")
                        Else
                            zVonDatum = DateSerial(Year(drZS.Item("BnAuszugsdatum")),
                                                            Month(drZS.Item("BnAuszugsdatum")), 1)
                        End If
                    Else
                        zVonDatum = CDate(drZS.Item("BnBezugsdatum"))
                    End If
                End If
            End If

            ' Havier was set to 0 for this tenant, so whenever the period is split the end date
            ' becomes the move-out date; otherwise it is the month end of the start date.
            If VoGeteilt And Havier = 0 Then
                zBisDatum = drZS.Item("BnAuszugsDatum")
                Havier = Havier + 1
            Else
                zBisDatum = funktionen.dhLastDayinMonth(zVonDatum)
            End If

            ' monatlichen Zahlschein Drucken
            Vorschreibung = BeVorschrErrechnung(BeObjNr, BeNr, BnNummer, CBool(IIf(WertsichSteuerung = 2, True, False)),
                                            zVonDatum, zBisDatum, BnBezugsdatumTyp)

            ' A missing result ends the whole method, not just this tenant; slips already added
            ' stay in the table.
            If Vorschreibung Is Nothing Then Exit Sub

            ' Element 0 and element 1 of the result are kept both as decimals and as Object
            ' copies; the copies are what the first slip uses and may be overwritten there.
            MonatsNetto = Vorschreibung(0)
            MonatsMwSt = Vorschreibung(1)
            zMonatsNetto = MonatsNetto
            zMonatsBrutto = MonatsMwSt

            ' A zero first element means there is nothing to charge, so no slips are produced for
            ' this tenant.
            If MonatsNetto = 0 Then
                ZSohneBetrag = True
            End If

            ' The split start was only needed for the calculation call, so the start date goes
            ' back to the status month start before the slip loop.
            zVonDatum = VonDatum

            ' For the WertsichSteuerung = 2 mode the fixed part is recalculated with flag 0, and a
            ' non-positive amount suppresses the slips unless the credit option is ticked.
            If WertsichSteuerung = 2 Then
                s = 1
                ' When that mode is off, the same recalculation runs with flag 1.
                vorschreibungOhneVar = BeVorschrErrechnungOhneVar(BeObjNr, BeNr, BnNummer, 0, vorschrDatum)
                nachverVorschrOhneVariable = vorschreibungOhneVar(0)
                nachverMwStOhneVariable = vorschreibungOhneVar(1)
                If (chkGuthabenBkNachv.Checked = False And
                            zMonatsNetto <= 0) Then
                    ZSohneBetrag = True
                End If
            Else
                s = 0
                vorschreibungOhneVar = BeVorschrErrechnungOhneVar(BeObjNr, BeNr, BnNummer, 1, vorschrDatum)
                nachverVorschrOhneVariable = vorschreibungOhneVar(0)
                nachverMwStOhneVariable = vorschreibungOhneVar(1)
            End If

            With drZS
                ezEinzug = False
                ' Direct debit applies only when EzEinzugKz is present and equal to 1; it later
                ' replaces the amount with asterisks and the banking note with a debit notice.
                If Not IsDBNull(.Item("EzEinzugKz")) Then
                    If .Item("EzEinzugKz") = 1 Then
                        ezEinzug = True
                    End If
                End If

                ' The object status date is kept separately because vorschrDatum is advanced month
                ' by month inside the slip loop.
                monatsStatDat = CDate(ObjData.Rows(0).Item("ObjHvStatusDatum"))
                bnAusDat = .Item("BnAuszugsDatum")
                ' A null tenant UID becomes an empty string, which is later appended to the row's
                ' UID column.
                BnGUID = IIf(IsDBNull(.Item("BNUID")), "", .Item("BNUID"))
                VersandAnschrift = ""
                ' Zusammensetzen und Prüfen: Bestandnehmer, Zahlungsempfänger
                ' Versandadresse und Anschrift
                If IsDBNull(.Item("VersandAdrNr")) Then
                    ' Without a separate mailing address number, both the postal address and the
                    ' account holder name come from the tenant's own address.
                    AnschriftBn = funktionen.getAdresse(CInt(.Item("AdressNummer")), Info, True, False)
                    MandatsName = funktionen.getAdressName(CInt(.Item("AdressNummer")), Info, True, False, False)
                Else
                    If Len(.Item("VersandAdrNr")) = 0 Then
                        AnschriftBn = funktionen.getAdresse(CInt(.Item("AdressNummer")), Info, True, False)
                        MandatsName = funktionen.getAdressName(CInt(.Item("AdressNummer")), Info, True, False, False)
                    Else
                        ' With a mailing address the slip is addressed there, and the tenant's own
                        ' address is kept in VersandAnschrift for the "für" part of the purpose
                        ' text.
                        AnschriftBn = funktionen.getAdresse(CInt(.Item("VersandAdrNr")), Info, True, False)
                        MandatsName = funktionen.getAdressName(CInt(.Item("VersandAdrNr")), Info, True, False, False)
                        VersandAnschrift = funktionen.getAdresse(CInt(.Item("AdressNummer")), Info, True, False)
                    End If
                End If

                ' Verarbeitungsdatum
                If chkIndMonStat.Checked = True Then vorschrDatum = "01." & inpMonStatInd.Text Else vorschrDatum = monatsStatDat

                ' A missing IBAN or BIC shows a five-second error balloon and suppresses this
                ' tenant's slips; the rest of the run continues.
                If IsDBNull(ObjData.Rows(0).Item("ObjMiIBAN")) Then
                    ZSohneBetrag = True
                    Info.NotifyService.ShowBalloonTip(5 * 1000, "Fehler", "Für das Objekt " & Format(BeObjNr, "00000") &
                                                               " wurde kein IBAN angegeben. Zahlscheindruck ist nicht möglich.",
                                                               ToolTipIcon.Error)
                Else
                    IbanNr = ObjData.Rows(0).Item("ObjMiIBAN")
                End If

                If IsDBNull(ObjData.Rows(0).Item("ObjMiBIC")) Then
                    ZSohneBetrag = True
                    Info.NotifyService.ShowBalloonTip(5 * 1000, "Fehler", "Für das Objekt " & Format(BeObjNr, "00000") &
                                                               " wurde kein BIC angegeben. Zahlscheindruck ist nicht möglich.",
                                                               ToolTipIcon.Error)
                Else
                    BicCode = ObjData.Rows(0).Item("ObjMiBIC")
                End If

                ' The recipient is the trimmed account name of the object and is the same on every
                ' slip of the tenant.
                Empfänger = Trim(ObjData.Rows(0).Item("ObjMikoBezeich"))

                ' Errechnung des jeweiligen Betrages
                If ZSohneBetrag = False Then

                    ' The number of slips per tenant comes from the checked radio button's caption
                    ' for standard slips, 1 for month sets and notices, and 3 for quarter sets.
                    ZähleZSproBe = 0
                    If Art = ZahlscheinArt.Standard Then
                        For Each rb As RadioButton In grpAnzahlAuswahl.Controls
                            If rb.Checked Then anzZsADruck = CInt(rb.Text)
                        Next
                    ElseIf Art = ZahlscheinArt.Monatsset Or Art = ZahlscheinArt.Verständigung Then
                        anzZsADruck = 1
                    ElseIf Art = ZahlscheinArt.Quartalsset Then
                        anzZsADruck = 3
                    End If

                    ' Each pass builds one slip row; per-slip flags are cleared first because each
                    ' month is judged on its own.
                    For ZähleZSproBe = 1 To anzZsADruck
                        keinSollWoNachverr = False
                        ZskeinGuthaben = False
                        Summenkopf = ÜbergabeTabelle.NewRow
                        ' Adresse und Anschrift
                        Summenkopf.Item("Empfänger") = Empfänger
                        Summenkopf.Item("IBAN") = IbanNr
                        Summenkopf.Item("BIC") = BicCode

                        ' The VAT display setting is read per slip but comes from the tenant row,
                        ' so it is the same for all slips of the tenant.
                        BnMwstAusWeis = CInt(drZS.Item("BnMwstAusweis"))
                        ' First slip: MonatsBetrag is element 0 minus element 1. With the results
                        ' 120 and 100 it is 20, and with display setting 1 the gross is 120 and
                        ' bezSoll is 100. Any other setting sets both to 100.
                        If ZähleZSproBe = 1 Then
                            'erste Zahlschein
                            MonatsBetrag = zMonatsNetto - zMonatsBrutto
                            If BnMwstAusWeis <> 1 Then zMonatsNetto = zMonatsBrutto
                            MoatsbetragOhneMwSt = zMonatsNetto
                            bezSoll = zMonatsBrutto
                        Else
                            ' On later slips of a split period, the month is moved on by
                            ' monVorgeschrAnzahl from the start month and the tenant dates are
                            ' classified again for that month.
                            If VoGeteilt Then
                                'variablen Werte weiterzählen
                                datumZVon = DateAdd("M", monVorgeschrAnzahl, CDate("01." & zVonDatum.Month & "." & zVonDatum.Year))
                                ' The recheck uses full calendar months, so the split flag is
                                ' cleared first and only set again if the new month is still a
                                ' move-in or move-out month.
                                datumZBis = funktionen.dhLastDayinMonth(datumZVon)
                                BnBezugsdatumTyp = funktionen.chkDate(CDate(.Item("Bnbezugsdatum")), CDate(.Item("BnAuszugsDatum")), datumZVon, datumZBis)
                                VoGeteilt = False
                                If (BnBezugsdatumTyp = 32 Or BnBezugsdatumTyp = 42 Or BnBezugsdatumTyp = 31 Or BnBezugsdatumTyp = 41) Then
                                    If (drZS.Item("BnBezugsdatum") <= DateValue("01.01.1900") Or
                                        drZS.Item("BnBezugsDatum") <= DateValue("01.01.1900")) Then
                                        zVonDatum = DateValue("01-01-2000")
                                    Else
                                        VoGeteilt = True
                                        If BnBezugsdatumTyp = 31 Or BnBezugsdatumTyp = 41 Then
                                            If (drZS.Item("BnAuszugsdatum") <= DateValue("01.01.1900") Or
                                                drZS.Item("BnAuszugsdatum") <= DateValue("01.01.1900")) Then
                                                zVonDatum = DateValue("31.12.2099")
                                            Else
                                                zVonDatum = DateSerial(Year(drZS.Item("BnAuszugsdatum")),
                                                                                    Month(drZS.Item("BnAuszugsdatum")), 1)
                                            End If
                                        Else
                                            zVonDatum = CDate(drZS.Item("BnBezugsdatum"))
                                        End If
                                    End If
                                End If
                            End If
                            ' After a move-out month (codes 31 and 41), later slips carry zero
                            ' amounts and the tax table is recreated empty with 26 rate rows.
                            If BnBezugsdatumTyp = 31 Or BnBezugsdatumTyp = 41 Then
                                MonatsBetrag = 0.0
                                MoatsbetragOhneMwSt = 0.0
                                bezSoll = 0.0

                                BeVorschreibBruttoFix = 0.0
                                BeVorschreibNettoFix = 0.0
                                ReDim VorschrMWST(25, 1)
                            Else
                                ' Otherwise the later slip takes the class-level fixed gross and
                                ' net amounts as they are at this point, using the same display
                                ' rule as the first slip.
                                MonatsBetrag = BeVorschreibBruttoFix - BeVorschreibNettoFix
                                If BnMwstAusWeis <> 1 Then BeVorschreibBruttoFix = BeVorschreibNettoFix
                                MoatsbetragOhneMwSt = BeVorschreibBruttoFix
                                bezSoll = BeVorschreibNettoFix
                            End If
                        End If

                        ' Without the credit option, every slip after the first is checked against
                        ' the tenancy dates of its own month.
                        If chkGuthabenBkNachv.Checked = False And
                            ZähleZSproBe > 1 Then
                            VorschrDatumLO = vorschrDatum
                            bnRow = drZS
                            ' VonBisCheck classifies the slip's month; code 11 marks a month with
                            ' no charge, which later prints zero tax lines and asterisks instead
                            ' of an amount.
                            VonBisCheck = funktionen.chkDate(CDate(bnRow.Item("Bnbezugsdatum")), CDate(bnRow.Item("BnAuszugsDatum")), vorschrDatum, funktionen.dhLastDayinMonth(vorschrDatum))
                            If (VonBisCheck = 42 Or VonBisCheck = 32) Then
                                vorschrDatum = CDate(bnRow.Item("Bnbezugsdatum"))
                            ElseIf VonBisCheck = 11 Then
                                keinSollWoNachverr = True
                            End If
                            bnRow = Nothing
                            ' vorschrDatum is restored to the value it had before the check, so
                            ' the slip keeps its own month for the reference and purpose text.
                            vorschrDatum = VorschrDatumLO
                            ' Codes below 23 zero all amounts and the tax table; higher codes
                            ' reuse the first calculation, with display setting 0 showing element
                            ' 1 as the gross.
                            If VonBisCheck < 23 Then
                                MonatsBetrag = 0.0
                                MoatsbetragOhneMwSt = 0.0
                                bezSoll = 0.0

                                BeVorschreibBruttoFix = 0.0
                                BeVorschreibNettoFix = 0.0
                                ReDim VorschrMWST(25, 1)
                            Else
                                zMonatsNetto = MonatsNetto
                                If BnMwstAusWeis = 0 Then zMonatsNetto = MonatsMwSt
                                zMonatsBrutto = MonatsMwSt
                                MoatsbetragOhneMwSt = zMonatsNetto
                                bezSoll = zMonatsBrutto
                            End If
                        End If

                        ' The split start is worked out again with the current code, because the
                        ' period block below computes each slip's start month from zVonDatum.
                        If BnBezugsdatumTyp = 32 Or BnBezugsdatumTyp = 42 Or BnBezugsdatumTyp = 31 Or BnBezugsdatumTyp = 41 Then
                            If (drZS.Item("BnBezugsdatum") <= DateValue("01.01.1900") Or
                                drZS.Item("BnBezugsDatum") <= DateValue("01.01.1900")) Then
                                zVonDatum = DateValue("01-01-2000")
                            Else
                                VoGeteilt = True
                                If BnBezugsdatumTyp = 31 Or BnBezugsdatumTyp = 41 Then
                                    If (drZS.Item("BnAuszugsdatum") <= DateValue("01.01.1900") Or
                                        drZS.Item("BnAuszugsdatum") <= DateValue("01.01.1900")) Then
                                        zVonDatum = DateValue("31.12.2099")
                                    Else
                                        zVonDatum = DateSerial(Year(drZS.Item("BnAuszugsdatum")),
                                                                        Month(drZS.Item("BnAuszugsdatum")), 1)
                                    End If
                                Else
                                    zVonDatum = CDate(drZS.Item("BnBezugsdatum"))
                                End If
                            End If
                        End If

                        ' RechnungsNr
                        Summenkopf.Item("Zahlungsref") = MehrzweckfeldBilden(BeObjNr, BeNr, BnNummer, vorschrDatum)
                        ' Betreffzeile Text
                        VerwendungsZweck = "{\rtf1\ansi\ansicpg1252\deff0\deflang3079{\fonttbl{\f0\fnil\fcharset0 Arial;}}{\*\generator Msftedit 5.41.21.2510;}\viewkind4\uc1\pard\sl240\slmult1\lang7\fs16\par" & vbNewLine
                        ' VerwendungsZweck collects the RTF version of the purpose text for the
                        ' form, while zVerwendung collects a plain-text version for the list.
                        zVerwendung = ""
                        zTemp = ""
                        ' In blank-slip-with-data mode the user's text replaces the fixed wording;
                        ' otherwise BeTypus 1 gives "Wohnbeitrag" and any other value gives
                        ' "Vorschreibung".
                        If rdLeerZsBeDaten.Checked = True Then
                            VerwendungsZweck = VerwendungsZweck & inpZSVerwendung.Text
                            zVerwendung = inpZSVerwendung.Text
                        Else
                            If drZS.Item("BeTypus") = 1 Then
                                VerwendungsZweck = VerwendungsZweck & "Wohnbeitrag"
                                zVerwendung = "Wohnbeitrag"
                            Else
                                VerwendungsZweck = VerwendungsZweck & "Vorschreibung"
                                zVerwendung = "Vorschreibung"
                            End If

                            ' The " Nachverrechnung" suffix goes only into the RTF text, not into
                            ' the plain-text version.
                            If WertsichSteuerung = 2 Then VerwendungsZweck = VerwendungsZweck & " Nachverrechnung"
                        End If

                        If Not rdLeerZsBeDaten.Checked Then
                            ' A month in the year 2000 is shown with a four-digit year, any other
                            ' with two digits, e.g. 03.2000 but 03.24.
                            If Year(vorschrDatum) = 2000 Then
                                VerwendungsZweck = VerwendungsZweck & " " & Format(vorschrDatum, "MM.yyyy")
                                zVerwendung = zVerwendung & " " & Format(vorschrDatum, "MM.yyyy") & vbNewLine
                            Else
                                VerwendungsZweck = VerwendungsZweck & " " & Format(vorschrDatum, "MM.yy")
                                zVerwendung = zVerwendung & " " & Format(vorschrDatum, "MM.yy") & vbNewLine
                            End If
                        End If

                        ' Without a separate mailing address, the name and a purpose-text address
                        ' are used; otherwise the tenant's address is flattened to one line by
                        ' turning line breaks into spaces.
                        If Trim(VersandAnschrift).Length = 0 Then
                            VerwendungsZweck = VerwendungsZweck & " für " & Trim(MandatsName) & " " _
                                           & funktionen.getAnrschiftMahnDruckVerwZweck(CInt(drZS.Item("AdressNummer")), Info) & "\par" & vbNewLine
                        Else
                            VerwendungsZweck = VerwendungsZweck & " für " & Replace(VersandAnschrift, vbNewLine, " ") & "\par" & vbNewLine
                        End If

                        ' The print date is the current date, not the billing month.
                        VerwendungsZweck = VerwendungsZweck & "Datum: " & Format(Now, "dd.MM.yyyy")

                        ' Tenant numbers above 10000 get an asterisk after "ReNr:"; otherwise both
                        ' versions hold the same object-unit-tenant/month reference, e.g.
                        ' "00012-0003-01/03.24".
                        If BnNummer > 10000 Then
                            BnNummer = CInt(Format(BnNummer, "00"))
                            VerwendungsZweck = VerwendungsZweck & ", " & "ReNr:*" & Format(BeObjNr, "00000") & "-" _
                                             & Format(BeNr, "0000") & "-" _
                                           & Format(BnNummer, "00") & "/" _
                                           & Format(vorschrDatum, "MM.yy")
                            zVerwendung = zVerwendung & "ReNr:*" & Format(BeObjNr, "00000") & "-" _
                                             & Format(BeNr, "0000") & "-" _
                                           & Format(BnNummer, "00") & "/" _
                                            & Format(vorschrDatum, "MM.yy") & vbNewLine
                        Else
                            VerwendungsZweck = VerwendungsZweck & ", " & "ReNr:" & Format(BeObjNr, "00000") & "-" _
                                             & Format(BeNr, "0000") & "-" _
                                           & Format(BnNummer, "00") & "/" _
                                           & Format(vorschrDatum, "MM.yy")
                            zVerwendung = zVerwendung & "ReNr:" & Format(BeObjNr, "00000") & "-" _
                                             & Format(BeNr, "0000") & "-" _
                                           & Format(BnNummer, "00") & "/" _
                                           & Format(vorschrDatum, "MM.yy") & vbNewLine
                        End If

                        zVerwendung = zVerwendung & "Datum: " & Format(Now, "dd.MM.yyyy")

                        ' RTF needs \par for a line break, so every visible new line in
                        ' VerwendungsZweck is written as \par followed by a real line break.
                        VerwendungsZweck = VerwendungsZweck & "\par" & vbNewLine

                        VerwendungsZweck += "UID-Nr: " & Space(1) & ObjData.Rows(0).Item("ObjUID")

                        ' A mandate DVR of 0 or 999999 leaves out the Dvr suffix in the RTF text,
                        ' while the plain-text version below always prints it.
                        If (MaData.Rows(0).Item("MandDVR") = 0 Or MaData.Rows(0).Item("MandDVR") = 999999) Then
                            VerwendungsZweck = VerwendungsZweck & ""
                        Else
                            VerwendungsZweck += ", Dvr: " & MaData.Rows(0).Item("MandDVR")
                        End If

                        ' Without direct debit, or in blank-slip-with-data mode, the customer data
                        ' field for online banking is printed in bold; with an active debit a
                        ' notice says no payment is needed; every branch closes the RTF group.
                        If ezEinzug = False Then
                            VerwendungsZweck = VerwendungsZweck & "\par" & vbNewLine & "\b Für Telebanking: Kundendatenfeld: "
                            VerwendungsZweck = VerwendungsZweck & MehrzweckfeldBilden(BeObjNr, BeNr, BnNummer, vorschrDatum)
                            VerwendungsZweck = VerwendungsZweck & "\b0\f1\fs22\par}"
                        Else
                            If rdLeerZsBeDaten.Checked = True Then
                                VerwendungsZweck = VerwendungsZweck & "\par" & vbNewLine & "\b Für Telebanking: Kundendatenfeld: "
                                VerwendungsZweck = VerwendungsZweck & MehrzweckfeldBilden(BeObjNr, BeNr, BnNummer, vorschrDatum)
                                VerwendungsZweck = VerwendungsZweck & "\b0\f1\fs22\par}"
                            Else
                                VerwendungsZweck = VerwendungsZweck & "\par" & vbNewLine & "\b EINZUG AKTIV - KEINE EINZAHLUNG NOTWENDIG "
                                VerwendungsZweck = VerwendungsZweck & "\b0\f1\fs22\par}"
                            End If
                        End If
                        Summenkopf.Item("VerwZweck") = VerwendungsZweck

                        zVerwendung += vbNewLine & "UID-Nr: " & ObjData.Rows(0).Item("ObjUID") & vbNewLine
                        zVerwendung += "Dvr: " & MaData.Rows(0).Item("MandDVR")
                        Summenkopf.Item("VerwZweckListe1") = zVerwendung

                        ' The net/tax/gross breakdown is only built for normal slips; other modes
                        ' leave zTemp empty except for a possible credit line.
                        If rdNormalZs.Checked Then

                            ' hier wird das Anfangsdatum für die Vorschreibungen festgelegt
                            '************************************************************************
                            If (monVorgeschrAnzahl = 0 Or Not Art = ZahlscheinArt.Quartalsset) And (anzZsADruck < 2) Then
                                ' A single slip, or the first slip of a non-quarter run, starts at
                                ' zVonDatum itself.
                                zVonBisDatum = zVonDatum
                                monVorgeschrAnzahl = monVorgeschrAnzahl + 1
                            ElseIf monVorgeschrAnzahl = 3 And Art = ZahlscheinArt.Quartalsset Then
                                ' A fourth quarter-set slip would restart the month count at 1,
                                ' though with three slips per tenant the count only reaches 3
                                ' after the last one.
                                zVonBisDatum = zVonDatum
                                monVorgeschrAnzahl = 1
                            Else
                                ' Later slips move the start on by monVorgeschrAnzahl months. For
                                ' a quarter set from 15 April, slip 1 starts 15 April, then 1 May
                                ' and 1 June, because a start not on the first is moved to the
                                ' month start before adding.
                                If (monVorgeschrAnzahl > 0 And zVonDatum.Day <> 1 And (Art = ZahlscheinArt.Quartalsset Or ZähleZSproBe > 1)) Then
                                    zVonBisDatum = DateAdd("M", monVorgeschrAnzahl, CDate("01." & zVonDatum.Month & "." & zVonDatum.Year))
                                Else
                                    zVonBisDatum = DateAdd("M", monVorgeschrAnzahl, zVonDatum)
                                End If
                                monVorgeschrAnzahl = monVorgeschrAnzahl + 1
                            End If

                            ' The slip's period runs from zVonBisDatum to that month's end;
                            ' VorschreibungenSelect loads the prescription lines for it, and the
                            ' lines below read OpData and the class-level tax tables.
                            BisDatum = funktionen.dhLastDayinMonth(zVonBisDatum)
                            Dim sonderBetragFix As Boolean = IIf(WertsichSteuerung = 2, True, False)
                            ezEinzugsRechnung = VorschreibungenSelect(drZS, BeObjNr, BeNr, BnNummer, VoGeteilt, sonderBetragFix, zVonBisDatum, BisDatum, BnBezugsdatumTyp)

                            ' Only the 0, 10 and 20 percent rows of VorschrMWST1 are zeroed,
                            ' before the lines are built and again after the breakdown, so those
                            ' rates never carry over between slips.
                            VorschrMWST1(0, 0) = 0
                            VorschrMWST1(0, 1) = 0
                            VorschrMWST1(10, 0) = 0
                            VorschrMWST1(10, 1) = 0
                            VorschrMWST1(20, 0) = 0
                            VorschrMWST1(20, 1) = 0

                            Dim PoNummerLo As Integer = 0
                            With OpData
                                ' The position sums are reset only when there are lines, so with
                                ' an empty OpData the sums from the previous slip stay.
                                If .Rows.Count > 0 Then
                                    PoNettoSummeBn2 = 0
                                    PoBruttoSummeBn2 = 0
                                    PoUstSummeBn2 = 0
                                    For Each drLoN As DataRow In .Rows
                                        ' BeVorschrZeileBilden is called once per loaded line with
                                        ' a running position number; standard slips pass an empty
                                        ' name and slip number 0, other kinds pass the holder name
                                        ' and the slip number.
                                        If Art = ZahlscheinArt.Standard Then
                                            BeVorschrZeileBilden(drZS, BeObjNr, BeNr, BnNummer, vorschrDatum, CDate(MaData.Rows(0)("MandMonStatusDatum")),
                                                                monatsStatDat, PoNummerLo, "", 0)
                                        Else
                                            BeVorschrZeileBilden(drZS, BeObjNr, BeNr, BnNummer, vorschrDatum, CDate(MaData.Rows(0)("MandMonStatusDatum")),
                                                              monatsStatDat, PoNummerLo, MandatsName, ZähleZSproBe)
                                        End If

                                        ' A cancel during line building ends the whole method;
                                        ' rows already added remain in the table.
                                        If VerarbeitungAbgebrochen Then Exit Sub
                                        PoNummerLo = PoNummerLo + 1
                                    Next
                                End If
                            End With

                            ' For unsplit periods the fixed part is recalculated for the current
                            ' month and the net line uses BeVorschreibNettoFix.
                            If VoGeteilt = False Then
                                vorschreibungOhneVar = BeVorschrErrechnungOhneVar(BeObjNr, BeNr, BnNummer, CInt(IIf(WertsichSteuerung = 2, 0, 1)), vorschrDatum)
                                nachverVorschrOhneVariable = vorschreibungOhneVar(0)
                                nachverMwStOhneVariable = vorschreibungOhneVar(1)
                                bezSoll = BeVorschreibNettoFix
                            End If

                            ' Only a split quarter-set month with a charge uses the summed line
                            ' nets; every other case shows bezSoll as the net.
                            If VoGeteilt = True And Art = ZahlscheinArt.Quartalsset And keinSollWoNachverr = False And rdLeerZsBeDaten.Checked = False Then
                                zTemp = "Netto:         " & vbTab & vbTab & Format(PoNettoSummeBn2, "####,##0.00") & vbNewLine
                                MoatsbetragOhneMwSt = PoNettoSummeBn2
                            Else
                                zTemp = "Netto:         " & vbTab & vbTab & Format(bezSoll, "####,##0.00") & vbNewLine
                                MoatsbetragOhneMwSt = bezSoll
                            End If

                            ' Steuern
                            If WertsichSteuerung <> 2 Then
                                ' The tax table index is the rate in percent, and Str adds a
                                ' leading space, so rate 20 prints as "USt:  20%". Column 1 is
                                ' printed first, and column 0 is added to the gross.
                                For ii = 0 To MaxUstSatz1
                                    If VorschrMWST1(ii, 1) <> 0 Then
                                        If rdLeerZsBeDaten.Checked = False And keinSollWoNachverr = True Then
                                            ' In a no-charge month the rate line still appears but
                                            ' with zeros, and nothing is added to the gross.
                                            zTemp = zTemp & "USt: " & Str(ii) & "%   " & Format(0, "####,##0.00") & "   " &
                                                    Format(0, "####,##0.00") & vbNewLine
                                        Else
                                            zTemp = zTemp & "USt: " & Str(ii) & "%   " & Format(VorschrMWST1(ii, 1), "####,##0.00") & "   " &
                                                    Format(VorschrMWST1(ii, 0), "####,##0.00") & vbNewLine
                                            MoatsbetragOhneMwSt = MoatsbetragOhneMwSt + VorschrMWST1(ii, 0)
                                        End If
                                    End If
                                Next
                            Else ' Nachverrechnung
                                ' In the Nachverrechnung mode the other tax table, VorschrMWST, is
                                ' used with its own upper bound MaxUstSatz.
                                For ii = 0 To MaxUstSatz
                                    If VorschrMWST(ii, 1) <> 0 Then
                                        If rdLeerZsBeDaten.Checked = False And keinSollWoNachverr = True Then
                                            zTemp = zTemp & "USt: " & Str(ii) & "%   " & Format(0, "####,##0.00") & "   " &
                                                    Format(0, "####,##0.00") & vbNewLine
                                        Else
                                            zTemp = zTemp & "USt: " & Str(ii) & "%   " & Format(VorschrMWST(ii, 1), "####,##0.00") & "   " &
                                            Format(VorschrMWST(ii, 0), "####,##0.00") & vbNewLine
                                            MoatsbetragOhneMwSt = MoatsbetragOhneMwSt + VorschrMWST(ii, 0)
                                        End If
                                    End If
                                Next
                            End If
                            VorschrMWST1(0, 0) = 0
                            VorschrMWST1(0, 1) = 0
                            VorschrMWST1(10, 0) = 0
                            VorschrMWST1(10, 1) = 0
                            VorschrMWST1(20, 0) = 0
                            VorschrMWST1(20, 1) = 0

                            ' With display setting 0 the whole breakdown is replaced by the net
                            ' and a "Ust Befreiung" line showing MonatsBetrag, so no rate lines
                            ' appear.
                            If BnMwstAusWeis = 0 Then
                                zTemp = "Netto:         " & vbTab & vbTab & Format(bezSoll, "####,##0.00") & vbNewLine
                                zTemp = zTemp & "Ust Befreiung" & vbTab & Format(MonatsBetrag, "####,##0.00") & vbNewLine
                            End If

                            ' The "Brutto" line shows MoatsbetragOhneMwSt, which by now includes
                            ' the added tax amounts despite its name.
                            zTemp = zTemp & "Brutto:            " & Format(MoatsbetragOhneMwSt, "####,##0.00")
                        End If

                        ' The amount due is the gross minus the remaining credit, e.g. gross 100
                        ' and credit 30 give 70; credit 150 gives −50, and exactly 100 gives 0,
                        ' which is treated like a no-charge month.
                        NochZuZahlen = (MoatsbetragOhneMwSt - OpKorrekturBtrg)
                        If NochZuZahlen < 0 Then
                            ZskeinGuthaben = True
                        Else
                            If NochZuZahlen = 0 Then
                                keinSollWoNachverr = True
                            End If
                        End If
                        ' A non-zero credit is shown as a negative line under the breakdown, e.g.
                        ' a credit of 30 prints as -30,00.
                        If OpKorrekturBtrg <> 0 Then zTemp = zTemp & vbNewLine & "Restguthaben:      " & Format(-OpKorrekturBtrg, "####,##0.00")
                        Summenkopf.Item("VerwZweckListe2") = zTemp
                        ' In blank-slip-with-data mode the entered amount replaces the computed
                        ' one and is converted implicitly from the text box.
                        If rdLeerZsBeDaten.Checked = True Then NochZuZahlen = inpZSBetrag.Text

                        ' With direct debit, a negative balance or nothing to pay, the amount
                        ' field gets asterisks instead of a number, except in blank-slip-with-data
                        ' mode.
                        If ezEinzug = True Or
                            ZskeinGuthaben = True Or keinSollWoNachverr = True Then
                            If rdLeerZsBeDaten.Checked = True Then
                                Summenkopf.Item("Betrag") = NochZuZahlen
                            Else
                                Summenkopf.Item("Betrag") = "****************"
                            End If
                        Else
                            Summenkopf.Item("Betrag") = NochZuZahlen
                        End If
                        Summenkopf.Item("Kontoinhaber") = MandatsName
                        Summenkopf.Item("Adresse") = AnschriftBn
                        ' The tenant UID is appended to whatever the new row's UID column holds.
                        Summenkopf.Item("UID") += BnGUID

                        ' Only month sets, quarter sets and notices get a salutation, the object
                        ' address line and the subject line; standard slips skip this block.
                        If Art <> ZahlscheinArt.Standard Then
                            Summenkopf.Item("Anrede") = funktionen.AnredeBildenAdrNr(Info, CInt(drZS.Item("AdressNummer")), True)
                            ' KeinNameNachAnrede is read right after AnredeBildenAdrNr for the
                            ' same address.
                            Summenkopf.Item("KeinNameNachAnrede") = funktionen.KeinNameNachAnrede

                            ' Objekt und Zeiträume
                            Dim anschrift As String = ""
                            With ObjData.Rows(0)
                                ' The object line is name plus comma, postcode and place, street
                                ' and UID; an empty place adds only a comma, and null columns add
                                ' nothing.
                                If IsDBNull(.Item("ObjReName")) = False Then
                                    If .Item("ObjReName") <> "" Then
                                        anschrift += ObjData.Rows(0).Item("ObjReName") & ","
                                    End If
                                End If

                                If IsDBNull(.Item("ObjReOrt")) = False Then
                                    If .Item("ObjReOrt") <> Nothing Then
                                        anschrift += .Item("objrepost") & " " &
                                        .Item("objreort")
                                    Else
                                        anschrift += ","
                                    End If
                                End If
                                If IsDBNull(.Item("ObjReStr")) = False Then
                                    If .Item("objrestr") <> Nothing Then
                                        anschrift += .Item("objrestr")
                                    Else
                                        anschrift += ""
                                    End If
                                End If
                                If IsDBNull(.Item("ObjUID")) = False Then
                                    anschrift += "UID: " & .Item("ObjUID")
                                End If
                            End With

                            Dim ZSArt As String = ""
                            ' The object text is chosen by BeTypus the same way as the wording,
                            ' and any text over 500 characters sets textVerkleinern.
                            If drZS.Item("BeTypus") = 1 Then
                                Summenkopf.Item("ObjektText") = objTexteEigent.DruckText(BeObjNr, chkSubBns.Checked)
                                If Not (Summenkopf.IsNull("ObjektText")) Then
                                    If Summenkopf.Item("ObjektText").ToString.Length > 500 Then textVerkleinern = True
                                End If
                                ZSArt = ZSArt & "Wohnbeitrag"
                            Else
                                Summenkopf.Item("ObjektText") = objTexteMieter.DruckText(BeObjNr, chkSubBns.Checked)
                                If Not (Summenkopf.IsNull("ObjektText")) Then
                                    If Summenkopf.Item("ObjektText").ToString.Length > 500 Then textVerkleinern = True
                                End If
                                ZSArt = ZSArt & "Vorschreibung"
                            End If
                            If WertsichSteuerung = 2 Then
                                ZSArt = ZSArt & " Nachverrechnung"
                            End If
                            ' Quarter sets show the quarter's first month on every slip; other
                            ' kinds show the slip's own month.
                            If Art = ZahlscheinArt.Quartalsset Then
                                ZSArt = ZSArt & " " & Format(QuSetPerDatum, "MM.yyyy") & ","
                            Else
                                ZSArt = ZSArt & " " & Format(vorschrDatum, "MM.yyyy") & ","
                            End If

                            ZSArt = ZSArt & "Verr-Nr:" & Format(BeObjNr, "00000") & "-" & Format(BeNr, "0000") & "-" & Format(BnNummer, "00")
                            ZSArt += ", " & "Dvr: " & MaData.Rows(0).Item("MandDVR") & vbNewLine
                            ' This .Item refers to the tenant row from the outer With, since the
                            ' object row's With block has already ended.
                            ZSArt = ZSArt & funktionen.getAnschriftOhnePlzOrt(CInt(.Item("AdressNummer")), Info, False)

                            ' A trailing slash is cut together with the character before it.
                            If ZSArt.EndsWith("/") Then ZSArt = ZSArt.Substring(0, ZSArt.Length - 2)
                            Summenkopf.Item("BetreffZeile1") = anschrift
                            Summenkopf.Item("BetreffZeile2") = ZSArt
                        End If ' Name oder Blankozahlscheine

                        ' The OCR line holds the amount in cents as 11 digits plus "<", e.g.
                        ' 123.45 gives "00000012345<"; it is written even when the visible amount
                        ' is asterisks.
                        Summenkopf.Item("OCRB") = Format(NochZuZahlen * 100, "00000000000") & "<"

                        ' ZahlscheinID is the running count before this slip is added, so IDs
                        ' start at 0 and increase across all tenants.
                        Summenkopf.Item("ZahlscheinID") = GedruckteZSgesamt
                        Summenkopf.Item("QrBildPfad") = ""
                        ' A QR image is only made for a numeric, positive amount when QR printing
                        ' is on, and only if the creator found an IBAN for the object.
                        If IsNumeric(Summenkopf.Item("Betrag")) And qrCodeMitDrucken Then
                            If CDec(Summenkopf.Item("Betrag")) > 0 Then
                                Dim qrCr As New hvwQrCodeGenerator.QrCodeCreator(ObjData.Rows(0), CDec(Summenkopf.Item("Betrag")), CStr(Summenkopf.Item("Zahlungsref")))
                                If (Not qrCr.Iban Is Nothing) AndAlso qrCr.Iban.Length > 0 Then
                                    ' The frame template is read from the Templates folder under
                                    ' the database template path; the quarter-set flag is passed
                                    ' to the generator.
                                    If qrCr.WarQRErstellungErfolgreich(Info.HvDbPfadTemplate & "\Templates\zahlenMitCode_Rahmen_skaliert.png",
                                                                       Art = ZahlscheinArt.Quartalsset) Then
                                        ' On success the stored path is the generator's image path
                                        ' with "_Code" removed; on failure the field stays empty.
                                        Summenkopf.Item("QrBildPfad") = qrCr.GetQrBildPfad.Replace("_Code", "")
                                    End If
                                End If
                            End If
                        End If

                        ÜbergabeTabelle.Rows.Add(Summenkopf)
                        ' The counter is increased only after the row is added, so it matches the
                        ' number of rows in the table.
                        GedruckteZSgesamt += 1

                        ' A negative balance becomes the credit for the next slip; e.g. −50 here
                        ' means the next slip's gross is reduced by 50. Otherwise no credit is
                        ' carried.
                        OpKorrekturBtrg = IIf(NochZuZahlen < 0, -NochZuZahlen, 0)
                        ' The next slip moves to the first of the following month; DateSerial
                        ' rolls month 13 into January of the next year.
                        vorschrDatum = DateSerial(Year(vorschrDatum), Month(vorschrDatum) + 1, 1)
                    Next
                End If
            End With
        Next

    Catch ex As Exception
        ' Any exception stops the whole run and is passed to the shared error handler; rows added
        ' before it stay in ÜbergabeTabelle.
        err.ProgrammName = "frmZahlscheinDruck, in TabelleFüllen"
        err.VbStandardFehler(ex)
    End Try
End Sub

End Class
