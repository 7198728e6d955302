Public Class frmBilanzPosNeu
    Public AktPass As String = ""
    Public ABC As String = ""
    Public Röm As String = ""
    Public Arab As String = ""
    Public ABCklein As String = ""
    ''' <summary>
    ''' The default of 1 keeps the designer font size.
    ''' </summary>
    Public ScaleFaktor As Decimal = 1

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        ' Stores the combo index, not its text: 0 means no definition, 1 assets, 2 liabilities, 3
        ' profit and loss, and -1 if nothing is picked. The fields stay empty on cancel.
        AktPass = CStr(cmbBilPosAktPass.SelectedIndex)
        ABC = UCase(SelBilPosAbc.Text)
        ' Upper-cased like ABC, so typing "ii" yields "II"; Arab needs no case change because only
        ' digits can be typed.
        Röm = UCase(SelBilPosRöm.Text)
        Arab = SelBilPosArab.Text
        ABCklein = LCase(SelBilPosABCklein.Text)

        Me.Close()
    End Sub

    Private Sub cmdAbbruch_Click(sender As Object, e As EventArgs) Handles cmdAbbruch.Click

        Me.Close()
    End Sub

    Private Sub SelBilPosABCklein_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SelBilPosABCklein.KeyPress

        ' Setting Handled drops the key; backspace stays allowed so a typed character can still be
        ' deleted.
        If Not "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz".Contains(CStr(e.KeyChar)) AndAlso e.KeyChar <> ControlChars.Back Then

            e.Handled = True
        End If

    End Sub

    Private Sub SelBilPosArab_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SelBilPosArab.KeyPress

        If Not "0123456789".Contains(CStr(e.KeyChar)) AndAlso e.KeyChar <> ControlChars.Back Then

            e.Handled = True
        End If
    End Sub

    Private Sub SelBilPosRöm_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SelBilPosRöm.KeyPress

        If Not "Ii".Contains(CStr(e.KeyChar)) AndAlso e.KeyChar <> ControlChars.Back Then

            e.Handled = True
        End If
    End Sub

    Private Sub SelBilPosAbc_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SelBilPosAbc.KeyPress

        If Not "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz".Contains(CStr(e.KeyChar)) AndAlso e.KeyChar <> ControlChars.Back Then

            e.Handled = True
        End If

    End Sub

    Private Sub frmBilanzPosNeu_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' ScaleFaktor must be set before the form is shown, e.g. a size of 8.25 times 1.5 gives
        ' 12.375.
        Me.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size * Convert.ToSingle(ScaleFaktor))
        Me.AutoScaleMode = AutoScaleMode.Font

    End Sub
End Class
