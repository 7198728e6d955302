' Lizenzprüfung. Die Lizenzdatei (hvwliz_<Nummer>_<Name>.key) ist ein Schlüssel des Herstellers,
' dessen Format und Prüfung hier nicht vorliegen: ohne prüfbare Lizenz meldet der Leser "keine
' Lizenz" (False) und lässt die Lizenzfelder in info unverändert. Es gibt keinen Umweg daran vorbei.
Public Class hvwLiz
    Public Function LizenzfelderBefüllen(ByVal info As hvwZwInfo.hvwZwInfo, ByVal pfad As String) As Boolean
        MsgBox("Keine gültige Lizenz gefunden (" & pfad & ").", MsgBoxStyle.Critical, "Lizenz")
        Return False
    End Function
End Class
