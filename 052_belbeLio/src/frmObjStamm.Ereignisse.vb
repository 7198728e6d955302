Imports hvwZwInfo.Zugriffsrechte

Partial Public Class frmObjStamm
    Inherits quariRa.hvwStandardForm

    ' Objektweite Neukalkulation der Vorschreibung (bis zum Speichern nach der Vorschau)
    Private VoAkt As quariRa.hvwVoAktualisieren

    ' Bildindex der Registerkarten, die der Objektstamm öffnet (ohne Bild)
    Private Const TPBeBnStamm As Integer = -1
    Private Const TPHeStamm As Integer = -1

#Region "Objektauswahl und Registerkarten"

    ''' <summary>
    ''' Selecting the whole object number on entry lets a typed number replace the old one instead
    ''' of being appended to it.
    ''' </summary>
    Private Sub SelObjNr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelObjNr.Enter
        SelObjNr.SelectAll()
    End Sub

    Private Sub SelObjNr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SelObjNr.KeyDown
        ' F2 reuses the toolbar's selection handler and passes the key arguments on as its event
        ' arguments; Enter runs the search right away.
        If e.KeyCode = Keys.F2 Then tscmdAuswahl_Click(sender, e)
        If e.KeyCode = Keys.Enter Then DatenSatzSuchen()
    End Sub

    Private Sub SelObjNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelObjNr.Leave
        ' Searches only when object data is loaded and the text differs from AltObjNr, so leaving
        ' the box without changing the number does not reload the record.
        If OoData IsNot Nothing AndAlso SelObjNr.Text <> AltObjNr.ToString Then DatenSatzSuchen()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Pending changes of the object are written before the other tab page is shown.
        DatenSpeichern()
    End Sub

#End Region

#Region "Auswahlfelder des Objektes"

    ' Schreibt den gewählten Wert in die Spalte des Objektes und speichert, wenn er sich geändert hat.
    Private Sub ComboSpeichern(ByVal cmb As ComboBox, ByVal spalte As String, ByRef alterIndex As Integer, ByVal wert As Object)
        ' Nothing is written while WechselSperre is set, when the selection was cleared (index
        ' -1), when the index equals the remembered one, or when no object row is loaded;
        ' re-selecting the same entry therefore causes no save.
        If WechselSperre OrElse cmb.SelectedIndex < 0 OrElse cmb.SelectedIndex = alterIndex OrElse OoData Is Nothing Then Exit Sub
        OoData.Rows(DataPosition)(spalte) = wert
        ' alterIndex is passed ByRef, so the caller's remembered index field is updated here and a
        ' repeated event with the same index is ignored.
        alterIndex = cmb.SelectedIndex
        DatenSpeichern()
    End Sub

    Private Sub cmbObjTypus_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbObjTypus.SelectedIndexChanged
        ' For these selection fields the list index itself is the value stored in the column.
        ComboSpeichern(cmbObjTypus, "ObjTypus", AltObjTypus, cmbObjTypus.SelectedIndex)
    End Sub

    Private Sub cmbObjMonÜbKz_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbObjMonÜbKz.SelectedIndexChanged
        ComboSpeichern(cmbObjMonÜbKz, "ObjMonÜbKz", AltObjMonUebKz, cmbObjMonÜbKz.SelectedIndex)
    End Sub

    Private Sub cmbVoranmPeriode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbVoranmPeriode.SelectedIndexChanged
        ComboSpeichern(cmbVoranmPeriode, "ObjVoranmPeriode", AltVorAnmeld, cmbVoranmPeriode.SelectedIndex)
    End Sub

    Private Sub cmbDruckAuswahl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDruckAuswahl.SelectedIndexChanged
        ComboSpeichern(cmbDruckAuswahl, "ObjDruckAuswahl", AltDruckAusw, cmbDruckAuswahl.SelectedIndex)
    End Sub

    ' Gespeichert wird der MwSt-Satz selbst (0 oder 10).
    Private Sub cmbObjHbDienstwSachbezMwProz_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbObjHbDienstwSachbezMwProz.SelectedIndexChanged
        ' Val takes the leading number of the entry's text, so an entry starting with "10" stores
        ' 10. The change check still compares list indexes through AltSachbezMwProzSelIndex.
        ComboSpeichern(cmbObjHbDienstwSachbezMwProz, "ObjHbDienstwSachbezMwProz", AltSachbezMwProzSelIndex, Val(cmbObjHbDienstwSachbezMwProz.Text))
    End Sub

#End Region

#Region "Auswahlhilfen"

    Private Sub BLZAuswahlHilfe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBankleitzAuswahlHilfe.Click
        BLZAuswahlHilfe = New hvwAuswahlhilfen.frmBankleitzahlen
        ' The dialog gets the shared Info object before it is shown modally.
        BLZAuswahlHilfe.init(Info, False, 0, 0)
        BLZAuswahlHilfe.ShowDialog()
        ' Only a positive bank code counts as a choice. Bank code and BIC then go to both the
        ' input fields and the object row before saving.
        If BLZAuswahlHilfe.ausgewählteNummer > 0 Then
            inpObjMikoBankltz.Text = BLZAuswahlHilfe.ausgewählteNummer.ToString
            inpObjMiBIC.Text = BLZAuswahlHilfe.ausgewählterBICCode
            OoData.Rows(DataPosition)("ObjMikoBankltz") = BLZAuswahlHilfe.ausgewählteNummer
            OoData.Rows(DataPosition)("ObjMiBIC") = BLZAuswahlHilfe.ausgewählterBICCode
            DatenSpeichern()
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here
        ' whether or not something was chosen.
        BLZAuswahlHilfe.Dispose()
    End Sub

    Private Sub cmdHeAuswahlhilfe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHeAuswahlhilfe.Click
        HeAuswahlHilfe()
    End Sub

    Private Sub HeAuswahlHilfe()
        Dim dlgHe As New hvwAuswahlhilfen.frmHauseigentuemer
        dlgHe.init(Info, True, 0, 0)
        dlgHe.ShowDialog()
        ' A positive object number marks a chosen owner; otherwise the fields stay unchanged.
        If dlgHe.ausgewählteObjNr > 0 Then
            inpObjHeObjNr.Text = dlgHe.ausgewählteObjNr.ToString
            inpObjHeHeNr.Text = dlgHe.ausgewählteHeNr.ToString
            ' The input fields are filled first, and the row is only changed and saved when
            ' HeNameAnzeigen returns True. A False result leaves the fields showing the new
            ' numbers while the stored numbers stay the same.
            If HeNameAnzeigen() Then
                OoData.Rows(DataPosition)("ObjHeObjNr") = dlgHe.ausgewählteObjNr
                OoData.Rows(DataPosition)("ObjHeHeNr") = dlgHe.ausgewählteHeNr
                DatenSpeichern()
            End If
        End If
        dlgHe.Dispose()
    End Sub

    ' Kontenauswahl; außerhalb des Grids geht das Konto in das zuletzt betretene Kontofeld.
    Private Sub SachKontenAuswahlHilfe(ByVal imGrid As Boolean)
        ' The account list is built for the current booking year from Info.
        frmAuswahlHilfeKonten = New hvwAuswahlhilfen.frmKonten(Info.Buchungsjahr)
        frmAuswahlHilfeKonten.init(Info, True, 1, 0)
        frmAuswahlHilfeKonten.ShowDialog()
        ' The chosen number is kept in the form field KtoNummerAuwswahl, because
        ' tsBkKontenAuswahl_Click reads it from there after this call returns.
        KtoNummerAuwswahl = frmAuswahlHilfeKonten.ausgewählteNummer
        frmAuswahlHilfeKonten.Dispose()
        ' In grid mode the caller takes over the number. An empty result means nothing was chosen,
        ' and without a remembered account field there is nowhere to put it.
        If imGrid OrElse KtoNummerAuwswahl = "" OrElse fokusiertesKontenInputfeld Is Nothing Then Exit Sub
        fokusiertesKontenInputfeld.Text = KtoNummerAuwswahl
        ' The store routine is called directly with the field as sender, as if the field had
        ' raised the event itself, so a picked account is saved the same way as a typed one.
        KontoDatenSpeichern(fokusiertesKontenInputfeld, EventArgs.Empty)
    End Sub

    Private Sub cmdKontenAuswahlhilfe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKontenAuswahlhilfe.Click
        SachKontenAuswahlHilfe(False)
    End Sub

    Private Sub inpObjBuKonto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles inpObjBuKonto1.KeyDown, inpObjBuKonto2.KeyDown, inpObjBuKonto3.KeyDown,
            inpObjBuKonto4.KeyDown, inpObjBuKonto5.KeyDown, inpObjBuKonto16.KeyDown, inpObjBuKonto17.KeyDown, inpObjBuKonto18.KeyDown, inpObjBuKonto19.KeyDown,
            inpObjBuKonto20.KeyDown, inpObjBuKonto21.KeyDown, inpObjBuKonto24.KeyDown, inpObjBuKonto25.KeyDown, inpObjBuKonto29.KeyDown, inpObjBuKonto31.KeyDown,
            inpObjBuKonto32.KeyDown, inpObjBuKonto33.KeyDown
        ' Keys other than F2 keep their normal behaviour in the account fields.
        If e.KeyCode <> Keys.F2 Then Exit Sub
        ' The field that received F2 is remembered, so the chosen account lands in that field and
        ' not in another one.
        fokusiertesKontenInputfeld = CType(sender, InputFeld.InputField)
        SachKontenAuswahlHilfe(False)
    End Sub

    Private Sub tsBkKontenAuswahl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBkKontenAuswahl.Click
        ' Only grid columns 2 and 3 take an account number; for any other cell, or with no current
        ' cell, the button does nothing.
        If grdBkKonten.CurrentCell Is Nothing OrElse (grdBkKonten.CurrentCell.ColumnIndex <> 2 And grdBkKonten.CurrentCell.ColumnIndex <> 3) Then Exit Sub
        SachKontenAuswahlHilfe(True)
        If KtoNummerAuwswahl = "" Then Exit Sub
        grdBkKonten.CurrentCell.Value = KtoNummerAuwswahl
        ' The grid's end-edit handler is called directly with the current cell's coordinates, so a
        ' picked account goes through the same processing as a typed one.
        grdBkKonten_CellEndEdit(grdBkKonten, New DataGridViewCellEventArgs(grdBkKonten.CurrentCell.ColumnIndex, grdBkKonten.CurrentCell.RowIndex))
    End Sub

#End Region

#Region "Honorare"

    Private Sub cmbObjHonorarArt_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbObjBkHonorarArt.SelectedIndexChanged, cmbObjHeHonorarArt.SelectedIndexChanged
        ' Changes made by the program while autoRefreshByUser or WechselSperre is set are neither
        ' saved nor used to enable fields.
        If autoRefreshByUser OrElse WechselSperre Then Exit Sub
        ' The fields are enabled for the new fee kind before saving, so the save sees the field
        ' state that matches the new selection.
        HonorarFelderFreigeben()
        HonorarSpeichern()
    End Sub

    Private Sub inpObjHonorar_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpObjBKHonorarBetr.Leave, inpObjHeHonorarBetr.Leave, inpObjHeHonorarBttoBetr.Leave, inpObjHeHonorarProz.Leave
        ' Leaving any of the four amount or percentage fields stores the fee data.
        HonorarSpeichern()
    End Sub

    ' Bei "Prozentsatz vom eingegebenen Bruttobetrag" folgt der Honorarbetrag den beiden Feldern.
    Private Sub inpObjHeHonorar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpObjHeHonorarBttoBetr.TextChanged, inpObjHeHonorarProz.TextChanged
        If cmbObjHeHonorarArt.SelectedIndex <> 2 Then Exit Sub
        ' Example: a gross amount of 1200 at 5 percent gives 1200 * 5 / 100 = 60; 3.333 percent of
        ' 1000 gives 33.33 after rounding to two decimals.
        inpObjHeHonorarBetr.Text = Math.Round(Betrag(inpObjHeHonorarBttoBetr.Text) * Betrag(inpObjHeHonorarProz.Text) / 100, 2).ToString
    End Sub

    Private Sub optBkTyp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optBkTypMonat.CheckedChanged, optBkTypQuartal.CheckedChanged, optBkTypHalbjahr.CheckedChanged, optBkTypJahr.CheckedChanged
        ' CheckedChanged fires for the button that loses its check and for the one that gains it;
        ' only the newly checked button continues.
        If autoRefreshByUser OrElse WechselSperre OrElse Not CType(sender, RadioButton).Checked Then Exit Sub
        ' Each radio button's Tag carries its HonorarTyp value, which is converted here from
        ' Object.
        Dim neuerTyp As HonorarTyp = CType(sender, RadioButton).Tag
        ' The new period is compared with the stored _bkHonorarTyp. If the change is refused, the
        ' property is set back to that stored value and nothing is saved.
        If HonorarTypErlaubt(_bkHonorarTyp, neuerTyp) Then BkHonorarTyp = neuerTyp : HonorarSpeichern() Else BkHonorarTyp = _bkHonorarTyp
    End Sub

    Private Sub optHeTyp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optHeTypMonat.CheckedChanged, optHeTypQuartal.CheckedChanged, optHeTypHalbjahr.CheckedChanged, optHeTypJahr.CheckedChanged
        If autoRefreshByUser OrElse WechselSperre OrElse Not CType(sender, RadioButton).Checked Then Exit Sub
        Dim neuerTyp As HonorarTyp = CType(sender, RadioButton).Tag
        ' Same rule as for the Bk fee, using the stored _heHonorarTyp.
        If HonorarTypErlaubt(_heHonorarTyp, neuerTyp) Then HeHonorarTyp = neuerTyp : HonorarSpeichern() Else HeHonorarTyp = _heHonorarTyp
    End Sub

    Private Function HonorarTypErlaubt(ByVal derzeitigerTyp As HonorarTyp, ByVal neuerTyp As HonorarTyp) As Boolean
        ' A first period can always be chosen when none is set; otherwise
        ' HonorarPeriodenUmstellungMöglich decides from the current and the new type.
        If derzeitigerTyp = HonorarTyp.keine OrElse HonorarPeriodenUmstellungMöglich(derzeitigerTyp, neuerTyp) Then Return True
        ' The message shows ObjMonatsstatus as month and year, the month the check was made for.
        MsgBox("Die Honorarperiode kann im Objekt-Monatsstatus " & Format(ObjMonatsstatus, "MM.yyyy") & " nicht umgestellt werden." & vbCrLf &
               "Eine Umstellung ist nur zu Beginn beider Perioden möglich.", MsgBoxStyle.Exclamation, "Honorarperiode")
        Return False
    End Function

#End Region

#Region "Heizlieferanten"

    Private Sub grdHeizlieferanten_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdHeizlieferanten.EditingControlShowing
        If TypeOf e.Control Is ComboBox Then
            ' The combo box is kept in the form field cmb, where other code of the class can reach
            ' it.
            cmb = CType(e.Control, ComboBox)
            ' The grid reuses its editing controls, so the handler is removed before it is added;
            ' otherwise each edit would attach it once more and it would run several times.
            RemoveHandler cmb.SelectedIndexChanged, AddressOf comboBox_SelectedIndexChanged
            AddHandler cmb.SelectedIndexChanged, AddressOf comboBox_SelectedIndexChanged
        ElseIf TypeOf e.Control Is TextBox Then
            RemoveHandler e.Control.KeyPress, AddressOf GridTextBoxHeizlieferanten_KeyPress
            AddHandler e.Control.KeyPress, AddressOf GridTextBoxHeizlieferanten_KeyPress
        End If
    End Sub

    Private Sub grdHeizlieferanten_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdHeizlieferanten.CellEndEdit
        ' Only the begin and end date columns are checked and written here.
        If e.ColumnIndex <> colBeginnDatum.Index And e.ColumnIndex <> colEndeDatum.Index Then Exit Sub
        Dim wert As Object = grdHeizlieferanten.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
        ' A value that is not a date, or a period that DatumsCheckHeizlieferanten rejects, is
        ' reported and not written to the data.
        If Not IsDate(wert) OrElse Not DatumsCheckHeizlieferanten() Then
            MsgBox("Das Datum ist ungültig oder überschneidet sich mit dem Zeitraum eines anderen Heizlieferanten.", MsgBoxStyle.Exclamation, "Ungültiges Datum")
        Else
            ' The grid row index is used as the row index of ObjHZLiefData, so the grid has to
            ' list the suppliers in the table's row order.
            ObjHZLiefData.Rows(e.RowIndex)(If(e.ColumnIndex = colBeginnDatum.Index, "ObjHzBeginnDatum", "ObjHzEndeDatum")) = CDate(wert)
            SpeichereObjHZLieferData()
        End If
        ' ObjHZLiefSelect is queued to run after this event has returned, so the grid is reloaded
        ' only once its edit has ended; both the valid and the rejected path reload.
        BeginInvoke(New MethodInvoker(AddressOf ObjHZLiefSelect))
    End Sub

    ' Ein neuer Heizlieferant beginnt im Objekt-Monatsstatus; der bisher offene endet mit dem Vormonat.
    Private Sub tsNeuerHeizlieferant_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsNeuerHeizlieferant.Click
        Try
            ' A supplier row needs a heating cost company, so at least one must exist.
            If HZFirmenData Is Nothing OrElse HZFirmenData.Rows.Count = 0 Then
                MsgBox("Es sind keine Heizkostenabrechnungsfirmen angelegt.", MsgBoxStyle.Exclamation, "Heizlieferant")
                Exit Sub
            End If
            For Each hz As DataRow In ObjHZLiefData.Rows
                ' Any supplier that starts in or after the status month blocks a new one, so two
                ' suppliers never start in the same period.
                If hz("ObjHzBeginnDatum") >= ObjMonatsstatus Then
                    MsgBox("Ab " & Format(ObjMonatsstatus, "MM.yyyy") & " ist bereits ein Heizlieferant eingetragen.", MsgBoxStyle.Exclamation, "Heizlieferant")
                    Exit Sub
                End If
                ' A supplier still running into the status month is cut to the last day of the
                ' previous month; with March as the status month, its end becomes the last day of
                ' February.
                If hz("ObjHzEndeDatum") >= ObjMonatsstatus Then hz("ObjHzEndeDatum") = funktionen.dhLastDayinMonth(ObjMonatsstatus.AddMonths(-1))
            Next
            Dim neu As DataRow = ObjHZLiefData.NewRow
            ' The object number is taken from the selection box, so this needs a numeric entry
            ' there; otherwise CInt fails and the error handler reports it.
            neu("ObjHZObjNr") = CInt(SelObjNr.Text)
            neu("ObjHKFFAHvNr") = 1
            neu("ObjHzBeginnDatum") = ObjMonatsstatus
            ' The new supplier stays open until the far-future end date, like the other open-ended
            ' periods in this class.
            neu("ObjHzEndeDatum") = CDate("31.12.2099")
            neu("ObjHzErstAnlage") = 0
            ObjHZLiefData.Rows.Add(neu)
            ' The cut end dates of earlier rows and the new row are stored together, then the grid
            ' is reloaded.
            SpeichereObjHZLieferData()
            ObjHZLiefSelect()
        Catch ex As Exception
            ' ProgrammName tells the shared error handler where the exception came from.
            err.ProgrammName = "frmObjStamm, in tsNeuerHeizlieferant_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

#Region "Schlüssel"

    Private Sub grdObjSchlDaten_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdObjSchlDaten.RowEnter
        ' grdRowIndex is shared with the Vorschreibung code (BeAnteil reads it), and
        ' tsVoNeukalk_Click sets it as well.
        grdRowIndex = e.RowIndex
    End Sub

    Private Sub grdObjSchlDaten_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdObjSchlDaten.CellEnter
        ' While recalculation is enabled, the two editable columns open their editor on entry;
        ' BeginEdit(True) selects the existing content.
        If tsSlNeukalk.Enabled AndAlso (e.ColumnIndex = colVonSchl.Index Or e.ColumnIndex = colNeuerSchlBetrag.Index) Then grdObjSchlDaten.BeginEdit(True)
    End Sub

    Private Sub grdObjSchlDaten_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdObjSchlDaten.EditingControlShowing
        If Not TypeOf e.Control Is TextBox Then Exit Sub
        ' The KeyPress handler of the supplier grid is reused here, removed first so it is
        ' attached only once per editing control.
        RemoveHandler e.Control.KeyPress, AddressOf GridTextBoxHeizlieferanten_KeyPress
        AddHandler e.Control.KeyPress, AddressOf GridTextBoxHeizlieferanten_KeyPress
    End Sub

    ' Eine neu gewählte Schlüsselbezeichnung ("Nummer - Bezeichnung") ändert den Schlüssel der Zeile.
    Private Sub grdObjSchlDaten_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdObjSchlDaten.CellEndEdit
        If e.ColumnIndex <> colSchlBezeichnung.Index Then
            ' Changes in other columns only mark the row for recalculation; nothing is saved here.
            NeuKalkulationsZeileHervorhebenSchl(e.RowIndex)
            Exit Sub
        End If
        ' The name column is locked again after each edit, so it has to be unlocked elsewhere
        ' before it can be edited.
        colSchlBezeichnung.ReadOnly = True
        Dim schlNr As Integer
        ' The number is the part before " - ": "12 - ..." gives 12. Text without a leading number,
        ' or an unchanged key number, saves nothing. The grid row index is used as the row index
        ' of ObjSchlData.
        If Integer.TryParse(Split(CStr(grdObjSchlDaten.Rows(e.RowIndex).Cells(e.ColumnIndex).Value), " - ")(0), schlNr) AndAlso schlNr <> Nz(ObjSchlData.Rows(e.RowIndex)("ObjSchlSchlNr")) Then
            ObjSchlData.Rows(e.RowIndex)("ObjSchlSchlNr") = schlNr
            SchlüsselDatenSpeichern()
        End If
    End Sub

#End Region

#Region "Vorschreibung"

    Private Sub grdObjVorschr_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdObjVorschr.EditingControlShowing
        If Not TypeOf e.Control Is TextBox Then Exit Sub
        RemoveHandler e.Control.KeyPress, AddressOf GridTextBoxHeizlieferanten_KeyPress
        AddHandler e.Control.KeyPress, AddressOf GridTextBoxHeizlieferanten_KeyPress
    End Sub

    Private Sub grdObjVorschr_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdObjVorschr.CellEndEdit
        ' Editing a Vorschreibung cell only marks the row for recalculation.
        NeuKalkulationsZeileHervorheben(e.RowIndex)
    End Sub

    ' Neuer Posten des Objektes ab dem Auswahlmonat, mit dem Schlüssel, nach dem er verteilt wird.
    Private Sub tsVoPostenHinzu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsVoPostenHinzu.Click
        Try
            frmPostenListe = New frmPostenListe
            frmPostenListe.init(Info, AuswahlMonatsStatus)
            frmPostenListe.ShowDialog()
            Dim poNr As Integer = frmPostenListe.ausgewählteNummer
            frmPostenListe.Dispose()
            ' A result of 0 means no post was chosen in the list.
            If poNr = 0 Then Exit Sub
            ' A post may occur only once per object, checked against the posts already loaded in
            ' OpData.
            If OpData.Select("ObjPoNr = " & poNr).Length > 0 Then
                MsgBox("Der Posten " & poNr & " ist im Objekt bereits vorhanden.", MsgBoxStyle.Exclamation, "Posten vorhanden")
                Exit Sub
            End If
            Dim schlPos As Integer = ObjSchlüsselWählen()
            ' 0 (no key) is accepted; only -1, a cancelled choice, stops here.
            If schlPos < 0 Then Exit Sub
            ' Loading this post's rows for the object gives PostenData the table structure for
            ' NewRow and the connection that PostenCon.update writes through.
            PostenData = PostenCon.abfrageAusführen("SELECT * FROM ObjEntgPoDaten WHERE ObjPoObjNr = " & CInt(SelObjNr.Text) & " AND ObjPoNr = " & poNr)
            Dim platz As Integer = 1
            For Each po As DataRow In OpData.Rows
                ' The new post goes after the highest existing placement: placements 1, 2 and 5
                ' give 6, and with no posts it stays 1.
                platz = Math.Max(platz, Nz(po("ObjPoPlazierungNr")) + 1)
            Next
            Dim neu As DataRow = PostenData.NewRow
            neu("ObjPoObjNr") = CInt(SelObjNr.Text)
            neu("ObjPoNr") = poNr
            neu("ObjPoPlazierungNr") = platz
            neu("ObjPoSchlPos") = schlPos
            neu("ObjPoAbDatum") = AuswahlMonatsStatus
            ' The post starts in the selected month and stays open until the far-future end date.
            neu("ObjPoBisDatum") = CDate("31.12.2099")
            PostenData.Rows.Add(neu)
            PostenCon.update()
            OpSelect()
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in tsVoPostenHinzu_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' Schlüsselposition des Objektes aus der Liste; 0 = ohne Schlüssel, -1 = abgebrochen
    Private Function ObjSchlüsselWählen() As Integer
        frmObjSchlüsselListe = New frmObjSchlüsselListe
        ' Info.ObjektNummer is set only while the dialog is initialised and shown, then reset to
        ' 0, so later users of Info do not see this object number.
        Info.ObjektNummer = CInt(SelObjNr.Text)
        frmObjSchlüsselListe.init(Info, AuswahlMonatsStatus)
        frmObjSchlüsselListe.ShowDialog()
        Info.ObjektNummer = 0
        ' Assigning to the function name sets the return value: the key position chosen in the
        ' list, or -1 if cancelled.
        ObjSchlüsselWählen = frmObjSchlüsselListe.ausgewählteNummer
        frmObjSchlüsselListe.Dispose()
    End Function

    ' Der Posten endet mit dem Vormonat; beginnt er erst im Auswahlmonat, wird er entfernt.
    Private Sub tsVoPostenEntf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsVoPostenEntf.Click
        Try
            If grdObjVorschr.CurrentRow Is Nothing Then Exit Sub
            ' The post number is read from the current grid row.
            Dim poNr As Integer = grdObjVorschr.CurrentRow.Cells(colPoNr.Index).Value
            ' A post whose summed Vorschreibung for the selected month is not zero cannot be
            ' removed.
            If ObjPostenSummenBilden(poNr) <> 0 Then
                MsgBox("Der Posten " & poNr & " hat im Monat " & Format(AuswahlMonatsStatus, "MM.yyyy") & " noch Vorschreibungen." & vbCrLf &
                       "Stellen Sie zuerst die Vorschreibung aller Bestandseinheiten auf Null.", MsgBoxStyle.Critical, "Posten entfernen")
                Exit Sub
            End If
            If MsgBox("Soll der Posten " & poNr & " (" & PostenNameBilden(poNr) & ") aus dem Objekt entfernt werden?", MsgBoxStyle.YesNo, "Löschen bestätigen") = MsgBoxResult.No Then Exit Sub
            ' Only the rows valid in the selected month are loaded; the date goes into the SQL
            ' text through DateValue, so earlier and later periods stay untouched.
            PostenData = PostenCon.abfrageAusführen("SELECT * FROM ObjEntgPoDaten WHERE ObjPoObjNr = " & CInt(SelObjNr.Text) & " AND ObjPoNr = " & poNr &
                                                    " AND DateValue('" & AuswahlMonatsStatus & "') BETWEEN ObjPoAbDatum AND ObjPoBisDatum")
            For Each po As DataRow In PostenData.Rows
                ' A row that starts in or after the selected month is deleted. Older rows end on
                ' the last day of the previous month; a row from January ends on the last day of
                ' March when April is selected.
                If po("ObjPoAbDatum") >= AuswahlMonatsStatus Then po.Delete() Else po("ObjPoBisDatum") = funktionen.dhLastDayinMonth(AuswahlMonatsStatus.AddMonths(-1))
            Next
            PostenCon.update()
            OpSelect()
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in tsVoPostenEntf_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' Ändert den Schlüssel, nach dem der gewählte Posten verteilt wird.
    Private Sub tsVoAuswahlHilfe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsVoAuswahlHilfe.Click
        If grdObjVorschr.CurrentRow Is Nothing Then Exit Sub
        Dim schlPos As Integer = ObjSchlüsselWählen()
        ' A cancelled choice changes nothing; 0 is written as "no key".
        If schlPos < 0 Then Exit Sub
        Dim poNr As Integer = grdObjVorschr.CurrentRow.Cells(colPoNr.Index).Value
        PostenData = PostenCon.abfrageAusführen("SELECT * FROM ObjEntgPoDaten WHERE ObjPoObjNr = " & CInt(SelObjNr.Text) & " AND ObjPoNr = " & poNr &
                                                " AND DateValue('" & AuswahlMonatsStatus & "') BETWEEN ObjPoAbDatum AND ObjPoBisDatum")
        ' Only the period valid in the selected month gets the new key; older and later periods
        ' keep theirs.
        For Each po As DataRow In PostenData.Rows
            po("ObjPoSchlPos") = schlPos
        Next
        PostenCon.update()
        OpSelect()
    End Sub

    Private Sub tsRollung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsRollung.Click
        ' The toolbar button does the same as the Rollung menu entry.
        CheckDropDownItem(2)
    End Sub

    Private Sub KalkulationOHNEEndeDatumToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KalkulationOHNEEndeDatumToolStripMenuItem.Click
        CheckDropDownItem(0)
    End Sub

    Private Sub KalkulationMITEndeDatumToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KalkulationMITEndeDatumToolStripMenuItem.Click
        CheckDropDownItem(1)
    End Sub

    Private Sub RollungToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RollungToolStripMenuItem.Click
        CheckDropDownItem(2)
    End Sub

    ' Kennz: 0 ohne Ende-Datum, 1 mit Ende-Datum (ein Monat), 2 Rollung, 3 Sonderabrechnung
    Private Sub CheckDropDownItem(ByVal Kennz As Integer)
        ' bEditMode has to be set before EditGridAnsicht, which reads it to decide which columns
        ' can be edited.
        bEditMode = True
        RollungJa = (Kennz = 2)
        ' Kennz is the index into the four menu entries, so only 0 to 3 are valid; any other value
        ' throws.
        Dim gewählt As ToolStripMenuItem = {KalkulationOHNEEndeDatumToolStripMenuItem, KalkulationMITEndeDatumToolStripMenuItem, RollungToolStripMenuItem, SonderAbrechnungToolStripMenuItem}(Kennz)
        ' Every drop-down item is cast to ToolStripMenuItem, so the drop-down must hold only menu
        ' items.
        For Each mi As ToolStripMenuItem In tsVoNeuKalkDD.DropDownItems
            mi.Checked = (mi Is gewählt)
        Next
        tsVoNeuKalkDD.Text = gewählt.Text
        ' The columns are opened first, then the dates are filled, then the toolbar is switched to
        ' recalculation mode.
        EditGridAnsicht(Kennz)
        EditDatumInGrid(Kennz)
        EditVoToolStrip(True)
    End Sub

    ' Neuer Betrag und Kalkulationsart sind im Kalkulationsmodus eingebbar, die Datumswerte bei Ende-Datum und Rollung.
    Private Sub EditGridAnsicht(ByVal ItemIndex As Integer)
        ' Kennz 0 and 3 keep the date columns locked; amount and kind of calculation open whenever
        ' bEditMode is set.
        Dim datum As Boolean = bEditMode And (ItemIndex = 1 Or ItemIndex = 2)
        For Each spalte As DataGridViewColumn In {colVonDatum, colBisDatum, colNeuerBetrag, colKalkArtVO}
            Dim eingabe As Boolean = If(spalte Is colVonDatum Or spalte Is colBisDatum, datum, bEditMode)
            spalte.ReadOnly = Not eingabe
            ' A green background marks the columns that can be edited in this mode.
            spalte.DefaultCellStyle.BackColor = If(eingabe, Color.FromArgb(128, 255, 128), Color.White)
        Next
    End Sub

    ' Kalkulationszeitraum ab dem Auswahlmonat: offen, ein Monat, oder bei Rollung die drei Vormonate
    Private Sub EditDatumInGrid(ByVal ItemIndex As Integer)
        Dim von As Date = AuswahlMonatsStatus
        Dim bis As Date = CDate("31.12.2099")
        ' Example with April selected: Kennz 1 gives the start of April up to the last day of
        ' April; Kennz 2 gives three months back up to the last day of March; any other value runs
        ' to the far-future end.
        If ItemIndex = 1 Then bis = funktionen.dhLastDayinMonth(von)
        If ItemIndex = 2 Then
            bis = funktionen.dhLastDayinMonth(von.AddMonths(-1))
            von = von.AddMonths(-3)
        End If
        For Each r As DataGridViewRow In grdObjVorschr.Rows
            ' The dates are written as short date strings and later read back with IsDate and
            ' CDate, so both sides use the same culture format.
            r.Cells(colVonDatum.Index).Value = von.ToShortDateString
            r.Cells(colBisDatum.Index).Value = bis.ToShortDateString
        Next
    End Sub

    Private Sub EditVoToolStrip(ByVal bNeuKalkStarten As Boolean)
        For Each VoItem As ToolStripItem In tsVorschreibung.Items
            ' In recalculation mode every toolbar item is switched off first; users with read
            ' access only never get them.
            VoItem.Enabled = Not bNeuKalkStarten And userRechteAufsForm <> Berechtigung.Lesezugriff
        Next
        ' The loop above also switches these two buttons, so they are set again afterwards: on
        ' only while recalculating.
        tsVoNeukalk.Enabled = bNeuKalkStarten
        tsVoNeuKalkAbbr.Enabled = bNeuKalkStarten
        ' The drop-down stays usable for every user except those with read access only.
        tsVoNeuKalkDD.Enabled = userRechteAufsForm <> Berechtigung.Lesezugriff
        If Not bNeuKalkStarten Then
            tsVoNeuKalkDD.Text = "Neukalkulation wählen:"
            For Each mi As ToolStripMenuItem In tsVoNeuKalkDD.DropDownItems
                mi.Checked = False
            Next
        End If
    End Sub

    Private Sub tsVoNeuKalkAbbr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsVoNeuKalkAbbr.Click
        ' The mode flags are reset first, so the grid and toolbar are rebuilt in normal mode.
        bEditMode = False
        RollungJa = False
        EditVoToolStrip(False)
        EditGridAnsicht(0)
        ' Dropping VorschrData and calling OpSelect reloads the grid, discarding any amounts or
        ' dates typed for the recalculation.
        VorschrData = Nothing
        OpSelect()
    End Sub

    ' Eine Zeile wird neu kalkuliert, wenn Kalkulationsart, neuer Betrag und Zeitraum angegeben sind.
    Private Function PflichfelderNeukalkulieren(ByVal rowIndex As Integer) As Boolean
        With grdObjVorschr.Rows(rowIndex)
            ' Appending "" turns an empty cell (Nothing or DBNull) into a string, so Trim does not
            ' fail.
            If Trim(.Cells(colKalkArtVO.Index).Value & "") = "" Then Return False
            Dim wert As Decimal
            ' Rows with an amount that does not parse, an invalid date, or a start after the end
            ' are skipped without a message.
            Return Decimal.TryParse(.Cells(colNeuerBetrag.Index).Value & "", wert) AndAlso IsDate(.Cells(colVonDatum.Index).Value) AndAlso IsDate(.Cells(colBisDatum.Index).Value) AndAlso
                CDate(.Cells(colVonDatum.Index).Value) <= CDate(.Cells(colBisDatum.Index).Value)
        End With
    End Function

    ' Neukalkulation aller markierten Posten: D schreibt den Betrag je Bestandseinheit in den laufenden Monat,
    ' K verteilt ihn nach dem Schlüssel des Postens auf die Bestandseinheiten (nach Vorschau, s. frmPoNeukalk).
    Private Sub tsVoNeukalk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsVoNeukalk.Click
        Try
            ' Moving focus away and calling EndEdit commits the cell still being edited, so its
            ' value is included in the recalculation.
            SelObjNr.Focus()
            grdObjVorschr.EndEdit()
            Dim objNr As Integer = CInt(SelObjNr.Text)
            ' Kind of calculation: 20 without end date, 21 with end date, 22 Rollung.
            Dim voArt As Integer = 20 + If(RollungJa, 2, If(KalkulationMITEndeDatumToolStripMenuItem.Checked, 1, 0))
            Dim posten As New List(Of Integer)
            ' Units with BeArt 99 are left out. The row position in BeData is the unit index that
            ' BeDetailKalkulation and BeAnteil receive.
            BeData = BeCon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten WHERE BeObjNr = " & objNr & " AND BeArt <> 99 ORDER BY BeBeNr")
            ' The object's current Vorschreibung rows are read before anything changes; they
            ' become the "before" side of the preview.
            TEMPVOVorherData = Abfragen(VorschrChkCon, "SELECT * FROM Vorschreibungen WHERE VoPoObjNr = ? ORDER BY VoPoBeNr, VoPoNr, VoPoAbDatum", objNr)
            ' VoAkt collects the new periods until SaveAndCloseDb; the form field makes it
            ' reachable from BePostenVorschreibAktualisieren.
            VoAkt = New quariRa.hvwVoAktualisieren(Info, True, False, False)
            PostenData = PoData
            HatMehrereMonate = False
            For R As Integer = 0 To grdObjVorschr.Rows.Count - 1
                If Not PflichfelderNeukalkulieren(R) Then Continue For
                ' grdRowIndex is set so that BeAnteil reads this row's new amount and key
                ' position.
                grdRowIndex = R
                Dim poNr As Integer = grdObjVorschr.Rows(R).Cells(colPoNr.Index).Value
                Dim von As Date = CDate(grdObjVorschr.Rows(R).Cells(colVonDatum.Index).Value)
                Dim bis As Date = CDate(grdObjVorschr.Rows(R).Cells(colBisDatum.Index).Value)
                ' The first character of the calculation kind picks the method; rows reaching this
                ' point have passed the check, so the text is not empty.
                Select Case Trim(grdObjVorschr.Rows(R).Cells(colKalkArtVO.Index).Value).Substring(0, 1)
                    Case "D"
                        ' KArtSelect runs with Info.ObjektNummer set to this object, which is
                        ' reset to 0 afterwards.
                        Info.ObjektNummer = objNr
                        KArtSelect("D")
                        Info.ObjektNummer = 0
                    Case "K"
                        For i As Integer = 0 To BeData.Rows.Count - 1
                            BeDetailKalkulation(von, bis, i)
                            ' For BK posts, units with sub units get a second run with the
                            ' sub-unit flag.
                            If IstBKPosten(poNr) AndAlso HatSubBn(objNr, BeData.Rows(i)("BeBeNr")) Then BeDetailKalkulation(von, bis, i, True)
                        Next
                        ' Only K rows are recorded, so the preview and the save run only when at
                        ' least one K row was calculated.
                        posten.Add(poNr)
                        KalkuliertFür = von
                        ' Set as soon as any K row ends after the last day of its start month; a
                        ' single month leaves it False, an open end makes it True.
                        HatMehrereMonate = HatMehrereMonate Or funktionen.dhLastDayinMonth(von) <> bis
                End Select
            Next
            prgPosten.Visible = False
            lblPosten.Visible = False
            lblVerarbeitung.Visible = False
            If posten.Count > 0 Then
                TEMPVONachherData = VoAkt.GetVoData()
                frmPoNeukalk = New frmPoNeukalk
                frmPoNeukalk.init(Info)
                frmPoNeukalk.grdVOVorher.DataSource = TEMPVOVorherData
                frmPoNeukalk.grdVONachher.DataSource = TEMPVONachherData
                ' KalkStarten is cleared before the preview, so SaveAndCloseDb gets False unless
                ' it is set while the preview is open.
                KalkStarten = False
                frmPoNeukalk.ShowDialog()
                ' The description lists object and posts, for example "Obj: 5 / Po: 3, 7", with
                ' the same kind code as above.
                VoAkt.SaveAndCloseDb(KalkStarten, "Obj: " & objNr & " / Po: " & String.Join(", ", posten), voArt, "", posten)
            End If
            VoAkt = Nothing
            ' The recalculation mode is always left afterwards and the grid is reloaded, with or
            ' without a saved result.
            tsVoNeuKalkAbbr_Click(Nothing, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in tsVoNeukalk_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' Anteil der Bestandseinheit am neuen Betrag nach dem Schlüssel des Postens; ohne Schlüssel gilt der Betrag je Bestandseinheit.
    Private Function BeAnteil(ByVal beCounter As Integer) As Decimal
        Dim gesamt As Decimal = CDec(grdObjVorschr.Rows(grdRowIndex).Cells(colNeuerBetrag.Index).Value)
        Dim schlPos As Integer = Nz(grdObjVorschr.Rows(grdRowIndex).Cells(colPoSchlPos.Index).Value)
        ' Without a key (position 0), every unit gets the full new amount.
        If schlPos = 0 Then Return gesamt
        Dim summe As Decimal = ObjSchluesselSumBildenNeuKalk(schlPos)
        ' A key sum of zero yields 0 for every unit instead of a division by zero.
        If summe = 0 Then Return 0
        ' The parameters fill the ? marks in order: object, unit, key position, selected month;
        ' only key values valid in that month are summed.
        Dim wert As DataTable = Abfragen(BeSchlNeuKalkCon, "SELECT SUM(BeSchlBetrag) FROM BeSchlDaten WHERE BeSchlObjNr = ? AND BeSchlBeNr = ? AND BeSchlSchlPos = ? AND ? BETWEEN BeSchlAbDatum AND BeSchlBisDatum",
                                         CInt(SelObjNr.Text), CInt(BeData.Rows(beCounter)("BeBeNr")), schlPos, AuswahlMonatsStatus)
        ' Example: new amount 1000, key total 400, unit's key value 50 gives 1000 * 50 / 400 =
        ' 125.00. Rounding is per unit, so the parts can differ from the total by cents.
        Return Math.Round(gesamt * CDec(Nz(wert.Rows(0)(0))) / summe, 2)
    End Function

    Private Sub BePostenVorschreibAktualisieren(ByVal poNr As Integer, ByVal beCounter As Integer, ByVal von As Date, ByVal bis As Date)
        ' The kind code follows the same rule as in tsVoNeukalk_Click. For Rollung the period is
        ' passed a second time; otherwise Date.MinValue is passed there.
        VoAkt.NeueVoPeriode(von, bis, BeAnteil(beCounter), CInt(SelObjNr.Text), CInt(BeData.Rows(beCounter)("BeBeNr")), poNr, 20 + If(RollungJa, 2, If(KalkulationMITEndeDatumToolStripMenuItem.Checked, 1, 0)), -1,
                            If(RollungJa, von, Date.MinValue), If(RollungJa, bis, Date.MinValue), 0, 0, 0, Date.MinValue)
    End Sub

    Private Sub SubBnPostenVorschreibAktualisieren(ByVal poNr As Integer, ByVal beCounter As Integer, ByVal von As Date, ByVal bis As Date)
        ' bSubBn is set only for this one call, so the periods recorded here belong to sub units,
        ' and it is cleared right afterwards.
        VoAkt.bSubBn = True
        BePostenVorschreibAktualisieren(poNr, beCounter, von, bis)
        VoAkt.bSubBn = False
    End Sub

#End Region

End Class
