Imports hvwDBCon

' Objekttypen der Auswahlhilfen (ObjTypus 1 = Wohnungseigentum)
Public Class eALLGAuswahlhilfen
    Public Enum AHObjTyp As Integer
        WE = 1
    End Enum
End Class

' Art einer BK-Kontenzuordnung (OkPosArt)
Public Enum eBKSetup As Integer
    Mieter = 1
    Eigentümer = 2
End Enum

Partial Public Class frmObjStamm
    Inherits quariRa.hvwStandardForm

#Region "Daten lesen"

    Private Sub MandSelect()
        MandData = MandCon.abfrageAusführen("SELECT * FROM AllgMandDaten")
    End Sub

    Private Sub BlzSelect()
        ' BlzView is sorted by bank code; DatensatzÄndern filters it for one object's bank code
        ' and clears the filter again.
        BlzView = New DataView(BlzCon.abfrageAusführen("SELECT * FROM AllgBankDaten ORDER BY BaBankleitz"))
    End Sub

    Private Sub HeSelect()
        HeData = HeCon.abfrageAusführen("SELECT * FROM HauseigentümerDaten ORDER BY HeObjNr, HeHeNr")
    End Sub

    Private Sub FaSelect()
        ' FaView stays sorted by name, so the combo items are in the same order as the view rows.
        FaView = New DataView(FaCon.abfrageAusführen("SELECT * FROM AllgFaDaten ORDER BY FaName"))
        cmbFinanzamt.Items.Clear()
        For Each fa As DataRowView In FaView
            ' Only the name goes into the combo; FinanzamtÄnderungSpeichern finds the FaNummer
            ' again by filtering FaView on that name and takes the first match.
            cmbFinanzamt.Items.Add(fa("FaName"))
        Next
    End Sub

    Private Sub AllgSchluesselSelect()
        AllgSchlData = AllgSchlCon.abfrageAusführen("SELECT * FROM AllgSchluesselDaten ORDER BY SchlNummer")
    End Sub

    Private Sub BkBlockPosSelect()
        ' The table is rebuilt on each call; its key is the block position as Integer and its
        ' value is the text, so a position that occurs twice keeps the text of the later row.
        hshBlockPosBez = New Hashtable
        BkKontenData = BkKontenCon.abfrageAusführen("SELECT BkBlockPos, BkBlockText FROM AbrPosBkBlöcke")
        For Each blk As DataRow In BkKontenData.Rows
            hshBlockPosBez(CInt(blk("BkBlockPos"))) = blk("BkBlockText").ToString
        Next
    End Sub

    Private Sub KontoLesen(ByVal kontoNr As String)
        ' Values bind to the ? marks by order, so Buchungsjahr goes to KontoJJ and kontoNr goes to
        ' KontoNr.
        KkData = Abfragen(KkCon, "SELECT * FROM ObjKanzleiKontenstamm WHERE KontoJJ = ? AND KontoNr = ?", Info.Buchungsjahr, kontoNr)
    End Sub

    ' Die BK-Kontenzuordnungen des Objektes
    Private Sub OkSelect()
        ' Ordering by position and then by OkPosArt puts Mieter (1) before Eigentümer (2) at the
        ' same block position.
        OkData = OkCon.abfrageAusführen("SELECT * FROM ObjKontenZuord WHERE OkObjNr = " & CInt(SelObjNr.Text) & " ORDER BY OkPos, OkPosArt")
    End Sub

    ' Eine Zuordnung der Blockposition; Art 0 heißt gleich welche Art.
    Private Function OkSelectSingle(ByVal okPos As Integer, ByVal okPosArt As Integer) As Boolean
        ' With okPos 5 and okPosArt 0, the query returns every kind for position 5; with okPosArt
        ' 2, it returns only the owner assignment; OkData is replaced in both cases.
        OkData = OkCon.abfrageAusführen("SELECT * FROM ObjKontenZuord WHERE OkObjNr = " & CInt(SelObjNr.Text) & " AND OkPos = " & okPos &
                                        If(okPosArt > 0, " AND OkPosArt = " & okPosArt, "") & " ORDER BY OkPosArt")
        Return OkData.Rows.Count > 0
    End Function

    Private Sub HonorarSelect()
        ' The record comes from DataPosition, not from the text of SelObjNr.
        Dim objRow As DataRow = OoData.Rows(DataPosition)
        ' Newest first by BK start and then by HE start, so the first row that passes the loop
        ' below is the latest valid one.
        HonorarData = HonorarCon.abfrageAusführen("SELECT * FROM HeHonorare WHERE HEHObjNr = " & CInt(objRow("ObjNummer")) & " ORDER BY HEHBkAbDatum DESC, HEHHEAbDatum DESC")
        ' An object without its own status date falls back to the general month status.
        Dim status As Date = If(IsDBNull(objRow("ObjHvStatusDatum")), Info.Monatsstatus, objRow("ObjHvStatusDatum"))
        ' Gültig ist der jüngste Satz, der in beiden Teilen spätestens im Monatsstatus beginnt.
        DataPositionHonorare = -1
        ' For example, rows (BK 01.2024, HE 01.2024) and (BK 07.2023, HE 01.2023) with status
        ' 03.2024: the first row passes, so the index is 0; with status 09.2023 the first row
        ' fails and the second passes, so the index is 1; if no row passes, the index stays -1.
        For i As Integer = 0 To HonorarData.Rows.Count - 1
            If HonorarData.Rows(i)("HEHBkAbDatum") <= status AndAlso HonorarData.Rows(i)("HEHHEAbDatum") <= status Then
                DataPositionHonorare = i
                Exit For
            End If
        Next
        ' While this flag is set, HonorarSpeichern exits, so filling the controls below does not
        ' write the loaded values back; Finally clears it even after an exception.
        autoRefreshByUser = True
        Try
            If DataPositionHonorare < 0 Then
                cmbObjBkHonorarArt.SelectedIndex = 0
                cmbObjHeHonorarArt.SelectedIndex = 0
                inpObjBKHonorarBetr.Text = "0"
                inpObjHeHonorarProz.Text = "0"
                inpObjHeHonorarBetr.Text = "0"
                inpObjHeHonorarBttoBetr.Text = "0"
                BkHonorarTyp = HonorarTyp.keine
                HeHonorarTyp = HonorarTyp.keine
            Else
                With HonorarData.Rows(DataPositionHonorare)
                    ' Nz maps a null field to 0, which selects the first entry of the combo.
                    cmbObjBkHonorarArt.SelectedIndex = Nz(.Item("HEHBkHonorarArt"))
                    cmbObjHeHonorarArt.SelectedIndex = Nz(.Item("HEHHeHonorarArt"))
                    inpObjBKHonorarBetr.Text = Nz(.Item("HEHBkHonorarBetr"))
                    inpObjHeHonorarProz.Text = Nz(.Item("HEHHeHonorarProz"))
                    inpObjHeHonorarBetr.Text = Nz(.Item("HEHObjHeHonorarBetr"))
                    inpObjHeHonorarBttoBetr.Text = Nz(.Item("HEHObjHeHonorarBttoBetr"))
                    BkHonorarTyp = Nz(.Item("HEHTypBK"))
                    HeHonorarTyp = Nz(.Item("HEHTypHe"))
                End With
            End If
            ' Keeps the kind that was shown after loading, taken from the combos and not from the
            ' row.
            AltBkHonorar = cmbObjBkHonorarArt.SelectedIndex
            AltHeHonorar = cmbObjHeHonorarArt.SelectedIndex
            ' Runs while the flag is still set, so enabling fields cannot trigger a save.
            HonorarFelderFreigeben()
        Finally
            autoRefreshByUser = False
        End Try
    End Sub

    ''' <summary>
    ''' Turns only DBNull into the Integer 0; every other value, Nothing included, passes through
    ''' unchanged.
    ''' </summary>
    Private Shared Function Nz(ByVal wert As Object) As Object
        Return If(IsDBNull(wert), 0, wert)
    End Function

    Private Sub HonorarTypAnzeige()
        ' Restores the caller's value instead of clearing it, so a call made inside another
        ' guarded section leaves that guard on.
        Dim vorher As Boolean = autoRefreshByUser
        autoRefreshByUser = True
        ' Each button is checked exactly when its Tag equals the stored type; the Tags come from
        ' SetRadioBtnsTags, which must have run first.
        For Each opt As RadioButton In {optBkTypMonat, optBkTypQuartal, optBkTypHalbjahr, optBkTypJahr}
            opt.Checked = (CType(opt.Tag, HonorarTyp) = _bkHonorarTyp)
        Next
        For Each opt As RadioButton In {optHeTypMonat, optHeTypQuartal, optHeTypHalbjahr, optHeTypJahr}
            opt.Checked = (CType(opt.Tag, HonorarTyp) = _heHonorarTyp)
        Next
        autoRefreshByUser = vorher
    End Sub

    Private Sub SetRadioBtnsTags()
        ' Both groups carry the same four HonorarTyp values, so one type value selects the
        ' matching button in either group.
        optBkTypMonat.Tag = HonorarTyp.Monat
        optBkTypQuartal.Tag = HonorarTyp.Quartal
        optBkTypHalbjahr.Tag = HonorarTyp.Halbjahr
        optBkTypJahr.Tag = HonorarTyp.Jahr
        optHeTypMonat.Tag = HonorarTyp.Monat
        optHeTypQuartal.Tag = HonorarTyp.Quartal
        optHeTypHalbjahr.Tag = HonorarTyp.Halbjahr
        optHeTypJahr.Tag = HonorarTyp.Jahr
    End Sub

    ' Die Eingabefelder folgen der Honorarart: BK 2 = Betrag lt. Sondervereinbarung; HE 1 = % der Objekt-Bruttomiete,
    ' 2 = % vom eingegebenen Bruttobetrag, 3 = Betrag.
    Private Sub HonorarFelderFreigeben()
        ' BK: index 2 enables the amount, and any index above 0 enables the type group. HE: index
        ' 1 enables only the percentage, index 2 enables the percentage and the gross amount, and
        ' index 3 enables only the amount. Index 0 disables everything.
        inpObjBKHonorarBetr.Enabled = (cmbObjBkHonorarArt.SelectedIndex = 2)
        grpBkHonorarArten.Enabled = (cmbObjBkHonorarArt.SelectedIndex > 0)
        inpObjHeHonorarProz.Enabled = (cmbObjHeHonorarArt.SelectedIndex = 1 Or cmbObjHeHonorarArt.SelectedIndex = 2)
        inpObjHeHonorarBttoBetr.Enabled = (cmbObjHeHonorarArt.SelectedIndex = 2)
        inpObjHeHonorarBetr.Enabled = (cmbObjHeHonorarArt.SelectedIndex = 3)
        grpHeHonorarArten.Enabled = (cmbObjHeHonorarArt.SelectedIndex > 0)
    End Sub

    ' Ein Honorarsatz gilt ab dem Objekt-Monatsstatus: beginnt der gültige Satz früher, kommt ein neuer dazu.
    Private Sub HonorarSpeichern()
        ' No save while a record is being switched, while HonorarSelect fills the controls, or
        ' before any honorarium has been read.
        If WechselSperre OrElse autoRefreshByUser OrElse HonorarData Is Nothing Then Exit Sub
        Try
            Dim row As DataRow
            ' The valid row is overwritten only if both its start dates equal the object's month
            ' status; otherwise a new row starting at that status is added and the older row
            ' stays. For example, a valid row from 01.2023 with status 03.2024 yields a new row
            ' dated 03.2024.
            If DataPositionHonorare >= 0 AndAlso HonorarData.Rows(DataPositionHonorare)("HEHBkAbDatum") = ObjMonatsstatus AndAlso
                HonorarData.Rows(DataPositionHonorare)("HEHHEAbDatum") = ObjMonatsstatus Then
                row = HonorarData.Rows(DataPositionHonorare)
            Else
                row = HonorarData.NewRow
                row("HEHObjNr") = CInt(SelObjNr.Text)
                row("HEHBkAbDatum") = ObjMonatsstatus
                row("HEHHEAbDatum") = ObjMonatsstatus
                HonorarData.Rows.Add(row)
                wurdeNeuerHonorarDsAngelegt = True
            End If
            ' Math.Max turns "no selection" (-1) into 0.
            row("HEHBkHonorarArt") = Math.Max(cmbObjBkHonorarArt.SelectedIndex, 0)
            row("HEHTypBK") = CInt(_bkHonorarTyp)
            ' Betrag gives 0 for empty or unreadable text.
            row("HEHBkHonorarBetr") = Betrag(inpObjBKHonorarBetr.Text)
            row("HEHHeHonorarArt") = Math.Max(cmbObjHeHonorarArt.SelectedIndex, 0)
            row("HEHTypHe") = CInt(_heHonorarTyp)
            row("HEHHeHonorarProz") = Betrag(inpObjHeHonorarProz.Text)
            row("HEHObjHeHonorarBetr") = Betrag(inpObjHeHonorarBetr.Text)
            row("HEHObjHeHonorarBttoBetr") = Betrag(inpObjHeHonorarBttoBetr.Text)
            ' Reading again afterwards points DataPositionHonorare at the row that is now valid,
            ' which may be the row just added, and shows the stored values.
            HonorarCon.update()
            HonorarSelect()
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in HonorarSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' TryParse uses the current culture and leaves wert at 0 on failure; for example, "1.234,50"
    ''' gives 1234.50 under a German culture.
    ''' </summary>
    Private Shared Function Betrag(ByVal text As String) As Decimal
        Dim wert As Decimal
        Decimal.TryParse(text, wert)
        Return wert
    End Function

    Private Sub ObjHZLiefSelect()
        ' Ordered by start date, so the grid lists the suppliers chronologically.
        ObjHZLiefData = ObjHZLiefCon.abfrageAusführen("SELECT * FROM ObjHZLieferanten WHERE ObjHZObjNr = " & CInt(SelObjNr.Text) & " ORDER BY ObjHzBeginnDatum")
        ' gridTable is refilled with display values on each call; it is not bound to the rows of
        ' ObjHZLiefData.
        gridTable.Rows.Clear()
        For Each hz As DataRow In ObjHZLiefData.Rows
            ' Die Firmenliste ist nach HKFFAHvNr geordnet: Nummer 1 steht an Stelle 0.
            Dim firma As Integer = CInt(hz("ObjHKFFAHvNr")) - 1
            ' A firm number of 0 or a number beyond the list gives an index outside the items, and
            ' the cell stays empty.
            gridTable.Rows.Add(hz("ObjHZObjNr"), If(firma >= 0 And firma < colFirmenname.Items.Count, colFirmenname.Items(firma), Nothing),
                               CDate(hz("ObjHzBeginnDatum")).ToShortDateString, CDate(hz("ObjHzEndeDatum")).ToShortDateString, hz("ObjHzErstAnlage"))
        Next
        grdHeizlieferanten.DataSource = gridTable
        MakeEditable()
    End Sub

    Private Sub SpeichereObjHZLieferData()
        ' Commits a pending edit of the binding for ObjHZLiefData so that the update includes it.
        BindingContext(ObjHZLiefData).EndCurrentEdit()
        ObjHZLiefCon.update()
    End Sub

#End Region

#Region "Schlüssel"

    ' Die Schlüssel des Objektes im Auswahlmonat mit Bezeichnung und Summe; nach einer Neukalkulation (neuKalk)
    ' werden die Summen in ObjSchlSumme festgeschrieben.
    Private Sub ObjSchlDatenSelect(ByVal neuKalk As Boolean)
        Try
            ' Only key positions whose Ab/Bis range contains the selected month are loaded.
            ObjSchlData = ObjSchlCon.abfrageAusführen("SELECT * FROM ObjSchlDaten WHERE ObjSchlObjNr = " & CInt(SelObjNr.Text) &
                                                      " AND DateValue('" & AuswahlMonatsStatus & "') BETWEEN ObjSchlAbDatum AND ObjSchlBisDatum ORDER BY ObjSchlPos")
            ' These three columns exist only in the loaded table and are filled for display below.
            ObjSchlData.Columns.Add("SchlSummeBerechnet", GetType(Decimal))
            ObjSchlData.Columns.Add("SchlPosBezeichnung")
            ObjSchlData.Columns.Add("SchlVonSchlüssel")
            ' The name list is loaded once, or again if it is still empty.
            If AllgSchlData Is Nothing OrElse colSchlBezeichnung.Items.Count = 0 Then RefreshSchluesselCombo()
            For Each schl As DataRow In ObjSchlData.Rows
                ' Each key runs its own sum query over the unit values of the month.
                schl("SchlSummeBerechnet") = ObjSchluesselSumBildenNeuKalk(schl("ObjSchlPos"))
                schl("SchlPosBezeichnung") = SchlüsselNameBilden(Nz(schl("ObjSchlSchlNr")), 0)
                ' A combo cell's value must be one of its items, so a key missing from the general
                ' list gets its "n - " name added.
                If Not colSchlBezeichnung.Items.Contains(schl("SchlPosBezeichnung")) Then colSchlBezeichnung.Items.Add(schl("SchlPosBezeichnung"))
                ' The source key number is shown only when it is above 0; otherwise the cell is
                ' blank.
                schl("SchlVonSchlüssel") = If(Nz(schl("ObjSchlAltVonSchlüssel")) > 0, schl("ObjSchlAltVonSchlüssel").ToString, "")
                ' After a recalculation, the stored sum takes the computed one, and the save below
                ' writes all rows at once.
                If neuKalk Then schl("ObjSchlSumme") = schl("SchlSummeBerechnet")
            Next
            If neuKalk Then SchlüsselDatenSpeichern()
            ' Mapping the columns before setting DataSource ties each column to the right field of
            ' ObjSchlData.
            colSchlüssel.DataPropertyName = "ObjSchlPos"
            colSchlBezeichnung.DataPropertyName = "SchlPosBezeichnung"
            colSchlSumme.DataPropertyName = "SchlSummeBerechnet"
            colVonSchlüssel.DataPropertyName = "SchlVonSchlüssel"
            grdObjSchlDaten.DataSource = ObjSchlData
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in ObjSchlDatenSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' Nach einer Sonderabrechnung die Summen der geladenen Schlüssel neu lesen
    Private Sub ObjSchlSummenQuery()
        ' Does nothing until ObjSchlDatenSelect has loaded the keys.
        If ObjSchlData Is Nothing Then Exit Sub
        For Each schl As DataRow In ObjSchlData.Rows
            schl("SchlSummeBerechnet") = ObjSchluesselSumBildenNeuKalk(schl("ObjSchlPos"))
        Next
    End Sub

    Private Function ObjSchluesselSumBildenNeuKalk(ByVal schlPos As Integer) As Decimal
        ' SUM over no matching rows returns one row holding NULL, which the next line turns into
        ' 0.
        Dim summe As DataTable = Abfragen(BeSchlNeuKalkCon, "SELECT SUM(BeSchlBetrag) AS Summe FROM BeSchlDaten WHERE BeSchlObjNr = ? AND BeSchlSchlPos = ? AND ? BETWEEN BeSchlAbDatum AND BeSchlBisDatum",
                                          CInt(SelObjNr.Text), schlPos, AuswahlMonatsStatus)
        Return If(summe.Rows.Count = 0 OrElse IsDBNull(summe.Rows(0)(0)), 0D, CDec(summe.Rows(0)(0)))
    End Function

    ' Die Bestandseinheitswerte der Schlüsselzeile rowIndex im Auswahlmonat (BeSchlChkData)
    Private Sub SchlüsselSelectBilden(ByVal rowIndex As Integer)
        ' rowIndex refers to ObjSchlData.Rows; the rows for that key position in the selected
        ' month are loaded, ordered by unit number.
        BeSchlChkData = BeSchlChkCon.abfrageAusführen("SELECT * FROM BeSchlDaten WHERE BeSchlObjNr = " & CInt(SelObjNr.Text) & " AND BeSchlSchlPos = " & CInt(ObjSchlData.Rows(rowIndex)("ObjSchlPos")) &
                                                      " AND DateValue('" & AuswahlMonatsStatus & "') BETWEEN BeSchlAbDatum AND BeSchlBisDatum ORDER BY BeSchlBeNr")
    End Sub

    Private Sub SchlüsselDatenSpeichern()
        ' Commits a pending edit of the key table before the update.
        BindingContext(ObjSchlData).EndCurrentEdit()
        ObjSchlCon.update()
    End Sub

    ' Ein Schlüssel darf erst entfernt werden, wenn er in keiner Bestandseinheit einen Wert hat.
    Private Function SchlüsselNullPrüfung(ByVal rowIndex As Integer) As Boolean
        ' Counts only non-zero amounts in the selected month, so zero entries do not block
        ' removal.
        Dim werte As DataTable = Abfragen(BeSchlCon, "SELECT COUNT(*) FROM BeSchlDaten WHERE BeSchlObjNr = ? AND BeSchlSchlPos = ? AND BeSchlBetrag <> 0 AND ? BETWEEN BeSchlAbDatum AND BeSchlBisDatum",
                                          CInt(SelObjNr.Text), CInt(ObjSchlData.Rows(rowIndex)("ObjSchlPos")), AuswahlMonatsStatus)
        ' COUNT always returns one row, so row 0 exists even when nothing matches.
        Return CInt(werte.Rows(0)(0)) = 0
    End Function

    ' Bezeichnung eines allgemeinen Schlüssels: art 0 = "Nummer - Langbezeichnung" (Einträge der Auswahlspalte), sonst Kurzbezeichnung
    Private Function SchlüsselNameBilden(ByVal schlNr As Integer, ByVal art As Integer) As String
        ' Loads the general keys lazily on first use.
        If AllgSchlData Is Nothing Then AllgSchluesselSelect()
        Dim schl() As DataRow = AllgSchlData.Select("SchlNummer = " & schlNr)
        ' Key 12 with long text L gives "12 - L" for art 0; an unknown key 12 gives "12 - " for
        ' art 0 and "" otherwise.
        If schl.Length = 0 Then Return If(art = 0, schlNr & " - ", "")
        Return If(art = 0, schlNr & " - " & schl(0)("SchlLangBezeich").ToString, schl(0)("SchlKurzBezeich").ToString)
    End Function

    ' Kurzbezeichnung des Schlüssels an der Objekt-Schlüsselposition
    Private Function SchlüsselKurzNameBilden(ByVal schlPos As Integer) As String
        ' Position 0 means no key, so no query is run.
        If schlPos = 0 Then Return ""
        Dim schl As DataTable = Abfragen(SchlCon, "SELECT ObjSchlSchlNr FROM ObjSchlDaten WHERE ObjSchlObjNr = ? AND ObjSchlPos = ? AND ? BETWEEN ObjSchlAbDatum AND ObjSchlBisDatum",
                                         CInt(SelObjNr.Text), schlPos, AuswahlMonatsStatus)
        If schl.Rows.Count = 0 Then Return ""
        ' A null key number becomes 0 through Nz and is looked up like any other number.
        Return SchlüsselNameBilden(Nz(schl.Rows(0)(0)), 1)
    End Function

    Private Sub RefreshSchluesselCombo()
        ' Reads the general keys again on every call, so the list follows changes in the table.
        AllgSchluesselSelect()
        colSchlBezeichnung.Items.Clear()
        For Each schl As DataRow In AllgSchlData.Rows
            colSchlBezeichnung.Items.Add(SchlüsselNameBilden(schl("SchlNummer"), 0))
        Next
    End Sub

    ' Öffnet die Schlüsselauswahl der Zeile; die Übernahme folgt in grdObjSchlDaten_CellEndEdit.
    Private Sub SchluesselWechsel(ByVal rowIndex As Integer, ByVal colIndex As Integer)
        ' Only the name column of a real row opens the selection, and only while the recalculation
        ' button is disabled.
        If rowIndex < 0 Or colIndex <> colSchlBezeichnung.Index Or tsSlNeukalk.Enabled Then Exit Sub
        ' Only users with full access to the object master may change a key.
        If Info.Zugriffsrecht.ObjStamm <> hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff Then Exit Sub
        colSchlBezeichnung.ReadOnly = False
        grdObjSchlDaten.CurrentCell = grdObjSchlDaten.Rows(rowIndex).Cells(colIndex)
        grdObjSchlDaten.BeginEdit(True)
        ' Opens the list right away, so one click is enough to choose a key.
        If TypeOf grdObjSchlDaten.EditingControl Is ComboBox Then CType(grdObjSchlDaten.EditingControl, ComboBox).DroppedDown = True
    End Sub

    ' Breite der Auswahlliste nach dem längsten Eintrag der Zelle (oder der Spalte)
    Private Sub SetGridDropDownColumnWidth(ByVal zelle As DataGridViewComboBoxCell, ByVal spalte As DataGridViewComboBoxColumn, ByVal gridName As String)
        ' gridName must name a DataGridView somewhere in the form's control tree; the first match
        ' is used.
        Dim grid As DataGridView = CType(Controls.Find(gridName, True)(0), DataGridView)
        Dim breite As Integer = 0
        ' With a column, its shared item list is measured; without one, the items of the cell are
        ' measured.
        For Each eintrag As Object In If(spalte Is Nothing, zelle.Items, spalte.Items)
            breite = Math.Max(breite, TextRenderer.MeasureText(eintrag.ToString, grid.Font).Width)
        Next
        ' The scroll bar width is added so that it does not cover the longest entry.
        zelle.DropDownWidth = breite + SystemInformation.VerticalScrollBarWidth
    End Sub

#End Region

#Region "Posten"

    Private Function PostenNameBilden(ByVal poNr As Integer) As String
        Return PostenFeld(poNr, "PoBezeichnung")
    End Function

    Private Function PostenMwstBilden(ByVal poNr As Integer) As String
        Return PostenFeld(poNr, "PoMwstProz")
    End Function

    Private Function PostenFeld(ByVal poNr As Integer, ByVal spalte As String) As String
        ' PoData must be loaded; with no matching PoNr the result is "", and with several matches
        ' the first one counts.
        Dim rw() As DataRow = PoData.Select("PoNr = " & poNr)
        Return If(rw.Length = 0, "", rw(0)(spalte).ToString)
    End Function

    ' Summe der Vorschreibungen des Postens im Objekt für den Auswahlmonat
    Private Function ObjPostenSummenBilden(ByVal poNr As Integer) As Decimal
        ' SUM over no matching rows gives NULL, which becomes 0 below.
        Dim summe As DataTable = Abfragen(VorschrChkCon, "SELECT SUM(VoPoBetrag) FROM Vorschreibungen WHERE VoPoObjNr = ? AND VoPoNr = ? AND ? BETWEEN VoPoAbDatum AND VoPoBisDatum",
                                          CInt(SelObjNr.Text), poNr, AuswahlMonatsStatus)
        Return If(IsDBNull(summe.Rows(0)(0)), 0D, CDec(summe.Rows(0)(0)))
    End Function

    Private Function SetPostenBisDatum(ByVal objEntgPoDaten As DataRow) As String
        ' An open end date is shown as 31.12.2099, the same end date tscmdNeu_Click gives a new
        ' object.
        If IsDBNull(objEntgPoDaten("ObjPoBisDatum")) Then Return "31.12.2099"
        Return CDate(objEntgPoDaten("ObjPoBisDatum")).ToShortDateString
    End Function

    ' Netto, MwSt und Brutto der angezeigten Posten
    Private Sub PostenSummenAnzeigen()
        ' VAT is rounded per item to 2 places before summing. For example, 33.33 at 10 gives
        ' 3.333, which becomes 3.33; the default banker's rounding turns 0.125 into 0.12. Items
        ' with non-numeric VAT add to the net amount only.
        Dim netto As Decimal = 0, mwst As Decimal = 0
        For Each po As DataRow In OpData.Rows
            Dim summe As Decimal = Nz(po("PostenSumme"))
            netto += summe
            If IsNumeric(po("PostenMwSt")) Then mwst += Math.Round(summe * CDec(po("PostenMwSt")) / 100, 2)
        Next
        grdVoSummen.Rows.Clear()
        ' The grid and the labels show the same three totals.
        grdVoSummen.Rows.Add("Netto", Format(netto, "#,##0.00"))
        grdVoSummen.Rows.Add("MwSt", Format(mwst, "#,##0.00"))
        grdVoSummen.Rows.Add("Brutto", Format(netto + mwst, "#,##0.00"))
        lblPoSummeNetto.Text = Format(netto, "#,##0.00")
        lblPoSummeMwst.Text = Format(mwst, "#,##0.00")
        lblPoSummeBrutto.Text = Format(netto + mwst, "#,##0.00")
    End Sub

    ' Kalkulationsarten der Vorschreibung; die letzte ist die Sonderabrechnung.
    Private Sub LadeKalkarten(ByVal mitLeerzeile As Boolean)
        colKalkArtVO.Items.Clear()
        ' With the empty line first, the K entry moves from index 0 to index 1.
        If mitLeerzeile Then colKalkArtVO.Items.Add("")
        colKalkArtVO.Items.AddRange("K   nach Schlüssel kalkulieren", "D   Direktwert je Bestandseinheit", "S   Sonderabrechnung")
    End Sub

#End Region

#Region "Objekt anzeigen und speichern"

    Private Sub DatensatzÄndern(ByVal neuLesen As Boolean)
        ' Without loaded objects there is nothing to show.
        If OoData Is Nothing OrElse OoData.Rows.Count = 0 Then Exit Sub
        Dim sperre As Boolean = WechselSperre
        ' While the lock is set, DatenSpeichern and HonorarSpeichern exit, so filling the controls
        ' writes nothing; Finally restores the previous value, so a nested call keeps an outer
        ' lock.
        WechselSperre = True
        Try
            If neuLesen Then
                ' The object number is noted before the list is reread and then searched again; if
                ' the object is gone, position 0 is shown.
                Dim objNr As Integer = OoData.Rows(DataPosition)("ObjNummer")
                DataBindingEntfernen()
                ObjekteSelect()
                DataBindingSetzen()
                DataPosition = 0
                For i As Integer = 0 To OoData.Rows.Count - 1
                    If CInt(OoData.Rows(i)("ObjNummer")) = objNr Then DataPosition = i
                Next
            End If
            ' Moves the bound controls to the chosen row.
            BindingContext(OoData).Position = DataPosition
            Dim row As DataRow = OoData.Rows(DataPosition)
            SelObjNr.Text = row("ObjNummer").ToString
            AltObjNr = row("ObjNummer")
            ' Without its own status date, the object uses the general month status.
            ObjMonatsstatus = If(IsDBNull(row("ObjHvStatusDatum")), Info.Monatsstatus, row("ObjHvStatusDatum"))
            lblMonatsstatusObj.Text = Format(ObjMonatsstatus, "MM.yyyy")
            ' The key and item queries filter by AuswahlMonatsStatus, so it must be set before
            ' they run below.
            AuswahlMonatsStatus = If(InPeriodenAuswahl, InPeriodenAuswDatum, ObjMonatsstatus)

            ' Each Alt value stores the index actually selected, which is -1 when the stored value
            ' is outside the list.
            AltObjTypus = ComboSetzen(cmbObjTypus, Nz(row("ObjTypus")))
            AltObjMonUebKz = ComboSetzen(cmbObjMonÜbKz, Nz(row("ObjMonÜbKz")))
            AltVorAnmeld = ComboSetzen(cmbVoranmPeriode, Nz(row("ObjVoranmPeriode")))
            AltDruckAusw = ComboSetzen(cmbDruckAuswahl, Nz(row("ObjDruckAuswahl")))
            ' The index is found by the text of the stored percentage; a value not in the list
            ' gives -1.
            AltSachbezMwProzSelIndex = ComboSetzen(cmbObjHbDienstwSachbezMwProz, cmbObjHbDienstwSachbezMwProz.Items.IndexOf(Nz(row("ObjHbDienstwSachbezMwProz")).ToString))
            ' The filter is used only to look up the office name and is cleared again afterwards;
            ' with no match, nothing is selected.
            FaView.RowFilter = "FaNummer = " & Nz(row("ObjFaNr"))
            cmbFinanzamt.SelectedIndex = If(FaView.Count = 0, -1, cmbFinanzamt.Items.IndexOf(FaView(0)("FaName")))
            FaView.RowFilter = ""

            AltHeObjNr = Nz(row("ObjHeObjNr"))
            AltHeHeNr = Nz(row("ObjHeHeNr"))
            HeNameAnzeigen()
            ' Shows "= short name" of the bank for the stored bank code, or nothing if the code is
            ' unknown.
            BlzView.RowFilter = "BaBankleitz = " & Nz(row("ObjMikoBankltz"))
            lblBankBez.Text = If(BlzView.Count = 0, "", "= " & BlzView(0)("BaKurzBezeich"))
            BlzView.RowFilter = ""

            ' The parts below run after SelObjNr and the month status are set, because their
            ' queries read those values.
            ObjBeAnzBilden()
            ObjFreieVerwSelect()
            HonorarSelect()
            ObjSchlDatenSelect(False)
            BkKontenGridSelect()
            ObjHZLiefSelect()
            bEditMode = False
            RollungJa = False
            EditVoToolStrip(False)
            EditGridAnsicht(0)
            VorschrData = Nothing
            ' The items are loaded only once per form, not for each object.
            If PoData Is Nothing Then LoadPosten()
            OpSelect()
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in DatensatzÄndern"
            err.VbStandardFehler(ex)
        Finally
            WechselSperre = sperre
        End Try
    End Sub

    Private Shared Function ComboSetzen(ByVal cmb As ComboBox, ByVal index As Integer) As Integer
        ' For example, with 3 items an index of 3 or -1 gives -1; the return value is what the
        ' combo actually shows.
        cmb.SelectedIndex = If(index >= 0 And index < cmb.Items.Count, index, -1)
        Return cmb.SelectedIndex
    End Function

    ' Speichert den Objektsatz (Relaxed Delegate: auch Leave- und CheckedChanged-Handler)
    Private Sub DatenSpeichern()
        ' Skipped while a record is being switched or when no objects are loaded.
        If WechselSperre OrElse OoData Is Nothing OrElse OoData.Rows.Count = 0 Then Exit Sub
        Try
            ' Commits pending control edits into the row before the update.
            BindingContext(OoData).EndCurrentEdit()
            OoCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in DatenSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' Ein Konto, das nicht im Kontenstamm steht, wird nicht gespeichert.
    Private Sub KontoDatenSpeichern(ByVal sender As System.Windows.Forms.TextBox, ByVal e As System.EventArgs)
        Dim zustand As ZustandKontonummer
        ' For a box named "inpObjBuKonto7", Substring(13) gives "7", which is the key into
        ' _dictObjBuKonten; boxes that are not in the dictionary, or not marked invalid, save
        ' normally.
        If sender.Name.StartsWith("inpObjBuKonto") AndAlso _dictObjBuKonten.TryGetValue(CInt(sender.Name.Substring(13)), zustand) AndAlso zustand = ZustandKontonummer.ungültig Then
            MsgBox("Konto-Nr.: " & sender.Text & vbCrLf & "Die Kontonummer ist nicht im Kontenstamm " & Info.Buchungsjahr & " vorhanden und wird nicht gespeichert.",
                   MsgBoxStyle.Exclamation, "Ungültige Kontonummer")
            ' Drops the edit and rejects all unsaved changes of the row, then reloads the box from
            ' the row so it shows the stored account again.
            BindingContext(OoData).CancelCurrentEdit()
            OoData.Rows(DataPosition).RejectChanges()
            sender.DataBindings(0).ReadValue()
            Exit Sub
        End If
        DatenSpeichern()
    End Sub

    Private Sub FinanzamtÄnderungSpeichern(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Skipped while switching records or when no office is selected.
        If WechselSperre OrElse cmbFinanzamt.SelectedIndex < 0 Then Exit Sub
        ' Apostrophes in the name are doubled so the filter stays a valid string literal.
        FaView.RowFilter = "FaName = '" & cmbFinanzamt.Text.Replace("'", "''") & "'"
        If FaView.Count > 0 Then
            ' Writes the number into both the row and the text box, then saves.
            OoData.Rows(DataPosition)("ObjFaNr") = FaView(0)("FaNummer")
            inpObjFaNr.Text = FaView(0)("FaNummer").ToString
            DatenSpeichern()
        End If
        FaView.RowFilter = ""
    End Sub

    Private Function HeNameAnzeigen() As Boolean
        Dim heNr, heObjNr As Integer
        Dim heRow As DataRow = Nothing
        ' getHeRow runs only if both boxes hold whole numbers; otherwise the name label is cleared
        ' and disabled.
        If Integer.TryParse(inpObjHeHeNr.Text, heNr) And Integer.TryParse(inpObjHeObjNr.Text, heObjNr) Then heRow = getHeRow(heNr, heObjNr)
        ' Trim removes the trailing space when HeName2 is empty.
        lblHeName.Text = If(heRow Is Nothing, "", Trim(heRow("HeName").ToString & " " & heRow("HeName2").ToString))
        lblHeName.Enabled = heRow IsNot Nothing
        Return heRow IsNot Nothing
    End Function

    Private Sub DatenSatzSuchen()
        Dim objNr As Integer
        ' Non-numeric text or an unknown number sets the box back to the object shown last.
        If Integer.TryParse(SelObjNr.Text, objNr) Then
            For i As Integer = 0 To OoData.Rows.Count - 1
                If CInt(OoData.Rows(i)("ObjNummer")) = objNr Then
                    If i <> DataPosition Then
                        ' The current record is saved before another one is shown; choosing the
                        ' record already shown reloads nothing.
                        DatenSpeichern()
                        DataPosition = i
                        DatensatzÄndern(False)
                    End If
                    Exit Sub
                End If
            Next
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Objekt unter dieser Nummer gefunden.", ToolTipIcon.Info)
        End If
        SelObjNr.Text = AltObjNr.ToString
    End Sub

    Public Overrides Sub AutoRefresh()
        ' No refresh while it is switched off, during period selection, or before objects are
        ' loaded.
        If bNoAutoRefresh OrElse InPeriodenAuswahl OrElse OoData Is Nothing Then Exit Sub
        DatensatzÄndern(True)
    End Sub

#End Region

#Region "Werkzeugleiste"

    Public Overrides Sub tscmdFirstDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' All four navigation buttons go through Blättern, which saves first and ignores positions
        ' outside the table.
        Blättern(0)
    End Sub

    Public Overrides Sub tscmdPrevDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Blättern(DataPosition - 1)
    End Sub

    Public Overrides Sub tscmdNextDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Blättern(DataPosition + 1)
    End Sub

    Public Overrides Sub tscmdLastDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' With an empty table, this passes -1, which Blättern ignores after saving.
        Blättern(OoData.Rows.Count - 1)
    End Sub

    ' Speichert den Satz und zeigt den an Position an; außerhalb der Tabelle bleibt der Satz.
    Private Sub Blättern(ByVal position As Integer)
        If OoData Is Nothing Then Exit Sub
        DatenSpeichern()
        ' The save above runs even when the position is rejected; for example, going back from
        ' position 0 saves but does not move.
        If position < 0 Or position >= OoData.Rows.Count Or position = DataPosition Then Exit Sub
        DataPosition = position
        DatensatzÄndern(False)
    End Sub

    Public Overrides Sub tscmdAuswahl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        frmAuswahlHilfeObj = New hvwAuswahlhilfen.frmObjekte
        frmAuswahlHilfeObj.init(Info, True, 0, 0)
        frmAuswahlHilfeObj.ShowDialog()
        ' A number above 0 means the user chose an object.
        If frmAuswahlHilfeObj.ausgewählteNummer > 0 Then
            SelObjNr.Text = frmAuswahlHilfeObj.ausgewählteNummer.ToString
            DatenSatzSuchen()
        End If
        frmAuswahlHilfeObj.Dispose()
    End Sub

    ' Neues Objekt: Nummer und Beginn erfragen, leeren Stammsatz anlegen und die Übernahme von einem anderen Objekt anbieten.
    Public Overrides Sub tscmdNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' GültigAb is preset to the general month status, or to a fixed date if that status is
            ' unset.
            Dim dlgNeu As New frmObjNeu With {.ScaleFaktor = Info.ScaleFaktor, .GültigAb = If(AllgMonatsstatus = Date.MinValue, CDate("30.12.1899"), AllgMonatsstatus)}
            dlgNeu.ShowDialog()
            dlgNeu.Dispose()
            ' A number of 0 or less means the dialog was left without a new object.
            If dlgNeu.NeuNummer <= 0 Then Exit Sub
            ' The new number is checked against the database, not only against the loaded list.
            If Abfragen(OoCopyCon, "SELECT ObjNummer FROM ObjDaten WHERE ObjNummer = ?", dlgNeu.NeuNummer).Rows.Count > 0 Then
                MsgBox("Die Objektnummer " & dlgNeu.NeuNummer & " ist bereits vorhanden.", MsgBoxStyle.Exclamation, "Objekt vorhanden")
                Exit Sub
            End If
            ' The current object is saved before the new row is added.
            DatenSpeichern()
            Dim neuRow As DataRow = OoData.NewRow
            For Each spalte As DataColumn In OoData.Columns
                ' Non-text, non-date columns start at 0; text and date columns stay null unless
                ' set below.
                If spalte.DataType IsNot GetType(String) And spalte.DataType IsNot GetType(Date) Then neuRow(spalte) = 0
            Next
            neuRow("ObjNummer") = dlgNeu.NeuNummer
            neuRow("ObjHvStatusDatum") = dlgNeu.GültigAb
            neuRow("ObjGueltigAbDatum") = dlgNeu.GültigAb
            ' Open end date, as in SetPostenBisDatum.
            neuRow("ObjGueltigBisDatum") = CDate("31.12.2099")
            OoData.Rows.Add(neuRow)
            OoCon.update()

            DataBindingEntfernen()
            ObjekteSelect()
            DataBindingSetzen()
            SetEnabled(Me, True)
            ' -1 makes DatenSatzSuchen see a different position and load the new object.
            DataPosition = -1
            SelObjNr.Text = dlgNeu.NeuNummer.ToString
            DatenSatzSuchen()

            frmÜbernehmenVon = New frmÜbBeginn With {.ObjNrUberg = dlgNeu.NeuNummer, .ObjMonStatUberg = dlgNeu.GültigAb}
            frmÜbernehmenVon.init(Info)
            frmÜbernehmenVon.ShowDialog()
            frmÜbernehmenVon.Dispose()
            ' Reads the list again after the take-over dialog, so the new object is shown as
            ' stored.
            DatensatzÄndern(True)
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in tscmdNeu_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tsAlleObjBeAnzeigen_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' All three filter buttons go through AnzeigeFiltern, which saves first and reloads the
        ' list.
        AnzeigeFiltern(InaktiveAnzeige.alleAnzeigen, sender, e)
    End Sub

    Public Overrides Sub tsNurAktiveObjBe_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        AnzeigeFiltern(InaktiveAnzeige.nurAktive, sender, e)
    End Sub

    Public Overrides Sub tsNurInaktiveObjBe_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        AnzeigeFiltern(InaktiveAnzeige.nurInaktive, sender, e)
    End Sub

    Private Sub AnzeigeFiltern(ByVal anzeige As InaktiveAnzeige, ByVal sender As Object, ByVal e As System.EventArgs)
        ' Choosing the filter already active does nothing.
        If currentInaktAnzeige = anzeige Then Exit Sub
        DatenSpeichern()
        currentInaktAnzeige = anzeige
        Select Case anzeige
            Case InaktiveAnzeige.alleAnzeigen : MyBase.tsAlleObjBeAnzeigen_Click(sender, e)
            Case InaktiveAnzeige.nurAktive : MyBase.tsNurAktiveObjBe_Click(sender, e)
            Case Else : MyBase.tsNurInaktiveObjBe_Click(sender, e)
        End Select
        DataBindingEntfernen()
        ObjekteSelect()
        ' ObjekteSelect stellt bei leerem Ergebnis selbst auf alle Objekte zurück.
        If currentInaktAnzeige <> anzeige Then Exit Sub
        ' Only if the requested filter still holds are the bindings set again and the first object
        ' shown.
        DataBindingSetzen()
        DataPosition = 0
        DatensatzÄndern(False)
    End Sub

    Public Overrides Sub tscmdRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Uses the same conditions as the automatic refresh, so it does nothing during period
        ' selection.
        AutoRefresh()
    End Sub

    ' Dokumentenverwaltung des Objekts: über das Programme-Menü des Hauptbilds, mit den Nummern des Objekts.
    Public Overrides Sub tscmdDokuVerwaltung(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNothing(ParentForm) OrElse Not IsNumeric(SelObjNr.Text) Then Exit Sub
        ' The menu is looked up by name among the direct controls of the parent; if it is absent,
        ' nothing happens.
        Dim hauptMenu As MenuStrip = ParentForm.Controls("mnuProgramme")
        If IsNothing(hauptMenu) Then Exit Sub
        ' The other numbers are reset to 0, so only the object is passed as context.
        Info.ObjektNummer = CInt(SelObjNr.Text) : Info.BeNummer = 0 : Info.BnNummer = 0 : Info.HeNummer = 0 : Info.AdressNummer = 0
        ' The Tag is set before the click, so the click handler of that menu item can read it.
        hauptMenu.Items(1).Tag = "Stammaufruf"
        hauptMenu.Items(1).PerformClick()
    End Sub

    ' Neuer Termin mit der Objektnummer und -anschrift als Betreff.
    Public Overrides Sub tscmdTerminVerwaltung(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not IsNumeric(SelObjNr.Text) Then Exit Sub
        Dim outlookSync As Boolean = funktionen.OutlookSyncActive(Info)
        ' A temp path is needed only when Outlook sync is active; otherwise it is empty.
        Dim tempSpacePfad As String = If(outlookSync, funktionen.GetTempSpacePfadEndsWBackslash(Info.HvDbPfadMand, True), "")
        ' The appointment list is reloaded only when an appointment was created.
        If renvaZo.TerminVerwalter.TerminVonExternErstellen(funktionen.FormatObjBeBn(CInt(SelObjNr.Text)) & " / " & inpObjAnschrift.Text, Info, outlookSync, tempSpacePfad, -1) Then LoadTerminverwaltung()
    End Sub

    Public Overrides Sub tsMenuItemNeuerAnruf_Click(ByVal sender As Object, ByVal e As EventArgs)
        AnruflisteÖffnen(True)
        ' After a new call, the call lists are checked again.
        CheckAnruflisten()
    End Sub

    Public Overrides Sub tsMenuItemAnrufeVerwalten_Click(ByVal sender As Object, ByVal e As EventArgs)
        AnruflisteÖffnen(False)
    End Sub

    ' Die Anrufliste der Objekte (AufrufArt Obj) beim gewählten Objekt.
    Private Overloads Sub AnruflisteÖffnen(ByVal neuerAnruf As Boolean)
        ' Without a numeric object number, no call list opens.
        If IsNumeric(SelObjNr.Text) Then AnruflisteÖffnen(neuerAnruf, -1, quariRa.frmAnruflisten.AufrufArt.Obj, CInt(SelObjNr.Text))
    End Sub

#End Region

End Class
