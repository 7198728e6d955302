Imports Xunit
Imports GlobaleProperties

Public Class HvwPropertiesTests

    <Fact>
    Public Sub EinmaligErzeugen_LiestDieGesperrtenObjekteDesBenutzersImMandanten()
        Dim allg = IO.Path.Combine(Datenordner.Anlegen(), "hv00.mdb")
        Dim con As New hvwDBCon.hvwDBConNET With {.pfad = allg}
        ' UserObjSperre legt Update 86 an.
        For Each zeile In {"3, 1, 10", "3, 1, 12", "3, 2, 20", "4, 1, 30"}
            con.abfrageAusführen("INSERT INTO UserObjSperre VALUES (" & zeile & ")")
        Next
        con.schließen()

        HvwProperties.hvwProperties.GesperrteObjekte = Nothing
        HvwProperties.EinmaligErzeugen("", New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = allg, .UserNr = 3, .MandantNummer = 1})

        Assert.Equal({10, 12}, HvwProperties.hvwProperties.GesperrteObjekte.OrderBy(Function(n) n))
    End Sub

End Class
