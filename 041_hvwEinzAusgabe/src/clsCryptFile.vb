Imports System.IO
Imports System.Security.Cryptography

' Verschlüsselt eine Datei mit AES; Schlüssel und Startwert werden aus dem Kennwort abgeleitet.
Public Class clsCryptFile
    Public Shared Sub EncryptFile(quelle As String, ziel As String, kennwort As String)
        ' Key and IV both come from the password with a fixed salt and 1000 iterations, so one
        ' password always yields the same pair.
        Using aes As Aes = Aes.Create(), ableitung As New Rfc2898DeriveBytes(kennwort, Text.Encoding.UTF8.GetBytes("hvwEinzAusgabe"), 1000)
            aes.Key = ableitung.GetBytes(32)
            aes.IV = ableitung.GetBytes(16)
            ' The CryptoStream is disposed before the target stream, which writes the final padded
            ' block. An existing target file is overwritten.
            Using ein = File.OpenRead(quelle), aus = File.Create(ziel), krypto As New CryptoStream(aus, aes.CreateEncryptor(), CryptoStreamMode.Write)
                ein.CopyTo(krypto)
            End Using
        End Using
    End Sub
End Class
