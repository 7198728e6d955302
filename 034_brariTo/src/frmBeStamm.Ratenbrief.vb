' Handles the installment agreement of the selected record in this form: the posting row and
' billing lines behind it, the text lines printed in its letter, closing and reopening it, and the
' date of its last rate. NeueRatenzVoPostenZeile first makes sure the posting row exists, then
' deletes the lines of the previously stored period, writes the new period through
' hvwVoAktualisieren and stores its bounds in bnRatenzahlung. Closing and reopening change row 0
' of bnRatenzDaten, commit the bound edit and write it back through bnRatenzCon. Letter text lines
' are kept in lvRatenbriefText and stored by position through funktionen. A timer steps through
' all records to test navigation.
Imports hvwAuswahlhilfen.frmRatenbriefTexte
Imports hvwDBCon
Imports quariRa.hvwVoAktualisieren
Imports quariRa

Partial Public Class frmBeStamm
    Inherits quariRa.hvwStandardForm
    Implements IMessageFilter

#Region "Properties"

    'Ratenzahlungsbnfunktionen


#End Region

#Region "Ratenzahlungs-VO Handling"

    ''' <summary>
    ''' Returns True when the posting row for RatenzPostenNr exists on the object or has just been
    ''' created. It returns False only when the query or the insert throws, after err has reported
    ''' the error.
    ''' </summary>
    Private Function IstRatenzPostenInObjVorhanden(ByVal objNr As Integer) As Boolean

        Try
            Using ratenzCon As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
                Dim ratenzPoCon = ratenzCon.abfrageAusführen("SELECT * FROM ObjEntgPoDaten WHERE ObjPoObjNr = " & objNr & " AND ObjPoNr = " & RatenzPostenNr)

                ' A row is appended and written back only when none matches, so an existing
                ' posting row keeps its amount and dates. A new row starts at the object's month
                ' status with amount 0.
                If ratenzPoCon.Rows.Count = 0 Then
                    Dim newRatenzPo As DataRow = ratenzPoCon.NewRow()
                    newRatenzPo("ObjPoObjNr") = SelObjNr.Text
                    newRatenzPo("ObjPoPlazierungNr") = RatenzPostenNr
                    newRatenzPo("ObjPoNr") = RatenzPostenNr
                    newRatenzPo("ObjPoBetrag") = 0
                    newRatenzPo("ObjPoAbDatum") = lblObjMonStat.Text
                    newRatenzPo("ObjPoBisDatum") = "31.12.2099"
                    newRatenzPo("ObjPoSchlPos") = 0
                    newRatenzPo("ObjPoNeuBetrag") = 0
                    newRatenzPo("ObjPoNullsetzKz") = ""
                    newRatenzPo("ObjPoPrüfAbDatum") = CDate("30.12.1899")
                    newRatenzPo("ObjPoPrüfBisDatum") = CDate("30.12.1899")
                    ratenzPoCon.Rows.Add(newRatenzPo)

                    ratenzCon.update()
                End If
            End Using
            Return True
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in IstRatenzPostenInObjVorhanden"
            err.VbStandardFehler(ex)

            Return False
        End Try

    End Function
    ''' <summary>
    ''' Returns False when the posting row can't be ensured or the billing save fails, otherwise
    ''' True. The period runs from inpRzdAbDatum to the month end of lblDatumLetzteRate, so that
    ''' label must be current before this runs.
    ''' </summary>
    Private Function NeueRatenzVoPostenZeile(ByVal objNr As Integer, ByVal beNr As Integer) As Boolean

        Try
            ' The posting row must exist before billing lines that refer to RatenzPostenNr are
            ' written.
            If Not IstRatenzPostenInObjVorhanden(SelObjNr.Text) Then
                Return False
            End If

            'VO neue Periode: wenn noch keine VO vorhanden, dann Beg-datum = Bestandsbeginn zweck Zahlungsübersicht IMMER ab Mietbeginn
            Dim neueVoPeriodeAbDat As DateTime = CDate(inpRzdAbDatum.Text)
            Dim neueVoPeriodeBisDat As DateTime = CDate((lblDatumLetzteRate.Text))

            ' The end moves to the month's last day, e.g. a last rate on the 15th of March gives
            ' an end of 31 March.
            neueVoPeriodeBisDat = funktionen.dhLastDayinMonth(neueVoPeriodeBisDat)

            'Evt.  VO vorhandene Zeilen löschen!
            If bnRatenzahlung.SetVoPoAbDatum > "01.01.1900" And bnRatenzahlung.SetVoPoBisDatum > "01.01.1900" Then

                If bnRatenzahlung.SetVoPoAbDatum <> neueVoPeriodeAbDat Or bnRatenzahlung.SetVoPoBisDatum <> neueVoPeriodeBisDat Then

                    Using delVoPoCon As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}

                        ' The delete matches object, tenant, posting number and both stored bounds
                        ' exactly, so lines of other postings or other periods stay.
                        delVoPoCon.abfrageAusführen("DELETE FROM Vorschreibungen WHERE VoPoObjNr = " & objNr & " AND VoPoBeNr = " & beNr & " AND VoPoNr = " & RatenzPostenNr & " AND VoPoAbDatum = DATEVALUE('" & bnRatenzahlung.SetVoPoAbDatum & "') AND VoPoBisDatum = DATEVALUE('" & bnRatenzahlung.SetVoPoBisDatum & "') ")
                    End Using
                End If
            End If

            Dim vo As New hvwVoAktualisieren(Info, False, True, False)
            vo.NeueVoPeriode(neueVoPeriodeAbDat, neueVoPeriodeBisDat, lblIntervallsRate.Text, objNr, beNr, RatenzPostenNr, 98, -1, Date.MinValue, Date.MinValue, 0, 0, 0, Date.MinValue)
            ' On a failed save the method returns before the stored bounds change, so the next
            ' call still compares with the previous period.
            If Not vo.SaveAndCloseDb(True, "Automatische Ratenzahlung-VO-Zeile", 98, "", Nothing) Then
                Return False
            End If
            vo = Nothing

            'Beginn-/End Datum Vo-Periode wird nach dem Hinzufügen gesetzt!
            bnRatenzahlung.SetVoPoAbDatum = neueVoPeriodeAbDat
            bnRatenzahlung.SetVoPoBisDatum = neueVoPeriodeBisDat
            VoGridSelect()

            Return True
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in NeueRatenzVoPostenZeile"
            err.VbStandardFehler(ex)

            Return False
        End Try

    End Function
#End Region

#Region "Ratenzahlungs-Beisp.-Text Handling"
    ''' <summary>
    ''' With no selection the preview is cleared and the delete menu keeps its state. Otherwise the
    ''' delete menu is enabled only for exactly one selected line, and the preview shows the text
    ''' column of the first selected item.
    ''' </summary>
    Private Sub lvRatenbriefText_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvRatenbriefText.SelectedIndexChanged
        If lvRatenbriefText.SelectedItems.Count <= 0 Then
            tbSelektierteTextzeile.Text = ""
        Else
            mnuRatentextZeileLöschen.Enabled = lvRatenbriefText.SelectedItems.Count = 1
            tbSelektierteTextzeile.Text = lvRatenbriefText.SelectedItems.Item(0).SubItems(1).Text
        End If
    End Sub

    ''' <summary>
    ''' Shows the text picker and returns without changes when no number above 0 was chosen. The
    ''' chosen text is stored for this object, tenant and Bn, then shown as position, text and
    ''' title, the column order LadeRatenzText also uses.
    ''' </summary>
    Private Sub FügeNeuenRatenzTextHinzu()
        Using auswahl As New hvwAuswahlhilfen.frmRatenbriefTexte
            Try
                CType(auswahl, hvwAuswahlhilfen.frmBase).init(Info, True, 0, 0)
                auswahl.ShowDialog()
                If auswahl.ausgewählteNummer <= 0 Then Return
                Dim textNr = auswahl.ausgewählteNummer
                Dim titel = auswahl.ausgewTitel
                Dim ausgewählterText = auswahl.ausgewText
                If textNr <= 0 Then Return

                ' Positions are 1-based and follow the list count, e.g. with two lines shown the
                ' new one gets position 3.
                Dim rowCount = lvRatenbriefText.Items.Count + 1
                funktionen.AddRatenzTexteFürBn(Info.HvDbPfadMand, SelObjNr.Text, SelBeNr.Text, SelBnNr.Text, textNr, rowCount)
                Dim newItem As New ListViewItem(rowCount.ToString)
                newItem.SubItems.Add(ausgewählterText)
                newItem.SubItems.Add(titel)
                lvRatenbriefText.Items.Add(newItem)
                Application.DoEvents()

            Catch ex As Exception
                err.ProgrammName = "frmBeStamm, in FügeNeuenRatenzTextHinzu"
                err.VbStandardFehler(ex)
            End Try
        End Using
    End Sub

    Private Sub mnuRatentextZeileHinzufügen_Click(sender As Object, e As EventArgs) Handles mnuRatentextZeileHinzufügen.Click
        ' The check is for exactly four lines, the limit named in the message.
        If lvRatenbriefText.Items.Count = 4 Then
            MsgBox("Es können maximal 4 Textzeilen zu je 315 Zeichen hinzugefügt werden.", MsgBoxStyle.Exclamation, "Anzahl Textzeilen")
            Exit Sub
        End If

        FügeNeuenRatenzTextHinzu()
    End Sub

    ''' <summary>
    ''' Deletes the stored text whose position is in the first column of the first selected line.
    ''' The list is then reloaded so it shows the positions as stored after the removal.
    ''' </summary>
    Private Sub EntferneRatenzText()
        Try
            If Me.lvRatenbriefText.SelectedItems.Count = 0 Then Exit Sub
            Dim zeile = CInt(Me.lvRatenbriefText.SelectedItems(0).Text)
            funktionen.RemoveRatenzTexteFürBn(Info.HvDbPfadMand, SelObjNr.Text, SelBeNr.Text, SelBnNr.Text, zeile)
            Me.lvRatenbriefText.SelectedItems(0).Remove()
            LadeRatenzText()
            Application.DoEvents()

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in EntferneRatenzText"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The list is cleared first, so it stays empty when object, tenant or Bn is blank or no table
    ''' comes back.
    ''' </summary>
    Private Sub LadeRatenzText()
        Dim ratenzTextDaten As DataTable
        Dim row As DataRow
        Try
            Me.lvRatenbriefText.Items.Clear()
            If SelObjNr.Text.Length = 0 OrElse SelBeNr.Text.Length = 0 OrElse SelBnNr.Text.Length = 0 Then Exit Sub

            ratenzTextDaten = funktionen.GetRatenzTextTable(Info.HvDbPfadMand, SelObjNr.Text, SelBeNr.Text, SelBnNr.Text)
            If ratenzTextDaten Is Nothing Then Exit Sub


            For Each row In ratenzTextDaten.Rows
                Dim newItem = New ListViewItem(row("BnTxtRzPosition").ToString())
                newItem.SubItems.Add(row("TxtRzText"))
                newItem.SubItems.Add(row("TxtRzTitel"))
                Me.lvRatenbriefText.Items.Add(newItem)
            Next
            Application.DoEvents()

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in LadeRatenzText"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub mnuRatentextZeileLöschen_Click(sender As Object, e As EventArgs) Handles mnuRatentextZeileLöschen.Click
        EntferneRatenzText()
    End Sub

#End Region

#Region "Ratenzahlungs Handling"

    ''' <summary>
    ''' Runs after the click has changed Checked. When it is now checked the agreement is closed
    ''' after confirmation. The box is then reset to the stored flag, so answering No unchecks it
    ''' again, and its enabled state is worked out from the start date and fresh arrears. When it is
    ''' now unchecked, reopening happens only if the start is not before the object's month status.
    ''' </summary>
    Private Sub chkRzdAbgeschlossen_Click(sender As Object, e As EventArgs) Handles chkRzdAbgeschlossen.Click
        If chkRzdAbgeschlossen.Checked Then

            RatenvereinbarungBeenden()
            chkRzdAbgeschlossen.Checked = (CInt(bnRatenzDaten.Rows(0)("RzdAbgeschlossen")) <> 0)
            bnRückstand = LadeRückstandBn()
            chkRzdAbgeschlossen.Enabled = AktiviereAbgeschlossenCheckbox(bnRatenzDaten.Rows(0)("RzdAbDatum"), bnRückstand)

        Else 'Abgeschlossen Checkbox wird deaktiviert!

            'Deaktivieren des Checkbox nur zulassen, wenn der Beginn der Ratenzahlung in der Zukunft liegt:
            If bnRatenzDaten.Rows(0)("RzdAbDatum") < CDate(lblObjMonStat.Text) Then
                ' A start before the month status blocks reopening. Nothing is written here, and
                ' the checkbox stays unchecked.
                AktiviereAbgeschlossenCheckbox(bnRatenzDaten.Rows(0)("RzdAbDatum"), LadeRückstandBn())
            Else
                'gesamte Ratenzahlunsu-VO-Zeile lschen und gleich neu anlegen zweck Verschiebung des Beginns der Ratenzahlung!!
                NeueRatenzVoPostenZeile(SelObjNr.Text, SelBeNr.Text)

                bnRatenzDaten.Rows(0)("RzdAbgeschlossen") = 0
                bnRatenzDaten.Rows(0)("RzdAktiviert") = 1
                ' EndCurrentEdit pushes pending bound-control values into the row so update()
                ' writes them together with the flags.
                Me.BindingContext(bnRatenzDaten).EndCurrentEdit()
                bnRatenzCon.update()

                EnableControlsRatenvereinbarung(True, bnRatenzDaten.Rows(0)("RzdAktiviert") = 1)

            End If

        End If

    End Sub
    ''' <summary>
    ''' Answering No leaves all data unchanged. For the moved-out special case only the flags are
    ''' set. Otherwise RatenzPostenBeenden closes the postings first, then the row is flagged closed
    ''' and inactive, and the controls are disabled.
    ''' </summary>
    Private Sub RatenvereinbarungBeenden()
        If MsgBox("Wollen Sie diese Ratenvereinbarung abschließen und dadurch als beendet erklären? Dann bestätigen Sie hier bitte mit 'JA'.",
                  MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation,
                  "Ratenvereinbarung auflösen?") = MsgBoxResult.No Then
            Exit Sub
        End If

        If RatenvereinbarungSonderFallAusgezogenerBn(bnRatenzDaten.Rows(0)) Then
            bnRatenzDaten.Rows(0)("RzdAbgeschlossen") = 1
            bnRatenzDaten.Rows(0)("RzdAktiviert") = 0
            Me.BindingContext(bnRatenzDaten).EndCurrentEdit()
            bnRatenzCon.update()
            EnableControlsRVSonderfall(True)

        Else
            Try
                'Alle Ratenzahlungs-Posten schließen!
                RatenzPostenBeenden()

                bnRatenzDaten.Rows(0)("RzdAbgeschlossen") = 1
                bnRatenzDaten.Rows(0)("RzdAktiviert") = 0
                Me.BindingContext(bnRatenzDaten).EndCurrentEdit()
                bnRatenzCon.update()

                EnableControlsRatenvereinbarung(False, False)

            Catch ex As Exception
                err.ProgrammName = "frmBeStamm, in RatenvereinbarungBeenden"
                err.VbStandardFehler(ex)
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Runs when the start field is left. It needs a valid date, a positive term and a start at
    ''' least one month after the object's month status, e.g. status 1 May gives 1 June as the
    ''' earliest start, so 15 May exits.
    ''' </summary>
    Private Sub inpRzdAbDatum_TextChanged(sender As Object, e As EventArgs) Handles inpRzdAbDatum.Leave
        Dim zahldatumnachVOPeriode As Date

        If Not IsDate(inpRzdAbDatum.Text) Then Exit Sub

        ' Non-positive values are caught here; they are also rejected inside
        ' SetDatumLetzterMonatsrate.
        If Not IsNumeric(inpRzdLaufzeitInMonate.Text) OrElse CInt(inpRzdLaufzeitInMonate.Text) <= 0 Then Exit Sub

        zahldatumnachVOPeriode = DateAdd(DateInterval.Month, 1, CDate(lblObjMonStat.Text))

        If CDate(inpRzdAbDatum.Text) < zahldatumnachVOPeriode Then Exit Sub

        ' The last-rate date must be set first because NeueRatenzVoPostenZeile reads it from
        ' lblDatumLetzteRate.
        SetDatumLetzterMonatsrate(CDate(inpRzdAbDatum.Text), inpRzdLaufzeitInMonate.Text)

        ' Copying to billing is offered only while the agreement is neither active nor closed and
        ' AusgzusdatumIstValid holds.
        mnuRateInVoÜbernehmen.Enabled = (bnRatenzDaten.Rows(0)("RzdAktiviert") = 0 And bnRatenzDaten.Rows(0)("RzdAbgeschlossen") = 0) AndAlso AusgzusdatumIstValid()

        NeueRatenzVoPostenZeile(SelObjNr.Text, SelBeNr.Text)


    End Sub


    ''' <summary>
    ''' Builds a #month/day/year# literal without leading zeros, whatever the current culture, e.g.
    ''' 5 March of year Y gives #3/5/Y#.
    ''' </summary>
    Private Function FormatDatumForQueryString(ByVal dbDatum As DateTime) As String
        Dim dbMonth As String = dbDatum.Month & "/" & dbDatum.Day & "/" & dbDatum.Year
        Return "#" & dbMonth & "#"
    End Function

    ''' <summary>
    ''' An input that can't be read as a date returns the fixed early date. If a closed agreement of
    ''' this Bn starts on or after the input, one month after the input is returned. If the input
    ''' lies before the month status, the month status date is returned. Each case shows a message
    ''' first.
    ''' </summary>
    Private Function GetNächstmöglichesAbDatum() As DateTime

        Try
            Dim abdat As DateTime = "30.12.1899"
            Try
                abdat = inpRzdAbDatum.Text
            Catch ex As Exception
                Return abdat
            End Try

            ' Passing through ToShortDateString drops any time part of the month status.
            Dim bnabdat As DateTime = CDate(lblObjMonStat.Text).ToShortDateString
            'prüfen ob zuletzt angelegte Ratenzahlung bereits größer ist , als ab-Datum

            If IstRzAbDatumBereitsVorhanden(inpRzdAbDatum.Text) Then
                MsgBox("Datum kann nicht kleiner als die zuletzt angelegte Ratenzahlung dieses BNs sein: " & vbCrLf & vbCrLf & "' " & abdat.ToShortDateString &
                       " '" & vbCrLf & vbCrLf & "Das Feld wird nun auf den nächstmögliche Dautmswert zurückgesetzt .", MsgBoxStyle.Exclamation, "Datum nicht möglich")
                Return (DateAdd(DateInterval.Month, 1, abdat))
            End If

            If abdat < bnabdat Then
                MsgBox("Beginn-Datum muss mindestens 1 Monat größer als der Monatsstatus des Objekts sein: " & vbCrLf & vbCrLf & "' " & abdat.ToShortDateString &
                       " '" & vbCrLf & vbCrLf & "Das Feld wird nun auf den nächstmögliche Dautmswert zurückgesetzt .", MsgBoxStyle.Exclamation, "Datum nicht möglich")
                Return (bnabdat)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in GetNächstmöglichesAbDatum"
            err.VbStandardFehler(ex)
            Return "30.12.1899"
        End Try

    End Function

    ''' <summary>
    ''' True when a closed agreement of this object, tenant and Bn starts on or after the given
    ''' date. A failed query also returns True, so callers treat it as a conflict.
    ''' </summary>
    Private Function IstRzAbDatumBereitsVorhanden(ByVal datum As String) As Boolean
        Try
            Using rzCon As New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
                Dim rzDat = rzCon.abfrageAusführen("SELECT * FROM RatenzahlungsDaten " & " WHERE RzdObjNr = " & CInt(SelObjNr.Text) & " AND RzdBeNr = " & CInt(SelBeNr.Text) & " AND RzdBnNr = " & CInt(SelBnNr.Text) & " AND RzdAbDatum >= DATEVALUE('" & CDate(datum).ToShortDateString & "') AND RzdAbgeschlossen = 1 ")

                If rzDat IsNot Nothing AndAlso rzDat.Rows.Count > 0 Then
                    Return True
                End If
                Return False

            End Using
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in IstRzAbDatumBereitsVorhanden"
            err.VbStandardFehler(ex)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' The last rate falls laufzeit-1 months after the start, e.g. a start on 15 January with 12
    ''' months gives 15 December. A term of 0 or less leaves the label unchanged.
    ''' </summary>
    Private Sub SetDatumLetzterMonatsrate(ByVal beginnDatum As Date, ByVal laufzeit As Integer)
        Try
            If laufzeit <= 0 Then Return
            If laufzeit = 1 Then
                lblDatumLetzteRate.Text = beginnDatum.ToShortDateString
                Exit Sub
            End If

            Dim datum = DateAdd(DateInterval.Month, laufzeit - 1, beginnDatum)
            lblDatumLetzteRate.Text = datum.ToShortDateString

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in SetDatumLetzterMonatsrate"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' F3 reloads the arrears, stores them in bnRatenzahlung and in the total capital field, then
    ''' recalculates with this field as the sender.
    ''' </summary>
    Private Sub inpRzdGesamtkapital_KeyDown(sender As Object, e As KeyEventArgs) Handles inpRzdGesamtkapital.KeyDown
        If e.KeyCode = Keys.F3 Then

            bnRückstand = LadeRückstandBn()
            bnRatenzahlung.BnRückstand = bnRückstand
            inpRzdGesamtkapital.Text = bnRückstand

            AutoReCalculateRatenzahlung(inpRzdGesamtkapital, Nothing)

        End If

    End Sub

#End Region

#Region "RatenzahlungsTest"

    ''' <summary>
    ''' The button caption holds the test state, so it must match "Navigate Test" exactly to start.
    ''' </summary>
    Private Sub btnNavigateAllTest_Click(sender As Object, e As EventArgs) Handles btnNavigateAllTest.Click

        If btnNavigateAllTest.Text = "Navigate Test" Then
            StartTesting()
        Else
            StopTesting()
        End If

    End Sub

    Private Sub StartTesting()
        btnNavigateAllTest.Text = "Stop Test"
        Timer1.Enabled = True
        Timer1.Start()
    End Sub
    Private Sub StopTesting()
        btnNavigateAllTest.Text = "Navigate Test"
        Timer1.Stop()
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Each tick moves to the next record until DataPositionBe reaches the last index of BeData,
    ''' then the timer stops.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If BeData.Rows.Count - 1 = DataPositionBe Then
            StopTesting()
        Else
            tscmdNextDS_Click(Nothing, Nothing)
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Sets the state of the direct children of parentCtr. The toolbar itself is never toggled,
    ''' only its buttons. tscmdNeu follows SindKeineObjekteVorhanden instead of Enabled. Items(17)
    ''' is reached by index, so reordering the toolbar changes which button it hits.
    ''' </summary>
    Private Sub SetEnabled(ByVal parentCtr As Control, ByVal Enabled As Boolean)

        'der HandleOfenwindowDestroyed-ErrorBug in DevExpress bei Toolbuttons ist auf diese Weise zu umgehen:
        For Each ctl As Control In parentCtr.Controls

            If ctl.Name = ToolBar.Name Then

                tsMoveFirstDS.Enabled = Enabled
                tsMoveLastDS.Enabled = Enabled
                tsMoveNextDS.Enabled = Enabled
                tsMovePrevDS.Enabled = Enabled
                tsAuswahl.Enabled = Enabled
                tscmdLoeschen.Enabled = Enabled
                tscmdSpeichern.Enabled = Enabled
                tscmdPeriode.Enabled = Enabled

                tscmdAnrufliste.Enabled = Enabled
                tscmdDokuVerw.Enabled = Enabled
                tscmdTerminVerw.Enabled = Enabled
                tscmdPeriode.Enabled = Enabled

                ToolBar.Items(17).Enabled = Enabled 'Kassabuch

                tscmdNeu.Enabled = Not SindKeineObjekteVorhanden()

            Else
                ctl.Enabled = Enabled
            End If

        Next

    End Sub

    Private Sub frmBeStamm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Sets _isClosing as soon as closing begins, before the form is torn down.
        _isClosing = True
    End Sub
End Class
