Imports Xunit

Partial Public Class HauptbildTests
    ' Dokumenten-Verwaltung in the owner master's tool strip opens the document management at the shown owner's object
    ' and owner number (main window shown without its Load, as for the object master).
    <Fact>
    Public Sub Hauseigentuemerstamm_DokumentenverwaltungFürDenEigentümer()
        Dim info = Starten()
        Dim mand As New hvwDBCon.hvwDBConNET With {.pfad = info.HvDbPfadMand}
        mand.abfrageAusführen("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjLtztBeiblJahr) VALUES (1, 'Haus 1', 2023)")
        mand.abfrageAusführen("INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, HeName, AdrNr, HeFinanzamtskz, HeAfaArt, HeEmailVersandJN, HeAnredeSymbol) VALUES (1, 1, 'Huber', 0, 0, 0, 0, 0)")
        DokumentenverwaltungAusStamm("Hauseigentümerstamm")
        Assert.Equal("1|1", info.ObjektNummer & "|" & info.HeNummer)
    End Sub
End Class
