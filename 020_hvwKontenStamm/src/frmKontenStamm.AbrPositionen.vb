' Backs the account master form's settlement-position controls. LadeAbrPositionen reads a
' two-level position list from AbrPosBkAbr into the shared table abrPosData and the combo
' cmbAbrPos2. SetAbrPosition and SaveAbrPosition translate between a combo index and the current
' account row's two position columns in KntoData, and abrPosComboIndex stops refresh-driven
' selections from being saved again. Other handlers enable dependent controls, keep
' KontoRechtsbereich in step with its combo, and copy an account's row into later years. That copy
' depends on GetMaxBuchungsFolgeJahrDesKontos filling KkNeuData before LöscheKonto deletes those
' rows.
Imports InputFeld
Imports quariRa.SQLData
Imports System.Linq
Imports hvAkt = hvwDBCon.AkteData

Partial Public Class frmKontenStamm
    Inherits quariRa.hvwStandardForm

#Region "Private Declarations"

#End Region

#Region "Form Kontrollfeld 'inpKontoHmzResPos' zur Erfassung der Zeile in der Einnahmen/Ausgabenrechnung wurde geändert"

    ''' <summary>
    ''' The typed code is compared with numeric cases, and any code not listed leaves the combo
    ''' selection unchanged. The combo order is not numeric: for example, 11 selects index 7, and 21
    ''' and 22 both select index 2.
    ''' </summary>
    Private Sub inpKontoHmzResPos_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpKontoHmzResPos.TextChanged

        Select Case inpKontoHmzResPos.Text
            Case 0
                cmbKontoHmzResPos.SelectedIndex = 0     ' keine Definition
            Case 1
                cmbKontoHmzResPos.SelectedIndex = 1     ' Betriebseinnahmen
            Case 11
                cmbKontoHmzResPos.SelectedIndex = 7     ' Mehrwertsteuer
            Case 21, 22
                cmbKontoHmzResPos.SelectedIndex = 2     ' Betriebsausgaben
            Case 25
                cmbKontoHmzResPos.SelectedIndex = 3     ' PKW
            Case 30
                cmbKontoHmzResPos.SelectedIndex = 4     ' Investitionen (II)
            Case 35
                cmbKontoHmzResPos.SelectedIndex = 5     ' Grundstück
            Case 50
                cmbKontoHmzResPos.SelectedIndex = 6     ' Kapitalvermögen
        End Select

    End Sub

#End Region

#Region "Form Kontrollfeld 'cmbKontoHmzResPos' zur Erfassung der Zeile in der Einnahmen/Ausgabenrechnung wurde geändert"

    Private Sub cmbKontoHmzResPos_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbKontoHmzResPos.SelectedIndexChanged

    End Sub

#End Region

#Region "Form Kontrollfeld 'SelKtoNr' wurde verlassen, die Kontonummer kann jetzt auf gültige Kontonummer getestet werden"

    ''' <summary>
    ''' Runs once the account number field has passed validation, so the record lookup only sees an
    ''' accepted value.
    ''' </summary>
    Private Sub SelKtoNr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelKtoNr.Validated

        DatenSatzSuchen()

    End Sub

#End Region

#Region "Form Kontrollfeld 'cmbBkEinnAusgPos' (Bilanzzugehörigkeit der Kontos im Unternehmen) geändert"

    Private Sub cmbBkEinnAusgPos_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBkEinnAusgPos.SelectedIndexChanged

        ' Abhilfe für VB-Bug, !!! bitte nicht verändern !!!

        DisableEstgPflicht()

    End Sub

#End Region

#Region "Form Kontrollfeld 'cmbBkENAbrDef' zur Definition einer 'Bilanz/Einnahmen-Ausgabenabrechnung' wurde verändert"

    Private Sub cmbBkENAbrDef_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBkENAbrDef.SelectedIndexChanged

        DisableEstgPflicht()

        Call BkTabControls(cmbBkENAbrDef.SelectedIndex > 0)     ' 0 = keine Definition = False

    End Sub

    ''' <summary>
    ''' Enables the five settlement controls and colours their three labels blue when a definition
    ''' exists, or grey when it does not, so appearance and editability stay in step.
    ''' </summary>
    Private Sub BkTabControls(bBkIstDef As Boolean)


        ' Einnahmen/Ausgaben-Rechnung
        cmbBkEinnAusgPos.Enabled = bBkIstDef
        cmbBkAbrVerdichtKz.Enabled = bBkIstDef
        inpAbrSchlPos.Enabled = bBkIstDef
        cmbBkBlockPos.Enabled = bBkIstDef
        cmbBkAbrUstProz.Enabled = bBkIstDef

        Label3.ForeColor = CType(IIf(bBkIstDef, Color.MediumBlue, Color.DimGray), Color)
        Label4.ForeColor = CType(IIf(bBkIstDef, Color.MediumBlue, Color.DimGray), Color)
        lblHinweis2.ForeColor = CType(IIf(bBkIstDef, Color.MediumBlue, Color.DimGray), Color)

    End Sub

#End Region

#Region "cmbEstgPflichtig" 'EinkommenSteuerPflicht wurde festgelegt, Rechtsbereich kann gesetzt werden

    ''' <summary>
    ''' Leaving the combo passes True to EstgPflichtSetzen.
    ''' </summary>
    Private Sub cmbEstgPflichtig_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEstgPflichtig.Leave

        Call EstgPflichtSetzen(True)

    End Sub

#End Region

#Region "cmbAbrPos2 geändert"

    Private Sub cmbAbrPos2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAbrPos2.SelectedIndexChanged

        ' Enabling runs on every index change, including selections made by tscmdRefresh_Click and
        ' by clearing the list.
        Call OEnormTabControls(cmbAbrPos2.SelectedIndex > 0)

        ' tscmdRefresh_Click stores the computed index in abrPosComboIndex before assigning it, so
        ' its own assignment returns here without saving. Only a differing index, usually a user
        ' choice, reaches SaveAbrPosition.
        If abrPosComboIndex = cmbAbrPos2.SelectedIndex Then Return
        abrPosComboIndex = cmbAbrPos2.SelectedIndex
        SaveAbrPosition()

    End Sub

    Private Sub OEnormTabControls(bOeNormIstDef As Boolean)
        cmbKostenArt.Enabled = bOeNormIstDef
        cmbBkBlockPos2.Enabled = bOeNormIstDef
        cmbBkAbrUstProz2.Enabled = bOeNormIstDef

        Label1.ForeColor = CType(IIf(bOeNormIstDef, Color.MediumBlue, Color.DimGray), Color)
        Label2.ForeColor = CType(IIf(bOeNormIstDef, Color.MediumBlue, Color.DimGray), Color)
    End Sub

    ''' <summary>
    ''' Builds the selectable pairs. The first query returns the groups (AbrPosBkPos2 = 0), and a
    ''' second query per group returns its sub-positions (AbrPosBkPos2 &gt; 0). For example, group 1
    ''' "A" with sub-position 2 "B" becomes a row with AbrPos1 = 1, AbrPos2 = 2 and the text "A  /
    ''' B".
    ''' </summary>
    Private Sub LadeAbrPositionen()
        Dim myConnection As New hvwDBCon.hvwDBConNET

        Dim kontoData As DataTable

        Try
            ' Index 0 is reserved for "keine Definition", so data row i later appears at combo
            ' index i + 1.
            cmbAbrPos2.Items.Clear()
            cmbAbrPos2.Items.Add("keine Definition")

            abrPosData = New DataTable
            abrPosData.Columns.Add("AbrPos1")
            abrPosData.Columns.Add("AbrPos2")
            abrPosData.Columns.Add("AbrPosText1")
            abrPosData.Columns.Add("AbrPosText2")
            abrPosData.Columns.Add("AbrPosGesamtText")

            myConnection.pfad = Info.HvDbPfadMand
            kontoData = myConnection.abfrageAusführen("SELECT AbrPosBkAbr.AbrPosBkPos1, AbrPosBkAbr.AbrPosBkPosText " & _
                                                       " FROM AbrPosBkAbr " & _
                                                       " WHERE AbrPosBkAbr.AbrPosBkPos2 = 0 " & _
                                                       " GROUP BY AbrPosBkAbr.AbrPosBkPos1, AbrPosBkAbr.AbrPosBkPosText;")


            Dim auswahlData As New Dictionary(Of Integer, String)
            Dim row As DataRow
            For Each row In kontoData.Rows
                ' Dictionary.Add throws on a repeated group number, for example one number
                ' returned with two texts. That ends loading in the Catch block with only part of
                ' the list built.
                auswahlData.Add(row!AbrPosBkPos1, row!AbrPosBkPosText)
            Next

            For Each kvp As KeyValuePair(Of Integer, String) In auswahlData
                kontoData = myConnection.abfrageAusführen("SELECT AbrPosBkAbr.AbrPosBkPos2, AbrPosBkAbr.AbrPosBkPosText" &
                                                          " FROM AbrPosBkAbr " &
                                                          " WHERE (((AbrPosBkAbr.AbrPosBkPos1)=" & kvp.Key & ")) " &
                                                          " GROUP BY AbrPosBkAbr.AbrPosBkPos2, AbrPosBkAbr.AbrPosBkPosText " &
                                                          " HAVING (((AbrPosBkAbr.AbrPosBkPos2)>0));")

                For Each kontoNrRow As DataRow In kontoData.Rows
                    Dim newRow = abrPosData.NewRow

                    newRow!AbrPos1 = kvp.Key
                    newRow!AbrPos2 = kontoNrRow!AbrPosBkPos2
                    newRow!AbrPosText1 = kvp.Value
                    newRow!AbrPosText2 = kontoNrRow!AbrPosBkPosText
                    newRow!AbrPosGesamtText = kvp.Value & "  /  " & kontoNrRow!AbrPosBkPosText

                    abrPosData.Rows.Add(newRow)
                Next kontoNrRow

            Next kvp

            ' Items are added in abrPosData row order; SetAbrPosition relies on this to turn a row
            ' index into a combo index.
            For Each abrPosRow As DataRow In abrPosData.Rows
                cmbAbrPos2.Items.Add(abrPosRow!AbrPosGesamtText)
            Next

        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in LadeAbrPositionen"
            err.VbStandardFehler(ex)
        Finally
            ' Runs even when a query fails, so the connection is closed on every path.
            myConnection.schließen()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the combo index for the current account row. It returns 0 when either position
    ''' column is null or zero, when no pair matches, when the index lies beyond the combo's items,
    ''' or on error. For example, a match at data row 3 returns 4.
    ''' </summary>
    Private Function SetAbrPosition() As Integer
        Try
            If IsDBNull(KntoData.Rows(BindingContext(KntoData).Position)!KontoÖNORMAbrPos_I_II_III) Then Return 0
            If IsDBNull(KntoData.Rows(BindingContext(KntoData).Position)!KontoÖNORMAbrPos_ABC) Then Return 0

            If KntoData.Rows(BindingContext(KntoData).Position)!KontoÖNORMAbrPos_I_II_III = 0 Then Return 0
            If KntoData.Rows(BindingContext(KntoData).Position)!KontoÖNORMAbrPos_ABC = 0 Then Return 0

            Dim matchRow() As DataRow = abrPosData.Select("AbrPos1 = " & KntoData.Rows(BindingContext(KntoData).Position)!KontoÖNORMAbrPos_I_II_III & _
                                                    " AND AbrPos2 = " & KntoData.Rows(BindingContext(KntoData).Position)!KontoÖNORMAbrPos_ABC)

            If matchRow.Length = 0 Then Return 0

            Dim pos As Integer = abrPosData.Rows.IndexOf(matchRow(0))

            If pos < 0 Then Return 0
            ' Guards against the combo holding fewer items than abrPosData, for instance after a
            ' partial load.
            If cmbAbrPos2.Items.Count - 1 < pos + 1 Then Return 0

            Return pos + 1

        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in SetAbrPosition"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Writes the chosen pair into the current account row and saves it. Index 0 clears both
    ''' columns to 0, and a negative index writes nothing.
    ''' </summary>
    Private Sub SaveAbrPosition()
        Try
            If cmbAbrPos2.SelectedIndex < 0 Then Return

            If cmbAbrPos2.SelectedIndex = 0 Then
                KntoData.Rows(BindingContext(KntoData).Position)!KontoÖNORMAbrPos_I_II_III = 0
                KntoData.Rows(BindingContext(KntoData).Position)!KontoÖNORMAbrPos_ABC = 0

            Else
                ' The pair is found by its display text and the first match is taken, so two pairs
                ' with the same combined text cannot be told apart.
                Dim matchRow() As DataRow = abrPosData.Select("AbrPosGesamtText = '" & cmbAbrPos2.SelectedItem & "'")

                ' With no match the method returns before DatenSpeichern, so nothing is changed or
                ' saved.
                If matchRow.Length = 0 Then Return

                KntoData.Rows(BindingContext(KntoData).Position)!KontoÖNORMAbrPos_I_II_III = matchRow(0)!AbrPos1
                KntoData.Rows(BindingContext(KntoData).Position)!KontoÖNORMAbrPos_ABC = matchRow(0)!AbrPos2

            End If

            DatenSpeichern()
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in SaveAbrPosition"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The list is reloaded first because SetAbrPosition searches abrPosData and checks the
        ' combo's item count.
        Call LadeAbrPositionen()
        abrPosComboIndex = SetAbrPosition()
        cmbAbrPos2.SelectedIndex = abrPosComboIndex

    End Sub

#End Region

#Region "Rechtsbereich (Teil vom Personalverrechnungscode)"

    ''' <summary>
    ''' With True, the combo selection is written into the row's KontoRechtsbereich, or 0 when
    ''' cmbEstgPflichtig has no selection. With False, the row's value is loaded into the combo.
    ''' </summary>
    Private Sub RechtsBereichSetzen(ByVal ByValReadOnly As Boolean)
        Try
            If Not ByValReadOnly Then
                cmbKontoRechtsbereich.SelectedIndex = KntoData.Rows(BindingContext(KntoData).Position)!KontoRechtsbereich

            Else
                If cmbEstgPflichtig.SelectedIndex < 0 Then
                    KntoData.Rows(BindingContext(KntoData).Position)!KontoRechtsbereich = 0
                Else
                    KntoData.Rows(BindingContext(KntoData).Position)!KontoRechtsbereich = cmbKontoRechtsbereich.SelectedIndex
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in RechtsBereichSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the combo commits its selection to the current row.
    ''' </summary>
    Private Sub cmbKontoRechtsbereich_Leave(sender As Object, e As EventArgs) Handles cmbKontoRechtsbereich.Leave

        Call RechtsBereichSetzen(True)

    End Sub

#End Region

#Region "Ueberuebernahme von Aenderungen des Kontos in die Folgejahre"
    ''' <summary>
    ''' Replaces the account's rows in later years with copies of the selected year's row. It
    ''' returns early when no later year exists or when the selected year's row is not found exactly
    ''' once.
    ''' </summary>
    Private Sub ÜbernehmeÄnderungenFürFolgeJahre(kontoNr As String)
        Dim folgeJahre As List(Of Integer) = GetMaxBuchungsFolgeJahrDesKontos(kontoNr)
        If folgeJahre.Count = 0 Then Exit Sub
        Dim kontoZeile = KntoData.Select("KontoNr = '" & kontoNr & "' AND KontoJJ = " & AuswahlBuJahr)
        If kontoZeile.Length <> 1 Then
            ' The diagnostic message only appears while a debugger is attached; otherwise the
            ' method exits silently.
            If Diagnostics.Debugger.IsAttached _
                Then MsgBox("Kontonummer: " & kontoNr & " konnte nicht gefunden werden !" & vbCrLf & vbCrLf & "Länge des Row-Arrays: " & kontoZeile.Length.ToString())
            Exit Sub
        End If
        ' Depends on KkNeuData still holding the later-year rows loaded by
        ' GetMaxBuchungsFolgeJahrDesKontos above.
        LöscheKonto(kontoNr)
        AddKontenzeile(kontoZeile(0), folgeJahre)
        KontoÄnderungSpeichern()
    End Sub
    ''' <summary>
    ''' Only an explicit Yes returns True; No or closing the box counts as a refusal.
    ''' </summary>
    Private Function WurdeÄndernBestätigt() As Boolean
        Dim dataVerwendenAB4 As MsgBoxResult = MsgBox("Wollen Sie die vorgenommenen Änderungen des Kontos auch für die Folgejahre übernehmen, " _
                                                      & " dann bestätigen Sie bitte mit 'JA'?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo,
                                                      "Folgejahre")

        Return dataVerwendenAB4 = MsgBoxResult.Yes

    End Function

    ''' <summary>
    ''' Returns the KontoJJ of every later-year row for the account, not just the largest, with one
    ''' entry per row. It also leaves those rows in KkNeuData, where LöscheKonto expects them.
    ''' </summary>
    Private Function GetMaxBuchungsFolgeJahrDesKontos(kontoNr As String) As List(Of Integer)
        Dim folgeJahre As New List(Of Integer)

        KkNeuData = KkNeuCon.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm " &
                                     " WHERE KontoJJ > " & AuswahlBuJahr & " AND KontoNr = '" & Replace(kontoNr, "'", "''") & "'" &
                                     " ORDER BY KontoNr")

        For Each row In KkNeuData.Rows
            folgeJahre.Add(CInt(row.item("KontoJJ")))
        Next
        Return folgeJahre
    End Function

    ''' <summary>
    ''' Deletes every row currently in KkNeuData, whatever its account. Rows loaded by a query stay
    ''' in the collection marked Deleted, so enumeration continues, and they are removed from the
    ''' database only when the changes are written.
    ''' </summary>
    Private Sub LöscheKonto(kontoNr As String)
        Try
            For Each row As DataRow In KkNeuData.Rows
                row.Delete
            Next
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in LöscheKonto"
            err.VbStandardFehler(ex)
        End Try
    End Sub


#End Region

End Class
