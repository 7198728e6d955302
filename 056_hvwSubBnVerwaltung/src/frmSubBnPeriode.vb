''' <summary>
''' Dialog that turns a month entry into its first day in the public Datum field, read after the
''' form closes; cancel or unparseable input sets Datum to 30.12.1899 instead.
''' </summary>
Public Class frmSubBnPeriode
    Public Datum As DateTime
    Public ScaleFaktor As Decimal = 1

    Private Sub cmdOK_Click(sender As Object, e As System.EventArgs) Handles cmdOK.Click
        ' Prefixing "01." makes an entry such as "03.2024" parse as 01.03.2024.
        If IsDate("01." + inpAuswahl.Text) = False Then
            Datum = DateValue("30.12.1899")
            Me.Close()
        Else
            Datum = CDate("01." + inpAuswahl.Text)
            Me.Close()
        End If
    End Sub

    Private Sub cmdAbbrech_Click(sender As Object, e As System.EventArgs) Handles cmdAbbrech.Click
        Datum = DateValue("30.12.1899")
        Me.Close()
    End Sub

    Private Sub frmPeriode_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' ScaleFaktor must be set before the form loads; 1.5 turns an 8pt font into 12pt.
        Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * ScaleFaktor)
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
    End Sub


End Class
