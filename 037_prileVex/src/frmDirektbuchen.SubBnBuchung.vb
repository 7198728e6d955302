' Namespace: prileVex
' Class: frmDirektbuchen (Partial)
' Topic: All database interaction tasks

Imports hvwDbAccessor

Partial Public Class frmDirektbuchen
    Inherits quariRa.hvwStandardForm
    Implements IMessageFilter

    ' Member variables 

    ' Database 

    ' access to data tables (as dataset collection) 
    ' saved booking data 
    ' current booking # 
    ' current booking identifiers for buildup of selection filter for existing bookings 
    ' status of current new bookingl 
    ' operating system to let modules know, if booking shall be skipped 

    ''' <summary>
    ''' Suggests the amount from last month's debit row whose text matches the selected entry. Index
    ''' 4 reads the tenant bookings, and index 5 reads the sub-tenant bookings. VorschlBetrag,
    ''' VorschlBetragFremdwae and swcode are cleared on each selection, so a selection without a
    ''' match carries no earlier values into Sub_BB_EinzelBuchungAusgeben.
    ''' </summary>
    Private Sub cmbZahlungsVorschlagBn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbZahlungsVorschlagBn.SelectedIndexChanged

        Dim TeilText4Objekt As String
        Dim VorigerMonat As Date
        Dim BuMonat As Date
        Dim RBuMonat, ObjZeile As DataRow
        Dim BuMonatFound As Boolean

        Try
            ' With no entry selected the handler leaves at once, before the suggestion fields are
            ' cleared, so VorschlBetrag, VorschlBetragFremdwae and swcode keep whatever the
            ' previous selection left in them.
            If cmbZahlungsVorschlagBn.SelectedIndex < 0 Then
                Exit Sub
            End If
            VorschlBetrag = 0
            VorschlBetragFremdwae = ""
            swcode = ""
            ' Only the first row of ObjData is read, and its ObjHvStatusDatum, not today's date,
            ' fixes the month before which the suggestion is sought.
            ObjZeile = ObjData.Rows(0)
            ' A month of 1 minus 1 gives 0, so January rolls back to the first of December of the
            ' year before. Any other month steps back one month in the same year, e.g. month 7 of
            ' year Y gives the first of month 6 of year Y.
            If DateAndTime.Month(CDate(ObjZeile("ObjHvStatusDatum"))) - 1 = 0 Then
                ' DateValue parses the text with the current culture, so the day.month.year string
                ' built here relies on a culture that reads the day first.
                VorigerMonat = DateValue("1.12." & DateAndTime.Year(CDate(ObjZeile("ObjHvStatusDatum"))) - 1)
            Else
                VorigerMonat = DateValue("1." & DateAndTime.Month(CDate(ObjZeile("ObjHvStatusDatum"))) - 1 & "." & DateAndTime.Year(CDate(ObjZeile("ObjHvStatusDatum"))))
            End If
            ObjZeile = Nothing
            ' BuMonat is the date the queries below filter on; when VorigerMonat equals this fixed
            ' value, BuMonat keeps the default Date value instead.
            If Not VorigerMonat = DateValue("30.12.1899") Then
                BuMonat = VorigerMonat
            End If

            ' --------------------------------------------------------------
            ' Bb-Saldendaten ergänzen um entsprechenden Betrag des vorigen Monats
            ' aus Vergangenheit abgeleiteten Text (Wo33, .....) nach dem Muster
            '    Wo33
            '    Wo33 10.12    
            ' --------------------------------------------------------------
            TeilText4Objekt = cmbZahlungsVorschlagBn.Text
            ' The prefix is everything before the first double blank, e.g. "Wo33  150,00" yields
            ' "Wo33". Text without a double blank makes InStr return 0 and Mid get length -1,
            ' which raises an error that the Catch below reports.
            TeilText4Objekt = Mid(TeilText4Objekt, 1, InStr(TeilText4Objekt, "  ") - 1)
            ' The booking type chosen in cmbBuchArt picks the table, tenant bookings or sub-tenant
            ' bookings; any other type runs no query and keeps the cleared values.
            If cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.BestandnehmerEinzel Then
                ' Reads the debit rows ('S') of the month in BuMonat for the object, unit and
                ' tenant numbers typed in the form, keeping only rows whose first text starts with
                ' an asterisk. BuMonat is joined in with its default string form and handed to the
                ' database's datevalue; a non-numeric number field makes CLng fail before the
                ' query runs.
                BbSaldData = dbMandant.GetDatenAsDataTable(
                    "SELECT BbBetrag, BbFremdWae, BbFremdWaeKZ, BbText1 FROM BestandnehmerBuchungen" &
            " WHERE BBObjNr = " & CLng(inpObjNr.Text) &
              " AND BBBeNr = " & CLng(inpBeNr.Text) &
              " AND BBBnNr = " & CLng(inpBnNr.Text) &
              " AND BbDatum = datevalue('" & BuMonat & "')" &
              " AND BbSH = 'S'" &
              " AND mid(BbText1,1,1) = '*'")
                ' The flag is reset once before the loop, which is enough because the loop ends at
                ' the first row whose text matches.
                BuMonatFound = False
                Dim strValue As String
                For Each RBuMonat In BbSaldData.Rows
                    With RBuMonat
                        ' Two-digit year form: Year.ToString("D2") still gives all four digits and
                        ' Right keeps the last two, so prefix Wo33, month 3, year 2005 gives "Wo33
                        ' 03.05".
                        strValue = TeilText4Objekt & " " & VorigerMonat.Month.ToString("D2") & "." &
                           Microsoft.VisualBasic.Right(VorigerMonat.Year.ToString("D2"), 2)       ' z.B. Wo33 09.99

                        ' Three texts count as a match, tested in this order: the bare prefix, the
                        ' prefix with MM.YY, the prefix with MM.YYYY. The first row matching any
                        ' of them supplies the suggestion.
                        If .Item("BbText1") = TeilText4Objekt Then
                            BuMonatFound = True
                        ElseIf .Item("BbText1") = strValue Then
                            BuMonatFound = True
                        Else
                            strValue = TeilText4Objekt & " " & VorigerMonat.Month.ToString("D2") & "." &
                             VorigerMonat.Year.ToString("D4") ' z.B. Wo33 09.1999
                            If .Item("BbText1") = strValue Then
                                BuMonatFound = True
                            End If
                        End If
                        If Not BuMonatFound Then
                            Continue For
                        End If

                        ' A null BbBetrag makes CDec fail, and the error goes to the Catch below.
                        VorschlBetrag = CDec(.Item("BbBetrag"))
                        ' The foreign-currency amount and code are taken only when the amount is
                        ' present and not zero. Otherwise they stay cleared.
                        If Not IsDBNull(.Item("BbFremdWae")) Then
                            If Not .Item("BbFremdWae") = 0 Then
                                ' The foreign amount is kept as text; Sub_BB_EinzelBuchungAusgeben
                                ' reads empty text as no foreign amount and then writes 0.
                                VorschlBetragFremdwae = .Item("BbFremdWae")
                                swcode = .Item("BbFremdWaeKZ")
                            End If
                        End If
                        Exit For
                    End With
                Next
            ElseIf cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.SubBestandnehmerEinzel Then
                ' Same lookup for sub-tenants: inpBnNr is matched against the sub-tenant number,
                ' and the same three text forms decide the match.
                BbSaldData = dbMandant.GetDatenAsDataTable(
            "SELECT SubBbBetrag, SubBbFremdWae, SubBbFremdWaeKZ, SUbBbText1 FROM SubBestandnehmerBuchungen" &
            " WHERE SubBBObjNr = " & CLng(inpObjNr.Text) &
              " AND SubBBBeNr = " & CLng(inpBeNr.Text) &
              " AND SubBbSubBnNr = " & CLng(inpBnNr.Text) &
              " AND SubBbDatum = datevalue('" & BuMonat & "')" &
              " AND SubBbSH = 'S'" &
              " AND mid(SubBbText1,1,1) = '*'")
                BuMonatFound = False
                Dim strValue As String
                For Each RBuMonat In BbSaldData.Rows
                    With RBuMonat
                        strValue = TeilText4Objekt & " " & VorigerMonat.Month.ToString("D2") & "." &
                           Microsoft.VisualBasic.Right(VorigerMonat.Year.ToString("D2"), 2)       ' z.B. Wo33 09.99

                        If .Item("SubBbText1") = TeilText4Objekt Then
                            BuMonatFound = True
                        ElseIf .Item("SubBbText1") = strValue Then
                            BuMonatFound = True
                        Else
                            strValue = TeilText4Objekt & " " & VorigerMonat.Month.ToString("D2") & "." &
                             VorigerMonat.Year.ToString("D4") ' z.B. Wo33 09.1999
                            If .Item("SubBbText1") = strValue Then
                                BuMonatFound = True
                            End If
                        End If
                        If Not BuMonatFound Then
                            Continue For
                        End If
                        VorschlBetrag = CDec(.Item("SubBbBetrag"))
                        If Not IsDBNull(.Item("SubBbFremdWae")) Then
                            If Not .Item("SubBbFremdWae") = 0 Then
                                VorschlBetragFremdwae = .Item("SubBbFremdWae")
                                swcode = .Item("SubBbFremdWaeKZ")
                            End If
                        End If
                        Exit For
                    End With
                Next
            End If
            ' Only a non-zero suggestion replaces the amount field, so with no matching row, or a
            ' zero amount, whatever the user typed stays in inpBetrag.
            If Not VorschlBetrag = 0 Then
                inpBetrag.Text = VorschlBetrag
            End If
        Catch ex As System.Exception
            err.ProgrammName = "frmDirektbuchen, in cmbFremdWae_SelectedIndexChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one sub-tenant single booking from the form fields into SubBbData, saves it with
    ''' NeueSubBnBuErfolgreich and then writes its journal entry from that same row.
    ''' GegBuchungVerarb is only passed on to GegKontoNrErmitteln to decide the counter account.
    ''' </summary>
    Private Sub Sub_BB_EinzelBuchungAusgeben(ByVal GegBuchungVerarb As Boolean)
        Dim bb As DataRow

        Try
            ' ------------------------------------------------------------------------------------------------
            ' Neue Buchung in Tabelle SubBestandnehmerBuchungen schreiben 
            ' ------------------------------------------------------------------------------------------------
            AbfrageBeNr = inpBeNr.Text
            AbfrageBnNr = inpBnNr.Text
            AbfrageObjNr = inpObjNr.Text
            ' Sub_BS_Select reads the three Abfrage numbers just assigned, so they must be set
            ' before this call. It leaves the next booking number in NeueBuNr, which the new row
            ' takes as SubBbNr.
            Sub_BS_SaldensatzLesen()    ' bepackt NeueBuNr 
            ' Both counters go up before the save, so they also count a booking whose save then
            ' fails.
            BuZähler = 1 + BuZähler
            lblAnzahlBuchungen.Text = BuZähler
            BuZählerInnerhalbBuKreis = 1 + BuZählerInnerhalbBuKreis
            bb = SubBbData.NewRow
            With bb
                .Item("SubBBObjNr") = CLng(inpObjNr.Text)
                .Item("SubBbBeNr") = CLng(inpBeNr.Text)
                .Item("SubBbSubBnNr") = CLng(inpBnNr.Text)
                .Item("SubBbDatum") = CDate(inpDatum.Text)
                .Item("SubBbBelegNr") = CLng(inpBelegNr.Text)

                .Item("SubBbNr") = NeueBuNr
                Dim Sub_Betrag As Decimal = 0
                ' TryParse leaves 0 in Sub_Betrag when inpBetrag is not a valid decimal in the
                ' current culture, so a bad entry is booked as 0 instead of raising an error.
                Decimal.TryParse(inpBetrag.Text, Sub_Betrag)
                .Item("SubBbBetrag") = Sub_Betrag
                .Item("SubBbSH") = inpSH.Text
                ' VorschlBetragFremdwae and swcode come from the last suggestion picked in
                ' cmbZahlungsVorschlagBn; empty text means no foreign amount and stores 0.
                If Not VorschlBetragFremdwae = "" Then
                    .Item("SubBbFremdWae") = VorschlBetragFremdwae
                Else
                    .Item("SubBbFremdWae") = 0
                End If
                If IsDBNull(swcode) Then
                    swcode = ""
                End If
                .Item("SubBbFremdWaeKZ") = swcode

                BewegungBetrag = .Item("SubBbBetrag")      'sonst wird BuchungsBetrag vorher bei Korrekturvorgang ausgebucht; 
                SummeBisherGebuchte_ohneLetzte_Addieren()
                ' The sign column follows the debit/credit field: "H" gives +1, and anything else,
                ' including "S", gives -1. A credit of 100 is stored with sign 1, a debit of 100
                ' with sign -1.
                If .Item("SubBbSH") = "H" Then
                    .Item("SubBbSHVorzeichen") = 1
                Else
                    .Item("SubBbSHVorzeichen") = -1
                End If
                .Item("SubBbText1") = inpText1.Text
                If IsDBNull(inpText2.Text) Then
                    inpText2.Text = ""
                End If
                .Item("SubBbText2") = inpText2.Text
                ' GegKontoNrErmitteln leaves its result in ErmitteltesGegKonto, which is read
                ' right after, so the call must stay before that assignment.
                Call GegKontoNrErmitteln(GegBuchungVerarb)
                .Item("SubBbGegKontoNr") = ErmitteltesGegKonto
                .Item("SubBbJournalNr") = BuchJournalNr
                JournalPlazierungNr = JournalPlazierungNr + 1       ' direkte neue sequentielle Nr-Ermittlung ist nicht mehr sinnvoll, da
                ' es immer auch Korrekturvorgaenge gibt; von dort ist jeweils die
                ' Nr Weggang bis aktueller Stand in Datenbank;
                ' falls es zur Anpassung einer BB-Sammelbuchung gekommen ist, wird Zaehler zurueckgestellt 
                ' nach letztgenutzerm Juraplazierungsnr
                If inpUstBetrag.Text = 0 Then
                    ' SB_JournalPlazierungNr, the placement counter also used by
                    ' Sub_BB_SammelBuchungAusgeben, advances here only when the tax field reads 0.
                    ' The text is compared as a number, so non-numeric text there raises an error
                    ' handled by the Catch.
                    SB_JournalPlazierungNr = SB_JournalPlazierungNr + 1
                End If
                .Item("SubBbJournalPlazierungNr") = JournalPlazierungNr
                ' Art 10 is the value Sub_BB_JournalbuchungAusgeben maps to collective mark "E"
                ' and ident text "S".
                .Item("SubBbArt") = 10 '05.03.12   10 
                .Item("SubBbAusgabeNr") = 0
                .Item("SubBbKorrKz") = ""
                ' When SubBnVermieterMitbuchen is True the transfer flag is 1, otherwise 0.
                If SubBnVermieterMitbuchen Then
                    .Item("SubBbUeberleitungKZ") = 1
                Else
                    .Item("SubBbUeberleitungKZ") = 0
                End If
            End With
            ' The row is added before saving because Sub_BB_JournalbuchungAusgeben takes its
            ' values from the last row of SubBbData. Nothing may add another row to SubBbData
            ' between this line and that call.
            SubBbData.Rows.Add(bb)
            ' A failed save raises an error, and the journal entry below is not written.
            If Not NeueSubBnBuErfolgreich(bb) Then
                Throw New Exception("Sub_BB_EinzelBuchungAusgeben konnte Sub-Bestandnehmereinzel-Buchung nicht speichern !")
            End If
            Sub_BB_JournalbuchungAusgeben()     ' JournalBuchung schreiben
        Catch ex As System.Exception
            err.ProgrammName = "frmDirektbuchen, in BB EinzelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a collective booking of Art 55 into BuData for the object's account ObjBuKonto1. It
    ''' uses the counter-side entries (inpGegSH, inpGegObjNr, inpGegBetrag) when GegBuchungVerarb is
    ''' True and the main ones otherwise, saves the row for Info.Buchungsjahr and passes it to
    ''' BU_JournalbuchungAusgeben.
    ''' </summary>
    Private Sub Sub_BB_SammelBuchungAusgeben(ByVal GegBuchungVerarb As Boolean)
        Dim bu As DataRow
        Dim kk As DataRow
        Dim DbKontoNr As String
        Dim GegBetrag, Betrag As Decimal
        Dim where As String
        Dim BuRows As DataRow()

        Try
            ' ------------------------------------------------------------------------------------------------
            ' Neue Buchung in Tabelle Buchungen schreiben 
            ' ------------------------------------------------------------------------------------------------
            AbfrageSH = IIf(GegBuchungVerarb, inpGegSH.Text, inpSH.Text)     ' halte neue Kriterien fest (für Anfügemodus) 

            ' KontoNummer aus Objektgrunddaten bestimmen 

            If IsDBNull(ObjData.Rows(0).Item("ObjBuKonto1")) Then
                ' A null account field is turned into six blanks, so the blank check below handles
                ' both cases the same way.
                DbKontoNr = Space(6)
            Else
                DbKontoNr = ObjData.Rows(0).Item("ObjBuKonto1")
            End If
            ' Six blanks or a null field count as a missing account. The user is warned, and 999998
            ' is used instead.
            If DbKontoNr = Space(6) Then
                MsgBox("in Objektstamm fehlt Definition des Bestandnehmer-Sammelkontos." & vbNewLine &
                    "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.")
                DbKontoNr = "999998"
            End If
            ' KontoNr6stellig drops trailing blanks, and AbfrageKontoNr wraps it in quotes for the
            ' filter, e.g. "4711  " becomes '4711'.
            KontoNr6stellig = RTrim(DbKontoNr)
            AbfrageKontoNr = "'" & KontoNr6stellig & "'"

            ' Accounts 999998 and "0" are not tied to an object and get object number 0. For other
            ' accounts the KontoTypus decides, and type 0 also gives 0.
            If DbKontoNr = "999998" Or DbKontoNr = "0" Then
                AbfrageObjNr = 0
            Else
                ' KontoNr6stellig is set back to the untrimmed value, which is both the key for
                ' KkData.Rows.Find and what BuKontoNr receives below.
                KontoNr6stellig = DbKontoNr
                ' Rows.Find needs a primary key on KkData. An account that is not found returns
                ' Nothing, and reading KontoTypus on it then raises an error handled by the Catch.
                kk = KkData.Rows.Find(KontoNr6stellig)
                If kk("KontoTypus") = 0 Then
                    AbfrageObjNr = 0
                Else
                    ' Any other account type books on the object number from the form, taken from
                    ' the counter-side field when GegBuchungVerarb is set.
                    AbfrageObjNr = IIf(GegBuchungVerarb, inpGegObjNr.Text, inpObjNr.Text)
                End If
            End If

            ' ----------------------------------------------------------------------------
            ' passende Kontobuchung raussuchen, falls vorhanden 
            ' ----------------------------------------------------------------------------
            GegBetrag = 0
            Betrag = 0
            ' A field that is not numeric leaves its amount at 0; only the amount for the chosen
            ' side is booked.
            If IsNumeric(inpGegBetrag.Text) Then
                GegBetrag = CDec(inpGegBetrag.Text)
            End If
            If IsNumeric(inpBetrag.Text) Then
                Betrag = CDec(inpBetrag.Text)
            End If
            BuchungsBetrag = IIf(GegBuchungVerarb, GegBetrag, Betrag)
            where = "BuArt = '55' And BuSH = '" & AbfrageSH & "' AND BuJournalNr = " & BuchJournalNr & " AND BuObjNr = " & AbfrageObjNr & " AND BuKontoNr = " & AbfrageKontoNr
            BuRows = BuData.Select(where)

            ' ----------------------------------------------------------------------------
            '   Buchung (Neuzugang) in Buchungen schreiben/nachtragen 
            ' ----------------------------------------------------------------------------
            SS_SaldensatzLesen()    ' bepackt NeueBuNr; prüft explizit auf StornoZeiger 
            bu = BuData.NewRow
            With bu
                .Item("BuObjNr") = AbfrageObjNr
                .Item("BuKontoNr") = KontoNr6stellig    ' Wert aus Objektstamm 
                .Item("BuDatum") = inpDatum.Text
                .Item("BuBelegNr") = inpBelegNr.Text
                .Item("BuNr") = NeueBuNr
                .Item("BuBetrag") = BuchungsBetrag
                .Item("BuSH") = AbfrageSH
                If .Item("BuSH") = "H" Then
                    .Item("BuSHVorzeichen") = 1
                Else
                    .Item("BuSHVorzeichen") = -1
                End If
                .Item("BuUstbetrag") = 0       ' noch unbestimmt!!
                .Item("BuText1") = "SubBn-Sammelbuchung"
                .Item("BuText2") = ""
                Call GegKontoNrErmitteln(GegBuchungVerarb)
                .Item("BuGegKontoNr") = ErmitteltesGegKonto
                .Item("BuJournalNr") = BuchJournalNr
                ' Each collective booking takes the next value of SB_JournalPlazierungNr. Single
                ' bookings also advance this counter when their tax field reads 0.
                SB_JournalPlazierungNr = SB_JournalPlazierungNr + 1
                .Item("BuJournalPlazierungNr") = SB_JournalPlazierungNr
                .Item("BuArt") = 55
            End With
            BuFelderGleichesRestInit(bu)
            BuData.Rows.Add(bu)
            ' As with single bookings, a failed save raises an error and no journal entry is written.
            If Not NeueObjKanzleiBuErfolgreich(bu, Info.Buchungsjahr) Then
                Throw New Exception("Sub_BB_SammelBuchungAusgeben konnte Sachbuchung nicht speichern !")
            End If
            ' Unlike the single-booking path, the journal step receives the saved row directly
            ' instead of reading the last row of a table.
            BU_JournalbuchungAusgeben(bu)
        Catch ex As System.Exception
            err.ProgrammName = "frmDirektbuchen, in BB SammelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the journal row for the sub-tenant booking just added. Every value comes from the
    ''' last row of SubBbData, so this must run right after Sub_BB_EinzelBuchungAusgeben has added
    ''' that row. With SubBbData empty, the index -1 raises an error caught below.
    ''' </summary>
    Private Sub Sub_BB_JournalbuchungAusgeben()
        Dim jb As DataRow

        jb = JbData.NewRow
        Try
            With jb
                .Item("JBuObjNr") = SubBbData.Rows(SubBbData.Rows.Count - 1).Item("SubBbObjNr")
                ' The journal account joins the unit number padded to four digits and the
                ' sub-tenant number padded to two, e.g. unit 12 and sub-tenant 3 give "001203".
                .Item("JBuKontoNr") = Format(SubBbData.Rows(SubBbData.Rows.Count - 1).Item("SubBbBeNr"), "0000") &
                                  Format(SubBbData.Rows(SubBbData.Rows.Count - 1).Item("SubBbSubBnNr"), "00")
                .Item("JBuDatum") = SubBbData.Rows(SubBbData.Rows.Count - 1).Item("SubBbDatum")
                .Item("JBuBelegNr") = SubBbData.Rows(SubBbData.Rows.Count - 1).Item("SubBbBelegNr")
                .Item("JBuNr") = SubBbData.Rows(SubBbData.Rows.Count - 1).Item("SubBbNr")
                .Item("JBuBetrag") = SubBbData.Rows(SubBbData.Rows.Count - 1).Item("SubBbBetrag")
                .Item("JBuSH") = SubBbData.Rows(SubBbData.Rows.Count - 1).Item("SubBbSH")
                .Item("JBuUstBetrag") = 0      ' noch unbekannt; wird am Kreisende ermittelt 
                ' Tax is 0 at this stage, so the net amount equals the gross amount.
                .Item("JBuNettoBetrag") = .Item("JBuBetrag")
                .Item("JBuText1") = SubBbData.Rows(SubBbData.Rows.Count - 1).Item("SubBbText1")
                .Item("JButext2") = SubBbData.Rows(SubBbData.Rows.Count - 1).Item("SubBbtext2")
                .Item("JBuGegKontoNr") = SubBbData.Rows(SubBbData.Rows.Count - 1).Item("SubBbGegKontoNr")
                .Item("JBuJournalNr") = SubBbData.Rows(SubBbData.Rows.Count - 1).Item("SubBbJournalNr")
                .Item("JBuJournalPlazierungNr") = SubBbData.Rows(SubBbData.Rows.Count - 1).Item("SubBbJournalPlazierungNr")
                Dim dbJournalPlazierungNr As String = .Item("JBuJournalPlazierungNr")
                .Item("JBuArt") = SubBbData.Rows(SubBbData.Rows.Count - 1).Item("SubBbArt")
                ' Art 10 from single bookings gets mark "E"; an Art of 50 or more gets "S".
                If .Item("JBuArt") < 50 Or .Item("JBuArt") = 10 Then
                    .Item("JBuSammelkz") = "E"
                Else
                    .Item("JBuSammelkz") = "S"
                End If
                .Item("JBuAusgabeNr") = 0    '18.07.11
                .Item("JbuDatumLieferungvon") = DateValue("30.12.1899")
                .Item("JBuDatumLieferungBis") = DateValue("30.12.1899")
                .Item("JBuEinheit") = 0
                .Item("JBuBetr2") = 0
                .Item("JBuBetr3") = 0

                ' Select Case runs only the first Case that matches, so Art 10 always yields ident
                ' text "S" with KreisGegBuKz 0. Case Else clears the ident text and leaves
                ' KreisGegBuKz as the new row has it.
                Select Case .Item("JBuArt")
                    Case 1
                        .Item("JBuIdentText") = "O"
                        .Item("JBuKreisGegBuKz") = 0

                    Case 2
                        .Item("JBuIdentText") = "OG"
                        .Item("JBuKreisGegBuKz") = 1

                    Case 3
                        .Item("JBuIdentText") = "B"
                        .Item("JBuKreisGegBuKz") = 0

                    Case 10
                        .Item("JBuIdentText") = "S"
                        .Item("JBuKreisGegBuKz") = 0

                    Case 10
                        .Item("JBuIdentText") = "BG"
                        .Item("JBuKreisGegBuKz") = 1

                    Case 51
                        .Item("JBuIdentText") = "BS"
                        .Item("JBuKreisGegBuKz") = 0

                    Case 52
                        .Item("JBuIdentText") = "KS"
                        .Item("JBuKreisGegBuKz") = 0

                    Case 61
                        .Item("JBuIdentText") = "US"
                        .Item("JBuKreisGegBuKz") = 0

                    Case 10
                        .Item("JBuIdentText") = "S"
                        .Item("JBuKreisGegBuKz") = 0

                    Case Else
                        .Item("JBuIdentText") = ""
                End Select
                ' JBuArtTemp stores the position selected in cmbGegBuchArt, which is -1 when
                ' nothing is selected.
                .Item("JBuArtTemp") = cmbGegBuchArt.SelectedIndex
                ' When AenderungsVorgang is True, the circle number and collective placement come
                ' from BUKreisNrSort and JBuJournalPlazierungNrSammelMerk. Otherwise they come
                ' from BUKreisNr and JBuJournalPlazierungNrSammel.
                If AenderungsVorgang Then
                    .Item("JBuKreisNr") = BUKreisNrSort
                    .Item("JBuJournalPlazierungNrSammel") = JBuJournalPlazierungNrSammelMerk
                Else
                    .Item("JBuKreisNr") = BUKreisNr
                    .Item("JBuJournalPlazierungNrSammel") = JBuJournalPlazierungNrSammel  ' das hier ist neu: wiet  werden alle neuen Ergaenzungen bei BS bis BST vorgezogen
                End If
                .Item("JBuID") = BuchungsID
            End With
            ' The row is added to JbData before it goes to NeuerJournalbuchungWorkspace, and
            ' JbDataNeuSelect runs last so the rebuilt journal data follows both steps.
            JbData.Rows.Add(jb)
            NeuerJournalbuchungWorkspace(jb)
            JbDataNeuSelect()     ' baue JBuData neu zusammen
        Catch ex As System.Exception
            err.ProgrammName = "frmDirektbuchen, in BB JournalbuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ' ------------------------------------------------------------------------------------------
    ' Hilfsfunktion: 
    '  Einzelsaldo gem. Eingabeparameter bereitstellen wenn möglich, 
    ' sonst anlegen und bereitstellen 
    ' ------------------------------------------------------------------------------------------
    Private Function Sub_BS_Select() As DataTable
        ' Returns every balance column for the object, unit and sub-tenant given by AbfrageObjNr,
        ' AbfrageBeNr and AbfrageBnNr. Values that CLng cannot convert raise an error handled
        ' below.
        Try
            Return dbMandant.GetDatenAsDataTable("SELECT * FROM SubBestandnehmerSalden" &
                            " WHERE SubBSObjNr = " & CLng(AbfrageObjNr) &
                              " AND SubBsBeNr =  " & CLng(AbfrageBeNr) &
                              " AND SubBsSubBnNr =  " & CLng(AbfrageBnNr))
        Catch ex As System.Exception
            err.ProgrammName = "frmDirektbuchen, in BS Select"
            err.VbStandardFehler(ex)
        End Try
        ' After an error the function returns Nothing, so Sub_BS_SaldensatzLesen fails on
        ' Rows.Count and reports through its own Catch, leaving NeueBuNr unchanged.
        Return Nothing
    End Function

    Private Sub Sub_BS_SaldensatzLesen()
        Try
            Dim BsData = Sub_BS_Select()
            ' With no balance record, the first booking number is 1 and a new balance record is
            ' created. Otherwise the stored SubBsBuNr of the first row plus one is used, e.g. 41
            ' gives 42, and AktualisiereBuNrSubBb is called for the same three numbers.
            If BsData.Rows.Count = 0 Then
                NeueBuNr = 1
                NeuerSubBnSaldenSatz(CInt(AbfrageObjNr), CInt(AbfrageBeNr), CInt(AbfrageBnNr))
            Else
                NeueBuNr = BsData.Rows(0).Item("SubBsBuNr") + 1
                AktualisiereBuNrSubBb(CInt(AbfrageObjNr), CInt(AbfrageBeNr), CInt(AbfrageBnNr))
            End If
        Catch ex As System.Exception
            err.ProgrammName = "frmDirektbuchen, in BS SaldenSatzLesen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
