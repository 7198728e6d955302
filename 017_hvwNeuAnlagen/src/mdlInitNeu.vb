''' <summary>
''' Prüft, ob eine neu einzugebende Nummer schon im Stamm steht, und bildet die Zeile eines neuen Kunden.
''' </summary>
Public Module mdlInitNeu

    Public Function BeExistsAlready(ByVal dtStammData As DataTable, ByVal ObjNr As Integer, ByVal BeNr As Integer) As Boolean
        If IsNothing(dtStammData) Then Return False
        Return dtStammData.AsEnumerable().Any(Function(r) CInt(r("BeObjNr")) = ObjNr And CInt(r("BeBeNr")) = BeNr)
    End Function

    Public Function HeExistsAlready(ByVal dtStammData As DataTable, ByVal ObjNr As Integer, ByVal HeNr As Integer) As Boolean
        If IsNothing(dtStammData) Then Return False
        Return dtStammData.AsEnumerable().Any(Function(r) CInt(r("HeObjNr")) = ObjNr And CInt(r("HeHeNr")) = HeNr)
    End Function

    ' Debitoren (AdArtCode 1) und Kreditoren (AdArtCode 2) stehen beide in AdDaten.
    Public Function KundeExistsAlready(ByVal dtStammData As DataTable, ByVal KundenNr As Decimal, ByVal Art As frmBaseNeuAnlage.StammKz) As Boolean
        If IsNothing(dtStammData) Then Return False
        Dim ArtCode As Integer = IIf(Art = frmBaseNeuAnlage.StammKz.Debitor, 1, 2)
        Return dtStammData.AsEnumerable().Any(Function(r) CDec(r("AdNr")) = KundenNr And CInt(r("AdArtCode")) = ArtCode)
    End Function

    ' Der neue Kunde übernimmt Name und Anschrift seiner Adresse; seine Zahlenfelder beginnen mit 0, so zeigen die
    ' Auswahlfelder des Stamms ihren ersten Eintrag.
    Public Function InitKunde(ByVal Data As DataTable, ByVal KundenNr As Decimal, ByVal ArtCode As Integer, ByVal AdrRow As DataRow) As DataRow
        Dim KundeRow As DataRow = Data.NewRow
        For Each Spalte As DataColumn In Data.Columns
            If Spalte.DataType IsNot GetType(String) And Spalte.DataType IsNot GetType(Date) Then KundeRow(Spalte) = 0
        Next
        KundeRow("AdNr") = KundenNr
        KundeRow("AdArtCode") = ArtCode
        KundeRow("AdrNr") = AdrRow("ADRNummer")
        KundeRow("AdName") = AdrRow("ADRName")
        KundeRow("AdName2") = AdrRow("ADRName2")
        KundeRow("AdAnschrift") = AdrRow("ADRStrasse")
        KundeRow("AdPlz") = AdrRow("ADRPLZ")
        KundeRow("AdOrt") = AdrRow("ADROrt")
        Return KundeRow
    End Function

End Module
