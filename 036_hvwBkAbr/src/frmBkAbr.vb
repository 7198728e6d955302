' Builds and fills the in-memory tables behind the settlement output, either per object
' (ObjektAbr) or per Be/Bn entry. BuildTabelle first defines all table schemas, adding the
' Be-level columns only when ObjektAbr is False, and then calls TabelleFüllen. TabelleFüllen walks
' BkData row by row: it skips locked or excluded entries, rebuilds the work table WrkData from the
' selected accounts and optional budget entries, and then either processes and exports the object
' or processes the Be/Bn entry and, when EigentümerAbr is set, prints a letter. At the end of a
' non-object run it turns the shared hashtables ObjektErgebnisse, Stand0101 and BeErgebnisse into
' summary rows. BkBlockPosAuslassen reports whether a block position is flagged to be omitted for
' an object.
Imports System.Windows.Forms
Imports AuswahlObjBeBn.ObjBeAw
Imports quariRa
Imports hvwDBCon
Imports hvwAllgError
Imports hvwZwInfo
Imports hvwMahnDruck
Imports System.Collections.Generic
Imports hvwQrCodeGenerator.CodeGenerator
Imports prileVex
Imports System.Drawing.Printing
Imports System.threading
Imports combit.ListLabel24

Partial Public Class frmBkAbr
    Inherits hvwStandardForm

    ''' <summary>
    ''' Creates the schemas of every transfer table and then starts the fill. The columns depend on
    ''' ObjektAbr, so any code that writes BeNr, ObjBe, SchlAnt and similar columns must run only
    ''' when ObjektAbr is False. Otherwise the column does not exist and the assignment throws. The
    ''' _Einzel tables are cloned after the main tables are complete, so they copy that
    ''' mode-dependent structure without any rows.
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            ' legt die DataTable für die anzufertigenden Belege mit passendem Sichtbarkeitsbereich an 
            ÜbergabeTabelle = New DataTable("KontoDaten")
            ÜbergabeTabelleObjDaten = New DataTable("ObjDaten")
            ÜbergabeTabelleUst = New DataTable("UstDaten")
            ÜbergabeTabelleBkZusammenstellung = New DataTable("Zusammenstellung")

            ÜbergabeTabelleBkZusammenstellung.Columns.Add("ObjNr")
            ÜbergabeTabelleBkZusammenstellung.Columns.Add("BlockText")
            ÜbergabeTabelleBkZusammenstellung.Columns.Add("StandVon")
            ÜbergabeTabelleBkZusammenstellung.Columns.Add("Bewegung")

            ' The Be-related share columns exist only in a non-object run. The summary loop in
            ' TabelleFüllen, which fills ObjBe, AnteilAbr and AnteilRes, also runs only in that
            ' mode.
            If Not ObjektAbr Then
                'Erweiterung Anteilszusammenstellung Objekt nach ET/ND
                ÜbergabeTabelleBkZusammenstellung.Columns.Add("ObjBe")
                ÜbergabeTabelleBkZusammenstellung.Columns.Add("AnteilAbr")
                ÜbergabeTabelleBkZusammenstellung.Columns.Add("AnteilRes")
                'Ende 
            End If
            ÜbergabeTabelleBkZusammenstellung.Columns.Add("BeNr")
            ÜbergabeTabelleBkZusammenstellung.Columns.Add("BnNr")

            ÜbergabeTabelleUst.Columns.Add("ObjNr")
            ' In an object run the Ust table has just ObjNr, Ust and Betrag. This is why the sort
            ' key below may name BeNr only in the non-object case.
            If Not ObjektAbr Then
                ÜbergabeTabelleUst.Columns.Add("BeNr")
                ÜbergabeTabelleUst.Columns.Add("BasisBetrag")
                ÜbergabeTabelleUst.Columns.Add("UstBetrag")
                ÜbergabeTabelleUst.Columns.Add("ObjBe")
                ÜbergabeTabelleUst.Columns.Add("AnteilsSaldo")
            End If
            ÜbergabeTabelleUst.Columns.Add("Ust")
            'Erweiterung BK mit Ust
            ÜbergabeTabelleUst.Columns.Add("Betrag")
            'Ende

            UstSuchView = New DataView(ÜbergabeTabelleUst)
            ' A DataView sort may only name existing columns. The default key therefore avoids
            ' BeNr, and the next line widens it only when BeNr was actually added.
            UstSuchView.Sort = "ObjNr, Ust"
            If Not ObjektAbr Then UstSuchView.Sort = "ObjNr, BeNr, Ust"

            ÜbergabeTabelleObjDaten.Columns.Add("ObjNr")
            ÜbergabeTabelleObjDaten.Columns.Add("ObjAdresse")
            ÜbergabeTabelleObjDaten.Columns.Add("ObjText")
            ' KeinNameNachAnrede is the one Boolean column here. Every column added by name alone
            ' is a String column.
            If Not ObjektAbr Then
                ÜbergabeTabelleObjDaten.Columns.Add("ObjBe")
                ÜbergabeTabelleObjDaten.Columns.Add("Nutzungsobjekt")
                ÜbergabeTabelleObjDaten.Columns.Add("BeAdresse")
                'Erweiterung Namensnennung
                ÜbergabeTabelleObjDaten.Columns.Add(New DataColumn("KeinNameNachAnrede", Type.GetType("System.Boolean")))
                'Ende
            End If

            ÜbergabeTabelle.Columns.Add("ObjNr")
            ÜbergabeTabelle.Columns.Add("BlockPos")
            ÜbergabeTabelle.Columns.Add("BlockText")
            ÜbergabeTabelle.Columns.Add("Konto")
            ÜbergabeTabelle.Columns.Add("KontoBezeichnung")
            ÜbergabeTabelle.Columns.Add("Ust")
            ÜbergabeTabelle.Columns.Add("Betrag")
            ÜbergabeTabelle.Columns.Add("EinAusKz")
            ÜbergabeTabelle.Columns.Add("Datum")
            ÜbergabeTabelle.Columns.Add("Beleg")
            ÜbergabeTabelle.Columns.Add("Text")
            ÜbergabeTabelle.Columns.Add("VerdichtungsKz")
            ' The same Be/Bn column set is repeated in the Excel table below. Both tables must
            ' change together if a column is added here.
            If Not ObjektAbr Then
                ÜbergabeTabelle.Columns.Add("BeAdresse")
                'Erweiterung Namensnennung
                ÜbergabeTabelle.Columns.Add(New DataColumn("KeinNameNachAnrede", Type.GetType("System.Boolean")))
                'Ende
                ÜbergabeTabelle.Columns.Add("BeNr")
                ÜbergabeTabelle.Columns.Add("BnNr")
                ÜbergabeTabelle.Columns.Add("SchlGes")
                ÜbergabeTabelle.Columns.Add("SchlBez")
                ÜbergabeTabelle.Columns.Add("SchlAnt")
                ÜbergabeTabelle.Columns.Add("SchlAntBetrag")
                ÜbergabeTabelle.Columns.Add("ObjBe")
                ''20170424
                ÜbergabeTabelle.Columns.Add("BnName")
            End If
            ÜbergabeTabelle.Columns.Add("Estg")
            'Erweiterung Anlage Steuererklärung
            ÜbergabeTabelle.Columns.Add("AnzSVZeilen")
            ÜbergabeTabelle.Columns.Add("BerechneteUstZeile")

            ÜbergabeTabelle.Columns.Add("UstProz")
            'Ende

            'Zuschuss
            ÜbergabeTabelle.Columns.Add("IstInstandhaltungsBlock")

            ' EigentümerBriefTabelle
            ÜbergabeTabelleEigentümerBrief = New DataTable("EigentümerBrief")
            ÜbergabeTabelleEigentümerBrief.Columns.Add("ObjBe")
            ÜbergabeTabelleEigentümerBrief.Columns.Add("Text")
            ÜbergabeTabelleEigentümerBrief.Columns.Add("Bezeichnung")
            ÜbergabeTabelleEigentümerBrief.Columns.Add("GesBetrag")
            ÜbergabeTabelleEigentümerBrief.Columns.Add("Ust")
            ÜbergabeTabelleEigentümerBrief.Columns.Add("UstBetrag")
            ÜbergabeTabelleEigentümerBrief.Columns.Add("Schlüssel")
            ÜbergabeTabelleEigentümerBrief.Columns.Add("Anteil")
            ÜbergabeTabelleEigentümerBrief.Columns.Add("ObjektBezeichner")
            ÜbergabeTabelleEigentümerBrief.Columns.Add("UID")
            ÜbergabeTabelleEigentümerBrief.Columns.Add("EDVNr")
            ÜbergabeTabelleEigentümerBrief.Columns.Add("EinnAusgPos")

            ' EstgBriefTabelle
            ÜbergabeTabelleEstgBrief = New DataTable("EstgBrief")
            ÜbergabeTabelleEstgBrief.Columns.Add("ObjBe")
            ÜbergabeTabelleEstgBrief.Columns.Add("Text")
            ÜbergabeTabelleEstgBrief.Columns.Add("Bezeichnung")
            ÜbergabeTabelleEstgBrief.Columns.Add("GesBetrag")
            ÜbergabeTabelleEstgBrief.Columns.Add("Ust")
            ÜbergabeTabelleEstgBrief.Columns.Add("UstBetrag")
            ÜbergabeTabelleEstgBrief.Columns.Add("Schlüssel")
            ÜbergabeTabelleEstgBrief.Columns.Add("Anteil")
            ÜbergabeTabelleEstgBrief.Columns.Add("ObjektBezeichner")
            ÜbergabeTabelleEstgBrief.Columns.Add("UID")
            ÜbergabeTabelleEstgBrief.Columns.Add("EDVNr")
            ÜbergabeTabelleEstgBrief.Columns.Add("EinnAusgPos")

            '' für den Einzeldruck temporäre Tabellen anlegen
            ÜbergabeTabelle_Einzel = ÜbergabeTabelle.Clone
            ÜbergabeTabelleObjDaten_Einzel = ÜbergabeTabelleObjDaten.Clone
            ÜbergabeTabelleUst_Einzel = ÜbergabeTabelleUst.Clone
            ÜbergabeTabelleBkZusammenstellung_Einzel = ÜbergabeTabelleBkZusammenstellung.Clone
            ÜbergabeTabelleEigentümerBrief_Einzel = ÜbergabeTabelleEigentümerBrief.Clone

            ÜbergabeTabelleExcel = New DataTable("KontoDatenExcel")

            ÜbergabeTabelleExcel.Columns.Add("ObjNr")
            ÜbergabeTabelleExcel.Columns.Add("BlockPos")
            ÜbergabeTabelleExcel.Columns.Add("BlockText")
            ÜbergabeTabelleExcel.Columns.Add("Konto")
            ÜbergabeTabelleExcel.Columns.Add("KontoBezeichnung")
            ÜbergabeTabelleExcel.Columns.Add("Ust")
            ÜbergabeTabelleExcel.Columns.Add(New DataColumn("Betrag", Type.GetType("System.Decimal")))
            ÜbergabeTabelleExcel.Columns.Add("EinAusKz")
            ÜbergabeTabelleExcel.Columns.Add("Datum")
            ÜbergabeTabelleExcel.Columns.Add("Beleg")
            ÜbergabeTabelleExcel.Columns.Add("Text")
            ÜbergabeTabelleExcel.Columns.Add("VerdichtungsKz")
            ' Unlike ÜbergabeTabelle, this table types Betrag, SchlGes, SchlAnt and SchlAntBetrag
            ' as Decimal. A value that cannot convert to Decimal fails when written here, while
            ' the String columns of ÜbergabeTabelle accept it.
            If Not ObjektAbr Then
                ÜbergabeTabelleExcel.Columns.Add("BeAdresse")
                'Erweiterung Namensnennung
                ÜbergabeTabelleExcel.Columns.Add(New DataColumn("KeinNameNachAnrede", Type.GetType("System.Boolean")))
                'Ende
                ÜbergabeTabelleExcel.Columns.Add("BeNr")
                ÜbergabeTabelleExcel.Columns.Add("BnNr")
                ÜbergabeTabelleExcel.Columns.Add(New DataColumn("SchlGes", Type.GetType("System.Decimal")))
                ÜbergabeTabelleExcel.Columns.Add("SchlBez")
                ÜbergabeTabelleExcel.Columns.Add(New DataColumn("SchlAnt", Type.GetType("System.Decimal")))
                ÜbergabeTabelleExcel.Columns.Add(New DataColumn("SchlAntBetrag", Type.GetType("System.Decimal")))
                ÜbergabeTabelleExcel.Columns.Add("ObjBe")
                ''20170424
                ÜbergabeTabelleExcel.Columns.Add("BnName")
            End If
            ÜbergabeTabelleExcel.Columns.Add("Estg")
            'Erweiterung Anlage Steuererklärung
            ÜbergabeTabelleExcel.Columns.Add("AnzSVZeilen")
            ÜbergabeTabelleExcel.Columns.Add("BerechneteUstZeile")

            ÜbergabeTabelleExcel.Columns.Add("UstProz")
            'Ende

            'Zuschuss
            ÜbergabeTabelleExcel.Columns.Add("IstInstandhaltungsBlock")

            ' With the logo option the letterhead dictionary is built from Info. Without it, an
            ' empty dictionary is created, so later readers see an empty map rather than Nothing.
            If mitFirmenLogo Then
                briefKopfDict = funktionen.ErstelleObjektBriefkopfDictionary(Info)
            Else
                briefKopfDict = New Dictionary(Of Integer, String)
            End If
            ' Filling starts only after every table and the letterhead dictionary exist.
            ' TabelleFüllen catches its own exceptions, so the Catch below mostly sees failures in
            ' the schema setup.
            TabelleFüllen()

        Catch ex As Exception
            ' The error context records whether the run was an object run and whether
            ' EigentümerAbr was set, because both flags change which branches executed.
            err.ProgrammName = "frmBkAbr, in BuildTabelle (Obj:" & IIf(ObjektAbr, "Ja", "Nein") & ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drives the whole run over BkData. Each row yields an object number; Be and Bn numbers are
    ''' added in non-object mode. Results are accumulated in form-level hashtables and tables, and
    ''' output is produced per object or per Be entry. The abort flag VerarbAbgebrochen is checked
    ''' after the account and budget steps, and it is also set when an exception is caught here.
    ''' </summary>
    Private Sub TabelleFüllen()
        Try

            ' Abrechnungsbereichsgrenzen
            Dim ab As Date = inpAbrVonDatum.Text
            ' bis is the upper bound passed to ObjBlockPosSelect and ObjVoSelectVerarb. It is also
            ' compared with BeGueltigAbDatum further down.
            Dim bis As Date = funktionen.dhLastDayinMonth(inpAbrBisDatum.Text)

            ' The error collections and the result hashtables below are replaced at the start of
            ' every run, so nothing carries over from an earlier run.
            FehlerausgabenBkPos = New Hashtable
            FehlerausgabenSchlüssel = New Hashtable

            ' StrObjNr starts as "0", so the first object always differs from VorigeObjnr, which
            ' starts empty.
            Dim StrObjNr As String = "0"
            Dim StrBeNr As String = "0"
            Dim StrBnNr As String
            ' VorigeObjnr marks the last object that received an ObjDaten row, or in non-object
            ' mode the last object whose omitted-block list was reset.
            Dim VorigeObjnr As String = ""
            Dim AktuelleObjHvStatDatum As Date
            ' VorigeBeObjNr and VorigeBeNr hold the last Be that was processed, so repeated rows
            ' of the same Be are skipped.
            Dim VorigeBeObjNr As Integer = 0
            Dim VorigeBeNr As Integer = 0
            Dim IgnorierteBe As Integer = 0
            Dim Abrechnungslauf As Integer = 0
            ' Collects the FormatObjBeBn keys that passed the Bn check. After one row of a Be
            ' passes, later rows of the same Be skip the check.
            Dim AlleObjSvPos As New List(Of String)
            Dim BePrevious As String = String.Empty
            Dim VeralteteVOEinträge As New List(Of Integer)

            ' Keys of ObjektErgebnisse are read back below by fixed substring positions, so they
            ' must be at least 15 characters long.
            ObjektErgebnisse = New Hashtable
            Stand0101 = New Hashtable
            BeErgebnisse = New Hashtable
            BeMwstProz = New Hashtable

            ' prüft zunächst, ob im Mandanten überhaupt Instandhaltungs-Rücklagenkonten definiert sind. 
            'Wenn nicht, keine Überprüfung, ob ein Block als Instandhaltungsrückkage charakterisiert ist
            KkData = KkCon.abfrageAusführen("SELECT * FROM AbrPosBkBlöcke WHERE BkBlockArt = 1")
            ' When no BkBlockArt = 1 block exists, ktoInstVorhanden stays False, and the letter
            ' branch further down is never entered.
            If KkData.Rows.Count = 0 Then
                ktoInstVorhanden = False
            Else
                ' Every BkBlockPos of a BkBlockArt = 1 block is appended to ktoInstBlock, which
                ' BkBriefDrucken later receives.
                For Each mitglied As DataRow In KkData.Rows
                    ktoInstBlock.Add(mitglied.Item("BkBlockPos"))
                Next
                ktoInstVorhanden = True
            End If

            ' This one flag is used both for the print dialog setup and for every
            ' ExportObjektToPDF call in the loop.
            Dim speicherInDokuVerw As Boolean = funktionen.SaveToDokuVerw(Info)

            InitializePrintDialog(speicherInDokuVerw)

            ' jetzt wird gemäß den Voreinstellungen der Block-Tabelle die Tabelle mit Daten gefüllt
            For Each BkEintrag As DataRow In BkData.Rows

                ' The key built with FormatObjBeBn for the Be is compared against AlleObjSvPos.
                Dim BrütoLastgrupp As String

                Dim relevantesObjekt As Boolean = False

                ' The number used for the lock check comes from ObjNummer in an object run and
                ' from BeObjNr otherwise.
                Dim verarbeitObjNr As Integer
                If ObjektAbr Then
                    verarbeitObjNr = BkEintrag.Item("ObjNummer")
                Else
                    verarbeitObjNr = BkEintrag.Item("BeObjNr")
                End If
                ' The lock list is created once if missing. If it is still Nothing afterwards, the
                ' null-conditional Contains yields Nothing, which If treats as False, so the
                ' object is not skipped.
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte?.Contains(verarbeitObjNr) Then
                    Continue For
                End If

                ' The progress bar advances only for objects that are not locked.
                progBar.PerformStep()
                GlobBeInstAnteil = 0.0
                GlobObjInstBemess = 0.0
                ' Zero-padding to five digits, for example 12 becomes "00012", keeps the string
                ' comparisons with VorigeObjnr and the sorted hashtable keys in numeric order.
                If ObjektAbr Then
                    StrObjNr = Format(BkEintrag.Item("ObjNummer"), "00000")
                Else
                    StrObjNr = Format(BkEintrag.Item("BeObjNr"), "00000")
                End If
                lblProgress.Text = "Laufende Objekt-Nr: " & StrObjNr

                ' das Objekt wird eingelesen
                'Systemabr 
                If Not ObjektAbr Then ObjSelect(StrObjNr)
                'relevante Objektdaten bereitstellen

                If ObjektAbr Then
                    ' A null ObjAuslSperr counts as not locked; only the value 1 skips the entry.
                    ' In non-object mode the flag comes from ObjData, which ObjSelect has just
                    ' loaded.
                    If Not IsDBNull(BkEintrag.Item("ObjAuslSperr")) Then
                        If BkEintrag.Item("ObjAuslSperr") = 1 Then Continue For
                    End If
                Else
                    If Not IsDBNull(ObjData.Rows(0).Item("ObjAuslSperr")) Then
                        If ObjData.Rows(0).Item("ObjAuslSperr") = 1 Then Continue For
                    End If
                End If

                If ObjektAbr Then
                    'Objekt ggf mehrfach in BK, immer aktuellen Daten verwenden 
                    AktuelleObjHvStatDatum = BkEintrag.Item("ObjHvStatusDatum")
                Else
                    ' ObjData must already hold the object read by ObjSelect. Otherwise row 0
                    ' belongs to a different object or does not exist.
                    AktuelleObjHvStatDatum = ObjData.Rows(0).Item("ObjHvStatusDatum")
                    'Falls der Bestandnehmer für etwaige Bestandsverteilung eine Berücksichtigung finden soll
                    'wir untersucht ob für die Bestandseinheit ein Mieter oder Eigentümer Bestandnehmer definiert ist

                    BrütoLastgrupp = funktionen.FormatObjBeBn(BkEintrag.Item("BeObjNr"), BkEintrag.Item("BeBeNr"), 0, "-", 0)

                    ' When no Bn is found for the Be in the settlement month, the Be is skipped,
                    ' unless an earlier row of the same Be already passed this check.
                    relevantesObjekt = BnWarInBeImAbrechnungsMonat(BkEintrag)

                    If Not relevantesObjekt AndAlso Not AlleObjSvPos.Contains(BrütoLastgrupp) Then
                        Dim currentIndex As Integer = BkData.Rows.IndexOf(BkEintrag)
                        ' The warning is shown only on the last row of a run of rows with the same
                        ' BeObjNr and BeBeNr, so each Be produces one message. The OrElse keeps
                        ' the look-ahead from indexing past the last row.
                        If currentIndex = BkData.Rows.Count - 1 OrElse (BkData.Rows(currentIndex + 1).Item("BeObjNr") <> BkEintrag.Item("BeObjNr") Or BkData.Rows(currentIndex + 1).Item("BeBeNr") <> BkEintrag.Item("BeBeNr")) Then
                            MsgBox("ACHTUNG: " & vbCrLf & vbCrLf & "Für die Objekt/BE-Nummer: " & BkEintrag.Item("BeObjNr") & "/" & BkEintrag.Item("BeBeNr") & " konnten im angegeben Zeitraum, Abrechnungsperioden-Beginn bis Voraussichtliche Übernahme in die VO, kein dazugehöriger Bestandnehmer gefunden werden." & vbCrLf & vbCrLf & "Bestandseinheit wird somit nicht verarbeitet !")
                        End If
                        Continue For
                    End If

                    AlleObjSvPos.Add(BrütoLastgrupp)
                End If


                ' die Konten der Von/Bis-Kontenöblöcke mit Bruttolastgruppe in aufsteigender Reihenfolge in die DataTable 'WrkData' übertragen
                If ObjBlockPosSelect(StrObjNr, ab, bis) Then
                    Continue For
                End If
                ' Without account rows there is nothing to write to the work table for this entry.
                If KkDataAllg.Rows.Count = 0 Then
                    Continue For
                End If

                ' The work table is emptied and the deletions are written back through WrkCon
                ' before new rows are added, so each entry starts with an empty WrkData.
                For Each row As DataRow In WrkData.Rows
                    row.Delete()
                Next
                BindingContext(WrkData).EndCurrentEdit()
                WrkCon.update()

                'Für neue Objekt die SV Positionliste löschen 
                If VorigeObjnr <> StrObjNr Then
                    VeralteteVOEinträge = New List(Of Integer)
                    If Not ObjektAbr Then
                        VorigeObjnr = StrObjNr
                    End If
                End If

                ' Accounts whose block position is flagged to be omitted for this object are not
                ' written. Each such position is recorded once and later passed to
                ' ObjVoSelectVerarb.
                For Each KontoZeile As DataRow In KkDataAllg.Rows
                    If Not KontoZeile.IsNull("KontoBkBlockPos") Then
                        ' StrObjNr is converted implicitly to the Integer parameter, so "00012"
                        ' arrives as 12.
                        If BkBlockPosAuslassen(StrObjNr, KontoZeile.Item("KontoBkBlockPos")) Then
                            If Not VeralteteVOEinträge.Contains(KontoZeile.Item("KontoBkBlockPos")) Then
                                VeralteteVOEinträge.Add(KontoZeile.Item("KontoBkBlockPos"))
                            End If
                            Continue For
                        End If
                    End If

                    WorkSatzSchreiben(KontoZeile, StrObjNr, AktuelleObjHvStatDatum)
                    ' An abort leaves the sub here; the connections are still closed in Finally.
                    ' The same holds for the abort check after the budget step and for the early
                    ' exit when no summary is wanted.
                    If VerarbAbgebrochen Then Exit Sub
                Next


                ' Commits the rows that WorkSatzSchreiben added, before the budget step reads or
                ' extends WrkData.
                BindingContext(WrkData).EndCurrentEdit()
                WrkCon.update()

                ' jetzt werden die zur Vortragsposition zugeordneten Von/Bis-Konten in die WrkData.Tabelle
                ' übertragen.
                ' hier wird ebenso wie bei den Pos aus AbrPosBkBlöcke & AbrPosBkKonten unterschieden, ob bei Ausbuchungen geänderte
                ' Vortragspositionen bereits berücksichtigt werden sollen. 

                'Ab hier wird für jedes Object auf ggf vorhandene Voranschlag-Einträge geprüft+ Verarbeitet
                If IIf(optAkontoAusVorschr.Checked, True, False) = True Then

                    Dim startVgltr As Integer
                    Dim endeVgltr As Integer

                    ' With NachverrPoInAkonto set, the range passed is 0 to 999. Otherwise both
                    ' bounds are 999, which restricts the selection to the single value 999.
                    If NachverrPoInAkonto Then
                        startVgltr = 0
                        endeVgltr = 999
                    Else
                        startVgltr = 999
                        endeVgltr = 999
                    End If
                    ObjVoSelectVerarb(StrObjNr, startVgltr, endeVgltr, ab, bis, VeralteteVOEinträge)
                End If
                If VerarbAbgebrochen Then Exit Sub

                ' When neither accounts nor budget entries produced work rows, nothing is output
                ' for this entry.
                If WrkData.Rows.Count = 0 Then
                    Continue For
                End If


                ' One ObjDaten row is added per object change. The block counters and the three
                ' ObjInstBemess values are reset so the next object starts from zero.
                If VorigeObjnr <> StrObjNr And ObjektAbr Then

                    Dim ObjEintrag As DataRow = ÜbergabeTabelleObjDaten.NewRow
                    ObjEintrag("ObjNr") = StrObjNr

                    If ObjektAbr Then
                        ObjEintrag("ObjAdresse") = BkEintrag.Item("ObjAnschrift") & ", " & BkEintrag.Item("ObjPLZ") & " " & BkEintrag.Item("ObjOrt")
                    Else
                        ObjEintrag("ObjAdresse") = ObjData.Rows(0).Item("ObjAnschrift") & ", " & ObjData.Rows(0).Item("ObjPLZ") & " " & ObjData.Rows(0).Item("ObjOrt")
                    End If
                    ' The object text is taken from the EigentümerAbr text source or from the
                    ' other one, and its RTF is converted to plain text before it is stored.
                    If EigentümerAbr Then
                        ObjEintrag("ObjText") = funktionen.ConvertRtfToText(objTexteEigent.DruckText(StrObjNr, False))
                    Else
                        ObjEintrag("ObjText") = funktionen.ConvertRtfToText(objTexteMieter.DruckText(StrObjNr, False))
                    End If
                    ÜbergabeTabelleObjDaten.Rows.Add(ObjEintrag)
                    VorigeBkEinnAusgPos = 0
                    VorigeBkBlockPos = 0
                    ObjInstBemess00 = 0.0
                    ObjInstBemess10 = 0.0
                    ObjInstBemess20 = 0.0
                    VorigeObjnr = StrObjNr
                    AnzSvZeilen = 0
                End If


                If ObjektAbr Then

                    ' In an object run each object is processed and exported to PDF right away.
                    ObjektAbrObjektVerarb(StrObjNr, ab, bis, AktuelleObjHvStatDatum)
                    ExportObjektToPDF(StrObjNr, "", "", speicherInDokuVerw, ab, bis)
                Else
                    With BkEintrag
                        ' A Be is skipped when it becomes valid only after bis, or when it equals
                        ' the Be processed immediately before. Only consecutive repeats are
                        ' caught, so a Be that appears again after another one is processed again.
                        If .Item("BeGueltigAbDatum") > bis Or (VorigeBeObjNr = .Item("BeObjNr") And VorigeBeNr = .Item("BeBeNr")) Then
                            Continue For
                        Else
                            VorigeBeObjNr = .Item("BeObjNr")
                            VorigeBeNr = .Item("BeBeNr")
                        End If

                        StrObjNr = Format(.Item("BeObjNr"), "00000")
                        StrBeNr = Format(.Item("BeBeNr"), "0000")
                        StrBnNr = Format(.Item("BnBnNr"), "00")

                        BeBnVerarbeitung(BkEintrag, StrObjNr, ab, bis, AktuelleObjHvStatDatum)
                        ' A letter is printed only in an EigentümerAbr run for a Bn with 20 or 10
                        ' percent Mwst, and only when BkBlockArt = 1 blocks exist. The globals are
                        ' then cleared for the next Be.
                        If EigentümerAbr And (.Item("BnMwstProzent") = 20 Or .Item("BnMwstProzent") = 10) Then
                            If ktoInstVorhanden Then

                                BkBriefDrucken(StrObjNr, StrBeNr, StrBnNr, ktoInstBlock, AktuelleObjHvStatDatum)

                                GlobBeInstAnteil = 0.0
                                GlobObjInstBemess = 0.0
                            End If
                        End If
                    End With
                    If Not ZusammenstellJN Then Continue For
                End If
            Next

            If Not ObjektAbr Then

                If ZusammenstellJN = False Then Exit Sub


                ' Übertragen der Abrechnungsergebnisse, getrennt nach Instandhaltungs- und nicht-Instandhaltungsrückstellungskonten
                ' auf die Übergabetabelle
                Dim BlkZusText As String
                Dim ablageBlockPosInst As Integer
                ' The keys are copied into an array and sorted. Because every part is zero-padded,
                ' the string order is object, then block, then Be, then Bn. An empty hashtable
                ' gives an empty array, and no summary rows are made.
                Dim objektSortArray As ICollection = ObjektErgebnisse.Keys
                Dim sortedArray(ObjektErgebnisse.Count - 1) As String
                objektSortArray.CopyTo(sortedArray, 0)
                Array.Sort(Of String)(sortedArray)
                Dim Gesamtsumme As Decimal
                Gesamtsumme = 0.0

                Dim bezList As List(Of String)
                For Each kontoidx As String In sortedArray
                    Dim InstandZutreffend As Boolean = False
                    ' Key layout by position: 0-4 ObjNr, 5-8 block key, 9-12 BeNr, 13-14 BnNr. For
                    ' "000120003000701" this gives object 00012, block 0003, Be 0007 and Bn 01.
                    BlkZusText = kontoidx.Substring(5, 4)
                    StrObjNr = kontoidx.Substring(0, 5)
                    StrBeNr = kontoidx.Substring(9, 4)
                    StrBnNr = kontoidx.Substring(13, 2)

                    ' entry is the first 13 characters (object, block and Be). It keys Stand0101
                    ' and, with a percentage suffix, BeErgebnisse.
                    Dim entry As String = kontoidx.Substring(0, 13)

                    Dim row As DataRow = ÜbergabeTabelleBkZusammenstellung.NewRow
                    With row
                        .Item("ObjNr") = StrObjNr
                        .Item("ObjBe") = StrObjNr & StrBeNr
                        .Item("Blocktext") = BkBlockTextEntnehmen(BlkZusText)
                        .Item("StandVon") = Stand0101(entry)
                        .Item("Bewegung") = ObjektErgebnisse(kontoidx)
                        ' When the block key is not found, the result is negative, and AnteilAbr
                        ' and AnteilRes stay empty for this row.
                        ablageBlockPosInst = BlkSuche.Find(BlkZusText)
                        If ablageBlockPosInst >= 0 Then
                            ' The total adds the BeErgebnisse values stored under the suffixes 0,
                            ' 10 and 20. A missing key returns Nothing and is skipped. Example:
                            ' "10" holds 50 and "20" holds 30, with no "0" entry, so the total is
                            ' 80.
                            Gesamtsumme = 0.0
                            If Not IsNothing(BeErgebnisse(entry & "0")) Then
                                Gesamtsumme = Gesamtsumme + BeErgebnisse(entry & "0")
                            End If
                            If Not IsNothing(BeErgebnisse(entry & "10")) Then
                                Gesamtsumme = Gesamtsumme + BeErgebnisse(entry & "10")
                            End If
                            If Not IsNothing(BeErgebnisse(entry & "20")) Then
                                Gesamtsumme = Gesamtsumme + BeErgebnisse(entry & "20")
                            End If

                            ' BkAntAnReserven = 0 puts the total into AnteilAbr; any other value
                            ' puts it into AnteilRes. The other column is set to an empty string.
                            If BlkData.Rows(ablageBlockPosInst).Item("BkAntAnReserven") = 0 Then
                                .Item("AnteilAbr") = Gesamtsumme
                                .Item("AnteilRes") = ""
                            Else
                                .Item("AnteilAbr") = ""
                                .Item("AnteilRes") = Gesamtsumme
                            End If
                        End If
                        .Item("BeNr") = StrBeNr
                        .Item("BnNr") = StrBnNr
                    End With

                    ÜbergabeTabelleBkZusammenstellung.Rows.Add(row)

                Next
                ' Keys for the same object, Be and Bn are not adjacent, because the block key sits
                ' between object and Be. A list of keys already seen is therefore needed to call
                ' SetzeAnteilsSaldo only once per combination.
                bezList = New List(Of String)

                For Each kontoidx As String In sortedArray

                    StrObjNr = kontoidx.Substring(0, 5)
                    StrBeNr = kontoidx.Substring(9, 4)
                    StrBnNr = kontoidx.Substring(13, 2)

                    If bezList.Contains(StrObjNr & StrBeNr & StrBnNr) Then
                        Continue For
                    Else
                        bezList.Add(StrObjNr & StrBeNr & StrBnNr)
                    End If
                    SetzeAnteilsSaldo(StrObjNr, StrBeNr, StrBnNr)
                Next
            End If

        Catch ex As Exception
            ' Besides reporting, the error sets VerarbAbgebrochen, the same flag that the loop
            ' checks after its account and budget steps.
            err.ProgrammName = "frmBkAbr, in TabelleFüllen (Obj:" & IIf(ObjektAbr, "Ja", "Nein") & ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
            VerarbAbgebrochen = True
        Finally
            ' Schliessen der verbleibenden Verbindungen zur WorkDB
            WrkCon.schließen()
            ' The letter connection is closed together with the work connection. The printer is
            ' disposed only if it exists, because of the null-conditional call.
            WrkBriefCon.schließen()
            ' schliessen der PrintConnection für die Verbindung zur Mahnberechtigung
            hvwPrinter?.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the rsZuOrd rows for the object and block position. Only the first match counts.
    ''' The function returns True only when OkPosAuslassen is exactly 1; no match, a null value or
    ''' any other value gives False. The filter is built from two integers, so no quoting is needed.
    ''' </summary>
    Private Function BkBlockPosAuslassen(ByVal objNr As Integer, ByVal blockPos As Integer) As Boolean
        Dim zuordZeilen As DataRow() = rsZuOrd.Select("OkObjNr = " & objNr & " And OkPos = " & blockPos)

        If zuordZeilen IsNot Nothing AndAlso zuordZeilen.Length <> 0 Then
            If Not zuordZeilen(0).IsNull("OkPosAuslassen") Then
                If zuordZeilen(0).Item("OkPosAuslassen") = 1 Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function



End Class
