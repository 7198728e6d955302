Imports hvwAllgError.err
Imports hvwDBCon
Imports quariRa

Partial Public Class frmObjStamm
    Inherits quariRa.hvwStandardForm

#Region "Datenbankspezifische Variablen"

#End Region
#Region "Sonstige Variablen "

#End Region

    ''' <summary>
    ''' Alle diesem Objekt zugeordneten Schlüssel werden neu kalkuliert.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SchlüsselBilden(ByVal rowIndex As Integer)

        ' Recalculates one key row. rowIndex serves both as a row index in grdObjSchlDaten and as
        ' a row index in ObjSchlData, so both must list the keys in the same order. Exceptions
        ' from the branches below end in the Catch and are reported through err, including those
        ' from helpers without their own handler, such as SchlüsselNichtVorhanden.
        Try
            Dim Kalkart As String = Trim(grdObjSchlDaten.Item(colKalkArtSchl.Index, rowIndex).Value)

            ' An empty calculation type, or one marked "keine Definition", leaves the row
            ' untouched, shows no progress and changes no flags.
            If Kalkart = "" Or Kalkart.Contains("keine Definition") Then
                Exit Sub
            End If

            ' The branch is chosen from the first two characters, so the type cell must hold at
            ' least two characters. Example: "ÜK Schlüssel übernehmen und neukalkulieren" gives
            ' "ÜK", and "Ü Schlüssel übernehmen" gives "Ü ", which Trim reduces to "Ü".
            Kalkart = Trim(Kalkart.Substring(0, 2))
            ' Runs before the progress bar is sized, so the maximum below uses BeSchlChkData as it
            ' stands after this call.
            SchlüsselSelectBilden(rowIndex)

            prgSchlKalk.Visible = True
            prgSchlKalk.Maximum = BeSchlChkData.Rows.Count
            lblSchlKalkObj.Visible = True
            lblSchlKalkObj.Text = "Verarbeite Schlüssel: " & ObjSchlData.Rows(rowIndex)("ObjSchlPos")

            Select Case Kalkart
                Case ""
                    prgSchlKalk.Visible = False
                    lblSchlKalkObj.Visible = False
                    Exit Sub
                Case "N"
                    SchlüsselNullsetzen(ObjSchlData.Rows(rowIndex)("ObjSchlPos"))
                ' K rescales the existing amounts in place. Neither this branch nor N tests
                ' bStopSlNeuKalk afterwards, so both always reach the end and set bSchlWurdeKalk.
                Case "K"
                    Schlüssel100Prozent(rowIndex)
                Case "Ü"
                    ' The source key must appear in the grid and, for the selected month, must not
                    ' carry ObjSchlAltVonSchlüssel above zero. Otherwise the run stops before any
                    ' data is changed.
                    If SchlüsselNichtVorhanden(rowIndex) Then
                        bStopSlNeuKalk = True
                        Exit Sub
                    End If
                    SchlüsselÜbernehmen(rowIndex)
                    ' Rebuilt because SchlüsselÜbernehmen has just rewritten and saved the target
                    ' rows.
                    SchlüsselSelectBilden(rowIndex)
                Case "ÜK"
                    If SchlüsselNichtVorhanden(rowIndex) Then
                        bStopSlNeuKalk = True
                        Exit Sub
                    End If
                    ' bHas100ÜK is set before SchlüsselÜK runs, and that method clears it again if
                    ' it rejects its input.
                    bHas100ÜK = True
                    ' Doubled because SchlüsselNullsetzen, called inside SchlüsselÜK, and the copy
                    ' loop there both advance the same bar.
                    prgSchlKalk.Maximum = prgSchlKalk.Maximum * 2
                    ' bStopSlNeuKalk is form-level and may still be set from an earlier row, so a
                    ' pending stop aborts here before anything is written.
                    If bStopSlNeuKalk Then
                        Exit Sub
                    End If
                    ' Blocks the UI thread for 250 milliseconds before the transfer starts.
                    System.Threading.Thread.Sleep(250)

                    SchlüsselÜK(rowIndex)

                    If bStopSlNeuKalk Then
                        Exit Sub
                    End If
                ' D is the only branch that clears bStopSlNeuKalk. When SchlüsselDirektwert
                ' requests a stop, this branch resets both flags and hides the progress UI itself.
                Case "D"
                    SchlüsselDirektwert(rowIndex)
                    If bStopSlNeuKalk Then
                        prgSchlKalk.Visible = False
                        lblSchlKalkObj.Visible = False
                        Application.DoEvents()
                        bSchlWurdeKalk = False
                        bStopSlNeuKalk = False
                        Exit Sub
                    End If
                Case "AE"
                    ' AE splits the key: the current row is closed off, and a new open-ended row
                    ' for the same object, key number and position starts in the selected month.
                    Dim ObjSchlObjNr As Integer = ObjSchlData.Rows(rowIndex)("ObjSchlObjNr")
                    Dim ObjSchlSchlNr As Integer = ObjSchlData.Rows(rowIndex)("ObjSchlSchlNr")
                    Dim SchlPos As Integer = ObjSchlData.Rows(rowIndex)("ObjSchlPos")
                    Dim SchlPosBez As String = ObjSchlData.Rows(rowIndex)("SchlPosBezeichnung")

                    'Alten Schlüssel sperren
                    ObjSchlData.Rows(rowIndex)("ObjSchlBisDatum") = funktionen.dhLastDayinMonth(DateAdd(DateInterval.Month, -1, ObjMonatsstatus))

                    'Neuen Schlüssel anlegen
                    Dim row As DataRow
                    ' The old row ends at funktionen.dhLastDayinMonth of the month before
                    ' ObjMonatsstatus, while the new row begins at AuswahlMonatsStatus. Its sum
                    ' and all Alt fields start at zero, so nothing is carried over.
                    row = ObjSchlData.NewRow
                    row("ObjSchlObjNr") = ObjSchlObjNr
                    row("ObjSchlPos") = SchlPos
                    row("ObjSchlSchlNr") = ObjSchlSchlNr
                    row("ObjSchlSumme") = 0
                    row("ObjSchlAbDatum") = AuswahlMonatsStatus
                    ' CDate parses with the current culture, so this text is read as 31 December
                    ' 2099 only where day comes before month. The far end date keeps the row
                    ' inside every month range tested by the BETWEEN queries in this file.
                    row("ObjSchlBisDatum") = CDate("31.12.2099")
                    row("ObjSchlAutoNeuKalk") = 0
                    row("ObjSchlAltVonSchlüssel") = 0
                    row("ObjSchlAltKalkArt") = 0
                    row("ObjSchlAltBetrag") = 0
                    row("SchlSummeBerechnet") = 0
                    row("SchlPosBezeichnung") = SchlPosBez
                    row("SchlVonSchlüssel") = 0
                    ' The new row is only added to the in-memory ObjSchlData; nothing in this
                    ' method writes ObjSchlData back.
                    ObjSchlData.Rows.Add(row)

                    'Abhängighkeiten der Schlüssel entfernen
                    SchlüsselAbhängigkeitenEnfernen(ObjSchlData.Rows(rowIndex)("ObjSchlPos"))
                    ' aeKalk records that a split took place.
                    aeKalk = True
            End Select

            ' Every branch that does not exit early ends here, hiding the progress UI and marking
            ' the key as calculated.
            prgSchlKalk.Visible = False
            lblSchlKalkObj.Visible = False
            Application.DoEvents()

            bSchlWurdeKalk = True

        Catch ex As Exception
            With err
                .ProgrammName = "frmObjStamm, in SchlüsselBilden"
                .VbStandardFehler(ex)
            End With
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the source key in colVonSchl cannot be used: no grid row has it in the
    ''' first cell, or its row valid in the selected month has ObjSchlAltVonSchlüssel above zero. A
    ''' non-numeric source returns the default False, with no message and no stop flag.
    ''' </summary>
    Private Function SchlüsselNichtVorhanden(ByVal rowIndex As Integer, Optional ByVal bSilent As Boolean = False) As Boolean
        Dim SchlPos As String = grdObjSchlDaten.Item(colVonSchl.Index, rowIndex).Value
        If IsNumeric(SchlPos) = False Then
            Exit Function
        End If
        Dim bNicht_vorhanden As Boolean = True
        ' Linear scan over the grid rows that stops at the first match.
        For i As Integer = 0 To grdObjSchlDaten.Rows.Count - 1
            If grdObjSchlDaten.Rows(i).Cells(0).Value = SchlPos Then
                bNicht_vorhanden = False
                Exit For
            End If
        Next

        If bNicht_vorhanden = True Then
            If bSilent = False Then
                MsgBox("Sie wollen von einem Schlüssel übernehmen, der in diesem Objekt nicht vorhanden ist" & vbCrLf &
                       "Bitte korrigieren Sie Ihre Eingabe.", MsgBoxStyle.Exclamation,
                       "Übernahme von nicht vorhandenem Schlüssel")
            End If

            ' Set even when bSilent suppresses the message, so callers still see the stop.
            bStopSlNeuKalk = True
        End If

        If bNicht_vorhanden = False Then
            ' The previous connection is closed and replaced on every call, so ObjUpdateSchlCon
            ' must already hold a connection when this runs.
            ObjUpdateSchlCon.schließen()
            ObjUpdateSchlCon = Nothing

            ObjUpdateSchlCon = New hvwDBConNET
            ObjUpdateSchlCon.pfad = Info.HvDbPfadMand
            ' SchlPos has passed IsNumeric above before being placed in the SQL. The month test
            ' passes AuswahlMonatsStatus to DateValue as text.
            ObjUpdateSchlData = ObjUpdateSchlCon.abfrageAusführen _
                ("SELECT * FROM ObjSchlDaten WHERE ObjSchlObjNr = " & CInt(SelObjNr.Text) &
                 " AND ObjSchlPos = " & SchlPos &
                 " and DateValue('" & AuswahlMonatsStatus & "') between ObjSchlAbdatum and ObjSchlBisdatum" _
                 & " ORDER BY ObjSchlPos")
            ' Only a result of exactly one row is evaluated; zero or several rows leave the key
            ' counted as present. Example: an ObjSchlAltVonSchlüssel of 5 makes the result True,
            ' while 0 or DBNull keeps it False.
            If ObjUpdateSchlData.Rows.Count = 1 Then
                If IsDBNull(ObjUpdateSchlData.Rows(0)("ObjSchlAltVonSchlüssel")) = False Then
                    bNicht_vorhanden =
                        ObjUpdateSchlData.Rows(0)("ObjSchlAltVonSchlüssel") > 0
                End If
            End If

        End If

        Return bNicht_vorhanden
    End Function

    ''' <summary>
    ''' Alle Schlüsselzeilen werden kalkuliert, die dieses Objekt betreffen. Als Faktor wird
    ''' prozentual der Ist-Anteil verwendet.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Schlüssel100Prozent(ByVal rowIndex As Integer)
        ' Turns each loaded amount into a percentage of the key's computed sum: amount times 100
        ' divided by SchlSummeBerechnet.
        Try
            Dim SchlSumme As Decimal = 0
            SchlSumme = ObjSchlData.Rows(rowIndex)("SchlSummeBerechnet")

            ' A zero sum leaves the percentage undefined, so the run stops and the message points
            ' the user to Ü or ÜK instead.
            If SchlSumme = 0 Then
                MsgBox("Schlüsselnummer: " & grdObjSchlDaten.Item(0, rowIndex).Value & vbCrLf & vbCrLf &
                       "Sie möchten eine Schlüsselzeile neu kalkulieren, die Schlüsselsumme NULL enthält. Dies ist " &
                       "nicht möglich. " & vbCrLf & "Wenn Sie Schlüsselwerte von einer anderen Schlüsselnummer " &
                       "übernehmen möchten, dann wählen Sie bitte die " &
                       "Kalkulationsart" & vbCrLf & vbCrLf & " - ""Ü Schlüssel übernehmen"" oder" & vbCrLf &
                       " - ""ÜK Schlüssel übernehmen und neukalkulieren""." & vbCrLf & vbCrLf &
                       "Korrigieren Sie Bitte die Eingaben", MsgBoxStyle.Exclamation,
                       "Schlüsselsumme Null")
                bStopSlNeuKalk = True
                Exit Sub
            End If

            Dim Betrag As Double = 0.0
            Dim SchlBetrag As Double = 0.0
            For i As Integer = 0 To BeSchlChkData.Rows.Count - 1
                Betrag = BeSchlChkData.Rows(i)("BeSchlBetrag")

                If SchlSumme <> 0 Then
                    ' Example: an amount of 25 with a sum of 200 becomes 25 * 100 / 200 = 12.5.
                    SchlBetrag = Betrag * 100 / SchlSumme
                Else
                    SchlBetrag = 0
                End If
                BeSchlChkData.Rows(i)("BeSchlBetrag") = SchlBetrag
                ' 1 marks rows rescaled here, whereas SchlüsselNullsetzen marks its rows with 2.
                BeSchlChkData.Rows(i)("BeSchlAutoNeuKalk") = 1
                prgSchlKalk.Increment(1)
                Application.DoEvents()
            Next

            Application.DoEvents()
            ' Writes all rescaled rows back in one call after the loop.
            BeSchlChkCon.update()
        Catch ex As Exception
            With err
                .ProgrammName = "frmObjStamm, in Schlüssel100Prozent"
                .VbStandardFehler(ex)
            End With
        End Try

    End Sub

    ''' <summary>
    ''' Alle diesem Objekt zugeordneten Schlüsselwerte zu diesem Schlüssel,
    ''' von den Schlüssel ohne Kalkulation werden übernommen.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SchlüsselÜbernehmen(ByVal rowIndex As Integer)

        ' Copies the source key's amounts unchanged onto the target key for the selected month,
        ' tagged with calculation type 3.
        Try
            Dim VonSchlüssel As String = grdObjSchlDaten.Item(colVonSchl.Index, rowIndex).Value

            ' Rejects a non-numeric source or "0", clears bHas100ÜK and stops. Unlike MsgBox, the
            ' balloon tip does not block.
            If IsNumeric(VonSchlüssel) = False Or VonSchlüssel = "0" Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein gültiger Schlüssel eigegeben!",
                                                  ToolTipIcon.Error)
                prgSchlKalk.Visible = False
                lblSchlKalkObj.Visible = False
                bHas100ÜK = False
                bStopSlNeuKalk = True
                Exit Sub
            End If

            ' Copying a key onto itself is refused.
            If CInt(VonSchlüssel) = CInt(grdObjSchlDaten.Rows(rowIndex).Cells(0).Value) Then
                MsgBox("Sie möchten von Schlüsselnummer: " & VonSchlüssel &
                       " die Schlüsselwerte übernehmen." & vbCrLf & "Abgebende und empfangende Schlüssel " &
                       "können jedoch nicht gleich sein." &
                       vbCrLf & "Korrigieren Sie Bitte die Eingaben", MsgBoxStyle.Exclamation,
                       "Von-Schlüssel = Auf-Schlüssel")
                bHas100ÜK = False
                bStopSlNeuKalk = True
                Exit Sub
            End If

            Dim row As DataRow
            Dim ObjNr As Integer
            Dim BeNr As Integer
            Dim SchlPos As Integer
            Dim SchlBetrag As Decimal

            ' Zeroing works on BeSchlChkData as it was loaded before this method and saves it
            ' before the target rows are queried again below.
            SchlüsselNullsetzen(grdObjSchlDaten.Rows(rowIndex).Cells(colSchlüssel.Index).Value)

            ' Loads the source rows for this object and the source position that are valid in the
            ' selected month.
            BeSchlData = BeSchlCon.abfrageAusführen _
                ("SELECT * FROM BeSchlDaten WHERE  BeSchlObjNr = " & CInt(SelObjNr.Text) & " AND BeSchlSchlPos = " _
                 & VonSchlüssel & " AND DateValue('" & AuswahlMonatsStatus & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum")
            ' Reloaded after zeroing, so it also contains rows that SchlüsselNullsetzen just
            ' created.
            BeSchlChkData = BeSchlChkCon.abfrageAusführen _
                ("SELECT * FROM BeSchlDaten WHERE  BeSchlObjNr = " & CInt(SelObjNr.Text) & " AND BeSchlSchlPos = " _
                 & grdObjSchlDaten.Rows(rowIndex).Cells(colSchlüssel.Index).Value & " AND DateValue('" &
                 AuswahlMonatsStatus & "')" _
                 & " BETWEEN BeSchlAbdatum and BeSchlBisdatum")

            ' Target rows that start in the selected month are deleted, and older ones are closed
            ' at the end of the previous month, clearing the month before new rows are added.
            For Each sourceRow As DataRow In BeSchlChkData.Rows
                If sourceRow("BeSchlAbDatum") = AuswahlMonatsStatus Then
                    sourceRow.Delete()
                Else
                    sourceRow("BeSchlBisDatum") = funktionen.dhLastDayinMonth(ObjMonatsstatus.AddMonths(-1))
                End If
                Application.DoEvents()
            Next

            ' Commits pending binding edits so that update sees the deletions and the new end
            ' dates.
            BindingContext(BeSchlChkData).EndCurrentEdit()

            ' Saved before the loop, so the closed and deleted rows reach the database before the
            ' new ones are added.
            BeSchlChkCon.update()
            If BeSchlData.Rows.Count = 0 Then
                '' Kein Schlüssel vorhanden
            Else
                ' Each source row yields one target row with the same object, BeSchlBeNr and
                ' amount, open from the selected month to 31.12.2099.
                For i As Integer = 0 To BeSchlData.Rows.Count - 1
                    ObjNr = BeSchlData.Rows(i)("BeSchlObjNr")
                    BeNr = BeSchlData.Rows(i)("BeSchlBeNr")
                    SchlBetrag = BeSchlData.Rows(i)("BeSchlBetrag")
                    SchlPos = grdObjSchlDaten.Rows(rowIndex).Cells(colSchlüssel.Index).Value
                    Dim Be100NeuKalk As New BeSchluessel With
                        {.SchlObjNr = ObjNr, .SchlBeNr = BeNr, .SchlPos = SchlPos, .SchlBetrag = SchlBetrag,
                         .SchlAbDatum = AuswahlMonatsStatus, .SchlBisDatum = DateValue("31.12.2099"), .SchlKalkArt = 3}
                    row = NeueBeSchluesselZeile(Be100NeuKalk)

                    ' NeueBeSchluesselZeile may return Nothing, and that entry is then skipped.
                    If Not row Is Nothing Then
                        BeSchlChkData.Rows().Add(row)
                    End If
                    prgSchlKalk.PerformStep()
                    Application.DoEvents()
                Next

            End If

            ' A second save stores the added rows.
            BindingContext(BeSchlChkData).EndCurrentEdit()
            BeSchlChkCon.update()
        Catch ex As Exception
            With err
                .ProgrammName = "belbeLio, in SchlüsselÜbernehmen"
                .VbStandardFehler(ex)
            End With
        End Try

    End Sub

    ''' <summary>
    ''' Alle diesem Objekt zugeordneten Schlüsselwerte des Jahreslaufs zu diesem Schlüssel,
    ''' von den Schlüssel ohne Kalkulation werden übernommen. Die Rundung auf den letzten Schlüssel wird berücksichtigt.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SchlüsselÜK(ByVal rowIndex As Integer)

        ' Works like SchlüsselÜbernehmen, except that each copied amount is rescaled as a
        ' percentage of the source key's computed sum and tagged with calculation type 4. The
        ' target is zeroed, reloaded, cleared for the month and saved before the source rows are
        ' read.
        Try
            Dim VonSchlüssel As String = grdObjSchlDaten.Item(colVonSchl.Index, rowIndex).Value

            If IsNumeric(VonSchlüssel) = False Or VonSchlüssel = "0" Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein gültiger Schlüssel eigegeben!",
                                                  ToolTipIcon.Error)
                prgSchlKalk.Visible = False
                lblSchlKalkObj.Visible = False
                bHas100ÜK = False
                bStopSlNeuKalk = True
                Exit Sub
            End If

            If CInt(VonSchlüssel) = CInt(grdObjSchlDaten.Rows(rowIndex).Cells(0).Value) Then
                MsgBox("Sie möchten von Schlüsselnummer: " & VonSchlüssel &
                       " die Schlüsselwerte übernehmen." & vbCrLf & "Abgebende und empfangende Schlüssel kann " &
                       "jedoch nicht gleich sein." &
                       vbCrLf & "Korrigieren Sie Bitte die Eingaben", MsgBoxStyle.Exclamation,
                       "Von-Schlüssel = Auf-Schlüssel")
                bHas100ÜK = False
                bStopSlNeuKalk = True
                Exit Sub
            End If

            Dim row As DataRow
            Dim ObjNr As Integer
            Dim BeNr As Integer
            Dim SchlBetrag As Decimal, SchlPos As Integer


            SchlüsselNullsetzen(grdObjSchlDaten.Rows(rowIndex).Cells(colSchlüssel.Index).Value)

            BeSchlChkData = BeSchlChkCon.abfrageAusführen _
                ("SELECT * FROM BeSchlDaten WHERE  BeSchlObjNr = " & CInt(SelObjNr.Text) & " AND BeSchlSchlPos = " _
                 & grdObjSchlDaten.Rows(rowIndex).Cells(colSchlüssel.Index).Value & " AND DateValue('" &
                 AuswahlMonatsStatus & "')" _
                 & " BETWEEN BeSchlAbdatum and BeSchlBisdatum")

            For Each sourceRow As DataRow In BeSchlChkData.Rows
                If sourceRow("BeSchlAbDatum") = AuswahlMonatsStatus Then
                    sourceRow.Delete()
                Else
                    sourceRow("BeSchlBisDatum") = funktionen.dhLastDayinMonth(ObjMonatsstatus.AddMonths(-1))
                End If
                Application.DoEvents()
            Next

            BindingContext(BeSchlChkData).EndCurrentEdit()
            BeSchlChkCon.update()

            BeSchlData = BeSchlCon.abfrageAusführen _
                ("SELECT * FROM BeSchlDaten WHERE  BeSchlObjNr = " & CInt(SelObjNr.Text) & " AND BeSchlSchlPos = " _
                 & VonSchlüssel & " AND DateValue('" & AuswahlMonatsStatus & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum")

            ' Faktor stays 0 when the source position is not found, which turns every copied
            ' amount into 0.
            Dim Faktor As Decimal = 0

            ' The view sorted by ObjschlPos lets Find locate the source key. When several rows
            ' share that position, as after an AE split, Find returns one of them.
            Dim viewJobMonate As New DataView(ObjSchlData)
            viewJobMonate.Sort = "ObjschlPos"
            Dim index As Integer
            index = viewJobMonate.Find(CInt(grdObjSchlDaten.Item(colVonSchl.Index, rowIndex).Value))
            If index >= 0 Then
                Faktor = viewJobMonate(index)("SchlSummeBerechnet")
            End If
            Dim Betrag As Double = 0.0
            Dim Anteil As Double = 0.0

            If BeSchlData.Rows.Count = 0 Then
                '' Kein Schlüssel vorhanden
            Else
                For i As Integer = 0 To BeSchlData.Rows.Count - 1
                    ObjNr = BeSchlData.Rows(i)("BeSchlObjNr")
                    BeNr = BeSchlData.Rows(i)("BeSchlBeNr")
                    SchlPos = grdObjSchlDaten.Rows(rowIndex).Cells(colSchlüssel.Index).Value
                    Betrag = BeSchlData.Rows(i)("BeSchlBetrag")

                    If Faktor <> 0 Then
                        ' Example: a source amount of 30 with a Faktor of 120 becomes 30 * 100 /
                        ' 120 = 25.
                        Anteil = Betrag * 100 / Faktor
                    Else
                        Anteil = 0
                    End If
                    Application.DoEvents()

                    Dim Be100NeuKalk As New BeSchluessel With
                            {.SchlObjNr = ObjNr, .SchlBeNr = BeNr, .SchlPos = SchlPos, .SchlBetrag = Anteil,
                             .SchlAbDatum = AuswahlMonatsStatus, .SchlBisDatum = DateValue("31.12.2099"), .SchlKalkArt = 4}
                    row = NeueBeSchluesselZeile(Be100NeuKalk)
                    If Not row Is Nothing Then
                        BeSchlChkData.Rows().Add(row)
                    End If

                    prgSchlKalk.PerformStep()
                    Application.DoEvents()
                Next

            End If

            BindingContext(BeSchlChkData).EndCurrentEdit()
            ' Writes the new rows.
            BeSchlChkCon.update()
        Catch ex As Exception
            With err
                .ProgrammName = "belbeLio, in SchlüsselÜK"
                .VbStandardFehler(ex)
            End With
        End Try


    End Sub

    ''' <summary>
    ''' Hat kein Objekt keine Schlüsselzeile, dann bleibt der Schlüssel Null.
    ''' </summary>
    ''' <param name="schlüsselPos">Schlüsselposition</param>
    ''' <remarks></remarks>
    Private Sub SchlüsselNullsetzen(ByVal schlüsselPos As Integer)
        ' Zeroes the key position as of the object's status date, taken from OoData at
        ' DataPosition rather than from AuswahlMonatsStatus. It works on whatever BeSchlChkData
        ' currently holds.
        Try
            Dim StatusDatum As Date = OoData.Rows(DataPosition)("ObjHvStatusDatum")
            ' The upper bound is evaluated once, so rows appended inside the loop are not visited.
            For i As Integer = 0 To BeSchlChkData.Rows.Count - 1
                ' A row starting on the status date is zeroed in place. Any other row is closed at
                ' the end of the preceding month and replaced by a new zero row from the status
                ' date, with calculation type 2.
                If BeSchlChkData.Rows(i)("BeSchlAbDatum") = StatusDatum Then
                    BeSchlChkData.Rows(i)("BeSchlBetrag") = 0
                    ' AutoNeuKalk 2 marks rows touched by zeroing.
                    BeSchlChkData.Rows(i)("BeSchlAutoNeuKalk") = 2
                Else
                    BeSchlChkData.Rows(i)("BeSchlBisDatum") = funktionen.dhLastDayinMonth(DateAdd(DateInterval.Month, -1, StatusDatum))
                    BeSchlChkData.Rows(i)("BeSchlAutoNeuKalk") = 2
                    Dim BeNr As Integer = BeSchlChkData.Rows(i)("BeSchlBeNr")
                    Dim NullSchlüssel As New BeSchluessel With
                        {.SchlObjNr = SelObjNr.Text, .SchlBeNr = BeNr, .SchlPos = schlüsselPos, .SchlBetrag = 0,
                         .SchlAbDatum = StatusDatum, .SchlBisDatum = DateValue("31.12.2099"), .SchlKalkArt = 2}
                    Dim row As DataRow
                    row = NeueBeSchluesselZeile(NullSchlüssel)

                    If Not row Is Nothing Then
                        BeSchlChkData.Rows().Add(row)
                    End If
                    ' Progress advances only for replaced rows, not for rows zeroed in place.
                    prgSchlKalk.Increment(1)
                    Application.DoEvents()
                End If
            Next

            BindingContext(BeSchlChkData).EndCurrentEdit()
            ' Saves the closings, zeroings and new rows together.
            BeSchlChkCon.update()
        Catch ex As Exception
            With err
                .ProgrammName = "belbeLio, in SchlüsselNullsetzen"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

End Class
