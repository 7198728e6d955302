' Builds the print data for notices, one billing unit at a time, from the rows of BeData. For each
' unit whose object is not in GesperrteObjekte and whose dates pass the chkDate test, it loads the
' object and the unit's charges. It then fills one row of ÜbergabeTabelleOben with address,
' reference numbers and the text before the "#", and one row of ÜbergabeTabelleUnten with the text
' after it plus extra texts. BeVorschrZeileBilden is called once per row of OpData, and the rows
' share one DruckIndex. Unless keinPDFExport is set, the three transfer tables are bound to
' ListLabel and exported as one PDF per unit. Their rows are then copied into the tmpDruck tables
' and cleared, so the transfer tables hold only the current unit.
#Region "Imports"
Imports System.IO
Imports System.Runtime.InteropServices
Imports hvwAllgError.ErrAusgabe
Imports quariRa
Imports quariRa.CustomFunctions

#End Region

Partial Public Class frmVerständigung
	Inherits quariRa.hvwStandardForm

#Region "Textumbruch"
	Private Sub TabelleFüllen()
		Try
			Dim DruckZeile As DataRow
			Dim TextZeile As DataRow
			Dim DruckIndex As Integer

			Dim ObjNr, BeNr, BnNr As Integer
			Dim BnNrVorher As Integer = -1
			Dim TextTeilExtern() As String
			Dim TextTeil1, TextTeil2 As String
			Dim qrCode As hvwQrCodeGenerator.QrCodeCreator = Nothing

			DruckIndex = 0

			Dim bMitSwiftCode As Boolean
			' Any selection other than "A" counts as with SWIFT code; the flag goes both to the
			' translation table and to every charge row.
			If cmbSwiftCode.Text <> "A" Then
				bMitSwiftCode = True
			Else
				bMitSwiftCode = False
			End If

			Dim Monatsstatus As Date = Info.Monatsstatus

			Dim IndMonStatDatum As Date
			If chkIndMonStat.Checked Then
				' The input holds month and year only, so "01." is prefixed to get the first of
				' that month, e.g. "03.2024" becomes 01.03.2024.
				IndMonStatDatum = CDate("01." & inpMonStatInd.Text)
			End If

			Dim Datum, StaMonatEndDatum As Date
			If chkIndMonStat.Checked Then
				Datum = IndMonStatDatum
				StaMonatEndDatum = funktionen.dhLastDayinMonth(IndMonStatDatum)
			Else
				Datum = DateValue(Monatsstatus)
				StaMonatEndDatum = funktionen.dhLastDayinMonth(Monatsstatus)
			End If

			Dim rowDrBnTemp As DataRow
			keinPDF = True

			Dim chkDate As Integer
			ÜbersetzungsTabelleLaden(bMitSwiftCode)

			Dim DokuVerw As Boolean = funktionen.SaveToDokuVerw(Info)

			' Each row of BeData is one billing unit; units that are skipped or fail the date test
			' do not consume a DruckIndex.
			For Each rowDrBnTemp In BeData.Rows
				Dim BnTemp As Integer = CType(rowDrBnTemp("BeObjNr"), Integer)

				' The locked-object list is created once on demand; if it is still missing
				' afterwards, no unit is skipped as locked.
				If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
					GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
				End If
				If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing Then
					If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(BnTemp) Then Continue For
				End If

				ObjNr = rowDrBnTemp("BeObjNr")
				BeNr = rowDrBnTemp("BeBeNr")
				BnNr = rowDrBnTemp("BnBnNr")

				' Datum and StaMonatEndDatum are reset for every unit because the move-in and
				' move-out branches below overwrite them for the previous unit.
				If chkIndMonStat.Checked Then
					Datum = IndMonStatDatum
					StaMonatEndDatum = funktionen.dhLastDayinMonth(IndMonStatDatum)
				Else
					Datum = DateValue(Monatsstatus)
					StaMonatEndDatum = funktionen.dhLastDayinMonth(Monatsstatus)
				End If

				' ObjSelect runs only when the object number differs from the previous row, so
				' consecutive units of one object reuse the same ObjData.
				If Not BnNrVorher = ObjNr Then
					ObjSelect(ObjNr, Datum)
					BnNrVorher = ObjNr
				End If
				' With no object row there is no address or account data, so the unit is skipped.
				If ObjData.Rows.Count = 0 Then Continue For

				' The result code decides the path below: 11 and 12 skip the unit, 31 and 41 move
				' the period to the move-out month, 32 and 42 start it at the move-in date, and
				' other codes keep the chosen month.
				chkDate = funktionen.chkDate(CType(rowDrBnTemp("BnBezugsdatum"), Date), CType(rowDrBnTemp("BnAuszugsdatum"), Date), Datum, StaMonatEndDatum)


				lblProgress.Text = "Verarbeite Datensätze...." & funktionen.FormatObjBeBn(ObjNr, BeNr, BnNr, "-", 0)
				progBar.PerformStep()
				Application.DoEvents()


				If Not (chkDate = 11 Or chkDate = 12) Then

					Dim ObjTyp As Integer = ObjData.Rows(0)("ObjTypus")
					If (chkDate = 32 Or chkDate = 42 Or chkDate = 31 Or chkDate = 41) Then
						If chkDate = 31 Or chkDate = 41 Then
							' An empty or pre-1900 move-out date is treated as open, so the start
							' is set to 31.12.2099 and StaMonatEndDatum stays the month end.
							If rowDrBnTemp("BnAuszugsdatum") = #12:00:00 AM# Or rowDrBnTemp("BnAuszugsdatum") <= #1/1/1900# Then
								Datum = DateValue("31.12.2099")
							Else
								Datum = DateSerial(Year(CDate(rowDrBnTemp("BnAuszugsdatum"))), Month(CDate(rowDrBnTemp("BnAuszugsdatum"))), 1)
								StaMonatEndDatum = CDate(rowDrBnTemp("BnAuszugsdatum"))
							End If
						Else
							' An empty or pre-1900 move-in date falls back to 01.01.2000 as the
							' start.
							Dim bDatumVo As Boolean = rowDrBnTemp("BnBezugsdatum") = #12:00:00 AM# Or rowDrBnTemp("BnBezugsdatum") <= #1/1/1900#
							If bDatumVo Then
								Datum = DateValue("01-01-2000")
							Else
								Datum = CDate(rowDrBnTemp("BnBezugsdatum"))
							End If
						End If

					End If


					VorschreibungenSelect(rowDrBnTemp, ObjNr, BeNr, BnNr, Datum, StaMonatEndDatum, chkDate)


					' Only units with at least one selected charge get a notice and a DruckIndex.
					If OpData.Rows.Count > 0 Then

						DruckZeile = ÜbergabeTabelleOben.NewRow

						funktionen.SetObjAnschrift(DruckZeile, ObjData.Rows(0), DruckIndex, OUT(1, 0), OUT(41, 0), -1, "")

						'Hauptmieter in TextTeil1 eintragen.
						If rowDrBnTemp("BeTypus") = 1 Then
							TextTeilExtern = objTexteEigent.DruckText(ObjNr, chkSubBn.Checked).Split("#")
						Else
							TextTeilExtern = objTexteMieter.DruckText(ObjNr, chkSubBn.Checked).Split("#")
						End If

						' More than one "#" gives more than two parts, and Count - 1 is the number
						' of "#". Exit For stops the whole run, not just this unit.
						If TextTeilExtern.Count > 2 Then
							Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden zu viele Rautezeichen im Verständigungstext angegeben." & vbNewLine &
																			  "Erlaubte Anzahl: 1" & vbNewLine &
																			  "Gefundene Rautezeichen: " & TextTeilExtern.Count - 1,
											  ToolTipIcon.Error)
							Exit For
						Else
							TextTeil1 = TextTeilExtern(0)
							If TextTeilExtern.Count = 2 Then
								TextTeil2 = TextTeilExtern(1)
							Else
								TextTeil2 = ""
							End If

							' A lower part that begins right after the "#" with the marker
							' BLOCKENDE has the marker removed before it is printed.
							If TextTeil2.StartsWith("BLOCKENDE") Then TextTeil2 = TextTeil2.Substring(New String("BLOCKENDE").Length)

							Dim Kontodaten As String = CStr(ObjData.Rows(0)("ObjMiKontoNr") & " / " & ObjData.Rows(0)("ObjMikoBankltz"))

							TextTeil1 = TextTeil1.Replace("<KONTODATEN>", Kontodaten)
							TextTeil2 = TextTeil2.Replace("<KONTODATEN>", Kontodaten)

							Dim strj As String
							' Two-digit years below 31 get 100 added. Example for 03.2024: 24
							' becomes 124, minus 6 gives 118, and 118 * 12 + 3 - 1058 = 361. That
							' is over 89, so 291; over 99, so 291 Mod 100 + 10 = 101.
							strj = Format(Datum, "yy")
							If CDbl(strj) < 31 Then
								strj = CDbl(strj) + 100
							End If
							strj = CDbl(strj) - 6

							Dim strm As String
							strm = Format(Datum, "MM")

							Dim zahlenwert As Double = (CDbl(strj) * 12 + CDbl(strm)) - 1058
							If zahlenwert > 89 Then
								zahlenwert = zahlenwert - 70
							End If
							If zahlenwert > 99 Then
								zahlenwert = (zahlenwert Mod 100) + 10
							End If

							'Hier wird die Zahl den führenden Nullen verwendet, um die Kundennummer (Zahlenwert) voranzustellen.

							Dim KundenDatenFeld As Double = zahlenwert

							Dim strObjBeBn As String
							' Example with object 123, unit 45, number 7: "00123  0045  07".
							' Reversing, cutting at the first space and reversing again drops the
							' number part and leaves "00123  0045 ", which becomes "001230045"
							' once the spaces are removed.
							strObjBeBn = Format(ObjNr, "00000") & Space(2) & Format(BeNr, "0000") & Space(2) & Format(BnNr, "00")
							Dim strObjBeBn1 As String
							strObjBeBn1 = StrReverse(strObjBeBn)
							strObjBeBn1 = Mid(strObjBeBn1, InStr(strObjBeBn1, " ") + 1)
							strObjBeBn1 = StrReverse(strObjBeBn1)
							strObjBeBn1 = Replace(strObjBeBn1, " ", "")
							Dim strBe As String
							strBe = Mid(strObjBeBn1, 6, 4)
							' A leading zero of the four-digit unit part is dropped, so
							' "001230045" becomes "00123045".
							If strBe.Substring(0, 1) = "0" Then
								strBe = Mid(strBe, 2)
								strObjBeBn1 = Mid(strObjBeBn1, 1, 5) & strBe & Mid(strObjBeBn1, 10)
							End If

							If Len(strObjBeBn1) = 11 Then
								strObjBeBn1 = "0" & strObjBeBn1
							Else
								' For charge symbols other than 2 and 4 the computed value is
								' prefixed, e.g. 101 gives "10100123045"; symbols 2 and 4 get "00"
								' instead.
								If (rowDrBnTemp("BnVorschreibArtSymbol") <> 2 And rowDrBnTemp("BnVorschreibArtSymbol") <> 4) Then

									strObjBeBn1 = CStr(KundenDatenFeld) & strObjBeBn1

								Else
									strObjBeBn1 = "00" & strObjBeBn1
								End If

							End If
							' ReNr keeps the spaced form with the period, e.g. "00123  0045  07
							' 03.24".
							DruckZeile("ReNr") = strObjBeBn & " " & Format(Datum, "MM.yy")
							TextTeil1 = TextTeil1.Replace("<KUNDENDATENFELD>", strObjBeBn1)
							TextTeil2 = TextTeil2.Replace("<KUNDENDATENFELD>", strObjBeBn1)

							DruckZeile("TextTeil1") = TextTeil1

							If IsDBNull(rowDrBnTemp("BnUID")) Then
								DruckZeile("UID") = ""
							Else
								DruckZeile("UID") = rowDrBnTemp("BnUID")
							End If

							' With IBAN printing on, every unit except symbol 4 gets a payment
							' reference; symbol 4 gets a direct-debit note with the unit's EzIBAN
							' instead.
							If chkIbanDrucken.Checked And rowDrBnTemp("BnVorschreibArtSymbol") <> 4 Then
								DruckZeile("Zahlungsref") = CreateZahlungsreferenz(CType(Format(ObjNr, "00000"), String), CType(Format(BeNr, "0000"), String), CType(Format(BnNr, "00"), String))
							Else
								If rowDrBnTemp("BnVorschreibArtSymbol") = 4 Then
									DruckZeile("Zahlungsref") = "Bitte n i c h t einzahlen - der Betrag wird " &
																"von Ihrem Konto " & rowDrBnTemp("EzIBAN") & " eingezogen."
								Else
									DruckZeile("Zahlungsref") = ""
								End If

							End If

							Dim Anschrift As String = ""
							Dim AdressNr As Integer = -1
							Dim VersAdressNr As Integer = -1
							' A positive shipping address number marks the row and replaces
							' AdressNr for the name and address below, while the Versand fields
							' still show the shipping address separately.
							If Not rowDrBnTemp.IsNull("VersAdressNr") Then
								If rowDrBnTemp("VersAdressNr") > 0 Then
									DruckZeile("HatVersandAdresse") = 1
									VersAdressNr = rowDrBnTemp("VersAdressNr")
								End If
							End If

							If Not rowDrBnTemp.IsNull("AdressNr") Then
								AdressNr = CInt(rowDrBnTemp("AdressNr"))
								If VersAdressNr > 0 Then AdressNr = VersAdressNr
							Else
								' Without an address assignment, 999999 is used and a message box
								' stops the run until it is confirmed.
								AdressNr = 999999
								MsgBox("ACHTUNG: Für folgende Obj-/BE-/BN-Nummer wurde keine Zuordnung gefunden. " &
									   "Anschrift wird LEER ausgegeben:" & CStr(vbNewLine & vbNewLine & strObjBeBn), vbExclamation, "Fehlende Adressen-Zuordnung")
							End If

							Dim Name As String
							DruckZeile("Anrede") = funktionen.AnredeBildenAdrNr(Info, AdressNr, True)
							DruckZeile("KeinNameNachAnrede") = funktionen.KeinNameNachAnrede
							DruckZeile("AnredeKurz") = funktionen.AnredeBildenAdrNr(Info, AdressNr, False)

							If VersAdressNr > 0 Then
								DruckZeile("VersandAnrede") = funktionen.AnredeBildenAdrNr(Info, VersAdressNr, True)
								DruckZeile("VersandAnredeKurz") = funktionen.AnredeBildenAdrNr(Info, VersAdressNr, False)
								DruckZeile("VersandName") = funktionen.getAdressName(VersAdressNr, Info, True, False, False).Replace(vbNewLine, ", ")
								DruckZeile("VersandAnschrift") = funktionen.getAdresse(VersAdressNr, Info, False, False)
							Else
								DruckZeile("VersandAnrede") = ""
								DruckZeile("VersandAnredeKurz") = ""
								DruckZeile("VersandName") = ""
								DruckZeile("VersandAnschrift") = ""
								DruckZeile("HatVersandAdresse") = 0
							End If

							Name = funktionen.getAdressName(AdressNr, Info, True, False, False).Replace(vbNewLine, ", ")
							DruckZeile("Name") = Name

							Anschrift = funktionen.getAdresse(AdressNr, Info, False, False)
							DruckZeile("BeAnschrift") = Anschrift

							Dim BeArtText As String = BeKzToTxtTranslator.GetBeArtText(CInt(rowDrBnTemp("BeArt")))
							With rowDrBnTemp
								Dim objBeBlock, objBeTuer As String
								objBeBlock = ""
								objBeTuer = ""

								' Block, stair and floor are each trimmed and joined with "/", and
								' empty or null parts are left out. Example: block "A", stair "2",
								' door "5" gives "/A/2" and ", Tür: 5".
								If Not IsDBNull(.Item("BeBlock")) Then
									If .Item("BeBlock") <> "" Then
										objBeBlock = objBeBlock & RTrim(.Item("BeBlock")) & "/"
									End If
								End If
								If Not IsDBNull(.Item("BeStiege")) Then
									If .Item("BeStiege") <> "" Then
										objBeBlock = objBeBlock & RTrim(.Item("BeStiege")) & "/"
									End If
								End If
								If Not IsDBNull(.Item("BeStock")) Then
									If .Item("BeStock") <> "" Then
										objBeBlock = objBeBlock & RTrim(.Item("BeStock")) & "/"
									End If
								End If
								If Not IsDBNull(.Item("BeTuerNr")) Then
									If .Item("BeTuerNr") <> "" Then
										If objBeBlock.Length > 0 Then
											objBeTuer = objBeTuer & ", Tür: " & RTrim(.Item("BeTuerNr"))
										Else
											objBeTuer = objBeTuer & " , Tür: " & RTrim(.Item("BeTuerNr"))
										End If
									End If
								End If

								If objBeBlock.Length > 0 And Not objBeBlock.StartsWith("/") Then
									objBeBlock = "/" & objBeBlock
								End If

								If objBeBlock.EndsWith("/") Then
									objBeBlock = objBeBlock.Substring(0, objBeBlock.Length - 1)
								End If

								DruckZeile("BeArt") = BeArtText & " " & .Item("BeStrasse") _
															& objBeBlock _
															& objBeTuer _
															& ", " & RTrim(.Item("BePlz")) _
															& " " & .Item("BeOrt")
							End With

							DruckZeile("Blocküberschrift") = OUT(1, 0) & " " &
								 Format(Datum, "MM.yyyy")

							' The special-charge heading replaces the normal one only when the
							' first output text is the standard notice title.
							If chkSonderVo.Checked = True Then
								If OUT(1, 0) = "Vorschreibung-Verständigung" Then
									DruckZeile("Blocküberschrift") =
									"Sondervorschreibung  für " & Format(Datum, "MM.yyyy")
								End If
							End If


							' FürText is built from the AdressNr column, not the shipping address.
							' When the name is empty, the unit's BnName and optional BnName2 are
							' used instead, one line each.
							If Not IsDBNull(DruckZeile("Name")) Then
								If Trim(DruckZeile("Name").ToString).Length > 0 Then DruckZeile("FürText") = OUT(39, 0) & " " &
								funktionen.getAdressName(CType(rowDrBnTemp("AdressNr"), Integer), Info, True, False, False)
							Else

								DruckZeile("Name") = ""
							End If

							If DruckZeile("Name").ToString = "" Then
								DruckZeile("FürText") = OUT(39, 0) & " " & rowDrBnTemp("BnName")
								If (Not IsDBNull(rowDrBnTemp("BnName2"))) And RTrim(CType(rowDrBnTemp("BnName2"), String)) <> "" Then
									DruckZeile("FürText") += vbNewLine & OUT(39, 0) & " " & rowDrBnTemp("BnName2")
								End If

							End If


							TextZeile = ÜbergabeTabelleUnten.NewRow

							' Extra texts kept for this unit are appended after the lower text
							' part, each framed by line breaks.
							Dim dictArrBnZusatzTextID As Dictionary(Of Integer, String) = funktionen.GetZusatzTexteFürBn(Info.HvDbPfadMand, ObjNr, BeNr, BnNr, True)
							'ab hier Zusatztext aus Büro nach Master-Text hinzufügen
							For Each strZusatz As String In dictArrBnZusatzTextID.Values
								TextTeil2 &= vbNewLine & strZusatz & vbNewLine
							Next
							TextZeile("TextTeil2") = TextTeil2
							DruckZeile("DruckIndex") = DruckIndex
							TextZeile("DruckIndex") = DruckIndex

							Dim qrBildPfad As String = ""
							Dim QrBnRefNrIban As String = ""

							DruckZeile("QrBildPfad") = ""

							' A QR code is only attempted when IBAN printing is on, a payment
							' reference exists and QR printing is enabled.
							If chkIbanDrucken.Checked And DruckZeile("Zahlungsref").ToString.Length > 0 And qrCodeMitDrucken = True Then

								Try
									QrBnRefNrIban = DruckZeile("Zahlungsref").ToString
									' The reference is the text between "Zahlungsreferenz: " and
									' "IBAN"; if "IBAN" is missing, Substring throws and the
									' reference stays empty, so no QR code is made.
									QrBnRefNrIban = QrBnRefNrIban.Substring(QrBnRefNrIban.IndexOf("Zahlungsreferenz: ") + "Zahlungsreferenz: ".Length)
									QrBnRefNrIban = QrBnRefNrIban.Substring(0, QrBnRefNrIban.IndexOf("IBAN"))
									QrBnRefNrIban = Trim(QrBnRefNrIban)
								Catch ex As Exception
									QrBnRefNrIban = ""
								End Try

								If Trim(QrBnRefNrIban).Length > 0 Then

									qrCode = New hvwQrCodeGenerator.QrCodeCreator(ObjData.Rows(0), 0, QrBnRefNrIban)

									' A QR image path is set only when the object yields an IBAN;
									' otherwise the field stays empty.
									If Not qrCode.Iban Is Nothing AndAlso qrCode.Iban.Length > 0 Then

										qrBildPfad = qrCode.GetQrBildPfad
										DruckZeile("QrBildPfad") = qrBildPfad.Replace("_Code", "")
									End If
								End If
							End If

							ÜbergabeTabelleOben.Rows.Add(DruckZeile)
							ÜbergabeTabelleUnten.Rows.Add(TextZeile)

							' sumPoBtto is reset before the charge rows are built and read
							' afterwards as this unit's amount for the QR code and for blanking
							' the payment reference.
							sumPoBtto = 0

							Dim intZeilenPos As Integer = 0
							With OpData
								If .Rows.Count > 0 Then
									For Each VorschreibzeileDR As DataRow In .Rows

										' DruckIndex ties each charge row to this unit's upper and
										' lower rows, and intZeilenPos gives its position within
										' the unit.
										BeVorschrZeileBilden(rowDrBnTemp, ObjNr, BeNr, BnNr, Datum, Monatsstatus, ObjData.Rows(0)("ObjHvStatusDatum"), intZeilenPos, DruckIndex, bMitSwiftCode)
										intZeilenPos += 1
									Next
								End If
							End With


							' The amount needs a dot as decimal separator, e.g. 123,45 gives
							' "EUR123.45". With no IBAN or a zero amount, the image path is
							' cleared again; qrCode is reset so that the next unit starts without
							' one.
							If Not qrCode Is Nothing Then
								If (Not qrCode.Iban Is Nothing AndAlso qrCode.Iban.Length > 0) And sumPoBtto > 0 Then

									qrCode.BetragAsText = "EUR" & sumPoBtto.ToString.Replace(",", ".")

									qrCode.WarQRErstellungErfolgreich(Info.HvDbPfadTemplate & "\Templates\zahlenMitCode_Rahmen_skaliert.png", True)
								Else
									DruckZeile("QrBildPfad") = ""
								End If
								qrCode = Nothing
							End If

							'optische Anpassungen kurz vor dem Druck.
							If sumPoBtto <= 0 Then
								DruckZeile("Zahlungsref") = ""
							End If

							If Not keinPDFExport Then
								' Variables are cleared and set again for every unit because each
								' PDF is a separate print run with the form's current options.
								Info.ListLabel.Variables.Clear()
								Info.ListLabel.Variables.Add("KeineAnrede", chkKeineAnrede.Checked)
								Info.ListLabel.Variables.Add("Dauerverrechnung", chkTextDauerrechnung.Checked)
								SetDauerrechnungsVariableLL()
								Info.ListLabel.Variables.Add("KeineAdresse", chkKeineAdresse.Checked)
								'ab#1 Text Freitext EDV neu 16.2.2021
								Info.ListLabel.Variables.Add("FreiTextEDVText", inpTextEDV.Text)
								Info.ListLabel.Variables.Add("FreiTextEDV", chkFreiTextEDV.Checked)
								Info.ListLabel.Variables.Add("VerstDatum", inpVerstDatum.Text)
								'bis#1 Text Freitext EDV neu

								Dim strTextZusatz As String = ""
								If chkTextZusatz.Checked Then
									strTextZusatz = "(gilt als Zusatz zum Vertrag)"
								End If

								If chkKeinVertretenDurch.Checked = False Then
									vertretenDurch = OUT(2, 0) & ":"
								Else
									vertretenDurch = ""
								End If
								Dim iKopfIndex As Integer = -1
								' The letterhead uses the entry under key 0 if the dictionary has
								' one, otherwise -1.
								If Not briefKopfDict Is Nothing AndAlso briefKopfDict.Count > 0 Then
									iKopfIndex = briefKopfDict(0)
								End If
								funktionen.ErstelleMandantenAnschrift(Info, vertretenDurch, Nothing, strTextZusatz, chkKeineAdresse.Checked, False, 14.5, 198.76, iKopfIndex)
								funktionen.SetFirmenLogo(Info, briefKopfDict, mitFirmenLogo, 0)
								Application.DoEvents()
								' A new DataSet per unit holds the three transfer tables; the
								' relations on DruckIndex let the report find the charges and
								' lower text of each upper row, and they are created without
								' constraints.
								Tabellen = New DataSet
								Tabellen.Tables.Add(ÜbergabeTabelleOben)
								Tabellen.Tables.Add(ÜbergabeTabelleVo)
								Tabellen.Tables.Add(ÜbergabeTabelleUnten)
								Tabellen.Relations.Add("Verbindung1", ÜbergabeTabelleOben.Columns("DruckIndex"), ÜbergabeTabelleVo.Columns("DruckIndex"), False)
								Tabellen.Relations.Add("Verbindung2", ÜbergabeTabelleOben.Columns("DruckIndex"), ÜbergabeTabelleUnten.Columns("DruckIndex"), False)
								Info.ListLabel.SetDataBinding(Tabellen)
								Application.DoEvents()

								Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "Verständigung Hoch" & ".lst"

								' The per-client PDF folder is created on first use.
								If Not Directory.Exists(funktionen.getDatPath() & "PDF\" & Info.MandantNummer & "\") Then
									Directory.CreateDirectory(funktionen.getDatPath() & "PDF\" & Info.MandantNummer & "\")
								End If
								lblProgress.Text = "Exportiere PDF..." & funktionen.FormatObjBeBn(ObjNr, BeNr, BnNr, "-", 0)
								Try
									Dim PrintDialog1 As New hvwPrintDialog
									PrintDialog1.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
									PrintDialog1.bInDokuSpeichern = DokuVerw
									PrintDialog1.intArt = 3
									PrintDialog1.ObjNr = CInt(rowDrBnTemp("BeObjNr"))
									PrintDialog1.BeNr = CInt(rowDrBnTemp("BeBeNr"))
									PrintDialog1.BnNr = CInt(rowDrBnTemp("BnBnNr"))

									' The file name carries the unit and the period, e.g.
									' "_03_2024.pdf" for March 2024, so each unit and month gets
									' its own file.
									Dim Reportname As String = "Verst_" & funktionen.FormatObjBeBn(ObjNr, BeNr, BnNr, "-", 0) & "_" & (Format(Datum, "MM_yyyy")) & ".pdf"
									PrintDialog1.DirectPDF(Reportname, False)
									PrintDialog1.Dispose()

									Dim m_BnObj As New clsMailversandTabelle.BnObjekt

									m_BnObj.ObjNr = CInt(rowDrBnTemp("BeObjNr"))
									m_BnObj.BeNr = CInt(rowDrBnTemp("BeBeNr"))
									m_BnObj.BnNr = CInt(rowDrBnTemp("BnBnNr"))
									m_BnObj.AdrNr = AdressNr
									m_BnObj.Name = Name

									'Mailversand berücksichtigen
									If Not IsDBNull(rowDrBnTemp("BnEmailVersandJN")) Then
										If rowDrBnTemp("BnEmailVersandJN") = 0 Then
											m_BnObj.MailVersand = False
										Else
											m_BnObj.MailVersand = True
										End If
									Else
										m_BnObj.MailVersand = False
									End If


									' Printing is logged for mail only when mail sending is not
									' turned off and the mail table exists.
									If Not bKeinMailVersand And Not IsNothing(MailversandTable) Then
										MailversandTable.ProtokolliereDruck(m_BnObj, Reportname, DruckIndex, 1, -1)
									End If
								Catch ex As Exception
									err.ProgrammName = "frmVerständigung (Vorschreibung), in TabelleFüllen Aufruf DirectPDF"
									err.VbStandardFehler(ex)
								End Try
							End If


							' The tmpDruck tables collect all units of the run, while the transfer
							' tables are emptied so that the next unit's DataSet holds one unit
							' only.
							For i As Integer = 0 To ÜbergabeTabelleOben.Rows.Count - 1
								tmpDruckTabelleOben.ImportRow(ÜbergabeTabelleOben.Rows(i))
							Next
							For i As Integer = 0 To ÜbergabeTabelleVo.Rows.Count - 1
								tmpDruckTabelleVo.ImportRow(ÜbergabeTabelleVo.Rows(i))
							Next
							For i As Integer = 0 To ÜbergabeTabelleUnten.Rows.Count - 1
								tmpDruckTabelleUnten.ImportRow(ÜbergabeTabelleUnten.Rows(i))
							Next
							ÜbergabeTabelleOben.Rows.Clear()
							ÜbergabeTabelleVo.Rows.Clear()
							ÜbergabeTabelleUnten.Rows.Clear()

							' Relations must be removed before the tables, and the tables removed
							' from the DataSet, because a DataTable belongs to one DataSet at a
							' time and cannot be added to the next unit's DataSet otherwise.
							If Not IsNothing(Tabellen) Then
								Tabellen.Relations.Clear()
								Tabellen.Tables.Clear()
								Tabellen.Dispose()
							End If


							' Raised only after a unit is printed, so DruckIndex stays unique
							' across the tmpDruck tables.
							DruckIndex += 1


						End If
					End If

				End If
			Next

		Catch ex As Exception
			' Any error not caught inside the loop ends the whole run, and units already processed
			' keep their copied rows.
			err.ProgrammName = "frmVerständigung, in TabelleFüllen"
			err.VbStandardFehler(ex)
		End Try

	End Sub
#End Region


End Class
