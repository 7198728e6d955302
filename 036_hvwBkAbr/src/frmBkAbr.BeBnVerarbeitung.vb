' Builds the print data for one unit and tenant of an operating-cost statement: a header row with
' address, unit name and object text, the results kept per block position, and owner-letter rows.
' BeBnVerarbeitung deletes and reloads this unit's stored results of kind 10 for the year. It then
' walks WrkData, handing each row to WorkSatzVerarbEinzel and emitting balances whenever the block
' position changes and once more after the last row. It recreates BkBriefZwischentabelle for each
' unit, and BkBriefDrucken later turns its rows with JEinnAusgPos = 1 into rows of the
' owner-letter table. ObjData, WrkData, BlkData, the transfer tables and both text objects must be
' filled before it runs. Each routine reports errors through err.VbStandardFehler with the object
' and owner flags and does not rethrow.
#Region "Imports"
Imports hvwDBCon.hvwDBConNET
Imports quariRa.quariRa
Imports hvwAllgError.error_handler
Imports GlobaleProperties.GlobaleProperties
Imports prileVex.clsBulkInsert
#End Region

Partial Public Class frmBkAbr
    Inherits quariRa.hvwStandardForm

#Region "Interface Variables"
	''' <summary>
	''' Progress display, set to the object number and four-digit unit number at the start of every
	''' BeBnVerarbeitung call.
	''' </summary>
	Friend WithEvents lblProgress As System.Windows.Forms.Label
	''' <summary>
	''' Its text is copied into the "Text" column of every owner-letter row that BkBriefDrucken
	''' adds.
	''' </summary>
	Friend WithEvents txtDauerText As System.Windows.Forms.TextBox
#End Region

#Region "Public Variables"
#End Region

#Region "Private Variables"
    'Abrechnungs Parameter:
    Private EabrUstAutomJN As Integer
    ''' <summary>
    ''' Work rows for the object; BeBnVerarbeitung treats consecutive rows with equal
    ''' JKontoBkBlockPos as one block, so rows of a block must be adjacent.
    ''' </summary>
    Private WrkData As DataTable
    ''' <summary>
    ''' Stored results of kind 10 for the current object, unit and year, deleted and then reloaded
    ''' per unit.
    ''' </summary>
    Private AbrData As DataTable
    ''' <summary>
    ''' Block definitions, searched by BkBlockPos to get the block text for owner letters.
    ''' </summary>
    Private BlkData As DataTable
    ''' <summary>
    ''' Tenant rows of the current unit; only the first row is read.
    ''' </summary>
    Private BnData As DataTable
    ''' <summary>
    ''' Only row 0 is read, for the object name, UID, address and allocation-key number.
    ''' </summary>
    Private ObjData As DataTable
    ''' <summary>
    ''' Nothing means no print run and makes BkBriefDrucken return at once; otherwise it is rebuilt
    ''' empty for each unit.
    ''' </summary>
    Private BkBriefZwischentabelle As DataTable

    'Abrechnungs Statische Variablen
    Private ÜbergabeTabelle As DataTable
    ''' <summary>
    ''' Receives one header row per processed unit, keyed by object number plus unit number in
    ''' ObjBe.
    ''' </summary>
    Private ÜbergabeTabelleObjDaten As DataTable
    ''' <summary>
    ''' Receives the owner-letter rows built by BkBriefDrucken.
    ''' </summary>
    Private ÜbergabeTabelleEigentümerBrief As DataTable

    'Variablen für Ergebnisse
    Private ObjektErgebnisse As Hashtable
    ''' <summary>
    ''' Its keys omit the tenant number, so all tenants of one unit share one entry per block;
    ''' ObjektErgebnisse keys include it.
    ''' </summary>
    Private Stand0101 As Hashtable

    'Win Verwendete Klassen
    Private ktoInstVorhanden As Boolean
    ''' <summary>
    ''' These six installation amounts are reset to zero at the start of every BeBnVerarbeitung
    ''' call.
    ''' </summary>
    Private ObjInstBemess00 As Decimal
    Private ObjInstBemess10 As Decimal
    Private ObjInstBemess20 As Decimal
    Private BeInstAnteil00 As Decimal
    Private BeInstAnteil10 As Decimal
    Private BeInstAnteil20 As Decimal
    ''' <summary>
    ''' Reset to zero per unit together with the block-change markers.
    ''' </summary>
    Private AnzSvZeilen As Integer
    ''' <summary>
    ''' Declared String but reset with the number 0, so it holds "0" after the reset.
    ''' </summary>
    Private VorigeBkEinnAusgPos As String

    'Texte
    Private objTexteMieter As AuswTextArt
    ''' <summary>
    ''' Used instead of objTexteMieter when EigentümerAbr is set.
    ''' </summary>
    Private objTexteEigent As AuswTextArt

    ''Wird bei Änderungen bei den Blockpositionen wg Option "KeinMwStAusweis = True" benötigt

    ''Für die Ausgaben innerhalb der Sub BeBnVerarbeitung - wegen rekursivem Aufruf
    Private tmpPr_ObjNr, tmpFNullBeNr As String
    ''' <summary>
    ''' Filled only when EabrUstAutomJN = 1 and the block position changes, together with
    ''' BlockPosÄnderung.
    ''' </summary>
    Private tmpAbrVonDatum, tmpAbrBisDatum As Date
    Private tmpVorherigeBlockPos As String
#End Region

#Region "Functions"
    ''' <summary>
    ''' stellt fest, ob ein BeNr Änderung innerhalb des Abr-Zeitraums erfolgte oder vorher
    ''' </summary>
    ''' <returns>gibt True zurück, falls BeNr im Zeitraum abgerechnet werden muss</returns>
    Private Function BnWarInBeImAbrechnungsMonat(ByVal bkRow As DataRow) As Boolean
        ' The check covers the month named by voÜbernahmeMMJJJJ, from its first to its last day.
        Try
            Dim BnVonDatum As Date = CDate("01." & voÜbernahmeMMJJJJ)
            Dim BnBisDatum As Date = funktionen.dhLastDayinMonth(BnVonDatum)
            ' chkDate compares the tenant's move-in and move-out dates with that month and returns
            ' a code.
            Dim CalcMBCH As Integer = funktionen.chkDate(CDate(bkRow.Item("BnBezugsDatum")), CDate(bkRow.Item("BnAuszugsDatum")), BnVonDatum, BnBisDatum)
            ' Codes above 40 and any code not in the listed set give False; only 22, 23, 24, 32
            ' and 33 give True.
            If CalcMBCH > 40 Then
                BnWarInBeImAbrechnungsMonat = False
            ElseIf CalcMBCH = 22 Or CalcMBCH = 23 Or CalcMBCH = 24 Or CalcMBCH = 32 Or CalcMBCH = 33 Then
                BnWarInBeImAbrechnungsMonat = True
            Else
                BnWarInBeImAbrechnungsMonat = False
            End If
        Catch ex As Exception
            ' On any error, such as a DBNull date, it logs the flags and answers False.
            err.ProgrammName = "frmBkAbr, in BnWarInBeImAbrechnungsMonat (Obj:" & IIf(ObjektAbr, "Ja", "Nein") &
                ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

#End Region

#Region "Subs"


    ''' <summary>
    ''' Adds one owner-letter row for each intermediate row whose JEinnAusgPos is 1 and skips all
    ''' other rows.
    ''' </summary>
    Private Sub BkBriefDrucken(ByVal Pr_ObjNr As String, ByVal Pr_BeNr As String,
                             FNullBnNr As String, ktoInstBlock As List(Of String),
                               ObjHvStatus As Date)
        Try
            Dim satzNr As Integer = 1
            Dim objBe As String = ""
            Dim tmpMieter As String = ""

            'Kein Drucklauf
            If (BkBriefZwischentabelle Is Nothing) Then Exit Sub

            If BkBriefZwischentabelle.Rows.Count > 0 Then
                ''Es muss Ob und Be Nr gedruckt werden, daher eine neue Tabelle aufbauen
                'Nur die Beträge müssen gefiltert werden
                Dim BkBlockText As String = ""

                For Each ergebnisZeile As DataRow In BkBriefZwischentabelle.Rows
                    If CInt(ergebnisZeile.Item("JEinnAusgPos")) = 1 Then
                        Dim neueBriefZeile As DataRow = ÜbergabeTabelleEigentümerBrief.NewRow
                        With neueBriefZeile
                            .Item("ObjBe") = Pr_ObjNr & Pr_BeNr
                            .Item("Text") = txtDauerText.Text
                            'Feldnamen müssen lateinisch und KONSTANT sein
                            .Item("EinnAusgPos") = ergebnisZeile.Item("JEinnAusgPos")

                            ''Bk-Block Texte beschaffen
                            Dim lvFilterTb As DataRow()
                            ' The block position goes into the filter unquoted, so it has to be
                            ' numeric; if no block matches, the letter shows "???".
                            lvFilterTb = BlkData.Select("BkBlockPos = " & ergebnisZeile.Item("JBkBlockPos"))
                            If lvFilterTb.Count > 0 Then
                                BkBlockText = CStr(lvFilterTb(0).Item("BkBlockText"))
                            Else
                                BkBlockText = "???"
                            End If
                            .Item("Bezeichnung") = BkBlockText
                            .Item("ObjektBezeichner") = ObjData.Rows(0).Item("ObjReName")
                            .Item("UID") = ObjData.Rows(0).Item("ObjUID")
                            .Item("Ust") = CInt(ergebnisZeile.Item("JKontoAbrUstProz"))
                            .Item("GesBetrag") = ergebnisZeile.Item("JGesamtBetrag")
                            .Item("UstBetrag") = ergebnisZeile.Item("JGesamtUstBetrag")
                            .Item("Anteil") = ergebnisZeile.Item("JEinzelBetrag")
                            ' Joins the object, unit and tenant numbers with the status month; for
                            ' example a month formatted as "03.24" is turned into "03/24".
                            .Item("EDVNr") = Pr_ObjNr & " " & Pr_BeNr & " " & FNullBnNr & " " & Replace(Format(Info.Monatsstatus, "MM.yy"), ".", "/")

                            ''Schlüssel beschaffen 
                            Dim dView As New DataView(ÜbergabeTabelle)
                            ' Sorting by ObjBe lets Find search on that column; if it returns -1,
                            ' Schlüssel is left unset.
                            dView.Sort = "ObjBe"
                            Dim ix As Integer = dView.Find(Pr_ObjNr & Pr_BeNr)
                            If ix >= 0 Then .Item("Schlüssel") = dView(ix).Row.Item("SchlAnt")


                        End With
                        ÜbergabeTabelleEigentümerBrief.Rows.Add(neueBriefZeile)
                    End If
                Next
            End If

        Catch ex As Exception
            ' Rows added before the error stay in the owner-letter table.
            err.ProgrammName = "frmBkAbr, in BkBriefDrucken (Obj:" & IIf(ObjektAbr, "Ja", "Nein") &
                ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' schaut nach ob für diese Betriebskosten-Einnahmen/Ausgabe-Position eine Installation vorhanden ist und
    ''' somit ein eigener Brief gedruckt wird
    ''' </summary>
    ''' <param name="EinnAusg">EinnahmeAusgabePosition</param>
    ''' <param name="KontoBkBlPos">BkBlockPosition</param>
    Private Function InstBrief(ByVal EinnAusg As Long, ByVal KontoBkBlPos As Long) As Boolean
        ' Answers True only when installations exist, EinnAusg is 1 and KontoBkBlPos equals an
        ' entry of ktoInstBlock; the entries are strings converted with CDbl, so "4001" matches
        ' 4001.
        If Not ktoInstVorhanden Then Return False
        For Each ktoBlockPos As String In ktoInstBlock
            If CDbl(ktoBlockPos) = KontoBkBlPos And EinnAusg = 1 Then
                Return True
            End If
        Next
        Return False
    End Function


    Private Function SchrägstrichCheck(ByVal BeTopNameFeld As String) As String
        ' In VB a string compared with Nothing also matches "", so an empty field gives Nothing
        ' and any other value gives "/".
        SchrägstrichCheck = CStr(IIf(BeTopNameFeld = Nothing, Nothing, "/"))
    End Function

    ''' <summary>
    ''' erstellt den BeTopNamen aus dem Namen, der Adresse (Mieter) und der Nutzung
    ''' </summary>
    ''' <param name="BE">BE-Zeile aus Tabelle</param>
    ''' <param name="BN">BN-Zeile (nur erster Tabelleneinträg wird berücksichtigt) </param>
    ''' <remarks>wird in abrechnungen_Data und hier bei der Summensatz III Ausgabe verwendet</remarks>
    Public Function BeTopNameBilden(ByVal BE As DataRow, ByVal BN As DataRow) As Object
        ' Example: block "A", stair "2", floor "3" and door "5" give "A/2/3/Tür: 5,  ", followed
        ' by the first line of the tenant's address name.
        Dim BeTopName As String = ""
        Dim BeTuerNr As String = ""

        With BE

            If Not .IsNull("BeTuerNr") Then BeTuerNr = "Tür: " & .Item("BeTuerNr")
            If Not .IsNull("BeBlock") Then
                ' PadStiegeStockBlockTuer drops blank parts, so missing levels leave no empty
                ' slashes.
                BeTopName += PadStiegeStockBlockTuer(.Item("BeBlock"))
            End If

            If Not .IsNull("BeStiege") Then
                BeTopName += PadStiegeStockBlockTuer(.Item("BeStiege"))
            End If

            If Not .IsNull("BeStock") Then
                BeTopName += PadStiegeStockBlockTuer(.Item("BeStock"))
            End If

            If BeTuerNr.Length > 0 Then
                BeTopName = BeTopName & BeTuerNr
            End If

            ' The ", " separator is added only if some location part exists; without a door number
            ' the last slash stays before it.
            If BeTopName.Length > 0 Then BeTopName = RTrim(BeTopName) & ",  "
        End With

        If Not IsDBNull(BN("AdrNr")) Then
            ' Only the first line of the address name is used, and only from the tenant row passed
            ' in.
            BeTopName &= funktionen.getAdressName(BN.Item("AdrNr"), Info, True, False, False).Split(vbCrLf)(0)
        End If

        Return BeTopName
    End Function

    Private Function PadStiegeStockBlockTuer(stiegeStockBlockTuer As String) As String
        ' Whitespace-only values give ""; any other value is returned unchanged with "/" appended.
        If Trim(stiegeStockBlockTuer).Length = 0 Then Return "" Else Return stiegeStockBlockTuer & "/"
    End Function


    ''' <summary>
    ''' erledigt die Verarbeitung einer BeNr/BnNr
    ''' </summary>
    Private Sub BeBnVerarbeitung(ByVal Row As DataRow, ByVal Pr_ObjNr As String,
                               ByVal AbrVonDatum As Date, ByVal AbrBisDatum As Date, ByVal ObjHvStatus As Date)
        Try
            Dim FNullBeNr As String
            Dim FNullBnNr As String

            With Row
                ' Zero-padded numbers, for example 7 becomes "0007" and 3 becomes "03", serve both
                ' as SQL values and as parts of hashtable keys.
                FNullBeNr = Format(.Item("BeBeNr"), "0000")
                FNullBnNr = Format(.Item("BnBnNr"), "00")

            End With
            ' A new table per unit keeps rows from the previous unit away from BkBriefDrucken; its
            ' columns are untyped.
            BkBriefZwischentabelle = New DataTable
            BkBriefZwischentabelle.Columns.Add("JBkBlockPos")
            BkBriefZwischentabelle.Columns.Add("JKontoAbrUstProz")
            BkBriefZwischentabelle.Columns.Add("JGesamtBetrag")
            BkBriefZwischentabelle.Columns.Add("JGesamtUstBetrag")
            BkBriefZwischentabelle.Columns.Add("JEinzelBetrag")
            BkBriefZwischentabelle.Columns.Add("JEinnAusgPos")

            'Erkennung, ob nächste Zeile in SummensatzIII muss
            VorigeBkBlockPos = 0
            VorigeBkEinnAusgPos = 0
            AnzSvZeilen = 0

            'Initialisieren der Ausgabevariablen für die Installation
            ObjInstBemess00 = 0
            ObjInstBemess10 = 0
            ObjInstBemess20 = 0
            BeInstAnteil00 = 0
            BeInstAnteil10 = 0
            BeInstAnteil20 = 0

            ' DoEvents repaints the label and keeps the form responsive during the long loop.
            lblProgress.Text = "laufende Objekt-/Be-Nr: " & Pr_ObjNr & " " & FNullBeNr
            Application.DoEvents()

            ''ObjekAllgAufteilSchlNr muss 4 Stellen sein, sonst funktioniert die Abfrage nicht
            Dim Obj_AllgAufteilSchlNr As Object = ObjData.Rows(0).Item("ObjAllgAufteilSchlNr")
            Dim BeAnteil As Decimal = BeSchlüsselBetragSelect(Pr_ObjNr, FNullBeNr, CStr(Obj_AllgAufteilSchlNr), ObjHvStatus)

            ' Values go in unquoted; if no tenant row comes back, the later Rows(0) access throws
            ' and the handler ends this unit.
            BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten " &
                                           " WHERE BnObjNr = " & Pr_ObjNr &
                                           " AND BnBeNr = " & FNullBeNr &
                                           " AND BnBnnr = " & FNullBnNr)

            'die Daten in die Übergabtabelle übertragen
            Dim NDatenRow As DataRow = ÜbergabeTabelleObjDaten.NewRow
            With NDatenRow
                .Item("ObjNr") = Pr_ObjNr
                .Item("ObjBe") = Pr_ObjNr & FNullBeNr
                .Item("NutzungsObjekt") = BeTopNameBilden(Row, BnData.Rows(0))
                .Item("BeAdresse") = BeAdresseBilden(Row)

                .Item("keinNameNachAnrede") = funktionen.KeinNameNachAnrede
                .Item("ObjAdresse") = ObjData.Rows(0).Item("ObjAnschrift") & ", " &
                                      ObjData.Rows(0).Item("ObjPLZ") & " " &
                                      ObjData.Rows(0).Item("ObjOrt")

                If EigentümerAbr Then
                    ' Owner runs use the owner text for the object and other runs use the tenant
                    ' text, both converted from RTF to plain text.
                    .Item("ObjText") = funktionen.ConvertRtfToText(objTexteEigent.DruckText(CInt(Pr_ObjNr), False))
                Else
                    .Item("ObjText") = funktionen.ConvertRtfToText(objTexteMieter.DruckText(CInt(Pr_ObjNr), False))
                End If

                'Fuß am Schluß entfernen
                Dim lvText As String = .Item("ObjText").ToString
                ' Trim removes outer spaces and TrimEnd removes trailing line breaks, so no blank
                ' lines follow the text.
                lvText = Trim(lvText)
                lvText = lvText.TrimEnd(vbCr, vbLf)
                .Item("ObjText") = lvText
            End With
            ÜbergabeTabelleObjDaten.Rows.Add(NDatenRow)

            Dim BnMwst As String = BnData.Rows(0).Item("BnMwstProzent")

            ' All stored results of kind 10 for this object, unit and year of AbrBisDatum are
            ' deleted and written back before the loop.
            AbrData = AbrCon.abfrageAusführen("SELECT * FROM AbrErgebnisse WHERE AbrObjNr = " & Pr_ObjNr &
                                            " AND AbrHeBeNr = " & FNullBeNr &
                                            " AND AbrArt = 10" &
                                            " AND AbrJahr = " & AbrBisDatum.Year)

            'AbrErgebnisse löschen
            For Each AE As DataRow In AbrData.Rows
                AE.Delete()
            Next
            ' Commits any pending edit so that update sends the deletions to the database.
            BindingContext(AbrData).EndCurrentEdit()
            AbrCon.update()

            ' The reload gives a fresh table that no longer holds the deleted rows.
            AbrData = AbrCon.abfrageAusführen("SELECT * FROM AbrErgebnisse WHERE AbrObjNr = " & Pr_ObjNr &
                                            " AND AbrHeBeNr = " & FNullBeNr &
                                            " AND AbrArt = 10" &
                                            " AND AbrJahr = " & AbrBisDatum.Year)

            ''Kein Mwst-Ausweis - es wird zu SummensatzII immer Mieten gedruckt
            ''Per Benutzerparameter kann eingestellt werden, ob UstProz geändert wird
            Dim w_BkBlockPos As String
            Dim vorigerBkBlockPos As String = ""
            Dim einnAusgPos As Integer = 0
            ' Example: blocks 1000, 1000, 2000 emit the balances of 1000 when the third row
            ' arrives; the last block is emitted after the loop.
            For Each WrkRow As DataRow In WrkData.Rows
                w_BkBlockPos = WrkRow.Item("JKontoBkBlockPos")
                If (vorigerBkBlockPos <> w_BkBlockPos) Then
                    If vorigerBkBlockPos <> "" Then
                        ' With EabrUstAutomJN = 1, no balances are written here; the change is
                        ' flagged and the parameters are kept in the tmp fields instead.
                        If EabrUstAutomJN = 1 Then
                            BlockPosÄnderung = True
                            tmpPr_ObjNr = Pr_ObjNr
                            tmpFNullBeNr = FNullBeNr
                            tmpAbrVonDatum = AbrVonDatum
                            tmpAbrBisDatum = AbrBisDatum
                            tmpVorherigeBlockPos = vorigerBkBlockPos
                        Else
                            BeSaldenAusgabe(Pr_ObjNr, FNullBeNr, AbrVonDatum, AbrBisDatum, vorigerBkBlockPos, CStr(IIf(EigentümerAbr, 2, 1)))

                        End If

                    End If
                    vorigerBkBlockPos = w_BkBlockPos
                End If
                ' Example: object "12", block "4001", unit "0007" and tenant "03" give key
                ' "124001000703" here and "1240010007" in Stand0101; new keys start at 0.
                If Not ObjektErgebnisse.ContainsKey(Pr_ObjNr & w_BkBlockPos & FNullBeNr & FNullBnNr) Then
                    ObjektErgebnisse.Add(Pr_ObjNr & w_BkBlockPos & FNullBeNr & FNullBnNr, 0)
                End If
                If Not Stand0101.ContainsKey(Pr_ObjNr & w_BkBlockPos & FNullBeNr) Then
                    Stand0101.Add(Pr_ObjNr & w_BkBlockPos & FNullBeNr, 0)
                End If


                ' AdrNr changes only when this row has one and otherwise keeps its earlier value.
                If Not IsDBNull(Row.Item("AdrNr")) Then
                    AdrNr = Row.Item("AdrNr")
                End If
                If w_BkBlockPos = 4001 And WrkRow.Item("JBuKontoNr") = "6055" Then
                End If

                WorkSatzVerarbEinzel(WrkRow, Pr_ObjNr, FNullBeNr, FNullBnNr, ObjHvStatus, AbrVonDatum, AbrBisDatum)
                ' After the loop this holds the last work row's position, which is passed on to
                ' InstUstZeilenEinzel.
                einnAusgPos = WrkRow.Item("JKontoBkEinnAusgPos")
                Application.DoEvents()
            Next

            ' Needs at least one work row, because the last row is read by index; then the
            ' balances of the final block are emitted.
            InstUstZeilenEinzel(Pr_ObjNr, FNullBeNr, FNullBnNr, einnAusgPos, VorigeBkBlockPos, WrkData.Rows(WrkData.Rows.Count - 1))

            ''Salden Ausgeben
            BeSaldenAusgabe(Pr_ObjNr, FNullBeNr, AbrVonDatum, AbrBisDatum, w_BkBlockPos, CStr(IIf(EigentümerAbr, 2, 1)))

        Catch ex As Exception
            ' The error is logged, and the header row and deletions done before it remain in
            ' place.
            err.ProgrammName = "frmBkAbr, in BeBnVerarbeitung (Obj:" & IIf(ObjektAbr, "Ja", "Nein") &
                ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Builds the salutation, a line break and the address, using the mailing address when
    ''' VersAdrNr holds a value and AdrNr otherwise.
    ''' </summary>
    Private Function BeAdresseBilden(ByVal BE As DataRow) As String
        Dim BeAdresse As String = ""
        With BE
            'Versandadresse berücksichtigen
            If IsDBNull(.Item("VersAdrNr")) Then
                BeAdresse = funktionen.AnredeBildenAdrNr(Info, .Item("AdrNr"), False) & vbCrLf &
                funktionen.getAdresse(.Item("AdrNr"), Info, False, False)
            Else
                ' An empty VersAdrNr counts as missing, just like DBNull.
                If Len(.Item("VersAdrNr")) = 0 Then
                    BeAdresse = funktionen.AnredeBildenAdrNr(Info, .Item("AdrNr"), False) & vbCrLf &
                    funktionen.getAdresse(.Item("AdrNr"), Info, False, False)
                Else
                    BeAdresse = funktionen.AnredeBildenAdrNr(Info, .Item("VersAdrNr"), False) & vbCrLf &
                    funktionen.getAdresse(.Item("VersAdrNr"), Info, False, False)
                End If
            End If
        End With
        Return BeAdresse


    End Function


#End Region

End Class
