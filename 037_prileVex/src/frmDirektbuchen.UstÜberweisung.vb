Imports quariRa
Imports hvwDbAccessor
Imports hvwDBCon
Imports prileVex.hvwEnumsConst
Imports hvwZwInfo


Partial Public Class frmDirektbuchen
    Inherits hvwStandardForm

    ''' <summary>
    ''' Posts the VAT line of a direct booking to the VAT account held in UstBuchungUstKontoNr. It
    ''' first sets the account and object filters that KontoDirektfind reads, and may split off a
    ''' tenant share through Vorsteuerteilen. It then determines the counter-account and books
    ''' whatever amount is in inpUstBetrag at that point. If a split ran, that field already holds
    ''' only the remainder. Errors go to err and are not rethrown.
    ''' </summary>
    Private Sub OO_UstBuchungAusgeben(ByVal GegBuchungVerarb As Boolean)
        Try
            ' KontoNr6stellig and AbfrageKontoNr are form-wide state read by KontoDirektfind and
            ' by the booking below. The lookup uses the quoted form.
            KontoNr6stellig = RTrim(UstBuchungUstKontoNr)
            AbfrageKontoNr = "'" & KontoNr6stellig & "'"

            ' The account type decides the object filters. Type 0 uses object 0 for both filters.
            ' Type 1 uses the entered object for both. Type 2 uses 0 for AbfrageObjNr and the
            ' entered object for AbfrageObjNr2. Any other value keeps the filters from the
            ' previous call.
            Select Case UstBuchungKontoTypus
                Case 0
                    'objektloses Konto
                    AbfrageObjNr = 0
                    AbfrageObjNr2 = 0
                Case 1
                    'Bestandsposition
                    AbfrageObjNr = inpObjNr.Text
                    AbfrageObjNr2 = inpObjNr.Text
                Case 2
                    'Mischkonto
                    'Vorerst ohne geschäftspartnerabhängige Buchungsesteuerung
                    'Deshalb wird hier die UstKontonummer 100% überschrieben
                    AbfrageObjNr = 0
                    AbfrageObjNr2 = inpObjNr.Text
            End Select

            ' Only the first matching account row is checked. The input-tax split runs only when
            ' its KontoVoranmPos equals VstKZUVA.
            Dim rows() As DataRow = KontoDirektfind()
            Dim row As DataRow
            If rows.Length > 0 Then
                row = rows(0)
                With row
                    If !KontoVoranmPos = VstKZUVA Then
                        ' Vorsteuerteilen reassigns KontoNr6stellig and can leave through several
                        ' early exits without restoring it. Saving the VAT account here keeps the
                        ' booking below on the VAT account.
                        Dim rettung As String = KontoNr6stellig
                        Vorsteuerteilen(GegBuchungVerarb)
                        KontoNr6stellig = rettung
                    End If
                End With
            End If
            row = Nothing
            rows = Nothing

            ' The counter-account is determined for this booking even when Vorsteuerteilen already
            ' did so for its own share booking.
            GegKontoNrErmitteln(GegBuchungVerarb)

            ' Each booking written takes the next placement number. A split share booked inside
            ' Vorsteuerteilen therefore gets the lower number.
            SB_JournalPlazierungNr += 1

            ' Text that does not parse leaves the amount at 0. After a split, the field holds the
            ' remainder written back by Vorsteuerteilen.
            Dim ustbetrag As Decimal = 0
            Decimal.TryParse(inpUstBetrag.Text, ustbetrag)
            SummeBisherGebuchte_ohneLetzte_Addieren(ustbetrag)
            SS_SaldensatzLesen()
            ' The SachKonto is built from the object filter and account number in effect at this
            ' point. The debit/credit indicator is taken as text from inpSH.
            BuchungAusgeben(New ObjKanzleiEinzelBuchung, BuData, New SachKonto(CInt(AbfrageObjNr), KontoNr6stellig, Info.Buchungsjahr), ustbetrag, inpSH.Text, SB_JournalPlazierungNr, 61, , , "US")

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in OO UstBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Extracts the VAT contained in a gross amount with brutto * p / (100 + p), rounded to two
    ''' places by Format. Example: 119 at 19 % gives 119*19/119 = 19.00. A non-numeric gross gives
    ''' 0.00. The result goes to BuchUstBetrag and is shown in inpUstBetrag.
    ''' </summary>
    Private Sub UstBerechnen()
        Try
            Dim brutto As Decimal = 0
            Decimal.TryParse(inpBetrag.Text, brutto)
            BuchUstBetrag = Format((brutto * BuchUstProz) / (100 + BuchUstProz), "0.00")
            inpUstBetrag.Text = BuchUstBetrag
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in UstBerechnen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the VAT from the gross and percentage fields and stores control minus entered VAT
    ''' in UstDiffBetrag. Example: gross 119, 19 %, entered 18.90 gives control "19.00" and a
    ''' difference of 0.10. The percentage is read from inpUstProz into a local variable, not taken
    ''' from the form's BuchUstProz. This method has no error handler.
    ''' </summary>
    Private Sub UstKontrollBerechnen()
        Dim TotBrutto As Decimal = 0
        Dim UstBetrag As Decimal = 0
        Dim BuchUstProz As Double = 0
        Decimal.TryParse(inpBetrag.Text, TotBrutto)
        Decimal.TryParse(inpUstBetrag.Text, UstBetrag)
        Double.TryParse(inpUstProz.Text, BuchUstProz)

        Dim KontrollBetrag As String = Format((Convert.ToDouble(TotBrutto) * BuchUstProz) / (100 + BuchUstProz), "0.00")

        ' KontrollBetrag is a formatted string, so this subtraction depends on implicit conversion
        ' back to a number.
        UstDiffBetrag = KontrollBetrag - Convert.ToDouble(UstBetrag)
    End Sub

    ''' <summary>
    ''' Splits the input tax between one tenant unit and the rest of the object. The unit's share
    ''' goes to the object account ObjBuKonto33. The remainder is written to inpUstBetrag for the
    ''' caller to book on the VAT account. Any failed precondition ends the method without changing
    ''' inpUstBetrag.
    ''' </summary>
    Private Sub Vorsteuerteilen(ByVal GegBuchungVerarb As Boolean)
        Try
            Dim rows() As DataRow = KontoDirektfind()
            If rows.Length = 0 Then Exit Sub

            Dim objNr As Integer = CInt(inpObjNr.Text)
            Dim datumText As String = CDate(inpDatum.Text).ToShortDateString()

            ' Finds the object's tenancies flagged with BnVorsteuerkuerzung = 1 that are active on
            ' the booking date. A tenancy qualifies when the date lies between move-in and
            ' move-out, or when move-in is on or before it and the move-out value is 0. The date
            ' is passed as short-date text to Datevalue.
            Dim dtTest As DataTable = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & objNr.ToString() _
                & " AND BnVorsteuerkuerzung = 1 AND ((Datevalue('" & datumText & "') BETWEEN BnBezugsDatum and BnAuszugsDatum) " _
                & " OR (BnBezugsDatum <= Datevalue('" & datumText & "') AND BnAuszugsDatum = 0))")

            Dim TestAnzahl As Long = dtTest.Rows.Count
            ' Without such a tenancy nothing is split.
            If TestAnzahl > 0 Then
                ObjSelect(CInt(inpObjNr.Text))
                Dim ObjnutzflSchlNr As Long
                Dim typus As Long
                With ObjData.Rows(0)
                    ' Without ObjBuKonto33 there is no target account for the share, so the method
                    ' stops with a warning.
                    If .IsNull("ObjBuKonto33") OrElse !ObjBuKonto33 = "" Then
                        Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Eine Vorsteuerteilung kann nicht durchgeführt werden, es fehlt im Objektstamm die Kontozuweisung.", ToolTipIcon.Warning)
                        Exit Sub
                    End If

                    ' Object type 1 uses the share key, all other types use the usable-area key.
                    If !ObjTypus = 1 Then
                        'Eigentumsparteien
                        ObjnutzflSchlNr = !ObjAnteileSchlNr
                    Else
                        ObjnutzflSchlNr = !ObjNutzflSchlNr
                    End If
                    typus = !objtypus
                End With

                ' A non-null, non-zero KontoVstKuerz on the account in inpKontoNr overrides the
                ' object's key number. KontoNr6stellig is switched only for this lookup and
                ' restored afterwards.
                Dim rettung As String = KontoNr6stellig
                KontoNr6stellig = inpKontoNr.Text
                rows = KontoDirektfind()
                If rows.Length = 0 Then Exit Sub
                With rows(0)
                    If Not IsDBNull(!KontoVstKuerz) Then
                        If !KontoVstKuerz = 0 Then
                            'kein VSt-Aufteilungsverfahren
                        Else
                            ObjnutzflSchlNr = !KontoVstKuerz
                        End If
                    End If
                End With
                KontoNr6stellig = rettung

                'Umstellung auf durchweg schlüssel aus BESCHLDATEN
                Dim VstAnteilObjGesamt As Decimal
                Dim VstAnteilBestandEinheit As Decimal
                ' Sums the key over all BeSchlDaten rows of the object and key position valid on
                ' the booking date. When no rows match, SUM is NULL and the total becomes 0.
                Dim Dtvk As DataTable = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("Select SUM(BeSchlBetrag) as VKObjAnt FROM BeSchlDaten WHERE BeSchlObjNr = " _
                & objNr.ToString() & " AND BeSchlSchlPos = " & ObjnutzflSchlNr & " AND Datevalue('" & datumText & "') BETWEEN BeSchlAbDatum and BeSchlBisDatum")
                With Dtvk.Rows(0)
                    If IsDBNull(!VKObjAnt) Then
                        VstAnteilObjGesamt = 0
                    Else
                        VstAnteilObjGesamt = !VkObjAnt
                    End If
                End With

                VstAnteilBestandEinheit = 0
                Dim i As Integer
                'Bestandnehmerdaten nach BnBeNr je ObjNr selektieren
                'Für jede Beteiligte RowID einen Schlüssel suchen
                'speichern, addieren zu Gesamtschlüssel
                Dim TestData As DataTable = dtTest
                With TestData
                    ' For each qualifying tenancy, only a chkDate result of 20 or more counts. The
                    ' first key row for that tenant's unit and position adds its BeSchlBetrag to
                    ' the unit share.
                    For i = 0 To .Rows.Count - 1
                        'alle checks haben synchron gepasst
                        Dim DatCheck As Integer = funktionen.chkDate(CDate(inpDatum.Text), CDate(inpDatum.Text), CDate(.Rows(i)("BnBezugsdatum")), CDate(.Rows(i)("BnAuszugsdatum")))
                        If DatCheck >= 20 Then

                            Dim rstTheSchl As DataTable = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("select * FROM BeSchlDaten " &
                                " WHERE BeSchlObjNr = " & .Rows(i)("BnObjNr") &
                                " AND BeSchlBeNr = " & .Rows(i)("BnBeNr") &
                                " AND BeSchlSchlPos = " & ObjnutzflSchlNr &
                                " AND Datevalue('" & datumText & "')" &
                                " BETWEEN BeSchlAbDatum and BeSchlBisDatum")
                            'Hier erst sehen ob Rec ungleich Null
                            If rstTheSchl.Rows.Count > 0 Then
                                VstAnteilBestandEinheit = VstAnteilBestandEinheit + rstTheSchl.Rows(0)("BeSchlBetrag")
                            End If
                        End If
                    Next
                End With

                ' A zero unit share ends the split with a warning before any division takes place.
                If VstAnteilBestandEinheit = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Keinen Schlüssel für VST Aufteilung gefunden!!! (Nutzfläche oder Anteile)", ToolTipIcon.Warning)
                    Exit Sub
                End If

                'Buchungskonto Label BuchUSt.Text Übergabefeld

                Dim BuchUstBetrag As Decimal = 0
                Decimal.TryParse(inpUstBetrag.Text, BuchUstBetrag)

                ' Share = VAT / total key * unit key, formatted with "#.00". The remainder is VAT
                ' minus share, so both parts add up to the entered VAT. Example: VAT 19.00, total
                ' key 1000, unit key 250 gives 4.75 and a remainder of 14.25.
                Dim NeuerBetragBestandEinheit As Decimal = Format((BuchUstBetrag.ToString("N2") / Convert.ToDouble(VstAnteilObjGesamt)) * Convert.ToDouble(VstAnteilBestandEinheit), "#.00") 'ab vbFormat2all Konv 2007
                Dim NeuerBetragRestobjekt As Decimal = Format((BuchUstBetrag.ToString("N2") - Convert.ToDouble(NeuerBetragBestandEinheit)), "#.00")

                ' The caller's account number and lookup value are saved so they can be restored
                ' after the share is booked.
                Dim ObjnutzflKontoNr As String = KontoNr6stellig
                Dim ObjAbfrageKontoNr As String = AbfrageKontoNr

                ' The share is booked on the object's account. If KontoDirektfind cannot find it
                ' in the account master, a message box explains why and the method exits.
                KontoNr6stellig = RTrim(CStr(ObjData.Rows(0)("ObjBuKonto33")))
                AbfrageKontoNr = "'" & KontoNr6stellig & "'"

                rows = KontoDirektfind()
                If rows.Length = 0 Then

                    Dim text = "ACHTUNG:" & vbCrLf _
                    & "Es wurde erkannt, dass eine Vorsteuerkürzung möglich wäre, aber die im Objekt '" & AbfrageObjNr _
                    & "' hinterlegte Konotonummer: '" _
                    & KontoNr6stellig & "' für das Buchungsjahr '" & CDate(inpDatum.Text).Year.ToString("D4") & "' im Kontenstamm nicht vorhanden ist." _
                    & vbCrLf _
                    & vbCrLf _
                    & "Vorsteuerkürzung ist somit nicht möglich."

                    MsgBox(text, MsgBoxStyle.Exclamation, "Vorsteuerkonto nicht vorhanden")
                    Exit Sub
                End If

                ' DbHandler.ObjSaldenSetzen runs for the object account, and its result is stored
                ' in NeueBuNr before booking.
                NeueBuNr = DbHandler.ObjSaldenSetzen(CInt(AbfrageObjNr), KontoNr6stellig, Info.Buchungsjahr)

                GegKontoNrErmitteln(GegBuchungVerarb)

                ' The share gets its own placement number and is added to the running total before
                ' it is booked.
                SB_JournalPlazierungNr += 1
                SummeBisherGebuchte_ohneLetzte_Addieren(NeuerBetragBestandEinheit)
                BuchungAusgeben(New ObjKanzleiEinzelBuchung, BuData, New SachKonto(CInt(AbfrageObjNr), KontoNr6stellig, Info.Buchungsjahr), NeuerBetragBestandEinheit, inpSH.Text, SB_JournalPlazierungNr, 61, , , "US")

                KontoNr6stellig = ObjnutzflKontoNr
                AbfrageKontoNr = ObjAbfrageKontoNr
                ' Writing the remainder back makes the caller book only the part not assigned to
                ' the tenant unit.
                inpUstBetrag.Text = NeuerBetragRestobjekt
            End If

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in VorsteuerTeilen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a bank transfer record for the booking, but only when the creditor transfer group is
    ''' visible. It first makes sure a ÜberwBankdaten row exists for the payer account in
    ''' lblBkBankkto, creating one after asking for a bank ledger account if needed. It then fills a
    ''' new Überweisungen row with the next number, status 2, and amounts, texts and bank data from
    ''' the form. The row is stored through DbHandler.NeueÜberweisung.
    ''' </summary>
    Private Sub UeSatzAusgeben()
        Try
            If Not grpKreditorenÜberwDaten.Visible Then Exit Sub

            ' BkSelect returns Nothing only when its query threw. The exception raised here is
            ' then reported by the handler below.
            Dim rstBk As DataTable = BkSelect()
            If rstBk Is Nothing Then Throw New Exception("FEHLER: Die Tabelle Überweisungsbankdaten konnte nicht gefunden werden !")
            Dim ErrString As String = ""

            If rstBk.Rows.Count = 0 Then
                FehlerEingetreten = True
                ' Repeats the prompt until BankKontonummerErmitteln leaves FehlerEingetreten
                ' False, which requires a non-empty account found in the account master. An empty
                ' or cancelled input asks again.
                Do While FehlerEingetreten
                    BankKontonummerErmitteln()
                Loop
                ErrString = vbCrLf & "in .AddNew  BkData.Recordset" & vbCrLf
                Dim NewRowBk As DataRow = rstBk.NewRow
                With NewRowBk
                    ErrString = ""
                    !BkNr = lblAdBankkto.Text
                    !BkBezeich = lblAdBankktoBezeich.Text
                    !BkKurzbezeich = Mid(!BkBezeich, 1, 15)
                    !BkBankBlz = lblAdBlz.Text
                    !BkKonr = ZahlGegKontoNr
                    !BkObNr = inpGegObjNr.Text
                    ErrString = vbCrLf & "in .Update  BkData.Recordset" & vbCrLf
                End With
                ' The new bank data row is added to the in-memory table, then persisted by
                ' DbHandler.
                rstBk.Rows.Add(NewRowBk)
                Call DbHandler.NeuerÜberwBankdatenSatz(NewRowBk)
                ErrString = ""
            Else
                ' Existing bank data supplies the bank ledger account that is later stored as
                ' UeGegKtonr.
                ZahlGegKontoNr = rstBk.Rows(0)("BkKonr")
            End If

            ' Sets LetztgespeicherteUeNr, and the new number is that value plus one. With an empty
            ' table this gives 1.
            UeSelectMaxNr()
            Dim NeueUE As DataRow = UeData.NewRow
            ErrString = vbCrLf & "in .AddNew UeData.Recordset" & vbCrLf
            ' InitUE runs first so every column not assigned below still has a defined default.
            Call InitUE(NeueUE)
            With NeueUE
                ErrString = ""
                !UeNr = CDbl(LetztgespeicherteUeNr) + 1
                !UeByteanzahl = 1
                '!UeBuchArt ist Flag für den Bearbeitungsstatus und die
                '           Art des Ueberweisungsformulars
                '=1 -> Überweisungsinitial
                '=2 -> Überweisungsdurchgeführt
                '=3 -> Überweisungsformular
                '=4 -> LohnGehaltssammler
                '=5 -> LohnGehErstmonat
                !UeBuchArt = 2
                !UeDatum = inpGegFälligDat.Text
                Dim Bruttobetrag As Decimal = 0
                Decimal.TryParse(inpBetrag.Text, Bruttobetrag)
                !UeBetrag = Bruttobetrag
                ' A zero or negative amount only shows a message. The record is still created and
                ' saved.
                If !UeBetrag < 0.01 Then MsgBox("Überweisungsbetrag ist Minus oder Null." & vbCrLf & "Diese Überweisung ist nicht durchführbar." & vbCrLf & "Kontrollieren Sie bitte anschließend die Überweisung im Überweisungsbestand")
                !UeObnr = inpObjNr.Text
                'hier eine belegnr per programm erzeugen
                Try
                    ' A non-numeric receipt number is replaced by 0 before it is stored.
                    If Not IsNumeric(inpBelegNr.Text) Then inpBelegNr.Text = CInt(0)
                Catch ex As Exception
                    inpBelegNr.Text = CInt(0)
                End Try
                !UeBelegNr = inpBelegNr.Text
                ' When the booking's own first text line is blank, both counter-entry text lines
                ' are used instead.
                If RTrim(inpText1.Text) = vbNullString Then
                    !UeButext1 = inpGegText1.Text
                    !UeButext2 = inpGegText2.Text
                Else
                    !UeButext1 = inpText1.Text
                    !UeButext2 = inpText2.Text
                End If
                !UeKurztext = Mid(inpGegText1.Text, 1, 28)
                !UeEmpfKreditNr = inpGegKontoNr.Text
                !UeKtonr = Trim(inpKontoNr.Text)
                !UeSktoKonr = Trim(inpKontoNr.Text)
                ' The skonto text is compared as a number through implicit conversion. Only a
                ' positive percentage is stored, with skonto amount 0. Otherwise InitUE's zeros
                ' remain.
                If inpSkontoProz.Text > 0 Then
                    !UeSktoproz = inpSkontoProz.Text
                    !UeSktoBetrag = 0
                End If
                !UeUstproz = BuchUstProz
                !UeEmpfBankltz = lblAdBlz.Text
                !UeEmpfBankkonr = lblAdBankkto.Text
                !UeEmpfBankkonrBez = lblAdBankktoBezeich.Text
                !UeEmpfName = lblKontoBezeichnung.Text
                !UeZpflBankltz = lblBkBlz.Text
                !UeZpflBankkonr = lblBkBankkto.Text
                !UeFälligDatum = inpGegFälligDat.Text
                'Wichtig bei Überweisung auf Sollkonto auch Gegkontonr zuweisen
                'Sonst wird beim Automatischen Wiedereinlesen völliger Unsinn verarbeitet!
                !UeGegKtonr = ZahlGegKontoNr
                !UeKreditKtoNr = inpGegKontoNr.Text

                ErrString = vbCrLf & "in .Update UeData.Recordset" & vbCrLf
                ErrString = Nothing
            End With
            ' The transfer row is added to UeData and then persisted through
            ' DbHandler.NeueÜberweisung.
            UeData.Rows.Add(NeueUE)
            Call DbHandler.NeueÜberweisung(NeueUE)
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in UESatzAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gives each transfer column a default: zero for numeric fields, Nothing for text fields, and
    ''' DateValue("30.12.1899") for the date fields. It must run before the specific values are
    ''' assigned, as UeSatzAusgeben does.
    ''' </summary>
    Sub InitUE(ByVal UE As DataRow)
        Try
            With UE
                !UeAktivKz = 0
                !UeDurchfMerkmal = Nothing
                !UeZpflBankltz = 0
                !UeZpflBankkonr = 0
                !Uedatum = DateValue("30.12.1899")
                !UeFälligdatum = DateValue("30.12.1899")
                !UeEmpfKreditNr = 0
                !UeEmpfBankltz = 0
                !UeEmpfBankkonr = 0
                !UeEmpfName = Nothing
                !UeEmpfBankkonrBez = Nothing
                !UeBetrag = 0
                !UeKurztext = Nothing
                !UeKundendaten = Nothing
                !UeByteanzahl = 0
                !UeButext1 = Nothing
                !UeButext2 = Nothing
                !UeVorratPerKz = 0
                !UeVorratPaket = Nothing
                !UeReNr = Nothing
                !UeVorratNr = 0
                !UeBuchArt = 0
                !UeJournalNr = 0
                !UeGegKtonr = Nothing
                !UeKtonr = Nothing
                !UeKreditKtoNr = Nothing
                !UeSktoKonr = Nothing
                !UeUstKonr = Nothing
                !UeObnr = 0
                !UeUstproz = 0
                !UeUstBetrag = 0
                !UeSktoproz = 0
                !UeUstDirektEingabeKz = 0
                !UeSktoBetrag = 0
                !UeUmlEmpfKonr = Nothing
                !UeUmlEmpfUstKonr = Nothing
                !UeUmlEmpfUstKonrUstproz = 0
                !UeUmlGemeinsProz = 0
                !UeBelegNr = 0
                !UeFälligdatum = DateValue("30.12.1899")
            End With
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in InitUE"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the highest UeNr into LetztgespeicherteUeNr. It becomes "0" when MAX returns NULL
    ''' because the table is empty. If the query throws, the previous value is kept.
    ''' </summary>
    Private Sub UeSelectMaxNr()
        Try


            Dim rsTest As DataTable = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT MAX(UeNr) as HöchsteUeNr FROM Überweisungen")

            With rsTest
                LetztgespeicherteUeNr = CStr(0)
                If .Rows.Count > 0 Then
                    If Not IsDBNull(.Rows(0)("HöchsteUeNr")) Then
                        LetztgespeicherteUeNr = .Rows(0)("HöchsteUeNr")
                    End If
                End If
            End With
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in UeSelectMaxNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prompts for the bank ledger account used for the later automatic payment booking. Leaving
    ''' the input empty or entering an unknown account sets FehlerEingetreten, which makes
    ''' UeSatzAusgeben prompt again. ZahlGegKontoNr and KontoNr6stellig keep whatever was entered.
    ''' </summary>
    Private Sub BankKontonummerErmitteln()
        Try
            FehlerEingetreten = False
            ZahlGegKontoNr = InputBox("geben Sie Bank-Sachkontonummer für die spätere autom. Zahlungsbuchung ein." & vbCrLf & _
                                      "Die Bankkontonummer muß im Sachkontenstamm existent sein.", "Bitte Bank-Kontonummer eingeben")
            If ZahlGegKontoNr = vbNullString Then
                FehlerEingetreten = True
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Bank-Kontonummer LEER ist ungültig", ToolTipIcon.Error)
                Exit Sub
            End If

            KontoNr6stellig = ZahlGegKontoNr
            ' The key lookup in KkData is retried once after RefreshKontenstamm reloads the
            ' account master.
            Dim rowKr As DataRow = KkData.Rows.Find(KontoNr6stellig)
            If rowKr Is Nothing Then
                RefreshKontenstamm()
                rowKr = KkData.Rows.Find(KontoNr6stellig)
            End If
            If rowKr Is Nothing Then
                FehlerEingetreten = True
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Eingegebene Bank-Kontonummer nicht im Kontenstammm existent, Geben Sie eine andere gültige Kontonummer oder vorübergehend " _
                                                                         & "die Fiktivkontonr 999998 ein.", ToolTipIcon.Error)
                Exit Sub
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in BankKontonummerErmitteln"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function BkSelect() As DataTable
        Try
            ' The text of lblBkBankkto is inserted into the query unquoted. If the query throws,
            ' the error is reported and Nothing is returned.
            Dim rsBk As DataTable = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT * FROM ÜberwBankdaten WHERE BkNr = " & lblBkBankkto.Text)
            Return rsBk
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in BkSelect"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Books the creditor side of a direct booking. It updates creditor balances through
    ''' DbHandler.KreditorenSaldenSetzen and raises the booking counters shown on the form. It adds
    ''' the gross amount to the running total, determines the counter-account, and books the full
    ''' gross on the creditor account with the next JournalPlazierungNr.
    ''' </summary>
    Private Sub KB_EinzelBuchungAusgeben(ByVal GegBuchungVerarb As Boolean)
        Try
            AbfrageKrKontoNr = inpKontoNr.Text
            AbfrageObjNr = inpObjNr.Text

            ' CDec fails on a non-numeric creditor account, and the handler below reports it.
            NeueBuNr = DbHandler.KreditorenSaldenSetzen(CInt(AbfrageObjNr), CDec(AbfrageKrKontoNr))
            BuZähler += 1
            lblAnzahlBuchungen.Text = BuZähler
            BuZählerInnerhalbBuKreis += 1
            Dim kbBetrag As Decimal = 0
            Decimal.TryParse(inpBetrag.Text, kbBetrag)
            SummeBisherGebuchte_ohneLetzte_Addieren(kbBetrag)
            GegKontoNrErmitteln(GegBuchungVerarb)
            ' SB_JournalPlazierungNr advances here only when no VAT is entered.
            ' OO_UstBuchungAusgeben advances it when it writes a VAT line. The text is compared
            ' with 0 through implicit conversion.
            If inpUstBetrag.Text = 0 Then
                SB_JournalPlazierungNr += 1
            End If
            JournalPlazierungNr += 1
            BuchungAusgeben(New KredEinzelBuchung, KbData, New KreditorenKonto(CInt(AbfrageObjNr), CInt(Val(AbfrageKrKontoNr))), kbBetrag, inpSH.Text, JournalPlazierungNr, 4)
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in KB EinzelBuchungAusgeben"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
