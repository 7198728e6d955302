' Loads and shows the BN record of a selected period for the current BE row, and handles
' recalculation of prescribed amounts from the Vo grid. BnSelectPeriode fills BnData and sets
' DataPositionBn to the requested BnBnNr. DatensatzÄndernPeriode then reads BeData at
' DataPositionBe and BnPeriodeData at DataPositionBnPeriode to fill labels and combo boxes,
' loading only the open tab's grid. The Neukalk menu runs NeuKalkToDB for each row of grdVorschr,
' which checks the row and passes new periods to hvwVoAktualisieren, then ReNewVoGrid rebuilds the
' grid on a fresh connection.
Imports JetOleDb
Imports System.Math
Imports Microsoft.VisualBasic.FileIO

Imports quariRa.hvwAllgVoFunktionen
Imports quariRa.Adresse
Imports quariRa.funktionen
Imports quariRa.err
Imports hvwAuswahlHilfen.hvwAuswahlhilfen.AuswahlObjekt.AuswahlObjBeBn

Partial Public Class frmBeStamm
    Inherits quariRa.hvwStandardForm
    Implements IMessageFilter

#Region "Methoden zur Datensatz-Select/Einstellung"
    ''' <summary>
    ''' Reads all BN rows of the current BE row, ordered by BnBnNr, and moves DataPositionBn to the
    ''' first row whose BnBnNr equals BnNrInPeriode. If BnData comes back empty, the Rows(0) read
    ''' below throws and the Catch block reports it.
    ''' </summary>
    Private Sub BnSelectPeriode(ByVal BnNrInPeriode As Integer)
        Try
            'alle BN inkl der BN-MIT in Form von Recordset-Einträgen aus der DB lesen

            BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & BeData.Rows(DataPositionBe).Item("BeObjNr") & " AND " & _
                                                    "BnBeNr = " & BeData.Rows(DataPositionBe).Item("BeBeNr") & " " &
                                                    "ORDER BY BnBnNr ASC")
            ' BnSuche gives a view of the same table sorted by BnBnNr, so other code can look up
            ' BN numbers by key.
            BnSuche = New DataView(BnData)
            BnSuche.Sort = "BnBnNr"
            DataPositionBn = 0

            Dim DatumsFunktion As New hvwAllgVoFunktionen(Info)
            Try
                ' The split check uses the first row's ObjNr and BeNr, which are the same for
                ' every row because of the WHERE clause, together with the comparison month
                ' VerglMonStatus.
                BnIstGeteilt = DatumsFunktion.IstBnGeteilt(BnData.Rows(DataPositionBn).Item("BnObjNr"), BnData.Rows(DataPositionBn).Item("BnBeNr"), VerglMonStatus)
            Finally
                ' The helper is closed in Finally so it is released even when IstBnGeteilt throws.
                DatumsFunktion.CloseVoFunc()
            End Try

            'Sucht aus der Recordset-Sammlung den ersten Datensatz mit dem entsprechenden BnNrInPeriode
            '   und setzt die aktuelle Position auf diesen Datensatz

            Dim row As DataRow

            ' Counts rows until the match. With BnBnNr values 1, 2, 5 and BnNrInPeriode 5, the
            ' position ends at 2. With no match it ends at Rows.Count.
            For Each row In BnData.Rows
                If row("BnBnNr") = BnNrInPeriode Then
                    Exit For
                End If
                DataPositionBn += 1
            Next

            'synchronisiert die Positionsvariable mit dem BindingContext
            Me.BindingContext(BnData).Position = DataPositionBn
            ' Setting the BindingContext position moves bound controls to that row. Reading it
            ' back keeps DataPositionBn equal to what the binding manager accepted, which keeps a
            ' no-match count inside the table.
            DataPositionBn = Me.BindingContext(BnData).Position

            ' Keeps the selected row's Auszugs and Bezugs dates in AltAuszugsDatum and
            ' AltBezugsDatum for use by other code in the form.
            AltAuszugsDatum = BnData.Rows(DataPositionBn).Item("BnAuszugsDatum")
            AltBezugsDatum = BnData.Rows(DataPositionBn).Item("BnBezugsDatum")
        Catch ex As Exception
            ' Errors are not rethrown; the program name tells the shared error handler which
            ' routine failed.
            err.ProgrammName = "frmBeStamm, in BnSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes every display element from BeData at DataPositionBe and BnPeriodeData at
    ''' DataPositionBnPeriode. Both positions must already point to valid rows, so the period
    ''' selection has to run before this. Errors are reported, not rethrown.
    ''' </summary>
    Private Sub DatensatzÄndernPeriode(Optional ByVal BnNeuSelect As Boolean = True, Optional ByVal GridNeuAufbauen As Boolean = True)   '"GridNeuAufbauen" nur für Buchungs-Zeile

        'wenn Tab gewechselt, nichts tun, sonst passiert NullrefExc
        If Me.TabWechsel = True Then Exit Sub

        Try

            ' A visible tips button is rebuilt for the new record.
            If ToolBar.Items.Item("tscmdTipp").Visible _
            Then ErstelleTippsUndTricksButton(False)

            ' The selection text boxes are filled first, because the ObjDaten query below is built
            ' from SelObjNr.Text.
            SelObjNr.Text = BeData.Rows(DataPositionBe).Item("BeObjNr")
            SelBeNr.Text = BeData.Rows(DataPositionBe).Item("BebeNr")

            'Die Objektdaten, die zur Bestandseinheit gehören, lesen
            OoData = OoCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & SelObjNr.Text)
            ' DoEvents lets pending window messages run before the data bindings are rebuilt.
            System.Windows.Forms.Application.DoEvents()

            'letztendlich: Data-Binding-Elemente erzeugen
            DataBindingSetzenBn()

            ' From here on the BN fields come from BnPeriodeData, not from BnData.
            SelBnNr.Text = BnPeriodeData.Rows(DataPositionBnPeriode).Item("BnBnNr")


            'das gilt nur für die InfoBox/BnAdresse-Schilderung
            lblAdressenObjekt.AdressNummer = BnPeriodeData.Rows(DataPositionBnPeriode).Item("AdrNr")
            lblBnName.Text = Adresse.getAdresse(lblAdressenObjekt.AdressNummer, False, True)
            ' Doubling each ampersand makes a WinForms label show it literally instead of reading
            ' it as a mnemonic marker.
            lblBnName.Text = lblBnName.Text.Replace("&", "&&")

            'das gilt nur für die InfoBox/VersAdresse-Schilderung
            If IsDBNull(BnPeriodeData.Rows(DataPositionBnPeriode).Item("VersAdrNr")) Then
                ' A NULL dispatch address is stored as -1 and its label is hidden. A value that
                ' does not parse as Integer also hides the label, but BnVersAdrNr still takes the
                ' raw value.
                BnVersAdrNr = -1
                lblVersAdressenObjekt.Visible = False
            Else
                BnVersAdrNr = BnPeriodeData.Rows(DataPositionBnPeriode).Item("VersAdrNr")
                If Not Integer.TryParse(BnPeriodeData.Rows(DataPositionBnPeriode).Item("VersAdrNr"), lblVersAdressenObjekt.AdressNummer) Then
                    lblVersAdressenObjekt.Visible = False
                End If
            End If

            IsValidObjBeBn()
            SchlSelect()

            'folgende Objekte werden on demand abgefragt und befüllt:

            Select Case TabControl.SelectedIndex
                ' Only the open tab's grid or panel is queried. Tabs 0, 4, 7 and 8 load nothing
                ' here, and the Vo grid on tab 1 is rebuilt only when GridNeuAufbauen is True.
                Case 0  ' Kopf frmBeStamm; ohne Grid

                Case 2 ' Wertsicherung frmBeStamm
                    WertsicherungGridSelect()
                Case 1 ' VO frmBeStamm
                    If GridNeuAufbauen _
                    Then VoGridSelect()

                Case 3 ' Schlüsselzahlen frmBeStamm
                    SchlüsselGridSelect()

                Case 4 'Buchungen; frmBeStamm; hat sowohl TextBox als auch Grid

                Case 5 ' V-Adresse; ohne Grid
                    VersAdressSelect()

                Case 6 ' Bankverbindungen; ohne Grid
                    BnBankverbSelect()
                Case 7 ' Banklastschrift; ohne Grid

                Case 8 ' Info; ohne Grid

                Case 10 ' Ausstattung
                    AusstattungsSelect()
            End Select

            'die Ratenvereinbarung muss eigentlich nur einmal initialisert werden
            LadeTabRatenvereinbarung()
            ' These three loaders run on every record change, whatever tab is open.
            BeFreiVerwSelect()
            LadeZusatzText()


            'Datumsanstriche
            If BnPeriodeData.Rows(DataPositionBnPeriode).Item("BnAuszugsDatum") <= DateValue("01.01.1900") Or BnPeriodeData.Rows(DataPositionBnPeriode).Item("BnAuszugsDatum") <= DateValue("01.01.1900") Then
                ' Dates on or before 01.01.1900 count as not set, which covers placeholder dates
                ' such as the 30.12.1899 value used in NeuKalkToDB.
                lblBnAuszugsDatum.Text = "nicht angegeben"
            Else
                lblBnAuszugsDatum.Text = Format(BnPeriodeData.Rows(DataPositionBnPeriode).Item("BnAuszugsDatum"), "dd.MM.yyyy")
            End If

            If BnPeriodeData.Rows(DataPositionBnPeriode).Item("BnBezugsDatum") <= DateValue("01.01.1900") Or BnPeriodeData.Rows(DataPositionBnPeriode).Item("BnBezugsDatum") <= DateValue("01.01.1900") Then
                lblBnBezugsDatum.Text = "nicht angegeben"
            Else
                lblBnBezugsDatum.Text = Format(BnPeriodeData.Rows(DataPositionBnPeriode).Item("BnBezugsDatum"), "dd.MM.yyyy")
            End If


            ' BeArt 99 marks an inactive BE. InaktiveBE is only toggled when it differs, and
            ' InaktivSetzen runs only outside the period selection, as noted below.
            If BeData.Rows(DataPositionBe).Item("BeArt") = 99 Then
                cmbBeArt.SelectedItem = "INAKTIVE BESTANDSEINHEIT"
                If InaktiveBE = False _
                Then InaktiveBE = True

                'das Update/Einfügen macht die Periodentool-Auswahl
                If InPeriodenAuswahl = False _
                Then InaktivSetzen(False)

            Else
                ' For any other value, BeArt is used directly as the list index, so it must lie
                ' within cmbBeArt's item range or the Catch block reports the error.
                cmbBeArt.SelectedIndex = BeData.Rows(DataPositionBe).Item("BeArt")
                If InaktiveBE = True _
                Then InaktiveBE = False

                'das Update/Einfügen macht die Periodentool-Auswahl
                If InPeriodenAuswahl = False _
                Then InaktivSetzen(True)
            End If
            'Kategorie
            If IsDBNull(BeData.Rows(DataPositionBe).Item("BeKategorie")) Then
                ' NULL and blank categories both select item 0. Any other text is selected by
                ' matching the stored value against the list items.
                cmbBeKategorie.SelectedIndex = 0

            Else
                If Trim(BeData.Rows(DataPositionBe).Item("BeKategorie")) = "" Then
                    cmbBeKategorie.SelectedIndex = 0
                Else
                    cmbBeKategorie.SelectedItem = BeData.Rows(DataPositionBe).Item("BeKategorie")
                End If
            End If

            'Ursprungskategorie
            If IsDBNull(BeData.Rows(DataPositionBe).Item("BeUrKategorie")) Then
                cmbBeUrKategorie.SelectedIndex = 0

            Else
                If Trim(BeData.Rows(DataPositionBe).Item("BeUrKategorie")) = "" Then
                    cmbBeUrKategorie.SelectedIndex = 0
                Else
                    cmbBeUrKategorie.SelectedItem = BeData.Rows(DataPositionBe).Item("BeUrKategorie")
                End If
            End If

            'Kennzeichen VO-Bundesland
            If IsDBNull(BnPeriodeData.Rows(DataPositionBnPeriode).Item("BnRwBlKz")) Then
                ' Unlike the categories, a non-empty BnRwBlKz is used as an index, not as an item
                ' value.
                cmbBundesland.SelectedIndex = 0 'gibt eigentlich nur das Nothing-Item!!
            Else
                If Trim(BnPeriodeData.Rows(DataPositionBnPeriode).Item("BnRwBlKz")) = "" Then
                    cmbBundesland.SelectedIndex = 0
                Else
                    cmbBundesland.SelectedIndex = BnPeriodeData.Rows(DataPositionBnPeriode).Item("BnRwBlKz")
                End If
            End If

            'Bundesland entweder einblenden oder ausblenden
            If cmbMrgTypus.SelectedIndex = 7 Then
                ' The Bundesland selector and its label are shown only when cmbMrgTypus index 7 is
                ' selected.
                cmbBundesland.Visible = True
                Label26.Visible = True
            Else
                cmbBundesland.Visible = False
                Label26.Visible = False
            End If

            'Letzter Mahnsaldo
            With BnPeriodeData.Rows(DataPositionBnPeriode)
                If .Item("BnLetzterMahnSaldo") <> 0 Then
                    ' The currency label depends on the reminder date: dates before 01.01.2002
                    ' show ATS, later ones EUR. Both use thousands grouping and two decimals. A
                    ' zero balance clears the label.
                    If .Item("BnLetztesMahnDatum") < DateValue("01.01.2002") Then
                        lblLetzterMahnSaldo.Text = "ltzt.Mahnsaldo vom " & Format(.Item("BnLetztesMahnDatum"), "dd.MM.yy") & "  ATS " & Format(.Item("BnLetzterMahnSaldo"), "#,##0.00")
                    Else
                        lblLetzterMahnSaldo.Text = "ltzt.Mahnsaldo vom " & Format(.Item("BnLetztesMahnDatum"), "dd.MM.yy") & "  EUR " & Format(.Item("BnLetzterMahnSaldo"), "#,##0.00")
                    End If
                Else
                    lblLetzterMahnSaldo.Text = vbNullString
                End If

                If IsDBNull(.Item("BnMwstProzent")) Then
                    'BnMwstProzent kann in der Relation BnDaten niemals NULL sein (immer Vorgabewert 0)
                    FormGeladen = True 'um den SelectedIndexChanged zu deaktivieren; Integer 0 ist ja bereits das Item im 0. Index
                    BnMwstProzentVorher = 0
                    cmbBnMwstProzent.SelectedItem = 0
                    FormGeladen = False
                Else
                    ' CInt followed by CStr turns a stored value such as 20.0 into the text "20",
                    ' so it matches the combo item text. BnMwstProzentVorher keeps that text as
                    ' the previous rate.
                    Dim MwstProzentText As String = CStr(CInt(.Item("BnMwstProzent")))
                    BnMwstProzentVorher = MwstProzentText
                    cmbBnMwstProzent.SelectedItem = MwstProzentText
                End If

                'Mwst-Kürzung Check für Anzeige in der TabCheck-Info
                If IsDBNull(.Item("BnVorsteuerkuerzung")) Then
                    cmbBnVorsteuerkuerzung.SelectedIndex = 0
                Else
                    ' BnVorsteuerkuerzung is used as a list index, and NULL falls back to index 0.
                    cmbBnVorsteuerkuerzung.SelectedIndex = .Item("BnVorsteuerkuerzung")
                End If
            End With

            ' Both flags are set only after every control has been filled, and they mark the end
            ' of the record change.
            FormGeladen = True
            InWechsel = False

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in DatensatzÄndern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the index in BeSuche, a view of BeData sorted by BeObjNr and BeBeNr, of the BE that
    ''' owns the current period's BN row. A miss, which Find reports as -1, becomes 0.
    ''' </summary>
    Private Function FindNextBePeriode() As Integer

        BeSuche = New DataView(BeData)
        BeSuche.Sort = "BeObjNr, BeBeNr"

        Dim row As Integer
        ' Find needs its key values in the same order as the Sort columns: ObjNr first, then BeNr.
        row = BeSuche.Find(New Object() {BnPeriodeData.Rows(DataPositionBnPeriode).Item("BnObjNr"), BnPeriodeData.Rows(DataPositionBnPeriode).Item("BnBeNr")})

        If row < 0 Then Return 0 'kein Treffer vorhanden
        Return row
    End Function

    ''' <summary>
    ''' Returns -1 when the BE has no BN rows or when the query fails.
    ''' </summary>
    Private Function AktuelleBnNr(ByVal ObjNr As Integer, ByVal BeNr As Integer) As Integer
        'ruft zum eingegebenen Monat und zu einer ObjNr und BeNr die letztgültige BnNr ab

        Try
            BnCheckData = BnCheckCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & ObjNr & " AND BnBeNr = " & BeNr & " " & _
                                         "ORDER BY BnBnNr ASC")

            ' The loop stops at the first row whose BnBezugsDatum is later than the last day of
            ' VerglMonStatus's month, and the row before it is returned.
            If BnCheckData.Rows.Count > 0 Then
                Dim i As Integer
                For i = 0 To BnCheckData.Rows.Count - 1
                    If BnCheckData.Rows(i).Item("BnBezugsDatum").ToString > funktionen.dhLastDayinMonth(VerglMonStatus) Then

                        Exit For
                    End If
                Next
                ' Example: Bezugs dates in January, May and March of three successive years, with
                ' the comparison month in the second year after May. The loop stops at i = 2 and
                ' the BnNr of row 1 is returned. If no row is later, i ends at Rows.Count and the
                ' last row is returned. If row 0 is already later, row 0 is returned.
                If i > 0 Then
                    Return Convert.ToInt32(BnCheckData.Rows(i - 1)("BnBnNr"))
                Else
                    Return Convert.ToInt32(BnCheckData.Rows(i)("BnBnNr"))
                End If
            Else
                Return -1
            End If

        Catch ex As Exception
            ' The extra diagnostics are only collected when err.IstHrRalnetoPc(ex) is true. They
            ' record a Nothing table and the connection state.
            err.isHrRalnetoPc = err.IstHrRalnetoPc(ex)
            If err.isHrRalnetoPc Then
                err.nullrefDataTables = New List(Of String)
                If BnCheckData Is Nothing Then
                    err.nullrefDataTables.Add("BnCheckData; CON-Status: " & If(IsNothing(BnCheckCon), " NOTHING", BnCheckCon.OLEconnection.State.ToString))
                End If
            End If
            'Programmname besetzen
            err.ProgrammName = "frmBeStamm, in AktuelleBnNr"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Runs the recalculation for every row of grdVorschr and reloads the Vo grid afterwards,
    ''' whether or not any row succeeded.
    ''' </summary>
    Private Sub mnuNeukalk_Click(sender As Object, e As EventArgs) Handles mnuNeukalk.Click
        Try
            ' Focus is moved off the grid before its cell values are read.
            SelObjNr.Focus()

            Dim NteBool As Boolean = False
            Dim NteString As String = String.Empty

            For rowIndex As Integer = 0 To grdVorschr.Rows.Count - 1

                ' A failed or skipped row is left unchanged. Each successful row gets its own
                ' three-second balloon tip naming the item number, the period from column 13 to 14
                ' and the new amount from column 15.
                If NeuKalkToDB(rowIndex) Then

                    'sichern, dass nach dem Kalkulieren BetragsÄnderung nicht mehr stattfinden kann
                    grdVorschr.Rows(rowIndex).Cells(6).ReadOnly = True

                    NteBool = True
                    NteString = "Posten " & grdVorschr.Rows(rowIndex).Cells(1).Value.ToString & " wurde erfolgreich für den Zeitraum:" & vbCrLf &
                                "von: " & grdVorschr.Rows(rowIndex).Cells(13).Value & " ; bis: " & grdVorschr.Rows(rowIndex).Cells(14).Value & vbCrLf & "auf " & grdVorschr.Rows(rowIndex).Cells(15).Value & " geändert" & vbCrLf
                    Info.NotifyService.ShowBalloonTip(3000, "Erfolg", NteString, ToolTipIcon.Info)
                End If
            Next

            ' The grid is rebuilt so it shows what the recalculation wrote.
            Me.ReNewVoGrid()

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in mnuNeukalk_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the Vo grid from a new connection to the mandate database at Info.HvDbPfadMand.
    ''' </summary>
    Private Sub ReNewVoGrid()
        ' Bindings are cleared first, so the grid is no longer bound when the old data and
        ' connection are dropped.
        Me.grdVorschr.DataBindings.Clear()

        ' The old connection is closed before it is replaced. VoGridSelect then refills VoData
        ' through the new one.
        VoCon.schließen()
        VoCon = Nothing
        VoData = Nothing

        VoCon = New hvwDBCon.hvwDBConNET
        VoCon.pfad = Info.HvDbPfadMand

        VoGridSelect()
    End Sub
    ''' <summary>
    ''' Checks one grid row and passes its new amount and period to hvwVoAktualisieren. Returns True
    ''' only when every write step has run. The columns used are 1 for the item number, 3 for the
    ''' type, 13 and 14 for the period, and 15 for the new amount.
    ''' </summary>
    Private Function NeuKalkToDB(ByVal rowIndex As Integer) As Boolean
        '   Neukalkulation umgesetzt: die neuen Werte in die Datenbank zwingen

        Try
            Dim addMonatZuBuchung As Boolean = False

            'prüft, ob die Kalkulationszeiträume wirklich gefüllt sind
            If IsDBNull(grdVorschr.Rows(rowIndex).Cells(13).Value) Or IsDBNull(grdVorschr.Rows(rowIndex).Cells(14).Value) Or IsDBNull(grdVorschr.Rows(rowIndex).Cells(15).Value) Then Return False

            ' Rows with missing or non-date periods, or a non-numeric new amount, are skipped
            ' silently with False.
            If Not IsDate(grdVorschr.Rows(rowIndex).Cells(13).Value) Then Return False

            If Not IsDate(grdVorschr.Rows(rowIndex).Cells(14).Value) Then Return False

            If Not IsNumeric(grdVorschr.Rows(rowIndex).Cells(colNeuerBetrag.Name).Value) Then Return False
            'wenn er eine Nullsetzung imitiert, ist ein 0 Wert okay

            Dim blnHatNullsetzung As Boolean = False
            Try
                ' If the zero-setting checkbox cannot be read, the error is swallowed and the row
                ' is treated as unchecked.
                If Not IsDBNull(grdVorschr.Rows(rowIndex).Cells(colNullsetzung.Name).Value) Then blnHatNullsetzung = CType(grdVorschr.Rows(rowIndex).Cells(colNullsetzung.Name), DataGridViewCheckBoxCell).Value
            Catch ex As Exception
            End Try

            ' An amount of 0 is accepted only with zero-setting checked, and a positive amount
            ' only without it. A negative amount passes either way.
            If grdVorschr.Rows(rowIndex).Cells(colNeuerBetrag.Name).Value = 0 And blnHatNullsetzung = False Then Return False
            If grdVorschr.Rows(rowIndex).Cells(colNeuerBetrag.Name).Value > 0 And blnHatNullsetzung Then Return False

            Dim tmpZeitVon As Date = grdVorschr.Rows(rowIndex).Cells(13).Value
            Dim tmpZeitBis As Date = grdVorschr.Rows(rowIndex).Cells(14).Value
            'prüfen, ob der Beginn nach dem Ende des Zeitraums liegt
            If tmpZeitVon > tmpZeitBis Then
                ' A start date later than the end date is the only check that tells the user why
                ' the row was rejected.
                MsgBox("Der Kalkulations-Beginn kann nicht größer dem Kalkulations-Ende sein", MsgBoxStyle.Information,
                       "Ungültiger Kalkulationszeitraum")
                Return False
            End If


            ' A start before the object's current month (lblObjMonStat) means past months are
            ' affected. The past range is then cut to end on the last day of the month before the
            ' current month. For example, with the current month May and a start in February, the
            ' end becomes the last day of April.
            If tmpZeitVon < lblObjMonStat.Text Then
                'add vorschreibung. dh, den alten verstümmeln und einen neuen kreieren
                addMonatZuBuchung = True
                tmpZeitBis = funktionen.dhLastDayinMonth(DateAdd(DateInterval.Month, -1, CDate(lblObjMonStat.Text)))
            End If

            ' Items of type "var" may cover only one month. If the user agrees, the end in the
            ' grid and in tmpZeitBis is set to the last day of the start month. Otherwise the row
            ' is abandoned.
            If grdVorschr.Rows(rowIndex).Cells(3).Value = "var" AndAlso funktionen.dhLastDayinMonth(tmpZeitVon) <> tmpZeitBis Then
                If MsgBox("Sie wollen einen variablen Einmalposten für einen längeren Zeitraum als 1 Monat kalkulieren. Dies ist (derzeit) nicht möglich." & vbCrLf & _
                        "Bestätigen Sie diese Meldung mit JA um das Kalkulations-Ende auf den letzten Tag des Kalkaltions-Start anzupassen. " & _
                        "Klicken Sie auf NEIN um den Kalkulations-Vorgang abzubrechen.", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical,
                        "Variabler Einmalposten") = MsgBoxResult.No Then Return False

                grdVorschr.Rows(rowIndex).Cells(14).Value = funktionen.dhLastDayinMonth(tmpZeitVon)
                tmpZeitBis = funktionen.dhLastDayinMonth(tmpZeitVon)
            End If

            ' The ObjNr, BeNr and BnNr come from the selection text boxes, not from the grid row,
            ' so the wanted record must be selected when this runs.
            Dim tmpObjNr As Integer = SelObjNr.Text
            Dim tmpBeNr As Integer = SelBeNr.Text

            'der Betrag, der kalkuliert werden soll
            Dim tmpBetr As Decimal = grdVorschr.Rows(rowIndex).Cells(15).Value    'Zielwert, der bei dieser Vorschreibung als letztgültiger Vorschreibungswert gelten und geschrieben werden soll
            Dim tmpPoNr As Integer = grdVorschr.Rows(rowIndex).Cells(1).Value
            Dim tmpBnNr As Integer = SelBnNr.Text   'die aktuelle Buchungs-BnNr
            Dim Schl As Decimal = grdVorschr.Rows(rowIndex).Cells(6).Value

            'hier die VO-Kalkulation beginnen
            Dim hvwVofunc As New quariRa.hvwVoAktualisieren(Info, False, False, False)


            ' These hold the past range and are read only when addMonatZuBuchung is True.
            Dim tmpZeitVonAlt As Date = "30.12.1899"
            Dim tmpZeitBisAlt As Date = "30.12.1899"
            Dim tmpPoNrNeu As Integer = 0
            If addMonatZuBuchung = True Then
                ' A new item number is taken for the balancing entry. If it comes back 0, the
                ' function ends with its default False before anything is passed on.
                tmpPoNrNeu = hvwVofunc.GetAndSetNextRollungsPoNr(tmpObjNr, tmpPoNr, lblObjMonStat.Text)
                If tmpPoNrNeu = 0 Then Exit Function
                tmpZeitVonAlt = tmpZeitVon
                tmpZeitBisAlt = tmpZeitBis
                ' The main period is then moved to start at the current month and stays open up to
                ' the fixed end date, while the past range is kept in the Alt variables.
                tmpZeitVon = lblObjMonStat.Text
                tmpZeitBis = "31.12.2099"
            End If
            ' Passes the main period with code 31 for the BN itself. The sub-BN branch below uses
            ' code 41.
            hvwVofunc.NeueVoPeriode(tmpZeitVon, tmpZeitBis, tmpBetr, tmpObjNr, tmpBeNr, tmpPoNr, 31, -1, Date.MinValue, Date.MinValue, 0, 0, 0, Date.MinValue)


            If addMonatZuBuchung = True Then
                'dieser Wert läuft von Buchungs-Start bis Buchungs-Ende
                Dim NtLBuVonMMZahl As Long = DateDiff(DateInterval.Month, tmpZeitVonAlt, tmpZeitBisAlt) + 1
                Dim NFAlt As Decimal = hvwVofunc.GetAltenBetrag(tmpObjNr, tmpBeNr, tmpPoNr, tmpZeitVonAlt, NtLBuVonMMZahl)
                Dim NFNt As Decimal = (tmpBetr * NtLBuVonMMZahl)
                Dim BuBetragAlt As Decimal = NFNt - NFAlt


                'diesen Neubetrag an die VO-AusgleichsBuchung anschliessen
                hvwVofunc.NeueVoPeriode(tmpZeitVon, funktionen.dhLastDayinMonth(tmpZeitVon), BuBetragAlt, tmpObjNr, tmpBeNr, tmpPoNrNeu, 31, -1, tmpZeitVonAlt, tmpZeitBisAlt, tmpPoNr, 0, 0, Date.MinValue)
            End If

            'Wenn es die Prozedur eines vom Eigentümer vorgeschriebenen Betrages ist, ob dieser dann auch beim Sub-Bestandnehmer
            'abgeändert werden soll.

            If hvwVofunc.IstBkPostenVonExtern(tmpPoNr) _
                AndAlso hvwVofunc.HatSubBn(tmpObjNr, tmpBeNr, tmpZeitVon, tmpZeitBis) Then

                ' For an item that IstBkPostenVonExtern reports as externally prescribed, with a
                ' sub-BN present in the period, the user decides whether the sub-BN gets the same
                ' amount. When addMonatZuBuchung is set, this period is already the moved one from
                ' the current month onward.
                If MsgBox("Sub-Bestandnehmer vorhanden: " & vbCrLf &
                        "Wollen Sie den Vorschreibungsbetrag für den Posten: '" & tmpPoNr.ToString _
                        & "' beim Sub-Bestandnehmer ebenfalls  auf den Betrag: '" & tmpBetr.ToString & "' abändern, " &
                        "dann bestätigen Sie bitte mit 'Ja'.",
                       MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical, "Sub-BN auch abändern?") = MsgBoxResult.Yes Then
                    ' A new hvwVoAktualisieren object is created for the sub-BN. It has
                    ' bBeGridEdit and bSubBn set, so it is kept apart from the object used for the
                    ' main BN.
                    hvwVofunc = New quariRa.hvwVoAktualisieren(Info, False, False, False)

                    hvwVofunc.bBeGridEdit = True
                    hvwVofunc.bSubBn = True
                    hvwVofunc.NeueVoPeriode(tmpZeitVon, tmpZeitBis, tmpBetr, tmpObjNr, tmpBeNr, tmpPoNr, 41, -1, Date.MinValue, Date.MinValue, 0, 0, 0, Date.MinValue)


                    If addMonatZuBuchung = True Then
                        ' The sub-BN balance follows the same rule as the main one, with
                        ' GetSubBnAltenBetrag supplying the old total.
                        Dim SubVoLtLBuVonMMZahl As Long = DateDiff(DateInterval.Month, tmpZeitVonAlt, tmpZeitBisAlt) + 1

                        Dim SubVoFNAlt As Decimal = hvwVofunc.GetSubBnAltenBetrag(tmpObjNr, tmpBeNr, tmpPoNr, tmpZeitVonAlt, SubVoLtLBuVonMMZahl)
                        Dim SubVoFNNt As Decimal = (tmpBetr * SubVoLtLBuVonMMZahl)
                        Dim SubVoBuBetragAlt As Decimal = SubVoFNNt - SubVoFNAlt

                        'diesen Neubetrag an die VO-AusgleichsBuchung anschliessen
                        hvwVofunc.NeueVoPeriode(tmpZeitVon, funktionen.dhLastDayinMonth(tmpZeitVon), SubVoBuBetragAlt, tmpObjNr, tmpBeNr, tmpPoNrNeu,
                                                41, -1, tmpZeitVonAlt, tmpZeitBisAlt, tmpPoNr, 0, 0, Date.MinValue)

                    End If
                End If
            End If

            ' This point is reached only when no step threw and no early exit was taken.
            NeuKalkToDB = True

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in NeuKalkToDB"
            err.VbStandardFehler(ex)
            ' Any exception is reported through the shared handler and turns into False, so the
            ' caller shows no success balloon for that row.
            Return False
        End Try
    End Function
End Class
