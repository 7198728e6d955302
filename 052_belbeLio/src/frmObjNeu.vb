''' <summary>
''' Dialog for entering a new object number and the month it is valid from. Callers may set GültigAb
''' and ScaleFaktor before showing it, and read NeuNummer and GültigAb after it closes. On load it
''' shows GültigAb as MM.yyyy, or the current month if GültigAb is unset, and scales the font by
''' ScaleFaktor. OK prefixes "01." so the date is the first of that month, and sets NeuNummer to 0
''' if the date is invalid.
''' </summary>
Public Class frmObjNeu

    Public NeuNummer As Integer = 0
    Public GültigAb As Date
    Public ScaleFaktor As Decimal = 1


    Private Sub cmdOK_Click(sender As Object, e As System.EventArgs) Handles cmdOK.Click
        NeuNummer = CInt(inpObjNr.Text)
        If Not IsDate(inpGültigAb.Text) Then
            NeuNummer = 0
            MsgBox("Ungültiges Datumsformat")
        Else
            GültigAb = DateValue("01." & inpGültigAb.Text)
        End If
        Me.Close()
    End Sub

    Private Sub cmdAbbrechen_Click(sender As Object, e As System.EventArgs) Handles cmdAbbrechen.Click
        Me.Close()
    End Sub

    Private Sub frmObjNeu_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        inpObjNr.MaxWert = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength
        If GültigAb = CDate("30.12.1899") OrElse GültigAb = Date.MinValue Then
            inpGültigAb.Text = Format(Now, "MM.yyyy")
        Else : inpGültigAb.Text = Format(GültigAb, "MM.yyyy")
        End If
        Me.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size * Convert.ToSingle(ScaleFaktor))
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
    End Sub
End Class
