''' <summary>
''' Collects a period as text and hands it back in the public Datum field. The entry is prefixed
''' with day "01." and parsed, while invalid input or Cancel store the fixed sentinel date instead.
''' Callers set ScaleFaktor before showing the form to enlarge its font.
''' </summary>
Public Class frmPeriode
    Public Datum As DateTime
    Public ScaleFaktor As Decimal = New Decimal(1.0)

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If Not IsDate("01." & inpAuswahl.Text) Then
            Datum = DateValue("30.12.1899")
            Me.Close()
        Else
            Datum = CDate("01." & inpAuswahl.Text)
            Me.Close()
        End If
    End Sub

    Private Sub cmdAbbrech_Click(sender As Object, e As EventArgs) Handles cmdAbbrech.Click
        Datum = DateValue("30.12.1899")
        Me.Close()
    End Sub

    Private Sub frmPeriode_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * System.Convert.ToSingle(ScaleFaktor))
        Me.AutoScaleMode = AutoScaleMode.Font
    End Sub
End Class
