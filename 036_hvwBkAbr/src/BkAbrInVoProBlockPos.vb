''' <summary>
''' Die Ergebnisse der BK-Einzelabrechnung (AbrArt 10) je Einheit und Block als neue Vorschreibung für die Verständigung: der
''' Empfängerposten des Blocks (BkBlockUebPosten, dem Objekt zugeordnet), das Ergebnis mit umgedrehtem Vorzeichen und der
''' Ust-Satz des Postens für den Bestandnehmer. Blöcke ohne Empfängerposten gehen nicht in die Vorschreibung.
''' </summary>
Public Class BkAbrInVoProBlockPos
    Private ReadOnly Auswahl As AuswahlObjBeBn.Auswahl
    Private ReadOnly BkJahr As Integer
    Private ReadOnly db As New hvwDBCon.hvwDBConNET
    Private ReadOnly BkBlöcke As DataTable

    Public ErrorString As String = ""
    Public PostenNummer As Integer
    Public NeuerVorschreibungsBetrag As Decimal
    Public VorschreibungsMwstProzent As Integer

    Public Sub New(auswahl As AuswahlObjBeBn.Auswahl, info As hvwZwInfo.hvwZwInfo, jahr As Integer)
        Me.Auswahl = auswahl
        BkJahr = jahr
        db.pfad = info.HvDbPfadMand
        BkBlöcke = db.abfrageAusführen("SELECT * FROM AbrPosBkBlöcke WHERE BkBlockUebPosten > 0")
    End Sub

    ''' <summary>
    ''' Die Summen je Objekt, Einheit und Block des Jahres in der Auswahl. Instandhaltungsblöcke (BkBlockArt 1) nur mit
    ''' negativeInstandhaltung und dann nur, wenn ihr Ergebnis negativ ist.
    ''' </summary>
    Public Function GetAbrechnugsSummenProBlockposition(negativeInstandhaltung As Boolean) As DataTable
        Auswahl.SelectKlausel = "SELECT E.AbrObjNr, E.AbrHeBeNr, E.AbrPos, E.AbrArt, E.AbrJahr, SUM(E.AbrErgBetrag) AS SumAbrErgBetrag FROM AbrErgebnisse AS E WHERE"
        Auswahl.ZusatzParameter = "GROUP BY E.AbrObjNr, E.AbrHeBeNr, E.AbrPos, E.AbrArt, E.AbrJahr"
        Auswahl.OrderParamter = "ORDER BY E.AbrObjNr, E.AbrHeBeNr, E.AbrPos"
        Dim summen As DataTable = Auswahl.getTable()
        Dim ergebnis As DataTable = summen.Clone
        For Each zeile As DataRow In summen.Select("AbrArt = " & CInt(AbrArt.BkEinzel) & " AND AbrJahr = " & BkJahr)
            Dim block As DataRow() = BkBlöcke.Select("BkBlockPos = " & zeile("AbrPos"))
            If block.Length = 0 Then Continue For
            If Nz(block(0)("BkBlockArt")) = EBkBlockArt.NegKostenBeteiligung AndAlso (Not negativeInstandhaltung OrElse zeile("SumAbrErgBetrag") > 0) Then Continue For
            ergebnis.ImportRow(zeile)
        Next
        Return ergebnis
    End Function

    ''' <summary>
    ''' Bestimmt Empfängerposten, Betrag und Ust-Satz für eine Summenzeile; ErrorString nennt, was fehlt (der Posten im Objekt
    ''' oder der Be-/Bn-Stamm).
    ''' </summary>
    Public Sub AbrVerarbeitungProBlock(abrZeile As DataRow, jahr As Integer)
        ErrorString = ""
        NeuerVorschreibungsBetrag = 0
        PostenNummer = BkBlöcke.Select("BkBlockPos = " & abrZeile("AbrPos"))(0)("BkBlockUebPosten")
        If Abfragen(db, "SELECT ObjPoNr FROM ObjEntgPoDaten WHERE ObjPoNr = ? AND ObjPoObjNr = ?", PostenNummer, abrZeile("AbrObjNr")).Rows.Count = 0 Then
            ErrorString = "Obj-Nr: " & abrZeile("AbrObjNr") & vbCrLf & "Im Objekt ist für die Blockposition " & abrZeile("AbrPos") & " kein Abrechnungsergebnis-Empfängerposten (" & PostenNummer & ") definiert."
            Exit Sub
        End If
        Dim bn As DataTable = Abfragen(db, "SELECT BnMwstProzent FROM BestandseinheitsDaten INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr)" &
                                       " AND (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) WHERE BeObjNr = ? AND BeBeNr = ?",
                                       abrZeile("AbrObjNr"), abrZeile("AbrHeBeNr"))
        If bn.Rows.Count = 0 Then
            ErrorString = "Obj-/Be-Nr: " & abrZeile("AbrObjNr") & " " & abrZeile("AbrHeBeNr") & vbCrLf & "Zu Abrechnungsergebnis der oben angezeigten Obj-/Be-Nr fehlt Be-/Bn-Stamm."
            Exit Sub
        End If
        NeuerVorschreibungsBetrag = -abrZeile("SumAbrErgBetrag")
        ' Ergebnisse des Jahres 2001 stehen in Schilling.
        If jahr = 2001 Then NeuerVorschreibungsBetrag = Math.Round(NeuerVorschreibungsBetrag / 13.7603D, 2)
        Dim bnProzent As Integer = Nz(bn.Rows(0)("BnMwstProzent"))
        Dim posten As DataTable = Abfragen(db, "SELECT PoMwstProz FROM AllgPostenDaten WHERE PoNr = ?", PostenNummer)
        VorschreibungsMwstProzent = If(posten.Rows.Count = 0, bnProzent, Nz(posten.Rows(0)("PoMwstProz")))
        Select Case VorschreibungsMwstProzent
            Case EMwstkennzeichen.MwstOption_20_Na_ZUWEISEN_Oder_ZuweisenNa : VorschreibungsMwstProzent = If(bnProzent = 0, 0, 20)
            Case EMwstkennzeichen.MwstOption_19_Na_ZUWEISEN_Oder_ZuweisenNa : VorschreibungsMwstProzent = If(bnProzent = 0, 0, 19)
            Case EMwstkennzeichen.MwstOption_20_Oder_ZuweisenNa, EMwstkennzeichen.MwstOption_19_Oder_ZuweisenNa : VorschreibungsMwstProzent = bnProzent
        End Select
    End Sub
End Class
