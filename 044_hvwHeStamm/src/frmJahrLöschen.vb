' Dialog that asks for a year and returns it in AuswahlJahr, using the same two-digit expansion as
' the add dialog. It has no check against the current year, so future years are returned as
' entered. Cancel returns 0.
Imports System.Windows.Forms

Public Class frmJahrLöschen
    Public AuswahlJahr As Integer
    Public ScaleFaktor As Decimal = 1

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        ' The text is converted implicitly to Integer, so non-numeric text throws.
        Me.AuswahlJahr = inpJahr.Text
        If inpJahr.TextLength = 4 Then
            'OK
        Else
            ' For example, "49" becomes 2049 and "50" becomes 1950. Three-digit values stay
            ' unchanged.
            If Me.AuswahlJahr < 50 Then
                Me.AuswahlJahr = 2000 + Me.AuswahlJahr
            ElseIf Me.AuswahlJahr < 100 Then
                Me.AuswahlJahr = 1900 + Me.AuswahlJahr
            End If
        End If

        Me.Close()

    End Sub

    Private Sub frmJahrÄndern_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The preset year, 0 by default, is shown as text.
        inpJahr.Text = Me.AuswahlJahr
        Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * Convert.ToSingle(ScaleFaktor))
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
    End Sub

    Private Sub cmdAbbrechen_Click(sender As Object, e As EventArgs) Handles cmdAbbrechen.Click
        Me.AuswahlJahr = 0
        Me.Close()
    End Sub


End Class
