' Copies coded field values between the account row currently shown in the form and its combo
' boxes and labels. Each Setzen routine with a Boolean flag works both ways: with False it reads
' the row at the BindingContext position of KntoData and selects the matching combo entry, and
' with True it writes the user's selection back into that row. BkAbrDefSetzen, BkEinnAusgSetzen,
' BkBlockPosSetzen and BkAbrUstSetzen share one rule: while KontoBkENAbrDef is above 0, block
' position, income/expense position and billing tax rate are required, and an empty choice goes to
' FehlerPruefungen instead of being saved. The two block-position combos, and the two billing tax
' combos when loading, are kept on the same index.
Option Strict Off
Imports hvwDBCon.DBCon
Imports hvwAuswahlHilfen.AuswahlHilfe
Imports hvwZwInfo.ZwInfo
Imports hvwAllgError.err

Partial Public Class frmKontenStamm
    Inherits quariRa.hvwStandardForm

#Region "frmKontenStamm Klassenvariablen"


#End Region

#Region "frmKontenStamm allgemeine Prozeduren"


    ''' <summary>
    ''' Maps the stored tax percentage to a fixed combo index and back, for example 19 to index 5
    ''' and index 5 to 19, with 100 kept on index 0. When loading, a stored value not in the list
    ''' leaves the current selection unchanged. When saving, no selection (-1) or an index above 8
    ''' writes nothing.
    ''' </summary>
    Private Sub UstProzSetzen(ByVal ByValReadOnly As Boolean)
        Try
            If ByValReadOnly = False Then
                Select Case KntoData.Rows(BindingContext(KntoData).Position).Item("KontoUstProz")
                    Case 0
                        cmbKontoUstProz.SelectedIndex = 1
                    Case 10
                        cmbKontoUstProz.SelectedIndex = 2
                    Case 20
                        cmbKontoUstProz.SelectedIndex = 3
                    Case 7
                        cmbKontoUstProz.SelectedIndex = 4
                    Case 19
                        cmbKontoUstProz.SelectedIndex = 5
                    Case 12
                        cmbKontoUstProz.SelectedIndex = 6
                    Case 13
                        cmbKontoUstProz.SelectedIndex = 7
                    Case 5
                        cmbKontoUstProz.SelectedIndex = 8
                    Case 100
                        cmbKontoUstProz.SelectedIndex = 0
                End Select
            Else
                Select Case cmbKontoUstProz.SelectedIndex
                    Case 0
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoUstProz") = 100
                    Case 1
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoUstProz") = 0
                    Case 2
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoUstProz") = 10
                    Case 3
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoUstProz") = 20
                    Case 4
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoUstProz") = 7
                    Case 5
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoUstProz") = 19
                    Case 6
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoUstProz") = 12
                    Case 7
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoUstProz") = 13
                    Case 8
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoUstProz") = 5
                End Select
            End If
        Catch ex As Exception
            ' The routine name is set first so that the shared error report names the routine that
            ' failed; the exception is reported and not rethrown.
            err.ProgrammName = "hvwKontenStamm, in UstProzSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads or saves the advance-return position code by matching combo text rather than a fixed
    ''' index table. When loading, the code is searched for only if the booking year is after 2002.
    ''' Otherwise, or when no entry matches, the code falls through to index 0. Entries below index
    ''' 10 are treated as codes valid only up to 2002.
    ''' </summary>
    Private Sub UstCodeSetzen(ByVal ByValReadOnly As Boolean)
        Dim i As Integer
        Dim strWert As String
        Dim intPos1 As Integer
        Dim intPos2 As Integer

        Try
            If ByValReadOnly = False Then
                If AuswahlBuJahr > 2002 Then
                    ' A null position selects the empty entry at once, so the Select Case below
                    ' never sees DBNull.
                    If IsDBNull(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoVoranmPos")) Then cmbKontoVoranmPos.SelectedIndex = 0 : Exit Sub
                    Select Case KntoData.Rows(BindingContext(KntoData).Position).Item("KontoVoranmPos")
                        Case 0
                            cmbKontoVoranmPos.SelectedIndex = 0
                        ' Codes 96 to 99 are found by a leading zero in the entry text, so 97
                        ' matches the first entry containing "097".
                        Case 96, 97, 98, 99
                            For i = 0 To cmbKontoVoranmPos.Items.Count - 1
                                If InStr(cmbKontoVoranmPos.Items(i).ToString, "0" & KntoData.Rows(BindingContext(KntoData).Position).Item("KontoVoranmPos")) > 0 Then
                                    cmbKontoVoranmPos.SelectedIndex = i
                                    Exit Sub
                                End If
                            Next
                        Case Else
                            For i = 0 To cmbKontoVoranmPos.Items.Count - 1
                                ' Other codes are zero-padded to three digits, so 22 matches the
                                ' first entry containing "USt Code 022".
                                If InStr(cmbKontoVoranmPos.Items(i).ToString, "USt Code " & Format(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoVoranmPos"), "000")) > 0 Then
                                    cmbKontoVoranmPos.SelectedIndex = i
                                    Exit Sub
                                End If
                            Next
                    End Select
                Else

                End If
                ' Reached when the booking year is 2002 or earlier, or when no entry matched; the
                ' routine exits right after a match.
                cmbKontoVoranmPos.SelectedIndex = 0
            Else
                ' Index 0 is the empty entry and is saved as code 0 without any year check.
                If cmbKontoVoranmPos.SelectedIndex = 0 Then
                    KntoData.Rows(BindingContext(KntoData).Position).Item("KontoVoranmPos") = 0
                    Exit Sub
                End If
                ' After 2002 the first nine code entries are rejected: the user is told, and the
                ' selection is reloaded from the still-unchanged row, so the input is discarded.
                If AuswahlBuJahr > 2002 And cmbKontoVoranmPos.SelectedIndex < 10 Then
                    MsgBox("Ausgewählter UST Code war nur bis einschließlich 2002 gültig!" & vbNewLine & "aktuelles Buchungsjahr: " & AuswahlBuJahr & vbNewLine & "Ihre Eingabe wird verworfen", , "ungültiger UST Code")
                    Call UstCodeSetzen(False)
                    Exit Sub
                End If
                'USt Code prüfen
                If InStr(cmbKontoVoranmPos.Text, "USt Code") Then
                    ' For "USt Code " entries the prefix is removed and the next three characters
                    ' give the code, for example "USt Code 022 …" gives 22.
                    strWert = Replace(cmbKontoVoranmPos.Text, "USt Code ", "")
                    strWert = Mid(strWert, 1, 3)
                    KntoData.Rows(BindingContext(KntoData).Position).Item("KontoVoranmPos") = CInt(strWert)
                Else
                    ' Other entries carry the code in their second and third characters. Text that
                    ' is not numeric there makes CInt throw, which the handler below reports.
                    strWert = Mid(cmbKontoVoranmPos.Text, 2, 2)
                    KntoData.Rows(BindingContext(KntoData).Position).Item("KontoVoranmPos") = CInt(strWert)
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in UstCodeSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the description labels for the three linked account numbers. A non-null number is
    ''' passed with its label to UstKontoPruefen, and a null number clears the label.
    ''' </summary>
    Private Sub LabelSetzen()
        Try
            'zu ÖN ABR/AnlRach gehörende Konten Nr vorhanden
            'prüfen, ob eine gültige Konto Nr eingegeben wurde

            'lblUstKontoBezeich
            If IsDBNull(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoUstKtoNr")) = False Then
                UstKontoPruefen(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoUstKtoNr"), lblUstKontoBezeich)
            Else
                lblUstKontoBezeich.Text = ""
            End If

            'lblEbkKontoNrBezeich
            If IsDBNull(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoEbkKontoNr")) = False Then
                UstKontoPruefen(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoEbkKontoNr"), lblEbkKontoNrBezeich)
            Else
                lblEbkKontoNrBezeich.Text = ""
            End If

            'lblSbkGuvKontoNrBezeich
            If IsDBNull(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoSbkGuvKontoNr")) = False Then
                UstKontoPruefen(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoSbkGuvKontoNr"), lblSbkGuvKontoNrBezeich)
            Else
                lblSbkGuvKontoNrBezeich.Text = ""
            End If

        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in LabelSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads or saves the billing definition. The combo index is the stored value itself. When a
    ''' definition is chosen, it also fills in defaults for the dependent fields, so that the
    ''' required fields are not left empty.
    ''' </summary>
    Private Sub BkAbrDefSetzen(ByVal ByValReadOnly As Boolean)
        Dim BlockPos As Integer
        Dim i As Integer
        Dim strWert As String
        Try
            If ByValReadOnly = False Then
                cmbBkENAbrDef.SelectedIndex = CInt(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkENAbrDef"))
            Else
                KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkENAbrDef") = cmbBkENAbrDef.SelectedIndex
                ' Choosing no definition makes the dependent fields optional, so their
                ' required-field markers are hidden.
                If cmbBkENAbrDef.SelectedIndex <= 0 Then
                    picPflichtfeldBkBlockAusw.Visible = False
                    picPflichtfeldBkEinnAusgDef.Visible = False
                    picPflichtfeldBkAbrUstProz.Visible = False
                    Exit Sub
                Else
                    ' Defaults an empty billing tax choice to index 6, which BkAbrUstSetzen saves
                    ' as rate 0.
                    If cmbBkAbrUstProz.SelectedIndex = 0 Then
                        cmbBkAbrUstProz.SelectedIndex = 6
                    End If
                    'Prüfen, ob eine Blockauswahl für ERSTE u. BMD vorhanden ist
                    If KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkBlockPos") > 0 Then
                        Exit Sub
                    End If
                    ' The default block is the first entry whose number before ": " is at least
                    ' 2000, or at least 4001 for definition index 2. For example, with entries
                    ' "1500: …", "2010: …" and index 1, the entry "2010: …" is chosen.
                    BlockPos = 2000
                    If cmbBkENAbrDef.SelectedIndex = 2 And KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkBlockPos") = 0 Then BlockPos = 4001
                    For i = 0 To cmbBkBlockPos.Items.Count - 1
                        strWert = cmbBkBlockPos.Items(i).ToString
                        ' Entries without a ": " separator or without a numeric prefix are
                        ' skipped.
                        If strWert.IndexOf(": ") < 0 Then
                            Continue For
                        End If
                        strWert = strWert.Substring(0, strWert.IndexOf(": "))
                        strWert = Trim(strWert)
                        If IsNumeric(strWert) Then
                            If CInt(strWert) >= BlockPos Then
                                cmbBkBlockPos.SelectedIndex = i
                                ' The chosen default is saved through the same path as a user
                                ' choice, which also brings the second block combo onto the same
                                ' index.
                                BkBlockPosSetzen(True, cmbBkBlockPos)
                                Exit For
                            End If
                        End If
                    Next
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in BkAbrDefSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads or saves the income/expense position, whose combo index is the stored value. A stored
    ''' value outside the item range makes SelectedIndex throw, and the handler reports it.
    ''' </summary>
    Private Sub BkEinnAusgSetzen(ByVal ByValReadOnly As Boolean)
        Try
            If ByValReadOnly = False Then
                cmbBkEinnAusgPos.SelectedIndex = CInt(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkEinnAusgPos"))
            Else
                ' With a billing definition set, the empty entry is not saved. FehlerPruefungen
                ' runs instead, and the row keeps its previous value.
                If KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkENAbrDef") > 0 And cmbBkEinnAusgPos.SelectedIndex = 0 Then
                    Call FehlerPruefungen(False)
                    Exit Sub
                Else
                    picPflichtfeldBkEinnAusgDef.Visible = False
                    KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkEinnAusgPos") = cmbBkEinnAusgPos.SelectedIndex
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in BkEinnAusgSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads or saves the billing condensation flag, whose combo index is the stored value.
    ''' </summary>
    Private Sub BkAbrVerdSetzen(ByVal ByValReadOnly As Boolean)
        Dim intWert As Integer
        Try
            If ByValReadOnly = False Then
                intWert = CInt(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkAbrVerdichtKz"))
                cmbBkAbrVerdichtKz.SelectedIndex = intWert
            Else
                KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkAbrVerdichtKz") = cmbBkAbrVerdichtKz.SelectedIndex
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in BkAbrVerdSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads or saves the cost type for the ÖNORM statement, whose combo index is the stored value.
    ''' </summary>
    Private Sub OEnormKostenArtSetzen(ByVal ByValReadOnly As Boolean)
        Try
            If ByValReadOnly = False Then
                cmbKostenArt.SelectedIndex = CInt(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoÖNORMAbrKontenArt"))
            Else
                KntoData.Rows(BindingContext(KntoData).Position).Item("KontoÖNORMAbrKontenArt") = cmbKostenArt.SelectedIndex
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in OEnormKostenArtSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads or saves the block position. When saving, cmbBox is the combo the user changed, either
    ''' cmbBkBlockPos or cmbBkBlockPos2, and the other one is moved to the same index.
    ''' </summary>
    Private Sub BkBlockPosSetzen(ByVal ByValReadOnly As Boolean, Optional ByVal cmbBox As ComboBox = Nothing)
        Try
            If ByValReadOnly = False Then
                If IsDBNull(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkBlockPos")) _
                   OrElse KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkBlockPos") = 0 Then
                    cmbBkBlockPos.SelectedIndex = 0
                Else
                    ' Finds the first entry whose text starts with the stored number. If none
                    ' does, FindString returns -1 and the selection is cleared.
                    cmbBkBlockPos.SelectedIndex = cmbBkBlockPos.FindString(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkBlockPos"))
                End If
                ' The second combo always mirrors the first after loading, including a cleared
                ' selection.
                cmbBkBlockPos2.SelectedIndex = cmbBkBlockPos.SelectedIndex
            Else
                ' Saving needs a combo and ignores a cleared selection (-1), which can come from
                ' the mirroring above.
                If cmbBox.SelectedIndex < 0 Then Exit Sub
                If cmbBox.SelectedIndex = 0 Then
                    ' An empty block while a billing definition is set is not saved, and
                    ' FehlerPruefungen runs instead.
                    If KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkENAbrDef") > 0 Then
                        Call FehlerPruefungen(False)
                        Exit Sub
                    Else
                        picPflichtfeldBkBlockAusw.Visible = False
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkBlockPos") = 0
                        Exit Sub
                    End If
                Else
                    picPflichtfeldBkBlockAusw.Visible = False
                    ' The first four characters of the entry are the block number, for example
                    ' "2010: …" is saved as 2010. This assumes a four-digit prefix; other text
                    ' makes CInt throw into the handler.
                    KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkBlockPos") = CInt(Mid(cmbBox.Text, 1, 4))
                    ' The combos are matched by Name to decide which of the two to bring in line.
                    If cmbBox.Name = cmbBkBlockPos.Name Then
                        cmbBkBlockPos2.SelectedIndex = cmbBkBlockPos.SelectedIndex
                    ElseIf cmbBox.Name = cmbBkBlockPos2.Name Then
                        cmbBkBlockPos.SelectedIndex = cmbBkBlockPos2.SelectedIndex
                    End If
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in BkBlockPosSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Maps the billing tax code to a fixed combo index and back, for example 910 to index 4. A
    ''' stored -1 means no rate and shows the empty entry. A stored 0 shows index 6 only while a
    ''' billing definition is set, and the empty entry otherwise. After loading, the second combo
    ''' takes the same index.
    ''' </summary>
    Private Sub BkAbrUstSetzen(ByVal ByValReadOnly As Boolean, Optional ByVal cmbBox As ComboBox = Nothing)
        Try
            If ByValReadOnly = False Then
                Select Case KntoData.Rows(BindingContext(KntoData).Position).Item("KontoAbrUstProz")
                    Case 99
                        cmbBkAbrUstProz.SelectedIndex = 1
                    Case 98
                        cmbBkAbrUstProz.SelectedIndex = 2
                    Case 900
                        cmbBkAbrUstProz.SelectedIndex = 3
                    Case 910
                        cmbBkAbrUstProz.SelectedIndex = 4
                    Case 920
                        cmbBkAbrUstProz.SelectedIndex = 5
                    Case 0
                        If KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkENAbrDef") > 0 Then
                            cmbBkAbrUstProz.SelectedIndex = 6
                        Else
                            cmbBkAbrUstProz.SelectedIndex = 0
                        End If
                    Case 10
                        cmbBkAbrUstProz.SelectedIndex = 7
                    Case 20
                        cmbBkAbrUstProz.SelectedIndex = 8
                    Case -1
                        cmbBkAbrUstProz.SelectedIndex = 0
                End Select
                cmbBkAbrUstProz2.SelectedIndex = cmbBkAbrUstProz.SelectedIndex
            Else
                ' When saving, the index is read from the combo passed in. Without one, the
                ' handler reports the NullReferenceException.
                Select Case cmbBox.SelectedIndex
                    Case 0
                        If KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkENAbrDef") > 0 Then
                            Call FehlerPruefungen(False)
                            Exit Sub
                        Else
                            picPflichtfeldBkAbrUstProz.Visible = False
                            ' With no billing definition, the empty entry is saved as -1, which
                            ' keeps it apart from a real rate of 0 at index 6.
                            KntoData.Rows(BindingContext(KntoData).Position).Item("KontoAbrUstProz") = -1
                        End If
                    Case 1
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoAbrUstProz") = 99
                    Case 2
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoAbrUstProz") = 98
                    Case 3
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoAbrUstProz") = 900
                    Case 4
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoAbrUstProz") = 910
                    Case 5
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoAbrUstProz") = 920
                    Case 6
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoAbrUstProz") = 0
                    Case 7
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoAbrUstProz") = 10
                    Case 8
                        KntoData.Rows(BindingContext(KntoData).Position).Item("KontoAbrUstProz") = 20
                End Select
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in BkAbrUstSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads or saves the income/expense position for the He fields. The combo index is the stored
    ''' value, with no required-field check.
    ''' </summary>
    Private Sub HeEinnAusgPosSetzen(ByVal ByValReadOnly As Boolean)
        Try
            If ByValReadOnly = False Then
                cmbHeEinnAusgPos.SelectedIndex = CInt(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoHeEinnAusgPos"))
            Else
                KntoData.Rows(BindingContext(KntoData).Position).Item("KontoHeEinnAusgPos") = cmbHeEinnAusgPos.SelectedIndex
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in HeEinnAusgPosSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads or saves the He condensation flag, whose combo index is the stored value.
    ''' </summary>
    Private Sub HeAbrVerdSetzen(ByVal ByValReadOnly As Boolean)
        Try
            If ByValReadOnly = False Then
                cmbHeAbrVerdichtKz.SelectedIndex = CInt(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoHeAbrVerdichtKz"))
            Else
                KntoData.Rows(BindingContext(KntoData).Position).Item("KontoHeAbrVerdichtKz") = cmbHeAbrVerdichtKz.SelectedIndex
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in HeAbrVerdSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads or saves the Beibl position, whose combo index is the stored value. An index out of
    ''' range on loading goes to the error handler.
    ''' </summary>
    Private Sub BeiblPosSetzen(ByVal ByValReadOnly As Boolean)
        Try
            If ByValReadOnly = False Then
                cmbBeiblPos.SelectedIndex = CInt(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBeiblPos"))
            Else
                KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBeiblPos") = cmbBeiblPos.SelectedIndex
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in BeiblPosSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads or saves the Beibl condensation flag, whose combo index is the stored value.
    ''' </summary>
    Private Sub BeiblVerdSetzen(ByVal ByValReadOnly As Boolean)
        Try
            If ByValReadOnly = False Then
                cmbBeiblVerdichtKz.SelectedIndex = CInt(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBeiblVerdichtKz"))
            Else
                KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBeiblVerdichtKz") = cmbBeiblVerdichtKz.SelectedIndex
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in BeiblVerdSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

End Class
