' Books personal-account entries on the direct-booking form for creditors, debitors and house
' owners, each as an individual or a collection posting. The collection routines pick the
' collection ledger account from the mandant or object master. They check it against the account
' master KkData and use account 999998 when it is missing or does not fit. They then pass the
' amount to SammelBuchungAusgeben. The individual routines update the personal-account balance
' through DbHandler, advance the booking and journal counters, and call BuchungAusgeben. Results
' go into form fields such as AbfrageObjNr, KontoNr6stellig and AbfrageKontoNr instead of return
' values, and any exception is handed to err.VbStandardFehler.
Option Explicit On 

Partial Public Class frmDirektbuchen
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Resolves the creditor collection account for the main posting (GegBuchungVerarb False) or
    ''' the counter posting (True), then outputs a KredSammelBuchung.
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

            ' The counter posting takes its object number and debit/credit sign from the Geg input
            ' fields; the main posting takes them from the main fields.
            If GegBuchungVerarb = True Then
                AbfrageObjNr = inpGegObjNr.Text
                AbfrageSH = inpGegSH.Text
            Else
                AbfrageObjNr = inpObjNr.Text
                AbfrageSH = inpSH.Text
            End If
            '*************************************************************

            If AbfrageObjNr = 0 Then
                ' Object number 0 means no object, so the mandant-wide creditor collection account
                ' from the first MaData row is used.
                With MaData.Rows(0)
                    If IsDBNull(.Item("MandKreditSammelKoNr")) Then
                        GefundenesKontoKlasse = Nothing
                    Else
                        GefundenesKontoKlasse = .Item("MandKreditSammelKoNr")
                    End If
                End With

                ' Trim(Space(6)) is the empty string, and VB treats Nothing as equal to it, so
                ' both a DBNull column and an empty value fall back to 999998.
                If GefundenesKontoKlasse = Trim(Space(6)) Then
                    GefundenesKontoKlasse = "999998"
                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "in Mandantenstamm fehlt Definition des Kreditoren-Sammelkontos." + vbNewLine + "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.", ToolTipIcon.Warning)
                End If
            Else
                ' At object level a DBNull column is mapped to six spaces, so one comparison
                ' catches both a null and a blank field.
                GefundenesKontoKlasse = If(IsDBNull(ObjData.Rows(0).Item("ObjBuKonto5")), Space(6), ObjData.Rows(0).Item("ObjBuKonto5"))
                If GefundenesKontoKlasse = Space(6) Then
                    GefundenesKontoKlasse = "999998"
                    ' The fallback account is booked without an object, so the object number is
                    ' cleared.
                    AbfrageObjNr = 0

                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "in Objektstamm fehlt Definition des Kreditoren-Sammelkontos." + vbNewLine + "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.", ToolTipIcon.Warning)
                End If
            End If

            KontoNr6stellig = GefundenesKontoKlasse
            ' The lookup uses the primary key of KkData; on a miss the account master is reloaded
            ' once and searched again, so accounts added since the last load are still found.
            Dim KtRow As DataRow = KkData.Rows.Find(KontoNr6stellig)
            If KtRow Is Nothing Then

                RefreshKontenstamm()

                KtRow = KkData.Rows.Find(KontoNr6stellig)

            End If

            ' There are three outcomes. An unknown account becomes 999998 with no object. An
            ' object account (KontoTypus 1) keeps its object number, or becomes 999998 when there
            ' is none. Any other account type is booked without an object. Example: ObjBuKonto5
            ' "3100  " found with KontoTypus 1 and object 12 keeps 12.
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
                ' Accounts that are not object accounts never carry an object number.
                AbfrageObjNr = 0
            End If
            ' Trailing blanks are removed only after the lookup, and the quoted form is kept for
            ' query text; for example "3100  " becomes "3100" and AbfrageKontoNr "'3100'".
            KontoNr6stellig = RTrim(GefundenesKontoKlasse)
            AbfrageKontoNr = "'" + KontoNr6stellig + "'"
            ' Only the creditor variant also stores the result in KreditSammelKoNr.
            KreditSammelKoNr = RTrim(GefundenesKontoKlasse)

            ' The main posting parses the amount field, and text that cannot be parsed yields 0;
            ' the counter posting uses the GegBuchungsBetrag already held on the form.
            If GegBuchungVerarb = False Then
                BuchungsBetrag = 0
                Decimal.TryParse(inpBetrag.Text, BuchungsBetrag)
            End If
            SammelBuchungAusgeben(New KredSammelBuchung, If(GegBuchungVerarb, GegBuchungsBetrag, BuchungsBetrag))

        Catch ex As Exception
            ' The routine name is set before the standard handler runs, so the error report names
            ' this method.
            err.ProgrammName = "frmDirektbuchen, in KB_SammelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Books one debitor posting: it updates the balance, advances the counters, and writes the
    ''' entry with the counter account found by GegKontoNrErmitteln.
    ''' </summary>
    Private Sub DB_EinzelBuchungAusgeben(ByVal GegBuchungVerarb As Boolean)

        Try

            '**************************************
            '* 1. Saldo auf Debitoren-Konto ändern
            '*    oder anlegen                    *
            '**************************************

            'Kontonr Debitor ermitteln

            AbfrageKrKontoNr = inpKontoNr.Text
            ' Account and object always come from the main input fields; the flag only reaches
            ' GegKontoNrErmitteln.
            AbfrageObjNr = inpObjNr.Text
            'DebitorSaldenSetzen() schreibt auch JournalFileRec

            NeueBuNr = DbHandler.DebitorenSaldenSetzen(AbfrageObjNr, AbfrageKrKontoNr)

            ' BuZähler feeds the on-screen count, while BuZählerInnerhalbBuKreis counts within the
            ' current booking group.
            BuZähler += 1  ' für Anzeige auf Bildschirmmaske
            lblAnzahlBuchungen.Text = BuZähler
            BuZählerInnerhalbBuKreis += 1   ' für Abfrragen der Sollbuchung bei Haus-Hausbank-Buchungen

            ' If the amount text does not parse, BewegungBetrag is set to 0.
            Decimal.TryParse(inpBetrag.Text, BewegungBetrag)
            SummeBisherGebuchte_ohneLetzte_Addieren()

            GegKontoNrErmitteln(GegBuchungVerarb)

            ' JournalPlazierungNr always advances by one, but SB_JournalPlazierungNr advances only
            ' when the VAT amount field is zero.
            JournalPlazierungNr += 1 'nur für Summenzeile

            If inpUstBetrag.Text = 0 Then
                SB_JournalPlazierungNr += 1

            End If
            ' Val reads the leading numeric part of the account text, so "10045 " gives 10045 and
            ' an empty field gives 0. The last argument is 7 here and 6 in the house-owner
            ' version.
            BuchungAusgeben(New DebEinzelBuchung, DbData, New DebitorenKonto(CInt(AbfrageObjNr), CInt(Val(AbfrageKrKontoNr))), BewegungBetrag, inpSH.Text, JournalPlazierungNr, 7)

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in DB EinzelbuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Mirrors the creditor collection routine, using the debitor columns MandDebitSammelKoNr and
    ''' ObjBuKonto4 and outputting a DebSammelBuchung; KreditSammelKoNr is left untouched.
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
                ' Unlike the creditor routine, this test matches a value of six spaces, not the
                ' empty string.
                If GefundenesKontoKlasse = Space(6) Then
                    GefundenesKontoKlasse = "999998"

                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "in Mandantenstamm fehlt Definition des Debitoren-Sammelkontos." + vbNewLine + "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.", ToolTipIcon.Warning)
                End If
            Else
                ' A DBNull object column becomes six spaces, which the next test turns into 999998
                ' with the object cleared.
                GefundenesKontoKlasse = If(IsDBNull(ObjData.Rows(0).Item("ObjBuKonto4")), Space(6), ObjData.Rows(0).Item("ObjBuKonto4"))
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

            ' Same three outcomes as the creditor routine: unknown account, object account without
            ' object, and non-object account.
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
            ' The quoted account number is built for query text, as in the creditor routine.
            AbfrageKontoNr = "'" + KontoNr6stellig + "'"
            '*************************************************************


            If GegBuchungVerarb = False Then
                BuchungsBetrag = 0
                Decimal.TryParse(inpBetrag.Text, BuchungsBetrag)
            End If
            ' The counter posting reuses GegBuchungsBetrag; the main posting uses the amount just
            ' parsed.
            SammelBuchungAusgeben(New DebSammelBuchung, If(GegBuchungVerarb, GegBuchungsBetrag, BuchungsBetrag))
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in DB SammelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Books one house-owner posting in the same sequence as the debitor version, using
    ''' HeSaldenSetzen, HbData and a HauseigentümerKonto.
    ''' </summary>
    Private Sub HB_EinzelBuchungAusgeben(ByVal GegBuchVerarb As Boolean)
        Try

            AbfrageHeKontoNr = inpKontoNr.Text
            AbfrageObjNr = inpObjNr.Text


            ' HeSaldenSetzen returns the new booking number stored in NeueBuNr.
            NeueBuNr = DbHandler.HeSaldenSetzen(AbfrageObjNr, AbfrageHeKontoNr)
            BuZähler += 1  ' für Anzeige auf Bildschirmmaske
            lblAnzahlBuchungen.Text = BuZähler

            BuZählerInnerhalbBuKreis += 1   ' für Abfrragen der Sollbuchung bei Haus-Hausbank-Buchungen

            Decimal.TryParse(inpBetrag.Text, BewegungBetrag)
            SummeBisherGebuchte_ohneLetzte_Addieren()
            GegKontoNrErmitteln(GegBuchVerarb)
            JournalPlazierungNr += 1 'nur für Summenzeile

            ' As in the debitor version, the VAT-related journal counter moves only when the VAT
            ' field is zero.
            If inpUstBetrag.Text = 0 Then
                SB_JournalPlazierungNr += 1
            End If
            ' Object and account numbers are converted the same way as for debitors, with Val
            ' taking the leading digits of the account text.
            BuchungAusgeben(New HeEinzelBuchung, HbData, New HauseigentümerKonto(CInt(AbfrageObjNr), CInt(Val(AbfrageHeKontoNr))), BewegungBetrag, inpSH.Text, JournalPlazierungNr, 6)

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in HB EinzelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' The house-owner collection account has no mandant-level setting, so it is always read from
    ''' the object row, even when the object number is 0.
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

            ' ObjBuKonto3 holds the house-owner collection account; a null or blank value leads to
            ' 999998 with no object.
            GefundenesKontoKlasse = If(IsDBNull(ObjData.Rows(0).Item("ObjBuKonto3")), Space(6), ObjData.Rows(0).Item("ObjBuKonto3"))
            If GefundenesKontoKlasse = Space(6) Then
                GefundenesKontoKlasse = "999998"
                AbfrageObjNr = 0

                Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Im Objektstamm fehlt die Definition des Hauseigentümer-Sammelkontos." + vbNewLine + "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.", ToolTipIcon.Warning)
            End If

            KontoNr6stellig = GefundenesKontoKlasse
            ' The account is checked against KkData, with one reload and retry on a miss, as in
            ' the other collection routines.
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

            ' The account number is trimmed and quoted only after the checks above, which may have
            ' replaced it with 999998.
            KontoNr6stellig = RTrim(GefundenesKontoKlasse)
            AbfrageKontoNr = "'" + KontoNr6stellig + "'"
            '*************************************************************


            If GegBuchungVerarb = False Then
                BuchungsBetrag = 0
                Decimal.TryParse(inpBetrag.Text, BuchungsBetrag)
            End If
            ' A HeSammelBuchung is output with either the counter amount or the freshly parsed
            ' main amount.
            SammelBuchungAusgeben(New HeSammelBuchung, If(GegBuchungVerarb, GegBuchungsBetrag, BuchungsBetrag))
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in HB SammelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub


End Class
