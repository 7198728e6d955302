Imports hvwDBCon

' Briefkopf der Druckstücke (Verständigungen, Abrechnungen, Stammblatt): Anschrift des Objekts in der
' Druckzeile, Anschrift des Mandanten und Firmenlogo als Variablen für List & Label.
Partial Public Class quariRa

    ''' <summary>Die Spalten, die SetObjAnschrift füllt.</summary>
    Public Sub AddObjReDatenFelderToLlTable(ByVal tabelle As DataTable)
        For Each spalte In {"Überschrift", "ObjAdresse", "ObjReName", "ObjReStr", "ObjRePost", "ObjReOrt", "ObjUid"}
            If Not tabelle.Columns.Contains(spalte) Then tabelle.Columns.Add(spalte)
        Next
    End Sub

    ''' <summary>
    ''' Überschrift und Rechnungsanschrift des Objekts (ObjRe…, die UID mit uidText davor) in die Spalten
    ''' der Druckzeile, die sie hat; adrNr ab 0 ersetzt die Objektanschrift durch diese Adresse, zusatz
    ''' wird als letzte Zeile angefügt.
    ''' </summary>
    Public Sub SetObjAnschrift(ByVal zeile As DataRow, ByVal objZeile As DataRow, ByVal druckIndex As Integer, ByVal überschrift As String,
                               Optional ByVal uidText As String = "UID", Optional ByVal adrNr As Integer = -1, Optional ByVal zusatz As String = "")
        Dim feld = Function(spalte As String) If(objZeile.Table.Columns.Contains(spalte), Trim(objZeile(spalte).ToString), "")
        Dim zeilen As New List(Of String) From {feld("ObjReName"), feld("ObjReStr"), Trim(feld("ObjRePost") & " " & feld("ObjReOrt"))}
        If feld("ObjUID") <> "" Then zeilen.Add(uidText & ": " & feld("ObjUID"))
        Dim adresse As String = If(adrNr >= 0, getAnschriftMehrzeilig(adrNr, Info), String.Join(vbNewLine, zeilen.Where(Function(z) z <> "")))
        If zusatz <> "" Then adresse &= vbNewLine & zusatz
        Dim werte As New Dictionary(Of String, Object) From {{"Überschrift", überschrift}, {"ObjAdresse", adresse}, {"ObjReName", feld("ObjReName")},
            {"ObjReStr", feld("ObjReStr")}, {"ObjRePost", feld("ObjRePost")}, {"ObjReOrt", feld("ObjReOrt")}, {"ObjUid", feld("ObjUID")},
            {"DruckIndex", druckIndex}, {"ID", druckIndex}}
        For Each wert In werte
            If zeile.Table.Columns.Contains(wert.Key) Then zeile(wert.Key) = wert.Value
        Next
    End Sub

    ''' <summary>
    ''' Absender: Name und Anschrift des Mandanten (aus mandData, sonst AllgMandDaten), davor vertretenDurch,
    ''' danach textZusatz; mehrzeilig oder einzeilig, leer mit keineAdresse. Die Lage (mm) und der Briefkopf
    ''' (-1: keiner) gehen als Variablen mit.
    ''' </summary>
    Public Sub ErstelleMandantenAnschrift(ByVal info As hvwZwInfo.hvwZwInfo, ByVal vertretenDurch As String, ByVal mandData As DataTable, ByVal textZusatz As String,
                                          ByVal keineAdresse As Boolean, ByVal einzeilig As Boolean, ByVal posX As Double, ByVal posY As Double, ByVal briefKopfId As Integer)
        If mandData Is Nothing Then mandData = MandSelect(info)
        Dim m As DataRow = mandData.Rows(0)
        Dim zeilen = {vertretenDurch, m("MandName").ToString, m("MandName2").ToString, m("MandName3").ToString, m("MandAnschrift").ToString, textZusatz}
        Dim anschrift As String = If(keineAdresse, "", String.Join(If(einzeilig, ", ", vbNewLine), zeilen.Select(Function(z) Trim(z)).Where(Function(z) z <> "")))
        With info.ListLabel.Variables
            .Add("MandantenAnschrift", anschrift)
            .Add("MandantenAnschriftX", posX)
            .Add("MandantenAnschriftY", posY)
            .Add("BriefkopfID", briefKopfId)
        End With
    End Sub

    ''' <summary>Briefkopf-ID (Firmenlogos) je Objektnummer des Mandanten; 0 ist der allgemeine Briefkopf.</summary>
    Public Function ErstelleObjektBriefkopfDictionary(ByVal info As hvwZwInfo.hvwZwInfo) As Dictionary(Of Integer, String)
        Dim briefköpfe As New Dictionary(Of Integer, String)
        For Each logo As DataRow In Firmenlogos(info)
            briefköpfe(CInt(logo("BriefKopfObjNr"))) = logo("BriefKopfID").ToString
        Next
        Return briefköpfe
    End Function

    ''' <summary>Das Bild des Briefkopfs für das Objekt (sonst der allgemeine) als Variable Firmenlogo; leer ohne Logo.</summary>
    Public Sub SetFirmenLogo(ByVal info As hvwZwInfo.hvwZwInfo, ByVal briefKopfDict As Dictionary(Of Integer, String), ByVal mitFirmenLogo As Boolean, ByVal objNr As Integer)
        Dim id As String = Nothing
        If mitFirmenLogo AndAlso briefKopfDict IsNot Nothing AndAlso Not briefKopfDict.TryGetValue(objNr, id) Then briefKopfDict.TryGetValue(0, id)
        Dim logo = Firmenlogos(info).FirstOrDefault(Function(r) r("BriefKopfID").ToString = id)
        info.ListLabel.Variables.Add("Firmenlogo", If(logo Is Nothing, "", logo("BriefKopfBildFullPfad").ToString))
    End Sub

    Private Function Firmenlogos(ByVal info As hvwZwInfo.hvwZwInfo) As IEnumerable(Of DataRow)
        Using db As New hvwDBConNET With {.pfad = info.HvDbPfadMand}
            Dim logos As DataTable = db.abfrageAusführen("SELECT * FROM Firmenlogos")
            If logos Is Nothing Then Return {}
            Return logos.Rows.Cast(Of DataRow).Where(Function(r) CInt(r("BriefKopfMandNr")) = info.MandantNummer).ToList()
        End Using
    End Function
End Class
