' Writes single and collective bookings for a Bestandnehmer from the entry form into the in-memory
' tables BbData, BuData and JbData, saves each new row, and builds payment suggestions from
' earlier debit bookings. A single booking fixes object, BeNr and BnNr, gets the next booking
' number from the BestandnehmerSalden record via BS_SaldensatzLesen, saves its BbData row and then
' mirrors that row into the journal. The collective booking posts to the account named in the
' object master and passes its row to the BuData journal writer. Form-wide fields carry state
' between these methods: the Abfrage* keys, NeueBuNr, ErmitteltesGegKonto, the placement counters,
' and the foreign-currency values left by BnZahlungVorschlagBilden. Each of these must be set
' before the call that reads it.
Imports System.Data.SqlClient
Imports System.Data
Imports System.Windows.Forms
Imports hvwDbAccessor
Imports quariRa
Imports err = hvwAllgError.ErrMsg
Imports hvwAuswahlhilfen
Imports Info = GlobaleProperties.Info
Imports MandantenInfo = GlobaleProperties.MandantenInfo

Partial Public Class frmDirektbuchen
    Inherits quariRa.hvwStandardForm
    Implements IMessageFilter

    ''' <summary>
    ''' GegBuchungVerarb is only passed on to GegKontoNrErmitteln. When gegenKontoErmitteln is
    ''' False, the row gets the fixed text "Ausgleich BN", the running sum is not updated, and the
    ''' counter account is whatever ErmitteltesGegKonto already holds.
    ''' </summary>
    Private Sub BB_EinzelBuchungAusgeben(ByVal GegBuchungVerarb As Boolean, Optional ByVal gegenKontoErmitteln As Boolean = True)
        Try
            ' die Buchung auf der Bestandnehmerseite ausgeben
            AbfrageBeNr = inpBeNr.Text
            ' The Abfrage* fields are the keys that BS_Select and BS_SaldensatzLesen read, so they
            ' must be set before the balance record is read.
            AbfrageBnNr = inpBnNr.Text
            AbfrageObjNr = inpObjNr.Text
            ' The implicit Text-to-Integer conversion throws on non-numeric input, and the Catch
            ' at the end handles it. In that case no counter is advanced and no row is added.
            Dim BbObjNr As Integer = inpObjNr.Text
            Dim BbBeNr As Integer = inpBeNr.Text
            Dim BbBnNr As Integer = inpBnNr.Text

            ' Only this exact combination books against the Bestandnehmer stored in
            ' BNAlsVermieter: gegen-booking type index 4, main type SubBestandnehmerEinzel, no
            ' counter-account lookup, and BNAlsVermieter set. The row keys and the balance-record
            ' keys are then switched together, so the booking number comes from that
            ' Bestandnehmer's own balance record.
            If cmbGegBuchArt.SelectedIndex = 4 And cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.SubBestandnehmerEinzel And gegenKontoErmitteln = False _
            And BNAlsVermieter IsNot Nothing Then
                BbObjNr = BNAlsVermieter.ObjNr
                BbBeNr = BNAlsVermieter.BeNr
                BbBnNr = BNAlsVermieter.BnNr
                AbfrageObjNr = BNAlsVermieter.ObjNr.ToString
                AbfrageBeNr = BNAlsVermieter.BeNr.ToString
                AbfrageBnNr = BNAlsVermieter.BnNr.ToString
            End If

            ' Sets NeueBuNr for the keys chosen above. It must run after the override, or the
            ' number would come from the wrong balance record.
            BS_SaldensatzLesen()

            BuZähler = BuZähler + 1
            lblAnzahlBuchungen.Text = BuZähler
            BuZählerInnerhalbBuKreis = BuZählerInnerhalbBuKreis + 1

            Dim NewBbDataRow As System.Data.DataRow = BbData.NewRow
            With NewBbDataRow
                .Item("BBObjNr") = BbObjNr
                .Item("BbBeNr") = BbBeNr
                .Item("BbBnNr") = BbBnNr
                .Item("BbDatum") = CDate(inpDatum.Text)
                .Item("BbBelegNr") = CLng(inpBelegNr.Text)
                .Item("BbNr") = NeueBuNr

                Dim BbBetrag As Decimal = 0
                ' An amount that cannot be parsed leaves BbBetrag at 0, because TryParse sets its
                ' output to zero on failure. The booking is still written with amount 0.
                Decimal.TryParse(inpBetrag.Text, BbBetrag)

                .Item("BbBetrag") = BbBetrag
                .Item("BbSH") = inpSH.Text
                ' VorschlBetragFremdwae and swcode are the values left by the last suggestion row
                ' with a foreign amount in BnZahlungVorschlagBilden. If no suggestion set them,
                ' the foreign amount is 0.
                If VorschlBetragFremdwae <> "" Then
                    .Item("BbFremdWae") = VorschlBetragFremdwae
                Else
                    .Item("BbFremdWae") = 0
                End If
                If IsDBNull(swcode) Then
                    swcode = ""
                End If
                .Item("BbFremdWaeKZ") = swcode
                ' BewegungBetrag takes the amount as stored in the row, and it is assigned before
                ' the summing call below runs.
                BewegungBetrag = .Item("BbBetrag")
                If gegenKontoErmitteln Then
                    SummeBisherGebuchte_ohneLetzte_Addieren() ' falls die neue Bu nicht die letzte ist
                End If
                ' The sign follows the debit/credit mark: "H" gives +1, and any other value,
                ' including "S", gives -1.
                If .Item("BbSH") = "H" Then
                    .Item("BbSHVorzeichen") = 1
                Else
                    .Item("BbSHVorzeichen") = -1
                End If

                If gegenKontoErmitteln Then
                    .Item("BbText1") = inpText1.Text
                    If IsDBNull(inpText2.Text) Then
                        inpText2.Text = ""
                    End If
                    .Item("BbText2") = inpText2.Text
                Else
                    .Item("BbText1") = "Ausgleich BN"
                    .Item("BbText2") = ""
                End If
                If gegenKontoErmitteln Then
                    GegKontoNrErmitteln(GegBuchungVerarb)
                End If
                .Item("BbGegKontoNr") = ErmitteltesGegKonto
                .Item("BbJournalNr") = BuchJournalNr

                ' JournalPlazierungNr counts every single booking. SB_JournalPlazierungNr is
                ' advanced here only when the VAT field equals zero. BB_SammelBuchungAusgeben also
                ' advances it and uses it as the position of its collective line.
                JournalPlazierungNr = JournalPlazierungNr + 1
                If inpUstBetrag.Text = 0 Then
                    SB_JournalPlazierungNr += 1
                End If
                .Item("BbJournalPlazierungNr") = JournalPlazierungNr
                ' Type 3 is mapped to ident text "B" by BB_JournalbuchungAusgeben.
                .Item("BbArt") = 3
                .Item("BbAusgabeNr") = 0
                .Item("BbKorrKz") = ""


            End With

            ' The row must be added before saving and before the journal call, because
            ' BB_JournalbuchungAusgeben copies the last row of BbData.
            BbData.Rows.Add(NewBbDataRow)

            ' When saving fails and no debugger is attached, the row is taken out of BbData
            ' again and no journal line is written.
            If Not NeueBnBuErfolgreich(NewBbDataRow) Then
                If Debugger.IsAttached Then
                    Throw New Exception("BB_EinzelBuchungAusgeben konnte Bestandnehmereinzel-Buchung nicht speichern !")
                Else
                    BbData.Rows.Remove(NewBbDataRow)
                    Exit Sub
                End If
            End If
            BB_JournalbuchungAusgeben()

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in BB EinzelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Posts one collective line of type 51 to the Bestandnehmer collective account of the object
    ''' in ObjData row 0. GegBuchungVerarb selects whether the gegen-side fields (inpGegSH,
    ''' inpGegObjNr, inpGegBetrag) or the main fields are used.
    ''' </summary>
    Private Sub BB_SammelBuchungAusgeben(ByVal GegBuchungVerarb As Boolean)
        Try

            AbfrageSH = IIf(GegBuchungVerarb, inpGegSH.Text, inpSH.Text)
            Dim ObjBuKonto1 As String
            If IsDBNull(ObjData.Rows(0).Item("ObjBuKonto1")) Then
                ObjBuKonto1 = Space(6)
            Else
                ObjBuKonto1 = CStr(ObjData.Rows(0).Item("ObjBuKonto1"))
            End If
            ' Only a value of exactly six blanks counts as missing and is replaced by 999998. A
            ' null field arrives here as six blanks as well.
            If ObjBuKonto1 = Space(6) Then
                MsgBox("in Objektstamm fehlt Definition des Bestandnehmer-Sammelkontos." &
                "" & vbCrLf & "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.")
                ObjBuKonto1 = "999998"
            End If
            ' Sammelbu-Konto bestimmen
            KontoNr6stellig = RTrim(ObjBuKonto1)
            AbfrageKontoNr = "'" & KontoNr6stellig & "'"

            Dim KkDatenzeile As System.Data.DataRow
            ' The substitute account 999998 and account "0" are booked without an object number.
            ' Otherwise the account type in KkData decides: type 0 also gets object number 0, and
            ' any other type gets the object number from the form.
            If ObjBuKonto1 = "999998" Or ObjBuKonto1 = "0" Then
                AbfrageObjNr = 0
            Else
                ' The untrimmed value is used as the lookup key and later as BuKontoNr. If KkData
                ' has no matching row, Find returns Nothing, and the type access raises an error
                ' that the Catch handles.
                KontoNr6stellig = ObjBuKonto1
                KkDatenzeile = KkData.Rows.Find(KontoNr6stellig)
                If KkDatenzeile.Item("KontoTypus") = 0 Then
                    AbfrageObjNr = 0
                Else
                    AbfrageObjNr = IIf(GegBuchungVerarb, inpGegObjNr.Text, inpObjNr.Text)
                End If
            End If

            Dim GesBtr As Decimal = 0
            Dim BtrSoll As Decimal = 0
            Dim BtrHaben As Decimal = 0
            ' A non-numeric amount field leaves its value at 0. The debit amount comes from the
            ' gegen field and the credit amount from the main field, and GegBuchungVerarb picks
            ' one of them.
            If IsNumeric(inpGegBetrag.Text) Then BtrSoll = inpGegBetrag.Text
            If IsNumeric(inpBetrag.Text) Then BtrHaben = inpBetrag.Text
            BuchungsBetrag = IIf(GegBuchungVerarb, BtrSoll, BtrHaben)

            ' Filters BuData for an existing type-51 line in the same journal with the same
            ' debit/credit mark, object and account.
            Dim Suchstring As String = "BuArt = '51' And BuSH = '" & AbfrageSH & "' AND BuJournalNr = " &
            BuchJournalNr & " AND BuObjNr = " & AbfrageObjNr &
            " AND BuKontoNr = " & AbfrageKontoNr

            'Sammelbu-Position evtl. gefunden mit identischem Konto, Kapitel, Bu-Art, SH ?
            Dim FoundRows() As DataRow
            FoundRows = BuData.Select(Suchstring)
            ' Advances NeueBuNr from the collective-account balance record, so BuNr below gets the
            ' next number.
            SS_SaldensatzLesen()    ' NeueBuNr in Saldensatz nachführen

            Dim NewBuDataRow As System.Data.DataRow = BuData.NewRow
            With NewBuDataRow

                .Item("BuObjNr") = AbfrageObjNr
                .Item("BuKontoNr") = KontoNr6stellig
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
                .Item("BuUstbetrag") = 0
                .Item("BuText1") = "BN-Sammelbuchung"
                .Item("BuText2") = ""

                GegKontoNrErmitteln(GegBuchungVerarb)
                .Item("BuGegKontoNr") = ErmitteltesGegKonto
                .Item("BuJournalNr") = BuchJournalNr
                ' The collective line takes the next value of the placement counter that single
                ' bookings with zero VAT also advance.
                SB_JournalPlazierungNr += 1
                .Item("BuJournalPlazierungNr") = SB_JournalPlazierungNr
                .Item("BuArt") = 51
            End With

            ' Summierungsfelder füllen und Kz für neue Bu
            BuFelderGleichesRestInit(NewBuDataRow) ' Summierungsfelder = 0
            BuData.Rows.Add(NewBuDataRow)

            ' On a failed save with a debugger attached, an exception is raised. Without a
            ' debugger, the method exits and no journal line is written.
            If Not NeueObjKanzleiBuErfolgreich(NewBuDataRow, Info.Buchungsjahr) Then
                If Debugger.IsAttached Then
                    Throw New Exception("BB_SammelBuchungAusgeben konnte Sachbuchung nicht speichern !")
                Else
                    Exit Sub
                End If
            End If

            BU_JournalbuchungAusgeben(NewBuDataRow)

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in BB SammelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one journal row from the last row of BbData, so it must be called right after a
    ''' BbData row is added. The row is then saved and the journal view is reloaded.
    ''' </summary>
    Private Sub BB_JournalbuchungAusgeben()
        Dim NewJbDataRow As System.Data.DataRow = JbData.NewRow
        Try
            With NewJbDataRow
                .Item("JBuObjNr") = BbData.Rows(BbData.Rows.Count - 1).Item("BbObjNr")
                ' The journal account number joins BeNr as four digits and BnNr as two digits. For
                ' example, BeNr 12 and BnNr 3 give "001203".
                .Item("JBuKontoNr") = Format(BbData.Rows(BbData.Rows.Count - 1).Item("BbBeNr"), "0000") &
                                       Format(BbData.Rows(BbData.Rows.Count - 1).Item("BbBnNr"), "00")
                .Item("JBuDatum") = BbData.Rows(BbData.Rows.Count - 1).Item("BbDatum")
                .Item("JBuBelegNr") = BbData.Rows(BbData.Rows.Count - 1).Item("BbBelegNr")
                .Item("JBuNr") = BbData.Rows(BbData.Rows.Count - 1).Item("BbNr")
                .Item("JBuBetrag") = BbData.Rows(BbData.Rows.Count - 1).Item("BbBetrag")
                .Item("JBuSH") = BbData.Rows(BbData.Rows.Count - 1).Item("BbSH")
                .Item("JBuUstBetrag") = 0
                ' Bestandnehmer bookings carry no VAT here, so the net amount equals the gross
                ' amount.
                .Item("JBuNettoBetrag") = .Item("JBuBetrag")
                .Item("JBuText1") = BbData.Rows(BbData.Rows.Count - 1).Item("BbText1")
                .Item("JButext2") = BbData.Rows(BbData.Rows.Count - 1).Item("Bbtext2")
                .Item("JBuGegKontoNr") = BbData.Rows(BbData.Rows.Count - 1).Item("BbGegKontoNr")
                .Item("JBuJournalNr") = BbData.Rows(BbData.Rows.Count - 1).Item("BbJournalNr")
                .Item("JBuJournalPlazierungNr") = BbData.Rows(BbData.Rows.Count - 1).Item("BbJournalPlazierungNr")
                Dim JseiteNr As String = .Item("JBuJournalPlazierungNr")
                .Item("JBuArt") = BbData.Rows(BbData.Rows.Count - 1).Item("BbArt")
                ' Types below 50 are single bookings ("E"), and types 50 and above are collective
                ' bookings ("S"). Rows from BB_EinzelBuchungAusgeben have type 3 and always get
                ' "E".
                If .Item("JBuArt") < 50 Then
                    .Item("JBuSammelkz") = "E"
                Else
                    .Item("JBuSammelkz") = "S"
                End If
                .Item("JBuAusgabeNr") = 0
                .Item("JbuDatumLieferungvon") = DateValue("30.12.1899")
                .Item("JBuDatumLieferungBis") = DateValue("30.12.1899")
                .Item("JBuEinheit") = 0
                .Item("JBuBetr2") = 0
                .Item("JBuBetr3") = 0

                ' Maps the booking type to a short ident and to the gegen-booking flag. Only types
                ' 2 and 10 set the flag to 1. For unlisted types, the ident is empty and the flag
                ' is left unset.
                Select Case .Item("JBuArt")
                    Case 1               ' Objekt
                        .Item("JBuIdentText") = "O"
                        .Item("JBuKreisGegBuKz") = 0
                    Case 2               ' Objekt-Gegenbuchung
                        .Item("JBuIdentText") = "OG"
                        .Item("JBuKreisGegBuKz") = 1
                    Case 3               ' Bestandnehmer       
                        .Item("JBuIdentText") = "B"
                        .Item("JBuKreisGegBuKz") = 0
                    Case 4               ' Sachkonto einzeln       
                        .Item("JBuIdentText") = "S"
                        .Item("JBuKreisGegBuKz") = 0
                    Case 10              ' Gegenbuchung 
                        .Item("JBuIdentText") = "BG"
                        .Item("JBuKreisGegBuKz") = 1
                    Case 51              ' BN-Sammel-Haben-Buchung
                        .Item("JBuIdentText") = "BS"
                        .Item("JBuKreisGegBuKz") = 0
                    Case 52              ' BN-Sammel-Soll-Buchung Kanzlei
                        .Item("JBuIdentText") = "KS"
                        .Item("JBuKreisGegBuKz") = 0

                    Case 61              ' Unsortierte Buchung
                        .Item("JBuIdentText") = "US"
                        .Item("JBuKreisGegBuKz") = 0
                    Case Else
                        .Item("JBuIdentText") = ""
                        ' Platzhalter für Buchungsarten, die noch nicht im Journal gedruckt werden können
                End Select
                .Item("JBuArtTemp") = cmbGegBuchArt.SelectedIndex

                ' While a change is in progress, the remembered sort circle number and collective
                ' placement are used instead of the current ones.
                If AenderungsVorgang Then
                    .Item("JBuKreisNr") = BUKreisNrSort
                    .Item("JBuJournalPlazierungNrSammel") = JBuJournalPlazierungNrSammelMerk
                Else
                    .Item("JBuKreisNr") = BUKreisNr
                    .Item("JBuJournalPlazierungNrSammel") = JBuJournalPlazierungNrSammel
                End If
                .Item("JBuID") = BuchungsID

            End With
            JbData.Rows.Add(NewJbDataRow)
            ' Saves the journal row, then reloads JbData so it reflects the saved state.
            NeuerJournalbuchungWorkspace(NewJbDataRow)
            JbDataNeuSelect()

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in BB JournalbuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ' DB-Zugriffe 
    Private Function BS_Select() As System.Data.DataTable
        ' Stays Nothing when the query or one of the CInt conversions fails.
        BS_Select = Nothing
        Try
            ' Each key passes through CInt before it is joined into the SQL text, so only integer
            ' values reach the statement. Non-numeric keys raise an error here instead.
            BS_Select = dbMandant.GetDatenAsDataTable("SELECT * FROM BestandnehmerSalden" &
                     " WHERE BSObjNr = " & CInt(AbfrageObjNr) &
                     " AND BsBeNr =  " & CInt(AbfrageBeNr) & " AND BsBnNr =  " & CInt(AbfrageBnNr))

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in BS Select"
            err.VbStandardFehler(ex)
        End Try
    End Function
    ' Bestandnehmer-Salden-Datensatz lesen
    Private Sub BS_SaldensatzLesen()
        ' Derives the next booking number for the current Abfrage* keys. If no balance record
        ' exists, numbering starts at 1 and a record is created. Otherwise the number is the
        ' stored BsBuNr plus one, so a stored 41 gives 42, and the record is then updated.
        Try
            Dim BSData As System.Data.DataTable = BS_Select()
            If BSData.Rows.Count = 0 Then
                ' BN-Saldosatz anlegen
                ' Wert für nächste Bestandnehmer-Buchungs-Nr. holen,
                NeueBuNr = 1
                NeuerBnSaldenSatz(CInt(AbfrageObjNr), CInt(AbfrageBeNr), CInt(AbfrageBnNr))
            Else
                NeueBuNr = BSData.Rows(0).Item("BsBuNr") + 1
                AktualisiereBuNrBb(CInt(AbfrageObjNr), CInt(AbfrageBeNr), CInt(AbfrageBnNr))
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in BS SaldenSatzLesen"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the amount field and the suggestion combo box from earlier debit bookings of the
    ''' chosen Bestandnehmer. These are bookings whose text starts with "*" and whose date is the
    ''' first day of the month before the object's status date.
    ''' </summary>
    Private Sub BnZahlungVorschlagBilden()
        Try
            ObjSelect(CInt(inpObjNr.Text))   ' Objektdaten holen in ObjData
            If ObjData.Rows.Count = 0 Then Exit Sub
            VorschlBetrag = 0
            Dim ObjDatenzeile As System.Data.DataRow = ObjData.Rows(0)
            Dim BewDatumAls1tagVorHvStatus As Date
            ' A status date in March gives the first of February of the same year. A status date
            ' in January would give month 0, so this case gives the first of December of the
            ' previous year.
            If Month(ObjDatenzeile.Item("ObjHvStatusDatum")) - 1 = 0 Then
                BewDatumAls1tagVorHvStatus = DateValue("1.12." & Year(ObjDatenzeile.Item("ObjHvStatusDatum")) - 1)
            Else
                BewDatumAls1tagVorHvStatus = DateValue("1." & Month(ObjDatenzeile.Item("ObjHvStatusDatum")) - 1 & "." &
                                                     Year(ObjDatenzeile.Item("ObjHvStatusDatum")))
            End If
            ObjDatenzeile = Nothing
            ' entspr. Buchungssätze laden
            BbSaldData = dbMandant.GetDatenAsDataTable("SELECT BbBetrag, BbFremdWae, BbFremdWaeKZ, BbText1 FROM " & IIf(cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.SubBestandnehmerEinzel, "Sub", "") &
                                      "BestandnehmerBuchungen WHERE BBObjNr = " & CInt(inpObjNr.Text) &
                                      " AND BBBeNr = " & CInt(inpBeNr.Text) &
                                      " AND BBBnNr = " & CInt(inpBnNr.Text) &
                                      " AND BbDatum = datevalue('" & BewDatumAls1tagVorHvStatus & "')" &
                                      " AND BbSH = 'S' AND mid(BbText1,1,1) = '*'")
            If BbSaldData.Rows.Count > 0 Then
                Dim BbSaldDatenzeile As System.Data.DataRow = BbSaldData.Rows(0)
                VorschlBetrag = BbSaldDatenzeile.Item("BbBetrag")
                BbSaldDatenzeile = Nothing
            Else
                ' With no matching booking, the amount field is set to 0 and the suggestion list
                ' is emptied.
                inpBetrag.Text = 0
                cmbZahlungsVorschlagBn.Items.Clear()
                cmbZahlungsVorschlagBn.Text = ""
                Exit Sub
            End If

            ' ohne Fremdwährung
            inpBetrag.Text = VorschlBetrag
            Dim MerkVorschlBetrag As Decimal = VorschlBetrag

            ' je einen Zahlungsvorschlag pro Sollzeile im Info-Kreis
            cmbZahlungsVorschlagBn.Items.Clear()
            If VorschlBetrag <> 0 Then
                Dim BbSaldDatenzeile As System.Data.DataRow
                For Each BbSaldDatenzeile In BbSaldData.Rows
                    With BbSaldDatenzeile
                        VorschlBetrag = CDec(.Item("BbBetrag"))
                        Dim BbModifyText1 As String = CStr(.Item("BbText1"))
                        ' Text shorter than 15 characters is padded to 15. For example, 10
                        ' characters get 5 blanks. Longer text is cut to 15.
                        Dim AuswahlText As String = Mid(CStr(.Item("BbText1")), 1, 15) ' auf 15 anpassen
                        ' Text shorter than 15 characters is padded to 15. For example, 10
                        ' characters get 5 blanks. Longer text is cut to 15.
                        If Len(BbModifyText1) < 15 Then AuswahlText &= Mid("               ", 1, 15 - Len(BbModifyText1))
                        ' Right-aligns the formatted amount in 14 characters, so the amounts line
                        ' up in the combo box.
                        AuswahlText &= leerstellen(Format(VorschlBetrag, "###,##0.00"), 14) & " EUR"
                        If Not IsDBNull(.Item("BbFremdWae")) Then
                            ' Rows with a foreign amount overwrite VorschlBetragFremdwae and
                            ' swcode. After the loop, both hold the values of the last such row,
                            ' and BB_EinzelBuchungAusgeben later writes them into the booking.
                            If .Item("BbFremdWae") <> 0 Then
                                VorschlBetragFremdwae = .Item("BbFremdWae")
                                swcode = CStr(.Item("BbFremdWaeKZ"))
                                AuswahlText &= leerstellen(Format(.Item("BbFremdWae"), "###,##0.00"), 14) & "  " & swcode
                            End If
                        End If
                        cmbZahlungsVorschlagBn.Items.Add(AuswahlText)
                    End With
                Next
                If cmbZahlungsVorschlagBn.Items.Count > 0 Then
                    cmbZahlungsVorschlagBn.SelectedIndex = 0
                End If
            End If
            ' The loop overwrote VorschlBetrag with each row's amount, so the first row's amount
            ' is restored here.
            If MerkVorschlBetrag <> 0 Then VorschlBetrag = MerkVorschlBetrag

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in BnZahlungVorhsclagBilden"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Left-pads the text of wert with blanks to lang characters. For example, an 8-character value
    ''' with lang 14 gets 6 leading blanks. If the value is already as long as lang or longer, the
    ''' loop does not run and it is returned unchanged.
    ''' </summary>
    Private Function leerstellen(ByVal wert As Object, ByVal lang As Integer) As String
        Try
            leerstellen = wert
            Dim i As Integer
            For i = 1 To lang - Len(wert)
                leerstellen = " " & leerstellen
            Next
            leerstellen = leerstellen
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in leerstellen"
            err.VbStandardFehler(ex)
        End Try
    End Function

End Class
