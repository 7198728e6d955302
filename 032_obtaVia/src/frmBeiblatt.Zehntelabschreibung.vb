' Builds the yearly depreciation lines for expense types 3, 1 and 4 of one object: each yearly sum
' is split into tenths or AfA fractions and then into one owner's share. The ZehntelAbschrZeilen*
' loops load the object's yearly sums and check each year against the owner's J/N flag via
' HeBeiblJahresDatenSelect. The *ZehntelAbschrZeile methods then either add the share to
' HeSummen.HeZehntelAbschrSumme or append a printable row to ÜbergabeTabelleHe. All of them share
' form state: the ObData* tables, HeSummen, ObjSummen and the billing dates in inpAbrBisDatum and
' inpAbrVonDatum. NeueHeInstandsUpdaten writes back the owner's type-2 row for the billing year,
' and ObjektHeSelect loads the owners.
Option Strict Off
Option Explicit On

Imports hvwDBCon
Imports quariRa

Partial Public Class frmBeiblatt
	Inherits hvwStandardForm
	
	''' <summary>
	''' Holds only the result of the latest HeBeiblJahresDatenSelect query; each call overwrites it.
	''' </summary>
	Private HeBeiblData As DataTable

	''' <summary>
	''' Handles one type-3 yearly sum for one owner. The ObRow amount is split into ten equal parts
	''' and weighted by the owner's share of the type-3 divisor for that year.
	''' </summary>
	Private Sub InstandhZehntelAbschrZeile(ObRow As DataRow, HeRow As DataRow, NurRücklagenAddieren As Boolean)
		
		Try 
			
			Dim ZehntelJahresBetrag As Decimal
			Dim AnteilBetrag As Decimal
			Dim JahrFür10Telnam As Integer
			
			With ObRow
				
				' The sign is flipped and the result is rounded to two decimals through a format
				' string, e.g. a BeiblBetrag of 1234.56 gives -123.46.
				ZehntelJahresBetrag = CDec(Format(-.Item("BeiblBetrag") / 10, "0.00"))
				
				' The divisor is stored in ObjSummen, so it stays available after the call; it
				' depends on object, type 3 and the sum's year.
				ObjSummen.ObjSummeHeAnteile = TeilerHeAnteile(CInt(HeRow.Item("HeObjNr")), 3, CInt(ObRow.Item("BeiblJahr")))
				
				' Example: -123.46 * 250 shares / 1000 total gives -30.865, which is stored as two
				' decimals.
				AnteilBetrag = CDec(Format(ZehntelJahresBetrag * HeRow.Item("HeAnteile") / ObjSummen.ObjSummeHeAnteile, "0.00"))
				
				' In reserves-only mode the share is only accumulated and the method leaves early,
				' so no report row is added and HeKontrollListeSumme is not touched.
				If NurRücklagenAddieren Then 
					
					HeSummen.HeZehntelAbschrSumme = HeSummen.HeZehntelAbschrSumme + AnteilBetrag
					Exit Sub
					
				Else 
					
                    HeSummen.HeKontrollBetr += AnteilBetrag
                    ' Ordinal of the current tenth, e.g. billing year 2020 and sum year 2015 give
                    ' the 6th tenth.
                    JahrFür10Telnam = CInt(CDate(inpAbrBisDatum.Text).Year - .Item("BeiblJahr") + 1)
					
					' In DruckAdresseAlle mode only owners whose AdrNr equals DruckAdrNr get a
					' row; every other mode adds a row for each owner.
					If (Auswahl.AuswahlArt = Auswahl.EAuswahlArt.DruckAdresseAlle And HeRow.Item("AdrNr") = DruckAdrNr) Or Not Auswahl.AuswahlArt = Auswahl.EAuswahlArt.DruckAdresseAlle Then
						
						Dim NeueZeileHe As DataRow
						NeueZeileHe = ÜbergabeTabelleHe.NewRow
						
						
						' The key is object number and owner number, each padded to five digits,
						' e.g. 12 and 3 give "0001200003".
						NeueZeileHe.Item("ObjHeNr") = Format(HeRow.Item("HeObjNr"), "00000") & Format(HeRow.Item("HeHeNr"), "00000")
						NeueZeileHe.Item("Bezeichnung") = JahrFür10Telnam & ". Zehntel d.Instandhaltung " & .Item("BeiblJahr")
						NeueZeileHe.Item("ObjSumme") = ZehntelJahresBetrag
						' The share is shown as a percentage with four decimals, e.g. 250/1000
						' gives "25.0000".
						NeueZeileHe.Item("Anteile") = Format(HeRow.Item("HeAnteile") / ObjSummen.ObjSummeHeAnteile * 100, "#0.0000")
						NeueZeileHe.Item("AnteilBetrag") = AnteilBetrag
						NeueZeileHe.Item("ZeileKZ") = ZeileKZ.ZehntelZeile
						
						If Auswahl.AuswahlArt = Auswahl.EAuswahlArt.DruckAdresseAlle Then
							NeueZeileHe.Item("AdrNr") = DruckAdrNr
						End If
						ÜbergabeTabelleHe.Rows.Add(NeueZeileHe)
					End If
					
				End If 
				
                ' The check-list total is only reached in full mode, because reserves-only mode
                ' has already exited.
                If optKontrolliste.Checked = True Then
                    HeSummen.HeKontrollListeSumme += AnteilBetrag
                End If
			End With
			
		Catch E As System.Exception
			
			err.ProgrammName = "frmBeiblatt, in InstandHZehntelAbschrZeile"
			err.VbStandardFehler(E)
			
		End Try 
		
	End Sub
	
	''' <summary>
	''' Loads the object's type-3 yearly sums for the ten years ending with the billing year into
	''' ObDataInstandh, e.g. 2011 to 2020 for a billing date in 2020.
	''' </summary>
	Private Sub ObjSelectInstandh(ObjRow As DataRow)
		
		Try 
			
			Dim AbrBisJJJJ10 As Integer
			Dim AbrBisJJJJ As Integer
			
            AbrBisJJJJ10 = CDate(inpAbrBisDatum.Text).Year - 10 + 1
            AbrBisJJJJ = CDate(inpAbrBisDatum.Text).Year
            ObDataInstandh = ObConInstandh.abfrageAusführen("SELECT * from ObjBeiblJahresSummen WHERE BeiblObjNr = " & ObjRow.Item("ObjNummer") & " AND BeiblAufwArt = " & 3 & " AND BeiblJahr BETWEEN " & AbrBisJJJJ10 & " AND " & AbrBisJJJJ)
			
		Catch E As System.Exception
			
			err.ProgrammName = "frmBeiblatt, in ObjSelectInstandH"
			err.VbStandardFehler(E)
			
		End Try 
		
	End Sub
	
	''' <summary>
	''' Goes through the object's type-4 yearly sums and emits a line for each eligible year.
	''' Eligibility uses the row's BeiblAfaJahre as the window length, or 15 when it is empty.
	''' </summary>
	Private Sub ZehntelAbschrZeilenHerstellaufw(HeRow As DataRow, ObjRow As DataRow, NurRücklagenAddieren As Boolean)
		
		Try 
			
			Dim JNwerte As String
			
			ObjSelectHerstaufw(ObjRow)
			
			' With no yearly sums there is nothing to depreciate.
			If ObDataHerst.Rows.Count = 0 Then 
				Exit Sub
			End If 
			
			For Each ObRow As DataRow In ObDataHerst.Rows
				
				With ObRow
					
					' Years with a zero amount are skipped entirely.
					If .Item("BeiblBetrag") <> 0 Then 
						
						' The billing year's own sum is skipped unless HeHerstAufwAktivSch was
						' set, for example by InsthInstsHerstJN_10_Ermitteln.
						If .Item("BeiblJahr") = CDate(inpAbrBisDatum.Text).Year And Not HeSummen.HeHerstAufwAktivSch Then 
						Else 
							
							JNwerte = HeBeiblJahresDatenSelect(HeRow, 4, CInt(.Item("BeiblJahr")), If(IsDBNull(.Item("BeiblAfaJahre")), 15, CInt(.Item("BeiblAfaJahre"))))
							
							' Only "J" qualifies here, while the type-1 loop also accepts "A". An
							' empty result from a failed lookup qualifies in neither.
							If JNwerte = "J" Then 
								HerstAufwZehntelAbschrZeile(ObRow, HeRow, NurRücklagenAddieren)
							End If 
							
						End If 
						
					End If 
					
				End With 'ObRow
				
			Next ObRow
			
		Catch E As System.Exception
			
			err.ProgrammName = "frmBeiblatt, in ZehntelAbschrZeilenHerstellaufw"
			err.VbStandardFehler(E)
			
		End Try 
		
	End Sub
	
	''' <summary>
	''' Like the type-3 line, but the amount is divided by the row's BeiblAfaJahre instead of always
	''' by ten, and the label names that fraction.
	''' </summary>
	Private Sub HerstAufwZehntelAbschrZeile(ObRow As DataRow, HeRow As DataRow, NurRücklagenAddieren As Boolean)
		
		Try 
			
			Dim Zehntel As String
			Dim ZehntelJahresBetrag As Decimal
			Dim AnteilBetrag As Decimal
			Dim JahrFür10Telnam As Integer
			
			
			With ObRow
				
				' A missing AfA period is set to 15 and written back to the database through
				' ObConHerst, so later runs see the stored value.
				If IsDBNull(.Item("BeiblAfaJahre")) Then 
					.Item("BeiblAfaJahre") = 15
					BindingContext(ObDataHerst).EndCurrentEdit()
					
					ObConHerst.update()
				End If 
				
				' An AfA period of zero means no depreciation; it also avoids dividing by zero
				' below.
				If .Item("BeiblAfaJahre") = 0 Then 
					Exit Sub
				End If 
				
				If .Item("BeiblAfaJahre") = 10 Then 
					Zehntel = "Zehntel"
				Else 
					' Example: 15 years gives the label part "15tel".
					Zehntel = .Item("BeiblAfaJahre") & "tel"
				End If 
				
				' Example: a BeiblBetrag of 15000 over 15 years gives -1000.00 per year.
				ZehntelJahresBetrag = CDec(Format(-.Item("BeiblBetrag") / .Item("BeiblAfaJahre"), "0.00"))
				
				ObjSummen.ObjSummeHeAnteile = TeilerHeAnteile(CInt(HeRow.Item("HeObjNr")), 4, CInt(ObRow.Item("BeiblJahr")))
				
				AnteilBetrag = CDec(Format(ZehntelJahresBetrag * HeRow.Item("HeAnteile") / ObjSummen.ObjSummeHeAnteile, "0.00"))
				
				If NurRücklagenAddieren Then 
					
					HeSummen.HeZehntelAbschrSumme = HeSummen.HeZehntelAbschrSumme + AnteilBetrag
					Exit Sub
					
				Else 
                    HeSummen.HeKontrollBetr += AnteilBetrag
                    ' The ordinal counts billing years since the sum's year, e.g. 2020 - 2012 + 1
                    ' gives "9. 15tel Herstellaufwand 2012".
                    JahrFür10Telnam = CInt(CDate(inpAbrBisDatum.Text).Year - .Item("BeiblJahr") + 1)
					
					If (Auswahl.AuswahlArt = Auswahl.EAuswahlArt.DruckAdresseAlle And HeRow.Item("AdrNr") = DruckAdrNr) Or Not Auswahl.AuswahlArt = Auswahl.EAuswahlArt.DruckAdresseAlle Then
						
						Dim NeueZeileHe As DataRow
						NeueZeileHe = ÜbergabeTabelleHe.NewRow
						
						
						NeueZeileHe.Item("ObjHeNr") = Format(HeRow.Item("HeObjNr"), "00000") & Format(HeRow.Item("HeHeNr"), "00000")
						NeueZeileHe.Item("Bezeichnung") = JahrFür10Telnam & ". " & Zehntel & " Herstellaufwand " & .Item("BeiblJahr")
						NeueZeileHe.Item("ObjSumme") = ZehntelJahresBetrag
						NeueZeileHe.Item("Anteile") = Format(HeRow.Item("HeAnteile") / ObjSummen.ObjSummeHeAnteile * 100, "#0.0000")
						NeueZeileHe.Item("AnteilBetrag") = AnteilBetrag
						NeueZeileHe.Item("ZeileKZ") = ZeileKZ.ZehntelZeile
						
						If Auswahl.AuswahlArt = Auswahl.EAuswahlArt.DruckAdresseAlle Then
							NeueZeileHe.Item("AdrNr") = DruckAdrNr
						End If
						ÜbergabeTabelleHe.Rows.Add(NeueZeileHe)
					End If
					
				End If 
				
                If optKontrolliste.Checked = True Then
                    HeSummen.HeKontrollListeSumme += AnteilBetrag
                End If
			End With 'ObRow
			
		Catch E As System.Exception
			
			err.ProgrammName = "frmBeiblatt, in HerstAufwZehntelAbschrZeile"
			err.VbStandardFehler(E)
			
		End Try 
		
	End Sub
	
	''' <summary>
	''' Goes through the object's type-1 yearly sums within the ten-year window of
	''' ObjSelectGrossrep. BeiblAfaJahre, defaulting to 10, only sets the eligibility window; the
	''' amount itself is always split into tenths.
	''' </summary>
	Private Sub ZehntelAbschrZeilenGrossrep(HeRow As DataRow, ObjRow As DataRow, NurRücklagenAddieren As Boolean)
		
		Try 
			
			Dim Zehntel As Integer
			Dim JNwerte As String
			
			ObjSelectGrossrep(ObjRow)
			
			For Each ObRow As DataRow In ObDataGross.Rows
				
				With ObRow
					
					If .Item("BeiblBetrag") <> 0 Then 
						
						' As for type 4, the billing year's own sum counts only when
						' HeGrossrepAktivSch is set.
						If .Item("BeiblJahr") = CDate(inpAbrBisDatum.Text).Year And Not HeSummen.HeGrossrepAktivSch Then 
						Else 
							
							If IsDBNull(.Item("BeiblAfaJahre")) Then 
								Zehntel = 10
							Else 
								Zehntel = CInt(.Item("BeiblAfaJahre"))
							End If 
							JNwerte = HeBeiblJahresDatenSelect(HeRow, 1, CInt(.Item("BeiblJahr")), Zehntel)
							
							' Both "J" and "A" flags lead to a line here.
							If JNwerte = "J" Or JNwerte = "A" Then 
								GrossrepZehntelAbschrZeile(ObRow, HeRow, NurRücklagenAddieren)
							End If 
							
						End If 
					End If 
					
					'UPGRADE_WARNING: DoEvents hat eine neue Verhaltensweise. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
					System.Windows.Forms.Application.DoEvents()
				End With 'ObRow
				
			Next ObRow
			
		Catch E As System.Exception
			
			err.ProgrammName = "frmBeiblatt, in ZehntelAbschrZeilenGrossrep"
			err.VbStandardFehler(E)
			
		End Try 
		
	End Sub
	
	''' <summary>
	''' Same calculation as the type-3 line, but with the type-1 divisor and label. The check-list
	''' addition sits outside the With block, but reserves-only mode still skips it through Exit
	''' Sub.
	''' </summary>
	Private Sub GrossrepZehntelAbschrZeile(ObRow As DataRow, HeRow As DataRow, NurRücklagenAddieren As Boolean)
		
		Try 
			
			Dim ZehntelJahresBetrag As Decimal
			Dim AnteilBetrag As Decimal
			Dim JahrFür10Telnam As Integer
			
			With ObRow
				
				' The amount is always divided by ten, whatever BeiblAfaJahre holds.
				ZehntelJahresBetrag = CDec(Format(-.Item("BeiblBetrag") / 10, "0.00"))
				
				ObjSummen.ObjSummeHeAnteile = TeilerHeAnteile(CInt(HeRow.Item("HeObjNr")), 1, CInt(ObRow.Item("BeiblJahr")))
				
				AnteilBetrag = CDec(Format(ZehntelJahresBetrag * HeRow.Item("HeAnteile") / ObjSummen.ObjSummeHeAnteile, "0.00"))
				
				If NurRücklagenAddieren Then 
					
					HeSummen.HeZehntelAbschrSumme = HeSummen.HeZehntelAbschrSumme + AnteilBetrag
					Exit Sub
					
				Else 
                    HeSummen.HeKontrollBetr += AnteilBetrag
                    JahrFür10Telnam = CInt(CDate(inpAbrBisDatum.Text).Year - .Item("BeiblJahr") + 1)
					
					If (Auswahl.AuswahlArt = Auswahl.EAuswahlArt.DruckAdresseAlle And HeRow.Item("AdrNr") = DruckAdrNr) Or Not Auswahl.AuswahlArt = Auswahl.EAuswahlArt.DruckAdresseAlle Then
						
						Dim NeueZeileHe As DataRow
						NeueZeileHe = ÜbergabeTabelleHe.NewRow
						
						NeueZeileHe.Item("ObjHeNr") = Format(HeRow.Item("HeObjNr"), "00000") & Format(HeRow.Item("HeHeNr"), "00000")
						NeueZeileHe.Item("Bezeichnung") = JahrFür10Telnam & ". Zehntel d.Grossreparatur " & .Item("BeiblJahr")
						NeueZeileHe.Item("ObjSumme") = ZehntelJahresBetrag
						NeueZeileHe.Item("Anteile") = Format(HeRow.Item("HeAnteile") / ObjSummen.ObjSummeHeAnteile * 100, "#0.0000")
						NeueZeileHe.Item("AnteilBetrag") = AnteilBetrag
						NeueZeileHe.Item("ZeileKZ") = ZeileKZ.ZehntelZeile
						
						If Auswahl.AuswahlArt = Auswahl.EAuswahlArt.DruckAdresseAlle Then
							NeueZeileHe.Item("AdrNr") = DruckAdrNr
						End If
						ÜbergabeTabelleHe.Rows.Add(NeueZeileHe)
					End If
					
				End If 
				
			End With 'ObRow
			
			If optKontrolliste.Checked = True Then
				HeSummen.HeKontrollListeSumme += AnteilBetrag
			End If
		Catch E As System.Exception
			
			err.ProgrammName = "frmBeiblatt, in GrossrepZehntelAbschrZeile"
			err.VbStandardFehler(E)
			
		End Try 
		
	End Sub
	
	''' <summary>
	''' Loads the type-1 yearly sums for the ten years ending with the billing year into
	''' ObDataGross, which ZehntelAbschrZeilenGrossrep then iterates.
	''' </summary>
	Private Sub ObjSelectGrossrep(ObjRow As DataRow)
		
		Try 
			
			Dim AbrBisJJJJ10 As Integer
			Dim AbrBisJJJJ As Integer
			
            AbrBisJJJJ10 = CDate(inpAbrBisDatum.Text).Year - 10 + 1
            AbrBisJJJJ = CDate(inpAbrBisDatum.Text).Year
            ObDataGross = ObConGross.abfrageAusführen("SELECT * from ObjBeiblJahresSummen WHERE BeiblObjNr = " & ObjRow.Item("ObjNummer") & " AND BeiblAufwArt = " & 1 & " AND BeiblJahr BETWEEN " & AbrBisJJJJ10 & " AND " & AbrBisJJJJ)
			
		Catch E As System.Exception
			
			err.ProgrammName = "frmBeiblatt, in ObjSelectGrossrep"
			err.VbStandardFehler(E)
			
		End Try 
		
	End Sub

    ''' <summary>
    ''' Keeps exactly one type-2 row per object, owner and billing year in HeBeiblJahresDaten in
    ''' step with HeSummen.HeAufwInstands. The amount is stored with its sign flipped.
    ''' </summary>
    Private Sub NeueHeInstandsUpdaten(ObjRow As DataRow, HeRow As DataRow)
        Try
            'wird vor dem Bild beiblatt aufgerufen um die Instandh.aufwand zu ermitteln
            'Update der rückgelegten Rücklagen
            Dim AbrBisJJJJ As Integer
            AbrBisJJJJ = CDate(inpAbrBisDatum.Text).Year

            HeBeiblDataRückl = HeBeiblConRückl.abfrageAusführen("SELECT * from HeBeiblJahresDaten WHERE HeBeiblObjNr = " & ObjRow.Item("ObjNummer") & " AND HeBeiblHeNr = " & HeRow.Item("HeHeNr") & " AND HeBeiblAufwArt = " & 2 & " AND HeBeiblJahr = " & AbrBisJJJJ)
            ' A newly created row always receives the negated amount and the flag "A". An existing
            ' row gets the amount only when HeInstandsAktivSch is set, and zero otherwise.
            If HeBeiblDataRückl.Rows.Count = 0 Then
                'rückstellung wurde vorher nicht gelöscht, da sie nicht existierte
                Dim neueZeileOb As DataRow = HeBeiblDataRückl.NewRow()
                With neueZeileOb
                    .Item("HeBeiblObjNr") = ObjRow.Item("ObjNummer")
                    .Item("HeBeiblHeNr") = HeRow.Item("HeHeNr")
                    .Item("HeBeiblAufwArt") = 2
                    .Item("HeBeiblBetrag") = -HeSummen.HeAufwInstands
                    .Item("HeBeiblJN") = "A"
                    .Item("HeBeiblJahr") = AbrBisJJJJ
                    .Item("HeBeiblBetrag2") = 0
                End With
                HeBeiblDataRückl.Rows.Add(neueZeileOb)
            Else
                With HeBeiblDataRückl.Rows(0)
                    If HeSummen.HeInstandsAktivSch Then
                        .Item("HeBeiblBetrag") = -HeSummen.HeAufwInstands
                        .Item("HeBeiblBetrag2") = 0
                    Else
                        .Item("HeBeiblBetrag") = 0
                        .Item("HeBeiblBetrag2") = 0
                    End If
                End With
            End If
            ' Pending edits are committed before update so that the new or changed row is written
            ' to the database.
            BindingContext(HeBeiblDataRückl).EndCurrentEdit()
            HeBeiblConRückl.update()

        Catch E As System.Exception
            err.ProgrammName = "frmBeiblatt, in NeueHeInstandSUpdaten"
            err.VbStandardFehler(E)
        End Try
    End Sub
	
	''' <summary>
	''' Sets the owner's type-3 (10-year) and type-4 (15-year) flags for the billing year. When a
	''' flag is "J" and the matching expense is nonzero, the object and owner active switches are
	''' set. These switches are only ever set to True here, never cleared.
	''' </summary>
	Private Sub InsthInstsHerstJN_10_Ermitteln(HeRow As DataRow, AbrBisJJJJ As Integer)
		
		Try 
			
			HeSummen.HeInstandhJN_10 = HeBeiblJahresDatenSelect(HeRow, 3, AbrBisJJJJ, 10)
			
			If HeSummen.HeInstandhJN_10 = "J" And HeSummen.HeAufwInstandh <> CDec(0) Then 
				ObjSummen.ObjInstandhAktivSch = True
				HeSummen.HeInstandhAktivSch = True
			End If 
			
			HeSummen.HeHerstellJN_15 = HeBeiblJahresDatenSelect(HeRow, 4, AbrBisJJJJ, 15)
			
			If HeSummen.HeHerstellJN_15 = "J" And HeSummen.HeAufwHerstAufw <> CDec(0) Then 
				ObjSummen.ObjHerstAufwAktivSch = True
				HeSummen.HeHerstAufwAktivSch = True
			End If 
			
		Catch E As System.Exception
			
			err.ProgrammName = "frmBeiblatt, in InsthInstsHerstJN_10_Ermitteln"
			err.VbStandardFehler(E)
			
		End Try 
		
	End Sub
	
	''' <summary>
	''' Returns the owner's stored HeBeiblJN flag for one type and year. It returns "N" when no row
	''' exists or when the year lies outside the window of SelectJJAnzahl years, and "" after an
	''' error.
	''' </summary>
	Private Function HeBeiblJahresDatenSelect(HeRow As DataRow, SelectAufwArt As Integer, SelectJJJJ As Integer, SelectJJAnzahl As Integer, Optional AnzJahre As Integer = 0) As String
		
		Try 
			
			If AnzJahre = 0 Then 
				AnzJahre = 10
			End If 
			
			Dim JahresDatenJN As String
			JahresDatenJN = ""
			
            ' Only the first matching row is read; further rows for the same key are ignored.
            HeBeiblData = HeBeiblCon.abfrageAusführen("SELECT HeBeiblJN " & " FROM HeBeiblJahresDaten " & " WHERE HeBeiblObjNr = " & HeRow.Item("HeObjNr") & " AND HeBeiblHeNr = " & HeRow.Item("HeHeNr") & " AND HeBeiblAufwArt = " & SelectAufwArt & " AND HeBeiblJahr = " & SelectJJJJ)
			
			If HeBeiblData.Rows.Count = 0 Then 
				JahresDatenJN = "N"
			Else 
				With HeBeiblData.Rows(0)
					JahresDatenJN = .Item("HeBeiblJN")
				End With 'HeBeiblData.Rows
			End If 
			
			'hat die Person die vor dem SelectJahr noch frei OK
			If DateDiff(DateInterval.Year, CDate("01.01." & SelectJJJJ), CDate("01." & inpAbrBisDatum.Text)) > SelectJJAnzahl - 1 Then 
				JahresDatenJN = "N"
			End If 
			
			HeBeiblJahresDatenSelect = JahresDatenJN
        Catch E As System.Exception
			
			err.ProgrammName = "frmBeiblatt, in HeBeiblJahresDatenSelect"
			err.VbStandardFehler(E)
			
			' An empty result matches neither "J" nor "A" in the callers, so a failed lookup
			' produces no line.
			HeBeiblJahresDatenSelect = ""
			
		End Try 
		
	End Function
	
	''' <summary>
	''' Loads into HeData the owners of the object whose period covers the billing range. HeBisDatum
	''' must be 0 or no earlier than the last day of the billing end month, and HeAbDatum must be no
	''' later than the billing start date.
	''' </summary>
	Private Sub ObjektHeSelect(Pr_ObjNr As String)
		
		Try 
			
            HeData = HeCon.abfrageAusführen("SELECT * FROM HauseigentümerDaten WHERE  HeObjNr = " & Pr_ObjNr & " AND (HeBisDatum=0 or HeBisDatum >= datevalue('" & funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text)) & "') ) AND HeAbDatum <= datevalue('" & CDate(inpAbrVonDatum.Text) & "') ")
			
		Catch E As System.Exception
			
			err.ProgrammName = "frmBeiblatt, in ObjektHeSelect"
			err.VbStandardFehler(E)
			
		End Try 
		
	End Sub
End Class
