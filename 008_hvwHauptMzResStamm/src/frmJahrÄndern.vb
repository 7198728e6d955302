' Form that reads a year from inpJahr, expands two-digit input and returns it in AuswahlJahr; Load
' displays the preset year and enlarges the font by ScaleFaktor.
Option Explicit On
Option Strict On

Imports System.Windows.Forms
Imports hvwAllgError.ERRFunc


Public Class frmJahrÄndern

    Public AuswahlJahr As Integer
    Public ScaleFaktor As Decimal = 1

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        AuswahlJahr = CInt(inpJahr.Text)
        ' "49" becomes 2049 and "50" becomes 1950, while a four-character entry such as "0049" is
        ' kept as 49.
        If inpJahr.TextLength = 4 Then

        ElseIf AuswahlJahr < 50 Then
            AuswahlJahr += 2000
        ElseIf AuswahlJahr < 100 Then
            AuswahlJahr += 1900
        End If

        Me.Close()
    End Sub

    Private Sub frmJahrÄndern_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        inpJahr.Text = CStr(AuswahlJahr)

        Me.Font = New Drawing.Font(Me.Font.FontFamily, Me.Font.Size * Convert.ToSingle(ScaleFaktor))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    End Sub

End Class
