' Adds rows to the SAPforHRGes transfer table for the month that starts at the date typed into
' inpVonDatum. It starts from the person, object, unit and tenancy groups already marked with
' BnAuszugKz = 2. For each group it looks up other current tenancies of the same personnel number
' and unit number that have no SAPforHRGes row yet. It then finds their qualifying charge posts
' and the matching amount in Vorschreibungen, and builds one row per post with amount, VAT, cost
' centre and period dates. Lookups go through the form's shared connection and DataTable fields,
' while new rows are saved through a local connection opened on PfadTemp.
Option Explicit On

Imports quariRa.funktionen
Imports quariRa.strFunktionen
Imports cydeVio.modBuSchnittstelle
Imports prileVex.BuVorschreibungen
Imports hvwDBCon
Imports sylavoZwInfo.clsZwInfo
Imports sylavoAllgError.err
Imports quariRa.geld

Partial Public Class frmAllgBuSchnittstelle
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Runs as one pass with no return value: four nested loops (group, tenancy, charge post) each
    ''' filter further, and a row is added only when every check passes. Any exception, including a
    ''' failed date conversion of inpVonDatum or a VAT rate too large for a Byte, jumps to the Catch
    ''' block and stops the whole pass.
    ''' </summary>
    Private Sub SAPAuszugCheck()
        Try
            Dim VonDatum, BisDatum As Date
            Dim MwstProz As Byte
            Dim blnREU, AusschlussQ As Boolean
            Dim DritteZiffer As Integer

            Dim SAPNeuDaten, SAPForHR As DataTable
            Dim dbSAPNeuCon, dbHRCon As hvwDBConNET

            dbSAPNeuCon = New hvwDBConNET
            dbHRCon = New hvwDBConNET

            ' Both local connections point at the PfadTemp database; dbSAPNeuCon is the one whose
            ' update() saves the rows added to SAPForHR.
            dbSAPNeuCon.Pfad = PfadTemp
            dbHRCon.Pfad = PfadTemp

            VonDatum = CDate(inpVonDatum.Text)
            ' The whole run covers VonDatum to BisDatum; BisDatum is what
            ' funktionen.dhLastDayinMonth returns for VonDatum, and it is used as the period end
            ' in every query below.
            BisDatum = funktionen.dhLastDayinMonth(VonDatum)

            ' The full table is loaded only so that NewRow gives rows with its columns and so that
            ' dbSAPNeuCon.update() can write the added rows back.
            SAPForHR = dbSAPNeuCon.abfrageAusführen("SELECT * FROM SAPforHRGes")
            ' GROUP BY over the four key columns yields each marked person/object/unit/tenancy
            ' combination once, even if it has several post rows.
            SAPNeuDaten = dbSAPNeuCon.abfrageAusführen("SELECT PersNr, ObjNummer, BnBeNr, BnBnNr FROM SAPforHRGes WHERE BnAuszugKz = 2 GROUP BY PersNr, ObjNummer, BnBeNr, BnBnNr")
            If SAPNeuDaten.Rows.Count > 0 Then
                For Each BuZeile As DataRow In SAPNeuDaten.Rows
                    ' BeData and the later DataTables are form-level fields that each iteration
                    ' overwrites.
                    BeData = UnitConnection.abfrageAusführen("SELECT * FROM BestandseinheitsDaten WHERE BeObjNr = " & BuZeile("ObjNummer") & " AND BeBeNr = " & BuZeile("BnBeNr"))
                    If BeData.Rows.Count > 0 Then
                        ' Unit types 2, 3, 10, 11, 12 and 13 set blnREU, which later restricts
                        ' posts to wage code 8665. If no unit row is found, blnREU keeps its value
                        ' from the previous group (False on the first one).
                        If BeData.Rows(0)("BeArt") = 3 Or BeData.Rows(0)("BeArt") = 2 Or BeData.Rows(0)("BeArt") = 10 Or BeData.Rows(0)("BeArt") = 11 Or BeData.Rows(0)("BeArt") = 12 Or BeData.Rows(0)("BeArt") = 13 Then
                            blnREU = True
                        Else
                            blnREU = False
                        End If
                    End If
                    ' The tenancy match uses the unit number and personnel number only, not the
                    ' object number, so tenancies in other objects can be found. The tenancy must
                    ' overlap the period at VonDatum or BisDatum, or have BnAuszugsDatum equal to
                    ' the zero date 30.12.1899 (no move-out). Quotes in PersNr are doubled so the
                    ' value stays one SQL string literal.
                    OoData = ObjectConnection.abfrageAusführen("SELECT ObjNummer, ObjHvStatusDatum, ObjKostenstelle, BnKostenStelle, aktpas, PersNr, BnBezugsDatum, " _
                                                     & " BnAuszugsDatum, BnObjNr, BnBeNr, BnBnNr, BnMwstProzent, BnLetzteSAPUeb " _
                                                     & " FROM " _
                                                     & " (ObjDaten INNER JOIN BestandnehmerDaten " _
                                                     & " ON ObjDaten.ObjNummer = BestandnehmerDaten.BnObjNr) " _
                                                     & "WHERE " & BuZeile("BnBeNr") & " = BnBeNr" _
                                                     & " AND datevalue(ObjGueltigBisDatum) >= datevalue(ObjHvStatusDatum) " _
                                                     & " AND  DateValue('" & VonDatum & "') <= ObjHvStatusDatum " _
                                                     & " AND aktpas <> 0 AND PersNr LIKE " & "'" & Replace(BuZeile("PersNr").ToString, "'", "''") & "'" _
                                                     & " AND ObjKostenStelle <> 0 " _
                                                     & " AND  ((DateValue('" & VonDatum & "') BETWEEN BnBezugsDatum AND BnAuszugsDatum)" _
                                                     & " OR (DateValue('" & BisDatum & "') BETWEEN BnBezugsDatum AND BnAuszugsDatum) OR BnAuszugsDatum = DateValue('" & "30.12.1899" & "')) " _
                                                     & " ORDER BY ObjNummer, BnBeNr, BnBnNr")
                    If OoData.Rows.Count > 0 Then
                        For Each OoZeile As DataRow In OoData.Rows
                            'Wurde in kalkulationsobj der BNObjNr ausgetauscht?
                            If OoZeile("ObjNummer") <> BuZeile("ObjNummer") Or OoZeile("BnBeNr") <> BuZeile("BnBeNr") Or OoZeile("BnBnNr") <> BuZeile("BnBnNr") Then
                                ' Only tenancies that differ from the group's own key in object,
                                ' unit or tenancy number get here. They are then skipped if
                                ' SAPforHRGes already holds a row for their object/unit/tenancy
                                ' triple, which keeps one run from creating duplicates for an
                                ' existing key.
                                ExistingSapRows = SapConnection.abfrageAusführen("SELECT * FROM SAPforHRGes" _
                                                              & " WHERE ObjNummer = " & OoZeile("ObjNummer") _
                                                              & " AND BnBeNr = " & OoZeile("BnBeNr") _
                                                              & " AND BnBnNr = " & OoZeile("BnBnNr"))
                                If ExistingSapRows.Rows.Count = 0 Then
                                    ' Only when BeInaktivCheck returns False for the object and
                                    ' unit are posts looked up.
                                    If BeInaktivCheck(CLng(OoZeile("ObjNummer")), CLng(OoZeile("BnBeNr"))) = False Then
                                        ' Both queries take posts of the object that are valid at
                                        ' VonDatum and have PoUeberleitung set. For the unit types
                                        ' flagged above only wage code '8665' qualifies; otherwise
                                        ' any non-empty wage code does.
                                        If blnREU = True Then
                                            CostPostRows = CostPostConnection.abfrageAusführen("SELECT ObjPoNr,Lohncode,PoMwstProz,PoVarKz " _
                                                                                  & " FROM (ObjEntgPoDaten INNER JOIN AllgPostenDaten " _
                                                                                  & " ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr) " _
                                                                                  & "WHERE ObjPoObjNr = " & OoZeile("ObjNummer") _
                                                                                  & " AND (Lohncode IS NOT NULL AND Lohncode = " & "'" & "8665" & "'" _
                                                                                  & ") " _
                                                                                  & " AND PoUeberleitung <> 0 " _
                                                                                  & " AND  DateValue('" & VonDatum & "') " _
                                                                                  & " BETWEEN ObjPoAbDatum AND ObjPoBisDatum ")
                                        Else
                                            CostPostRows = CostPostConnection.abfrageAusführen("SELECT ObjPoNr,Lohncode,PoMwstProz,PoVarKz " _
                                                                                  & " FROM (ObjEntgPoDaten INNER JOIN AllgPostenDaten " _
                                                                                  & " ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr) " _
                                                                                  & "WHERE ObjPoObjNr = " & OoZeile("ObjNummer") _
                                                                                  & " AND (Lohncode IS NOT NULL AND Lohncode <> " & "'" & "'" _
                                                                                  & ") AND PoUeberleitung <> 0 " _
                                                                                  & " AND  DateValue('" & VonDatum & "') " _
                                                                                  & " BETWEEN ObjPoAbDatum AND ObjPoBisDatum ")
                                        End If
                                        If CostPostRows.Rows.Count > 0 Then
                                            For Each KkZ As DataRow In CostPostRows.Rows
                                                ' Reset for every post so an exclusion never carries
                                                ' over to the next one.
                                                AusschlussQ = False

                                                ' PoVarKz 0 and 1 always pass. Any other value is
                                                ' passed to QuartalsPostenCheck with VonDatum, and
                                                ' the post is dropped when that returns False.
                                                If KkZ("PoVarKz") <> 0 And KkZ("PoVarKz") <> 1 Then
                                                    If QuartalsPostenCheck(VonDatum, CByte(KkZ("PoVarKz"))) = False Then
                                                        AusschlussQ = True
                                                    End If
                                                End If

                                                If AusschlussQ = False Then
                                                    ''zusätzlich müssen Bestandnehmer existieren
                                                    DritteZiffer = funktionen.chkDate(CDate(OoZeile.Item("BnBezugsdatum")), CDate(OoZeile.Item("BnAuszugsdatum")), VonDatum, BisDatum)
                                                    If DritteZiffer = 32 Or DritteZiffer = 42 Then
                                                        BuData = _bookingConnection.abfrageAusführen("SELECT * FROM Vorschreibungen" _
                                                                            & " WHERE VoPoObjNr = " & OoZeile.Item("BnObjNr") _
                                                                            & " AND VoPoBeNr = " & OoZeile.Item("BnBeNr") _
                                                                            & " AND DateValue('" & BisDatum & "')" _
                                                                            & " BETWEEN VoPoAbDatum AND VoPoBisDatum" _
                                                                            & " AND VoPoNr = " & KkZ.Item("ObjPoNr") _
                                                                            & " AND VoPoBetrag <> 0 ")
                                                    Else
                                                        BuData = _bookingConnection.abfrageAusführen("SELECT * FROM Vorschreibungen" _
                                                                            & " WHERE VoPoObjNr = " & OoZeile.Item("BnObjNr") _
                                                                            & " AND VoPoBeNr = " & OoZeile.Item("BnBeNr") _
                                                                            & " AND DateValue('" & VonDatum & "')" _
                                                                            & " BETWEEN VoPoAbDatum AND VoPoBisDatum" _
                                                                            & " AND VoPoNr = " & KkZ.Item("ObjPoNr") _
                                                                            & " AND VoPoBetrag <> 0 ")
                                                    End If
                                                    ' Only the first matching charge row supplies amount
                                                    ' and dates; further matches are ignored.
                                                    If BuData.Rows.Count > 0 Then
                                                        Dim BuZeileNeu As DataRow
                                                        BuZeileNeu = SAPForHR.NewRow
                                                        BuZeileNeu("ObjNummer") = OoZeile("ObjNummer")
                                                        BuZeileNeu("ObjPoNr") = KkZ("ObjPoNr")

                                                        '' Mehrwertsteuerermittlung
                                                        Select Case KkZ("PoMwstProz")
                                                            ' PoMwstProz works as a selector: 99 takes the
                                                            ' tenancy's own rate; 98 gives 0 when the tenancy
                                                            ' rate is 0 and 20 for any other tenancy rate; any
                                                            ' other value is itself the rate. MwstProz is a
                                                            ' Byte, so a rate above 255 throws and ends the run
                                                            ' through the Catch block.
                                                            Case 99
                                                                MwstProz = OoZeile("BnMwstProzent")
                                                            Case 98
                                                                If OoZeile("BnMwstProzent") = 0 Then
                                                                    MwstProz = 0
                                                                Else
                                                                    MwstProz = 20
                                                                End If
                                                            Case Else
                                                                MwstProz = KkZ("PoMwstProz")
                                                        End Select
                                                        BuZeileNeu("VoPoBetrag") = BuData.Rows(0)("VoPoBetrag")
                                                        BuZeileNeu("PoMwstProz") = KkZ("PoMwstProz")
                                                        BuZeileNeu("VoPoMwstProzent") = MwstProz
                                                        ' Tax is amount / 100 * rate, formatted to two
                                                        ' decimals before storing, e.g. an amount of 123.45
                                                        ' at rate 20 gives 24.69. The raw PoMwstProz
                                                        ' selector is stored beside the resolved rate.
                                                        BuZeileNeu("VoPoMwstBetrag") = Format(BuData.Rows(0)("VoPoBetrag") / 100 * MwstProz, "0.00")
                                                        BuZeileNeu("Lohncode") = KkZ("Lohncode")
                                                        ' The cost centre is computed from the personnel
                                                        ' number by calcKostenstelle, not copied from the
                                                        ' object's ObjKostenstelle.
                                                        BuZeileNeu("ObjKostenStelle") = calcKostenstelle(CStr(OoZeile("PersNr")))

                                                        BuZeileNeu("PersNr") = OoZeile("PersNr")
                                                        BuZeileNeu("BnBeNr") = OoZeile("BnBeNr")
                                                        BuZeileNeu("BnBnNr") = OoZeile("BnBnNr")
                                                        ' A move-out exactly on BisDatum ends the row at
                                                        ' BisDatum with BnAuszugKz 1. Any other case gets
                                                        ' the open end 31.12.9999 and BnAuszugKz 0, though
                                                        ' the check further down may still set BisDatum.
                                                        If OoZeile("BnAuszugsDatum") = BisDatum Then
                                                            BuZeileNeu("AusgangMonatDateBis") = BisDatum
                                                            BuZeileNeu("BnAuszugKz") = 1
                                                        Else
                                                            BuZeileNeu("AusgangMonatDateBis") = DateValue("31.12.9999")
                                                            BuZeileNeu("BnAuszugKz") = 0
                                                        End If

                                                        ''' Prüfung, ob es eine letzte Zahlung gab, ansonsten leeres Feld eintragen
                                                        If IsDBNull(OoZeile("BnLetzteSAPUeb")) Then
                                                            ' A missing last-transfer date is replaced by the
                                                            ' zero date on the in-memory tenancy row only, so
                                                            ' the next test has a single value to compare
                                                            ' against. This makes its IsDBNull part always true.
                                                            OoZeile("BnLetzteSAPUeb") = DateValue("30.12.1899")
                                                        End If
                                                        If Not IsDBNull(OoZeile("BnLetzteSAPUeb")) And OoZeile("BnLetzteSAPUeb") <> DateValue("30.12.1899") Then
                                                            ' With an earlier transfer, a move-out on BisDatum
                                                            ' starts the period at the charge's VoPoAbDatum and
                                                            ' resets BnLetzteSAPUeb to the zero date. Otherwise the earlier
                                                            ' transfer date is kept and the period starts at
                                                            ' VonDatum.
                                                            If OoZeile("BnAuszugsDatum") = BisDatum Then
                                                                BuZeileNeu("BnLetzteSAPUeb") = DateValue("30.12.1899")
                                                                BuZeileNeu("AusgangMonatDateVon") = BuData.Rows(0)("VoPoAbDatum")
                                                            Else
                                                                BuZeileNeu("BnLetzteSAPUeb") = OoZeile("BnLetzteSAPUeb")
                                                                BuZeileNeu("AusgangMonatDateVon") = VonDatum
                                                            End If
                                                        Else
                                                            ' With no earlier transfer, the row starts at the
                                                            ' tenancy's move-in date and BnLetzteSAPUeb stays at
                                                            ' the zero date.
                                                            BuZeileNeu("BnLetzteSAPUeb") = DateValue("30.12.1899")
                                                            BuZeileNeu("AusgangMonatDateVon") = OoZeile("BnBezugsDatum")
                                                        End If
                                                        ' If the charge itself ends on the last day of
                                                        ' BisDatum's month, the row ends at BisDatum even
                                                        ' without a move-out, overriding the 31.12.9999 set
                                                        ' above.
                                                        If (BuData.Rows(0)("VoPoBisDatum") = funktionen.dhLastDayinMonth(DateValue(BisDatum))) Then
                                                            BuZeileNeu("AusgangMonatDateBis") = BisDatum
                                                        End If
                                                        ' PoVarKz 1 is marked as NachVer 1; every other
                                                        ' value that got this far gives 0.
                                                        If KkZ("PoVarKz") = 1 Then
                                                            BuZeileNeu("NachVer") = 1
                                                        Else
                                                            BuZeileNeu("NachVer") = 0
                                                        End If

                                                        ' Currency and Infotyp are the same fixed values on
                                                        ' every generated row.
                                                        BuZeileNeu("Waehrung") = "EUR"

                                                        BuZeileNeu("Infotyp") = "0014"
                                                        ' Zero-padded progress text, e.g. object 42, unit 7,
                                                        ' tenancy 3 and post 5 show as "00042/0007/03 :
                                                        ' 005".
                                                        lblProgress.Text = "Datenauswertung von " & Format(BuZeileNeu("ObjNummer"), "00000") & "/" & Format(BuZeileNeu("BnBeNr"), "0000") & "/" & Format(BuZeileNeu("BnBnNr"), "00") & " : " & Format(BuZeileNeu.Item("ObjPoNr"), "000")
                                                        SAPForHR.Rows.Add(BuZeileNeu)
                                                        ' update() runs after every single added row, so
                                                        ' rows written before a later exception stay saved.
                                                        dbSAPNeuCon.update()
                                                    End If
                                                End If
                                                ' DoEvents at each loop level lets the progress
                                                ' label repaint and keeps the form responsive during
                                                ' the long nested queries.
                                                Application.DoEvents()
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                            Application.DoEvents()

                        Next
                    End If
                    Application.DoEvents()
                Next
            End If
            ' Both local connections are closed only on the normal path; the Catch block does not
            ' close them.
            dbSAPNeuCon.schließen()
            dbHRCon.schließen()

            ' Clears the DataTable references held in this method and in the form-level
            ' ExistingSapRows field once the pass ends.
            SAPForHR = Nothing
            ExistingSapRows = Nothing
            SAPNeuDaten = Nothing

        Catch ex As Exception
            ' Passes the exception with the form and method name to the shared handler in place of
            ' rethrowing, so callers never see the failure.
            With err
                .ProgrammName = "frmAllgBuSchnittst, in SAPAuszugCheck"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub
End Class
