' Eine Satzart der Heizkosten-Schnittstelle (eine Zeile aus HKSatzArt) mit ihren Feldern aus HKSatzaufbau, nach HKSFeldId
' geordnet (Feld-Id n steht an der Stelle n - 1). lstKeyFieldIDs hält die Feld-Ids von Kunden-, Anlage- und Abnehmernummer,
' -1 für eine, die die Satzart nicht hat. Die Richtung (Senden/Empfangen) wählt der Aufrufer schon mit der Satzart.
Public Class clsHKSatzart

    Public Class SatzFeld
        Public PosBeginn As Integer
        Public Laenge As Integer
        Public ZeichenFormatID As Integer
        Public Auffuellzeichen As String
        Public FixerText As String
        Public ReserveFeld As Boolean
        Public HVW10DbFeldName As String
    End Class

    Public varSatzArtFelder As SatzFeld()
    Public lstKeyFieldIDs As List(Of Integer)

    Public Sub New(satzArt As DataRow, satzFelder As DataTable, sendenEmpfangenKz As Integer)
        Dim Zahl = Function(wert As Object) If(IsDBNull(wert), 0, CInt(wert))
        lstKeyFieldIDs = {"HKSAKeyKundenID", "HKSAKeyAnlageID", "HKSAKeyAbnehmerID"}.Select(Function(spalte) If(Zahl(satzArt(spalte)) > 0, Zahl(satzArt(spalte)), -1)).ToList
        varSatzArtFelder = satzFelder.Rows.Cast(Of DataRow).OrderBy(Function(f) Zahl(f("HKSFeldId"))).Select(Function(f) New SatzFeld With {
            .PosBeginn = Zahl(f("HKSZeichenposBeginn")), .Laenge = Zahl(f("HKSLen")), .ZeichenFormatID = Zahl(f("HKSFormat")),
            .Auffuellzeichen = f("HKSAuffuellzeichen") & "", .FixerText = f("HKSFixerText") & "",
            .ReserveFeld = Zahl(f("HKSReserveFeld")) <> 0, .HVW10DbFeldName = f("HKSDbSpaltenname") & ""}).ToArray
    End Sub
End Class
