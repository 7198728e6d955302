' Builds the print tables for tenant or sub-tenant account statements and dunning letters: each
' selected account gets one header row in ÜbergabeTabelle and its booking lines in
' ÜbergabeVoTabelle, ÜbergabeVoTabelleATS or ÜbergabeVoTabelleZwischen, all linked by a shared
' DruckIndex. For each account the loaded bookings are walked in order. Bookings before the start
' date are folded into one carry-forward row. Balances up to 31.12.2001 are converted once at the
' first later booking, and the remaining bookings are posted with a running balance. When dunning,
' the new dunning level is written back once the final balance is known, and a payment QR code may
' be attached. With PDF export on, each account is exported and logged for mail dispatch right
' after its header row is added, and hvwPrinter is disposed when the method ends.
Imports System.Data.SqlClient
Imports System.IO
Imports hvwQrCodeGenerator
Imports GlobaleProperties


Partial Public Class frmBnKonten
    Inherits quariRa.hvwStandardForm

#Region "Moved functions in partial class beginning ----------------------------------------"

    ''' <summary>
    ''' Accounts are handled one at a time and never revisited, so every value for one account must
    ''' be complete before druckIndex moves on. Any exception ends the whole run and is reported
    ''' through err. Rows added for earlier accounts stay in the tables.
    ''' </summary>
    Private Sub TabelleFüllen()
        Try
            Dim newRow, voRow As DataRow
            Dim sDvr, sText As String
            Dim dDatumAb, dDatumBis As Date
            ' curSaldo is the running balance: 'S' bookings subtract and all others add, so a
            ' negative value means charges exceed payments. curSumVo and curSumZa total the
            ' charges and payments shown in the period. curSaldoGesamt sums only the bookings
            ' dated before the start date.
            Dim curSumVo, curSumZa, curSaldo, curSaldoGesamt As Decimal
            ' Both collect bookings before the start date for the carry-forward row.
            ' curATSAbSummeVo holds 'S' amounts as a negative number and curATSAbSummeZa holds the
            ' other amounts as a positive number.
            Dim curATSAbSummeZa, curATSAbSummeVo As Decimal
            ' Both flags are reset to True for each account. blKopfZeile allows the
            ' currency-switch header step once, and blSaldoZeile allows the carry-forward row
            ' once. blAddBelrag records which column the current booking's amount is printed in.
            Dim blKopfZeile, blSaldoZeile, blAddBelrag As Boolean
            ' These keep their values between iterations. At the top of the next account, objNr
            ' still holds the previous account's object number, and the object-change check relies
            ' on that. mah is assigned only when printing as dunning letters.
            Dim objNr, beNr, bnNr, subVs, mah As Integer
            ' druckIndex ties each header row to its booking rows. It is incremented only for
            ' accounts that reach the end of the loop body, so skipped accounts leave no gap in
            ' the numbering.
            Dim druckIndex As Integer = 0

            With MaData.Rows(0)
                ' A null DVR, 0 or 9999999 all print as blank. Any other value is copied as it is
                ' and used for every account in this run.
                If (IsDBNull(.Item("MandDvr"))) OrElse (.Item("MandDvr") = 0) OrElse (.Item("MandDvr") = 9999999) Then
                    sDvr = ""
                Else
                    sDvr = .Item("MandDvr")
                End If
            End With

            ' The address variables are cleared again for each account, so an account never
            ' inherits the previous recipient's lines.
            Dim anschriftZeile, ortszeile As String
            anschriftZeile = ""
            ortszeile = ""
            ' If the date text cannot be converted, CType throws. The outer Catch then reports the
            ' error before any account is processed.
            dDatumAb = CType(inpDatumAb.Text, DateTime)
            dDatumBis = CType(inpDatumBis.Text, DateTime)

            ' The maximum counts every loaded row, including blocked ones that are skipped before
            ' their progress step.
            progBar.Maximum = BeData.Rows.Count
            progBar.Value = 0
            ' Both settings are read once per run and apply to every account in the loop.
            Dim bSpeichereInDokuverwaltung As Boolean = funktionen.SaveToDokuVerw(Info)
            Dim bExportierePdf As Boolean = funktionen.ExportToPDF(Info)

            'PDF und Etiketten initialisieren
            Me.InitializePrintDialog(bSpeichereInDokuverwaltung)


            ' Each row is one tenant (Bestandnehmer) or sub-tenant, depending on Art, and yields
            ' at most one printed account.
            For Each beRow As DataRow In BeData.Rows
                Dim pruefeNummer As Integer
                ' Gesperrte Bestandnehmer nicht anzeigen
                If (Art = AufrufArt.Bestandnehmer) Then
                    ' The blocked-object check uses the object number of the tenant or of the
                    ' sub-tenant, matching the column set of the current mode.
                    pruefeNummer = CInt(beRow("BnObjNr"))
                Else
                    pruefeNummer = CInt(beRow("SubBnObjNr"))
                End If
                ' The blocked list is created lazily on first use. If it is still Nothing
                ' afterwards, no account is filtered out.
                If (HvwProperties.hvwProperties.GesperrteObjekte Is Nothing) Then
                    HvwProperties.EinmaligErzeugen("", Me.Info)
                End If
                If Not (HvwProperties.hvwProperties.GesperrteObjekte Is Nothing) Then
                    If (HvwProperties.hvwProperties.GesperrteObjekte.Contains(pruefeNummer)) Then
                        ' A blocked account is skipped before progress, dunning and druckIndex, so
                        ' it produces no rows at all.
                        Continue For
                    End If
                End If

                ' Cancellation is checked once per account. Return keeps the rows of finished
                ' accounts and still runs the Finally block.
                If (bDruckAbbrechen) Then Return
                newRow = ÜbergabeTabelle.NewRow()
                ' Per-account accumulators start fresh here. Values from the previous account must
                ' not leak into this balance.
                blKopfZeile = True
                blSaldoZeile = True
                anschriftZeile = ""
                ortszeile = ""
                curSumVo = 0
                curSumZa = 0
                curATSAbSummeVo = 0
                curATSAbSummeZa = 0
                curSaldo = 0
                curSaldoGesamt = 0
                ' The object is selected only when dunning with IBAN. Later in the loop, the same
                ' two checkboxes control building the payment reference and the QR code, which
                ' reads ObjData.Rows(0).
                If (Me.chkAlsMahnung.Checked And Me.chkIbanDrucken.Checked) Then
                    If (Art = AufrufArt.Bestandnehmer) Then
                        ' Because objNr still holds the previous account's object, ObjSelect runs
                        ' only when the object number changes. On the first pass objNr is 0.
                        If (objNr <> beRow("BnObjNr")) Then
                            ObjSelect(CInt(beRow("BnObjNr")))
                        End If
                    Else
                        If (objNr <> beRow("SubBnObjNr")) Then
                            ObjSelect(CInt(beRow("SubBnObjNr")))
                        End If
                    End If
                End If

                If (Art = AufrufArt.Bestandnehmer) Then
                    objNr = beRow("BnObjNr")
                    beNr = beRow("BnBeNr")
                    bnNr = beRow("BnBnNr")
                    progBar.PerformStep()
                    ' Example: beNr 7 and bnNr 3 show as the formatted object number followed by
                    ' "-0007-03".
                    lblProgress.Text = "Verarbeite Bestandnehmer... " & funktionen.FormatierteObjNr(objNr) & "-" & Format(beNr, "0000") & "-" & Format(bnNr, "00")
                    ' DoEvents lets pending UI events run, so a change to bDruckAbbrechen made
                    ' there is seen at the next account.
                    Application.DoEvents()
                Else
                    objNr = beRow("SubBnObjNr")
                    beNr = beRow("SubBnBeNr")
                    ' For sub-tenants, subVs takes the role that bnNr has for tenants. bnNr keeps
                    ' a stale value and is only used in the tenant branches.
                    subVs = beRow("SubBnSubBnNr")
                    progBar.PerformStep()
                    lblProgress.Text = "Verarbeite SubBestandnehmer... " & funktionen.FormatierteObjNr(objNr) & "-" & Format(beNr, "0000") & "-" & Format(subVs, "00")
                    Application.DoEvents()
                End If

                ' In dunning mode, MahnungErstellen decides per account. When it returns False,
                ' the account is skipped without rows and without consuming a druckIndex.
                If (chkAlsMahnung.Checked) Then
                    Dim selMahnungRow As DataRow
                    If (Art = AufrufArt.Bestandnehmer) Then
                        selMahnungRow = SelectAuswahlMahnungBns(beRow)
                    ElseIf (Art = AufrufArt.SubBestandnehmer) Then
                        selMahnungRow = SelectAuswahlMahnungSubBns(objNr, beNr, subVs)
                    End If
                    If (Not MahnungErstellen(selMahnungRow)) Then Continue For
                End If

                ' Every row written for this account below carries the same druckIndex as this
                ' header row.
                newRow.Item("DruckIndex") = druckIndex
                Dim sBeArt As String = BeKzToTxtTranslator.GetBeArtText(beRow("BeArt"))
                newRow.Item("BeArt") = sBeArt

                Dim rn As String
                If (Art = AufrufArt.Bestandnehmer) Then
                    With beRow
                        ' The letter goes to VersAdrNr when it is present and not empty; otherwise
                        ' it goes to AdrNr. BeAnschrift below always uses AdrNr, whichever address
                        ' receives the letter.
                        If (IsDBNull(.Item("VersAdrNr"))) Then
                            newRow.Item("Anrede") = funktionen.AnredeBildenAdrNr(Info, CInt(beRow("AdrNr")), False)
                            newRow.Item("Name") = funktionen.getAdressName(CInt(.Item("AdrNr")), Me.Info, True, False, False)
                            anschriftZeile = funktionen.getAnschriftOhnePlzOrt(CInt(.Item("AdrNr")), Me.Info, False)
                            ortszeile = funktionen.getAnschriftPLZ(CInt(.Item("AdrNr")), Me.Info) & " " & funktionen.getAnschriftOrt(CInt(.Item("AdrNr")), Me.Info)
                        Else
                            ' A non-null but empty VersAdrNr is treated like a missing one.
                            If (Len(.Item("VersAdrNr")) = 0) Then
                                newRow.Item("Anrede") = funktionen.AnredeBildenAdrNr(Info, CInt(beRow("AdrNr")), False)
                                newRow.Item("Name") = funktionen.getAdressName(CInt(.Item("AdrNr")), Me.Info, True, False, False)
                                anschriftZeile = funktionen.getAnschriftOhnePlzOrt(CInt(.Item("AdrNr")), Me.Info, False)
                                ortszeile = funktionen.getAnschriftPLZ(CInt(.Item("AdrNr")), Me.Info) & " " & funktionen.getAnschriftOrt(CInt(.Item("AdrNr")), Me.Info)
                            Else
                                newRow.Item("Anrede") = funktionen.AnredeBildenAdrNr(Info, CInt(beRow("VersAdrNr")), False)
                                newRow.Item("Name") = funktionen.getAdressName(CInt(.Item("VersAdrNr")), Me.Info, True, False, False)
                                anschriftZeile = funktionen.getAnschriftOhnePlzOrt(CInt(.Item("VersAdrNr")), Me.Info, False)
                                ortszeile = funktionen.getAnschriftPLZ(CInt(.Item("VersAdrNr")), Me.Info) & " " & funktionen.getAnschriftOrt(CInt(.Item("VersAdrNr")), Me.Info)
                            End If
                        End If
                    End With

                    newRow.Item("BeAnschrift") = funktionen.getAnschriftEinzeilig(CInt(beRow("AdrNr")), Me.Info, False)
                    newRow.Item("Anschrift") = anschriftZeile
                    newRow.Item("PlzOrt") = ortszeile
                    ' EDVNr pads the numbers with spaces between them. Example: beNr 12 and bnNr 3
                    ' give the formatted object number, then "0012 03".
                    newRow.Item("EDVNr") = funktionen.FormatierteObjNr(objNr) & " " & Format(beNr, "0000") & " " & Format(bnNr, "00")
                    newRow.Item("DVR") = sDvr

                    ' Mahntext und Zeile eins des Kopfes ermitteln
                    If (Me.chkAlsMahnung.Checked) Then
                        ' The new level is the stored level plus one, unless raising is switched
                        ' off. Example: a stored level of 1 gives mah 2. With chkMahnNichtErhöhen
                        ' checked, mah stays at 1.
                        If Not (Me.chkMahnNichtErhöhen.Checked) Then
                            mah = beRow("BnMahnstufe") + 1
                        Else
                            mah = beRow("BnMahnstufe")
                        End If

                        Dim mahnText As String
                        ' Level 2 uses the stage-2 text, and every level of 3 or more uses the
                        ' stage-3 text.
                        Select Case mah
                            Case 0, 1
                                mahnText = Me.objTexteMahnSt1.DruckText(objNr, Art = AufrufArt.SubBestandnehmer)
                            Case 2
                                mahnText = Me.objTexteMahnSt2.DruckText(objNr, Art = AufrufArt.SubBestandnehmer)
                            Case Else
                                mahnText = Me.objTexteMahnSt3.DruckText(objNr, Art = AufrufArt.SubBestandnehmer)
                        End Select

                        rn = "Mahnung"
                        ' Example: mah 2 gives "2.Mahnung". Level 0, or a checked
                        ' chkMahnNichtDrucken, leaves just "Mahnung".
                        If (Not Me.chkMahnNichtDrucken.Checked And mah > 0) Then
                            rn = mah.ToString & "." & rn
                        End If
                        newRow.Item("BetreffZeile1") = rn

                        ' Vorlauftext in unteren Teil übernehmen
                        If (Me.chkMahnVorlaufTxt.Checked) Then
                            ' The fixed dunning text is appended to UntererTeil after a line
                            ' break. Otherwise UntererTeil is set to an empty string.
                            newRow.Item("UntererTeil") += vbCrLf & Me.objTexteMahnFix.DruckText(objNr, Art = AufrufArt.SubBestandnehmer)
                        Else
                            newRow.Item("UntererTeil") = ""
                        End If
                        ' Mahntext in den oberen Teil übernehmen
                        If (Me.chkMahnNachlaufTxt.Checked) Then
                            ' The level-specific text chosen above fills the upper part only when
                            ' chkMahnNachlaufTxt is checked.
                            newRow.Item("ObjektText") = mahnText
                        Else
                            newRow.Item("ObjektText") = ""
                        End If
                    Else
                        ' Aufteilung des Auszugstext in oberen Teil (ObjektText) und unteren Teil (UntererTeil)
                        ' Falls der unterer Teil vorhanden ist, wird er durch eine Hash-Marke (#) angezeigt
                        Dim sAuszugstext As String = Me.objTexteKontoAuszug.DruckText(objNr, Art = AufrufArt.SubBestandnehmer)
                        Dim sAuszugsObererTeil As String = ""
                        Dim sAuszugsUntererTeil As String = ""
                        ' Only the first "#" splits the text. Example: "Oben#Unten#X" gives
                        ' ObjektText "Oben" and UntererTeil "Unten#X". Without "#", the whole text
                        ' goes to the upper part.
                        If (sAuszugstext.IndexOf("#") >= 0) Then
                            Dim iHashMarkePos As Integer = sAuszugstext.IndexOf("#")
                            sAuszugsObererTeil = sAuszugstext.Substring(0, iHashMarkePos)
                            sAuszugsUntererTeil = sAuszugstext.Substring(iHashMarkePos + 1)
                        Else
                            sAuszugsObererTeil = sAuszugstext
                        End If
                        newRow.Item("ObjektText") = sAuszugsObererTeil
                        newRow.Item("UntererTeil") = sAuszugsUntererTeil
                    End If
                Else
                    With beRow
                        ' Same recipient rule as for tenants, using SubVersAdrNr and falling back
                        ' to SubAdrNr. getAdressName receives True as its last argument in this
                        ' branch.
                        If (IsDBNull(.Item("SubVersAdrNr"))) Then
                            newRow.Item("Anrede") = funktionen.AnredeBildenAdrNr(Info, CInt(beRow("SubAdrNr")), False)
                            newRow.Item("Name") = funktionen.getAdressName(CInt(.Item("SubAdrNr")), Me.Info, True, False, True)
                            anschriftZeile = funktionen.getAnschriftOhnePlzOrt(CInt(.Item("SubAdrNr")), Me.Info, False)
                            ortszeile = funktionen.getAnschriftPLZ(CInt(.Item("SubAdrNr")), Me.Info) & " " & funktionen.getAnschriftOrt(CInt(.Item("SubAdrNr")), Me.Info)
                        Else
                            If (Len(.Item("SubVersAdrNr")) = 0) Then
                                newRow.Item("Anrede") = funktionen.AnredeBildenAdrNr(Info, CInt(beRow("SubAdrNr")), False)
                                newRow.Item("Name") = funktionen.getAdressName(CInt(.Item("SubAdrNr")), Me.Info, True, False, True)
                                anschriftZeile = funktionen.getAnschriftOhnePlzOrt(CInt(.Item("SubAdrNr")), Me.Info, False)
                                ortszeile = funktionen.getAnschriftPLZ(CInt(.Item("SubAdrNr")), Me.Info) & " " & funktionen.getAnschriftOrt(CInt(.Item("SubAdrNr")), Me.Info)
                            Else
                                newRow.Item("Anrede") = funktionen.AnredeBildenAdrNr(Info, CInt(beRow("SubVersAdrNr")), False)
                                newRow.Item("Name") = funktionen.getAdressName(CInt(.Item("SubVersAdrNr")), Me.Info, True, False, True)
                                anschriftZeile = funktionen.getAnschriftOhnePlzOrt(CInt(.Item("SubVersAdrNr")), Me.Info, False)
                                ortszeile = funktionen.getAnschriftPLZ(CInt(.Item("SubVersAdrNr")), Me.Info) & " " & funktionen.getAnschriftOrt(CInt(.Item("SubVersAdrNr")), Me.Info)
                            End If
                        End If
                    End With

                    ' The one-line address always comes from SubAdrNr. EDVNr ends with the
                    ' sub-tenant number subVs.
                    newRow.Item("BeAnschrift") = funktionen.getAnschriftEinzeilig(CInt(beRow("SubAdrNr")), Me.Info, False)
                    newRow.Item("Anschrift") = anschriftZeile
                    newRow.Item("PlzOrt") = ortszeile
                    newRow.Item("EDVNr") = funktionen.FormatierteObjNr(objNr) & " " & Format(beNr, "0000") & " " & Format(subVs, "00")
                    newRow.Item("DVR") = sDvr

                    ' Mahntext und Zeile eins des Kopfes ermitteln
                    If (Me.chkAlsMahnung.Checked) Then
                        ' The sub-tenant's level is read from SubBnMahnstufe and written back
                        ' later through SubBnUpdate.
                        If Not (Me.chkMahnNichtErhöhen.Checked) Then
                            mah = beRow("SubBnMahnstufe") + 1
                        Else
                            mah = beRow("SubBnMahnstufe")
                        End If

                        Dim mahnText As String
                        ' Levels 0 and 1 share the stage-1 text, as for main tenants.
                        Select Case mah
                            Case 0, 1
                                mahnText = Me.objTexteMahnSt1.DruckText(objNr, Art = AufrufArt.SubBestandnehmer)
                            Case 2
                                mahnText = Me.objTexteMahnSt2.DruckText(objNr, Art = AufrufArt.SubBestandnehmer)
                            Case Else
                                mahnText = Me.objTexteMahnSt3.DruckText(objNr, Art = AufrufArt.SubBestandnehmer)
                        End Select

                        rn = "Mahnung"
                        ' Example: a stored level of 2 plus one gives mah 3, so the header reads
                        ' "3.Mahnung" and the stage-3 text is used.
                        If (Not Me.chkMahnNichtDrucken.Checked And mah > 0) Then
                            rn = mah.ToString & "." & rn
                        End If
                        newRow.Item("BetreffZeile1") = rn

                        ' Vorlauftext in unteren Teil übernehmen
                        If (Me.chkMahnVorlaufTxt.Checked) Then
                            newRow.Item("UntererTeil") += vbCrLf & Me.objTexteMahnFix.DruckText(objNr, Art = AufrufArt.SubBestandnehmer)
                        Else
                            newRow.Item("UntererTeil") = ""
                        End If
                        ' Mahntext in den oberen Teil übernehmen
                        If (Me.chkMahnNachlaufTxt.Checked) Then
                            newRow.Item("ObjektText") = mahnText
                        Else
                            newRow.Item("ObjektText") = ""
                        End If
                    Else
                        ' Aufteilung des Auszugstext in oberen Teil (ObjektText) und unteren Teil (UntererTeil)
                        ' Falls der unterer Teil vorhanden ist, wird er durch eine Hash-Marke (#) angezeigt
                        Dim sAuszugstext As String = Me.objTexteKontoAuszug.DruckText(objNr, Art = AufrufArt.SubBestandnehmer)
                        Dim sAuszugsObererTeil As String = ""
                        Dim sAuszugsUntererTeil As String = ""
                        ' The same first-"#" split as for tenants applies. Everything after the
                        ' first "#" goes to the lower part.
                        If (sAuszugstext.IndexOf("#") >= 0) Then
                            Dim iHashMarkePos As Integer = sAuszugstext.IndexOf("#")
                            sAuszugsObererTeil = sAuszugstext.Substring(0, iHashMarkePos)
                            sAuszugsUntererTeil = sAuszugstext.Substring(iHashMarkePos + 1)
                        Else
                            sAuszugsObererTeil = sAuszugstext
                        End If
                        newRow.Item("ObjektText") = sAuszugsObererTeil
                        newRow.Item("UntererTeil") = sAuszugsUntererTeil
                    End If
                End If


                ' With chkAbNullsaldo checked, each account gets its own start date from
                ' getNullsaldoDatum. Otherwise the date read before the loop applies to all
                ' accounts.
                If (Me.chkAbNullsaldo.Checked) Then
                    dDatumAb = CType(inpDatumAb.Text, DateTime)
                    dDatumAb = getNullsaldoDatum(objNr, beNr, If(Art = AufrufArt.Bestandnehmer, bnNr, subVs))
                End If

                ' Buchungen durchlaufen
                If (Art = AufrufArt.Bestandnehmer) Then
                    ' The loop below processes bookings in the loaded order. A booking before the
                    ' start date that appears after an in-period one would be missing from the
                    ' carry-forward row.
                    BnBuchungenSelect(beRow, dDatumBis)
                Else
                    SubBnBuchungenSelect(objNr, beNr, subVs, dDatumBis)
                End If
                If (Art = AufrufArt.Bestandnehmer) Then
                    For Each bbRow As DataRow In BbData.Rows
                        With bbRow
                            ' This step runs once per account, at the first booking after
                            ' 31.12.2001. It runs before that booking is posted, so the booking is
                            ' added to the already converted balance.
                            If (blKopfZeile And .Item("BbDatum") > DateValue("31.12.2001")) Then
                                ' --------------------------------------------------------------------------------------------
                                ' SPEZIAL EURO/ATS SALDOVORTRAG ZEILE, alles bis 31.12.2001 ist erledigt 
                                ' --------------------------------------------------------------------------------------------
                                blKopfZeile = False
                                Dim spKopfZeileSumVo, spKopfZeileSumZa As Decimal
                                ' With no in-period sums yet, the header uses the pre-start sums,
                                ' sign-flipped for charges. Example: curATSAbSummeVo -500 and
                                ' curATSAbSummeZa 200 give header sums 500 and 200.
                                spKopfZeileSumVo = IIf(curSumVo = 0 And curSumZa = 0, -curATSAbSummeVo, curSumVo)
                                spKopfZeileSumZa = IIf(curSumZa = 0 And curSumVo = 0, curATSAbSummeZa, curSumZa)
                                ' ATS-Zeile speichern
                                Dim sEuro As String = ATSEuroSaldenAusgeben(1, curSaldo, spKopfZeileSumVo, spKopfZeileSumZa)
                                ' An empty text from ATSEuroSaldenAusgeben means no intermediate
                                ' row is written.
                                If (sEuro <> "") Then
                                    voRow = ÜbergabeVoTabelleZwischen.NewRow()
                                    voRow.Item("DruckIndex") = druckIndex
                                    voRow.Item("Datum") = ""
                                    voRow.Item("Beleg") = ""
                                    voRow.Item("JournalNr") = ""
                                    voRow.Item("Text") = sEuro
                                    voRow.Item("Vorschreibung") = Format(spKopfZeileSumVo, "##0.00")
                                    voRow.Item("Zahlung") = Format(spKopfZeileSumZa, "##0.00")
                                    voRow.Item("Saldo") = Format(curSaldo, "##0.00")
                                    voRow.Item("ATSKZ") = 0
                                    ÜbergabeVoTabelleZwischen.Rows.Add(voRow)
                                End If
                                ' Euro Wert umrechnen, wert als Saldovortrag ausgeben
                                curSaldo = (curSaldo) / 13.7603
                                ' The balance above and both header sums are divided by 13.7603,
                                ' the conversion the surrounding comments describe as to euro.
                                ' Example: a balance of -1376.03 becomes -100.00. Later bookings
                                ' add to these converted values.
                                spKopfZeileSumVo = (spKopfZeileSumVo) / 13.7603
                                spKopfZeileSumZa = (spKopfZeileSumZa) / 13.7603
                                ' EURO und Alte Ablösungen zurückrechnen, dann erst wieder addieren
                                If (curSumZa = 0 And curSumVo = 0) Then
                                    ' Only the pair of sums used for the header is converted, so
                                    ' the later carry-forward row and totals stay consistent with
                                    ' it.
                                    curATSAbSummeZa = curATSAbSummeZa / 13.7603
                                    curATSAbSummeVo = curATSAbSummeVo / 13.7603
                                Else
                                    curSumVo = curSumVo / 13.7603
                                    curSumZa = curSumZa / 13.7603
                                End If


                                ' The second call passes 0 and the converted values. Its row is
                                ' marked with ATSKZ 1.
                                sEuro = ATSEuroSaldenAusgeben(0, curSaldo, spKopfZeileSumVo, spKopfZeileSumZa)
                                If (sEuro <> "") Then
                                    voRow = ÜbergabeVoTabelleZwischen.NewRow()
                                    voRow.Item("DruckIndex") = druckIndex
                                    voRow.Item("Datum") = ""
                                    voRow.Item("Beleg") = ""
                                    voRow.Item("JournalNr") = ""
                                    voRow.Item("Text") = sEuro
                                    voRow.Item("Vorschreibung") = Format(spKopfZeileSumVo, "##0.00")
                                    voRow.Item("Zahlung") = Format(spKopfZeileSumZa, "##0.00")
                                    voRow.Item("Saldo") = Format(curSaldo, "##0.00")
                                    voRow.Item("ATSKZ") = 1

                                    ÜbergabeVoTabelleZwischen.Rows.Add(voRow)
                                End If

                                ' This row shows the converted header sums and balance. It goes to
                                ' the main table only if conditions on the ATS table allow it.
                                voRow = ÜbergabeVoTabelle.NewRow()
                                voRow.Item("DruckIndex") = druckIndex
                                voRow.Item("Datum") = ""
                                voRow.Item("Beleg") = ""
                                voRow.Item("JournalNr") = ""
                                voRow.Item("Text") = "Saldovotrag ATS"
                                voRow.Item("Vorschreibung") = Format(spKopfZeileSumVo, "##0.00")
                                voRow.Item("Zahlung") = Format(spKopfZeileSumZa, "##0.00")
                                voRow.Item("Saldo") = Format(curSaldo, "##0.00")
                                voRow.Item("ATSKZ") = 1

                                ' Only ATS rows with this druckIndex count here.
                                If (Me.ÜbergabeVoTabelleATS.Select("DruckIndex = " & druckIndex).Length <> 0) Then
                                    ÜbergabeVoTabelle.Rows.Add(voRow)
                                End If
                            End If
                            ' -------------------------------------------------------------------------------
                            '     Das Alte Zeugs Buchen                        =ZWE  DM/S  ATS=KZ  1/0, Flags 
                            ' -------------------------------------------------------------------------------

                            If (.Item("BbDatum") < dDatumAb) Then
                                ' Bookings before the start date are not printed. They only move
                                ' the balance and the carry-forward sums.
                                If (.Item("BbSh") = "S") Then
                                    curSaldo = curSaldo - .Item("BbBetrag")
                                    curSaldoGesamt = curSaldoGesamt - .Item("BbBetrag")
                                    curATSAbSummeVo = curATSAbSummeVo - .Item("BbBetrag")
                                Else
                                    curSaldo = curSaldo + .Item("BbBetrag")
                                    curSaldoGesamt = curSaldoGesamt + .Item("BbBetrag")
                                    curATSAbSummeZa = curATSAbSummeZa + .Item("BbBetrag")
                                End If
                            Else ' NewFlags
                                If (blSaldoZeile) Then ' NewFlags
                                    ' The carry-forward row is written once, at the first booking
                                    ' on or after the start date, and only if some pre-start
                                    ' amount is non-zero.
                                    If Not ((curSaldoGesamt = 0 And curATSAbSummeVo = 0 And curATSAbSummeZa = 0)) Then
                                        ' --------------------------------------------------------------------------------
                                        ' Ablösevortragsposition einfügen (Nicht Euro), nur wechselkursen 
                                        ' --------------------------------------------------------------------------------
                                        Dim apl As Decimal
                                        If curSaldoGesamt < 1 Then
                                            apl = curSaldoGesamt * -1
                                        Else
                                            apl = curSaldoGesamt
                                        End If
                                        ' nv_AtsVormonat turns the negative charge sum positive.
                                        ' Example: pre-start S 100 and payment 30 print 100.00,
                                        ' 30.00 and a balance of -70.00.
                                        Dim nv_AtsVormonat As Decimal = curATSAbSummeVo * -1
                                        Dim sSaldoSV As String = Format(nv_AtsVormonat, "##0.00")
                                        Dim sSumVorsch As String = Format(curATSAbSummeZa, "##0.00")
                                        Dim sSaldo As String = Format(curSaldo, "##0.00")
                                        ' The carried amounts are added to the period totals, so
                                        ' SummeVorschreibungen and SummeZahlungen include them.
                                        curSumVo = curSumVo + nv_AtsVormonat
                                        curSumZa = curSumZa + curATSAbSummeZa
                                        ' The booking's date chooses the table: up to 31.12.2001
                                        ' the row goes to ÜbergabeVoTabelleATS, after that to
                                        ' ÜbergabeVoTabelle.
                                        If (.Item("BbDatum") <= #12/31/2001#) Then
                                            voRow = ÜbergabeVoTabelleATS.NewRow()
                                        Else
                                            voRow = ÜbergabeVoTabelle.NewRow()
                                        End If
                                        voRow.Item("DruckIndex") = druckIndex
                                        voRow.Item("Datum") = ""
                                        voRow.Item("Beleg") = ""
                                        voRow.Item("JournalNr") = ""
                                        voRow.Item("Text") = "Saldovortrag"
                                        voRow.Item("Vorschreibung") = sSaldoSV
                                        voRow.Item("Zahlung") = sSumVorsch
                                        voRow.Item("Saldo") = sSaldo
                                        voRow.Item("ATSKZ") = 1


                                        If .Item("BbDatum") <= #12/31/2001# Then
                                            ÜbergabeVoTabelleATS.Rows.Add(voRow)
                                        Else
                                            ÜbergabeVoTabelle.Rows.Add(voRow)
                                        End If
                                        ' Clearing the flag stops both this insertion and the
                                        ' fallback after the last booking.
                                        blSaldoZeile = False
                                    End If
                                End If
                                '     Das Aktuellle Zeugs Buchen neu 2             =ZWE  DM/S  ATS=KZ  1/0, Flags 
                                If (.Item("BbDatum") <= #12/31/2001#) Then
                                    ' Each booking on or after the start date becomes one printed
                                    ' line. The same date rule selects its table.
                                    voRow = ÜbergabeVoTabelleATS.NewRow()
                                Else
                                    voRow = ÜbergabeVoTabelle.NewRow()
                                End If
                                voRow.Item("DruckIndex") = druckIndex
                                ' An 'S' amount is printed as a charge and lowers the balance. Any
                                ' other value of BbSh is treated as a payment.
                                If (.Item("BbSh") = "S") Then
                                    curSaldo = curSaldo - .Item("BbBetrag")
                                    curSumVo = curSumVo + .Item("BbBetrag")
                                    blAddBelrag = True
                                Else
                                    curSaldo = curSaldo + .Item("BbBetrag")
                                    curSumZa = curSumZa + .Item("BbBetrag")
                                    blAddBelrag = False
                                End If
                                ' The booking date prints as day.month with a two-digit year.
                                voRow.Item("Datum") = Format(.Item("BbDatum"), "dd.MM.yy")
                                voRow.Item("Beleg") = .Item("BbBelegNr")
                                voRow.Item("JournalNr") = .Item("BbJournalNr")

                                sText = ""

                                ' The two text parts are right-trimmed and joined with a space.
                                ' Example: "Miete " and "Mai" give "Miete Mai". If only the second
                                ' part exists, the text starts with a space.
                                If Not IsDBNull(.Item("BbText1")) Then
                                    sText = sText & RTrim(.Item("BbText1"))
                                End If

                                If Not IsDBNull(.Item("BbText2")) Then
                                    sText = sText & " " & RTrim(.Item("BBText2"))
                                End If

                                voRow.Item("Text") = sText
                                ' The amount is printed in exactly one column. The other column
                                ' stays empty.
                                If blAddBelrag Then
                                    voRow.Item("Vorschreibung") = Format(.Item("BbBetrag"), "##0.00")
                                    voRow.Item("Zahlung") = ""
                                Else
                                    voRow.Item("Vorschreibung") = ""
                                    voRow.Item("Zahlung") = Format(.Item("BbBetrag"), "##0.00")
                                End If
                                ' Saldo shows the running balance after this booking, formatted
                                ' with two decimals.
                                voRow.Item("Saldo") = Format(curSaldo, "##0.00")

                                If .Item("BbDatum") <= #12/31/2001# Then
                                    ÜbergabeVoTabelleATS.Rows.Add(voRow)
                                Else
                                    ÜbergabeVoTabelle.Rows.Add(voRow)
                                End If
                            End If


                            ' When every booking lies before the start date, no carry-forward row
                            ' has been written yet, so one is written after the last booking. If
                            ' BbData is empty this step never runs. The sub-tenant loop below has
                            ' the same step. IndexOf scans the rows, so this check costs time
                            ' proportional to the row count for each booking.
                            If (BbData.Rows.IndexOf(bbRow) = BbData.Rows.Count - 1) Then
                                If (blSaldoZeile) Then
                                    SchreibeSaldoVortragsZeile(curSaldoGesamt, curATSAbSummeVo, curATSAbSummeZa, druckIndex, curSaldo, curSumVo, curSumZa)
                                    blSaldoZeile = False
                                End If
                            End If
                        End With
                    Next
                Else
                    ' The sub-tenant walk has the same steps as the tenant walk, but reads the
                    ' Sub-prefixed columns of SubBbData.
                    For Each bbRow As DataRow In SubBbData.Rows
                        With bbRow
                            ' As for tenants, the one-time header and conversion step runs before
                            ' the first booking after 31.12.2001 is posted.
                            If (blKopfZeile And .Item("SubBbDatum") > DateValue("31.12.2001")) Then
                                ' --------------------------------------------------------------------------------------------
                                ' SPEZIAL EURO/ATS SALDOVORTRAG ZEILE, alles bis 31.12.2001 ist erledigt 
                                ' --------------------------------------------------------------------------------------------
                                blKopfZeile = False
                                Dim spKopfZeileSumVo, spKopfZeileSumZa As Decimal
                                spKopfZeileSumVo = IIf(curSumVo = 0 And curSumZa = 0, -curATSAbSummeVo, curSumVo)
                                spKopfZeileSumZa = IIf(curSumZa = 0 And curSumVo = 0, curATSAbSummeZa, curSumZa)
                                ' ATS-Zeile speichern
                                Dim sEuro As String = ATSEuroSaldenAusgeben(1, curSaldo, spKopfZeileSumVo, spKopfZeileSumZa)
                                If (sEuro <> "") Then
                                    voRow = ÜbergabeVoTabelleZwischen.NewRow()
                                    voRow.Item("DruckIndex") = druckIndex
                                    voRow.Item("Datum") = ""
                                    voRow.Item("Beleg") = ""
                                    voRow.Item("JournalNr") = ""
                                    voRow.Item("Text") = sEuro
                                    voRow.Item("Vorschreibung") = Format(spKopfZeileSumVo, "##0.00")
                                    voRow.Item("Zahlung") = Format(spKopfZeileSumZa, "##0.00")
                                    voRow.Item("Saldo") = Format(curSaldo, "##0.00")
                                    voRow.Item("ATSKZ") = 0
                                    ÜbergabeVoTabelleZwischen.Rows.Add(voRow)
                                End If
                                ' Euro Wert umrechnen, wert als Saldovortrag ausgeben
                                curSaldo = (curSaldo) / 13.7603
                                spKopfZeileSumVo = (spKopfZeileSumVo) / 13.7603
                                spKopfZeileSumZa = (spKopfZeileSumZa) / 13.7603
                                ' EURO und Alte Ablösungen zurückrechnen, dann erst wieder addieren
                                If (curSumZa = 0 And curSumVo = 0) Then
                                    curATSAbSummeZa = curATSAbSummeZa / 13.7603
                                    curATSAbSummeVo = curATSAbSummeVo / 13.7603
                                Else
                                    curSumVo = curSumVo / 13.7603
                                    curSumZa = curSumZa / 13.7603
                                End If
                                sEuro = ATSEuroSaldenAusgeben(0, curSaldo, spKopfZeileSumVo, spKopfZeileSumZa)
                                If (sEuro <> "") Then
                                    voRow = ÜbergabeVoTabelleZwischen.NewRow()
                                    voRow.Item("DruckIndex") = druckIndex
                                    voRow.Item("Datum") = ""
                                    voRow.Item("Beleg") = ""
                                    voRow.Item("JournalNr") = ""
                                    voRow.Item("Text") = sEuro
                                    voRow.Item("Vorschreibung") = Format(spKopfZeileSumVo, "##0.00")
                                    voRow.Item("Zahlung") = Format(spKopfZeileSumZa, "##0.00")
                                    voRow.Item("Saldo") = Format(curSaldo, "##0.00")
                                    voRow.Item("ATSKZ") = 1

                                    ÜbergabeVoTabelleZwischen.Rows.Add(voRow)
                                End If

                                voRow = ÜbergabeVoTabelle.NewRow()
                                voRow.Item("DruckIndex") = druckIndex
                                voRow.Item("Datum") = ""
                                voRow.Item("Beleg") = ""
                                voRow.Item("JournalNr") = ""
                                voRow.Item("Text") = "Saldovotrag ATS"
                                voRow.Item("Vorschreibung") = Format(spKopfZeileSumVo, "##0.00")
                                voRow.Item("Zahlung") = Format(spKopfZeileSumZa, "##0.00")
                                voRow.Item("Saldo") = Format(curSaldo, "##0.00")
                                voRow.Item("ATSKZ") = 1

                                If (Me.ÜbergabeVoTabelleATS.Select("DruckIndex = " & druckIndex).Length <> 0) Then
                                    ÜbergabeVoTabelle.Rows.Add(voRow)
                                End If
                            End If
                            ' -------------------------------------------------------------------------------
                            '     Das Alte Zeugs Buchen                        =ZWE  DM/S  ATS=KZ  1/0, Flags 
                            ' -------------------------------------------------------------------------------

                            If (.Item("SubBbDatum") < dDatumAb) Then
                                ' Pre-start sub-tenant bookings only build the balance and the
                                ' carry-forward sums.
                                If (.Item("SubBbSh") = "S") Then
                                    curSaldo = curSaldo - .Item("SubBbBetrag")
                                    curSaldoGesamt = curSaldoGesamt - .Item("SubBbBetrag")
                                    curATSAbSummeVo = curATSAbSummeVo - .Item("SubBbBetrag")
                                Else
                                    curSaldo = curSaldo + .Item("SubBbBetrag")
                                    curSaldoGesamt = curSaldoGesamt + .Item("SubBbBetrag")
                                    curATSAbSummeZa = curATSAbSummeZa + .Item("SubBbBetrag")
                                End If
                            Else ' NewFlags
                                If (blSaldoZeile) Then ' NewFlags
                                    ' The carry-forward row is written once per account, and only
                                    ' if some pre-start amount is non-zero.
                                    If Not ((curSaldoGesamt = 0 And curATSAbSummeVo = 0 And curATSAbSummeZa = 0)) Then
                                        ' --------------------------------------------------------------------------------
                                        ' Ablösevortragsposition einfügen (Nicht Euro), nur wechselkursen 
                                        ' --------------------------------------------------------------------------------
                                        Dim apl As Decimal
                                        If curSaldoGesamt < 1 Then
                                            apl = curSaldoGesamt * -1
                                        Else
                                            apl = curSaldoGesamt
                                        End If
                                        ' The negative pre-start charge sum is printed as a
                                        ' positive charge and added to the period totals.
                                        Dim nv_AtsVormonat As Decimal = curATSAbSummeVo * -1
                                        Dim sSaldoSV As String = Format(nv_AtsVormonat, "##0.00")
                                        Dim sSumVorsch As String = Format(curATSAbSummeZa, "##0.00")
                                        Dim sSaldo As String = Format(curSaldo, "##0.00")
                                        curSumVo = curSumVo + nv_AtsVormonat
                                        curSumZa = curSumZa + curATSAbSummeZa
                                        If (.Item("SubBbDatum") <= #12/31/2001#) Then
                                            voRow = ÜbergabeVoTabelleATS.NewRow()
                                        Else
                                            voRow = ÜbergabeVoTabelle.NewRow()
                                        End If
                                        voRow.Item("DruckIndex") = druckIndex
                                        voRow.Item("Datum") = ""
                                        voRow.Item("Beleg") = ""
                                        voRow.Item("JournalNr") = ""
                                        voRow.Item("Text") = "Saldovortrag"
                                        voRow.Item("Vorschreibung") = sSaldoSV
                                        voRow.Item("Zahlung") = sSumVorsch
                                        voRow.Item("Saldo") = sSaldo
                                        voRow.Item("ATSKZ") = 1


                                        If .Item("SubBbDatum") <= #12/31/2001# Then
                                            ÜbergabeVoTabelleATS.Rows.Add(voRow)
                                        Else
                                            ÜbergabeVoTabelle.Rows.Add(voRow)
                                        End If
                                        blSaldoZeile = False
                                    End If
                                End If
                                '     Das Aktuellle Zeugs Buchen neu 2             =ZWE  DM/S  ATS=KZ  1/0, Flags 
                                If (.Item("SubBbDatum") <= #12/31/2001#) Then
                                    voRow = ÜbergabeVoTabelleATS.NewRow()
                                Else
                                    voRow = ÜbergabeVoTabelle.NewRow()
                                End If
                                voRow.Item("DruckIndex") = druckIndex
                                ' 'S' counts as a charge. Every other marker counts as a payment.
                                If (.Item("SubBbSh") = "S") Then
                                    curSaldo = curSaldo - .Item("SubBbBetrag")
                                    curSumVo = curSumVo + .Item("SubBbBetrag")
                                    blAddBelrag = True
                                Else
                                    curSaldo = curSaldo + .Item("SubBbBetrag")
                                    curSumZa = curSumZa + .Item("SubBbBetrag")
                                    blAddBelrag = False
                                End If
                                voRow.Item("Datum") = Format(.Item("SubBbDatum"), "dd.MM.yy")
                                voRow.Item("Beleg") = .Item("SubBbBelegNr")
                                voRow.Item("JournalNr") = .Item("SubBbJournalNr")

                                sText = ""

                                ' The text joining rule matches the tenant loop.
                                If Not IsDBNull(.Item("SubBbText1")) Then
                                    sText = sText & RTrim(.Item("SubBbText1"))
                                End If

                                If Not IsDBNull(.Item("SubBbText2")) Then
                                    sText = sText & " " & RTrim(.Item("SubBBText2"))
                                End If

                                voRow.Item("Text") = sText
                                If blAddBelrag Then
                                    voRow.Item("Vorschreibung") = Format(.Item("SubBbBetrag"), "##0.00")
                                    voRow.Item("Zahlung") = ""
                                Else
                                    voRow.Item("Vorschreibung") = ""
                                    voRow.Item("Zahlung") = Format(.Item("SubBbBetrag"), "##0.00")
                                End If
                                voRow.Item("Saldo") = Format(curSaldo, "##0.00")

                                If .Item("SubBbDatum") <= #12/31/2001# Then
                                    ÜbergabeVoTabelleATS.Rows.Add(voRow)
                                Else
                                    ÜbergabeVoTabelle.Rows.Add(voRow)
                                End If
                            End If
                            If (SubBbData.Rows.IndexOf(bbRow) = SubBbData.Rows.Count - 1) Then
                                If (blSaldoZeile) Then
                                    SchreibeSaldoVortragsZeile(curSaldoGesamt, curATSAbSummeVo, curATSAbSummeZa, druckIndex, curSaldo, curSumVo, curSumZa)
                                    blSaldoZeile = False
                                End If
                            End If
                        End With
                    Next
                End If
                ' Vorsicht unterscheiden zu BNs und SUBBNs, also immer SUBBNS UPDATEEN!
                If (Art = AufrufArt.Bestandnehmer) Then
                    ' The dunning level is written back only when it was raised. This runs after
                    ' the booking walk, so curSaldo is the account's final balance.
                    If (Me.chkAlsMahnung.Checked And Not Me.chkMahnNichtErhöhen.Checked) Then
                        Dim dLetzteMahnung As Date
                        ' If inpDatumListe cannot be parsed, the last dunning date falls back to
                        ' today's date.
                        If (Not Date.TryParse(Me.inpDatumListe.Text, dLetzteMahnung)) Then
                            dLetzteMahnung = Today
                        End If
                        BnUpdate(objNr, beNr, bnNr, mah, dLetzteMahnung, curSaldo)
                    End If
                Else
                    If (Me.chkAlsMahnung.Checked And Not Me.chkMahnNichtErhöhen.Checked) Then
                        Dim dLetzteMahnung As Date
                        If (Not Date.TryParse(Me.inpDatumListe.Text, dLetzteMahnung)) Then
                            dLetzteMahnung = Today
                        End If
                        SubBnUpdate(objNr, beNr, subVs, mah, dLetzteMahnung, curSaldo)
                    End If
                End If

                ' The totals are stored as unformatted Decimal values, unlike the booking rows.
                newRow.Item("SummeVorschreibungen") = curSumVo
                newRow.Item("SummeZahlungen") = curSumZa
                ' Both fields default to empty, so accounts without IBAN dunning carry no
                ' reference and no QR image.
                newRow.Item("Zahlungsref") = ""
                newRow.Item("QrBildPfad") = ""
                If (Me.chkIbanDrucken.Checked And Me.chkAlsMahnung.Checked) Then
                    ' The reference is built from the same padded parts as EDVNr. The number used
                    ' is bnNr for tenants and subVs for sub-tenants.
                    newRow.Item("Zahlungsref") = Me.CreateZahlungsreferenz(funktionen.FormatierteObjNr(objNr), Format(beNr, "0000"), Format(If(Art = AufrufArt.Bestandnehmer, bnNr, subVs), "00"))
                    Dim zahlungsref As String = ""
                    Try
                        zahlungsref = newRow.Item("Zahlungsref").ToString()
                        ' The reference is the text between "Zahlungsreferenz: " and "IBAN",
                        ' trimmed. Example: "Zahlungsreferenz: 123 IBAN ..." gives "123".
                        zahlungsref = zahlungsref.Substring(zahlungsref.IndexOf("Zahlungsreferenz: ") + "Zahlungsreferenz: ".Length)
                        ' If "IBAN" is missing, Substring throws, and the Catch leaves an empty
                        ' reference, so no QR code is made.
                        zahlungsref = zahlungsref.Substring(0, zahlungsref.IndexOf("IBAN"))
                        zahlungsref = Trim(zahlungsref)
                    Catch ex As Exception
                        zahlungsref = ""
                    End Try
                    Dim mahnsaldo As Decimal = 0
                    Try
                        ' curSaldo is this account's final balance, rounded to cents as it is
                        ' printed.
                        mahnsaldo = Math.Round(curSaldo, 2, MidpointRounding.AwayFromZero)
                    Catch ex As Exception

                    End Try
                    ' A QR code is made only with a reference, with qrCodeMitDrucken set, and when
                    ' the rounded balance is negative (debt). A zero or credit balance gets none.
                    If (Trim(zahlungsref).Length > 0 And Me.qrCodeMitDrucken And mahnsaldo < 0) Then
                        ' The amount is passed as a positive number. Example: curSaldo -123.455
                        ' rounds away from zero to -123.46 and is passed as 123.46.
                        mahnsaldo = mahnsaldo * (-1)
                        Dim qrErzeuger As New hvwQrCodeGenerator.QrCodeCreator(Me.ObjData.Rows(0), mahnsaldo, zahlungsref)
                        If Not (qrErzeuger.Iban Is Nothing) AndAlso qrErzeuger.Iban.Length > 0 Then
                            ' The QR image is rendered on the frame template under
                            ' HvDbPfadTemplate. A failed creation leaves QrBildPfad empty.
                            If qrErzeuger.WarQRErstellungErfolgreich(Me.Info.HvDbPfadTemplate + "\Templates\zahlenMitCode_Rahmen_skaliert.png", False) Then
                                ' The stored path is the generator's path with "_Code" removed.
                                newRow.Item("QrBildPfad") = qrErzeuger.GetQrBildPfad().Replace("_Code", "")
                            End If
                        End If
                    End If
                End If
                ÜbergabeTabelle.Rows.Add(newRow)
                ' Export happens right after the header row is added, per account, with this
                ' account's druckIndex.
                If (Art = AufrufArt.Bestandnehmer) Then
                    If bExportierePdf Then
                        ' Tenants pass -1 as the last argument, where sub-tenants pass subVs.
                        ExportObjektToPDF(objNr, beNr, bnNr, druckIndex, bSpeichereInDokuverwaltung, -1)
                        If Not (Me.bKeinMailVersand) Then
                            ' The page count defaults to 1 when the PDF file is not found.
                            Dim pageCount As Integer = 1
                            'Normalerweise kann man hier auch file.count aufrufen, aber da das vbadded -> pdf-Datei ist, geht es nicht.
                            Dim filePath As String = hvwPrinter.SetDokuPfad(Me.PDFDateiName, False, True) + Me.PDFDateiName
                            If (System.IO.File.Exists(filePath)) Then
                                pageCount = hvwPrinter.CountPdfPages(filePath)
                            End If
                            Dim bnEintrag As New quariRa.clsMailversandTabelle.BnObjekt()
                            bnEintrag.ObjNr = objNr
                            bnEintrag.BeNr = beNr
                            bnEintrag.BnNr = bnNr
                            bnEintrag.AdrNr = CInt(beRow("AdrNr"))
                            bnEintrag.Name = funktionen.getAdressName(bnEintrag.AdrNr, Me.Info, True, False, False)
                            ' A null BnEmailVersandJN is logged as no mail dispatch.
                            bnEintrag.MailVersand = IIf(IsDBNull(beRow("BnEmailVersandJN")), False, beRow("BnEmailVersandJN"))
                            If (Not (Me.MailversandTable Is Nothing)) Then
                                Me.MailversandTable.ProtokolliereDruck(bnEintrag, Me.PDFDateiName, druckIndex, pageCount, -1)
                            End If
                        End If
                    End If
                    If (Me.chkAlsMahnung.Checked) Then

                    End If
                ElseIf (Art = AufrufArt.SubBestandnehmer) Then
                    If bExportierePdf Then
                        ' The export for a sub-tenant uses the unit's current tenant number,
                        ' BeAktuellBnNr, and passes subVs as the sub-tenant.
                        ExportObjektToPDF(objNr, beNr, CInt(beRow("BeAktuellBnNr")), druckIndex, bSpeichereInDokuverwaltung, subVs)
                        If Not (Me.bKeinMailVersand) Then
                            Dim pageCount As Integer = 1
                            'Normalerweise kann man hier auch file.count aufrufen, aber da das vbadded -> pdf-Datei ist, geht es nicht.
                            Dim filePath As String = hvwPrinter.SetDokuPfad(Me.PDFDateiName, False, True) + Me.PDFDateiName
                            If (System.IO.File.Exists(filePath)) Then
                                pageCount = hvwPrinter.CountPdfPages(filePath)
                            End If

                            Dim subBnEintrag As New quariRa.clsMailversandTabelle.SubBnObjekt()
                            subBnEintrag.ObjNr = objNr
                            subBnEintrag.BeNr = beNr
                            ' For sub-tenants, the mail log's BnNr field holds the sub-tenant
                            ' number subVs.
                            subBnEintrag.BnNr = subVs
                            subBnEintrag.AdrNr = CInt(beRow("SubAdrNr"))
                            subBnEintrag.Name = funktionen.getAdressName(subBnEintrag.AdrNr, Me.Info, True, False, True)
                            ' A null SubBnEmailVersandJN is logged as no mail dispatch.
                            subBnEintrag.MailVersand = IIf(IsDBNull(beRow("SubBnEmailVersandJN")), False, beRow("SubBnEmailVersandJN"))
                            Me.MailversandTable.ProtokolliereDruckSubBn(subBnEintrag, Me.PDFDateiName, druckIndex, pageCount)
                        End If
                    End If
                End If
                ' druckIndex only advances here. Every account that got this far used the previous
                ' value for all its rows.
                druckIndex += 1
                Application.DoEvents()
            Next
        Catch ex As Exception
            ' The program name identifies this method in the error report.
            err.ProgrammName = "frmBnKonten, in TabelleFüllen"
            err.VbStandardFehler(ex)
        Finally
            ' hvwPrinter is disposed on every exit: normal end, cancel and error.
            If Not (hvwPrinter Is Nothing) Then hvwPrinter.Dispose()
        End Try
    End Sub

#End Region

End Class
