Partial Class frmKontenStamm
    Inherits quariRa.hvwStandardForm

    Public KntoCon As New hvwDBCon.hvwDBConNET
    Public UstKntoCon As New hvwDBCon.hvwDBConNET
    Public BkBlockCon As New hvwDBCon.hvwDBConNET
    Public BkPosCon As New hvwDBCon.hvwDBConNET
    Public ObjSSCon As New hvwDBCon.hvwDBConNET
    Public VergleichKntoCon As New hvwDBCon.hvwDBConNET
    Public VergleichKntoData As New DataTable
    Public KkNeuCon As New hvwDBCon.hvwDBConNET

    Public abrPosData As New DataTable

    Private modifizierteKonten As New List(Of String)

    'Declare Built-In Message Types
    Friend hvwMsgBox As New quariRa.sylavoMessageBox

    Private hvwUebernahme As New quariRa.sylavoCloneDS


    Private MenuImageList As New ImageList

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub DatenbankenSchließen()
        VergleichKntoCon.schließen()

        ObjSSCon.schließen()
        BkPosCon.schließen()
        BkBlockCon.schließen()
        UstKntoCon.schließen()
        KntoCon.schließen()
        KkNeuCon.schließen()
    End Sub

    Private Sub frm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Not MyBase.Visible Then Exit Sub
        DatenSatzSuchen()
    End Sub

    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        Try
            KntoCon.schließen()
            UstKntoCon.schließen()
            BkBlockCon.schließen()
            BkPosCon.schließen()
            ObjSSCon.schließen()
            VergleichKntoCon.schließen()
            KkNeuCon.schließen()
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in Form_Disposed"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    ''' <summary>
    ''' interne Initialisierung - <para />
    ''' obige Initialisierung wird jeweils direkt nach der Public Sub <paramref name="Form"/>_Init (immer alleinstehende 
    ''' Funktion) in der MDI-Form aufgerufen <para/>
    ''' innerhalb der Form_Init-Routine muß die EntwickungsUmgebungskennung des Formulars zugewiesen sein (Form.MyB...) sowie alle globalen 
    ''' Variablen, die für die Instanz-Formulare gleich bleiben.<para/>
    ''' präsentiert sich das Formular nach Aufruf mehrerer Instanzen, so wird diese Prozedur für jedes einzelne Form gesondert aufgerufen. 
    ''' </summary>
    ''' <param name="nf"></param>
    ''' <remarks></remarks>
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Try
            MyBase.init(nf)
            err.DllName = "hvwKontenStamm"
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in init"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    ''' <summary>
    ''' setzt bzw. initialisiert alles, was zum Start des Formulars notwendig ist -<para />
    ''' alle Eigenschaften für die Instanzen des Formulars, die sich ändern, jedoch immer gleich bleiben, hier eintragen 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub frmKontenStamm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            cmbKontoPVAKz.Visible = False
            frm_pva.Visible = False
            If Info.SAPExport Or (System.Diagnostics.Debugger.IsAttached = True) Then
                frm_pva.Visible = True
                cmbKontoPVAKz.Visible = True
                chckPVAZusatz.Visible = True
            Else
                cmbKontoPVAKz.Visible = False
                chckPVAZusatz.Visible = False
            End If

            ComboBefuellen()

            SetToolstrip("8,9,11,14,15",
                         "8,9,10,11,14,15")
            MenuImageList.Images.Add(My.Resources.chart_down_color)
            MenuImageList.Images.Add(My.Resources.chart_up_color)
            MenuImageList.Images.Add(My.Resources.chart__minus)
            MenuBar.ImageList = MenuImageList

            setMenu(False)
            addMenuBarItem("mnuBilHV7Auswahl", "HV7-Bilanzposition auswählen (F7)", "")
            addMenuBarItem("mnuBilAuswahl", "Bilanzposition auswählen (F8)", "")
            addMenuBarItem("mnuBilLeersetzen", "Bilanzposition leersetzen (F9)", "")
            addMenuBarItem("mnuBuJahr", "Auswahl Buchungsjahr (F6)", "")

            MenuBar.Items("mnuBilHV7Auswahl").Enabled = False
            MenuBar.Items("mnuBilHV7Auswahl").ImageIndex = 0
            MenuBar.Items("mnuBilHV7Auswahl").DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            AddHandler MenuBar.Items("mnuBilHV7Auswahl").Click, AddressOf BilanzPosAuswahlHV7

            MenuBar.Items("mnuBilAuswahl").Enabled = False
            MenuBar.Items("mnuBilAuswahl").ImageIndex = 1
            MenuBar.Items("mnuBilAuswahl").DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            AddHandler MenuBar.Items("mnuBilAuswahl").Click, AddressOf BilanzPosAuswahl


            MenuBar.Items("mnuBilLeersetzen").Enabled = False
            MenuBar.Items("mnuBilLeersetzen").ImageIndex = 2
            MenuBar.Items("mnuBilLeersetzen").DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            AddHandler MenuBar.Items("mnuBilLeersetzen").Click, AddressOf BilPosloeschen

            MenuBar.Items("mnuBuJahr").Enabled = True
            MenuBar.Items("mnuBuJahr").ImageIndex = 2
            MenuBar.Items("mnuBuJahr").DisplayStyle = ToolStripItemDisplayStyle.Text
            AddHandler MenuBar.Items("mnuBuJahr").Click, AddressOf WechsleBuchungsJahr

            'Initialisieren Buchungsjahr
            AuswahlBuJahr = Info.Buchungsjahr
            lblBuchungsjahr.Text = "Buchungsjahr: " & Info.Buchungsjahr.ToString

            DBVerbinden()
            If Info.Zugriffsrecht.SachkontenStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)
            SelKtoNr.AutoCompleteMode = AutoCompleteMode.SuggestAppend

            KntoSelect()
            SelKtoNr.Text = KntoData.Rows(Me.BindingContext(KntoData).Position)("KontoNr")

            'Handler adden
            AddenHandler()

            LadeAbrPositionen()

            'Die verschiedenen Steuerelemente belegen
            BefuelleAlle()

            'Hilfetexte einfügen
            Dim toolTipHilfe As New ToolTip With {.AutoPopDelay = 1000}
            toolTipHilfe.SetToolTip(Me.picPflichtfeldBkKtoDef, "Pflichtfeld")
            toolTipHilfe.SetToolTip(Me.picPflichtfeldBkEinnAusgDef, "Pflichtfeld")
            toolTipHilfe.SetToolTip(Me.picPflichtfeldBkBlockAusw, "Pflichtfeld")
            toolTipHilfe.SetToolTip(Me.picPflichtfeldBkAbrUstProz, "Pflichtfeld")

        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in Form_Load"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub WechsleBuchungsJahr(ByVal sender As Object, ByVal e As EventArgs)
        Dim neuesBuJahr As String
        Dim AktSlNr As String

        Try

            neuesBuJahr = InputBox("Bitte geben Sie das Buchungsjahr an, welches Sie auswählen wollen.", "Bu-Jahr auswählen", AuswahlBuJahr)
            If neuesBuJahr = "" Then Exit Sub
            If Not (IsNumeric(neuesBuJahr)) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Eingabe ergibt kein gültiges Buchungsjahr.", ToolTipIcon.Error)
                Exit Sub
            End If
            If CInt(neuesBuJahr) > 2099 Or CInt(neuesBuJahr) < 1900 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Eingegebenes Buchungsjahr liegt außerhalb des logischen Bereiches von 1900-2099", ToolTipIcon.Error)
                Exit Sub
            End If
            AuswahlBuJahr = CInt(neuesBuJahr)

            AktSlNr = SelKtoNr.Text

            KntoSelect()

            If SelKtoNr.AutoCompleteCustomSource.Contains(Trim(AktSlNr)) Then
                Me.BindingContext(KntoData).Position = SelKtoNr.AutoCompleteCustomSource.IndexOf(Trim(AktSlNr))

            End If
            SelKtoNr.Text = KntoData.Rows(Me.BindingContext(KntoData).Position)("KontoNr")

            'Handler adden
            AddenHandler()

            LadeAbrPositionen()

            'Die verschiedenen Steuerelemente belegen
            BefuelleAlle()

            lblBuchungsjahr.Text = "Buchungsjahr: " & AuswahlBuJahr.ToString
            If Not (IsNothing(MenuBar.Items("mnuBuJahr"))) Then
                MenuBar.Items("mnuBuJahr").Text = "Auswahl Buchungsjahr (F6)"
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in WechsleBuchungsJahr"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    Private Sub DBVerbinden()
        Try

            'globale System-Variable herausholen
            KntoCon.pfad = Info.HvDbPfadMand
            UstKntoCon.pfad = Info.HvDbPfadMand
            BkBlockCon.pfad = Info.HvDbPfadMand
            BkPosCon.pfad = Info.HvDbPfadMand
            ObjSSCon.pfad = Info.HvDbPfadMand
            VergleichKntoCon.pfad = Info.HvDbPfadMand
            KkNeuCon.pfad = Info.HvDbPfadMand
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in DBVerbinden"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub SetCompleteList(ByVal inpFeld As TextBox, ByVal ktenList As List(Of String))
        Dim myCollection As New AutoCompleteStringCollection()
        Dim einzelEl As Object

        For Each einzelEl In ktenList
            myCollection.Add(einzelEl.ToString())
        Next
        inpFeld.AutoCompleteCustomSource = myCollection
    End Sub

    Private Sub KntoSelect()
        Dim intLauf As Integer
        Try
            KntoData = KntoCon.abfrageAusführen("SELECT * " & _
                                                "FROM ObjKanzleiKontenstamm  " & _
                                         "WHERE KontoJJ = " & AuswahlBuJahr & _
                                         " ORDER BY KontoNr")

            With KntoData
                If .Rows.Count = 0 Then
                    'neue Fehlermeldung
                    MsgBox("Die SachkontenDatei für Buchungsjahr: " & AuswahlBuJahr & " ist komplett leer." & vbNewLine &
                           "Es wird anschließend automatisch ein ""internes Verrechnungskonto Nr: 999998"" eröffnet.", MsgBoxStyle.OkOnly, "Hinweis auf leeren Datenbestand")
                    SelKtoNr.AutoCompleteCustomSource.Clear()
                    SelKtoNr.Enabled = False

                    Dim verrechnungskonto As DataRow = LeererKontenstammsatz("999998")
                    verrechnungskonto("KontoBezeichnung") = "internes Verrechnungskonto"
                    KntoData.Rows.Add(verrechnungskonto)
                    KntoCon.update()
                    KntoSelect()            'rekursiv, mit dem Verrechnungskonto
                    Exit Sub
                Else
                    SelKtoNr.Enabled = True
                End If

                'Automatische Vervollständigung von SelKtoNr => Alle Konten des Buchungsjahres
                Dim allKntenList As New List(Of String)

                SelKtoNr.AutoCompleteCustomSource.Clear()
                For Each w As DataRow In KntoData.Rows
                    allKntenList.Add(Trim(w("KontoNr")))
                Next

                If allKntenList.Count > 0 Then SetCompleteList(SelKtoNr, allKntenList)

            End With

            'hier erst wird die Position neu gesetzt
            Me.BindingContext(KntoData).Position = 0


            'Alle Steuerelemente DataBindings löschen
            For intLauf = 0 To 6
                For Each ctl As Control In TabControl1.TabPages(intLauf).Controls
                    If TypeOf ctl Is TextBox Then
                        ctl.DataBindings.Clear()
                    End If
                Next
            Next

            lblAktPass.DataBindings.Clear()
            lblBilPosABC.DataBindings.Clear()
            lblBilPosRöm.DataBindings.Clear()
            lblBilPosArab.DataBindings.Clear()
            lblBilPosABCklein.DataBindings.Clear()
            lblKontoBezeichnung.DataBindings.Clear()


            'Alle Steuerelemente DataBindings setzen
            lblKontoBezeichnung.DataBindings.Add("Text", KntoData, "KontoBezeichnung")
            inpKontoBezeichnung.DataBindings.Add("Text", KntoData, "KontoBezeichnung")
            inpKontoAnmerkung1.DataBindings.Add("Text", KntoData, "KontoAnmerkung1")
            inpKontoAnmerkung2.DataBindings.Add("Text", KntoData, "KontoAnmerkung2")
            inpKontoUstKtoNr.DataBindings.Add("Text", KntoData, "KontoUstKtoNr")
            inpAbrSchlPos.DataBindings.Add("Text", KntoData, "KontoAbrSchlPos")
            inpKontoSbkGuvKontoNr.DataBindings.Add("Text", KntoData, "KontoSbkGuvKontoNr")
            inpKontoEbkKontoNr.DataBindings.Add("Text", KntoData, "KontoEbkKontoNr")

            inpBilHv7Pos1.DataBindings.Add("Text", KntoData, "KontoPos1")           'neu HV7 eingefügt..
            inpBilHv7Pos2.DataBindings.Add("Text", KntoData, "KontoPos2")
            inpBilHv7Pos3.DataBindings.Add("Text", KntoData, "KontoPos3")

            inpKontoVSTKuerz.DataBindings.Add("Text", KntoData, "KontoVSTKuerz")
            inpKontoBmdBuchungsSymbol.DataBindings.Add("Text", KntoData, "KontoBmdBuchungsSymbol")

            'Reset all(!) PVA-related Bindings
            For Each ctl As Control In frm_pva.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.DataBindings.Clear()
                End If
            Next
            inpKontoSAPKtNr.DataBindings.Add("Text", KntoData, "KontoSAPKtNr")
            inpKontoSAPKtNr2.DataBindings.Add("Text", KntoData, "KontoSAPKtNr2")
            inpKontoSachKTNr.DataBindings.Add("Text", KntoData, "KontoSachKTNr")
            inpKontoBuchArt.DataBindings.Add("Text", KntoData, "KontoBuchArt")
            inpKontoHVSperre.DataBindings.Add("Text", KntoData, "KontoHVSperre")
            inpKontoVerdichtKZ.DataBindings.Add("Text", KntoData, "KontoVerdichtKZ")

            lblAktPass.DataBindings.Add("Text", KntoData, "KontoBilPosAktPass")
            lblBilPosABC.DataBindings.Add("Text", KntoData, "KontoBilPosABC")
            lblBilPosRöm.DataBindings.Add("Text", KntoData, "KontoBilPosRöm")
            lblBilPosArab.DataBindings.Add("Text", KntoData, "KontoBilPosArab")
            lblBilPosABCklein.DataBindings.Add("Text", KntoData, "KontoBilPosABCklein")

            cmbKontoRechtsbereich.DataBindings.Clear()
            cmbKontoRechtsbereich.DataBindings.Add("SelectedIndex", KntoData, "KontoRechtsbereich", False, DataSourceUpdateMode.Never, 0)
            RemoveHandler cmbKontoRechtsbereich.SelectedIndexChanged, AddressOf inp_Leave
            AddHandler cmbKontoRechtsbereich.SelectedIndexChanged, AddressOf inp_Leave


            cmbEstgPflichtig.DataBindings.Clear()
            cmbEstgPflichtig.DataBindings.Add("SelectedIndex", KntoData, "KontoEstgPflichtig", False, DataSourceUpdateMode.Never, 0)
            RemoveHandler cmbEstgPflichtig.SelectedIndexChanged, AddressOf inp_Leave
            AddHandler cmbEstgPflichtig.SelectedIndexChanged, AddressOf inp_Leave

            BilPosSort()
            BilPosSortHV7()
        Catch ex As System.InvalidCastException
            If InStr(ex.Message, "Objekt kann nicht von DBNull in andere Typen umgewandelt werden") Then
                Dim KntoAktionCon As New hvwDBCon.hvwDBConNET
                KntoAktionCon.pfad = Info.HvDbPfadMand
                KntoAktionCon.abfrageAusführen("UPDATE ObjKanzleiKontenstamm SET KontoEstgPflichtig = 0 WHERE KontoEstgPflichtig IS NULL")
                KntoAktionCon.abfrageAusführen("UPDATE ObjKanzleiKontenstamm SET KontoRechtsbereich = 0 WHERE KontoRechtsbereich IS NULL")
                KntoAktionCon.schließen()
                KntoSelect()            'rekursiv
            Else
                err.ProgrammName = "hvwKontenStamm, in KntoSelect"
                err.VbStandardFehler(ex)
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in KntoSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub BilPosSort()

        Dim dRow As DataRow
        Try
            'Bilanzpositionen sortiert einlesen, nur einlesen wenn Bilanzposition gewählt wurde
            'Verändert um eine ObjektDatei und eine Kanzleidatei abzufragen

            If Not IsDBNull(KntoData.Rows(Me.BindingContext(KntoData).Position).Item("KontoBilPosABC")) Then
                If (Len(KntoData.Rows(Me.BindingContext(KntoData).Position).Item("KontoBilPosABC"))) > 0 Then
                    dRow = KntoData.Rows(Me.BindingContext(KntoData).Position)
                    BilPosSelect(dRow("KontoBilPosAktPass"), dRow("KontoBilPosABC"), dRow("KontoBilPosRöm"),
                                 dRow("KontoBilPosArab"), dRow("KontoBilPosABCklein"))
                    dRow = Nothing
                Else    'Bilanzposition der Liste ist nicht gefüllt
                    lblAktPass.Text = ""
                    lblBilPosABC.Text = ""
                    lblBilPosRöm.Text = ""
                    lblBilPosArab.Text = ""
                    lblBilPosABCklein.Text = ""
                    lblBilPosText.Text = ""
                End If
            Else
                lblAktPass.Text = ""
                lblBilPosABC.Text = ""
                lblBilPosRöm.Text = ""
                lblBilPosArab.Text = ""
                lblBilPosABCklein.Text = ""
                lblBilPosText.Text = ""
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in BilPosSort"
            err.VbStandardFehler(ex)
        End Try


    End Sub

    Private Sub BilPosSortHV7()
        'neu wegen HV7 und Sachzusammenfassungen
        Try
            Dim HV7Pos1 As Integer = 0
            Dim HV7Pos2 As Integer = 0
            Dim HV7Pos3 As Integer = 0

            Dim akPos As Integer = Me.BindingContext(KntoData).Position
            If Not KntoData.Rows(akPos).IsNull("KontoPos1") Then HV7Pos1 = KntoData.Rows(akPos)("KontoPos1")
            If Not KntoData.Rows(akPos).IsNull("KontoPos2") Then HV7Pos2 = KntoData.Rows(akPos)("KontoPos2")
            If Not KntoData.Rows(akPos).IsNull("KontoPos3") Then HV7Pos3 = KntoData.Rows(akPos)("KontoPos3")
            If HV7Pos1 = 0 Then
                lblBilHv7PosText.Text = ""
            Else
                BilPosSelectHV7(HV7Pos1, HV7Pos2, HV7Pos3)
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in BilPosSortHV7"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    Private Sub BkBlockSelect()
        Dim intCount As Integer


        Try
            BkBlockData = BkBlockCon.abfrageAusführen(
            "SELECT  * " &
            "FROM AbrPosBkBlöcke " &
            "ORDER BY BkBlockpos ")

            With BkBlockData
                If .Rows.Count = 0 Then
                    'Keine Datensätze vorhanden
                    Exit Sub
                End If
            End With
            Me.BindingContext(BkBlockData).Position = 0
            'Aktualisierung der Abrechnungspositionen des Sachkontos
            'Löschen aller Items in der ComboBox
            cmbBkBlockPos.Items.Clear()
            cmbBkBlockPos2.Items.Clear()
            cmbBkBlockPos.Items.Add("keine Definition")
            'neu cmb2
            cmbBkBlockPos2.Items.Add("keine Definition")
            'Einfügen aller Items in die ComboBox
            Do Until (BkBlockData.Rows.Count = intCount)
                'Besondere Behandlung NULL-Werte
                If IsDBNull(BkBlockData.Rows(Me.BindingContext(BkBlockData).Position).Item("BkBlockPos")) Then
                    BkBlockData.Rows(Me.BindingContext(BkBlockData).Position).Item("BkBlockPos") = -1
                End If
                If IsDBNull(BkBlockData.Rows(Me.BindingContext(BkBlockData).Position).Item("BkBlockText")) Then
                    BkBlockData.Rows(Me.BindingContext(BkBlockData).Position).Item("BkBlockText") = ""
                End If
                If IsDBNull(BkBlockData.Rows(Me.BindingContext(BkBlockData).Position).Item("BkBlockSchlPos")) Then
                    BkBlockData.Rows(Me.BindingContext(BkBlockData).Position).Item("BkBlockSchlPos") = -1
                End If


                cmbBkBlockPos.Items.Add(
                RTrim(BkBlockData.Rows(Me.BindingContext(BkBlockData).Position).Item("BkBlockPos")) &
                ": " &
                RTrim(BkBlockData.Rows(Me.BindingContext(BkBlockData).Position).Item("BkBlockText")) &
                "   (Schlüssel: " &
                BkBlockData.Rows(Me.BindingContext(BkBlockData).Position).Item("BkBlockSchlPos") &
                ")")
                'neu cmb2
                cmbBkBlockPos2.Items.Add(
                RTrim(BkBlockData.Rows(Me.BindingContext(BkBlockData).Position).Item("BkBlockPos")) &
                ": " &
                RTrim(BkBlockData.Rows(Me.BindingContext(BkBlockData).Position).Item("BkBlockText")) &
                "   (Schlüssel: " &
                BkBlockData.Rows(Me.BindingContext(BkBlockData).Position).Item("BkBlockSchlPos") &
                ")")
                Me.BindingContext(BkBlockData).Position += 1
                intCount += 1

            Loop
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in BkBlockSelect"
            err.VbStandardFehler(ex)
        End Try

    End Sub


End Class
