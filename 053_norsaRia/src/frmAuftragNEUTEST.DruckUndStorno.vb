' Prints an invoice or delivery note for the current order and builds reversal rows for the order
' header table AfData and the position table AbData. Printing saves both tables, rereads the
' order's positions from the database and passes them, AfData and the address label text to
' FakturaLieferschDruck. The reversal helpers read the AfData row at the current binding position,
' so that position must stay on the original order between calls. Positions are reversed one
' copied row at a time from a snapshot array, with the quantity negated.
Partial Public Class frmAuftragNEUTEST
    Inherits quariRa.hvwStandardForm

    Enum VerarbeitunsTyp
        nichtdefiniert = 0
        kundenRW = 1
        internesRW = 2
    End Enum

    Enum BuchungsArt
        nichtdefiniert = 0
        KreditorenBuchung = 1
        DebitorenBuchung = 2
        HeBuchung = 3
        BnBuchung = 4
    End Enum

    Private Sub mnuFakturaDrucken_Click(sender As Object, e As EventArgs) Handles mnuFakturaDrucken.Click
        DruckAusFormAuftragErfassen(FakturaLieferschDruck.HrwDruckVariante.Faktura)
    End Sub

    Private Sub mnuLieferscheinDrucken_Click(sender As Object, e As EventArgs) Handles mnuLieferscheinDrucken.Click
        DruckAusFormAuftragErfassen(FakturaLieferschDruck.HrwDruckVariante.Lieferschein)
    End Sub

    Private Sub DruckAusFormAuftragErfassen(DruckVar As FakturaLieferschDruck.HrwDruckVariante)

        'Sichern AfDaten
        DatenSpeichernAfData()
        ' Positions are reread from the database below, so unsaved edits must be written first or
        ' they would be missing from the printout.
        DatenSpeichernAbData()


        Dim AdrHrw As String = lblAdAnschrift.Text
        Dim DBObj As New hvwDBCon.hvwDBConNET
        DBObj.pfad = Info.HvDbPfadMand


        ' Only positions with AbBelegArtCode 1 are printed, in AbFortlNr order; the LEFT JOIN
        ' keeps positions whose article has no ArDaten row.
        Dim AbDataSQL = "SELECT * FROM AbDaten LEFT JOIN ArDaten ON AbDaten.AbArtikelNr = ArDaten.ArKey" & _
                        " WHERE AbAuftrNr = " & lbldbAfAuftrNr.Text & " AND AbBelegArtCode = 1" & _
                        " ORDER BY AbFortlNr"

        Dim AbDataTable = DBObj.abfrageAusführen(AbDataSQL)
        ' The connection can be closed at once because the result table stays in memory.
        DBObj.schließen()

        'Aufruf Hauptprogramm Drucken (Funktion)
        Dim DruckForm As New FakturaLieferschDruck
        DruckForm.init(Info, err, DruckVar, Now.ToShortDateString)
        DruckForm.HrwDrucken(AfData, AbDataTable, AdrHrw, False)
        DruckForm.Finalize()


        'Sichern AfDaten
        DatenSpeichernAfData()
    End Sub

    Private Function StornoAuftragsZeile(stornoAuftragsNr As String) As DataRow
        Dim dr As DataRow = AfData.NewRow
        dr("AfAuftrNr") = stornoAuftragsNr
        ' The new header row starts with invoice number 0 and today's date, and takes storno code
        ' 2.
        dr("AfRechNr") = 0
        dr("AfFakturenDatum") = Now.ToShortDateString
        dr("AfStornoKz") = 2
        Dim orig As DataRow = AfData.Rows(Me.BindingContext(AfData).Position)
        dr("AfStornoAuftrNr") = orig("AfAuftrNr")
        dr("AfStornoRechNr") = orig("AfRechNr")
        dr("AfStornoRechDatum") = orig("AfFakturenDatum")
        ' Amounts are negated, so a sum of 120.50 becomes -120.50 on the reversal row.
        dr("AfAbSummenpreis") = orig("AfAbSummenpreis") * -1
        dr("AfPaketpreis") = orig("AfPaketpreis") * -1

        ' The remaining fields are copied unchanged from the original.
        dr("AfBelegartCode") = orig("AfBelegartCode")
        dr("AfLetztAbKeyNr") = orig("AfLetztAbKeyNr")
        dr("AfAbAnzEcht") = orig("AfAbAnzEcht")
        dr("AfLieferschNr") = orig("AfLieferschNr")
        dr("AfPaketpreisCode") = orig("AfPaketpreisCode")
        dr("AfVersandartCode") = orig("AfVersandartCode")
        dr("AfLieferDatum") = orig("AfLieferDatum")
        dr("AfAuftrArtCode") = orig("AfAuftrArtCode")
        dr("AfRabatt") = orig("AfRabatt")
        dr("AfAbSummenrabatt") = orig("AfAbSummenrabatt")
        dr("AfZahlBedingCode") = orig("AfZahlBedingCode")
        dr("AfBuchungsNr") = orig("AfBuchungsNr")
        dr("AfBuchungsArt") = orig("AfBuchungsArt")
        dr("AfAdKeyNr") = orig("AfAdKeyNr")
        dr("AfAdrNr") = orig("AfAdrNr")
        orig = Nothing
        AfData.Rows.Add(dr)
        Return dr
    End Function

    Private Sub StorniereAuftragsDatensatz(stornoRow As DataRow)
        ' Writes the reversal's order number, invoice number and date back onto the original,
        ' linking both rows each way.
        Dim orig As DataRow = AfData.Rows(Me.BindingContext(AfData).Position)
        orig("AfStornoAuftrNr") = stornoRow("AfAuftrNr")
        orig("AfStornoRechNr") = stornoRow("AfRechNr")
        orig("AfStornoRechDatum") = stornoRow("AfFakturenDatum")
        orig = Nothing
    End Sub

    Private Function ClonedAbDataRowsForStorno() As DataRow()
        ' The upper bound Count - 1 gives Count elements; an empty table gives -1 and an empty
        ' array.
        Dim ClonedRows(AbData.Rows.Count - 1) As DataRow
        AbData.Rows.CopyTo(ClonedRows, 0)
        Return ClonedRows
    End Function
    Private Sub StornoBewegungsZeilen(abDataPos As Integer, clonedRow As DataRow, stornoAuftragsNr As String)
        Dim dr As DataRow = AbData.NewRow
        ' Copies every column value, then swaps the order numbers so the copy keeps the original
        ' number in AbStornoAuftrNr.
        dr.ItemArray = clonedRow.ItemArray.Clone
        dr("AbStornoAuftrNr") = dr("AbAuftrNr")
        dr("AbAuftrNr") = stornoAuftragsNr
        ' A delivered quantity of 5 becomes -5.
        dr("AbLieferArtikelMenge") = dr("AbLieferArtikelMenge") * -1
        AbData.Rows.Add(dr)
    End Sub

    Private Sub mnuAddFakturenposition_EnabledChanged(sender As Object, e As EventArgs) Handles mnuAddFakturenposition.EnabledChanged
        tsKurztext.Enabled = mnuAddFakturenposition.Enabled
    End Sub

    Private Sub lbldbAfStornoAuftrNr_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbldbAfStornoAuftrNr.LinkClicked
        Try
            ' If no row matches the label text, indexing (0) throws and the message is shown
            ' instead of moving.
            Me.BindingContext(AfData).Position = AfData.Rows.IndexOf(AfData.Select("AfAuftrNr = " & lbldbAfStornoAuftrNr.Text, "")(0))
            AbSelect(0)
            AdressLabelAendern()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Public Overrides Sub tscmdRefresh_Click(sender As Object, e As EventArgs)
        ArSelect()
        AutocompleteKurztext()
        ' Controls are enabled only when AfData holds at least one row.
        ControlSwitch(AfData.Rows.Count > 0)
    End Sub

End Class
