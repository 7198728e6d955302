' Prepares and opens the List & Label designer for the A4 notification letter, using tenant
' records chosen in the form. Designer_Click clears the shared key table and picks the standard
' text set. It then builds the selection SQL (ParameterErzeugen or ParameterErzeugenSubBn), reads
' the records through BeAuswahl and calls BuildTabelle. Rows whose DruckIndex appears in
' lstObjBeBn are removed, the three print tables are linked in one DataSet and the designer is
' opened. ÜbersetzungsTabelleLaden fills the OUT translation array, whose entry (2,0)
' Designer_Click later reads for the "represented by" label.
Imports AuswahlObjBeBn.Auswahl
Imports quariRa.quariRa
Imports hvwDBCon
Imports combit.ListLabel24
Imports combit.ListLabel24.DesignerIntegration

Partial Public Class frmVerständigung
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Connection that ObjSelect uses to query ObjDaten; the result goes into ObjData.
    ''' </summary>
    Private ObjCon As hvwDBConNET
    Private ObjData As DataTable
    Private BeData As DataTable
    ''' <summary>
    ''' Shared across all form instances and reachable from outside. Designer_Click replaces it with
    ''' a new, empty Hashtable on each run. Each key is later treated as a DruckIndex whose rows are
    ''' dropped from all three print tables.
    ''' </summary>
    Public Shared lstObjBeBn As Hashtable
    ''' <summary>
    ''' Recreated on each designer run to hold the upper, main and lower print tables with their
    ''' relations for List &amp; Label data binding.
    ''' </summary>
    Private Tabellen As DataSet
    ''' <summary>
    ''' Text handed to ErstelleMandantenAnschrift. It is either OUT(2,0) followed by a colon, or
    ''' empty when chkKeinVertretenDurch is checked.
    ''' </summary>
    Private vertretenDurch As String

    Private objTexteMieter As AuswTextArt
    Private objTexteEigent As AuswTextArt
    Private qrCodeMitDrucken As Boolean
    ''' <summary>
    ''' Shared flag that Designer_Click resets to False at the start of every run.
    ''' </summary>
    Public Shared DruckErwuenschtBeiMail As Boolean

    Friend WithEvents lblProgress As Label
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents inpVerstDatum As InputFeld.InputField
    Friend WithEvents chkKeinVertretenDurch As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Reads the first row of Uebersetzungstabelle for the form 'Verständigung A4' and copies its
    ''' texts into OUT. The language is the text of cmbSwiftCode when NonEuro is True, and the fixed
    ''' language 'A' otherwise. Each group of four columns gives the first OUT index, the second OUT
    ''' index, an unused column and the text.
    ''' </summary>
    Private Sub ÜbersetzungsTabelleLaden(ByVal NonEuro As Boolean)
        Try
            Dim i As Object
            If NonEuro = True Then
                i = 4
                ' Single quotes in the combo text are doubled, so that a quote cannot end the SQL
                ' string literal early.
                FwData = FwCon.abfrageAusführen("SELECT * FROM Uebersetzungstabelle WHERE Uebersetzungstabelle.TRFormularBezeichnung LIKE 'Verständigung A4' AND Uebersetzungstabelle.TRSprache LIKE '" & Replace(cmbSwiftCode.Text, "'", "''") & "'")
                With FwData
                    If .Rows.Count > 0 Then
                        ' The body adds 3 to z and Next adds 1 more, so z moves by 4 per pass in
                        ' step with i. For example, z=3 and i=4 store column 6 at OUT(col3, col4);
                        ' z=7 and i=8 store column 10 at OUT(col7, col8).
                        For z = 3 To (.Rows(0).ItemArray.Count - 1)
                            If Not IsDBNull(.Rows(0).Item(i + 2)) Then
                                If Not (IsDBNull(.Rows(0).Item(z)) Or IsDBNull(.Rows(0).Item(i))) Then
                                    ' An entry is written only when its text and both index
                                    ' columns are non-null. Otherwise OUT keeps its earlier value
                                    ' at that position.
                                    OUT(.Rows(0).Item(z), CInt(.Rows(0).Item(i))) = .Rows(0).Item(i + 2)
                                End If
                            End If
                            i += 4
                            z += 3
                        Next
                    End If
                End With
            Else
                ' Same column walk as the branch above, but always for language 'A'.
                i = 4
                FwData = FwCon.abfrageAusführen("SELECT * FROM Uebersetzungstabelle WHERE Uebersetzungstabelle.TRFormularBezeichnung LIKE 'Verständigung A4' AND Uebersetzungstabelle.TRSprache LIKE 'A'")
                With FwData
                    If .Rows.Count > 0 Then
                        For z = 3 To (.Rows(0).ItemArray.Count - 1)
                            If Not IsDBNull(.Rows(0).Item(i + 2)) Then
                                If Not (IsDBNull(.Rows(0).Item(z)) Or IsDBNull(.Rows(0).Item(i))) Then
                                    OUT(.Rows(0).Item(z), CInt(.Rows(0).Item(i))) = .Rows(0).Item(i + 2)
                                End If
                            End If
                            i += 4
                            z += 3
                        Next
                    End If
                End With
            End If
        Catch ex As Exception
            ' On any failure the error is reported through err. Any OUT entries already written
            ' stay in place.
            err.ProgrammName = "frmVerständigung, in ÜbersetzungstabelleLaden"
            err.VbStandardFehler(ex)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Loads the ObjDaten rows of object ObjNr that are still valid on perDatum, meaning their end
    ''' date is empty or on or after that day. perDatum goes into DATEVALUE as the default
    ''' Date-to-String text. On failure ObjData keeps its previous content.
    ''' </summary>
    Private Sub ObjSelect(ByVal ObjNr As Integer, ByVal perDatum As Date)
        Try
            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & ObjNr & " AND (ISNULL(ObjGueltigBisDatum) OR (ObjGueltigBisDatum >  DATEVALUE('" & perDatum & "')) OR (ObjGueltigBisDatum =  DATEVALUE('" & perDatum & "')))")
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in ObjSelect"
            err.VbStandardFehler(ex)
            Exit Sub
        End Try
    End Sub

    Private Sub ParameterErzeugen()
        Dim vorschreibartParam As String = ""
        Dim adresseParam As String = ""

        ' Tenant (bn) rows are inner-joined to their unit (be) by object and unit number. Dispatch
        ' address and bank data are left-joined on object, unit and tenant number, so tenants
        ' without them still appear, with NULL in those columns.
        vorschreibartParam = " FROM ((BestandseinheitsDaten as be INNER JOIN BestandnehmerDaten as bn ON (be.BeBeNr = bn.BnBeNr AND be.BeObjNr = bn.BnObjNr)) LEFT JOIN VersandAdressen as va ON (bn.BnBnNr = va.VersandBnNr AND bn.BnBeNr = va.VersandBeNr AND bn.BnObjNr = va.VersandObjNr)) LEFT JOIN BnBankVerbind as bv ON (bn.BnObjNr = bv.EzObjNr AND bn.BnBeNr = bv.EzBeNr AND bn.BnBnNr = bv.EzBnNr) "

        ' The first combo filters on the dispatch address: 0 = no filter, 1 = only tenants with a
        ' dispatch street, 2 = only tenants without one. The second combo fixes the billing type
        ' symbol: 0 = any nonzero, 1 = 4, 2 = 1, 3 = 2. For example, indices 1 and 2 give " AND
        ' not (Versandstrasse IS NULL) AND BnVorschreibArtSymbol = 1". Any other index leaves
        ' adresseParam empty.
        Select Case cmbAuswVersAdresse.SelectedIndex
            Case 0
                Select Case cmbVerstAuswVorschrArt.SelectedIndex
                    Case 0
                        adresseParam = " AND BnVorschreibArtSymbol <> 0"
                    Case 1
                        adresseParam = " AND BnVorschreibArtSymbol = 4"
                    Case 2
                        adresseParam = " AND BnVorschreibArtSymbol = 1"
                    Case 3
                        adresseParam = " AND BnVorschreibArtSymbol = 2"
                End Select
            Case 1
                Select Case cmbVerstAuswVorschrArt.SelectedIndex
                    Case 0
                        adresseParam = " AND not (Versandstrasse IS NULL) AND BnVorschreibArtSymbol <> 0"
                    Case 1
                        adresseParam = " AND not (Versandstrasse IS NULL) AND BnVorschreibArtSymbol = 4"
                    Case 2
                        adresseParam = " AND not (Versandstrasse IS NULL) AND BnVorschreibArtSymbol = 1"
                    Case 3
                        adresseParam = " AND not (Versandstrasse IS NULL) AND BnVorschreibArtSymbol = 2"
                End Select
            Case 2
                Select Case cmbVerstAuswVorschrArt.SelectedIndex
                    Case 0
                        adresseParam = " AND  (Versandstrasse IS NULL) AND BnVorschreibArtSymbol <> 0"
                    Case 1
                        adresseParam = " AND (Versandstrasse IS NULL) AND BnVorschreibArtSymbol = 4"
                    Case 2
                        adresseParam = " AND (Versandstrasse IS NULL) AND BnVorschreibArtSymbol = 1"
                    Case 3
                        adresseParam = " AND  (Versandstrasse IS NULL) AND BnVorschreibArtSymbol = 2"
                End Select
        End Select

        ' BeAuswahl receives the column list with the FROM clause, the extra WHERE conditions and
        ' the ordering as separate parts.
        BeAuswahl.SelectKlausel = "SELECT BeObjNr,BeBeNr,BnBezugsdatum,BeTypus,BeArt,BeStrasse,BeTuerNr,BePlz,BeOrt,BeBlock,BeStiege,BeStock,BeNationalitätSymb,BeRestguth,BNUID,BnBnNr,BnAnredeSymbol,BnMahnKz,BnName,BnName2,BnMwstProzent, BnMwstAusweis, BnEmailVersandJN, bn.AdrNr as AdressNr, bn.VersAdrNr as VersAdressNr,BnAuszugsDatum,BnVorschreibArtSymbol,VersandName,VersandName2,VersandStrasse,VersandTuerNr,VersandPlz,VersandOrt,VersandBlock,VersandStiege,VersandStock,VersandNationalitätSymb,EzEinzugKz,EzIBAN,EzBIC " & vorschreibartParam
        BeAuswahl.ZusatzParameter = adresseParam
        BeAuswahl.OrderParamter = " ORDER BY BeObjNr, BeBenr, BnBnNr"
    End Sub

    ''' <summary>
    ''' Builds the data and the List &amp; Label variables for the notification letter and opens the
    ''' designer with the fixed template. The method returns early, without the designer, when no
    ''' records are selected or no main print rows remain.
    ''' </summary>
    Private Sub Designer_Click(sender As Object, e As EventArgs) Handles Designer.Click
        Try


            'Mit DesignerIntegration müssen wir uns selbst um den zu änderenden Briefkopf kümmern
            funktionen.hatBriefkopfLokaleKopie = False

            ' Objekt für Standardtexte anlegen
            If Not chkSonderVo.Checked Then
                objTexteMieter = New AuswTextArt(Info.HvDbPfadMand, err, "VerstA4Mieter")
                objTexteEigent = New AuswTextArt(Info.HvDbPfadMand, err, "VerstA4Eigent")
            Else
                objTexteMieter = New AuswTextArt(Info.HvDbPfadMand, err, "SonderVOA4Mieter")
                objTexteEigent = New AuswTextArt(Info.HvDbPfadMand, err, "SonderVOA4Eigent")
            End If

            DruckErwuenschtBeiMail = False
            qrCodeMitDrucken = funktionen.QrCodeMitDrucken(Info)
            ' The old table is emptied before the reference is replaced, so any other holder of
            ' the previous instance also sees it empty.
            If Not IsNothing(lstObjBeBn) Then lstObjBeBn.Clear()
            lstObjBeBn = New Hashtable
            lblProgress.Text = "Beginne Verarbeitung..."
            If Not chkSubBn.Checked Then
                BeAuswahl.SubBn = False
                BeAuswahl.TabellenBezeichner = "BestandnehmerDaten"
                ParameterErzeugen()
                ' Both date limits are Date.MinValue here. The main-tenant and sub-tenant paths
                ' differ only in their flags, table name and SQL builder.
                BeData = BeAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)

            Else
                BeAuswahl.SubBn = True
                BeAuswahl.TabellenBezeichner = "SubBestandnehmerDaten"
                ParameterErzeugenSubBn()
                BeData = BeAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)

            End If
            ' A Nothing result from getTable ends the run without any message.
            If BeData Is Nothing Then
                Exit Sub
            End If
            progBar.Maximum = BeData.Rows.Count

            BuildTabelle()
            ' Only when both the handover table and the main print table are empty is the user
            ' told, by a five-second balloon tip.
            If ÜbergabeTabelleOben.Rows.Count = 0 And tmpDruckTabelleVo.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurden keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                lblProgress.Text = "Kein Datensatz gefunden..."
                Exit Sub
            End If

            With Info.ListLabel

                .Variables.Add("KeineAnrede", chkKeineAnrede.Checked)
                .Variables.Add("Dauerverrechnung", chkTextDauerrechnung.Checked)
                SetDauerrechnungsVariableLL()

                .Variables.Add("KeineAdresse", chkKeineAdresse.Checked)
                .Variables.Add("FreiTextEDVText", inpTextEDV.Text)
                .Variables.Add("FreiTextEDV", chkFreiTextEDV.Checked)
                .Variables.Add("VerstDatum", inpVerstDatum.Text)
            End With

            Dim ZusText As String = ""
            If chkTextZusatz.Checked Then
                ZusText = "(gilt als Zusatz zum Vertrag)"
            End If

            If Not chkKeinVertretenDurch.Checked Then
                ' Entry (2,0) of OUT, filled by ÜbersetzungsTabelleLaden, supplies the label text.
                vertretenDurch = OUT(2, 0) & ":"
            Else
                vertretenDurch = ""
            End If

            ' -1 is passed on when briefKopfDict is missing or empty. Otherwise the value stored
            ' under key 0 is used.
            Dim hochdiff As Integer = -1
            If Not briefKopfDict Is Nothing AndAlso briefKopfDict.Count > 0 Then
                hochdiff = CInt(briefKopfDict.Item(0))
            End If

            funktionen.ErstelleMandantenAnschrift(Info, vertretenDurch, Nothing, ZusText, chkKeineAdresse.Checked, False,
                                                  14.5, 198.76, hochdiff)
            funktionen.SetFirmenLogo(Info, briefKopfDict, Me.mitFirmenLogo, 0)
            Application.DoEvents()

            Tabellen = New DataSet

            ' Select returns a snapshot array of matching rows, so removing them one by one does
            ' not disturb the array being walked.
            For i As Integer = 0 To lstObjBeBn.Count - 1
                Dim aktObjBeBn As Integer = lstObjBeBn.Keys(i)
                Dim removeRows = tmpDruckTabelleVo.Select("DruckIndex = '" & aktObjBeBn.ToString & "'")
                If removeRows.Length > 0 Then
                    For row As Integer = removeRows.Length - 1 To 0 Step -1
                        tmpDruckTabelleVo.Rows.Remove(removeRows(row))
                    Next
                End If

                removeRows = tmpDruckTabelleOben.Select("DruckIndex = '" & aktObjBeBn.ToString & "'")
                If removeRows.Length > 0 Then
                    For row As Integer = removeRows.Length - 1 To 0 Step -1
                        tmpDruckTabelleOben.Rows.Remove(removeRows(row))
                    Next
                End If

                removeRows = tmpDruckTabelleUnten.Select("DruckIndex = '" & aktObjBeBn.ToString & "'")
                If removeRows.Length > 0 Then
                    For row As Integer = removeRows.Length - 1 To 0 Step -1
                        tmpDruckTabelleUnten.Rows.Remove(removeRows(row))
                    Next
                End If
            Next


            ' Without main rows the designer is not opened.
            If tmpDruckTabelleVo.Rows.Count = 0 Then Exit Sub
            ' A DataTable can belong to only one DataSet, so adding a table that is still in
            ' another DataSet raises an exception.
            Tabellen.Tables.Add(tmpDruckTabelleOben)
            Tabellen.Tables.Add(tmpDruckTabelleVo)
            Tabellen.Tables.Add(tmpDruckTabelleUnten)

            ' Both relations are made with createConstraints False. Upper rows therefore need no
            ' unique DruckIndex, and child rows without a matching upper row are still allowed.
            Tabellen.Relations.Add("Verbindung1", tmpDruckTabelleOben.Columns("DruckIndex"), tmpDruckTabelleVo.Columns("DruckIndex"), False)
            Tabellen.Relations.Add("Verbindung2", tmpDruckTabelleOben.Columns("DruckIndex"), tmpDruckTabelleUnten.Columns("DruckIndex"), False)

            Info.ListLabel.SetDataBinding(Tabellen)
            Application.DoEvents()

            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Verständigung Hoch.lst"

            Application.DoEvents()
            ' FixedName ties the designer to the project file set just above.
            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FixedName ' ist bei dieser Berechnung immer nur Verständigung A4
            Application.DoEvents()
            ' An ObjectDisposedException raised while the designer is open is swallowed, and the
            ' method simply returns.
            Try


                Info.ListLabel.Design()
                Exit Sub

            Catch ex As ObjectDisposedException
            End Try
            Exit Sub

        Catch exLL As combit.ListLabel24.ListLabelException
            ' Only List & Label exceptions are caught here; they are shown as an information box.
            ' Any other exception leaves the method.
            MessageBox.Show(
                "Information: " & exLL.Message & vbCrLf & "This information was generated by a List & Label custom exception.",
                "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

End Class
