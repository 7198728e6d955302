' Sums the charge rows in SubVorschreibungen, joined to AllgPostenDaten, for one object and BeNr
' at a given date into gross and net totals, and builds the WHERE clauses that select those rows.
' Each calculator runs one query over positive amounts and one over negative amounts, adds the two
' results and returns {gross, net}. VAT is added per row and rounded to cents, and the PoVarKz
' filter uses the same month mapping everywhere. BeVorschrErrechnungOhneVarSubBn also fills the
' form-level per-rate VAT arrays and switches the shared flag s, so the first call behaves
' differently from later ones.
Imports combit.ListLabel24
Imports quariRa.funktionen
Imports hvwAllgError
Imports hvwQrCodeGenerator

Partial Public Class frmZahlscheinDruck
	Inherits quariRa.hvwStandardForm

	''' <summary>
	''' Returns {gross, net} for rows valid at ZahlschPerDatum, builds its PoVarKz filter inline,
	''' and accumulates VAT and net per rate into VorschrMWST1 while s is 0, otherwise into
	''' VorschrMWST.
	''' </summary>
	Private Function BeVorschrErrechnungOhneVarSubBn(ObjNr As Integer, BeNr As Integer, SubBnNr As Integer, VerglPoVarKz As Integer, ZahlschPerDatum As Date) As Decimal()
		Try

			Dim VorschBrutto As Decimal = 0
			Dim VorschNetto As Decimal = 0
			Dim VorschBruttoMin As Decimal = 0
			Dim VorschNettoMin As Decimal = 0

			Dim Erg(2) As Decimal

			' Codes 2..13 are matched as month + 1, so May gives 6.
			Dim hMonatsnrJährlID As Object = DatePart(DateInterval.Month, ZahlschPerDatum) + 1
			Dim hMonatsnr As Object
			' Codes 14..16 follow the month's position in a three-month cycle, so May (2nd of its
			' cycle) gives 15.
			Select Case DatePart(DateInterval.Month, ZahlschPerDatum)
				Case 1, 4, 7, 10
					hMonatsnr = 14
				Case 2, 5, 8, 11
					hMonatsnr = 15
				Case 3, 6, 9, 12
					hMonatsnr = 16
				Case Else
					hMonatsnr = 0
			End Select
			Dim hMonatsnrVierteljährl As Object
			' Codes 17..22 follow the month's position in a six-month cycle, so May gives 21.
			Select Case DatePart(DateInterval.Month, ZahlschPerDatum)
				Case 1, 7
					hMonatsnrVierteljährl = 17
				Case 2, 8
					hMonatsnrVierteljährl = 18
				Case 3, 9
					hMonatsnrVierteljährl = 19
				Case 4, 10
					hMonatsnrVierteljährl = 20
				Case 5, 11
					hMonatsnrVierteljährl = 21
				Case 6, 12
					hMonatsnrVierteljährl = 22
				Case Else
					hMonatsnrVierteljährl = 0
			End Select
			' Rows with PoVarKz below 2 always pass; any other code passes only when it equals the
			' value computed for the month. For May, codes 0, 1, 6, 15 and 21 pass.
			Dim Zusatzclause As String = " AND (((PoVarKz >= 2 AND PoVarKz <= 13 AND " & hMonatsnrJährlID & " = PoVarKz) or (PoVarKz < 2))"
			Zusatzclause = Zusatzclause & " OR ((PoVarKz >= 14 AND PoVarKz <= 16 AND " & hMonatsnr & " = PoVarKz) or (PoVarKz < 2))"
			Zusatzclause = Zusatzclause & " OR ((PoVarKz >= 17 AND PoVarKz <= 22 AND " & hMonatsnrVierteljährl & " = PoVarKz) or (PoVarKz < 2)))"

			' A value of 0 discards the month filter and keeps only PoVarKz 1 rows with PoArtKennz
			' 21..40; 1, 99 and any other value keep the month filter.
			Select Case VerglPoVarKz
				Case 0 'Nachverrechnung
					Zusatzclause = " AND PoVarKz = 1 AND PoArtKennz BETWEEN 21 AND 40"
				Case 1, 99
					Zusatzclause = Zusatzclause
			End Select
			' Appended in every branch, so a PoVarKz 1 row counts only when its start date equals
			' ZahlschPerDatum exactly.
			Zusatzclause = Zusatzclause & " AND ((PoVarKz = 1 AND SubVoPoAbdatum = DateValue('" & ZahlschPerDatum & "')) or (PoVarKz <> 1))"

			Dim retwert As Integer = VerglPoVarKz
			Dim Dpoeinonaus As String = ""

			' Index 0..25 is the VAT percent, column 0 holds VAT and column 1 holds net.
			' VorschrMWST is cleared on each call, but VorschrMWST1 is cleared only while s is 0,
			' so its totals survive later calls.
			ReDim VorschrMWST(25, 1)
			If s = 0 Then
				ReDim VorschrMWST1(25, 1)
			End If

			' Positive amounts grouped by rate. VAT is truncated to cents after adding 0.0051:
			' 100.00 at 20 % gives 20.0051, which becomes 2000 cents, so gross is 120.00; 3.335
			' becomes 3.3401, which gives 3.34.
			VoData = VoCon.abfrageAusführen("SELECT SUM(SubVoPoBetrag + Int(((SubVoPoBetrag / 100 * SubVoPoMwstProzent) + 0.0051) * 100) / 100) AS SelectVorschrBrutto, " _
							 & " SUM(SubVoPoBetrag) AS SelectVorschrNetto, " _
							 & " SUM((SubVoPoBetrag + Int(((SubVoPoBetrag / 100 * SubVoPoMwstProzent) + 0.0051) * 100) / 100) - SubVoPoBetrag) as SelectMwst, " _
							 & " SubVoPoMwstProzent " _
							 & " FROM SubVorschreibungen LEFT JOIN AllgPostenDaten ON SubVorschreibungen.SubVoPoNr = AllgPostenDaten.PoNr" _
							 & " where SubVoPoObjNr = " & ObjNr & " AND SubVoPoBeNr = " & BeNr _
							 & " AND DateValue('" & ZahlschPerDatum & "')" _
							 & " BETWEEN SubVoPoAbdatum AND SubVoPoBisdatum " _
							 & " AND DateValue('" & ZahlschPerDatum & "')" _
							 & " BETWEEN PoAbdatum AND PoBisdatum " _
							 & " AND SubVoPoBetrag > 0" & Zusatzclause & Dpoeinonaus _
							 & " GROUP BY SubVoPoMwstProzent ORDER By SubVoPoMwstProzent")

			With VoData
				If .Rows.Count > 0 Then
					For Each VoRowRe As DataRow In .Rows
						With VoRowRe
							' A group can sum to DBNull, and such values are skipped instead of
							' added.
							If IsDBNull(!SelectVorschrBrutto) = False Then
								VorschBrutto = VorschBrutto + !SelectVorschrBrutto
							End If

							If IsDBNull(!SelectVorschrNetto) = False Then
								' A null rate is written back as 0 so it can index the rate
								' arrays; rates outside 0..25 would raise an index error and reach
								' the Catch.
								If IsDBNull(!SubVoPoMwstProzent) Then
									!SubVoPoMwstProzent = 0
								End If
								If IsDBNull(!SelectMwst) Then
									!SelectMwst = 0
								End If
								' While s is 0 the results go to the first set (VorschrMWST1,
								' MaxUstSatz1); after that they go to VorschrMWST and MaxUstSatz.
								If s = 0 Then
									If MaxUstSatz1 < !SubVoPoMwstProzent Then
										MaxUstSatz1 = !SubVoPoMwstProzent
									End If
									VorschNetto = VorschNetto + !SelectVorschrNetto
									VorschrMWST1(!SubVoPoMwstProzent, 0) = VorschrMWST1(!SubVoPoMwstProzent, 0) + !SelectMwst
									VorschrMWST1(!SubVoPoMwstProzent, 1) = VorschrMWST1(!SubVoPoMwstProzent, 1) + !SelectVorschrNetto
								Else
									If MaxUstSatz < !SubVoPoMwstProzent Then
										MaxUstSatz = !SubVoPoMwstProzent
									End If
									VorschNetto = VorschNetto + !SelectVorschrNetto
									VorschrMWST(!SubVoPoMwstProzent, 0) = VorschrMWST(!SubVoPoMwstProzent, 0) + !SelectMwst
									VorschrMWST(!SubVoPoMwstProzent, 1) = VorschrMWST(!SubVoPoMwstProzent, 1) + !SelectVorschrNetto
								End If
							End If
						End With
					Next
				End If
			End With
			' Negative amounts. VAT is computed on the absolute value with the same rounding and
			' then subtracted: -50.00 at 20 % gives gross -60.00, while SelectMwstMin comes out as
			' +10.00.
			VoData = VoCon.abfrageAusführen("SELECT SUM(SubVoPoBetrag - Int(((SubVoPoBetrag * -1 / 100 * SubVoPoMwstProzent) + 0.0051) * 100) / 100) AS SelectVorschrBruttoMin, " _
							 & " SUM(SubVoPoBetrag) as SelectVorschrNettoMin, " _
							 & " SUM((SubVoPoBetrag + Int(((SubVoPoBetrag * -1 / 100 * SubVoPoMwstProzent) + 0.0051) * 100) / 100) - SubVoPoBetrag) as SelectMwstMin, " _
							 & " SubVoPoMwstProzent " _
							 & " FROM SubVorschreibungen LEFT JOIN AllgPostenDaten ON SubVorschreibungen.SubVoPoNr = AllgPostenDaten.PoNr" _
							 & " WHERE SubVoPoBetrag < 0 AND SubVoPoObjNr = " & ObjNr & " and SubVoPoBeNr = " & BeNr _
							 & " AND DateValue('" & ZahlschPerDatum & "')" _
							  & " BETWEEN SubVoPoAbdatum AND SubVoPoBisdatum " _
							  & " AND DateValue('" & ZahlschPerDatum & "')" _
							  & " BETWEEN PoAbdatum AND PoBisdatum " _
							  & Zusatzclause & Dpoeinonaus _
							  & " GROUP BY SubVoPoMwstProzent ORDER By SubVoPoMwstProzent")

			With VoData
				If .Rows.Count > 0 Then
					For Each VoRowRe As DataRow In .Rows
						With VoRowRe
							If IsDBNull(!SelectVorschrBruttoMin) = False Then
								VorschBruttoMin = VorschBruttoMin + !SelectVorschrBruttoMin
							End If
							If IsDBNull(!SelectVorschrNettoMin) = False Then
								If IsDBNull(!SubVoPoMwstProzent) Then
									!SubVoPoMwstProzent = 0
								End If
								If IsDBNull(!SelectMwstMin) Then
									!SelectMwstMin = 0
								End If
								If s = 0 Then
									If MaxUstSatz1 < !SubVoPoMwstProzent Then
										MaxUstSatz1 = !SubVoPoMwstProzent
									End If
									VorschNettoMin = VorschNettoMin + !SelectVorschrNettoMin
									' SelectMwstMin is a positive amount, so it is subtracted: a
									' bucket holding 20.00 VAT becomes 10.00, while its net takes
									' the negative sum directly.
									VorschrMWST1(!SubVoPoMwstProzent, 0) = VorschrMWST1(!SubVoPoMwstProzent, 0) - !SelectMwstMin
									VorschrMWST1(!SubVoPoMwstProzent, 1) = VorschrMWST1(!SubVoPoMwstProzent, 1) + !SelectVorschrNettoMin
								Else
									If MaxUstSatz < !SubVoPoMwstProzent Then
										MaxUstSatz = !SubVoPoMwstProzent
									End If
									VorschNettoMin = VorschNettoMin + !SelectVorschrNettoMin
									VorschrMWST(!SubVoPoMwstProzent, 0) = VorschrMWST(!SubVoPoMwstProzent, 0) - !SelectMwstMin
									VorschrMWST(!SubVoPoMwstProzent, 1) = VorschrMWST(!SubVoPoMwstProzent, 1) + !SelectVorschrNettoMin
								End If
							End If
						End With
					Next
				End If

				' After the first complete run s becomes 1, unless WertsichSteuerung is 2. In that
				' case every call clears and refills VorschrMWST1 again.
				If s = 0 And IIf(WertsichSteuerung = 2, True, False) = False Then
					s = 1
				End If
			End With

			' Negative sums reduce the positive ones, so credits net out against charges.
			VorschBrutto = VorschBrutto + VorschBruttoMin
			VorschNetto = VorschNetto + VorschNettoMin

			' Kept in form fields as well as returned, for use by other code on the form.
			BeVorschreibNettoFix = VorschNetto
			BeVorschreibBruttoFix = VorschBrutto

			' Erg has three slots and slot 2 stays 0. If an exception is handled, the function
			' ends without a Return and callers get Nothing.
			Erg(0) = BeVorschreibBruttoFix
			Erg(1) = BeVorschreibNettoFix
			Return Erg

		Catch ex As Exception
			err.ProgrammName = "frmZahlscheinDruck, in BeVorschrErrechnungOhneVarSubBn"
			err.VbStandardFehler(ex)
		End Try
	End Function

	''' <summary>
	''' Returns {gross, net} for the rows chosen by whereparasetzenSubBN. It neither touches the VAT
	''' arrays nor s, and the date window depends on retwert.
	''' </summary>
	Public Function BeVorschrErrechnungSubBn(ObjNr As Integer, BeNr As Integer, SubBnNr As Integer, Optional bBKNachV As Boolean = False,
																	   Optional monstat As Date = #12:00:00 AM#, Optional monstatbis As Date = #12:00:00 AM#,
																	   Optional retwert As Integer = 0) As Decimal()
		Try
			Dim VorschBrutto As Decimal = 0
			Dim VorschNetto As Decimal = 0
			Dim VorschBruttoMin As Decimal = 0
			Dim VorschNettoMin As Decimal = 0

			Dim whereparas As String
			Dim Dpoeinonaus As String = ""

			' With no end date given, the window runs to the last day of monstat's month.
			If monstatbis = #12:00:00 AM# Or monstatbis = "30.12.1899" Then
				monstatbis = funktionen.dhLastDayinMonth(monstat)
			End If

			' True selects positive amounts; the same arguments with False select the negative
			' ones below.
			whereparas = whereparasetzenSubBN(ObjNr, BeNr, SubBnNr, bBKNachV, True, monstat, monstatbis, retwert)
			' There is no GROUP BY, so a single row comes back, which is DBNull when nothing
			' matches. The INNER JOIN drops rows without an AllgPostenDaten match, and the alias
			' pd is required because the builder refers to pd.PoArtKennz.
			VoData = VoCon.abfrageAusführen("SELECT SUM(SubVoPoBetrag + Int(((SubVoPoBetrag * SubVoPoMwstProzent / 100)  + 0.0051) * 100) / 100) AS SelectVorschrBrutto, SUM(SubVoPoBetrag) AS SelectVorschrNetto FROM SubVorschreibungen AS vs INNER JOIN AllgPostenDaten AS pd ON vs.SubVoPoNr = pd.PoNr" & whereparas & Dpoeinonaus)
			With VoData
				If .Rows.Count > 0 Then
					If IsDBNull(.Rows(0)("SelectVorschrBrutto")) = False Then
						VorschBrutto = .Rows(0)("SelectVorschrBrutto")
					End If
					If IsDBNull(.Rows(0)("SelectVorschrNetto")) = False Then
						VorschNetto = .Rows(0)("SelectVorschrNetto")
					End If
				End If
			End With

			whereparas = whereparasetzenSubBN(ObjNr, BeNr, SubBnNr, bBKNachV, False, monstat, monstatbis, retwert)
			' Same rounding on the absolute value as the positive query, with the VAT subtracted,
			' so a negative row's gross is more negative than its net.
			VoData = VoCon.abfrageAusführen("SELECT SUM(SubVoPoBetrag - Int(((SubVoPoBetrag * -1 * SubVoPoMwstProzent / 100)  + 0.0051) * 100) / 100) AS SelectVorschrBruttoMin, SUM(SubVoPoBetrag) AS SelectVorschrNettoMin FROM SubVorschreibungen AS vs INNER JOIN AllgPostenDaten AS pd ON vs.SubVoPoNr = pd.PoNr" & whereparas & Dpoeinonaus)
			With VoData
				If .Rows.Count > 0 Then
					If IsDBNull(.Rows(0)("SelectVorschrBruttoMin")) = False Then
						VorschBruttoMin = .Rows(0)("SelectVorschrBruttoMin")
					End If
					If IsDBNull(.Rows(0)("SelectVorschrNettoMin")) = False Then
						VorschNettoMin = .Rows(0)("SelectVorschrNettoMin")
					End If
				End If
			End With

			VorschBrutto = VorschBrutto + VorschBruttoMin
			VorschNetto = VorschNetto + VorschNettoMin

			' Slot 2 stays 0, and on a handled exception callers receive Nothing.
			Dim Erg(2) As Decimal
			Erg(0) = VorschBrutto
			Erg(1) = VorschNetto
			Return Erg

		Catch ex As Exception
			err.ProgrammName = "frmZahlscheinDruck, in BeVorschrErrechnungSubBn"
			err.VbStandardFehler(ex)
		End Try
	End Function

	''' <summary>
	''' Builds the WHERE clause over the VoPo columns: the sign of the amount, the object and BeNr,
	''' a date condition chosen by retwert, and either the PoArtKennz range or the PoVarKz month
	''' filter.
	''' </summary>
	Public Function whereparasetzen(ObjNr As Integer, BeNr As Integer, BnNr As Integer, bBKNachV As Boolean, plusminus As Boolean, monstat As Date, monstatbis As Date, retwert As Integer) As String
		Dim whereparas As String
		Dim Zählerjährl, Zählervierteljährl As Object

		' Dates are embedded as text and parsed again by DateValue inside the query.
		Dim whereder As String = "datevalue('" & monstat & "') AND datevalue('" & monstatbis & "')"

		If plusminus = True Then
			whereparas = " Where VoPoBetrag > 0"
		Else
			whereparas = " Where VoPoBetrag < 0"
		End If
		whereparas = whereparas & " AND VoPoObjNr = " & ObjNr & " AND VoPoBeNr = " & BeNr
		' For 31 and 41, VOvorselect decides whether to match rows whose end date lies in the
		' window or rows valid at monstat. For 32 and 42, rows whose start date lies in the window
		' match. Any other value uses validity at monstat.
		Select Case retwert
			Case 31, 41
				'Betriebskosten
				Dim bvoselect As Boolean = VOvorselect(ObjNr, BeNr, monstat, monstatbis)
				If bvoselect = True Then
					whereparas = whereparas & " AND VoPoBisdatum BETWEEN " & whereder
				Else
					whereparas = whereparas & " AND DateValue('" & monstat & "')" _
						 & " BETWEEN VoPoAbdatum AND VoPoBisdatum"
				End If
			Case 32, 42
				'Ab- Zugänge
				'Aenderungen
				whereparas = whereparas & " AND VoPoAbdatum BETWEEN " & whereder
			Case Else
				whereparas = whereparas & " AND DateValue('" & monstat & "')" _
						& " BETWEEN VoPoAbdatum AND VoPoBisdatum"
		End Select

		' With bBKNachV only PoArtKennz 21..40 is checked and no PoVarKz filter applies.
		If bBKNachV = True Then
			whereparas = whereparas & " AND pd.PoArtKennz BETWEEN 21 AND 40"
		Else
			' The month mapping is the same as in BeVorschrErrechnungOhneVarSubBn: May yields 6,
			' 15 and 21.
			Zählerjährl = DatePart(DateInterval.Month, monstat) + 1
			Select Case DatePart(DateInterval.Month, monstat)
				Case 1, 4, 7, 10
					Zählervierteljährl = 14
				Case 2, 5, 8, 11
					Zählervierteljährl = 15
				Case 3, 6, 9, 12
					Zählervierteljährl = 16
				Case Else
					Zählervierteljährl = 0
			End Select
			Dim Zählermonatl As Object
			Select Case DatePart(DateInterval.Month, monstat)
				Case 1, 7
					Zählermonatl = 17
				Case 2, 8
					Zählermonatl = 18
				Case 3, 9
					Zählermonatl = 19
				Case 4, 10
					Zählermonatl = 20
				Case 5, 11
					Zählermonatl = 21
				Case 6, 12
					Zählermonatl = 22
				Case Else
					Zählermonatl = 0
			End Select
			' Codes below 2 always pass, and PoVarKz 1 rows count only when they start exactly on
			' monstat.
			whereparas = whereparas & " AND (((PoVarKz >= 2 AND PoVarKz <= 13 AND " & Zählerjährl & " = PoVarKz) or (PoVarKz < 2))" _
				 & " OR ((PoVarKz >= 14 AND PoVarKz <= 16 AND " & Zählervierteljährl & " = PoVarKz) or (PoVarKz < 2))" _
				 & " OR ((PoVarKz >= 17 AND PoVarKz <= 22 AND " & Zählermonatl & " = PoVarKz) or (PoVarKz < 2)))" _
				 & " AND ((PoVarKz = 1 AND VoPoAbdatum = DateValue('" & monstat & "')) or (PoVarKz <> 1))"
		End If
		Return whereparas
	End Function

	''' <summary>
	''' The same clause as whereparasetzen, but over the SubVoPo columns used by SubVorschreibungen
	''' queries.
	''' </summary>
	Public Function whereparasetzenSubBN(ObjNr As Integer, BeNr As Integer, SubBnNr As Integer, bBKNachV As Boolean, plusminus As Boolean, monstat As Date, monstatbis As Date, retwert As Integer) As String
		Dim whereparas As String
		Dim Zählerjährl, Zählervierteljährl As Object

		Dim whereder As String = "datevalue('" & monstat & "') AND datevalue('" & monstatbis & "')"

		If plusminus = True Then
			whereparas = " Where SubVoPoBetrag > 0"
		Else
			whereparas = " Where SubVoPoBetrag < 0"
		End If
		whereparas = whereparas & " AND SubVoPoObjNr = " & ObjNr & " AND SubVoPoBeNr = " & BeNr
		' The retwert cases select the same date conditions as in whereparasetzen.
		Select Case retwert
			Case 31, 41
				'Betriebskosten
				Dim bvoselect As Boolean = VOvorselect(ObjNr, BeNr, monstat, monstatbis)
				If bvoselect = True Then
					whereparas = whereparas & " AND SubVoPoBisdatum BETWEEN " & whereder
				Else
					whereparas = whereparas & " AND DateValue('" & monstat & "')" _
						 & " BETWEEN SubVoPoAbdatum AND SubVoPoBisdatum"
				End If
			Case 32, 42
				'Ab- Zugänge
				'Änderungen
				whereparas = whereparas & " AND SubVoPoAbdatum BETWEEN " & whereder
			Case Else
				whereparas = whereparas & " AND DateValue('" & monstat & "')" _
						& " BETWEEN SubVoPoAbdatum AND SubVoPoBisdatum"
		End Select

		' The alias pd must exist in the calling query.
		If bBKNachV = True Then
			whereparas = whereparas & " AND pd.PoArtKennz BETWEEN 21 AND 40"
		Else
			Zählerjährl = DatePart(DateInterval.Month, monstat) + 1
			Select Case DatePart(DateInterval.Month, monstat)
				Case 1, 4, 7, 10
					Zählervierteljährl = 14
				Case 2, 5, 8, 11
					Zählervierteljährl = 15
				Case 3, 6, 9, 12
					Zählervierteljährl = 16
				Case Else
					Zählervierteljährl = 0
			End Select
			Dim Zählermonatl As Object
			Select Case DatePart(DateInterval.Month, monstat)
				Case 1, 7
					Zählermonatl = 17
				Case 2, 8
					Zählermonatl = 18
				Case 3, 9
					Zählermonatl = 19
				Case 4, 10
					Zählermonatl = 20
				Case 5, 11
					Zählermonatl = 21
				Case 6, 12
					Zählermonatl = 22
				Case Else
					Zählermonatl = 0
			End Select
			' For a date in March, codes 0, 1, 4, 16 and 19 pass.
			whereparas = whereparas & " AND (((PoVarKz >= 2 AND PoVarKz <= 13 AND " & Zählerjährl & " = PoVarKz) or (PoVarKz < 2))" _
				 & " OR ((PoVarKz >= 14 AND PoVarKz <= 16 AND " & Zählervierteljährl & " = PoVarKz) or (PoVarKz < 2))" _
				 & " OR ((PoVarKz >= 17 AND PoVarKz <= 22 AND " & Zählermonatl & " = PoVarKz) or (PoVarKz < 2)))" _
				 & " AND ((PoVarKz = 1 AND SubVoPoAbdatum = DateValue('" & monstat & "')) or (PoVarKz <> 1))"
		End If
		Return whereparas
	End Function

End Class
