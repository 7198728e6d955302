' Drives the recalculation ("Neukalkulation") mode of the grdVorschr grid, the editing of the
' twenty free-use texts of the current record, the saving of a Termine entry for the current
' BnData row, and a few toolbar handlers of frmBeStamm. Choosing a mode in CheckDropDownItem sets
' bEditMode, checks one menu item, sets column colours and read-only flags, writes start and end
' dates into every row and swaps the toolbar into recalculation state. tsVoNeukalk_Click then
' passes each row to NeuKalkToDB, and tsVoNeuKalkAbbr_Click undoes the mode. The free-use texts
' are pivoted from BeFreiVerwData into the single-row table localBeFreiVerwData for binding, and
' are mapped back whenever a bound TextBox loses focus.
Imports hvwDBCon
Imports quariRa
Imports AuswahlObjBeBn
Imports hvwZwInfo
Imports hvwAllgError


Partial Public Class frmBeStamm
    Inherits quariRa.hvwStandardForm

#Region "Menu Objekt/Bewirtschafter ausgeben"

#Region "Sub Berechnung"


    ''' <summary>
    ''' Setzt die gewählte Art der Neukalkulation der Vorschreibung und bereitet das Grid vor
    ''' </summary>
    ''' <param name="Kennz"></param>
    ''' <remarks></remarks>
    Private Sub CheckDropDownItem(ByVal Kennz As Integer)
        'Einblendung der Vo-Toolstrips unterbinden
        bEditMode = True

        'Alle Haken zu Beginn entfernen
        For Each miItem As ToolStripMenuItem In tsVoNeuKalkDD.DropDownItems
            ' Every drop-down item is unchecked first, so after the Select Case at most the item
            ' for Kennz is checked; a Kennz outside 0 to 2 leaves none checked.
            miItem.Checked = False
        Next
        'Kennz: 0 - Kalkulation ohne Ende Datum, 1 - Kalkulation mit Ende Datum, 2 - Rollung
        Select Case Kennz
            Case 0
                Me.KalkulationOHNEEndeDatumToolStripMenuItem.Checked = True
                Me.tsVoNeuKalkDD.Text = KalkulationOHNEEndeDatumToolStripMenuItem.Text
            Case 1
                Me.KalkulationMITEndeDatumToolStripMenuItem.Checked = True
                Me.tsVoNeuKalkDD.Text = KalkulationMITEndeDatumToolStripMenuItem.Text
            Case 2
                Me.RollungToolStripMenuItem.Checked = True
                Me.tsVoNeuKalkDD.Text = RollungToolStripMenuItem.Text
        End Select

        'Spalten ausreichend scrollen
        grdVorschr.FirstDisplayedScrollingColumnIndex = grdVorschr.Columns.Count - 1

        ' EditGridAnsicht must run after the Checked flags are set above: its case 0 reads
        ' KalkulationOHNEEndeDatumToolStripMenuItem.Checked to decide whether the amount and
        ' zero-setting columns become editable.
        EditGridAnsicht(Kennz)
        EditDatumInGrid(Kennz)

        ' Puts the toolbar into recalculation state and disables the split and from/to menu
        ' entries while a mode is active.
        EditVoToolStrip(True)
        mnuTeilungAufheben.Enabled = False
        mnuVoTeilen.Enabled = False
        mnuVonBis1.Enabled = False
        mnuVonBis2.Enabled = False

        ' Only the mode without an end date unlocks rate-payment rows; the other modes leave their
        ' row flags as they are.
        If Kennz = 0 Then
            'Überprüfung ob Rate abgeschlossen ist, dann bearbeitung möglich!
            For lngZ As Integer = 0 To grdVorschr.Rows.Count - 1

                ' A rate-payment row is unlocked when chkRzdAbgeschlossen is checked, or cell 6
                ' holds a non-zero amount, or bnRatenzDaten has at least one row, read after
                ' SelectRatenzahlung ran. AndAlso binds tighter than OrElse, so the bnRatenzDaten
                ' check stands on its own.
                If grdVorschr.Rows(lngZ).Cells(2).Value = "Ratenzahlung" Then
                    'Es handelt sich um die Ratenzahlung
                    SelectRatenzahlung()

                    'Eingabe im Vo-Grid freigeben wenn Rate abgeschlossen ist
                    If Not (Not chkRzdAbgeschlossen.Checked AndAlso CDec(grdVorschr.Rows(lngZ).Cells(6).Value) = 0) OrElse bnRatenzDaten IsNot Nothing AndAlso bnRatenzDaten.Rows.Count > 0 Then
                        grdVorschr.Rows(lngZ).ReadOnly = False

                        'Alles Außer dem Kommentarfeld bei der Ratenzahlung sperren
                        For lngX As Integer = 0 To grdVorschr.Columns.Count - 2
                            ' ReadOnly is set on the cells of this row only. Index Count-1 is
                            ' skipped, so only the last column of this row stays editable.
                            grdVorschr.Rows(lngZ).Cells(lngX).ReadOnly = True
                        Next
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Handler for the rolling entry of the recalculation drop-down; it runs CheckDropDownItem in
    ''' mode 2.
    ''' </summary>
    Private Sub RollungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RollungToolStripMenuItem.Click
        CheckDropDownItem(2)
    End Sub
    ''' <summary>
    ''' Diese Sub passt die eingewählte Ansicht der Vorschreibung dem Kontextmenü an
    ''' </summary>
    ''' <param name="ItemIndex"></param>
    ''' <remarks></remarks>
    Private Sub EditGridAnsicht(ByVal ItemIndex As Integer)
        ' Case 0 makes both date columns read-only and white; the amount and zero-setting columns
        ' are editable and highlighted only while the mode-0 item is checked. Cases 1 and 2 give
        ' all four columns the same highlight colour and editability, so those modes differ only
        ' in the dates EditDatumInGrid writes.
        Select Case ItemIndex
            Case 0
                grdVorschr.Columns(Me.colVonDatum.Name).DefaultCellStyle.BackColor = Color.White
                grdVorschr.Columns(Me.colVonDatum.Name).ReadOnly = True
                grdVorschr.Columns(Me.colBisDatum.Name).DefaultCellStyle.BackColor = Color.White
                grdVorschr.Columns(Me.colBisDatum.Name).ReadOnly = True
                ' Called from tsVoNeuKalkAbbr_Click after EditVoToolStrip(False) has cleared the
                ' checks, this yields read-only, white amount and zero-setting columns, which
                ' resets the grid to its normal look.
                grdVorschr.Columns(Me.colNeuerBetrag.Name).ReadOnly = Not (Me.KalkulationOHNEEndeDatumToolStripMenuItem.Checked)
                grdVorschr.Columns(Me.colNullsetzung.Name).ReadOnly = Not (Me.KalkulationOHNEEndeDatumToolStripMenuItem.Checked)
                If Me.KalkulationOHNEEndeDatumToolStripMenuItem.Checked Then
                    grdVorschr.Columns(Me.colNeuerBetrag.Name).DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
                    grdVorschr.Columns(Me.colNullsetzung.Name).DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
                Else
                    grdVorschr.Columns(Me.colNeuerBetrag.Name).DefaultCellStyle.BackColor = System.Drawing.Color.White
                    grdVorschr.Columns(Me.colNullsetzung.Name).DefaultCellStyle.BackColor = System.Drawing.Color.White
                End If
            Case 1
                grdVorschr.Columns(Me.colVonDatum.Name).DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
                grdVorschr.Columns(Me.colVonDatum.Name).ReadOnly = False
                grdVorschr.Columns(Me.colBisDatum.Name).DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
                grdVorschr.Columns(Me.colBisDatum.Name).ReadOnly = False
                grdVorschr.Columns(Me.colNullsetzung.Name).DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
                grdVorschr.Columns(Me.colNeuerBetrag.Name).DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
                grdVorschr.Columns(Me.colNeuerBetrag.Name).ReadOnly = False
                grdVorschr.Columns(Me.colNullsetzung.Name).ReadOnly = False
            Case 2
                grdVorschr.Columns(Me.colVonDatum.Name).DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
                grdVorschr.Columns(Me.colVonDatum.Name).ReadOnly = False
                grdVorschr.Columns(Me.colBisDatum.Name).DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
                grdVorschr.Columns(Me.colBisDatum.Name).ReadOnly = False
                grdVorschr.Columns(Me.colNeuerBetrag.Name).DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
                grdVorschr.Columns(Me.colNullsetzung.Name).DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
                grdVorschr.Columns(Me.colNeuerBetrag.Name).ReadOnly = False
                grdVorschr.Columns(Me.colNullsetzung.Name).ReadOnly = False
        End Select
    End Sub
    ''' <summary>
    ''' Diese Sub setzt die Datumswerte für den Neukalk. Start in das Grid
    ''' </summary>
    ''' <param name="ItemIndex"></param>
    ''' <remarks></remarks>
    Private Sub EditDatumInGrid(ByVal ItemIndex As Integer)
        ' The start date of every mode comes from the text of lblObjMonStat; text that does not
        ' convert to a Date throws here, before any row is changed.
        Dim myDate As Date = lblObjMonStat.Text
        'Datumsänderungen in die Neukalkulation übertragen, muss immer nach dem Check ausgeführt werden
        Select Case ItemIndex
            Case 0
                ' Mode 0 writes the status date as start and a fixed far-future end date into
                ' every row, giving an open-ended recalculation.
                For zelle As Integer = 0 To grdVorschr.Rows.Count - 1
                    grdVorschr.Rows(zelle).Cells(colVonDatum.Name).Value = myDate
                    grdVorschr.Rows(zelle).Cells(colBisDatum.Name).Value = CDate("31.12.2099")
                Next
            Case 1
                ' Mode 1 keeps the start of mode 0 but ends each row on the date
                ' funktionen.dhLastDayinMonth returns for myDate, so the range stays inside one
                ' month.
                For zelle As Integer = 0 To grdVorschr.Rows.Count - 1
                    grdVorschr.Rows(zelle).Cells(colVonDatum.Name).Value = myDate
                    grdVorschr.Rows(zelle).Cells(colBisDatum.Name).Value = funktionen.dhLastDayinMonth(myDate)
                Next
            Case 2
                ' DateAdd by months keeps the day and clamps it to the target month, so day 31 of
                ' a 31-day month becomes day 28 when the month three earlier has 28 days.
                Dim dtStartDatum As Date = DateAdd(DateInterval.Month, -3, myDate)
                ' The window ends in the month before myDate: for a status date in month 6, it
                ' runs from the same day in month 3 to the date dhLastDayinMonth returns for month
                ' 5.
                Dim dtEndeDatum As Date = funktionen.dhLastDayinMonth(DateAdd(DateInterval.Month, -1, myDate))


                Dim vkDatum As New VoKalkDatum(Info)
                For lngIndex As Integer = 0 To grdVorschr.Rows.Count - 1
                    ' SetVonDatumObj is asked, per posting number in colPoNr, for a start date;
                    ' the row keeps the later of that date and the window start. Example: if it
                    ' returns the first of month 4 while the window starts in month 3, the row
                    ' starts in month 4.
                    Dim dtVonDatum As Date = vkDatum.SetVonDatumObj(CInt(SelObjNr.Text), CInt(SelBeNr.Text), grdVorschr.Rows(lngIndex).Cells(colPoNr.Name).Value, dtStartDatum)
                    ' Each row starts from dtStartDatum and dtEndeDatum and narrows only its own
                    ' range, so rows above do not affect it.
                    Dim dtZeileStart As Date = dtStartDatum
                    If dtVonDatum > dtStartDatum Then
                        dtZeileStart = dtVonDatum
                    End If

                    ' Symmetrically, the row keeps the earlier of SetBisDatumObj's result and the
                    ' window end, so a posting that ends before the window end is cut off at its
                    ' own end.
                    Dim dtBisDatum As Date = vkDatum.SetBisDatumObj(CInt(SelObjNr.Text), CInt(SelBeNr.Text), grdVorschr.Rows(lngIndex).Cells(colPoNr.Name).Value, dtEndeDatum, True)
                    Dim dtZeileEnde As Date = dtEndeDatum
                    If dtBisDatum < dtEndeDatum Then
                        dtZeileEnde = dtBisDatum
                    End If

                    grdVorschr.Rows(lngIndex).Cells(colVonDatum.Name).Value = dtZeileStart
                    grdVorschr.Rows(lngIndex).Cells(colBisDatum.Name).Value = dtZeileEnde

                Next
                ' The VoKalkDatum object is released only after every row has been processed, so
                ' all rows share one instance.
                vkDatum.Destroy()
                vkDatum = Nothing

        End Select
    End Sub
    ''' <summary>
    ''' Diese Sub aktiviert/deaktiviert die Toolstrip-Funktionen
    ''' </summary>
    ''' <param name="bNeuKalkStarten"></param>
    ''' <remarks></remarks>
    Private Sub EditVoToolStrip(ByVal bNeuKalkStarten As Boolean)
        'Grundeinstellungen Enable-Werte werden übergeben, sind nur für die
        'Rollungstypen genau passend
        For Each VoItem As ToolStripItem In tsVorschreibung.Items
            ' All items of tsVorschreibung get the opposite of the flag; the three recalculation
            ' controls below are set afterwards, so their values win if they belong to that strip
            ' too.
            VoItem.Enabled = Not (bNeuKalkStarten)
        Next

        tsVoNeukalk.Enabled = bNeuKalkStarten
        tsVoNeuKalkAbbr.Enabled = bNeuKalkStarten
        ' The mode drop-down stays enabled in both states, so a different mode can be chosen while
        ' one is active.
        tsVoNeuKalkDD.Enabled = True

        ' Nach abbrechen der Neukalkulation die Checked-Zustände zurücksetzen
        If Not bNeuKalkStarten Then
            ' When leaving recalculation, the caption and all three checks are reset, so the next
            ' EditGridAnsicht(0) call renders the columns as read-only.
            Me.tsVoNeuKalkDD.Text = "Neukalkulation wählen:"

            Me.KalkulationOHNEEndeDatumToolStripMenuItem.Checked = False
            Me.KalkulationMITEndeDatumToolStripMenuItem.Checked = False
            Me.RollungToolStripMenuItem.Checked = False

        End If

    End Sub

    ''' <summary>
    ''' Leaves edit mode in a fixed order: the toolbar reset clears the checks before
    ''' EditGridAnsicht(0) reads them, then SchlSelect and VoGridSelect run.
    ''' </summary>
    Private Sub tsVoNeuKalkAbbr_Click(sender As Object, e As EventArgs) Handles tsVoNeuKalkAbbr.Click
        bEditMode = False
        EditVoToolStrip(False)
        EditGridAnsicht(0)
        SchlSelect()
        VoGridSelect()
    End Sub

    Private Sub tsVoNeukalk_Click(sender As Object, e As EventArgs) Handles tsVoNeukalk.Click
        Try

            ' Moving focus out of the grid before reading its cells lets a cell still in edit mode
            ' finish its edit, so NeuKalkToDB sees the typed value.
            Me.SelObjNr.Focus()

            Dim bChanged As Boolean = False
            Dim strInfo As String = String.Empty

            ' Each row is handed to NeuKalkToDB; only rows for which it returns True are locked in
            ' cell 6 and reported.
            For zelle As Integer = 0 To grdVorschr.Rows.Count - 1
                'Übergabe zum DB write -> NeuKalkToDB

                If NeuKalkToDB(zelle) Then
                    ' strInfo is rebuilt per row, so each balloon tip, shown for 3000 ms, names
                    ' one posting with its from and to dates and new amount from cells 13, 14 and
                    ' 15.
                    grdVorschr.Rows(zelle).Cells(6).ReadOnly = True
                    bChanged = True
                    'Info-Message baun
                    strInfo = "Posten " & grdVorschr.Rows(zelle).Cells(1).Value.ToString & " wurde erfolgreich für den Zeitraum:" & vbNewLine &
                    "von: " & grdVorschr.Rows(zelle).Cells(13).Value & " bis: " & grdVorschr.Rows(zelle).Cells(14).Value & vbNewLine &
                    "auf " & grdVorschr.Rows(zelle).Cells(15).Value & " geändert" & vbNewLine

                    'Info Fenster für den geänderten Posten
                    Info.NotifyService.ShowBalloonTip(3000, "Erfolg", strInfo, ToolTipIcon.Info)

                End If
            Next

            ' After all rows, the grid is rebuilt and the cancel handler is reused to leave
            ' recalculation mode and restore the toolbar and columns.
            ReNewVoGrid()
            'Sicherheitshalber alles neu auswählen
            tsVoNeuKalkAbbr_Click(Nothing, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in tsVoNeukalk_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub NeuKalkulationsZeileHervorheben(ByVal rowInd As Integer)
        Try


            ' The grid's default font is the base for both the bold highlight and the reset, so a
            ' highlighted row always returns to exactly that font.
            Dim fnt As Font = grdVorschr.DefaultCellStyle.Font

            'Pflichteingabe Hervorhebung wenn nicht in EinzelEditZeile (bEdit = False)
            If bEditMode And PflichfelderNeukalkulieren(rowInd) Then
                ' In recalculation mode, a row whose posting amount parses as a number is shown
                ' bold with a red row header.
                grdVorschr.Rows(rowInd).DefaultCellStyle.Font = New Font(fnt, fnt.Style Or FontStyle.Bold)
                grdVorschr.Rows(rowInd).HeaderCell.Style.BackColor = Color.Red
                Return
            End If

            'Sobald sich die Zelle ändert die Font-Size wieder zurücksetzen
            If IsNothing(grdVorschr.Rows(rowInd).DefaultCellStyle.Font) Then Return

            ' A row without its own font inherits the grid font and needs no reset; a bold one is
            ' set back to the default font and header colour.
            If grdVorschr.Rows(rowInd).DefaultCellStyle.Font.Bold Then
                grdVorschr.Rows(rowInd).DefaultCellStyle.Font = fnt
                grdVorschr.Rows(rowInd).HeaderCell.Style.BackColor = grdVorschr.RowHeadersDefaultCellStyle.BackColor
            End If

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in NeuKalkulationsZeileHervorheben"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the colPoBetrag cell is not DBNull and parses as Decimal under the
    ''' current culture; an empty or non-numeric value yields False.
    ''' </summary>
    Private Function PflichfelderNeukalkulieren(ByVal rowIndex As Integer) As Boolean
        If IsDBNull(grdVorschr.Rows(rowIndex).Cells(colPoBetrag.Name).Value) Then Return False
        Dim iTemp As Decimal
        If Not Decimal.TryParse(grdVorschr.Rows(rowIndex).Cells(colPoBetrag.Name).Value, iTemp) Then Return False
        'Alle Pflichtfelder erfüllt!
        Return True
    End Function

#End Region


    Private Sub tsAdmin_Click(sender As Object, e As EventArgs) Handles tsAdmin.Click
        ' Only UserNr 0 gets through; any other user hides the button on the first click and
        ' nothing else happens.
        If Info.UserNr <> 0 Then
            tsAdmin.Visible = False
            Return
        End If

        lblAdressenObjekt.tsDerzeitigeAdrBearbeiten_Click(Nothing, Nothing)
    End Sub

#End Region

#Region "Menu Bewirtschafter"


#Region "Sub Grids"

#Region "Subs Wertsicherung"

    Private Sub grdWertsicherung_KeyDown(sender As Object, e As KeyEventArgs) Handles grdWertsicherung.KeyDown
        ' Only F2 opens IndexAuswahl; every other key is ignored by this handler.
        If e.KeyCode <> Keys.F2 Then Return
        IndexAuswahl()
    End Sub
#End Region

#Region "Subs Freie Verwendung"

    Private Sub DataBindingSetzenFreieVerwendung()

        Try
            ' Each TextBox binds its Text to the column named by its own name minus the first
            ' three characters, so a box named with a three-character prefix plus "BeFreiVerw5"
            ' binds to column BeFreiVerw5.
            For Each ctl As Control In BeFreiVerw1.Controls
                If TypeOf ctl Is TextBox Then
                    ' Bindings are cleared before adding, because adding a second binding for the
                    ' same Text property throws; RemoveHandler before AddHandler keeps one Leave
                    ' subscription when this method runs again.
                    ctl.DataBindings.Clear()
                    ctl.DataBindings.Add("Text", localBeFreiVerwData, ctl.Name.Substring(3))
                    RemoveHandler ctl.Leave, AddressOf FreieVerwSpeichern
                    AddHandler ctl.Leave, AddressOf FreieVerwSpeichern
                End If
            Next
            For Each ctl As Control In BeFreiVerw2.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    ctl.DataBindings.Add("Text", localBeFreiVerwData, ctl.Name.Substring(3))
                    RemoveHandler ctl.Leave, AddressOf FreieVerwSpeichern
                    AddHandler ctl.Leave, AddressOf FreieVerwSpeichern
                End If
            Next
            ' localBeFreiVerwData holds a single row, so the binding position is set to its first
            ' row.
            BindingContext(localBeFreiVerwData).Position = 0

        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in DataBindingSetzenFreieVerwendung"
            err.VbStandardFehler(ex)
        End Try


    End Sub

    Private Sub CreateLocalDTable()
        Try
            ' The first call builds the 22 untyped columns (the two key columns plus BeFreiVerw1
            ' to 20); later calls keep the columns and only clear the rows, so existing bindings
            ' stay valid.
            If IsNothing(localBeFreiVerwData) Then
                localBeFreiVerwData = New DataTable

                localBeFreiVerwData.Columns.Add("FrObjNr")
                localBeFreiVerwData.Columns.Add("FrBeNr")

                For index = 1 To 20
                    'Spalten hinzufügen BeFreiVerw1 - 20
                    localBeFreiVerwData.Columns.Add("BeFreiVerw" & index.ToString)
                Next
            Else
                localBeFreiVerwData.Rows.Clear()
            End If

        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in CreateLocalDTable"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub FillLocalDTable()

        Try
            ' Pivots BeFreiVerwData, which has one row per text number, into one wide row keyed by
            ' the selected object and Be numbers.
            Dim row As DataRow = localBeFreiVerwData.NewRow

            row("FrObjNr") = SelObjNr.Text
            row("FrBeNr") = SelBeNr.Text

            For index = 1 To 20

                ' Text numbers 1 to 20 are looked up one by one; only the first match of a number
                ' is used.
                Dim objDataRow As DataRow() = BeFreiVerwData.Select("FrTextNr = " & index, "")

                'Daten zuordnen
                If objDataRow.Length > 0 Then
                    ' For example, a row with FrTextNr 3 fills column BeFreiVerw3, while numbers
                    ' with no row get an empty string.
                    row("BeFreiVerw" & index.ToString) = objDataRow(0)("FrText")
                Else
                    row("BeFreiVerw" & index.ToString) = ""
                End If
            Next

            localBeFreiVerwData.Rows.Add(row)

        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in FillLocalDTable"
            err.VbStandardFehler(ex)
        End Try

    End Sub

#End Region

#Region "Freie Verwendung"

    Private Sub BeFreiVerwSelect()
        'Subs Freie Verwendung im Reiter Bewirtschafter
        Try
            ' The order matters: rows are cleared, the stored texts are loaded, pivoted into the
            ' local row, and only then are the TextBoxes bound.
            CreateLocalDTable()

            ' The keys come from the BeData row at DataPositionBe, and the rows are sorted by
            ' FrTextNr.
            BeFreiVerwData = BeFreiVerwCon.abfrageAusführen("SELECT * FROM BeFreieVerwendung WHERE FrObjNr = " & BeData.Rows(DataPositionBe)("BeObjNr") &
                                                             " AND FrBeNr = " & BeData.Rows(DataPositionBe)("BeBeNr") &
                                                             " ORDER BY FrObjNr, FrBeNr, FrTextNr")

            FillLocalDTable()

            DataBindingSetzenFreieVerwendung()

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in BeFreiVerwFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub FreieVerwSpeichern(sender As System.Object, e As System.EventArgs)
        Try
            ' Runs on Leave of any bound TextBox; EndCurrentEdit first pushes the edited value
            ' into the local row so LokalZuEchtDaten reads it.
            BindingContext(localBeFreiVerwData).EndCurrentEdit()

            LokalZuEchtDaten()

            ' BeFreiVerwCon is the connection whose query produced BeFreiVerwData, and update is
            ' called on it after the rows were changed.
            BeFreiVerwCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in FreieVerwSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub LokalZuEchtDaten()

        Try
            ' Each text number falls into one case: no stored row and a blank text does nothing,
            ' equal text is skipped, a blank text deletes the stored row, changed text is updated,
            ' and a new non-blank text adds a row.
            For index As Integer = 1 To 20
                Dim objDataRow As DataRow() = BeFreiVerwData.Select("FrTextNr = " & index, "")

                'löschen wenn kein Text eingetragen ist
                If objDataRow.Length = 0 And Trim(localBeFreiVerwData.Rows(0)("BeFreiVerw" & index.ToString).ToString).Length = 0 Then
                    'Nichts machen!
                Else
                    If objDataRow.Length > 0 Then
                        ' The equality test compares untrimmed text while the blank test trims, so
                        ' a stored row whose text is replaced by only spaces is deleted.
                        If localBeFreiVerwData.Rows(0)("BeFreiVerw" & index.ToString).ToString.Equals(objDataRow(0)("FrText").ToString) Then
                            Continue For
                        End If
                        If Trim(localBeFreiVerwData.Rows(0)("BeFreiVerw" & index.ToString).ToString).Length = 0 Then
                            objDataRow(0).Delete()
                        Else
                            'aktualisieren
                            objDataRow(0)("FrText") = localBeFreiVerwData.Rows(0)("BeFreiVerw" & index.ToString)
                        End If

                    Else
                        'Row hinzufügen
                        Dim row As DataRow = BeFreiVerwData.NewRow
                        ' New rows take their keys from the SelObjNr and SelBeNr text boxes, while
                        ' the query in BeFreiVerwSelect takes them from BeData.
                        row("FrObjNr") = SelObjNr.Text
                        row("FrBeNr") = SelBeNr.Text
                        row("FrTextNr") = index
                        row("FrText") = localBeFreiVerwData.Rows(0)("BeFreiVerw" & index.ToString)
                        BeFreiVerwData.Rows.Add(row)

                    End If
                End If

            Next

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in LokalZuEchtDaten"
            err.VbStandardFehler(ex)
        End Try

    End Sub

#End Region

#End Region

#Region "Funktionen für den Termineintrag Ende vor Unterverpachtungsauswahl"

    Private Sub TerminSpeichern(ByVal strTerminDatum As String, ByVal strTerminName As String, ByVal strTerminText As String)


        'Wichtige Prüfungen vornehmen!
        If Not IsDate(strTerminDatum) Then
            ' A string that IsDate rejects stops the method before any database access.
            MsgBox("Es wurde ein falscher Datumswert übergeben !" & vbNewLine & strTerminDatum, MsgBoxStyle.Critical, "Abbruch")
            Return
        End If

        Using conTerm As New hvwDBConNET

            conTerm.pfad = Info.HvDbPfadMand
            Dim dtTermine As DataTable = conTerm.abfrageAusführen("SELECT * FROM Termine ORDER BY TeNr;")
            Dim lngNewTeNr As Integer = 1
            If dtTermine.Rows.Count > 0 Then
                ' The new number is one above the highest TeNr; for example, a maximum of 41 gives
                ' 42, and an empty table starts at 1.
                lngNewTeNr = dtTermine.Compute("MAX(TeNr)", "") + 1
            End If

            'If Exist, delete!!!
            Dim olddata As DataRow() = dtTermine.Select("TeObjNr = " & CInt(BnData.Rows(DataPositionBn)("BnObjNr")) & " AND TeBeNr = " & CInt(BnData.Rows(DataPositionBn)("BnBeNr")) & " AND TeBnNr = " & CInt(BnData.Rows(DataPositionBn)("BnBnNr")) & " AND TeName = '" & Replace(strTerminName, "'", "''") & "'")

            ' A reminder with the same object, Be and Bn numbers and the same name is removed
            ' first; single quotes in the name are doubled for the Select filter, and only the
            ' first match is deleted. The deletion goes out with the insert in one update call.
            If olddata.Count > 0 Then
                Try
                    dtTermine.Rows(dtTermine.Rows.IndexOf(olddata(0))).Delete()
                Catch ex As Exception
                    MsgBox("Bereits vorhandener Termin konnte nicht gelöscht werden: " & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Abbruch")
                    err.ProgrammName = "frmBeStamm, in tsMenuItemAnrufeVerwalten_Click"
                    err.VbStandardFehler(ex)
                    Return
                End Try
                Application.DoEvents()
            End If


            ' The reminder text appends the key formatted with fixed widths, such as 12, 3 and 1
            ' giving 00012/0003/01, followed by the address for the row's AdrNr.
            Dim TeText As String = strTerminText + vbNewLine & CInt(BnData.Rows(DataPositionBn)("BnObjNr")).ToString("D5") + "/" & CInt(BnData.Rows(DataPositionBn)("BnBeNr")).ToString("D4") & "/" & CInt(BnData.Rows(DataPositionBn)("BnBnNr")).ToString("D2") & " - " + vbNewLine + funktionen.getAdresse(CInt(BnData.Rows(DataPositionBn)("AdrNr")), Info, False, False)
            Dim TeOrt As String = funktionen.getAnschriftOrt(CInt(BnData.Rows(DataPositionBn)("AdrNr")), Info)
            Application.DoEvents()

            Dim row As DataRow = dtTermine.NewRow
            With row
                .Item("TeNr") = lngNewTeNr

                .Item("TeObjNr") = BnData.Rows(DataPositionBn)("BnObjNr")
                .Item("TeBeNr") = BnData.Rows(DataPositionBn)("BnBeNr")
                .Item("TeBnNr") = BnData.Rows(DataPositionBn)("BnBnNr")

                .Item("TeOrt") = TeOrt

                .Item("TeName") = strTerminName
                .Item("TeArt") = 1


                .Item("TeErinnerungsText") = TeText
                .Item("TeBenutzer") = Info.UserNr

                ' Begin and end share the same day, with times from 8:00 to 17:00, and the
                ' reminder is set for that date.
                .Item("TeBeginnDatum") = CDate(strTerminDatum).ToShortDateString
                .Item("TeBeginnUhrzeit") = CDate("08:00:00")
                .Item("TeEndeDatum") = CDate(strTerminDatum).ToShortDateString
                .Item("TeEndeUhrzeit") = CDate("17:00:00")

                .Item("TeErinnerung") = True
                .Item("TeErinnerungsDatum") = CDate(strTerminDatum)

            End With

            Try
                ' If adding or writing fails, the user sees the message and the method returns
                ' before any Outlook entry is created.
                dtTermine.Rows.Add(row)
                BindingContext(dtTermine).EndCurrentEdit()
                conTerm.update()
            Catch ex As Exception
                MsgBox("Fehler beim Schreiben des neuen Termins: " & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Abbruch")
                err.ProgrammName = "frmBeStamm, in tsMenuItemAnrufeVerwalten_Click"
                err.VbStandardFehler(ex)
                Return
            End Try


            'Daten für Outlook adden
            If funktionen.OutlookSyncActive(Info) Then


                Dim strStartDatum As String = strTerminDatum & " 08:00:00"
                Dim strEndeDatum As String = strTerminDatum & " 17:00:00"

                ' With Outlook sync active, the same date, time span, name, text and place go to
                ' TermineToOutlook, and the temp folder comes from the mandate database path; the
                ' result of TerminErstellen is not used.
                Dim vorOut As New TermineToOutlook(Info)
                Dim strTempPfad As String = funktionen.GetTempSpacePfadEndsWBackslash(Info.HvDbPfadMand, True)
                If vorOut.TerminErstellen(CDate(strTerminDatum), "08:00", "17:00", strTerminName, TeText, TeOrt, True, strTempPfad, 5) Then
                End If

            End If

        End Using
    End Sub

#End Region

    Private Sub tsEzEinzug_Click(sender As Object, e As EventArgs) Handles tsmnuEinzugNein.Click, tsmnuEinzugJa.Click, tsmnuNurGuthaben.Click

        ' The three entries share this handler; clicking the item that is already checked does
        ' nothing.
        If CBool(sender.Checked) Then Return

        UncheckAll()
        ' The clicked item is checked and its text shown in tsEzEinzugKz before EinzugKzChanged
        ' runs, so that method sees the new selection.
        sender.Checked = True
        tsEzEinzugKz.Text = sender.Text

        EinzugKzChanged()

    End Sub

#End Region

End Class
