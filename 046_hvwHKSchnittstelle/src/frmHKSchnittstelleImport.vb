Public Class frmHKSchnittstelleImport
    Inherits quariRa.hvwStandardForm

#Region "Datenbankobjekte"
    ''' <summary>
    ''' Journal table, rebuilt by BuildTabelle at the start of each print run; DruckerDatensatz
    ''' appends one row per updated charge, and the report binds to it as "HKImportJournal".
    ''' </summary>
    Private ÜbergabeTabelle As DataTable

    ''' <summary>
    ''' Client header row from funktionen.MandSelect, read only for the report variables in
    ''' DruckVerarbeitung.
    ''' </summary>
    Private MaData As DataTable
    Private MaCon As New hvwDBCon.hvwDBConNET
    '** Objekte für die Verarbeitung des HK-Sets
    Private HkSatzArtData As DataTable
    ''' <summary>
    ''' Record type row and its field layout, read from the general database by SetSatzArtObject;
    ''' SatzartSelect also reuses HkSatzArtData for the combo list.
    ''' </summary>
    Private HkSatzArtCon As New hvwDBCon.hvwDBConNET
    Private HkSatzFeldData As DataTable
    Private HkSatzFeldCon As New hvwDBCon.hvwDBConNET
    Private BeAuswData As DataTable
    ''' <summary>
    ''' Result of the last GetObjPoNr query; SetVoPoMwstProz reads its first row, so it only fits
    ''' the object and position kind looked up just before.
    ''' </summary>
    Private OoData As DataTable
    Private OoCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Tenants found for the current import line; BnSelect replaces it on every line, and booking
    ''' and VAT logic use only its first row.
    ''' </summary>
    Private BnData As DataTable
    Private BnCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Charge rows found by VoUpdate; a row is only changed when exactly one matches.
    ''' </summary>
    Private VoData As DataTable
    Private VoCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Provider rows in the same order as the cmbHzLieferanten items, so a combo index is also a
    ''' row index here.
    ''' </summary>
    Private HzLieferData As DataTable
    Private HzLieferCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Read and written only by SetErstAnlageKz.
    ''' </summary>
    Private ObjHzLieferData As DataTable
    Private ObjHzLieferCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Conversion rows of the chosen provider, split by UmschluesselSelect into the plus and minus
    ''' lists.
    ''' </summary>
    Private HkUmschluesselData As DataTable
    Private HkUmschluesselCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Holds settings row 404 of the client database, which stores the import folder.
    ''' </summary>
    Private AeData As DataTable
    Private AeCon As New hvwDBCon.hvwDBConNET

    Private DbTablesData() As DataTable
    Private DbTablesCons() As hvwDBCon.hvwDBConNET
    '#################################
    Private HeizungsPoNr As Int32
    Private HeizungsPoMwstProz As Int32
    Private WarmwasserPoNr As Int32
    Private WarmwasserPoMwstProz As Int32
    ''' <summary>
    ''' HKFFAHvNr of the chosen provider; it filters record types, conversion rows and the record
    ''' type lookup in SetSatzArtObject.
    ''' </summary>
    Private HzLieferantenID As Int32
    ''' <summary>
    ''' HKSANr of the chosen record type, taken from lstCurrentSatzart at the combo index.
    ''' </summary>
    Private HkSatzArtID As Int32
    ''' <summary>
    ''' Layout built afresh by SetSatzArtObject at each Empfangen; its field positions are used
    ''' minus one as zero-based Substring starts.
    ''' </summary>
    Private HkSatzArt As clsHKSatzart
    ''' <summary>
    ''' Date limits used in the charge, object position and supplier queries; a charge created by
    ''' VoUpdate starts at VerarbeitungsStart.
    ''' </summary>
    Private VerarbeitungsStart As DateTime = #1/1/2017#
    Private VerarbeitungsEnde As DateTime = #12/31/2099#
    ''' <summary>
    ''' Filled by UmschluesselSelect; the index of a character within its list becomes the last
    ''' digit of an amount in BetragUmsetzen.
    ''' </summary>
    Private lstUmschlusselPlus As List(Of String)
    Private lstUmschlusselMinus As List(Of String)
    ''' <summary>
    ''' Holds the folder, ending in a backslash, after AeSelect or the folder dialog, and the full
    ''' file path once DruckVerarbeitung has set it; Empfangen needs the file form.
    ''' </summary>
    Private strImportDatei As String
    ''' <summary>
    ''' HKSANr values kept at the same index as the items of cmbHKSatzart.
    ''' </summary>
    Private lstCurrentSatzart As List(Of Int32)
    ''' <summary>
    ''' Created by VoUpdate only when a charge must be added; closed at the end of TextVerarbeitung
    ''' and when the form closes.
    ''' </summary>
    Private VoUpdater As quariRa.hvwAllgVoFunktionen
    ''' <summary>
    ''' Sign flag for amounts that end in a digit; ista lines set it, and BetragUmsetzen negates
    ''' such amounts while it is True.
    ''' </summary>
    Private bIstGuthaben As Boolean = False
    ''' <summary>
    ''' Reset to 0 at the start of each DruckVerarbeitung run.
    ''' </summary>
    Private intFehlerNummer As Integer = 0
#End Region

    ''' <summary>
    ''' Direction of a record type; SatzartSelect compares the chosen value with HKSASendRecieve,
    ''' and this form always sets Empfangen.
    ''' </summary>
    Enum SendenEmpfangenKz
        Senden = 1
        Empfangen = 2
        Beidseitig = 3
    End Enum

    ''' <summary>
    ''' Running ID of journal rows; BuildTabelle does not reset it, so IDs keep counting across runs
    ''' in the same form instance.
    ''' </summary>
    Private curZeilenNr As Integer
    Private varSendenEmpfangenKz As SendenEmpfangenKz

    ''' <summary>
    ''' Sets database paths, the import folder and the provider list, in an order the later steps
    ''' depend on.
    ''' </summary>
    Private Sub frmHKSchnittstelleImport_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            '****** Die einzelnen Datenbankinstanzen mit den notwendigen Datenbankpfaden versorgen
            MaCon.pfad = Info.HvDbPfadMand
            OoCon.pfad = Info.HvDbPfadMand
            ObjHzLieferCon.pfad = Info.HvDbPfadMand
            AeCon.pfad = Info.HvDbPfadMand
            BnCon.pfad = Info.HvDbPfadMand
            VoCon.pfad = Info.HvDbPfadMand

            ' Provider, record type, layout and conversion tables come from the general database.
            HkSatzArtCon.pfad = Info.HvDbPfadAllg
            HkSatzFeldCon.pfad = Info.HvDbPfadAllg
            HzLieferCon.pfad = Info.HvDbPfadAllg
            HkUmschluesselCon.pfad = Info.HvDbPfadAllg

            ToolBar.Visible = False

            ' Must be set before HzLieferSelect, because selecting the first provider there
            ' triggers SatzartSelect, which filters by this value.
            varSendenEmpfangenKz = SendenEmpfangenKz.Empfangen

            ' AeSelect sets strImportDatei to the folder; the file list is only loaded when that
            ' folder exists.
            AeSelect()
            If strImportDatei.Length > 0 And System.IO.Directory.Exists(strImportDatei) Then LadeBuDateien()

            '************ Wenn der Mandantenbezogene Pfad schon gesetzt ist, einmal die benötigten Daten neu auslesen
            HzLieferSelect()


            '************ Wenn derzeit nur Leserechte vorhanden sind, alle Felder/ Panels auf .Enabled=False setzen
            If Info.Zugriffsrecht.Heizkosten = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                ' With read access only, the form is disabled and both the folder dialog and
                ' printing are blocked.
                funktionen.nurLesen(Me)
                cmdFileDialog.Enabled = False
                DruckStarten.Enabled = False
            End If


            FormGeladen = True

        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closes every connection the form opened, and the charge helper if a run left it open.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.FormClosed
        MaCon.schließen()
        OoCon.schließen()
        ObjHzLieferCon.schließen()
        AeCon.schließen()
        BnCon.schließen()
        VoCon.schließen()

        HkSatzArtCon.schließen()
        HkSatzFeldCon.schließen()
        HzLieferCon.schließen()
        HkUmschluesselCon.schließen()

        If Not IsNothing(VoUpdater) Then
            VoUpdater.CloseVoFunc()
            VoUpdater = Nothing
        End If
    End Sub

    Private Sub cmbHzLieferanten_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbHzLieferanten.SelectedIndexChanged
        Try
            ' The index is -1 while the list is empty, for example after Items.Clear.
            If cmbHzLieferanten.SelectedIndex < 0 Then Exit Sub
            ' The provider ID is the HKFFAHvNr of the HzLieferData row at the list position,
            ' since HzLieferSelect fills the list from HzLieferData in the same order.
            HzLieferantenID = CInt(HzLieferData.Rows(cmbHzLieferanten.SelectedIndex)("HKFFAHvNr"))
            ' Refills the record types of this provider and selects the first, which in turn sets
            ' HkSatzArtID.
            SatzartSelect()
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in cmbHzLieferanten.SelectedIndexChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmbHKSatzart_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbHKSatzart.SelectedIndexChanged
        Try
            ' Index -1 occurs when SatzartSelect clears the list.
            If cmbHKSatzart.SelectedIndex < 0 Then Exit Sub
            HkSatzArtID = lstCurrentSatzart(cmbHKSatzart.SelectedIndex)
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in cmbHKSatzart.SelectedIndexChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick another import folder and relists its text files; a blank path keeps the
    ''' previous folder.
    ''' </summary>
    Private Sub cmdFileDialog_Click(sender As Object, e As System.EventArgs) Handles cmdFileDialog.Click
        Try
            FolderBrowserDialog.ShowNewFolderButton = False
            FolderBrowserDialog.ShowDialog()
            If Trim(FolderBrowserDialog.SelectedPath) <> "" Then
                ' The trailing backslash is needed because DruckVerarbeitung appends the file name
                ' straight to this folder text.
                strImportDatei = FolderBrowserDialog.SelectedPath & "\"
                lblBasisverzeichnis.Text = strImportDatei
                LadeBuDateien()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in cmdFileDialog.Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the layout for the chosen provider and record type, then routes the file to customer
    ''' matching or to booking; it needs strImportDatei to name an existing file.
    ''' </summary>
    Private Sub Empfangen()
        Try
            HkSatzArt = SetSatzArtObject()

            ' Nothing comes back when the record type row is not unique for this provider or
            ' loading failed, so no file is read.
            If IsNothing(HkSatzArt) Then Exit Sub

            '*************** Ohne vorhandene Importdatei ist keine Weiterverarbeitung möglich
            If Not System.IO.File.Exists(strImportDatei) Then
                Exit Sub
            End If

            ' The second record type (index 1) of techem and minol is read as a customer file;
            ' provider names are compared in lower case, so any capitalization of these names
            ' matches.
            If cmbHzLieferanten.SelectedItem.ToString.ToLower = "techem" And cmbHKSatzart.SelectedIndex = 1 Then
                TechemKundenAbgleich()
                Exit Sub
            End If
            If cmbHzLieferanten.SelectedItem.ToString.ToLower = "minol" And cmbHKSatzart.SelectedIndex = 1 Then
                MinolKundenAbgleich()
                Exit Sub
            End If

            TextVerarbeitung()
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in Empfangen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes customer key fields from each file line into the tenants of one object by position:
    ''' line n goes to the n-th tenant current today, ordered by unit and tenant number. The loop
    ''' ends once lines outnumber tenants, and extra tenants stay unchanged.
    ''' </summary>
    Private Sub TechemKundenAbgleich()
        Dim BOData As String = ""
        Dim KundenNr As String
        Dim RZNr As String
        Dim MieteEigentum As String
        Dim Ordnungsbegriff As String
        Dim KundenOrdnungsbegriff As String
        Dim lngZeile As Integer = -1

        Try
            '*************** Jetzt die "Ausgaben"-Datei öffnen
            For Each line As String In System.IO.File.ReadLines(strImportDatei, System.Text.Encoding.Default)
                ' Start positions are zero-based, so a start of 1 skips the first character of the
                ' line; a line too short for a field yields an empty field.
                KundenNr = GetTextFromPosition(line, 1, 7)
                RZNr = GetTextFromPosition(line, 8, 2)
                MieteEigentum = GetTextFromPosition(line, 10, 1)
                Ordnungsbegriff = GetTextFromPosition(line, 11, 13)
                KundenOrdnungsbegriff = GetTextFromPosition(line, 24, 20)

                '*************** Nur zur Sicherheit und vermutlich bei allen LieferantenSets gleich, aber mit ganz großem Risiko:
                '*************** Ich gehe davon aus, dass die Kundendatei nur ein einziges Objekt betrifft.
                If BOData.Length = 0 Then
                    ' The object number comes from characters 5 to 8 of Ordnungsbegriff on the
                    ' first line only; Val turns for example "0123" into 123.
                    BOData = Ordnungsbegriff.Substring(4, 4)
                    ' Selects tenants of that object whose stay covers today, or whose move-out
                    ' equals the fixed date in the query with a move-in no later than today.
                    BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & Val(BOData) & " AND (" & "(DATEVALUE('" & Now.ToShortDateString & "') BETWEEN BnBezugsDatum AND BnAuszugsDatum)" & " " & " OR (" & "BnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "') AND BnBezugsDatum <= DATEVALUE('" & Now.ToShortDateString & "')))" & " " & " ORDER BY BnObjNr, BnBeNr, BnBnNr")
                End If

                ' Counts lines from 0 so that it matches the row index of BnData.
                lngZeile += 1

                '*************** Holen wir uns schon einmal alle Bestandnehmer eines Objektes in ein DataTable
                '*************** Hier werden jetzt sämtliche Änderungen oder Ergänzungen, z.B. MwSt.-Prozent zum Bestandnehmer abgedeckt
                '*************** Es können manuell noch alle an diesem Objekt verrechneten Bestandnehmer überschrieben werden

                If lngZeile > BnData.Rows.Count - 1 Or BnData.Rows.Count = 0 Then Exit For
                '*************** Jetzt die Satzdaten schreiben, die wichtig sind
                BnData.Rows(lngZeile)("BnHKKundenNr") = KundenNr
                BnData.Rows(lngZeile)("BnHKTechemRechenzentrumsnummer") = RZNr
                BnData.Rows(lngZeile)("BnHKTechemMieteEigentum") = MieteEigentum
                BnData.Rows(lngZeile)("BnHKTechemOrdnungsbegriff") = Ordnungsbegriff
                BnData.Rows(lngZeile)("BnHKTechemKundenOrdnungsbegriff") = KundenOrdnungsbegriff
                ' Each row is saved right after it is filled, so lines already handled stay saved
                ' if a later line raises an error.
                BindingContext(BnData).EndCurrentEdit()
                BnCon.update()
                ' Keeps the form responsive while many rows are saved one by one.
                System.Windows.Forms.Application.DoEvents()
            Next
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in TechemKundenAbgleich"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same positional matching as TechemKundenAbgleich, but storing customer, installation and
    ''' consumer numbers.
    ''' </summary>
    Private Sub MinolKundenAbgleich()
        Dim BOData As String = ""
        Dim KundenNr As String
        Dim AnlageNr As String
        Dim AbnehmerNr As String
        Dim lngZeile As Integer = -1

        Try
            For Each line As String In System.IO.File.ReadLines(strImportDatei, System.Text.Encoding.Default)
                KundenNr = GetTextFromPosition(line, 1, 7)
                AnlageNr = GetTextFromPosition(line, 11, 13)
                AbnehmerNr = GetTextFromPosition(line, 24, 20)

                '*************** Nur zur Sicherheit und vermutlich bei allen LieferantenSets gleich, aber mit ganz großem Risiko:
                '*************** Ich gehe davon aus, dass die Kundendatei nur ein einziges Objekt betrifft.
                If BOData.Length = 0 Then
                    ' The object number comes from characters 3 to 9 of the installation number,
                    ' trimmed; for "XX0001234ABCD" that is "0001234", which Val reads as 1234.
                    BOData = Trim(AnlageNr.Substring(2, 7))
                    BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & Val(BOData) & " AND (" & "(DATEVALUE('" & Now.ToShortDateString & "') BETWEEN BnBezugsDatum AND BnAuszugsDatum)" & " " & " OR (" & "BnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "') AND BnBezugsDatum <= DATEVALUE('" & Now.ToShortDateString & "')))" & " " & " ORDER BY BnObjNr, BnBeNr, BnBnNr")
                    '*************** Holen wir uns schon einmal alle Bestandnehmer eines Objektes in ein DataTable
                    '*************** Hier werden jetzt sämtliche Änderungen oder Ergänzungen, z.B. MwSt.-Prozent zum Bestandnehmer abgedeckt
                    '*************** Es können manuell noch alle an diesem Objekt verrechneten Bestandnehmer überschrieben werden
                End If

                lngZeile += 1
                ' Stops when the file has more lines than the object has current tenants, or when
                ' there are none.
                If lngZeile > BnData.Rows.Count - 1 Or BnData.Rows.Count = 0 Then Exit For
                '*************** Jetzt die Satzdaten schreiben, die wichtig sind
                BnData.Rows(lngZeile)("BnHKKundenNr") = KundenNr
                BnData.Rows(lngZeile)("BnHKAnlageNr") = AnlageNr
                BnData.Rows(lngZeile)("BnHKAbnehmerNr") = AbnehmerNr
                BindingContext(BnData).EndCurrentEdit()
                BnCon.update()
                System.Windows.Forms.Application.DoEvents()
            Next
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in MinolKundenAbgleich"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For each line: reads the key fields by layout, finds the tenant, reads the amount, chooses
    ''' position kind and booking count, finds the object's position, derives the VAT rate and
    ''' updates the charge. Lines without a matching tenant are skipped.
    ''' </summary>
    Private Sub TextVerarbeitung()
        '********************************************************
        '***************  Prüfen, ob einlesendes Satzset zu Kostenart Heizung oder Warmwasser gehört
        '***************  Dieses Define-Feld ist zur Weiterleitung des Objektes zu Heizung und Warmwasser
        '********************************************************
        Dim DBKundenNrFeld As String = ""
        Dim DBAnlagenNrFeld As String = ""
        Dim DBAbnehmerNrFeld As String = ""
        Dim TXTKundenNr As String = ""
        Dim TXTAnlagenNr As String = ""
        Dim TXTAbnehmerNr As String = ""
        Dim DBBetragsFeldName As String = ""
        Dim intPoNr As Integer = -1
        Dim intNeuPoNr As Integer = -1
        Dim strPoNrText As String = ""
        Dim txtBetrag As String = ""
        Dim txtHeizungWarmwasserKz As String = ""
        Dim txtDefine As String = ""
        Dim varVerbuchungsanzahl As Int32 = 1 'Normal ist jede Zeile 1x zu verbuchen, bei Techem aber spezielle Korrektur, d.h. 2x

        Try
            ' Starts every run with positive amounts until an ista line marks a credit.
            bIstGuthaben = False
            For Each line As String In System.IO.File.ReadLines(strImportDatei, System.Text.Encoding.Default)
                '****************************************************************************************
                '*************** Jetzt wird nach den Kundennummer-Feldnamen vom Text-Import in das HVW10-DB-Feld wechseln
                '****************************************************************************************
                If HkSatzArt.lstKeyFieldIDs(0) <> -1 Then
                    DBKundenNrFeld = HkSatzArt.varSatzArtFelder(HkSatzArt.lstKeyFieldIDs(0) - 1).HVW10DbFeldName
                    ' PosBeginn minus one gives the zero-based start: PosBeginn 5 and Laenge 3
                    ' read characters 5 to 7.
                    TXTKundenNr = GetTextFromPosition(line, HkSatzArt.varSatzArtFelder(HkSatzArt.lstKeyFieldIDs(0) - 1).PosBeginn - 1, HkSatzArt.varSatzArtFelder(HkSatzArt.lstKeyFieldIDs(0) - 1).Laenge)
                End If

                If HkSatzArt.lstKeyFieldIDs(1) <> -1 Then
                    DBAnlagenNrFeld = HkSatzArt.varSatzArtFelder(HkSatzArt.lstKeyFieldIDs(1) - 1).HVW10DbFeldName
                    TXTAnlagenNr = GetTextFromPosition(line, HkSatzArt.varSatzArtFelder(HkSatzArt.lstKeyFieldIDs(1) - 1).PosBeginn - 1, HkSatzArt.varSatzArtFelder(HkSatzArt.lstKeyFieldIDs(1) - 1).Laenge)
                End If

                If HkSatzArt.lstKeyFieldIDs(2) <> -1 Then
                    DBAbnehmerNrFeld = HkSatzArt.varSatzArtFelder(HkSatzArt.lstKeyFieldIDs(2) - 1).HVW10DbFeldName
                    TXTAbnehmerNr = GetTextFromPosition(line, HkSatzArt.varSatzArtFelder(HkSatzArt.lstKeyFieldIDs(2) - 1).PosBeginn - 1, HkSatzArt.varSatzArtFelder(HkSatzArt.lstKeyFieldIDs(2) - 1).Laenge)
                End If

                If cmbHzLieferanten.SelectedItem.ToString.ToLower = "ista" Then
                    ' ista lines carry a credit flag in field 2: G marks a credit, N a normal
                    ' amount. Any other single character, or a blank field, leaves bIstGuthaben as
                    ' an earlier line set it. The flag starts each run as False.
                    txtHeizungWarmwasserKz = GetTextFromPosition(line, HkSatzArt.varSatzArtFelder(2).PosBeginn - 1, HkSatzArt.varSatzArtFelder(2).Laenge)

                    If Trim(txtHeizungWarmwasserKz).Length = 1 Then
                        If txtHeizungWarmwasserKz = "G" Then
                            bIstGuthaben = True
                        ElseIf txtHeizungWarmwasserKz = "N" Then
                            bIstGuthaben = False
                        Else
                            'Nichts machen, denn der Guthaben-Bahnhof greift flächendeckend für alle Sparten
                        End If
                    Else
                    End If

                    ' Field 0 selects heating or hot water below; only ista lines set txtDefine,
                    ' so for other providers it stays empty.
                    txtDefine = GetTextFromPosition(line, HkSatzArt.varSatzArtFelder(0).PosBeginn - 1, HkSatzArt.varSatzArtFelder(0).Laenge)
                End If

                '****************************************************************************************
                '*************** Jetzt anhand dieser Daten das Bestandnehmer-Dataset selektieren
                '****************************************************************************************
                BnSelect(DBKundenNrFeld, DBAnlagenNrFeld, DBAbnehmerNrFeld, TXTKundenNr, TXTAnlagenNr, TXTAbnehmerNr)
                If BnData.Rows.Count = 0 Then
                    Continue For
                End If

                '*************** Jetzt den Betrags-Feldnamen auslesen
                For i = 0 To HkSatzArt.varSatzArtFelder.Length - 1
                    If HkSatzArt.varSatzArtFelder(i).HVW10DbFeldName = "VoPoBetrag" Then
                        DBBetragsFeldName = HkSatzArt.varSatzArtFelder(i).HVW10DbFeldName
                        txtBetrag = GetTextFromPosition(line, HkSatzArt.varSatzArtFelder(i).PosBeginn - 1, HkSatzArt.varSatzArtFelder(i).Laenge)
                        Exit For
                    End If
                Next

                '#######################################################################
                '################# Nachsehen, welche Verbuchungen durchzuführen sind
                '#######################################################################
                intPoNr = 0
                If cmbHzLieferanten.SelectedItem.ToString.ToLower = "ista" Then
                    Select Case txtDefine
                        Case "01"
                            intPoNr = 51
                            '******* In strPoNrText stehen jetzt die Worte "Heizung" oder "Warmwasser" und dann wird der Abnehmername gesetzt
                            strPoNrText = "HEIZUNG "
                        Case "02"
                            intPoNr = 52
                            '******* In strPoNrText stehen jetzt die Worte "Heizung" oder "Warmwasser" und dann wird der Abnehmername gesetzt
                            strPoNrText = "WARMWASSER "
                        Case "03"
                        Case Else
                            Continue For
                    End Select
                    varVerbuchungsanzahl = 1
                ElseIf cmbHzLieferanten.SelectedItem.ToString.ToLower = "techem" And cmbHKSatzart.SelectedIndex = 0 Then
                    intPoNr = 51 '*************** Defaultmäßig Heizung bei Techem
                    strPoNrText = "HEIZUNG "
                    varVerbuchungsanzahl = 2
                ElseIf cmbHzLieferanten.SelectedItem.ToString.ToLower = "minol" And cmbHKSatzart.SelectedIndex = 0 Then
                    intPoNr = 51 '*************** Defaultmäßig Heizung bei Minol
                    strPoNrText = "HEIZUNG "
                    varVerbuchungsanzahl = 2
                End If

                Dim intAnzObjEntgPos As Integer = 0
                Dim intVoPoMwstProz As Integer = -1
                ' For techem and minol the second pass books the same amount and VAT field of the
                ' line to kind 52, so a line updates both the heating and the hot water charge.
                For i = 1 To varVerbuchungsanzahl
                    '*************** Anzahl der zu verbuchenden Positionen, in diesem Fall 2x für Techem
                    '############# Dies ist der Zweite Verbuchungsfall, d.h. die WW-Position ist relevant
                    If i = 2 Then
                        intPoNr = 52
                        '******* In strPoNrText stehen jetzt die Worte "Heizung" oder "Warmwasser" und dann wird der Abnehmername gesetzt
                        strPoNrText = "WARMWASSER "
                    End If

                    ' Returns the object's position number for the kind, or -1; it also refreshes
                    ' OoData, which SetVoPoMwstProz reads next, so this call must come first.
                    intNeuPoNr = GetObjPoNr(BnData.Rows(0)("BnObjNr"), intPoNr)
                    If intNeuPoNr > 0 Then
                        '*************** Passende Vorschreibung vorhanden, daher verbuchen
                        For j = 0 To HkSatzArt.varSatzArtFelder.Length - 1
                            If HkSatzArt.varSatzArtFelder(j).HVW10DbFeldName = "VoPoMwstProzent" Then
                                txtHeizungWarmwasserKz = GetTextFromPosition(line, HkSatzArt.varSatzArtFelder(j).PosBeginn - 1, HkSatzArt.varSatzArtFelder(j).Laenge)
                                Exit For
                            End If
                        Next
                        '*************** Nach dem Buchungslauf, der als erstes eine Technischer MwstSatz verwendet, muss hier diese oder die individuelle
                        '#### MwstSatzNr in intVoPoMwstProz gespeichert werden
                        '####  Daher ist ein intVoPoMwstProz vom Typ Integer, welches ins VoPoMwstProzent einzutragen ist

                        intVoPoMwstProz = SetVoPoMwstProz(txtHeizungWarmwasserKz)

                        ' The result is not used further; only an updated existing charge adds a
                        ' journal row.
                        If VoUpdate(DBBetragsFeldName, txtBetrag, BnData.Rows(0), intNeuPoNr, intVoPoMwstProz, strPoNrText & CStr(intNeuPoNr)) Then
                        Else
                        End If
                    End If
                Next
            Next
            ' Closes the charge helper after the run, so the next run creates a new one if needed.
            If Not IsNothing(VoUpdater) Then
                VoUpdater.CloseVoFunc()
                VoUpdater = Nothing
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in TextVerarbeitung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cuts a field out of a line by zero-based start and length; for "ABCDEFG", start 2 and length
    ''' 3 give "CDE", while start 2 and length 10 give "" instead of an exception.
    ''' </summary>
    Private Function GetTextFromPosition(ByVal line As String, ByVal pos As Integer, ByVal laenge As Integer) As String
        Try
            If Trim(line).Length = 0 Then
                Return ""
            End If
            Try
                Return line.Substring(pos, laenge)
            Catch ex As Exception
                Return ""
            End Try
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in GetTextFromPosition"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reads the import folder from settings row 404 of the client database, creating the row with
    ''' a default folder when missing, and shows the folder in the label.
    ''' </summary>
    Private Sub AeSelect()
        Try
            AeCon.pfad = Info.HvDbPfadMand
            AeData = AeCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 404")
            ' The primary key is needed so Rows.Find can look the row up by number.
            AeData.PrimaryKey = New DataColumn() {AeData.Columns("AllgEinstNr")}

            With AeData
                Dim dtrFound As DataRow = .Rows.Find(404)
                '************** Wenn das gesuchte Feld nicht gefunden, also neu anzulegen ist
                If dtrFound Is Nothing Then
                    dtrFound = AeData.NewRow
                    With dtrFound
                        .Item("AllgEinstNr") = 404
                        ' The default folder is the document path, then the client number, then
                        ' Heizkosten\Import with a trailing backslash.
                        .Item("AllgEinstWert") = funktionen.getDokPath() & Info.MandantNummer.ToString & "\Heizkosten\Import\"
                        strImportDatei = funktionen.getDokPath() & Info.MandantNummer.ToString & "\Heizkosten\Import\"
                        ' For a new row a failed folder creation is ignored and the row is still
                        ' saved.
                        If Not System.IO.Directory.Exists(strImportDatei) Then
                            Try
                                System.IO.Directory.CreateDirectory(strImportDatei)
                            Catch ex As Exception
                            End Try
                        End If
                        .Item("AllgEinstText") = "Pfad für Heizkosten-Abrechnungsdateien - Import"
                    End With
                    AeData.Rows.Add(dtrFound)
                    BindingContext(AeData).EndCurrentEdit()
                    AeCon.update()
                Else
                    strImportDatei = dtrFound.Item("AllgEinstWert").ToString()
                    ' A stored folder that is missing is created; only if that fails is the
                    ' setting reset to the default folder and saved.
                    If Not System.IO.Directory.Exists(strImportDatei) Then
                        Try
                            System.IO.Directory.CreateDirectory(strImportDatei)
                        Catch ex As Exception
                            MsgBox("Das von Ihnen eingestellte Basisverzeichnis für den Import von Heizkosten-Abrechnungs-Dateien ist nicht (mehr) vorhanden.  Es wird automatisch auf das Standardverzeichnis zurückgesetzt.  Sie können es jederzeit über den Button '...' auf ein von Ihnen dafür vorgesehenes Verzeichnis abändern.", MsgBoxStyle.Exclamation, "Verzeichnis nicht gefunden")
                            dtrFound.Item("AllgEinstWert") = funktionen.getDokPath() & Info.MandantNummer.ToString & "\Heizkosten\Import\"
                            strImportDatei = funktionen.getDokPath() & Info.MandantNummer.ToString & "\Heizkosten\Import\"
                            BindingContext(AeData).EndCurrentEdit()
                            AeCon.update()
                        End Try
                    End If
                End If
            End With
            ' DruckVerarbeitung later builds the file path from this label text plus the file
            ' name, so the label has to hold the folder.
            lblBasisverzeichnis.Text = strImportDatei
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in AeSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the .txt files directly in the import folder, showing only their names.
    ''' </summary>
    Private Sub LadeBuDateien()
        Try
            cmbHzBuDateien.Items.Clear()
            Dim aryHzDateien() As String
            aryHzDateien = System.IO.Directory.GetFiles(strImportDatei, "*.txt", IO.SearchOption.TopDirectoryOnly)
            For Each File As String In aryHzDateien
                Dim sPart As String = File.ToString

                ' Reversing lets IndexOf find the last backslash: "C:\Imp\abc.txt" becomes
                ' "txt.cba\pmI\:C", the first 7 characters are "txt.cba", and reversing back gives
                ' "abc.txt".
                sPart = StrReverse(sPart)
                sPart = Mid(sPart, 1, sPart.IndexOf("\"))
                sPart = StrReverse(sPart)
                cmbHzBuDateien.Items.Add(sPart)
            Next

            ' The hint label shows when the folder has no text files.
            If cmbHzBuDateien.Items.Count > 0 Then
                lblKeineSätze.Visible = False
            Else
                lblKeineSätze.Visible = True
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in LadeBuDateien"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Derives the VAT value for a charge from the file text and the object's position in OoData;
    ''' non-numeric text or no position gives -1, and an error gives 0.
    ''' </summary>
    Private Function SetVoPoMwstProz(ByVal txtMwstProz As String) As Integer
        Try
            If Not IsNumeric(txtMwstProz) Then Return -1

            If IsNothing(OoData) Then Return -1
            If OoData.Rows.Count = 0 Then Return -1

            Dim curMwstSatzNr As Integer = OoData.Rows(0)("PoMwstProz")

            ' A file value equal to the position's value is kept as it is.
            If CInt(txtMwstProz) = curMwstSatzNr Then Return curMwstSatzNr

            ' Example: position value 99, file says 10, tenant BnMwstProzent 20 gives 20; with
            ' position value 98 the result is 0 when the tenant's rate is 0, otherwise 20.
            Select Case curMwstSatzNr
                Case 98
                    Return IIf(CInt(BnData.Rows(0)("BnMwstProzent")) = 0, 0, 20)
                Case 99
                    Return BnData.Rows(0)("BnMwstProzent")
                Case Else
                    Return curMwstSatzNr
            End Select
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in SetVoPoMwstProz"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Loads the record type row for HkSatzArtID and HzLieferantenID, requires exactly one, then
    ''' loads its layout fields and builds the layout object with the direction value.
    ''' </summary>
    Private Function SetSatzArtObject() As clsHKSatzart
        Try
            '********************************************************
            '*************** Holt alle Daten aus den SatzArtTabellen und legt den Satzaufbau fest
            '********************************************************
            HkSatzArtData = HkSatzArtCon.abfrageAusführen("SELECT * FROM HKSatzArt WHERE HKSANr = " & HkSatzArtID & " AND " & "HKSAHKCFaNr = " & HzLieferantenID)
            If Not HkSatzArtData.Rows.Count = 1 Then Return Nothing

            HkSatzFeldData = HkSatzFeldCon.abfrageAusführen("SELECT * FROM HKSatzaufbau WHERE HKSHKSAID = " & HkSatzArtID)
            If HkSatzFeldData.Rows.Count < 0 Then Return Nothing

            Dim newSatzArtObject As New clsHKSatzart(HkSatzArtData.Rows(0), HkSatzFeldData, varSendenEmpfangenKz)
            Return newSatzArtObject

        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in SetSatzArtObjekt"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Finds the object's posting position of the given kind (51 heating, 52 hot water) whose end
    ''' date is on or after VerarbeitungsStart or equals the fixed open date, and returns the PoNr
    ''' of the first row, or -1.
    ''' </summary>
    Private Function GetObjPoNr(ByVal ObjNr As Integer, ByVal HeizungWarmwasserIndex As Integer) As Int32
        Try
            OoData = OoCon.abfrageAusführen("SELECT PoNr, PoMwstProz, PoArtKennz, ObjPoObjNr, " & " PoKurzBezeich, ObjPoAbDatum, ObjPoBisDatum " & " FROM ObjEntgPoDaten INNER JOIN AllgPostenDaten ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr " & " WHERE (PoArtKennz = " & HeizungWarmwasserIndex & " AND ObjPoObjNr = " & ObjNr & ")" & " AND (ObjPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "') OR ObjPoBisDatum=#12/30/1899#);")
            If OoData.Rows.Count = 0 Then Return -1
            '*************** Wenn kein passendes Objektentgeltposdaten-Datenset gefunden, dann gibt es auch keine Verbuchung
            Return OoData.Rows(0)("PoNr")
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in GetObjPoNr"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Queries tenants by layout field names and line values, doubling single quotes inside the
    ''' values; with no customer field name only installation and consumer numbers are matched. If
    ''' the query fails, BnData keeps its earlier content.
    ''' </summary>
    Private Sub BnSelect(ByVal DBKundennummer As String, ByVal DBAnlagenummer As String, ByVal DBAbnehmernummer As String, ByVal TXTKundennummer As String, ByVal TXTAnlagenummer As String, ByVal TXTAbnehmernummer As String)
        Try
            If Trim(DBKundennummer).Length = 0 Then
                BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE " & DBAnlagenummer & " = '" & Replace(TXTAnlagenummer, "'", "''") & "' AND " & DBAbnehmernummer & " = '" & Replace(TXTAbnehmernummer, "'", "''") & "' " & " ORDER BY BnObjNr, BnBeNr, BnBnNr")
            Else
                BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE " & DBKundennummer & " = '" & Replace(TXTKundennummer, "'", "''") & "' AND " & DBAnlagenummer & " = '" & Replace(TXTAnlagenummer, "'", "''") & "' AND " & DBAbnehmernummer & " = '" & Replace(TXTAbnehmernummer, "'", "''") & "' " & " ORDER BY BnObjNr, BnBeNr, BnBnNr")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in BnSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The last character of the amount may be a letter from the provider's conversion table
    ''' instead of a digit. Its index in the list becomes the last digit, and the list it was found
    ''' in decides the sign. With "0012C" and C at index 3 of the minus list, the text becomes
    ''' "00123", then "001,23", and -1.23 is returned; if C is found in the plus list, the result is
    ''' 1.23. A letter found in neither list becomes digit 0. A letter found in both counts as
    ''' plus, since that loop runs last.
    ''' </summary>
    Private Function BetragUmsetzen(ByVal txtBetrag As String) As Decimal
        Try
            ' A blank amount counts as 0.
            If Trim(txtBetrag).Length = 0 Then Return 0

            Dim decBetrag As New Decimal(0)
            Dim Umschluesselung As Integer = 0
            Dim bGuthaben As Boolean = False
            ' Only the last character decides between the conversion path and a plain number.
            Dim strZahlBuchstabe As String = txtBetrag.Substring(txtBetrag.Length - 1, 1)
            Dim bBuchstabe As Boolean = False

            If Not IsNumeric(strZahlBuchstabe) Then bBuchstabe = True
            If bBuchstabe Then
                ' Without conversion rows for the provider, a letter-ending amount gives 0.
                If IsNothing(lstUmschlusselMinus) Then Return 0
                If IsNothing(lstUmschlusselPlus) Then Return 0
                For i = 0 To lstUmschlusselMinus.Count - 1
                    If lstUmschlusselMinus(i) = strZahlBuchstabe Then
                        Umschluesselung = i
                        bGuthaben = True
                    End If
                Next
                For j = 0 To lstUmschlusselPlus.Count - 1
                    If lstUmschlusselPlus(j) = strZahlBuchstabe Then
                        Umschluesselung = j
                        bGuthaben = False
                    End If
                Next
                txtBetrag = txtBetrag.Substring(0, txtBetrag.Length - 1) & Umschluesselung.ToString()
                If Not Decimal.TryParse(FormatiereZahl(txtBetrag, 2), decBetrag) Then Return 0

                If bGuthaben Then Return decBetrag * -1
                Return decBetrag
            End If

            ' A plain number gets a comma before its last two digits: "012345" becomes "0123,45",
            ' read as 123.45 under a culture that uses the comma as decimal separator, then
            ' negated while bIstGuthaben is True.
            If Not Decimal.TryParse(FormatiereZahl(txtBetrag, 2), decBetrag) Then Return 0
            If bIstGuthaben Then Return decBetrag * -1
            Return decBetrag
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in BetragUmsetzen"
            err.VbStandardFehler(ex)
            ' Errors give -1 rather than 0.
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Inserts a comma before the last intNachkomma characters; a text shorter than that raises
    ''' inside Substring and gives "", which the caller's TryParse rejects.
    ''' </summary>
    Private Function FormatiereZahl(ByVal txtBetrag As String, ByVal intNachkomma As Integer) As String
        Dim strKomma As String
        Try
            strKomma = txtBetrag.Substring(txtBetrag.Length - intNachkomma, intNachkomma)
            txtBetrag = txtBetrag.Substring(0, txtBetrag.Length - intNachkomma) & "," & strKomma
            Return txtBetrag
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in FormatiereZahl"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Books one amount to the tenant's unit. More than one matching charge changes nothing and
    ''' returns False; no match creates a new charge through VoUpdater with no journal row; exactly
    ''' one match gets the new amount and VAT value, is saved and added to the journal.
    ''' </summary>
    Private Function VoUpdate(ByVal DBBetragsFeldName As String, ByVal TXTNeuerBetrag As String, ByVal BnRow As DataRow, ByVal PoNr As Int32, ByVal VoPoMwstProz As Integer, ByVal strPoNrText As String, Optional ByVal VoBeginnDatum As Date = #12/30/1899#, Optional ByVal VoEndeDatum As Date = #12/31/2099#) As Boolean
        Try
            '*********** Zuerst den fehlerfreien neuen Betrag erzeugen
            Dim VoNeuBetrag As Decimal = BetragUmsetzen(TXTNeuerBetrag)

            '*************** Es ist die passende Vorschreibung zu suchen, achtung, zeitabhängig
            VoData = VoCon.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE VoPoObjNr = " & CInt(BnRow("BnObjNr")) & " AND VoPoBeNr = " & CInt(BnRow("BnBeNr")) & " AND VoPoNr = " & PoNr & " AND VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "') AND (VoPoBisDatum >= DATEVALUE('" & VerarbeitungsEnde & "') OR VoPoBisDatum=#12/30/1899#) " & " ORDER BY VoPoObjNr, VoPoBeNr, VoPoAbDatum;")

            If VoData.Rows.Count > 1 Then Return False

            If VoData.Rows.Count = 0 Then
                If IsNothing(VoUpdater) Then VoUpdater = New quariRa.hvwAllgVoFunktionen(Info)
                Return VoUpdater.NeuerVoDatensatz(BnRow("BnObjNr"), BnRow("BnBeNr"), PoNr, VoPoMwstProz, VoNeuBetrag, VerarbeitungsStart, CDate("31.12.2099"))
            End If

            ' The column name comes from the layout, in practice VoPoBetrag.
            VoData.Rows(0)(DBBetragsFeldName) = VoNeuBetrag

            ' The VAT value is written only when it differs, a -1 from SetVoPoMwstProz included.
            If CInt(VoData.Rows(0)("VoPoMwstProzent")) <> VoPoMwstProz Then
                VoData.Rows(0)("VoPoMwstProzent") = VoPoMwstProz
            End If
            BindingContext(VoData).EndCurrentEdit()

            VoCon.update()
            System.Windows.Forms.Application.DoEvents()

            ' The journal row takes dates and amount from the saved charge, plus the tenant's
            ' address name and tenant number.
            DruckerDatensatz(VoData.Rows(0), strPoNrText, funktionen.getAdressName(BnRow("AdrNr"), Info, True, True, False), BnRow("BnBnNr"))
            Return True
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in VoUpdate"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the provider list in HKFFAHvNr order, matching the row order of HzLieferData;
    ''' selecting index 0 fires the change handler, which sets the provider ID and record types.
    ''' </summary>
    Private Sub HzLieferSelect()
        Try
            HzLieferData = HzLieferCon.abfrageAusführen("SELECT HKFFAHvNr, HKFFAHvName FROM HKFirmenstamm ORDER BY HKFFAHvNr")

            For i = 0 To HzLieferData.Rows.Count - 1
                cmbHzLieferanten.Items.Add(HzLieferData.Rows(i)("HKFFAHvName"))
            Next

            If cmbHzLieferanten.Items.Count > 0 Then
                cmbHzLieferanten.SelectedIndex = 0
            End If

        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in HzLieferSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function SetErstAnlageKz(ByVal ObjNr As Integer) As Boolean
        Try
            ObjHzLieferData = ObjHzLieferCon.abfrageAusführen("SELECT * FROM ObjHZLieferanten WHERE ObjHZObjNr = " & ObjNr & " AND ObjHKFFAHvNr = " & HzLieferantenID & " AND ObjHzBeginnDatum >= DATEVALUE('" & VerarbeitungsStart & "') " & " AND ObjHzEndeDatum <= DATEVALUE('" & VerarbeitungsEnde & "') " & " ORDER BY ObjHZObjNr, ObjHKFFAHvNr, ObjHzBeginnDatum " & " ;")

            If ObjHzLieferData.Rows.Count = 1 Then
                If ObjHzLieferData.Rows(0)("ObjHzErstAnlage") = 0 Then
                    ObjHzLieferData.Rows(0)("ObjHzErstAnlage") = 1
                    BindingContext(ObjHzLieferData).EndCurrentEdit()
                    ObjHzLieferCon.update()
                    System.Windows.Forms.Application.DoEvents()
                End If
                Return True
            End If

            '****** Der Return-Wert des Bahnhofs lässt negative als Erstanlage weiterlaufen
            Return False
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in SetErstanlageKz"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Refills the record type list for the current provider and direction, keeping combo items and
    ''' lstCurrentSatzart in the same order.
    ''' </summary>
    Private Sub SatzartSelect()
        Try
            cmbHKSatzart.Items.Clear()

            If IsNothing(lstCurrentSatzart) Then lstCurrentSatzart = New List(Of Int32)
            lstCurrentSatzart.Clear()

            HkSatzArtData = HkSatzArtCon.abfrageAusführen("SELECT * FROM HKSatzArt WHERE HKSAHKCFaNr = " & HzLieferantenID & " AND HKSASendRecieve = " & varSendenEmpfangenKz & " ORDER BY HKSANr")
            For i = 0 To HkSatzArtData.Rows.Count - 1
                lstCurrentSatzart.Add(HkSatzArtData.Rows(i)("HKSANr"))
                cmbHKSatzart.Items.Add(HkSatzArtData.Rows(i)("HKSABezeichnung"))
            Next

            ' Selecting the first entry sets HkSatzArtID through the change handler.
            If cmbHKSatzart.Items.Count > 0 Then cmbHKSatzart.SelectedIndex = 0
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in SatzartSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the provider's conversion rows in HKCFortlNr order; a negative HKCVorzeichen puts the
    ''' character in the minus list, any other in the plus list, and the list position becomes the
    ''' digit BetragUmsetzen uses.
    ''' </summary>
    Private Sub UmschluesselSelect()
        Try
            HkUmschluesselData = HkUmschluesselCon.abfrageAusführen("SELECT * FROM HKFUmschluesselung WHERE HKCID = " & HzLieferantenID & " ORDER BY HKCID, HKCFortlNr;")

            ' The lists are only filled when the provider has rows. Otherwise both lists stay
            ' Nothing.
            lstUmschlusselPlus = Nothing
            lstUmschlusselMinus = Nothing
            If HkUmschluesselData.Rows.Count > 0 Then
                lstUmschlusselPlus = New List(Of String)
                lstUmschlusselMinus = New List(Of String)
                For i = 0 To HkUmschluesselData.Rows.Count - 1
                    If HkUmschluesselData.Rows(i)("HKCVorzeichen") < 0 Then
                        lstUmschlusselMinus.Add(HkUmschluesselData.Rows(i)("HKCAscii"))
                    Else
                        lstUmschlusselPlus.Add(HkUmschluesselData.Rows(i)("HKCAscii"))
                    End If
                Next
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in UmschluesselSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub FehlerAusgabe()
        Select Case intFehlerNummer
            Case 1
            Case 2
            Case 99
        End Select
    End Sub

    ''' <summary>
    ''' Runs the import and then prints or designs the journal; the steps depend on each other's
    ''' order, as the journal, file path and conversion lists must exist before Empfangen runs.
    ''' </summary>
    Private Sub DruckVerarbeitung(ByVal bDesignerMode As Boolean)
        intFehlerNummer = 0

        Try
            BuildTabelle()

            ' With no file selected the path is only the folder, which is no file, so the run
            ' stops.
            If Not System.IO.File.Exists(lblBasisverzeichnis.Text & cmbHzBuDateien.SelectedItem) Then
                Exit Sub
            End If

            strImportDatei = lblBasisverzeichnis.Text & cmbHzBuDateien.SelectedItem

            '****************** Die Umschlüsselungsdaten holen
            UmschluesselSelect()

            Empfangen()
            If intFehlerNummer <> 0 Then
                FehlerAusgabe()
                Exit Sub
            End If

            MaData = funktionen.MandSelect(Info)
            Application.DoEvents()
            ' Only updated existing charges add rows, so customer matching and runs that only
            ' create charges end here with the balloon tip.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
            Else
                '***************** Ohne vorhandene Projektdatei den Designer mit einer eigenen Instanz öffnen
                If bDesignerMode And Not System.IO.File.Exists(Info.HvDbPfadTemplate & "\Templates\HeizkostenImport.lst") Then
                    Dim LLDesign As New combit.ListLabel24.ListLabel
                    LLDesign.DataSource = ÜbergabeTabelle
                    LLDesign.Design()
                    Exit Sub
                End If

                Info.ListLabel.Variables.Add("Listendatum", Format(Now, "dd.MM.yyyy"))
                '***************** Bahnhof Mandanten 1-3 Namen als Variable übergeben
                Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
                Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
                Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))

                Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
                Dim varNationPlusBinderStrich As String = ""

                ' With a nation code such as "AT" the second line reads "AT-" followed by postcode
                ' and town; a null or empty code gives postcode and town only.
                If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                    varNationPlusBinderStrich = ""
                Else
                    varNationPlusBinderStrich = MaData.Rows(0)("MandNation") & "-"
                End If
                Info.ListLabel.Variables.Add("MandantZusatzAnschrift", varNationPlusBinderStrich & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))

                Info.ListLabel.Variables.Add("VonBis", "von ### bis ###")
                Application.DoEvents()

                ' The name must match the table name the project file refers to.
                Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "HKImportJournal")
                Application.DoEvents()

                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\HeizkostenImport.lst"

                Application.DoEvents()

                ' Normal printing skips file choice and print options and goes through the
                ' program's print dialog.
                If Not bDesignerMode Then
                    Application.DoEvents()
                    Info.ListLabel.AutoShowSelectFile = False
                    Application.DoEvents()
                    Info.ListLabel.AutoDestination = combit.ListLabel24.LlPrintMode.Normal
                    Info.ListLabel.AutoShowPrintOptions = False
                    Application.DoEvents()

                    hvwPrinter = New quariRa.hvwPrintDialog
                    hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
                    hvwPrinter.ShowDialog()

                Else
                    Application.DoEvents()
                    ' Designer mode opens the list project and may create the file.
                    Info.ListLabel.AutoProjectType = combit.ListLabel24.LlProject.List Or combit.ListLabel24.LlProject.FileAlsoNew
                    Info.ListLabel.AutoShowSelectFile = False
                    Application.DoEvents()

                    Try
                        Info.ListLabel.Design()
                    Catch ex As ObjectDisposedException
                    Catch ex As combit.ListLabel24.ListLabelException
                        MessageBox.Show("Information: " & ex.Message & Chr(13) & Chr(10) & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Try
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleImport, in DruckStarten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub DruckStarten_Click(sender As System.Object, e As System.EventArgs) Handles DruckStarten.Click
        ' Printing stops when the client version check fails; the designer button skips this
        ' check.
        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate & "\Templates\HeizkostenImport.lst", False) Then Exit Sub
        DruckVerarbeitung(False)
    End Sub

    Private Sub Designer_Click(sender As System.Object, e As System.EventArgs) Handles Designer.Click
        DruckVerarbeitung(True)
    End Sub

    ''' <summary>
    ''' Adds one journal row for an updated charge; the counter rises before use, so the first ID is
    ''' 1.
    ''' </summary>
    Private Sub DruckerDatensatz(ByVal VoRow As DataRow, ByVal strPoNrText As String, ByVal strBnName As String, ByVal BnNr As Int32)
        Try
            curZeilenNr += 1
            Dim varRow As DataRow
            varRow = ÜbergabeTabelle.NewRow

            varRow("ID") = curZeilenNr
            varRow("VonDatum") = Format(VoRow("VoPoAbDatum"), "dd.MM.yy")
            varRow("BisDatum") = Format(VoRow("VoPoBisDatum"), "dd.MM.yy")
            ' Object number is padded to five digits and unit number to four, dates are shown as
            ' dd.MM.yy.
            varRow("ObjNr") = Format(VoRow("VoPoObjNr"), "00000")
            varRow("BeNr") = Format(VoRow("VoPoBeNr"), "0000")
            varRow("BnNr") = Format(BnNr.ToString(), "00")
            varRow("Name") = strBnName
            varRow("Brutto") = VoRow("VoPoBetrag")
            varRow("Text") = strPoNrText

            ÜbergabeTabelle.Rows.Add(varRow)
        Catch ex As Exception
            err.ProgrammName = "frmHkSchnittstelleExoport, in DruckerDatensatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the journal table with untyped columns, which default to String, so amounts and
    ''' numbers are stored as text.
    ''' </summary>
    Private Sub BuildTabelle()
        ÜbergabeTabelle = New DataTable("HKImportJournal")

        ÜbergabeTabelle.Columns.Add("ID")
        ÜbergabeTabelle.Columns.Add("VonDatum")
        ÜbergabeTabelle.Columns.Add("BisDatum")
        ÜbergabeTabelle.Columns.Add("ObjNr")
        ÜbergabeTabelle.Columns.Add("BeNr")
        ÜbergabeTabelle.Columns.Add("BnNr")
        ÜbergabeTabelle.Columns.Add("Name")
        ÜbergabeTabelle.Columns.Add("Brutto")
        ÜbergabeTabelle.Columns.Add("Text")
    End Sub
End Class
