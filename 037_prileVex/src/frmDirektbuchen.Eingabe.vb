Imports hvwAuswahlhilfen
Imports JetOleDb

' Eingabe, Prüfung und Ausgabe der Buchungen des Direktbuchens, die die übrigen Teile der Maske aufrufen.
Partial Public Class frmDirektbuchen
    Inherits quariRa.hvwStandardForm

#Region "Prüfungen und Anzeige"

    Private WorkDbPfad As String

    ''' <summary>
    ''' Runs the checks in a fixed order and reports only the first one that fails, through Fehler.
    ''' Only the final Else clears FehlerEingetreten, after it loads the object data for the entered
    ''' object number.
    ''' </summary>
    Private Sub BuchungsPrüfung()
        FehlerEingetreten = True
        Dim betrag As Decimal
        If Not IsDate(inpDatum.Text) Then
            Fehler(inpDatum, "Bitte ein Buchungsdatum eingeben.")
        ElseIf Not IsNumeric(inpBelegNr.Text) Then
            Fehler(inpBelegNr, "Bitte eine Belegnummer eingeben.")
        ElseIf Not KontoVorhanden(cmbGegBuchArt.SelectedIndex Mod 4, inpGegKontoNr, lblKontoBezeichnung) Then
            Fehler(inpGegKontoNr, "Das Gegenkonto ist nicht vorhanden.")
        ElseIf Not KontoVorhanden(cmbBuchArt.SelectedIndex, inpKontoNr, lblEinzelKontoBezeichnung) Then
            ' For the tenant booking types, the error goes to the tenant number field, because the
            ' account number field is hidden for those types.
            Fehler(If(cmbBuchArt.SelectedIndex >= EinzelBuchungsArtInComboBox.BestandnehmerEinzel, inpBnNr, inpKontoNr), "Das Konto der Einzelbuchung ist nicht vorhanden.")
        ElseIf Not Decimal.TryParse(inpBetrag.Text, betrag) OrElse betrag = 0 Then
            Fehler(inpBetrag, "Bitte einen Betrag eingeben.")
        ElseIf inpSH.Text <> "S" And inpSH.Text <> "H" Or inpGegSH.Text <> "S" And inpGegSH.Text <> "H" Then
            Fehler(inpSH, "Soll/Haben muss S oder H sein.")
        Else
            ' Val returns 0 for an empty or non-numeric object number, so the query then simply
            ' finds no object row.
            ObjSelect(CInt(Val(inpObjNr.Text)))
            FehlerEingetreten = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the message in three ways: the ErrorProvider icon on the field, a five-second error
    ''' balloon, and the input focus moved to the field.
    ''' </summary>
    Private Sub Fehler(feld As Control, text As String)
        ErrorProvider.SetError(feld, text)
        Info.NotifyService.ShowBalloonTip(5000, "Eingabefehler", text, ToolTipIcon.Error)
        feld.Focus()
    End Sub

    ''' <summary>
    ''' Type 0 looks the number up in the chart of accounts and returns its result directly. Types 4
    ''' and 5 check the tenant or sub-tenant. Every other type goes through PersonenKontoPrüfung.
    ''' For every branch except 0, the result is read back from the FehlerEingetreten field that the
    ''' check sets.
    ''' </summary>
    Private Function KontoVorhanden(art As Integer, feld As InputFeld.InputField, lbl As Label) As Boolean
        Select Case art
            ' KontoNr6stellig must be set before KontoDirektfind runs, because KontoDirektfind
            ' filters on that shared field.
            Case 0 : KontoNr6stellig = RTrim(feld.Text) : Return KontoDirektfind().Length > 0
            Case 4 : BeBnNrPrüfung()
            Case 5 : SubBnNrPrüfung()
            Case Else : PersonenKontoPrüfung(art, feld, lbl)
        End Select
        Return Not FehlerEingetreten
    End Function

    ''' <summary>
    ''' The flag selects which side is checked: the counter-booking account or the single-booking
    ''' account. Only the single-booking side also takes over the VAT rate and the VAT account, then
    ''' recalculates the VAT.
    ''' </summary>
    Private Sub KontoNrPrüfung(ByVal GegBuchungVerarb As Boolean)
        Dim feld As InputFeld.InputField = If(GegBuchungVerarb, inpGegKontoNr, inpKontoNr)
        KontoNr6stellig = RTrim(feld.Text)
        Dim rows() As DataRow = KontoDirektfind()
        ' An account number that is not found leaves FehlerEingetreten set, and the method stops
        ' after placing the error on the field. Otherwise the error text is cleared.
        FehlerEingetreten = rows.Length = 0
        ErrorProvider.SetError(feld, If(FehlerEingetreten, "Konto " & KontoNr6stellig & " ist im Kontenstamm " & Info.Buchungsjahr & " nicht vorhanden.", ""))
        If FehlerEingetreten Then Exit Sub
        ' Only the first matching row is used. A missing KontoTypus becomes 0 through the
        ' concatenation with "" and Val.
        Dim typus As Integer = Val(rows(0)("KontoTypus") & "")
        If GegBuchungVerarb Then
            lblKontoBezeichnung.Text = rows(0)("KontoBezeichnung") & ""
            GegKontoKontoTypus = typus
        Else
            lblEinzelKontoBezeichnung.Text = rows(0)("KontoBezeichnung") & ""
            KontoKontoTypus = typus
            BuchUstProz = Val(rows(0)("KontoUstProz") & "")
            inpUstProz.Text = BuchUstProz
            UstBuchungUstKontoNr = rows(0)("KontoUstKtoNr") & ""
            ' The type of the VAT account is looked up in the cached chart of accounts. Single
            ' quotes are doubled so the DataTable filter expression stays valid. If the VAT
            ' account is not in the table, its type is 0.
            Dim ust() As DataRow = KkData.Select("KontoNr = '" & UstBuchungUstKontoNr.Replace("'", "''") & "'")
            UstBuchungKontoTypus = If(ust.Length = 0, 0, Val(ust(0)("KontoTypus") & ""))
            UstBerechnen()
        End If
    End Sub

    ''' <summary>
    ''' Kreditoren (1), Debitoren (2) und Hauseigentümer (3) stehen im Adress- bzw. Hauseigentümerstamm, Sachkonten im Kontenstamm.
    ''' </summary>
    Private Sub PersonenKontoPrüfung(art As Integer, feld As InputFeld.InputField, lbl As Label)
        ' Type 0 and type 4 are passed on to the chart-of-accounts check. The flag tells it which
        ' side to fill, based on whether the field is the counter-booking account field.
        If art = 0 Or art = 4 Then
            KontoNrPrüfung(feld Is inpGegKontoNr)
            Exit Sub
        End If
        Dim daten As DataTable
        If art = 3 Then
            ' An owner is identified by object number and owner number together. The object number
            ' comes from the object field on the same side as the account field.
            daten = frmBuJournalDruck.Abfrage(Info.HvDbPfadMand, "SELECT HeName AS Name FROM HauseigentümerDaten WHERE HeObjNr = ? AND HeHeNr = ?", CInt(Val(If(feld Is inpKontoNr, inpObjNr, inpGegObjNr).Text)), CInt(Val(feld.Text)))
        Else
            ' Address type code 2 is used for creditors (type 1) and code 1 for debtors (type 2).
            ' The parameters are positional OLE DB "?" placeholders, so their order must match the
            ' query.
            daten = frmBuJournalDruck.Abfrage(Info.HvDbPfadMand, "SELECT AdName AS Name, AdKontoTypus FROM AdDaten WHERE AdArtCode = ? AND AdNr = ?", If(art = 1, 2, 1), CInt(Val(feld.Text)))
        End If
        FehlerEingetreten = daten.Rows.Count = 0
        ErrorProvider.SetError(feld, If(FehlerEingetreten, "Konto " & feld.Text & " ist nicht vorhanden.", ""))
        ' If() evaluates only the branch it selects, so Rows(0) is read only when a row exists.
        lbl.Text = If(FehlerEingetreten, "", daten.Rows(0)("Name") & "")
        ' The owner query returns no AdKontoTypus column, so for type 3 the method stops before
        ' the account type is read.
        If FehlerEingetreten Or art = 3 Then Exit Sub
        If feld Is inpGegKontoNr Then GegKontoKontoTypus = Val(daten.Rows(0)("AdKontoTypus") & "") Else KontoKontoTypus = Val(daten.Rows(0)("AdKontoTypus") & "")
    End Sub

    Private Sub BeBnNrPrüfung()
        ' The result stays in the shared BnData field. The tenant is identified by object, unit
        ' and tenant number, and all three come from the single-booking fields.
        BnData = frmBuJournalDruck.Abfrage(Info.HvDbPfadMand, "SELECT * FROM BestandnehmerDaten WHERE BnObjNr = ? AND BnBeNr = ? AND BnBnNr = ?", CInt(Val(inpObjNr.Text)), CInt(Val(inpBeNr.Text)), CInt(Val(inpBnNr.Text)))
        FehlerEingetreten = BnData.Rows.Count = 0
        ErrorProvider.SetError(inpBnNr, If(FehlerEingetreten, "Bestandnehmer ist nicht vorhanden.", ""))
        lblEinzelKontoBezeichnung.Text = If(FehlerEingetreten, "", BnData.Rows(0)("BnName") & "")
        ' The dunning warning shows only when the option is on and the tenant's dunning level is
        ' at or above abMahnstufe. It is a warning only: FehlerEingetreten stays False.
        If Not FehlerEingetreten AndAlso WarnungMahn AndAlso Val(BnData.Rows(0)("BnMahnstufe") & "") >= abMahnstufe Then
            Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Der Bestandnehmer hat Mahnstufe " & BnData.Rows(0)("BnMahnstufe") & ".", ToolTipIcon.Warning)
        End If
    End Sub

    Private Sub SubBnNrPrüfung()
        BnData = frmBuJournalDruck.Abfrage(Info.HvDbPfadMand, "SELECT * FROM SubBestandnehmerDaten WHERE SubBnObjNr = ? AND SubBnBeNr = ? AND SubBnSubBnNr = ?", CInt(Val(inpObjNr.Text)), CInt(Val(inpBeNr.Text)), CInt(Val(inpBnNr.Text)))
        ' SubBnNotFound keeps its own copy of the result next to FehlerEingetreten.
        SubBnNotFound = BnData.Rows.Count = 0
        FehlerEingetreten = SubBnNotFound
        ErrorProvider.SetError(inpBnNr, If(SubBnNotFound, "Sub-Bestandnehmer ist nicht vorhanden.", ""))
        lblEinzelKontoBezeichnung.Text = If(SubBnNotFound, "", BnData.Rows(0)("SubBnName") & "")
    End Sub

    ''' <summary>
    ''' Das Konto der Einzelbuchung bzw. der Gegenbuchung, wie es in der Maske steht.
    ''' </summary>
    Private Function Konto(art As Integer, objNr As Integer, kontoNr As String) As IKonto
        ' Creditor, debtor and owner account numbers are converted to integers with Val. Any other
        ' type, including 0, becomes a general-ledger account for the booking year, with the
        ' number right-trimmed and marked valid.
        Select Case art
            Case 1 : Return New KreditorenKonto(objNr, CInt(Val(kontoNr)))
            Case 2 : Return New DebitorenKonto(objNr, CInt(Val(kontoNr)))
            Case 3 : Return New HauseigentümerKonto(objNr, CInt(Val(kontoNr)))
            Case Else : Return New SachKonto(objNr, RTrim(kontoNr), Info.Buchungsjahr) With {.IsValid = True}
        End Select
    End Function

    ''' <summary>
    ''' Does nothing unless the balance display is switched on. The single-booking balance is always
    ''' shown. The counter-booking balance is shown only when a counter account number is entered.
    ''' </summary>
    Private Sub SaldenBildenAnzeigen()
        If Not KtnSaldenAnzeigen Then Exit Sub
        Try
            Dim einzel As IKonto
            Select Case cmbBuchArt.SelectedIndex
                ' The tenant types take their account from object, unit and tenant number instead
                ' of inpKontoNr, which is hidden for them.
                Case EinzelBuchungsArtInComboBox.BestandnehmerEinzel : einzel = New BestandnehmerKonto(Val(inpObjNr.Text), Val(inpBeNr.Text), Val(inpBnNr.Text))
                Case EinzelBuchungsArtInComboBox.SubBestandnehmerEinzel : einzel = New SubBestandnehmerKonto(Val(inpObjNr.Text), Val(inpBeNr.Text), Val(inpBnNr.Text)) With {.IsValid = True}
                Case Else : einzel = Konto(cmbBuchArt.SelectedIndex, Val(inpObjNr.Text), inpKontoNr.Text)
            End Select
            lblKtoSaldo.Text = Format(einzel.GetSaldo(Info.HvDbPfadMand), "#,##0.00")
            If Trim(inpGegKontoNr.Text) <> "" Then lblGegKtoSaldo.Text = Format(Konto(cmbGegBuchArt.SelectedIndex, Val(inpGegObjNr.Text), inpGegKontoNr.Text).GetSaldo(Info.HvDbPfadMand), "#,##0.00")
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in SaldenBildenAnzeigen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds up the booking year's amounts by their S/H column. Soll counts positive and Haben
    ''' negative, and rows with a null amount are skipped. For example, S 100 and H 80 give 20,
    ''' which triggers the warning.
    ''' </summary>
    Private Sub SHPrüfenVorperiode()
        Dim sh As DataTable = funktionen.GetShCheckTable(Info.Buchungsjahr, Info.HvDbPfadMand)
        ' Nothing is checked when GetShCheckTable returns Nothing.
        If sh Is Nothing Then Exit Sub
        Dim saldo As Decimal = 0
        For Each r As DataRow In sh.Rows
            If Not r.IsNull(1) Then saldo += CDec(r(1)) * If(r(0) = "S", 1, -1)
        Next
        If saldo <> 0 Then Info.NotifyService.ShowBalloonTip(5000, "Soll/Haben-Differenz", "Die bisherigen Buchungen des Buchungsjahres " & Info.Buchungsjahr & " weisen eine Soll/Haben-Differenz von " & Format(saldo, "#,##0.00") & " aus.", ToolTipIcon.Warning)
    End Sub

    ''' <summary>
    ''' Reads the counter-booking amount and S/H and turns them into the signed reconciliation sum,
    ''' with Haben as +1 and Soll as -1. For example, 500 S gives -500. An amount that cannot be
    ''' parsed counts as 0.
    ''' </summary>
    Private Sub ZwischenAbstimmsummeBildenAnzeigen()
        GegBuchungsBetrag = 0
        Decimal.TryParse(inpGegBetrag.Text, GegBuchungsBetrag)
        GegBuchungsSH = inpGegSH.Text
        GegBuchungsSHVorzeichen = If(GegBuchungsSH = "H", 1, -1)
        AbstimmSumme = GegBuchungsBetrag * GegBuchungsSHVorzeichen
        lblGegenBuchung.Text = Format(AbstimmSumme, "#,##0.00")
        wirklicheAbstimmsummeBildenAnzeigen()
    End Sub

    ''' <summary>
    ''' The amount still to book is the negative of the counter-booking sum plus the single bookings
    ''' already made. For example, counter-booking -500 with nothing booked gives 500. After a
    ''' single booking of 500 H the bookings total +500, which leaves 0.
    ''' </summary>
    Private Sub wirklicheAbstimmsummeBildenAnzeigen()
        lblSummeBuchungen.Text = Format(SummeBisherGebuchte_ohneLetzte, "#,##0.00")
        lblNochZuVerbuchen.Text = Format(-(AbstimmSumme + SummeBisherGebuchte_ohneLetzte), "#,##0.00")
    End Sub

    ''' <summary>
    ''' Haben zählt positiv, Soll negativ (wie BuSHVorzeichen); ohne Betrag gilt der Betrag der gerade ausgegebenen Buchung.
    ''' </summary>
    Private Sub SummeBisherGebuchte_ohneLetzte_Addieren(Optional betrag As Object = Nothing)
        ' The sign comes from the single-booking S/H: H gives +1, S gives -1, and any other text
        ' gives 0. For example, a net 100 booked as H raises the total by 100.
        SummeBisherGebuchte_ohneLetzte += If(betrag Is Nothing, BewegungBetrag, CDec(betrag)) * If(inpSH.Text = "H", 1, If(inpSH.Text = "S", -1, 0))
        lblSummeBuchungen.Text = Format(SummeBisherGebuchte_ohneLetzte, "#,##0.00")
    End Sub

    ''' <summary>
    ''' In the first booking of a booking cycle, entry starts with the counter-booking group, which
    ''' holds date, receipt and counter account.
    ''' </summary>
    Private Sub TabindexSetzen_ersteBuchung()
        grpGegenBuchung.TabIndex = 6
        grpEinzelbuchung.TabIndex = 7
    End Sub

    ' Gegenbuchung, Datum und Beleg gelten für den ganzen Buchungskreis: ab der zweiten Buchung beginnt die Eingabe bei der Einzelbuchung.
    Private Sub TabindexSetzen_abZweiterBuchung()
        grpEinzelbuchung.TabIndex = 6
        grpGegenBuchung.TabIndex = 7
    End Sub

    ''' <summary>
    ''' The landlord tenant fields are filled only when the group is being shown and BNAlsVermieter
    ''' is set. Hiding the group leaves the field contents as they are.
    ''' </summary>
    Private Sub AnsichtBnAusgleichsBuchung(anzeigen As Boolean)
        grpBnAusgleichsBu.Visible = anzeigen
        If anzeigen AndAlso BNAlsVermieter IsNot Nothing Then
            inpVermieterBnObjNr.Text = BNAlsVermieter.ObjNr
            inpVermieterBnBeNr.Text = BNAlsVermieter.BeNr
            inpVermieterBnBnNr.Text = BNAlsVermieter.BnNr
        End If
    End Sub

    ''' <summary>
    ''' Resets the booking counter to 0 and clears the journal number and all account labels. The
    ''' cycle sum and the balance-check totals are left unchanged.
    ''' </summary>
    Private Sub AnzeigeLeeren()
        lblJournalNr.Text = ""
        lblJournalNr.Visible = False
        BuZähler = 0
        lblAnzahlBuchungen.Text = BuZähler
        lblKtoSaldo.Text = Nothing
        lblGegKtoSaldo.Text = Nothing
        lblKontoBezeichnung.Text = ""
        lblEinzelKontoBezeichnung.Text = ""
    End Sub

    ''' <summary>
    ''' Maps each grid column to its column in the journal table by name. The special names are
    ''' replaced before the general "col" to "JBu" rule. colBuArtTemp must come before colBuArt,
    ''' otherwise its prefix would turn into JBuIdentText. For example, colKontoNr becomes
    ''' JBuKontoNr and colZähler becomes JBuID.
    ''' </summary>
    Private Sub ColBinding()
        For Each c In {colBuArt, colZähler, colBuDatum, colObjNr, colKontoNr, colBrutto, colSH, colUstBetrag, colNettoBetrag, colBuchungsText, colGegKonto, colLieferVon, colLieferBis, colMenge, colEinheit, colBuArtTemp}
            c.DataPropertyName = c.Name.Replace("colZähler", "JBuID").Replace("colBuArtTemp", "JBuArtTemp").Replace("colBuArt", "JBuIdentText").Replace("colBuDatum", "JBuDatum") _
                .Replace("colBrutto", "JBuBetrag").Replace("colNettoBetrag", "JBuNettoBetrag").Replace("colBuchungsText", "JBuText1").Replace("colGegKonto", "JBuGegKontoNr") _
                .Replace("colLieferVon", "JBuDatumLieferungVon").Replace("colLieferBis", "JBuDatumLieferungBis").Replace("col", "JBu")
        Next
    End Sub

#End Region

#Region "Daten"

    ''' <summary>
    ''' The result replaces the shared ObjData, which the object field checks and labels read
    ''' afterwards.
    ''' </summary>
    Private Sub ObjSelect(objNr As Integer)
        ObjData = frmBuJournalDruck.Abfrage(Info.HvDbPfadMand, "SELECT * FROM ObjDaten WHERE ObjNummer = ?", objNr)
    End Sub

    ''' <summary>
    ''' Searches the cached chart of accounts first. Only on a miss does it reload the table from
    ''' the database and search once more, so an account added during the session is still found.
    ''' </summary>
    Private Function KontoDirektfind() As DataRow()
        Dim rows() As DataRow = KkData.Select("KontoNr = '" & KontoNr6stellig.Replace("'", "''") & "'")
        If rows.Length = 0 Then
            RefreshKontenstamm()
            rows = KkData.Select("KontoNr = '" & KontoNr6stellig.Replace("'", "''") & "'")
        End If
        Return rows
    End Function

    Private Sub RefreshKontenstamm()
        KkData = frmBuJournalDruck.Abfrage(Info.HvDbPfadMand, "SELECT * FROM ObjKanzleiKontenstamm WHERE KontoJJ = ?", Info.Buchungsjahr)
        ' The primary key on KontoNr requires account numbers to be unique within the booking
        ' year. Otherwise assigning the key throws.
        KkData.PrimaryKey = New DataColumn() {KkData.Columns("KontoNr")}
    End Sub

    Private Sub LadeObjektListe()
        ' ObjListe holds the object numbers in ascending order, as the query sorts them.
        OoData = dbMandant.GetDatenAsDataTable("SELECT ObjNummer FROM ObjDaten ORDER BY ObjNummer")
        ObjListe = OoData.AsEnumerable.Select(Function(r) CInt(r("ObjNummer"))).ToList
    End Sub

    Private Sub JbDataNeuSelect()
        ' Reads from the work database, not the client database. Single bookings (E) sort before
        ' collective bookings (S), and within each group the highest placement number comes first,
        ' so the newest row is at the top of the grid.
        JbData = frmBuJournalDruck.Abfrage(WorkDbPfad, "SELECT * FROM JournalBuchungen WHERE JBuJournalNr = ? ORDER By JBuSammelKz ASC, JBuJournalPlazierungNr DESC", BuchJournalNr)
        grdErfassteBuchungen.DataSource = JbData
    End Sub

    ' Objekt-/Sachkonto-Saldensatz: liefert die nächste Buchungsnummer des Kontos im Buchungsjahr.
    Private Sub SS_SaldensatzLesen()
        ' Uses the shared AbfrageObjNr and KontoNr6stellig, so callers must set both first. If no
        ' balance record exists, numbering starts at 1 and a record is created. With
        ' SSBuNrNichtErhöhen the stored number is reused. Otherwise it is raised by one, for
        ' example 41 becomes 42, and written back.
        Dim ss As DataTable = frmBuJournalDruck.Abfrage(Info.HvDbPfadMand, "SELECT SsBuNr FROM ObjKanzleiSalden WHERE SsJJ = ? AND SsObjNr = ? AND SsKontoNr = ?", Info.Buchungsjahr, CInt(AbfrageObjNr), KontoNr6stellig)
        If ss.Rows.Count = 0 Then
            NeueBuNr = 1
            NeuerObjSaldenSatz(CInt(AbfrageObjNr), KontoNr6stellig, Info.Buchungsjahr)
        ElseIf SSBuNrNichtErhöhen Then
            NeueBuNr = ss.Rows(0)("SsBuNr")
        Else
            NeueBuNr = ss.Rows(0)("SsBuNr") + 1
            AktualisiereBuNr(CInt(AbfrageObjNr), KontoNr6stellig, Info.Buchungsjahr)
        End If
    End Sub

    Private Sub BuFelderGleichesRestInit(ByVal BuRow As DataRow)
        ' Every booking row passed in gets output number 0, an empty correction flag and the
        ' current booking cycle number.
        BuRow("BuAusgabeNr") = 0
        BuRow("BuKorrKz") = ""
        BuRow("BuKreisNr") = BUKreisNr
    End Sub

    Private Sub BhJahresDatenAktualisieren(journalNr As Integer, jahr As Integer)
        ' Only the rows of the given year and journal number are deleted. No new rows are written
        ' here.
        dbMandant.ChangeDaten("DELETE FROM BhJahresDaten WHERE BhJahr = ? AND BhJournalNr = ?", {New OleDbParameter("?", jahr), New OleDbParameter("?", journalNr)})
    End Sub

    Private Sub AlteConsSchließen()
        ' Passes the form's name to DbModelller.DbClose.
        DbModelller.DbClose(Me.Name)
    End Sub

    Private Sub DbConReset()
        ' Closing and reopening the client connection in this order gives the connection a fresh
        ' start.
        dbMandant.DbClose()
        dbMandant.DbOpen()
    End Sub

#End Region

#Region "Buchungen ausgeben"

    ''' <summary>
    ''' Schreibt eine Buchung mit den Werten der Maske über die Buchungsart in ihre Tabelle und ins Journal des Buchungskreises.
    ''' </summary>
    Private Sub BuchungAusgeben(art As IAllgBuchung, tabelle As DataTable, konto As IKonto, betrag As Decimal, sh As String, plazNr As Integer, buArt As Integer,
                                Optional ust As Decimal = 0, Optional text1 As String = Nothing, Optional ident As String = Nothing)
        ' Booking types 2, 5, 8 and 9 count as counter-bookings. For these, the counter-booking
        ' texts are used when the first counter text is not empty.
        Dim gegen As Boolean = buArt = 2 Or buArt = 5 Or buArt = 8 Or buArt = 9
        Dim brutto As Decimal
        ' The gross payment field falls back to 0 when it cannot be parsed. CDate and CLng on date
        ' and receipt number, by contrast, throw on invalid input, so the entries must already
        ' have passed the checks.
        Decimal.TryParse(inpBruttoZahlung.Text, brutto)
        ' If text1 is passed in, as for collective bookings, it is used and Text2 stays empty. The
        ' sign is +1 for H and -1 for anything else.
        Dim b As New Buchung With {.Konto = konto, .BuchungsDatum = CDate(inpDatum.Text), .BelegNummer = CLng(inpBelegNr.Text), .Buchungsnummer = NeueBuNr,
            .BuchungsBetrag = betrag, .BuchungsUstBetrag = ust, .SollHabenKennzeichen = sh, .SollHabenVorzeichen = If(sh = "H", 1, -1),
            .BuchungsText1 = If(text1, If(gegen AndAlso inpGegText1.Text <> "", inpGegText1.Text, inpText1.Text)), .BuchungsText2 = If(text1 IsNot Nothing, "", If(gegen AndAlso inpGegText1.Text <> "", inpGegText2.Text, inpText2.Text)),
            .GegenKontonummer = ErmitteltesGegKonto, .JournalNummer = BuchJournalNr, .JournalPlatzierungsNummer = plazNr, .BuchungsArt = buArt,
            .BruttoZahlung = brutto, .AusglCode = inpAusglCode.Text, .RechNr = inpRechNr.Text}
        ' The target table must be set on the booking type before ErstelleBuchungsDatensatz writes
        ' the record.
        art.BuchungsTable = tabelle
        art.ErstelleBuchungsDatensatz(b)
        ' Every booking written here also gets a journal line. The identity text is the one passed
        ' in, or otherwise the booking type's own IdentityText.
        JournalZeileAusgeben(b, If(ident, art.IdentityText))
    End Sub

    ''' <summary>
    ''' Die Sammelbuchung auf das in der Sammelbuchungsroutine ermittelte Sammelkonto (KontoNr6stellig, AbfrageObjNr, AbfrageSH).
    ''' </summary>
    Private Sub SammelBuchungAusgeben(sammel As ISammelBuchung, betrag As Decimal)
        ' Reads or creates the booking number of the collective account first. Collective bookings
        ' take their place from their own counter, SB_JournalPlazierungNr, carry no VAT, and get
        ' their text and booking type from the collective booking object.
        SS_SaldensatzLesen()
        SB_JournalPlazierungNr += 1
        BuchungAusgeben(New ObjKanzleiEinzelBuchung, BuData, New SachKonto(CInt(AbfrageObjNr), KontoNr6stellig, Info.Buchungsjahr), betrag, AbfrageSH, SB_JournalPlazierungNr, sammel.Art, 0, sammel.Text1, sammel.IdentityText)
    End Sub

    ''' <summary>
    ''' Builds a journal row from the booking, adds it to JbData and writes it to the work database.
    ''' JbData is then reloaded, so the grid shows the stored rows in their sorted order.
    ''' </summary>
    Private Sub JournalZeileAusgeben(b As Buchung, ident As String)
        Dim jb As DataRow = JbData.NewRow
        jb("JBuObjNr") = b.Konto.ObjektNummer
        jb("JBuKontoNr") = b.Konto.JBuKontoNummer
        jb("JBuDatum") = b.BuchungsDatum
        jb("JBuBelegNr") = b.BelegNummer
        jb("JBuNr") = b.Buchungsnummer
        ' The journal shows the gross amount as net plus VAT. For example, net 100 with VAT 19
        ' gives 119, while JBuNettoBetrag keeps 100.
        jb("JBuBetrag") = b.BuchungsBetrag + b.BuchungsUstBetrag
        jb("JBuSH") = b.SollHabenKennzeichen
        jb("JBuUstBetrag") = b.BuchungsUstBetrag
        jb("JBuNettoBetrag") = b.BuchungsBetrag
        jb("JBuText1") = b.BuchungsText1
        jb("JBuText2") = b.BuchungsText2
        jb("JBuGegKontoNr") = b.GegenKontonummer
        jb("JBuJournalNr") = b.JournalNummer
        jb("JBuJournalPlazierungNr") = b.JournalPlatzierungsNummer
        jb("JBuSHVorzeichen") = b.SollHabenVorzeichen
        jb("JBuArt") = b.BuchungsArt
        ' Booking types below 50 are marked E for single bookings, and all others S for collective
        ' bookings. The journal grid sorts on this mark.
        jb("JBuSammelKz") = If(b.BuchungsArt < 50, "E", "S")
        jb("JBuIdentText") = ident
        jb("JBuAusgabeNr") = 0
        ' Both delivery date columns always receive the same fixed date value, since this screen
        ' has no delivery period.
        jb("JBuDatumLieferungVon") = DateValue("30.12.1899")
        jb("JBuDatumLieferungBis") = DateValue("30.12.1899")
        ' The cycle counter-booking flag is 1 only when the identity text ends with "G".
        jb("JBuKreisGegBuKz") = If(ident.EndsWith("G"), 1, 0)
        jb("JBuArtTemp") = cmbGegBuchArt.SelectedIndex
        ' During a change, the sort cycle number and the stored collective placement number are
        ' used instead of the current ones.
        jb("JBuKreisNr") = If(AenderungsVorgang, BUKreisNrSort, BUKreisNr)
        jb("JBuJournalPlazierungNrSammel") = If(AenderungsVorgang, CInt(Val(JBuJournalPlazierungNrSammelMerk)), JBuJournalPlazierungNrSammel)
        jb("JBuID") = BuchungsID
        JbData.Rows.Add(jb)
        NeuerJournalbuchungWorkspace(jb)
        JbDataNeuSelect()
    End Sub

    Private Sub BU_JournalbuchungAusgeben(bu As DataRow)
        ' Rebuilds a booking from an existing booking row, always as a general-ledger account.
        ' Appending "" turns null text fields into empty strings before they reach the journal.
        Dim b As New Buchung With {.Konto = New SachKonto(bu("BuObjNr"), bu("BuKontoNr"), Info.Buchungsjahr), .BuchungsDatum = bu("BuDatum"), .BelegNummer = bu("BuBelegNr"),
            .Buchungsnummer = bu("BuNr"), .BuchungsBetrag = bu("BuBetrag"), .BuchungsUstBetrag = bu("BuUstbetrag"), .SollHabenKennzeichen = bu("BuSH"),
            .SollHabenVorzeichen = bu("BuSHVorzeichen"), .BuchungsText1 = bu("BuText1") & "", .BuchungsText2 = bu("BuText2") & "", .GegenKontonummer = bu("BuGegKontoNr") & "",
            .JournalNummer = bu("BuJournalNr"), .JournalPlatzierungsNummer = bu("BuJournalPlazierungNr"), .BuchungsArt = bu("BuArt")}
        JournalZeileAusgeben(b, frmBuJournalDruck.Kennung(b.BuchungsArt, "Bu"))
    End Sub

    ''' <summary>
    ''' The steps run in a fixed order. The account and object for the balance record are set first,
    ''' then the booking number is read, then the counters and the cycle total are updated, and only
    ''' then is the record written.
    ''' </summary>
    Private Sub OO_EinzelBuchungAusgeben(ByVal GegBuchungVerarb As Boolean)
        Try
            KontoNr6stellig = RTrim(inpKontoNr.Text)
            ' AbfrageKontoNr holds the account number enclosed in single quotes.
            AbfrageKontoNr = "'" & KontoNr6stellig & "'"
            ' The object number is used only for an account of type 1. Every other account books
            ' under object 0.
            AbfrageObjNr = If(KontoKontoTypus = 1, inpObjNr.Text, "0")
            SS_SaldensatzLesen()
            BuZähler += 1
            lblAnzahlBuchungen.Text = BuZähler
            BuZählerInnerhalbBuKreis += 1
            Dim brutto, ust As Decimal
            Decimal.TryParse(inpBetrag.Text, brutto)
            Decimal.TryParse(inpUstBetrag.Text, ust)
            ' The booking amount is net: gross minus VAT. For example, 119 gross and 19 VAT give
            ' 100. The cycle total is raised by this net amount.
            BewegungBetrag = brutto - ust
            SummeBisherGebuchte_ohneLetzte_Addieren()
            GegKontoNrErmitteln(GegBuchungVerarb)
            JournalPlazierungNr += 1
            ' The collective placement counter advances together with the journal placement only
            ' when the booking carries no VAT.
            If ust = 0 Then SB_JournalPlazierungNr += 1
            BuchungAusgeben(New ObjKanzleiEinzelBuchung, BuData, New SachKonto(CInt(AbfrageObjNr), KontoNr6stellig, Info.Buchungsjahr), BewegungBetrag, inpSH.Text, JournalPlazierungNr, 1, ust)
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in OO EinzelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Books the owner side of a counter-booking. The amount is the single-booking amount, and the
    ''' S/H is the opposite of the single booking's. The opposite S/H is also written into the
    ''' counter-booking S/H field.
    ''' </summary>
    Private Sub HB_GegenBuchungAnteiligAusgeben_Obj2()
        Try
            AbfrageHeKontoNr = inpGegKontoNr.Text
            AbfrageObjNr = inpGegObjNr.Text
            Decimal.TryParse(inpBetrag.Text, GegBuchungsBetrag)
            GegBuchungsSH = If(inpSH.Text = "H", "S", "H")
            inpGegSH.Text = GegBuchungsSH
            GegBuchungsSHVorzeichen = If(GegBuchungsSH = "H", 1, -1)
            ' For the owner account, the booking number comes from DbHandler.HeSaldenSetzen
            ' instead of SS_SaldensatzLesen.
            NeueBuNr = DbHandler.HeSaldenSetzen(AbfrageObjNr, AbfrageHeKontoNr)
            GegKontoNrErmitteln(True)
            JournalPlazierungNr += 1
            ' Booking type 9 falls among the counter-booking types in BuchungAusgeben, so the
            ' counter-booking texts are used.
            BuchungAusgeben(New HeGegenbuchung, HbData, New HauseigentümerKonto(AbfrageObjNr, AbfrageHeKontoNr), GegBuchungsBetrag, GegBuchungsSH, JournalPlazierungNr, 9)
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in HB GegenBuchungAnteiligAusgeben_Obj2"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Einzelbuchung: das Konto der Gegenbuchung. Gegenbuchung: das Konto der Einzelbuchung (Bestandnehmer als BeNr+BnNr).
    ''' </summary>
    Private Sub GegKontoNrErmitteln(ByVal GegBuchungVerarb As Boolean)
        ' For tenant single bookings, the counter account is built from the unit number padded to
        ' four digits and the tenant number padded to two. For example, unit 12 and tenant 3 give
        ' "001203". The >= test treats every combo index from BestandnehmerEinzel onward as a
        ' tenant type.
        If Not GegBuchungVerarb Then
            ErmitteltesGegKonto = RTrim(inpGegKontoNr.Text)
        ElseIf cmbBuchArt.SelectedIndex >= EinzelBuchungsArtInComboBox.BestandnehmerEinzel Then
            ErmitteltesGegKonto = Format(CInt(Val(inpBeNr.Text)), "0000") & Format(CInt(Val(inpBnNr.Text)), "00")
        Else
            ErmitteltesGegKonto = RTrim(inpKontoNr.Text)
        End If
    End Sub

    Private Sub BuchungskreisAbschließen()
        ' A cycle with no booking in it is not closed. A cycle whose remaining amount is not zero
        ' is not closed either; in that case the remaining amount, parsed back from the label
        ' text, is shown in a warning.
        If BuZählerInnerhalbBuKreis = 0 Then Exit Sub
        If CDec(lblNochZuVerbuchen.Text) <> 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Buchungskreis nicht ausgeglichen", "Es sind noch " & lblNochZuVerbuchen.Text & " zu verbuchen.", ToolTipIcon.Warning)
            Exit Sub
        End If
        BuKreisSchliessenSilent()
    End Sub

    Private Sub JournalDrucken()
        ' Journal number 0 means that no booking has been written yet, so there is nothing to
        ' print.
        If BuchJournalNr = 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Journal drucken", "Es wurde noch keine Buchung erfasst.", ToolTipIcon.Info)
            Exit Sub
        End If
        BuJournalDruck.init(Info)
        BuJournalDruck.Drucken(New BuchungsJournal(BuchJournalNr, Info.Buchungsjahr))
    End Sub

#End Region

#Region "Ereignisse der Eingabefelder"

    Private Sub Feld_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmbBuUstbu.KeyPress, cmbBuchArt.KeyPress, cmbGegBuchArt.KeyPress, cmbKrReEingÜbAutomJN.KeyPress,
            cmbKtnSaldenAnzeigen.KeyPress, cmbZahlungsVorschlagBn.KeyPress, inpBeNr.KeyPress, inpBnNr.KeyPress, inpObjNr.KeyPress, inpSH.KeyPress, inpGegSH.KeyPress
        ' The S/H fields turn letters into capitals and reject every other printable key. Control
        ' keys such as Backspace still get through.
        If sender Is inpSH Or sender Is inpGegSH Then
            e.KeyChar = Char.ToUpper(e.KeyChar)
            If e.KeyChar <> "S"c And e.KeyChar <> "H"c And Not Char.IsControl(e.KeyChar) Then e.Handled = True
        End If
        ' Enter moves to the next control in tab order. Marking the key as handled stops the
        ' default Enter handling.
        If e.KeyChar = ChrW(Keys.Return) Then
            SelectNextControl(sender, True, True, True, True)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' F2 öffnet die Auswahlhilfe des Feldes.
    ''' </summary>
    Private Sub Feld_KeyDown(sender As Object, e As KeyEventArgs) Handles inpObjNr.KeyDown, inpGegObjNr.KeyDown, inpKontoNr.KeyDown, inpGegKontoNr.KeyDown, inpBeNr.KeyDown,
            inpBnNr.KeyDown, inpText1.KeyDown, inpText2.KeyDown, inpGegText1.KeyDown, inpGegText2.KeyDown
        ' The selection helper used depends on the field. Account fields follow the booking type
        ' of their own side, while the tenant helper always fills the single-booking object, unit
        ' and tenant fields.
        If e.KeyCode <> Keys.F2 Then Exit Sub
        Dim feld As InputFeld.InputField = sender
        If feld Is inpObjNr Or feld Is inpGegObjNr Then
            frmObjAuswahl.init(Info)
            frmObjAuswahl.ShowDialog()
            ' A selected number of 0 or less is taken as "nothing selected", and the field is left
            ' unchanged.
            If frmObjAuswahl.ausgewählteNummer > 0 Then feld.Text = frmObjAuswahl.ausgewählteNummer
        ElseIf feld Is inpText1 Or feld Is inpText2 Or feld Is inpGegText1 Or feld Is inpGegText2 Then
            Using texte As New frmBuchungsTexte
                texte.init(Info)
                texte.ShowDialog()
                ' For booking texts, 0 is a valid selection. The selected pair of texts goes into
                ' the single-booking or counter-booking text fields, depending on which field
                ' pressed F2.
                If texte.ausgewählteNummer >= 0 Then
                    Dim einzel As Boolean = feld Is inpText1 Or feld Is inpText2
                    CType(If(einzel, inpText1, inpGegText1), Control).Text = texte.ausgewText1
                    CType(If(einzel, inpText2, inpGegText2), Control).Text = texte.ausgewText2
                End If
            End Using
        Else
            Dim art As Integer = If(feld Is inpGegKontoNr, cmbGegBuchArt.SelectedIndex, cmbBuchArt.SelectedIndex)
            Select Case art
                Case 1, 2
                    frmDebKredAuswahl = New frmDebKred(If(art = 1, frmDebKred.AufrufArt.Kreditor, frmDebKred.AufrufArt.Debitor))
                    frmDebKredAuswahl.init(Info)
                    frmDebKredAuswahl.ShowDialog()
                    If frmDebKredAuswahl.ausgewählteNr > 0 Then feld.Text = frmDebKredAuswahl.ausgewählteNr
                Case 3
                    frmHeAuswahl.init(Info)
                    frmHeAuswahl.ShowDialog()
                    If frmHeAuswahl.ausgewählteHeNr > 0 Then feld.Text = frmHeAuswahl.ausgewählteHeNr
                Case 5, 6
                    Using bn As New frmBeBn
                        bn.init(Info)
                        bn.ShowDialog()
                        If bn.ausgewählteBnNummer > 0 Then
                            inpObjNr.Text = bn.ausgewählteObjNummer
                            inpBeNr.Text = bn.ausgewählteBeNummer
                            inpBnNr.Text = bn.ausgewählteBnNummer
                        End If
                    End Using
                Case Else
                    frmKontoAuswahl = New frmKonten(Info.Buchungsjahr)
                    frmKontoAuswahl.init(Info)
                    frmKontoAuswahl.ShowDialog()
                    If frmKontoAuswahl.ausgewählteNummer <> "" Then feld.Text = frmKontoAuswahl.ausgewählteNummer
            End Select
        End If
    End Sub

    Private Sub inpDatum_Leave(sender As Object, e As EventArgs) Handles inpDatum.Leave
        ' Only marks the field as wrong; nothing is blocked. The date must parse and its year must
        ' equal the booking year.
        ErrorProvider.SetError(inpDatum, If(IsDate(inpDatum.Text) AndAlso CDate(inpDatum.Text).Year = Info.Buchungsjahr, "", "Das Buchungsdatum muss im Buchungsjahr " & Info.Buchungsjahr & " liegen."))
    End Sub

    Private Sub inpBelegNr_Leave(sender As Object, e As EventArgs) Handles inpBelegNr.Leave
        ' A receipt number that is not numeric is replaced with 0.
        If Not IsNumeric(inpBelegNr.Text) Then inpBelegNr.Text = 0
    End Sub

    Private Sub inpObjNr_Leave(sender As Object, e As EventArgs) Handles inpObjNr.Leave, inpGegObjNr.Leave
        Dim feld As InputFeld.InputField = sender
        ' Object number 0 or non-numeric input is skipped without a check.
        If Val(feld.Text) = 0 Then Exit Sub
        ObjSelect(CInt(Val(feld.Text)))
        ErrorProvider.SetError(feld, If(ObjData.Rows.Count = 0, "Objekt " & feld.Text & " ist nicht vorhanden.", ""))
        If ObjData.Rows.Count = 0 Then Exit Sub
        CType(If(feld Is inpObjNr, lblEinzelObjBezeichnung, lblObjBezeichnung), Label).Text = ObjData.Rows(0)("ObjBezeichnung") & ""
        ' With ObjNrAuto on, a valid counter-booking object number is copied into the
        ' single-booking object field.
        If feld Is inpGegObjNr AndAlso ObjNrAuto Then inpObjNr.Text = inpGegObjNr.Text
    End Sub

    Private Sub inpKontoNr_Leave(sender As Object, e As EventArgs) Handles inpKontoNr.Leave
        ' An empty account field is not checked. Otherwise the account is checked for the current
        ' booking type and the balances are refreshed.
        If Trim(inpKontoNr.Text) = "" Then Exit Sub
        PersonenKontoPrüfung(cmbBuchArt.SelectedIndex, inpKontoNr, lblEinzelKontoBezeichnung)
        SaldenBildenAnzeigen()
    End Sub

    Private Sub inpGegKontoNr_Leave(sender As Object, e As EventArgs) Handles inpGegKontoNr.Leave
        If Trim(inpGegKontoNr.Text) = "" Then Exit Sub
        PersonenKontoPrüfung(cmbGegBuchArt.SelectedIndex, inpGegKontoNr, lblKontoBezeichnung)
        SaldenBildenAnzeigen()
    End Sub

    Private Sub inpBnNr_Leave(sender As Object, e As EventArgs) Handles inpBeNr.Leave, inpBnNr.Leave
        ' The check runs only when both unit and tenant number are non-zero. Balances and the
        ' payment suggestion come only after a successful check.
        If Val(inpBeNr.Text) = 0 Or Val(inpBnNr.Text) = 0 Then Exit Sub
        If cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.SubBestandnehmerEinzel Then SubBnNrPrüfung() Else BeBnNrPrüfung()
        If FehlerEingetreten Then Exit Sub
        SaldenBildenAnzeigen()
        If cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.SubBestandnehmerEinzel Then SubBnZahlungVorschlagBilden() Else BnZahlungVorschlagBilden()
    End Sub

    Private Sub inpBetrag_Leave(sender As Object, e As EventArgs) Handles inpBetrag.Leave, inpUstProz.Leave
        BuchUstProz = Val(inpUstProz.Text)
        ' VAT is recalculated only for general-ledger single bookings. The net and VAT display is
        ' refreshed for every booking type.
        If cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.SachkontoEinzel Then UstBerechnen()
        inpUstBetrag_Leave(sender, e)
    End Sub

    Private Sub inpUstBetrag_Leave(sender As Object, e As EventArgs) Handles inpUstBetrag.Leave
        Dim brutto, ust As Decimal
        Decimal.TryParse(inpBetrag.Text, brutto)
        Decimal.TryParse(inpUstBetrag.Text, ust)
        ' Net is gross minus the VAT entered, and each unparsable field counts as 0. The
        ' difference labels appear only when UstKontrollBerechnen leaves a non-zero UstDiffBetrag.
        lblBetragNetto.Text = Format(brutto - ust, "#,##0.00")
        lblBetragUst.Text = Format(ust, "#,##0.00")
        UstKontrollBerechnen()
        lblUstDiffTxt.Visible = UstDiffBetrag <> 0
        lblBetragUstDiff.Visible = UstDiffBetrag <> 0
        lblBetragUstDiff.Text = Format(UstDiffBetrag, "#,##0.00")
    End Sub

    Private Sub inpBruttoZahlung_Leave(sender As Object, e As EventArgs) Handles inpBruttoZahlung.Leave
        If Not IsNumeric(inpBruttoZahlung.Text) Then inpBruttoZahlung.Text = 0
    End Sub

    Private Sub inpGegBetrag_Leave(sender As Object, e As EventArgs) Handles inpGegBetrag.Leave
        ZwischenAbstimmsummeBildenAnzeigen()
        ' With the automatic amount option, the single-booking amount is set to the absolute
        ' remaining amount. For example, counter-booking 500 S with nothing booked yet puts 500
        ' into the amount field.
        If optBetragAuto.Checked AndAlso CDec(lblNochZuVerbuchen.Text) <> 0 Then inpBetrag.Text = Math.Abs(CDec(lblNochZuVerbuchen.Text))
    End Sub

    Private Sub inpSH_Leave(sender As Object, e As EventArgs) Handles inpSH.Leave, inpGegSH.Leave
        Dim feld As InputFeld.InputField = sender
        ErrorProvider.SetError(feld, If(feld.Text = "S" Or feld.Text = "H", "", "Soll/Haben muss S oder H sein."))
        ' A valid counter-booking S/H sets the single-booking S/H to its opposite (S gives H) and
        ' recalculates the reconciliation sum.
        If feld Is inpGegSH AndAlso (feld.Text = "S" Or feld.Text = "H") Then
            inpSH.Text = If(feld.Text = "S", "H", "S")
            ZwischenAbstimmsummeBildenAnzeigen()
        End If
    End Sub

    Private Sub inpGegText_Leave(sender As Object, e As EventArgs) Handles inpGegText1.Leave, inpGegText2.Leave
        ' With automatic booking text on, both counter-booking texts are copied to the single
        ' booking whenever either field is left.
        If Not BuchungsTextAuto Then Exit Sub
        inpText1.Text = inpGegText1.Text
        inpText2.Text = inpGegText2.Text
    End Sub

    Private Sub cmbBuchArt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBuchArt.SelectedIndexChanged
        ' Creditor or debtor bookings that are switched off fall back to general-ledger booking.
        ' Setting SelectedIndex raises this event again, and that second call sets up the fields
        ' for general-ledger booking.
        If (cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.KreditorenEinzel And Kred_Deakt) Or (cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.DebitorenEinzel And Deb_Deakt) Then
            Info.NotifyService.ShowBalloonTip(5000, "Buchungsart", "Es sind keine " & cmbBuchArt.Text & "en möglich, der Adressstamm enthält keine solchen Konten.", ToolTipIcon.Info)
            cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.SachkontoEinzel
            Exit Sub
        End If
        ' For tenant types, unit and tenant number replace the account number field. The VAT
        ' fields appear only for general-ledger bookings, and invoice number and settlement code
        ' only for creditors and debtors.
        Dim bn As Boolean = cmbBuchArt.SelectedIndex >= EinzelBuchungsArtInComboBox.BestandnehmerEinzel
        inpBeNr.Visible = bn
        inpBnNr.Visible = bn
        cmbZahlungsVorschlagBn.Visible = bn
        lblVorschr.Visible = bn
        inpKontoNr.Visible = Not bn
        For Each c As Control In {inpUstProz, inpUstBetrag, lblUst, lblUstBetr}
            c.Visible = cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.SachkontoEinzel
        Next
        For Each c As Control In {inpRechNr, inpAusglCode, lblRechNr, lblAusglCode}
            c.Visible = cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.KreditorenEinzel Or cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.DebitorenEinzel
        Next
        lblEinzelKontoBezeichnung.Text = ""
    End Sub

    Private Sub cmbGegBuchArt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbGegBuchArt.SelectedIndexChanged
        ' The creditor transfer group appears only for counter-booking type 1 when transfers are
        ' switched on.
        grpKreditorenÜberwDaten.Visible = cmbGegBuchArt.SelectedIndex = 1 And Überweis
        lblKontoBezeichnung.Text = ""
    End Sub

    Private Sub cmdSubVermieterBuchung_Click(sender As Object, e As EventArgs) Handles cmdSubVermieterBuchungJa.Click, cmdSubVermieterBuchungNein.Click
        ' Both buttons share this handler. The sender decides whether the landlord is booked as
        ' well, and the question is then hidden.
        SubBnVermieterMitbuchen = sender Is cmdSubVermieterBuchungJa
        For Each c As Control In {cmdSubVermieterBuchungJa, cmdSubVermieterBuchungNein, lblVermieterBuchung}
            c.Visible = False
        Next
        lblVermieter.Text = If(SubBnVermieterMitbuchen, "Vermieter wird mitgebucht", "")
    End Sub

#End Region

#Region "Einstellungen"

    Private Sub cmbKtnSaldenAnzeigen_Leave(sender As Object, e As EventArgs) Handles cmbKtnSaldenAnzeigen.Leave
        ' Index 1 switches the balance display on. The choice is shown or hidden at once and
        ' stored as setting 168.
        KtnSaldenAnzeigen = cmbKtnSaldenAnzeigen.SelectedIndex = 1
        grpSalden.Visible = KtnSaldenAnzeigen
        UpdateAllgEinstellungen(168, cmbKtnSaldenAnzeigen.SelectedIndex)
    End Sub

    Private Sub cmbKrReEingÜbAutomJN_Leave(sender As Object, e As EventArgs) Handles cmbKrReEingÜbAutomJN.Leave
        Überweis = cmbKrReEingÜbAutomJN.SelectedIndex = 1 And Info.Überweisungen
        UpdateAllgEinstellungen(171, cmbKrReEingÜbAutomJN.SelectedIndex)
    End Sub

    Private Sub optBuchungsTextauto_Leave(sender As Object, e As EventArgs) Handles optBuchungsTextauto.Leave
        BuchungsTextAuto = optBuchungsTextauto.Checked
        ' The checkbox state is stored as 1 or 0.
        UpdateAllgEinstellungen(372, If(BuchungsTextAuto, 1, 0))
    End Sub

    Private Sub optObjNrAuto_Leave(sender As Object, e As EventArgs) Handles optObjNrAuto.Leave
        ObjNrAuto = optObjNrAuto.Checked
        UpdateAllgEinstellungen(373, If(ObjNrAuto, 1, 0))
    End Sub

    Private Sub chck_Mahnstufe_Leave(sender As Object, e As EventArgs) Handles chck_Mahnstufe.Leave
        WarnungMahn = chck_Mahnstufe.Checked
        ' The threshold field is editable only while the dunning warning is on.
        inpMahnstufe.Enabled = WarnungMahn
        UpdateAllgEinstellungen(444, If(WarnungMahn, 1, 0))
    End Sub

    Private Sub inpMahnstufe_Leave(sender As Object, e As EventArgs) Handles inpMahnstufe.Leave
        ' A non-numeric threshold becomes 0. Setting 445 is created with the caption "ab
        ' Mahnstufe" when it does not yet exist, and then updated.
        abMahnstufe = CInt(Val(inpMahnstufe.Text))
        If Not dbMandant.GetDatenAsDataTable("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 445").Rows.Count > 0 Then NeueAllgEinstellung(445, abMahnstufe, "ab Mahnstufe")
        UpdateAllgEinstellungen(445, abMahnstufe)
    End Sub

#End Region

End Class
