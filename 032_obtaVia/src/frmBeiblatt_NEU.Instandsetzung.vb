' Builds the reserve (Rücklage) and repair (Instandsetzung) parts of an owner's supplement sheet
' and writes the current year's figures back to HeBeiblJahresDaten. Selection methods fill
' form-level tables (HeBeiblDataRückl, HeBeiblDataInsts) from a window of years ending at the year
' of inpAbrBisDatum. Listing and write-off methods then walk those tables, append rows to
' ÜbergabeTabelleHe or ÜbergabeTabelleHeRücklage and add amounts into HeSummen. NeueHeRücklUpdaten
' and NeueHeInstandsUpdaten reload HeBeiblDataRückl, so a caller must finish with rows loaded by
' one method before calling another that loads the same table. Every method hands exceptions to
' err.VbStandardFehler instead of rethrowing, so a failed step leaves tables and sums as far as it
' got.
Imports hvwDBCon

Partial Public Class frmBeiblatt_NEU
    Inherits quariRa.hvwStandardForm

    Private Sub HeSelectRückl(ObjRow As DataRow, HeRow As DataRow)
        Try
            'Aufstellung Rücklagen der Abrechnungsjahre und 
            'gegebenenfall der 3 Vorjahre nach dem ersten Ansatz der Rücklagen

            Dim J1 As Integer
            Dim Jx As Integer

            ' The window covers ten years ending at the billing end year: for an end date in 2023,
            ' J1 = 2023 - 10 + 1 = 2014, giving 2014 to 2023 inclusive.
            J1 = CDate(Me.inpAbrBisDatum.Text).Year - 10 + 1
            Jx = CDate(Me.inpAbrBisDatum.Text).Year

            ' Keeps only non-zero reserve rows flagged 'J' or 'A', plus rows of any other flag
            ' that fall exactly in the first window year J1. AuflösRückl repeats this same test
            ' row by row, so both must change together.
            Me.HeBeiblDataRückl = Me.HeBeiblConRückl.abfrageAusführen _
                                  ("SELECT * from HeBeiblJahresDaten WHERE " _
                                    & "HeBeiblObjNr = " & CInt(ObjRow.Item("ObjNummer")) _
                                    & " AND HeBeiblHeNr = " & CInt(HeRow.Item("HeHeNr")) _
                                    & " AND HeBeiblAufwArt = " & Auswahl.EAufwArt.Rücklage _
                                    & " AND HeBeiblBetrag <> 0 " _
                                    & "AND (HeBeiblJN = 'J' " _
                                    & "    OR HeBeiblJN = 'A' " _
                                    & "    OR (HeBeiblJN <> 'J' " _
                                    & "AND HeBeiblJahr = " & J1 & ")) " _
                                    & "AND HeBeiblJahr BETWEEN " & J1 & " AND " & Jx)
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in HeSelectRückl"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub HeSelectRücklAufstellung(ObjRow As DataRow, HeRow As DataRow)
        Try
            'Aufstellung Rücklagen der Abrechnungsjahre und 
            'gegebenenfall der 3 Vorjahre nach dem ersten Ansatz der Rücklagen

            Dim J1 As Integer
            Dim Jx As Integer

            J1 = CDate(Me.inpAbrBisDatum.Text).Year - 10 + 1
            Jx = CDate(Me.inpAbrBisDatum.Text).Year

            ' Unlike HeSelectRückl, there is no flag filter, and rows are kept when the net amount
            ' HeBeiblBetrag minus HeBeiblBetrag2 is non-zero.
            Me.HeBeiblDataRückl = Me.HeBeiblConRückl.abfrageAusführen(
                    "SELECT * from HeBeiblJahresDaten WHERE " _
                    & "HeBeiblObjNr = " & CInt(ObjRow.Item("ObjNummer")) _
                    & " AND HeBeiblHeNr = " & CInt(HeRow.Item("HeHeNr")) _
                    & " AND HeBeiblAufwArt = " & Auswahl.EAufwArt.Rücklage _
                    & " AND HeBeiblBetrag - HeBeiblBetrag2 <> 0 " _
                    & "AND HeBeiblJahr BETWEEN " & J1 & " AND " & Jx)
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in HeSelectRücklAufstellung"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Lists the reserves of the ten-year window for one owner into ÜbergabeTabelleHeRücklage and
    ''' accumulates their net total into HeSummen.HeRücklTabGesamtsumme, which is not reset here.
    ''' </summary>
    Private Sub HeRücklagenAufstellung(ObjRow As DataRow, HeRow As DataRow)
        Try
            Dim strBeantragt As String
            Dim NeueZeile As DataRow
            Dim RücklagRow As DataRow

            HeSelectRücklAufstellung(ObjRow, HeRow)
            ' With no reserve rows, no header text and no lines are produced, and the running
            ' total stays unchanged.
            If Me.HeBeiblDataRückl.Rows.Count = 0 Then Exit Sub

            strBeantragt = ""
            ' The same heading text is copied into every row, so the report can show it once per
            ' owner group.
            If HeSummen.HeHatNeueRücklage Then
                strBeantragt = "Die Bildung einer Rücklage wird, wie folgt, beantragt:"
            Else
                strBeantragt = "Aufstellung der Vorjahresrücklagen:"
            End If

            For Each RücklagRow In Me.HeBeiblDataRückl.Rows
                With RücklagRow

                    ' The query selects on the net amount, but this check is on the gross amount,
                    ' so a row whose HeBeiblBetrag is zero is skipped even if HeBeiblBetrag2 is
                    ' not.
                    If CDec(.Item("HeBeiblBetrag")) <> 0 Then

                        NeueZeile = ÜbergabeTabelleHeRücklage.NewRow
                        ' The key is object number and owner number, each padded to five digits:
                        ' object 12, owner 3 gives "0001200003".
                        NeueZeile.Item("ObjHeNr") _
                            = Format(HeRow.Item("HeObjNr"), "00000") & Format(HeRow.Item("HeHeNr"), "00000")
                        NeueZeile.Item("HeHatNeueRücklage") = strBeantragt
                        NeueZeile.Item("JahrText") _
                          = "Rücklage " & CInt(.Item("HeBeiblJahr"))
                        ' The listed amount is net of HeBeiblBetrag2: 1000 with 250 in
                        ' HeBeiblBetrag2 shows 750 and adds 750 to the total.
                        NeueZeile.Item("Betrag") _
                            = CDec(.Item("HeBeiblBetrag")) - CDec(.Item("HeBeiblBetrag2"))
                        ' AdrNr is filled only when the selection runs by address number;
                        ' otherwise the column keeps its default.
                        If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr _
                                Then NeueZeile.Item("AdrNr") = DruckAdrNr

                        Me.ÜbergabeTabelleHeRücklage.Rows.Add(NeueZeile)

                        HeSummen.HeRücklTabGesamtsumme _
                                    = HeSummen.HeRücklTabGesamtsumme _
                                    + (CDec(.Item("HeBeiblBetrag")) - CDec(.Item("HeBeiblBetrag2")))
                    End If
                End With
            Next

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in HeRücklagenAufstellung"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Writes this year's new reserve for the owner into HeBeiblJahresDaten, creating the row when
    ''' missing, and overwrites HeBeiblDataRückl as a side effect.
    ''' </summary>
    Private Sub NeueHeRücklUpdaten(ObjRow As DataRow, HeRow As DataRow)
        Try
            'neue RücklagenZeilen anlegen 'bzw. vorhandene updaten
            Dim J1 As Integer
            Dim NeueZeile As DataRow


            J1 = CDate(Me.inpAbrBisDatum.Text).Year

            Me.HeBeiblDataRückl = Me.HeBeiblConRückl.abfrageAusführen _
                    ("SELECT * from HeBeiblJahresDaten WHERE " _
                    & "HeBeiblObjNr = " & CInt(ObjRow.Item("ObjNummer")) _
                    & " AND HeBeiblHeNr = " & CInt(HeRow.Item("HeHeNr")) _
                    & " AND HeBeiblAufwArt = " & Auswahl.EAufwArt.Rücklage _
                    & " AND HeBeiblJahr = " & J1)

            ' When no row exists for the year and no new reserve is wanted, nothing is added, but
            ' the save below still runs.
            If Me.HeBeiblDataRückl.Rows.Count = 0 Then
                ' neue Zeile anlegen
                If HeSummen.HeHatNeueRücklage Then
                    NeueZeile = Me.HeBeiblDataRückl.NewRow
                    With NeueZeile
                        .Item("HeBeiblObjNr") = ObjRow.Item("ObjNummer")
                        .Item("HeBeiblHeNr") = HeRow.Item("HeHeNr")
                        .Item("HeBeiblAufwArt") = Auswahl.EAufwArt.Rücklage
                        .Item("HeBeiblBetrag") = HeSummen.HeErgebnisRückl
                        ' New rows are flagged 'A', which the HeSelectRückl filter accepts.
                        .Item("HeBeiblJN") = "A"
                        .Item("HeBeiblJahr") = J1
                        .Item("HeBeiblBetrag2") = 0
                    End With
                    Me.HeBeiblDataRückl.Rows.Add(NeueZeile)
                Else 'keine Rücklage = keine neue Zeile
                End If
            Else
                'vorhandene Zeile updaten
                With Me.HeBeiblDataRückl.Rows(0)
                    If HeSummen.HeHatNeueRücklage = True Then
                        .Item("HeBeiblBetrag") = HeSummen.HeErgebnisRückl
                        .Item("HeBeiblBetrag2") = 0
                    Else
                        ' Without a new reserve the existing row is zeroed instead of deleted,
                        ' which drops it from both reserve queries.
                        .Item("HeBeiblBetrag") = 0
                        .Item("HeBeiblBetrag2") = 0
                    End If
                End With
            End If
            ' Committing the pending edit first makes sure the changed values are in the table
            ' before the connection saves it.
            Me.BindingContext(Me.HeBeiblDataRückl).EndCurrentEdit()
            Me.HeBeiblConRückl.update()

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in NeueHeRücklUpdaten"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    Private Sub AuflösRückl(ObjRow As DataRow, HeRow As DataRow, HeEchtVerarb As Boolean)
        Try
            Dim RücklagRow As DataRow
            Dim J1 As Integer

            ' The flag is reset before processing starts.
            RücklAuflösungBeendet = False

            J1 = CDate(Me.inpAbrBisDatum.Text).Year - 10 + 1

            'Aufstellung Rücklagen der Abrechnungsjahre und gegebenenfall der 3 Vorjahre nach 
            'dem ersten Ansatz der Rücklagen
            HeSelectRückl(ObjRow, HeRow)

            For Each RücklagRow In Me.HeBeiblDataRückl.Rows
                With RücklagRow
                    If CDec(.Item("HeBeiblBetrag")) <> 0 Then
                        ' Repeats the SQL filter of HeSelectRückl on each loaded row; only rows
                        ' passing it go to AuflösRücklZeile_Update.
                        If .Item("HeBeiblJN").ToString = "J" _
                                    Or .Item("HeBeiblJN").ToString = "A" _
                                    Or (.Item("HeBeiblJN").ToString <> "J" _
                                        And CInt(.Item("HeBeiblJahr")) = J1) Then
                            AuflösRücklZeile_Update(RücklagRow, HeEchtVerarb, HeRow, ObjRow)
                        End If
                    End If
                End With
            Next

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in AuflösRückl"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False, after showing a balloon tip, as soon as one owner of the object yields a
    ''' chkDate result in the listed set, and also returns False on any exception.
    ''' </summary>
    Private Function IstAbrechnungsZeitraumMöglich(objNr As Integer) As Boolean
        ' Abrechnungszeitraum notwendigen Zeitbereich überdeckt?
        Dim AbrAbDatum As Date
        Dim AbrBisDatum As Date

        Try
            AbrAbDatum = CDate(inpAbrVonDatum.Text)
            ' The end date is passed through funktionen.dhLastDayinMonth before comparing, while
            ' the start date is used as typed.
            AbrBisDatum = funktionen.dhLastDayinMonth(CDate(inpAbrBisDatum.Text))

            Using conHE = New hvwDBConNET()
                conHE.pfad = Info.HvDbPfadMand
                Dim tblHE As DataTable

                ' Loads the object's owners whose end date lies after the billing start, or whose
                ' end date is 0, ordered by owner number.
                tblHE = conHE.abfrageAusführen(
                     "SELECT * FROM HauseigentümerDaten " &
                     " WHERE HeObjNr = " & objNr &
                     " AND (HeBisDatum > DATEVALUE('" & AbrAbDatum & "') OR HeBisDatum = 0)" &
                     " ORDER BY HeObjNr, HeHeNr;")

                ' chkDate results in this set abort the check; other results let the loop go on to
                ' the next owner.
                Dim KeinElementVorhNeuerEI() = New Integer() {31, 32, 41, 42, 51}

                For Each HeRow As DataRow In tblHE.Rows
                    ' Gehe von finaler ObjWeg_Mgt aus
                    Dim chkZr As Integer

                    chkZr = funktionen.chkDate(CDate(HeRow.Item("HeAbDatum")), CDate(HeRow.Item("HeBisDatum")), AbrAbDatum, AbrBisDatum)
                    ' Jetzt wird geprüft, ob der Abrechnungszeitraum nicht irgendwo unterbrochen ist.
                    If KeinElementVorhNeuerEI.Contains(chkZr) Then
                        ' Wenn Elemente vorhanden sind, die Eigentümer, Besitzer unbekannt und keine 
                        ' Mgt/oder Weg, dann kann Abrechnung nicht erstellt werden.
                        ' Kann der Abrechnungszeitraum nicht durchgeführt werden
                        Info.NotifyService.ShowBalloonTip(5000, "Fehler",
        "Es wurden keine Daten zur Verarbeitung gefunden." & vbCrLf & vbCrLf &
        "Hinweis: Bitte Verabeitungsbeginn- und Ende-Datum prüfen. ",
         ToolTipIcon.Error)
                        ' Returning inside Using still disposes the connection.
                        Return False
                    End If
                Next
            End Using
            Return True

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in AfaAnsatzAusweisen"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Decides per repair row whether a tenth or a fifteenth write-off line is due for the billing
    ''' end year, passing NurRücklagenAddieren through so callers can either only sum or also print.
    ''' </summary>
    Private Sub ZehntelAbschrZeilenInstandsetz(HeRow As DataRow, ObjRow As DataRow,
                                    NurRücklagenAddieren As Boolean)
        Try
            HeSelectInstands(ObjRow, HeRow)
            For Each InstRow As DataRow In Me.HeBeiblDataInsts.Rows
                With InstRow
                    If CDec(.Item("HeBeiblBetrag")) <> 0 Then
                        ' A row without HeInstJahre is always treated as a ten-year write-off,
                        ' whatever its age.
                        If IsDBNull(.Item("HeInstJahre")) Then
                            'keine Abschreibung, kann aber Rechnungen haben, die leider aber nicht hier stehen!
                            InstandsZehntelAbschrZeile(InstRow, HeRow, NurRücklagenAddieren)
                        Else
                            ' Rows with 15 go to the fifteenth logic; any other value is handled
                            ' as a ten-year write-off below.
                            If CInt(.Item("HeInstJahre")) = 15 Then
                                'Abschreibung über jeweils fünfzehn Jahre?
                                If AbrechnungsEndeJahr - CInt(.Item("HeBeiblJahr")) < 15 Then
                                    If CInt(.Item("HeInstJahre")) - CInt(.Item("HeBeiblJahr")) < 15 Then
                                        'noch nicht abgeschrieben worden
                                        InstandsFuenfzehntelAbschrZeile(InstRow, HeRow, NurRücklagenAddieren)
                                    Else
                                        'In der Abrechnungsperiode wird der hier angesetzte
                                        'Aufwand nicht abgeschrieben
                                    End If
                                Else
                                    'in einer früheren Abrechnungsperiode wurde hierfür
                                    'der Aufwand schon abgerechnet
                                End If
                            Else
                                ' Due while fewer than ten years have passed: end year 2023 with a
                                ' 2014 row gives 9, so a line is made, while a 2013 row gives 10
                                ' and is skipped.
                                If AbrechnungsEndeJahr - CInt(.Item("HeBeiblJahr")) < 10 Then
                                    InstandsZehntelAbschrZeile(InstRow, HeRow, NurRücklagenAddieren)
                                Else
                                    'im Jahr 1 Zehntel wurde schon abgerechnet
                                End If
                            End If
                        End If
                    End If
                End With
            Next
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in ZehntelAbschrZeilenInstandsetz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns one repair row into its yearly tenth: either only added into
    ''' HeSummen.HeZehntelAbschrSumme, or added into the control amount and printed as a line.
    ''' </summary>
    Private Sub InstandsZehntelAbschrZeile(ObRow As DataRow, HeRow As DataRow, NurRücklagenAddieren As Boolean)
        Try
            Dim NeueZeile As DataRow
            Dim RundenErg As Decimal
            Dim IAnz As Integer

            With ObRow
                ' The sign is flipped and the tenth is rounded to cents by formatting and parsing
                ' back: a stored -1234.56 yields 123.46.
                RundenErg = CDec(Format(-CDec(.Item("HeBeiblBetrag")) / 10, "0.00"))

                If NurRücklagenAddieren Then
                    HeSummen.HeZehntelAbschrSumme = HeSummen.HeZehntelAbschrSumme + RundenErg
                Else
                    'Kontrollbetrag
                    HeSummen.HeKontrollBetr = HeSummen.HeKontrollBetr + RundenErg

                    ' The ordinal counts the row year as the first: end year 2023 and row year
                    ' 2019 give 2023 - 2019 + 1 = 5, printed as "5. Zehntel d.Instandsetzung
                    ' 2019".
                    IAnz = CDate(Me.inpAbrBisDatum.Text).Year - CInt(.Item("HeBeiblJahr")) + 1
                    ' The control amount is already added above, so an owner failing
                    ' IstAdresseValid still counts toward HeKontrollBetr without getting a printed
                    ' line.
                    If IstAdresseValid(HeRow) Then
                        NeueZeile = Me.ÜbergabeTabelleHe.NewRow
                        NeueZeile.Item("ObjHeNr") _
                                    = Format(HeRow.Item("HeObjNr"), "00000") & Format(HeRow.Item("HeHeNr"), "00000")
                        NeueZeile.Item("Bezeichnung") _
                                    = IAnz & ". Zehntel d.Instandsetzung " & CInt(.Item("HeBeiblJahr")).ToString
                        NeueZeile.Item("ObjSumme") = ""
                        NeueZeile.Item("Anteile") = ""
                        NeueZeile.Item("AnteilBetrag") = RundenErg
                        NeueZeile.Item("ZeileKZ") = ZeileKZ.ZehntelZeile
                        If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr _
                        Then NeueZeile.Item("AdrNr") = DruckAdrNr

                        Me.ÜbergabeTabelleHe.Rows.Add(NeueZeile)
                    End If
                End If
            End With
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in InstandsZehntelAbschrZeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Spreads a fifteen-year repair over the years remaining after the part already written off in
    ''' tenths, with the same sum-only or sum-and-print switch as the tenth method.
    ''' </summary>
    Private Sub InstandsFuenfzehntelAbschrZeile(ObRow As DataRow, HeRow As DataRow,
                                               NurRücklagenAddieren As Boolean)
        Try
            Dim NeueZeile As DataRow
            Dim RundenErg As Decimal
            Dim IAnz As Integer

            Dim JahreIA As Long
            Dim Aufwand As Decimal
            Dim HaufwAbschr As Decimal

            With ObRow
                ' JahreIA counts the years from the repair year to HeInstAnfJahr; a missing start
                ' year or one before the repair year counts as zero.
                If IsDBNull(.Item("HeInstAnfJahr")) Then
                    JahreIA = 0
                Else
                    JahreIA = CInt(.Item("HeInstAnfJahr")) - CInt(.Item("HeBeiblJahr"))
                    If CInt(.Item("HeInstAnfJahr")) < CInt(.Item("HeBeiblJahr")) Then
                        JahreIA = 0
                    End If
                End If
                ' die bereits in Vorjahren abgeschriebenen Beträge
                Aufwand = CDec(.Item("HeBeiblBetrag")) / 10 * JahreIA
                HaufwAbschr = CDec(.Item("HeBeiblBetrag")) - Aufwand

                ' Continuing the example, -(-2100) / (15 - 3) = 175. A JahreIA of 15 divides by
                ' zero; the resulting exception goes to the Catch and no amount is added.
                RundenErg = CDec(Format(-HaufwAbschr / (15 - JahreIA), "0.00"))

                If NurRücklagenAddieren Then
                    HeSummen.HeFuenfzehntelAbschrSumme = HeSummen.HeFuenfzehntelAbschrSumme + RundenErg
                Else
                    'Kontrollbetrag
                    HeSummen.HeKontrollBetr = HeSummen.HeKontrollBetr + RundenErg

                    ' Here the ordinal is counted from LtztBeiblJahr, not from the year of
                    ' inpAbrBisDatum as in the tenth method.
                    IAnz = LtztBeiblJahr - CInt(.Item("HeBeiblJahr")) + 1
                    If IstAdresseValid(HeRow) Then
                        NeueZeile = Me.ÜbergabeTabelleHe.NewRow
                        NeueZeile.Item("ObjHeNr") =
                            Format(HeRow.Item("HeObjNr"), "00000") & Format(HeRow.Item("HeHeNr"), "00000")
                        NeueZeile.Item("Bezeichnung") =
                            CStr(LtztBeiblJahr - CInt(.Item("HeBeiblJahr")) + 1) & ". Fünfzehntel d.Instandsetzung " _
                                & CInt(.Item("HeBeiblJahr"))
                        NeueZeile.Item("ObjSumme") = ""
                        NeueZeile.Item("Anteile") = ""
                        NeueZeile.Item("AnteilBetrag") = RundenErg
                        ' Fifteenth lines carry the same line code as tenth lines.
                        NeueZeile.Item("ZeileKZ") = ZeileKZ.ZehntelZeile
                        If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.eAdrNr _
                            Then NeueZeile.Item("AdrNr") = DruckAdrNr

                        Me.ÜbergabeTabelleHe.Rows.Add(NeueZeile)
                    End If
                End If

            End With
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in InstandsFuenfzehntelAbschrZeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub HeSelectInstands(ObjRow As DataRow, HeRow As DataRow)
        Try
            'Aufstellung Instandsetzungskosten der letzten 15 Wirtschaftsjahre

            Dim J1 As Integer
            Dim Jx As Integer

            ' Fifteen-year window: an end year of 2023 gives 2009 to 2023. Year order makes the
            ' write-off lines come out from the oldest repair.
            J1 = CDate(Me.inpAbrBisDatum.Text).Year - 15 + 1
            Jx = CDate(Me.inpAbrBisDatum.Text).Year

            Me.HeBeiblDataInsts = Me.HeBeiblConInsts.abfrageAusführen _
                ("SELECT * from HeBeiblJahresDaten WHERE " _
                    & "HeBeiblObjNr = " & CInt(ObjRow.Item("ObjNummer")) _
                    & " AND HeBeiblHeNr = " & CInt(HeRow.Item("HeHeNr")) _
                    & " AND HeBeiblAufwArt = " & Auswahl.EAufwArt.Instandsetz _
                    & " AND HeBeiblBetrag <> 0 " _
                    & "AND HeBeiblJahr BETWEEN " & J1 & " AND " & Jx & " ORDER BY HeBeiblJahr;")
        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in HeSelectInstands"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores this year's repair expense for the owner, negated, into HeBeiblJahresDaten through
    ''' the reserve connection and table, so it replaces whatever HeBeiblDataRückl held.
    ''' </summary>
    Private Sub NeueHeInstandsUpdaten(ObjRow As DataRow, HeRow As DataRow)
        Try
            'neue RücklagenZeilen anlegen 'bzw. vorhandene updaten
            Dim J1 As Integer
            Dim NeueZeile As DataRow


            J1 = CDate(Me.inpAbrBisDatum.Text).Year

            Me.HeBeiblDataRückl = Me.HeBeiblConRückl.abfrageAusführen _
                    ("SELECT * from HeBeiblJahresDaten WHERE " _
                    & "HeBeiblObjNr = " & CInt(ObjRow.Item("ObjNummer")) _
                    & " AND HeBeiblHeNr = " & CInt(HeRow.Item("HeHeNr")) _
                    & " AND HeBeiblAufwArt = " & Auswahl.EAufwArt.Instandsetz _
                    & " AND HeBeiblJahr = " & J1)

            ' A missing row is always created, regardless of HeInstandsAktivSch, unlike the
            ' reserve case, where creation depends on HeHatNeueRücklage.
            If Me.HeBeiblDataRückl.Rows.Count = 0 Then
                ' neue Zeile anlegen
                NeueZeile = Me.HeBeiblDataRückl.NewRow
                With NeueZeile
                    .Item("HeBeiblObjNr") = ObjRow.Item("ObjNummer")
                    .Item("HeBeiblHeNr") = HeRow.Item("HeHeNr")
                    .Item("HeBeiblAufwArt") = Auswahl.EAufwArt.Instandsetz
                    ' The expense is stored negated; the write-off methods negate again, so 500 is
                    ' stored as -500 and yields a tenth of 50.
                    .Item("HeBeiblBetrag") = -HeSummen.HeAufwInstands
                    .Item("HeBeiblJN") = "A"
                    .Item("HeBeiblJahr") = J1
                    .Item("HeBeiblBetrag2") = 0
                End With
                Me.HeBeiblDataRückl.Rows.Add(NeueZeile)
            Else
                'vorhandene Zeile updaten
                With Me.HeBeiblDataRückl.Rows(0)
                    ' An existing row gets the expense only when HeInstandsAktivSch is set;
                    ' otherwise both amounts are zeroed, and the Betrag <> 0 filter of
                    ' HeSelectInstands then drops it.
                    If HeSummen.HeInstandsAktivSch = True Then
                        .Item("HeBeiblBetrag") = -HeSummen.HeAufwInstands
                        .Item("HeBeiblBetrag2") = 0
                    Else
                        .Item("HeBeiblBetrag") = 0
                        .Item("HeBeiblBetrag2") = 0
                    End If
                End With
            End If
            Me.BindingContext(Me.HeBeiblDataRückl).EndCurrentEdit()
            Me.HeBeiblConRückl.update()

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in NeueHeInstandSUpdaten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the object's repair expense for the billing end year from ObjBeiblJahresSummen,
    ''' depending on the object's ObjInstandsNeu option.
    ''' </summary>
    Private Sub SetObjektInstandSetzungBeiblBetrag(ObjRow As DataRow)
        Try
            Dim InstandsBetr As Decimal

            ObDataInstands = ObConInstands.abfrageAusführen(
                "SELECT * from ObjBeiblJahresSummen WHERE " _
                    & "BeiblObjNr = " & CInt(ObjRow.Item("ObjNummer")) _
                    & " AND BeiblAufwArt = " & Auswahl.EAufwArt.Instandsetz _
                    & " AND BeiblJahr = " & Me.AbrechnungsEndeJahr)

            ' A missing yearly sum is taken as 0, which with option 0 sets the object's repair
            ' expense to 0.
            If ObDataInstands.Rows.Count = 0 Then
                'wird nie vorkommen
                InstandsBetr = 0
            Else
                'nur eine Abrechnung pro Objekt und Jahr!
                With ObDataInstands.Rows(0)
                    ' Only the first row is read, so any further rows for the same object, type
                    ' and year are ignored.
                    InstandsBetr = CDec(.Item("BeiblBetrag"))
                End With
            End If

            'hier ist noch eine Option zu berücksichtigen
            Select Case CInt(ObjRow.Item("ObjInstandsNeu"))
                ' Option 0 takes the stored sum with its sign flipped; option 1 and any other
                ' value leave ObjAufwInstands as it already was.
                Case 0
                    ObjSummen.ObjAufwInstands = InstandsBetr * -1
                Case 1
                    ObjSummen.ObjAufwInstands = ObjSummen.ObjAufwInstands
            End Select

        Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in CheckNeueInstandS"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
