''' <summary>
''' Dialog that copies the text of three input controls into Pos1–Pos3 only when OK is clicked, so
''' cancelling leaves them at their preset values. Callers must set ScaleFaktor before the form
''' loads, because Load multiplies the font size by it.
''' </summary>
Public Class frmAlteBilanzPosNeu
    Public Pos1 As String = ""
    Public Pos2 As String = ""
    Public Pos3 As String = ""

    Public ScaleFaktor As Decimal = 1

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Pos1 = SelBilHv7Pos1.Text
        Pos2 = SelBilHv7Pos2.Text
        Pos3 = SelBilHv7Pos3.Text
        Me.Close()
    End Sub

    Private Sub cmdAbbruch_Click(sender As Object, e As EventArgs) Handles cmdAbbruch.Click
        Me.Close()
    End Sub

    Private Sub frmAlteBilanzPosNeu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size * Convert.ToSingle(ScaleFaktor))
        Me.AutoScaleMode = AutoScaleMode.Font
    End Sub
End Class
