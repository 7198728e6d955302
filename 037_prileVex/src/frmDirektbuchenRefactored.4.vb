Option Explicit On 

Partial Public Class frmDirektbuchenRefactored
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Picks the creditor collective account. Object number 0 uses the client master's account,
    ''' otherwise the object's ObjBuKonto5. A missing, unknown or unfitting account becomes 999998
    ''' with a warning.
    ''' </summary>
    Private Sub KB_SammelBuchungAusgeben(ByVal GegBuchungVerarb As Boolean)
        Try
            Dim GefundenesKontoKlasse As String
            Dim LbVorspalten As Integer
            '***********************************************************
            'Block BuchungsKonto                                        '
            'ermitteln                                                  '
            'Muster FeldName / Methode ab Version V274                 '
            '***********************************************************
            LbVorspalten = 0

            If GegBuchungVerarb = True Then
                AbfrageObjNr = inpGegObjNr.Text
                AbfrageSH = inpGegSH.Text
            Else
                AbfrageObjNr = inpObjNr.Text
                AbfrageSH = inpSH.Text
            End If
            '*************************************************************

            If AbfrageObjNr = 0 Then
                With MaData.Rows(0)
                    If IsDBNull(.Item("MandKreditSammelKoNr")) Then
                        GefundenesKontoKlasse = Nothing
                    Else
                        GefundenesKontoKlasse = .Item("MandKreditSammelKoNr")
                    End If
                End With

                ' A DBNull column leaves Nothing, which VB compares equal to the empty string
                ' Trim(Space(6)), so a missing client account also falls back to 999998.
                If GefundenesKontoKlasse = Trim(Space(6)) Then
                    GefundenesKontoKlasse = "999998"
                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "in Mandantenstamm fehlt Definition des Kreditoren-Sammelkontos." + vbNewLine + "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.", ToolTipIcon.Warning)
                End If
            Else
                GefundenesKontoKlasse = ObjData.Rows(0).Item("ObjBuKonto5")
                If GefundenesKontoKlasse = Space(6) Then
                    GefundenesKontoKlasse = "999998"
                    ' When the account is missing, the object number is dropped as well, so the
                    ' placeholder is booked without an object.
                    AbfrageObjNr = 0

                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "in Objektstamm fehlt Definition des Kreditoren-Sammelkontos." + vbNewLine + "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.", ToolTipIcon.Warning)
                End If
            End If

            KontoNr6stellig = GefundenesKontoKlasse
            ' Rows.Find searches by the primary key of KkData and uses the untrimmed account
            ' number.
            Dim KtRow As DataRow = KkData.Rows.Find(KontoNr6stellig)
            If KtRow Is Nothing Then

                ' KkData is reloaded once and searched again, so an account created after the form
                ' loaded is still found.
                RefreshKontenstamm()

                KtRow = KkData.Rows.Find(KontoNr6stellig)

            End If

            If KtRow Is Nothing Then
                Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Das im ObjektStamm definierte Kreditoren-Sammelkonto: " + KontoNr6stellig + " ist im Sachkonten-Kontenstamm nicht existent." + vbNewLine + "Anstelle der nicht existenten Kontonummer wir die Kontonummer 999998 verwendet.", ToolTipIcon.Warning)
                GefundenesKontoKlasse = "999998"
                AbfrageObjNr = 0
            ElseIf KtRow.Item("KontoTypus") = 1 Then
                If AbfrageObjNr = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Das Kreditoren-Sammelkonto: " + KontoNr6stellig + " ist im Sachkonten-Kontenstamm als Objektkonto definiert." + vbNewLine + "Die Kreditoren-Einzelbuchung enthält jedoch keine Objektnummer." + vbNewLine + "Es wird anstelle des Kreditoren-Sammelkontos, die fiktive Kontonummer 999998 verwendet.", ToolTipIcon.Warning)
                    GefundenesKontoKlasse = "999998"
                End If
            Else
                ' Accounts of any other type are booked without an object, so the object number is
                ' cleared.
                AbfrageObjNr = 0
            End If
            ' The lookup used the untrimmed value; from here on only the right-trimmed number is
            ' stored.
            KontoNr6stellig = RTrim(GefundenesKontoKlasse)
            AbfrageKontoNr = "'" + KontoNr6stellig + "'"
            KreditSammelKoNr = RTrim(GefundenesKontoKlasse)

            ' A counter-booking keeps the amount of the main booking. TryParse leaves 0 when the
            ' amount text is not a valid number.
            If GegBuchungVerarb = False Then
                BuchungsBetrag = 0
                Decimal.TryParse(inpBetrag.Text, BuchungsBetrag)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in KB_SammelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Updates the debtor balance, advances the booking counters and determines the counter account
    ''' for the current booking.
    ''' </summary>
    Private Sub DB_EinzelBuchungAusgeben(ByVal GegBuchungVerarb As Boolean)

        Try

            '**************************************
            '* 1. Saldo auf Debitoren-Konto ändern
            '*    oder anlegen                    *
            '**************************************

            'Kontonr Debitor ermitteln

            AbfrageKrKontoNr = inpKontoNr.Text
            AbfrageObjNr = inpObjNr.Text
            'DebitorSaldenSetzen() schreibt auch JournalFileRec

            NeueBuNr = DbHandler.DebitorenSaldenSetzen(AbfrageObjNr, AbfrageKrKontoNr)

            BuZähler += 1  ' für Anzeige auf Bildschirmmaske
            lblAnzahlBuchungen.Text = BuZähler
            BuZählerInnerhalbBuKreis += 1   ' für Abfrragen der Sollbuchung bei Haus-Hausbank-Buchungen

            SummeBisherGebuchte_ohneLetzte_Addieren("!DbBetrag")

            GegKontoNrErmitteln(GegBuchungVerarb)

            JournalPlazierungNr += 1 'nur für Summenzeile

            ' Only bookings without VAT advance SB_JournalPlazierungNr. Non-numeric VAT text
            ' throws here.
            If inpUstBetrag.Text = 0 Then
                SB_JournalPlazierungNr += 1

            End If


        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in DB EinzelbuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Same selection as the creditor case, for debtors: client master MandDebitSammelKoNr or the
    ''' object's ObjBuKonto4.
    ''' </summary>
    Private Sub DB_SammelBuchungAusgeben(ByVal GegBuchungVerarb As Boolean)
        '*************************************************************

        Try
            Dim GefundenesKontoKlasse As String
            Dim LbVorspalten As Integer
            '***********************************************************
            'Block BuchungsKonto                                        '
            'ermitteln                                                  '
            'Muster FeldName / Methode ab Version V274                 '
            '***********************************************************
            LbVorspalten = 0

            If GegBuchungVerarb = True Then
                AbfrageObjNr = inpGegObjNr.Text
                AbfrageSH = inpGegSH.Text
            Else
                AbfrageObjNr = inpObjNr.Text
                AbfrageSH = inpSH.Text
            End If
            '*************************************************************

            If AbfrageObjNr = 0 Then
                With MaData.Rows(0)
                    If IsDBNull(.Item("MandDebitSammelKoNr")) Then
                        GefundenesKontoKlasse = Nothing
                    Else
                        GefundenesKontoKlasse = .Item("MandDebitSammelKoNr")
                    End If
                End With
                ' Here only a value of exactly six blanks triggers the fallback.
                If GefundenesKontoKlasse = Space(6) Then
                    GefundenesKontoKlasse = "999998"

                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "in Mandantenstamm fehlt Definition des Debitoren-Sammelkontos." + vbNewLine + "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.", ToolTipIcon.Warning)
                End If
            Else
                GefundenesKontoKlasse = ObjData.Rows(0).Item("ObjBuKonto4")
                If GefundenesKontoKlasse = Space(6) Then
                    GefundenesKontoKlasse = "999998"
                    AbfrageObjNr = 0

                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "in Objektstamm fehlt Definition des Debitoren-Sammelkontos." + vbNewLine + "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.", ToolTipIcon.Warning)
                End If
            End If

            KontoNr6stellig = GefundenesKontoKlasse
            Dim KtRow As DataRow = KkData.Rows.Find(KontoNr6stellig)
            If KtRow Is Nothing Then

                RefreshKontenstamm()

                KtRow = KkData.Rows.Find(KontoNr6stellig)

            End If

            If KtRow Is Nothing Then
                Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Das im ObjektStamm definierte Debitoren-Sammelkonto: " + KontoNr6stellig + " ist im Sachkonten-Kontenstamm nicht existent." + vbNewLine + "Anstelle der nicht existenten Kontonummer wir die Kontonummer 999998 verwendet.", ToolTipIcon.Warning)
                GefundenesKontoKlasse = "999998"
                AbfrageObjNr = 0
            ElseIf KtRow.Item("KontoTypus") = 1 Then
                If AbfrageObjNr = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Das Debitoren-Sammelkonto: " + KontoNr6stellig + " ist im Sachkonten-Kontenstamm als Objektkonto definiert." + vbNewLine + "Die Debitoren-Einzelbuchung enthält jedoch keine Objektnummer." + vbNewLine + "Es wird anstelle des Debitoren-Sammelkontos, die fiktive Kontonummer 999998 verwendet.", ToolTipIcon.Warning)
                    GefundenesKontoKlasse = "999998"
                End If
            Else
                AbfrageObjNr = 0
            End If

            KontoNr6stellig = RTrim(GefundenesKontoKlasse)
            AbfrageKontoNr = "'" + KontoNr6stellig + "'"
            '*************************************************************


            If GegBuchungVerarb = False Then
                BuchungsBetrag = 0
                Decimal.TryParse(inpBetrag.Text, BuchungsBetrag)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in DB SammelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Owner counterpart to the debtor single booking: sets the owner balance, counters and counter
    ''' account.
    ''' </summary>
    Private Sub HB_EinzelBuchungAusgeben(ByVal GegBuchVerarb As Boolean)
        Try

            AbfrageHeKontoNr = inpKontoNr.Text
            AbfrageObjNr = inpObjNr.Text


            NeueBuNr = DbHandler.HeSaldenSetzen(AbfrageObjNr, AbfrageHeKontoNr)
            BuZähler += 1  ' für Anzeige auf Bildschirmmaske
            lblAnzahlBuchungen.Text = BuZähler

            BuZählerInnerhalbBuKreis += 1   ' für Abfrragen der Sollbuchung bei Haus-Hausbank-Buchungen

            SummeBisherGebuchte_ohneLetzte_Addieren("!HbBetrag")
            GegKontoNrErmitteln(GegBuchVerarb)
            JournalPlazierungNr += 1 'nur für Summenzeile

            If inpUstBetrag.Text = 0 Then
                SB_JournalPlazierungNr += 1
            End If


        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in HB EinzelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' The owner collective account always comes from the object master (ObjBuKonto3); there is no
    ''' client-level fallback.
    ''' </summary>
    Private Sub HB_SammelBuchungAusgeben(ByVal GegBuchungVerarb As Boolean)
        Dim GefundenesKontoKlasse As String
        Dim LbVorspalten As Integer = 1

        Try
            If GegBuchungVerarb = True Then
                AbfrageObjNr = inpGegObjNr.Text
                AbfrageSH = inpGegSH.Text
            Else
                AbfrageObjNr = inpObjNr.Text
                AbfrageSH = inpSH.Text
            End If

            GefundenesKontoKlasse = ObjData.Rows(0).Item("ObjBuKonto3")
            If GefundenesKontoKlasse = Space(6) Then
                GefundenesKontoKlasse = "999998"
                AbfrageObjNr = 0

                Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Im Objektstamm fehlt die Definition des Hauseigentümer-Sammelkontos." + vbNewLine + "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.", ToolTipIcon.Warning)
            End If

            KontoNr6stellig = GefundenesKontoKlasse
            Dim KtRow As DataRow = KkData.Rows.Find(KontoNr6stellig)
            If KtRow Is Nothing Then

                RefreshKontenstamm()

                KtRow = KkData.Rows.Find(KontoNr6stellig)

            End If

            If KtRow Is Nothing Then
                Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Das im ObjektStamm definierte Hauseigentümer-Sammelkonto: " + KontoNr6stellig + " ist im Sachkonten-Kontenstamm nicht existent." + vbNewLine + "Anstelle der nicht existenten Kontonummer wir die Kontonummer 999998 verwendet.", ToolTipIcon.Warning)
                GefundenesKontoKlasse = "999998"
                AbfrageObjNr = 0
            ElseIf KtRow.Item("KontoTypus") = 1 Then
                If AbfrageObjNr = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Das Hauseigentümer-Sammelkonto: " + KontoNr6stellig + " ist im Sachkonten-Kontenstamm als Objektkonto definiert." + vbNewLine + "Die Kreditoren-Einzelbuchung enthält jedoch keine Objektnummer." + vbNewLine + "Es wird anstelle des Kreditoren-Sammelkontos, die fiktive Kontonummer 999998 verwendet.", ToolTipIcon.Warning)
                    GefundenesKontoKlasse = "999998"
                End If
            Else
                AbfrageObjNr = 0
            End If

            KontoNr6stellig = RTrim(GefundenesKontoKlasse)
            AbfrageKontoNr = "'" + KontoNr6stellig + "'"
            '*************************************************************


            If GegBuchungVerarb = False Then
                BuchungsBetrag = 0
                Decimal.TryParse(inpBetrag.Text, BuchungsBetrag)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in HB SammelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Tenant counterpart to the debtor single booking, keyed by object, BeNr and BnNr.
    ''' </summary>
    Private Sub BB_EinzelBuchungAusgeben(ByVal GegBuchungVerarb As Boolean)
        Try

            AbfrageBeNr = inpBeNr.Text
            AbfrageBnNr = inpBnNr.Text
            AbfrageObjNr = inpObjNr.Text
            NeueBuNr = DbHandler.BnSaldenSetzen(AbfrageObjNr, AbfrageBeNr, AbfrageBnNr)

            BuZähler += 1  ' für Anzeige auf Bildschirmmaske
            lblAnzahlBuchungen.Text = BuZähler

            BuZählerInnerhalbBuKreis += 1   ' für Abfrragen der Sollbuchung bei Haus-Hausbank-Buchungen
            If IsDBNull(swcode) Then
                swcode = ""
            End If

            SummeBisherGebuchte_ohneLetzte_Addieren("!BbBetrag")

            GegKontoNrErmitteln(GegBuchungVerarb)
            JournalPlazierungNr += 1

            If inpUstBetrag.Text = 0 Then
                SB_JournalPlazierungNr += 1

            End If

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in BB EinzelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Picks the tenant collective account from ObjBuKonto1. Unlike the other cases, the object
    ''' number is set only after the account type is known.
    ''' </summary>
    Private Sub BB_SammelBuchungAusgeben(ByVal GegBuchungVerarb As Boolean)

        Try

            AbfrageSH = IIf(GegBuchungVerarb, inpGegSH.Text, inpSH.Text)

            Dim GefundenesKontoKlasse As String
            If IsDBNull(ObjData.Rows(0).Item("ObjBuKonto1")) Then
                GefundenesKontoKlasse = Nothing
            Else
                GefundenesKontoKlasse = ObjData.Rows(0).Item("ObjBuKonto1")
            End If

            If GefundenesKontoKlasse = Space(6) Then
                MsgBox("in Objektstamm fehlt Definition des Bestandnehmer-Sammelkontos." + vbNewLine + "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.")
                GefundenesKontoKlasse = "999998"
            End If

            KontoNr6stellig = RTrim(GefundenesKontoKlasse)
            AbfrageKontoNr = "'" + KontoNr6stellig + "'"

            ' The placeholder and "0" skip the account lookup and are always booked without an
            ' object.
            If GefundenesKontoKlasse = "999998" Or GefundenesKontoKlasse = "0" Then
                AbfrageObjNr = 0
            Else
                KontoNr6stellig = GefundenesKontoKlasse
                Dim KtRow As DataRow = KkData.Rows.Find(KontoNr6stellig)
                ' KontoTypus 0 accounts carry no object number; other types take the object number
                ' of the side being processed.
                If KtRow.Item("KontoTypus") = 0 Then
                    AbfrageObjNr = 0
                Else
                    AbfrageObjNr = IIf(GegBuchungVerarb, inpGegObjNr.Text, inpObjNr.Text)
                End If
            End If

            Dim GegBetrag, Betrag As Decimal

            ' Non-numeric amount text leaves the amount at 0 instead of throwing.
            If IsNumeric(inpGegBetrag.Text) Then GegBetrag = inpGegBetrag.Text
            If IsNumeric(inpBetrag.Text) Then Betrag = inpBetrag.Text

            BuchungsBetrag = IIf(GegBuchungVerarb, GegBetrag, Betrag)

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in BB SammelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    Private Sub BnZahlungVorschlagBilden()
        Try
            ' CInt throws on a non-numeric object number, which ends in the Catch handler.
            ObjSelect(CInt(inpObjNr.Text))
            ' With no object found, the amount field and the suggestion list are left as they are.
            If ObjData.Rows.Count = 0 Then Exit Sub

            Dim VorschlBuchtg As DateTime
            Dim VorschlagZeile As String
            VorschlBetrag = 0
            Dim rowObj As DataRow
            Dim Preis As Decimal
            rowObj = ObjData.Rows(0)
            If Month(rowObj.Item("ObjHvStatusDatum")) - 1 = 0 Then
                ' Arithmetic binds tighter than &, so the year minus 1 is computed before it is
                ' joined. A status date in January gives 1 December of the year before; one in May
                ' gives 1 April of the same year. The text is day.month.year, so DateValue relies
                ' on a culture that reads the day first.
                VorschlBuchtg = DateValue("1.12." & Year(rowObj.Item("ObjHvStatusDatum")) - 1)
            Else
                VorschlBuchtg = DateValue("1." & Month(rowObj.Item("ObjHvStatusDatum")) - 1 & "." & Year(rowObj.Item("ObjHvStatusDatum")))
            End If
            rowObj = Nothing


            ' Only debit postings (BbSH = 'S') on the suggestion date whose text starts with '*'
            ' are read. A booking type of 5 reads the "Sub" table. Val turns non-numeric key
            ' fields into 0.
            BbSaldData = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT BbBetrag, BbFremdWae, " _
                & "BbFremdWaeKZ, BbText1 FROM " & IIf(einzelComboBuArt = 5, "Sub", "") & "BestandnehmerBuchungen" & _
            " WHERE BBObjNr = " & Val(inpObjNr.Text) & " AND BBBeNr = " & Val(inpBeNr.Text) & " AND BBBnNr = " & Val(inpBnNr.Text) & " AND BbDatum = datevalue('" & VorschlBuchtg & "')" & " AND BbSH = '" & "S" & "'" & " AND mid(BbText1,1,1) = '*'")

            ' With no matching posting, the amount is set to 0 and the suggestion list is emptied
            ' before leaving.
            If BbSaldData.Rows.Count > 0 Then
                Dim BBRow As DataRow = BbSaldData.Rows(0)
                ' The first row supplies the amount put into the amount field.
                VorschlBetrag = BBRow.Item("BbBetrag")
                BBRow = Nothing
            Else
                inpBetrag.Text = 0
                cmbZahlungsVorschlagBn.Items.Clear()
                cmbZahlungsVorschlagBn.Text = ""

                Exit Sub
            End If

            inpBetrag.Text = VorschlBetrag
            Preis = VorschlBetrag

            cmbZahlungsVorschlagBn.Items.Clear()
            If VorschlBetrag <> 0 Then

                Dim zeile As DataRow
                Dim SollWe As String

                For Each zeile In BbSaldData.Rows
                    With zeile
                        VorschlBetrag = .Item("BbBetrag")
                        SollWe = .Item("BbText1")

                        ' Each suggestion is a fixed-width line: text cut or padded to 15
                        ' characters, then the amount in a 14-wide column and "EUR".
                        VorschlagZeile = Mid(.Item("BbText1"), 1, 15)
                        If Len(SollWe) < 15 Then VorschlagZeile = VorschlagZeile & Mid("               ", 1, 15 - Len(SollWe))
                        VorschlagZeile = VorschlagZeile & leerstellen(Format(VorschlBetrag, "###,##0.00"), 14) & " EUR"

                        If Not IsDBNull(.Item("BbFremdWae")) Then
                            ' A foreign amount is shown only when it is not 0; a missing currency
                            ' code shows as empty.
                            If .Item("BbFremdWae") <> 0 Then
                                VorschlBetragFremdwae = .Item("BbFremdWae")
                                swcode = ""
                                If Not .IsNull("BbFremdWaeKZ") Then
                                    swcode = .Item("BbFremdWaeKZ")
                                End If
                                VorschlagZeile = VorschlagZeile + leerstellen(Format(.Item("BbFremdWae"), "###,##0.00"), 14) + "  " + swcode
                            End If
                        End If

                        cmbZahlungsVorschlagBn.Items.Add(VorschlagZeile)
                    End With
                Next
                ' The first suggestion is preselected.
                If cmbZahlungsVorschlagBn.Items.Count > 0 Then cmbZahlungsVorschlagBn.SelectedIndex = 0
            End If
            ' If the first amount is 0, the loop was skipped and VorschlBetrag is still 0.
            If Preis <> 0 Then VorschlBetrag = Preis
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in BnZahlungVorhsclagBilden"
            err.VbStandardFehler(ex)
        End Try

    End Sub


End Class
