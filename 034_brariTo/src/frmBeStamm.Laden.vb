Imports System.IO

''' <summary>
''' Anzeigen der Bestandseinheit samt aktuellem Bestandnehmer, Vorschreibungs-Grid, Versandadresse und Bankverbindung.
''' </summary>
Partial Public Class frmBeStamm

    ''' <summary>
    ''' Zeigt die Bestandseinheit an der Position DataPositionBe im Objekt-Monatsstatus; BnNeuSelect liest ihre
    ''' Bestandnehmer neu, GridNeuAufbauen die Vorschreibung. Die Anzeige selbst teilt sie mit der Periodenauswahl.
    ''' </summary>
    Private Sub DatensatzÄndern(Optional ByVal BnNeuSelect As Boolean = True, Optional ByVal GridNeuAufbauen As Boolean = True)
        ' While a tab change is in progress nothing is reloaded, so the displayed unit stays as it
        ' was.
        If Me.TabWechsel Then Exit Sub
        Try
            ' Loads the object row of the unit's object number. Rows(0) of OoData is read below
            ' for the status month and later by getDbValue as the fallback source.
            OoData = OoCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & BeData.Rows(DataPositionBe)("BeObjNr"))
            ' Outside period selection, the comparison month is the object's status date. In
            ' period selection, VerglMonStatus keeps the value the caller set.
            If Not InPeriodenAuswahl Then VerglMonStatus = CDate(OoData.Rows(0)("ObjHvStatusDatum"))
            lblObjMonStat.Text = Format(VerglMonStatus, "MM.yyyy")
            ' Tenants are also read when BnData was never loaded, so BnNeuSelect = False still
            ' loads them on the first call.
            If BnNeuSelect Or BnData Is Nothing Then BnSelect()
            ' The period view works on the same table and position, so DatensatzÄndernPeriode
            ' shows the current tenant.
            BnPeriodeData = BnData
            DataPositionBnPeriode = DataPositionBn
            DatensatzÄndernPeriode(BnNeuSelect, GridNeuAufbauen)
            ' A missing shipping address becomes -1. VersAdressSelect treats only values above 0
            ' as present.
            BnVersAdrNr = If(IsDBNull(BnData.Rows(DataPositionBn)("VersAdrNr")), -1, BnData.Rows(DataPositionBn)("VersAdrNr"))
            FillAnschriftTable()
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in DatensatzÄndern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Merkt sich die eingegebenen Nummern als zuletzt gültige Auswahl (für das Zurücksetzen bei erfolgloser Suche).
    ''' </summary>
    Private Function IsValidObjBeBn() As Boolean
        ' Object and unit numbers must both be numeric. A non-numeric tenant number still returns
        ' True but leaves AltBnNr unchanged.
        If Not IsNumeric(SelObjNr.Text) OrElse Not IsNumeric(SelBeNr.Text) Then Return False
        AltObjNr = CInt(SelObjNr.Text)
        AltBeNr = CInt(SelBeNr.Text)
        If IsNumeric(SelBnNr.Text) Then AltBnNr = CInt(SelBnNr.Text)
        Return True
    End Function

    Private Function SindKeineBestandseinheitenVorhanden() As Boolean
        ' A table that was never loaded and an empty one both count as no units.
        Return BeData Is Nothing OrElse BeData.Rows.Count = 0
    End Function

    Private Function SindKeineObjekteVorhanden() As Boolean
        ' Uses its own connection on the client database path; Using closes it even though the
        ' Return sits inside the block.
        Using cn As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            Dim dt As DataTable = cn.abfrageAusführen("SELECT MAX(ObjNummer) AS MaxObjNr FROM ObjDaten")
            ' MAX on an empty table returns one row holding NULL, so the IsNull test is what
            ' detects "no objects".
            Return dt Is Nothing OrElse dt.Rows.Count = 0 OrElse dt.Rows(0).IsNull("MaxObjNr")
        End Using
    End Function

    ''' <summary>
    ''' Feld der Bestandseinheit für die Anschrift-Vorbelegung einer neuen Adresse; ist es leer, gilt das Feld des
    ''' Objekts (sofern eines genannt ist), mit nurObjekt immer das des Objekts.
    ''' </summary>
    Private Function getDbValue(ByVal beFeld As String, ByVal objFeld As String, ByVal nurObjekt As Boolean) As String
        Dim wert As String = ""
        ' With nurObjekt, wert stays "", so the object field is always taken.
        If Not nurObjekt Then wert = BeData.Rows(DataPositionBe)(beFeld).ToString.Trim
        ' Falls back only when an object field is named and OoData has that column. Example: unit
        ' field empty, object field "ObjOrt" present, so the object's value is returned.
        If wert = "" And objFeld <> "" AndAlso OoData.Columns.Contains(objFeld) Then wert = OoData.Rows(0)(objFeld).ToString.Trim
        Return wert
    End Function

#Region "Vorschreibung"

    ''' <summary>
    ''' Füllt das Vorschreibungs-Grid mit den Posten des Objekts (nach Plazierung) und den Beträgen der
    ''' Bestandseinheit im Monat (bzw. im mit VOKlick gewählten Teil eines geteilten Monats) samt Summen.
    ''' </summary>
    Private Sub VoGridSelect()
        Try
            ' VoSelect fills the amounts searched through VoSuche. Find matches on the view's sort
            ' key and returns -1 when no amount exists for the item.
            VoSelect()
            ' Items are read only once and reused on later grid refreshes.
            If PoData Is Nothing Then PoSelect()
            gridVoTable = New DataTable
            ' Table columns are named after the grid header texts and bound by them, so the keys
            ' used below ("PoPos", "PoBetrag", …) depend on those headers.
            For i As Integer = 0 To grdVorschr.ColumnCount - 1
                gridVoTable.Columns.Add(grdVorschr.Columns(i).HeaderText)
                grdVorschr.Columns(i).DataPropertyName = grdVorschr.Columns(i).HeaderText
            Next
            ' Only the object's items valid on the comparison month are read, in placement order,
            ' so each grid row follows the object's sequence.
            ObjPoData = ObjPoCon.abfrageAusführen("SELECT * FROM ObjEntgPoDaten INNER JOIN AllgPostenDaten ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr" &
                                                  " WHERE ObjEntgPoDaten.ObjPoObjNr = " & CInt(SelObjNr.Text) & " AND DATEVALUE('" & VerglMonStatus & "') BETWEEN ObjEntgPoDaten.ObjPoAbDatum AND ObjEntgPoDaten.ObjPoBisDatum" &
                                                  " ORDER BY ObjEntgPoDaten.ObjPoPlazierungNr")
            Dim brutto As Decimal
            For Each objPo As DataRow In ObjPoData.Rows
                Dim zeile As DataRow = gridVoTable.NewRow
                zeile("PoPos") = objPo("ObjPoPlazierungNr")
                zeile("PoNr") = objPo("ObjPoNr")
                zeile("Bezeichnung") = objPo("PoBezeichnung")
                zeile("var") = If(objPo("PoVarKz").ToString = "1", "var", "")
                zeile("Schlüssel") = objPo("ObjPoSchlPos")
                ' The "0,00" default keeps CDec in the netto pass working for items without an
                ' amount. It relies on a comma as decimal separator.
                zeile("PoBetrag") = "0,00"
                Dim voIndex As Integer = VoSuche.Find(objPo("ObjPoNr"))
                If voIndex >= 0 Then
                    Dim vo As DataRowView = VoSuche(voIndex)
                    zeile("Währung") = vo("VoPoFremdWKz")
                    zeile("PoBetrag") = Format(vo("VoPoBetrag"), "#,##0.00")
                    zeile("Mw%") = vo("VoPoMwstProzent")
                    zeile("FremdWBetrag") = vo("VoPoFremdWBetrag")
                    zeile("Von-Datum") = Format(vo("VoPoAbDatum"), "dd.MM.yyyy")
                    zeile("Bis-Datum") = Format(vo("VoPoBisDatum"), "dd.MM.yyyy")
                    ' Gross is summed from the raw values, not from the formatted strings.
                    brutto += CDec(vo("VoPoBetrag"))
                End If
                gridVoTable.Rows.Add(zeile)
            Next
            ' The netto pass runs after the table is handed to the grid. Its row index i is passed
            ' to PoBetragMwstCalc, so row order must match the grid's.
            SetVoGridTable()
            Dim netto As Decimal
            For i As Integer = 0 To gridVoTable.Rows.Count - 1
                Dim betrag As Decimal = CDec(gridVoTable.Rows(i)("PoBetrag"))
                ' Rows without Mw% (items with no amount) count fully as net with 0.00 tax.
                ' Example: 120.00 gross, 100.00 net gives PoMwst 20.00.
                Dim rowNetto As Decimal = If(IsDBNull(gridVoTable.Rows(i)("Mw%")), betrag, PoBetragMwstCalc(betrag, i))
                gridVoTable.Rows(i)("PoMwst") = Format(betrag - rowNetto, "#,##0.00")
                netto += rowNetto
            Next
            lblVoBrutto.Text = Format(brutto, "#,##0.00")
            lblVoNetto.Text = Format(netto, "#,##0.00")
            ' Total tax is gross minus net rather than a sum of the row strings, so it matches the
            ' two labels exactly.
            lblVoMwst.Text = Format(brutto - netto, "#,##0.00")
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in VoGridSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

#Region "Versandadresse und Bankverbindung"

    Private Sub VersAdressSelect()
        ' Only positive numbers count as an address, so -1 and 0 both show "none" and enable only
        ' "Anlegen".
        Dim vorhanden As Boolean = BnVersAdrNr > 0
        lblVersAdressenObjekt.Visible = vorhanden
        mnuVersAdrAnlegen.Enabled = Not vorhanden
        mnuVersAdrLöschen.Enabled = vorhanden
        lblVersAdrNr.Text = If(vorhanden, BnVersAdrNr.ToString, "")
        lblVersAdresseText.Text = If(vorhanden, funktionen.getAdressName(BnVersAdrNr, Info), "")
        ' The address number is only assigned when an address exists.
        If vorhanden Then lblVersAdressenObjekt.AdressNummer = BnVersAdrNr
    End Sub

    ''' <summary>
    ''' Liest die Bankverbindung des angezeigten Bestandnehmers und bindet die Felder daran; ohne Bankverbindung
    ''' bleiben die Felder leer und nur "Anlegen" ist möglich.
    ''' </summary>
    Private Sub BnBankverbSelect()
        Try
            ' Filters by object, unit and tenant from the selection fields. A non-numeric field
            ' makes CInt throw, which the handler below reports.
            BnBankverbData = BnBankverbCon.abfrageAusführen("SELECT * FROM BnBankVerbind WHERE EzObjNr = " & CInt(SelObjNr.Text) &
                                                            " AND EzBeNr = " & CInt(SelBeNr.Text) & " AND EzBnNr = " & CInt(SelBnNr.Text))
            Dim vorhanden As Boolean = BnBankverbData.Rows.Count > 0
            GroupBox3.Enabled = vorhanden
            mnuBankverbAnlegen.Enabled = Not vorhanden
            mnuBankverbLöschen.Enabled = vorhanden
            If vorhanden Then
                DataBindingSetzenBankVerbindung()
                ' The bank name is cleared first and only looked up again for a positive numeric
                ' bank code.
                lblBankName.Text = ""
                If IsNumeric(inpEzBankltz.Text) AndAlso CInt(inpEzBankltz.Text) > 0 Then PruefeBanken(inpEzBankltz.Name)
            Else
                ' Bindings are removed so the fields no longer show or write a previous tenant's
                ' row; text boxes are emptied.
                For Each co As Control In GroupBox3.Controls
                    co.DataBindings.Clear()
                    If TypeOf co Is TextBox Then co.Text = ""
                Next
                lblBankName.Text = ""
            End If
            ' Passes 4 when the direct-debit flag is "1", otherwise 1. AndAlso avoids reading
            ' Rows(0) of an empty table.
            DisableComboItems(If(vorhanden AndAlso BnBankverbData.Rows(0)("EzEinzugKz").ToString = "1", 4, 1))
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in BnBankverbSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub BankverbSpeichern()
        If BnBankverbData Is Nothing Then Exit Sub
        Try
            ' EndCurrentEdit moves pending field edits into the row before update. It is skipped
            ' for a row marked deleted, so only the deletion is written.
            If BnBankverbData.Rows.Count > 0 AndAlso BnBankverbData.Rows(0).RowState <> DataRowState.Deleted Then BindingContext(BnBankverbData).EndCurrentEdit()
            BnBankverbCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in BankverbSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmbBnKautionErlagKz_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Reacts only to a user choice: form loaded, no change of record in progress and the combo
        ' focused. Index changes from data binding therefore write nothing.
        If Not FormGeladen Or InWechsel Or Not cmbBnKautionErlagKz.Focused Or cmbBnKautionErlagKz.SelectedIndex < 0 Then Exit Sub
        ' The selected index is stored as the flag value, so item order must equal the stored
        ' codes.
        BnData.Rows(DataPositionBn).Item("BnKautionErlagKz") = cmbBnKautionErlagKz.SelectedIndex
        BindingContext(BnData).EndCurrentEdit()
        ' Saved at once, without a separate save step.
        BnCon.update()
    End Sub

#End Region

    ''' <summary>
    ''' Bilddateien des Bilderordners der Ausstattung (jpg, jpeg, bmp, gif, png) mit Größe und Änderungszeit.
    ''' </summary>
    Private Sub LadeListViewAusstattung()
        ListViewAustattung.Items.Clear()
        Dim pfad As String = inpbildPfad.Text
        ' An empty or missing folder leaves the list empty without an error.
        If pfad = "" OrElse Not Directory.Exists(pfad) Then Exit Sub
        For Each muster As String In {"*.jpg", "*.jpeg", "*.bmp", "*.gif", "*.png"}
            For Each datei As String In Directory.GetFiles(pfad, muster)
                Dim fi As New FileInfo(datei)
                ' Above 1024 bytes the size is shown in KB. Example: 2048 gives "2 KB", while
                ' exactly 1024 stays "1024 Byte".
                Dim größe As String = If(fi.Length > 1024, Format(fi.Length / 1024, "##,##0") & " KB", fi.Length & " Byte")
                ListViewAustattung.Items.Add(New ListViewItem({fi.Name, größe, fi.LastWriteTime.ToString}))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Vergleichsfunktionen für die Suche in Banken: zuerst Bankleitzahl und BIC, dann nur das geprüfte Feld.
    ''' </summary>
    Partial Private Structure BankDaten
        ''' <summary>
        ''' Predicate-style comparisons for list searches: a match needs both the bank code and the
        ''' BIC to be equal.
        ''' </summary>
        Function Find(ByVal b As BankDaten) As Boolean
            Return b.BankLeitz = BankLeitz AndAlso b.BICCode = BICCode
        End Function
        Function FindBICCODE(ByVal b As BankDaten) As Boolean
            ' An empty BIC never matches, so entries without a BIC are not found by BIC.
            Return b.BICCode <> "" AndAlso b.BICCode = BICCode
        End Function
        Function FindBankLeitz(ByVal b As BankDaten) As Boolean
            Return b.BankLeitz = BankLeitz
        End Function
        ''' <summary>
        ''' Same result as FindBICCODE under a second name.
        ''' </summary>
        Function BICCodeGefunden(ByVal b As BankDaten) As Boolean
            Return FindBICCODE(b)
        End Function
        ''' <summary>
        ''' Same result as FindBankLeitz under a second name.
        ''' </summary>
        Function BankLeitzGefunden(ByVal b As BankDaten) As Boolean
            Return FindBankLeitz(b)
        End Function
    End Structure

End Class
