' Turns one HE (a HeRow, with its object row) into the print lines of the Beiblatt and appends
' them to the shared ÜbergabeTabelleHe, tagged with ZeileKZ.Buchungen or ZeileKZ.Afa.
' HeBuchungsstoffZeilen has HeBuchungenSelect fill HbData with the HE's period bookings, turns
' each into a line, and adds its signed amount to HeSummen.HeKontrollBetr. AfaZeilen writes the
' depreciation block from values already held in HeSummen and ObjSummen, and then subtracts
' HeAfaBetr from that same control sum. AuflösRückl walks the reserve rows that HeSelectRückl
' provides and hands the qualifying ones to AuflösRücklZeile_Update. When the selection type is
' Mieter, lines are written only for the HE whose AdrNr equals DruckAdrNr, and they carry that
' AdrNr.
Imports quariRa
Imports hvwDBCon
Imports JetOleDb
Imports eAuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt

Partial Public Class frmBeiblatt
   Inherits quariRa.hvwStandardForm

   ''' <summary>
   ''' Reserve rows for the current HE; AuflösRückl reads them right after calling HeSelectRückl and
   ''' expects columns HeBeiblBetrag, HeBeiblJN and HeBeiblJahr.
   ''' </summary>
   Private HeBeiblDataRückl As DataTable
   ''' <summary>
   ''' Bookings of the current HE as loaded by HeBuchungenSelect; it is replaced by an empty table
   ''' when the query fails, so the loop in HeBuchungsstoffZeilen then adds nothing.
   ''' </summary>
   Private HbData As DataTable
   ''' <summary>
   ''' Set to False at the start of every AuflösRückl run.
   ''' </summary>
   Private RücklAuflösungBeendet As Boolean


#Region "Sub procedures"

   ''' <summary>
   ''' Adds one ZeileKZ.Buchungen line per booking and keeps the control sum in step with every
   ''' booking read. HeBuchungenSelect must run first, because the loop reads the HbData it fills.
   ''' </summary>
   Private Sub HeBuchungsstoffZeilen(ByVal HeRow As DataRow)
      'Bearbeitet Zeilen mit Buchungen, Forderungen, Verbindl., etc.
      Try
         'Buchungen des aktuellen HE lesen
         HeBuchungenSelect(HeRow)
         For Each HbRow As DataRow In HbData.Rows
            With HbRow
               ' And binds tighter than Or, so this reads (not Mieter) Or (Mieter And AdrNr
               ' matches): with any other selection type every HE is printed, and with Mieter only
               ' the HE of the printed address is.
               If Auswahl.AuswahlArt <> eAuswahlArt.Mieter Or Auswahl.AuswahlArt = eAuswahlArt.Mieter And HeRow("AdrNr") = DruckAdrNr Then
               ' ObjHeNr is object number and HE number, each padded to five digits. For example,
               ' object 12 and HE 3 give "0001200003".
               Dim ÜbergabeZeileRow As DataRow = ÜbergabeTabelleHe.NewRow
               ÜbergabeZeileRow("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
               ÜbergabeZeileRow("Bezeichnung") = Format(.Item("HbDatum"), "dd.MM.yyyy") & vbTab & .Item("HbText1")
               ÜbergabeZeileRow("ObjSumme") = ""
               ÜbergabeZeileRow("Anteile") = ""
               ÜbergabeZeileRow("AnteilBetrag") = .Item("HbBetrag") * .Item("HbSHVorzeichen")
               ÜbergabeZeileRow("ZeileKZ") = ZeileKZ.Buchungen
               If Auswahl.AuswahlArt = eAuswahlArt.Mieter Then
                  ÜbergabeZeileRow("AdrNr") = DruckAdrNr
               End If
               ÜbergabeTabelleHe.Rows.Add(ÜbergabeZeileRow)
               End If
               ' This sits outside the filter, so the control sum also counts bookings of HEs that
               ' were not printed. HbSHVorzeichen carries the sign, so a booking of 100 with sign
               ' -1 adds -100.
               HeSummen.HeKontrollBetr += (.Item("HbBetrag") * .Item("HbSHVorzeichen"))
            End With

            ' Lets the form process window messages between rows, so the UI keeps responding
            ' during long runs.
            Windows.Forms.Application.DoEvents()
         Next
      Catch ex As Exception
         ' Names the failing routine for the shared error handler. The rows added before the error
         ' stay in ÜbergabeTabelleHe.
         err.ProgrammName = "frmBeiblatt, in HeBuchungsstoffZeilen"
         err.VbStandardFehler(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Loads only bookings of this object and HE that are marked for the Beiblatt (HbBeiblKz = 1)
   ''' and whose HbKorrKz is null or blank.
   ''' </summary>
   Private Sub HeBuchungenSelect(ByVal HeRow As DataRow)
      'Buchungen des aktuellen HE lesen
      Try
         ' The date window runs from inpAbrVonDatum to the value of inpAbrBisDatum after
         ' dhLastDayinMonth, with both ends inclusive by Between. The ordering by date, HbBelegNr
         ' and HbNr fixes the print order of the lines.
         HbData = HbCon.abfrageAusführen("SELECT HbDatum, HbBelegNr, HbText1, " & _
                                         "HbBetrag, HbSH, HbBeiblKz, HbSHVorzeichen FROM HeBuchungen " & _
                                         " WHERE HbObjNr = " & HeRow("HeObjNr") & _
                                         " AND HbHeNr = " & HeRow("HeHeNr") & _
                                         " AND HbBeiblKz = 1" & _
                                         " AND ((HbKorrKz) IS NULL " & _
                                         " OR rtrim(HbKorrKz) = '')" & _
                                         " AND (HbDatum " & _
                                         "Between datevalue('" & CDate(inpAbrVonDatum.Text) & "') " & _
                                         "AND datevalue('" & dhLastDayinMonth(CDate(inpAbrBisDatum.Text)) & "')) " & _
                                         " ORDER BY HbDatum, HbBelegNr, HbNr  ")
      Catch ex As Exception
         ' An empty table rather than a stale one, so a failed query cannot repeat the previous
         ' HE's bookings.
         HbData = New DataTable
         err.ProgrammName = "frmBeiblatt, in HeBuchungenSelect"
         err.VbStandardFehler(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Writes the AfA block for one HE. In every branch exactly one line carries -HeAfaBetr in
   ''' AnteilBetrag, so the depreciation is counted once in the amount column however many lines
   ''' describe it.
   ''' </summary>
   Private Sub AfaZeilen(ByVal HeRow As DataRow, ByVal ObjRow As DataRow)
      'enthält alle Bearbeitungen von Afa im Heblatt
      Try
         Dim s As String = ""
         Dim AnzMonate As Integer

         ' Same printing filter as for bookings: when it fails no line is written, but the control
         ' sum is still reduced below.
         If Auswahl.AuswahlArt <> eAuswahlArt.Mieter Or
         Auswahl.AuswahlArt = eAuswahlArt.Mieter And HeRow("AdrNr") = DruckAdrNr Then
            With HeRow
               ' HeAfaArt picks the layout: 1 uses the object's Einheitswert and AfA percentage, 2
               ' and 3 use the HE's purchase price, and other values use HeDirektAfaBetr.
               Select Case .Item("HeAfaArt")
                  Case (1) 'AfA wie bei Errichtung
                     With ObjRow
                        Dim ÜbergabeZeileRow As DataRow = ÜbergabeTabelleHe.NewRow
                        ÜbergabeZeileRow("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
                        ÜbergabeZeileRow("Bezeichnung") = "vom Einheitswert: " & .Item("ObjEinhWertAlt")
                        ÜbergabeZeileRow("ObjSumme") = ""
                        ÜbergabeZeileRow("Anteile") = ""
                        ÜbergabeZeileRow("AnteilBetrag") = ""
                        ÜbergabeZeileRow("ZeileKZ") = ZeileKZ.Afa
                        If Auswahl.AuswahlArt = eAuswahlArt.Mieter Then
                           ÜbergabeZeileRow("AdrNr") = DruckAdrNr
                        End If
                        ÜbergabeTabelleHe.Rows.Add(ÜbergabeZeileRow)

                        s = "zum "
                        ' The date is only printed when it is later than 30.12.1899, so a stored
                        ' value of that day or earlier leaves "zum " without a date.
                        If .Item("ObjEinhWertAltDatum") > DateValue("30.12.1899") Then
                           s &= Format(.Item("ObjEinhWertAltDatum"), "dd.MM.yy") & ", "
                        End If
                        ' For example, ObjAfaProz 1.5 gives a label that ends in "Afa-%: 1.50:".
                        s &= "Afa-%: " & Format(.Item("ObjAfaProz"), "0.00") & ":"

                        ' Counts calendar months from the two month numbers only, ignoring years.
                        ' Von January and bis December give 12-1+1 = 12, while von July and bis
                        ' December give 6.
                        AnzMonate = Month(CDate(inpAbrBisDatum.Text)) - Month(CDate(inpAbrVonDatum.Text)) + 1
                        ÜbergabeZeileRow = ÜbergabeTabelleHe.NewRow
                        ' More than six months prints one full line. Six or fewer splits it into
                        ' the annual figure without an amount, followed by a "davon 6/12" line
                        ' that carries HeSummen.ObjAfaZwölftel and the amount.
                        If AnzMonate > 6 Then
                           ÜbergabeZeileRow("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
                           ÜbergabeZeileRow("Bezeichnung") = s
                           ÜbergabeZeileRow("ObjSumme") = ObjSummen.ObjAfa
                           ÜbergabeZeileRow("Anteile") = Format(HeRow("HeAnteile"), "#0.0000")
                           ÜbergabeZeileRow("AnteilBetrag") = -(HeSummen.HeAfaBetr)
                           ÜbergabeZeileRow("ZeileKZ") = ZeileKZ.Afa
                           If Auswahl.AuswahlArt = eAuswahlArt.Mieter Then
                              ÜbergabeZeileRow("AdrNr") = DruckAdrNr
                           End If
                           ÜbergabeTabelleHe.Rows.Add(ÜbergabeZeileRow)

                        Else
                           ÜbergabeZeileRow("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
                           ÜbergabeZeileRow("Bezeichnung") = s
                           ÜbergabeZeileRow("ObjSumme") = ObjSummen.ObjAfa
                           ÜbergabeZeileRow("Anteile") = ""
                           ÜbergabeZeileRow("AnteilBetrag") = ""
                           ÜbergabeZeileRow("ZeileKZ") = ZeileKZ.Afa
                           If Auswahl.AuswahlArt = eAuswahlArt.Mieter Then
                              ÜbergabeZeileRow("AdrNr") = DruckAdrNr
                           End If
                           ÜbergabeTabelleHe.Rows.Add(ÜbergabeZeileRow)

                           ÜbergabeZeileRow = ÜbergabeTabelleHe.NewRow
                           ÜbergabeZeileRow("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
                           ÜbergabeZeileRow("Bezeichnung") = "davon 6/12: "
                           ÜbergabeZeileRow("ObjSumme") = HeSummen.ObjAfaZwölftel
                           ÜbergabeZeileRow("Anteile") = Format(HeRow("HeAnteile"), "#0.0000")
                           ÜbergabeZeileRow("AnteilBetrag") = -(HeSummen.HeAfaBetr)
                           ÜbergabeZeileRow("ZeileKZ") = ZeileKZ.Afa
                           If Auswahl.AuswahlArt = eAuswahlArt.Mieter Then
                              ÜbergabeZeileRow("AdrNr") = DruckAdrNr
                           End If
                           ÜbergabeTabelleHe.Rows.Add(ÜbergabeZeileRow)
                        End If

                     End With

                  ' Types 2 and 3 share one layout and differ only in the label of the
                  ' purchase-price line.
                  Case (2), (3)
                     If .Item("HeAfaArt") = 2 Then
                        s = "Gesamtkaufpreis:"
                     Else
                        s = "von fikt.Anschaffungskosten:"
                     End If

                     ' After the price line comes the Grundanteil line, whose label shows
                     ' HeGrundAntProz negated (20 becomes "-20.00% Grundanteil:"). Then comes an
                     ' unlabelled line with HeSummen.AfaRechwert.
                     Dim ÜbergabeZeileRow As DataRow = ÜbergabeTabelleHe.NewRow
                     ÜbergabeZeileRow("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
                     ÜbergabeZeileRow("Bezeichnung") = s
                     ÜbergabeZeileRow("ObjSumme") = .Item("HeKaufpreis")
                     ÜbergabeZeileRow("Anteile") = ""
                     ÜbergabeZeileRow("AnteilBetrag") = ""
                     ÜbergabeZeileRow("ZeileKZ") = ZeileKZ.Afa
                     If Auswahl.AuswahlArt = eAuswahlArt.Mieter Then
                        ÜbergabeZeileRow("AdrNr") = DruckAdrNr
                     End If
                     ÜbergabeTabelleHe.Rows.Add(ÜbergabeZeileRow)

                     ÜbergabeZeileRow = ÜbergabeTabelleHe.NewRow
                     ÜbergabeZeileRow("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
                     ÜbergabeZeileRow("Bezeichnung") = Format(-(.Item("HeGrundAntProz")), "0.00") & "% Grundanteil:"
                     ÜbergabeZeileRow("ObjSumme") = HeSummen.AfaGrundanteil
                     ÜbergabeZeileRow("Anteile") = ""
                     ÜbergabeZeileRow("AnteilBetrag") = ""
                     ÜbergabeZeileRow("ZeileKZ") = ZeileKZ.Afa
                     If Auswahl.AuswahlArt = eAuswahlArt.Mieter Then
                        ÜbergabeZeileRow("AdrNr") = DruckAdrNr
                     End If
                     ÜbergabeTabelleHe.Rows.Add(ÜbergabeZeileRow)

                     ÜbergabeZeileRow = ÜbergabeTabelleHe.NewRow
                     ÜbergabeZeileRow("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
                     ÜbergabeZeileRow("Bezeichnung") = ""
                     ÜbergabeZeileRow("ObjSumme") = HeSummen.AfaRechwert
                     ÜbergabeZeileRow("Anteile") = ""
                     ÜbergabeZeileRow("AnteilBetrag") = ""
                     ÜbergabeZeileRow("ZeileKZ") = ZeileKZ.Afa
                     If Auswahl.AuswahlArt = eAuswahlArt.Mieter Then
                        ÜbergabeZeileRow("AdrNr") = DruckAdrNr
                     End If
                     ÜbergabeTabelleHe.Rows.Add(ÜbergabeZeileRow)

                     ÜbergabeZeileRow = ÜbergabeTabelleHe.NewRow
                     ÜbergabeZeileRow("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
                     ' A missing HeRestNutzJahre prints "??". Otherwise two digits are shown, so 5
                     ' prints "05 Jahre Restnutzdauer".
                     If IsDBNull(HeRow("HeRestNutzJahre")) Then
                        ÜbergabeZeileRow("Bezeichnung") = "?? Jahre Restnutzdauer"
                     Else
                        ÜbergabeZeileRow("Bezeichnung") = Format(HeRow("HeRestNutzJahre"), "00") & " Jahre Restnutzdauer"
                     End If
                     ÜbergabeZeileRow("ObjSumme") = ""
                     ÜbergabeZeileRow("Anteile") = ""
                     ÜbergabeZeileRow("AnteilBetrag") = ""
                     ÜbergabeZeileRow("ZeileKZ") = ZeileKZ.Afa
                     If Auswahl.AuswahlArt = eAuswahlArt.Mieter Then
                        ÜbergabeZeileRow("AdrNr") = DruckAdrNr
                     End If
                     ÜbergabeTabelleHe.Rows.Add(ÜbergabeZeileRow)

                     ' Same month count as type 1. For six or fewer months, the "mit x% =" line
                     ' shows AfaRechwert2 without an amount, and the "davon 6/12" line carries
                     ' -HeAfaBetr in both amount columns.
                     AnzMonate = Month(CDate(inpAbrBisDatum.Text)) - Month(CDate(inpAbrVonDatum.Text)) + 1
                     If AnzMonate > 6 Then
                        ÜbergabeZeileRow = ÜbergabeTabelleHe.NewRow
                        ÜbergabeZeileRow("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
                        ÜbergabeZeileRow("Bezeichnung") = "mit " & Format(.Item("HeAfaProz"), "0.00") & "% ="
                        ÜbergabeZeileRow("ObjSumme") = HeSummen.AfaRechwert2
                        ÜbergabeZeileRow("Anteile") = ""
                        ÜbergabeZeileRow("AnteilBetrag") = -(HeSummen.HeAfaBetr)
                        ÜbergabeZeileRow("ZeileKZ") = ZeileKZ.Afa
                        If Auswahl.AuswahlArt = eAuswahlArt.Mieter Then
                           ÜbergabeZeileRow("AdrNr") = DruckAdrNr
                        End If
                        ÜbergabeTabelleHe.Rows.Add(ÜbergabeZeileRow)

                     Else
                        ÜbergabeZeileRow = ÜbergabeTabelleHe.NewRow
                        ÜbergabeZeileRow("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
                        ÜbergabeZeileRow("Bezeichnung") = "mit " & Format(.Item("HeAfaProz"), "0.00") & "% ="
                        ÜbergabeZeileRow("ObjSumme") = HeSummen.AfaRechwert2
                        ÜbergabeZeileRow("Anteile") = ""
                        ÜbergabeZeileRow("AnteilBetrag") = ""
                        ÜbergabeZeileRow("ZeileKZ") = ZeileKZ.Afa
                        If Auswahl.AuswahlArt = eAuswahlArt.Mieter Then
                           ÜbergabeZeileRow("AdrNr") = DruckAdrNr
                        End If
                        ÜbergabeTabelleHe.Rows.Add(ÜbergabeZeileRow)

                        ÜbergabeZeileRow = ÜbergabeTabelleHe.NewRow
                        ÜbergabeZeileRow("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
                        ÜbergabeZeileRow("Bezeichnung") = "davon 6/12:"
                        ÜbergabeZeileRow("ObjSumme") = -HeSummen.HeAfaBetr
                        ÜbergabeZeileRow("Anteile") = ""
                        ÜbergabeZeileRow("AnteilBetrag") = -(HeSummen.HeAfaBetr)
                        ÜbergabeZeileRow("ZeileKZ") = ZeileKZ.Afa
                        If Auswahl.AuswahlArt = eAuswahlArt.Mieter Then
                           ÜbergabeZeileRow("AdrNr") = DruckAdrNr
                        End If
                        ÜbergabeTabelleHe.Rows.Add(ÜbergabeZeileRow)

                     End If
                     'AfA wie bei Errichtung/Anschaffung

                  Case Else
                     ' Chooses only the label. For any HeAfaArt other than 4, 5 or 6 (including
                     ' 0), s stays at its initial "" and the lines print without a label.
                     Select Case .Item("HeAfaArt")
                        Case (4)
                           s = "wie Vorjahre:"

                        Case 5
                           'laut Beilage
                           s = "lt.Beilage:"

                        Case 6
                           s = "Afa-Betrag:"

                     End Select

                     ' Same month count as above. Here the full-year figure is HeDirektAfaBetr
                     ' taken straight from the HE row and negated.
                     AnzMonate = Month(CDate(inpAbrBisDatum.Text)) - Month(CDate(inpAbrVonDatum.Text)) + 1

                     ' More than six months prints one line. Otherwise the first line shows only
                     ' -HeDirektAfaBetr, and the "davon 6/12" line shows -HeAfaBetr in both
                     ' columns.
                     If AnzMonate > 6 Then
                        Dim ÜbergabeZeileRow As DataRow = ÜbergabeTabelleHe.NewRow
                        ÜbergabeZeileRow("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
                        ÜbergabeZeileRow("Bezeichnung") = s
                        ÜbergabeZeileRow("ObjSumme") = -.Item("HeDirektAfaBetr")
                        ÜbergabeZeileRow("Anteile") = ""
                        ÜbergabeZeileRow("AnteilBetrag") = -(HeSummen.HeAfaBetr)
                        ÜbergabeZeileRow("ZeileKZ") = ZeileKZ.Afa
                        If Auswahl.AuswahlArt = eAuswahlArt.Mieter Then
                           ÜbergabeZeileRow("AdrNr") = DruckAdrNr
                        End If
                        ÜbergabeTabelleHe.Rows.Add(ÜbergabeZeileRow)

                     Else
                        Dim ÜbergabeZeileRow As DataRow = ÜbergabeTabelleHe.NewRow
                        ÜbergabeZeileRow("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
                        ÜbergabeZeileRow("Bezeichnung") = s
                        ÜbergabeZeileRow("ObjSumme") = -.Item("HeDirektAfaBetr")
                        ÜbergabeZeileRow("Anteile") = ""
                        ÜbergabeZeileRow("AnteilBetrag") = ""
                        ÜbergabeZeileRow("ZeileKZ") = ZeileKZ.Afa
                        If Auswahl.AuswahlArt = eAuswahlArt.Mieter Then
                           ÜbergabeZeileRow("AdrNr") = DruckAdrNr
                        End If
                        ÜbergabeTabelleHe.Rows.Add(ÜbergabeZeileRow)

                        ÜbergabeZeileRow = ÜbergabeTabelleHe.NewRow
                        ÜbergabeZeileRow("ObjHeNr") = Format(HeRow("HeObjNr"), "00000") & Format(HeRow("HeHeNr"), "00000")
                        ÜbergabeZeileRow("Bezeichnung") = "davon 6/12:"
                        ÜbergabeZeileRow("ObjSumme") = -(HeSummen.HeAfaBetr)
                        ÜbergabeZeileRow("Anteile") = ""
                        ÜbergabeZeileRow("AnteilBetrag") = -(HeSummen.HeAfaBetr)
                        ÜbergabeZeileRow("ZeileKZ") = ZeileKZ.Afa
                        If Auswahl.AuswahlArt = eAuswahlArt.Mieter Then
                           ÜbergabeZeileRow("AdrNr") = DruckAdrNr
                        End If
                        ÜbergabeTabelleHe.Rows.Add(ÜbergabeZeileRow)

                     End If

               End Select
            End With
         End If
         ' Done once per call, after the filter and for every AfA type, so the control sum equals
         ' the bookings added in HeBuchungsstoffZeilen minus this HE's AfA amount, whether or not
         ' lines were printed.
         HeSummen.HeKontrollBetr -= HeSummen.HeAfaBetr

      Catch ex As Exception
         ' The lines already added before the error remain in ÜbergabeTabelleHe. The control sum
         ' is not reduced, because the subtraction is skipped.
         err.ProgrammName = "frmBeiblatt, in AfaZeilen"
         err.VbStandardFehler(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Decides which reserve rows of the HE are dissolved. HeEchtVerarb, HeRow and ObjRow are passed
   ''' on unchanged to AuflösRücklZeile_Update for each chosen row.
   ''' </summary>
   Private Sub AuflösRückl(ByVal ObjRow As DataRow, ByVal HeRow As DataRow,
                           ByVal HeEchtVerarb As Boolean)
      'alle Werte für Rückstellungsauflösung sammeln und in Tabellen übertragen
      Try
         Dim AktJahr As Integer

         RücklAuflösungBeendet = False

         ' The ten-year window ends at the bis year. For example, bis 31.12.2023 gives 2023 - 10 +
         ' 1 = 2014, so only reserves from 2014 fall due by age.
         AktJahr = CDate(inpAbrBisDatum.Text).Year - 10 + 1 'bis vor 10 Jahre
         ' HeBeiblDataRückl must be filled by this call before the loop below reads it.
         HeSelectRückl(ObjRow, HeRow) 'Zeilen aus Rückl lesen und gleich auflösen
         For Each ÜbergabeZeileRowRückl As DataRow In HeBeiblDataRückl.Rows
            With ÜbergabeZeileRowRückl
               ' Rows with a zero amount are skipped, since they have nothing to dissolve.
               If .Item("HeBeiblBetrag") <> 0 Then
                     ' A row qualifies when HeBeiblJN is "J" or "A", or when its HeBeiblJahr
                     ' equals AktJahr. Because "J" already matches the first test, the third
                     ' clause acts only on other flags. Or does not short-circuit, so every
                     ' comparison is evaluated on each row.
                     If .Item("HeBeiblJN") = "J" Or .Item("HeBeiblJN") = "A" Or
                        (.Item("HeBeiblJN") <> "J" And
                         .Item("HeBeiblJahr") = AktJahr) Then
                        ' Each qualifying row is handed over on its own, in the row order of
                        ' HeBeiblDataRückl.
                        AuflösRücklZeile_Update(ÜbergabeZeileRowRückl, HeEchtVerarb, HeRow, ObjRow)
                     End If
               End If
            End With

         Next
      Catch ex As Exception
         err.ProgrammName = "frmBeiblatt, in AuflösRückl"
         err.VbStandardFehler(ex)
      End Try
   End Sub

#End Region

End Class
