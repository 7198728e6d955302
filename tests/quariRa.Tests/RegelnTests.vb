Imports System.Globalization
Imports System.Threading
Imports hvwDBCon
Imports quariRa
Imports Xunit

' The date rules of VoKalkDatum, the check of a booking record (clsStanBu) and the IBAN structures, on a data folder
' made from the schema.
Public Class RegelnTests
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .MandantNummer = 1}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        mand.abfrageAusführen("INSERT INTO ObjDaten (ObjNummer, ObjGueltigAbDatum, ObjGueltigBisDatum) VALUES (12, #3/15/2024#, #11/20/2024#)")
        mand.abfrageAusführen("INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeArt, BeGueltigAbDatum) VALUES (12, 1, 1, #4/1/2024#)")
        mand.abfrageAusführen("INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeArt) VALUES (12, 2, 99)")
        mand.abfrageAusführen("INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum) VALUES (12, 5, #1/1/2024#, #12/31/2024#)")
    End Sub

    <Fact>
    Public Sub VoKalkDatum_EngtAufObjektEinheitUndObjektendeEin()
        Dim kalk As New VoKalkDatum(Info, #1/1/2024#, #12/31/2024#)
        Assert.True(kalk.KalkulationIstValid(12, 1, 5, False))
        Assert.Equal(#4/1/2024#, kalk.StartDatum)
        Assert.Equal(#11/30/2024#, kalk.EndeDatum)
    End Sub

    ' A fee policy of the position that starts and ends inside the object's range narrows both ends.
    <Fact>
    Public Sub VoKalkDatum_EngtAufEntgeltpolitikDerPositionEin()
        mand.abfrageAusführen("INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum) VALUES (12, 6, #6/1/2024#, #9/30/2024#)")
        Dim kalk As New VoKalkDatum(Info, #1/1/2024#, #10/31/2024#)
        Assert.True(kalk.KalkulationIstValid(12, 1, 6, False))
        Assert.Equal({#6/1/2024#, #9/30/2024#}, {kalk.StartDatum, kalk.EndeDatum})
    End Sub

    <Fact>
    Public Sub VoKalkDatum_InaktiveEinheitUndBereichNachObjektendeSindUngueltig()
        Assert.False(New VoKalkDatum(Info, #1/1/2024#, #12/31/2024#).KalkulationIstValid(12, 2, 5, False))
        Assert.False(New VoKalkDatum(Info, #12/1/2024#, #12/31/2024#).KalkulationIstValid(12, 1, 5, False))
    End Sub

    <Fact>
    Public Sub Buchungspruefung_LiestVorzeichenDatumUndLangtexteAusDemSatz()
        mand.abfrageAusführen("INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstKtoNr) VALUES (2024, '280000', 'Bank', 0, '0000')")
        Dim satz As String = "00000" & "280000" & "240315" & "00001" & "00000012345" & "-S" & "00000000000" & "+00" & "001" & "@".PadRight(30) &
                             "000000" & "00000" & Space(5) & "1 " & "Miete März".PadRight(80) & "Top 3"
        Dim stanBu As New clsStanBu
        stanBu.init(Info)
        Assert.True(stanBu.BuchungsGesamtPrüfungen(satz, 2024))
        Assert.Equal(-123.45D, stanBu.PrüfBuBetr)
        Assert.Equal(#3/15/2024#, stanBu.PrüfBuDatum)
        Assert.Equal({"S", "Miete März", "Top 3"}, {stanBu.PrüfBuSH, stanBu.PrüfBuText1_lang, stanBu.PrüfBuText2_lang})
    End Sub

    ' The IBAN structures that update 101 of the program (lanvoVan) stores, one a country, ordered by country code.
    <Fact>
    Public Sub IbanListe_JeLandNachKuerzelGeordnet()
        Dim liste = IbanCreator.CreateIbanListe(Info.HvDbPfadAllg).ToList()
        Assert.Equal({"AD", "AE", "AL", "AT"}, liste.Take(4).Select(Function(i) i.Länderkürzel))
        Assert.Equal({"Österreich", "20", "AT483200000012345864"}, {liste(3).LänderBezeichnung, liste(3).Stellen, liste(3).Beispiel})
    End Sub

    ' Whether a variable posten falls due in the object's status month (the object master greys it out if not): Q01
    ' and H01 again in the first month of a later quarter and half-year, not in between.
    <Fact>
    Public Sub VarPosten_FaelligImMonatsstatus()
        Dim funktionen As New Global.quariRa.quariRa
        Assert.True(funktionen.VarPoIstImObjMonstat(#4/1/2024#, funktionen.GetPoVarIndex("Q01")))
        Assert.True(funktionen.VarPoIstImObjMonstat(#7/1/2024#, funktionen.GetPoVarIndex("H01")))
        Assert.False(funktionen.VarPoIstImObjMonstat(#5/1/2024#, funktionen.GetPoVarIndex("Q01")))
    End Sub

    ' An object text of the settlement stored as plain text keeps its backslashes and braces when it is made print text.
    <Fact>
    Public Sub ObjektText_KlartextBehaeltPfadUndKlammern()
        Assert.Equal("Ablage: C:\temp\Objekt {12}", New Global.quariRa.quariRa().ConvertRtfToText("Ablage: C:\temp\Objekt {12}").TrimEnd())
    End Sub
End Class
