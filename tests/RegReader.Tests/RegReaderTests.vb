Imports Xunit

Public Class RegReaderTests

    <Fact>
    Public Sub GeschriebenerWertWirdGelesen_FehlenderErgibtLeer()
        Dim reader As New Global.RegReader.RegReader
        Dim pfad As String = "HKCU\Software\VB and VBA Program Settings\hvwin10Test\HvDbDriveBuchstPfadName\DatabaseSecurity"
        ' The value does not exist yet, and a missing value reads as an empty string.
        Assert.Equal("", reader.RegRead(pfad))
        reader.RegWrite(pfad, 1, "REG_SZ")
        Assert.Equal("1", reader.RegRead(pfad))
        ' Removes the whole test key so that the next run again finds the value missing.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\VB and VBA Program Settings\hvwin10Test")
    End Sub

End Class
