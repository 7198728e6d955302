' The form maintains the character formats of table HKZeichenFormate, grouped by the data types
' read from HKDatentypen. On load both tables are queried into DataTables, and picking a data type
' fills the format combo along with a matching list of FormatIDs. Picking a combo entry moves the
' binding position of the format table so that the three bound input fields show that row. Edits
' are written to the database when a bound field loses focus, and new or deleted rows are saved at
' once. For date and amount types, a sample rendering of the format definition appears in
' lblFormatBsp.
Imports hvwDBCon

Public Class frmHKZeichenFormate

    ''' <summary>
    ''' Rows are loaded in DTypID order, and the rest of the form treats a list position plus one as
    ''' the FormatDatenTyp value.
    ''' </summary>
    Private HkDTypData As DataTable
    Private HkDTypCon As New hvwDBConNET
    Private HkFormatData As DataTable
    Private HkFormatCon As New hvwDBConNET

    ''' <summary>
    ''' Entry i holds the FormatID of combo item i; FillFormatCombo rebuilds both together so the
    ''' indexes stay aligned.
    ''' </summary>
    Private lstFormatIDs As New List(Of Integer)


    ''' <summary>
    ''' Beim Schließen die Tables schließen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmHKZeichenFormate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        HkDTypCon.schließen()
        HkFormatCon.schließen()
    End Sub

    Private Sub frmHKZeichenFormate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.SetToolstrip("3,4,5,6,7,8,9,10,11,14,15,", _
                        "3,4,5,6,7,8,9,10,11,14,15,")
        Me.MenuBar.Visible = False

        ' Both connections need the path before SelectDatenTypen and SelectZeichenFormate run
        ' their queries.
        HkDTypCon.pfad = Info.HvDbPfadAllg
        HkFormatCon.pfad = Info.HvDbPfadAllg

        SelectDatenTypen()
        SelectZeichenFormate()


        ' DataBinding needs HkFormatData to be loaded already, so it runs after the queries.
        Call DataBinding()

        ' Selecting the first data type raises SelectedIndexChanged, which fills the combo and
        ' navigates to that type's first format.
        If lstDatentypen.Items.Count > 0 Then lstDatentypen.SetSelected(0, True)
        If Info.Zugriffsrecht.Heizkosten = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then Call funktionen.nurLesen(Me)


    End Sub

    Private Sub DataBinding()
        Me.rtcFormatBeschreibung.DataBindings.Clear()
        ' OnPropertyChanged pushes each change into the current row, and the Leave handler then
        ' commits it and writes it to the database through DatenSpeichern.
        Me.rtcFormatBeschreibung.DataBindings.Add("Text", HkFormatData, "FormatBeschreibung", True, DataSourceUpdateMode.OnPropertyChanged, "")
        AddHandler Me.rtcFormatBeschreibung.Leave, AddressOf DatenSpeichern

        Me.inpFormtDefinition.DataBindings.Clear()
        Me.inpFormtDefinition.DataBindings.Add("Text", HkFormatData, "FormatDefinition", False, DataSourceUpdateMode.OnPropertyChanged, "")
        AddHandler Me.inpFormtDefinition.Leave, AddressOf DatenSpeichern

        Me.inpFormatName.DataBindings.Clear()
        Me.inpFormatName.DataBindings.Add("Text", HkFormatData, "FormatName", False, DataSourceUpdateMode.OnPropertyChanged, "")
        AddHandler Me.inpFormatName.Leave, AddressOf DatenSpeichern


    End Sub


    Private Sub SelectDatenTypen()

        HkDTypData = HkDTypCon.abfrageAusführen("SELECT * FROM HKDatentypen ORDER BY DTypID;")

        ' Items are added in row order, so list index i corresponds to row i of HkDTypData.
        For Each r As DataRow In HkDTypData.Rows
            lstDatentypen.Items.Add(r("DTypName").ToString())
        Next

    End Sub

    Private Sub SelectZeichenFormate()

        HkFormatData = HkFormatCon.abfrageAusführen("SELECT * FROM HKZeichenFormate ORDER BY FormatID;")

    End Sub

    ''' <summary>
    ''' Maps a combo index to a row index of HkFormatData by taking the FormatID at that index in
    ''' lstFormatIDs and searching the rows for it. For example, with lstFormatIDs {4, 7} and
    ''' listIndex 1, it returns the index of the row whose FormatID is 7. It returns 0 for an empty
    ''' list, when no row matches, or on an exception such as an index outside the list.
    ''' </summary>
    Private Function GetFormatDataRowIndex(ByVal listIndex As Integer) As Integer
        If IsNothing(lstFormatIDs) Then Return 0
        If lstFormatIDs.Count = 0 Then Return 0
        Try
            For Each HkFormatRow As DataRow In HkFormatData.Rows
                If lstFormatIDs.Item(listIndex) = HkFormatRow("FormatID") Then Return HkFormatData.Rows.IndexOf(HkFormatRow)
            Next
        Catch ex As Exception
            Debug.Print(ex.Message)
            err.DllName = ""
            Return 0
        End Try
    End Function


    Private Sub lstDatentypen_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDatentypen.SelectedIndexChanged
        ' Passing 0 makes FillFormatCombo select the type's first format, if the type has any.
        FillFormatCombo(0)
    End Sub
    Private Sub DatenSpeichern()
        ' EndCurrentEdit moves pending bound edits into the DataRow before the update runs;
        ' otherwise the last typed value could be missing from the save.
        Me.BindingContext(HkFormatData).EndCurrentEdit()
        HkFormatCon.update()
    End Sub
    Private Sub cmbZFormate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbZFormate.SelectedIndexChanged
        'Beim Klick auf die Combobox muss der Row-Index zum ausgewählten Eintrag verschoben werden
        If cmbZFormate.SelectedIndex < 0 Then Exit Sub
        Try
            ' Moving the binding position makes the bound fields show the row of the chosen
            ' format.
            NavigateBinding(cmbZFormate.SelectedIndex)
        Catch ex As Exception
            Debug.Print(ex.Message)
            err.DllName = ""
        End Try

        Me.lblFormatBsp.Text = ""

        If Me.lstDatentypen.SelectedItems.Count = 0 Then Exit Sub
        ' Only the data type named "Datum" gets a date preview on selection.
        If Not Me.lstDatentypen.SelectedItem.ToString.Equals("Datum") Then Exit Sub
        Me.lblFormatBsp.Text = FormatiereDatum(Me.inpFormtDefinition.Text)

    End Sub

    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        NeuesFormat()
    End Sub

    Private Sub NeuesFormat()

        If lstDatentypen.SelectedItems.Count = 0 Then Exit Sub

        Dim myRow As DataRow = HkFormatData.NewRow()

        ' The new ID is the largest FormatID across all data types plus one; for example, IDs 1, 2
        ' and 5 give 6.
        If HkFormatData.Rows.Count = 0 Then
            myRow("FormatID") = 1
        Else
            myRow("FormatID") = HkFormatData.Compute("MAX(FormatID)", "") + 1
        End If

        ' The data type is stored as its list position plus one, matching the filter used in
        ' FillFormatCombo.
        myRow("FormatDatenTyp") = Me.lstDatentypen.SelectedIndex + 1
        myRow("FormatName") = ""
        myRow("FormatDefinition") = ""
        myRow("FormatBeschreibung") = ""
        HkFormatData.Rows.Add(myRow)

        DatenSpeichern()

        ' Refilling with the new ID selects the new entry, which navigates the bound fields to the
        ' empty row so the user can name it.
        FillFormatCombo(CInt(myRow("FormatID")))

        Me.inpFormatName.Focus()
    End Sub

    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As EventArgs)
        If Me.lstDatentypen.SelectedItems.Count > 0 Then
            If MsgBox("Wollen Sie das Zeichenformat " & Me.inpFormatName.Text & " wirklich löschen?", _
                      MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, _
                      "Löschen?") = MsgBoxResult.No Then Exit Sub
            FormatLoeschen()
        End If
    End Sub


    Private Sub FormatLoeschen()

        'nichts zu löschen vorhanden
        If Me.cmbZFormate.SelectedIndex < 0 Then Exit Sub

        'Nach dem Löschen entweder selektierten nächsten oder vorigen FormatID Wert ermitteln:
        Dim formatID As Integer

        'Vorigen
        If Me.cmbZFormate.SelectedIndex > 0 Then
            ' The neighbour's ID is read before the delete because FillFormatCombo rebuilds
            ' lstFormatIDs afterwards. The previous entry is preferred, then the next. With a
            ' single entry formatID stays 0, and the first remaining item of the type gets
            ' selected.
            formatID = lstFormatIDs(Me.cmbZFormate.SelectedIndex - 1)

            'Nächsten
        ElseIf Me.cmbZFormate.SelectedIndex < lstFormatIDs.Count - 1 Then
            formatID = lstFormatIDs(Me.cmbZFormate.SelectedIndex + 1)

        End If

        ' The binding position was set by NavigateBinding to the row of the selected format, so
        ' that row is the one marked deleted.
        HkFormatData.Rows(Me.BindingContext(HkFormatData).Position).Delete()

        DatenSpeichern()

        'letzter Satz wurde gelöscht
        If HkFormatData.Rows.Count = 0 Then
            ' With no rows left, the refill leaves the combo empty and suspends binding.
            FillFormatCombo(0)
            Exit Sub
        End If

        FillFormatCombo(formatID)
    End Sub

    Private Sub FillFormatCombo(ByVal formatID As Integer)
        Dim selectedFormatIndex As Integer = -1
        Dim formatRow As DataRow

        Me.cmbZFormate.Items.Clear()
        Me.lstFormatIDs.Clear()

        ' Formats are filtered by the selected type's position plus one. selectedFormatIndex
        ' records where the requested ID lands in the combo.
        For Each formatRow In HkFormatData.Select("FormatDatenTyp = " & CStr(lstDatentypen.SelectedIndex + 1), "")
            cmbZFormate.Items.Add(formatRow("FormatName").ToString)
            lstFormatIDs.Add(CInt(formatRow("FormatID")))
            If formatID = formatRow("FormatID") Then selectedFormatIndex = cmbZFormate.Items.Count - 1
        Next

        Try
            ' A formatID of 0 selects the first item. An ID that isn't found leaves
            ' selectedFormatIndex at -1, which clears the selection. Setting SelectedIndex raises
            ' cmbZFormate_SelectedIndexChanged, which moves the binding.
            If formatID = 0 Then
                If cmbZFormate.Items.Count > 0 Then cmbZFormate.SelectedIndex = 0
            Else
                cmbZFormate.SelectedIndex = selectedFormatIndex
            End If
        Catch ex As Exception
            Debug.Print(ex.Message)
            err.DllName = ""
        End Try

        ' With no formats for the data type, the combo is disabled and the fields are bound to no row.
        cmbZFormate.Enabled = cmbZFormate.Items.Count > 0
        If cmbZFormate.Items.Count = 0 Then Me.BindingContext(HkFormatData).SuspendBinding()
    End Sub

    ''' <summary>
    ''' Navigiert im Binding Context zum neu selektierten Formatdatensatz
    ''' </summary>
    ''' <param name="listIndex">Index des neu selektierten Formatdatensatzes</param>
    ''' <remarks></remarks>
    Private Sub NavigateBinding(ByVal listIndex As Integer)

        If HkFormatData.Rows.Count = 0 Then Exit Sub
        ' ResumeBinding reverses the SuspendBinding applied in FillFormatCombo when a type had no
        ' formats.
        Me.BindingContext(HkFormatData).ResumeBinding()
        Me.BindingContext(HkFormatData).Position = GetFormatDataRowIndex(listIndex)

    End Sub

    Private Sub inpFormatName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpFormatName.Validated
        ' Updates the visible combo text in place, so a renamed format shows its new name without
        ' refilling the combo.
        If Me.cmbZFormate.SelectedIndex >= 0 Then Me.cmbZFormate.Items(cmbZFormate.SelectedIndex) = Me.inpFormatName.Text
    End Sub
    Private Sub inpFormtDefinition_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles inpFormtDefinition.KeyDown
        If Me.lstDatentypen.SelectedItems.Count = 0 Then Exit Sub
        If Not Me.lstDatentypen.SelectedItem.ToString.Equals("Datum") Then Exit Sub
        If e.KeyCode = Keys.Enter Then Me.lblFormatBsp.Text = FormatiereDatum(Me.inpFormtDefinition.Text)
    End Sub
    Private Sub inpFormtDefinition_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles inpFormtDefinition.KeyPress
        If Me.lstDatentypen.SelectedItems.Count = 0 Then Exit Sub
        If Not Me.lstDatentypen.SelectedItem.ToString.Equals("Datum") Then Exit Sub
        ' For "Datum" only J, M, T and D in either case, plus Backspace (Keys.Back equals the
        ' backspace character code 8), reach the text box. Any other key is marked handled and is
        ' not entered.
        e.Handled = Not ( _
                    CStr(e.KeyChar) = "j" Or CStr(e.KeyChar) = "J" _
                    Or CStr(e.KeyChar) = "m" Or CStr(e.KeyChar) = "M" _
                    Or CStr(e.KeyChar) = "t" Or CStr(e.KeyChar) = "T" _
                    Or CStr(e.KeyChar) = "d" Or CStr(e.KeyChar) = "D" _
                    Or AscW(e.KeyChar) = Keys.Back)

    End Sub
    ''' <summary>
    ''' Builds a sample date by grouping consecutive letters of one kind (J year, M month, T or D
    ''' day) and rendering each finished group through BuildDateExample. Tracing "TTMMJJJJ": the
    ''' first T flushes an empty group and day counts to 2. M flushes the two-digit day and counts
    ''' to 2. J flushes the two-digit month and counts to 4. The final flush adds the four-digit
    ''' year. Other characters are skipped and produce no output.
    ''' </summary>
    Private Function FormatiereDatum(strFormat As String) As String
        Dim strDatum As String
        Dim strJetzt As String
        Dim charCounterJ As Integer
        Dim charCounterM As Integer
        Dim charCounterT As Integer
        Dim blnNewChar As Boolean
        Dim Char0 As Char

        If strFormat.Length = 0 Then Return String.Empty
        strDatum = String.Empty
        charCounterJ = 0
        charCounterM = 0
        charCounterT = 0
        blnNewChar = False
        ' The current time is taken once as text, so every part comes from the same moment;
        ' BuildDateExample parses it back with CDate under the current culture.
        strJetzt = Now.ToString
        For Each c As Char In strFormat.ToCharArray
            ' Char0 starts as the null character, so the first letter always counts as a new group
            ' and flushes an empty one.
            blnNewChar = Not c.Equals(Char0)
            Select Case c
                Case Convert.ToChar("J"), Convert.ToChar("j")
                    If Char0 = Convert.ToChar("J") Or Char0 = Convert.ToChar("j") Then blnNewChar = False
                    If blnNewChar Then
                        Char0 = c
                        strDatum = strDatum + BuildDateExample(charCounterJ, charCounterM, charCounterT, strJetzt)
                        'nach Fertigstellung eine Info-Text drucken und alle anderen Zähler auf 0 setzen
                        charCounterM = 0
                        charCounterT = 0
                    End If
                    charCounterJ = charCounterJ + 1
                Case Convert.ToChar("M"), Convert.ToChar("m")
                    If Char0 = Convert.ToChar("M") Or Char0 = Convert.ToChar("m") Then blnNewChar = False
                    If blnNewChar Then
                        Char0 = c
                        strDatum = strDatum + BuildDateExample(charCounterJ, charCounterM, charCounterT, strJetzt)
                        'nach Fertigstellung eine Info-Text drucken und alle anderen Zähler auf 0 setzen
                        charCounterJ = 0
                        charCounterT = 0
                    End If
                    charCounterM = charCounterM + 1
                Case Convert.ToChar("T"), Convert.ToChar("t"), Convert.ToChar("D"), Convert.ToChar("d")
                    If Char0 = Convert.ToChar("T") Or Char0 = Convert.ToChar("t") _
                        Or Char0 = Convert.ToChar("D") Or Char0 = Convert.ToChar("d") _
                        Then blnNewChar = False
                    If blnNewChar Then
                        Char0 = c
                        strDatum = strDatum + BuildDateExample(charCounterJ, charCounterM, charCounterT, strJetzt)
                        'nach Fertigstellung eine Info-Text drucken und alle anderen Zähler auf 0 setzen
                        charCounterM = 0
                        charCounterJ = 0
                    End If
                    charCounterT = charCounterT + 1
            End Select
        Next
        ' Flushes the last group, which the loop itself never renders.
        strDatum = strDatum + BuildDateExample(charCounterJ, charCounterM, charCounterT, strJetzt)

        Return strDatum

    End Function

    Private Function BuildDateExample(ByVal charCounterJ As Integer, _
                                      ByVal charCounterM As Integer, _
                                      ByVal charCounterT As Integer, _
                                      ByVal strDatum As String) As String
        Dim strInfo As String = String.Empty
        If charCounterJ > 0 Then
            ' One to three J's keep the last two digits of the four-digit year through
            ' Substring(2); four or more give the full year.
            If charCounterJ >= 1 And charCounterJ <= 3 Then
                strInfo = CDate(strDatum).Year.ToString.Substring(2)
            Else
                strInfo = CDate(strDatum).Year.ToString
            End If
            charCounterJ = 0
        ElseIf charCounterT > 0 Then
            ' Day and month are always padded to two digits, however many letters the group had.
            strInfo = CDate(strDatum).Day.ToString("D2")
            charCounterT = 0
        ElseIf charCounterM > 0 Then
            strInfo = CDate(strDatum).Month.ToString("D2")
            charCounterM = 0
        End If
        Return strInfo
    End Function

    Private Sub inpFormtDefinition_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpFormtDefinition.Leave
        If Me.lstDatentypen.SelectedItems.Count = 0 Then Exit Sub
        If Not (Me.lstDatentypen.SelectedItem.ToString.Equals("Datum") Or _
                Me.lstDatentypen.SelectedItem.ToString.Equals("Betrag")) _
            Then Exit Sub
        ' The preview is chosen by list position, with index 2 rendered as a date and index 3 as
        ' an amount, after the name check above.
        If Me.lstDatentypen.SelectedIndex = 2 Then
            Me.lblFormatBsp.Text = FormatiereDatum(Me.inpFormtDefinition.Text)
        ElseIf Me.lstDatentypen.SelectedIndex = 3 Then
            Me.lblFormatBsp.Text = FormatiereBetrag(Me.inpFormtDefinition.Text)
        End If

    End Sub

    ''' <summary>
    ''' Each x or X becomes a digit that counts 1 to 9 and then wraps back to 1. Only the first "."
    ''' and the first "," are kept, and all other characters are dropped. For example, "xxxx.xxx,xx"
    ''' gives "1234.567,89". A trailing comma gets "00" appended, so "xx," gives "12,00", and a
    ''' trailing period is removed.
    ''' </summary>
    Private Function FormatiereBetrag(ByVal strFormat As String) As String
        Dim strBetrag As String
        Dim numCounter As Integer

        If strFormat.Length = 0 Then Return String.Empty
        strBetrag = String.Empty
        numCounter = 1
        For Each c As Char In strFormat.ToCharArray
            Select Case c
                Case Convert.ToChar("x"), Convert.ToChar("X")
                    strBetrag = strBetrag & numCounter.ToString
                    If numCounter < 9 Then
                        numCounter = numCounter + 1
                    Else
                        numCounter = 1
                    End If
                Case Convert.ToChar(".")
                    ' Continue For skips any repeated separator so that each appears at most once.
                    If InStr(strBetrag, ".") <> 0 Then Continue For
                    strBetrag = strBetrag & "."
                Case Convert.ToChar(",")
                    If InStr(strBetrag, ",") <> 0 Then Continue For
                    strBetrag = strBetrag & ","
            End Select
        Next
        If strBetrag.EndsWith(",") Then strBetrag = strBetrag + "00"
        If strBetrag.EndsWith(".") Then strBetrag = Replace(strBetrag, ".", "")
        Return strBetrag

    End Function
End Class
