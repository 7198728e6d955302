' Loads and binds the data behind an object master form: the object rows, the free-text lines of
' the selected object, the count of its BestandseinheitsDaten rows and the grid of charge items
' valid in the chosen month. ObjekteSelect fills OoData. DataBindingSetzen then ties labels, a
' checkbox and the TextBoxes of many groups to the columns of that table and wires Leave handlers
' that save edits. The number in SelObjNr drives ObjFreieVerwSelect, ObjBeAnzBilden and OpSelect,
' and DataPosition picks the current OoData row for date fallbacks. Bindings point at whichever
' table OoData holds when DataBindingSetzen runs, so they must be set again after ObjekteSelect
' replaces it.
Imports hvwAllgError.err
Imports quariRa
Imports quariRa.Info
Imports sylavoDBCon.DBcon
Imports sylavoAuswahlhilfen.inputDialog
Imports sylavoAdressStamm.frmAdressStamm
Imports sylavoHeStamm.frmHeStamm
Imports brariTo.frmBeStamm
Imports brariTo
Imports sylavoAuswahlhilfen
Imports belbeLio.funktionen
Imports GlobaleProperties.MailOutlook
Imports System.Drawing.Printing

Partial Public Class frmObjStamm
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Each control's binding is cleared before a new one is added, because adding a second binding
    ''' for the same property of a control throws. TextBoxes are found only among the direct
    ''' children of each listed container, so TextBoxes nested deeper and other control types are
    ''' left unbound.
    ''' </summary>
    Private Sub DataBindingSetzen()
        Try
            ' Alle in der ersten Registerkarte vorhandenen Fixtexte der Objektnummer zuweisen
            '-----------------------------------------------------------------------------------
            lblObjAnschrift.DataBindings.Clear()
            ' These labels follow the current position of OoData, so they change with the selected
            ' object without further code.
            lblObjAnschrift.DataBindings.Add("Text", OoData, "ObjAnschrift")

            lblObjPLZ.DataBindings.Clear()
            lblObjPLZ.DataBindings.Add("Text", OoData, "ObjPLZ")

            lblObjOrt.DataBindings.Clear()
            lblObjOrt.DataBindings.Add("Text", OoData, "ObjOrt")


            ' ComboBox mit Finanzamt auf eine Änderung reagieren lassen
            AddHandler cmbFinanzamt.SelectedIndexChanged, AddressOf FinanzamtÄnderungSpeichern

            ' Ausgangstest zu "NichtExportieren" der Adressdaten des Objektes hinzufügen
            chkObjBmdExport.DataBindings.Clear()
            chkObjBmdExport.DataBindings.Add("Checked", OoData, "ObjBmdExport")
            ' Checkbox changes are saved at once through DatenSpeichern, without waiting for the
            ' control to lose focus.
            AddHandler chkObjBmdExport.CheckedChanged, AddressOf DatenSpeichern

            ' Alle Textboxen in grpAnschrift mit dem Leave-Ereignis verdrahten
            '----------------------------------------------------------------
            For Each ctl As Control In grpAnschrift.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    ' Leave fires when focus moves to another control, so DatenSpeichern runs once
                    ' per visit to a field rather than on every keystroke.
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                    ' The column name is the control name minus its first three characters, so a
                    ' TextBox named inpObjPLZ binds to ObjPLZ. A name shorter than three
                    ' characters makes Substring throw, and the Catch then ends the method,
                    ' leaving all later groups unbound.
                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next

            ' Bankverbindung
            For Each ctl As Control In grpBankverbindung.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next

            ' Heizungsstation
            For Each ctl As Control In grpHeDaten.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next


            ' grpSammelobjekt
            For Each ctl As Control In grpSammelObjekt.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next

            ' TabPage2
            For Each ctl As Control In TabPage2.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next

            ' grpEinheitswert
            For Each ctl As Control In grpEinheitswert.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next

            ' grpEinhAlt
            For Each ctl As Control In grpEinhAlt.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next

            ' grpEinhNeu
            For Each ctl As Control In grpEinhNeu.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next

            ' grpVersFrei
            For Each ctl As Control In grpVersFrei.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next

            ' grpDiverses 
            For Each ctl As Control In grpDiverses.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next

            ' grpKonten
            For Each ctl As Control In grpKonten.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    ' Account fields save through KontoDatenSpeichern instead of DatenSpeichern,
                    ' and KontoNamenSetzen runs on every text change, including changes that come
                    ' from the binding itself.
                    AddHandler ctl.Leave, AddressOf KontoDatenSpeichern

                    AddHandler ctl.TextChanged, AddressOf KontoNamenSetzen

                    ' Entering an account field also calls FokusiertesInputFeldSetzen, in addition
                    ' to the handlers above.
                    AddHandler ctl.Enter, AddressOf FokusiertesInputFeldSetzen

                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next

            ' grp ÖN - Schlüssel
            For Each ctl As Control In grpÖNSchlüssel.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next

            ' grpZinslistenÜberschriften
            For Each ctl As Control In grpZinslistenÜberschriften.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next

            ' grpFinanzamt
            For Each ctl As Control In grpFinanzamt.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next

            ' weiteres Sammelobjekt
            For Each ctl As Control In grpSammelObjekt.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next

            ' grpGrundbuch
            For Each ctl As Control In grpGrundbuch.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next

            ' grpDiverse
            For Each ctl As Control In grpDiverse.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                    AddHandler ctl.Leave, AddressOf DatenSpeichern
                    ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
                End If
            Next
        Catch e As Exception
            ' The name set here labels the error that is passed to VbStandardFehler.
            ProgrammName = "frmObjStamm, in BindingsSetzen"
            VbStandardFehler(e)
        End Try
    End Sub

    ''' <summary>
    ''' Loads ObjDaten into OoData, ordered by ObjNummer and filtered by the inactive-display mode
    ''' against Info.Monatsstatus. nurAktive keeps objects whose ObjGueltigBisDatum is on or after
    ''' that date, nurInaktive keeps those before it, and any other mode applies no filter.
    ''' </summary>
    Private Sub ObjekteSelect()
        Try
            ' Objektdaten einlesen 
            Dim WhereKlausel = ""
            Select Case currentInaktAnzeige
                Case InaktiveAnzeige.nurAktive
                    WhereKlausel = " WHERE ObjGueltigBisDatum >= DATEVALUE('" & Info.Monatsstatus & "') "
                Case InaktiveAnzeige.nurInaktive
                    WhereKlausel = " WHERE ObjGueltigBisDatum < DATEVALUE('" & Info.Monatsstatus & "') "
            End Select

            OoData = OoCon.abfrageAusführen("SELECT * FROM ObjDaten" & WhereKlausel & " ORDER BY ObjNummer")

            ' An empty filtered result falls back to showing every object. The click handler for
            ' the first entry of toolbar item 17 is called directly, and Exit Sub skips the
            ' empty-table check below for this call.
            If OoData.Rows.Count = 0 And currentInaktAnzeige <> InaktiveAnzeige.alleAnzeigen Then
                MsgBox("Es konnten keine " & IIf(currentInaktAnzeige = InaktiveAnzeige.nurAktive, " aktiven ", " inaktiven ") & " Objekte gefunden werden." & vbCrLf &
                    "Es werden nun alle Objekte angezeigt.", vbInformation, "Filter zurückgesetzt")

                Call tsAlleObjBeAnzeigen_Click(DirectCast(ToolBar.Items(17), ToolStripDropDownButton).DropDownItems(0), New EventArgs)

                Exit Sub
            End If
            ' An empty table here means no filter was applied, so ObjDaten itself has no rows;
            ' only a hint is shown and OoData stays empty.
            If OoData.Rows.Count = 0 Then
                MsgBox("Hinweis: der Datenbestand ""ObjektDaten"" ist komplett leer." & vbCrLf & vbCrLf & "Sie müssen zuerst eine Objektnummer eröffnen bevor Sie irgendeine andere Aktivität durchführen können!", vbInformation, "Hinweis auf leeren Datenbestand")
            End If

        Catch er As Exception
            ProgrammName = "frmObjStamm, in ObjekteSelect"
            VbStandardFehler(er)
        End Try
    End Sub

    '========================================================================================
    Private Sub ObjFreieVerwSelect()
        ' CInt throws on non-numeric text in SelObjNr, and with no handler in this method the
        ' exception goes to the caller.
        OoFreiData = OoFreiCon.abfrageAusführen("SELECT * FROM ObjFreieVerwendung WHERE FrObjNr = " & CInt(SelObjNr.Text) & " ORDER BY FrObjNr")
        ObjFreieVerwBinden()
    End Sub
    '========================================================================================
    '
    Private Sub ObjFreieVerwBinden()
        ' The first TextBox in GroupBox1's collection gets FrTextNr 10, the next gets 9, and so on
        ' downward. A number with no row clears its box. Each call attaches the Leave handler that
        ' writes changes back through ObjFreieVerwSpeichern.
        Dim TxtView As New DataView(OoFreiData)
        TxtView.Sort = "FrTextNr"
        Dim index As Integer = 10
        For Each ctl As Control In GroupBox1.Controls
            If TypeOf ctl Is TextBox Then
                AddHandler ctl.Leave, AddressOf ObjFreieVerwSpeichern
                TxtView.RowFilter = "FrTextNr = " & index
                ' Count acts as the condition, so any nonzero number of matching rows counts as
                ' True; only the first match is shown.
                If TxtView.Count Then
                    ctl.Text = TxtView(0)("FrText")
                Else
                    ctl.Text = ""
                End If
                index -= 1
            End If
        Next ctl
    End Sub


    '========================================================================================
    '
    Private Sub ObjFreieVerwSpeichern()
        ' Controls are walked from last to first while index counts up from 1, mirroring the
        ' downward count in ObjFreieVerwBinden. With ten free-text boxes, the last control is text
        ' 1 and the first is text 10. Only controls whose name contains inpObjFrei take part.
        Dim rw As DataRow

        Dim index As Integer = 1
        For I = GroupBox1.Controls.Count - 1 To 0 Step -1
            If InStr(GroupBox1.Controls(I).Name, "inpObjFrei") > 0 Then
                ' zuerst herausfinden, ob der entsprechende FrTextNr auch bereits existiert
                Dim rwFind() As DataRow = OoFreiData.Select("FrTextNr = " & index)

                ' Four cases apply to each box. No row and blank text does nothing, no row with
                ' text adds a row, a row with text is updated, and a row with blank text is
                ' deleted. Whitespace-only text counts as blank because of Trim.
                If rwFind.Length = 0 Then
                    ' es gibt noch keinen Datensatz
                    If Trim(GroupBox1.Controls(I).Text).Length <= 0 Then
                        ' die jetzige Objektzeile ist leer - daher ist es egal
                    Else
                        ' die Objektzeile enthält bereits Daten -> NewRow
                        rw = OoFreiData.NewRow()
                        ' OoFreiData holds only the rows of the selected object, so the lookup by
                        ' FrTextNr alone finds the right row; the new row still needs the object
                        ' number for the insert.
                        rw("FrObjNr") = CInt(SelObjNr.Text)
                        rw("FrTextNr") = index
                        rw("FrText") = GroupBox1.Controls(I).Text
                        OoFreiData.Rows.Add(rw)
                    End If
                Else
                    ' es gibt schon ein DatenRow
                    If Trim(GroupBox1.Controls(I).Text).Length > 0 Then
                        rwFind(0)("FrText") = GroupBox1.Controls(I).Text
                    Else
                        ' ich lösche nun den Datensatz
                        rwFind(0).Delete()
                    End If
                End If
                index += 1
            End If
        Next
        ' Pending edits on the table's binding are ended before the changes are handed to
        ' OoFreiCon.update.
        BindingContext(OoFreiData).EndCurrentEdit()
        OoFreiCon.update()
    End Sub

    '========================================================================================
    Private Sub ObjBeAnzBilden()
        Try
            ' Counts the BestandseinheitsDaten rows of the selected object that start on or before
            ' a reference date. That date is InPeriodenAuswDatum while a period selection is
            ' active, otherwise ObjHvStatusDatum of the current OoData row. IIf evaluates both
            ' arguments, so OoData.Rows(DataPosition) is read in either case.
            BeData = BeCon.abfrageAusführen("SELECT COUNT(*) as CountObjBeAnz FROM BestandseinheitsDaten WHERE BeObjNr = " & CInt(SelObjNr.Text) & " AND BeGueltigAbDatum <= DATEVALUE('" & IIf(InPeriodenAuswahl, InPeriodenAuswDatum, OoData.Rows(DataPosition)("ObjHvStatusDatum")) & "')")

            With BeData
                If IsDBNull(.Rows(0).Item("CountObjBeAnz")) Then
                    lblAnzBe.Text = 0
                Else
                    lblAnzBe.Text = .Rows(0).Item("CountObjBeAnz")
                End If
                ' The count label is enabled only for a positive count: a count of 3 enables it,
                ' while 0 or a DBNull result disables it.
                lblAnzBe.Enabled = (CInt(lblAnzBe.Text) > 0)
            End With
        Catch er As Exception
            ProgrammName = "frmObjStamm, in ObjBeAnzBilden"
            VbStandardFehler(er)
        End Try
    End Sub
    '=================================================
    '
    '
    Private Sub LoadPosten()
        ' Reloads the whole posting table. PoVarKzBilden uses it as a lookup cache.
        PoData = PoCon.abfrageAusführen("SELECT * FROM AllgPostenDaten ORDER BY PoNr")
    End Sub


    ''' <summary>
    ''' Looks up the posting in the cached PoData. Any result other than exactly one hit reloads the
    ''' cache and searches again, so a posting added since the last load is still found. After the
    ''' reload, no hit returns "" and several hits use the first one.
    ''' </summary>
    Private Function PoVarKzBilden(PoNr As Integer) As String
        Dim rw() As DataRow = PoData.Select("PoNr = " & PoNr, "")

        If rw.Length <> 1 Then
            LoadPosten()
            rw = PoData.Select("PoNr = " & PoNr, "")
            If rw.Length = 0 Then
                Return ""
            End If
        End If

        Return funktionen.GetPoVarText(rw(0)("PoVarKz"))
    End Function

    Private Sub OpSelect()
        ' Without a valid date in lblMonatsstatusObj the method returns at once, and the grid
        ' keeps its previous content.
        If Not IsDate(lblMonatsstatusObj.Text) Then Exit Sub

        Try
            ' The header runs from AuswahlMonatsStatus to the last day of that month, as given by
            ' dhLastDayinMonth.
            lblVoVonBis.Text = "Vorschreibung " & AuswahlMonatsStatus & " bis " &
                        funktionen.dhLastDayinMonth(AuswahlMonatsStatus).ToShortDateString

            ' Datenzugriff für das Posten - Array
            '--------------------------------------------
            OpData = OpCon.abfrageAusführen("SELECT * FROM  ObjEntgPodaten   " &
                                          "WHERE ObjEntgPoDaten.ObjPoObjNr = " & CInt(SelObjNr.Text) &
                                          " and  DateValue('" & AuswahlMonatsStatus & "') " &
                                          " between ObjPoAbdatum and ObjPoBisDatum " &
                                          " Order by ObjPoPlazierungNr ")

            ' zusätzliche leere Spalten für Postenangaben einfügen
            OpData.Columns.Add("PostenBezeichnung")
            OpData.Columns.Add("PostenMwSt")
            ' Only PostenSumme is typed Decimal. The other added columns take the default string
            ' type and receive formatted text.
            OpData.Columns.Add("PostenSumme", GetType(Decimal))
            OpData.Columns.Add("PostenVar")
            OpData.Columns.Add("SchlüsselKurzbezeichnung")
            OpData.Columns.Add("Von-Datum")
            OpData.Columns.Add("Bis-Datum")
            OpData.Columns.Add("Neuer Betrag")
            OpData.Columns.Add("K-Art")

            ' Reorders the table into fixed positions. Placement goes to 0 and posting number to
            ' 1. Name, VAT, sum and variant fill 2 to 5. Key position and key short name take 6
            ' and 7, and the two dates, new amount and K-Art take 8 to 11.
            OpData.Columns("ObjPoPlazierungNr").SetOrdinal(0)
            OpData.Columns("ObjPoNr").SetOrdinal(1)

            ' verschiedene Zusatzspalten einbinden
            OpData.Columns("PostenBezeichnung").SetOrdinal(2)
            OpData.Columns("PostenMwSt").SetOrdinal(3)
            OpData.Columns("PostenSumme").SetOrdinal(4)
            OpData.Columns("PostenVar").SetOrdinal(5)
            OpData.Columns("ObjPoSchlPos").SetOrdinal(6)
            OpData.Columns("SchlüsselKurzbezeichnung").SetOrdinal(7)
            OpData.Columns("Von-Datum").SetOrdinal(8)
            OpData.Columns("Bis-Datum").SetOrdinal(9)
            OpData.Columns("Neuer Betrag").SetOrdinal(10)
            OpData.Columns("K-Art").SetOrdinal(11)

            ' korrespondierende Spalten der DataSource zuweisen 
            colPoPlatzNr.DataPropertyName = "ObjPoPlazierungNr"
            colPoNr.DataPropertyName = "ObjPoNr"
            colPoSchlPos.DataPropertyName = "ObjPoSchlPos"
            colPoBezeichnung.DataPropertyName = "PostenBezeichnung"
            colPoMwst.DataPropertyName = "PostenMwSt"
            colPoSumme.DataPropertyName = "PostenSumme"
            colPoVar.DataPropertyName = "PostenVar"
            colPoSchlBez.DataPropertyName = "SchlüsselKurzbezeichnung"
            colVonDatum.DataPropertyName = "Von-Datum"
            colBisDatum.DataPropertyName = "Bis-Datum"
            colNeuerBetrag.DataPropertyName = "Neuer Betrag"
            colKalkArtVO.DataPropertyName = "K-Art"
            ' Each predefined grid column is matched to its field through DataPropertyName before
            ' the table becomes the DataSource.
            grdObjVorschr.DataSource = OpData

            ' The computed columns are filled after binding, from helper lookups keyed by the
            ' row's posting number or key position.
            For I As Integer = 0 To OpData.Rows.Count - 1
                OpData.Rows(I)("SchlüsselKurzbezeichnung") = SchlüsselKurzNameBilden(OpData.Rows(I)("ObjPoSchlPos"))
                OpData.Rows(I)("PostenSumme") = ObjPostenSummenBilden(OpData.Rows(I)("ObjPoNr"))
                OpData.Rows(I)("PostenBezeichnung") = PostenNameBilden(OpData.Rows(I)("ObjPoNr"))
                OpData.Rows(I)("PostenVar") = PoVarKzBilden(OpData.Rows(I)("ObjPoNr"))
                OpData.Rows(I)("PostenMwSt") = PostenMwstBilden(OpData.Rows(I)("ObjPoNr"))
                ' If the first row of VorschrData has a LastAbDatum, that same date goes into
                ' every item row. Otherwise each row gets its own start from SetPostenAbDatum; the
                ' end date below follows the same pattern with NextBisDatum.
                If VorschrData IsNot Nothing AndAlso VorschrData.Rows.Count <> 0 AndAlso Not VorschrData.Rows(0).IsNull("LastAbDatum") Then
                    OpData.Rows(I)("Von-Datum") = CDate(VorschrData.Rows(0)("LastAbDatum")).ToShortDateString
                Else
                    OpData.Rows(I)("Von-Datum") = SetPostenAbDatum(OpData.Rows(I))
                End If
                If VorschrData IsNot Nothing AndAlso VorschrData.Rows.Count <> 0 AndAlso Not VorschrData.Rows(0).IsNull("NextBisDatum") Then
                    OpData.Rows(I)("Bis-Datum") = CDate(VorschrData.Rows(0)("NextBisDatum")).ToShortDateString
                Else
                    OpData.Rows(I)("Bis-Datum") = SetPostenBisDatum(OpData.Rows(I))
                End If

                ' DoEvents lets the window repaint and process input while rows are filled, which
                ' also allows other event handlers to run in the middle of this loop.
                Application.DoEvents()
            Next

            ' Totals and calculation kinds are loaded only after every row has its computed
            ' values.
            PostenSummenAnzeigen()
            LadeKalkarten(True)

            ' Rollung sperren
            For R = 0 To grdObjVorschr.Rows.Count - 1
                ' Cell indexes here follow the grid's column order. Rows whose third cell reads
                ' Rollung or Ratenzahlung are drawn in dim text and made read-only.
                If grdObjVorschr.Rows(R).Cells(2).Value = "Rollung" Or
                   grdObjVorschr.Rows(R).Cells(2).Value = "Ratenzahlung" Then

                    grdObjVorschr.Rows(R).DefaultCellStyle.BackColor = Color.White
                    grdObjVorschr.Rows(R).DefaultCellStyle.ForeColor = Color.DimGray
                    grdObjVorschr.Rows(R).ReadOnly = True
                End If


                ' wenn dieser Posten (wegen Umwandlung Wohnung > Geschäftslokal) nicht mehr gültig ist, dann 
                ' den ganzen Posteninhalt Warngrau färben
                '---------------------------------------------------------------------------------------------
                If grdObjVorschr.Rows(R).Cells(5).Value.ToString.Length > 0 Then
                    ' Empty variant text and "var" skip the check. Any other variant is turned
                    ' into an index and tested against ObjMonatsstatus, and if it does not apply,
                    ' cells 2 to 5 are shaded.
                    If grdObjVorschr.Rows(R).Cells(5).Value.ToString <> "var" Then
                        If Not funktionen.VarPoIstImObjMonstat(ObjMonatsstatus, funktionen.GetPoVarIndex(grdObjVorschr.Rows(R).Cells(5).Value.ToString)) Then
                            grdObjVorschr.Rows(R).Cells(2).Style.BackColor = System.Drawing.ColorTranslator.FromHtml("&HC0C0C0")
                            grdObjVorschr.Rows(R).Cells(3).Style.BackColor = System.Drawing.ColorTranslator.FromHtml("&HC0C0C0")
                            grdObjVorschr.Rows(R).Cells(4).Style.BackColor = System.Drawing.ColorTranslator.FromHtml("&HC0C0C0")
                            grdObjVorschr.Rows(R).Cells(5).Style.BackColor = System.Drawing.ColorTranslator.FromHtml("&HC0C0C0")
                        End If
                    End If
                End If

            Next R

            Try
                ' Scrolls so that column 3 is the first visible scrolling column. Any failure here
                ' is swallowed so it never reaches the outer handler.
                grdObjVorschr.FirstDisplayedScrollingColumnIndex = 3

            Catch ex As Exception

            End Try

        Catch e As Exception
            ' Exceptions whose message contains this phrase end the method quietly; all others are
            ' reported through VbStandardFehler.
            If e.Message.Contains("An der Position") Then
                Exit Sub
            End If
            ProgrammName = "frmObjStamm, in OpSelect"
            VbStandardFehler(e)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the start date shown for an item when VorschrData gives none. An item start after
    ''' the cutoff 01.01.1900 is returned as is. At or before the cutoff, the object's
    ''' ObjGueltigAbDatum is used, or the cutoff string if that is also at or before the cutoff. The
    ''' literal reads the same whether it is parsed day-first or month-first.
    ''' </summary>
    Private Function SetPostenAbDatum(objEntgPoDaten As DataRow) As String
        Try
            Dim minAbdatum As Date

            minAbdatum = CDate(objEntgPoDaten("ObjPoAbdatum"))
            If minAbdatum > CDate("01.01.1900") Then
                Return minAbdatum.ToShortDateString
            End If

            ' The raw field is compared with a Date through late binding, so the field's value
            ' must be convertible to a date.
            If OoData.Rows(DataPosition)("ObjGueltigAbDatum") <= CDate("01.01.1900") Then
                Return "01.01.1900"
            Else

                ' Reached only with an item start at or before the cutoff, so the object's own
                ' start date is returned.
                Return CDate(OoData.Rows(DataPosition)("ObjGueltigAbDatum")).ToShortDateString
            End If

        Catch er As Exception
            ProgrammName = "frmObjStamm, in SetPostenAbDatum"
            VbStandardFehler(er)
            ' After an error the cutoff string is returned so the row still receives a start
            ' value.
            Return "01.01.1900"
        End Try
    End Function


End Class
