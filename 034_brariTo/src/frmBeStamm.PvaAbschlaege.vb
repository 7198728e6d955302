' Recalculates the monthly rent items (VO rows) of one unit from a regional reference value, the
' unit's area key, the tenant's VAT and reduction percentages and the move-in date, and writes
' each changed amount as a new period through quariRa.hvwVoAktualisieren. VoAbschlägePVABerechnen
' gathers and checks the inputs, calls CalcPvaPosten, then maps the results onto the VO rows; the
' two methods share their results through the form fields curMieteNeu, curUstBetrMieteNeu,
' curAbschlag30, curJahresAbschl50 and curEinreihung, so CalcPvaPosten must run before the mapping
' loop. mnuPVAAbschläge_Click runs this and then reopens and refreshes the VO data. The remaining
' handlers move key numbers between the key list and the issued-key list, keep the count labels
' current and save each change at once; one more handler stores a picture folder path.
Imports hvwDBCon
Imports System.Threading

Partial Public Class frmBeStamm
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Returns False after showing a message as soon as any input is missing or unusable, and True
    ''' only after the VO loop and the index write-back have finished; any exception is reported
    ''' through err and also returns False.
    ''' </summary>
    Private Function VoAbschlägePVABerechnen() As Boolean
        'richtwert
        Dim curRichtwert As Decimal
        ' VonDatum and BisDatum bound every VO period written below; UpdDatum is the first day of
        ' the status month, and RefreshData records whether at least one VO period was written.
        Dim VonDatum As Date
        Dim BisDatum As Date
        Dim UpdDatum As Date
        Dim RefreshData As Boolean
        Try
            ' A VAT rate of 0 is rejected before any query runs; the rate also decides whether
            ' CalcPvaPosten sets curEinreihung at all.
            If BnData.Rows(DataPositionBn).Item("BnMwstProzent") = 0 Then
                MsgBox("Bn-Mwst-Prozent 0 nicht möglich. Bitte ändern...", MsgBoxStyle.Exclamation, "Bn-Mwst-Prozent 0")
                VoAbschlägePVABerechnen = False
                Exit Function
            End If

            'Kalkulationsdaten befüllen
            BeSchlData = BeSchlCon.abfrageAusführen("SELECT * FROM BeSchlDaten  WHERE BeSchlObjNr = " & Val(SelObjNr.Text) &
                                                     " AND BeSchlBeNr = " & Val(SelBeNr.Text) & " AND DateValue('" & VerglMonStatus & "')  BETWEEN BeSchlAbdatum and BeSchlBisDatum  " &
                                                     "AND BeSchlSchlPos = " & OoData.Rows(0).Item("ObjNutzflSchlNr"))
            ' Keys are filtered by object, unit, validity range around VerglMonStatus and the area
            ' key number from the first OoData row; only the first matching row is used below.
            If BeSchlData.Rows.Count = 0 Then
                MsgBox("Keine Schlüssel vorhanden...", MsgBoxStyle.Exclamation, "Schlüssel fehlen")
                VoAbschlägePVABerechnen = False
                Exit Function
            End If

            Dim DatenIndex As DataTable
            Dim IndexAngewendet As String

            Dim SchlBetrag As Decimal

            Dim KuerzungKatBezeichnung As String
            Dim RWDaten As DataTable
            Dim BlKz As Object

            ' Both tables come from the general database and are sorted newest first, so row 0
            ' always holds the latest index and the latest reference values.
            Using ZugriffDB As New hvwDBConNET
                ZugriffDB.pfad = Info.HvDbPfadAllg
                DatenIndex = ZugriffDB.abfrageAusführen("SELECT * FROM AllgIndexTabelle ORDER BY AllgIndDatum DESC")
                RWDaten = ZugriffDB.abfrageAusführen("SELECT * FROM Richtwerte order by RichtwDatum DESC")
            End Using

            ' Only missing reference values abort here; an empty index table merely skips the
            ' index write-back at the end.
            If RWDaten.Rows.Count = 0 Then
                MsgBox("Keine Richtwerte vorhanden...", MsgBoxStyle.Exclamation, "Richtwerte fehlen")
                VoAbschlägePVABerechnen = False
                Exit Function
            End If

            ' The key amount becomes the area passed to CalcPvaPosten, so 0 would turn every
            ' computed item into 0.
            SchlBetrag = BeSchlData.Rows(0).Item("BeSchlBetrag")
            If SchlBetrag = 0 Then
                MsgBox("Schlüssel Nutzfl ist 0. Kalkulation nicht möglich...", MsgBoxStyle.Exclamation, "Nutzfl ist 0")
                VoAbschlägePVABerechnen = False
                Exit Function
            End If

            ' Position 1 of the valuation data supplies the region code and the index kind, and
            ' the same row receives the index write-back at the end.
            WsData = WsCon.abfrageAusführen("SELECT * FROM BeWertsDaten WHERE BeWsObjNr = " & Val(SelObjNr.Text) & " AND BeWsBeNr = " & Val(SelBeNr.Text) & " AND BeWsPoNr = 1 ")
            If WsData Is Nothing OrElse WsData.Rows.Count = 0 OrElse WsData.Rows(0).IsNull("BeWsBlKz") Then
                MsgBox("RichtwertFeld " & curRichtwert & " hat einen NULL WERT...", MsgBoxStyle.Exclamation, "NULL WERT in Richtwertfeld")
                VoAbschlägePVABerechnen = False
                Exit Function
            Else
                BlKz = WsData.Rows(0).Item("BeWsBlKz")
                ' Region code 0 aborts; codes 1 to 9 each pick one column of the latest reference
                ' row, e.g. code 3 reads RichtwBetragOOe; any other code leaves curRichtwert at 0
                ' and the calculation continues.
                Select Case BlKz
                    Case 0
                        MsgBox("Das Bundesland für den Richwert steht auf Allgemein. Die Berechnung für den BN kann somit " &
                            "nicht erfolgen...", MsgBoxStyle.Exclamation, "kein Bundesland ausgwählt")
                        VoAbschlägePVABerechnen = False
                        Exit Function
                    Case 1
                        curRichtwert = RWDaten.Rows(0).Item("RichtwBetragWien")
                    Case 2
                        curRichtwert = RWDaten.Rows(0).Item("RichtwBetragNOe")
                    Case 3
                        curRichtwert = RWDaten.Rows(0).Item("RichtwBetragOOe")
                    Case 4
                        curRichtwert = RWDaten.Rows(0).Item("RichtwBetragSbg")
                    Case 5
                        curRichtwert = RWDaten.Rows(0).Item("RichtwBetragTirol")
                    Case 6
                        curRichtwert = RWDaten.Rows(0).Item("RichtwBetragVbg")
                    Case 7
                        curRichtwert = RWDaten.Rows(0).Item("RichtwBetragBgl")
                    Case 8
                        curRichtwert = RWDaten.Rows(0).Item("RichtwBetragStmk")
                    Case 9
                        curRichtwert = RWDaten.Rows(0).Item("RichtwBetragKtn")
                    Case Else
                End Select
            End If

            ' BnKuerzungsproz is passed on as a Byte and later compared with 35 and 45, so a null
            ' value stops the run here.
            If BnData.Rows(DataPositionBn).IsNull("BnKuerzungsproz") Then
                MsgBox("Es wurde kein Kürzungsprozentsatz beim diesem BN angelegt. Division durch 0 nicht möglich", MsgBoxStyle.Exclamation, "BN-Kürzungsprozentsatz")
                VoAbschlägePVABerechnen = False
                Exit Function
            End If

            ' An empty category counts as "not A" in CalcPvaPosten, so the 30 % deduction applies.
            KuerzungKatBezeichnung = ""
            If Not BeData.Rows(DataPositionBe).IsNull("BeKategorie") Then
                KuerzungKatBezeichnung = BeData.Rows(DataPositionBe).Item("BeKategorie")
            End If

            '-------------------------------------------------------------Werte an VO übergeben...
            Dim VoBetrag As Decimal
            Dim UpdateVo As Boolean
            Dim RwIndex As String

            ' The constant 2.18 arrives in CalcPvaPosten as curRWAltUberg, the per-area value used
            ' for the old rent; a False result has already been reported there.
            If Not CalcPvaPosten(curRichtwert, SchlBetrag, BnData.Rows(DataPositionBn).Item("BnMwstProzent"), BnData.Rows(DataPositionBn).Item("BnBezugsDatum"), KuerzungKatBezeichnung, BnData.Rows(DataPositionBn).Item("BnKuerzungsproz"), 2.18) Then
                VoAbschlägePVABerechnen = False
                Exit Function
            End If

            ' The VO grid and the position table are loaded only when not yet present; the loop
            ' needs both.
            If gridVoTable Is Nothing Then
                VoGridSelect()
            End If
            If gridVoTable Is Nothing OrElse gridVoTable.Rows.Count = 0 Then
                MsgBox("VO Daten komplett leer...", MsgBoxStyle.Exclamation, "VO Daten fehlen")
                VoAbschlägePVABerechnen = False
                Exit Function
            End If
            If PoData Is Nothing OrElse PoData.Rows.Count = 0 Then
                PoSelect()
            End If
            ' First day of the status month, e.g. status "15.03.2010" gives 01.03.2010; the
            ' day.month.year text relies on the current culture's date parsing.
            UpdDatum = CDate("01." & CDate(lblObjMonStat.Text).Month & "." & CDate(lblObjMonStat.Text).Year)
            ' This end date is the zero date of OLE Automation dates and stays unless a move-in or
            ' move-out branch below sets a real end.
            BisDatum = CDate("30.12.1899")

            Dim boolTeilungAufheben As Boolean

            ' The visibility of the split menu entry is read as "this month is split between two
            ' tenants"; mnuVonBis1 and mnuVonBis2 then tell which section is being calculated.
            boolTeilungAufheben = mnuTeilungAufheben.Visible
            'Zuweisung des VonDatums (1. BN Zeitabschnitt)
            If CDate(BnData.Rows(DataPositionBn).Item("BnBezugsDatum")).Month() = CDate(lblObjMonStat.Text).Month Then
                ' Only month numbers are compared, not years. With the split active and both
                ' mnuVonBis entries enabled, neither branch assigns VonDatum, so it keeps its Date
                ' default.
                If boolTeilungAufheben Then
                    If Not mnuVonBis1.Enabled Then
                        'abschnitt 1 vom alten mieter
                        VonDatum = BnData.Rows(DataPositionBn).Item("BnBezugsDatum")
                        BisDatum = BnData.Rows(DataPositionBn).Item("BnAuszugsDatum")
                    ElseIf Not mnuVonBis2.Enabled Then
                        'solange der alte ric vorhanden ist, wird neue berechnung auf ende des monats berechnet
                        VonDatum = BnData.Rows(DataPositionBn).Item("BnBezugsDatum")
                        ' The new tenant's section runs from the move-in date to the end of that
                        ' month, as returned by funktionen.dhLastDayinMonth.
                        BisDatum = funktionen.dhLastDayinMonth(VonDatum)
                    End If
                Else
                    VonDatum = UpdDatum
                End If
            ElseIf CDate(BnData.Rows(DataPositionBn).Item("BnAuszugsDatum")).Month() = CDate(lblObjMonStat.Text).Month Then
                ' In the move-out month the period starts at the first of the month and ends at
                ' the move-out date only while the split is active.
                VonDatum = UpdDatum
                If boolTeilungAufheben Then
                    BisDatum = BnData.Rows(DataPositionBn).Item("BnAuszugsDatum")
                Else
                    'unverändert
                End If
            Else
                'für kunftige perioden aktualisieren
                VonDatum = UpdDatum
            End If

            RefreshData = False

            ' Each VO row is matched to its position by PoNr, and the position's PoArtKennz
            ' decides which computed field, if any, is written.
            For Each drVoRow As DataRow In gridVoTable.Rows

                Dim WhereRow() As DataRow
                ' wie oben den Filter auch hier angeben
                WhereRow = PoData.Select("PoNr = " & drVoRow.Item("PoNr"))

                ' VO rows without a matching position are skipped and left unchanged.
                If WhereRow.Length <= 0 Then
                    Continue For
                End If

                VoBetrag = 0
                UpdateVo = False

                ' Kind 1 is written only for PoNr 1 and kind 43 only for PoNr 4; kinds 41 and 42
                ' are always written; any other kind is left alone.
                Select Case WhereRow(0).Item("PoArtKennz")
                    Case 1 'Grundbeitrag

                        If drVoRow.Item("PoNr") = 1 Then
                            VoBetrag = curMieteNeu
                            VoBetrag = Math.Round(VoBetrag, 2)

                            UpdateVo = True
                        Else
                            'kein Grundbeitrag?!
                        End If

                    Case 41
                        VoBetrag = curUstBetrMieteNeu
                        VoBetrag = Math.Round(VoBetrag, 2)

                        UpdateVo = True

                    Case 42 '1/3 Abschlag
                        VoBetrag = curAbschlag30
                        VoBetrag = Math.Round(VoBetrag, 2)
                        UpdateVo = True

                    Case 43 '2/3 Abschlag-50%
                        If drVoRow.Item("PoNr") = 4 Then
                            VoBetrag = curJahresAbschl50
                            VoBetrag = Math.Round(VoBetrag, 2)
                            UpdateVo = True
                        End If

                    Case 44 'VerwZuschlag

                        ' The category surcharge applies only with a reduction of exactly 35 %;
                        ' otherwise the row is reset to 0, and only when it currently holds a
                        ' non-zero amount, so no zero period is written over an existing zero.
                        If BnData.Rows(DataPositionBn).Item("BnKuerzungsproz") = 35 Then
                            VoBetrag = curEinreihung
                            VoBetrag = Math.Round(VoBetrag, 2)
                            UpdateVo = True
                        Else
                            If CDec(drVoRow.Item("PoBetrag")) <> 0 Then
                                VoBetrag = 0
                                VoBetrag = Math.Round(VoBetrag, 2)
                                UpdateVo = True
                            End If
                        End If

                    Case 45 'Verwaltungszuschlag Vertrag
                        ' Same rule as kind 44, but for a reduction of exactly 45 %.
                        If BnData.Rows(DataPositionBn).Item("BnKuerzungsproz") = 45 Then
                            VoBetrag = curEinreihung
                            VoBetrag = Math.Round(VoBetrag, 2)
                            UpdateVo = True
                        Else
                            If CDec(drVoRow.Item("PoBetrag")) <> 0 Then
                                VoBetrag = 0
                                VoBetrag = Math.Round(VoBetrag, 2)
                                UpdateVo = True
                            End If
                        End If

                    Case Else

                End Select

                If UpdateVo Then
                    Dim hvwVoObj As quariRa.hvwVoAktualisieren
                    ' A new updater is created per written row; NeueVoPeriode receives the period,
                    ' the rounded amount, object and unit number, PoNr, the fixed value 37 and the
                    ' VAT rate as Integer, with all remaining dates and numbers left empty.
                    hvwVoObj = New quariRa.hvwVoAktualisieren(Info, False, False, False)
                    hvwVoObj.NeueVoPeriode(VonDatum, BisDatum, VoBetrag, CInt(SelObjNr.Text), CInt(SelBeNr.Text), drVoRow.Item("PoNr"), 37,
                                                            CInt(BnData.Rows(DataPositionBn).Item("BnMwstProzent")), Date.MinValue, Date.MinValue, 0, 0, 0, Date.MinValue)
                    RefreshData = True
                End If
            Next drVoRow

            '-----------------------------------------------------------------------------------------------------------

            If RefreshData And (DatenIndex IsNot Nothing AndAlso DatenIndex.Rows.Count > 0) Then

                ' The index column name is built from the unit's index kind, e.g. kind 2 reads
                ' column AllgIndex2 of the newest index row; this runs only when some VO period
                ' was written and the index table has rows.
                RwIndex = "AllgIndex" & WsData.Rows(0).Item("BeWsIndexArt")

                WsData.Rows(0).Item("BeWsLtztIndex") = DatenIndex.Rows(0).Item(RwIndex)
                WsData.Rows(0).Item("BeWsLtztIndexDatum") = DatenIndex.Rows(0).Item("AllgIndDatum")
                WsData.Rows(0).Item("BeWsLetzteWS") = CDate(lblObjMonStat.Text)

                ' EndCurrentEdit commits any pending edit on the bound table before WsCon.update
                ' writes the three changed fields.
                Me.BindingContext(WsData).EndCurrentEdit()
                WsCon.update()
            End If

            VoAbschlägePVABerechnen = True
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in VoAbschlägePVABerechnen"
            err.VbStandardFehler(ex)
            VoAbschlägePVABerechnen = False
        End Try

    End Function

    ''' <summary>
    ''' Computes all amounts from area, reference value, old per-area value, VAT and reduction
    ''' rates, and stores the five results in form fields instead of returning them. Example: area
    ''' 80, value 5, old 2.18, VAT 10, year 2010, category not A, move-in before 2009, reduction 35
    ''' gives new rent 400.00, VAT -36.36, 30 % deduction -109.09, yearly deduction -48.00 and
    ''' curEinreihung -48.00.
    ''' </summary>
    Private Function CalcPvaPosten(ByVal uberRWBetrag As Decimal, ByVal uberQuMetre As Decimal, ByVal BNMwstProz As Byte, ByVal BnEinzug As Date, ByVal BeKat As String,
                                   ByVal BnKuerzProz As Byte, ByVal curRWAltUberg As Double) As Boolean
        Dim curGBAltRichtwDiff As Decimal
        Dim curMieteAlt As Decimal
        Dim curAbschlag As Decimal
        Dim curUstBetrAbschlag As Decimal
        Dim intKuerzProz As Integer
        Dim curVwZuschlag As Decimal
        Dim curNettoGesamtMiete As Decimal
        Dim curMieteAbzugKuerzabschlAlt As Decimal
        Dim curKuerzabschl50 As Decimal
        Dim curUstBetrKuerzabschl50 As Decimal
        Dim curGesamtmiete As Decimal
        Dim curRueckvergEinreih As Decimal
        Dim curGesamtmieteNachKuerzung As Decimal
        Dim fltVwZuschlagProz As Single

        Try
            ' The yearly deduction falls from 75 % in 2009 to 25 % in 2011 and is 0 after that.
            Select Case Year(VerglMonStatus)
                ' Years other than 2009 to 2011, earlier ones included, leave intKuerzProz at 0,
                ' so the yearly deduction becomes 0.
                Case 2009
                    intKuerzProz = 75
                Case 2010
                    intKuerzProz = 50
                Case 2011
                    intKuerzProz = 25
            End Select

            ' The old rent is the old per-area value times the area, e.g. 2.18 × 80 = 174.40; its
            ' negated copy is used in the yearly deduction base.
            curGBAltRichtwDiff = curRWAltUberg * uberQuMetre * (-1)
            curMieteAlt = curRWAltUberg * uberQuMetre
            curMieteNeu = uberQuMetre * uberRWBetrag
            ' Takes the VAT share contained in a gross amount: 400 / 110 × 10 = 36.36, stored
            ' negated.
            curUstBetrMieteNeu = ((curMieteNeu / (100 + BNMwstProz)) * BNMwstProz) * (-1)

            curAbschlag = (curMieteNeu / 100) * 30
            curAbschlag = curAbschlag * (-1)
            ' The VAT share of the negative 30 % deduction is also negative, so subtracting it
            ' makes the net deduction smaller in size, e.g. -120 − (-10.91) = -109.09.
            curUstBetrAbschlag = (curAbschlag / (100 + BNMwstProz)) * BNMwstProz
            ' Any category other than "A", the empty one included, keeps the 30 % deduction;
            ' category "A" zeroes it, and also zeroes curAbschlag so it drops out of every later
            ' sum.
            If BeKat <> "A" Or BeKat = "" Then
                curAbschlag30 = curAbschlag - curUstBetrAbschlag
            Else
                curAbschlag30 = 0
                curAbschlag = 0
            End If

            curVwZuschlag = curMieteNeu + curAbschlag
            curNettoGesamtMiete = curVwZuschlag - curMieteAlt  'Gesamtmiete - Miete alt
            curMieteAbzugKuerzabschlAlt = curNettoGesamtMiete * ((100 - intKuerzProz) / 100)

            ' The base is new rent minus old rent plus the negative deduction, e.g. 400 − 174.40 −
            ' 120 = 105.60, of which 50 % in 2010 gives 52.80, stored as -52.80.
            curKuerzabschl50 = ((curMieteNeu + curGBAltRichtwDiff + curAbschlag) / 100) * intKuerzProz    'Abzugsbetrag
            curKuerzabschl50 = curKuerzabschl50 * (-1)
            curUstBetrKuerzabschl50 = (curKuerzabschl50 / (100 + BNMwstProz)) * BNMwstProz

            ' Only tenancies that began before 2009 keep the yearly deduction; for later move-ins
            ' both values become 0, so it does not reduce curGesamtmiete.
            If BnEinzug < DateValue("01.01.2009") Then
                curJahresAbschl50 = curKuerzabschl50 - curUstBetrKuerzabschl50
            Else
                curJahresAbschl50 = 0
                curKuerzabschl50 = 0
            End If

            ' Example: 400 − 120 − 52.80 = 227.20; after a 35 % reduction 147.68 remains.
            curGesamtmiete = curMieteNeu + curAbschlag + curKuerzabschl50
            curRueckvergEinreih = (curGesamtmiete / 100) * BnKuerzProz
            curGesamtmieteNachKuerzung = curGesamtmiete * ((100 - BnKuerzProz) / 100)

            ' Only VAT rates 10 and 20 set curEinreihung here, each taking out its own VAT.
            If BNMwstProz = 10 Then
                ' When the reduced rent falls below the old rent, the surcharge is the gap between
                ' total and old rent (227.20 − 174.40 = 52.80); otherwise it is the reduction
                ' share of the total; either way the VAT of 10 % is then divided out, giving
                ' 48.00.
                If curGesamtmieteNachKuerzung < curMieteAlt Then
                    curEinreihung = curGesamtmiete - curMieteAlt
                    curEinreihung = curEinreihung / 1.1
                Else
                    curEinreihung = curGesamtmiete * (BnKuerzProz / 100)
                    curEinreihung = curEinreihung / 1.1
                End If
            ElseIf BNMwstProz = 20 Then
                If curGesamtmieteNachKuerzung < curMieteAlt Then
                    curEinreihung = curGesamtmiete - curMieteAlt
                    curEinreihung = curEinreihung / 1.2
                Else
                    curEinreihung = curGesamtmiete * (BnKuerzProz / 100)
                    curEinreihung = curEinreihung / 1.2
                End If
            End If

            ' The surcharge is negated so it is written as a deduction on the VO row.
            curEinreihung = curEinreihung * (-1)
            ' Formatting and the implicit conversion back to Decimal round the five form fields to
            ' two decimals; the VO loop rounds them again before writing.
            curJahresAbschl50 = Format(curJahresAbschl50, "#,##0.00")
            curEinreihung = Format(curEinreihung, "#,##0.00")
            curAbschlag30 = Format(curAbschlag30, "#,##0.00")
            curMieteNeu = Format(curMieteNeu, "#,##0.00")
            curUstBetrMieteNeu = Format(curUstBetrMieteNeu, "#,##0.00")

            CalcPvaPosten = True
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in CalcPvaPosten"
            err.VbStandardFehler(ex)
            CalcPvaPosten = False
        End Try
    End Function

    ''' <summary>
    ''' Only after a successful recalculation is the VO connection closed, dropped and created anew
    ''' on the mandator database, with a half-second pause in between, before the form reloads its
    ''' data.
    ''' </summary>
    Private Sub mnuPVAAbschläge_Click(sender As Object, e As EventArgs) Handles mnuPVAAbschläge.Click
        If Not VoAbschlägePVABerechnen() Then Exit Sub
        MsgBox("Neuberechnung erfolgreich durchgeführt. Aktualisiere VO Datentabelle...", MsgBoxStyle.Information, "Erfolg")

        VoCon.schließen()
        VoCon = Nothing
        Thread.Sleep(500)
        VoCon = New hvwDBConNET
        VoCon.pfad = Info.HvDbPfadMand
        tscmdRefresh_Click(Nothing, Nothing)
    End Sub

    Private Sub cmdNeuSchlAusstattung_Click(sender As Object, e As EventArgs) Handles cmdNeuSchlAusstattung.Click
        Dim schluessel As String
        Try
            ' InputBox returns an empty string on cancel, so cancelling and an empty entry both
            ' end here, as does any entry containing "*".
            schluessel = InputBox("Geben Sie bitte die Schlüsselnummer ein:", "Neuer Schlüssel")

            If schluessel = "" Or schluessel.Contains("*") Then
                Exit Sub
            End If

            listSchluessel.Items.Add(schluessel)

            ' The total label always shows the sum of both lists, issued keys included.
            lblSchlGes.Text = listSchluessel.Items.Count + listSchluesselAusg.Items.Count

            ' Every change to the key lists is saved immediately.
            BeAusstattungSchlSpeichern()

        Catch ex As Exception
            err.ProgrammName = "frmBeAusstattung, in cmdNeuSchlAusstattung_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdLoeschenSchlAusstattung_Click(sender As Object, e As EventArgs) Handles cmdLoeschenSchlAusstattung.Click
        Try

            ' Without a selection only a five-second balloon tip is shown and nothing is saved.
            If listSchluessel.SelectedItems.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Schlüssel zum Löschen ausgewählt.", ToolTipIcon.Warning)
                Exit Sub
            End If

            ' A copy, last index first: each removal changes the selection and moves the items after it.
            For Each Index As Integer In listSchluessel.SelectedIndices.Cast(Of Integer).Reverse.ToArray
                listSchluessel.Items.RemoveAt(Index)
            Next

            lblSchlGes.Text = listSchluessel.Items.Count + listSchluesselAusg.Items.Count

            BeAusstattungSchlSpeichern()

        Catch ex As Exception
            err.ProgrammName = "frmBeAusstattung, in cmdLoeschenSchlAusstattung_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdMarkAsAusg_Click(sender As Object, e As EventArgs) Handles cmdMarkAsAusg.Click
        Try

            If listSchluessel.SelectedItems.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Schlüssel zum Markieren ausgewählt.", ToolTipIcon.Warning)
                Exit Sub
            End If

            ' Reverse index order keeps the remaining indices valid while removing; the moved keys
            ' arrive in reverse order, e.g. with indices 1 and 3 selected, item 3 is appended
            ' before item 1.
            For Each Index As Integer In listSchluessel.SelectedIndices.Cast(Of Integer).Reverse.ToArray
                listSchluesselAusg.Items.Add(listSchluessel.Items.Item(Index))
                listSchluessel.Items.RemoveAt(Index)
            Next

            lblSchlGes.Text = listSchluessel.Items.Count + listSchluesselAusg.Items.Count
            ' Both labels are refreshed because a move changes the issued count but not the total.
            lblSchlAusgegben.Text = listSchluesselAusg.Items.Count

            BeAusstattungSchlSpeichern()

        Catch ex As Exception
            err.ProgrammName = "frmBeAusstattung, in cmdMarkAsAusg_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdMarkAsNotAusg_Click(sender As Object, e As EventArgs) Handles cmdMarkAsNotAusg.Click
        Try

            If listSchluesselAusg.SelectedItems.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Schlüssel zum Markieren ausgewählt.", ToolTipIcon.Warning)
                Exit Sub
            End If

            ' Mirror of the move above: selected issued keys go back to the key list, last index
            ' first, and are appended there.
            For Each Index As Integer In listSchluesselAusg.SelectedIndices.Cast(Of Integer).Reverse.ToArray
                listSchluessel.Items.Add(listSchluesselAusg.Items.Item(Index))
                listSchluesselAusg.Items.RemoveAt(Index)
            Next

            lblSchlGes.Text = listSchluessel.Items.Count + listSchluesselAusg.Items.Count
            lblSchlAusgegben.Text = listSchluesselAusg.Items.Count

            BeAusstattungSchlSpeichern()

        Catch ex As Exception
            err.ProgrammName = "frmBeAusstattung, in cmdMarkAsNotAusg_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdOpenPfadBildAusstattung_Click(sender As Object, e As EventArgs) Handles cmdOpenPfadBildAusstattung.Click
        Try
            ' The dialog result is not checked; because SelectedPath keeps an earlier choice after
            ' a cancel, cancelling after a previous pick stores that path again.
            FolderBrowserDialog.ShowDialog()
            If FolderBrowserDialog.SelectedPath <> "" Then
                inpbildPfad.Text = FolderBrowserDialog.SelectedPath

                ' The path is written into the current equipment row before it is saved and the
                ' list view is reloaded to show it.
                With AusData.Rows(dataPositionAusstattung)
                    .Item("bildPfad") = inpbildPfad.Text
                End With

                DatenSpeichernAusstattung()
                LadeListViewAusstattung()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBeAusstattung, in cmdOpenPfadBildAusstattung_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
