' Runs the installment-agreement (Ratenvereinbarung) part of the tenant master form: it loads a
' tenant's agreements from RatenzahlungsDaten, binds them to the text boxes in
' grpRatenvereinbarung, and enables or locks those controls. As fields are edited it recalculates
' the rate and writes the agreement's posting into Vorschreibungen. The table bnRatenzDaten,
' reloaded newest-first by SelectRatenzahlung, is shared state: most methods read or change
' Rows(0) as the current agreement. The object bnRatenzahlung holds the values for the calculation
' and must be filled, as SetRzUndBerechneRaten does, before the rate labels are read. Changes are
' saved through the pattern BindingContext(bnRatenzDaten).EndCurrentEdit followed by
' bnRatenzCon.update.
Imports combit.ListLabel24
Imports combit.ListLabel24.DataProviders
Imports hvwDBCon
Imports hvwBerechnung
Imports hvwRatFunct
Imports renvaZo
Imports quariRa
Imports hvwSubBnVerwaltung

Partial Public Class frmBeStamm
    Inherits hvwStandardForm
    Implements IMessageFilter


    ''' <summary>
    ''' Returns False only when both hold: the move-out date is the 30.12.1899 marker or lies after
    ''' the object month, and AktuelleBnNr for this object and unit still gives this tenant number.
    ''' Otherwise it returns True.
    ''' </summary>
    Private Function RatenvereinbarungSonderFallAusgezogenerBn(rzRow As DataRow) As Boolean
        'Ausgezogene BNs mit vorhandenen Ratenvereinbarungs-IDs müssen neu zugeordnet werden, um einen erneuten Auszug des BNs zu ermöglichen, ohne die selbe Ratenvereinbarung agnezeigt zu bekommen.

        'Ist BN ausgezogen am ... UND befindet sich unser gesehenes Objekt-Datum in einer anderen Periode?
        If (BnData.Rows(DataPositionBn)("BnAuszugsDatum") = CDate("30.12.1899") OrElse BnData.Rows(DataPositionBn)("BnAuszugsDatum") > CDate(lblObjMonStat.Text)) AndAlso AktuelleBnNr(CInt(BnData.Rows(DataPositionBn)("BnObjNr")), CInt(BnData.Rows(DataPositionBn)("BnBeNr"))) = BnData.Rows(DataPositionBn)("BnBnNr") Then 'BnBnNr ist das was folgend ausgezogen wird, das letzte Argument einfügen
            'BN lebt noch
            Return False
        Else
            'BN ausgezogen
            Return True
        End If

    End Function

    ''' <summary>
    ''' Uses Or, so both conditions are evaluated. A zero capital or a zero duration shows "0 €"
    ''' instead of the computed values.
    ''' </summary>
    Private Sub LadeZinseszinsKapitelIntervall()
        'Bereits verarbeitender returnt eine Raten-Objekt
        If (bnRatenzahlung.GesamtKapitalbetrag = 0 Or bnRatenzahlung.LaufzeitInMonate = 0) Then
            lblIntervallsRate.Text = "0 €"
            lblGesamtbetragInklZinsen.Text = "0 €"
        Else
            lblIntervallsRate.Text = Format(bnRatenzahlung.RatenbetragInklZinsen, "#,##0.00") & " €"
            lblGesamtbetragInklZinsen.Text = Format(bnRatenzahlung.GesamtKapitalInklZinsen, "#,##0.00") & " €"
        End If
    End Sub


    ''' <summary>
    ''' A negative capital also gives False, because both values must be strictly positive.
    ''' </summary>
    Private Function SindAlleNotwendigenFelderVorhanden() As Boolean
        'Betrag, Laufzeit?

        If bnRatenzahlung.GesamtKapitalbetrag > 0 And bnRatenzahlung.LaufzeitInMonate > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' The start date comes from the input field, so CDate fails on non-date text. For example, a
    ''' move-out on 15 March with a start on 1 April gives False, while the 30.12.1899 marker always
    ''' counts as still living there.
    ''' </summary>
    Private Function AusgzusdatumIstValid() As Boolean

        Dim ausgzDatum As Date = CDate(BnData.Rows(DataPositionBn)("BnAuszugsDatum"))
        Dim startDatum As Date = CDate(inpRzdAbDatum.Text)

        If ausgzDatum = CDate("30.12.1899") OrElse ausgzDatum > startDatum Then
            'BN aktiv
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Sorted by RzdAbDatum descending, so Rows(0) is the newest agreement. The delete, save and
    ''' activation checks elsewhere depend on that order.
    ''' </summary>
    Private Sub SelectRatenzahlung()
        Try
            'Lade alle Ratenzahlungen des BNs

            bnRatenzDaten = bnRatenzCon.abfrageAusführen("SELECT * FROM RatenzahlungsDaten  WHERE RzdObjNr = " & CInt(SelObjNr.Text) & " AND RzdBeNr = " & CInt(SelBeNr.Text) & " AND " &
                                                                   "RzdBnNr = " & CInt(SelBnNr.Text) & " ORDER BY RzdAbDatum DESC;")

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in SelectRatenzahlung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the current maximum id, or 1 when the column is empty or NULL. It returns -1 after a
    ''' reported error. The caller adds 1, so the first agreement in an empty table gets id 2.
    ''' </summary>
    Private Function SetInternalId() As Integer
        Try
            Using con As New hvwDBConNET()
                con.pfad = Info.HvDbPfadMand

                Dim ids As DataTable = con.abfrageAusführen("SELECT MAX(RzdInternalId) AS MaxId FROM RatenzahlungsDaten;")

                If Not ids Is Nothing AndAlso ids.Rows.Count <> 0 AndAlso Not ids.Rows(0).IsNull("MaxId") Then
                    Return CInt(ids.Rows(0)("MaxId"))
                End If

                Return 1

            End Using
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in SetInternalId"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Creates a new agreement row with default values: the capital is the tenant's current
    ''' arrears, the duration is 0, the rate is 0 and the interval is monthly.
    ''' </summary>
    Private Sub mnuRatenzAnlegen_Click(sender As Object, e As EventArgs) Handles mnuRatenzAnlegen.Click
        Try
            'Lade Max ID
            Dim internalId As Integer = SetInternalId()
            'Lade aktuelle RzD - Wenn vorhanden, so prüfe aus welchem Monat. RV_Monat wird um 1 Monat inkrementiert
            If internalId < 0 Then
                Throw New Exception("MaxID konnte nicht erstellt werden !")
            End If

            'Lade Rückstand des BNs und übergebe das beim Anlegen
            bnRückstand = LadeRückstandBn()

            'Prüfe ob bereits eine Ratenzahlung aufgezeichnet wurde
            Dim RVMonat As Date = CDate(CDate(lblObjMonStat.Text).ToShortDateString)
            ' The default start is the first of the object month. If the newest existing agreement
            ' does not start before that month, the new one starts on the first of the month after
            ' it. For example, an object month of April and a newest start in May give 1 June.
            Dim defaultBeginnDatum = "01." & RVMonat.Month.ToString() & "." & RVMonat.Year.ToString()
            If bnRatenzDaten.Rows.Count > 0 Then
                'Bereits am Vormonat vorhanden? Ansonsten neu !
                If Not RVMonat > CDate(bnRatenzDaten.Rows(0)("RzdAbDatum")) Then
                    'Nehme Definiertes Datum
                    defaultBeginnDatum = CStr(DateAdd(DateInterval.Month, 1, CDate("01." & CDate(bnRatenzDaten.Rows(0)("RzdAbDatum")).Month & "." & CDate(bnRatenzDaten.Rows(0)("RzdAbDatum")).Year)))
                End If
            End If

            'Erstelle ein Objekt 
            bnRatenzahlung = New BnRatenzahlung With {
                .ObjektNr = CInt(SelObjNr.Text),
                .BeNr = CInt(SelBeNr.Text),
                .BnNr = CInt(SelBnNr.Text),
                .GesamtKapitalbetrag = bnRückstand,
                .LaufzeitInMonate = 0,
                .RatenbeginnDatum = defaultBeginnDatum,
                .ZinsSatz = 0.0,
                .RatenIntervall = BnRatenzahlung.RatenIntervalle.monatlich,
                .BnRückstand = bnRückstand
            }

            'Schreibe in die Tabelle
            NeueBnRatenzahlung(internalId + 1)

            ' The rate labels are cleared because the duration is 0, so there is nothing to show
            ' yet.
            lblIntervallsRate.Text = ""
            lblGesamtbetragInklZinsen.Text = ""

            EnableControlsRatenvereinbarung(True, False)

            chkRzdAbgeschlossen.Checked = False

            ' This overrides the Enabled state that EnableControlsRatenvereinbarung has just given
            ' the checkbox.
            chkRzdAbgeschlossen.Enabled = AktiviereAbgeschlossenCheckbox(CDate(bnRatenzahlung.RatenbeginnDatum), bnRückstand)
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in mnuRatenzAnlegen_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The create menu is always the opposite of the delete, print and posting menus, so only one
    ''' of create or edit is available at a time.
    ''' </summary>
    Private Sub EnableControlsRatenvereinbarung(aktiv As Boolean, istRzAktiviert As Boolean)
        mnuRatenzLöschen.Enabled = aktiv
        mnuRatenzAnlegen.Enabled = Not aktiv

        'Weitere Menuobjekte von Ratenz
        mnuRatenvereinbarungDrucken.Enabled = aktiv
        EnableControlsGroupRV(aktiv, istRzAktiviert)

        lblRatenzahlungAktiv.Visible = aktiv

        mnuRateInVoÜbernehmen.Enabled = aktiv
        mnuRatentextZeileHinzufügen.Enabled = aktiv
        mnuRatentextZeileLöschen.Enabled = aktiv

        ' This runs after EnableControlsGroupRV, which skips this checkbox, so the checkbox
        ' follows aktiv directly.
        chkRzdAbgeschlossen.Enabled = aktiv

    End Sub

    ''' <summary>
    ''' Editing is kept enabled only for users with full access to the tenant master data; anyone
    ''' else gets everything disabled.
    ''' </summary>
    Private Sub EnableControlsGroupRV(aktiv As Boolean, istRzAktiviert As Boolean)

        If aktiv Then
            aktiv = Info.Zugriffsrecht.BeBnStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
        End If

        'Ist Datum durch Ultima-Ratio außer Kraft getreten?
        If istRzAktiviert And IsDate(inpRzdAbDatum.Text) Then
            Dim rzDate As Date = CDate(inpRzdAbDatum.Text)
            ' An activated agreement whose start falls in the current object month and year is
            ' treated as not activated, so its fields stay editable in that month.
            If CDate(lblObjMonStat.Text).Month = rzDate.Month And CDate(lblObjMonStat.Text).Year = rzDate.Year Then
                'shutdown
                istRzAktiviert = False
            End If

        End If

        'Alle Controls mit Namen - dieser sollen nicht enabled werden
        For Each ctrl As Control In grpRatenvereinbarung.Controls
            ' Menu strips, the closed checkbox and the interval combo are not changed here; their
            ' state is set elsewhere.
            If TypeOf ctrl Is MenuStrip Then
                'nicht enablen
            ElseIf ctrl.Name = chkRzdAbgeschlossen.Name Then 'abgeschlossen und Intervall checkbox von der RV
                'übergehen oder anderes Colorview?
            ElseIf ctrl.Name = cmbRatenintervall.Name Then
                'übergehen oder anderes Colorview?
            Else
                'Disable wenn Rv aktiviert ist
                If istRzAktiviert Then
                    ' While an activated agreement is in force, capital, duration, interest rate
                    ' and start date stay locked, whatever access the user has.
                    If ctrl.Name = inpRzdGesamtkapital.Name Or ctrl.Name = inpRzdLaufzeitInMonate.Name Or ctrl.Name = inpRzdZinssatz.Name Or ctrl.Name = inpRzdAbDatum.Name Then
                        ctrl.Enabled = False
                    Else
                        ctrl.Enabled = aktiv
                    End If

                Else
                    ctrl.Enabled = aktiv
                End If

            End If
        Next


    End Sub

    ''' <summary>
    ''' Deletes the newest agreement (Rows(0)) after the user confirms. An agreement that started
    ''' before the object month gets a longer warning, because data has already been collected for
    ''' it.
    ''' </summary>
    Private Sub mnuRatenzLöschen_Click(sender As Object, e As EventArgs) Handles mnuRatenzLöschen.Click

        Try
            '*Aktuelle Ratenz Löschen
            Dim text As String = ""

            'Start date kleiner als jetzt?
            If CDate(bnRatenzDaten.Rows(0)("RzdAbDatum")) < CDate(lblObjMonStat.Text) Then
                text = "Sie sind dabei die Ratenvereinbarung zu entfernen. Durch das Löschen, werden alle dazu gesammelten Daten entfernt." & vbNewLine &
                       vbNewLine &
                        "Falls Sie jedoch lediglich beabsichtigen, den Ratenvereinbarungs-Vertrag frühzeitig aufzulösen, aber dessen Daten behalten wollen, dann müssen Sie das bitte über die Checkbox 'Ratenvereinbarung ist abgeschlossen' machen." & vbNewLine &
                        vbNewLine &
                        "Klicken Sie nun auf 'JA' wird die Ratenvereinbarung samt aller dazu gesammelter Daten endgültig gelöscht." & vbNewLine &
                        "Mit 'Nein' wird nichts entfernt, und Sie können im Anschluss die Ratenvereinbarung über die Checkbox 'Ratenvereinbarung ist abgeschlossen' beenden."

                If MsgBox(text, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "Endgültig Löschen ?") = MsgBoxResult.No Then
                    Exit Sub
                End If

            Else
                text = "Bitte bestätigen Sie, dass Sie die Ratenvereinbarung endgültig löschen wollen. "
                If MsgBox(text, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "Löschen") = MsgBoxResult.No Then
                    Exit Sub 'Kein Element zu entfernen
                End If
            End If
            ' The related posting is ended or removed first, while inpRzdAbDatum still holds the
            ' start date of the row about to be deleted.
            RatenzPostenBeenden()

            bnRatenzDaten.Rows(0).Delete()

            'Speichern
            Me.BindingContext(bnRatenzDaten).EndCurrentEdit()
            bnRatenzCon.update()

            '*Aktuelle Ratenz Anzeige einholen
            SelectRatenzahlung()
            DataBindingSetzenRatenvereinbarung()

            EnableControlsRatenvereinbarung(False, False)
            ' After the reload, Rows(0) is the next older agreement, if there is one. That
            ' agreement is then shown as closed.
            If bnRatenzDaten.Rows.Count > 0 Then
                chkRzdAbgeschlossen.Enabled = AktiviereAbgeschlossenCheckbox(CDate(bnRatenzDaten.Rows(0)("RzdAbDatum")), bnRückstand)
            End If

            chkRzdAbgeschlossen.Checked = bnRatenzDaten.Rows.Count > 0  'bereits vorhandene Rv soll als 'abgeschlossen' gelten

            lblIntervallsRate.Text = ""
            lblGesamtbetragInklZinsen.Text = ""

            ' The start field is reset to the object month so a following create or calculation
            ' has a valid date.
            inpRzdAbDatum.Text = CDate(lblObjMonStat.Text).ToShortDateString()

            mnuRateInVoÜbernehmen.Enabled = False


        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in mnuRatenzLöschen_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Finds the agreement's posting in Vorschreibungen by object, unit, RatenzPostenNr and a start
    ''' date equal to inpRzdAbDatum. Single quotes are doubled so the date text stays inside the SQL
    ''' literal.
    ''' </summary>
    Private Sub RatenzPostenBeenden()
        Try
            Using con As New hvwDBConNET()
                con.pfad = Info.HvDbPfadMand

                'Prüfen, ob es sich um den Monat handelt wo auch Rat angehängt wurde 
                Dim voPostenTB As DataTable = con.abfrageAusführen("SELECT * FROM Vorschreibungen " &
                                                                         " WHERE VoPoObjNr = " & CInt(SelObjNr.Text) & " AND VoPoBeNr = " & CInt(SelBeNr.Text) & " AND " &
                                                                           "VoPoNr = " & RatenzPostenNr & " AND VoPoAbDatum = DATEVALUE('" & inpRzdAbDatum.Text.Replace("'", "''") & "') ")

                If voPostenTB Is Nothing OrElse voPostenTB.Rows.Count = 0 Then
                    ' Leaving here inside Using still disposes the connection, but the grid is not
                    ' reloaded.
                    Exit Sub
                End If

                'Es kann aber passieren, wenn wer neuen Ratenz wo Bezahlungen auch gemacht wurden, so wie alte Ra posten beenden ?
                'an das zuwissen, mache ich dann einfach so dass es Rat in die Vormonate erst garnicht übernehmen kann
                If voPostenTB.Rows(0)("VoPoAbDatum") >= CDate(("01." & lblObjMonStat.Text)) Then

                    voPostenTB.Rows(0).Delete()

                Else
                    'zu bearbeitende Ratenz nicht übernehmen möglich
                    Dim voPostenBisDatum As Date = funktionen.dhLastDayinMonth(CDate(("01." & lblObjMonStat.Text)))
                    voPostenTB.Rows(0)("VoPoBisDatum") = voPostenBisDatum
                End If

                con.update()
            End Using

            ' Reloads the posting grid so the ended or removed posting is shown.
            VoGridSelect()
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in RatenzPostenBeenden"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The flag is 1 only when the start-date text equals the object-month label text exactly; this
    ''' is a string comparison, not a date comparison.
    ''' </summary>
    Private Sub NeueBnRatenzahlung(internalId As Integer)
        Try

            Dim wirBehaltenRzAustatsDatum As Integer = 0
            If bnRatenzahlung.RatenbeginnDatum = lblObjMonStat.Text Then
                wirBehaltenRzAustatsDatum = 1
            End If

            Dim neueRow As DataRow = bnRatenzDaten.NewRow()
            ' The values are assigned by position, so their order must match the column order of
            ' the RatenzahlungsDaten table loaded by SelectRatenzahlung.
            neueRow.ItemArray = {SelObjNr.Text, SelBeNr.Text, SelBnNr.Text, bnRatenzahlung.RatenbeginnDatum, bnRatenzahlung.RatenIntervall,
                                 bnRatenzahlung.LaufzeitInMonate, bnRatenzahlung.GesamtKapitalbetrag, bnRatenzahlung.ZinsSatz, internalId, 0, wirBehaltenRzAustatsDatum, 0}

            bnRatenzDaten.Rows.Add(neueRow)

            'Speichern
            Me.BindingContext(bnRatenzDaten).EndCurrentEdit()
            bnRatenzCon.update()

            'Raten Aktuallisieren
            SelectRatenzahlung()

            ' Rebinding after the reload points the text boxes at the fresh table, whose first row
            ' is the newest agreement.
            DataBindingSetzenRatenvereinbarung()
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in NeueBnRatenzahlung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub LadeIntervallsCombo()
        Try
            ' GetNames returns the names ordered by their enum values. Combo index i therefore
            ' matches enum value i + 1 in SetRzUndBerechneRaten only if the values start at 1 and
            ' have no gaps.
            Dim enumNames() = [Enum].GetNames(GetType(BnRatenzahlung.RatenIntervalle))
            For Each name As String In enumNames
                cmbRatenintervall.Items.Add(name)
            Next
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in LadeIntervallsCombo"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub BerechneRaten()
        ' CInt rounds, so a capital of 0,4 counts as 0 and takes the zero path, where only the
        ' date of the last installment is updated.
        If (Not IsNumeric(inpRzdGesamtkapital.Text) OrElse CInt(inpRzdGesamtkapital.Text) = 0 OrElse Not IsNumeric(inpRzdLaufzeitInMonate.Text)) OrElse CInt(inpRzdLaufzeitInMonate.Text) = 0 Then
            lblIntervallsRate.Text = "0 €"
            lblGesamtbetragInklZinsen.Text = "0 €"
            'Managed auch dass es in Disabled-Mode läuft in der der Organsitation ist LZ = 0, aber sobald andere Log.Wert gelistet ist, werden alle geändert 
            If IsDate(inpRzdAbDatum.Text) Then
                SetDatumLetzterMonatsrate(CDate(inpRzdAbDatum.Text), CInt(inpRzdLaufzeitInMonate.Text))
            End If

            Exit Sub
        End If

        ' An empty or invalid interest rate is written back as 0 before saving, so the bound
        ' column receives a number.
        If Not IsNumeric(inpRzdZinssatz.Text) Then
            inpRzdZinssatz.Text = "0"
        End If

        ' Setze die Werte bis hier her 
        Me.BindingContext(bnRatenzDaten).EndCurrentEdit()
        bnRatenzCon.update()

        ' These values come from bnRatenzahlung, which SetRzUndBerechneRaten fills just before
        ' this call. Under German culture, 1234.5 is shown as "1.234,50 €".
        lblIntervallsRate.Text = Format(bnRatenzahlung.RatenbetragInklZinsen, "#,##0.00") & " €"
        lblGesamtbetragInklZinsen.Text = Format(bnRatenzahlung.GesamtKapitalInklZinsen, "#,##0.00") & " €"

        'aktuallisiert das letztmögliche Datum für die Ra
        'Managed auch Log. Org. Wert, aber sobald niedriger als Jetzt, wird es alle bis auf den Jetzt auf LZ1 gesetzt
        'durch RVDauerÜberschreitetAuszugsDatumPrüfung() bearbeitet, ich kläre die Bedingungen und lege fest das Stattfinden oder Nicht
        If IsDate(inpRzdAbDatum.Text) Then
            SetDatumLetzterMonatsrate(CDate(inpRzdAbDatum.Text), CInt(inpRzdLaufzeitInMonate.Text))
        End If

    End Sub

    ''' <summary>
    ''' Binds each text box to the column named by its control name without the first three
    ''' characters; for example, inpRzdAbDatum binds to RzdAbDatum.
    ''' </summary>
    Private Sub DataBindingSetzenRatenvereinbarung()

        Try

            'Mit DatenBinden
            For Each ctrl As Control In grpRatenvereinbarung.Controls
                'nur bei Textbox
                If TypeOf ctrl Is TextBox Then
                    ctrl.DataBindings.Clear()
                    ctrl.DataBindings.Add("Text", Me.bnRatenzDaten, ctrl.Name.Substring(3))

                    ' Removing the handler before adding it stops repeated rebinding from
                    ' attaching Leave twice, which would save twice.
                    RemoveHandler ctrl.Leave, AddressOf RatenvereinbarungSpeichernLeave
                    AddHandler ctrl.Leave, AddressOf RatenvereinbarungSpeichernLeave
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in DataBindingSetzen"
            err.VbStandardFehler(ex)
        End Try


    End Sub

    Private Sub DataBindingEntfernenRatenvereinbarung()

        For Each ctrl As Control In grpRatenvereinbarung.Controls
            'nur bei Textbox
            If TypeOf ctrl Is TextBox Then
                ctrl.DataBindings.Clear()
            End If
        Next

    End Sub

    Private Sub RatenvereinbarungSpeichernLeave(sender As Object, e As EventArgs)
        RatenvereinbarungSpeichern()
    End Sub

    ''' <summary>
    ''' Only when exactly one agreement exists is the start replaced by GetNächstmöglichesAbDatum. A
    ''' result at or before the 30.12.1899 marker leaves the start unchanged.
    ''' </summary>
    Private Sub RatenvereinbarungSpeichern()
        Try
            'In GRID ist DataSet order nach sonst konnte es mit databindung nicht aktuallisiert werden Ist noch jetzt da
            If bnRatenzDaten.Rows.Count = 1 Then
                Dim nächstmöglichesDatum As Date = GetNächstmöglichesAbDatum()
                If nächstmöglichesDatum > "30.12.1899" Then
                    inpRzdAbDatum.Text = nächstmöglichesDatum.ToShortDateString
                    bnRatenzDaten.Rows(0)("RzdAbDatum") = nächstmöglichesDatum.ToShortDateString
                End If
            End If
            Me.BindingContext(bnRatenzDaten).EndCurrentEdit()
            bnRatenzCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in RatenvereinbarungSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: the capital must be numeric and the tenant must still be active, or
    ''' nothing happens. The duration check only warns. The capital is then capped before the
    ''' calculation, so the posting is never built from more than the arrears.
    ''' </summary>
    Private Sub AutoReCalculateRatenzahlung(sender As Object, e As EventArgs) Handles inpRzdGesamtkapital.Leave, inpRzdLaufzeitInMonate.Leave, inpRzdZinssatz.Leave
        If Not IsNumeric(inpRzdGesamtkapital.Text) Then
            Exit Sub
        End If
        If Not AusgzusdatumIstValid() Then
            Exit Sub
        End If
        'Wenn bei Laufzeit Abd Datum + Laufzeit den Auszugs-Datum überschreitet -> LZ = Ausgzdatum  Monate
        If sender Is inpRzdLaufzeitInMonate Then
            RVDauerÜberschreitetAuszugsDatumPrüfung()
        End If

        If CDec(inpRzdGesamtkapital.Text) > bnRatenzahlung.BnRückstand Then
            ' For example, arrears of 500 and an entered capital of 650 reset the field to 500
            ' before the rates are computed.
            inpRzdGesamtkapital.Text = CStr(bnRatenzahlung.BnRückstand)
            MsgBox("Das Gesamtkapital der Ratenzahlung darf den gesamten Rückstand des Bestandnehmers nicht überschreiten. ", vbOKOnly + vbExclamation, "Kapital ungültig")
        End If

        SetRzUndBerechneRaten()
        ' Posting into the Vorschreibung is offered only for a non-zero rate on an agreement that
        ' is neither activated nor closed, and only while the tenant has not moved out before the
        ' start date.
        mnuRateInVoÜbernehmen.Enabled = (lblIntervallsRate.Text <> "0 €" And bnRatenzDaten.Rows(0)("RzdAktiviert") = 0 And bnRatenzDaten.Rows(0)("RzdAbgeschlossen") = 0) AndAlso AusgzusdatumIstValid()

        'Aktuallisere den Statistik LB mit den neu ausgerechneten Werte 
        If IsNumeric(inpRzdLaufzeitInMonate.Text) AndAlso CDbl(inpRzdLaufzeitInMonate.Text) > 0 Then
            ' The posting row is refreshed on every valid edit once the duration is positive, not
            ' only when the menu is used.
            NeueRatenzVoPostenZeile(CInt(SelObjNr.Text), CInt(SelBeNr.Text))
        End If
    End Sub

    ''' <summary>
    ''' Bei Laufzeit Abd Datum + Laufzeit den Auszugs-Datum überschreitet -> LZ = Ausgzdatum  Monate
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RVDauerÜberschreitetAuszugsDatumPrüfung()

        ' The 30.12.1899 value is used throughout as the marker for an unset date.
        Dim unbestimmtesDatum As Date = CDate("30.12.1899")

        Dim laufzeitInMonate As Integer = 0
        Dim startDatum As Date = unbestimmtesDatum
        Dim letzterDatumTeilrate As Date = unbestimmtesDatum

        If IsDate(inpRzdAbDatum.Text) Then
            startDatum = CDate(inpRzdAbDatum.Text)
        End If

        If startDatum <= unbestimmtesDatum Then
            Exit Sub
        End If

        If IsNumeric(inpRzdLaufzeitInMonate.Text) Then
            laufzeitInMonate = CInt(inpRzdLaufzeitInMonate.Text)
        End If
        If laufzeitInMonate = 1 Then
            letzterDatumTeilrate = startDatum

        ElseIf laufzeitInMonate > 1 Then
            ' The last installment falls duration - 1 months after the start. For example, a 1
            ' March start with 6 months gives 1 August.
            letzterDatumTeilrate = DateAdd(DateInterval.Month, laufzeitInMonate - 1, startDatum)
        End If

        If letzterDatumTeilrate <= unbestimmtesDatum Then
            Exit Sub
        End If

        ' This only shows a balloon tip; the duration and the other fields are left unchanged.
        If BnData.Rows(DataPositionBn)("BnAuszugsDatum") > unbestimmtesDatum And BnData.Rows(DataPositionBn)("BnAuszugsDatum") < letzterDatumTeilrate Then
            'Änderungs Benachrichtung
            Info.NotifyService.ShowBalloonTip(5000, "Dauer der RV", "Dauer Ratenvereinbarung überschreitet Auszugsdatum des BN. RV-Posten wird nur bis zum Auszugsdatum des BNs in die VO übernommen !", ToolTipIcon.Info)

        End If


    End Sub

    ''' <summary>
    ''' Rejects a missing or zero duration first, because the posting needs at least one month.
    ''' </summary>
    Private Sub mnuRateInVoÜbernehmen_Click(sender As Object, e As EventArgs) Handles mnuRateInVoÜbernehmen.Click
        If Not IsNumeric(inpRzdLaufzeitInMonate.Text) OrElse CInt(inpRzdLaufzeitInMonate.Text) <= 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Laufzeit", "Laufzeit muss mindestens 1 Monat entsprechen.", ToolTipIcon.Info)
            Exit Sub
        End If

        SetRzUndBerechneRaten()
        If NeueRatenzVoPostenZeile(CInt(SelObjNr.Text), CInt(SelBeNr.Text)) Then
            Dim abdatum As Date
            ' If the start field is not a date, the message falls back to the object month. Month
            ' 3 is shown as "03".
            If Not IsDate(inpRzdAbDatum.Text) Then
                abdatum = CDate(lblObjMonStat.Text)
            Else
                abdatum = CDate(inpRzdAbDatum.Text)
            End If

            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Ratenzahlungs-Posten ab " & abdatum.Month.ToString("D2") & "." & abdatum.Year.ToString("D4") & " übernommen.", ToolTipIcon.Info)
        Else
            MsgBox("Bei der Verarbeitung ist ein Fehler aufgetreten. Der Posten für die Ratenzahlung konnte nicht in die Vorschreibung übernommen werden.", vbExclamation, "Fehler")
        End If
    End Sub

    ''' <summary>
    ''' Baut das Obejekt bnRatenzahlung auf und berechnet die Raten
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetRzUndBerechneRaten()
        ' Reads the fields as they are; capital and months throw if the text is not numeric, a
        ' non-numeric rate counts as 0.
        bnRatenzahlung.GesamtKapitalbetrag = CDec(inpRzdGesamtkapital.Text)
        bnRatenzahlung.LaufzeitInMonate = CInt(inpRzdLaufzeitInMonate.Text)
        bnRatenzahlung.ZinsSatz = If(IsNumeric(inpRzdZinssatz.Text), CDbl(inpRzdZinssatz.Text), 0.0)
        ' The combo index is shifted by 1 to get the enum value, so the first item maps to value
        ' 1.
        bnRatenzahlung.RatenIntervall = CType(cmbRatenintervall.SelectedIndex + 1, BnRatenzahlung.RatenIntervalle)
        BerechneRaten()
    End Sub

    Private Sub mnuRatenvereinbarungDrucken_Click(sender As Object, e As EventArgs) Handles mnuRatenvereinbarungDrucken.Click
        ' The flag stops a second print from starting while one is still running; Finally clears
        ' it even when printing fails.
        If inDruckVerarbeitung Then Exit Sub

        Using drucken As New frmBnRatenbrief
            Try
                inDruckVerarbeitung = True
                drucken.init(Info)
                ' The print form receives the whole agreement table, with the newest agreement
                ' first.
                drucken.DruckeVonExtern(bnRatenzDaten)

            Catch ex As Exception
                err.ProgrammName = "frmBeStamm, in cmdRatenbriefDrucken_Click"
                err.VbStandardFehler(ex)
            Finally
                inDruckVerarbeitung = False
            End Try
        End Using
    End Sub


End Class
