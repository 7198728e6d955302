Imports hvwAdressStamm

''' <summary>
''' Legt für einen Stammsatz eine Adresse im Adressstamm an oder bearbeitet sie, weist eine vorhandene zu und
''' übernimmt die Adresse in die Stammtabellen.
''' </summary>
Public Module mdlNeueAdresse

    ' Die Anschrift der Bestandseinheit (Spalten Anschrift, Ort, Plz, Nation, Tuer, Stiege, Stock, Block) geht an das
    ' Formular; False, wenn keine übergeben wurde.
    Private Function AnschriftÜbergeben(ByVal frm As Object, ByVal dtAnschrift As DataTable) As Boolean
        If IsNothing(dtAnschrift) OrElse dtAnschrift.Rows.Count = 0 Then Return False
        With dtAnschrift.Rows(0)
            frm.strStrasse = .Item("Anschrift").ToString
            frm.strOrt = .Item("Ort").ToString
            frm.intPlz = CInt(Val(.Item("Plz").ToString))
            frm.strTuerNr = .Item("Tuer").ToString
            frm.strStiege = .Item("Stiege").ToString
            frm.strStock = .Item("Stock").ToString
            frm.strBlock = .Item("Block").ToString
        End With
        Return True
    End Function

    ''' <summary>
    ''' bNeu legt eine neue Adresse an, sonst wird die Adresse AdrNr bearbeitet. Gibt die Zeile der Adresse zurück,
    ''' Nothing bei Abbruch.
    ''' </summary>
    Public Function NeueAdresseAnlegen(ByVal nf As hvwZwInfo.hvwZwInfo, ByVal dtAnschrift As DataTable, ByVal Kz As frmBaseNeuAnlage.StammKz, ByVal bNeu As Boolean, ByVal bVersandAdresse As Boolean, ByVal AdrNr As Integer) As DataRow
        Using frm As New frmAdressStamm
            frm.init(nf)
            frm.bNeuAnlage = bNeu
            frm.bNeueAdrAnlegen = bNeu
            frm.bEditMode = Not bNeu
            frm.intEditAdrNr = AdrNr
            ' Eine Versandadresse hängt nicht an der Anschrift der Bestandseinheit.
            If Not bVersandAdresse AndAlso AnschriftÜbergeben(frm, dtAnschrift) Then
                frm.strNation = dtAnschrift.Rows(0).Item("Nation").ToString
                frm.bBnLock = True
            End If
            frm.ShowDialog()
            Return frm.dtReturnAdressRow
        End Using
    End Function

    ''' <summary>
    ''' Wählt eine vorhandene Adresse (oder legt dort eine neue an); Nothing, wenn keine gewählt wurde.
    ''' </summary>
    Public Function VorhandeneAdresseZuweisen(ByVal nf As hvwZwInfo.hvwZwInfo, ByVal dtAnschrift As DataTable, ByVal bVersandAdresse As Boolean) As DataRow
        Using frm As New frmAuswahlNeu
            frm.init(nf)
            frm.bVersandAuswahl = bVersandAdresse
            AnschriftÜbergeben(frm, dtAnschrift)
            frm.ShowDialog()
            If frm.ausgewählteObjNummer < 0 Then Return Nothing
            Dim dt As DataTable = New hvwAdressObjekt(nf, frm.ausgewählteObjNummer).ReturnAdressTable(True)
            If IsNothing(dt) OrElse dt.Rows.Count = 0 Then Return Nothing
            Return dt.Rows(0)
        End Using
    End Function

    ''' <summary>
    ''' Übernimmt die Adresse AdrNr in die Stammsätze der Art Kz, die sie verwenden (bei einer Versandadresse in
    ''' deren Versandanschrift), und liest den Adressstamm des Objekts neu.
    ''' </summary>
    Public Sub StammTabellenAbgleich(ByVal objAdresse As hvwAdressObjekt, ByVal AdrNr As Integer, ByVal Kz As frmBaseNeuAnlage.StammKz, ByVal bNeueAnlegen As Boolean, ByVal bVersandAdresse As Boolean, ByVal BisherigeAdrNr As Integer)
        If IsNothing(objAdresse) Then Exit Sub
        objAdresse.globalAdrNr = AdrNr
        objAdresse.bVersanAdr = bVersandAdresse
        objAdresse.bNeuAnlage = bNeueAnlegen
        objAdresse.bBearbeiten = False
        objAdresse.bDelete = False
        Select Case Kz
            Case frmBaseNeuAnlage.StammKz.Bn, frmBaseNeuAnlage.StammKz.BnStamm
                objAdresse.StammKz = hvwAdressObjekt.StammArt.BN
            Case frmBaseNeuAnlage.StammKz.Debitor
                objAdresse.StammKz = hvwAdressObjekt.StammArt.Deb
            Case frmBaseNeuAnlage.StammKz.Kreditor
                objAdresse.StammKz = hvwAdressObjekt.StammArt.Kred
            Case frmBaseNeuAnlage.StammKz.He
                objAdresse.StammKz = hvwAdressObjekt.StammArt.HE
            Case frmBaseNeuAnlage.StammKz.SubBn
                objAdresse.StammKz = hvwAdressObjekt.StammArt.SubBn
            Case Else
                objAdresse.StammKz = hvwAdressObjekt.StammArt.NichtAngegeben
        End Select
        objAdresse.RefreshDataTable()
    End Sub

End Module
