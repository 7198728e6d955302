' Calculates, for one object, how a special invoice amount is split across its billing units by
' their key shares, offsets each unit's prescribed advance payments for a chosen posting over a
' chosen period, and writes the differences as new prescriptions into a target posting. The caller
' must call init before the form loads, because Load reads the shared info and object data that
' init stores. Load builds the in-memory work table and fills it with one row per unit and its key
' amount. Changing the posting or leaving the amount field refills the advances and shares.
' Calculate shows the differences, and Transfer writes them and closes the form.
Imports hvwDBCon
Imports hvwAllgError
Imports quariRa
Imports hvwZwInfo

Public Class frmObjSonderAbrech

    Private Info As hvwZwInfo.hvwZwInfo

    Private err As New hvwAllgError.hvwAllgError
    Private funktionen As New quariRa.quariRa
    ''' <summary>
    ''' Never read or written by the code shown here.
    ''' </summary>
    Private ObjSchlSumme As Decimal
    Private tmrCnter As Integer

    ''' <summary>
    ''' In-memory table with one row per object and billing unit. It holds the key amount, the
    ''' summed advances, the invoice share and the resulting prescription amount.
    ''' </summary>
    Private WrkSOKalk As DataTable
    ''' <summary>
    ''' Posting number taken from the combo text. Its prescriptions are summed as advances.
    ''' </summary>
    Private AkontoPosten As Integer
    ''' <summary>
    ''' Total of all advances counted in the selected period. It is shown as the prescription total
    ''' and subtracted from the invoice amount for the balance.
    ''' </summary>
    Private AkoSumme As Decimal
    ''' <summary>
    ''' Sum of all unit keys and the denominator of every share. For example, an invoice of 1000
    ''' with a key sum of 500 gives a unit with key 50 a share of 100.
    ''' </summary>
    Private ObjPoSchlSumme As Decimal
    ''' <summary>
    ''' Status date from the object row. It is the reference date for the validity filters in the
    ''' queries and the month into which results are written.
    ''' </summary>
    Private ObjMonStatus As Date
    Private ObjNr As Integer

    ''' <summary>
    ''' Target posting that receives the results. It is left out of the posting combo so it cannot
    ''' be its own source.
    ''' </summary>
    Private HzNachvJahresPosten As Integer
    Private HzNachvJahresPostenBez As String
    Private HzJahresSchlPosition As Integer

    ''' <summary>
    ''' Both bounds are set only by IstDatumValid. The upper bound is moved to the last day of its
    ''' month.
    ''' </summary>
    Private HAuswPeriodeVon As Date
    Private HAuswPeriodeBis As Date
    ''' <summary>
    ''' Updated only when the amount field loses focus. It is 0 when the text is not numeric.
    ''' </summary>
    Private SORechnungsbetrag As Decimal

    ''' <summary>
    ''' Must run before the form is shown, since Load and every query depend on the values stored
    ''' here.
    ''' </summary>
    Public Sub init(nf As hvwZwInfo.hvwZwInfo, ByVal objDatenZeile As DataRow, ByVal hzJahresPoNr As Integer, ByVal hzJahresPoSchluesselPos As Integer, ByVal hzJahresPoBezeichnung As String)

        Info = nf
        ObjMonStatus = objDatenZeile("ObjHvStatusDatum")
        ObjNr = objDatenZeile("ObjNummer")
        HzNachvJahresPosten = hzJahresPoNr
        HzNachvJahresPostenBez = hzJahresPoBezeichnung
        HzJahresSchlPosition = hzJahresPoSchluesselPos

    End Sub

    Private Sub frmObjSonderAbrech_Load(sender As Object, e As EventArgs) Handles Me.Load

        lblPoNrBezInfo.Text = "Die hier kallulierten Beträge gelten für den folgenden Posten: " & vbNewLine & HzNachvJahresPostenBez & " (" & HzNachvJahresPosten.ToString & ")"

        ' Scales the font by the shared factor. Font auto-scaling then resizes the controls to
        ' match.
        Me.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size * Convert.ToSingle(Info.ScaleFaktor))
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font

        Me.MinimizeBox = False
        Me.MaximizeBox = False

        ' Calculate and Transfer stay disabled until a posting and a nonzero amount exist.
        mnuItemInVoÜbernehmen.Enabled = False
        cmdInVoÜbernehmen.Enabled = False
        cmdKalkulieren.Enabled = False

        lstvBeDaten.Items.Clear()
        lstvBeDaten.Columns.Clear()
        lstvBeDaten.Columns.Add("BE-Nr.", 100, HorizontalAlignment.Center)
        lstvBeDaten.Columns.Add("Akkonto", 100, HorizontalAlignment.Center)
        lstvBeDaten.Columns.Add("Schlüssel", 100, HorizontalAlignment.Center)
        lstvBeDaten.Columns.Add("Anteilsbetrag", 100, HorizontalAlignment.Center)
        lstvBeDaten.Columns.Add("Vorschreibung", 100, HorizontalAlignment.Center)

        ' Order matters: the work table must exist before BESchlSummeHolen adds the unit rows to
        ' it.
        WorkTableErstellen()
        ComboBefuellen()
        BESchlSummeHolen()

    End Sub

    ''' <summary>
    ''' Lists the object's postings that are valid at the status date and have a non-empty
    ''' description, in placement order. Each entry reads "number / description", and the event
    ''' handlers parse that format back.
    ''' </summary>
    Private Sub ComboBefuellen()

        Dim dt As DataTable

        Try
            Using db As New hvwDBConNET
                db.pfad = Info.HvDbPfadMand
                dt = db.abfrageAusführen("SELECT  ObjPoNr, PoBezeichnung  " &
                                         "FROM AllgPostenDaten INNER JOIN ObjEntgPoDaten ON [AllgPostenDaten].[PoNr] = [ObjEntgPoDaten].[ObjPoNr]  " &
                                         "WHERE ObjEntgPoDaten.ObjPoObjNr = " & ObjNr & " " &
                                               "AND AllgPostenDaten.[PoBezeichnung] <> ''  " &
                                               "AND DateValue('" & ObjMonStatus & "')  BETWEEN ObjPoAbdatum and ObjPoBisdatum " &
                                         "ORDER BY ObjPoPlazierungNr")

                If dt Is Nothing Then
                    Throw New Exception("Fehler beim Laden der Daten: " & vbNewLine & "Von der Posten-Tabelle wurde 'NOTHING' zurückgegeben !")
                End If

                For Each be As DataRow In dt.Rows
                    ' Skips the target posting.
                    If be("ObjPoNr") <> HzNachvJahresPosten Then cmbSOPosten.Items.Add(be("ObjPoNr") & " / " & be("PoBezeichnung"))
                Next

            End Using

        Catch ex As Exception
            MsgBox("Fehler beim Laden der Posten: " & ex.Message, MsgBoxStyle.Exclamation, "Fehler")
        End Try

    End Sub

    ''' <summary>
    ''' Any change of posting discards the enabled state. It then reloads the advances and clears
    ''' the old result list when a calculation is possible again.
    ''' </summary>
    Private Sub cmbSOPosten_TextChanged(sender As Object, e As EventArgs) Handles cmbSOPosten.TextChanged

        mnuItemInVoÜbernehmen.Enabled = False
        cmdInVoÜbernehmen.Enabled = False
        cmdKalkulieren.Enabled = False

        If cmbSOPosten.SelectedIndex < 0 Then
            AkontoPosten = 0
            lblSaldo.Text = 0
            lblVorschreibung.Text = 0
        Else
            ' Takes the text before the last " / ". For "12 / Heizung", InStrRev returns 3, so Mid
            ' returns the 2 characters "12".
            AkontoPosten = Mid(cmbSOPosten.Text, 1, InStrRev(cmbSOPosten.Text, " / ") - 1)
            VOPostenSummeHolen()

            ' Reads the text box directly, not SORechnungsbetrag, because the stored amount is
            ' only refreshed on Leave.
            If cmbSOPosten.SelectedIndex >= 0 And IsNumeric(inpSORechnungsbetrag.Text) Then
                If CDec(inpSORechnungsbetrag.Text) <> 0 Then
                    cmdKalkulieren.Enabled = True
                    lstvBeDaten.Items.Clear()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the entered amount and recalculates shares for the selected posting, because each
    ''' share depends on the amount.
    ''' </summary>
    Private Sub inpSORechnungsbetrag_Leave(sender As Object, e As EventArgs) Handles inpSORechnungsbetrag.Leave

        mnuItemInVoÜbernehmen.Enabled = False
        cmdInVoÜbernehmen.Enabled = False
        cmdKalkulieren.Enabled = False

        If IsNumeric(inpSORechnungsbetrag.Text) Then
            SORechnungsbetrag = CDec(inpSORechnungsbetrag.Text)
        Else
            SORechnungsbetrag = 0.0
        End If

        If cmbSOPosten.SelectedIndex >= 0 Then
            AkontoPosten = Mid(cmbSOPosten.Text, 1, InStrRev(cmbSOPosten.Text, " / ") - 1)
            VOPostenSummeHolen()
        End If

        lblRechnungsbetrag.Text = inpSORechnungsbetrag.Text

        If cmbSOPosten.SelectedIndex >= 0 And IsNumeric(inpSORechnungsbetrag.Text) Then
            If CDec(inpSORechnungsbetrag.Text) <> 0 Then
                cmdKalkulieren.Enabled = True
                lstvBeDaten.Items.Clear()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Computes each unit's prescription as share minus advances, for example 150 − 120 = 30. It
    ''' then lists the units sorted by object and unit number. The values are written back into the
    ''' work table, so the transfer uses exactly what is displayed.
    ''' </summary>
    Private Sub ViewBoxKalkulation()

        lstvBeDaten.Items.Clear()

        Dim zCnter As Integer
        Dim lstvBeDatenItem As ListViewItem

        Dim orderedView() As DataRow
        orderedView = WrkSOKalk.Select("", "WrkSOObjNr, WrkSOBeNr")

        For Each be In orderedView
            be("WrkSOVorBetr") = be("WrkSOAnteilBetr") - be("WrkSOAkonto")

            ' Item keys are "A0", "A1" and so on. The unit number is shown with four digits, for
            ' example 7 as "0007".
            lstvBeDatenItem = lstvBeDaten.Items.Add("A" & CStr(zCnter), Format(be.Item("WrkSOBeNr"), "0000"), "")

            lstvBeDaten.Columns(0).TextAlign = HorizontalAlignment.Center

            lstvBeDatenItem.SubItems.Add(Format(be.Item("WrkSOAkonto"), "#,##0.00"))

            lstvBeDatenItem.SubItems.Add(be.Item("WrkSOSchl"))
            lstvBeDatenItem.SubItems.Add(Format(be.Item("WrkSOAnteilBetr"), "#,##0.00"))
            lstvBeDatenItem.SubItems.Add(Format(be.Item("WrkSOVorBetr"), "#,##0.00"))

            zCnter = zCnter + 1
        Next

    End Sub


    ''' <summary>
    ''' Recomputes advances and shares from scratch for the selected posting and period. It returns
    ''' early, leaving earlier values in place, when the period is invalid. When the posting has no
    ''' prescriptions, it returns after the amounts and labels have been set to 0.
    ''' </summary>
    Private Sub VOPostenSummeHolen()

        Dim dBeginn As Date
        Dim dEnde As Date

        If Not IstDatumValid() Then
            Exit Sub
        End If

        lblVorschreibung.Text = 0
        lblSaldo.Text = 0
        AkoSumme = 0.0
        ' Without this reset, repeated posting or amount changes would add advances and shares
        ' onto the previous results.
        WrkTabelleVoBeträgeRücksetzen()

        Using db As New hvwDBConNET
            db.pfad = Info.HvDbPfadMand

            ' Ordered by unit so that all rows of a unit are consecutive. The "last row of this
            ' unit" test below depends on that.
            Dim vONachv As DataTable = db.abfrageAusführen("SELECT *  " &
                                                           "FROM Vorschreibungen " &
                                                           "WHERE VoPoObjNr = " & ObjNr & " AND VoPoNr = " & AkontoPosten & " " &
                                                           "ORDER BY VoPoObjNr, VoPoBeNr; ")

            If vONachv Is Nothing OrElse vONachv.Rows.Count = 0 Then

                MsgBox("Zu diesem Posten ist bisher keine Vorschreibung vorhanden ! Bitte wählen Sie einen anderen Posten aus dem Drop-Down-Feld aus.", vbExclamation, "keine VO")
                Exit Sub
            End If

            For Each z As DataRow In vONachv.Rows

                ' Clips the prescription's validity range to the selected period.
                If z("VoPoAbDatum") < HAuswPeriodeVon Then
                    dBeginn = HAuswPeriodeVon
                Else
                    dBeginn = z("VoPoAbDatum")
                End If

                If z("VoPoBisDatum") > HAuswPeriodeBis Then
                    dEnde = HAuswPeriodeBis
                Else
                    dEnde = z("VoPoBisDatum")
                End If

                ' Counts months inclusively. A row valid from March to December, with a period
                ' from January to the end of June, gives DateDiff 3 + 1 = 4 months.
                Dim moDiff As Integer = DateDiff(DateInterval.Month, dBeginn, dEnde) + 1

                ' A value of 0 or less means the row lies entirely outside the period. It adds no
                ' advance, but the unit's share may still be added here if this is the unit's last
                ' row.
                If moDiff <= 0 Then
                    Dim brow() As DataRow = WrkSOKalk.Select("WrkSOObjNr = " & z("VoPoObjNr") & " AND WrkSOBeNr = " & z("VoPoBeNr"))
                    ' True only on the unit's last consecutive row, so each unit's share is added
                    ' once even when it has several prescription rows.
                    If brow.Length > 0 And (vONachv.Rows.IndexOf(z) = vONachv.Rows.Count - 1 OrElse z("VoPoBeNr") <> vONachv.Rows(vONachv.Rows.IndexOf(z) + 1)("VoPoBeNr")) Then
                        If SORechnungsbetrag = 0 Then
                            Continue For
                        End If

                        ' Share = invoice amount / key sum × unit key.
                        brow(0)!WrkSOAnteilBetr += (SORechnungsbetrag / ObjPoSchlSumme) * brow(0).Item("WrkSOSchl")
                    End If

                Else
                    ' Posten auffüllen
                    Dim brow() As DataRow = WrkSOKalk.Select("WrkSOObjNr = " & z("VoPoObjNr") & " AND WrkSOBeNr = " & z("VoPoBeNr"))
                    ' A unit with prescriptions but no key row is added with key 0. Its share
                    ' stays 0, yet its advances still count.
                    If brow.Length = 0 Then
                        Dim newRow As DataRow = WrkSOKalk.NewRow
                        With newRow
                            !WrkSOObjNr = ObjNr
                            !WrkSOBeNr = z("VoPoBeNr")
                            !WrkSOSchl = 0
                            !WrkSOAkonto = z("VoPoBetrag") * moDiff
                            !WrkSOVorBetr = 0
                            !WrkSOAnteilBetr = 0
                        End With
                        WrkSOKalk.Rows.Add(newRow)
                        AkoSumme += z("VoPoBetrag") * moDiff
                    Else
                        brow(0)!WrkSOAkonto += z("VoPoBetrag") * moDiff
                        AkoSumme += z("VoPoBetrag") * moDiff
                    End If


                    ' A row that was just created is not in brow, so the share step is skipped for
                    ' it. The key is 0 there in any case.
                    If brow.Length > 0 And (vONachv.Rows.IndexOf(z) = vONachv.Rows.Count - 1 OrElse z("VoPoBeNr") <> vONachv.Rows(vONachv.Rows.IndexOf(z) + 1)("VoPoBeNr")) Then
                        If SORechnungsbetrag = 0 Then
                            Continue For
                        End If

                        brow(0)!WrkSOAnteilBetr += (SORechnungsbetrag / ObjPoSchlSumme) * brow(0).Item("WrkSOSchl")
                    End If
                End If
            Next

        End Using

        lblVorschreibung.Text = AkoSumme

        ' A positive balance means the invoice exceeds the advances prescribed in the period.
        lblSaldo.Text = SORechnungsbetrag - AkoSumme

    End Sub

    ''' <summary>
    ''' Left-pads wert with spaces to length lang. For example, "12" with length 5 becomes "   12".
    ''' A value already at or beyond lang is returned unchanged.
    ''' </summary>
    Private Function leerstellen(ByVal wert As String, ByVal lang As Integer) As String

        Dim hilf As String

        Dim Schleif As Integer

        leerstellen = wert
        hilf = wert

        For Schleif = 1 To lang - Len(wert)
            leerstellen = " " & hilf
            hilf = leerstellen
        Next Schleif

        leerstellen = leerstellen
        Exit Function

    End Function

    Private Sub mnuItemAbbruchCloseForm_Click(sender As Object, e As EventArgs) Handles mnuItemAbbruchCloseForm.Click
        AbbrechenUndSchliessen()
    End Sub

    Private Sub AbbrechenUndSchliessen()

        ' Clears KalkStarten before the form closes.
        KalkStarten = False
        Me.Close()
        Me.Dispose()

    End Sub


    Private Sub mnuItemInVoÜbernehmen_Click(sender As Object, e As EventArgs) Handles mnuItemInVoÜbernehmen.Click
        ÜbernehmenUndSchliessen()
    End Sub

    ''' <summary>
    ''' Writes each unit's calculated prescription amount into the target posting for the status
    ''' month. It runs from the status date to the last day of that month and uses code 24. If the
    ''' updater reports an error, it stops before saving.
    ''' </summary>
    Private Sub ÜbernehmeInVorschreibung()

        Try
            Dim vonach As quariRa.hvwVoAktualisieren
            Dim bis As Date

            Dim beDatenSumme As Decimal

            Dim Schleifwert As Integer

            Dim von = ObjMonStatus
            bis = funktionen.dhLastDayinMonth(ObjMonStatus)

            ' Divides by the number of work rows.
            Schleifwert = 100 / WrkSOKalk.Rows.Count

            vonach = New hvwVoAktualisieren(Info, True, False, False)
            ' Gesamtprozess beginnen
            For Each be As DataRow In WrkSOKalk.Rows
                beDatenSumme = be("WrkSOVorBetr")
                vonach.NeueVoPeriode(ObjMonStatus, bis, beDatenSumme, ObjNr, be("WrkSOBeNr"), HzNachvJahresPosten, 24, -1, Date.MinValue, Date.MinValue, 0, 0, 0, Date.MinValue)
            Next

            If vonach.ErrorString.Length > 0 Then
                MsgBox("Während der Verarbeitung ist ein Fehler aufgetreten: " & vonach.ErrorString)
                Exit Sub
            End If

            Dim addInfo As String = "Obj: " & ObjNr.ToString & " / Po: " & HzNachvJahresPosten.ToString & "(H/24)"
            ' Saving happens only after all units have been queued. The log text has the form
            ' "Obj: <object> / Po: <posting>(H/24)".
            vonach.SaveAndCloseDb(True, addInfo, 24, "", Nothing)

            Threading.Thread.Sleep(250)

            vonach = Nothing


            MsgBox("Alle Daten in die Vorschreibung übernommen", MsgBoxStyle.Information, "Erfolg")

        Catch ex As Exception
            MsgBox("Fehler bei der Übernahme in die Vorschreibung: " & ex.Message, MsgBoxStyle.Exclamation, "Fehler")
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the button handler, this enables only the menu transfer entry.
    ''' </summary>
    Private Sub mnuItemKalkuliereBNs_Click(sender As Object, e As EventArgs) Handles mnuItemKalkuliereBNs.Click
        ViewBoxKalkulation()
        mnuItemInVoÜbernehmen.Enabled = True
    End Sub

    ''' <summary>
    ''' Validates the period fields and stores them in HAuswPeriodeVon and HAuswPeriodeBis. An empty
    ''' text counts as Nothing in VB string comparison, so empty and "0" are both rejected.
    ''' </summary>
    Private Function IstDatumValid() As Boolean

        If (inpAuswPeriodeVon.Text = Nothing Or inpAuswPeriodeVon.Text = "0") And (inpAuswPeriodeBis.Text = Nothing Or inpAuswPeriodeBis.Text = "0") Then
            MsgBox("""Auswahl von MM.JJ:"" und ""Auswahl bis MM.JJ:"" sind Null." & vbCrLf & _
                    "Bitte eine gültige Von- und Bis-Auwahl-Periode eingeben.", MsgBoxStyle.Exclamation, _
                    "Perioden-Auwahl NULL ungültig")
            inpAuswPeriodeVon.Focus()
            Return False
        End If
        If Not IsDate(inpAuswPeriodeVon.Text) Then
            MsgBox("""Von-MM.JJ:"" ist kein gültiger Datumswert", MsgBoxStyle.Exclamation, "")
            inpAuswPeriodeVon.Focus()
            Return False
        End If
        If inpAuswPeriodeBis.Text = Nothing Or inpAuswPeriodeBis.Text = "0" Then
            MsgBox("""Bis-MM.JJ:"" hat unzulässige Periode Null", MsgBoxStyle.Exclamation, "Auswahl Periode Bis-Datum")
            inpAuswPeriodeBis.Focus()
            Return False
        End If
        If Not IsDate(inpAuswPeriodeBis.Text) Then
            MsgBox("""Bis-MM.JJ:"" ist kein gültiger Datumswert", MsgBoxStyle.Exclamation, "")
            inpAuswPeriodeBis.Focus()
            Return False
        Else
            HAuswPeriodeVon = inpAuswPeriodeVon.Text
            HAuswPeriodeBis = inpAuswPeriodeBis.Text
        End If

        If HAuswPeriodeBis < HAuswPeriodeVon Then
            MsgBox("""Bis-MM.JJ:"" darf nicht kleiner ""Von-MM.JJ:"" sein.", MsgBoxStyle.Exclamation, "Abbruch")
            Return False
        End If

        ' An upper bound after the status month is allowed only when the user answers No.
        If HAuswPeriodeBis > ObjMonStatus Then
            Dim resp As MsgBoxResult = MsgBox("Allg. HV-Status-MM.JJ:  " & Format(ObjMonStatus, "MM.yy") & vbCrLf & _
                        "eingegebenes ""Bis-MM.JJ:""  " & Format(HAuswPeriodeBis, "MM.yy") & vbCrLf & vbCrLf & _
                         "Hinweis: Auswahl-Bis-MM.JJ ist größer dem allgemeinen HV-Monatsstatus." & vbCrLf & vbCrLf & _
                        "Abbrechen ... ""JA"" klicken" & vbCrLf & _
                        "Nicht Abbrechen ... ""NEIN"" klicken", MsgBoxStyle.Information Or MsgBoxStyle.YesNo, _
                        "Hinweis")
            If resp = MsgBoxResult.Yes Then
                Return False
            End If
        End If
        ' Moving to month end makes the upper month count fully in the month difference.
        HAuswPeriodeBis = funktionen.dhLastDayinMonth(HAuswPeriodeBis)

        Return True

    End Function

    ''' <summary>
    ''' Creates the work table schema. The primary key on object and unit allows at most one row per
    ''' unit.
    ''' </summary>
    Private Sub WorkTableErstellen()

        Try
            WrkSOKalk = New DataTable

            WrkSOKalk.Columns.Add(New DataColumn("WrkSOObjNr", Type.GetType("System.Int32")))
            WrkSOKalk.Columns.Add(New DataColumn("WrkSOBeNr", Type.GetType("System.Int32")))
            WrkSOKalk.Columns.Add(New DataColumn("WrkSOSchl", Type.GetType("System.Decimal")))
            WrkSOKalk.Columns.Add(New DataColumn("WrkSOAkonto", Type.GetType("System.Decimal")))
            WrkSOKalk.Columns.Add(New DataColumn("WrkSOAnteilBetr", Type.GetType("System.Decimal")))
            WrkSOKalk.Columns.Add(New DataColumn("WrkSOVorBetr", Type.GetType("System.Decimal")))

            WrkSOKalk.PrimaryKey = New DataColumn() {WrkSOKalk.Columns("WrkSOObjNr"), WrkSOKalk.Columns("WrkSOBeNr")}

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Keeps the rows and their keys but zeroes every computed amount.
    ''' </summary>
    Private Sub WrkTabelleVoBeträgeRücksetzen()

        For Each be As DataRow In WrkSOKalk.Rows
            With be
                !WrkSOAkonto = 0
                !WrkSOVorBetr = 0
                !WrkSOAnteilBetr = 0
            End With
        Next

    End Sub

    ''' <summary>
    ''' Sums the keys of all units for this object and key position valid at the status date. The
    ''' sum stays 0 when no rows match or SUM returns null.
    ''' </summary>
    Private Sub SetObjPoSchluesselSumme()

        ObjPoSchlSumme = 0.0


        Try
            Using db As New hvwDBConNET
                db.pfad = Info.HvDbPfadMand

                Dim dt As DataTable = db.abfrageAusführen("SELECT SUM(BeSchlBetrag) as SumBeSchlSumme " &
                                                          "FROM BeSchlDaten " &
                                                          "WHERE  BeSchlObjNr = " & ObjNr & " AND BeSchlSchlPos = " & HzJahresSchlPosition & " " &
                                                          "AND DateValue('" & ObjMonStatus & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum")

                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 AndAlso Not dt.Rows(0).IsNull("SumBeSchlSumme") Then
                    ObjPoSchlSumme = dt.Rows(0)("SumBeSchlSumme")
                End If
            End Using

        Catch ex As Exception
            MsgBox("Fehler beim Laden der Schlüsselsumme: " & ex.Message, MsgBoxStyle.Exclamation, "Fehler")
        End Try

    End Sub

    ''' <summary>
    ''' Loads the key sum first, then adds one work row per unit with its key and zero amounts. If
    ''' no keys exist, the table stays empty, and the units can only enter it later as key-0 rows
    ''' from prescriptions.
    ''' </summary>
    Private Sub BESchlSummeHolen()

        SetObjPoSchluesselSumme()

        Dim dt As DataTable

        Using db As New hvwDBConNET
            db.pfad = Info.HvDbPfadMand

            dt = db.abfrageAusführen("SELECT BeSchlBeNr, BeSchlBetrag  " &
                                     "FROM BeSchlDaten " &
                                     "WHERE  BeSchlObjNr = " & ObjNr & " AND BeSchlSchlPos = " & HzJahresSchlPosition & " " &
                                     "AND DateValue('" & ObjMonStatus & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum")

            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                MsgBox("Schlüsselsumme für diesen Posten ist 0," & vbCrLf & _
                       "keine Kalkulation möglich !", MsgBoxStyle.Information, "Fehler")
                Exit Sub
            End If

            For Each schl As DataRow In dt.Rows
                Dim newRow As DataRow = WrkSOKalk.NewRow
                With newRow
                    !WrkSOObjNr = ObjNr
                    !WrkSOBeNr = schl("BeSchlBeNr")
                    !WrkSOSchl = schl("BeSchlBetrag")
                    !WrkSOAkonto = 0
                    !WrkSOVorBetr = 0
                    !WrkSOAnteilBetr = 0
                End With
                WrkSOKalk.Rows.Add(newRow)
            Next
        End Using

    End Sub

    Private Sub cmdInVoÜbernehmen_Click(sender As Object, e As EventArgs) Handles cmdInVoÜbernehmen.Click
        ÜbernehmenUndSchliessen()
    End Sub

    ''' <summary>
    ''' Closes the form after the transfer even when the transfer stopped with an error message.
    ''' </summary>
    Private Sub ÜbernehmenUndSchliessen()

        ÜbernehmeInVorschreibung()
        Me.Close()
        Me.Dispose()

    End Sub

    Private Sub cmdAbbrechen_Click(sender As Object, e As EventArgs) Handles cmdAbbrechen.Click
        AbbrechenUndSchliessen()
    End Sub

    ''' <summary>
    ''' Writes the displayed prescription amounts back into the work table and unlocks both transfer
    ''' controls.
    ''' </summary>
    Private Sub cmdKalkulieren_Click(sender As Object, e As EventArgs) Handles cmdKalkulieren.Click

        ViewBoxKalkulation()
        mnuItemInVoÜbernehmen.Enabled = True
        cmdInVoÜbernehmen.Enabled = True

    End Sub
End Class
