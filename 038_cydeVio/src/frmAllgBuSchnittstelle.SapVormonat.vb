' Builds the previous-month export of recurring tenant charges into the SAPforHRtempVorm work
' table, starting from the date entered in inpVonDatum. Active objects joined with their tenants
' are read first, and each tenant's cost posts valid on the reference date are then read. For
' every post that passes the quarter check and has a non-zero prescribed amount in
' Vorschreibungen, one export row is written. The row gets a VAT rate, a cost centre and a
' validity period derived from the tenant's move-out date. The work table is prepared first, and
' rows are saved one at a time as they are added.
Option Explicit On

#Region "Imports"

Imports JetOleDb
Imports Microsoft.VisualBasic.FileIO
Imports InputFeld

#End Region

Partial Public Class frmAllgBuSchnittstelle
    Inherits quariRa.hvwStandardForm

#Region "private Variablen"

    ' Klassen

    ' Variablen


#End Region


#Region "KL-Hauptschritte"

    Private Sub SAPforHRExportVorm()

        Try

            ' Resets the count before any rows are built, so a repeated run starts from zero.
            lblAnzBuSätze = 0

            Dim BuchungsZeile As DataRow
            Dim MwstProz As Byte
            Dim FoundQpChk As Boolean
            Dim EzType As Integer
            Dim PmDateInTemp As DateTime
            Dim AusgangMonatDateVon As Date
            Dim AusgangMonatDateBis As Date
            Dim SAPforHRcn As New hvwDBCon.hvwDBConNET
            SAPforHRcn.pfad = PfadTemp

            ' Runs before the work table is read, so SAPforHRdata is loaded in the state this step
            ' leaves it.
            WrkTabLöschenEröffnenVorm()
            Dim SAPforHRdata As DataTable = SAPforHRcn.abfrageAusführen("SELECT * FROM SAPforHRtempVorm")

            Dim pm_date As Date = CDate(inpVonDatum.Text)
            AusgangMonatDateBis = funktionen.dhLastDayinMonth(pm_date)

            ' The reference date is the entered date moved back one month. PmDateInTemp is the
            ' last day of that month, so day d of month m gives day d of month m−1 and the end of
            ' month m−1. DateAdd clamps the day, so a 31st becomes the last day of a shorter
            ' previous month.
            AusgangMonatDateVon = DateAdd("M", -1, pm_date)
            PmDateInTemp = funktionen.dhLastDayinMonth(AusgangMonatDateVon)

            ' Selects tenants whose tenancy covers the reference date or the end of the previous
            ' month, or whose move-out date holds the fixed base literal. The object must also
            ' have a status date on or after the reference date, a non-zero aktpas, a non-empty
            ' PersNr and a non-zero cost centre.
            OoDataHlp = ObjectConnection2.abfrageAusführen("SELECT ObjNummer,ObjHvStatusDatum,ObjKostenstelle, BnKostenStelle,aktpas,PersNr,BnBezugsDatum,BnAuszugsDatum,BnObjNr,BnBeNr,BnBnNr,BnMwstProzent " _
                                           & " FROM  (ObjDaten INNER JOIN BestandnehmerDaten  ON ObjDaten.ObjNummer = BestandnehmerDaten.BnObjNr) " _
                                           & "WHERE datevalue(ObjGueltigBisDatum) >= datevalue(ObjHvStatusDatum) " _
                                           & " AND  DateValue('" & AusgangMonatDateVon & "') <= ObjHvStatusDatum " _
                                           & " AND aktpas <> 0" _
                                           & " AND (PersNr IS NOT NULL AND PersNr <> '')" _
                                           & " AND ObjKostenStelle <> 0 " _
                                           & " AND  ((DateValue('" & AusgangMonatDateVon & "') BETWEEN BnBezugsDatum AND BnAuszugsDatum)" _
                                           & " OR (DateValue('" & PmDateInTemp & "') BETWEEN BnBezugsDatum AND BnAuszugsDatum)" _
                                           & " OR BnAuszugsDatum = DateValue('30.12.1899'))")

            With Me.OoDataHlp
                If .Rows.Count > 0 Then

                    For Each ObjRow As DataRow In Me.OoDataHlp.Rows
                        With ObjRow

                            ' The empty branches act as filters: tenants flagged by
                            ' BeInaktivCheck, and tenants who moved in after the reference date,
                            ' produce no rows.
                            If BeInaktivCheck(.Item("ObjNummer"), .Item("BnBeNr")) Then
                            ElseIf .Item("BnBezugsDatum") > AusgangMonatDateVon Then
                            Else

                                ' Only posts with a non-empty Lohncode and a non-zero
                                ' PoUeberleitung, valid on the reference date, are exported for
                                ' this object.
                                Me.CostPostRows = CostPostConnection.abfrageAusführen("SELECT ObjPoNr,Lohncode,PoMwstProz,PoVarKz" _
                                                & " FROM (ObjEntgPoDaten INNER JOIN AllgPostenDaten  ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr)" _
                                                & " WHERE ObjPoObjNr = " & .Item("ObjNummer") _
                                                & " AND (Lohncode IS NOT NULL AND Lohncode <> " & "'" & "'" & ")" _
                                                & " AND PoUeberleitung <> 0 " _
                                                & " AND  DateValue('" & AusgangMonatDateVon & "') " _
                                                & " BETWEEN ObjPoAbDatum AND ObjPoBisDatum")

                                If CostPostRows.Rows.Count > 0 Then

                                    For Each KostenRow As DataRow In CostPostRows.Rows

                                        FoundQpChk = False
                                        ' PoVarKz 0 and 1 always pass. Any other value is treated
                                        ' as periodic and is dropped when QuartalsPostenCheck
                                        ' returns False for the reference date.
                                        If KostenRow("PoVarKz") <> 0 And KostenRow("PoVarKz") <> 1 Then

                                            If Not QuartalsPostenCheck(AusgangMonatDateVon, KostenRow("PoVarKz")) Then
                                                FoundQpChk = True
                                            End If

                                        End If

                                        If Not FoundQpChk Then

                                            ' Berucksichtigung der Ein- und Auszugsdaten um EinzugsartKz 3 oder 4
                                            EzType = funktionen.chkDate(ObjRow("BnBezugsdatum"), ObjRow("BnAuszugsdatum"), AusgangMonatDateVon, PmDateInTemp)


                                            ' For the two chkDate results 32 and 42, the
                                            ' prescribed amount is looked up at the end of the
                                            ' previous month. Every other result uses the
                                            ' reference date.
                                            If EzType = 32 Or EzType = 42 Then
                                                Me.BuDataHlp = PostingConnection.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE VoPoObjNr = " & ObjRow("BnObjNr") _
                                                                   & " AND VoPoBeNr = " & ObjRow("BnBeNr") _
                                                                   & " AND DateValue('" & PmDateInTemp & "')" _
                                                                   & " BETWEEN VoPoAbDatum AND VoPoBisDatum AND VoPoNr = " & KostenRow("ObjPoNr") _
                                                                   & " AND VoPoBetrag <> 0 ")

                                            Else


                                                Me.BuDataHlp = PostingConnection.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE VoPoObjNr = " & ObjRow("BnObjNr") _
                                                                 & " AND VoPoBeNr = " & ObjRow("BnBeNr") _
                                                                 & " AND DateValue('" & AusgangMonatDateVon & "')" _
                                                                 & " BETWEEN VoPoAbDatum AND VoPoBisDatum AND VoPoNr = " & KostenRow("ObjPoNr") _
                                                                 & " AND VoPoBetrag <> 0 ")
                                            End If

                                            ' Without a matching Vorschreibungen row no export row
                                            ' is created, so posts with a zero amount are silently
                                            ' skipped.
                                            If Me.BuDataHlp.Rows.Count > 0 Then

                                                BuchungsZeile = SAPforHRdata.NewRow
                                                BuchungsZeile("ObjNummer") = ObjRow("ObjNummer")
                                                BuchungsZeile("ObjPoNr") = KostenRow("ObjPoNr")
                                                ' PoMwstProz 99 takes the tenant's own rate. 98
                                                ' gives 0 when the tenant's rate is 0 and 20
                                                ' otherwise, so a tenant rate of 10 yields 20. Any
                                                ' other value is used as the rate directly.
                                                Select Case KostenRow("PoMwstProz")
                                                    Case 99
                                                        MwstProz = ObjRow("BnMwstProzent")
                                                    Case 98
                                                        If ObjRow("BnMwstProzent") = 0 Then
                                                            MwstProz = 0
                                                        Else
                                                            MwstProz = 20
                                                        End If
                                                    Case Else
                                                        MwstProz = KostenRow("PoMwstProz")
                                                End Select
                                                BuchungsZeile("VoPoBetrag") = BuDataHlp.Rows(0).Item("VoPoBetrag")
                                                BuchungsZeile("PoMwstProz") = KostenRow("PoMwstProz")
                                                BuchungsZeile("VoPoMwstProzent") = MwstProz
                                                ' Tax is amount / 100 × rate, formatted to two
                                                ' decimals, e.g. 150 at 20 gives "30.00".
                                                BuchungsZeile("VoPoMwstBetrag") = Format(BuData.Rows(0).Item("VoPoBetrag") / 100 * MwstProz, "0.00")
                                                BuchungsZeile("Lohncode") = KostenRow("Lohncode")
                                                ' Lohncode "6075" bypasses calcKostenstelle. Its
                                                ' cost centre is the first two characters of the
                                                ' object number followed by "9310", so object 12345
                                                ' gives "129310".
                                                If KostenRow("Lohncode") = "6075" Then
                                                    BuchungsZeile("ObjKostenStelle") = Mid(ObjRow("ObjNummer"), 1, 2) & "9310"
                                                Else
                                                    BuchungsZeile("ObjKostenStelle") = calcKostenstelle(ObjRow("PersNr"))
                                                End If
                                                BuchungsZeile("PersNr") = ObjRow("PersNr")
                                                BuchungsZeile("BnBeNr") = ObjRow("BnBeNr")
                                                BuchungsZeile("BnBnNr") = ObjRow("BnBnNr")
                                                BuchungsZeile("AusgangMonatDateVon") = AusgangMonatDateVon
                                                ' A tenant whose move-out falls on the last day of
                                                ' the previous month gets a closed period, from the
                                                ' prescription's start to that day, with BnAuszugKz
                                                ' 2. Everyone else gets an open period from the
                                                ' reference date to the fixed end literal, with
                                                ' BnAuszugKz 0.
                                                If ObjRow("BnAuszugsDatum") = PmDateInTemp Then
                                                    BuchungsZeile("AusgangMonatDateVon") = BuDataHlp.Rows(0).Item("VoPoAbDatum")
                                                    BuchungsZeile("AusgangMonatDateBis") = PmDateInTemp
                                                    BuchungsZeile("BnAuszugKz") = 2
                                                Else
                                                    BuchungsZeile("AusgangMonatDateVon") = AusgangMonatDateVon
                                                    BuchungsZeile("AusgangMonatDateBis") = DateValue("31.12.9999")
                                                    BuchungsZeile("BnAuszugKz") = 0
                                                End If

                                                ' NachVer is set to 1 only for PoVarKz 1, which is
                                                ' the one non-zero variant that skips the quarter
                                                ' check.
                                                If KostenRow("PoVarKz") = 1 Then
                                                    BuchungsZeile("NachVer") = 1
                                                Else
                                                    BuchungsZeile("NachVer") = 0
                                                End If
                                                BuchungsZeile("Waehrung") = "EUR"
                                                BuchungsZeile("Infotyp") = "0014"

                                                ' Zero-padded progress text; object 42, BeNr 7, BnNr
                                                ' 1 and post 5 show as "00042/0007/01 : 005".
                                                lblProgress.Text = "Datenauswertung von " & Format(BuchungsZeile("ObjNummer"), "00000") &
                                                                                      "/" & Format(BuchungsZeile("BnBeNr"), "0000") &
                                                                                      "/" & Format(BuchungsZeile("BnBnNr"), "00") & " : " &
                                                                                      Format(BuchungsZeile("ObjPoNr"), "000")

                                                SAPforHRdata.Rows.Add(BuchungsZeile)

                                                ' Called after every added row rather than once at
                                                ' the end. Rows saved before an exception therefore
                                                ' stay in the work table.
                                                SAPforHRcn.update()

                                            End If

                                        End If

                                        ' Yields to the message loop once per post so the progress
                                        ' label repaints during long runs.
                                        Application.DoEvents()

                                    Next

                                End If

                            End If

                            ' Yields again once per tenant row, which also covers tenants skipped
                            ' by the filters.
                            Application.DoEvents()

                        End With
                    Next
                End If
            End With
            SAPforHRdata = Nothing

        Catch ex As Exception
            ' On any exception the method's name is recorded and the error is passed to the
            ' standard handler. The export then stops with whatever rows were already saved.
            err.ProgrammName = "frmAllgBuSchnittst, in SAPforHRExportVorm"
            err.VbStandardFehler(ex)
            Exit Sub
        End Try

    End Sub

#End Region

End Class
