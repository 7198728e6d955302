Imports hvwDBCon
Imports hvwZwInfo.Zugriffsrechte

Partial Class frmBeStamm
    Inherits quariRa.hvwStandardForm
    Implements Windows.Forms.IMessageFilter

#Region "GridWerte der Datagrid-Controls"

    Private Sub gridVorschr_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles grdVorschr.EditingControlShowing
        'Beim editieren der Betriebs-vorschuss- und Heizvorschusszelle eine Entf-Taste als Löschung einer bereits hinzugefügten Speicherung zulassen
        'bindingsource.config ist auch hierbei wichtig -> DataSourceUpdateMode.OnValidation - denn sonst speichert er sofort die Änderung und die Nullbarkeit geht verloren
        '     (Nullbare Felder mussten wie folgt angepasst werden: NullValue="<DBNull>" anzupassen)
        'wir öffnen für die übergebene Zelle auch ein passendes Fenster so hat der Bearbeiter automatisch ein Eingabefeld und muss nicht noch erst mit einem Klick das Eingabefeld öffnen
        If TypeOf e.Control Is TextBox Then RemoveHandler DirectCast(e.Control, TextBox).KeyPress, AddressOf GridTextBox_KeyPress
        If ((grdVorschr.CurrentCell.ColumnIndex = 13 Or grdVorschr.CurrentCell.ColumnIndex = 14 Or grdVorschr.CurrentCell.ColumnIndex = 15) And TypeOf e.Control Is TextBox) Then
            With DirectCast(e.Control, TextBox)
                AddHandler .KeyPress, AddressOf GridTextBox_KeyPress
            End With
        End If
    End Sub

    Private Sub GridTextBox_KeyPress(sender As Object, e As KeyPressEventArgs)
        ' ermöglichen des Löschens -> Entfernen
        'Datum kann mit einem / "259/2018" abgekürzt werden, zusätzlich können Punkte gesetzt werden und Bindestriche
        If (grdVorschr.CurrentCell.ColumnIndex = 15) Then
            ' Column 15 accepts digits, backspace, dot, comma and hyphen; the slash is not
            ' accepted here.
            e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = ChrW(Keys.Back) Or e.KeyChar = "." Or e.KeyChar = "," Or e.KeyChar = "-" Or e.KeyChar = ChrW(Keys.Back))
        Else
            ' Columns 13 and 14 accept digits, dot, slash, hyphen and backspace; the comma is not
            ' accepted here.
            e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = "." Or e.KeyChar = "/" Or e.KeyChar = "-" Or e.KeyChar = ChrW(Keys.Back))
        End If
    End Sub

    Private Sub grdWertsicherung_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdWertsicherung.CellClick
        Dim grd As DataGridView

        ' No editing while rows are being loaded, for read-only access, for inactive tenants or
        ' during period selection.
        If Me.InWertsichGridSelect Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub
        If Me.Info.Zugriffsrecht.BeBnStamm = Berechtigung.Lesezugriff Then Exit Sub
        If Me.InaktiveBE Then Exit Sub
        If Me.InPeriodenAuswahl Then Exit Sub

        ' Columns 4, 5 and 10 are the combo box columns; the cast below holds only for them, and
        ' opening the list saves a second click.
        If (e.ColumnIndex = 4 Or e.ColumnIndex = 5 Or e.ColumnIndex = 10) Then
            grd = grdWertsicherung
            grd.BeginEdit(True)
            'Abfragen des Wertes einer ComboBoxZelle in DataGridView
            CType(grd.EditingControl, DataGridViewComboBoxEditingControl).DroppedDown = True
        End If
    End Sub

    Private Sub GridWertsEditMode()
        'wird beim verlassen des Tabs 5 ausgeführt
        ' es wird geprüft ob ein DatagridViewcontrol im editmode ist, wenn ja wird die Bearbeitung beendet
        Try
            If Me.grdWertsicherung.IsCurrentCellInEditMode Then
                ' Programmatically exiting Edit Mode 
                Me.grdWertsicherung.EndEdit()
                ' Programmatic way to disable Edit Mode is set to TRUE -> FALSE to raise the LostFocus Event 
                Me.grdWertsicherung.Rows.Item(0).Cells.Item(0).Selected = True
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in GridWertsEditMode"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub inpBnBefristungsDatum_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpBnBefristungsDatum.Enter
        ' Bestandnehmer Daten, wir sichern das Datum aus dem Eingabefeld in eine Variable damit es später verglichen werden kann
        ' durch den Vergleich kann -> Änderung in Adress-Abc und Objekt-Abc geändert werden 
        If (Not (IsDate(inpBnBefristungsDatum.Text))) Then
            ' Ist dieser Tag nicht asugefüllt so füllen wir  ihn zum Vergleich mit irgendeinen Datum (30.12.1899) aus
            ' denn dann ist ja kein Eintrag vorhanden und wenn ein Datum eingegeben wird so wird das z.B. syncronisiert
            curBefristDatum = "30.12.1899"
        Else
            ' das Datum aus dem Eingabefeld wird gesichert, zum Vergleich
            curBefristDatum = inpBnBefristungsDatum.Text
        End If
    End Sub

    Private Sub inpBnKautionDatum_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpBnKautionDatum.Enter
        ' Bestandnehmer Daten, wir sichern das Datum aus dem Eingabefeld in eine Variable damit es später verglichen werden kann
        ' durch den Vergleich kann -> Änderung in Adress-Abc und Objekt-Abc geändert werden 
        If (Not (IsDate(inpBnKautionDatum.Text))) Then
            ' Ist dieser Tag nicht asugefüllt so füllen wir  ihn zum Vergleich mit irgendeinen Datum (30.12.1899) aus
            ' denn dann ist ja kein Eintrag vorhanden und wenn ein Datum eingegeben wird so wird das z.B. syncronisiert
            curKautionDatum = "30.12.1899"
        Else
            ' das Datum aus dem Eingabefeld wird gesichert, zum Vergleich
            curKautionDatum = inpBnKautionDatum.Text
        End If
    End Sub

    Private Sub inpDatumsFelderEmptyString(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpBnAuszugsdatum.TextChanged, inpBnBezugsdatum.TextChanged, inpBnUebergabeDatum.TextChanged, inpBnStundDatum.TextChanged, inpBnKautionDatum.TextChanged, inpBnBefristungsDatum.TextChanged
        ' sucht den Feldnamen raus 'Name des Steuerelements
        ' sucht die Position in der BnData-Datatable 
        ' schreibt die Info an die Position aus BnData wenn BN-Jahr Feld Leer ist -> ansonten Mietjahr = Mietjahr
        ' schmeißt alle evlt.Terminerinnerungen raus
        If InWechsel Or Not sender.Focused Then Exit Sub
        Dim spName As String
        Try
            ' sender is Object, so Text, name and SelectAll are resolved at run time.
            If (sender.Text = "0" Or sender.Text.Length = 0) Then
                spName = sender.name
                ' Strips the three-letter "inp" prefix, e.g. "inpBnKautionDatum" becomes
                ' "BnKautionDatum"; each handled control must be named "inp" plus the exact BnData
                ' column name.
                spName = spName.Substring(3)
                ' 30.12.1899 is the OLE Automation zero date and marks "no date" throughout this
                ' form; an empty field or "0" writes it and saves it immediately.
                BnData.Rows(DataPositionBn).Item(spName) = CDate("30.12.1899")

                ' aktualisiere die geänderten Daten in AbcStamm und Datatable
                Me.BindingContext(BnData).EndCurrentEdit()

                ' Datenbank update der Daten
                Me.BnCon.update()

                ' wenn Feld leer ist wird der Textbereich markiert
                sender.SelectAll()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in inpDatumsFelderEmptyString"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub inpBnBefristungsDatum_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpBnBefristungsDatum.Validated
        ' Bestandnehmer Daten, wir vergleichen  das aktuelle Datum aus dem Eingabefeld mit dem aus der ENTER-Funktion gesicherten Datum
        ' durch den Vergleich kann -> Änderung in Adress-Abc und Objekt-Abc geändert werden 
        ' diese Funktion wurde als besondere einganbe für die Befristung bzw. Befristungsende gemacht
        ' um für die Bürokraft ein Eintrag in die Terminverwaltung auf zu schreiben -> obwohl er es eigentlich löschen möchte 

        If Not (IsDate(inpBnBefristungsDatum.Text)) And inpBnBefristungsDatum.Text <> "0" Then
            ' kein gültiges Datum eingegeben -> keine Änderung
            Exit Sub
        End If

        ' Starts at the sentinel so that "0" flows through as a cleared date.
        Dim BefristungsDatum As Date = "30.12.1899"

        ' das Datum aus dem Eingabefeld wird gesichert, zum Vergleich
        If IsDate(inpBnBefristungsDatum.Text) Then BefristungsDatum = inpBnBefristungsDatum.Text

        ' Daten evtl. anpassen
        If (BefristungsDatum = curBefristDatum) Then Exit Sub
        Try

            ' Any real date compares greater than the sentinel, so this branch means a date
            ' existed before and the field is now cleared or "0".
            If curBefristDatum > "30.12.1899" And BefristungsDatum = "30.12.1899" Then
                ' sofern vorher ein Datum eingegeben wurde was ein besonders zu vergleich ist und gülitg, jetzt aber kein Datum eingegeben wurde so schreibe wir ein leeres Datum
                ' anschließend wird das Datum dann noch nicht als termin geschrieben sondern diese Funktion entfernt dann ein evtl. gesetztes Datum
                If MsgBox("Wollen Sie den Termin aus der Terminverwaltung löschen, dann bestätigen Sie bitte mit 'JA'.", MsgBoxStyle.Exclamation + vbYesNo, "Terminänderung") = MsgBoxResult.No Then
                    Exit Sub
                End If
            ElseIf curBefristDatum > "30.12.1899" Then
                If MsgBox("Wollen Sie auch das Datum in der Terminverwaltung abändern, dann bestätigen Sie bitte mit 'JA'.", MsgBoxStyle.Exclamation + vbYesNo, "Terminänderung") = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            'Termin eintragen
            TerminSpeichern(BefristungsDatum.ToShortDateString, "Befristungs-Ende", "Befristungs-Ende des Bestandnehmers: ")

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in inpBnBefristungsDatum_Validated"
            err.VbStandardFehler(ex)
        Finally
            ' Finally also runs after the Exit Sub on a "No" answer, so the new date becomes the
            ' comparison value even when the reminder is left alone; a second validation without
            ' re-entering the field will not ask again.
            curBefristDatum = BefristungsDatum
        End Try
    End Sub

    Public Overrides Sub tscmdDokuVerwaltung(ByVal sender As Object, ByVal e As System.EventArgs)
        'Übernahmemöglichkeit von Daten in die Dokuverwaltung
        Dim HauptMenu As MenuStrip
        If IsNothing(Me.ParentForm) Then Exit Sub
        HauptMenu = Me.GetHauptbildProgrammeMenu
        If IsNothing(HauptMenu) Then Exit Sub

        Info.HeNummer = 0
        Info.AdressNummer = 0
        Info.ObjektNummer = CInt(SelObjNr.Text)
        Info.BeNummer = CInt(SelBeNr.Text)
        ' Only on tabs whose caption starts with "BN" is the tenant number passed; elsewhere 0 is
        ' sent.
        If Strings.Left(TabControl.TabPages(TabControl.SelectedIndex).Text, 2) = "BN" Then
            Info.BnNummer = CInt(SelBnNr.Text)
        Else
            Info.BnNummer = 0
        End If
        ' The tag is set before the click so the handler of menu item 1 can see it was called from
        ' this form; this depends on that item's position in the menu.
        HauptMenu.Items(1).Tag = "Stammaufruf"
        HauptMenu.Items(1).PerformClick()
    End Sub

    Private Function GetHauptbildProgrammeMenu() As MenuStrip
        Dim c As Windows.Forms.Control
        Dim frm As Windows.Forms.Form
        Dim hauptMenu As MenuStrip

        Try
            hauptMenu = Nothing
            frm = Me.ParentForm
            ' Only the parent form's top-level controls are searched; Nothing is returned when no
            ' "mnuProgramme" exists, and the caller then exits.
            For Each c In frm.Controls
                If (c.Name = "mnuProgramme") Then
                    hauptMenu = c
                    Exit For
                End If
            Next
            GetHauptbildProgrammeMenu = hauptMenu
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in GetHauptbildProgrammeMenu"
            err.VbStandardFehler(ex)
            GetHauptbildProgrammeMenu = Nothing
        End Try
    End Function

    Public Overrides Sub tscmdTerminVerwaltung(ByVal sender As Object, ByVal e As System.EventArgs)
        'Übernahmemöglichkeit von Daten in die Teminverwaltung
        Dim myKennung As String = funktionen.FormatObjBeBn(CInt(SelObjNr.Text), CInt(SelBeNr.Text), CInt(SelBnNr.Text), "-", 0) & " / " & Me.lblAdressenObjekt.AdressName
        Dim bOutlook As Boolean = funktionen.OutlookSyncActive(Me.Info)
        Dim speicherPfad As String = ""
        ' A temp path is only needed when Outlook sync is active.
        If bOutlook Then speicherPfad = funktionen.GetTempSpacePfadEndsWBackslash(Me.Info.HvDbPfadMand, True)
        ' The reminder list is reloaded only when an entry was actually created.
        If renvaZo.TerminVerwalter.TerminVonExternErstellen(myKennung, Me.Info, bOutlook, speicherPfad, Me.lblAdressenObjekt.AdressNummer) Then LoadTerminverwaltung()
    End Sub

#End Region

    Public Overrides Sub tscmdAnrufliste_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Public Overrides Sub tsMenuItemNeuerAnruf_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim frmAnruf As quariRa.frmAnruflisten = New quariRa.frmAnruflisten
            frmAnruf.bNeuerAnruf = True
            frmAnruf.init(Me.Info, Me.BnData.Rows(Me.DataPositionBn).Item("AdrNr"), quariRa.frmAnruflisten.AufrufArt.BeBn, -1)
            frmAnruf.ShowDialog()
            frmAnruf.Dispose()
            frmAnruf = Nothing
            ' Only a new call refreshes the call-list indicator; managing calls does not.
            Me.CheckAnruflisten()
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in tsMenuItemNeuerAnruf_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tsMenuItemAnrufeVerwalten_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim frmAnruf As quariRa.frmAnruflisten = New quariRa.frmAnruflisten
            frmAnruf.bNeuerAnruf = False
            frmAnruf.init(Me.Info, Me.BnData.Rows(Me.DataPositionBn).Item("AdrNr"), quariRa.frmAnruflisten.AufrufArt.BeBn, -1)
            frmAnruf.ShowDialog()
            frmAnruf.Dispose()
            frmAnruf = Nothing
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in tsMenuItemAnrufeVerwalten_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub inpBnKautionDatum_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpBnKautionDatum.Validated
        ' Bestandnehmer Daten, wir vergleichen  das aktuelle Datum aus dem Eingabefeld mit dem aus der ENTER-Funktion gesicherten Datum
        ' durch den Vergleich kann -> Änderung in Adress-Abc und Objekt-Abc geändert werden 
        ' diese Funktion wurde als besondere einganbe für die Kaution gemacht
        ' um für die Bürokraft ein Eintrag in die Terminverwaltung auf zu schreiben -> obwohl er es eigentlich löschen möchte 

        If Not (IsDate(inpBnKautionDatum.Text)) And inpBnKautionDatum.Text <> "0" Then
            ' kein gültiges Datum eingegeben -> keine Änderung
            Exit Sub
        End If

        Dim KautionDatum As Date = "30.12.1899"

        ' das Datum aus dem Eingabefeld wird gesichert, zum Vergleich
        If IsDate(inpBnKautionDatum.Text) Then KautionDatum = inpBnKautionDatum.Text

        ' Daten evtl. anpassen
        If (KautionDatum = curKautionDatum) Then Exit Sub
        Try

            ' Same rules as the fixed-term end date: cleared asks to delete, changed asks to
            ' update, newly set writes without asking.
            If curKautionDatum > "30.12.1899" And KautionDatum = "30.12.1899" Then
                ' sofern vorher ein Datum eingegeben wurde was ein besonders zu vergleich ist und gülitg, jetzt aber kein Datum eingegeben wurde so schreibe wir ein leeres Datum
                ' anschließend wird das Datum dann noch nicht als termin geschrieben sondern diese Funktion entfernt dann ein evtl. gesetztes Datum
                If MsgBox("Wollen Sie den Termin aus der Terminverwaltung löschen, dann bestätigen Sie bitte mit 'JA'.", MsgBoxStyle.Exclamation + vbYesNo, "Terminänderung") = MsgBoxResult.No Then
                    Exit Sub
                End If
            ElseIf curKautionDatum > "30.12.1899" Then
                If MsgBox("Wollen Sie auch das Datum in der Terminverwaltung abändern, dann bestätigen Sie bitte mit 'JA'.", MsgBoxStyle.Exclamation + vbYesNo, "Terminänderung") = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            'Termin eintragen
            TerminSpeichern(KautionDatum.ToShortDateString, "Kaution", "Kaution des Bestandnehmers: ")

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in inpBnKautionDatum_Validated"
            err.VbStandardFehler(ex)
        Finally
            ' Runs after a "No" answer too, so the reminder is not offered again for the same
            ' value.
            curKautionDatum = KautionDatum
        End Try
    End Sub

    Private Sub mnuHeizkosten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHeizkosten.Click
        ' sicht nach ob für das Objekt in dem der Bestandnehmer wohnt ein Heizkosten-Firma im Objekt-ABC angelegt ist
        ' wenn ja dann wird das kostenblatt dafür angelegt 
        Dim frmHeizkosten As New frmBnHeizkostenVerrech
        Info.ObjektNummer = CInt(SelObjNr.Text)
        Info.BeNummer = CInt(SelBeNr.Text)
        Info.BnNummer = CInt(SelBnNr.Text)
        frmHeizkosten.init(Info)
        frmHeizkosten.ShowDialog()
        frmHeizkosten.Dispose()
    End Sub

    Private Sub HeizkostenVerrechner()
        'sucht nach Heizkostenfirmen um dadurch festzustellen ob Menue-Punkt zur Verrechnung geöffnet werden kann
        Dim result As DataTable
        Dim myCon As New hvwDBConNET
        Try
            myCon.pfad = Info.HvDbPfadMand
            ' CInt makes sure only an integer is concatenated into the SQL text; a non-numeric
            ' selection throws and leaves the menu state unchanged.
            result = myCon.abfrageAusführen("SELECT ObjHZObjNr FROM ObjHZLieferanten WHERE ObjHZObjNr = " & CInt(SelObjNr.Text))
            If result.Rows.Count = 0 Then
                Me.mnuHeizkosten.Enabled = False
                mnuHeizkosten.ToolTipText = "Für dieses Objekt wurde noch keine Heizkosten-Firma angelegt. Öffnen Sie hierfür das Formular 'Objekt-Stamm' und wechseln auf die letzte Registerkarte 'Heizung' um einen Heizkosten-Verrechner anzulegen."
            Else
                ' Even with a heating-cost firm, the menu is enabled only with full access.
                Me.mnuHeizkosten.Enabled = (Info.Zugriffsrecht.BeBnStamm = Berechtigung.Vollzugriff)
                mnuHeizkosten.ToolTipText = ""
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in HeizkostenVerrechner"
            err.VbStandardFehler(ex)
        Finally
            myCon.schließen()
        End Try
    End Sub

    Private Sub mnuSubBn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSubBn.Click
        Dim frmSubBn As New hvwSubBnVerwaltung.frmSubBnStamm
        frmSubBn.addNew = True
        frmSubBn.Info = Me.Info
        ' DataPosition auf neue Sub-Bestandnehmer Stammdaten setzen und anzeigen
        Info.ObjektNummer = CInt(SelObjNr.Text)
        Info.BeNummer = CInt(SelBeNr.Text)
        Info.BnNummer = CInt(SelBnNr.Text)
        frmSubBn.Show()
    End Sub

    Private Sub inpEzErwuenschtAm_TextChanged(sender As Object, e As EventArgs) Handles inpEzErwuenschtAm.TextChanged
        'Textfeld von 0-31
        If (Me.inpEzErwuenschtAm.Text = String.Empty) Then Exit Sub
        Dim result As Integer
        ' Non-numeric text is replaced by "0" without a message; setting Text raises TextChanged
        ' again, and "0" then passes.
        If Not Integer.TryParse(Me.inpEzErwuenschtAm.Text, result) Then
            Me.inpEzErwuenschtAm.Text = "0"
        Else
            'Ist eine Zahl:
            If (result < 0 Or result > 31) Then
                Me.inpEzErwuenschtAm.Text = "0"
                Me.Info.NotifyService.ShowBalloonTip(3000, "Fehler", "Tageswert darf nur von 0 bis 31 sein. (0 = Standartwert für Einzüge)", Windows.Forms.ToolTipIcon.Warning)
            End If
        End If
    End Sub

    Private Function AnschriftIstGleich(AdrNr As Integer) As Boolean
        Try
            Dim Anschrift As String = Me.Adresse.getAnschriftVergleich(AdrNr, True)
            If (Anschrift.Length = 0) Then Return False
            ' Lines map as 0 street, 1 nation, 2 zip, 3 city, matching the object columns below;
            ' fewer than eight lines raises an exception, which is caught and treated as not
            ' equal.
            Dim Zeilen() As String = Anschrift.Split({Environment.NewLine}, System.StringSplitOptions.None)
            For i = 0 To 7
                ' The "DBNULL" marker is turned into an empty string so it can equal an empty
                ' object field.
                If (Zeilen(i) = "DBNULL") Then Zeilen(i) = ""
            Next
            Dim plz As Integer
            ' A non-numeric zip compares as 0.
            If (Int32.TryParse(Zeilen(2), plz) = False) Then plz = 0
            If (OoData.Rows(0).Item("ObjAnschrift") = Zeilen(0) And OoData.Rows(0).Item("ObjPlz") = plz) And (OoData.Rows(0).Item("ObjOrt") = Zeilen(3)) And (OoData.Rows(0).Item("ObjNationalitätSymb") = Zeilen(1)) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in AnschriftIstGleich"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    Private Sub AdressAenderung()
        ' wenn die Ziel-AdressNummer eingetragen wurde 
        ' und evtl. geändert bzw. neu eingetragen wurde 
        ' und wenn die Anschrift im Objekt-ABc geändert bzw. geschrieben wurde
        ' so wird der AdressNummer im Adress-ABC die Anschrift zugeordnet

        Dim AdrNr As Integer = -1
        Dim myString As String
        Dim adrData As DataTable
        Dim myAnschrift As String

        ' Daten in BnData holen -> evtl. wurde es durch Funktion aktualisiert und noch nicht gelesen
        If IsDBNull(BnData.Rows(DataPositionBn).Item("AdrNr")) Then Exit Sub
        If Int32.TryParse(CInt(BnData.Rows(DataPositionBn).Item("AdrNr")).ToString, AdrNr) = False Then Exit Sub
        ' Zero or negative means no address is linked, so nothing is synchronised.
        If AdrNr <= 0 Then Exit Sub

        Dim myCon As New hvwDBConNET
        myCon.pfad = Info.HvDbPfadMand

        Try
            ' Built in the same order and with the same line breaks as getAnschriftVergleich(...,
            ' True) output (street, nation, zip, city, each ending in CrLf), because the two
            ' strings are compared with Equals.
            myAnschrift = OoData.Rows(0).Item("ObjAnschrift") & vbCrLf & OoData.Rows(0).Item("ObjNationalitätSymb") & vbCrLf & OoData.Rows(0).Item("ObjPlz") & vbCrLf & OoData.Rows(0).Item("ObjOrt") & vbCrLf
            ' Skipped while switching records so navigation alone never rewrites the address
            ' register.
            If (Not IsNothing(Me.Adresse) And Not Me.InWechsel) Then
                Dim AnschriftBe As String = Me.Adresse.getAnschriftVergleich(AdrNr, True)
                If (Not AnschriftBe.Equals(myAnschrift)) Then
                    myString = "SELECT ADRNummer, ADRStrasse, ADRNation, ADRPLZ, ADROrt FROM AdressStamm WHERE ADRNummer = " & AdrNr & " ORDER BY ADRNummer;"
                    adrData = myCon.abfrageAusführen(myString)

                    ' Anschrift evtl. anpassen
                    adrData.Rows(0).Item("ADRStrasse") = OoData.Rows(0).Item("ObjAnschrift")
                    adrData.Rows(0).Item("ADRNation") = OoData.Rows(0).Item("ObjNationalitätSymb")
                    adrData.Rows(0).Item("ADRPLZ") = OoData.Rows(0).Item("ObjPlz")
                    adrData.Rows(0).Item("ADROrt") = OoData.Rows(0).Item("ObjOrt")

                    ' aktualisiere die geänderten Daten in AbcStamm und Datatable
                    Me.BindingContext(adrData).EndCurrentEdit()

                    'Datenbank update der Daten
                    myCon.update()

                    System.Windows.Forms.Application.DoEvents()

                    'Datatable in Adressstamm aufrufen
                    Me.Adresse.RefreshDataTable()

                    Dim beAnschrift As String = Me.getBeAnschrift()
                    Dim adrAnschrift As String = Me.Adresse.getAnschriftVergleich(AdrNr, False)
                    If (Not adrAnschrift.Equals(beAnschrift)) Then  'In Adresse hat dann die Beanschrift, da weicht es dann (vermutlich ) ab 
                        Me.Adresse.EditAnschriftBeBn(AdrNr, beAnschrift)
                    End If

                    ' The label takes the address number from the period row, not from BnData.
                    Me.lblAdressenObjekt.AdressNummer = Me.BnPeriodeData.Rows(DataPositionBnPeriode).Item("AdrNr")
                End If
            End If

            myCon.schließen()
            myCon = Nothing
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in AdressAenderung"
            err.VbStandardFehler(ex)
            ' The connection is closed on both paths; the early exits above run before it is
            ' created.
            myCon.schließen()
            myCon = Nothing
        End Try
    End Sub
End Class
