' Implements the form's period search: a month typed as MM.yyyy in the toolbar box is checked and,
' once accepted, the form enters period mode and hands over to PeriodenAuswahl. CheckIfValidBn and
' CheckIfValidBe query the database for records valid in a period. They leave results in the
' shared fields BnCheckData, BnPeriodeData and BnData and the positions DataPositionBnPeriode and
' DataPositionBn. BnSuchenPeriode moves through BnPeriodeData by object and Be group, then shows
' the new row through DatensatzSuchenPeriode or DatensatzÄndernPeriode. InaktivSetzenPeriode locks
' or unlocks editing, keeping SAP "var" entries editable for recent periods.
Partial Public Class frmBeStamm
    Inherits quariRa.hvwStandardForm

    Implements IMessageFilter

    '-------------------------------------------------------------------------------------------------------------------
    '   KeyDown-Event der Periodenauswahl-Textbox
    '-------------------------------------------------------------------------------------------------------------------
    Private Sub tstxtPeriodenAusw__KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Only Enter triggers validation; other keys pass through untouched.
        If e.KeyCode = Keys.Enter Then
            Try
                ' Collects every reason to reject the input so the message and the reset to
                ' VerglMonStatus happen in one place below.
                Dim PeriodenAuswFehler As Boolean = False

                ' The period box is the toolbar item right after tscmdPeriode; a dash is accepted
                ' as separator, so "03-2024" becomes "03.2024".
                ToolBar.Items(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text = Replace(ToolBar.Items(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text, "-", ".")
                ' Prefixing "01." turns the month text into a full date, e.g. "3.2024" is tested
                ' as "01.3.2024".
                If Not IsDate("01." & ToolBar.Items(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text) Then
                    PeriodenAuswFehler = True
                Else
                    ' Entering the month currently shown in lblObjMonStat does not start a period
                    ' search but runs the period button's click handler instead.
                    If CDate("01." & ToolBar.Items(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text) = CDate("01." & lblObjMonStat.Text) Then
                        ' Normalises the text to two-digit month form, e.g. "3.2024" becomes
                        ' "03.2024".
                        ToolBar.Items(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text = Format(CDate("01." & ToolBar.Items(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text), "MM.yyyy")
                        tscmdPeriode_Click(Nothing, Nothing)
                        Exit Sub
                    End If

                    ' Re-entering the period already selected only normalises the text and reloads
                    ' nothing.
                    If CDate("01." & ToolBar.Items(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text) = InPeriodenAuswDatum Then
                        ToolBar.Items(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text = Format(CDate("01." & ToolBar.Items(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text), "MM.yyyy")
                        Exit Sub
                    End If
                End If
                Try
                    ' Formatting can still throw for text IsDate accepted; any exception here is
                    ' treated as invalid input.
                    If Not PeriodenAuswFehler Then _
                        ToolBar.Items(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text = Format(CDate("01." & ToolBar.Items(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text), "MM.yyyy")
                Catch ex As Exception
                    PeriodenAuswFehler = True
                End Try
                If Not PeriodenAuswFehler Then
                    ' Reads the sender's text rather than the toolbar item; months before the end
                    ' of 1899 are rejected.
                    If CDate("01." & sender.text) < CDate("31.12.1899") Then _
                        PeriodenAuswFehler = True
                End If

                If PeriodenAuswFehler Then
                    ' The balloon shows for 5000 ms and appends the rejected text directly to the
                    ' message.
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Ungültiges Datumsformat" & sender.text, ToolTipIcon.Info)
                    ' Resets the box to the comparison month, e.g. VerglMonStatus of 15.04.2024
                    ' gives "04.2024".
                    sender.Text = Format(DateAndTime.Month(VerglMonStatus), "00") & "." & Year(VerglMonStatus)
                    Exit Sub
                Else
                    ' Switches the period button into its "end selection" state and disables
                    ' creating new records while a past period is shown.
                    tscmdPeriode.Image = imgToolstrip.Images(9)
                    tscmdPeriode.ToolTipText = "Periodenauswahl beenden"
                    tscmdNeu.Enabled = False
                    ' The period flag is set before the parse below, so it is already True if that
                    ' parse fails and the handler exits.
                    InPeriodenAuswahl = True
                    ' InPeriodenAuswDatum receives the parsed month text; later queries and
                    ' InaktivSetzenPeriode compare against this value.
                    If Not DateTime.TryParse(sender.text, InPeriodenAuswDatum) Then
                        Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Ungültiges Datumsformat" & sender.text, ToolTipIcon.Info)
                        sender.Text = Format(DateAndTime.Month(VerglMonStatus), "00") & "." & Year(VerglMonStatus)
                        Exit Sub
                    End If
                    ' Red bold text marks the box while period mode is active.
                    ToolBar.Items(ToolBar.Items.IndexOf(tscmdPeriode) + 1).ForeColor = Color.Red
                    ToolBar.Items(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Font = New Font("Arial", 12, FontStyle.Bold)
                    Call PeriodenAuswahl()
                End If

            Catch ex As Exception
                ' Any failure is reported through the shared err object, tagged with form and
                ' method name.
                err.ProgrammName = "frmBeStamm, in tstxtPeriodenAusw__KeyDown"
                err.VbStandardFehler(ex)
            End Try
        End If
    End Sub

    '-------------------------------------------------------------------------------------------------------------------
    '   Finden einer gültigen Bn zur aktuellen Periode
    '-------------------------------------------------------------------------------------------------------------------
    Private Function CheckIfValidBn(ByVal periodenDatum As DateTime) As Boolean
        ' GanzerMonat records which of the two queries found the record, so the navigation list
        ' below is built with the same criteria.
        Try
            Dim GanzerMonat As Boolean = False

            ' First looks for a record of the selected object and Be that moved in on or before
            ' the period date and whose move-out is not before the value dhLastDayinMonth returns
            ' for the period, or equals CDate("00:00:00"). Ordering by move-in descending puts the
            ' latest move-in in row 0.
            BnCheckData = BnCheckCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & Convert.ToInt32(SelObjNr.Text) & " AND BnBeNr = " & Convert.ToInt32(SelBeNr.Text) &
                                                    " AND BnBezugsDatum <= DATEVALUE('" & periodenDatum & "') AND (BnAuszugsDatum >= DATEVALUE('" & funktionen.dhLastDayinMonth(periodenDatum) & "') OR BnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "')) ORDER BY BnBezugsDatum DESC;")

            If BnCheckData.Rows.Count = 0 Then
                ' Fallback for a record that moved in during the period's month itself, matched by
                ' month and year of BnBezugsDatum, with the same move-out condition.
                BnCheckData = BnCheckCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & Convert.ToInt32(SelObjNr.Text) & " AND BnBeNr = " & Convert.ToInt32(SelBeNr.Text) &
                                                        " AND MONTH(BnBezugsDatum) = " & periodenDatum.Month & " AND YEAR(BnBezugsDatum) = " & periodenDatum.Year & " AND (BnAuszugsDatum >= DATEVALUE('" & funktionen.dhLastDayinMonth(periodenDatum) & "') OR BnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "')) ORDER BY BnBezugsDatum DESC;")
                GanzerMonat = True
            End If

            ' No match in either query means the period has no record for this object and Be.
            If BnCheckData.Rows.Count = 0 Then
                Return False
            Else
                'find any correct Bn to startPos
                If Not GanzerMonat Then
                    ' BnPeriodeData holds matching records of all objects and Be's, ordered by
                    ' object, Be and latest move-in first; BnSuchenPeriode navigates this list.
                    BnPeriodeData = BnPeriodenCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten " &
                                                                 " WHERE BnBezugsDatum <= DATEVALUE('" & periodenDatum & "') AND (BnAuszugsDatum >= DATEVALUE('" & funktionen.dhLastDayinMonth(periodenDatum) & "') OR BnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "')) " &
                                                                 "ORDER BY BnObjNr, BnBeNr, BnBezugsDatum DESC;")
                Else
                    ' Same list as above, built with the month-and-year move-in filter when only
                    ' the fallback query matched.
                    BnPeriodeData = BnPeriodenCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten " &
                                                                 " WHERE MONTH(BnBezugsDatum) = " & periodenDatum.Month & " AND YEAR(BnBezugsDatum) = " & periodenDatum.Year & " AND (BnAuszugsDatum >= DATEVALUE('" & funktionen.dhLastDayinMonth(periodenDatum) & "') OR BnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "')) " &
                                                                 "ORDER BY BnObjNr, BnBeNr, BnBezugsDatum DESC;")
                End If

                'find current Bn
                Dim datarows() As DataRow
                ' Locates the found record in the navigation list by its object, Be and Bn
                ' numbers; if it is absent, the check fails.
                datarows = BnPeriodeData.Select("BnObjNr = " & BnCheckData.Rows(0)("BnObjNr") & " AND BnBeNr = " & BnCheckData.Rows(0)("BnBeNr") & " AND BnBnNr = " & BnCheckData.Rows(0)("BnBnNr"), "")
                If datarows.Length = 0 Then
                    Return False
                Else
                    'find position of current Bn
                    DataPositionBnPeriode = BnPeriodeData.Rows.IndexOf(datarows(0))

                    'Kopie der Daten für Bn in DataTable 'BnData'
                    BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & BnCheckData.Rows(0)("BnObjNr") & " AND BnBeNr = " & BnCheckData.Rows(0)("BnBeNr") & " AND BnBnNr = " & BnCheckData.Rows(0)("BnBnNr"))
                    ' BnData holds every stored record of that Bn regardless of period, and the
                    ' display starts at its first row.
                    DataPositionBn = 0

                    Return True
                End If
            End If
        Catch ex As Exception
            ' Errors count as "no valid record", so callers receive False instead of an exception.
            err.ProgrammName = "frmBeStamm, in CheckIfValidBn"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    '-------------------------------------------------------------------------------------------------------------------
    '   Finden einer gültigen Be zur aktuellen Periode
    '-------------------------------------------------------------------------------------------------------------------
    Private Function CheckIfValidBe(ByVal periodenDatum As DateTime) As Boolean
        ' Overwrites BnCheckData with rows from the Be table, so Bn columns that
        ' DatensatzSuchenPeriode reads from it are no longer there after this call.
        Try
            ' A Be is valid when its BeGueltigAbDatum is on or before the period date; any
            ' matching row is enough.
            BnCheckData = BnCheckCon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten WHERE BeObjNr = " & Convert.ToInt32(SelObjNr.Text) & " AND BeBeNr = " & Convert.ToInt32(SelBeNr.Text) &
                                                    " AND DATEVALUE('" & periodenDatum & "') >= BeGueltigAbDatum ")
            If BnCheckData.Rows.Count = 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in CheckIfValidBe"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    '-------------------------------------------------------------------------------------------------------------------
    '   Suchen und Anzeigen des Datensatzes zur aktuellen Periode
    '-------------------------------------------------------------------------------------------------------------------
    Private Sub DatensatzSuchenPeriode()
        ' Relies on BnCheckData row 0 being a Bn record, as left by CheckIfValidBn or
        ' BnSuchenPeriode.
        Try
            BnSelectPeriode(CInt(BnCheckData.Rows(0)("BnBnNr")))

            ' The view sorted on the three key columns allows Find with an object, Be and Bn key
            ' array.
            Dim dv As New DataView(BnData)
            dv.Sort = "BnObjNr, BnBeNr, BnBnNr"
            ' Find returns -1 when the key is absent; in that case nothing is displayed or
            ' changed.
            Dim rowNr As Integer = dv.Find(New Object() {BnCheckData.Rows(0)("BnObjNr"), BnCheckData.Rows(0)("BnBeNr"), BnCheckData.Rows(0)("BnBnNr")})
            If rowNr >= 0 Then
                ' rowNr is the row index in the view's sort order.
                DataPositionBn = rowNr
                ' InWechsel is set before the display call, which runs with both flags True.
                InWechsel = True
                DatensatzÄndernPeriode(True, True)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in DatensatzSuchenPeriode"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    '-------------------------------------------------------------------------------------------------------------------
    '  Setzt Felder 'Inaktiv' je nach Übergabeparameter 'aktiv' (Anzeige aller Daten)
    '-------------------------------------------------------------------------------------------------------------------
    Private Sub InaktivSetzenPeriode(ByVal aktiv As Boolean)
        Try

            ' Enabling is narrowed to users with Vollzugriff on BeBnStamm; disabling always
            ' applies.
            If aktiv Then
                'Bb im Input-Modus
                aktiv = (Info.Zugriffsrecht.BeBnStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff)
            End If

            Dim liste As New List(Of Control)
            ' The selected object and Be fields are never touched. When enabling with a tab other
            ' than the first selected, SelBnNr is also left as it is.
            For Each txt As InputFeld.InputField In FindControlRecursive(liste, Me, GetType(InputFeld.InputField))
                If aktiv And txt.Name = SelBnNr.Name And TabControl.SelectedIndex <> 0 Then
                    'skip
                Else
                    If txt.Name <> SelObjNr.Name And txt.Name <> SelBeNr.Name Then
                        txt.Enabled = aktiv
                    End If
                End If
            Next

            Dim liste1 As New List(Of Control)
            ' FindControlRecursive matches the exact type only, so controls of derived ComboBox or
            ' Label types are not collected.
            For Each cmb As ComboBox In FindControlRecursive(liste1, Me, GetType(ComboBox))
                cmb.Enabled = aktiv
            Next

            Dim liste2 As New List(Of Control)
            For Each lbl As Label In FindControlRecursive(liste2, Me, GetType(Label))
                lbl.Enabled = aktiv
            Next

            tsVorschreibung.Enabled = aktiv
            cmbBnVorschreibArtSymbol.Enabled = aktiv
            cmdAdrÄndern.Enabled = aktiv
            cmdVersAdresseÄndern.Enabled = aktiv
            tsVersandAdr.Enabled = aktiv
            tsBankverbindung.Enabled = aktiv
            mnuVoTeilen.Enabled = aktiv
            mnuTeilungAufheben.Enabled = aktiv
            mnuBnNeu.Enabled = aktiv
            mnuNeukalk.Enabled = aktiv
            tscmdNeu.Enabled = aktiv
            tscmdLoeschen.Enabled = aktiv
            ' Besides the grid flag, columns 4, 5 and 10 of grdWertsicherung get their own
            ' ReadOnly setting.
            grdWertsicherung.ReadOnly = Not aktiv
            grdWertsicherung.Columns(4).ReadOnly = Not aktiv
            grdWertsicherung.Columns(5).ReadOnly = Not aktiv
            grdWertsicherung.Columns(10).ReadOnly = Not aktiv
            grdVorschr.ReadOnly = Not aktiv
            grdBeSchl.ReadOnly = Not aktiv
            MenuBar.Items("mnuIndexAuswahl").Enabled = aktiv
            tsRatenbriefTexte.Enabled = aktiv
            cmdNeuerZusatzText.Enabled = aktiv
            cmdEntferneZusatzText.Enabled = aktiv

            ' mnuLeerstand is only ever disabled here; enabling it is left to other code.
            If Not aktiv Then mnuLeerstand.Enabled = False

            mnuFaDaten.Enabled = aktiv
            mnuSAP.Enabled = aktiv

            tsEzEinzugKz.Enabled = aktiv

            ' PvaNachV is recomputed on every call and decides which of the styling branches below
            ' runs.
            PvaNachV = False
            If Info.SAPExport Then
                For i = 0 To grdVorschr.Rows.Count - 1
                    If grdVorschr.Rows(i).Cells(3).Value.ToString.Length > 0 Then
                        If grdVorschr.Rows(i).Cells(3).Value.ToString = "var" Then
                            If InPeriodenAuswahl Then
                                ' DateDiff counts month boundaries: a period of 01.02.2024 against
                                ' status 04.2024 gives 2 and qualifies, while 01.01.2024 gives 3
                                ' and does not; a period after the status month gives a negative
                                ' value and also qualifies.
                                If DateDiff("m", InPeriodenAuswDatum, CDate(lblObjMonStat.Text)) <= 2 Then
                                    'nur Periode innerhalb der letzten 2 Monate
                                    PvaNachV = True
                                End If
                            End If
                        End If
                    End If
                Next
            End If

            ' Without the SAP exception the grids are only recoloured: grey text while a past
            ' period is shown, black text with green amount and currency columns otherwise.
            If Not PvaNachV Then
                If InPeriodenAuswahl Then
                    grdVorschr.Columns(colPoBetrag.Name).DefaultCellStyle.BackColor = Color.White
                    grdVorschr.Columns(colPoWährung.Name).DefaultCellStyle.BackColor = Color.White
                    grdVorschr.DefaultCellStyle.ForeColor = Color.Gray
                    grdWertsicherung.DefaultCellStyle.ForeColor = Color.Gray
                    grdBeSchl.DefaultCellStyle.ForeColor = Color.Gray
                    grdVorschr.Refresh()
                Else
                    grdVorschr.Columns(colPoBetrag.Name).DefaultCellStyle.BackColor = Color.FromArgb(128, 255, 128)
                    grdVorschr.Columns(colPoWährung.Name).DefaultCellStyle.BackColor = Color.FromArgb(128, 255, 128)
                    colPoBetrag.DefaultCellStyle.BackColor = Color.FromArgb(128, 255, 128)
                    grdVorschr.DefaultCellStyle.ForeColor = Color.Black
                    grdWertsicherung.DefaultCellStyle.ForeColor = Color.Black
                    grdBeSchl.DefaultCellStyle.ForeColor = Color.Black
                    grdVorschr.Refresh()
                End If
            Else
                'SAP Variante an 
                grdVorschr.Enabled = True
                ' Grid-wide editing is switched on here and then narrowed row by row.
                grdVorschr.ReadOnly = False
                For j = 0 To grdVorschr.Rows.Count - 1
                    If grdVorschr.Rows(j).Cells(3).Value.ToString.Length > 0 Then
                        ' On "var" rows only column 6 stays editable, and amount and currency
                        ' cells are highlighted green; every other row becomes read-only grey on
                        ' white.
                        If grdVorschr.Rows(j).Cells(3).Value.ToString = "var" Then
                            Dim cellstat As Color
                            For k = 0 To grdVorschr.Columns.Count - 1
                                If k = 6 Then
                                    grdVorschr.Rows(j).Cells(k).ReadOnly = False
                                Else
                                    grdVorschr.Rows(j).Cells(k).ReadOnly = True
                                End If
                            Next
                            cellstat = Color.FromArgb(128, 255, 128)
                            grdVorschr.Rows(j).DefaultCellStyle.ForeColor = Color.Black
                            grdVorschr.Rows(j).Cells(colPoBetrag.Name).Style.BackColor = cellstat
                            grdVorschr.Rows(j).Cells(colPoWährung.Name).Style.BackColor = cellstat
                        Else

                            grdVorschr.Rows(j).ReadOnly = True
                            grdVorschr.Rows(j).DefaultCellStyle.BackColor = Color.White
                            grdVorschr.Rows(j).DefaultCellStyle.ForeColor = Color.Gray
                        End If
                    Else
                        grdVorschr.Rows(j).ReadOnly = True
                        grdVorschr.Rows(j).DefaultCellStyle.BackColor = Color.White
                        grdVorschr.Rows(j).DefaultCellStyle.ForeColor = Color.Gray
                    End If
                Next
                grdVorschr.Refresh()
            End If


            ' The Ratenvereinbarung tab, looked up by its TabIndex, is disabled when the address
            ' number is 0 or the current Be row has BeArt 99.
            TabControl.TabPages(tabRatenvereinbarung.TabIndex).Enabled = Not (lblAdressenObjekt.AdressNummer = 0 Or BeData.Rows(DataPositionBe)("BeArt") = 99)

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in InaktivSetzenPeriode"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    '-------------------------------------------------------------------------------------------------------------------
    ' Rekursives Finden der Controls eines bestimmten Typs
    '-------------------------------------------------------------------------------------------------------------------
    Private Function FindControlRecursive(ByVal list As List(Of Control), ByVal parent As Control, ByVal ctrlType As Type) As List(Of Control)
        ' Depth-first walk that adds to the list passed in and returns that same list, so a caller
        ' can pass a fresh list and loop over the result.
        If parent Is Nothing Then Return list
        ' Compares exact runtime types, so the parent itself is included when it matches, while
        ' subclasses of ctrlType are excluded.
        If parent.[GetType]() Is ctrlType Then
            list.Add(parent)
        End If
        For Each child As Control In parent.Controls
            FindControlRecursive(list, child, ctrlType)
        Next
        Return list
    End Function

    '-------------------------------------------------------------------------------------------------------------------
    '   Suchen einer Bn  in Navigator  - Button: vorwärts, rückwärts, erster oder letzter Datensatz
    '-------------------------------------------------------------------------------------------------------------------
    Private Sub BnSuchenPeriode(ByVal navDirection As Integer)
        ' i ends up as the target row in BnPeriodeData; found stays False when no move is
        ' possible.
        Dim i As Integer = 0
        Dim found As Boolean = False
        Dim currObjNr As Integer
        Dim currBeNr As Integer

        ' Directions are 0 first, 1 previous, 2 next, 3 last; values above 3 are ignored, and
        ' negative values match no case and move nothing.
        If navDirection > 3 Then Exit Sub
        If BnPeriodeData.Rows.Count = 0 Then Exit Sub 'Ende

        ' These two flags are set before the try block and stay set even when a case below exits
        ' early.
        FormGeladen = False
        VOKlick = True
        Try

            ' The current row's object and Be numbers define the group to leave when moving back
            ' or forward.
            currObjNr = CInt(BnPeriodeData.Rows(DataPositionBnPeriode)("BnObjNr"))
            currBeNr = CInt(BnPeriodeData.Rows(DataPositionBnPeriode)("BnBeNr"))

            Select Case navDirection
                Case 0 'first
                    If DataPositionBnPeriode = 0 Then Exit Sub
                    i = 0
                    found = True
                Case 1 'previous
                    ' Scans back from the current row to the first row of another group. Rows
                    ' [(1,1),(1,1),(1,2),(2,1)] at position 2 give i = 1, the last row of the
                    ' previous group in list order.
                    For i = DataPositionBnPeriode To 0 Step -1
                        If Convert.ToInt32(BnPeriodeData.Rows(i)("BnObjNr").ToString()) <> currObjNr Or Convert.ToInt32(BnPeriodeData.Rows(i)("BnBeNr").ToString()) <> currBeNr Then
                            found = True
                            Exit For
                        End If
                    Next
                Case 2 'next
                    ' Scans forward to the first row of another group; in the example above,
                    ' position 2 gives i = 3. If every row belongs to the current group, nothing
                    ' moves.
                    For i = DataPositionBnPeriode To BnPeriodeData.Rows.Count - 1
                        If Convert.ToInt32(BnPeriodeData.Rows(i)("BnObjNr").ToString()) <> currObjNr Or Convert.ToInt32(BnPeriodeData.Rows(i)("BnBeNr").ToString()) <> currBeNr Then
                            found = True
                            Exit For
                        End If
                    Next
                Case 3 'last
                    ' Already on the last row means no reload.
                    If DataPositionBnPeriode = BnPeriodeData.Rows.Count - 1 Then Exit Sub
                    i = BnPeriodeData.Rows.Count - 1
                    found = True
            End Select

            If found Then
                BnBankverbSelect()

                'Move bindings to new position
                Me.BindingContext(BnPeriodeData).Position = i

                'Adjust currency manager (txtbox DataPos)
                DataPositionBnPeriode = Me.BindingContext(BnPeriodeData).Position

                'Finden des zu BnPeriode passenden Be
                Me.BindingContext(BeData).Position = FindNextBePeriode()
                ' The Be position is taken from FindNextBePeriode, which runs after the Bn
                ' position has moved.
                DataPositionBe = Me.BindingContext(BeData).Position

                'check if edited Bn is still valid
                BnCheckData = BnCheckCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & BnPeriodeData.Rows(i)("BnObjNr") & " AND BnBeNr = " & BnPeriodeData.Rows(i)("BnBeNr") &
                                                            " AND BnBezugsDatum <= DATEVALUE('" & InPeriodenAuswDatum & "')" &
                                                            " AND (BnAuszugsDatum >= DATEVALUE('" & InPeriodenAuswDatum & "')" &
                                                            " OR BnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "'))")

                ' The re-check compares both move-in and move-out with InPeriodenAuswDatum itself,
                ' not with a month-end value as CheckIfValidBn does. If a record is still valid,
                ' DatensatzSuchenPeriode locates it through row 0; otherwise the row reached by
                ' navigation is shown directly.
                If BnCheckData.Rows.Count > 0 Then
                    DatensatzSuchenPeriode()
                Else
                    'Anzeige des Datensatzes
                    DatensatzÄndernPeriode(True, True)
                End If

            End If

        Catch ex As Exception
            ' Errors go through the shared err handler with the program name given here.
            err.ProgrammName = "frmSubBnStamm, in SubBESuchenPeriode"
            err.VbStandardFehler(ex)
        End Try

    End Sub

End Class
