' Processes one tenant sub-account row (BeRow) for a monthly run, either as a check pass or as a
' real posting pass, chosen by EchtVerarbeitung. The method reads the unit's numbers and VAT rate,
' loads its charge items through VorschreibungenSelect into OpData, and derives net, VAT and gross
' amounts for each item, which it sums. In the check pass the per-item amounts feed
' AktualisiereObjSumme. In the real pass it trims covering SubVorschreibungen rows to the month
' end, lowers the stored remaining credit and writes bookings through SubBsBbEinzelAusgeben. State
' is shared with the rest of the form through fields such as Leerstehung, MWSTsatz, Buchungstext,
' BuchungsBetrag and KontrollBeBrutto, and a vacant unit stops right after the item loop.
Imports Microsoft.VisualBasic.CompilerServices
Imports quariRa
Imports quariRa.quariRa

Imports combit.ListLabel24
Imports combit.ListLabel24.DataProviders
Imports hvwDbAccessor

Imports System.Drawing.Printing
Imports hvwAllgError.err

Imports System.Data.Common

Partial Public Class frmMonÜb
    Inherits quariRa.hvwStandardForm

#Region "Form-Deklarationen"

#End Region

    ''' <summary>
    ''' RetWert is only passed on to the item query, and AuswMonStatus is the processed month. All
    ''' results leave through form fields, database writes and bookings, not a return value.
    ''' </summary>
    Private Sub BeSubBnVerarbeitung(ByVal EchtVerarbeitung As Boolean, ByVal BeRow As DataRow,
                                    ByVal AuswMonStatus As Date, ByVal RetWert As Integer)

        Try
#Region "BeSubBn Daten holen"
            With BeRow
                ' Numbers are kept as zero-padded strings (7 becomes "0007" and "07") because they
                ' are concatenated into the progress text and the SQL below. Pr_ObjNr is not set
                ' here and is taken as already holding the current object.
                Pr_BeNr = Format(.Item("BeBeNr"), "0000")
                Pr_BnNr = Format(.Item("SubBnSubBnNr"), "00")
                ' The sub-account's own VAT rate wins, and the unit's rate applies only when it is
                ' NULL. BnMwstProz then drives the 98/99/88/89 codes below.
                If IsDBNull(.Item("SubBnMwstProzent")) Then
                    BnMwstProz = CDec(.Item("BeMwstProzent"))
                Else
                    BnMwstProz = CDec(.Item("SubBnMwstProzent"))
                End If

                Pr_MwstProz = Format(BnMwstProz, "00")

                If EchtVerarbeitung Then
                    lblProgress.Text = "Verarbeite Objekt... " & Pr_ObjNr & " Be... " & Pr_BeNr & " SubBn... " & Pr_BnNr
                Else
                    lblProgress.Text = ("Prüfe Objekt... " & Pr_ObjNr & " Be... " & Pr_BeNr & " SubBn... " & Pr_BnNr)
                End If

                ' Lets the label repaint and keeps the UI responsive during the long run, which
                ' also means other UI events can run between units.
                Application.DoEvents()

                ' Leerstehung is only ever set to True here, never cleared, so a True value
                ' already present on entry also counts as vacant. For license 2019 a second name
                ' field is checked when the first check found no vacancy.
                If funktionen.IstLeerstand(CStr(.Item("SubBnName")), CInt(.Item("SubAdrNr")), Info) Then Leerstehung = True
                If Info.LizenzNummer = 2019 And Not Leerstehung Then Leerstehung = funktionen.IstLeerstand(CStr(.Item("SubBnName2")), CInt(.Item("SubAdrNr")), Info)
            End With
#End Region

#Region "Trennung der Posten in Vorschreibungen / Sonstige Posten"
            Dim Summe_PoBtto, Summe_PoMwst, Summe_PoNtto, Summe_PoBttoVorschr, Summe_PoBttoFremdWaeVorschr As Decimal

            AnzahlObjBe += 1
            ' The loop reads OpData right after this call, so the rows processed are the ones this
            ' query leaves there.
            VorschreibungenSelect(Pr_ObjNr, Pr_BeNr, Pr_BnNr, RetWert, AuswMonStatus, True)

            For Each BeSubBnVorschrRow As DataRow In OpData.Rows
                With BeSubBnVorschrRow
                    ' NULL amounts are written back as 0 into the OpData row itself, so the second
                    ' loop further down also sees zeros. Rows with neither amount are skipped
                    ' entirely.
                    If IsDBNull(.Item("SubVoPoFremdWBetrag")) Then .Item("SubVoPoFremdWBetrag") = 0
                    If IsDBNull(.Item("SubVoPoBetrag")) Then .Item("SubVoPoBetrag") = 0
                    If CBool(.Item("SubVoPoBetrag") = 0 And .Item("SubVoPoFremdWBetrag") = 0) Then '---- keine Beträge in fremd- oder Landeswährung, z.B. Kautionssaldo-Eintrag
                        Continue For
                    End If

                    Dim MwSt_Konto, MwstProze, MwstBetrag As Object
                    Dim PoFremdBttoBetrag, MwstFremdBr, MwstFremdProz As Decimal
                    ' Codes 98 and 88 mean the standard rate of 20 or 19 percent unless the
                    ' sub-account is VAT-free (rate 0), and 99 and 89 take the sub-account rate.
                    ' Any other value is used as the percentage itself. Example: code 98 gives 20
                    ' with BnMwstProz 10, and 0 with BnMwstProz 0.
                    Select Case .Item("PoMwstproz")
                        Case 98
                            MwstProze = CObj(IIf(BnMwstProz = 0, 0, 20))
                        Case 99
                            MwstProze = BnMwstProz
                        Case 88
                            MwstProze = CObj(IIf(BnMwstProz = 0, 0, 19))
                        Case 89
                            MwstProze = BnMwstProz
                        Case Else
                            MwstProze = .Item("PoMwstproz")
                    End Select
                    ' Picks the rate set valid for the processed month: the first MwstSaetze
                    ' entry, in array order, whose ValidFrom is earlier than the first of that
                    ' month. If none qualifies, MWSTsatz keeps whatever it held before.
                    For i = 0 To UBound(MwstSaetze)          '--- die Mwst-Sätze von der letzten Merhwertsteuer-Anhebung prüfen. 
                        If DateSerial(DateAndTime.Year(AuswMonStatus), DateAndTime.Month(AuswMonStatus), 1) > MwstSaetze(i).ValidFrom Then
                            MWSTsatz(0) = MwstSaetze(i).Satz(0)
                            MWSTsatz(1) = MwstSaetze(i).Satz(1)
                            MWSTsatz(2) = MwstSaetze(i).Satz(2)
                            MWSTsatz(3) = MwstSaetze(i).Satz(3)
                            MWSTsatz(4) = MwstSaetze(i).Satz(4)
                            MWSTsatz(5) = MwstSaetze(i).Satz(5)
                            MWSTsatz(6) = MwstSaetze(i).Satz(6)
                            Exit For
                        End If
                    Next
                    ' Only the percentages 0, 10, 20, 15, 5, 7 and 19 map to a slot of MWSTsatz;
                    ' any other percentage leaves MwSt_Konto as Nothing.
                    Select Case MwstProze
                        Case 0 : MwSt_Konto = MWSTsatz(0)
                        Case 10 : MwSt_Konto = MWSTsatz(1)
                        Case 20 : MwSt_Konto = MWSTsatz(2)
                        Case 15 : MwSt_Konto = MWSTsatz(3)
                        Case 5 : MwSt_Konto = MWSTsatz(4)
                        Case 7 : MwSt_Konto = MWSTsatz(5)
                        Case 19 : MwSt_Konto = MWSTsatz(6)
                    End Select
                    ' Foreign-currency gross is computed only when a currency code is present and
                    ' the foreign amount is non-zero; for example, 200.00 at 20 percent gives
                    ' 40.00 VAT and 240.00 gross. In every other case the values are reset to
                    ' Nothing, which is 0 for Decimal.
                    If Not IsDBNull(.Item("SubVoPoFremdWKz")) Then
                        If .Item("SubVoPoFremdWKz") <> "" Then '--- Fremdwährung ist vorhanden
                            PoFremdBttoBetrag = CObj(IIf(IsDBNull(.Item("SubVoPoFremdWBetrag")), 0, .Item("SubVoPoFremdWBetrag")))
                            If PoFremdBttoBetrag <> 0 Then
                                MwstFremdBr = CDec(Format((PoFremdBttoBetrag * MwstProze) / 100, "0.00"))
                                MwstFremdProz = PoFremdBttoBetrag + MwstFremdBr
                            Else
                                MwstFremdBr = Nothing
                                MwstFremdProz = Nothing
                            End If
                        Else
                            PoFremdBttoBetrag = Nothing
                            MwstFremdBr = Nothing
                            MwstFremdProz = Nothing
                        End If
                    Else
                        PoFremdBttoBetrag = Nothing
                        MwstFremdBr = Nothing
                        MwstFremdProz = Nothing
                    End If
                    Dim PoNttoBetrag As Decimal = CDec(.Item("SubVoPoBetrag"))
                    ' VAT is rounded to two decimals per item, by formatting and converting back,
                    ' before summing. Example: net 100.00 at 20 percent gives 20.00 VAT and 120.00
                    ' gross. Because rounding happens per item, the sums can differ from rounding
                    ' the totals.
                    Dim PoMwstBetrag As Decimal = CDec(Format((PoNttoBetrag * MwstProze) / 100, "0.00"))
                    Dim PoBttoBetrag As Decimal = PoNttoBetrag + PoMwstBetrag

                    Summe_PoNtto += PoNttoBetrag
                    Summe_PoMwst += PoMwstBetrag
                    Summe_PoBtto += PoBttoBetrag

                    'Sonderfall Lizenz 2327: Objektsumme immer in Euro
                    If Not Info.LizenzNummer = 2327 Then
                        ' The gross of items flagged as prescriptions (PoVorschreibKennz "1"), or
                        ' of every item when fremdwae is set, is collected separately so it can
                        ' later be booked item by item instead of in the summary booking. For
                        ' license 2327 this sum stays 0, so the whole gross goes into the summary
                        ' booking.
                        If Not IsDBNull(.Item("PoVorschreibKennz")) Then
                            If CBool(.Item("PoVorschreibKennz") = "1" Or fremdwae) Then
                                Summe_PoBttoFremdWaeVorschr += PoBttoBetrag
                            End If
                        Else
                            If fremdwae Then
                                Summe_PoBttoFremdWaeVorschr += PoBttoBetrag
                            End If
                        End If
                    End If

                    Dim iArrAdrID As Integer = CInt(.Item("ObjPoPlazierungNr") - 1)
                    Dim IdxMwstSatz As Integer
                    Select Case MwstProze
                        Case 0 : IdxMwstSatz = 0
                        Case 10 : IdxMwstSatz = 1
                        Case 20 : IdxMwstSatz = 2
                        Case 15 : IdxMwstSatz = 3
                        Case 5 : IdxMwstSatz = 4
                        Case 7 : IdxMwstSatz = 5
                        Case 19 : IdxMwstSatz = 6
                    End Select
                    '------ Aktualisierung der ObjektsummenTabelle ObjSumme mit Sammelwerten aller Sollbeträge, außer die beim Leerstand ausgeschiedenen Be's
                    Dim PoleerTarget As New PostenBetrag With {.PoNtto = PoNttoBetrag, .PoMwst = PoMwstBetrag, .PoBtto = PoBttoBetrag}
                    ' Only the check pass feeds the object sums, and only for occupied units,
                    ' keyed by object number, placement number and VAT percentage.
                    If Not EchtVerarbeitung And Not Leerstehung Then AktualisiereObjSumme(CInt(Pr_ObjNr), CInt(.Item("ObjPoPlazierungNr")), CInt(MwstProze),
                                                                      PoleerTarget, SubBnSammelkonto_AdrNr)
                    ' Rows of a vacant unit go to the vacancy sums below instead of the object
                    ' sums. The unit leaves the method after the loop, so it gets no credit
                    ' adjustment and no bookings.

                    If Leerstehung Then
                        PoNttoBetrag = 0
                        PoMwstBetrag = 0
                        PoBttoBetrag = 0
                        PoleerTarget = New PostenBetrag With {.PoNtto_Leerst = PoNttoBetrag, .PoMwst_Leerst = PoMwstBetrag, .PoBtto_Leerst = PoBttoBetrag}
                        ' A vacant unit in the check pass is posted with the collective account
                        ' SubBnSammelkonto_AdrNr as key and -1 as last argument. Continue For also
                        ' skips the SubVorschreibungen update below.
                        If Not EchtVerarbeitung Then AktualisiereObjSumme(SubBnSammelkonto_AdrNr, CInt(.Item("ObjPoPlazierungNr")), CInt(MwstProze),
                                                                          PoleerTarget, -1)
                        Continue For
                    End If

                    Dim SubVoSollbetrag As Decimal
                    If Not IsDBNull(.Item("SubVoPoBetrag")) Then
                        SubVoSollbetrag = CDec(.Item("SubVoPoBetrag"))
                    Else
                        SubVoSollbetrag = 0
                    End If

                    ' In the real pass, items with PoVarKz 1 and a non-zero amount look up the
                    ' SubVorschreibungen rows of this object, unit and item whose date range
                    ' contains the processed date.
                    If EchtVerarbeitung And .Item("PoVarKz") = 1 And SubVoSollbetrag <> 0 Then ' Vorschreibung 
                        Dim VoPoTable As DataTable
                        VoPoTable = dbMandant.GetDatenAsDataTable(("SELECT  * " &
                          " FROM SubVorschreibungen " &
                          " WHERE SubVoPoObjNr = " & Pr_ObjNr &
                          " AND SubVoPoBeNr = " & Pr_BeNr &
                          " AND SubVoPoNr = " & BeSubBnVorschrRow.Item("ObjPoNr") & " AND" &
                          " (DateValue('" & AuswMonStatus & "')" &
                          " BETWEEN SubVoPoAbdatum and SubVoPoBisdatum) "))
                        If VoPoTable.Rows.Count > 0 Then
                            If VoPoTable.Rows.Count = 1 Then
                                ' With exactly one match, the end date is left alone only when it
                                ' falls inside this month before the month end; otherwise it is
                                ' set to the last day of the month. Example: a range from 01.01 to
                                ' 31.12 processed for March becomes 01.01 to 31.03, while a range
                                ' ending 15.03 stays.
                                If CDate(VoPoTable.Rows(0).Item("SubVoPoBisdatum")).Month = AuswMonStatus.Month _
                                And CDate(VoPoTable.Rows(0).Item("SubVoPoBisdatum")).Year = AuswMonStatus.Year _
                                And VoPoTable.Rows(0).Item("SubVoPoBisdatum") <> funktionen.dhLastDayinMonth(AuswMonStatus) Then
                                Else
                                    VoPoTable.Rows.Item(0).Item("SubVoPoBisdatum") = funktionen.dhLastDayinMonth(AuswMonStatus)
                                    ' The UPDATE repeats the selection of the query above, so it
                                    ' changes the same row set that was counted.
                                    dbMandant.ChangeDaten("UPDATE SubVorschreibungen " &
                             " SET SubVoPoBisdatum = " & FormatDatumForQueryString(funktionen.dhLastDayinMonth(AuswMonStatus)) &
                             " WHERE SubVoPoObjNr = " & Pr_ObjNr &
                             " AND SubVoPoBeNr = " & Pr_BeNr &
                             " AND SubVoPoNr = " & BeSubBnVorschrRow.Item("ObjPoNr") &
                             " AND (DateValue('" & AuswMonStatus & "')" &
                             " BETWEEN SubVoPoAbdatum and SubVoPoBisdatum) ", Nothing)
                                End If
                            Else
                                ' Zero matches do nothing. More than one match only shows a
                                ' five-second tray warning and updates no row.
                                Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Anzahl upzudatender Vorschreibungssätze ist unerwartenderweise nicht 1, sondern: " & VoPoTable.Rows.Count, ToolTipIcon.Warning)
                            End If
                        End If
                    End If
                    Application.DoEvents()
                End With
            Next
            ' The sums built in the loop are discarded for a vacant unit; the control check and
            ' revenue bookings below are skipped as well.
            If Leerstehung Then Exit Sub
#End Region

            ' Set in both passes, before the real-pass branch.
            ImObjektEinzelbuchungen = True

            If EchtVerarbeitung = True Then '--- Echtverarbeitung vom Mieter(BeSubBn)Konto 
#Region "Restguthaben prüfen"
                Dim mrest As Decimal
                With BeRow
                    ' The month's gross is deducted from the stored remaining credit, floored at
                    ' zero, and only a changed value is saved. Example: a credit of 500.00 with a
                    ' gross of 320.00 leaves 180.00, while a credit of 200.00 leaves 0.
                    mrest = CDec(.Item("BeRestguth") - Summe_PoBtto)
                    If mrest < 0 Then mrest = 0

                    If mrest <> .Item("BeRestguth") Then ' Bestand Restguthaben anpassen
                        BeRestguthabenSpeichern(BeRow, mrest)
                        ' The row is updated too, so later reads of BeRow in this run see the new
                        ' value.
                        .Item("BeRestguth") = mrest
                    End If
                End With
#End Region

#Region "Posten Einzelbuchungen "
                Dim NullMonat As Boolean
                NullMonat = False
                If BeRow.Item("SubBnAuszugsdatum") > DateValue("30.12.1899") And Summe_PoBtto = 0 Then NullMonat = True

                ' Everything not booked per item goes into one summary booking; for example, a
                ' gross of 500.00 with 300.00 in prescription items gives a booking of 200.00.
                ' Text and amount are placed in the shared fields Buchungstext and BuchungsBetrag
                ' right before SubBsBbEinzelAusgeben is called.
                Dim UebertragsbuchungBeBnDifferenz As Decimal = Summe_PoBtto - Summe_PoBttoFremdWaeVorschr
                ' ----- einzelbuchung
                If UebertragsbuchungBeBnDifferenz <> 0 Then
                    ' BeTypus 1 gets the Wohnbeitrag text and every other type the Vorschreibung
                    ' text, both followed by the month as MM.yy.
                    If BeRow.Item("BeTypus") = 1 Then
                        Buchungstext = "*Wohnbeitrag " & Format(AuswMonStatus, "MM.yy")
                    Else
                        Buchungstext = "*Vorschreibung " & Format(AuswMonStatus, "MM.yy")
                    End If
                    BuchungsBetrag = UebertragsbuchungBeBnDifferenz
                    SubBsBbEinzelAusgeben(BeRow)
                End If
                ' KontrollBeBrutto starts from the summary amount, even when that is 0 and nothing
                ' was booked, and then collects each per-item booking below.
                KontrollBeBrutto = UebertragsbuchungBeBnDifferenz
#End Region

#Region "Fremdwährungsbeträge"
                If Summe_PoBttoFremdWaeVorschr <> 0 Then ' Einzelbuchungen von Vorschreibungen
                    ' SubBn- Bestand Summen prüfen
                    For Each BeSubBnVorschrRow As DataRow In OpData.Rows
                        With BeSubBnVorschrRow
                            If (Not IsDBNull(.Item("PoVorschreibKennz")) AndAlso .Item("PoVorschreibKennz") = "1") Or fremdwae Then
                                '--- für alle Vorschreibungskonti
                                Dim PoBetrag_Fremdw As Decimal
                                If Not IsDBNull(.Item("SubVoPoBetrag")) Then
                                    PoBetrag_Fremdw = CDec(.Item("SubVoPoBetrag"))
                                Else
                                    PoBetrag_Fremdw = 0
                                End If
                                ' Items with no amount in the local currency get no booking, even
                                ' when they carry a foreign amount.
                                If PoBetrag_Fremdw = 0 Then Continue For

                                Buchungstext = "*" & .Item("PoKurzBezeich")
                                Dim MwSt_Konto, MwstProze, MwstBetrag
                                ' The VAT percentage is derived exactly as in the first loop, so
                                ' each booking matches the gross counted there.
                                Select Case .Item("PoMwstproz")
                                    Case 98
                                        MwstProze = CObj(IIf(BnMwstProz = 0, 0, 20))
                                    Case 99
                                        MwstProze = BnMwstProz
                                    Case 88
                                        MwstProze = CObj(IIf(BnMwstProz = 0, 0, 19))
                                    Case 89
                                        MwstProze = BnMwstProz
                                    Case Else
                                        MwstProze = .Item("PoMwstproz")
                                End Select
                                For i = 0 To UBound(MwstSaetze)          '--- die Mwst-Sätze von der letzten Merhwertsteuer-Anhebung prüfen. 
                                    If DateSerial(DateAndTime.Year(AuswMonStatus), DateAndTime.Month(AuswMonStatus), 1) > MwstSaetze(i).ValidFrom Then
                                        MWSTsatz(0) = MwstSaetze(i).Satz(0)
                                        MWSTsatz(1) = MwstSaetze(i).Satz(1)
                                        MWSTsatz(2) = MwstSaetze(i).Satz(2)
                                        MWSTsatz(3) = MwstSaetze(i).Satz(3)
                                        MWSTsatz(4) = MwstSaetze(i).Satz(4)
                                        MWSTsatz(5) = MwstSaetze(i).Satz(5)
                                        MWSTsatz(6) = MwstSaetze(i).Satz(6)
                                        Exit For
                                    End If
                                Next
                                Select Case MwstProze
                                    Case 0 : MwstBetrag = MWSTsatz(0)
                                    Case 10 : MwstBetrag = MWSTsatz(1)
                                    Case 20 : MwstBetrag = MWSTsatz(2)
                                    Case 15 : MwstBetrag = MWSTsatz(3)
                                    Case 5 : MwstBetrag = MWSTsatz(4)
                                    Case 7 : MwstBetrag = MWSTsatz(5)
                                    Case 19 : MwstBetrag = MWSTsatz(6)
                                End Select
                                ' Gross per item, rounded as in the first loop: net 300.00 at 10
                                ' percent books 330.00.
                                BuchungsBetrag = PoBetrag_Fremdw + Format((PoBetrag_Fremdw * MwstProze) / 100, "0.00")
                                KontrollBeBrutto = KontrollBeBrutto + BuchungsBetrag
                                ' PoFremdBttoBetrag here is not the local of the first loop, whose
                                ' scope has ended. It is set only when a foreign amount exists;
                                ' otherwise it keeps its earlier value.
                                If .Item("SubVoPoFremdWBetrag") <> 0 Then
                                    PoFremdBttoBetrag = .Item("SubVoPoFremdWBetrag") + Format((.Item("SubVoPoFremdWBetrag") * MwstProze) / 100, "0.00")
                                End If

                                SubBsBbEinzelAusgeben(BeRow)

                            End If
                        End With
                    Next
                End If

#End Region

                ' The summary booking plus the per-item bookings should add up to the month's
                ' gross. A mismatch shows a message and sets EchtverbuchungsFehlerEingetreten, but
                ' processing goes on to the revenue bookings.
                If KontrollBeBrutto <> Summe_PoBtto Then
                    MsgBox(("durch Aufteilung der Be-Sollbuchungen in Vorschreibungs- und sonstige Posten entsteht eine Differenz (wahrscheinlich durch Mwst-Neuberechnung." &
                        vbCrLf & vbCrLf & "Objekt-/Be-Nr: " & Pr_ObjNr & " " & Pr_BeNr & vbCrLf &
                        "Be-Summe Brutto lt. Zinsliste: " & Format(Summe_PoBtto, "#,##0.00") & vbCrLf &
                        "gebuchte Be-Summe Brutto lt. KontrollBeBrutto: " & Format(KontrollBeBrutto, "#,##0.00") & vbCrLf & vbCrLf &
                        "Kontrollsummendifferenz festgestellt. Bitte unbedingt klären !"),
                        MsgBoxStyle.Information, "Kontrolldifferenz")
                    EchtverbuchungsFehlerEingetreten = True
                End If

                ' Revenue detail and collective bookings follow only when single revenue bookings
                ' are chosen and both net and gross sums are non-zero. EchtVerarbeitung is always
                ' True at this point.
                If chkErloeseeinzel Then
                    If Summe_PoNtto <> 0 And Summe_PoBtto <> 0 Then
                        PosteneinzelbuchungDetail(True, False, AuswMonStatus)

                        SammelbuchungenAusgeben(AuswMonStatus.Year, True, EchtVerarbeitung, False)
                    End If
                End If

            End If

        Catch ex As Exception
            ' Any exception ends this unit's processing and is reported, not rethrown. Database
            ' updates and bookings made before the failure are not undone here.
            err.ProgrammName = "frmMonÜb, in BeSubBnVerarbeitung"
            err.VbStandardFehler(ex)

        End Try
    End Sub

End Class 'frmMonÜb
