Partial Public Class frmDirektbuchenRefactored
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Left-pads wert with spaces to lang characters, so amounts line up right in the combo. An
    ''' 8-character amount with lang 14 gets 6 leading spaces. Longer values are returned unchanged.
    ''' </summary>
    Private Function leerstellen(wert As Object, lang As Integer) As String
        Dim i As Integer
        leerstellen = wert
        Try
            For i = 1 To lang - Len(wert)
                leerstellen = " " & leerstellen
            Next
            leerstellen = leerstellen
            Exit Function
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in leerstellen"
            err.VbStandardFehler(ex)
        End Try
    End Function

    Private Sub cmbZahlungsVorschlagBn_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbZahlungsVorschlagBn.SelectedIndexChanged
        Dim Ausdr As String
        Dim WnatWithDate As Date
        Dim VorschlagDat As DateTime
        Dim wb As DataRow
        Dim TextGefunden As Boolean
        Try
            If cmbZahlungsVorschlagBn.SelectedIndex < 0 Then Exit Sub
            wb = ObjData.Rows(0)
            ' The proposal date is the first day of the month before ObjHvStatusDatum. Status
            ' month 1 gives 1 December of the prior year; status month 5 gives 1 April of the same
            ' year. The date string is built in day.month.year order.
            If Month(wb!ObjHvStatusDatum) - 1 = 0 Then
                WnatWithDate = DateValue("1.12." & Year(wb!ObjHvStatusDatum) - 1)
            Else
                WnatWithDate = DateValue("1." & Month(wb!ObjHvStatusDatum) - 1 _
                                                            & "." & Year(wb!ObjHvStatusDatum))
            End If
            wb = Nothing
            ' VorschlagDat is only taken over when the date differs from 30.12.1899. Otherwise it
            ' keeps the Date default, and the query then matches no booking date.
            If WnatWithDate <> DateValue("30.12.1899") Then VorschlagDat = WnatWithDate

            Ausdr = cmbZahlungsVorschlagBn.Text
            ' The key text is everything before the first double space.
            ' SubBnZahlungVorschlagBilden builds each entry as booking text, then padding, then
            ' the left-padded amount, so the cut drops the amount columns.
            Ausdr = Mid(Ausdr, 1, InStr(Ausdr, "  ") - 1)
            BbSaldData = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT BbBetrag, BbFremdWae, BbFremdWaeKZ, BbText1 " _
                                                                          & "FROM BestandnehmerBuchungen " _
                                                                          & "WHERE BBObjNr = " & Val(inpObjNr.Text) _
                                                                          & " AND BBBeNr = " & Val(inpBeNr.Text) _
                                                                          & " AND BBBnNr = " & Val(inpBnNr.Text) _
                                                                          & " AND BbDatum = datevalue('" & VorschlagDat & "')" _
                                                                          & " AND BbSH = 'S' AND mid(BbText1,1,1) = '*'")
            TextGefunden = False
            ' A row matches if its text equals the key exactly, or the key plus " MM.YY" or "
            ' MM.YYYY" of the proposal month. For proposal month 3 that means a suffix of " 03."
            ' followed by two or four year digits. The first match ends the loop.
            For Each wb In BbSaldData.Rows
                If wb("BbText1") = Ausdr Then
                    TextGefunden = True
                ElseIf wb("BbText1") = Ausdr & " " & WnatWithDate.Month.ToString("D2") & "." & _
                                      Microsoft.VisualBasic.Right(WnatWithDate.Year.ToString("D2"), 2) Then
                    TextGefunden = True
                ElseIf wb("BbText1") = Ausdr & " " & WnatWithDate.Month.ToString("D2") & "." & _
                                      WnatWithDate.Year.ToString("D4") Then
                    TextGefunden = True
                End If
                If Not TextGefunden Then Continue For
                VorschlBetrag = wb!BbBetrag
                If Not IsDBNull(wb("BbFremdWae")) Then
                    If wb("BbFremdWae") <> 0 Then
                        VorschlBetragFremdwae = wb("BbFremdWae")
                        swcode = ""
                        If Not wb.IsNull("BbFremdWaeKZ") Then
                            swcode = wb("BbFremdWaeKZ")
                        End If
                    End If
                End If
                Exit For
            Next wb
            ' A zero amount leaves inpBetrag as the user had it.
            If VorschlBetrag <> 0 Then
                inpBetrag.Text = VorschlBetrag
            End If
            Exit Sub
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in cmbFremdWae_SelectedIndexChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub Sub_BB_EinzelBuchungAusgeben(GegBuchungVerarb As Boolean)
        Try
            AbfrageBeNr = inpBeNr.Text
            AbfrageBnNr = inpBnNr.Text
            AbfrageObjNr = inpObjNr.Text
            DbHandler.SubBnSaldenSetzen(AbfrageObjNr, AbfrageBeNr, AbfrageBnNr)
            BuZähler += 1
            lblAnzahlBuchungen.Text = BuZähler
            BuZählerInnerhalbBuKreis += 1

            If VorschlBetragFremdwae <> "" Then
            Else
            End If

            If IsDBNull(swcode) Then swcode = ""

            SummeBisherGebuchte_ohneLetzte_Addieren("!SubBbBetrag")

            GegKontoNrErmitteln(GegBuchungVerarb)

            JournalPlazierungNr += 1

            ' The SB placement counter only advances for bookings with a VAT amount of 0. The main
            ' journal placement always advances.
            If inpUstBetrag.Text = 0 Then
                SB_JournalPlazierungNr += 1
            End If

            If SubBnVermieterMitbuchen Then
            Else
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in BB EinzelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub Sub_BB_SammelBuchungAusgeben(GegBuchungVerarb As Boolean)
        Dim wKtoNr As String
        Dim AusgabeBetrag As Decimal
        Dim GegAusgabeBetrag As Decimal
        Try

            ' The gegen flag decides whether the counter fields or the main fields supply side,
            ' object number and amount.
            AbfrageSH = IIf(GegBuchungVerarb, inpGegSH.Text, inpSH.Text)
            If IsDBNull(ObjData.Rows(0)!ObjBuKonto1) Then
                wKtoNr = Nothing
            Else
                wKtoNr = ObjData.Rows(0)!ObjBuKonto1
            End If
            ' Six spaces mark an undefined collective account. The fallback 999998 and "0" are
            ' both posted without an object number.
            If wKtoNr = Space(6) Then
                MsgBox("in Objektstamm fehlt Definition des Bestandnehmer-Sammelkontos." & vbCrLf _
                    & "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.")
                wKtoNr = "999998"
            End If
            KontoNr6stellig = RTrim(wKtoNr)
            ' The quotes make the account number usable as a string literal in later queries.
            AbfrageKontoNr = "'" & KontoNr6stellig & "'"
            If wKtoNr = "999998" Or wKtoNr = "0" Then
                AbfrageObjNr = 0
            Else ' hier alles, was keine Rechnungen an Bestandnehmer erstellt
                KontoNr6stellig = wKtoNr
                ' Find needs a primary key on the account number in KkData. An unknown number
                ' leaves wb Nothing, and the next line throws into the Catch.
                Dim wb As DataRow = KkData.Rows.Find(KontoNr6stellig)
                If wb!KontoTypus = 0 Then
                    AbfrageObjNr = 0
                Else
                    AbfrageObjNr = IIf(GegBuchungVerarb, inpGegObjNr.Text, inpObjNr.Text)
                End If
            End If
            AusgabeBetrag = 0
            GegAusgabeBetrag = 0
            ' Non-numeric amount fields count as 0.
            If IsNumeric(inpGegBetrag.Text) Then GegAusgabeBetrag = inpGegBetrag.Text
            If IsNumeric(inpBetrag.Text) Then AusgabeBetrag = inpBetrag.Text
            BuchungsBetrag = IIf(GegBuchungVerarb, GegAusgabeBetrag, AusgabeBetrag)
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in BB SammelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub Sub_BB_Vermieter_EinzelBuchungAusgeben(GegBuchungVerarb As Boolean)
        Dim newrow As DataRow
        Dim wb As DataRow
        Dim wfw As Decimal
        Try
            ' Only the first BnData row supplies object, unit and tenant number.
            If BnData.Rows.Count = 0 Then Exit Sub

            AbfrageBeNr = BnData.Rows(0)!BnBeNr
            AbfrageBnNr = BnData.Rows(0)!BnBnNr
            ' nur hier Objekt-Nummer abgreifen, weil sich je Datensatz etwas DB-feld ändern kann
            AbfrageObjNr = BnData.Rows(0)!BnObjNr

            NeueBuNr = DbHandler.BnSaldenSetzen(AbfrageObjNr, AbfrageBeNr, AbfrageBnNr)

            BuZähler += 1
            lblAnzahlBuchungen.Text = BuZähler
            BuZählerInnerhalbBuKreis += 1

            ' wb and newrow are the same row, so every field set through wb lands in newrow.
            newrow = BbData.NewRow
            wb = newrow
            wb!BBObjNr = AbfrageObjNr
            wb!BbBeNr = AbfrageBeNr
            wb!BbBnNr = AbfrageBnNr
            wb!BbDatum = CDate(inpDatum.Text)
            wb!BbBelegNr = CLng(inpBelegNr.Text)
            wb!BbNr = NeueBuNr
            wfw = 0
            Decimal.TryParse(inpBetrag.Text, wfw)
            wb!BbBetrag = wfw
            wb!BbSH = inpSH.Text
            If VorschlBetragFremdwae <> "" Then
                wb!BbFremdWae = VorschlBetragFremdwae
            Else
                wb!BbFremdWae = 0
            End If
            If IsDBNull(swcode) Then swcode = ""
            wb!BbFremdWaeKZ = swcode

            SummeBisherGebuchte_ohneLetzte_Addieren(wb!BbBetrag)

            ' H is stored as +1; S and any other side as -1. The counter-booking methods use the
            ' same mapping.
            If wb!BbSH = "H" Then
                wb!BbSHVorzeichen = 1
            Else
                wb!BbSHVorzeichen = -1
            End If
            wb!BbText1 = inpText1.Text
            wb!BbText2 = inpText2.Text
            GegKontoNrErmitteln(GegBuchungVerarb)
            wb!BbGegKontoNr = ErmitteltesGegKonto
            wb!BbJournalNr = 0

            JournalPlazierungNr += 1
            If inpUstBetrag.Text = 0 Then
                SB_JournalPlazierungNr += 1
            End If
            wb!BbJournalPlazierungNr = JournalPlazierungNr
            ' Art 3 marks this landlord-side tenant booking.
            wb!BbArt = 3
            wb!BbAusgabeNr = 0
            wb!BbKorrKz = ""
            wb = Nothing

            ' The row is added to BbData before it is saved. If NeueBnBuErfolgreich reports
            ' failure, the row stays in BbData and only the message warns the user.
            BbData.Rows.Add(newrow)

            If Not DbHandler.NeueBnBuErfolgreich(newrow) Then
                MsgBox("ACHTUNG: Beim Speichern der letzten Bestandnehmer-Buchung ist ein Fehler aufgetreten und deshalb konnte sie nicht vollständig erstellt werden. " & vbCrLf _
                     & "Bitte prüfen Sie das Buchungs-Journal.", MsgBoxStyle.Critical, "Fehler Bestandnehmer-Buchung")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in Sub_BB_Vermieter_EinzelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub SubBnZahlungVorschlagBilden()
        Dim WnatWithDate As Date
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
            If Month(ksl!ObjHvStatusDatum) - 1 = 0 Then
                WnatWithDate = DateValue("1.12." & Year(ksl!ObjHvStatusDatum) - 1)
            Else
                WnatWithDate = DateValue("1." & Month(ksl!ObjHvStatusDatum) - 1 _
                                                            & "." & Year(ksl!ObjHvStatusDatum))
            End If
            ksl = Nothing
            BbSaldData = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT SubBbBetrag, SubBbFremdWae, SubBbFremdWaeKZ, SubBbText1 " _
                                        & "FROM SubBestandnehmerBuchungen " _
                                        & "WHERE SubBBObjNr = " & Val(inpObjNr.Text) _
                                        & " AND SubBBBeNr = " & Val(inpBeNr.Text) _
                                        & " AND SubBBSubBnNr = " & Val(inpBnNr.Text) _
                                        & " AND SubBbDatum = datevalue('" & WnatWithDate & "')" _
                                        & " AND SubBbSH = 'S' AND mid(SubBbText1,1,1) = '*'")
            If BbSaldData.Rows.Count > 0 Then
                wb = BbSaldData.Rows(0)
                VorschlBetrag = wb!SubBbBetrag
                wb = Nothing
            Else
                ' With no open charge for the previous month the combo keeps its old entries and
                ' inpBetrag is not touched.
                Exit Sub
            End If
            inpBetrag.Text = VorschlBetrag
            VorschlBetragSave = VorschlBetrag
            cmbZahlungsVorschlagBn.Items.Clear()
            If VorschlBetrag <> 0 Then
                For Each wb In BbSaldData.Rows
                    VorschlBetrag = wb!SubBbBetrag
                    Ausdr = wb!SubBbText1
                    vart = Mid(wb!SubBbText1, 1, 15)
                    ' The text column is cut to 15 characters. Shorter texts are padded to 14, so
                    ' a 10-character text gets 4 spaces. The amount is then padded to 14, followed
                    ' by " EUR", and, when present, the foreign amount and two spaces plus its
                    ' currency code.
                    If Len(Ausdr) < 15 Then
                        vart &= Mid("               ", 1, 14 - Len(Ausdr))
                    End If
                    vart &= leerstellen(Format(VorschlBetrag, "###,##0.00"), 14)
                    vart &= " EUR"
                    If Not IsDBNull(wb("SubBbFremdWae")) Then
                        If wb("SubBbFremdWae") <> 0 Then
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
                    ' Setting index 0 raises cmbZahlungsVorschlagBn_SelectedIndexChanged. That
                    ' handler queries BestandnehmerBuchungen and may overwrite inpBetrag and
                    ' VorschlBetrag before this method continues. The Items.Clear above leaves the
                    ' index at -1, so the handler exits early there.
                    cmbZahlungsVorschlagBn.SelectedIndex = 0
                End If
            End If
            ' This restores VorschlBetrag to the first row's amount after the loop and the handler
            ' changed it. inpBetrag keeps whatever the handler wrote.
            If VorschlBetragSave <> 0 Then
                VorschlBetrag = VorschlBetragSave
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in SubBnZahlungVorhsclagBilden"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub GegenbuchungAnteiligAusgeben_Obj2()
        Try
            ' For types 1 to 3 the proportional counter step runs first, then the collective
            ' booking for the same side. Types 4 and 5 write nothing here.
            Select Case gegenComboBuArt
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

    Private Sub OO_GegenBuchungAnteiligAusgeben_Obj2()
        Try
            KontoNr6stellig = RTrim(inpGegKontoNr.Text)
            AbfrageKontoNr = "'" & KontoNr6stellig & "'"
            AbfrageObjNr = inpGegObjNr.Text
            ' The Select below reads GegKontoKontoTypus as it stands after KontoNrPrüfung.
            KontoNrPrüfung(True)
            ' Type 0 posts without an object. Type 1 uses the counter object for both query
            ' numbers. Type 2 posts the balance without an object but keeps the own object in
            ' AbfrageObjNr2. Any other type leaves AbfrageObjNr at the counter object and
            ' AbfrageObjNr2 unchanged.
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
            ' The counter side is always opposite the main side: H becomes S with sign -1, and
            ' anything else becomes H with +1.
            If inpSH.Text = "H" Then
                anteiligeSH = "S"
                anteiligesHVorzeichen = -1
            Else
                anteiligeSH = "H"
                anteiligesHVorzeichen = 1
            End If
            NeueBuNr = DbHandler.ObjSaldenSetzen(AbfrageObjNr, KontoNr6stellig, Info.Buchungsjahr)

            GegKontoNrErmitteln(True)

            ' The placement number advances only after GegKontoNrErmitteln has run.
            JournalPlazierungNr += 1

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in OO GgenBuchungAnteiligAusgeben_Obj2"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub KB_GegenBuchungAnteiligAusgeben_Obj2()
        Dim wfw As Decimal
        Try
            AbfrageKrKontoNr = inpGegKontoNr.Text
            ' GegKontoKontoTypus is not refreshed here, so the value from the last account check
            ' applies.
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
            ' inpGegSH is overwritten as well, so later steps that read the field see the flipped
            ' side.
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

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in KB GegenBuchungAnteiligAusgeben_Obj2"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub DB_GegenBuchungAnteiligAusgeben_Obj2()
        Dim wfw As Decimal
        Try
            ' The debitor number is carried in AbfrageKrKontoNr, the same field the creditor path
            ' uses.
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

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in DB GegenBuchungAnteiligAusgeben_Obj2"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
