' Maintains export layouts. Each set in Felddefinitionen, keyed by DefNr and shown by
' DefBezeichnung, owns an ordered list of field rows in Exportfelder, numbered by FNr from 1
' upward. Selecting a set in cmbDefBezeichnung does four things: it resolves the DefNr through
' dictCmbIndexFeldDefNr, loads the set's fields into lstExportDef, lists candidate columns of the
' chosen booking table from the client database, and renders a padded preview line. Adding,
' cloning, moving, deleting and editing fields change the shared exportFelder table, write it at
' once through exportFeldCon and then refresh lstExportDef, so list position plus one must stay
' equal to FNr. Editing holds one row in editExportRow, and the list commands stay disabled until
' that edit is saved or cancelled.
Imports hvwDBCon
Imports quariRa.hvwAllg
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports hvwAllgError.hvwErrorHandling
Imports System.Diagnostics

''' <summary>
''' FormGeladen, inherited from the base form, gates the field-list selection handler while the form
''' is still loading.
''' </summary>
Public Class frmExportfelderDefinieren
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Maps each cmbDefBezeichnung position to the DefNr of the Felddefinitionen row added there.
    ''' It is rebuilt on every LadeExportsätze and only added to. The
    ''' Values.ElementAtOrDefault(SelectedIndex) lookups take the n-th value as the DefNr of combo
    ''' position n.
    ''' </summary>
    Private dictCmbIndexFeldDefNr As Dictionary(Of Int32, Int32)
    ''' <summary>
    ''' Maps display text to the stored code, e.g. "rechts" to "re" and "Betrag" to "M". It is built
    ''' lazily by the first LadeFeldDefinitionen, and AuswUserToDbValue and DbValueToUserAusw read
    ''' it afterwards.
    ''' </summary>
    Private anzeigeTextToDbValue As Dictionary(Of String, String)
    ''' <summary>
    ''' Maps column name to .NET type name (DataType.Name), with one dictionary per
    ''' cmbBuchungsTabelle choice: Obj for Sachbuchungen, Bn for Bestandnehmerbuchungen.
    ''' GetColumnsHvwTabelle fills them and never clears them, and GetFTyp reads them to type a new
    ''' field.
    ''' </summary>
    Private dictObjBuColumnNameDataType As Dictionary(Of String, String)
    Private dictBnBuColumnNameDataType As Dictionary(Of String, String)

    ''' <summary>
    ''' Holds all Exportfelder rows of every set and is reloaded by LadeExportfelderInListen. The
    ''' other methods filter it by DefNr and FNr and write changes back through
    ''' exportFeldCon.update.
    ''' </summary>
    Private exportFelder As DataTable
    Private exportFeldCon As New hvwDBConNET
    ''' <summary>
    ''' Holds all Felddefinitionen rows ordered by DefNr. Row position equals cmbDefBezeichnung
    ''' position, because LadeExportsätze adds one combo item per row.
    ''' </summary>
    Private exportSätze As DataTable
    Private exportSatzCon As New hvwDBConNET

    ''' <summary>
    ''' True between tsFeldBearbeiten_Click and save or cancel. It is set only by
    ''' AnsichtFeldBearbeitenToolstrip and is checked on FormClosing.
    ''' </summary>
    Private inEditMode As Boolean = False
    ''' <summary>
    ''' The Exportfelder row being edited; ÄndereFelddefinition writes the control values into it.
    ''' </summary>
    Private editExportRow As DataRow
    ''' <summary>
    ''' Once one deletion has been confirmed, later deletions in this form instance skip the
    ''' question.
    ''' </summary>
    Private frageNurEinmal As Boolean = False

    Private Sub frmExportfelderDefinieren_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' FormGeladen stays False while the combos fill, so lstExportDef_SelectedIndexChanged
        ' ignores the selection events raised during loading.
        FormGeladen = False
        Me.MenuBar.Visible = False
        Me.ToolBar.Visible = False

        ' The combo items must exist before LadeExportsätze sets cmbBuchungsTabelle.SelectedIndex,
        ' because setting index 0 on an empty combo throws.
        LoadComboEntries()

        ' Both connections point to the general database (HvDbPfadAllg) that holds
        ' Felddefinitionen and Exportfelder, and the paths must be set before the first query.
        exportFeldCon.pfad = Info.HvDbPfadAllg
        exportSatzCon.pfad = Info.HvDbPfadAllg

        LadeExportsätze()

        FormGeladen = True
    End Sub

    ''' <summary>
    ''' Runs on every VisibleChanged and on FormClosed, closing both connections each time.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        Me.exportFeldCon.schließen()
        Me.exportSatzCon.schließen()
    End Sub

    ''' <summary>
    ''' Refills cmbDefBezeichnung and dictCmbIndexFeldDefNr from Felddefinitionen, then selects the
    ''' set named selectedExportsatz. Position 0 is selected when the name is empty or not found.
    ''' Example: rows named A, B, C with selectedExportsatz "B" give selectedIDX 1.
    ''' </summary>
    Private Sub LadeExportsätze(Optional ByVal selectedExportsatz As String = "")
        cmbDefBezeichnung.Items.Clear()
        dictCmbIndexFeldDefNr = New Dictionary(Of Int32, Int32)

        Dim selectedIDX As Integer = 0

        exportSätze = exportSatzCon.abfrageAusführen("SELECT * FROM Felddefinitionen ORDER BY DefNr")

        ' Loading stops with an exception here because every later step needs exportSätze.
        If exportSätze Is Nothing Then Throw New Exception("Felddefinitionen konnte nicht geladen werden in 'LadeExportsätze' da DataTable NOTHING bleibt ! (ixveRex, frm ExportfelderDefinieren")

        For Each selExportSatz As DataRow In exportSätze.Rows
            cmbDefBezeichnung.Items.Add(selExportSatz.Item("DefBezeichnung"))

            ' Items.Count - 1 is the position just added, so each key is new and the check only
            ' keeps Add from throwing.
            If Not dictCmbIndexFeldDefNr.ContainsKey(cmbDefBezeichnung.Items.Count - 1) Then
                dictCmbIndexFeldDefNr.Add(cmbDefBezeichnung.Items.Count - 1, CType(selExportSatz.Item("DefNr"), Int32))
            End If

            If selectedExportsatz.Length > 0 Then
                If selectedExportsatz = selExportSatz.Item("DefBezeichnung") Then
                    selectedIDX = cmbDefBezeichnung.Items.Count - 1
                End If
            End If
        Next

        ' A Tabelle value that starts with ObjKanzlei selects Sachbuchungen (index 1); any other
        ' value selects Bestandnehmerbuchungen (index 0). selectedIDX is valid here because row
        ' positions match combo positions.
        If exportSätze.Rows.Count > 0 Then
            Dim buchungsTabelle As String = exportSätze.Rows(selectedIDX).Item("Tabelle").ToString

            If buchungsTabelle.StartsWith("ObjKanzlei") Then
                cmbBuchungsTabelle.SelectedIndex = 1
            Else
                cmbBuchungsTabelle.SelectedIndex = 0
            End If
        End If

        ' Items.Clear reset the selection to -1, so setting the index here raises
        ' SelectedIndexChanged, which loads the set's fields and preview.
        If cmbDefBezeichnung.Items.Count > 0 Then cmbDefBezeichnung.SelectedIndex = selectedIDX
    End Sub

    Private Sub cmbBuchungsTabelle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBuchungsTabelle.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' The order matters. The booking table is chosen first because LadeExportfelderInListen lists
    ''' the columns of the table named in cmbBuchungsTabelle, and the preview reads the exportFelder
    ''' just loaded.
    ''' </summary>
    Private Sub cmbDefBezeichnung_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDefBezeichnung.SelectedIndexChanged
        ShowBuchungstabelle(cmbDefBezeichnung.Text)
        LadeExportfelderInListen(cmbDefBezeichnung.Text)
        PreviewBlankDatenzeile()
    End Sub

    ''' <summary>
    ''' Sets cmbBuchungsTabelle from the Tabelle value of the selected set. A selected index of -1,
    ''' or one past the end, yields DefNr 0 from ElementAtOrDefault and leaves the combo unchanged.
    ''' </summary>
    Private Sub ShowBuchungstabelle(ByVal text As String)
        Dim defNr As Integer = 0
        Try
            defNr = (From element In dictCmbIndexFeldDefNr.Values Select element).ElementAtOrDefault(cmbDefBezeichnung.SelectedIndex)
        Catch ex As Exception

        End Try

        ' DefNr 0 means no set is selected, since NeuerExportsatz numbers sets from 1.
        If defNr = 0 Then Exit Sub

        Dim selExportSätze() As DataRow = exportSätze.Select("DefNr = " & defNr, "")
        If selExportSätze Is Nothing OrElse selExportSätze.Length = 0 Then Exit Sub

        Dim buchungsTabellenName As String = selExportSätze(0).Item("Tabelle")

        If buchungsTabellenName.StartsWith("ObjKanzlei") Then
            cmbBuchungsTabelle.SelectedIndex = 1
        Else
            cmbBuchungsTabelle.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Clears the three lists and reloads all Exportfelder ordered by FNr. It then lists the
    ''' selected set's FFeld values in lstExportDef, adds the four fixed field kinds and lists the
    ''' booking-table columns. Because of the ORDER BY, list position n holds FNr n+1 as long as the
    ''' set's FNr values run 1, 2, 3 without gaps.
    ''' </summary>
    Private Sub LadeExportfelderInListen(ByVal exportSatz As String)
        lstExportDef.Items.Clear()
        lstEigendefintionsFelder.Items.Clear()
        lstBuchungsTabFelder.Items.Clear()

        Dim defNr As Integer = 0

        Try
            defNr = (From element In dictCmbIndexFeldDefNr.Values Select element).ElementAtOrDefault(cmbDefBezeichnung.SelectedIndex)
        Catch ex As Exception

        End Try

        If defNr = 0 Then Exit Sub

        ' Every set's fields are reloaded each time; the DefNr filter follows below.
        exportFelder = exportFeldCon.abfrageAusführen("SELECT * FROM Exportfelder ORDER BY FNr")

        If exportFelder Is Nothing Then Exit Sub

        Dim exportFelderDefNr() As DataRow = exportFelder.Select("DefNr = " & defNr)
        If exportFelderDefNr Is Nothing Then Exit Sub

        For Each exportFeld As DataRow In exportFelderDefNr
            lstExportDef.Items.Add(exportFeld.Item("FFeld"))
        Next

        ' The position of each of these four entries is the typ value passed to NeuesExportfeld,
        ' from 0 for Nummerisch to 3 for UST-Prozentsatz.
        lstEigendefintionsFelder.Items.AddRange(New String() {"Nummerisch", "Leerstring", "Eigendefintion", "UST-Prozentsatz"})

        GetColumnsHvwTabelle(exportFeldCon.OLEconnection.ConnectionString)
    End Sub

    Public Overloads Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    ''' <summary>
    ''' Lists the columns of the booking table chosen in cmbBuchungsTabelle from the client database
    ''' (HvDbPfadMand) and records each column's type name. Columns filtered out by
    ''' NichtNotwendigesFeld, or already used as an FFeld in lstExportDef, are not listed.
    ''' </summary>
    Private Sub GetColumnsHvwTabelle(ByVal conString As String)
        If conString.Length = 0 Then Exit Sub

        lstBuchungsTabFelder.Items.Clear()

        If conString.IndexOf("hv00.mdb") > 0 Then
            conString = conString.Replace("hv00.mdb", "HV01.MDB")
        ElseIf conString.IndexOf("HV00.MDB") > 0 Then
            conString = conString.Replace("HV00.MDB", "HV01.MDB")
        End If

        ' Using disposes the client connection when the listing ends, even on an exception.
        Using hvCon As New hvwDBConNET
            hvCon.pfad = Info.HvDbPfadMand

            Dim buTablePraefix As String = cmbBuchungsTabelle.Text
            Dim feldName As String = ""

            ' Sachbuchungen are read from the booking year's table, whose name ends in the year.
            If buTablePraefix = "Sachbuchungen" Then
                buTablePraefix = "ObjKanzleibuchungen" & Info.Buchungsjahr.ToString
                feldName = "BuObjNr"
                If dictObjBuColumnNameDataType Is Nothing Then
                    dictObjBuColumnNameDataType = New Dictionary(Of String, String)
                End If
            Else
                feldName = "BbObjNr"
                If dictBnBuColumnNameDataType Is Nothing Then
                    dictBnBuColumnNameDataType = New Dictionary(Of String, String)
                End If
            End If

            ' Only the column structure of this result is read; its rows are never used.
            Dim buTable As DataTable = hvCon.abfrageAusführen("SELECT * FROM " & buTablePraefix & " WHERE " & feldName & " = 999999")

            If Not buTable Is Nothing Then
                For Each buTableColumn As DataColumn In buTable.Columns
                    If NichtNotwendigesFeld(buTableColumn.ColumnName) Then
                        Continue For
                    Else
                        ' The recorded type lets GetFTyp choose FTyp when the column is added
                        ' later. For a repeated name the first recorded type is kept.
                        If cmbBuchungsTabelle.SelectedIndex = 0 Then 'Bestandnehmerbuchungen
                            If Not dictBnBuColumnNameDataType.ContainsKey(buTableColumn.ColumnName) Then
                                dictBnBuColumnNameDataType.Add(buTableColumn.ColumnName, buTableColumn.DataType.Name)
                            End If
                        Else 'Sachbuchungen
                            If Not dictObjBuColumnNameDataType.ContainsKey(buTableColumn.ColumnName) Then
                                dictObjBuColumnNameDataType.Add(buTableColumn.ColumnName, buTableColumn.DataType.Name)
                            End If
                        End If

                        ' A column already exported is still recorded in the dictionary but is not
                        ' offered again.
                        If lstExportDef.Items.Contains(buTableColumn.ColumnName) Then Continue For

                        lstBuchungsTabFelder.Items.Add(buTableColumn.ColumnName)
                    End If
                Next
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Case-insensitive substring test, so any name containing one of the listed fragments is
    ''' hidden. Example: "BuchungsArt" lowercases to "buchungsart", which contains "art", so the
    ''' function returns True.
    ''' </summary>
    Private Function NichtNotwendigesFeld(columnName As String) As Boolean
        If columnName.ToLower.IndexOf("art") >= 0 Or columnName.ToLower.IndexOf("herkunft") >= 0 Or _
                     columnName.ToLower.IndexOf("ausgabenr") >= 0 Or columnName.ToLower.IndexOf("korrkz") >= 0 Or _
                     columnName.ToLower.IndexOf("kreisnr") >= 0 Or columnName.ToLower.IndexOf("loeschpos") >= 0 Or _
                     columnName.ToLower.IndexOf("zeitstempel") >= 0 Or columnName.ToLower.IndexOf("fremdwae") >= 0 Or _
                     columnName.ToLower.IndexOf("betr1") >= 0 Or columnName.ToLower.IndexOf("rollnr") >= 0 Then

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Lookups in both directions depend on the keys being distinct and the values being distinct.
    ''' The three groups serve cmbFAusrichtung, cmbFVorzeichen and cmbFTyp.
    ''' </summary>
    Private Sub ErstelleDictionaryAnzeigeToDbWert()

        anzeigeTextToDbValue = New Dictionary(Of String, String)

        anzeigeTextToDbValue.Add("rechts", "re")
        anzeigeTextToDbValue.Add("links", "li")

        anzeigeTextToDbValue.Add("ohne", "k")
        anzeigeTextToDbValue.Add("vorne", "v")
        anzeigeTextToDbValue.Add("hinten", "h")

        anzeigeTextToDbValue.Add("Text", "T")
        anzeigeTextToDbValue.Add("Zahl", "Z")
        anzeigeTextToDbValue.Add("Datum", "D")
        anzeigeTextToDbValue.Add("Betrag", "M")

    End Sub

    ''' <summary>
    ''' Item positions carry meaning elsewhere. cmbFTyp indexes 1 and 3 are the numeric types,
    ''' cmbFNachkomma's index equals its digit count, and cmbBuchungsTabelle indexes 0 and 1 select
    ''' Bestandnehmerbuchungen and Sachbuchungen.
    ''' </summary>
    Private Sub LoadComboEntries()
        cmbFAusrichtung.Items.AddRange(New String() {"rechts", "links"})
        cmbDezimaltrennzeichen.Items.AddRange(New String() {",", "."})
        cmbFTyp.Items.AddRange(New String() {"Text", "Zahl", "Datum", "Betrag"})
        cmbFNachkomma.Items.AddRange(New String() {"0", "1", "2"})
        cmbFVorzeichen.Items.AddRange(New String() {"ohne", "vorne", "hinten"})

        cmbBuchungsTabelle.Items.AddRange(New String() {"Bestandnehmerbuchungen", "Sachbuchungen"})
    End Sub

    ''' <summary>
    ''' Unknown display text maps to an empty string. anzeigeTextToDbValue must already have been
    ''' built by LadeFeldDefinitionen.
    ''' </summary>
    Private Function AuswUserToDbValue(ByVal anzText As String) As String

        If Not anzeigeTextToDbValue.ContainsKey(anzText) Then Return String.Empty Else Return anzeigeTextToDbValue(anzText)
    End Function

    ''' <summary>
    ''' Reverse lookup by linear scan, e.g. "h" returns "hinten"; an unknown code gives an empty
    ''' string.
    ''' </summary>
    Private Function DbValueToUserAusw(ByVal dbValue As String) As String

        If Not anzeigeTextToDbValue.ContainsValue(dbValue) Then Return String.Empty

        For Each dictEntry As KeyValuePair(Of String, String) In anzeigeTextToDbValue
            If dictEntry.Value = dbValue Then
                Return dictEntry.Key
            End If
        Next

        Return String.Empty
    End Function

    ''' <summary>
    ''' FNr is list position plus one, so the third entry loads FNr 3.
    ''' </summary>
    Private Sub lstExportDef_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstExportDef.SelectedIndexChanged
        If lstExportDef.SelectedItems.Count <= 0 Then Exit Sub

        If FormGeladen = False Then Exit Sub

        LadeFeldDefinitionen(lstExportDef.SelectedItem.ToString, lstExportDef.SelectedIndex + 1)

    End Sub

    ''' <summary>
    ''' Fills the edit controls from the Exportfelder row of the selected set that has this FNr.
    ''' NULL columns get defaults: the first combo entry, length 1, or fill "0". With no set
    ''' selected, the dictionary indexer throws KeyNotFoundException, which the Catch reports.
    ''' </summary>
    Private Sub LadeFeldDefinitionen(ByVal feld As String, ByVal feldNr As Integer)


        Try
            If anzeigeTextToDbValue Is Nothing Then ErstelleDictionaryAnzeigeToDbWert()

            Dim defNr As Integer = dictCmbIndexFeldDefNr(cmbDefBezeichnung.SelectedIndex)

            Dim selExportFelder() As DataRow = exportFelder.Select("DefNr = " & defNr & "  AND FNr = " & feldNr, "")
            If selExportFelder Is Nothing OrElse selExportFelder.Length = 0 Then Exit Sub

            If Not selExportFelder(0).IsNull("FZUeberschrift") Then
                inpFZUeberschrift.Text = selExportFelder(0).Item("FZUeberschrift")
            Else
                inpFZUeberschrift.Text = ""
            End If

            If Not selExportFelder(0).IsNull("FTyp") Then
                cmbFTyp.SelectedItem = DbValueToUserAusw(selExportFelder(0).Item("FTyp").ToString)
            Else
                cmbFTyp.SelectedIndex = 0
            End If

            If Not selExportFelder(0).IsNull("FLen") Then
                inpFLen.Text = selExportFelder(0).Item("FLen").ToString()
            Else
                inpFLen.Text = "1"
            End If

            If Not selExportFelder(0).IsNull("FAusrichtung") Then
                cmbFAusrichtung.SelectedItem = DbValueToUserAusw(selExportFelder(0).Item("FAusrichtung").ToString)
            Else
                cmbFAusrichtung.SelectedIndex = 0
            End If

            If Not selExportFelder(0).IsNull("FAuffuell") Then
                inpFAuffuell.Text = selExportFelder(0).Item("FAuffuell")
            Else
                inpFAuffuell.Text = "0"
            End If

            ' Zahl and Betrag enable decimals, sign and thousands separator; any other type resets
            ' and disables those controls.
            If cmbFTyp.SelectedIndex = 1 Or cmbFTyp.SelectedIndex = 3 Then 'nummerisch oder Betrag
                cmbFNachkomma.Enabled = True
                cmbFVorzeichen.Enabled = True
                chkFTausenderpunkt.Enabled = True

                If Not selExportFelder(0).IsNull("FNachkomma") Then
                    ' The stored digit count is used directly as the index, which works because
                    ' cmbFNachkomma lists "0", "1", "2" in order.
                    cmbFNachkomma.SelectedIndex = selExportFelder(0).Item("FNachkomma")
                Else
                    cmbFNachkomma.SelectedIndex = 0
                End If

                If Not selExportFelder(0).IsNull("FVorzeichen") Then
                    cmbFVorzeichen.SelectedItem = DbValueToUserAusw(selExportFelder(0).Item("FVorzeichen").ToString)
                Else
                    cmbFVorzeichen.SelectedIndex = 0
                End If

                If Not selExportFelder(0).IsNull("FTausenderpunkt") Then
                    If selExportFelder(0).Item("FTausenderpunkt") = True Then
                        chkFTausenderpunkt.Checked = True
                    Else
                        chkFTausenderpunkt.Checked = False
                    End If
                Else
                    chkFTausenderpunkt.Checked = False

                End If

                ' The decimal separator is loaded only when at least one decimal place is set.
                If cmbFNachkomma.SelectedIndex > 0 Then
                    cmbDezimaltrennzeichen.Enabled = True

                    If Not selExportFelder(0).IsNull("Dezimaltrennzeichen") Then
                        cmbDezimaltrennzeichen.SelectedItem = selExportFelder(0).Item("Dezimaltrennzeichen").ToString
                    Else
                        cmbDezimaltrennzeichen.SelectedIndex = 0
                    End If

                End If
            Else
                cmbFNachkomma.SelectedIndex = 0
                cmbFVorzeichen.SelectedIndex = 0
                cmbDezimaltrennzeichen.SelectedIndex = 0
                chkFTausenderpunkt.Checked = False
                cmbFNachkomma.Enabled = False
                cmbFVorzeichen.Enabled = False
                cmbDezimaltrennzeichen.Enabled = False
                chkFTausenderpunkt.Enabled = False
            End If

            ' Only Eigendefinition fields use free text, and a non-empty stored text checks
            ' chkFixerText. The CheckedChanged handler of chkFixerText reads inpFLen, which was
            ' already filled above.
            If selExportFelder(0).Item("FFeld") = "Eigendefinition" Then
                inpFFreierText.Enabled = True
                chkFixerText.Enabled = True
                If selExportFelder(0).IsNull("FFreierText") OrElse selExportFelder(0).Item("FFreierText") = "" Then
                    inpFFreierText.Text = ""
                    chkFixerText.Checked = False
                Else
                    inpFFreierText.Text = selExportFelder(0).Item("FFreierText")
                    chkFixerText.Checked = True
                End If
            Else
                chkFixerText.Checked = False
                chkFixerText.Enabled = False
                inpFFreierText.Text = ""
                inpFFreierText.Enabled = False
            End If

        Catch ex As Exception
            err.ProgrammName = "frmExportfelderDefinitionen, in LadeFeldDefinitionen"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Creates a Sachbuchungen export set for a booking year the user enters, named
    ''' "Export_ObjKanzleiBuchungen" plus that year. It can optionally copy the fields of the newest
    ''' existing ObjKanzlei set. A cancelled or non-numeric entry does nothing.
    ''' </summary>
    Private Sub cmdNeueBuTabelleAnlegen_Click(sender As Object, e As EventArgs) Handles cmdNeueBuTabelleAnlegen.Click
        Dim buchungsJahr As String = InputBox("Bitte Buchungsjahr angebgen: ", "Buchungsjahr", Info.Buchungsjahr)

        If buchungsJahr.Length = 0 Then Exit Sub

        If Not IsNumeric(buchungsJahr) Then Exit Sub

        Dim neuOja As String = "ObjKanzleiBuchungen" & buchungsJahr

        ' Duplicates are detected by display name only.
        If cmbDefBezeichnung.Items.Contains("Export_" & neuOja) Then
            MsgBox("Gewünschte Buchungstabelle '" & neuOja & "' ist bereits angelegt. Vorgang wird abgebrochen ....", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Bereits vorhanden")
        Else
            Dim defNr As Integer = NeuerExportsatz(neuOja)

            If defNr < 0 Then Exit Sub

            ' cmbDefBezeichnung has not been reloaded yet, so the set created just above is not
            ' among the candidates, and the source is the highest-numbered older set.
            Dim vorhandeneObjBuTbl As String = NeuanlageÜbernehmenVon()

            If vorhandeneObjBuTbl.Length > 0 Then
                If MsgBox("Wollen Sie die Felder aus Buchungstabelle " & vorhandeneObjBuTbl & " übernehmen? Dann bestätigen Sie mit 'JA'.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Felder übernhemen") = MsgBoxResult.Yes Then
                    ' NeuanlageÜbernehmenVon returns a table name, so the "Export_" prefix
                    ' rebuilds the source set's DefBezeichnung for the lookup.
                    KloneExportfelderZeilenVon("Export_" & vorhandeneObjBuTbl, defNr, neuOja)
                End If

            End If

            ' Reloading selects the new set by name, which also loads its fields.
            LadeExportsätze("Export_" & neuOja)

        End If

    End Sub

    ''' <summary>
    ''' Copies every field row of the set named vorhandeneObjBuTbl into set neueDefNr, keeping each
    ''' FNr so the copy has the same order. All the rows are written in one update at the end. An
    ''' unknown name makes GetDefinitionsID return -1, and nothing is copied.
    ''' </summary>
    Private Sub KloneExportfelderZeilenVon(vorhandeneObjBuTbl As String, ByVal neueDefNr As Integer, ByVal neueBuTblName As String)

        Dim defNr As Integer = GetDefinitionsID(vorhandeneObjBuTbl)

        If defNr < 0 Then Exit Sub

        Dim selectedExportFelder() As DataRow = exportFelder.Select("DefNr = " & defNr)
        If selectedExportFelder Is Nothing Then Exit Sub

        For Each exportFeld As DataRow In selectedExportFelder

            Dim newRow As DataRow = exportFelder.NewRow

            With newRow
                ' DefNr and FTabelle are set here and skipped in the loop, so the source values
                ' never overwrite them.
                .Item("DefNr") = neueDefNr
                .Item("FTabelle") = neueBuTblName

                For Each itm As DataColumn In exportFelder.Columns
                    If itm.ColumnName = "DefNr" Or itm.ColumnName = "FTabelle" Then
                        'schon gesetzt
                    Else
                        newRow.Item(itm.ColumnName) = exportFeld.Item(itm.ColumnName)
                    End If
                Next
            End With

            exportFelder.Rows.Add(newRow)
        Next

        exportFeldCon.update()
    End Sub

    ''' <summary>
    ''' Finds the DefNr for a display name. Single quotes are doubled for the filter, so
    ''' "Export_A'B" becomes DefBezeichnung = 'Export_A''B'. Returns -1 when no row matches, and the
    ''' first row's DefNr when several do.
    ''' </summary>
    Private Function GetDefinitionsID(ByVal defBezeichnung As String) As Integer
        Dim selExportSätze() As DataRow = exportSätze.Select("DefBezeichnung = '" & Replace(defBezeichnung, "'", "''") & "'")

        If selExportSätze Is Nothing OrElse selExportSätze.Length = 0 Then Return -1

        Return CType(selExportSätze(0).Item("DefNr"), Integer)
    End Function

    ''' <summary>
    ''' Returns "ObjKanzleiBuchungen" plus the largest numeric four-character suffix among combo
    ''' entries starting with "Export_ObjKanzlei", or "" when there is none. Example: suffixes 0012
    ''' and 0009 convert to 12 and 9, so the result is "ObjKanzleiBuchungen12", because the Integer
    ''' conversion drops leading zeros.
    ''' </summary>
    Private Function NeuanlageÜbernehmenVon() As String

        If cmbDefBezeichnung.Items.Count = 0 Then Return ""

        Dim objKanzleiTabellen As New List(Of String)
        For Each itm As String In cmbDefBezeichnung.Items
            If itm.StartsWith("Export_ObjKanzlei") Then
                objKanzleiTabellen.Add(itm)
            End If
        Next

        If objKanzleiTabellen.Count = 0 Then Return ""

        Dim objKanzleiNum As New List(Of Integer)
        For Each buTblName As String In objKanzleiTabellen
            ' Every name here starts with "Export_ObjKanzlei", which is 17 characters, so taking the
            ' last four never goes out of range. Only numeric suffixes count.
            Dim btNrStr As String = buTblName.Substring(buTblName.Length - 4, 4)

            If IsNumeric(btNrStr) Then
                objKanzleiNum.Add(CType(btNrStr, Integer))
            End If
        Next

        If objKanzleiNum.Count = 0 Then Return ""

        ' The ascending sort puts the largest number last.
        objKanzleiNum.Sort()

        Return "ObjKanzleiBuchungen" & objKanzleiNum(objKanzleiNum.Count - 1)

    End Function

    ''' <summary>
    ''' Appends a Felddefinitionen row whose DefNr is one above the current maximum, or 1 for an
    ''' empty table. It writes the row at once and returns the new DefNr, or -1 on any exception.
    ''' </summary>
    Private Function NeuerExportsatz(ByVal buTable As String, Optional defBezeichnung As String = "") As Integer
        Try
            ' Sorting descending puts the highest DefNr first; existing numbers 3, 7 and 5 give 8.
            Dim selectedExportSätze() As DataRow = exportSätze.Select("", "DefNr DESC")
            If selectedExportSätze Is Nothing Then Return -1

            Dim newDefNr As Integer = 1

            If selectedExportSätze.Length > 0 Then
                newDefNr = selectedExportSätze(0).Item("DefNr") + 1
            End If

            Dim newRow As DataRow = exportSätze.NewRow

            ' The default name is derived before "Sachbuchungen" becomes the stored table name, so
            ' a default name keeps the text as it was passed.
            If Trim(defBezeichnung).Length = 0 Then defBezeichnung = "Export_" & buTable
            If buTable = "Sachbuchungen" Then buTable = "ObjKanzleiBuchungen"

            With newRow
                ' The values are positional and must match the Felddefinitionen column order, with
                ' the table name last.
                .ItemArray = New Object() {newDefNr, defBezeichnung, 0, "", "", "", "", "", 0, buTable}
            End With

            exportSätze.Rows.Add(newRow)
            exportSatzCon.update()

            Return newDefNr
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Shows a preview in lblVorschau by joining each field's free text, padded to FLen with its
    ''' fill character. "re" pads on the right and anything else pads on the left, so "AB" with FLen
    ''' 5 and fill "0" becomes "AB000" or "000AB". Text longer than FLen is not cut. A missing fill
    ''' character falls back to " " for type T and "0" otherwise.
    ''' </summary>
    Private Sub PreviewBlankDatenzeile()
        Dim blankDatenzeile As String = ""
        Dim defNr As Integer = 0

        Try
            defNr = (From element In dictCmbIndexFeldDefNr.Values Select element).ElementAtOrDefault(cmbDefBezeichnung.SelectedIndex)
        Catch ex As Exception
        End Try

        If defNr = 0 Then Exit Sub

        Dim exportFelderDefNr() As DataRow = exportFelder.Select("DefNr = " & defNr)
        If exportFelderDefNr Is Nothing Then Exit Sub

        For Each exportFeld As DataRow In exportFelderDefNr
            Dim fFreierText As String = ""
            If Not exportFeld.IsNull("FFreierText") AndAlso exportFeld.Item("FFreierText") <> "" Then fFreierText = exportFeld.Item("FFreierText").ToString

            Dim fLen As Integer = exportFeld.Item("FLen")
            Dim fAuffuell As String = " "

            If exportFeld.IsNull("FAuffuell") OrElse exportFeld.Item("FAuffuell").ToString.Length = 0 Then
                If exportFeld.Item("FTyp") = "T" Then
                    fAuffuell = " "
                Else
                    fAuffuell = "0"
                End If
            Else
                fAuffuell = exportFeld.Item("FAuffuell").ToString
            End If

            If exportFeld.Item("FAusrichtung") = "re" Then
                fFreierText = fFreierText.PadRight(fLen, fAuffuell(0))
            Else
                fFreierText = fFreierText.PadLeft(fLen, fAuffuell(0))
            End If

            blankDatenzeile &= fFreierText
        Next

        lblVorschau.Text = blankDatenzeile
        ' DoEvents lets the label repaint at once.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Offers every existing set to frmNeuerExportsatz together with its booking table, where
    ''' ObjKanzlei in Tabelle means Sachbuchungen. It then creates the named set and can copy fields
    ''' from a chosen set.
    ''' </summary>
    Private Sub cmdNeuerExportSatz_Click(sender As Object, e As EventArgs) Handles cmdNeuerExportSatz.Click
        Dim selEintragsDict As New Dictionary(Of String, BuchungsTabellen)

        For Each exportSatz As DataRow In exportSätze.Rows
            Dim buTable As BuchungsTabellen = BuchungsTabellen.Bestandnehmerbuchungen

            If exportSatz.Item("Tabelle").ToString.Contains("ObjKanzlei") Then buTable = BuchungsTabellen.Sachbuchungen

            selEintragsDict.Add(exportSatz.Item("DefBezeichnung"), buTable)
        Next

        Dim frmNeuerExportsatz As New frmNeuerExportsatz(selEintragsDict)

        Try
            frmNeuerExportsatz.ShowDialog()

            ' Nothing is created unless the dialog returns a table position and a non-empty name.
            If frmNeuerExportsatz.SelectedBuTabelleIndex < 0 Or frmNeuerExportsatz.NeueExportsatzBezeichnung.Length = 0 Then Exit Sub

            ' The dialog's indexes are read as positions in cmbBuchungsTabelle and
            ' cmbDefBezeichnung.
            Dim newBuTable As String = cmbBuchungsTabelle.Items(frmNeuerExportsatz.SelectedBuTabelleIndex).ToString
            Dim übernahmeVonDefBez As String = ""

            If frmNeuerExportsatz.SelectedÜbernahmeVonIndex >= 0 Then
                übernahmeVonDefBez = cmbDefBezeichnung.Items(frmNeuerExportsatz.SelectedÜbernahmeVonIndex).ToString
            End If

            Dim newDefNr As Integer = NeuerExportsatz(newBuTable, frmNeuerExportsatz.NeueExportsatzBezeichnung)
            If newDefNr < 0 Then Exit Sub
            ' NeuerExportsatz maps the name for its own row; this local mapping gives the copied
            ' fields the same FTabelle.
            If newBuTable = "Sachbuchungen" Then newBuTable = "ObjKanzleiBuchungen"

            If Trim(übernahmeVonDefBez).Length > 0 Then
                KloneExportfelderZeilenVon(übernahmeVonDefBez, newDefNr, newBuTable)
            End If

            LadeExportsätze(frmNeuerExportsatz.NeueExportsatzBezeichnung)

        Catch ex As Exception
            err.ProgrammName = "frmExportfelderDefinitionen, in cmdNeuerExportSatz_Click"
            err.VbStandardFehler(ex)
        Finally
            ' The dialog is disposed even when an error above was caught and reported.
            frmNeuerExportsatz.Dispose()
            frmNeuerExportsatz = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Moves the selected field one place up; nothing happens when there is no selection.
    ''' </summary>
    Private Sub tsFeldRauf_Click(sender As Object, e As EventArgs) Handles tsFeldRauf.Click
        If lstExportDef.Items.Count = 0 Then Exit Sub
        If lstExportDef.SelectedItems.Count = 0 Then Exit Sub

        ÄndereFeldReihung(lstExportDef.SelectedIndex, -1)
    End Sub

    Private Sub tsFeldRunter_Click(sender As Object, e As EventArgs) Handles tsFeldRunter.Click
        If lstExportDef.Items.Count = 0 Then Exit Sub
        If lstExportDef.SelectedItems.Count = 0 Then Exit Sub

        ÄndereFeldReihung(lstExportDef.SelectedIndex, 1)
    End Sub

    ''' <summary>
    ''' Swaps the selected field with its neighbour, first in the database and then in lstExportDef,
    ''' so the list changes only after the write succeeds. A move past either end is ignored, and
    ''' any positive step counts as 1 and any negative step as -1. On failure the lists are reloaded
    ''' so they match the database again.
    ''' </summary>
    Private Sub ÄndereFeldReihung(ByVal selektierterIndex As Integer, ByVal raufOderRunter As Integer)


        If raufOderRunter < 0 Then
            If lstExportDef.SelectedIndex = 0 Then Exit Sub

            raufOderRunter = -1
        Else
            If lstExportDef.SelectedIndex = lstExportDef.Items.Count - 1 Then Exit Sub
            raufOderRunter = 1
        End If

        Dim selIdx As Integer = lstExportDef.SelectedIndex
        Dim toTauschIdx As Integer = selIdx + raufOderRunter

        Dim selComboEntry As String = lstExportDef.Items(selIdx).ToString
        Dim toSwitchComboEntry As String = lstExportDef.Items(toTauschIdx).ToString

        Try
            ÄndereFeldReihenfolgeToDB(selIdx + 1, toTauschIdx + 1)
        Catch ex As Exception
            err.ProgrammName = "frmExportfelderDefinitionen, in ÄndereFeldReihung"
            err.VbStandardFehler(ex)
            LadeExportfelderInListen(cmbDefBezeichnung.Text)
            Exit Sub
        End Try

        lstExportDef.Items.Item(selIdx) = toSwitchComboEntry
        lstExportDef.Items.Item(toTauschIdx) = selComboEntry

        ' The selection follows the moved field, so repeated clicks keep moving it.
        lstExportDef.SelectedIndex = toTauschIdx

        PreviewBlankDatenzeile()
    End Sub

    ''' <summary>
    ''' Exchanges the FNr values of two fields in the current set. Both rows' values are copied,
    ''' both rows are deleted, the deletions are written, and the copies are re-added with their FNr
    ''' swapped. Example: A (FNr 2) and B (FNr 3) return as A with FNr 3 and B with FNr 2. Deleting
    ''' and writing first means no two rows of the set share a DefNr and FNr at any time.
    ''' </summary>
    Private Sub ÄndereFeldReihenfolgeToDB(ByVal selektierteFNr As Integer, ByVal zuTauschendeFNr As Integer)

        Try
            If cmbDefBezeichnung.SelectedIndex < 0 Then Exit Sub
            If cmbDefBezeichnung.Items.Count = 0 Then Exit Sub

            Dim defNr As Integer = GetDefinitionsID(cmbDefBezeichnung.Text)
            Dim tmpNewFNr As Integer = 999999
            Dim selExportFelder() As DataRow = exportFelder.Select("DefNr = " & defNr & " AND FNr = " & selektierteFNr, "")

            If selExportFelder Is Nothing OrElse selExportFelder.Length = 0 Then Exit Sub

            Dim selExportFelder1() As Object = selExportFelder(0).ItemArray
            selExportFelder(0).Delete()

            selExportFelder = exportFelder.Select("DefNr = " & defNr & " AND FNr = " & zuTauschendeFNr, "")
            If selExportFelder Is Nothing OrElse selExportFelder.Length = 0 Then Exit Sub

            Dim selExportFelder2() As Object = selExportFelder(0).ItemArray
            selExportFelder(0).Delete()
            exportFeldCon.update()

            Dim idx As Integer = 0

            Dim newRow As DataRow = exportFelder.NewRow

            ' ItemArray follows column order, so idx walks the copied values and the columns in
            ' step.
            For Each col As DataColumn In exportFelder.Columns
                If col.ColumnName = "FNr" Then
                    newRow.Item(col.ColumnName) = zuTauschendeFNr
                Else
                    newRow.Item(col.ColumnName) = selExportFelder1(idx)
                End If

                idx += 1
            Next

            exportFelder.Rows.Add(newRow)

            idx = 0
            newRow = exportFelder.NewRow

            For Each col As DataColumn In exportFelder.Columns
                If col.ColumnName = "FNr" Then
                    newRow.Item(col.ColumnName) = selektierteFNr
                Else
                    newRow.Item(col.ColumnName) = selExportFelder2(idx)
                End If

                idx += 1
            Next

            exportFelder.Rows.Add(newRow)
            exportFeldCon.update()
        Catch ex As Exception
            ' Errors are shown here only while a debugger is attached, and are passed on to the
            ' caller.
            If System.Diagnostics.Debugger.IsAttached Then
                MsgBox(ex.Message)
            End If
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the selected field and closes the gap by lowering every later FNr by one, so list
    ''' position plus one stays equal to FNr.
    ''' </summary>
    Private Sub tsFeldLöschen_Click(sender As Object, e As EventArgs) Handles tsFeldLöschen.Click
        If lstExportDef.Items.Count = 0 Then Exit Sub
        If lstExportDef.SelectedItems.Count = 0 Then Exit Sub
        If cmbDefBezeichnung.SelectedIndex < 0 Then Exit Sub
        If cmbDefBezeichnung.Items.Count = 0 Then Exit Sub

        Dim defNr As Integer = GetDefinitionsID(cmbDefBezeichnung.Text)

        If Not frageNurEinmal Then
            If MsgBox("Wollen Sie dieses Exportfeld endgültig löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Feld Löschen") = MsgBoxResult.No Then Exit Sub
        End If

        frageNurEinmal = True
        Dim idx As Integer = lstExportDef.SelectedIndex
        Dim selExportFelderFnr As Integer = idx + 1

        Dim selExportFelder() As DataRow = exportFelder.Select("DefNr = " & defNr & " AND FNr = " & selExportFelderFnr, "")

        If selExportFelder Is Nothing OrElse selExportFelder.Length = 0 Then Exit Sub

        Dim gelöschterFeldName As String = selExportFelder(0).Item("FFeld")
        selExportFelder(0).Delete()
        exportFeldCon.update()

        ' The item count is from before the reload, so this runs only when the deleted field was
        ' not the last. Example: with five fields, deleting FNr 2 renumbers 3, 4 and 5 to 2, 3 and
        ' 4.
        If lstExportDef.Items.Count > 1 And selExportFelderFnr < lstExportDef.Items.Count Then
            selExportFelder = exportFelder.Select("DefNr = " & defNr & " AND FNr > " & selExportFelderFnr)
            If selExportFelder Is Nothing OrElse selExportFelder.Length = 0 Then Exit Sub

            For Each exportFeld As DataRow In selExportFelder
                Dim newFNr As Integer = exportFeld.Item("FNr") - 1
                exportFeld.Item("FNr") = newFNr
            Next

            exportFeldCon.update()
        End If

        LadeExportfelderInListen(cmbDefBezeichnung.Text)

        ' Keeps the same position selected, or the previous one when the last field was deleted.
        ' Example: deleting index 4 of five leaves four items, equal to idx, so index 3 is
        ' selected.
        If lstExportDef.Items.Count > 0 And lstExportDef.Items.Count >= idx Then
            If lstExportDef.Items.Count = idx Then
                lstExportDef.SelectedIndex = idx - 1
            Else
                lstExportDef.SelectedIndex = idx
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends a blank text field (length 1, fill " ") after the last field of the current set.
    ''' </summary>
    Private Sub tsNeuesFeld_Click(sender As Object, e As EventArgs) Handles tsNeuesFeld.Click
        If cmbDefBezeichnung.SelectedIndex < 0 Then Exit Sub
        If cmbDefBezeichnung.Items.Count = 0 Then Exit Sub

        Dim defNr As Integer = GetDefinitionsID(cmbDefBezeichnung.Text)
        Dim selExportFelder() As DataRow = exportFelder.Select("DefNr = " & defNr, "")
        If selExportFelder Is Nothing Then Exit Sub

        Dim newFNr As Integer = 1

        If selExportFelder.Length > 0 Then
            ' The next FNr is one above the FNr of the last row Select returns; unlike GetNextFNr,
            ' no sort order is given here.
            newFNr = selExportFelder(selExportFelder.Length - 1).Item("FNr") + 1
        End If

        Dim tableName As String = cmbBuchungsTabelle.Text
        If tableName = "Sachbuchungen" Then tableName = "ObjKanzleibuchungen"

        Dim newRow As DataRow = exportFelder.NewRow
        ' The positional values must follow the Exportfelder column order; this row matches what
        ' NeuesFeldLeerstring writes.
        newRow.ItemArray = New Object() {defNr, newFNr, "leerstring", "Leerstring", tableName, "T", 1, _
                                         "re", 0, "k", 0, " ", 0, 0, ",", ""}
        exportFelder.Rows.Add(newRow)
        exportFeldCon.update()
        LadeExportfelderInListen(cmbDefBezeichnung.Text)
        lstExportDef.SelectedIndex = lstExportDef.Items.Count - 1
    End Sub

    ''' <summary>
    ''' The position of the double-clicked entry selects the field kind in NeuesExportfeld.
    ''' </summary>
    Private Sub lstEigendefintionsFelder_DoubleClick(sender As Object, e As EventArgs) Handles lstEigendefintionsFelder.DoubleClick
        If lstEigendefintionsFelder.Items.Count = 0 Then Exit Sub
        If lstEigendefintionsFelder.SelectedIndex < 0 Then Exit Sub
        If lstEigendefintionsFelder.SelectedItems.Count = 0 Then Exit Sub

        NeuesExportfeld(lstEigendefintionsFelder.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Adds a field of kind typ to the selected set at the next free FNr, then reloads the lists
    ''' and selects it as the last entry. Kinds 0 to 3 come from lstEigendefintionsFelder and kind 4
    ''' from a booking-table column; any other value does nothing.
    ''' </summary>
    Private Sub NeuesExportfeld(ByVal typ As Integer, Optional ByVal buTableColumnName As String = "")
        Dim selectedDefNr As Integer = 0
        Try
            selectedDefNr = (From element In dictCmbIndexFeldDefNr.Values Select element).ElementAtOrDefault(cmbDefBezeichnung.SelectedIndex)
        Catch ex As Exception
        End Try

        If selectedDefNr = 0 Then Exit Sub

        Dim newFNr As Integer = GetNextFNr(selectedDefNr)
        If newFNr = 0 Then Exit Sub

        Dim tableName As String = cmbBuchungsTabelle.Text

        If tableName = "Sachbuchungen" Then tableName = "ObjKanzleibuchungen"

        Select Case typ
            Case 0
                NeuesFeldNummerisch(newFNr, selectedDefNr, tableName)
            Case 1
                NeuesFeldLeerstring(newFNr, selectedDefNr, tableName)
            Case 2
                NeuesFeldEigendefintion(newFNr, selectedDefNr, tableName)
            Case 3
                NeuesFeldUstProzentsatz(newFNr, selectedDefNr, tableName)
            Case 4 'aus einer Buchungstabelle
                NeuesBuTabellenFeld(newFNr, selectedDefNr, tableName, buTableColumnName)
            Case Else
                Exit Sub
        End Select

        LadeExportfelderInListen(cmbDefBezeichnung.Text)
        lstExportDef.SelectedIndex = lstExportDef.Items.Count - 1

    End Sub

    ''' <summary>
    ''' Returns the next FNr for a set: 1 when it has no fields, otherwise the highest FNr plus 1
    ''' after sorting by FNr. It returns 0 only when Select returns Nothing, which callers treat as
    ''' failure.
    ''' </summary>
    Private Function GetNextFNr(ByVal defNr As Integer) As Integer
        Dim selExportFelder() As DataRow = exportFelder.Select("DefNr = " & defNr, "FNr")

        If selExportFelder Is Nothing Then Return 0
        If selExportFelder.Length = 0 Then Return 1

        Return selExportFelder(selExportFelder.Length - 1).Item("FNr") + 1
    End Function

    ''' <summary>
    ''' Number field defaults: type Z, length 5, fill "0".
    ''' </summary>
    Private Sub NeuesFeldNummerisch(ByVal neueFNr As Integer, ByVal defNr As Integer, ByVal tableName As String)
        Dim newBuZeileRow As DataRow = exportFelder.NewRow
        newBuZeileRow.ItemArray = New Object() {defNr, neueFNr, "nummerisch", "Nummerisch", tableName, "Z", 5, _
                                                "re", 0, "k", 0, "0", 0, 0, ",", ""}
        exportFelder.Rows.Add(newBuZeileRow)
        exportFeldCon.update()

    End Sub

    Private Sub NeuesFeldLeerstring(ByVal neueFNr As Integer, ByVal defNr As Integer, ByVal tableName As String)
        Dim newBuZeileRow As DataRow = exportFelder.NewRow
        newBuZeileRow.ItemArray = New Object() {defNr, neueFNr, "leerstring", "Leerstring", tableName, "T", 1, _
                                                "re", 0, "k", 0, " ", 0, 0, ",", ""}
        exportFelder.Rows.Add(newBuZeileRow)
        exportFeldCon.update()
    End Sub

    Private Sub NeuesFeldEigendefintion(ByVal neueFNr As Integer, ByVal defNr As Integer, ByVal tableName As String)
        Dim newBuZeileRow As DataRow = exportFelder.NewRow
        newBuZeileRow.ItemArray = New Object() {defNr, neueFNr, "eigendefinition", "Eigendefinition", tableName, "T", 1, _
                                                "re", 0, "k", 0, " ", 0, 0, ",", ""}
        exportFelder.Rows.Add(newBuZeileRow)
        exportFeldCon.update()
    End Sub

    ''' <summary>
    ''' Same layout as the number field, but with 2 in the position NeuesBuTabellenFeld uses for
    ''' fNachkomma.
    ''' </summary>
    Private Sub NeuesFeldUstProzentsatz(ByVal neueFNr As Integer, ByVal defNr As Integer, ByVal tableName As String)
        Dim newBuZeileRow As DataRow = exportFelder.NewRow
        newBuZeileRow.ItemArray = New Object() {defNr, neueFNr, "ust-Prozentsatz", "USt-Prozentsatz", tableName, "Z", 5, _
                                                "re", 2, "k", 0, "0", 0, 0, ",", ""}
        exportFelder.Rows.Add(newBuZeileRow)
        exportFeldCon.update()
    End Sub

    ''' <summary>
    ''' Derives the new field's format from the recorded column type. Text columns take the column's
    ''' defined size, dates length 10 and everything else 5. Betrag (M) gets 2 decimals and the flag
    ''' after "k" set. Text pads with spaces and other types with "0". Example: a Decimal column
    ''' becomes M, length 5, 2 decimals, fill "0".
    ''' </summary>
    Private Sub NeuesBuTabellenFeld(ByVal neueFNr As Integer, ByVal defNr As Integer, ByVal tableName As String, ByVal buTableColumnName As String)
        Dim fTyp As String = GetFTyp(buTableColumnName)
        Dim fLänge As Integer = 5

        If fTyp = "T" Then
            fLänge = GetZeichenLänge(tableName, buTableColumnName)
        ElseIf fTyp = "D" Then
            fLänge = 10
        End If

        Dim fNachkomma As Integer = 0
        Dim fKomma As Boolean = False

        If fTyp = "M" Then
            fNachkomma = 2
            fKomma = True
        End If

        Dim auffuell As String = "0"
        If fTyp = "T" Then auffuell = " "

        Dim newBuZeileRow As DataRow = exportFelder.NewRow
        newBuZeileRow.ItemArray = New Object() {defNr, neueFNr, buTableColumnName.ToLower, buTableColumnName, tableName, fTyp, fLänge, _
                                                "re", fNachkomma, "k", fKomma, auffuell, 0, 0, ",", ""}
        exportFelder.Rows.Add(newBuZeileRow)
        exportFeldCon.update()
    End Sub

    ''' <summary>
    ''' Columns offered in lstBuchungsTabFelder were recorded for the current cmbBuchungsTabelle
    ''' choice, so the lookup finds them. Any other name throws KeyNotFoundException.
    ''' </summary>
    Private Function GetFTyp(ByVal buTableColumnName As String) As String
        Dim dtName As String = ""

        If cmbBuchungsTabelle.SelectedIndex = 0 Then 'Bestandnehmerbuchungen
            dtName = dictBnBuColumnNameDataType(buTableColumnName)
        Else 'ObjKanzlei
            dtName = dictObjBuColumnNameDataType(buTableColumnName)
        End If

        Return GetDataTypeName(dtName)
    End Function

    ''' <summary>
    ''' Maps .NET type names to FTyp codes. Int32 and Boolean both become Z, and an unknown type
    ''' gives an empty string.
    ''' </summary>
    Private Function GetDataTypeName(ByVal dtType As String) As String
        Try
            If dtType = "Int32" Then Return "Z"
            If dtType = "DateTime" Then Return "D"
            If dtType = "Decimal" Then Return "M"
            If dtType = "String" Then Return "T"
            If dtType = "Boolean" Then Return "Z"

            If Debugger.IsAttached Then MsgBox("DataType " & dtType & " wurde nicht erkannt, Verarbeitung wird abgebrochen.")
            Return String.Empty
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Reads the defined size of a text column through ADOX from the client database. For
    ''' ObjKanzlei tables the booking year is appended to match the table that was listed.
    ''' </summary>
    Private Function GetZeichenLänge(ByVal tableName As String, ByVal buTableColumnName As String) As Integer
        Dim adoxCat As New ADOX.Catalog
        Dim adoxCon As New ADODB.Connection

        ' Uses the same year suffix as GetColumnsHvwTabelle, so the length comes from the
        ' table whose columns were listed.
        If tableName.StartsWith("ObjKanzlei") Then tableName &= Info.Buchungsjahr.ToString

        Dim conStr As String = exportFeldCon.OLEconnection.ConnectionString

        ' The lengths are read from the client database (Info.HvDbPfadMand). The path comes from exportFeldCon's
        ' connection string by replacing the hv00.mdb file name, in either spelling, with the client's file name.
        If conStr.IndexOf("hv00.mdb") > 0 Then
            conStr = conStr.Replace("hv00.mdb", IO.Path.GetFileName(Info.HvDbPfadMand))
        ElseIf conStr.IndexOf("HV00.MDB") > 0 Then
            conStr = conStr.Replace("HV00.MDB", IO.Path.GetFileName(Info.HvDbPfadMand))
        End If

        ' The Finally closes the connection even when the table or column lookup throws, and the
        ' exception still reaches the caller.
        adoxCon.Open(conStr)
        Dim feldLength As Integer = 0
        Try
            adoxCat.ActiveConnection = adoxCon
            feldLength = adoxCat.Tables(tableName).Columns(buTableColumnName).DefinedSize
        Finally
            adoxCon.Close()
        End Try

        adoxCat.ActiveConnection = Nothing

        Return feldLength
    End Function

    ''' <summary>
    ''' Adds the double-clicked column as a field of kind 4.
    ''' </summary>
    Private Sub lstBuchungsTabFelder_DoubleClick(sender As Object, e As EventArgs) Handles lstBuchungsTabFelder.DoubleClick
        If lstBuchungsTabFelder.Items.Count = 0 Then Exit Sub
        If lstBuchungsTabFelder.SelectedIndex < 0 Then Exit Sub
        If lstBuchungsTabFelder.SelectedItems.Count = 0 Then Exit Sub

        NeuesExportfeld(4, lstBuchungsTabFelder.SelectedItem.ToString)
    End Sub

    ''' <summary>
    ''' Deletes all fields of the selected set and writes the deletion. It then deletes and writes
    ''' the set row itself, and reloads so the first set is selected.
    ''' </summary>
    Private Sub cmdExportsatzLöschen_Click(sender As Object, e As EventArgs) Handles cmdExportsatzLöschen.Click
        If cmbDefBezeichnung.Items.Count = 0 Then Exit Sub
        If cmbDefBezeichnung.SelectedIndex < 0 Then Exit Sub

        If MsgBox("Wollen Sie den Export-Satz " & cmbDefBezeichnung.Text & " endgültig löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Satz Löschen") = MsgBoxResult.No Then Exit Sub

        Dim defNr As Integer = 0

        Try
            defNr = (From element In dictCmbIndexFeldDefNr.Values Select element).ElementAtOrDefault(cmbDefBezeichnung.SelectedIndex)
        Catch ex As Exception
        End Try

        If defNr = 0 Then Exit Sub

        Dim selExportFelder() As DataRow = exportFelder.Select("DefNr = " & defNr)

        If selExportFelder Is Nothing Then Exit Sub

        For Each selExportFeld As DataRow In selExportFelder
            selExportFeld.Delete()
        Next

        exportFeldCon.update()

        Dim selExportSatz() As DataRow = exportSätze.Select("DefNr = " & defNr)
        If selExportSatz Is Nothing Then Exit Sub

        If selExportSatz.Length > 0 Then selExportSatz(0).Delete()

        exportSatzCon.update()
        LadeExportsätze()
    End Sub

    ''' <summary>
    ''' Enters edit mode for the selected field. The row is found by DefNr and by FNr as position
    ''' plus one, and is kept in editExportRow.
    ''' </summary>
    Private Sub tsFeldBearbeiten_Click(sender As Object, e As EventArgs) Handles tsFeldBearbeiten.Click
        If lstExportDef.Items.Count = 0 Then Exit Sub
        If lstExportDef.SelectedIndex < 0 Then Exit Sub

        Dim defNr As Integer = 0

        Try
            defNr = (From element In dictCmbIndexFeldDefNr.Values Select element).ElementAtOrDefault(cmbDefBezeichnung.SelectedIndex)
        Catch ex As Exception
        End Try

        If defNr = 0 Then Exit Sub

        Dim selExportFelder() As DataRow = exportFelder.Select("DefNr = " & defNr & " AND FNr = " & lstExportDef.SelectedIndex + 1)
        If selExportFelder Is Nothing Then Exit Sub
        If selExportFelder.Length = 0 Then Exit Sub

        editExportRow = selExportFelder(0)

        AnsichtFeldBearbeitenToolstrip(True)

        inpFZUeberschrift.Focus()
    End Sub

    ''' <summary>
    ''' Switches between edit mode and list mode. While editing, only the field group and save and
    ''' cancel are usable, so no field can be added, deleted or moved under editExportRow. Leaving
    ''' edit mode clears editExportRow.
    ''' </summary>
    Private Sub AnsichtFeldBearbeitenToolstrip(ByVal editAktivieren As Boolean)

        tsSaveEditChanges.Enabled = editAktivieren
        tsCancelEditNoSave.Enabled = editAktivieren
        grpFelddefinitionen.Enabled = editAktivieren

        tsNeuesFeld.Enabled = Not editAktivieren
        tsFeldLöschen.Enabled = Not editAktivieren
        tsFeldBearbeiten.Enabled = Not editAktivieren
        tsFeldRauf.Enabled = Not editAktivieren
        tsFeldRunter.Enabled = Not editAktivieren

        cmdExportsatzLöschen.Enabled = Not editAktivieren
        cmdNeuerExportSatz.Enabled = Not editAktivieren

        inEditMode = editAktivieren
        If Not inEditMode Then editExportRow = Nothing

    End Sub

    ''' <summary>
    ''' Saves when PrüfeÄnderungen reports no error. Otherwise the user either stays in edit mode
    ''' (No) or leaves without saving (Yes). The preview is then rebuilt from exportFelder, which
    ''' holds the edited row.
    ''' </summary>
    Private Sub tsSaveEditChanges_Click(sender As Object, e As EventArgs) Handles tsSaveEditChanges.Click
        Dim fehlerInAenderungen As Boolean = PrüfeÄnderungen(editExportRow)

        If Not fehlerInAenderungen Then
            ÄndereFelddefinition(editExportRow)
        Else
            If MsgBox("DIe Änderungen sind nicht korrekt: " & vbNewLine & vbNewLine & _
                         "Wollen Sie OHNE zu speichern das Bearbeiten beenden, dann bestätigen Sie mit 'JA'.", MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Fehler") = MsgBoxResult.No Then Exit Sub
        End If

        AnsichtFeldBearbeitenToolstrip(False)
        PreviewBlankDatenzeile()
    End Sub

    ''' <summary>
    ''' Writes the edit controls into the row and saves it. FTyp, FAusrichtung and FVorzeichen are
    ''' stored as codes through anzeigeTextToDbValue, and FNachkomma as the combo index, which
    ''' equals the digit count. FKomma is True exactly when that count is above 0, and FSumme is
    ''' always reset to False. Sachbuchungen is stored as "ObjKanzleiBuchungen" without the year.
    ''' </summary>
    Private Sub ÄndereFelddefinition(exportFeldRow As DataRow)

        With exportFeldRow

            .Item("FZUeberschrift") = inpFZUeberschrift.Text

            If cmbBuchungsTabelle.SelectedIndex = 1 Then
                .Item("FTabelle") = "ObjKanzleiBuchungen"
            Else
                .Item("FTabelle") = cmbBuchungsTabelle.Text
            End If

            .Item("FTyp") = AuswUserToDbValue(cmbFTyp.Text)
            ' FLen comes straight from the text box, and the column's type conversion applies when
            ' it is assigned.
            .Item("FLen") = inpFLen.Text
            .Item("FAusrichtung") = AuswUserToDbValue(cmbFAusrichtung.Text)
            .Item("FNachkomma") = cmbFNachkomma.SelectedIndex

            .Item("FVorzeichen") = AuswUserToDbValue(cmbFVorzeichen.Text)

            If cmbFNachkomma.SelectedIndex > 0 Then
                .Item("FKomma") = True
            Else
                .Item("FKomma") = False
            End If

            .Item("FAuffuell") = inpFAuffuell.Text
            .Item("FSumme") = False

            If chkFTausenderpunkt.Checked = True Then
                .Item("FTausenderpunkt") = True
            Else
                .Item("FTausenderpunkt") = False
            End If

            .Item("Dezimaltrennzeichen") = cmbDezimaltrennzeichen.Text

            ' Free text is written only for Eigendefinition fields with chkFixerText checked; an
            ' unchecked box leaves the stored text as it was.
            If .Item("FFeld") = "Eigendefinition" AndAlso chkFixerText.Checked Then
                .Item("FFreierText") = inpFFreierText.Text
            End If

        End With

        exportFeldCon.update()
    End Sub

    Private Function PrüfeÄnderungen(dataRow As DataRow) As Boolean
        Try
            Return False
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' The row was not changed during the edit, so reloading it restores the stored values in the
    ''' controls.
    ''' </summary>
    Private Sub tsCancelEditNoSave_Click(sender As Object, e As EventArgs) Handles tsCancelEditNoSave.Click
        LadeFeldDefinitionen(lstExportDef.SelectedItem.ToString, lstExportDef.SelectedIndex + 1)
        AnsichtFeldBearbeitenToolstrip(False)
    End Sub

    ''' <summary>
    ''' Closing asks for confirmation only in edit mode, and answering No cancels the close.
    ''' </summary>
    Private Sub frmExportfelderDefinieren_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If inEditMode Then
            If MsgBox("Etwaige Änderungen werden verworfen. Wollen Sie fortfahren?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Mögliche nicht gespeicherte Änderungen") = MsgBoxResult.No Then
                e.Cancel = True
            Else

            End If
        Else

        End If

    End Sub

    ''' <summary>
    ''' Forces inpFLen to a positive number, using "1" when it is not numeric or not above zero, and
    ''' sets inpFFreierText.MaxWert to that length. Example: "0" or "abc" becomes "1", so MaxWert is
    ''' 1.
    ''' </summary>
    Private Sub chkFixerText_CheckedChanged(sender As Object, e As EventArgs) Handles chkFixerText.CheckedChanged
        If Not IsNumeric(inpFLen.Text) Then
            inpFLen.Text = "1"
        End If

        If Not CInt(inpFLen.Text) > 0 Then
            inpFLen.Text = "1"
        End If

        inpFFreierText.MaxWert = CDbl(inpFLen.Text)
    End Sub

    ''' <summary>
    ''' Choosing decimals selects the first separator (",") when none has been chosen yet.
    ''' </summary>
    Private Sub cmbFNachkomma_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFNachkomma.SelectedIndexChanged
        If cmbFNachkomma.SelectedIndex > 0 Then
            If cmbDezimaltrennzeichen.SelectedIndex < 0 Then
                cmbDezimaltrennzeichen.SelectedIndex = 0
            End If
        End If
    End Sub


End Class
