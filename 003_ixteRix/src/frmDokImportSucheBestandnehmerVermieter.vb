' Provides type-ahead search for three selection panels of the document import form: landlords
' with HE address numbers, subtenants with HE objects, and Bestandnehmer. Each panel copies its
' combo box items into a dictionary keyed by position. Typing in the panel's search box filters
' those values into a hidden list box and shows it, with the first match highlighted. Enter or a
' mouse click copies the highlighted entry into the combo box and runs that panel's display
' routine. F2 opens a selection helper, chosen by which mode menu item is checked. Errors are
' reported through err by naming the method and passing the exception to VbStandardFehler.
Imports JetOleDb
Partial Public Class frmDokImport
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Closes the search: it hides the suggestion list, clears the search box and then calls
    ''' BestandNehmerWurdeAusgewählt; if the combo has no selection, SelectedItem.ToString throws
    ''' and the outer handler reports it.
    ''' </summary>
    Private Sub AdresseAnzeigenBestandnehmer()
        Try
            lstBestandnehmer.Visible = False
            ' Clearing the text raises TextChanged, which keeps the list hidden and exits early on
            ' empty text.
            inpBestandnehmer.Text = ""
            Dim SelectedItem As String = cmbBestandnehmer.SelectedItem.ToString

            If dictBestandnehmer.ContainsValue(SelectedItem) Then
                Dim result = From kvp In dictBestandnehmer _
                             Where kvp.Value = SelectedItem _
                             Select kvp.Key

                Dim strKey As String = "0"
                Try
                    If result IsNot Nothing Then
                        strKey = result.First.ToString
                    End If
                Catch ex As Exception

                End Try

            End If
            BestandNehmerWurdeAusgewählt()
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in AdresseAnzeigenBestandnehmer"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keys run from 1 in combo order, so three items give keys 1, 2 and 3; duplicate texts are
    ''' allowed because the keys are positional. The dictionary is a snapshot, so later combo
    ''' changes are not seen until it is rebuilt.
    ''' </summary>
    Private Sub ErstelleObjHEAdrVermDictionary()
        Try
            dictVermieterUndHEAdrNr = New Dictionary(Of Integer, String)

            For i = 0 To cmbVermieterUndHEAdrNr.Items.Count - 1
                dictVermieterUndHEAdrNr.Add(i + 1, cmbVermieterUndHEAdrNr.Items.Item(i).ToString)
            Next
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in ErstelleObjHEAdrVermDictionary"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same positional snapshot as the landlord dictionary, built from the subtenant combo box.
    ''' </summary>
    Private Sub ErstelleSubmieterUndHEObjekte()
        Try
            dictSubmieterUndHEObjekte = New Dictionary(Of Integer, String)

            For i = 0 To cmbSubmieterUndHEObjekte.Items.Count - 1
                dictSubmieterUndHEObjekte.Add(i + 1, cmbSubmieterUndHEObjekte.Items.Item(i).ToString)
            Next
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in ErstelleSubmieterUndHEObjekte"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Same positional snapshot, built from the Bestandnehmer combo box; the search and the key
    ''' lookup in AdresseAnzeigenBestandnehmer both read it.
    ''' </summary>
    Private Sub ErstelleBestandnehmerDict()
        Try
            dictBestandnehmer = New Dictionary(Of Integer, String)


            For i = 0 To cmbBestandnehmer.Items.Count - 1
                dictBestandnehmer.Add(i + 1, cmbBestandnehmer.Items.Item(i).ToString)
            Next
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in ErstelleBestandnehmerDict"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enter has an effect only while a suggestion is highlighted, and F2 picks the helper from
    ''' whichever of the Be, He or Sv menu items is checked first.
    ''' </summary>
    Private Sub inpVermieterUndHEAdrNr_KeyDown(sender As Object, e As KeyEventArgs) Handles inpVermieterUndHEAdrNr.KeyDown
        Try
            If e.KeyCode = Keys.Enter And lstVermieterUndHEAdrNr.SelectedItems.Count > 0 Then
                If lstVermieterUndHEAdrNr.SelectedItems.Count > 0 Then
                    cmbVermieterUndHEAdrNr.SelectedItem = lstVermieterUndHEAdrNr.SelectedItem
                    AdresseAnzeigenVermieterHEundObjekte()
                End If
                AdresseAnzeigenVermieterHEundObjekte()
            End If
            If e.KeyCode = Keys.F2 Then
                If tsmnuSwtichToBe.Checked Then
                    ObjAuswahlHilfe()
                ElseIf tsmnuSwtichToHe.Checked Then
                    HeAuswahlhilfe()
                ElseIf tsmnuSwtichToSv.Checked Then
                    VermieterAuswahlhilfe()
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in inpVermieterUndHEAdrNr_KeyDown"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub inpVermieterUndHEAdrNr_TextChanged(sender As Object, e As EventArgs) Handles inpVermieterUndHEAdrNr.TextChanged
        Try
            ' Matching is case-insensitive by substring, so typing "mül" finds "Müller GmbH";
            ' empty text, or text with no matches, leaves the list hidden.
            Dim lowText As String = inpVermieterUndHEAdrNr.Text.ToLower
            lstVermieterUndHEAdrNr.Visible = False
            If String.IsNullOrEmpty(lowText) Then
                Exit Sub
            End If

            Dim result = From i In dictVermieterUndHEAdrNr.Values
                         Where i.ToLower.Contains(lowText)
                         Select i
            Dim resultArr = result.ToArray
            If resultArr.Length = 0 Then
                Exit Sub
            End If

            ' The list is refilled before it is shown, and the length check above guarantees that
            ' SelectedIndex 0 exists, so Enter can take the first match without any arrow keys.
            lstVermieterUndHEAdrNr.Items.Clear()
            lstVermieterUndHEAdrNr.Items.AddRange(resultArr)
            ' Hides the controls of the other panels while this list is showing.
            AnsichtTextsucheVermieterHeObj(True)
            lstVermieterUndHEAdrNr.Visible = True
            lstVermieterUndHEAdrNr.SelectedIndex = 0
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in inpVermieterUndHEAdrNr_TextChanged"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' The mouse path does the same as Enter: it moves the clicked suggestion into the combo box
    ''' and shows its address.
    ''' </summary>
    Private Sub lstVermieterUndHEAdrNr_MouseClick(sender As Object, e As MouseEventArgs) Handles lstVermieterUndHEAdrNr.MouseClick
        If lstVermieterUndHEAdrNr.SelectedItems.Count > 0 Then
            cmbVermieterUndHEAdrNr.SelectedItem = lstVermieterUndHEAdrNr.SelectedItem
            AdresseAnzeigenVermieterHEundObjekte()
        End If
    End Sub

    Private Sub inpSubmieterUndHEObjekte_KeyDown(sender As Object, e As KeyEventArgs) Handles inpSubmieterUndHEObjekte.KeyDown
        Try
            If e.KeyCode = Keys.Enter And lstSubmieterUndHEObjekte.SelectedItems.Count > 0 Then
                If lstSubmieterUndHEObjekte.SelectedItems.Count > 0 Then
                    cmbSubmieterUndHEObjekte.SelectedItem = lstSubmieterUndHEObjekte.SelectedItem
                    AdresseAnzeigenSubmieterUndHEObjekte()
                End If
                AdresseAnzeigenSubmieterUndHEObjekte()
            End If
            ' In Be mode F2 opens BeAuswahlHilfe here rather than ObjAuswahlHilfe, and in Sv mode
            ' it does nothing in this box.
            If e.KeyCode = Keys.F2 Then
                If tsmnuSwtichToBe.Checked Then
                    BeAuswahlHilfe()
                ElseIf tsmnuSwtichToHe.Checked Then
                    HeAuswahlhilfe()
                ElseIf tsmnuSwtichToSv.Checked Then
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in inpSubmieterUndHEObjekte_KeyDown"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    Private Sub inpSubmieterUndHEObjekte_TextChanged(sender As Object, e As EventArgs) Handles inpSubmieterUndHEObjekte.TextChanged
        Try
            Dim lowText As String = inpSubmieterUndHEObjekte.Text.ToLower
            lstSubmieterUndHEObjekte.Visible = False
            If String.IsNullOrEmpty(lowText) Then
                Exit Sub
            End If

            Dim result = From i In dictSubmieterUndHEObjekte.Values
                         Where i.ToLower.Contains(lowText)
                         Select i
            Dim resultArr = result.ToArray
            If resultArr.Length = 0 Then
                Exit Sub
            End If

            lstSubmieterUndHEObjekte.Items.Clear()
            lstSubmieterUndHEObjekte.Items.AddRange(resultArr)
            AnsichtTextsucheSubmieterHeObj(True)
            lstSubmieterUndHEObjekte.Visible = True
            lstSubmieterUndHEObjekte.SelectedIndex = 0
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in inpSubmieterUndHEObjekte_TextChanged"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    Private Sub lstSubmieterUndHEObjekte_MouseClick(sender As Object, e As MouseEventArgs) Handles lstSubmieterUndHEObjekte.MouseClick
        If lstSubmieterUndHEObjekte.SelectedItems.Count > 0 Then
            cmbSubmieterUndHEObjekte.SelectedItem = lstSubmieterUndHEObjekte.SelectedItem
            AdresseAnzeigenSubmieterUndHEObjekte()
        End If
    End Sub


    Private Sub inpBestandnehmer_KeyDown(sender As Object, e As KeyEventArgs) Handles inpBestandnehmer.KeyDown
        Try
            If e.KeyCode = Keys.Enter And lstBestandnehmer.SelectedItems.Count > 0 Then
                If lstBestandnehmer.SelectedItems.Count > 0 Then
                    cmbBestandnehmer.SelectedItem = lstBestandnehmer.SelectedItem
                    AdresseAnzeigenBestandnehmer()
                End If
                AdresseAnzeigenBestandnehmer()
            End If
            ' F2 always opens the Bestandnehmer helper, whatever mode is checked.
            If e.KeyCode = Keys.F2 Then
                BnAuswahlHilfe()

            End If

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in inpBestandnehmer_KeyDown"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub inpBestandnehmer_TextChanged(sender As Object, e As EventArgs) Handles inpBestandnehmer.TextChanged
        Try
            ' Same filter as the other panels, but no other controls are hidden while this list is
            ' shown.
            Dim lowText As String = inpBestandnehmer.Text.ToLower
            lstBestandnehmer.Visible = False
            If String.IsNullOrEmpty(lowText) Then
                Exit Sub
            End If

            Dim result = From i In dictBestandnehmer.Values
                         Where i.ToLower.Contains(lowText)
                         Select i
            Dim resultArr = result.ToArray
            If resultArr.Length = 0 Then
                Exit Sub
            End If

            lstBestandnehmer.Items.Clear()
            lstBestandnehmer.Items.AddRange(resultArr)
            lstBestandnehmer.Visible = True
            lstBestandnehmer.SelectedIndex = 0
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in inpBestandnehmer_TextChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub lstBestandnehmer_MouseClick(sender As Object, e As MouseEventArgs) Handles lstBestandnehmer.MouseClick
        If lstBestandnehmer.SelectedItems.Count > 0 Then
            cmbBestandnehmer.SelectedItem = lstBestandnehmer.SelectedItem
            AdresseAnzeigenBestandnehmer()
        End If
    End Sub

    ''' <summary>
    ''' Called with True while results are shown; the Bestandnehmer combo is hidden either way.
    ''' </summary>
    Private Sub AnsichtTextsucheVermieterHeObj(wirdGeradeGesucht As Boolean)
        cmbSubmieterUndHEObjekte.Visible = Not wirdGeradeGesucht
        cmbBestandnehmer.Visible = False
        lblSubmieterUndHEObjekteHeader.Visible = Not wirdGeradeGesucht
        inpSubmieterUndHEObjekte.Visible = Not wirdGeradeGesucht


        ' Not binds tighter than And, so the label shows only when no search is running and Be
        ' mode is checked; searching with Be checked hides it.
        lblBestandnehmerSucheHeader.Visible = Not wirdGeradeGesucht And tsmnuSwtichToBe.Checked
        inpBestandnehmer.Visible = Not wirdGeradeGesucht And tsmnuSwtichToBe.Checked


    End Sub
    ''' <summary>
    ''' Touches only the Bestandnehmer controls, so the landlord panel stays visible during a
    ''' subtenant search.
    ''' </summary>
    Private Sub AnsichtTextsucheSubmieterHeObj(wirdGeradeGesucht As Boolean)
        cmbBestandnehmer.Visible = False


        lblBestandnehmerSucheHeader.Visible = Not wirdGeradeGesucht And tsmnuSwtichToBe.Checked
        inpBestandnehmer.Visible = Not wirdGeradeGesucht And tsmnuSwtichToBe.Checked


    End Sub

    Public Enum ImportTyp
        Folder
        File
    End Enum

End Class
