' Builds address-label data for the current tenants, sub-tenants or landlord addresses of a unit
' selection and hands it to List & Label for template design, printing, per-object PDF export or
' Excel output. A button handler saves the chosen address variant, sets one of three SELECT
' clauses on BeAuswahl and loads BeData. BuildTabelle then creates two result tables and fills
' them row by row: ÜbergabeTabelle gets one row per label, and ÜbergabeTabelleNeu pairs the same
' addresses into a left and a right column per object. Outside design mode the fill routines call
' ExportObjektToPDF whenever the object number changes, which needs hvwPrinter to be prepared by
' InitializePrintDialog first. The address variant lives in settings row AllgEinstNr 44, read in
' AESelect and written back through AeCon before each run.
Imports hvwDBCon
Imports System.Runtime.InteropServices
Imports combit.ListLabel24
Imports GlobaleProperties
Imports AuswahlObjBeBn


''' <summary>
''' Form whose fields are shared between the button handlers and the fill routines; BeData must be
''' loaded and the matching SELECT clause set before BuildTabelle runs, because each fill routine
''' reads fixed column names.
''' </summary>
Public Class frmAdressEtiketten
#Region "Variablen- und Konstantendeklarationen"

    ''' <summary>
    ''' One row per label, with the columns created in BuildTabelle; rows come from
    ''' funktionen.getAnschriftAsTab and are tagged with object, unit and tenant numbers so that
    ''' ExportObjektToPDF can pick one object's labels by the Objekt column.
    ''' </summary>
    Private ÜbergabeTabelle As DataTable
    Private ÜbergabeSet As DataSet
    ''' <summary>
    ''' Unit rows from BeAuswahl.getTable, or the table passed to DruckStartenExtern; its columns
    ''' depend on the SELECT clause, so it must match the fill routine: Bn and Versand columns for
    ''' TabelleFüllen, Sub-prefixed columns for TabelleFüllenSubBn.
    ''' </summary>
    Private BeData As DataTable
    ''' <summary>
    ''' Settings rows 44 and 45 from AllgEinstellungen, loaded once in AESelect; only row 44 is read
    ''' and written here, and it stores the address variant.
    ''' </summary>
    Private AeData As DataTable
    ''' <summary>
    ''' Connection that produced AeData; each AeCon.update in the handlers writes AeData changes
    ''' back through it.
    ''' </summary>
    Private AeCon As New hvwDBConNET
    ''' <summary>
    ''' Label texts already used for the current object; it is cleared on each object change, so an
    ''' address is labelled once per object and may appear again under another object.
    ''' </summary>
    Private lstName As New List(Of String)
    ''' <summary>
    ''' Per-object copy of ÜbergabeTabelle, rebuilt for each export in ExportObjektToPDF.
    ''' </summary>
    Private PDFÜbergabeTabelle As DataTable
    ''' <summary>
    ''' Public switch that, in TabelleFüllen only, makes the shipping-before-home rule apply
    ''' whichever option button is checked.
    ''' </summary>
    Public bWohadrMitVersand As Boolean = False
    ''' <summary>
    ''' Two-column layout: each row carries Zeilennummer and ObjNr and holds one address on the left
    ''' and one on the right; numbering restarts at 1 for each object.
    ''' </summary>
    Private ÜbergabeTabelleNeu As DataTable
    ''' <summary>
    ''' Per-object copy of ÜbergabeTabelleNeu, rebuilt together with PDFÜbergabeTabelle for each
    ''' export.
    ''' </summary>
    Private PDFÜbergabeTabelleNeu As DataTable
#End Region

    ''' <summary>
    ''' Because it also handles VisibleChanged, AeCon is closed whenever the form is shown or
    ''' hidden, not only when it closes.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        AeCon.schließen()
    End Sub


    ''' <summary>
    ''' Prepares the selection control and the default SELECT clause, then restores the saved
    ''' address variant; any exception is passed to err with this method's name.
    ''' </summary>
    Private Sub frmAdressEtiketten_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        err.DllName = "hvwBeListenDruck"
        Try
            MenuBar.Visible = False
            ToolBar.Visible = False
            AeCon.pfad = Info.HvDbPfadMand
            BeAuswahl.init(Info)
            BeAuswahl.AuswahlNachAdrNr = True
            ' Default clause for ordinary tenants; the button handlers set the clause again before
            ' each run, depending on chkSubBns and the selection kind.
            SetSelectKlauselBn()
            ' Must run after AeCon.pfad is set, because AESelect queries and may insert through
            ' AeCon.
            AESelect()
            ' Only user number 0 keeps the Designer button visible.
            If Info.UserNr <> 0 Then
                Designer.Visible = False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmAdressEtiketten, in Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Joins objects, units, each unit's current tenant (BeAktuellBnNr) and that tenant's optional
    ''' shipping address. The LEFT JOIN keeps tenants without a shipping address, whose Versand
    ''' columns and VersAdrNr then arrive as DBNull. The text ends with WHERE, so whatever BeAuswahl
    ''' adds must supply the first condition directly.
    ''' </summary>
    Private Sub SetSelectKlauselBn()
        BeAuswahl.SelectKlausel = "SELECT AdrNr, VersAdrNr, " & _
            "BeObjNr, BeBeNr, BnBnNr,ObjHvStatusDatum, ObjGueltigBisDatum, " & _
            "BeStrasse, BeTuerNr, BeStiege, BeStock, BeBlock, BePlz, BeNationalitätSymb, " & _
            "BeOrt, BnName,BnName2,BnAnredeSymbol, VersandName, VersandName2, VersandName3, " & _
            "VersandStrasse, VersandTuerNr, VersandPlz,  " & _
            "VersandOrt, VersandStiege, VersandStock, versandBlock, VersandNationalitätSymb, " & _
            "ObjAnschrift, ObjOrt, ObjPlz " &
            "FROM ObjDaten INNER JOIN ((BestandseinheitsDaten INNER JOIN BestandnehmerDaten " & _
            "ON (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " & _
            "AND (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " & _
            "AND (BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr)) " & _
            "LEFT JOIN VersandAdressen ON (BestandnehmerDaten.BnObjNr = VersandAdressen.VersandObjNr) " & _
            "AND (BestandnehmerDaten.BnBeNr = VersandAdressen.VersandBeNr) " & _
            "AND (BestandnehmerDaten.BnBnNr = VersandAdressen.VersandBnNr)) " & _
            "ON ObjDaten.ObjNummer = BestandseinheitsDaten.BeObjNr WHERE"
    End Sub

    ''' <summary>
    ''' Loads settings 44 and 45, creates row 44 with value 0 and saves it at once if it is missing,
    ''' then checks the option button that matches the stored value.
    ''' </summary>
    Private Sub AESelect()
        Try
            AeData = AeCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 44 OR AllgEinstNr = 45")
            Dim indView As New DataView(AeData)
            indView.Sort = "AllgEinstNr"
            ' Find on the view sorted by AllgEinstNr returns -1 when no row with number 44 exists.
            Dim indAe As Integer = indView.Find(44)
            If indAe < 0 Then
                Dim nRow As DataRow = AeData.NewRow
                With nRow
                    .Item("AllgEinstNr") = 44
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "Adress-Etiketten AuswVariante(0=Vs+Wo,1=nur WoAdr,2=nurVsAdr)"
                End With
                Call AeData.Rows.Add(nRow)
                ' EndCurrentEdit commits pending binding edits before AeCon.update writes the new
                ' row.
                MyBase.BindingContext(AeData).EndCurrentEdit()
                AeCon.update()
                ' The new row's position is looked up in the table so that the read below uses it.
                indAe = AeData.Rows.IndexOf(nRow)
            End If
            With AeData.Rows(indAe)
                Dim inhalt As Object
                inhalt = .Item("AllgEinstWert")
                ' Value 0 selects shipping-before-home, 1 selects home only, and any other value,
                ' including the 2 the handlers store, selects shipping only.
                If inhalt = 0 Then
                    optVersandVorWohnadr.Checked = True
                ElseIf inhalt = 1 Then
                    optNurWohnadr.Checked = True
                Else
                    optNurVersandadr.Checked = True
                End If
            End With
        Catch ex As Exception
            err.ProgrammName = "frmAdressEtiketten, in AeSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Recreates both result tables and their empty PDF clones on every run, so no label from an
    ''' earlier run carries over, then fills them from BeData. chkSubBns decides which fill routine
    ''' runs, and it must agree with the clause that produced BeData.
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            ÜbergabeTabelle = New DataTable("Tabelle")
            ÜbergabeTabelle.Columns.Add("Adresse")
            ÜbergabeTabelle.Columns.Add("AnredeK")
            ÜbergabeTabelle.Columns.Add("AnredeL")
            ÜbergabeTabelle.Columns.Add("Name")
            ÜbergabeTabelle.Columns.Add("Name2")
            ÜbergabeTabelle.Columns.Add("Name3")
            ÜbergabeTabelle.Columns.Add("Strasse")
            ÜbergabeTabelle.Columns.Add("Land")
            ÜbergabeTabelle.Columns.Add("PostLz")
            ÜbergabeTabelle.Columns.Add("Ort")
            ÜbergabeTabelle.Columns.Add("EMail")
            ÜbergabeTabelle.Columns.Add("TelefonNr")
            ÜbergabeTabelle.Columns.Add("MobilNr")
            ÜbergabeTabelle.Columns.Add("FaxNr")
            ÜbergabeTabelle.Columns.Add("Objekt")
            ÜbergabeTabelle.Columns.Add("Bestandseinheit")
            ÜbergabeTabelle.Columns.Add("Bestandnehmer")
            ÜbergabeTabelle.Columns.Add("ObjAdresse")
            ÜbergabeTabelle.Columns.Add("ObjOrt")
            ÜbergabeTabelle.Columns.Add("ObjPostlz")
            ' Clone copies the column layout and table name of ÜbergabeTabelle, so the new
            ' DataTable and its TableName are replaced by the clone in the next step.
            PDFÜbergabeTabelle = New DataTable
            PDFÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName
            PDFÜbergabeTabelle = ÜbergabeTabelle.Clone
            ÜbergabeTabelleNeu = New DataTable("TabelleNeu")
            ÜbergabeTabelleNeu.Columns.Add("Zeilennummer")
            ÜbergabeTabelleNeu.Columns.Add("ObjNr")
            ÜbergabeTabelleNeu.Columns.Add("AdresseLinks")
            ÜbergabeTabelleNeu.Columns.Add("AdresseRechts")
            PDFÜbergabeTabelleNeu = New DataTable
            PDFÜbergabeTabelleNeu.TableName = ÜbergabeTabelleNeu.TableName
            PDFÜbergabeTabelleNeu = ÜbergabeTabelleNeu.Clone
            ' The landlord selection also goes through TabelleFüllen, which branches on AuswahlArt
            ' itself.
            If Not chkSubBns.Checked Then
                TabelleFüllen()
            Else
                TabelleFüllenSubBn()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmAdressEtiketten, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks BeData once, chooses one address number per unit, builds the label text and adds it to
    ''' both result tables. Rows are expected grouped by BeObjNr, because an object's PDF is
    ''' exported as soon as the number changes. In the landlord selection each distinct landlord
    ''' address that has sub-tenants is passed to TabelleFüllenVermieterAdrNr instead.
    ''' </summary>
    Private Sub TabelleFüllen(Optional ByVal ExcelJN As Boolean = False)
        Try
            lstName.Clear()
            Dim AnzahlEtiketten As Integer
            ' CInt throws on non-numeric text in inpAnzEtikettenJeBe, which ends the fill in the
            ' Catch with the tables still empty.
            AnzahlEtiketten = CInt(inpAnzEtikettenJeBe.Text)
            Dim lstVermieterAdrNr As New List(Of Integer)

            Dim AnredeName As String = ""
            Dim Adresse As String = ""
            Dim AnrObjNr As Integer = 0
            Dim DokuGespeichert As Boolean = False
            ' Whether exports go to document management is read once per run and handed to the
            ' print dialog.
            Dim InDoku As Boolean = funktionen.SaveToDokuVerw(Info)
            ' The landlord path creates its own print dialog per landlord inside
            ' TabelleFüllenVermieterAdrNr, so none is created here for it.
            If Not BeAuswahl.AuswahlArt = Auswahl.EAuswahlArt.EigtAuswl Then
                Call InitializePrintDialog(InDoku)
            End If
            progBar.Maximum = BeData.Rows.Count
            progBar.Value = 0

            ' RundgeDa is True while the current pair row has only its left address; RundgeNr is
            ' the pair row number within the current object.
            Dim RundgeDa As Boolean = False
            Dim RundgeNr As Integer = 1
            For Each BeRow As DataRow In BeData.Rows
                '###############################################################################################
                '### ACHTUNG ACHTUNG ACHTUNG
                '### wenn ABWEICHENDE VERMIETER(SUCHFELD EigtObjNr) ausgewähtlt wurden, HANDELT es sich
                '### nicht mehr um Objektdatensatz, sondern um adressnummern aus EigtAdrNr der Tabelle BestandnehmerDaten
                '### die in Beobjnr geschreiwben wurden - also hier AdrNr !!!!
                '###############################################################################################
                If BeAuswahl.AuswahlArt = Auswahl.EAuswahlArt.EigtAuswl Then
                    ' lstVermieterAdrNr makes each landlord address run once although BeData holds
                    ' one row per tenancy; a landlord is taken only when funktionen.HatSubBn
                    ' reports a sub-tenant for that unit.
                    If Not lstVermieterAdrNr.Contains(CInt(BeRow("AdrNr"))) Then
                        If funktionen.HatSubBn(CInt(BeRow("BnObjNr")), CInt(BeRow("BnBeNr")), Info.Monatsstatus, Date.MinValue) Then
                            lstVermieterAdrNr.Add(CInt(BeRow("AdrNr")))
                            'gefundene Vermieter Adr nr in anderer Funktion weiter verarbeiten
                            TabelleFüllenVermieterAdrNr(CInt(BeRow("AdrNr")))
                        End If
                    End If
                Else
                    Dim ObjNr As Integer = BeRow("BeObjNr")
                    ' Locked objects are skipped; the list is created on first need by
                    ' EinmaligErzeugen, and if it is still Nothing afterwards no object counts as
                    ' locked.
                    If HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                        HvwProperties.EinmaligErzeugen("", Info)
                    End If
                    If Not HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                        If HvwProperties.hvwProperties.GesperrteObjekte.Contains(ObjNr) Then
                            Continue For
                        End If
                    End If

                    ' On a new object number the previous object's labels are exported, then the
                    ' per-object state is reset; e.g. rows with objects 5, 5, 7 export object 5
                    ' when the first 7 arrives. In design mode neither happens, so all objects
                    ' share one duplicate list and one pair sequence.
                    If AnrObjNr <> CInt(BeRow("BeObjNr")) And Not bDesignLLMode Then
                        ' AnrObjNr is 0 only before the first object, so nothing is exported then.
                        If AnrObjNr > 0 Then
                            Call ExportObjektToPDF(AnrObjNr, InDoku, RundgeNr)
                        End If
                        AnrObjNr = CInt(BeRow("BeObjNr"))
                        lstName.Clear()
                        RundgeDa = False
                        RundgeNr = 1
                    End If
                    If Not IsDBNull(BeRow("ObjGueltigBisDatum")) Then
                        ' The bracketed part holds for every non-null date, so the unit is skipped
                        ' exactly when ObjGueltigBisDatum is on or before Info.Monatsstatus.
                        If (Not (BeRow("ObjGueltigBisDatum") <= DateValue("01.01.1900")) Or BeRow("ObjGueltigBisDatum") <= DateValue("01.01.1900")) AndAlso BeRow("ObjGueltigBisDatum") <= Info.Monatsstatus Then
                            Continue For
                        End If
                    End If
                    lblProgress.Text = "Verarbeite Obj/Be... " & funktionen.FormatObjBeBn(CInt(BeRow("BeObjNr")), CInt(BeRow("BeBeNr")), 0, "-", 0)
                    Application.DoEvents()
                    Adresse = ""
                    AnredeName = ""
                    ' -1 means no address chosen yet; each branch below either assigns a number or
                    ' skips the unit.
                    Dim BnAdrNr As Integer = -1
                    With BeRow
                        ' A missing home address number shows a message and skips this unit
                        ' instead of ending the run.
                        If IsDBNull(.Item("AdrNr")) Then
                            MsgBox("Es fehlt die Adressnummer bei Objekt/Bestandnehmer: " & BeRow("BeObjNr") & "/" & BeRow("BeBeNr") & " !" & vbCrLf & "Bitte um Ergänzung !!!", MsgBoxStyle.Critical, "Fehler")
                            Continue For
                        Else
                            ' Shipping-before-home takes VersAdrNr when present and AdrNr
                            ' otherwise; home-only always takes AdrNr; shipping-only skips units
                            ' without VersAdrNr.
                            If optVersandVorWohnadr.Checked Or bWohadrMitVersand Then
                                If IsDBNull(.Item("VersAdrNr")) Then
                                    BnAdrNr = .Item("AdrNr")
                                Else
                                    BnAdrNr = .Item("VersAdrNr")
                                End If
                            Else
                                If optNurWohnadr.Checked Then
                                    BnAdrNr = .Item("AdrNr")
                                Else
                                    If IsDBNull(.Item("VersAdrNr")) Then
                                        Continue For
                                    Else
                                        BnAdrNr = .Item("VersAdrNr")
                                    End If
                                End If
                            End If
                        End If
                    End With
                    If IsNothing(BnAdrNr) Then
                        Continue For
                    End If
                    ' Address number 0 produces no label.
                    If BnAdrNr = 0 Then
                        Continue For
                    End If
                    ' Adresse is the formatted text used for the label and the duplicate check,
                    ' while getAnschriftAsTab returns a row of ÜbergabeTabelle filled with the
                    ' separate address parts.
                    Adresse = funktionen.getAdresse(BnAdrNr, Info, False, False)
                    Dim NewRow As DataRow
                    NewRow = ÜbergabeTabelle.NewRow
                    NewRow = funktionen.getAnschriftAsTab(BnAdrNr, Info, ÜbergabeTabelle)
                    With BeRow
                        ' Object, unit and tenant numbers are stored trimmed; ExportObjektToPDF
                        ' later selects by Objekt as text, so the value must equal ObjNr.ToString.
                        If Not IsDBNull(.Item("BeObjNr")) Then
                            If Len(RTrim(.Item("BeObjNr"))) > 0 Then
                                NewRow("Objekt") = RTrim(.Item("BeObjNr"))
                            End If
                        End If
                        If Not IsDBNull(.Item("BeBeNr")) Then
                            If Len(RTrim(.Item("BeBeNr"))) > 0 Then
                                NewRow("Bestandseinheit") = RTrim(.Item("BeBeNr"))
                            End If
                        End If
                        If Not IsDBNull(.Item("BnBnNr")) Then
                            If Len(RTrim(.Item("BnBnNr"))) > 0 Then
                                NewRow("Bestandnehmer") = RTrim(.Item("BnBnNr"))
                            End If
                        End If
                    End With
                    ' Without chkMitAnrede, AnredeName stays empty and the label text starts with
                    ' a bare line break.
                    If chkMitAnrede.Checked Then
                        ' Adressnummer muss als Zahl übergeben werden !!!!
                        AnredeName = funktionen.AnredeBildenAdrNr(Info, BnAdrNr, False)
                    End If
                    NewRow("Adresse") = AnredeName & vbCrLf & Adresse

                    ' Duplicate check on the full label text within the current object; e.g. two
                    ' units of one tenant with the same shipping address give one label, and the
                    ' second row reaches neither table.
                    If lstName.Contains(AnredeName & vbCrLf & Adresse) Then
                        Continue For
                    Else
                        lstName.Add(AnredeName & vbCrLf & Adresse)
                    End If

                    With BeRow
                        ' Object address columns travel with each label for use in the template.
                        NewRow("ObjAdresse") = .Item("ObjAnschrift")
                        NewRow("ObjOrt") = .Item("ObjOrt")
                        NewRow("ObjPostlz") = .Item("ObjPLZ")
                    End With

                    If RundgeDa Then ' Wenn schon ein Eintrag in der ersten Spalte drin ist dann
                        ' wird die Anschrift halt in die zweite Spalte eingesetzt
                        Dim AdrMieter() As DataRow
                        ' The open pair row is found by row number and object number; if not
                        ' exactly one row matches, the address is left out of both tables and the
                        ' pair stays open for the next address.
                        AdrMieter = ÜbergabeTabelleNeu.Select("Zeilennummer = '" & RundgeNr.ToString & "' AND ObjNr = '" & BeRow("BeObjNr").ToString & "'", "")
                        If AdrMieter.Length <> 1 Then
                            Continue For
                        End If
                        AdrMieter(0)("AdresseRechts") = AnredeName & vbCrLf & Adresse
                        RundgeDa = False
                        RundgeNr = RundgeNr + 1
                    Else
                        ' Opens a new pair row with this address on the left and an empty right
                        ' side.
                        If Not RundgeDa Then ' Wenn noch kein Eintrag in der ersten Spalte drin ist dann
                            ' wird die Anschrift in die erste Spalte eingesetzt
                            Dim NewRowNeu As DataRow
                            NewRowNeu = ÜbergabeTabelleNeu.NewRow
                            NewRowNeu("Zeilennummer") = RundgeNr
                            NewRowNeu("ObjNr") = BeRow("BeObjNr")
                            NewRowNeu("AdresseLinks") = AnredeName & vbCrLf & Adresse
                            NewRowNeu("AdresseRechts") = ""
                            ÜbergabeTabelleNeu.Rows.Add(NewRowNeu)
                            RundgeDa = True
                        End If
                    End If

                    ÜbergabeTabelle.Rows.Add(NewRow)
                    ' The bar advances only for units that reached the tables, never for skipped
                    ' ones.
                    progBar.PerformStep()
                    Application.DoEvents()

                    ' Once progBar.Value equals the row count the current object is exported and
                    ' DokuGespeichert is set, so the call after the loop does not export it a
                    ' second time.
                    If progBar.Value = BeData.Rows.Count And Not bDesignLLMode Then
                        Call ExportObjektToPDF(AnrObjNr, InDoku, RundgeNr)
                        DokuGespeichert = True
                    End If
                End If
            Next
            ' After the loop the last object is exported unless that already happened, and the
            ' dialog made at the start is disposed; the landlord path disposes its own dialogs.
            If Not BeAuswahl.AuswahlArt = Auswahl.EAuswahlArt.EigtAuswl Then
                If Not DokuGespeichert And Not bDesignLLMode Then
                    Call ExportObjektToPDF(AnrObjNr, InDoku, RundgeNr)
                End If
                hvwPrinter.Dispose()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmAdressEtiketten, in TabelleFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Produces the labels for all sub-tenants of one landlord address: fetches them with
    ''' GetSubBnsProVermieter, reads each one's unit and address data with GetBeEtikettenDaten, adds
    ''' label and pair rows under the landlord address number in place of an object number, and
    ''' exports them as one PDF.
    ''' </summary>
    Private Sub TabelleFüllenVermieterAdrNr(ByVal vermieterAdrNr As Integer)
        Try
            ' Unlike the per-object routines, this one never tests lstName, so every sub-tenant
            ' gets its own label.
            lstName.Clear()
            Dim NewRow As DataRow
            Dim AnredeName As String = ""
            Dim Adresse As String = ""
            Dim AnrObjNr As Integer = 0
            Dim RundgeNr As Integer = 1
            ' Spalte alternates between 1 and 2: 1 opens a new pair row on the left, 2 fills the
            ' right side of row RundgeNr and moves to the next row.
            Dim Spalte As Integer = 1

            Dim InDoku As Boolean = funktionen.SaveToDokuVerw(Info)
            ' Each landlord gets a fresh print dialog, disposed after its export at the end.
            Call InitializePrintDialog(InDoku)
            progBar.Maximum = BeData.Rows.Count
            progBar.Value = 0

            'hole alle subbns zum angegebenen Vermieter
            Dim SubBns As DataTable = funktionen.GetSubBnsProVermieter(vermieterAdrNr, Info.Monatsstatus, Date.MinValue)

            ' No sub-tenants means nothing is added or exported for this landlord.
            If SubBns Is Nothing OrElse SubBns.Rows.Count = 0 Then
                Exit Sub
            End If

            For Each SubBn As DataRow In SubBns.Rows
                'hole Etikett Infos zur subBn
                Dim BeRow As DataRow = GetBeEtikettenDaten(SubBn)
                ' A sub-tenant without unit data, or one excluded by the extra WHERE conditions,
                ' is skipped.
                If BeRow Is Nothing Then
                    Continue For
                End If

                If Not IsDBNull(BeRow("ObjGueltigBisDatum")) Then
                    ' As in TabelleFüllen, the bracketed part is true for every date, so only the
                    ' comparison with Info.Monatsstatus decides.
                    If (Not (BeRow("ObjGueltigBisDatum") <= DateValue("01.01.1900")) Or BeRow("ObjGueltigBisDatum") <= DateValue("01.01.1900")) AndAlso BeRow("ObjGueltigBisDatum") <= Info.Monatsstatus Then
                        Continue For
                    End If
                End If

                lblProgress.Text = "Verarbeite Obj/Be... " & funktionen.FormatObjBeBn(CInt(BeRow("BeObjNr")), CInt(BeRow("BeBeNr")), 0, "-", 0)
                Application.DoEvents()
                Adresse = ""
                AnredeName = ""
                Dim BnAdrNr As Integer = -1
                With BeRow
                    ' A missing sub-tenant address number shows a message and skips this
                    ' sub-tenant.
                    If IsDBNull(.Item("SubAdrNr")) Then
                        MsgBox("Es fehlt die Adressnummer bei Objekt/Bestandnehmer: " & BeRow("BeObjNr") & "/" & BeRow("BeBeNr") & " !" & vbCrLf & "Bitte um Ergänzung !!!", MsgBoxStyle.Critical, "Fehler")
                        Continue For
                    Else
                        ' Same address rules as TabelleFüllen on the Sub columns;
                        ' bWohadrMitVersand has no effect here.
                        If optVersandVorWohnadr.Checked Then
                            If IsDBNull(.Item("SubVersAdrNr")) Then
                                BnAdrNr = .Item("SubAdrNr")
                            Else
                                BnAdrNr = .Item("SubVersAdrNr")
                            End If
                        Else
                            If optNurWohnadr.Checked Then
                                BnAdrNr = .Item("SubAdrNr")
                            Else
                                If IsDBNull(.Item("SubVersAdrNr")) Then
                                    Continue For
                                Else
                                    BnAdrNr = .Item("SubVersAdrNr")
                                End If
                            End If
                        End If
                    End If
                End With
                If IsNothing(BnAdrNr) Then
                    Continue For
                End If
                ' Address number 0 produces no label.
                If BnAdrNr = 0 Then
                    Continue For
                End If
                Adresse = funktionen.getAdresse(BnAdrNr, Info, False, False)
                NewRow = ÜbergabeTabelle.NewRow
                ' The returned row belongs to ÜbergabeTabelle, which is why it can be added to
                ' that table further down.
                NewRow = funktionen.getAnschriftAsTab(BnAdrNr, Info, ÜbergabeTabelle)

                'die Vermieter Adr Nr als Objekt eintragen
                NewRow("Objekt") = vermieterAdrNr

                With BeRow
                    If Not IsDBNull(.Item("BeBeNr")) Then
                        If Len(RTrim(.Item("BeBeNr"))) > 0 Then
                            NewRow("Bestandseinheit") = RTrim(.Item("BeBeNr"))
                        End If
                    End If
                    If Not IsDBNull(.Item("SubBnSubBnNr")) Then
                        If Len(RTrim(.Item("SubBnSubBnNr"))) > 0 Then
                            NewRow("Bestandnehmer") = RTrim(.Item("SubBnSubBnNr"))
                        End If
                    End If
                End With
                If chkMitAnrede.Checked Then
                    ' Adressnummer muss als Zahl übergeben werden !!!!
                    AnredeName = funktionen.AnredeBildenAdrNr(Info, BnAdrNr, False)
                End If
                NewRow("Adresse") = AnredeName & vbCrLf & Adresse

                With BeRow
                    NewRow("ObjAdresse") = .Item("ObjAnschrift")
                    NewRow("ObjOrt") = .Item("ObjOrt")
                    NewRow("ObjPostlz") = .Item("ObjPLZ")
                End With
                ' First address of a pair: a new row numbered RundgeNr under the landlord address
                ' number.
                If Spalte = 1 Then

                    Dim NewRowNeu As DataRow
                    NewRowNeu = ÜbergabeTabelleNeu.NewRow
                    NewRowNeu("Zeilennummer") = RundgeNr
                    NewRowNeu("ObjNr") = vermieterAdrNr
                    NewRowNeu("AdresseLinks") = AnredeName & vbCrLf & Adresse
                    ÜbergabeTabelleNeu.Rows.Add(NewRowNeu)
                    Spalte = Spalte + 1
                Else
                    Dim AdrNr() As DataRow
                    ' Second address of a pair goes to the right side of the first matching row.
                    AdrNr = ÜbergabeTabelleNeu.Select("Zeilennummer = '" & RundgeNr.ToString & "' AND ObjNr = '" & vermieterAdrNr.ToString & "'")
                    ' If no row matches, the address is dropped from both tables and Spalte stays
                    ' 2, so the next address tries the same row again.
                    If AdrNr Is Nothing OrElse AdrNr.Length = 0 Then
                        Continue For
                    End If
                    AdrNr(0)("AdresseRechts") = AnredeName & vbCrLf & Adresse
                    Spalte = 1
                    RundgeNr = RundgeNr + 1
                End If

                ÜbergabeTabelle.Rows.Add(NewRow)
                progBar.PerformStep()
                Application.DoEvents()
            Next
            ' All sub-tenants of this landlord go into one export, keyed by the landlord address
            ' number.
            Call ExportObjektToPDF(vermieterAdrNr, InDoku, RundgeNr)
            hvwPrinter.Dispose()
        Catch ex As Exception
            err.ProgrammName = "frmAdressEtiketten, in TabelleFüllenVermieterAdrNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads unit, object and sub-tenant address columns for one sub-tenant, using the joins of
    ''' SetSelectKlauselSubBn narrowed to that sub-tenant's object, unit and sub-tenant number, plus
    ''' the filters of SetWhereZusatzParam(True). Returns the first row, or Nothing when there is
    ''' none or the query fails; Using disposes the connection on every path.
    ''' </summary>
    Private Function GetBeEtikettenDaten(ByVal subBn As DataRow) As DataRow
        Try
            Using con As New hvwDBConNET
                con.pfad = Info.HvDbPfadMand
                Dim sSQL As String
                ' The key values pass through CInt before they are joined into the SQL text, so a
                ' non-numeric value throws into the Catch instead of reaching the query.
                sSQL = "SELECT SubAdrNr, SubVersAdrNr, " &
                       "BeObjNr, BeBeNr, SubBnSubBnNr,ObjHvStatusDatum, ObjGueltigBisDatum, " &
                       "BeStrasse, BeTuerNr, BeStiege, BeStock, BeBlock, BePlz, BeNationalitätSymb, " &
                       "BeOrt, SubBnName,SubBnName2,SubBnAnredeSymbol, SubVersandName, SubVersandName2, " &
                       "SubVersandName3, SubVersandStrasse, SubVersandTuerNr, " &
                       "SubVersandPlz, SubVersandOrt, SubVersandStiege, SubVersandStock, " &
                       "SubVersandBlock, SubVersandNationalitätSymb,  " &
                       "ObjAnschrift, ObjOrt, ObjPlz " &
                        "FROM ObjDaten INNER JOIN ((BestandseinheitsDaten INNER JOIN SubBestandnehmerDaten ON " &
                        " (BestandseinheitsDaten.BeObjNr = SubBestandnehmerDaten.SubBnObjNr) AND " &
                        " (BestandseinheitsDaten.BeBeNr = SubBestandnehmerDaten.SubBnBeNr) AND  " &
                        " (BestandseinheitsDaten.BeAktuellSubBnNr = SubBestandnehmerDaten.SubBnSubBnNr)) " &
                        " LEFT JOIN SubVersandAdressen ON (SubBestandnehmerDaten.SubBnObjNr = SubVersandAdressen.SubVersandObjNr) AND " &
                        " (SubBestandnehmerDaten.SubBnBeNr = SubVersandAdressen.SubVersandBeNr) AND " &
                        " (SubBestandnehmerDaten.SubBnSubBnNr = SubVersandAdressen.SubVersandSubBnNr)) " &
                        "ON ObjDaten.ObjNummer = BestandseinheitsDaten.BeObjNr WHERE " &
                        "BeObjNr = " & CInt(subBn("SubBnObjNr")) & " AND BeBeNr = " & CInt(subBn("SubBnBeNr")) &
                            " AND SubBnSubBnNr = " & CInt(subBn("SubBnSubBnNr"))

                ' SetWhereZusatzParam also updates lblProgress and pumps messages each time it is
                ' called, here once per sub-tenant.
                sSQL &= SetWhereZusatzParam(True)

                Dim dTab As DataTable = con.abfrageAusführen(sSQL)

                If dTab Is Nothing OrElse dTab.Rows.Count = 0 Then
                    Return Nothing
                Else
                    ' The returned row lives in the in-memory DataTable and stays readable after
                    ' the connection is disposed.
                    Return dTab.Rows(0)
                End If
            End Using

        Catch ex As Exception
            err.ProgrammName = "frmAdressEtiketten, in TabelleFüllenVermieterAdrNr"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Formats the home address from the row's own columns: name, optional second name, then street
    ''' followed by stairs, floor and block each ending in a slash and then the door, then country
    ''' symbol with a hyphen, postcode and place. BeStrasse, BeTuerNr, BePlz and BeOrt are read
    ''' without a DBNull test. E.g. street 'Gasse 1', stairs '2', floor '3', door '4' give the line
    ''' 'Gasse 12/3/4', since no separator follows the street.
    ''' </summary>
    Private Function WohnadrEinsetzen(ByVal BeRow As DataRow) As String
        WohnadrEinsetzen = ""
        With BeRow
            If IsDBNull(.Item("BnName")) Then
                ' A null name leaves the result Nothing, which the concatenations below treat as
                ' empty text, so the address then starts with a line break.
                WohnadrEinsetzen = Nothing
            Else
                WohnadrEinsetzen = RTrim(.Item("BnName"))
            End If
            If IsDBNull(.Item("BnName2")) Then
                WohnadrEinsetzen = WohnadrEinsetzen & ""
            Else
                ' A blank second name adds no line; only a non-blank one adds a line break and the
                ' trimmed name.
                If Trim(.Item("BnName2")) <> "" Then
                    WohnadrEinsetzen = WohnadrEinsetzen & vbCrLf
                    WohnadrEinsetzen = WohnadrEinsetzen & RTrim(.Item("BnName2"))
                End If
            End If
            WohnadrEinsetzen = WohnadrEinsetzen & vbCrLf
            WohnadrEinsetzen = WohnadrEinsetzen & RTrim(.Item("BeStrasse"))
            If IsDBNull(.Item("BeStiege")) Then
                WohnadrEinsetzen = WohnadrEinsetzen & ""
            Else
                If Trim(.Item("BeStiege")) <> "" Then
                    WohnadrEinsetzen = WohnadrEinsetzen & RTrim(.Item("BeStiege")) & "/"
                End If
            End If
            If IsDBNull(.Item("BeStock")) Then
                WohnadrEinsetzen = WohnadrEinsetzen & ""
            Else
                If Trim(.Item("BeStock")) <> "" Then
                    WohnadrEinsetzen = WohnadrEinsetzen & RTrim(.Item("BeStock")) & "/"
                End If
            End If
            If IsDBNull(.Item("BeBlock")) Then
                WohnadrEinsetzen = WohnadrEinsetzen & ""
            Else
                If Trim(.Item("BeBlock")) <> "" Then
                    WohnadrEinsetzen = WohnadrEinsetzen & RTrim(.Item("BeBlock")) & "/"
                End If
            End If
            WohnadrEinsetzen = WohnadrEinsetzen & RTrim(.Item("BeTuerNr"))
            WohnadrEinsetzen = WohnadrEinsetzen & vbCrLf
            If IsDBNull(.Item("BeNationalitätSymb")) Then
                WohnadrEinsetzen = WohnadrEinsetzen & ""
            Else
                ' The country symbol is written with a trailing hyphen directly before the
                ' postcode, e.g. symbol 'X' and postcode '1234' give 'X-1234'.
                WohnadrEinsetzen = WohnadrEinsetzen & RTrim(.Item("BeNationalitätSymb")) & "-"
            End If
            WohnadrEinsetzen += .Item("BePlz") & " "
            WohnadrEinsetzen = WohnadrEinsetzen & RTrim(.Item("BeOrt"))
        End With
    End Function

    ''' <summary>
    ''' Same layout as WohnadrEinsetzen but built from the Versand columns; VersandStrasse,
    ''' VersandTuerNr, VersandPlz and VersandOrt are read without a DBNull test.
    ''' </summary>
    Private Function VersandadrEinsetzen(ByVal BeRow As DataRow) As String
        VersandadrEinsetzen = ""
        With BeRow
            ' A null shipping name leaves the result Nothing, which later concatenation turns into
            ' empty text.
            If IsDBNull(.Item("VersandName")) Then
                VersandadrEinsetzen = Nothing
            Else
                VersandadrEinsetzen = RTrim(.Item("VersandName"))
            End If
            If IsDBNull(.Item("VersandName2")) Then
                VersandadrEinsetzen = VersandadrEinsetzen & ""
            Else
                If Trim(.Item("VersandName2")) <> "" Then
                    VersandadrEinsetzen = VersandadrEinsetzen & vbCrLf
                    VersandadrEinsetzen = VersandadrEinsetzen & RTrim(.Item("VersandName2"))
                End If
            End If
            VersandadrEinsetzen = VersandadrEinsetzen & vbCrLf
            VersandadrEinsetzen = VersandadrEinsetzen & RTrim(.Item("VersandStrasse"))
            If IsDBNull(.Item("VersandStiege")) Then
                VersandadrEinsetzen = VersandadrEinsetzen & ""
            Else
                If Trim(.Item("VersandStiege")) <> "" Then
                    VersandadrEinsetzen = VersandadrEinsetzen & RTrim(.Item("VersandStiege")) & "/"
                End If
            End If
            If IsDBNull(.Item("VersandStock")) Then
                VersandadrEinsetzen = VersandadrEinsetzen & ""
            Else
                If Trim(.Item("VersandStock")) <> "" Then
                    VersandadrEinsetzen = VersandadrEinsetzen & RTrim(.Item("VersandStock")) & "/"
                End If
            End If
            If IsDBNull(.Item("VersandBlock")) Then
                VersandadrEinsetzen = VersandadrEinsetzen & ""
            Else
                If Trim(.Item("VersandBlock")) <> "" Then
                    VersandadrEinsetzen = VersandadrEinsetzen & RTrim(.Item("VersandBlock")) & "/"
                End If
            End If
            VersandadrEinsetzen = VersandadrEinsetzen & RTrim(.Item("VersandTuerNr"))
            VersandadrEinsetzen = VersandadrEinsetzen & vbCrLf
            If IsDBNull(.Item("VersandNationalitätSymb")) Then
                VersandadrEinsetzen = VersandadrEinsetzen & ""
            Else
                VersandadrEinsetzen = VersandadrEinsetzen & RTrim(.Item("VersandNationalitätSymb")) & "-"
            End If
            VersandadrEinsetzen += .Item("VersandPlz") & " "
            VersandadrEinsetzen = VersandadrEinsetzen & RTrim(.Item("VersandOrt"))
        End With
    End Function

    ''' <summary>
    ''' Runs the same selection and table build as DruckStarten_Click, then opens the List &amp;
    ''' Label designer on BeEtiketten.lst with both label tables bound, so the template can be
    ''' edited against real data.
    ''' </summary>
    Private Sub Designer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Designer.Click
        Try
            ' ZusatzParameter is cleared first; SetSelectKlauselSubBn sets its own value, which
            ' SetWhereZusatzParam then replaces further down for every selection except the
            ' landlord one.
            BeAuswahl.ZusatzParameter = ""
            If Not BeAuswahl.AuswahlArt = Auswahl.EAuswahlArt.EigtAuswl Then
                BeAuswahl.ObjBezeichner = "BeObjNr"
                BeAuswahl.BeBezeichner = "BeBeNr"
                If chkSubBns.Checked Then
                    Call SetSelectKlauselSubBn()
                    BeAuswahl.SubBn = True
                Else
                    Call SetSelectKlauselBn()
                    BeAuswahl.SubBn = False
                End If
            Else
                ' In the landlord selection the object identifier is AdrNr, so the numbers chosen
                ' in BeAuswahl are address numbers.
                BeAuswahl.ObjBezeichner = "AdrNr"
                BeAuswahl.BeBezeichner = "BnBeNr"
                SetSelectKlauselVermieterAdrNr()
            End If

            Dim indView As New DataView(AeData)
            indView.Sort = "AllgEinstNr"
            Dim indAe As Integer = indView.Find(44)
            ' Same fallback as AESelect, but here the new row is saved only together with the
            ' value set below.
            If indAe < 0 Then
                Dim nRow As DataRow = AeData.NewRow
                With nRow
                    .Item("AllgEinstNr") = 44
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "Adress-Etiketten AuswVariante(0=Vs+Wo,1=nur WoAdr,2=nurVsAdr)"
                End With
                Call AeData.Rows.Add(nRow)
                indAe = AeData.Rows.IndexOf(nRow)
            End If
            With AeData.Rows(indAe)
                ' Stores 0, 2 or 1 for the checked option so that the next AESelect restores the
                ' same choice.
                If optVersandVorWohnadr.Checked = True Then
                    .Item("AllgEinstWert") = 0
                ElseIf optNurVersandadr.Checked = True Then
                    .Item("AllgEinstWert") = 2
                Else
                    .Item("AllgEinstWert") = 1
                End If
            End With
            MyBase.BindingContext(AeData).EndCurrentEdit()
            AeCon.update()
            lblProgress.Text = "Dateien werden eingelesen"
            Application.DoEvents()

            ' The landlord selection gets no extra filters.
            If Not BeAuswahl.AuswahlArt = Auswahl.EAuswahlArt.EigtAuswl Then
                BeAuswahl.ZusatzParameter = SetWhereZusatzParam(chkSubBns.Checked)
            End If

            ' getTable returning Nothing ends the handler without a message.
            BeData = BeAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            If IsNothing(BeData) Then Exit Sub
            BuildTabelle()
            ' An empty label table ends the run with a balloon tip before anything is bound.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Unter dieser Auswahl wurden keine Daten zum Drucken gefunden.", ToolTipIcon.Error)
                Exit Sub
            End If
            Application.DoEvents()

            ' Both tables go into one DataSet so the template can use the single-label table and
            ' the pair table together.
            Dim ÜbergabeSet As DataSet = New DataSet
            ÜbergabeSet.Tables.Add(ÜbergabeTabelle)
            ÜbergabeSet.Tables.Add(ÜbergabeTabelleNeu)

            Info.ListLabel.SetDataBinding(ÜbergabeSet)
            Application.DoEvents()

            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BeEtiketten.lst"

            Info.ListLabel.ConvertCRLF = True
            ' BeginnReihe passes the text of inpBeginnReihe unchanged to the template.
            Info.ListLabel.Variables.Add("BeginnReihe", inpBeginnReihe.Text)

            Application.DoEvents()

            ' Label project, with the file also allowed to be new.
            Info.ListLabel.AutoProjectType = LlProject.Label Or LlProject.FileAlsoNew
            Application.DoEvents()
            ' An ObjectDisposedException from Design is ignored here; a ListLabelException
            ' anywhere in the handler is shown as an information box instead of going to err.
            Try
                Info.ListLabel.Design()
            Catch OdEx As ObjectDisposedException
                ' keine weiteren Massnahmen erforderlich
            End Try
        Catch LLex As ListLabelException
            MessageBox.Show("Information: " & LLex.Message & vbCrLf & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Lets other code run the print button's handler with its version check and busy flag.
    ''' </summary>
    Public Sub DurckStartenExtern()
        Call Me.DruckStarten_Click(DruckStarten, Nothing)
    End Sub
    ''' <summary>
    ''' Builds labels from a table the caller supplies, skipping selection and settings, and writes
    ''' them straight to the given Excel file with BeEtikettenExcel.lst. The table must have the
    ''' columns of the fill routine that chkSubBns selects, and only the single-label table is
    ''' bound.
    ''' </summary>
    Public Sub DruckStartenExtern(ByVal SelectedTable As DataTable, ByVal ExcelFullPathName As String)
        BeData = SelectedTable
        ' Nothing or an empty table ends the call without a message.
        If BeData Is Nothing Then Exit Sub
        If BeData.Rows.Count = 0 Then Exit Sub
        BuildTabelle()
        If ÜbergabeTabelle.Rows.Count = 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Unter dieser Auswahl wurden keine Daten zum Drucken gefunden.", ToolTipIcon.Error)
            Exit Sub
        End If
        Application.DoEvents()
        Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
        Application.DoEvents()
        Info.ListLabel.ConvertCRLF = True
        Info.ListLabel.Variables.Add("BeginnReihe", inpBeginnReihe.Text)

        ' A new dialog replaces the one the fill routine created and disposed, and is released
        ' again after the export.
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Info, "BeEtikettenExcel.lst", "0", "0", "1", "1", "1", "1")
        hvwPrinter.DirectExcel(ExcelFullPathName)
        hvwPrinter.Dispose()
        hvwPrinter = Nothing
        Exit Sub
    End Sub

    ''' <summary>
    ''' Main print path: checks the client version, blocks re-entry, saves the address variant,
    ''' loads the selection, builds the tables (exporting per-object PDFs on the way outside design
    ''' mode) and then opens the print dialog on the full label set.
    ''' </summary>
    Private Sub DruckStarten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DruckStarten.Click
        ' If funktionen.ClientUpdateIstAlt returns True, the run ends before any state or setting
        ' changes.
        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer,
                              Info.DBVersion, Info.HvDbPfadTemplate &
                              "\Templates\BeEtiketten.lst", False) Then
            Exit Sub
        End If

        ' inDruckVerarbeitung stops a second run while Application.DoEvents lets another click
        ' through; the Finally resets it after errors and after the Exit Sub calls inside the Try
        ' as well.
        If inDruckVerarbeitung Then
            Exit Sub
        End If

        Try
            inDruckVerarbeitung = True
            BeAuswahl.ZusatzParameter = ""
            If Not BeAuswahl.AuswahlArt = Auswahl.EAuswahlArt.EigtAuswl Then
                BeAuswahl.ObjBezeichner = "BeObjNr"
                BeAuswahl.BeBezeichner = "BeBeNr"
                If chkSubBns.Checked Then
                    Call SetSelectKlauselSubBn()
                    BeAuswahl.SubBn = True
                Else
                    Call SetSelectKlauselBn()
                    BeAuswahl.SubBn = False
                End If
            Else
                BeAuswahl.ObjBezeichner = "AdrNr"
                BeAuswahl.BeBezeichner = "BnBeNr"
                SetSelectKlauselVermieterAdrNr()
            End If

            Dim indView As New DataView(AeData)
            indView.Sort = "AllgEinstNr"
            Dim indAe As Integer = indView.Find(44)
            If indAe < 0 Then
                Dim nRow As DataRow = AeData.NewRow
                With nRow
                    .Item("AllgEinstNr") = 44
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "Adress-Etiketten AuswVariante(0=Vs+Wo,1=nur WoAdr,2=nurVsAdr)"
                End With
                Call AeData.Rows.Add(nRow)
                indAe = AeData.Rows.IndexOf(nRow)
            End If
            With AeData.Rows(indAe)
                If optVersandVorWohnadr.Checked = True Then
                    .Item("AllgEinstWert") = 0
                ElseIf optNurVersandadr.Checked = True Then
                    .Item("AllgEinstWert") = 2
                Else
                    .Item("AllgEinstWert") = 1
                End If
            End With
            MyBase.BindingContext(AeData).EndCurrentEdit()
            AeCon.update()
            lblProgress.Text = "Dateien werden eingelesen"
            Application.DoEvents()

            If Not BeAuswahl.AuswahlArt = Auswahl.EAuswahlArt.EigtAuswl Then
                BeAuswahl.ZusatzParameter = SetWhereZusatzParam(chkSubBns.Checked)
            End If

            BeData = BeAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            If IsNothing(BeData) Then Exit Sub

            BuildTabelle()
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Unter dieser Auswahl wurden keine Daten zum Drucken gefunden.", ToolTipIcon.Error)
                Exit Sub
            End If
            Application.DoEvents()

            Dim ÜbergabeSet As DataSet = New DataSet
            ÜbergabeSet.Tables.Add(ÜbergabeTabelle)
            ÜbergabeSet.Tables.Add(ÜbergabeTabelleNeu)

            Info.ListLabel.SetDataBinding(ÜbergabeSet)
            Application.DoEvents()

            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BeEtiketten.lst"

            Info.ListLabel.ConvertCRLF = True
            Info.ListLabel.Variables.Add("BeginnReihe", inpBeginnReihe.Text)
            ' No file selection or print options dialog from List & Label; hvwPrinter below drives
            ' the output.
            Info.ListLabel.AutoShowSelectFile = False

            Application.DoEvents()
            Info.ListLabel.AutoDestination = LlPrintMode.Normal

            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()

            lblProgress.Text = "Starte Druckvorgang..."
            ' A new dialog replaces the one the fill routine used and disposed during
            ' BuildTabelle.
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.bNurSammelPDF = False
            hvwPrinter.intArt = 1
            hvwPrinter.DruckÜbergabeText = "Adress-Etiketten" & IIf(chkSubBns.Checked, "_SubBns", "")
            ' First day of the current month, built as 'dd.m.yyyy' text, so CDate depends on the
            ' current culture's date order.
            hvwPrinter.AuswertAbDatum = CDate("01." & Now.Month & "." & Now.Year)
            hvwPrinter.init(Info, "BeEtikettenExcel.lst", "0", "0", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()

            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"

        Catch ex As Exception
            err.ProgrammName = "frmAdressEtiketten, in Druck Starten"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try

    End Sub

    ''' <summary>
    ''' Builds the extra WHERE conditions: always excludes BeArt 99, requires a shipping name and
    ''' street with shipping-only (Sub columns when subBns), and limits BeTypus to 1 or 0 for
    ''' owners-only or tenants-only. E.g. shipping-only, no sub-tenants, tenants-only gives ' AND
    ''' BeArt &lt;&gt; 99  AND  NOT (Versandname IS NULL) AND  NOT (VersandStrasse IS NULL) AND
    ''' BeTypus = 0'.
    ''' </summary>
    Private Function SetWhereZusatzParam(ByVal subBns As Boolean) As String
        Dim params As String = ""
        If optNurVersandadr.Checked Then
            If Not subBns Then
                params = " AND  NOT (Versandname IS NULL) AND  NOT (VersandStrasse IS NULL)"
            Else
                params = " AND  NOT (SubVersandname IS NULL) AND  NOT (SubVersandStrasse IS NULL)"
            End If
        Else
            params = ""
        End If
        ' rdAlleBn adds no condition.
        If rdAlleBn.Checked Then
        ElseIf rdNurEigentümer.Checked Then
            params += " AND BeTypus = 1"
        ElseIf rdNurMieter.Checked Then
            params += " AND BeTypus = 0"
        End If
        lblProgress.Text = "Dateien werden eingelesen"
        Application.DoEvents()
        ' The BeArt condition comes first so that the result always starts with AND and can follow
        ' the selection's own conditions.
        Return " AND BeArt <> 99 " & params
    End Function

    ''' <summary>
    ''' Landlord selection reads whole tenant rows; the open bracket must be closed by the
    ''' conditions BeAuswahl adds.
    ''' </summary>
    Private Sub SetSelectKlauselVermieterAdrNr()
        BeAuswahl.SelectKlausel = "SELECT * FROM BestandnehmerDaten WHERE ("
    End Sub

#Region "Excelexport"
    ''' <summary>
    ''' Builds the labels like DruckStarten_Click with its own copy of the filter logic, binds only
    ''' the single-label table and opens the print dialog with the Excel template. It always uses
    ''' the ordinary Versand column names and keeps whatever SELECT clause is currently set.
    ''' </summary>
    Private Sub Excelexport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            Dim indView As New DataView(AeData)
            indView.Sort = "AllgEinstNr"
            Dim indAe As Integer = indView.Find(44)
            If indAe < 0 Then
                Dim nRow As DataRow = AeData.NewRow
                With nRow
                    .Item("AllgEinstNr") = 44
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "Adress-Etiketten AuswVariante(0=Vs+Wo,1=nur WoAdr,2=nurVsAdr)"
                End With
                Call AeData.Rows.Add(nRow)
                indAe = AeData.Rows.IndexOf(nRow)
            End If
            With AeData.Rows(indAe)
                If optVersandVorWohnadr.Checked = True Then
                    .Item("AllgEinstWert") = 0
                ElseIf optNurVersandadr.Checked = True Then
                    .Item("AllgEinstWert") = 2
                Else
                    .Item("AllgEinstWert") = 1
                End If
            End With
            MyBase.BindingContext(AeData).EndCurrentEdit()
            AeCon.update()

            Dim WhereParams As String = ""
            If optNurVersandadr.Checked Then
                WhereParams = " AND  NOT (Versandname IS NULL) AND  NOT (VersandStrasse IS NULL)"
            Else
                WhereParams = ""
            End If
            If rdAlleBn.Checked Then
            ElseIf rdNurEigentümer.Checked Then
                WhereParams += " AND BeTypus = 1"
            ElseIf rdNurMieter.Checked Then
                WhereParams += " AND BeTypus = 0"
            End If

            lblProgress.Text = "Dateien werden eingelesen"
            Application.DoEvents()
            ' Same result as SetWhereZusatzParam(False), assembled inline.
            BeAuswahl.ZusatzParameter = " AND BeArt <> 99 " & WhereParams
            BeData = BeAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            If IsNothing(BeData) Then Exit Sub
            BuildTabelle()
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Unter dieser Auswahl wurden keine Daten zum Drucken gefunden.", ToolTipIcon.Error)
                Exit Sub
            End If
            Application.DoEvents()
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BeEtiketten.lst"
            Info.ListLabel.ConvertCRLF = True
            Info.ListLabel.Variables.Add("BeginnReihe", inpBeginnReihe.Text)
            Info.ListLabel.AutoShowSelectFile = False

            Application.DoEvents()

            Info.ListLabel.AutoDestination = LlPrintMode.Normal

            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()

            lblProgress.Text = "Starte Druckvorgang..."
            hvwPrinter = New quariRa.hvwPrintDialog
            ' Unlike DruckStarten_Click, the dialog is initialised with '1' for the first two
            ' options.
            hvwPrinter.init(Info, "BeEtikettenExcel.lst", "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()

            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"

        Catch ex As Exception
            err.ProgrammName = "frmAdressEtiketten, in Excelexport"
            err.VbStandardFehler(ex)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Sub-tenant mode disables GroupBox3 and switches BeAuswahl at once, so the selection follows
    ''' the check box before any button runs.
    ''' </summary>
    Private Sub chkSubBns_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSubBns.CheckedChanged
        GroupBox3.Enabled = Not chkSubBns.Checked
        BeAuswahl.SubBn = chkSubBns.Checked
    End Sub

    ''' <summary>
    ''' Same shape as SetSelectKlauselBn but joined on each unit's current sub-tenant
    ''' (BeAktuellSubBnNr) and its optional sub-shipping address, with the Sub-prefixed column names
    ''' that TabelleFüllenSubBn reads. The ZusatzParameter it sets is replaced by
    ''' SetWhereZusatzParam in the handlers that call it.
    ''' </summary>
    Private Sub SetSelectKlauselSubBn()

        BeAuswahl.SelectKlausel = "SELECT SubAdrNr, SubVersAdrNr, " &
                "BeObjNr, BeBeNr, SubBnSubBnNr,ObjHvStatusDatum, ObjGueltigBisDatum, " &
                "BeStrasse, BeTuerNr, BeStiege, BeStock, BeBlock, BePlz, BeNationalitätSymb, " &
                 "BeOrt, SubBnName,SubBnName2,SubBnAnredeSymbol, SubVersandName, SubVersandName2, " &
                "SubVersandName3, SubVersandStrasse, SubVersandTuerNr, " &
                "SubVersandPlz, SubVersandOrt, SubVersandStiege, SubVersandStock, " &
                "SubVersandBlock, SubVersandNationalitätSymb,  " &
                 "ObjAnschrift, ObjOrt, ObjPlz " &
                "FROM ObjDaten INNER JOIN ((BestandseinheitsDaten INNER JOIN SubBestandnehmerDaten ON " &
                " (BestandseinheitsDaten.BeObjNr = SubBestandnehmerDaten.SubBnObjNr) AND " &
                " (BestandseinheitsDaten.BeBeNr = SubBestandnehmerDaten.SubBnBeNr) AND  " &
                " (BestandseinheitsDaten.BeAktuellSubBnNr = SubBestandnehmerDaten.SubBnSubBnNr)) " &
                " LEFT JOIN SubVersandAdressen ON (SubBestandnehmerDaten.SubBnObjNr = SubVersandAdressen.SubVersandObjNr) AND " &
                " (SubBestandnehmerDaten.SubBnBeNr = SubVersandAdressen.SubVersandBeNr) AND " &
                " (SubBestandnehmerDaten.SubBnSubBnNr = SubVersandAdressen.SubVersandSubBnNr)) " &
                "ON ObjDaten.ObjNummer = BestandseinheitsDaten.BeObjNr WHERE"
        'nur SubBns
        BeAuswahl.ZusatzParameter = " AND BeAktuellSubBnNr > 0 "

    End Sub

    ''' <summary>
    ''' Sub-tenant version of the object path in TabelleFüllen: same locking, object grouping,
    ''' validity test, address choice and pairing, reading SubAdrNr, SubVersAdrNr and SubBnSubBnNr
    ''' instead of the tenant columns.
    ''' </summary>
    Private Sub TabelleFüllenSubBn(Optional ByVal ExcelJN As Boolean = False)
        Try
            lstName.Clear()
            Dim AnzahlEtiketten As Integer
            AnzahlEtiketten = CInt(inpAnzEtikettenJeBe.Text)

            Dim AnredeName As String = ""
            Dim Adresse As String = ""
            Dim AnrObjNr As Integer = 0
            Dim DokuGespeichert As Boolean = False
            Dim InDoku As Boolean = funktionen.SaveToDokuVerw(Info)
            ' The dialog is always created here, since the landlord branch does not exist in this
            ' routine.
            Call InitializePrintDialog(InDoku)
            Dim RundgeDa As Boolean = False
            Dim RundgeNr As Integer = 1
            progBar.Maximum = BeData.Rows.Count
            progBar.Value = 0
            For Each BeRow As DataRow In BeData.Rows
                Dim ObjNr As Integer = BeRow("BeObjNr")
                If HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    HvwProperties.EinmaligErzeugen("", Info)
                End If
                If Not HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    If HvwProperties.hvwProperties.GesperrteObjekte.Contains(ObjNr) Then
                        Continue For
                    End If
                End If

                ' Object change exports the previous object and resets the per-object state, as in
                ' TabelleFüllen; design mode keeps one running sequence.
                If AnrObjNr <> CInt(BeRow("BeObjNr")) And Not bDesignLLMode Then
                    If AnrObjNr > 0 Then
                        Call ExportObjektToPDF(AnrObjNr, InDoku, RundgeNr)
                    End If
                    AnrObjNr = CInt(BeRow("BeObjNr"))
                    lstName.Clear()
                    RundgeDa = False
                    RundgeNr = 1
                End If
                If Not IsDBNull(BeRow("ObjGueltigBisDatum")) Then
                    ' The bracketed part is true for every date, so the sub-tenant's unit is
                    ' skipped when ObjGueltigBisDatum is on or before Info.Monatsstatus.
                    If (Not (BeRow("ObjGueltigBisDatum") <= DateValue("01.01.1900")) Or BeRow("ObjGueltigBisDatum") <= DateValue("01.01.1900")) AndAlso BeRow("ObjGueltigBisDatum") <= Info.Monatsstatus Then
                        Continue For
                    End If
                End If
                lblProgress.Text = "Verarbeite Obj/Be... " & funktionen.FormatObjBeBn(CInt(BeRow("BeObjNr")), CInt(BeRow("BeBeNr")), 0, "-", 0)
                Application.DoEvents()
                Adresse = ""
                AnredeName = ""
                Dim BnAdrNr As Integer = -1
                With BeRow
                    If IsDBNull(.Item("SubAdrNr")) Then
                        MsgBox("Es fehlt die Adressnummer bei Objekt/Bestandnehmer: " & BeRow("BeObjNr") & "/" & BeRow("BeBeNr") & " !" & vbCrLf & "Bitte um Ergänzung !!!", MsgBoxStyle.Critical, "Fehler")
                        Continue For
                    Else
                        ' Shipping-before-home takes SubVersAdrNr when present; home-only takes
                        ' SubAdrNr; shipping-only skips rows without SubVersAdrNr.
                        If optVersandVorWohnadr.Checked Then
                            If IsDBNull(.Item("SubVersAdrNr")) Then
                                BnAdrNr = .Item("SubAdrNr")
                            Else
                                BnAdrNr = .Item("SubVersAdrNr")
                            End If
                        Else
                            If optNurWohnadr.Checked Then
                                BnAdrNr = .Item("SubAdrNr")
                            Else
                                If IsDBNull(.Item("SubVersAdrNr")) Then
                                    Continue For
                                Else
                                    BnAdrNr = .Item("SubVersAdrNr")
                                End If
                            End If
                        End If
                    End If
                End With
                If IsNothing(BnAdrNr) Then
                    Continue For
                End If
                If BnAdrNr = 0 Then
                    Continue For
                End If
                Adresse = funktionen.getAdresse(BnAdrNr, Info, False, False)
                Dim NewRow As DataRow
                NewRow = ÜbergabeTabelle.NewRow
                NewRow = funktionen.getAnschriftAsTab(BnAdrNr, Info, ÜbergabeTabelle)
                With BeRow
                    If Not IsDBNull(.Item("BeObjNr")) Then
                        If Len(RTrim(.Item("BeObjNr"))) > 0 Then
                            NewRow("Objekt") = RTrim(.Item("BeObjNr"))
                        End If
                    End If
                    If Not IsDBNull(.Item("BeBeNr")) Then
                        If Len(RTrim(.Item("BeBeNr"))) > 0 Then
                            NewRow("Bestandseinheit") = RTrim(.Item("BeBeNr"))
                        End If
                    End If
                    If Not IsDBNull(.Item("SubBnSubBnNr")) Then
                        If Len(RTrim(.Item("SubBnSubBnNr"))) > 0 Then
                            NewRow("Bestandnehmer") = RTrim(.Item("SubBnSubBnNr"))
                        End If
                    End If
                End With
                ' The duplicate check runs before the salutation is built, so it compares a line
                ' break plus the address only; e.g. two sub-tenants at one address with different
                ' salutations still get a single label.
                If lstName.Contains(AnredeName & vbCrLf & Adresse) Then
                    Continue For
                Else
                    lstName.Add(AnredeName & vbCrLf & Adresse)
                End If
                If chkMitAnrede.Checked Then
                    ' Adressnummer muss als Zahl übergeben werden !!!!
                    AnredeName = funktionen.AnredeBildenAdrNr(Info, BnAdrNr, False)
                End If

                NewRow("Adresse") = AnredeName & vbCrLf & Adresse

                With BeRow
                    NewRow("ObjAdresse") = .Item("ObjAnschrift")
                    NewRow("ObjOrt") = .Item("ObjOrt")
                    NewRow("ObjPostlz") = .Item("ObjPLZ")
                End With

                If RundgeDa Then ' Wenn schon ein Eintrag in der ersten Spalte drin ist dann
                    ' wird die Anschrift halt in die zweite Spalte eingesetzt
                    Dim AdrMieter() As DataRow
                    ' Finds the open pair row for this object; not exactly one match leaves the
                    ' address out of both tables and keeps the pair open.
                    AdrMieter = ÜbergabeTabelleNeu.Select("Zeilennummer = " & RundgeNr & " AND ObjNr = " & BeRow("BeObjNr"), "")
                    If AdrMieter.Length <> 1 Then
                        Continue For
                    End If
                    AdrMieter(0)("AdresseRechts") = AnredeName & vbCrLf & Adresse
                    RundgeDa = False
                    RundgeNr = RundgeNr + 1
                Else
                    If Not RundgeDa Then ' Wenn noch kein Eintrag in der ersten Spalte drin ist dann
                        ' wird die Anschrift in die erste Spalte eingesetzt
                        Dim NewRowNeu As DataRow
                        NewRowNeu = ÜbergabeTabelleNeu.NewRow
                        NewRowNeu("Zeilennummer") = RundgeNr
                        NewRowNeu("ObjNr") = BeRow("BeObjNr")
                        NewRowNeu("AdresseLinks") = AnredeName & vbCrLf & Adresse
                        NewRowNeu("AdresseRechts") = ""
                        ÜbergabeTabelleNeu.Rows.Add(NewRowNeu)
                        RundgeDa = True
                    End If
                End If
                ÜbergabeTabelle.Rows.Add(NewRow)
                progBar.PerformStep()
                Application.DoEvents()

                ' Reaching the row count exports the current object at once and marks it done for
                ' the check after the loop.
                If progBar.Value = BeData.Rows.Count And Not bDesignLLMode Then
                    Call ExportObjektToPDF(AnrObjNr, InDoku, RundgeNr)
                    DokuGespeichert = True
                End If
            Next
            If Not DokuGespeichert And Not bDesignLLMode Then
                Call ExportObjektToPDF(AnrObjNr, InDoku, RundgeNr)
            End If
            ' Releases the dialog created at the start of this routine.
            hvwPrinter.Dispose()
        Catch ex As Exception
            err.ProgrammName = "frmAdressEtiketten, in TabelleFüllenSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the label and pair rows of one object, or one landlord address, into fresh clones,
    ''' binds them to List &amp; Label and lets hvwPrinter write a PDF. hvwPrinter must already be
    ''' initialised. If either table has no rows for the number nothing is exported; e.g. an object
    ''' with labels but no pair row leaves at the second check.
    ''' </summary>
    Private Sub ExportObjektToPDF(ByVal ObjNr As Integer, ByVal bInDoku As Boolean, ByVal ZeilenNr As Integer)
        Try
            ' The clones take the columns and table names of the source tables, which the
            ' template's data structure relies on.
            PDFÜbergabeTabelle = Nothing
            PDFÜbergabeTabelle = New DataTable
            PDFÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName
            PDFÜbergabeTabelle = ÜbergabeTabelle.Clone
            PDFÜbergabeTabelleNeu = Nothing
            PDFÜbergabeTabelleNeu = New DataTable
            PDFÜbergabeTabelleNeu.TableName = ÜbergabeTabelleNeu.TableName
            PDFÜbergabeTabelleNeu = ÜbergabeTabelleNeu.Clone
            If Not IsNothing(PDFÜbergabeTabelle) Then
                PDFÜbergabeTabelle.Rows.Clear()
            End If
            If Not IsNothing(PDFÜbergabeTabelleNeu) Then
                PDFÜbergabeTabelleNeu.Rows.Clear()
            End If
            ' Objekt is compared as text, so ObjNr 7 matches a stored '7' but not '07'.
            Dim fRows() As DataRow = ÜbergabeTabelle.Select("Objekt = '" & ObjNr.ToString & "'", "")
            If fRows.Length = 0 Then Exit Sub
            For lauf As Integer = 0 To fRows.Length - 1
                PDFÜbergabeTabelle.ImportRow(fRows(lauf))
            Next
            Dim fRowsneu() As DataRow = ÜbergabeTabelleNeu.Select("ObjNr = '" & ObjNr.ToString & "'", "")
            If fRowsneu.Length = 0 Then Exit Sub
            For lauf As Integer = 0 To fRowsneu.Length - 1
                PDFÜbergabeTabelleNeu.ImportRow(fRowsneu(lauf))
            Next

            ' Variables are cleared so values from an earlier object do not remain; only
            ' BeginnReihe is added again.
            Info.ListLabel.Variables.Clear()
            Info.ListLabel.Variables.Add("BeginnReihe", inpBeginnReihe.Text)

            If PDFÜbergabeTabelle.Rows.Count = 0 Or PDFÜbergabeTabelleNeu.Rows.Count = 0 Then Exit Sub

            Application.DoEvents()
            Dim ÜbergabeSet As DataSet = New DataSet
            ÜbergabeSet.Tables.Add(PDFÜbergabeTabelle)
            ÜbergabeSet.Tables.Add(PDFÜbergabeTabelleNeu)

            Info.ListLabel.SetDataBinding(ÜbergabeSet)

            Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BeEtiketten.lst"

            ' The same number goes into ObjNr and SubVermieterAdrNr; SubBn is True only in the
            ' landlord selection, while DirectPDF receives the sub-tenant check box.
            hvwPrinter.ObjNr = ObjNr
            hvwPrinter.SubVermieterAdrNr = ObjNr
            hvwPrinter.SubBn = BeAuswahl.AuswahlArt = Auswahl.EAuswahlArt.EigtAuswl
            hvwPrinter.DirectPDF("", chkSubBns.Checked)

        Catch ex As Exception
            err.ProgrammName = "frmAdressEtiketten, in ExportObjektToPDF"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the dialog that ExportObjektToPDF writes through; it has to run before the first
    ''' export of a run, and the fill routines dispose it when they finish.
    ''' </summary>
    Private Sub InitializePrintDialog(ByVal bInDoku As Boolean)
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Info, Nothing, "0", "0", "1", "1", "1", "1")
        hvwPrinter.intArt = 1
        hvwPrinter.bInDokuSpeichern = bInDoku
    End Sub
End Class
