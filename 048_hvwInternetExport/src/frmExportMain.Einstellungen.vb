Partial Public Class frmExportMain
    Inherits quariRa.hvwStandardForm

    ' Die Passwörter der Einstellungen (InternetExportSettings) stehen so in der Datenbank wie die der Mail-Einstellungen:
    ' je Zeichen vier Ziffern, der dreifache Zeichencode.
    Private Function Decrypter(ByVal inp As String) As String
        Dim erg As String = ""
        For i As Integer = 1 To Len(Trim(inp)) - 3 Step 4
            erg &= Chr(CInt(Mid(inp, i, 4)) \ 3)
        Next
        Return erg
    End Function
End Class
