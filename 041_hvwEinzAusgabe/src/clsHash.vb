Imports System.IO
Imports System.Security.Cryptography

' SHA-256-Prüfsumme einer Datei, wie sie auf dem Begleitzettel des Datenträgers steht.
Public Class clsHash
    Public Function CreateHashKey(dateiPfad As String) As String
        Using sha = SHA256.Create(), datei = File.OpenRead(dateiPfad)
            Return BitConverter.ToString(sha.ComputeHash(datei)).Replace("-", "")
        End Using
    End Function
End Class
