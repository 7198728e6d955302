' Builds one payment-slip line for a sub-tenant posting and either outputs it, buffers it or
' flushes earlier buffered lines. It reads the posting from OpData, key data from SchlData and
' date-ordered VAT rates that MwstSaetzeFromDB loads, then computes net, VAT and gross amounts.
' Results go into VorschrMWST1, the PoNettoSummeBn2/PoBruttoSummeBn2/PoUstSummeBn2 sums,
' ÜbergabePoTabelle or QuartalZData. For quarterly sets the caller must pass
' AnzZahlscheineGedruckt = 1 for lines to collect and then 3 to move the collected lines into
' ÜbergabePoTabelle.
Imports AuswahlObjBeBn
Imports quariRa
Imports hvwDBCon
Imports hvwAllgError
Imports GlobaleProperties

Partial Public Class frmZahlscheinDruck
    Inherits hvwStandardForm

    ''' <summary>
    ''' Builds the slip line for posting row OpRowCounter of OpData. BeRow supplies the tenant's
    ''' SubBnMwstProzent and SubBnMwstAusweis, and HvStatus selects the valid VAT table. Any
    ''' exception is handed to err.VbStandardFehler and the method returns normally, so a failure
    ''' part-way simply adds no line.
    ''' </summary>
    Private Sub BeVorschrZeileBildenSubBn(ByVal BeRow As DataRow, _
    ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal SubBnNr As Integer, ByVal ZahlschPerDatum As Date, ByVal HvStatus As Date, ByVal ObjMonStatus As Date, ByVal OpRowCounter As Integer, _
    Optional Kontoinhaber As String = "", Optional ByVal AnzZahlscheineGedruckt As Integer = 0)

        Try
            Dim PoVarKz, MwstSatz, Satz, SubMwstSatz As Integer
            Dim PoKurzBezeich, VoText As String
            Dim SchlSelKurzBez, SchlBetrag, Formatierung As String
            PoKurzBezeich = ""
            SchlSelKurzBez = ""
            SchlBetrag = "" : Formatierung = ""

            ' BeMwstBetrag keeps 0 unless the posting is included in the totals further down.
            Dim PoBetrag, MwstBetrag, BeMwstBetrag As Decimal
            Dim AusgebenV1 As Boolean
            VoText = ""
            AusgebenV1 = False

            ' Only the first row of SchlData is read afterwards. With no rows the key name becomes
            ' Nothing and the key amount stays an empty string.
            SchluesselSelect(ObjNr, BeNr, ObjMonStatus, OpRowCounter)
            With SchlData
                If .Rows.Count = 0 Then
                    SchlSelKurzBez = Nothing
                Else
                    ' 2, 3 or 4 decimals give a fixed number of digits. Any other value, e.g. 0 or
                    ' 5, prints at least two and at most six decimals.
                    Select Case .Rows(0)("SchlAnzDezimalen")
                        Case Is = 2
                            Formatierung = "#,##0.00"
                        Case Is = 3
                            Formatierung = "#,##0.000"
                        Case Is = 4
                            Formatierung = "#,##0.0000"
                        Case Else
                            Formatierung = "#,##0.00####"
                    End Select
                    ' Example: 1234.5 with 3 decimals becomes "1,234.500" in invariant notation,
                    ' with separators following the current culture.
                    SchlBetrag = Format(.Rows(0)("BeSchlBetrag"), Formatierung)
                    SchlSelKurzBez = .Rows(0)("SchlKurzBezeich")
                End If
            End With

            With OpData.Rows(OpRowCounter)

                ' SubMwstSatz is the posting's VAT code and Satz starts as the tenant's percent.
                ' Satz is reused below for the resolved table value.
                SubMwstSatz = .Item("PoMwstProz")
                Satz = BeRow.Item("SubBnMwstProzent")

                '###########################################################################################
                '####################### MWST ermitteln ####################################################
                '###########################################################################################
                MwstSaetzeFromDB()
                ' Codes 98 and 88 give 0 if the tenant percent is 0 and otherwise 20 or 19. Codes
                ' 99 and 89 take the tenant percent unchanged, and any other code is used as the
                ' percent itself. Example: code 88 with tenant percent 10 gives MwstSatz 19.
                Select Case SubMwstSatz
                    Case 98 '% Zuschlag auf festgestellten Satz
                        MwstSatz = IIf(Satz = 0, 0, 20)
                    Case 99 'mit unterschiedlichen Sätzen, liegen bereits in mwstSatz vor
                        MwstSatz = Satz
                    Case 88 '% Zuschlag auf festgestellten Satz
                        MwstSatz = IIf(Satz = 0, 0, 19)
                    Case 89 'mit unterschiedlichen Sätzen, liegen bereits in mwstSatz vor
                        MwstSatz = Satz
                    Case Else
                        MwstSatz = SubMwstSatz
                End Select

                ' MwstSaetze is loaded newest first, so the first entry whose ValidFrom lies
                ' strictly before HvStatus is the newest one that applies. If none qualifies,
                ' MWSTsatz keeps whatever values it held before.
                For x As Integer = 0 To UBound(MwstSaetze) 'MwstSaetze ist eine chronologisch ABgeänderte Liste von Mwst-Sätzen
                    If HvStatus > MwstSaetze(x).ValidFrom Then
                        Me.MWSTsatz(0) = MwstSaetze(x).Satz(0)
                        Me.MWSTsatz(1) = MwstSaetze(x).Satz(1)
                        Me.MWSTsatz(2) = MwstSaetze(x).Satz(2)
                        Me.MWSTsatz(3) = MwstSaetze(x).Satz(3)
                        Me.MWSTsatz(4) = MwstSaetze(x).Satz(4)
                        Me.MWSTsatz(5) = MwstSaetze(x).Satz(5)
                        Me.MWSTsatz(6) = MwstSaetze(x).Satz(6)
                        Exit For
                    End If
                Next


                ' Maps the nominal rate to its slot in MWSTsatz: 0→0, 10→1, 20→2, 15→3, 5→4, 7→5
                ' and 19→6. The slot order matches the fallback table in MwstSaetzeFromDB. Any
                ' other MwstSatz leaves Satz unchanged.
                Select Case MwstSatz
                    Case 0
                        Satz = Convert.ToInt32(Me.MWSTsatz(0))
                    Case 10
                        Satz = Convert.ToInt32(Me.MWSTsatz(1))
                    Case 20
                        Satz = Convert.ToInt32(Me.MWSTsatz(2))
                    Case 15
                        Satz = Convert.ToInt32(Me.MWSTsatz(3))
                    Case 5
                        Satz = Convert.ToInt32(Me.MWSTsatz(4))
                    Case 7
                        Satz = Convert.ToInt32(Me.MWSTsatz(5))
                    Case 19
                        Satz = Convert.ToInt32(Me.MWSTsatz(6))
                End Select
                '######################################################################

                If Not IsDBNull(.Item("SubVoPoMwstProzent")) Then
                    ' On a mismatch the user is warned. Answering Yes only sets
                    ' VerarbeitungAbgebrochen, and this method carries on either way. The stored
                    ' posting percent is then overwritten with the tenant's SubBnMwstProzent.
                    If .Item("SubVoPoMwstProzent") <> MwstSatz Then
                        If MsgBox("Bestandnehmer-Mwst-Prozentsatz: " & MwstSatz & ControlChars.NewLine & _
                                 "Posten-Nr: " & .Item("ObjPoNr") & _
                                 "  gespeicherter Posten-Mwst-Prozentsatz: " & .Item("SubVoPoMwstProzent") & vbCrLf & _
                                  vbCrLf & _
                                  "Achtung: unterschiedliche Mwst-Prozentsätze in Bn und Posten festgestellt." & _
                                  "Dies kann zu fehlerhaften Vorschreibungsermittlungen führen." & _
                                  "Der Posten-Mwst-Prozentsatz wird ab jetzt automatisch richtiggestellt " & _
                                  "und an den Bn-Mwst-Prozentsatz angeglichen." & vbCrLf & _
                                  vbCrLf & _
                                  "Abbrechen ... Ja,   Weiterverarbeitung ... Nein klicken." _
                                 , MsgBoxStyle.YesNo + MsgBoxStyle.Information, _
                                 "Verständigung-Verarbeitung") = MsgBoxResult.Yes Then

                            VerarbeitungAbgebrochen = True
                        End If
                        'automatisches Anpassen des Posten-Mwst-Satzes an den Bestandnehmer-Satzes
                        'Kann vor allem bei Abstockungen zu unterschiedlichen Angaben führen!!!
                        VoData = VoCon.abfrageAusführen("SELECT * FROM SubVorschreibungen WHERE SubVoPoObjNr = " & ObjNr & " AND SubVoPoBeNr = " & BeNr & " AND SubVoPoNr = " & OpData.Rows(OpRowCounter)("ObjPoNr") & " AND SubVoPoAbdatum = datevalue ('" & OpData.Rows(OpRowCounter)("SubVoPoAbdatum") & "') " & VoText)
                        If VoData.Rows.Count > 0 Then
                            VoData.Rows(0)("SubVoPoMwstProzent") = BeRow.Item("SubBnMwstProzent")
                            ' Commits the pending edit on VoData so that VoCon.update writes the
                            ' new percent back.
                            BindingContext(VoData).EndCurrentEdit()
                            VoCon.update()
                        End If
                    End If
                End If


                ' VZ is -1 for negative amounts and 1 otherwise. This lets the VAT be rounded on
                ' the absolute value and the sign be restored afterwards, so positive and negative
                ' amounts round alike.
                PoBetrag = .Item("SubVoPoBetrag")
                Dim  VZ As Integer  'Vorzeichen
                VZ = Interaction.Switch(PoBetrag < 0,-1 , PoBetrag >= 0, 1)
                ' Adds 0.0051 and truncates to cents. Example: 10.25 at 10 % gives 1.025 + 0.0051
                ' = 1.0301, which is 1.03. Another: -123.45 at 20 % gives 24.6951 on the absolute
                ' value, which truncates to 24.69 and becomes -24.69.
                MwstBetrag = Int((((PoBetrag * VZ * MwstSatz / 100) + 0.0051) * 100)) / 100

                MwstBetrag = MwstBetrag * VZ
                ' The result is rounded to two decimals by formatting it and converting the string
                ' back to Decimal.
                MwstBetrag = Format(MwstBetrag, "0.00")


                Dim t2 As DataTable
                ' A posting with PoVarKz 1 is only included if its newest stored entry starts in
                ' the same month and year as ZahlschPerDatum. All other PoVarKz values are always
                ' included.
                If .Item("PoVarKz") = 1 Then
                    ' t2 is an empty copy of VoData's structure. Restoring it afterwards leaves
                    ' VoData with no rows instead of the history rows loaded here.
                    t2 = VoData.Clone
                    VoData = VoCon.abfrageAusführen("SELECT * FROM SubVorschreibungen WHERE SubVoPoObjNr = " & ObjNr & " AND SubVoPoBeNr = " & BeNr & " AND SubVoPoNr = " & .Item("ObjPoNr") & " ORDER BY SubVoPoAbDatum DESC")
                    ' If no stored entry exists, Rows(0) throws and the outer Catch ends the
                    ' method without adding a line.
                    If Not Month(ZahlschPerDatum) = Month(VoData.Rows(0)("SubVoPoAbDatum")) Then
                        AusgebenV1 = False
                    Else
                        If Year(ZahlschPerDatum) = Year(VoData.Rows(0)("SubVoPoAbDatum")) Then
                            AusgebenV1 = True
                        Else
                            AusgebenV1 = False
                        End If
                    End If
                    VoData = t2
                Else
                    AusgebenV1 = True

                End If

                ' When the posting is excluded, nothing is added to VorschrMWST1 and Brutto stays
                ' 0. The line is still output with its net and VAT amounts.
                If AusgebenV1 Then

                    ' VorschrMWST1 is indexed by the nominal rate: column 1 collects net amounts
                    ' and column 0 collects VAT amounts.
                    VorschrMWST1(MwstSatz, 1) = PoBetrag + VorschrMWST1(MwstSatz, 1)
                    VorschrMWST1(MwstSatz, 0) = MwstBetrag + VorschrMWST1(MwstSatz, 0)

                    ' SubBnMwstAusweis = 1 makes the gross amount include the VAT. Any other value
                    ' makes gross equal to net.
                    If BeRow.Item("SubBnMwstAusweis") = 1 Then
                        BeMwstBetrag = PoBetrag + MwstBetrag
                    Else
                        BeMwstBetrag = PoBetrag
                    End If


                End If
                '##################################################################################

                PoKurzBezeich = OpData.Rows(OpRowCounter)("PoKurzBezeich")
                '########################################
                'Neu 6.10.09
                If OpData.Rows(OpRowCounter)("PoVarKz") > 0 Then
                    ' PoVarKz 1 appends "(var)", and 2 to 13 append "(var n)" with n = PoVarKz −
                    ' 1. 14 to 22 append the listed groups of numbers, and values above 22 add no
                    ' suffix.
                    Select Case OpData.Rows(OpRowCounter)("PoVarKz")
                        Case 1
                            PoKurzBezeich = PoKurzBezeich & " (var)"
                        Case 2
                            PoKurzBezeich = PoKurzBezeich & " (var 1)"
                        Case 3
                            PoKurzBezeich = PoKurzBezeich & " (var 2)"
                        Case 4
                            PoKurzBezeich = PoKurzBezeich & " (var 3)"
                        Case 5
                            PoKurzBezeich = PoKurzBezeich & " (var 4)"
                        Case 6
                            PoKurzBezeich = PoKurzBezeich & " (var 5)"
                        Case 7
                            PoKurzBezeich = PoKurzBezeich & " (var 6)"
                        Case 8
                            PoKurzBezeich = PoKurzBezeich & " (var 7)"
                        Case 9
                            PoKurzBezeich = PoKurzBezeich & " (var 8)"
                        Case 10
                            PoKurzBezeich = PoKurzBezeich & " (var 9)"
                        Case 11
                            PoKurzBezeich = PoKurzBezeich & " (var 10)"
                        Case 12
                            PoKurzBezeich = PoKurzBezeich & " (var 11)"
                        Case 13
                            PoKurzBezeich = PoKurzBezeich & " (var 12)"
                        Case 14
                            PoKurzBezeich = PoKurzBezeich & " (var 1,4,7,10)"
                        Case 15
                            PoKurzBezeich = PoKurzBezeich & " (var 2,5,8,11)"
                        Case 16
                            PoKurzBezeich = PoKurzBezeich & " (var 3,6,9,12)"
                        Case 17
                            PoKurzBezeich = PoKurzBezeich & " (var 1,7)"
                        Case 18
                            PoKurzBezeich = PoKurzBezeich & " (var 2,8)"
                        Case 19
                            PoKurzBezeich = PoKurzBezeich & " (var 3,9)"
                        Case 20
                            PoKurzBezeich = PoKurzBezeich & " (var 4,10)"
                        Case 21
                            PoKurzBezeich = PoKurzBezeich & " (var 5,11)"
                        Case 22
                            PoKurzBezeich = PoKurzBezeich & " (var 6,12)"
                    End Select
                End If
                'von oben
                '########################################

            End With

            ' For split quarterly sets the line's net, gross and VAT amounts are also added to the
            ' separate Bn2 sums.
            If VoGeteilt And Art = ZahlscheinArt.Quartalsset Then
                'Wenn Quartalszahlung mit abweichendem letztem Monat
                PoNettoSummeBn2 += PoBetrag
                PoBruttoSummeBn2 += BeMwstBetrag
                PoUstSummeBn2 += MwstBetrag
            End If

            '#####################################################################################################################
            'Diese IIF-Abfrage ist notwendig, da beim Druck von Zahlscheinen Verständigungen sowohl Zahlscheinpositionen mitgedruckt werden müssen,
            'wenn die gerade gedruckt werden. Wenn allerdings ein NORMALER Zahlschein bereits auf Verständigungsblatt fallweise gedruckt wurde
            'würden beim Ausdruck des Originals ALLE Normalzahlscheine (auch jene vom Verständigungsfall) gedruckt werden! Daher die IIF-Abfrage!

            Dim new_Row As DataRow
            Dim counter As Integer

            'hier berücksichtigen, dass auf dem Paralleldruck eine Verständigung KEINE Zahlscheinteilung erfährt
            If Art = ZahlscheinArt.Verständigung Or (Art = ZahlscheinArt.Monatsset And AnzZahlscheineGedruckt = 1) Then
                ' Goes straight into ÜbergabePoTabelle, tagged with the current GedruckteZSgesamt
                ' as slip ID.
                new_Row = ÜbergabePoTabelle.NewRow()
                new_Row("Entgelt") = PoKurzBezeich
                new_Row("Netto") = PoBetrag
                new_Row("Brutto") = BeMwstBetrag
                new_Row("Mwst") = MwstSatz
                new_Row("MwstBetrag") = MwstBetrag
                new_Row("SchlBez") = SchlSelKurzBez
                new_Row("Schlüssel") = SchlBetrag
                new_Row("Kontoinhaber") = Kontoinhaber
                new_Row("ZahlscheinID") = GedruckteZSgesamt
                ÜbergabePoTabelle.Rows.Add(new_Row)
            Else
                ' Quartalsset lines are not output at once. Count 1 collects them and count 3
                ' flushes them. Any other count, and any other Art not handled above, adds
                ' nothing.
                If Art = ZahlscheinArt.Quartalsset And AnzZahlscheineGedruckt = 1 Then
                    'Hier Poweiterverarbeitung für zu druckende Quartalszahlscheine
                    If IsNothing(QuartalZData) Then ErstelleDataTable()
                    ' The values are given by position, so their order must match the columns that
                    ' ErstelleDataTable creates. The slip ID is GedruckteZSgesamt + 2.
                    QuartalZData.Rows.Add(PoKurzBezeich, PoBetrag, BeMwstBetrag, MwstSatz, MwstBetrag, SchlSelKurzBez, SchlBetrag, Kontoinhaber, GedruckteZSgesamt + 2)

                ElseIf Art = ZahlscheinArt.Quartalsset And AnzZahlscheineGedruckt = 3 Then
                    'Hier Pogesammeltverarbeitung der gesammelten Quartalszahlscheine (für Möglichkeit der Zuweisung von ZS-ID)
                    For counter1 As Integer = 0 To QuartalZData.Rows.Count - 1
                        ' On count 3 only the previously buffered lines are copied, not the
                        ' current one. If QuartalZData was never created, this loop throws and the
                        ' Catch handles it.
                        new_Row = ÜbergabePoTabelle.NewRow()
                        new_Row("Entgelt") = QuartalZData.Rows(counter1)("Entgelt")
                        new_Row("Netto") = QuartalZData.Rows(counter1)("Netto")
                        new_Row("Brutto") = QuartalZData.Rows(counter1)("Brutto")
                        new_Row("Mwst") = QuartalZData.Rows(counter1)("Mwst")
                        new_Row("MwstBetrag") = QuartalZData.Rows(counter1)("MwstBetrag")
                        new_Row("SchlBez") = QuartalZData.Rows(counter1)("SchlBez")
                        new_Row("Schlüssel") = QuartalZData.Rows(counter1)("Schlüssel")
                        new_Row("Kontoinhaber") = QuartalZData.Rows(counter1)("Kontoinhaber")
                        new_Row("ZahlscheinID") = QuartalZData.Rows(counter1)("ZahlscheinID")
                        ÜbergabePoTabelle.Rows.Add(new_Row)
                    Next
                    ' Rows added and not yet accepted vanish from the collection as soon as they
                    ' are deleted. Counting down keeps the remaining indexes valid and leaves the
                    ' buffer empty for the next quarter.
                    For counter = QuartalZData.Rows.Count - 1 To 0 Step -1

                        QuartalZData.Rows(counter).Delete()
                    Next
                End If

            End If

            '#####################################################################################################################

        Catch ex As Exception
            ' Records the method name before the standard handler reports the exception.
            err.ProgrammName = "frmZahlscheinDruck, in BeVorschrZeileBildenSubBn"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the VAT history on every call, newest ValidFrom first. If the table is empty it
    ''' warns the user and installs a single entry with the seven rates in the slot order the lookup
    ''' above expects.
    ''' </summary>
    Private Sub MwstSaetzeFromDB()
        Try
            Dim oCon As New hvwDBConNET
            oCon.pfad = Info.HvDbPfadMand
            Dim r = oCon.abfrageAusführen("SELECT * FROM AllgMwstDaten ORDER BY MwstValidFrom DESC")
            If r.Rows.Count = 0 Then
                MsgBox("Schwerer Fehler, Mwst-Daten leer! Bitte Datenbank Updaten!", MsgBoxStyle.Critical, "AllgMwstDaten leer!")
                ReDim MwstSaetze(0)
                MwstSaetze(0) = New MwstSatzTyp
                MwstSaetze(0).Satz(0) = 0
                MwstSaetze(0).Satz(1) = 10
                MwstSaetze(0).Satz(2) = 20
                MwstSaetze(0).Satz(3) = 15
                MwstSaetze(0).Satz(4) = 5
                MwstSaetze(0).Satz(5) = 7
                MwstSaetze(0).Satz(6) = 19
            Else

                ' Sizes the array to the row count and creates each element before its rates are
                ' filled in.
                ReDim MwstSaetze(r.Rows.Count - 1)
                For x As Integer = 0 To MwstSaetze.Length - 1
                    MwstSaetze(x) = New MwstSatzTyp
                Next


                ' z advances together with the For Each, so array order keeps the descending
                ' ValidFrom order of the query.
                Dim z As Integer = 0
                For Each row As DataRow In r.Rows
                    MwstSaetze(z).Satz(0) = row("MwstSatz0")
                    MwstSaetze(z).Satz(1) = row("MwstSatz1")
                    MwstSaetze(z).Satz(2) = row("MwstSatz2")
                    MwstSaetze(z).Satz(3) = row("MwstSatz3")
                    MwstSaetze(z).Satz(4) = row("MwstSatz4")
                    MwstSaetze(z).Satz(5) = row("MwstSatz5")
                    MwstSaetze(z).Satz(6) = row("MwstSatz6")
                    MwstSaetze(z).ValidFrom = row("MwstValidFrom")
                    z += 1
                Next
            End If
            oCon.schließen()
        Catch ex As Exception
            err.ProgrammName = "frmZahlscheinDruck, in MwstSaetzeFromDB"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
