Imports JetOleDb
Imports hvwDbAccessor
Imports quariRa
Imports InputFeld
Imports hvwDBCon

Partial Public Class frmDirektbuchenRefactored
    Inherits quariRa.hvwStandardForm

#Region "..::: Direktbuchen lokale Variable :::.."

#End Region


    ' Summe der bereits erfassten Buchungen
    ' um letz.Buchung entfernen;
    ' Zweck: Anzeige im vorgesehen Label
    ' Anzeige life



#Region "..::: Methoden :::.."

    Private Sub BuchungEntfernenDB()
        Try


            Dim t As Integer
            Dim sSql As String
            ' One JBuID can cover several journal rows, the posting and its counter postings. Each
            ' one is deleted from the ledger table its JBuIdentText points to.
            Dim rBuchungsSatzZuBearbeiten As DataRow() = JbData.Select("JBuID = " & TempBuID)
            ' No rows for TempBuID means nothing is deleted.
            If rBuchungsSatzZuBearbeiten.Length = 0 Then Return

            For t = 0 To rBuchungsSatzZuBearbeiten.Length - 1
                ' Bestandnehmer
                sSql = "DELETE FROM "

                Dim oDataRow As DataRow = rBuchungsSatzZuBearbeiten(t)
                Dim lstParameter As New List(Of OleDbParameter)

                ' "HG", "DG" and "KG" are sent to the same tables as "H", "D" and "K". Any other
                ' value, including an empty one, goes to the year's ObjKanzleiBuchungen table.
                Select Case oDataRow("JBuIdentText")
                    Case "B"
                        sSql &= " BestandnehmerBuchungen "
                        sSql &= " WHERE "
                        sSql += " BbObjNr = ? AND BbBeNr = ? AND BbBnNr = ?"
                        lstParameter.Add(New OleDbParameter("@BbObjNr", oDataRow("JBuObjNr")))
                        ' The first four characters of JBuKontoNr are BeNr and the fifth is
                        ' skipped. Everything after it is BnNr, so "1234-5678" gives "1234" and
                        ' "5678".
                        lstParameter.Add(New OleDbParameter("@BbBeNr", Mid(oDataRow("JBuKontoNr"), 1, 4)))
                        lstParameter.Add(New OleDbParameter("@BbBnNr", Mid(oDataRow("JBuKontoNr"), 6)))
                        ' The date goes in as text and datevalue turns it back into a date, so
                        ' CStr must produce a form the database reads as the same day.
                        sSql += " AND BbDatum = datevalue(?)"
                        lstParameter.Add(New OleDbParameter("@BbDatum", CStr(oDataRow("JBuDatum"))))
                        sSql += " AND BbJournalNr = ?"
                        lstParameter.Add(New OleDbParameter("@BbJournalNr", oDataRow("JBuJournalNr")))
                        sSql += " AND BbArt = ?"
                        lstParameter.Add(New OleDbParameter("@BbArt", oDataRow("JBuArt").ToString()))
                        sSql += " AND BbNr = ?"
                        lstParameter.Add(New OleDbParameter("@BbNr", oDataRow("JBuNr")))

                    Case "S"
                        sSql &= " SubBestandnehmerBuchungen "
                        sSql &= " WHERE "
                        sSql += " SubBbObjNr = ? AND SubBbBeNr = ? AND SubBbSubBnNr = ?"
                        lstParameter.Add(New OleDbParameter("@SubBbObjNr", oDataRow("JBuObjNr")))
                        lstParameter.Add(New OleDbParameter("@SubBbBeNr", Mid(oDataRow("JBuKontoNr"), 1, 4)))
                        lstParameter.Add(New OleDbParameter("@SubBbSubBnNr", Mid(oDataRow("JBuKontoNr"), 6)))
                        sSql += " AND SubBbDatum = datevalue(?)"
                        lstParameter.Add(New OleDbParameter("@SubBbDatum", CStr(oDataRow("JBuDatum"))))
                        sSql += " AND SubBbJournalNr = ?"
                        lstParameter.Add(New OleDbParameter("@SubBbJournalNr", oDataRow("JBuJournalNr")))
                        sSql += " AND SubBbArt = ?"
                        lstParameter.Add(New OleDbParameter("@SubBbArt", oDataRow("JBuArt").ToString()))
                        sSql += " AND SubBbNr = ?"
                        lstParameter.Add(New OleDbParameter("@SubBbNr", oDataRow("JBuNr")))

                        ' Sachkonten
                    Case "H", "HG"
                        sSql &= " HeBuchungen "
                        sSql &= " WHERE "
                        sSql += " HbObjNr = ? AND HbHeNr = ?"
                        lstParameter.Add(New OleDbParameter("@HbObjNr", oDataRow("JBuObjNr")))
                        lstParameter.Add(New OleDbParameter("@HbHeNr", oDataRow("JBuKontoNr")))
                        ' Only these ledgers also match the amount and both texts. B, S and the
                        ' year table match on object, account, date, journal, type and number.
                        sSql &= " AND HbBetrag = ?"
                        lstParameter.Add(New OleDbParameter("@HbBetrag", oDataRow("JBuBetrag")))
                        sSql += " AND HbDatum = datevalue(?)"
                        lstParameter.Add(New OleDbParameter("@HbDatum", CStr(oDataRow("JBuDatum"))))
                        sSql += " AND HbJournalNr = ?"
                        lstParameter.Add(New OleDbParameter("@HbJournalNr", oDataRow("JBuJournalNr")))
                        sSql += " AND HbText1 = ? AND HbText2 = ?"
                        lstParameter.Add(New OleDbParameter("@HbText1", oDataRow("JBuText1").ToString()))
                        lstParameter.Add(New OleDbParameter("@HbText2", oDataRow("JBuText2").ToString()))
                        sSql += " AND HbArt = ?"
                        lstParameter.Add(New OleDbParameter("@HbArt", oDataRow("JBuArt").ToString()))
                        sSql += " AND HbNr = ?"
                        lstParameter.Add(New OleDbParameter("@HbNr", oDataRow("JBuNr")))

                        ' Debitoren
                    Case "D", "DG"
                        sSql &= " DebitorenBuchungen "
                        sSql &= " WHERE "
                        sSql += " DbObjNr = ? AND DbKontoNr = ?"
                        lstParameter.Add(New OleDbParameter("@DbObjNr", oDataRow("JBuObjNr")))
                        lstParameter.Add(New OleDbParameter("@DbKontoNr", oDataRow("JBuKontoNr")))
                        sSql &= " AND DbBetrag = ?"
                        lstParameter.Add(New OleDbParameter("@DbBetrag", oDataRow("JBuBetrag")))
                        sSql += " AND DbDatum = datevalue(?)"
                        lstParameter.Add(New OleDbParameter("@DbDatum", CStr(oDataRow("JBuDatum"))))
                        sSql += " AND DbJournalNr = ?"
                        lstParameter.Add(New OleDbParameter("@DbJournalNr", oDataRow("JBuJournalNr")))
                        sSql += " AND DbText1 = ? AND DbText2 = ?"
                        lstParameter.Add(New OleDbParameter("@DbText1", oDataRow("JBuText1").ToString()))
                        lstParameter.Add(New OleDbParameter("@DbText2", oDataRow("JBuText2").ToString()))
                        sSql += " AND DbArt = ?"
                        lstParameter.Add(New OleDbParameter("@DbArt", oDataRow("JBuArt").ToString()))
                        sSql += " AND DbNr = ?"
                        lstParameter.Add(New OleDbParameter("@DbNr", oDataRow("JBuNr")))

                        ' Kreditoren
                    Case "K", "KG"
                        sSql &= " KreditorenBuchungen "
                        sSql &= " WHERE "
                        sSql += " KbObjNr = ? AND KbKontoNr = ?"
                        lstParameter.Add(New OleDbParameter("@KbObjNr", oDataRow("JBuObjNr")))
                        lstParameter.Add(New OleDbParameter("@KbKontoNr", oDataRow("JBuKontoNr")))
                        sSql &= " AND KbBetrag = ?"
                        lstParameter.Add(New OleDbParameter("@KbBetrag", oDataRow("JBuBetrag")))
                        sSql += " AND KbDatum = datevalue(?)"
                        lstParameter.Add(New OleDbParameter("@KbDatum", CStr(oDataRow("JBuDatum"))))
                        sSql += " AND KbJournalNr = ?"
                        lstParameter.Add(New OleDbParameter("@KbJournalNr", oDataRow("JBuJournalNr")))
                        sSql += " AND KbText1 = ? AND KbText2 = ?"
                        lstParameter.Add(New OleDbParameter("@KbText1", oDataRow("JBuText1").ToString()))
                        lstParameter.Add(New OleDbParameter("@KbText2", oDataRow("JBuText2").ToString()))
                        sSql += " AND KbArt = ?"
                        lstParameter.Add(New OleDbParameter("@KbArt", oDataRow("JBuArt").ToString()))
                        sSql += " AND KbNr = ?"
                        lstParameter.Add(New OleDbParameter("@KbNr", oDataRow("JBuNr")))

                        ' ObjektKAnzleiBuchung
                    Case Else
                        ' A table name cannot be an OLE DB parameter, so the year is joined into
                        ' the SQL text.
                        sSql &= " ObjKanzleiBuchungen" & Info.Buchungsjahr
                        sSql &= " WHERE "
                        sSql += " BuObjNr = ? AND BuKontoNr = ?"
                        lstParameter.Add(New OleDbParameter("@BuObjNr", oDataRow("JBuObjNr")))
                        lstParameter.Add(New OleDbParameter("@BuKontoNr", oDataRow("JBuKontoNr").ToString()))

                        sSql += " AND BuDatum = datevalue(?)"
                        lstParameter.Add(New OleDbParameter("@BuDatum", CStr(oDataRow("JBuDatum"))))
                        sSql += " AND BuJournalNr = ?"
                        lstParameter.Add(New OleDbParameter("@BuJournalNr", oDataRow("JBuJournalNr")))
                        sSql += " AND BuArt = ?"
                        lstParameter.Add(New OleDbParameter("@BuArt", oDataRow("JBuArt").ToString()))
                        sSql += " AND BuNr = ?"
                        lstParameter.Add(New OleDbParameter("@BuNr", oDataRow("JBuNr")))
                End Select

                ' Each journal row is deleted by its own call. If one throws, the loop stops and
                ' the remaining rows are not deleted.
                DbModelller._dbModel.DbMandant.ChangeDaten(sSql, lstParameter.ToArray())

                oDataRow = Nothing
            Next

        Catch ex As Exception
            ' Errors are only reported here and the caller gets no result, so it cannot tell
            ' whether the deletion happened.
            err.ProgrammName = "frmDirektbuchen, in BuchungEntfernenDB"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub grdErfassteBuchungen_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdErfassteBuchungen.CellDoubleClick
        Try
            'Referenznummer für Augenschau ist fix = 2113
            If Info.LizenzNummer = 2113 Then Exit Sub
        Catch ex As Exception

        End Try

        BuchungLaden(e.RowIndex)
    End Sub

    Private Sub BuchungLaden(iRowIndex As Integer)

        ' A second double-click while editing is ignored, so TempBuID and the marked rows stay
        ' those of the open posting.
        If bEditMode Then Return
        If grdErfassteBuchungen.SelectedRows.Count = 0 Then Return
        If Not BuArtEditierbar(grdErfassteBuchungen.SelectedRows(0).Cells(0).Value) Then Return

        Try
            If Not IsNothing(GridIconIndizes) Then
                GridIconIndizes.Clear()
                GridIconIndizes = Nothing
            End If

            GridIconIndizes = New List(Of Integer)
            ' The grid row index is used directly as the JbData index.
            Dim rJobData As DataRow = JbData.Rows(iRowIndex)
            TempBuID = CInt(rJobData.Item("JBuID"))

            ' Combo positions: O=0, K=1, D=2, H=3, B=4, S=5. An unknown type exits here with
            ' TempBuID and GridIconIndizes already reset but edit mode still off.
            Select Case Trim(CStr(grdErfassteBuchungen.Rows(iRowIndex).Cells(colBuArt.Index).Value))
                Case "O" : cmbBuchArt.SelectedIndex = 0
                Case "B" : cmbBuchArt.SelectedIndex = 4
                Case "K" : cmbBuchArt.SelectedIndex = 1
                Case "D" : cmbBuchArt.SelectedIndex = 2
                Case "H" : cmbBuchArt.SelectedIndex = 3
                Case "S" : cmbBuchArt.SelectedIndex = 5
                Case Else : Exit Sub
            End Select


            inpObjNr.Text = rJobData.Item("JBuObjNr")

            ' For B and S, JBuKontoNr holds BeNr and BnNr and is split the same way as in
            ' BuchungEntfernenDB.
            If cmbBuchArt.SelectedIndex = 4 Or cmbBuchArt.SelectedIndex = 5 Then
                inpBeNr.Text = Mid(rJobData.Item("JBuKontoNr"), 1, 4)
                inpBnNr.Text = Mid(rJobData.Item("JBuKontoNr"), 6)

                If cmbBuchArt.SelectedIndex = 4 Then
                    BeBnNrPrüfung()
                ElseIf cmbBuchArt.SelectedIndex = 5 Then
                    SubBnNrPrüfung()
                End If

                Call SaldenBildenAnzeigen()

                If cmbBuchArt.SelectedIndex = 4 Then
                    BnZahlungVorschlagBilden()
                ElseIf cmbBuchArt.SelectedIndex = 5 Then
                    SubBnZahlungVorschlagBilden()
                End If


            Else
                inpKontoNr.Text = rJobData.Item("JBuKontoNr")
                ' Leave event triggern, damit Kontonr überprüft wird
                inpKontoNr_Leave(Me, New EventArgs)
            End If

            ' These are set after the account checks above, so any values those calls wrote into
            ' these fields are replaced by the posting's own values.
            inpSH.Text = rJobData.Item("JBuSH")
            inpBetrag.Text = rJobData.Item("JBuBetrag")
            inpUstBetrag.Text = rJobData.Item("JBuUstBetrag")
            inpText1.Text = rJobData.Item("JBuText1")
            inpText2.Text = rJobData.Item("JBuText2")


            ' The loaded amount is taken off the shown total whatever its S/H side. With
            ' "1.250,00" shown and 200 loaded, the label reads "1.050,00".
            lblSummeBuchungen.Text = Format(CDec(lblSummeBuchungen.Text) - rJobData.Item("JBuBetrag"), "##,##0.00")

            Dim t As Integer
            ' Every row of this posting gets an icon. A row whose IdentText contains "G" supplies
            ' the counter texts, and if there are several, the last one wins.
            For t = 0 To JbData.Rows.Count - 1
                If JbData.Rows(t).Item("JBuID") = TempBuID Then
                    GridIconIndizes.Add(t)
                    If Not IsDBNull(JbData.Rows(t).Item("JBuIdentText")) Then
                        If InStr(CStr(JbData.Rows(t).Item("JBuIdentText")), "G") Then
                            inpGegText1.Text = JbData.Rows(t).Item("JBuText1")
                            inpGegText2.Text = JbData.Rows(t).Item("JBuText2")
                        End If
                    End If
                End If
            Next t

            ' Edit mode is switched on only after everything loaded. An exception above leaves it
            ' off even though fields may already be filled.
            bEditMode = True
            ' Refresh forces RowPostPaint to draw the icons now.
            grdErfassteBuchungen.Rows(iRowIndex).Selected = False
            grdErfassteBuchungen.Refresh()

            ShowEditMode()

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in BuchungBearbeiten"
            err.VbStandardFehler(ex)
        End Try


    End Sub
    Private Sub CancelBuchungsEdit()

        ' NO leaves fields and edit mode untouched.
        If MsgBox("Wollen Sie die Bearbeitung des Buchungssatzes abbrechen, dann bestätigen Sie bitte mit JA." & vbCrLf & "Wählen Sie NEIN um mit der Bearbeitung fortzufahren.", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Bearbeiten abbrechen?") = MsgBoxResult.No Then
            Exit Sub
        End If

        Try
            Dim t As Integer
            For t = 0 To JbData.Rows.Count - 1
                ' Only the header cells of this posting's rows are cleared.
                If JbData.Rows(t).Item("JBuID") = TempBuID Then grdErfassteBuchungen.Rows(t).HeaderCell.Value = ""
            Next

            ' Object number, S/H and the counter texts keep their values.
            inpKontoNr.Text = ""
            inpBetrag.Text = "0,00"
            inpUstBetrag.Text = "0,00"
            inpUstProz.Text = "0"
            inpText1.Text = ""
            inpText2.Text = ""

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen"
            err.VbStandardFehler(ex)
        Finally
            ' The edit state and menu are reset even if clearing the fields fails.
            bEditMode = False
            ShowEditMode()
        End Try

    End Sub
    ''' <summary>
    ''' "S" adds and "H" subtracts. Any other value leaves the sum unchanged but still redraws the
    ''' label. A sum of 100 with 30 "H" gives 70,00.
    ''' </summary>
    Private Sub SummeBisherGebuchte_ohneLetzte_Subtrahieren(decBetrag As Decimal, strBuSH As String)
        ' Stornierung
        If strBuSH = "S" Then
            SummeBisherGebuchte_ohneLetzte += decBetrag
            ' Stornierung
        ElseIf strBuSH = "H" Then
            SummeBisherGebuchte_ohneLetzte -= decBetrag

        End If
        lblSummeBuchungen.Text = Format(SummeBisherGebuchte_ohneLetzte, "#,##0.00")
    End Sub
    ''' <summary>
    ''' The comparison is exact and case-sensitive. Counter posting types such as "HG" are not
    ''' editable.
    ''' </summary>
    Private Function BuArtEditierbar(strBuArt As String) As Boolean
        If strBuArt = "B" Or strBuArt = "S" Or strBuArt = "H" Or strBuArt = "K" Or strBuArt = "D" Or strBuArt = "O" Then
            Return True
        Else : Return False
        End If

    End Function
    Private Sub ShowEditMode()

        ' Menu items are addressed by position. Item 4 is enabled only while editing and items 1
        ' to 3 only outside it, so reordering MenuBar changes what toggles.
        MenuBar.Items(4).Enabled = bEditMode
        For i As Integer = 1 To 3
            MenuBar.Items(i).Enabled = Not bEditMode
        Next

        If bEditMode Then
            MenuBar.Items(0).Text = "Änderungen Speichern"
        Else
            MenuBar.Items(0).Text = "Einzelbuchung speichern"

        End If
    End Sub

    ''' <summary>
    ''' Draws into the row header of each row of the posting being edited. It uses image 0 for
    ''' editable types and image 1 for the rest.
    ''' </summary>
    Private Sub grdErfassteBuchungen_RowPostPaint(sender As Object, e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles grdErfassteBuchungen.RowPostPaint
        If Not bEditMode Then Return
        If IsNothing(GridIconIndizes) Then Return

        Dim bIconPaint As Boolean = False
        For t As Integer = 0 To GridIconIndizes.Count - 1
            If e.RowIndex = GridIconIndizes.Item(t) Then
                bIconPaint = True
                Exit For
            End If

        Next

        If Not bIconPaint Then Exit Sub

        Dim imgIcons As Bitmap = Nothing

        If (BuArtEditierbar(grdErfassteBuchungen.Rows(e.RowIndex).Cells(0).Value)) Then
            imgIcons = New Bitmap(Me.imgBuBearbeitung.Images(0))
        Else

            imgIcons = New Bitmap(Me.imgBuBearbeitung.Images(1))
        End If

        Dim icoEdit As Icon = Icon.FromHandle(imgIcons.GetHicon())
        Dim iWidth As Integer = 14
        Dim iHeigth As Integer = 14
        ' The icon starts halfway across the row header and is centred vertically. A row 22 high
        ' gives a top offset of (22-14)\2 = 4.
        Dim iLeft As Integer = e.RowBounds.X + grdErfassteBuchungen.RowHeadersWidth \ 2

        Dim iTop As Integer = e.RowBounds.Y + (grdErfassteBuchungen.Rows(e.RowIndex).Height - iWidth) \ 2

        Dim r As New Rectangle(iLeft, iTop, iHeigth, iWidth)
        e.Graphics.DrawIcon(icoEdit, r)

    End Sub


#End Region

End Class
