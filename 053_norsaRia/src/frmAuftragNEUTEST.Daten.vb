Imports hvwDBCon

' Auftragserfassung: je Auftrag (AfDaten) der Kunde nach Buchungsart (0 Debitor: Objekt und Debitorkonto, 1 Hauseigentümer:
' Objekt und He-Nr, 2 Bestandnehmer: Objekt, Be- und Bn-Nr; zusammen AfAdKeyNr, wie Sollstellung und Fakturenliste sie lesen),
' die Kopfdaten und die Positionen (AbDaten) mit Artikel, Menge und Preis. Neu legt einen Auftrag an, die Pfeile blättern,
' Speichern schreibt Kunde, Kopf, Positionen und Auftragssumme.
Partial Public Class frmAuftragNEUTEST

    Private Sub frmAuftragNEUTEST_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "norsaRia"
        Try
            ' Neu, Speichern, Blättern, Aktualisieren und Hilfe bleiben in der Werkzeugleiste.
            SetToolstrip("1,7,8,9,10,11,14,15,16,17,18,19,", "1,7,8,9,10,11,14,15,16,17,18,19,")
            ' The three connections share the client's database path, which must be set before any
            ' query runs.
            For Each con In {ArCon, AbCon, AfCon}
                con.pfad = Info.HvDbPfadMand
            Next
            cmbAfBuchungsArt.Items.AddRange({"Debitorenbuchung", "Hauseigentümerbuchung", "Bestandnehmerbuchung"})
            cmbAfVersandartCode.Items.AddRange({"kein Text", "Abholung", "Zustellung unfrei", "Zustellung frei", "per Post", "über Zweigstelle (+Za-Ausweis)"})
            ' Only orders of this form's VerarbVariante are loaded, sorted by number, so the last
            ' row holds the highest order number.
            AfData = AfCon.abfrageAusführen("SELECT * FROM AfDaten WHERE AfBelegArtCode = " & CInt(VerarbVariante) & " ORDER BY AfAuftrNr")
            ' Die Felder "inpdbAf…" und "lbldbAf…" zeigen die gleichnamige Spalte des gewählten Auftrags.
            For Each feld In AlleControls(Me).Where(Function(c) c.Name.StartsWith("inpdbAf") OrElse c.Name.StartsWith("lbldbAf"))
                ' Both prefixes are five characters long, so a control named inpdbAfRabatt binds
                ' to the column AfRabatt.
                feld.DataBindings.Add("Text", AfData, feld.Name.Substring(5))
            Next
            tsKurztext.AutoCompleteMode = AutoCompleteMode.SuggestAppend
            tsKurztext.AutoCompleteSource = AutoCompleteSource.CustomSource
            tsKurztext.AutoCompleteCustomSource = autocKurztexte
            ' Refresh loads ArData and the short-text suggestions before AuftragZeigen, because
            ' AbSelect looks up article names in ArData.
            tscmdRefresh_Click(Me, EventArgs.Empty)
            BindingContext(AfData).Position = AfData.Rows.Count - 1
            AuftragZeigen()
            If Info.Zugriffsrecht.Rechnungswesen = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)
        Catch ex As Exception
            err.ProgrammName = "frmAuftragNEUTEST, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private ReadOnly Property AfRow As DataRow
        Get
            If AfData.Rows.Count = 0 Then Return Nothing
            ' The row under the binding position is the one the bound fields show; with no orders
            ' it is Nothing, and each caller checks for that before using it.
            Return AfData.Rows(BindingContext(AfData).Position)
        End Get
    End Property

    Private Sub AuftragZeigen()
        ' Positions are loaded first and then the customer, and AdressLabelAendern also enables or
        ' disables the controls.
        AbSelect(0)
        AdressLabelAendern()
    End Sub

    ''' <summary>Die Artikel des Artikelstamms (für Auswahl und Preise).</summary>
    Private Sub ArSelect()
        ArData = ArCon.abfrageAusführen("SELECT * FROM ArDaten ORDER BY ArKey")
    End Sub

    ''' <summary>Die Kurztexte der Artikel als Vorschläge für "Position hinzufügen".</summary>
    Private Sub AutocompleteKurztext()
        ' Both lists are emptied first so a refresh does not add the texts twice; the dictionary
        ' maps each short text to the article code that mnuAddFakturenposition_Click looks up.
        autocKurztexte.Clear()
        dictKurzTexte.Clear()
        For Each ar As DataRow In ArData.Rows
            Dim kurz As String = Trim(ar("ArKurztext") & "")
            ' & "" turns DBNull into an empty string; empty texts are skipped, and with a
            ' duplicate text the first article in ArKey order keeps it.
            If kurz = "" OrElse dictKurzTexte.ContainsKey(kurz) Then Continue For
            dictKurzTexte.Add(kurz, ar("ArKey"))
            autocKurztexte.Add(kurz)
        Next
    End Sub

    Private Sub ControlSwitch(aktiv As Boolean)
        grpAuftragDaten.Enabled = aktiv
        grpBewegungen.Enabled = aktiv
        ' The EnabledChanged handler of mnuAddFakturenposition passes its state on to the
        ' tsKurztext box.
        For Each mnu In {mnuAddFakturenposition, mnuDeleteFakturenposition, mnuAuftragStornieren, mnuFakturaDrucken, mnuLieferscheinDrucken}
            mnu.Enabled = aktiv
        Next
    End Sub

    ''' <summary>Die Positionen des gewählten Auftrags; zeile wird gewählt und in die Positionsfelder geladen.</summary>
    Private Sub AbSelect(zeile As Integer)
        Dim af As DataRow = AfRow
        AbData = AbCon.abfrageAusführen("SELECT * FROM AbDaten WHERE AbBelegArtCode = " & CInt(VerarbVariante) &
                                        " AND AbAuftrNr = " & If(af Is Nothing, -1, CInt(af("AfAuftrNr"))) & " ORDER BY AbFortlNr")
        gridAbData.DataSource = AbData
        ' The last row has the highest number because of the sort and because new orders take MAX
        ' + 1.
        lblLetzteAfAuftrNr.Text = If(AfData.Rows.Count = 0, "0", AfData.Rows(AfData.Rows.Count - 1)("AfAuftrNr").ToString)
        lblStornoText.Visible = af IsNot Nothing AndAlso Nz(af("AfStornoAuftrNr")) <> 0
        lbldbAfStornoAuftrNr.Visible = lblStornoText.Visible
        ' A nonzero AfStornoAuftrNr links the order to another; AfStornoKz 2 means this order is
        ' the reversal, any other value means it was reversed.
        If lblStornoText.Visible Then lblStornoText.Text = If(Nz(af("AfStornoKz")) = 2, "Storno zu Auftrag:", "storniert durch Auftrag:")
        ' zeile is capped at the last row, so 5 with three positions becomes 2; with no positions
        ' it becomes -1 and the position fields keep their old contents.
        If zeile >= AbData.Rows.Count Then zeile = AbData.Rows.Count - 1
        If zeile < 0 Then Exit Sub
        gridAbData.CurrentCell = gridAbData.Rows(zeile).Cells(0)
        With AbData.Rows(zeile)
            inpAbFortlNr.Text = .Item("AbFortlNr")
            inpAbArtikelNr.Text = .Item("AbArtikelNr") & ""
            inpAbLieferArtikelMenge.Text = Nz(.Item("AbLieferArtikelMenge"))
            inpAbArtikelPreis.Text = Nz(.Item("AbArtikelPreis"))
            inpAbKurztext.Text = .Item("AbKurztext") & ""
            ' Index 1 stands for the flag "R", which counts the line toward the order discount in
            ' DatenSpeichernAfData.
            cmbAbRabattKz.SelectedIndex = If(.Item("AbRabattKz") & "" = "R", 1, 0)
            ' Apostrophes are doubled to keep the filter expression valid; an article code missing
            ' from ArDaten shows a marker text.
            Dim ar As DataRow() = ArData.Select("ArKey = '" & Replace(.Item("AbArtikelNr") & "", "'", "''") & "'")
            lblArtikelBezeich.Text = If(ar.Length = 0, "***nicht existent***", ar(0)("ArKurztext") & "")
        End With
        PositionspreisZeigen()
    End Sub

    Private Shared Function Zahl(text As String) As Decimal
        ' Empty or non-numeric text counts as 0, so a field holding "abc" gives a line price of
        ' 0.00.
        Return If(IsNumeric(text), CDec(text), 0D)
    End Function

    Private Function AktuellePosition() As DataRow
        If gridAbData.CurrentRow Is Nothing Then Return Nothing
        ' The grid is bound to AbData, so the current grid row leads back to its DataRow; with no
        ' current row the result is Nothing.
        Return CType(gridAbData.CurrentRow.DataBoundItem, DataRowView).Row
    End Function

    Private Sub PositionspreisZeigen() Handles inpAbLieferArtikelMenge.Leave
        ' Quantity 3 at price 12.5 shows 37.50, with group and decimal signs from the current
        ' culture.
        lblPosPreis.Text = Format(Zahl(inpAbLieferArtikelMenge.Text) * Zahl(inpAbArtikelPreis.Text), "#,##0.00")
    End Sub

    ''' <summary>Zeigt den Kunden des gewählten Auftrags: Buchungsart, Nummernfelder aus AfAdKeyNr und die Anschrift.</summary>
    Private Sub AdressLabelAendern()
        Dim af As DataRow = AfRow
        ControlSwitch(af IsNot Nothing)
        If af Is Nothing Then Exit Sub
        ' AfAdKeyNr begins with five digits for the object; then follow the debtor account, four
        ' digits for the He number, or four for Be plus two for Bn, so "00012003407" gives object
        ' 12, Be 34 and Bn 7.
        Dim schlüssel As String = af("AfAdKeyNr") & ""
        ' Stored values outside 0 to 2 are clamped so a valid entry is always selected; setting
        ' SelectedIndex also runs the handler that shows the matching number fields.
        cmbAfBuchungsArt.SelectedIndex = Math.Min(Math.Max(CInt(Nz(af("AfBuchungsArt"))), 0), 2)
        ' A stored value above the last list entry selects the last entry.
        cmbAfVersandartCode.SelectedIndex = Math.Min(CInt(Nz(af("AfVersandartCode"))), cmbAfVersandartCode.Items.Count - 1)
        ' Mid past the end of the key returns "", and Val turns that into 0.
        inpObjnr.Text = Val(Mid(schlüssel, 1, 5))
        inpDeKontoNr.Text = If(cmbAfBuchungsArt.SelectedIndex = 0, Val(Mid(schlüssel, 6)), 0)
        inpHeNr.Text = If(cmbAfBuchungsArt.SelectedIndex = 1, Val(Mid(schlüssel, 6, 4)), 0)
        inpBeAusw.Text = If(cmbAfBuchungsArt.SelectedIndex = 2, Val(Mid(schlüssel, 6, 4)), 0)
        inpBnAusw.Text = If(cmbAfBuchungsArt.SelectedIndex = 2, Val(Mid(schlüssel, 10, 2)), 0)
        ' KundenAdresse reads the number fields just filled, so they must be set before this call.
        Dim adrNr As Integer = KundenAdresse()
        lblAdAnschrift.Text = If(adrNr < 0, "***Adressat nicht gefunden***", funktionen.getAdresse(adrNr, Info, False, False))
    End Sub

    ''' <summary>Zeigt nur die Nummernfelder der gewählten Buchungsart (sie liegen übereinander), so gehen Tab und Enter nur durch diese.</summary>
    Private Sub cmbAfBuchungsArt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAfBuchungsArt.SelectedIndexChanged
        inpDeKontoNr.Visible = cmbAfBuchungsArt.SelectedIndex = 0
        inpHeNr.Visible = cmbAfBuchungsArt.SelectedIndex = 1
        ' Be and Bn are shown and hidden together because a Bestandnehmer needs both numbers.
        inpBeAusw.Visible = cmbAfBuchungsArt.SelectedIndex = 2
        inpBnAusw.Visible = inpBeAusw.Visible
    End Sub

    ''' <summary>Die Adressnummer des Kunden laut Buchungsart und Nummernfeldern (-1: nicht gefunden); beim Bestandnehmer auch sein Mwst-Satz.</summary>
    Private Function KundenAdresse() As Integer
        Dim obj As Integer = Val(inpObjnr.Text)
        Dim kunde As DataTable
        lblBNMwst.Text = ""
        Select Case cmbAfBuchungsArt.SelectedIndex
            Case 0
                ' The debtor is found by account number alone; the object number is not used in
                ' this case.
                kunde = Abfragen(AfCon, "SELECT AdrNr FROM AdDaten WHERE AdArtCode = 1 AND AdNr = ?", Val(inpDeKontoNr.Text))
            Case 1
                kunde = Abfragen(AfCon, "SELECT AdrNr FROM HauseigentümerDaten WHERE HeObjNr = ? AND HeHeNr = ?", obj, Val(inpHeNr.Text))
            ' Case Else also covers a SelectedIndex of -1, so an empty selection is treated as a
            ' Bestandnehmer.
            Case Else
                ' A Bestandnehmer's VersAdrNr is used when it is above 0, otherwise his AdrNr.
                kunde = Abfragen(AfCon, "SELECT IIf(VersAdrNr > 0, VersAdrNr, AdrNr) AS AdrNr, BnMwstProzent FROM BestandnehmerDaten WHERE BnObjNr = ? AND BnBeNr = ? AND BnBnNr = ?",
                                 obj, Val(inpBeAusw.Text), Val(inpBnAusw.Text))
                If kunde.Rows.Count > 0 Then lblBNMwst.Text = "Bn-Mwst: " & Nz(kunde.Rows(0)("BnMwstProzent")) & " %"
        End Select
        ' No matching row or a null address number both give -1, which callers show as "not
        ' found".
        If kunde.Rows.Count = 0 OrElse IsDBNull(kunde.Rows(0)("AdrNr")) Then Return -1
        Return kunde.Rows(0)("AdrNr")
    End Function

    ''' <summary>Schreibt Kunde (AfBuchungsArt, AfAdKeyNr, AfAdrNr), Kopffelder und die Summen der Positionen in den Auftrag und speichert ihn.</summary>
    Private Sub DatenSpeichernAfData()
        Dim af As DataRow = AfRow
        ' With no order selected nothing is written.
        If af Is Nothing Then Exit Sub
        Validate()
        ' Validate and EndCurrentEdit move the bound text fields into the row first, so the lines
        ' below write into a row that already holds the user's edits.
        BindingContext(AfData).EndCurrentEdit()
        af("AfBuchungsArt") = Math.Max(cmbAfBuchungsArt.SelectedIndex, 0)
        af("AfVersandartCode") = Math.Max(cmbAfVersandartCode.SelectedIndex, 0)
        ' Choose picks the part after the object by Buchungsart; Hauseigentümer object 12 with He
        ' 34 gives "000120034", while the debtor account is not padded, so object 12 with account
        ' 10050 gives "0001210050".
        af("AfAdKeyNr") = Format(Val(inpObjnr.Text), "00000") & Choose(af("AfBuchungsArt") + 1, Val(inpDeKontoNr.Text).ToString,
                          Format(Val(inpHeNr.Text), "0000"), Format(Val(inpBeAusw.Text), "0000") & Format(Val(inpBnAusw.Text), "00"))
        ' An unknown customer is stored as address 0.
        af("AfAdrNr") = Math.Max(KundenAdresse(), 0)
        Dim summe As Decimal = 0, rabattBasis As Decimal = 0
        ' CurrentRows leaves out deleted lines; each line is rounded to cents before it is added,
        ' so price 1.25 times quantity 3 adds 3.75.
        For Each ab As DataRow In AbData.Select("", "", DataViewRowState.CurrentRows)
            Dim netto As Decimal = Math.Round(CDec(Nz(ab("AbArtikelPreis"))) * CDec(Nz(ab("AbLieferArtikelMenge"))), 2)
            summe += netto
            If ab("AbRabattKz") & "" = "R" Then rabattBasis += netto
        Next
        af("AfAbAnzEcht") = AbData.Select("", "", DataViewRowState.CurrentRows).Length
        af("AfAbSummenpreis") = summe
        ' Only lines flagged "R" form the base: 200.00 on such lines at 5 percent gives a discount
        ' of 10.00.
        af("AfAbSummenrabatt") = Math.Round(rabattBasis * CDec(Nz(af("AfRabatt"))) / 100, 2)
        AfCon.update()
    End Sub

    Private Sub DatenSpeichernAbData()
        ' The open grid cell is committed to AbData first, or the last edit would not be saved.
        gridAbData.EndEdit()
        AbCon.update()
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As EventArgs)
        Try
            ' Positions are saved before the header, then AuftragZeigen reloads the positions from
            ' the database.
            DatenSpeichernAbData()
            DatenSpeichernAfData()
            AuftragZeigen()
        Catch ex As Exception
            err.ProgrammName = "frmAuftragNEUTEST, in Speichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>Ein neuer Auftrag mit der nächsten Auftragsnummer, Lieferdatum heute und ohne Kunde.</summary>
    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        Try
            DatenSpeichernAbData()
            ' The current order is saved before the new one is added, so its edits are not lost.
            DatenSpeichernAfData()
            Dim neu As DataRow = AfData.NewRow
            For Each spalte As DataColumn In AfData.Columns
                ' Text columns keep their defaults; every other column gets 0, and date columns
                ' get a fixed date value.
                If spalte.DataType IsNot GetType(String) Then neu(spalte) = If(spalte.DataType Is GetType(DateTime), CObj(DateValue("30.12.1899")), 0)
            Next
            neu("AfBelegArtCode") = CInt(VerarbVariante)
            ' MAX covers every loaded row, saved or not, so with a highest number of 4711 the new
            ' order gets 4712, and an empty table gives 1.
            neu("AfAuftrNr") = If(AfData.Rows.Count = 0, 0, AfData.Compute("MAX(AfAuftrNr)", "")) + 1
            neu("AfAdKeyNr") = "0"
            neu("AfLieferDatum") = Today
            AfData.Rows.Add(neu)
            ' The new order is saved at once so it exists before positions are added to it.
            AfCon.update()
            BindingContext(AfData).Position = AfData.Rows.Count - 1
            AuftragZeigen()
        Catch ex As Exception
            err.ProgrammName = "frmAuftragNEUTEST, in Neu"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As EventArgs)
        ' Blättern clamps the position, so moving by the row count in either direction reaches the
        ' first or last order: at position 3 of 10, 3 - 10 = -7 becomes 0.
        Blättern(-AfData.Rows.Count)
    End Sub
    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As EventArgs)
        Blättern(-1)
    End Sub
    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As EventArgs)
        Blättern(1)
    End Sub
    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As EventArgs)
        Blättern(AfData.Rows.Count)
    End Sub

    Private Sub Blättern(schritte As Integer)
        ' The current order is saved before the position changes, because the save always writes
        ' the row at the current position.
        DatenSpeichernAbData()
        DatenSpeichernAfData()
        BindingContext(AfData).Position = Math.Max(0, Math.Min(AfData.Rows.Count - 1, BindingContext(AfData).Position + schritte))
        AuftragZeigen()
    End Sub

    ''' <summary>Eine neue Position mit dem Artikel, dessen Kurztext in der Menüleiste steht (sonst dem Artikelcode im Positionsfeld).</summary>
    Private Sub mnuAddFakturenposition_Click(sender As Object, e As EventArgs) Handles mnuAddFakturenposition.Click
        Dim af As DataRow = AfRow
        If af Is Nothing Then Exit Sub
        ' A short text chosen in the tool strip takes priority; otherwise the code typed into the
        ' article field is used.
        Dim arKey As String = If(dictKurzTexte.ContainsKey(Trim(tsKurztext.Text)), dictKurzTexte(Trim(tsKurztext.Text)), Trim(inpAbArtikelNr.Text))
        Dim ar As DataRow() = ArData.Select("ArKey = '" & Replace(arKey, "'", "''") & "'")
        If ar.Length = 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Artikelcode nicht im Artikelstamm existent.", ToolTipIcon.Error)
            Exit Sub
        End If
        ' AfLetztAbKeyNr is a counter that only rises, so AbKeyNr stays unique after deletions,
        ' while AbFortlNr counts the lines that remain: three lines with one deleted and a counter
        ' of 3 give key 4 and sequence 3.
        af("AfLetztAbKeyNr") = Nz(af("AfLetztAbKeyNr")) + 1
        Dim ab As DataRow = AbData.NewRow
        ab("AbBelegArtCode") = CInt(VerarbVariante)
        ab("AbAuftrNr") = af("AfAuftrNr")
        ab("AbKeyNr") = af("AfLetztAbKeyNr")
        ab("AbFortlNr") = AbData.Select("", "", DataViewRowState.CurrentRows).Length + 1
        ab("AbArtikelNr") = ar(0)("ArKey")
        ab("AbBestArtikelMenge") = 1
        ab("AbLieferArtikelMenge") = 1
        ' Price and cost price come from the article; the quantity starts at 1 and the user
        ' changes it afterwards.
        ab("AbArtikelPreis") = Nz(ar(0)("ArArtikelPreis"))
        ab("AbArtikelEinstPreis") = Nz(ar(0)("ArArtikelEinstPreis"))
        ab("AbKurztext") = ""
        ab("AbRabattKz") = ""
        ab("AbStornoAuftrNr") = 0
        AbData.Rows.Add(ab)
        tsKurztext.Text = ""
        DatenSpeichernAbData()
        DatenSpeichernAfData()
        ' AbSelect reloads the positions, and its cap on the index keeps the selection inside the
        ' reloaded table.
        AbSelect(AbData.Rows.Count - 1)
    End Sub

    Private Sub tsKurztext_KeyDown(sender As Object, e As KeyEventArgs) Handles tsKurztext.KeyDown
        ' Enter in the short-text box adds the position, like the menu entry.
        If e.KeyCode = Keys.Enter Then mnuAddFakturenposition.PerformClick()
    End Sub

    Private Sub mnuDeleteFakturenposition_Click(sender As Object, e As EventArgs) Handles mnuDeleteFakturenposition.Click
        Dim ab As DataRow = AktuellePosition()
        If ab Is Nothing Then Exit Sub
        ab.Delete()
        DatenSpeichernAbData()
        DatenSpeichernAfData()
        ' After a deletion the first remaining position is selected.
        AbSelect(0)
    End Sub

    ''' <summary>Übernimmt Artikel, Menge, Preis, Zusatztext und Rabattkennzeichen der Positionsfelder in die gewählte Position.</summary>
    Private Sub btnArtikelAendern_Click(sender As Object, e As EventArgs) Handles btnArtikelAendern.Click
        Dim ab As DataRow = AktuellePosition()
        If ab Is Nothing Then Exit Sub
        Validate()
        ' The article code is checked before any field of the line changes, so an unknown code
        ' leaves the line as it was.
        If ArData.Select("ArKey = '" & Replace(Trim(inpAbArtikelNr.Text), "'", "''") & "'").Length = 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Artikelcode nicht im Artikelstamm existent.", ToolTipIcon.Error)
            Exit Sub
        End If
        ab("AbArtikelNr") = Trim(inpAbArtikelNr.Text)
        ' A quantity of 0 or a non-numeric quantity is stored as 1.
        ab("AbLieferArtikelMenge") = If(Zahl(inpAbLieferArtikelMenge.Text) = 0, 1, Zahl(inpAbLieferArtikelMenge.Text))
        ab("AbArtikelPreis") = Zahl(inpAbArtikelPreis.Text)
        ab("AbKurztext") = inpAbKurztext.Text
        ab("AbRabattKz") = If(cmbAbRabattKz.SelectedIndex = 1, "R", "")
        ' The index is taken before saving so the same place can be selected again after AbSelect
        ' reloads the positions.
        Dim zeile As Integer = AbData.Rows.IndexOf(ab)
        DatenSpeichernAbData()
        DatenSpeichernAfData()
        AbSelect(zeile)
    End Sub

    ''' <summary>F2 öffnet die Auswahlhilfe der Buchungsart, Enter übernimmt die Nummern; beides zeigt die Anschrift.</summary>
    Private Sub Kunde_KeyDown(sender As Object, e As KeyEventArgs) Handles inpObjnr.KeyDown, inpHeNr.KeyDown, inpBeAusw.KeyDown, inpBnAusw.KeyDown, inpDeKontoNr.KeyDown
        ' Each help dialog writes the number fields only when a number above 0 was chosen.
        If e.KeyCode = Keys.F2 Then
            Select Case cmbAfBuchungsArt.SelectedIndex
                Case 0
                    Using hilfe As New hvwAuswahlhilfen.frmDebKred(hvwAuswahlhilfen.frmDebKred.AufrufArt.Debitor)
                        hilfe.init(Info)
                        hilfe.ShowDialog()
                        If hilfe.ausgewählteNr > 0 Then inpDeKontoNr.Text = hilfe.ausgewählteNr
                    End Using
                Case 1
                    Using hilfe As New hvwAuswahlhilfen.frmHauseigentuemer
                        hilfe.init(Info)
                        hilfe.ShowDialog()
                        ' On a single-line If the statements joined by colons all belong to Then,
                        ' so the object and He number are set together or not at all.
                        If hilfe.ausgewählteObjNr > 0 Then inpObjnr.Text = hilfe.ausgewählteObjNr : inpHeNr.Text = hilfe.ausgewählteHeNr
                    End Using
                Case Else
                    Using hilfe As New hvwAuswahlhilfen.frmBeBn
                        hilfe.init(Info)
                        hilfe.ShowDialog()
                        If hilfe.ausgewählteObjNummer > 0 Then inpObjnr.Text = hilfe.ausgewählteObjNummer : inpBeAusw.Text = hilfe.ausgewählteBeNummer : inpBnAusw.Text = hilfe.ausgewählteBnNummer
                    End Using
            End Select
        ElseIf e.KeyCode <> Keys.Enter Then
            Exit Sub
        End If
        Dim adrNr As Integer = KundenAdresse()
        lblAdAnschrift.Text = If(adrNr < 0, "***Adressat nicht gefunden***", funktionen.getAdresse(adrNr, Info, False, False))
    End Sub

    ''' <summary>
    ''' Storniert den gewählten Auftrag: ein neuer Auftrag mit umgekehrten Beträgen und Mengen (Stornokennzeichen 2), beide
    ''' Aufträge verweisen aufeinander. Ein stornierter oder ein Stornoauftrag wird nicht nochmals storniert.
    ''' </summary>
    Private Sub mnuAuftragStornieren_Click(sender As Object, e As EventArgs) Handles mnuAuftragStornieren.Click
        Try
            Dim af As DataRow = AfRow
            If af Is Nothing Then Exit Sub
            ' A nonzero link means the order was already reversed, or is itself a reversal when
            ' AfStornoKz is 2.
            If Nz(af("AfStornoAuftrNr")) <> 0 Then
                MsgBox(If(Nz(af("AfStornoKz")) = 2, "Stornoauftrag kann nicht automatisch storniert werden.", "Dieser Auftrag wurde bereits storniert!"), vbOKOnly, "Auftrag stornieren")
                Exit Sub
            End If
            If MsgBox("Wollen Sie eine Rechnungsgutschrift zu Auftragnummer: " & af("AfAuftrNr") & " erstellen ?", vbQuestion + vbYesNo, "bitte bestätigen Sie") = vbNo Then Exit Sub
            ' Positions are saved before they are copied, so the reversal uses the lines as
            ' stored.
            DatenSpeichernAbData()
            Dim stornoNr As String = AfData.Compute("MAX(AfAuftrNr)", "") + 1
            ' StornoAuftragsZeile and StorniereAuftragsDatensatz both read the row at the current
            ' position, so they run before the position moves to the reversal.
            Dim storno As DataRow = StornoAuftragsZeile(stornoNr)
            StorniereAuftragsDatensatz(storno)
            ' The positions are read into a fixed array first, so the reversal lines added during
            ' the loop are not copied again.
            For Each ab In ClonedAbDataRowsForStorno()
                StornoBewegungsZeilen(0, ab, stornoNr)
            Next
            AfCon.update()
            ' The orders and the lines are saved only after every row exists, the orders first.
            AbCon.update()
            ' The reversal is selected and shown once it is saved.
            BindingContext(AfData).Position = AfData.Rows.IndexOf(storno)
            AuftragZeigen()
        Catch ex As Exception
            err.ProgrammName = "frmAuftragNEUTEST, in Storno"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub DatenbankenSchließen()
        ' All three connections opened in Load are closed here.
        ArCon.schließen()
        AbCon.schließen()
        AfCon.schließen()
    End Sub
End Class
