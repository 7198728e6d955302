''' <summary>
''' Ereignisse der Auswahlfelder, Tabs, Grids, Menüs und der Ausstattungsbilder.
''' </summary>
Partial Public Class frmBeStamm

#Region "Auswahl und Tabs"

    ''' <summary>
    ''' Objekt- oder Be-Nummer verlassen: sucht die Bestandseinheit (bei neuer Objektnummer deren erste); unverändert
    ''' bleibt alles, wie es ist. sender Nothing (Aufruf aus einem Tab) sucht immer.
    ''' </summary>
    Private Sub SelObjNr_Leave(sender As Object, e As EventArgs) Handles SelObjNr.Leave, SelBeNr.Leave
        ' BeData is Nothing until the unit data is loaded. A non-numeric object number ends the
        ' handler before any CInt below could throw.
        If BeData Is Nothing OrElse Not IsNumeric(SelObjNr.Text) Then Exit Sub
        ' Leaving the BE field searches only when the object or BE number differs from
        ' AltObjNr/AltBeNr. Val turns non-numeric BE text into 0 for this comparison.
        If sender Is SelBeNr Then
            If CInt(SelObjNr.Text) = AltObjNr And Val(SelBeNr.Text) = AltBeNr Then Exit Sub
        Else
            ' A call with sender Nothing skips this check, so it always looks up the first BE
            ' again.
            If sender IsNot Nothing AndAlso CInt(SelObjNr.Text) = AltObjNr Then Exit Sub
            ' The rows are sorted by BeBeNr, so the lowest BE number of the object is taken.
            ' Example: object 12 has BEs 3, 1 and 7, so SelBeNr becomes 1. With no rows, SelBeNr
            ' keeps its old text and the search uses it.
            Dim beZeilen() As DataRow = BeData.Select("BeObjNr = " & CInt(SelObjNr.Text), "BeBeNr")
            If beZeilen.Length > 0 Then SelBeNr.Text = beZeilen(0)("BeBeNr").ToString
        End If
        DatensatzSuchenBe()
    End Sub

    Private Sub SelBnNr_Leave(sender As Object, e As EventArgs) Handles SelBnNr.Leave
        ' This follows the same pattern as the BE fields: it searches only for a numeric BN number
        ' that differs from AltBnNr.
        If BnSuche Is Nothing OrElse Not IsNumeric(SelBnNr.Text) OrElse CInt(SelBnNr.Text) = AltBnNr Then Exit Sub
        DatensatzSuchenBn()
    End Sub

    Private Sub TabControl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl.SelectedIndexChanged
        ' No tab is reloaded before the form has loaded or when there are no units. Indices not
        ' listed in the Select Case load nothing here.
        If Not FormGeladen OrElse SindKeineBestandseinheitenVorhanden() Then Exit Sub
        Select Case TabControl.SelectedIndex
            Case 1
                VoGridSelect()
            Case 2
                WertsicherungGridSelect()
            Case 3
                SchlüsselGridSelect()
            Case 5
                VersAdressSelect()
            Case 6
                ' ComBoNurEinmalSetzen suppresses exactly one bank account load and then resets
                ' itself. The next time tab 6 is selected, the load runs.
                If ComBoNurEinmalSetzen Then ComBoNurEinmalSetzen = False Else BnBankverbSelect()
            Case 9
                LadeTabRatenvereinbarung()
                LadeRatenzText()
            Case 10
                AusstattungsSelect()
        End Select
    End Sub

#End Region

#Region "Bestandseinheit und Bestandnehmer"

    ''' <summary>
    ''' Art der Bestandseinheit; "INAKTIVE BESTANDSEINHEIT" speichert 99 und nur, wenn die Inaktivierung möglich ist.
    ''' </summary>
    Private Sub cmbBeArt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBeArt.SelectedIndexChanged
        ' InWechsel and a cleared list (index -1) stop the handler, so binding the combo cannot
        ' write BeArt.
        If Not FormGeladen Or InWechsel Or cmbBeArt.SelectedIndex < 0 Then Exit Sub
        Dim alteArt As Integer = BeData.Rows(DataPositionBe)("BeArt")
        ' Every item except the inactive text stores its list position as BeArt. The item order
        ' must therefore match the stored values.
        Dim neueArt As Integer = If(cmbBeArt.SelectedItem.ToString = "INAKTIVE BESTANDSEINHEIT", 99, cmbBeArt.SelectedIndex)
        If neueArt = alteArt Then Exit Sub
        ' IstInaktivierungMöglich may already have asked the user and zeroed amounts. If it
        ' returns False, the combo is set back while FormGeladen is False, so the reentrant
        ' SelectedIndexChanged exits at the first guard. Example: alteArt 2 selects index 2 again.
        If neueArt = 99 AndAlso Not IstInaktivierungMöglich() Then
            FormGeladen = False
            If alteArt = 99 Then cmbBeArt.SelectedItem = "INAKTIVE BESTANDSEINHEIT" Else cmbBeArt.SelectedIndex = alteArt
            FormGeladen = True
            Exit Sub
        End If
        BeData.Rows(DataPositionBe)("BeArt") = neueArt
        BindingContext(BeData).EndCurrentEdit()
        BeCon.update()
        ' InaktivSetzen receives False for art 99, which disables editing for an inactive unit.
        InaktiveBE = neueArt = 99
        InaktivSetzen(Not InaktiveBE)
    End Sub

    ''' <summary>
    ''' Neuer Umsatzsteuersatz des Bestandnehmers: gespeichert und ab dem Objekt-Monatsstatus in seine Vorschreibung
    ''' übernommen (Änderungsart 36).
    ''' </summary>
    Private Sub cmbBnMwstProzent_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBnMwstProzent.SelectedIndexChanged
        ' The handler is blocked during loading, switching and period selection, and when nothing
        ' is selected.
        If Not FormGeladen Or InWechsel Or InPeriodenAuswahl Or cmbBnMwstProzent.SelectedItem Is Nothing Then Exit Sub
        Dim neuerSatz As String = cmbBnMwstProzent.SelectedItem.ToString
        ' BnMwstProzentVorher makes selecting the same rate again, for example through rebinding,
        ' a no-op.
        If neuerSatz = BnMwstProzentVorher Then Exit Sub
        Try
            ' This is set before saving, so after an exception the same rate is not processed
            ' again until a different one is chosen.
            BnMwstProzentVorher = neuerSatz
            ' CInt requires the item text to be a whole number, for example "20".
            BnData.Rows(DataPositionBn)("BnMwstProzent") = CInt(neuerSatz)
            BindingContext(BnData).EndCurrentEdit()
            BnCon.update()
            Dim vo As New quariRa.hvwVoAktualisieren(Info, False, True, False) With {.MwstAenderung = True}
            ' The period runs from VerglMonStatus to the open end 31.12.2099 with amount 0 and
            ' position 0. The new rate is passed as the last argument.
            vo.NeueVoPeriode(VerglMonStatus, CDate("31.12.2099"), 0, CInt(SelObjNr.Text), CInt(SelBeNr.Text), 0, 36, CInt(neuerSatz))
            VoGridSelect()
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in cmbBnMwstProzent_SelectedIndexChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmbBnVorsteuerkuerzung_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBnVorsteuerkuerzung.SelectedIndexChanged
        If Not FormGeladen Or InWechsel Or cmbBnVorsteuerkuerzung.SelectedIndex < 0 Then Exit Sub
        ' The list position itself is stored as the BnVorsteuerkuerzung value.
        BnData.Rows(DataPositionBn)("BnVorsteuerkuerzung") = cmbBnVorsteuerkuerzung.SelectedIndex
        BindingContext(BnData).EndCurrentEdit()
        BnCon.update()
    End Sub

    ''' <summary>
    ''' Die Anschrift der Bestandseinheit ist die Vorbelegung einer neuen Bestandnehmer-Adresse.
    ''' </summary>
    Private Sub inpBeAnschrift_TextChanged(sender As Object, e As EventArgs) Handles inpBeStrasse.TextChanged, inpBePlz.TextChanged, inpBeOrt.TextChanged
        ' A control without a Text binding has not been bound yet. TextChanged events raised
        ' during setup therefore do not refill the address table.
        If Not FormGeladen Or InWechsel Or CType(sender, Control).DataBindings("Text") Is Nothing Then Exit Sub
        FillAnschriftTable()
    End Sub

#End Region

#Region "Grids"

    Private Sub grdVorschr_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles grdVorschr.CellBeginEdit
        ' CellBeginEdit runs before the edit, so this holds the old amount for CellEndEdit. A
        ' non-numeric old value counts as 0.
        AltVoCellBetragValue = If(IsNumeric(grdVorschr.Rows(e.RowIndex).Cells(colPoBetrag.Name).Value), CDec(grdVorschr.Rows(e.RowIndex).Cells(colPoBetrag.Name).Value), 0D)
    End Sub

    ''' <summary>
    ''' Geänderter Betrag eines Postens (außerhalb der Neukalkulation): neue Vorschreibungsperiode ab dem Monatsstatus
    ''' bzw. dem angezeigten Teil des Monats, bei variablen Posten nur für den Monat (Änderungsart 30).
    ''' </summary>
    Private Sub grdVorschr_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles grdVorschr.CellEndEdit
        ' The handler only runs for the amount column, and not while bEditMode or period selection
        ' is active.
        If bEditMode Or InPeriodenAuswahl Or e.ColumnIndex <> colPoBetrag.Index Then Exit Sub
        Dim zeile As DataGridViewRow = grdVorschr.Rows(e.RowIndex)
        ' An unchanged amount, for example 120 to 120, creates no period.
        If Not IsNumeric(zeile.Cells(colPoBetrag.Name).Value) OrElse CDec(zeile.Cells(colPoBetrag.Name).Value) = AltVoCellBetragValue Then Exit Sub
        Try
            Dim ab As Date = VerglMonStatus
            ' The start date is the later of VerglMonStatus and the row's from-date. Example:
            ' VerglMonStatus 01.03.2024 and a row starting 15.03.2024 give ab = 15.03.2024.
            If IsDate(zeile.Cells(colVonDatum.Name).Value) AndAlso CDate(zeile.Cells(colVonDatum.Name).Value) > ab Then ab = CDate(zeile.Cells(colVonDatum.Name).Value)
            ' A "var" row ends on the last day of that month, for example 15.03.2024 to
            ' 31.03.2024. All other rows stay open until 31.12.2099.
            Dim bis As Date = If(zeile.Cells(colPoVar.Name).Value.ToString = "var", funktionen.dhLastDayinMonth(ab), CDate("31.12.2099"))
            Dim vo As New quariRa.hvwVoAktualisieren(Info, False, False, False) With {.bBeGridEdit = True}
            vo.NeueVoPeriode(ab, bis, CDec(zeile.Cells(colPoBetrag.Name).Value), CInt(SelObjNr.Text), CInt(SelBeNr.Text), CInt(zeile.Cells(colPoNr.Name).Value), 30)
            ' Rebinding a DataGridView inside its own CellEndEdit can raise a reentrant-call
            ' exception. The reload is therefore posted to run after the event returns.
            BeginInvoke(New MethodInvoker(AddressOf VoGridSelect))
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in grdVorschr_CellEndEdit"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Der Schlüsselanteil geht beim Betreten gleich in den Bearbeitungsmodus (wie im Wertsicherungs-Grid).
    ''' </summary>
    Private Sub grdBeSchl_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles grdBeSchl.CellEnter
        ' With read-only access or during period selection, entering a cell does not start
        ' editing.
        If Info.Zugriffsrecht.BeBnStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Or InPeriodenAuswahl Then Exit Sub
        If e.ColumnIndex = colSchlBetrag.Index Then grdBeSchl.BeginEdit(True)
    End Sub

    Private Sub grdBeSchl_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles grdBeSchl.CellBeginEdit
        ' This records the old value of whichever cell is edited. CellEndEdit only uses it for the
        ' share column.
        AltSchlCellValue = If(IsNumeric(grdBeSchl.Rows(e.RowIndex).Cells(e.ColumnIndex).Value), CDec(grdBeSchl.Rows(e.RowIndex).Cells(e.ColumnIndex).Value), 0D)
    End Sub

    ''' <summary>
    ''' Neuer Schlüsselanteil der Bestandseinheit ab dem Monatsstatus: beginnt der gültige Anteil in diesem Monat, wird
    ''' er geändert, sonst endet er im Vormonat und ein neuer Anteil beginnt.
    ''' </summary>
    Private Sub grdBeSchl_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles grdBeSchl.CellEndEdit
        If e.ColumnIndex <> colSchlBetrag.Index Then Exit Sub
        Dim wert As Object = grdBeSchl.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
        If Not IsNumeric(wert) OrElse CDec(wert) = AltSchlCellValue Then Exit Sub
        Try
            ' Only the first row with this key position is changed or closed. If there is none,
            ' nothing is saved.
            Dim gültig() As DataRow = BeSchlData.Select("BeSchlSchlPos = " & grdBeSchl.Rows(e.RowIndex).Cells(colSchlNr.Name).Value)
            If gültig.Length = 0 Then Exit Sub
            ' Example with VerglMonStatus 01.03.2024: a row starting 01.03.2024 is overwritten. A
            ' row starting 01.01.2024 ends 29.02.2024, and a copy with the new amount starts
            ' 01.03.2024.
            If CDate(gültig(0)("BeSchlAbDatum")) >= VerglMonStatus Then
                gültig(0)("BeSchlBetrag") = CDec(wert)
            Else
                Dim neu As DataRow = BeSchlData.NewRow
                ' The copy is taken before the old row's end date is changed, so the new row keeps
                ' the old end date, for example 31.12.2099.
                neu.ItemArray = gültig(0).ItemArray
                neu("BeSchlAbDatum") = VerglMonStatus
                neu("BeSchlBetrag") = CDec(wert)
                gültig(0)("BeSchlBisDatum") = VerglMonStatus.AddDays(-1)
                BeSchlData.Rows.Add(neu)
            End If
            ' One update writes both the changed row and the added row.
            BeSchlCon.update()
            BeginInvoke(New MethodInvoker(AddressOf SchlüsselGridSelect))
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in grdBeSchl_CellEndEdit"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

#Region "Menüs"

    Private Sub mnuBnVorschr_Click(sender As Object, e As EventArgs) Handles mnuBnVorschr.Click
        Using VoForm As New frmBeVorschreibung
            ' The dialog reads the numbers from the shared Info. They are reset to 0 after it
            ' closes, so later users of Info do not see this unit.
            Info.ObjektNummer = SelObjNr.Text
            Info.BeNummer = SelBeNr.Text
            Info.BnNummer = SelBnNr.Text
            VoForm.init(Info)
            VoForm.ShowDialog()
            Info.ObjektNummer = 0
            Info.BeNummer = 0
            Info.BnNummer = 0
        End Using
    End Sub

    Private Sub mnuFaDaten_Click(sender As Object, e As EventArgs) Handles mnuFaDaten.Click
        Using FaDtForm As New hvwSubBnVerwaltung.frmBeFaDaten
            Info.ObjektNummer = SelObjNr.Text
            Info.BeNummer = SelBeNr.Text
            Info.BnNummer = SelBnNr.Text
            FaDtForm.init(Info)
            FaDtForm.ShowDialog()
            Info.ObjektNummer = 0
            Info.BeNummer = 0
            Info.BnNummer = 0
        End Using
    End Sub

    Private Sub mnuBnBildkonto_Click(sender As Object, e As EventArgs) Handles mnuBnBildkonto.Click
        ' Unlike the two dialogs above, the numbers go to the constructor, and Info is not
        ' changed.
        hvwBildKonto = New hvwBildkonten.frmBnBildkonto_NEU(Info, False, SelObjNr.Text, CDec(SelBeNr.Text), CInt(SelBnNr.Text))
        funktionen.FormÖffnen(Info, Me.Parent.Parent, hvwBildKonto, "Bestandnehmer Kontobewegungen Bildkonto", 50)
    End Sub

    Private Sub mnuVersAdrAnlegen_Click(sender As Object, e As EventArgs) Handles mnuVersAdrAnlegen.Click
        Dim adresse As DataRow
        Using frm As New hvwNeuAnlagen.frmBaseNeuAnlage With {.StammKennz = hvwNeuAnlagen.frmBaseNeuAnlage.StammKz.Bn, .WindowTitle = "Neue Versandadresse",
                .NeuanlageMsgBox = "Versandadresse für Bestandnehmer ", .NeueObjNr = CInt(SelObjNr.Text), .NeueBeNr = CInt(SelBeNr.Text), .NeueBnNr = CInt(SelBnNr.Text)}
            frm.ShowDialog()
            ' On cancel nothing is stored and the BN row stays unchanged.
            If frm.bAbbruchDurchBenutzer Then Exit Sub
            adresse = If(frm.bNeueAdrAnlegen, hvwNeuAnlagen.mdlNeueAdresse.NeueAdresseAnlegen(Info, Nothing, hvwNeuAnlagen.frmBaseNeuAnlage.StammKz.Bn, True, True, -1),
                         hvwNeuAnlagen.mdlNeueAdresse.VorhandeneAdresseZuweisen(Info, Nothing, True))
        End Using
        ' Without an address, or with a number of 0 or less, VersAdrNr is not touched.
        If adresse Is Nothing OrElse adresse("ADRNummer") <= 0 Then Exit Sub
        BnData.Rows(DataPositionBn)("VersAdrNr") = adresse("ADRNummer")
        BnVersAdrNr = adresse("ADRNummer")
        BindingContext(BnData).EndCurrentEdit()
        BnCon.update()
        hvwNeuAnlagen.mdlNeueAdresse.StammTabellenAbgleich(Me.Adresse, BnVersAdrNr, hvwNeuAnlagen.frmBaseNeuAnlage.StammKz.Bn, False, True, -1)
        VersAdressSelect()
        Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Versandadresse erfolgreich angelegt.", ToolTipIcon.Info)
    End Sub

    Private Sub mnuVersAdrLöschen_Click(sender As Object, e As EventArgs) Handles mnuVersAdrLöschen.Click
        ' The reference is cleared and saved first. The Adresse object is then flagged to delete
        ' the old number, which must be read from BnVersAdrNr before BnVersAdrNr is reset to -1.
        BnData.Rows(DataPositionBn)("VersAdrNr") = DBNull.Value
        BindingContext(BnData).EndCurrentEdit()
        BnCon.update()
        Adresse.bBearbeiten = False
        Adresse.bVersanAdr = True
        Adresse.bDelete = True
        Adresse.globalAdrNr = BnVersAdrNr
        Adresse.VersObjNr = CInt(SelObjNr.Text)
        Adresse.VersBeNr = CInt(SelBeNr.Text)
        Adresse.VersBnNr = CInt(SelBnNr.Text)
        Adresse.RefreshDataTable()
        BnVersAdrNr = -1
        VersAdressSelect()
        Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Versandadresse erfolgreich gelöscht.", ToolTipIcon.Info)
    End Sub

    Private Sub mnuBankverbAnlegen_Click(sender As Object, e As EventArgs) Handles mnuBankverbAnlegen.Click
        Dim name As String = funktionen.getAdressName(BnData.Rows(DataPositionBn)("AdrNr"), Info, True, False, False)
        ' The name is cut to 40 characters, for example a 52-character name keeps its first 40.
        If name.Length > 40 Then name = name.Substring(0, 40)
        Dim neu As DataRow = BnBankverbData.NewRow
        neu("EzObjNr") = SelObjNr.Text
        neu("EzBeNr") = SelBeNr.Text
        neu("EzBnNr") = SelBnNr.Text
        ' The new row starts with 0 and empty values. 30.12.1899 is the OLE date zero and is used
        ' as the signature date.
        neu("EzBelegNr") = 0
        neu("EzName") = name
        neu("EzEinzugKz") = 0
        neu("EzBankltz") = 0
        neu("EzBankKontoNr") = 0
        neu("EzIBAN") = ""
        neu("EzBIC") = ""
        neu("EzNummer") = 0
        neu("EzSignatur") = DateValue("30.12.1899")
        BnBankverbData.Rows.Add(neu)
        ' The new row is saved first and then reloaded through BnBankverbSelect.
        BankverbSpeichern()
        BnBankverbSelect()
        Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Bankverbindung erfolgreich angelegt.", ToolTipIcon.Info)
    End Sub

    Private Sub mnuBankverbLöschen_Click(sender As Object, e As EventArgs) Handles mnuBankverbLöschen.Click
        If BnBankverbData Is Nothing OrElse BnBankverbData.Rows.Count = 0 Then Exit Sub
        ' Only the first bank account row is deleted. An empty or missing table returns early.
        BnBankverbData.Rows(0).Delete()
        BankverbSpeichern()
        BnBankverbSelect()
        Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Bankverbindung erfolgreich gelöscht.", ToolTipIcon.Info)
    End Sub

#End Region

#Region "Ausstattungsbilder"

    ''' <summary>
    ''' Wählt das angeklickte Bild (Fokus 1 bis 5, das große Bild 0) für Doppelklick und Entf-Taste.
    ''' </summary>
    Private Sub picPreview_Click(sender As Object, e As EventArgs) Handles picPreview1.Click, picPreview2.Click, picPreview3.Click, picPreview4.Click, picPreview5.Click, pictureBoxSelected.Click
        Dim bild As PictureBox = CType(sender, PictureBox)
        ' The number comes from the control name: "picPreview3".Substring(10) gives 3. The large
        ' image gives 0.
        Fokus = If(bild Is pictureBoxSelected, 0, CInt(bild.Name.Substring(10)))
        For Each c As Control In grpVorschau.Controls
            ' The clicked box gets a 3D border and every other PictureBox in grpVorschau a single
            ' border, which marks the selection.
            If TypeOf c Is PictureBox Then CType(c, PictureBox).BorderStyle = If(c Is bild, BorderStyle.Fixed3D, BorderStyle.FixedSingle)
        Next
        bild.Focus()
        ' Clicking a preview copies its image into the large box. Clicking the large box leaves it
        ' unchanged.
        If Fokus > 0 Then pictureBoxSelected.ImageLocation = bild.ImageLocation
    End Sub

    Private Sub picPreview_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles picPreview1.PreviewKeyDown, picPreview2.PreviewKeyDown, picPreview3.PreviewKeyDown, picPreview4.PreviewKeyDown, picPreview5.PreviewKeyDown
        ' Delete or Backspace clears the selected preview slot. With the large image selected
        ' (Fokus 0), nothing happens.
        If (e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back) AndAlso Fokus > 0 Then VorschaubildSetzen("")
    End Sub

    Private Function AusstattungsBildPfad() As String
        ' A trailing backslash is added only when missing: "C:\Bilder" becomes "C:\Bilder\".
        Return inpbildPfad.Text & If(inpbildPfad.Text.EndsWith("\"), "", "\")
    End Function

    Private Sub ListViewAustattung_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListViewAustattung.SelectedIndexChanged
        If ListViewAustattung.SelectedItems.Count = 0 Then Exit Sub
        ' A single click only shows the file in the large box and stores nothing.
        pictureBoxSelected.ImageLocation = AusstattungsBildPfad() & ListViewAustattung.SelectedItems(0).Text
    End Sub

    Private Sub ListViewAustattung_DoubleClick(sender As Object, e As EventArgs) Handles ListViewAustattung.DoubleClick
        ' A double-click stores the file in the selected preview slot, which must be 1 to 5.
        If ListViewAustattung.SelectedItems.Count = 0 OrElse Fokus = 0 Then Exit Sub
        VorschaubildSetzen(AusstattungsBildPfad() & ListViewAustattung.SelectedItems(0).Text)
    End Sub

    ''' <summary>
    ''' Setzt das Vorschaubild Fokus und speichert seinen Pfad (previewNPfad) in der Ausstattung.
    ''' </summary>
    Private Sub VorschaubildSetzen(ByVal pfad As String)
        ' Fokus picks both the control and the column. Example: Fokus 2 uses picPreview2 and
        ' preview2Pfad. An empty path clears the image and the stored path.
        CType(grpVorschau.Controls("picPreview" & Fokus), PictureBox).ImageLocation = pfad
        AusData.Rows(dataPositionAusstattung)("preview" & Fokus & "Pfad") = pfad
        DatenSpeichernAusstattung()
    End Sub

#End Region

End Class
