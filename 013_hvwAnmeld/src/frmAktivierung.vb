''' <summary>
''' Activation dialog: the caller sets Serial and TageÜbrig before showing it, then reads
''' Aktivierungsschlüssel, which holds the accepted key after activation and is empty after cancel
''' or skip.
''' </summary>
Public Class frmAktivierung

    Public Aktivierungsschlüssel As String = ""
    Public Serial As String
    Public TageÜbrig As Long = 0

    Private Function CheckKey(ByVal key As Long) As Boolean
        ' Simple algebraic function to match seriNumber and key
        Dim NewKey As Long
        ' CLng throws if Serial is not numeric.
        Dim aktSerial As Long = CLng(Serial)
        ' "/" is floating-point division, so the sum is a Double that CLng rounds to the nearest
        ' whole number; a serial of zero makes 53 / 0 infinite and CLng throws.
        NewKey = CLng(aktSerial * aktSerial + 53 / aktSerial + 113 * (aktSerial / 4))
        CheckKey = (NewKey = key)
    End Function

    Private Sub frmAktivierung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblSeriennummer.Text = Serial

        ' When no days remain, skipping is disabled, leaving only activation or cancel.
        If TageÜbrig > 0 Then
            lblTestZeit.Text = "Sie haben " & TageÜbrig & " Tage übrig, um das Produkt zu aktivieren."
        Else
            cmdÜberspringen.Enabled = False
            lblTestZeit.Text = "Die 30-tägige Evaluierungszeit ist vorüber."
        End If

    End Sub

    Private Sub cmdAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbbruch.Click
        Aktivierungsschlüssel = ""
        Me.Close()
    End Sub

    Private Sub cmdÜberspringen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdÜberspringen.Click
        Aktivierungsschlüssel = ""
        Me.Close()
    End Sub

    Private Sub cmdAktivieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAktivieren.Click
        ' Dashes are stripped, so grouped input compares as one number.
        Aktivierungsschlüssel = inpAktivierung.Text.Replace("-", "")

        ' AndAlso stops CLng from running on text that is not numeric.
        If IsNumeric(Aktivierungsschlüssel) AndAlso CheckKey(CLng(Aktivierungsschlüssel)) Then
            Me.Close()
        Else
            MsgBox("Der eingegebene Aktivierungsschlüssel ist ungültig.", MsgBoxStyle.Critical, "Fehler bei der Aktivierung")
        End If
    End Sub
End Class
