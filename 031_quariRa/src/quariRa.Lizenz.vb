Partial Public Class quariRa
    ' Liest die Lizenzfelder der Sitzung neu ein (hvwLiz); ohne gültige Lizenz bleiben sie unverändert.
    Public Sub LizenzFelderRefresh(ByVal info As hvwZwInfo.hvwZwInfo)
        Call New hvwLiz.hvwLiz().LizenzfelderBefüllen(info, Application.StartupPath)
    End Sub
End Class
