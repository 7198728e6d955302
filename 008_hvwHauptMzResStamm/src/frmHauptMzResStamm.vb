Imports hvwZwInfo
Imports quariRa
Imports hvwDBCon

Public Class frmHauptMzResStamm

    ''' <summary>
    ''' Three separate connections each hold their own table: HmzCon serves the year rows shown in
    ''' the grid and their cell edits, HmzBearbCon serves the rows loaded only to add or delete a
    ''' year, and ObjCon serves the object list that drives navigation and the bound labels.
    ''' </summary>
    Private HmzCon As New hvwDBConNET
    Private HmzData As DataTable
    Private HmzBearbCon As New hvwDBConNET
    Private HmzBearbData As DataTable
    Private ObjCon As New hvwDBConNET
    Private ObjData As DataTable
    ''' <summary>
    ''' Index of the current object in ObjData. It is kept equal to the binding position after each
    ''' navigation or search, and every method that needs the current ObjNummer reads it.
    ''' </summary>
    Private DataPosition As Integer

    ''' <summary>
    ''' Object number held when SelObjNr gained focus. A failed search restores it, and Leave
    ''' compares against it to skip numbers that did not change.
    ''' </summary>
    Private altNr As Integer = 0
    ''' <summary>
    ''' Last year of the displayed ten-year window; 0 means no limit on the years shown.
    ''' </summary>
    Private SelectLetztesHmzJahr As Integer
    ''' <summary>
    ''' Set after a year is picked from the menu dialog, so the next Leave of the year field does
    ''' not save. It is cleared whenever the user enters that field.
    ''' </summary>
    Private JahrNichtSpeichern As Boolean = False
    'Für Auswahlhilfe
    Private ObjAuswahl As hvwAuswahlhilfen.frmObjekte

    ''' <summary>
    ''' Handles every visibility change as well as closing, so the three connections are closed
    ''' whenever the form is hidden, shown or closed.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        ObjCon.schließen()
        HmzCon.schließen()
        HmzBearbCon.schließen()
    End Sub
    Private Sub frm_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        ' On becoming visible, the number still in SelObjNr is looked up again so that the ObjData
        ' position and the grid match it.
        If Me.Visible Then
            DatenSatzSuchen()
        End If
    End Sub

    Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        MyBase.init(nf)
        'Für Fehlerbehandlung
        err.DllName = "hvwHauptMzResStamm"

    End Sub
    ''' <summary>
    ''' Setting Position to Rows.Count, one past the last index, is clamped by the currency manager
    ''' to the last row. Reading Position back gives the real index for DataPosition.
    ''' </summary>
    Overrides Sub tscmdLastDS_Click(sender As System.Object, e As System.EventArgs)
        Me.BindingContext.Item(ObjData).Position = ObjData.Rows.Count
        DataPosition = Me.BindingContext.Item(ObjData).Position
        DatenSatzÄndern()
    End Sub

    Overrides Sub tscmdFirstDS_Click(sender As System.Object, e As System.EventArgs)
        Me.BindingContext.Item(ObjData).Position = 0
        DataPosition = Me.BindingContext.Item(ObjData).Position
        DatenSatzÄndern()
    End Sub

    Overrides Sub tscmdPrevDS_Click(sender As System.Object, e As System.EventArgs)

        ' At the first row the currency manager keeps Position within range, so DataPosition is
        ' read back rather than computed.
        Me.BindingContext.Item(ObjData).Position -= 1
        DataPosition = Me.BindingContext.Item(ObjData).Position
        DatenSatzÄndern()
    End Sub

    Overrides Sub tscmdNextDS_Click(sender As System.Object, e As System.EventArgs)
        Me.BindingContext.Item(ObjData).Position += 1
        DataPosition = Me.BindingContext.Item(ObjData).Position
        DatenSatzÄndern()
    End Sub

    ''' <summary>
    ''' Loads every object ordered by ObjNummer. DatenSatzSuchen relies on this order, and
    ''' ObjLtztHmzresJahr feeds the bound year field.
    ''' </summary>
    Private Sub ObjSelect()
        Dim SQLString As String
        Try
            SQLString = "SELECT ObjNummer, ObjAnschrift, " & _
                              "ObjPlz, ObjOrt,ObjLtztHmzresJahr" & _
                        " from ObjDaten " & _
                       " ORDER BY ObjNummer "
            ObjData = ObjCon.abfrageAusführen(SQLString)

        Catch ex As Exception
            err.ProgrammName = "frmHauptMzResStamm, in ObjSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the grid with the current object's yearly rows between the two years inclusive and
    ''' shows the column totals in the labels. ObjData and DataPosition must already point at a
    ''' valid row.
    ''' </summary>
    Private Sub HmzSelect(ErstesHmzJahr As Integer, LetztesHmzJahr As Integer)
        Dim SQLString As String
        Dim ZeilenOhneEHB As String()
        Dim Jahr As Integer
        Dim Position As Integer
        Dim HmzOhneEHB As Decimal
        Dim VereinnEHB As Decimal
        Dim HmzMitEHB As Decimal
        Dim SumHmzOhneEHB As Decimal
        Dim SumVereinnEHB As Decimal
        Dim SumHmzMitEHB As Decimal
        Try
            SQLString = "SELECT * from ObjHmzResJahresSummen " & _
                              "WHERE HmzObjNr = " & ObjData.Rows.Item(DataPosition).Item("ObjNummer") & _
                              " AND HmzJahr BETWEEN " & ErstesHmzJahr & " AND " & LetztesHmzJahr & _
                        " ORDER BY HmzJahr "
            HmzData = HmzCon.abfrageAusführen(SQLString)

            'Ausrichtung rechts in grid
            colHmzMitEHB.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            colHmzOhneEHB.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            colVereinnEHB.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            'Wenn nicht gefunden dann alles löschen
            If HmzData.Rows.Count = 0 Then
                grdHmzJahre.Rows.Clear()
                lblSummeMit.Text = Format(0, "##,##0.00")
                lblSummeOhne.Text = Format(0, "##,##0.00")
                lblSummeVereinn.Text = Format(0, "##,##0.00")
                lblWährungKz.Text = "EUR"
            Else
                'gefunden füllen grdHmzJahre
                Position = 1
                'Mono meldet CellValueChanged auch beim Füllen des Grids
                Dim geladen As Boolean = FormGeladen
                ' FormGeladen is cleared while rows are added so the cell change handler ignores
                ' them, then restored to its previous value. A fill during load therefore leaves
                ' it False.
                FormGeladen = False
                grdHmzJahre.Rows.Clear()
                For Each dRow As DataRow In HmzData.Rows
                    Jahr = dRow("HmzJahr")
                    HmzOhneEHB = dRow("HmzHMZOhneEHB")
                    VereinnEHB = dRow("HmzVereinnEHB")
                    HmzMitEHB = HmzOhneEHB + VereinnEHB
                    ' Amounts for years before 2002 are divided by 13.7603 only for the totals;
                    ' the row itself shows the stored value. Example: 2001 with 137603 adds 10000
                    ' to the total, while 2002 with 137603 adds 137603.
                    If Jahr < 2002 Then
                        SumHmzOhneEHB = SumHmzOhneEHB + HmzOhneEHB / 13.7603
                        SumVereinnEHB = SumVereinnEHB + VereinnEHB / 13.7603
                    Else
                        SumHmzOhneEHB = SumHmzOhneEHB + HmzOhneEHB
                        SumVereinnEHB = SumVereinnEHB + VereinnEHB
                    End If
                    ZeilenOhneEHB = {Position, Format(Jahr, "0000"), Format(HmzOhneEHB, "##,##0.00"), _
                            Format(VereinnEHB, "##,##0.00"), Format(HmzMitEHB, "##,##0.00")}
                    grdHmzJahre.Rows.Add(ZeilenOhneEHB)
                    Position = Position + 1
                Next
                FormGeladen = geladen
                ' The total including EHB is built from the two summed columns instead of summing
                ' HmzMitEHB, so it gets the same division for years before 2002.
                SumHmzMitEHB = SumHmzOhneEHB + SumVereinnEHB
                ' Rows are ordered by HmzJahr, so scrolling to the last row brings the latest year
                ' into view.
                grdHmzJahre.FirstDisplayedScrollingRowIndex = grdHmzJahre.RowCount - 1
                lblSummeMit.Text = Format(SumHmzMitEHB, "##,##0.00")
                lblSummeOhne.Text = Format(SumHmzOhneEHB, "##,##0.00")
                lblSummeVereinn.Text = Format(SumVereinnEHB, "##,##0.00")
                lblWährungKz.Text = "EUR"
            End If


        Catch ex As Exception
            err.ProgrammName = "frmHauptMzResStamm, in HmzSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Binds the year field and the address labels to ObjData, so they follow the form's
    ''' BindingContext position for ObjData; this is why navigation sets that position. Clearing
    ''' first prevents a second binding on the same property when the method runs again.
    ''' </summary>
    Private Sub DataBindingSetzen()
        Try

            inpObjLtztHmzresJahr.DataBindings.Clear()
            inpObjLtztHmzresJahr.DataBindings.Add("Text", ObjData, "ObjLtztHmzresJahr")
            lblObjAnschrift.DataBindings.Clear()
            lblObjAnschrift.DataBindings.Add("Text", ObjData, "ObjAnschrift")
            lblOrt.DataBindings.Clear()
            lblOrt.DataBindings.Add("Text", ObjData, "ObjOrt")
            lblPlz.DataBindings.Clear()
            lblPlz.DataBindings.Add("Text", ObjData, "ObjPlz")


        Catch ex As Exception
            err.ProgrammName = "frmHauptMzResStamm, in DataBindingSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the number typed in SelObjNr through a view sorted by ObjNummer. The index returned
    ''' by Find is used directly as the ObjData row index and binding position. This matches only
    ''' because ObjSelect returns the rows in the same ObjNummer order.
    ''' </summary>
    Private Sub DatenSatzSuchen()
        Dim dv As DataView
        Dim i As Integer
        Try
            dv = New DataView(ObjData)
            dv.Sort = "ObjNummer"
            i = dv.Find(SelObjNr.Text)
            If i < 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", _
                    "Es wurde kein Datensatz mit dieser Kundennummer gefunden. Es wird nun der vorherige Datensatz angezeigt.", _
                                         ToolTipIcon.Info)
                ' When nothing is found, the number from when the field was entered is put back.
                ' The position and the grid stay on the previous object.
                SelObjNr.Text = altNr
            Else
                Me.BindingContext.Item(ObjData).Position = i
                DataPosition = i
                DatenSatzÄndern()
            End If
            dv = Nothing
        Catch ex As Exception
            err.ProgrammName = "frmHauptMzResStamm, in DatenSatzSuchen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the view for the object at DataPosition. It writes the object's number into
    ''' SelObjNr, reads the last year from the bound field and reloads the grid for a window of up
    ''' to ten years. Example: a last year of 2020 gives 2011 to 2020, and 0 gives 0 to 2099, so all
    ''' rows appear.
    ''' </summary>
    Private Sub DatenSatzÄndern()
        Dim ErstesHmzJahr As Integer
        Dim LetztesHmzJahr As Integer
        Try
            'Datenbindings die von Postion abhängig sind, aktualisieren
            SelObjNr.Text = ObjData.Rows.Item(DataPosition).Item("ObjNummer")
            ' The field's text comes either from the ObjLtztHmzresJahr binding or from
            ' JahrAuswahl, and it is converted implicitly to Integer.
            SelectLetztesHmzJahr = inpObjLtztHmzresJahr.Text
            If SelectLetztesHmzJahr = 0 Then
                ErstesHmzJahr = 0
                LetztesHmzJahr = 2099
            Else
                ErstesHmzJahr = SelectLetztesHmzJahr - 10 + 1
                LetztesHmzJahr = SelectLetztesHmzJahr
            End If
            HmzSelect(ErstesHmzJahr, LetztesHmzJahr)
        Catch ex As Exception
            err.ProgrammName = "frmHauptMzResStamm, in DatenSatzÄndern"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' The connection paths must be set before ObjSelect. ObjSelect, DataBindingSetzen and
    ''' DatenSatzÄndern must run in this order, because each one reads what the previous one
    ''' prepared: first ObjData, then the bound year field.
    ''' </summary>
    Private Sub frmHauptMzResStamm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            'Menübar ausblenden
            setMenu(False)
            'Hinzufügen und löschen können freigeschaltet sein
            SetToolstrip("1,2,8,9,10,11,14,15,17,18,", "8,9,14,15,17,18,")
            'Auswahlhilfe menü in Menübar
            'Auswahlhilfe Objekte
            addMenuBarItem("AuswahlHilfe", "Auswahlhilfe (F2)", "")
            'Menubar Jahreauswahl Letztes HMZ-Jahr
            addMenuBarItem("mnuLetztesHmzAuswahl", "Letztes Hmz-Jahr auswählen", "")
            AddHandler MenuBar.Items("AuswahlHilfe").Click, AddressOf ObjAuswahlhilfe_Click
            AddHandler MenuBar.Items("mnuLetztesHmzAuswahl").Click, Sub() JahrAuswahl()
            'Toolbar
            'Jahre hinzufügen und löschen
            AddHandler tscmdNeu.Click, Sub() NeuZeile()
            AddHandler tscmdLoeschen.Click, Sub() LöschZeile()
            'Maximale Länge der Objektnummer
            SelObjNr.MaxWert = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength
            tscmdNeu.ToolTipText = "Neue Jahreszeile hinzufügen"
            tscmdLoeschen.ToolTipText = "Jahreszeile löschen"
            'Druck gibt es nicht deshalb auch Print und Export ausblenden
            tsAuswahl.Visible = False
            tscmdPeriode.Visible = False
            tscmdSpeichern.Visible = False
            HmzCon.pfad = Info.HvDbPfadMand
            HmzBearbCon.pfad = Info.HvDbPfadMand
            ObjCon.pfad = Info.HvDbPfadMand
            ObjSelect()
            DataBindingSetzen()
            DatenSatzÄndern()

            'Wenn Nur Leserechte
            If Info.Zugriffsrecht.HauptMietzinsRes = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                ' With read-only access, the year selection menu item is disabled in addition to
                ' the form-wide read-only setting.
                funktionen.nurLesen(Me)
                MenuBar.Items("mnuLetztesHmzAuswahl").Enabled = False
            End If
            ' Only from this point on does the cell change handler write grid edits to the
            ' database.
            FormGeladen = True
        Catch ex As Exception
            err.ProgrammName = "frmHauptMzResStamm, in FormLoad"
            err.VbStandardFehler(ex)
            ' If loading fails, the form is closed and disposed after the error is reported.
            Me.Close()
            Me.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a year, checks that the current object has no row for it, then inserts a row with
    ''' both amounts set to 0 and reloads the grid. A year of 0 from the dialog is treated as no
    ''' selection.
    ''' </summary>
    Private Sub NeuZeile()
        Dim FrmJahr As frmJahrHinzufügen
        Dim neJahr As Integer
        Dim dView As DataView
        Dim dRow As DataRow
        Dim i As Integer

        Try
            FrmJahr = New frmJahrHinzufügen
            FrmJahr.ScaleFaktor = Info.ScaleFaktor
            FrmJahr.ShowDialog()
            neJahr = FrmJahr.AuswahlJahr
            FrmJahr.Dispose()
            If neJahr = 0 Then
                Exit Sub
            End If
            ' All rows of the object are loaded, not only the displayed window, so a duplicate is
            ' found even outside the years shown.
            HmzBearbData = HmzBearbCon.abfrageAusführen("SELECT * from ObjHmzResJahresSummen " & _
                              "WHERE HmzObjNr = " & ObjData.Rows.Item(DataPosition).Item("ObjNummer"))
            dView = New DataView(HmzBearbData)
            dView.Sort = "HmzJahr"
            ' Find on the view sorted by HmzJahr returns -1 when the year is absent, and only in
            ' that case is a row inserted.
            i = dView.Find(neJahr)
            If i >= 0 Then
                ' Jahr wurde gefunden es kann nicht hinzugefügt werden
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", _
                  "Eine Zeile für dieses Jahr ist für dieses Objekt bereits vorhanden.", _
                                         ToolTipIcon.Error)
            Else
                dRow = HmzBearbData.NewRow()
                With dRow
                    .Item("HmzObjNr") = ObjData.Rows.Item(DataPosition).Item("ObjNummer")
                    .Item("HmzJahr") = neJahr
                    .Item("HmzHMZOhneEHB") = 0
                    .Item("HmzVereinnEHB") = 0
                End With
                HmzBearbData.Rows.Add(dRow)
                Me.BindingContext.Item(HmzBearbData).EndCurrentEdit()
                ' After the new row is committed, HmzBearbCon.update() is called to store it.
                ' DatenSatzÄndern then reloads HmzData, so the grid shows the row if its year lies
                ' inside the window.
                HmzBearbCon.update()
                Info.NotifyService.ShowBalloonTip(5000, "Erfolg", _
                    "Die Jahreszeile für das Jahr " & neJahr & " wurde erfolgreich hinzugefügt.", _
                                         ToolTipIcon.Info)
                DatenSatzÄndern()
            End If
            dView = Nothing
        Catch ex As Exception
            err.ProgrammName = "frmHauptMzResStamm, in NeuZeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Queries the object's row for the chosen year. Only the first returned row is deleted, handed
    ''' to HmzBearbCon.update(), and the grid is then reloaded.
    ''' </summary>
    Private Sub LöschZeile()
        Dim FrmJahrLö As frmJahrLöschen
        Dim lösJahr As Integer
        Dim SQLString As String
        Try
            FrmJahrLö = New frmJahrLöschen
            FrmJahrLö.ScaleFaktor = Info.ScaleFaktor
            FrmJahrLö.ShowDialog()
            lösJahr = FrmJahrLö.AuswahlJahr
            FrmJahrLö.Dispose()
            If lösJahr = 0 Then
                Exit Sub
            End If
            SQLString = "SELECT * from ObjHmzResJahresSummen " & _
                              "WHERE HmzObjNr = " & ObjData.Rows.Item(DataPosition).Item("ObjNummer") & _
                         " AND HmzJahr = " & lösJahr
            HmzBearbData = HmzBearbCon.abfrageAusführen(SQLString)
            If HmzBearbData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", _
                       "Eine Zeile für dieses Jahr ist für dieses Objekt nicht vorhanden.", _
                                              ToolTipIcon.Error)
            Else
                HmzBearbData.Rows(0).Delete()
                Me.BindingContext.Item(HmzBearbData).EndCurrentEdit()
                HmzBearbCon.update()
                Info.NotifyService.ShowBalloonTip(5000, "Erfolg", _
                   "Die Jahreszeile für das Jahr " & lösJahr & " wurde erfolgreich gelöscht.", _
                                        ToolTipIcon.Info)
                DatenSatzÄndern()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHauptMzResStamm, in LöschZeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the year dialog preset with the current last year and writes its result into the bound
    ''' field. JahrNichtSpeichern is set before the field changes, so leaving the field later does
    ''' not call ObjCon.update(); the value only moves the displayed window.
    ''' </summary>
    Private Sub JahrAuswahl()
        Dim frmSelJahr As frmJahrÄndern
        Try
            frmSelJahr = New frmJahrÄndern
            frmSelJahr.AuswahlJahr = SelectLetztesHmzJahr
            frmSelJahr.ScaleFaktor = Info.ScaleFaktor
            frmSelJahr.ShowDialog()
            JahrNichtSpeichern = True
            SelectLetztesHmzJahr = frmSelJahr.AuswahlJahr

            inpObjLtztHmzresJahr.Text = SelectLetztesHmzJahr
            frmSelJahr.Dispose()
            DatenSatzÄndern()
        Catch ex As Exception
            err.ProgrammName = "frmHauptMzResStamm, in Jahrauswahl"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The number chosen in the object selection dialog goes into SelObjNr and is looked up through
    ''' DatenSatzSuchen, which restores altNr if the number is not found.
    ''' </summary>
    Private Sub ObjAuswahlhilfe_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ObjAuswahl = New hvwAuswahlhilfen.frmObjekte
            ObjAuswahl.init(Info, True, 0, 0)
            ObjAuswahl.ShowDialog()
            SelObjNr.Text = ObjAuswahl.ausgewählteNummer
            ObjAuswahl.Dispose()
            DatenSatzSuchen()
        Catch ex As Exception
            err.ProgrammName = "frmHauptMzResStamm, in AuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Remembers the number before editing, so Leave can detect a change and DatenSatzSuchen can
    ''' put it back.
    ''' </summary>
    Private Sub SelObjNr_Enter(sender As System.Object, e As System.EventArgs) Handles SelObjNr.Enter
        altNr = SelObjNr.Text

    End Sub

    Private Sub SelObjNr_Leave(sender As System.Object, e As System.EventArgs) Handles SelObjNr.Leave
        'Mono gibt den Fokus am Ende jeder Grid-Eingabe kurz an dieses Feld: neu gesucht wird nur eine geänderte Nummer
        If SelObjNr.Text <> CStr(altNr) Then DatenSatzSuchen()

    End Sub

    Private Sub inpObjLtztHmzresJahr_Enter(sender As System.Object, e As System.EventArgs) Handles inpObjLtztHmzresJahr.Enter
        JahrNichtSpeichern = False
    End Sub


    ''' <summary>
    ''' Commits the bound year to ObjData, saves it through ObjCon and reloads the grid for the new
    ''' window, unless the value came from JahrAuswahl.
    ''' </summary>
    Private Sub inpObjLtztHmzresJahr_Leave(sender As System.Object, e As System.EventArgs) Handles inpObjLtztHmzresJahr.Leave
        If JahrNichtSpeichern Then Exit Sub

        Me.BindingContext.Item(ObjData).EndCurrentEdit()
        ObjCon.update()
        DatenSatzÄndern()
    End Sub

    ''' <summary>
    ''' Writes an edited amount back to HmzData and the database. It is skipped while FormGeladen is
    ''' False, which covers the fills done by HmzSelect and the time before loading finishes.
    ''' </summary>
    Private Sub grdBnKontobewegungen_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles grdHmzJahre.CellValueChanged
        Dim zeile As Integer
        Try
            If FormGeladen = False Then Exit Sub

            'Gucken ob Wert in Feldern ist (nur Entertaste) gibt einen Fehler sonst
            If Not IsNumeric(grdHmzJahre.CurrentRow.Cells(colHmzOhneEHB.Name).Value) Then
                Exit Sub
            End If
            If Not IsNumeric(grdHmzJahre.CurrentRow.Cells(colVereinnEHB.Name).Value) Then
                Exit Sub
            End If
            ' The Position column maps the grid row to HmzData; for example, the row with Position
            ' 3 is HmzData.Rows(2).
            zeile = grdHmzJahre.CurrentRow.Cells(colPosition.Name).Value

            ' Übernehmen der Daten in das DataTable
            HmzData.Rows(zeile - 1)("HmzHMZOhneEHB") = grdHmzJahre.CurrentRow.Cells(colHmzOhneEHB.Name).Value
            HmzData.Rows(zeile - 1)("HmzVereinnEHB") = grdHmzJahre.CurrentRow.Cells(colVereinnEHB.Name).Value
            Me.BindingContext.Item(HmzData).EndCurrentEdit()
            ' DatenSatzÄndern clears and refills the grid, so running it inside this handler would
            ' remove the row still being edited. Until it runs, the HmzMitEHB cell and the totals
            ' still show the old values.
            HmzCon.update()

            'Summe & Co neu setzen, erst wenn das Grid die Eingabe abgeschlossen hat
            BeginInvoke(New MethodInvoker(AddressOf DatenSatzÄndern))

        Catch ex As Exception
            err.ProgrammName = "frmHauptMzResStamm, in CellValueChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing happens on each keystroke; the year is committed and saved only in the Leave
    ''' handler.
    ''' </summary>
    Private Sub inpObjLtztHmzresJahr_TextChanged(sender As System.Object, e As System.EventArgs) Handles inpObjLtztHmzresJahr.TextChanged
        'Eigentlich reicht Enter aus & Druck auf Entertaste

    End Sub

End Class
