' Period check, the selections of an object's VAT accounts, collective object and tax office, and the Kennzahlen of
' the FinanzOnline XML export.
Partial Public Class frmSteuer
    Inherits quariRa.hvwStandardForm

    ''' <summary>The period of the chosen list (per month, or from/to month for the annual return): sets VoranmVonDatum and VoranmBisDatum.</summary>
    Private Function EingabePrüfungen() As Boolean
        Dim jahr As Boolean = ListenArt = Art.JahreserklListendruck Or ListenArt = Art.JahreserklKontendetailListe
        Dim von As String = "01." & If(jahr, inpVonDatum.Text, inpPerDatum.Text)
        Dim bis As String = "01." & If(jahr, inpBisDatum.Text, inpPerDatum.Text)
        If Not (IsDate(von) And IsDate(bis)) OrElse CDate(von) > CDate(bis) Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine gültigen Datumsangaben gemacht.", ToolTipIcon.Error)
            Return False
        End If
        VoranmVonDatum = CDate(von)
        VoranmBisDatum = funktionen.dhLastDayinMonth(CDate(bis))
        Return True
    End Function

    ''' <summary>
    ''' An object of its own (sammel False) or the single objects of a collective object (sammel True, counted in
    ''' AnzObjekteImSammelObjekt); False when there is none.
    ''' </summary>
    Private Function InnerhalbSammelObjChkSelect(ByVal objNr As Integer, ByVal sammel As Boolean) As Boolean
        Oo2Data = Abfrage(KkCon, "SELECT * FROM ObjDaten WHERE " & If(sammel, "ObjSammelObjNr", "ObjNummer") & " = ? ORDER BY ObjNummer", objNr)
        If sammel Then AnzObjekteImSammelObjekt = Oo2Data.Rows.Count
        Return Oo2Data.Rows.Count > 0
    End Function

    ''' <summary>
    ''' The VAT accounts (KontoVoranmPos > 0) of the object, of all objects of the collective object or of the office
    ''' (object 0) with their balance S less H (KontoSaldo) in the period, closing bookings (BuArt 90) left out.
    ''' </summary>
    Private Sub ObjVoranmPosSelect(ByVal sammel As Boolean, ByVal kanzlei As Boolean, ByVal objNr As Integer, ByVal jahr As Integer)
        Dim buchungen As String = "ObjKanzleiBuchungen" & jahr.ToString("D4")
        KkData = Abfrage(KkCon, "SELECT KontoNr, KontoBezeichnung, KontoVoranmPos, SUM(BuBetrag * BuShVorzeichen * -1) AS KontoSaldo FROM " & buchungen &
                         " INNER JOIN ObjKanzleiKontenstamm ON " & buchungen & ".BuKontoNr = ObjKanzleiKontenstamm.KontoNr" &
                         " WHERE KontoJJ = ? AND KontoVoranmPos > 0 AND BuDatum BETWEEN ? AND ? AND BuArt <> '90' AND " &
                         If(sammel And Not kanzlei, "BuObjNr IN (SELECT ObjNummer FROM ObjDaten WHERE ObjSammelObjNr = ?)", "BuObjNr = ?") &
                         " GROUP BY KontoNr, KontoBezeichnung, KontoVoranmPos ORDER BY KontoVoranmPos, KontoNr",
                         jahr, VoranmVonDatum, VoranmBisDatum, If(kanzlei, 0, objNr))
    End Sub

    ''' <summary>The tax office's name and its address in one line, from the office master of the general database.</summary>
    Private Function FaTextErmitteln(ByVal faNr As Integer) As String()
        FaData = FaCon.abfrageAusführen("SELECT * FROM AllgFaDaten")
        For Each fa As DataRow In FaData.Select("FaNummer = " & faNr)
            Return {fa("FaName").ToString, Trim(fa("FaAnschrift") & ", " & fa("FaPlz") & " " & fa("FaOrt")).Trim(","c, " "c)}
        Next
        Return {"", ""}
    End Function

    Private Sub xmlexport2009()
        XmlKennzahlen(0, 1, 21, 11, 12, 15, 17, 18, 19, 16, 20, 22, 29, 25, 37, 52, 38, 56, 57, 48, 44, 32, 70, 71, 72, 73, 88, 76, 77,
                      60, 61, 83, 65, 66, 82, 87, 89, 64, 62, 63, 67, 90, 95)
    End Sub

    Private Sub xmlexport2016()
        XmlKennzahlen(0, 1, 21, 11, 12, 15, 17, 18, 19, 16, 20, 22, 29, 6, 37, 52, 7, 56, 57, 48, 44, 32, 70, 71, 72, 73, 8, 88, 76, 77,
                      60, 61, 83, 65, 66, 82, 87, 89, 64, 62, 63, 67, 90, 95)
    End Sub

    Private Sub xmlexport2021()
        XmlKennzahlen(0, 1, 21, 11, 12, 15, 17, 18, 19, 16, 20, 22, 29, 6, 37, 52, 7, 9, 56, 57, 48, 44, 32, 70, 71, 72, 73, 8, 88, 10, 76, 77,
                      60, 61, 83, 65, 66, 82, 87, 89, 64, 62, 63, 67, 90, 95)
    End Sub

    ''' <summary>
    ''' One element a Kennzahl of the form with an amount, in the form's order, after the declaration's head; the last
    ''' one's place in xmlausgabe closes the declaration (xmlausgabecounterbrak).
    ''' </summary>
    Private Sub XmlKennzahlen(ParamArray codes() As Integer)
        For Each code In codes
            If UstTab(code) = 0 Then Continue For
            xmlausgabecounter += 1
            xmlausgabe(xmlausgabecounter) = " <KZ" & code.ToString("000") & " type=""kz"">" & UstTab(code).ToString("0.00", Globalization.CultureInfo.InvariantCulture) &
                                           "</KZ" & code.ToString("000") & ">" & vbCrLf
        Next
        xmlausgabecounterbrak(xmlanzahlerklaerungen) = xmlausgabecounter
    End Sub

End Class
