' Posts fixed-width booking records into the mandate database, dispatching each record by its
' booking-type code to creditor, debtor, tenant or general-ledger posting. Class-level fields
' carry state between the steps: Sach_Debitoren_Gleichteil parses a record into the PrüfBu*
' fields, the *ChkSelect methods warn about duplicates, JournalNrEntnehmen opens a journal, and
' GegenbuchungGenerieren writes the counter-entry. Errors are reported through err and set Fehler,
' which later steps check. A Cancel answer on a duplicate warning sets VerarbAbgebrochen.
Imports hvwDBCon
Imports hvwAllgError
Imports hvwZwInfo


Partial Public Class clsStanBu

	''' <summary>
	''' Converts an amount with the mandate's rate from the first row of MA, or the fixed rate in
	''' the code when that field is null. For booking years from 2002 on it divides, for earlier
	''' years it multiplies, then rounds to two places. At the fixed rate, 1376.03 becomes 100.00.
	''' An empty MA makes Rows(0) throw; the catch leaves the default result 0 and does not set
	''' Fehler.
	''' </summary>
	Private Function EurUmrechnung(ByVal MA As System.Data.DataTable, ByVal Buchungsjahr As Integer, ByVal curAmount As Decimal) As Decimal
		Try
			Dim AktMaRow As DataRow
			Dim curEurKurs As Decimal
			AktMaRow = MA.Rows(0)
			curEurKurs = IIf(IsDBNull(AktMaRow!MandEurKurs), 13.7603, AktMaRow!MandEurKurs)
			AktMaRow = Nothing
			EurUmrechnung = Math.Round(IIf(Buchungsjahr >= 2002, curAmount / curEurKurs, curAmount * curEurKurs), 2)
		Catch ex As System.Exception
			err.ProgrammName = "clsStanBu, in EurUmrechnung"
			err.VbStandardFehler(ex)
		End Try
	End Function
	''' <summary>
	''' Columns 99-100 of the record hold the booking type; the codes carry a trailing space, so "4
	''' " matches but "4" does not.
	''' </summary>
	Public Sub Echtverbuchen(ByVal BuchungsInputSatz As String)
		Try
			' Reset per record, so the non-deductible input tax added by GegenbuchungGenerieren
			' only covers the current booking.
			VKNichtVerstVST = 0

			PrüfBuArt = Mid(BuchungsInputSatz, 99, 2)

			' BuCon is closed and cleared at the end of every call, so each record reopens the
			' connection and reloads the booking table through BuSelect.
			If BuCon Is Nothing Then
				BuCon = New hvwDBConNET
				BuCon.pfad = Info.HvDbPfadMand
				BuSelect()
			End If

			Select Case PrüfBuArt
				Case "4 " 'Kreditor
					KreditorenEchtverbuchen(BuchungsInputSatz)

				Case "7 " 'Debitor
					DebitorenEchtverbuchen(BuchungsInputSatz)

				Case "3 " 'Bestandnehmer
					BestandnehmerEchtverbuchen(BuchungsInputSatz)

				' Type "6 " matches an empty case, so bank records post nothing; any code not
				' listed falls to the general-ledger path.
				Case "6 " 'Bank
				Case Else 'Sachkonto
					SachbuchungenEchtverbuchen(BuchungsInputSatz)
			End Select
			If Not BuCon Is Nothing Then
				BuCon.schließen()
				BuCon = Nothing
			End If
		Catch ex As System.Exception
			err.ProgrammName = "clsStanBu, in Echtverbuchen"
			err.VbStandardFehler(ex)
			Fehler = True
		End Try
	End Sub
	Private Sub KbChkSelect()
		Try
			Using KbhvConNET As _
					  New hvwDBConNET
				KbhvConNET.pfad = Info.HvDbPfadMand
				' The amount is compared in whole cents, so 12.34 is matched as 1234 and float
				' noise in KbBetrag does not matter. Scaled amounts beyond the Int32 range make
				' CInt throw, which lands in the catch and sets Fehler. The account number must be
				' numeric for CLng.
				KbChkData = KbhvConNET.abfrageAusführen("SELECT " _
			  & "KbObjNr " _
			  & "FROM KreditorenBuchungen " _
			  & "WHERE KbObjNr = " & PrüfBuObnr _
			  & " AND KbKontonr = " & CLng(PrüfBuKoNr1) _
			  & " AND KbDatum = " & "datevalue('" & PrüfBuDatum & "')" _
			  & " AND KbSH = '" & Replace(PrüfBuSH, "'", "''") & "'" _
			  & " AND KbBetrag * 100 = " & CInt(PrüfBuBetr * 100) _
			  & " AND KbText1 = '" & Replace(PrüfBuText1_lang, "'", "''") & "'")
			End Using

			With KbChkData.Rows
				If .Count > 0 Then
					If MsgBox("Eine Kreditoren-Buchung mit den folgenden " _
							& "Kontierungsmerkmalen:" _
							& vbCrLf _
							& vbCrLf & "Objekt-Nr: " & Format(PrüfBuObnr, "00000") _
							& vbCrLf & "Konto-Nr: " & PrüfBuKoNr1 _
							& vbCrLf & "Buchungs-Datum: " & PrüfBuDatum _
							& vbCrLf & "Buchungs-S/H: " & PrüfBuSH _
							& vbCrLf & "Buchungs-Betrag: " & Format(PrüfBuBetr, "#,##0.00") _
							& vbCrLf & "Buchungstext: " & PrüfBuText1_lang _
							& vbCrLf _
							& vbCrLf & "ist bereits am Kreditoren-Buchungsbestand vorhanden." _
							& vbCrLf & "Verdacht auf Mehrfachverbuchung - bitte " _
							& "Verifizierung und weiterverarbeiten oder abbrechen.", vbOKCancel,
								 "Verdacht auf Mehrfachverbuchung") = MsgBoxResult.Cancel Then

						' OK continues the posting even though a match was found; only Cancel
						' stops processing.
						VerarbAbgebrochen = True
					End If

				End If
			End With
		Catch ex As System.Exception
			err.ProgrammName = "clsStanBu, in KbChSelect"
			err.VbStandardFehler(ex)
			Fehler = True
		End Try
	End Sub
	Private Sub BuChkSelect()
		Try
			Using ObjBuhvConNET As _
					  New hvwDBConNET
				ObjBuhvConNET.pfad = Info.HvDbPfadMand
				' The table name is suffixed with the four-digit year in PrüfBuJJJJ, so each
				' booking year has its own table. Here the account is compared as a trimmed
				' string, not converted with CLng as in the creditor and debtor checks.
				BuChkData = ObjBuhvConNET.abfrageAusführen("SELECT " _
			  & "BuObjNr " _
			  & "FROM " _
			  & "ObjKanzleiBuchungen" & PrüfBuJJJJ _
			  & " WHERE BuObjNr = " & PrüfBuObnr _
			  & " AND BuKontonr = '" & Replace(RTrim(PrüfBuKoNr1), "'", "''") & "'" _
			  & " AND BuDatum = " & "datevalue('" & PrüfBuDatum & "')" _
			  & " AND BuSH = '" & Replace(PrüfBuSH, "'", "''") & "'" _
			  & " AND BuBetrag * 100 = " & CInt(PrüfBuBetr * 100) _
			  & " AND BuText1 = '" & Replace(PrüfBuText1_lang, "'", "''") & "'")
			End Using

			With BuChkData
				If .Rows.Count > 0 Then
					If MsgBox("Eine Buchung mit den folgenden " _
							& "Kontierungsmerkmalen:" _
							& vbCrLf _
							& vbCrLf & "Objekt-Nr: " & Format(PrüfBuObnr, "00000") _
							& vbCrLf & "Konto-Nr: " & PrüfBuKoNr1 _
							& vbCrLf & "Buchungs-Datum: " & PrüfBuDatum _
							& vbCrLf & "Buchungs-S/H: " & PrüfBuSH _
							& vbCrLf & "Buchungs-Betrag: " & Format(PrüfBuBetr, "#,##0.00") _
							& vbCrLf & "Buchungstext: " & PrüfBuText1_lang _
							& vbCrLf _
							& vbCrLf & "ist bereits im Buchungsbestand vorhanden." _
							& vbCrLf & "Verdacht auf Mehrfachverbuchung - bitte " _
							& "Verifizierung und weiterverarbeiten oder abbrechen.", vbOKCancel,
								 "Verdacht auf Mehrfachverbuchung") = MsgBoxResult.Cancel Then

						VerarbAbgebrochen = True
					End If

				End If
			End With
		Catch ex As System.Exception
			err.ProgrammName = "clsStanBu, in KbChSelect"
			err.VbStandardFehler(ex)
			Fehler = True
		End Try
	End Sub
	Private Sub DbChkSelect()
		Try
			Using DbConNET As _
					  New hvwDBConNET
				DbConNET.pfad = Info.HvDbPfadMand
				' Same duplicate test as KbChkSelect but against the debtor bookings: object,
				' numeric account, date, debit/credit flag, amount in cents and the first text
				' line.
				DbChkData = DbConNET.abfrageAusführen("SELECT " _
			  & "DbObjNr " _
			  & "FROM DebitorenBuchungen " _
			  & "WHERE DbObjNr = " & PrüfBuObnr _
			  & " AND DbKontonr = " & CLng(PrüfBuKoNr1) _
			  & " AND DbDatum = " & "datevalue('" & PrüfBuDatum & "')" _
			  & " AND DbSH = '" & Replace(PrüfBuSH, "'", "''") & "'" _
			  & " AND DbBetrag * 100 = " & CInt(PrüfBuBetr * 100) _
			  & " AND DbText1 = '" & Replace(PrüfBuText1_lang, "'", "''") & "'")
			End Using

			With DbChkData
				If .Rows.Count > 0 Then
					If MsgBox("Eine Debitoren-Buchung mit den folgenden " _
							& "Kontierungsmerkmalen:" _
							& vbCrLf _
							& vbCrLf & "Objekt-Nr: " & Format(PrüfBuObnr, "00000") _
							& vbCrLf & "Konto-Nr: " & PrüfBuKoNr1 _
							& vbCrLf & "Buchungs-Datum: " & PrüfBuDatum _
							& vbCrLf & "Buchungs-S/H: " & PrüfBuSH _
							& vbCrLf & "Buchungs-Betrag: " & Format(PrüfBuBetr, "#,##0.00") _
							& vbCrLf & "Buchungstext: " & PrüfBuText1_lang _
							& vbCrLf _
							& vbCrLf & "ist bereits am Debitoren-Buchungsbestand vorhanden." _
							& vbCrLf & "Verdacht auf Mehrfachverbuchung - bitte " _
							& "Verifizierung und weiterverarbeiten oder abbrechen.", vbOKCancel,
								 "Verdacht auf Mehrfachverbuchung") = MsgBoxResult.Cancel Then

						VerarbAbgebrochen = True
					End If

				End If

			End With
		Catch ex As System.Exception
			err.ProgrammName = "clsStanBu, in DbChSelect"
			err.VbStandardFehler(ex)
			Fehler = True
		End Try
	End Sub
	Private Sub BhSelect()
		Try
			' Uses BhCon, which must already be open; the rows for the booking year form the table
			' that JournalNrEntnehmen adds a row to.
			BhData = BhCon.abfrageAusführen("SELECT " _
		 & "* " _
		 & "FROM BhJahresDaten " _
		  & "WHERE BhJahr = " & VerbuchungsBuchJahr)

		Catch ex As System.Exception
			err.ProgrammName = "clsStanBu, in BhSelect"
			err.VbStandardFehler(ex)
			Fehler = True
			' A failure here also aborts processing, because no journal can be opened without the
			' year data.
			VerarbAbgebrochen = True
		End Try
	End Sub
	Private Sub DsSelect(ByVal SelectObNr As String, ByVal SelectKoNr As String)
		Try
			' Cleared before the query, so a failed or empty lookup leaves DsExistent False and
			' callers treat the balance row as missing.
			DsExistent = False

			DsData = DsCon.abfrageAusführen("SELECT * " _
										 & "FROM Debitorensalden " _
										 & "WHERE DsObjNr = " & CLng(SelectObNr) _
										 & " AND DsKontoNr = " & CLng(SelectKoNr))
			With DsData.Rows
				If .Count > 0 Then
					DsExistent = True
				End If
			End With

		Catch ex As System.Exception
			err.ProgrammName = "clsStanBu, in KsSelect"
			err.VbStandardFehler(ex)
			Fehler = True
		End Try
	End Sub
	Private Sub KsSelect(ByVal SelectObNr As String, ByVal SelectKoNr As String)
		Try
			' Same pattern for creditor balances; both numbers go through CLng, so a non-numeric
			' value throws and sets Fehler.
			KsExistent = False

			KsData = KsCon.abfrageAusführen("SELECT * " _
										 & "FROM Kreditorensalden " _
										 & "WHERE KsObjNr = " & CLng(SelectObNr) _
										 & " AND KsKontoNr = " & CLng(SelectKoNr))
			With KsData.Rows
				If .Count > 0 Then
					KsExistent = True
				End If
			End With

		Catch ex As System.Exception
			err.ProgrammName = "clsStanBu, in KsSelect"
			err.VbStandardFehler(ex)
			Fehler = True
		End Try
	End Sub
	Private Sub KbSelect()
		Try
			' Loads the whole table so new rows can be added to KbData and written back through
			' KbCon.
			KbData = KbCon.abfrageAusführen("SELECT * " _
		 & "FROM KreditorenBuchungen")

		Catch ex As System.Exception
			err.ProgrammName = "clsStanBu, in KbSelect"
			err.VbStandardFehler(ex)
			Fehler = True
		End Try
	End Sub
	Private Sub DbSelect()
		Try
			' Loads the whole debtor booking table for the same add-and-update pattern.
			DbData = DbCon.abfrageAusführen("SELECT * " _
		 & "FROM DebitorenBuchungen")

		Catch ex As System.Exception
			err.ProgrammName = "clsStanBu, in DbSelect"
			err.VbStandardFehler(ex)
			Fehler = True
		End Try
	End Sub
	Private Sub JournalNrEntnehmen()
		Try
			BhSelect()
			' Fehler is checked right after BhSelect, so an error from any earlier step also stops
			' a journal from being opened.
			If Fehler Then Exit Sub

			'Verbal-Bereich abfragen, JournalNr entnehmen und 
			'Journaldaten-Satz schreiben
			With BhData
				' The number comes from funktionen.JournalNrEntnahme, not from the rows just
				' loaded; the new row records it for the year.
				BuchJournalNr = funktionen.JournalNrEntnahme(VerbuchungsBuchJahr, Info)
				Dim Satz As DataRow
				Satz = BhData.NewRow()

				With Satz
					!BhJahr = VerbuchungsBuchJahr
					!BhJournalNr = BuchJournalNr
					!BhBuAusgabeNr = 0
					!BhBuletzteAusgabeAuswahlDatum = DateValue("30.12.1899")
					!BhJournaldatum = CDate(Format(Now, "dd.MM.yyyy"))
					' JournalArt picks the heading text; unknown values are reported to the user
					' and stored as type 99 instead of failing.
					Select Case JournalArt
						Case 11
							!BhJournalÜbSpezifikation = "Jahresabschluß-Buchungen "
							!BhJournalArt = 11

						Case 12
							!BhJournalÜbSpezifikation = "Jahresabschluß-Buchungen "
							!BhJournalArt = 12

						Case 40
							!BhJournalÜbSpezifikation = "Debitoren-Sollstellungsbuchungen "
							!BhJournalArt = 40

						Case 41
							!BhJournalÜbSpezifikation = "Kreditoren-Habenstellungsbuchungen "
							!BhJournalArt = 41

						Case 70
							!BhJournalÜbSpezifikation = "Überweisungs-Sachbuchungen "
							!BhJournalArt = 70

						Case 75
							!BhJournalÜbSpezifikation = "Lohnverrechnungs-Sachbuchungen "
							!BhJournalArt = 75

						Case 76
							!BhJournalÜbSpezifikation = "Lohnverr-HB-Lohnkontoüberweis. "
							!BhJournalArt = 76


						Case Else
							MsgBox("JournalArt: " & JournalArt & vbCrLf & vbCrLf & "unbekannte Journalart festgestellt")
							!BhJournalÜbSpezifikation = "in frmStanBu dzt. unbekannt "
							!BhJournalArt = 99
					End Select
				End With
				.Rows.Add(Satz)
				BhCon.update()
				' Set only after the row is saved, so callers can tell a journal exists for the
				' run.
				JournalNrBereitsEntnommen = True
			End With
		Catch ex As System.Exception
			err.ProgrammName = "clsStanBu, in JournalNrEntnehmen"
			err.VbStandardFehler(ex)
			Fehler = True
		End Try
	End Sub
	Private Sub Sach_Debitoren_Gleichteil(ByVal BuchungsInputSatz As String)
		Try
			' An entered posting date overrides the record date only for this selection type and
			' only when it is later than the fixed threshold date.
			If AuswahlArt = EAuswahlArt.HBÜberw And EingabeVerbuchungsDatum > DateValue("30.12.1899") Then
				PrüfBuDatum = EingabeVerbuchungsDatum
			Else
				PrüfBuJJJJ = Mid(BuchungsInputSatz, 12, 2)
				' Two-digit years below 31 count as 20xx, others as 19xx: "05" gives 2005, "98"
				' gives 1998.
				If PrüfBuJJJJ < 31 Then
					PrüfBuJJJJ = 2000 + PrüfBuJJJJ
				Else
					PrüfBuJJJJ = 1900 + PrüfBuJJJJ
				End If
				Dim PrüfBuMM, PrüfBuTT As String
				PrüfBuMM = Mid(BuchungsInputSatz, 14, 2)
				PrüfBuTT = Mid(BuchungsInputSatz, 16, 2)
				PrüfBuDatum = DateValue(PrüfBuTT & "." & PrüfBuMM & "." & PrüfBuJJJJ)
			End If

			' Columns 23-33 hold the amount in cents and column 34 its sign, so "00000012345" with
			' "-" gives -123.45.
			PrüfBuBetr = Mid(BuchungsInputSatz, 23, 11)
			'OK PrüfBuBetr enthält die Beträge auch in der HV-DB mit 2 NKStellen
			PrüfBuBetr = PrüfBuBetr / 100

			PrüfBuBetrVorz = Mid(BuchungsInputSatz, 34, 1)
			If PrüfBuBetrVorz = "-" Then PrüfBuBetr = -PrüfBuBetr
			' Forced to upper case so the later "H" comparisons also match a lower-case flag.
			PrüfBuSH = UCase(Mid(BuchungsInputSatz, 35, 1))
			PrüfBuUstBetr = Mid(BuchungsInputSatz, 36, 11)
			'OK PrüfBuUstBetr enthält die Beträge auch in der HV-DB mit 2 NKStellen
			PrüfBuUstBetr = PrüfBuUstBetr / 100
			PrüfBuUstBetrVorz = Mid(BuchungsInputSatz, 47, 1)
			If PrüfBuUstBetrVorz = "-" Then PrüfBuUstBetr = -PrüfBuUstBetr
			PrüfBuUstProz = Mid(BuchungsInputSatz, 48, 2)
			' Columns 89-93 hold the discount rate times 100, so "00300" becomes 3.00.
			PrüfSktoProz = Mid(BuchungsInputSatz, 89, 5)
			'PrüfSktoProz enthält die Beträge auch in der HV-DB mit 2 NKStellen
			PrüfSktoProz = PrüfSktoProz / 100
			PrüfBuTextNr = RTrim(Mid(BuchungsInputSatz, 50, 3))
			PrüfBuText_kurz = Mid(BuchungsInputSatz, 53, 30)

			' A short text of "@" means the long texts at columns 101 and 181 are used instead.
			If RTrim(PrüfBuText_kurz) = "@" Then
				PrüfBuText1_lang = RTrim(Mid(BuchungsInputSatz, 101, 80))
				PrüfBuText2_lang = RTrim(Mid(BuchungsInputSatz, 181, 80))
			Else
				PrüfBuText1_lang = PrüfBuText_kurz
				PrüfBuText2_lang = Nothing
			End If

			PrüfBuObnr = Mid(BuchungsInputSatz, 1, 5)
			BuchKontoNr = Trim(Mid(BuchungsInputSatz, 6, 6))
			PrüfBuTextNr = Mid(BuchungsInputSatz, 50, 3)
			PrüfBuArt = Mid(BuchungsInputSatz, 99, 2)
			BuchGegKontoNr = Trim(Mid(BuchungsInputSatz, 83, 6))
			PrüfBuBeleg = Mid(BuchungsInputSatz, 18, 5)
			PrüfBuRechNr = Mid(BuchungsInputSatz, 261, 12)

			' The discount is the amount paid before discount (net plus VAT) times the rate divided
			' by 100. For example, 1000.00 at 3.00 percent gives 30.00. A zero rate gives no discount.
			SkontoBetr = IIf(PrüfSktoProz = 0, 0, Format((PrüfBuBetr + PrüfBuUstBetr) * PrüfSktoProz / 100, "0.00"))
			' A discount without a VAT rate asks the user for one. Text that is not a number, or
			' Cancel, which returns an empty string, makes CDec throw and sets Fehler.
			If SkontoBetr <> 0 And PrüfBuUstProz = 0 Then
				Dim BestätigtVorsteuerProz As Decimal
				BestätigtVorsteuerProz = CDec(InputBox("Skontobetr = " & [SkontoBetr] _
													   & vbCrLf & "bestätigen oder verändern Sie bitte den Vorsteuerprozentsatz für die " _
													   & "Skontoerstragsbuchung (normalerweise 20%)", "Skonto-UstProz fehlt", "20"))
				PrüfBuUstProz = BestätigtVorsteuerProz
			End If
			' Takes the VAT out of the gross discount: 30.00 at 20 percent gives 30 × 20 / 120 =
			' 5.00.
			SkontoMwstBetr = Format((SkontoBetr * PrüfBuUstProz) / (100 + PrüfBuUstProz), "0.00")
		Catch ex As System.Exception
			err.ProgrammName = "clsStanBu, in Sach_Debitoren_Gleichteil"
			err.VbStandardFehler(ex)
			Fehler = True
		End Try
	End Sub
	Private Sub GegenbuchungGenerieren(ByVal BuchungsInputSatz As String, ByVal SelectKoNr As String)
		Try
			JournalPlazierungNr += 1
			' The incoming account is replaced by the counter account parsed from the record, so
			' the passed value is not used.
			SelectKoNr = BuchGegKontoNr
			Call KKSelect(SelectKoNr)
			Dim ObNr As String
			' Accounts of type 1 are booked per object; all others go to object 0. An account that
			' KKSelect does not find leaves KkData empty and Rows(0) throws.
			If KkData.Rows(0).Item("KontoTypus") = 1 Then
				ObNr = PrüfBuObnr
			Else
				ObNr = 0
			End If
			Call SaveAndGetObjSaldenNr(ObNr, SelectKoNr)

			With BuData
				Dim BuSatz As DataRow
				BuSatz = .NewRow()
				InitBU(BuSatz)
				With BuSatz
					!BuObjNr = ObNr
					!BuKontoNr = BuchGegKontoNr
					!BuDatum = PrüfBuDatum
					!BuBelegNr = PrüfBuBeleg
					!BuNr = NeueBuNr
					!BuBetrag = PrüfBuBetr + PrüfBuUstBetr + VKNichtVerstVST - SkontoBetr
					' Debit and credit are swapped so the counter-entry balances the main entry.
					If PrüfBuSH = "H" Then
						!BuSH = "S"
					Else
						!BuSH = "H"
					End If
					!BuUstBetrag = 0
					Dim Text As String
					If RTrim(PrüfBuText_kurz) = "@" Then
						Text = RTrim(Mid(BuchungsInputSatz, 101, 80))
						!BuText2 = RTrim(Mid(BuchungsInputSatz, 181, 80))
					Else
						Text = RTrim(PrüfBuText_kurz)
					End If
					!BuText1 = Text
					!BuGegKontoNr = BuchKontoNr
					!BuJournalNr = BuchJournalNr
					!BuJournalPlazierungNr = JournalPlazierungNr
					' Sign convention used for balances: credit is +1, debit is −1.
					If !BuSH = "H" Then
						!BuSHVorzeichen = 1
					Else
						!BuSHVorzeichen = -1
					End If
					PrüfBuArt = Mid(BuchungsInputSatz, 99, 2)
					!BuArt = 2
					!BuHerkunft = JournalArt
				End With
				.Rows.Add(BuSatz)
				' Each counter-entry is saved at once, and AnzBuSätze is counted only after a
				' successful update.
				BuCon.update()
			End With
			AnzBuSätze += 1
		Catch ex As System.Exception
			err.ProgrammName = "clsStanBu, in GegenbuchungGenerieren"
			err.VbStandardFehler(ex)
			Fehler = True
		End Try
	End Sub
	''' <summary>
	''' Sets amounts, journal numbers, sign and output number to 0 and clears the text and code
	''' fields, so callers only fill the columns a posting needs.
	''' </summary>
	Private Sub InitKB(ByVal KB As DataRow)

		Try
			With KB
				!kbBetrag = 0
				!kbSH = Nothing
				!kbText1 = Nothing
				!KbText2 = Nothing
				!kbGegKontoNr = Nothing
				!KbJournalNr = 0
				!KbJournalPlazierungNr = 0
				!KbSHVorzeichen = 0
				!KbArt = Nothing
				!KbAusgabeNr = 0
				!KbKorrKz = Nothing
				!KbRechNr = Nothing
				!KbAusglCode = Nothing
			End With
		Catch ex As System.Exception
			err.ProgrammName = "clsStanBu, in InitKB"
			err.VbStandardFehler(ex)
			Fehler = True
		End Try
	End Sub
	''' <summary>
	''' Debtor counterpart of InitKB with the same defaults on the Db columns.
	''' </summary>
	Private Sub InitDB(ByVal DB As DataRow)

		Try
			With DB
				!DbBetrag = 0
				!DbSH = Nothing
				!DbText1 = Nothing
				!DbText2 = Nothing
				!DbGegKontoNr = Nothing
				!DbJournalNr = 0
				!DbJournalPlazierungNr = 0
				!DbSHVorzeichen = 0
				!DbArt = Nothing
				!DbAusgabeNr = 0
				!DbKorrKz = Nothing
				!DbRechNr = Nothing
				!DbAusglCode = Nothing
			End With
		Catch ex As System.Exception
			err.ProgrammName = "clsStanBu, in InitDB"
			err.VbStandardFehler(ex)
			Fehler = True
		End Try
	End Sub
End Class
