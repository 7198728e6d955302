' Prepares the data for printing payment notices for units of a property. It builds three tables
' (upper section, charge lines, lower section), loads numbered settings from the client database
' and fills the text array OUT from the translation table. Each call to
' ErstelleVorschreibungsTexte adds one upper and one lower row for a unit and its BN, with
' recipient data, texts split at '#', a payment reference and a QR image path. ErstelleQrCode must
' follow for the same unit and BN, because it uses the QR creator kept from that call, and the
' caller supplies the total amount. The tables keep growing across calls until DeleteVoZeilen
' removes rows for a unit and print index.
Imports JetOleDb
Imports hvwDBCon
Imports quariRa
Imports hvwZwInfo
Imports hvwAllgError
Imports combit.ListLabel24
Imports hvwMahnDruck
Imports GlobaleProperties
Imports prileVex
Imports hvwQrCodeGenerator

''' <summary>
''' Holds three report tables that are shared across all calls and filled incrementally. It also
''' holds the loaded settings and the translation texts in OUT.
''' </summary>
Public Class VorschreibungsVerständigung

    ''' <summary>
    ''' Upper section of each notice: one row per ErstelleVorschreibungsTexte call, keyed by ObjBe
    ''' and DruckIndex.
    ''' </summary>
    Private _tabelleOben As DataTable
    ''' <summary>
    ''' Charge lines; rows come from ErstelleVorschreibungszeile, whose value columns are not filled
    ''' in this class.
    ''' </summary>
    Private _tabelleVorschreibungen As DataTable
    ''' <summary>
    ''' Lower section: one row per successful call, with the second text part, extra texts and the
    ''' payment line.
    ''' </summary>
    Private _tabelleUnten As DataTable
    Private _info As hvwZwInfo.hvwZwInfo
    Private _allgError As hvwAllgError.hvwAllgError
    Private _einstellungen As VorschreibungsEinstellungen

    ''' <summary>
    ''' Translation texts indexed by the row and column numbers stored in the translation table.
    ''' Only column 0 is read in this class (rows 1, 2, 12 to 16, 18 to 29, 39 and 41); entries that
    ''' were never loaded stay Nothing and print as empty text.
    ''' </summary>
    Public OUT(100, 20) As String

    Public Property LlTabelleOben() As DataTable
        Get
            Return _tabelleOben
        End Get
        Set(ByVal value As DataTable)
            _tabelleOben = value

        End Set
    End Property

    Public Property LlTabelleVorschreibungen() As DataTable
        Get
            Return _tabelleVorschreibungen
        End Get
        Set(ByVal value As DataTable)
            _tabelleVorschreibungen = value
        End Set
    End Property

    Public Property LlTabelleUnten() As DataTable
        Get
            Return _tabelleUnten
        End Get
        Set(ByVal value As DataTable)
            _tabelleUnten = value
        End Set
    End Property

    ''' <summary>
    ''' Lets a caller replace the settings loaded in the constructor, for example to set
    ''' KeinVertretenDurch, which LadeEinstellungen never loads.
    ''' </summary>
    Public Property Einstllellungen() As VorschreibungsEinstellungen
        Get
            Return _einstellungen
        End Get
        Set(ByVal value As VorschreibungsEinstellungen)
            _einstellungen = value
        End Set
    End Property

    ''' <summary>
    ''' Set by ErstelleVorschreibungsTexte for the unit and BN processed last and reset at the start
    ''' of each such call, so ErstelleQrCode never sees the creator of an earlier BN.
    ''' </summary>
    Private Property qr() As QrCodeCreator


    ''' <summary>
    ''' The order matters: the tables must exist before rows are added, and the settings and texts
    ''' are loaded once here for language "A". Later calls read these values but never reload them.
    ''' </summary>
    Public Sub New(ByVal info As hvwZwInfo.hvwZwInfo)
        _info = info
        _allgError = info.AllgError
        BuildTabelle()
        LadeEinstellungen()
        ÜbersetzungsTabelleLaden("A")
    End Sub

    Private Sub BuildTabelle()
        ' A failure is reported and swallowed, so a table whose build failed stays Nothing and
        ' later row creation on it fails.
        Try
            BuildTabelleOben()
            BuildTabelleVorschreibungen()
            BuildTabelleUnten()
        Catch ex As Exception
            _allgError.ProgrammName = "VorschreibungsVerständigung, in BuildTabelle"
            _allgError.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub BuildTabelleOben()
        LlTabelleOben = New DataTable
        LlTabelleOben.TableName = "Oben"
        LlTabelleOben.Columns.Add("ObjBe")
        LlTabelleOben.Columns.Add("DruckIndex")
        LlTabelleOben.Columns.Add("Überschrift")
        LlTabelleOben.Columns.Add("VertretenDurch")
        LlTabelleOben.Columns.Add("ObjNr")
        LlTabelleOben.Columns.Add("ObjAdresse")
        LlTabelleOben.Columns.Add("Anrede")
        ' Typed Boolean because it receives allgFunc.KeinNameNachAnrede; every column added
        ' without a type is a string column, so HatVersandAdresse stores 0 and 1 as text.
        LlTabelleOben.Columns.Add(New DataColumn("KeinNameNachAnrede", Type.GetType("System.Boolean")))
        LlTabelleOben.Columns.Add("AnredeKurz")
        LlTabelleOben.Columns.Add("Name")
        LlTabelleOben.Columns.Add("UID")
        LlTabelleOben.Columns.Add("BeArt")
        LlTabelleOben.Columns.Add("BeAnschrift")
        LlTabelleOben.Columns.Add("TextTeil1")
        LlTabelleOben.Columns.Add("ReNr")
        LlTabelleOben.Columns.Add("Blocküberschrift")
        LlTabelleOben.Columns.Add("FürText")
        LlTabelleOben.Columns.Add("VersandName")
        LlTabelleOben.Columns.Add("VersandAnschrift")
        LlTabelleOben.Columns.Add("VersandAnrede")
        LlTabelleOben.Columns.Add("VersandAnredeKurz")
        LlTabelleOben.Columns.Add("HatVersandAdresse")
        LlTabelleOben.Columns.Add("Zahlungsref")
        LlTabelleOben.Columns.Add("QrBildPfad")

        ' Further columns are appended here by quariRa.AddObjReDatenFelderToLlTable after the
        ' fixed ones.
        Dim aafunk As New quariRa.quariRa
        aafunk.AddObjReDatenFelderToLlTable(LlTabelleOben)

    End Sub

    Private Sub BuildTabelleVorschreibungen()
        LlTabelleVorschreibungen = New DataTable
        LlTabelleVorschreibungen.TableName = "Vorschreibungen"
        LlTabelleVorschreibungen.Columns.Add("DruckIndex")
        LlTabelleVorschreibungen.Columns.Add("ObjBe")
        LlTabelleVorschreibungen.Columns.Add("Entgelt")
        LlTabelleVorschreibungen.Columns.Add("Netto")
        LlTabelleVorschreibungen.Columns.Add("Mwst")
        LlTabelleVorschreibungen.Columns.Add("MwstBetrag")
        LlTabelleVorschreibungen.Columns.Add("Brutto")
        LlTabelleVorschreibungen.Columns.Add("SchlBez")
        LlTabelleVorschreibungen.Columns.Add("Schlüssel")

        ' The Üb columns hold captions from OUT, set per row by ErstelleVorschreibungszeile.
        LlTabelleVorschreibungen.Columns.Add("ÜbEntgelt")
        LlTabelleVorschreibungen.Columns.Add("ÜbNetto")
        LlTabelleVorschreibungen.Columns.Add("ÜbMwst")
        LlTabelleVorschreibungen.Columns.Add("ÜbMwstBetrag")
        LlTabelleVorschreibungen.Columns.Add("ÜbBrutto")
        LlTabelleVorschreibungen.Columns.Add("ÜbSchlBez")
        LlTabelleVorschreibungen.Columns.Add("ÜbSchlüssel")
    End Sub

    Private Sub BuildTabelleUnten()
        LlTabelleUnten = New DataTable
        LlTabelleUnten.TableName = "Unten"
        LlTabelleUnten.Columns.Add("DruckIndex")
        LlTabelleUnten.Columns.Add("ObjBe")
        LlTabelleUnten.Columns.Add("TextTeil2")
        LlTabelleUnten.Columns.Add("Zahlungsref") 'NEU
    End Sub

    ''' <summary>
    ''' Die Einstellungen laden
    ''' </summary>
    Private Sub LadeEinstellungen()
        ' _einstellungen is replaced before the query, so on any failure or on an empty result
        ' every setting keeps its type default (False, 0 or Nothing).
        Try
            _einstellungen = New VorschreibungsEinstellungen

            Dim hvTable As DataTable

            Using dbcon As New hvwDBConNET
                dbcon.pfad = _info.HvDbPfadMand
                ' Only the numbered rows read below are fetched; a number missing from the table
                ' leaves its setting unchanged.
                hvTable = dbcon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 1 OR AllgEinstNr = 3 OR AllgEinstNr = 8 OR AllgEinstNr = 9 OR AllgEinstNr = 380 OR AllgEinstNr = 381 OR AllgEinstNr = 385 OR AllgEinstNr = 386 OR AllgEinstNr = 387 OR AllgEinstNr = 389 OR AllgEinstNr = 701")
            End Using
            If hvTable Is Nothing Then Exit Sub

            Dim daTableColumn(1) As DataColumn
            daTableColumn(0) = hvTable.Columns("AllgEinstNr")
            ' AllgEinstNr becomes the key so that Rows.Find can look up each setting by its
            ' number.
            hvTable.PrimaryKey = daTableColumn

            'find row...
            Dim foundRow As DataRow

            'Keine Adresse bei Objekt = 1
            foundRow = hvTable.Rows.Find(1)
            If Not foundRow Is Nothing Then
                ' The value is compared with 0 through late binding; any nonzero value turns the
                ' setting on. The same pattern is used for 3, 380, 386, 389 and 701.
                If foundRow("AllgEinstWert") = 0 Then
                    _einstellungen.KeineAdresse = False
                Else
                    _einstellungen.KeineAdresse = True
                End If
            End If
            'Keine Anrede bei Objekt = 3
            foundRow = hvTable.Rows.Find(3)
            If Not foundRow Is Nothing Then
                If foundRow("AllgEinstWert") = 0 Then
                    _einstellungen.KeineAnrede = False
                Else
                    _einstellungen.KeineAnrede = True
                End If
            End If
            'Versand auswertung
            foundRow = hvTable.Rows.Find(8)
            If Not foundRow Is Nothing Then
                ' Settings 8 and 9 are copied as integers without interpretation here.
                _einstellungen.AuswVersAdresse = foundRow("AllgEinstWert")
            End If

            'VERSTÄNDIGUNG zu VORSCHREIBUNG unterschiedlich
            foundRow = hvTable.Rows.Find(9)
            If Not foundRow Is Nothing Then
                _einstellungen.VerstAuswVorschrArt = foundRow("AllgEinstWert")
            End If

            'bei 380 steht ob die Vorschreibung zugeordnete Text Anziegen und Abfragen soll
            foundRow = hvTable.Rows.Find(380)
            If Not foundRow Is Nothing Then
                If foundRow("AllgEinstWert") = 0 Then
                    _einstellungen.TextZusatz = False
                Else
                    _einstellungen.TextZusatz = True
                End If
            End If


            'bei 381 steht ob die Betragseingabe eine Dauerrechnung vorschlagen soll
            foundRow = hvTable.Rows.Find(381)
            If Not foundRow Is Nothing Then
                ' Setting 381 is compared as text, so only "True" or "1" switches it on and any
                ' other value switches it off.
                If foundRow("AllgEinstWert") = "True" Or foundRow("AllgEinstWert") = "1" Then
                    _einstellungen.TextDauerrechnung = True
                Else
                    _einstellungen.TextDauerrechnung = False
                End If
            End If
            'bei 385 steht welcher Verständigungs-EDV Text (falls bel.) 
            foundRow = hvTable.Rows.Find(385)
            ' Starts empty so that a missing row 385 yields an empty text.
            _einstellungen.TextDauerrech = ""
            If Not foundRow Is Nothing Then
                _einstellungen.TextDauerrech = foundRow("AllgEinstWert")
            End If

            'bei 386 steht ob ein FreiText bei der Betragseingabe  zuklappt
            foundRow = hvTable.Rows.Find(386)
            If Not foundRow Is Nothing Then
                If foundRow("AllgEinstWert") = 0 Then
                    _einstellungen.FreiTextEDV = False
                Else
                    _einstellungen.FreiTextEDV = True
                End If
            End If
            'bei 387 steht welcher Verständigungs-EDV Text (falls bel.) 
            foundRow = hvTable.Rows.Find(387)
            _einstellungen.TextEDV = ""
            If Not foundRow Is Nothing Then
                If Not foundRow.IsNull("AllgEinstWert") Then
                    ' Trimmed because the text is used as stored; a null value keeps the empty
                    ' default.
                    _einstellungen.TextEDV = Trim(foundRow("AllgEinstWert")).ToString
                End If
            End If


            'bei 389 steht ob der QR-Code an der Verständigung angedruck werden soll    ' wenn iban  nicht gedruckt wird,kann auch kein Qr-Code gedruckt werden
            foundRow = hvTable.Rows.Find(389)
            ' Stays False if row 389 is missing or null, so no QR code is prepared in
            ' ErstelleVorschreibungsTexte.
            _einstellungen.QrCodeAndrucken = False
            If Not foundRow Is Nothing Then
                If Not foundRow.IsNull("AllgEinstWert") Then
                    If foundRow("AllgEinstWert") = 0 Then
                        _einstellungen.QrCodeAndrucken = False
                    Else
                        _einstellungen.QrCodeAndrucken = True
                    End If
                End If
            End If

            'bei 701 steht ob die IBAN gedruckt wird
            foundRow = hvTable.Rows.Find(701)
            If Not foundRow Is Nothing Then
                If foundRow("AllgEinstWert") = 0 Then
                    _einstellungen.IbanDrucken = False
                Else
                    _einstellungen.IbanDrucken = True
                End If
            End If

        Catch ex As Exception
            _allgError.ProgrammName = "frmVerständigung, in EinstellungLaden"
            _allgError.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Die Übersetzungstabelle für die Verständigung laden.
    ''' </summary>
    ''' <param name="swiftCode">Die Swift-Code der gewünschten Sprache.</param>
    Private Sub ÜbersetzungsTabelleLaden(ByVal swiftCode As String)
        Try
            ' SSp points at the column-index field of the current four-column group; it advances
            ' by 4 together with X.
            Dim SSp As Integer = 4

            Dim tabelleLaden As DataTable

            Using dbcon As New hvwDBConNET
                dbcon.pfad = _info.HvDbPfadAllg
                ' Single quotes in the language code are doubled so they cannot end the SQL
                ' literal.
                tabelleLaden = dbcon.abfrageAusführen("SELECT * FROM Uebersetzungstabelle WHERE Uebersetzungstabelle.TRFormularBezeichnung LIKE 'Verständigung A4' AND Uebersetzungstabelle.TRSprache LIKE '" & Replace(swiftCode, "'", "''") & "'")
            End Using

            ' With no translation row, OUT stays empty and every caption prints blank.
            If tabelleLaden.Rows.Count = 0 Then
                Exit Sub
            End If

            ' Only the first row is read. Its fields from index 3 on form groups of four: X is the
            ' OUT row, X+1 (SSp) the OUT column and X+3 (SSp+2) the text. For example, the group
            ' starting at 3 reads 3, 4 and 6, and the next one reads 7, 8 and 10.
            For X As Integer = 3 To tabelleLaden.Rows(0).ItemArray.Count - 1 Step 4

                'eine ziel zelle leer  ==> weiter
                If tabelleLaden.Rows(0).IsNull(SSp + 2) Then
                    SSp = SSp + 4
                    Continue For
                End If

                ' übersetzung aufteilen
                Select Case True

                    Case Not tabelleLaden.Rows(0).IsNull(X) And Not tabelleLaden.Rows(0).IsNull(SSp) ' spalte+zeile vorhanden
                        ' The stored numbers are used directly as array indexes. A value outside
                        ' 0..100 or 0..20 throws, and the Catch ends the loading, so later groups
                        ' stay unset.
                        OUT(tabelleLaden.Rows(0).Item(X), tabelleLaden.Rows(0).Item(SSp)) = tabelleLaden.Rows(0).Item(SSp + 2)

                End Select
                SSp = SSp + 4
            Next

        Catch ex As Exception
            _allgError.ProgrammName = "frmVerständigung, in ÜbersetzungstabelleLaden"
            _allgError.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Needs from beRow at least BeBeNr, BeObjNr, BnBnNr, BeTypus, BnVorschreibArtSymbol, the
    ''' address numbers and the unit address fields. It returns False without adding rows if the
    ''' text has more than one '#', and returns False after an exception; rows already added by then
    ''' stay in the tables.
    ''' </summary>
    Public Function ErstelleVorschreibungsTexte(ByVal objektZeile As DataRow, ByVal beRow As DataRow, ByVal druckIndex As Integer, ByVal perDatum As Date) As Boolean

        Try
            Dim beNr As Integer = beRow("BeBeNr")
            Dim objNr As Integer = beRow("BeObjNr")
            Dim bnNr As Integer = beRow("BnBnNr")


            Dim objektKontoBezeichnung As String = ""
            If Not objektZeile.IsNull("ObjMikoBezeich") Then objektKontoBezeichnung = objektZeile("ObjMikoBezeich").ToString

            ' Numbers are zero-padded to 5, 4 and 2 digits first, because CreateZahlungsreferenz
            ' cuts the BE number by position. Null IBAN or BIC values become empty text through
            ' ToString.
            Dim zahlungsReferenz As String = CreateZahlungsreferenz(Format(objNr, "00000"), Format(beNr, "0000"), Format(bnNr, "00"), objektZeile("ObjMiIBAN").ToString, objektZeile("ObjMiBIC").ToString, objektKontoBezeichnung)



            Dim allgFunc As New quariRa.quariRa
            allgFunc.init(_allgError, _info)

            '#############################################################################################################
            '  Verständigung oben
            '#############################################################################################################

            Dim newRowOben As DataRow
            newRowOben = _tabelleOben.NewRow

            ' Key of 5 plus 4 digits, for example object 12 and BE 3 give "000120003". The BN is
            ' not included, so all BNs of one unit share the key.
            newRowOben("ObjBe") = Format(beRow("BeObjNr"), "00000") & Format(beRow("BeBeNr"), "0000")
            newRowOben("Überschrift") = ""
            If Not _einstellungen.KeineAdresse Then newRowOben("Überschrift") = OUT(1, 0)
            newRowOben("VertretenDurch") = ""
            If Not _einstellungen.KeinVertretenDurch Then newRowOben("VertretenDurch") = OUT(2, 0) & ":"
            allgFunc.SetObjAnschrift(newRowOben, objektZeile, druckIndex, OUT(1, 0), OUT(41, 0), -1, "")  'Zeile 1 in Ob oder Verständigung
            newRowOben("ObjNr") = objNr

            '2. Auswerten des Textes für die Vorschreibung
            Dim auswText As String = "VerstA4Mieter"
            ' BeTypus 1 selects the owner text; every other value selects the tenant text.
            If beRow("BeTypus") = 1 Then
                auswText = "VerstA4Eigent"
            End If
            Dim auswTextArt As New quariRa.quariRa.AuswTextArt(_info.HvDbPfadMand, _allgError, auswText)
            ' The text before the first '#' goes to the upper section (TextTeil1) and the text
            ' after it goes to the lower section (TextTeil2).
            Dim StrText As String() = auswTextArt.DruckText(objNr, False).Split("#")
            If StrText.Length > 0 Then StrText(0) = StrText(0).Replace("BLOCKENDE", "")

            '3. Prüfen ob zu viele Rautezeichen gesetzt wurden
            If StrText.Count > 2 Then
                _info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden zu viele Rautezeichen im Verständigungstext angegeben." & vbCrLf & "Erlaubte Anzahl: 1" & vbCrLf & "Gefundene Rautezeichen: " & StrText.Count - 1, ToolTipIcon.Error)
                Return False
            End If

            'Setzen der Recnungsnummer in Feld Reng-Nr
            Dim renrObjNr As String = Format(objNr, "00000")
            Dim renrOffset As String = Space(2)
            Dim renrBeNr As String = Format(beNr, "0000")
            Dim renrBnNr As String = Format(bnNr, "00")
            ' Two spaces separate the parts, for example 12, 3 and 1 give "00012  0003  01".
            ' ErzeugeKundenDatenfeld relies on these spaces to find and drop the BN part.
            Dim reNummer As String = renrObjNr & renrOffset & renrBeNr & renrOffset & renrBnNr

            ' The period is appended as a two-digit month and two-digit year after one more space.
            ' The customer data field below uses reNummer without this suffix.
            newRowOben("ReNr") = reNummer & " " & Format(perDatum, "MM.yy")

            'Ersetzen der Platzhalter im Text
            'Obj.-Kontodaten
            Dim objektKontoDaten As String = objektZeile("ObjMiKontoNr") & " / " & objektZeile("ObjMikoBankltz")
            'Kundendatenfeld
            Dim ocrbFaktor As Double = ErstelleOCRBFaktor(perDatum)
            Dim kundenDatenFeld As String = ErzeugeKundenDatenfeld(reNummer, beRow("BnVorschreibArtSymbol"), ocrbFaktor)

            'Text Teil 1
            newRowOben("TextTeil1") = ErsetzePlatzhalter(StrText(0), objektKontoDaten, kundenDatenFeld)  'Obj/Be/Bn Feldbezeichnung ist nicht Verständigung Oben

            'UID-Nummer
            newRowOben("UID") = ""
            If Not beRow.IsNull("BnUID") Then newRowOben("UID") = beRow("BnUID")  'Verständigung Oben


            'VERSAND
            'Setzen des Defaultwertes
            newRowOben("VersandAnrede") = ""
            newRowOben("VersandAnredeKurz") = ""
            newRowOben("VersandName") = ""
            newRowOben("VersandAnschrift") = ""
            ' Shipping fields are reset for every row, so a unit without a shipping address prints
            ' none.
            newRowOben("HatVersandAdresse") = 0

            'Hat die BE eine Versandadresse mitgegeben?  'Verständigung Oben
            Dim versAdrNr As Integer = -1
            If Not beRow.IsNull("VersAdressNr") Then
                If beRow("VersAdressNr") > 0 Then
                    versAdrNr = beRow("VersAdressNr")

                    newRowOben("HatVersandAdresse") = 1
                    newRowOben("VersandAnrede") = allgFunc.AnredeBildenAdrNr(_info, versAdrNr, True)
                    ' Read directly after the long salutation is formed. The line further below
                    ' overwrites it with the value read after the recipient's salutation, so the
                    ' recipient's value is the one kept.
                    newRowOben("KeinNameNachAnrede") = allgFunc.KeinNameNachAnrede
                    newRowOben("VersandAnredeKurz") = allgFunc.AnredeBildenAdrNr(_info, versAdrNr, False)
                    newRowOben("VersandName") = allgFunc.getAdressName(versAdrNr, _info, True, False, False).Replace(vbCrLf, ", ")
                    newRowOben("VersandAnschrift") = allgFunc.getAdresse(versAdrNr, _info, False, False)
                End If
            End If
            'BE / BN 
            Dim adrNr As Integer = -1
            ' A missing address assignment uses 999999 and shows a message; the salutation and
            ' address are then formed for that number.
            If Not beRow.IsNull("AdressNr") Then
                adrNr = beRow("AdressNr")
            Else
                adrNr = 999999
                MsgBox("ACHTUNG: Für folgende Obj-/BE-/BN-Nummer wurde keine Zuordnung gefunden. Anschrift wird LEER ausgegeben:" & vbCrLf & vbCrLf & reNummer, vbExclamation + vbOKOnly, "Fehlende Adressen-Zuordnung")
            End If
            newRowOben("Anrede") = allgFunc.AnredeBildenAdrNr(_info, adrNr, True)
            newRowOben("KeinNameNachAnrede") = allgFunc.KeinNameNachAnrede
            newRowOben("AnredeKurz") = allgFunc.AnredeBildenAdrNr(_info, adrNr, False)

            'Name des Empfängers Verständigung Oben
            newRowOben("Name") = ""
            newRowOben("Name") = allgFunc.getAdressName(adrNr, _info, True, False, False).Replace(vbCrLf, ", ")

            'Die Adresse wird in einer And. Tabelle gesichert z.B. für Änderungen
            Dim beAnschrift As String = allgFunc.getAdresse(adrNr, _info, False, False)
            newRowOben("BeAnschrift") = beAnschrift

            'Die Art wird in den Zeilen 1 gesetzt, z.B: Eigentums-Wohnung, PKW, usw.
            Dim beArt As String = GetTextFürBestandseinheitsArt(beRow)
            Dim stTaBlTu As String = GetStiegeStockBlockTuer(beRow)
            ' The suffix from GetStiegeStockBlockTuer follows the street directly, for example
            ' "Street 1/A/2/3, Tür: 5, PLZ Ort". An unknown BeArt yields Nothing, which
            ' concatenates as empty text.
            newRowOben("BeArt") = beArt & " " & beRow("BeStrasse") & stTaBlTu & ", " & RTrim(beRow("BePlz")) & " " & beRow("BeOrt")

            'Für: Gebäude XXX
            newRowOben("Blocküberschrift") = OUT(1, 0) & " " & Format(perDatum, "MM.yyyy")

            'Wenn ein Empfänger vorhanden ist...
            If Trim(newRowOben("Name").ToString).Length > 0 Then

                newRowOben("FürText") = OUT(39, 0) & " " & newRowOben("Name")

            Else    'Kein Empfänger hinzugefügt = Text aus Stammdaten verwenden
                newRowOben("FürText") = OUT(39, 0) & " " & beRow("BnName")
                If Not beRow.IsNull("BnName2") Then
                    If RTrim(beRow("BnName2")) <> "" Then
                        newRowOben("FürText") += vbCrLf & OUT(39, 0) & " " & beRow("BnName2")
                    End If
                End If
            End If
            newRowOben("DruckIndex") = druckIndex

            'Zahlungsreferenz wird an dieser Stelle zwischen gespeichert
            newRowOben("Zahlungsref") = zahlungsReferenz

            Dim qrBildPfad As String = ""
            Dim zahlungsRef As String = ""
            newRowOben("QrBildPfad") = ""
            ' Cleared here so that an early exit or a failed QR setup leaves no creator from a
            ' previous call for ErstelleQrCode to use.
            Me.qr = Nothing

            ' Requires both a non-empty reference text and setting 389.
            If newRowOben("Zahlungsref").ToString.Length > 0 And _einstellungen.QrCodeAndrucken Then
                Try
                    zahlungsRef = newRowOben("Zahlungsref").ToString
                    ' Takes the text between "Zahlungsreferenz: " and "IBAN", so it depends on the
                    ' exact wording built in CreateZahlungsreferenz. If "IBAN" is not found,
                    ' Substring throws and the reference becomes empty, so no QR code is made.
                    zahlungsRef = zahlungsRef.Substring(zahlungsRef.IndexOf("Zahlungsreferenz: ") + "Zahlungsreferenz: ".Length)
                    zahlungsRef = zahlungsRef.Substring(0, zahlungsRef.IndexOf("IBAN"))
                    zahlungsRef = Trim(zahlungsRef)
                Catch ex As Exception
                    zahlungsRef = ""
                End Try

                If Trim(zahlungsRef).Length > 0 Then

                    ' Created with amount 0; the real amount is set later in ErstelleQrCode
                    ' through BetragAsText.
                    Me.qr = New QrCodeCreator(objektZeile, 0D, zahlungsRef)
                    If qr.Iban IsNot Nothing AndAlso qr.Iban.Length > 0 Then
                        qrBildPfad = qr.GetQrBildPfad
                        ' The path is stored only when the creator reports an IBAN; "_Code" is
                        ' removed from the path before storing it.
                        newRowOben("QrBildPfad") = qrBildPfad.Replace("_Code", "")
                    End If
                End If
            End If

            ' The upper row is added before the lower row is built, so an exception after this
            ' point leaves an upper row without a matching lower row.
            _tabelleOben.Rows.Add(newRowOben)

            '#############################################################################################################
            '  Tabelle für Verständigung unten
            '#############################################################################################################

            Dim rowUnten As DataRow
            rowUnten = _tabelleUnten.NewRow

            'Hinzufügen des Textes für die Verständigung unten
            rowUnten("TextTeil2") = ""
            ' The lower text exists only when the text contained a '#'.
            If StrText.Length > 1 Then
                StrText(1) = StrText(1).Replace("BLOCKENDE", "")
                rowUnten("TextTeil2") = ErsetzePlatzhalter(StrText(1), objektKontoDaten, kundenDatenFeld)
            End If

            'Als 2. Möglichkeit werden die Texte aus der Be- zugeordneten BN-Zuordnungen geholt *** Verständigung unten
            Dim zusatzTexte As Dictionary(Of Integer, String) = allgFunc.GetZusatzTexteFürBn(_info.HvDbPfadMand, objNr, beNr, bnNr, True)

            ' Each extra text for this unit and BN is appended with line breaks before and after
            ' it.
            For Each itemText As String In zusatzTexte.Values
                rowUnten("TextTeil2") += vbCrLf & itemText & vbCrLf
            Next

            rowUnten("DruckIndex") = druckIndex
            rowUnten("ObjBe") = Format(beRow("BeObjNr"), "00000") & Format(beRow("BeBeNr"), "0000")

            'Einfgen der Kontoverbindung des Obj/Be/Bn zur Tabelle     ' Verständigung Unten
            rowUnten("Zahlungsref") = ""
            ' BnVorschreibArtSymbol 4 always gets the fixed direct-debit notice, even when setting
            ' 701 is off. Other symbols show the payment reference only when setting 701 is on,
            ' and an empty field otherwise.
            If _einstellungen.IbanDrucken And beRow("BnVorschreibArtSymbol") <> 4 Then
                rowUnten("Zahlungsref") = zahlungsReferenz
            ElseIf beRow("BnVorschreibArtSymbol") = 4 Then
                rowUnten("Zahlungsref") = "Bitte n i c h t einzahlen - der Betrag wird von Ihrem Konto eingezogen."
            End If

            _tabelleUnten.Rows.Add(rowUnten)

            Return True

        Catch ex As Exception
            ' The label names another method, but the handling is the same: the error is reported
            ' and False is returned.
            _allgError.ProgrammName = "VorschreibungsVerständigung, in CreateZahlungsreferenz"
            _allgError.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Clears only the last matching row in each table, which belongs to the BN added last.
    ''' ObjBe contains no BN number, so several BNs of one unit share the key.
    ''' </summary>
    Private Sub RemoveQrCodePath(ByVal beRow As DataRow)
        Try
            ' Builds the same 9-digit unit key as ObjBe in ErstelleVorschreibungsTexte.
            Dim objBe As String = Format(beRow("BeObjNr"), "00000") & Format(beRow("BeBeNr"), "0000")
            Dim zeilen As DataRow() = _tabelleOben.Select("ObjBe = '" & objBe & "'")
            ' Clears the QR path in the upper row and the payment line in the lower row, so
            ' neither the code nor the reference prints for a zero or negative total.
            If zeilen.Length > 0 Then zeilen(zeilen.Length - 1)("QrBildPfad") = ""
            zeilen = _tabelleUnten.Select("ObjBe = '" & objBe & "'")
            If zeilen.Length > 0 Then zeilen(zeilen.Length - 1)("Zahlungsref") = ""
        Catch ex As Exception
            _allgError.ProgrammName = "VorschreibungsVerständigung, in RemoveQrCodePath"
            _allgError.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Call right after ErstelleVorschreibungsTexte for the same unit and BN with that BN's gross
    ''' total. A total of zero or less with a beRow removes the QR path and payment line. Otherwise,
    ''' without a kept creator nothing happens.
    ''' </summary>
    Public Sub ErstelleQrCode(ByVal bnMwstGesamtVoSumme As Decimal, ByVal beRow As DataRow)
        Try

            If bnMwstGesamtVoSumme <= 0 And beRow IsNot Nothing Then
                RemoveQrCodePath(beRow)
                Exit Sub
            ElseIf qr Is Nothing Then
                Exit Sub
            End If

            If qr IsNot Nothing Then
                If qr.Iban IsNot Nothing AndAlso qr.Iban.Length > 0 And bnMwstGesamtVoSumme <> 0 Then
                    ' The culture-formatted decimal gets a dot as separator, for example 123,45
                    ' becomes "EUR123.45".
                    qr.BetragAsText = "EUR" & bnMwstGesamtVoSumme.ToString.Replace(",", ".")

                    ' On failure the QR path is cleared in the last row of the whole upper table,
                    ' which is the row added by the call that created qr.
                    If Not qr.WarQRErstellungErfolgreich(_info.HvDbPfadTemplate & "\Templates\zahlenMitCode_Rahmen_skaliert.png", True) Then
                        Dim zeilen As DataRow() = _tabelleOben.Select()
                        If zeilen.Length > 0 Then zeilen(zeilen.Length - 1)("QrBildPfad") = ""
                    End If
                End If
            End If

        Catch ex As Exception
            _allgError.ProgrammName = "VorschreibungsVerständigung, in ErstelleQrCode"
            _allgError.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' DruckIndex is a text column, hence the quotes. Upper and lower rows of the unit are
    ''' removed only for the given print index.
    ''' </summary>
    Public Sub DeleteVoZeilen(ByVal objBe As String, ByVal druckIndex As String)
        ' Select returns an array, so the rows can be deleted while looping. Rows added in this
        ' session and never accepted are removed from the table at once.
        For Each row As DataRow In _tabelleOben.Select("ObjBe = '" & objBe & "' AND DruckIndex = '" & druckIndex & "'", "")
            row.Delete()
        Next
        For Each row As DataRow In _tabelleUnten.Select("ObjBe = '" & objBe & "' AND DruckIndex = '" & druckIndex & "'", "")
            row.Delete()
        Next
    End Sub

#Region "Funktionen"

    ''' <summary>
    ''' Liefert einen String mit den Werten von Block/Stiege/Stock/Tür
    ''' </summary>
    ''' <param name="beRow"></param>
    ''' <returns></returns>
    Private Function GetStiegeStockBlockTuer(ByVal beRow As DataRow) As String
        Try
            Dim BSB As String = ""
            Dim TuerNr As String = ""
            With beRow
                ' Block, staircase and floor are each appended with a trailing slash; empty and
                ' null values are skipped.
                If Not IsDBNull(.Item("BeBlock")) Then
                    If .Item("BeBlock") <> "" Then
                        BSB &= RTrim(.Item("BeBlock")) & "/"
                    End If
                End If

                If Not IsDBNull(.Item("BeStiege")) Then
                    If .Item("BeStiege") <> "" Then
                        BSB &= RTrim(.Item("BeStiege")) & "/"
                    End If
                End If

                If Not IsDBNull(.Item("BeStock")) Then
                    If .Item("BeStock") <> "" Then
                        BSB &= RTrim(.Item("BeStock")) & "/"
                    End If
                End If

                If Not IsDBNull(.Item("BeTuerNr")) Then
                    If .Item("BeTuerNr") <> "" Then
                        ' The door number gets ", Tür: " after the other parts, or " , Tür: " when
                        ' there are none.
                        If BSB.Length > 0 Then
                            TuerNr &= ", Tür: " & RTrim(.Item("BeTuerNr"))
                        Else
                            TuerNr &= " , Tür: " & RTrim(.Item("BeTuerNr"))
                        End If
                    End If
                End If
                ' For example block "A", staircase "2" and floor "3" give "A/2/3/", then "/A/2/3",
                ' and door 5 adds ", Tür: 5". With no values at all the result is empty.
                If BSB.Length > 0 And Not BSB.StartsWith("/") Then BSB = "/" & BSB
                If BSB.EndsWith("/") Then BSB = BSB.Substring(0, BSB.Length - 1)

            End With
            Return BSB & TuerNr
        Catch ex As Exception
            _allgError.ProgrammName = "VorschreibungsVerständigung, in GetStiegeStockBlockTuer"
            _allgError.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    Private Function GetTextFürBestandseinheitsArt(ByVal beRow As DataRow) As String

        Try

            Dim bestandeinheitsArt As String = ""

            ' Maps BeArt 0 to 3 onto OUT rows 20 to 23, 4 onto row 29, and 5 to 9 onto rows 24 to
            ' 28; any other value returns Nothing.
            Select Case beRow("BeArt")
                Case 0 ' Wohnung
                    bestandeinheitsArt = OUT(20, 0)
                Case 1 ' Geschäftslokal
                    bestandeinheitsArt = OUT(21, 0)
                Case 2 ' Garage
                    bestandeinheitsArt = OUT(22, 0)
                Case 3 ' PKW Abstellpatz
                    bestandeinheitsArt = OUT(23, 0)
                Case 4 ' Interne Verrechnung
                    bestandeinheitsArt = OUT(29, 0)
                Case 5 ' Hobbyraum
                    bestandeinheitsArt = OUT(24, 0)
                Case 6 ' Draußenabstellplatz
                    bestandeinheitsArt = OUT(25, 0)
                Case 7 ' Alle Räder ohne Wahl
                    bestandeinheitsArt = OUT(26, 0)
                Case 8 ' Sonstiges
                    bestandeinheitsArt = OUT(27, 0)
                Case 9 ' Schlüssel
                    bestandeinheitsArt = OUT(28, 0)
                Case Else
                    bestandeinheitsArt = Nothing

            End Select

            Return bestandeinheitsArt

        Catch ex As Exception
            _allgError.ProgrammName = "VorschreibungsVerständigung, in GetTextFürBestandseinheitsArt"
            _allgError.VbStandardFehler(ex)
            Return ""
        End Try

    End Function

    Private Function BildeObjektAnschrift(ByVal objektZeile As DataRow) As String

        Try
            Dim anschrift As String = ""

            If Not IsDBNull(objektZeile("Objrename")) Then
                ' In Visual Basic a comparison with Nothing treats Nothing as empty text, so
                ' blank-only values are skipped.
                If RTrim(objektZeile("Objrename")) <> Nothing Then
                    anschrift += objektZeile("Objrename")
                End If
            End If

            If Not IsDBNull(objektZeile("Objrestr")) Then
                If RTrim(objektZeile("Objrestr")) <> Nothing Then
                    anschrift += IIf(anschrift = "", "", vbCrLf) & objektZeile("Objrestr")
                End If
            End If

            If Not IsDBNull(objektZeile("Objreort")) Then
                If RTrim(objektZeile("Objreort")) <> Nothing Then
                    ' The postal code is added only together with a non-empty town, and this line
                    ' always starts with a line break, even when name and street are empty.
                    anschrift += vbCrLf & objektZeile("ObjRepost") & " " & objektZeile("Objreort")
                End If
            End If


            If Not IsDBNull(objektZeile("ObjUID")) Then
                If RTrim(objektZeile("ObjUID")) <> Nothing Then
                    ' The UID line uses the caption in OUT row 41.
                    anschrift += vbCrLf & OUT(41, 0) & ": " & objektZeile("ObjUID")
                End If
            End If

            Return anschrift

        Catch ex As Exception
            _allgError.ProgrammName = "VorschreibungsVerständigung, in BildeObjektAnschrift"
            _allgError.VbStandardFehler(ex)
            Return ""
        End Try

    End Function

    Private Function ErsetzePlatzhalter(ByVal ausDemText As String, ByVal objektKontoDaten As String, ByVal kundenDatenFeld As String) As String

        Try
            Dim datenText As String = ausDemText

            ' Every occurrence of each placeholder is replaced; text without placeholders is
            ' returned unchanged.
            datenText = datenText.Replace("<KUNDENDATENFELD>", kundenDatenFeld)
            datenText = datenText.Replace("<KONTODATEN>", objektKontoDaten)

            Return datenText

        Catch ex As Exception
            _allgError.ProgrammName = "VorschreibungsVerständigung, in ErsetzePlatzhalter"
            _allgError.VbStandardFehler(ex)
            ' On an error the original text is returned, so the placeholders stay visible.
            Return ausDemText
        End Try
    End Function

    Private Function ErstelleOCRBFaktor(ByVal perDatum As Date) As Double

        Try
            Dim JahrZValue As String = Format(perDatum, "yy")
            ' The strings are converted to numbers through late binding. For example year field 24
            ' and month field 3 give 124, then 118, then 118 * 12 + 3 - 1058 = 361. That is
            ' reduced to 291, and then to 291 Mod 100 + 10 = 101.
            If JahrZValue < 31 Then JahrZValue = JahrZValue + 100 ' ab 2000
            JahrZValue = JahrZValue - 6 ' (2004 + 11 = Zahl ZValue)
            'Monat berechnen
            Dim MonatZValue As String = Format(perDatum, "MM")

            Dim ZValue As Double
            ZValue = (JahrZValue * 12) + MonatZValue - 1058

            'ACHTUNG AB 14.09.2001 MUSS 89 WEGGELASSEN WERDEN UND 99 = 1111
            If ZValue > 89 Then
                ZValue = ZValue - 70
            End If
            If ZValue > 99 Then
                ZValue = (ZValue Mod 100) + 10
            End If

            Return ZValue

        Catch ex As Exception
            _allgError.ProgrammName = "VorschreibungsVerständigung, in ErstelleOCRBFaktor"
            _allgError.VbStandardFehler(ex)
            Return 0.0
        End Try
    End Function

    Private Function ErzeugeKundenDatenfeld(ByVal edvNrFeld As String, ByVal vorschreibArtSymbol As Integer, ByVal ocrbFaktor As Double) As String

        Try
            ' Reversing, cutting at the first space and reversing back removes the last
            ' space-separated part, which is the BN. For example "00012  0003  01" becomes "00012
            ' 0003 ", and without spaces "000120003".
            Dim ergebnis As String = StrReverse(edvNrFeld)
            ergebnis = Mid(ergebnis, InStr(ergebnis, " ") + 1)
            ergebnis = StrReverse(ergebnis)
            ergebnis = Replace(ergebnis, " ", "", 1, -1)
            Dim beNr As String = Mid(ergebnis, 6, 4)
            ' One leading zero of the 4-digit BE part is removed, for example "000120003" becomes
            ' "00012003".
            If beNr.Substring(0, 1) = "0" Then
                beNr = Mid(beNr, 2)
                ergebnis = Mid(ergebnis, 1, 5) & beNr & Mid(ergebnis, 10)
            End If

            ' An 11-character result gets only a leading "0", and the prefix chosen by the symbol
            ' is not applied.
            If ergebnis.Length = 11 Then
                Return "0" & ergebnis
            End If

            Select Case True
                ' Symbols 2 and 4 get "00", for example "0000012003". Every other symbol gets the
                ' OCRB factor in front, for example 101 gives "10100012003".
                Case vorschreibArtSymbol = 2 Or vorschreibArtSymbol = 4
                    ergebnis = "00" & ergebnis
                Case Else
                    ergebnis = ocrbFaktor & ergebnis
            End Select
            Return ergebnis

        Catch ex As Exception
            _allgError.ProgrammName = "VorschreibungsVerständigung, in ErstelleOCRBFaktor"
            _allgError.VbStandardFehler(ex)
            Return ""
        End Try

    End Function

    Private Function CreateZahlungsreferenz(ByVal objNr As String, ByVal beNr As String, ByVal bnNr As String, ByVal objektIban As String, ByVal objektBicCode As String, ByVal ktoBezeichnung As String) As String
        Try

            ' The account name is cut to 33 characters before the label is added.
            If ktoBezeichnung.Length > 33 Then ktoBezeichnung = ktoBezeichnung.Substring(0, 33)
            ktoBezeichnung = "EmpfängerIn: " & ktoBezeichnung

            Dim telebankingErlagscheinKto As String = "Für Telebanking:   " & ktoBezeichnung & vbCrLf
            Dim telebankingErlagscheinOhneKto As String = "Für Telebanking:" & vbCrLf
            ' Drops the first digit of the 4-digit BE number unless it is above 999. For example
            ' "00012", "0003" and "01" give "000001200301", while BE "1234" gives "0000012123401".
            Dim refNr As String = "00" & objNr & beNr.Substring(1, 3) & bnNr
            If Convert.ToInt32(beNr) > 999 Then
                refNr = "00" & objNr & beNr & bnNr
            End If
            ' The labels "Zahlungsreferenz: " and "IBAN" are searched for in
            ' ErstelleVorschreibungsTexte to extract the reference for the QR code, so their
            ' wording must stay as it is.
            telebankingErlagscheinOhneKto &= "Zahlungsreferenz: " & refNr & "    " & "IBAN: " & objektIban & "    " & "BIC: " & objektBicCode 'Erlagschein ohne Kontonr.

            Return telebankingErlagscheinOhneKto

        Catch ex As Exception
            _allgError.ProgrammName = "VorschreibungsVerständigung, in CreateZahlungsreferenz"
            _allgError.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns a new row that is not yet added to the charge table, with only the caption columns
    ''' filled from OUT. The caller fills the values and adds the row; Nothing is returned on error.
    ''' </summary>
    Public Function ErstelleVorschreibungszeile() As DataRow
        Try
            'Zeile für die im Hauptformular angezeigte Vorschreibung erstellen
            'Frame mit Vorschreibungsdaten füllen (neue zeilen mit den Werten füllen)
            Dim newRowVo As DataRow
            newRowVo = _tabelleVorschreibungen.NewRow

            'FRAME ' Verständigung
            newRowVo("ÜbEntgelt") = OUT(12, 0)
            newRowVo("ÜbNetto") = OUT(13, 0)
            newRowVo("ÜbBrutto") = OUT(16, 0)
            newRowVo("ÜbMwst") = OUT(14, 0)    '"USt %:"
            newRowVo("ÜbMwstBetrag") = OUT(15, 0) '"USt Betrag:"
            newRowVo("ÜbSchlBez") = OUT(18, 0)
            newRowVo("ÜbSchlüssel") = OUT(19, 0)

            Return newRowVo

        Catch ex As Exception
            _allgError.ProgrammName = "VorschreibungsVerständigung, in ErstelleVorschreibungszeile"
            _allgError.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Filled by LadeEinstellungen from the numbered settings; KeinVertretenDurch is not loaded
    ''' there and stays False unless a caller sets it.
    ''' </summary>
    Public Class VorschreibungsEinstellungen

        Public Property KeineAdresse As Boolean
        Public Property KeineAnrede As Boolean
        Public Property AuswVersAdresse As Integer
        Public Property VerstAuswVorschrArt As Integer
        Public Property TextZusatz As Boolean
        Public Property TextDauerrechnung As Boolean
        Public Property TextDauerrech As String
        Public Property FreiTextEDV As Boolean
        Public Property TextEDV As String
        Public Property IbanDrucken As Boolean
        Public Property QrCodeAndrucken As Boolean
        Public Property KeinVertretenDurch As Boolean


    End Class

End Class
