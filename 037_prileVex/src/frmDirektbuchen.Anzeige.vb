' Display helpers of the direct-booking form: the label with the running total of recorded
' bookings, the menu state for edit mode, and an icon in the row header of the recorded-bookings
' grid. The total moves by booking side, adding for "S" and subtracting for "H". Edit mode enables
' menu item 4, disables items 1 to 3 and renames item 0. Icons are painted only in edit mode and
' only for rows whose index is listed in GridIconIndizes.
Imports JetOleDb
Imports hvwDbAccessor
Imports quariRa
Imports InputFeld
Imports hvwDBCon

Partial Public Class frmDirektbuchen
    Inherits quariRa.hvwStandardForm

#Region "..::: Direktbuchen lokale Variable :::.."

#End Region


    ' Summe der bereits erfassten Buchungen
    ' um letz.Buchung entfernen;
    ' Zweck: Anzeige im vorgesehen Label
    ' Anzeige life



#Region "..::: Methoden :::.."



    ''' <summary>
    ''' Example: a total of 100 with an "H" booking of 30 shows 70. Any other side leaves the total
    ''' unchanged but still rewrites the label.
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
    ''' Any other booking type, including an empty one, counts as not editable.
    ''' </summary>
    Private Function BuArtEditierbar(strBuArt As String) As Boolean
        If strBuArt = "B" Or strBuArt = "S" Or strBuArt = "H" Or strBuArt = "K" Or strBuArt = "D" Or strBuArt = "O" Then
            Return True
        Else : Return False
        End If

    End Function
    Private Sub ShowEditMode()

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

        ' Cell 0 holds the booking type; editable rows get image 0, all others image 1.
        If (BuArtEditierbar(grdErfassteBuchungen.Rows(e.RowIndex).Cells(0).Value)) Then
            imgIcons = New Bitmap(Me.imgBuBearbeitung.Images(0))
        Else

            imgIcons = New Bitmap(Me.imgBuBearbeitung.Images(1))
        End If

        Dim icoEdit As Icon = Icon.FromHandle(imgIcons.GetHicon())
        Dim iWidth As Integer = 14
        Dim iHeigth As Integer = 14
        Dim iLeft As Integer = e.RowBounds.X + grdErfassteBuchungen.RowHeadersWidth \ 2

        ' Centres the 14-pixel icon vertically: a row 22 high gives an offset of (22 - 14) \ 2 =
        ' 4.
        Dim iTop As Integer = e.RowBounds.Y + (grdErfassteBuchungen.Rows(e.RowIndex).Height - iWidth) \ 2

        Dim r As New Rectangle(iLeft, iTop, iHeigth, iWidth)
        e.Graphics.DrawIcon(icoEdit, r)

    End Sub


#End Region

End Class
