' Dialog that asks for a processing year. It shows the preset AuswahlJahr, turns two-digit entries
' into full years and returns the result in AuswahlJahr. A year after the current calendar year is
' rejected with a message and returned as 0. Cancel also returns 0.
Imports System.Windows.Forms

Public Class frmJahrHinzufügen
    Public AuswahlJahr As Integer
    Public ScaleFaktor As Decimal = 1

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        ' The text is converted implicitly to Integer, so non-numeric text throws here.
        Me.AuswahlJahr = inpJahr.Text
        ' Four characters are taken as a full year. Shorter or longer entries go through the
        ' century rule below.
        If inpJahr.TextLength = 4 Then
            'OK
        Else
            ' For example, "24" becomes 2024, "75" becomes 1975 and "5" becomes 2005. Values of
            ' 100 and above, such as "123", stay unchanged.
            If Me.AuswahlJahr < 50 Then
                Me.AuswahlJahr = 2000 + Me.AuswahlJahr
            ElseIf Me.AuswahlJahr < 100 Then
                Me.AuswahlJahr = 1900 + Me.AuswahlJahr
            End If
        End If

        If Me.AuswahlJahr > Now.Year Then
            ' The value is reset before closing, so the caller sees the same 0 as after Cancel.
            Me.AuswahlJahr = 0
            MsgBox("Das Verarbeitungsjahr darf nicht größer als das aktuelle Kalendarjahr sein !", MsgBoxStyle.Exclamation, "Ungültiges Verarbeitungsjahr")
        End If
        Me.Close()

    End Sub

    Private Sub frmJahrÄndern_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        inpJahr.Text = Me.AuswahlJahr
        Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * Convert.ToSingle(ScaleFaktor))
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
    End Sub

    Private Sub cmdAbbrechen_Click(sender As Object, e As EventArgs) Handles cmdAbbrechen.Click
        Me.AuswahlJahr = 0
        Me.Close()
    End Sub


End Class
