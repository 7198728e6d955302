' Builds the bookings entered on the direct-booking form: a single Bestandnehmer booking, a
' payment proposal read from sub-Bestandnehmer balance rows, and the mirrored counter-bookings for
' object, creditor, debtor and house-bank accounts. All of these methods work through shared form
' fields rather than parameters: AbfrageObjNr, AbfrageObjNr2, NeueBuNr, JournalPlazierungNr,
' GegKontoKontoTypus and the input controls. The proposal routine sets VorschlBetragFremdwae and
' swcode, and the single booking later writes both into its row, so the proposal has to be built
' first. Each counter-booking takes the amount from inpBetrag and books it on the side opposite
' inpSH.
Partial Public Class frmDirektbuchen
    Inherits quariRa.hvwStandardForm





    ''' <summary>
    ''' Fills one new BbData row from the form inputs and from the key fields of BnData's first row,
    ''' appends it, and then persists it through DbHandler.NeueBnBuErfolgreich. The flag is passed
    ''' through to GegKontoNrErmitteln, which supplies the counter-account.
    ''' </summary>
    Private Sub Sub_BB_Vermieter_EinzelBuchungAusgeben(GegBuchungVerarb As Boolean)
        Dim newrow As DataRow
        Dim wb As DataRow
        Dim wfw As Decimal
        Try
            ' With no Bestandnehmer data loaded, nothing is counted, added or saved.
            If BnData.Rows.Count = 0 Then Exit Sub

            AbfrageBeNr = BnData.Rows(0)!BnBeNr
            AbfrageBnNr = BnData.Rows(0)!BnBnNr
            ' nur hier Objekt-Nummer abgreifen, weil sich je Datensatz etwas DB-feld ändern kann
            AbfrageObjNr = BnData.Rows(0)!BnObjNr

            ' The value returned for this object/BeNr/BnNr combination is stored as the row's
            ' BbNr.
            NeueBuNr = DbHandler.BnSaldenSetzen(AbfrageObjNr, AbfrageBeNr, AbfrageBnNr)

            ' The counters advance before the row is built, so they also advance when a later
            ' conversion raises an exception.
            BuZähler += 1
            lblAnzahlBuchungen.Text = BuZähler
            BuZählerInnerhalbBuKreis += 1

            newrow = BbData.NewRow
            wb = newrow
            wb!BBObjNr = AbfrageObjNr
            wb!BbBeNr = AbfrageBeNr
            wb!BbBnNr = AbfrageBnNr
            ' CDate and CLng throw on text they cannot convert, and the Catch block then ends the
            ' method before the row is added.
            wb!BbDatum = CDate(inpDatum.Text)
            wb!BbBelegNr = CLng(inpBelegNr.Text)
            wb!BbNr = NeueBuNr
            wfw = 0
            ' TryParse sets wfw to 0 on failure, so an unreadable amount is booked as 0 instead of
            ' raising an error.
            Decimal.TryParse(inpBetrag.Text, wfw)
            wb!BbBetrag = wfw
            wb!BbSH = inpSH.Text
            ' The foreign amount comes from the last proposal row that carried one; an empty value
            ' stores 0.
            If VorschlBetragFremdwae <> "" Then
                wb!BbFremdWae = VorschlBetragFremdwae
            Else
                wb!BbFremdWae = 0
            End If
            ' swcode is also left over from the proposal routine; a database null becomes an empty
            ' code.
            If IsDBNull(swcode) Then swcode = ""
            wb!BbFremdWaeKZ = swcode

            ' The running sum receives the amount before any sign is applied, so debit and credit
            ' amounts add up the same way.
            SummeBisherGebuchte_ohneLetzte_Addieren(wb!BbBetrag)

            ' Only "H" gives +1; "S" and any other text give -1.
            If wb!BbSH = "H" Then
                wb!BbSHVorzeichen = 1
            Else
                wb!BbSHVorzeichen = -1
            End If
            wb!BbText1 = inpText1.Text
            wb!BbText2 = inpText2.Text
            ' ErmitteltesGegKonto is read right after this call, so the call must come first.
            GegKontoNrErmitteln(GegBuchungVerarb)
            wb!BbGegKontoNr = ErmitteltesGegKonto
            wb!BbJournalNr = 0

            ' Every booking advances JournalPlazierungNr; SB_JournalPlazierungNr advances only
            ' when the tax field equals zero.
            JournalPlazierungNr += 1
            If inpUstBetrag.Text = 0 Then
                SB_JournalPlazierungNr += 1
            End If
            wb!BbJournalPlazierungNr = JournalPlazierungNr
            wb!BbArt = 3
            wb!BbAusgabeNr = 0
            wb!BbKorrKz = ""
            ' Clearing wb releases only the alias; newrow still refers to the same row, and that
            ' row is what gets added.
            wb = Nothing

            BbData.Rows.Add(newrow)

            ' If saving fails, the user is warned, but the row stays in BbData.
            If Not DbHandler.NeueBnBuErfolgreich(newrow) Then
                MsgBox("ACHTUNG: Beim Speichern der letzten Bestandnehmer-Buchung ist ein Fehler aufgetreten und deshalb konnte sie nicht vollständig erstellt werden. " & vbCrLf _
                     & "Bitte prüfen Sie das Buchungs-Journal.", MsgBoxStyle.Critical, "Fehler Bestandnehmer-Buchung")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in Sub_BB_Vermieter_EinzelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the sub-Bestandnehmer debit rows whose text starts with "*" on the first day of the
    ''' month before the object's status date. It puts the first row's amount into inpBetrag and
    ''' fills the combo box with one formatted line per row.
    ''' </summary>
    Private Sub SubBnZahlungVorschlagBilden()
        Dim BewDatumAls1tagVorHvStatus As Date
        Dim vart As String
        Dim VorschlBetragSave As Decimal
        Dim ksl As DataRow
        Dim wb As DataRow
        Dim Ausdr As String
        Try
            ObjSelect(inpObjNr.Text)
            If ObjData.Rows.Count = 0 Then Exit Sub
            VorschlBetrag = 0
            ksl = ObjData.Rows(0)
            ' For a status date in March the lookup date is the first of February of the same
            ' year; for a January date it is the first of December of the previous year.
            If Month(ksl!ObjHvStatusDatum) - 1 = 0 Then
                ' DateValue parses the "day.month.year" string using the current culture.
                BewDatumAls1tagVorHvStatus = DateValue("1.12." & Year(ksl!ObjHvStatusDatum) - 1)
            Else
                BewDatumAls1tagVorHvStatus = DateValue("1." & Month(ksl!ObjHvStatusDatum) - 1 _
                                                            & "." & Year(ksl!ObjHvStatusDatum))
            End If
            ksl = Nothing
            ' Val turns non-numeric object, BeNr or BnNr text into 0, and the date is inserted
            ' into the SQL text as its string form.
            BbSaldData = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT SubBbBetrag, SubBbFremdWae, SubBbFremdWaeKZ, SubBbText1 " _
                                        & "FROM SubBestandnehmerBuchungen " _
                                        & "WHERE SubBBObjNr = " & Val(inpObjNr.Text) _
                                        & " AND SubBBBeNr = " & Val(inpBeNr.Text) _
                                        & " AND SubBBSubBnNr = " & Val(inpBnNr.Text) _
                                        & " AND SubBbDatum = datevalue('" & BewDatumAls1tagVorHvStatus & "')" _
                                        & " AND SubBbSH = 'S' AND mid(SubBbText1,1,1) = '*'")
            ' If no row matches, the method ends with VorschlBetrag at 0, and inpBetrag and the
            ' combo box stay as they were.
            If BbSaldData.Rows.Count > 0 Then
                wb = BbSaldData.Rows(0)
                VorschlBetrag = wb!SubBbBetrag
                wb = Nothing
            Else
                Exit Sub
            End If
            inpBetrag.Text = VorschlBetrag
            VorschlBetragSave = VorschlBetrag
            cmbZahlungsVorschlagBn.Items.Clear()
            ' A first-row amount of 0 leaves the combo box empty, because it was cleared just
            ' above.
            If VorschlBetrag <> 0 Then
                For Each wb In BbSaldData.Rows
                    ' VorschlBetrag is reused for each row's amount, so its first-row value is
                    ' saved beforehand and restored after the loop.
                    VorschlBetrag = wb!SubBbBetrag
                    Ausdr = wb!SubBbText1
                    vart = Mid(wb!SubBbText1, 1, 15)
                    ' The text column is cut to 15 characters. Shorter texts are padded to 15, so
                    ' a 10-character text gets 5 spaces. The amount is then padded to 14, followed
                    ' by " EUR", and, when present, the foreign amount and two spaces plus its
                    ' currency code.
                    If Len(Ausdr) < 15 Then
                        vart &= Mid("               ", 1, 15 - Len(Ausdr))
                    End If
                    vart &= leerstellen(Format(VorschlBetrag, "###,##0.00"), 14)
                    vart &= " EUR"
                    If Not IsDBNull(wb("SubBbFremdWae")) Then
                        If wb("SubBbFremdWae") <> 0 Then
                            ' Each row with a nonzero foreign amount overwrites
                            ' VorschlBetragFremdwae and swcode, so the last such row wins.
                            VorschlBetragFremdwae = wb("SubBbFremdWae")
                            swcode = ""
                            If Not wb.IsNull("SubBbFremdWaeKZ") Then
                                swcode = wb("SubBbFremdWaeKZ")
                            End If
                            vart &= leerstellen(Format(wb("SubBbFremdWae"), "###,##0.00"), 14)
                            vart &= "  " & swcode
                        End If
                    End If
                    cmbZahlungsVorschlagBn.Items.Add(vart)
                Next wb
                If cmbZahlungsVorschlagBn.Items.Count > 0 Then
                    cmbZahlungsVorschlagBn.SelectedIndex = 0
                End If
            End If
            ' VorschlBetragSave can only be nonzero when the loop has run, so this puts the first
            ' row's amount back.
            If VorschlBetragSave <> 0 Then
                VorschlBetrag = VorschlBetragSave
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in SubBnZahlungVorhsclagBilden"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches on the selected counter-booking type. For types 1 to 3 the single counter-booking
    ''' is followed by the matching collective booking with True. Types 4 and 5, and an empty
    ''' selection, post nothing.
    ''' </summary>
    Private Sub GegenbuchungAnteiligAusgeben_Obj2()
        Try
            Select Case cmbGegBuchArt.SelectedIndex
                Case 0  ' Objekt an Objekt
                    OO_GegenBuchungAnteiligAusgeben_Obj2()
                Case 1  ' Objekt an Kreditor+Bestandnehmer
                    KB_GegenBuchungAnteiligAusgeben_Obj2()
                    KB_SammelBuchungAusgeben(True)
                Case 2  ' Objekt an Debitor+Bestandnehmer
                    DB_GegenBuchungAnteiligAusgeben_Obj2()
                    DB_SammelBuchungAusgeben(True)
                Case 3  ' Objekt an Hausbank+Bestandnehmer
                    HB_GegenBuchungAnteiligAusgeben_Obj2()
                    HB_SammelBuchungAusgeben(True)
                Case 4  ' Bestandnehmer an Vermieter+(Sub)bn
                Case 5  ' Objekt an Vermieter
            End Select
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in GegenBuchungAnteiligAusgeben_Obj2"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Posts the counter-booking to the ledger account in inpGegKontoNr. The object it is booked
    ''' under depends on the account type: 0 books under object 0, 1 under the counter-object, and 2
    ''' under object 0, with the form's own object kept in AbfrageObjNr2.
    ''' </summary>
    Private Sub OO_GegenBuchungAnteiligAusgeben_Obj2()
        Try
            KontoNr6stellig = RTrim(inpGegKontoNr.Text)
            ' The account number is quoted so it can be placed in SQL text as a string literal.
            AbfrageKontoNr = "'" & KontoNr6stellig & "'"
            AbfrageObjNr = inpGegObjNr.Text
            KontoNrPrüfung(True)
            ' For any other type value, AbfrageObjNr stays at inpGegObjNr and AbfrageObjNr2 keeps
            ' its earlier value.
            Select Case GegKontoKontoTypus
                Case 0   ' kein Kontoauszug, wird nur verbucht
                    AbfrageObjNr = 0
                    AbfrageObjNr2 = 0
                Case 1   ' aktive ObjektNr
                    AbfrageObjNr = inpGegObjNr.Text
                    AbfrageObjNr2 = inpGegObjNr.Text
                Case 2   ' passive ObjektNr
                    AbfrageObjNr = 0
                    AbfrageObjNr2 = inpObjNr.Text
            End Select

            Dim anteiligerBetrag As Decimal
            Dim anteiligeSH As String
            Dim anteiligesHVorzeichen As Integer
            Dim wfw As Decimal
            wfw = 0
            Decimal.TryParse(inpBetrag.Text, wfw)
            anteiligerBetrag = wfw
            ' The side is mirrored: a credit entry ("H") gets a debit counter-entry ("S") with -1,
            ' and anything else gets "H" with +1.
            If inpSH.Text = "H" Then
                anteiligeSH = "S"
                anteiligesHVorzeichen = -1
            Else
                anteiligeSH = "H"
                anteiligesHVorzeichen = 1
            End If
            ' The number returned for this object, account and booking year becomes NeueBuNr.
            NeueBuNr = DbHandler.ObjSaldenSetzen(AbfrageObjNr, KontoNr6stellig, Info.Buchungsjahr)

            GegKontoNrErmitteln(True)

            JournalPlazierungNr += 1
            ' The full inpBetrag amount is booked, under the object chosen by the account type;
            ' CInt throws if AbfrageObjNr is not numeric.
            BuchungAusgeben(New ObjKanzleiEinzelBuchung, BuData, New SachKonto(CInt(AbfrageObjNr), KontoNr6stellig, Info.Buchungsjahr), anteiligerBetrag, anteiligeSH, JournalPlazierungNr, 2, , , "OG")

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in OO GgenBuchungAnteiligAusgeben_Obj2"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creditor counter-booking. Unlike the object variant, it does not check the account itself,
    ''' so GegKontoKontoTypus must already be set when it runs.
    ''' </summary>
    Private Sub KB_GegenBuchungAnteiligAusgeben_Obj2()
        Dim wfw As Decimal
        Try
            AbfrageKrKontoNr = inpGegKontoNr.Text
            ' GegKontoKontoTypus is the creditor's AdKontoTypus, set by PersonenKontoPrüfung.
            Select Case GegKontoKontoTypus
                Case 0   ' kein Kontoauszug, wird nur verbucht
                    AbfrageObjNr = 0
                    AbfrageObjNr2 = 0
                Case 1   ' aktive ObjektNr
                    AbfrageObjNr = inpGegObjNr.Text
                    AbfrageObjNr2 = inpGegObjNr.Text
                Case 2   ' passive ObjektNr
                    AbfrageObjNr = 0
                    AbfrageObjNr2 = inpObjNr.Text
            End Select

            wfw = 0
            Decimal.TryParse(inpBetrag.Text, wfw)
            GegBuchungsBetrag = wfw
            ' The mirrored side is also written back to inpGegSH on the form.
            If inpSH.Text = "H" Then
                inpGegSH.Text = "S"
                GegBuchungsSH = "S"
                GegBuchungsSHVorzeichen = -1
            Else
                inpGegSH.Text = "H"
                GegBuchungsSH = "H"
                GegBuchungsSHVorzeichen = 1
            End If
            NeueBuNr = DbHandler.KreditorenSaldenSetzen(AbfrageObjNr, AbfrageKrKontoNr)

            GegKontoNrErmitteln(True)

            JournalPlazierungNr += 1
            ' Val gives 0 for a non-numeric account number, and CInt then passes it as account 0.
            BuchungAusgeben(New KredGegenbuchung, KbData, New KreditorenKonto(CInt(AbfrageObjNr), CInt(Val(AbfrageKrKontoNr))), GegBuchungsBetrag, GegBuchungsSH, JournalPlazierungNr, 5)

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in KB GegenBuchungAnteiligAusgeben_Obj2"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Debtor counter-booking. It follows the creditor steps but posts through
    ''' DebitorenSaldenSetzen into DbData, with the debtor number held in AbfrageKrKontoNr.
    ''' </summary>
    Private Sub DB_GegenBuchungAnteiligAusgeben_Obj2()
        Dim wfw As Decimal
        Try
            AbfrageKrKontoNr = inpGegKontoNr.Text
            Select Case GegKontoKontoTypus
                Case 0   ' kein Kontoauszug, wird nur verbucht
                    AbfrageObjNr = 0
                    AbfrageObjNr2 = 0
                Case 1   ' aktive ObjektNr
                    AbfrageObjNr = inpGegObjNr.Text
                    AbfrageObjNr2 = inpGegObjNr.Text
                Case 2   ' passive ObjektNr
                    AbfrageObjNr = 0
                    AbfrageObjNr2 = inpObjNr.Text
            End Select
            wfw = 0
            Decimal.TryParse(inpBetrag.Text, wfw)
            GegBuchungsBetrag = wfw
            If inpSH.Text = "H" Then
                inpGegSH.Text = "S"
                GegBuchungsSH = "S"
                GegBuchungsSHVorzeichen = -1
            Else
                inpGegSH.Text = "H"
                GegBuchungsSH = "H"
                GegBuchungsSHVorzeichen = 1
            End If
            NeueBuNr = DbHandler.DebitorenSaldenSetzen(AbfrageObjNr, AbfrageKrKontoNr)

            GegKontoNrErmitteln(True)

            JournalPlazierungNr += 1
            ' The account type chosen above decides the object number, as in the creditor case.
            BuchungAusgeben(New DebGegenbuchung, DbData, New DebitorenKonto(CInt(AbfrageObjNr), CInt(Val(AbfrageKrKontoNr))), GegBuchungsBetrag, GegBuchungsSH, JournalPlazierungNr, 8)

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in DB GegenBuchungAnteiligAusgeben_Obj2"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
