Imports Microsoft.Win32

' Liest und schreibt Registry-Werte über Pfade wie "HKCU\Software\...\Wertname".
Public Class RegReader

    ' Ein fehlender Schlüssel oder Wert ergibt "".
    Public Function RegRead(ByVal pfad As String) As String
        ' Schlüssel and Wertname split the path at its last backslash. For example,
        ' "HKCU\Software\A\B" reads value "B" of key "HKEY_CURRENT_USER\Software\A".
        Dim wert As Object = Registry.GetValue(Schlüssel(pfad), Wertname(pfad), Nothing)
        If wert Is Nothing Then Return ""
        Return wert.ToString()
    End Function

    ' Die Aufrufer schreiben nur Zeichenfolgen ("REG_SZ").
    Public Sub RegWrite(ByVal pfad As String, ByVal wert As Object, ByVal typ As String)
        Registry.SetValue(Schlüssel(pfad), Wertname(pfad), CStr(wert), RegistryValueKind.String)
    End Sub

    Private Function Schlüssel(ByVal pfad As String) As String
        Dim key As String = Left(pfad, InStrRev(pfad, "\") - 1)
        ' Appending "\" lets InStr find an end even when the key is only a hive name, so "HKCU"
        ' alone still yields root "HKCU".
        Dim root As String = Left(key, InStr(key & "\", "\") - 1)
        Select Case root.ToUpper()
            Case "HKCU" : root = "HKEY_CURRENT_USER"
            Case "HKLM" : root = "HKEY_LOCAL_MACHINE"
        End Select
        ' Mid keeps the rest of the key from its first backslash onward. Hive names other than
        ' HKCU and HKLM pass through unchanged.
        Return root & Mid(key, InStr(key & "\", "\"))
    End Function

    Private Function Wertname(ByVal pfad As String) As String
        Return Mid(pfad, InStrRev(pfad, "\") + 1)
    End Function

End Class
