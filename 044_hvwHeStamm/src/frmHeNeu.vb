' Dialog that reads an object number and a He number from two text boxes into public fields, which
' the caller presets before showing the form and reads back after it closes. Cancel leaves both
' fields at 0. ScaleFaktor has no default here, so callers set it before the form loads.
Imports System.Windows.Forms

Public Class frmHeNeu
    Public AuswahlObjNr As Integer
    Public AuswahlHeNr As Integer
    Public ScaleFaktor As Decimal

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        ' Blank or whitespace input becomes 0; text CInt cannot convert throws.
        Me.AuswahlObjNr = If(String.IsNullOrWhiteSpace(inpObj.Text), 0, CInt(inpObj.Text))
        Me.AuswahlHeNr = If(String.IsNullOrWhiteSpace(inpHe.Text), 0, CInt(inpHe.Text))
        Me.Close()
    End Sub

    Private Sub frmJahrÄndern_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        inpObj.Text = Me.AuswahlObjNr
        inpHe.Text = Me.AuswahlHeNr
        ' The new size is the current size times ScaleFaktor, for example 8.25 × 1.5 = 12.375.
        ' With font auto-scaling, the controls resize to match.
        Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * Convert.ToSingle(ScaleFaktor))
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
    End Sub

    Private Sub cmdAbbrechen_Click(sender As Object, e As EventArgs) Handles cmdAbbrechen.Click
        ' These are the same zeros that blank input produces.
        Me.AuswahlObjNr = 0
        Me.AuswahlHeNr = 0
        Me.Close()
    End Sub

End Class
