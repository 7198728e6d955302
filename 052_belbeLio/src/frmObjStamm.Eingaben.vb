' Handles the object master form's cost-account block-position grid, the coupled bank code and BIC
' fields, the owner number check, the depreciation display, and the monthly status and valid-from
' dates. Block-position edits follow one pattern: OkSelectSingle is called with a position and
' type, and the handler then edits, replaces or deletes OkData.Rows(0) before OkCon.update writes
' it back. OkPosArtIndex holds the combo index last saved, so a change can be compared with it and
' undone. Before each child dialog opens, Info.ObjektNummer is set to the current object and it is
' set back to 0 after the dialog closes.
Imports InputFeld
Imports hvwDBCon
Imports quariRa
Imports hvwAuswahlhilfen
Imports brariTo
Imports hvwHeStamm
Imports hvwAdressStamm

Partial Public Class frmObjStamm
    Inherits quariRa.hvwStandardForm

    'Declarations


#Region "KontenZuordnungRegion"

    '****************************************************************************************************************************
    '*************************************************** REGION K O N T E N *****************************************************
    '****************************************************************************************************************************


    Private Sub GridComboBkKonten_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' sender is late-bound. Index -1 means the combo has no selection, which also happens
        ' while it is being rebound.
        If sender.SelectedIndex = -1 Then Exit Sub
        ' Setting SelectedIndex back to OkPosArtIndex further down raises this event again, and
        ' this check makes that second call return at once.
        If OkPosArtIndex = sender.SelectedIndex Then Exit Sub

        ' The combo index is 0-based and OkPosArt is 1-based, so index 0 becomes type 1 (shown as
        ' Mieter) and index 1 becomes type 2 (Eigentümer). The change is refused if this position
        ' already has a row with the new type.
        If OkSelectSingle(grdBkKonten.Rows(grdBkKonten.CurrentRow.Index).Cells(0).Value, sender.SelectedIndex + 1) Then
            MsgBox("Die ausgewählte Blockposition " & grdBkKonten.Rows(grdBkKonten.CurrentRow.Index).Cells(0).Value & " ist bereits für " & IIf(sender.SelectedIndex = 0, "Mieter", "Eigentümer") & " vorhanden." & vbNewLine & "Doppeltes Hinzufügen einer Blockposition ist nicht möglich." & vbNewLine & "Vorgang wird abgebrochen.", MsgBoxStyle.Exclamation, "Block-Position bereits vorhanden")
            sender.SelectedIndex = OkPosArtIndex
            ' Reloads the unchanged row with its old type so that OkData again holds the row the
            ' grid shows.
            Call OkSelectSingle(grdBkKonten.Rows(grdBkKonten.CurrentRow.Index).Cells(0).Value, sender.SelectedIndex + 1)
            Exit Sub
        End If

        ' Loads the row with its old type so that Rows(0) below is the row whose type is being
        ' changed.
        Call OkSelectSingle(grdBkKonten.Rows(grdBkKonten.CurrentRow.Index).Cells(0).Value, OkPosArtIndex + 1)
        OkData.Rows(0)("OkPosArt") = sender.SelectedIndex + 1
        OkCon.update()
        OkPosArtIndex = sender.SelectedIndex
    End Sub

    ''' <summary>
    ''' Commits a pending cell edit in the grid and then selects the first cell of the first row.
    ''' The grid has a row whenever it is in edit mode, so Rows(0) exists here.
    ''' </summary>
    Private Sub GridBkKontenEditMode()

        If grdBkKonten.IsCurrentCellInEditMode Then
            grdBkKonten.EndEdit()
            grdBkKonten.Rows(0).Cells(0).Selected = True
        End If

    End Sub


    Private Sub cmdBkKontenZeileAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBkPostenHinzu.Click
        Try
            Dim OkPos As Integer, OkPosArt As Integer
            Dim BkPosName As String
            Dim OkPostenZeile As DataRow
            ' The picker is modal. The chosen number and name are read from it after it closes and
            ' before it is disposed.
            frmBlockPosListe = New frmBlockPosListe
            frmBlockPosListe.init(Info)
            frmBlockPosListe.ShowDialog()

            ' A number of 0 means the picker was closed without a choice.
            OkPos = frmBlockPosListe.ausgewählteNummer
            BkPosName = frmBlockPosListe.ausgewählterName
            frmBlockPosListe.Dispose()

            If OkPos = 0 Then
                'kein Konto ausgewählt
                Exit Sub
            End If

            ' WE-type objects try Eigentümer first and all other types try Mieter first; the other
            ' type is used only when the first one already exists.
            If CInt(OoData.Rows(DataPosition)("ObjTypus")) = CInt(eALLGAuswahlhilfen.AHObjTyp.WE) Then
                OkPosArt = eBKSetup.Eigentümer
            Else
                OkPosArt = eBKSetup.Mieter
            End If

            If OkSelectSingle(OkPos, OkPosArt) Then
                ' Swaps to the other type. The add is refused only when both types already exist
                ' for the position.
                If OkPosArt = eBKSetup.Eigentümer Then OkPosArt = eBKSetup.Mieter Else OkPosArt = eBKSetup.Eigentümer

                If OkSelectSingle(OkPos, OkPosArt) Then
                    MsgBox("Die ausgewählte Blockposition " & OkPos.ToString & " ist bereits für Mieter als auch für Eigentümer vorhanden." & vbNewLine & _
                            "Doppeltes Hinzufügen einer Blockposition ist nicht möglich." & vbNewLine & _
                            "Vorgang wird abgebrochen.", MsgBoxStyle.Exclamation, "Block-Position bereits vorhanden")
                    Exit Sub
                End If
            End If

            'eigene OkObjNr überschreiben, damit wird solange geschummelt, bis OkObjNr als Schlüsselfeld gelöscht wird. 6-mal in hvwBkSetup, hvwKontenAufteilung, frmObjStamm !

            OkPostenZeile = OkData.NewRow()
            ' The new row goes into whatever table the last OkSelectSingle call left in OkData.
            ' OkCon.update then sends it as an insert.
            OkPostenZeile("OkPos") = OkPos
            OkPostenZeile("OkObjNr") = CInt(SelObjNr.Text)
            OkPostenZeile("OkPos2") = 0
            OkPostenZeile("OkPosArt") = OkPosArt
            OkPostenZeile("OkBetrag") = 0
            OkPostenZeile("OkBetrag2") = 0
            OkPostenZeile("OkBetrag") = 0
            ' The from and to dates default to a very wide range, so the new position counts for
            ' every billing period.
            OkPostenZeile("OkAbrVonDatum") = "30.12.1899"
            OkPostenZeile("OkAbrBisDatum") = "31.12.2099"
            OkPostenZeile("OkPosAuslassen") = 0
            OkData.Rows.Add(OkPostenZeile)
            OkCon.update()

            ' Reloads the grid so that the new row appears in its sorted place.
            BkKontenGridSelect()

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in cmdBkKontenZeileAdd_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub cmdBkKontenZeileDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBkPostenEntf.Click
        Dim msg As String

        Try
            If grdBkKonten.SelectedRows.Count = 0 Then
                Exit Sub
            End If

            ' Column 4 of the grid row decides the lookup: an empty cell looks up the row with
            ' type 0, otherwise the type last saved in the combo is used.
            If IsDBNull(grdBkKonten.SelectedRows(0).Cells(4).Value) Then
                ' If no matching row is found, nothing is deleted and no prompt is shown.
                If Not OkSelectSingle(grdBkKonten.SelectedRows(0).Cells(0).Value, 0) Then Exit Sub
            Else
                If Not OkSelectSingle(grdBkKonten.SelectedRows(0).Cells(0).Value, OkPosArtIndex + 1) Then Exit Sub
            End If

            msg = grdBkKonten.SelectedRows(0).Cells(colBkKontenBlockPos.Name).Value & " (" & grdBkKonten.SelectedRows(0).Cells(colBkKontenText.Name).Value & ")"
            ' Only a No answer stops here; any other answer goes on to delete.
            If MsgBox("Soll die Zeile """ & msg & """ wirklick gelöscht werden?", MsgBoxStyle.YesNo, "Löschen bestätigen") = MsgBoxResult.No Then Exit Sub

            ' Deletes the single row loaded by OkSelectSingle above, not the grid row directly.
            OkData.Rows(0).Delete()
            OkCon.update()

            BkKontenGridSelect()

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in cmdBkKontenZeileDel_click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub cmdBkKontenÜbernahme_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsBkKontenÜbernahme.Click
        Dim FromObjNr As Integer, i As Integer

        Try

            ' The object picker is modal. It returns 0 when nothing is chosen.
            frmAuswahlHilfeObj = New hvwAuswahlhilfen.frmObjekte
            frmAuswahlHilfeObj.init(Info, True, 0, 0)
            frmAuswahlHilfeObj.ShowDialog()

            FromObjNr = frmAuswahlHilfeObj.ausgewählteNummer
            frmAuswahlHilfeObj.Dispose()

            If FromObjNr = 0 Then Exit Sub

            ' Loads the source object's assignments sorted by position and type. The query runs
            ' before the checks below, which only test the number and the row count.
            OoCopyData = OoCopyCon.abfrageAusführen("SELECT * FROM ObjKontenZuord  WHERE OkObjNr = " & FromObjNr & " ORDER BY OkPos, OkPosArt ASC;")

            ' Copying from the same object would delete the rows that were about to be copied.
            If FromObjNr = CInt(SelObjNr.Text) Then
                MsgBox("Das ausgewählte Objekt zur Übernahme entspricht dem aktuellen Objekt. " & _
                        "Die Kontenübernahme ist nicht möglich.", MsgBoxStyle.Exclamation, "Ungültige Objektnummer")
                Exit Sub
            End If

            If OoCopyData.Rows.Count = 0 Then
                MsgBox("Das ausgewählte Objekt zur Übernahme besitzt keine BK-Kontenzuordnung!", _
                        MsgBoxStyle.Exclamation, "Keine Konten zum Übernehmen")
                Exit Sub
            End If

            ' Loads the current object's existing assignments into OkData so they can be replaced.
            Call OkSelect()

            '-------------------------------------------------------------------------------
            'achte auf Abfolge, nicht löschen bis die Spalten kopiert sind sonst Index Fehler !
            '-------------------------------------------------------------------------------
            For i = OkData.Rows.Count - 1 To 0 Step -1
                ' The loop runs backwards so that rows taken out of the collection by Delete do
                ' not shift the indexes still to be visited. Deleted rows kept in the collection
                ' stay marked until update.
                OkData.Rows(i).Delete()
            Next

            For i = 0 To OoCopyData.Rows.Count - 1
                ' Rows.Add() adds an empty row, and the whole ItemArray is then copied over it.
                ' This needs both tables to have the same column layout, which holds because both
                ' are read from ObjKontenZuord.
                Dim erow As DataRow = OkData.Rows.Add()
                erow.ItemArray = OoCopyData(i).ItemArray
                ' The row just added is the last one in the collection. Its object number is
                ' changed from the source object to the current one.
                OkData.Rows(OkData.Rows.Count - 1).Item("OkObjNr") = CInt(SelObjNr.Text)
            Next

            ' One update sends all the deletes and inserts together.
            OkCon.update()

            BkKontenGridSelect()

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in cmdBkKontenÜbernahme_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub cmdFreieVerw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFreieVerw.Click

        Try

            frmFreieVerwendung = New frmFreieVerw
            ' Info carries the current object number into the dialog's init and is set back to 0
            ' afterwards, so later dialogs do not inherit it.
            Info.ObjektNummer = CInt(SelObjNr.Text)
            frmFreieVerwendung.init(Info)
            frmFreieVerwendung.ShowDialog()
            frmFreieVerwendung.Dispose()
            Info.ObjektNummer = 0

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in cmdFreieVerw_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub cmdRechAnschrift_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRechAnschrift.Click

        Try
            ' Same pattern as above: the object number is set only while the billing-address
            ' dialog is open.
            Info.ObjektNummer = CInt(SelObjNr.Text)
            frmReAnschrift = New frmReAnschrift
            frmReAnschrift.init(Info)
            frmReAnschrift.ShowDialog()
            frmReAnschrift.Dispose()
            Info.ObjektNummer = 0

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in cmdReAnschrift_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Both the toolbar entry and the button open the same dialog for the current object.
    ''' </summary>
    Private Sub cmdKontenSLohn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsKontenanlageSlohn.Click, cmdKontenSLohn.Click

        Try
            Info.ObjektNummer = CInt(SelObjNr.Text)

            frmObjKontenSLohn = New frmObjKontenSLohn
            frmObjKontenSLohn.init(Info)
            frmObjKontenSLohn.ShowDialog()

            Info.ObjektNummer = 0

            frmObjKontenSLohn.Dispose()

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in cmdKontenSLohn_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

#End Region

    '****************************************************************************************************************************
    '*************************************************** REGION B A N K L E I T Z A H L E N *************************************
    '****************************************************************************************************************************

#Region "BankleitzahlenRegion"

    'gekoppelt, wenn eine Id vorhanden wird die andere aufgefrischt oder gelöscht, aber nicht verändert
    Private Sub inpObjMikoBankltz_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles inpObjMiBIC.KeyDown, inpObjMikoBankltz.KeyDown

        Try
            ' F2 in either the bank code field or the BIC field opens the bank lookup helper.
            If e.KeyCode = Keys.F2 Then
                BLZAuswahlHilfe_Click(BLZAuswahlHilfe, Nothing)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in inpObjMikoBankltz_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    'Bankleitzahl BLZ
    Private Sub inpObjMikoBankltz_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpObjMikoBankltz.Leave

        Try
            ' Reloads the bank table so the check runs against current data. The code is put into
            ' the filter without quotes, so it is compared as a number, and non-numeric text
            ' raises an error that the Catch reports.
            Call BlzSelect()
            BlzView.RowFilter = "BaBankleitz = " & inpObjMikoBankltz.Text
            If BlzView.Count = 0 Then
                errProvider.SetError(inpObjMikoBankltz, "Bankleitzahl nicht gefunden")
                lblBankBez.Text = ""
                ' Setting the field to "0" raises TextChanged, which takes its "no bank" branch
                ' and clears the BIC and the label again.
                inpObjMikoBankltz.Text = "0"
                inpObjMiBIC.Text = ""
            Else
                lblBankBez.Text = "= " & BlzView.Item(0).Item("BaKurzBezeich")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in inpObjMikoBankltz_Leave"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub inpObjMikoBankltz_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpObjMikoBankltz.TextChanged

        ' When the BIC field has focus, bank code changes come from the BIC handlers. Returning
        ' here stops the two fields from updating each other in a loop.
        If inpObjMiBIC.Focused Then Exit Sub
        Try
            ' "0" or blank means no bank. Setting the field to "0" when it is blank raises this
            ' event once more, and that call lands in the same branch without changing the text
            ' again.
            If inpObjMikoBankltz.Text = "0" Or Trim(inpObjMikoBankltz.Text) = String.Empty Then
                lblBankBez.Text = ""
                inpObjMikoBankltz.Text = "0"
                inpObjMiBIC.Text = ""
                Exit Sub
            End If

            ' Uses the bank table already loaded and does not reload it on every keystroke.
            BlzView.RowFilter = "BaBankleitz = " & inpObjMikoBankltz.Text

            If BlzView.Count = 0 Then 'Bankleitz nicht gefunden
                ' A partial or unknown code is left as typed. The Leave handler reports it once
                ' the user leaves the field.
                Exit Sub
            End If
            errProvider.SetError(inpObjMikoBankltz, "")
            lblBankBez.Text = "= " & BlzView.Item(0).Item("BaKurzBezeich")
            ' A bank with no BIC on record clears the BIC field instead of showing a null value.
            If IsDBNull(BlzView.Item(0).Item("BaBIC")) Then
                inpObjMiBIC.Text = ""
            Else
                inpObjMiBIC.Text = BlzView.Item(0).Item("BaBIC")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in nipObjMikoBankltz_TextChanged"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    'BIC
    Private Sub inpObjMiBIC_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpObjMiBIC.Leave

        Dim LeerFehler As Boolean = False
        If IsDBNull(inpObjMiBIC) Then LeerFehler = True
        If inpObjMiBIC.Text.Length = 0 Then LeerFehler = True
        If Not LeerFehler Then
            '-----------------------------------------------------------------------------------------
            'wenn keine Leerstring dann gleich die Zeichenfolge abgleichen, ob vorhanden z. B. M014 
            '-----------------------------------------------------------------------------------------
            Dim message As String = inpObjMiBIC.Text
            Dim up As String = ""
            ' A BIC longer than 8 characters is cut to its first 8 as a fallback key; for example
            ' an 11-character BIC falls back to its 8-character stem.
            If message.Length > 8 Then
                up = message.Substring(0, 8)
            End If

            Call BlzSelect()
            ' An exact BIC match is tried first. Only when that finds nothing is the 8-character
            ' stem tried.
            BlzView.RowFilter = "BaBIC = '" & inpObjMiBIC.Text & "'"
            If BlzView.Count = 0 Then
                BlzView.RowFilter = "BaBIC = '" & up & "'"
                If BlzView.Count = 0 Then LeerFehler = True
            End If
        End If

        If LeerFehler Then
            ' An empty or unknown BIC resets both fields and shows the "nicht angegeben" label.
            lblBankBez.Text = "nicht angegeben"
            inpObjMikoBankltz.Text = "0"
            inpObjMiBIC.Text = ""
        Else
            errProvider.SetError(inpObjMiBIC, "")

            ' Several banks can share one BIC. If the bank code already entered is among them,
            ' both fields are kept as they are and the method returns.
            If BlzView.Count > 1 Then
                '--------------------------------------------------------------------------
                'bei mehreren BIC Bankauswahl über Bankleitzahl zur Vorsicht
                '--------------------------------------------------------------------------
                Dim BlzRow As DataRow
                For Each rowView As DataRowView In BlzView
                    BlzRow = rowView.Row
                    If BlzRow.Item("BaBankleitz").ToString = inpObjMikoBankltz.Text Then Exit Sub
                Next
            End If
            ' Otherwise the first matching bank is used and its code replaces the one in the bank
            ' code field.
            lblBankBez.Text = "= " & BlzView.Item(0).Item("BaKurzBezeich")
            If IsDBNull(BlzView.Item(0).Item("BaBankleitz")) Then
                inpObjMikoBankltz.Text = ""
            Else
                inpObjMikoBankltz.Text = BlzView.Item(0).Item("BaBankleitz")
            End If
        End If

    End Sub

    Private Sub inpObjMiBIC_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpObjMiBIC.TextChanged

        ' Mirrors the guard in the bank code handler: while the bank code field has focus, BIC
        ' changes are not fed back.
        If inpObjMikoBankltz.Focused Then Exit Sub
        Try
            ' Setting an empty BIC to "" again raises no new event, so this branch runs only once.
            If inpObjMiBIC.Text = "" Then
                lblBankBez.Text = "nicht angegeben"
                inpObjMikoBankltz.Text = "0"
                inpObjMiBIC.Text = ""
                Exit Sub
            End If

            ' While typing, only exact BIC matches are used. The 8-character fallback is applied
            ' only on Leave.
            BlzView.RowFilter = "BaBIC = '" & inpObjMiBIC.Text & "'"


            ' No match yet: the bank code field and the label stay unchanged.
            If BlzView.Count = 0 Then Exit Sub
            errProvider.SetError(inpObjMiBIC, "")
            lblBankBez.Text = "= " & BlzView.Item(0).Item("BaKurzBezeich")
            If IsDBNull(BlzView.Item(0).Item("BaBankleitz")) Then
                inpObjMikoBankltz.Text = ""
            Else
                inpObjMikoBankltz.Text = BlzView.Item(0).Item("BaBankleitz")
            End If

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in inpObjMiBIC_TextChanged"
            err.VbStandardFehler(ex)
        End Try

    End Sub

#End Region


    '****************************************************************************************************************************
    '************************************************* REGION E I G E N T Ü M E R  **********************************************
    '****************************************************************************************************************************
#Region "HERegion"

#Region "EingabeFelder"

    Private Sub inpObjHeHeNr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles inpObjHeHeNr.KeyDown
        ' F2 in either owner number field opens the owner lookup helper.
        If e.KeyCode = Keys.F2 Then HeAuswahlHilfe()
    End Sub

    Private Sub inpObjHeObjNr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles inpObjHeObjNr.KeyDown
        If e.KeyCode = Keys.F2 Then HeAuswahlHilfe()
    End Sub

    Private Sub inpObjHeObjNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpObjHeObjNr.Leave
        ' ActiveControl can be Nothing, for example while the form is closing, and then no check
        ' is made.
        If IsNothing(ActiveControl) Then
            Exit Sub
        End If
        ' Moving between the two owner number fields skips the check, so both parts can be entered
        ' before they are checked together.
        If ActiveControl.Name = "inpObjHeHeNr" Then
        Else
            HeNrPrüfen()
        End If
    End Sub

    Private Sub inpObjHeHeNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpObjHeHeNr.Leave
        If IsNothing(ActiveControl) Then
            Exit Sub
        End If
        If ActiveControl.Name = "inpObjHeObjNr" Then
        Else
            HeNrPrüfen()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when both fields hold integers, at least one differs from the values
    ''' stored in AltHeHeNr and AltHeObjNr, and HeNameAnzeigen finds the owner. An unknown owner
    ''' puts back the stored values.
    ''' </summary>
    Private Function HeNrPrüfen() As Boolean

        Try
            Dim tempHeHeNr As Integer
            Dim tempHeObjNr As Integer

            ' Non-integer input returns False without a message and without putting back the old
            ' values.
            If (Not Integer.TryParse(inpObjHeHeNr.Text, tempHeHeNr)) Or (Not Integer.TryParse(inpObjHeObjNr.Text, tempHeObjNr)) Then Return False

            ' An unchanged pair needs no lookup and returns False, the same as a failed check.
            If (tempHeHeNr = AltHeHeNr) And (tempHeObjNr = AltHeObjNr) Then
                Return False
            End If

            If Not HeNameAnzeigen() Then
                MsgBox("He-Objekt-Nr.: " & inpObjHeObjNr.Text & vbNewLine & _
                        "He-He-Nr.: " & inpObjHeHeNr.Text & vbNewLine & vbNewLine & _
                        "Hauseigentümer konnte nicht in Ihrer Datenbank gefunden werden. " & vbNewLine & _
                        "He wird auf den Wert vor der Änderung zurückgesetzt", MsgBoxStyle.Exclamation, "ungültige He-/Obj-Nr")
                inpObjHeHeNr.Text = AltHeHeNr.ToString
                inpObjHeObjNr.Text = AltHeObjNr.ToString
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in HeNrPrüfen"
            err.VbStandardFehler(ex)
            Return False

        End Try

    End Function

#End Region

    ''' <summary>
    ''' Looks first in the owner rows already loaded in HeData. On a miss, HeSelect reloads them and
    ''' the search is repeated, and Nothing is returned if the owner is still not found. For owner 5
    ''' of object 12 the filter is "HeHeNr = 5 AND HeObjNr = 12", and the first match wins if there
    ''' are duplicates.
    ''' </summary>
    Private Function getHeRow(ByVal HeHeNr As Integer, ByVal HeObjNr As Integer) As DataRow
        Dim SucheHeRow() As DataRow = HeData.Select("HeHeNr = " & HeHeNr & " AND HeObjNr = " & HeObjNr)
        If SucheHeRow.Length = 0 Then
            Call HeSelect()
            SucheHeRow = HeData.Select("HeHeNr = " & HeHeNr & " AND HeObjNr = " & HeObjNr)
            If SucheHeRow.Length = 0 Then
                getHeRow = Nothing
                Exit Function
            End If
        End If
        getHeRow = SucheHeRow(0)
    End Function

#End Region

    Private Sub inpObjBefrDatum_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpObjBefrDatum.Leave

    End Sub

    ''' <summary>
    ''' Runs when either the unit value or the percentage changes, and only when both are filled in
    ''' and numeric. For example, 150000 at 2 gives 150000 * 2 / 100 = 3000, formatted with the
    ''' current culture, such as 3.000,00 under German settings.
    ''' </summary>
    Private Sub inpObjEinhWertAlt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpObjAfaProz.TextChanged, inpObjEinhWertAlt.TextChanged
        Try
            If inpObjEinhWertAlt.Text = String.Empty Or inpObjAfaProz.Text = String.Empty Then Exit Sub
            If Not IsNumeric(inpObjEinhWertAlt.Text) Or Not IsNumeric(inpObjAfaProz.Text) Then Exit Sub
            lblAfa.Text = Format((Convert.ToDecimal(inpObjEinhWertAlt.Text) * Convert.ToDecimal(inpObjAfaProz.Text)) / 100, "#,##0.00")

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in inpObjEinhWertAlt_TextChanged"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    Private Sub inpObjHvStatusDatum_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpObjHvStatusDatum.Leave
        Try

            ' An invalid or unchanged month puts back the last accepted status month.
            If IstDatumUngültigOderKeineÄnderung() Then
                inpObjHvStatusDatum.Text = ObjMonatsstatus
                Exit Sub
            End If

            ' The field holds month and year only. Adding "01." turns it into the first day of
            ' that month, read with the current culture.
            Dim neuerObjMonatsstatus As DateTime = "01." & inpObjHvStatusDatum.Text

            ' A change that is not allowed puts back the old month and returns focus to the field,
            ' so the user must correct it.
            If Not IstObjHvStatusÄnderungErlaubt(neuerObjMonatsstatus) Then
                inpObjHvStatusDatum.Text = ObjMonatsstatus
                inpObjHvStatusDatum.Focus()
                Exit Sub
            End If


            ' The value is written into the bound object row at the current binding position
            ' before saving, so DatenSpeichern stores it.
            OoData.Rows(BindingContext(OoData).Position)("ObjHvStatusDatum") = neuerObjMonatsstatus
            ' ObjMonatsstatus is updated only after the change is accepted, so it always holds the
            ' last month that was accepted.
            ObjMonatsstatus = neuerObjMonatsstatus


            Call DatenSpeichern()
            Call DatensatzÄndern(False)

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in inpObjHvStatusDatum_Leave"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub inpObjGueltigAbDatum_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpObjGueltigAbDatum.Leave
        Dim datum As DateTime
        Try

            ' Text that does not form a date with "01." in front of it is replaced with "0", and
            ' no value is written.
            If Not IsDate("01." & inpObjGueltigAbDatum.Text) Then
                inpObjGueltigAbDatum.Text = "0"
                Exit Sub
            End If
            datum = CDate("01." & inpObjGueltigAbDatum.Text)
            ' If the check fails it has already reset the field, so the row is left as it was.
            If Not ObjGueltigAbDatumPrüf() Then Exit Sub

            ' Only the bound row is changed here. The value is stored at the next save of the
            ' form.
            OoData.Rows(BindingContext(OoData).Position)("ObjGueltigAbDatum") = datum

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in inpObjGueltigAbDatum_TextChanged"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the valid-from month is no later than the status month and no later than
    ''' the last day of the valid-to month. For example, a valid-from month one month after the
    ''' status month compares the first of that later month with the first of the status month,
    ''' fails, and puts back objAb. Equal months pass because both comparisons are strict.
    ''' </summary>
    Private Function ObjGueltigAbDatumPrüf() As Boolean
        Dim Ab As String
        Dim datBis As DateTime, datStatus As DateTime
        Try
            Ab = "01." & inpObjGueltigAbDatum.Text
            ' With no valid-to month in the field, a far-future date is used so that only the
            ' status month limits the check.
            datBis = CDate("31.12.2099")
            If IsDate("01." & inpObjGueltigBisDatum.Text) Then
                datBis = funktionen.dhLastDayinMonth(CDate("01." & inpObjGueltigBisDatum.Text))
            End If

            ' The month status from Info is used unless the form's own status field holds a valid
            ' month.
            datStatus = Info.Monatsstatus
            If IsDate("01." & inpObjHvStatusDatum.Text) Then
                datStatus = CDate("01." & inpObjHvStatusDatum.Text)
            End If

            If Not IsDate(Ab) Then
                ' An unreadable valid-from entry is replaced with the lowest date value and
                ' rejected.
                inpObjGueltigAbDatum.Text = "30.12.1899"
                Return False
            End If


            If CDate(Ab) > datStatus OrElse CDate(Ab) > datBis Then
                'wenn gültig ab Monatsstatus- oder gültig bis Datum überschritten werden
                'mit dem alten Wert überschreiben
                inpObjGueltigAbDatum.Text = objAb
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in ObjGueltigAbDatumPrüf"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function

End Class
