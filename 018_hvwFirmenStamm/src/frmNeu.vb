' Fragt das Gültig-ab-Datum (MM.JJJJ) eines neuen Kat-Satzes oder Richtwerts ab.
Public Class frmNeu
    ' Bleibt beim Abbrechen oder bei ungültiger Eingabe leer (01.01.0001), der Aufrufer legt dann nichts an.
    Public _neuesDatum As DateTime

    Public Sub initKat(ByVal ScaleFaktor As Double)
        init("Neuer Kat-Satz", ScaleFaktor)
    End Sub

    Public Sub initRichtw(ByVal ScaleFaktor As Double)
        init("Neuer Richtwert", ScaleFaktor)
    End Sub

    Private Sub init(ByVal titel As String, ByVal ScaleFaktor As Double)
        Me.Text = titel
        Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * Convert.ToSingle(ScaleFaktor))
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As System.EventArgs) Handles cmdOK.Click
        ' "01." davor macht aus MM.JJJJ den Monatsersten.
        If IsDate("01." & inpDatum.Text) Then _neuesDatum = CDate("01." & inpDatum.Text)
        Me.Close()
    End Sub

    Private Sub cmdAbbruch_Click(sender As Object, e As System.EventArgs) Handles cmdAbbruch.Click
        Me.Close()
    End Sub
End Class
