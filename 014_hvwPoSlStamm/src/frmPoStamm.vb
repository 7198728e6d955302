' Maintains the posting master rows of table AllgPostenDaten. A number selector and the navigation
' buttons pick a row, and the text fields are data-bound to it. The coded fields (VAT code,
' posting kind, variability, index flag, booking mode, block position, group) sit in unbound combo
' boxes that the ...Setzen methods translate in both directions. DataPositionPo and
' BindingContext(PoData).Position both point at the current row and are kept equal; BefuelleAlle
' redraws everything from that row. Leaving a field commits and saves through PoCon.update. VAT
' and validity changes first ask the user and then rewrite dependent prescription data through
' hvwVoAktualisieren.
Imports InputFeld.InputField
Imports quariRa
Imports hvwDBCon
Imports hvwZwInfo
Imports hvwAuswahlhilfen
Imports hvwKontenStamm


Public Class frmPoStamm
    Inherits hvwStandardForm

    Const int_vers As String = "#1#"

    ''' <summary>
    ''' PoData is loaded through this connection, and the form calls PoCon.update after every commit
    ''' of edits to PoData, so the two belong together.
    ''' </summary>
    Dim PoCon As New hvwDBConNET
    Dim PoData As DataTable
    ''' <summary>
    ''' Account list for the current booking year, re-read by KntoSelect whenever transfer account
    ''' numbers are resolved to names.
    ''' </summary>
    Dim KntoCon As New hvwDBConNET
    Dim KntoData As DataTable
    Dim tstVoCon As New hvwDBConNET
    Dim tstVoData As DataTable
    ''' <summary>
    ''' Used only by the delete check, which gives it its path just before querying.
    ''' </summary>
    Dim VoCon As New hvwDBConNET
    Dim VoData As DataTable
    Dim BkBlockCon As New hvwDBConNET
    Dim BkBlockData As DataTable
    Dim PoGrpCon As New hvwDBConNET
    Dim PoGrpData As DataTable

    ''' <summary>
    ''' Selector text captured when SelPoNr gets focus; it is restored when an entered number is not
    ''' numeric or not found.
    ''' </summary>
    Dim altPoNr As String
    Private hvwMsgBox As New sylavoMessageBox

    ''' <summary>
    ''' Index into PoData.Rows of the displayed record. Every ...Setzen method reads this row, so
    ''' callers set it, and the binding position, before BefuelleAlle.
    ''' </summary>
    Dim DataPositionPo As Integer = 0

    ''' <summary>
    ''' True only around the search after an insert or delete, telling DatenSatzSuchen to re-read
    ''' PoData and rebuild the bindings first.
    ''' </summary>
    Dim bNeuAnlage As Boolean = False

    ''' <summary>
    ''' Whenever the form becomes visible, the current number is searched again, so the record,
    ''' labels and combos are redrawn from PoData.
    ''' </summary>
    Private Sub frm_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Return
        DatenSatzSuchen(CInt(SelPoNr.Text))
    End Sub

    ''' <summary>
    ''' Handles VisibleChanged as well as FormClosed, so all six connections are closed on every
    ''' show or hide, next to the reload done by frm_VisibleChanged.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        PoCon.schließen()
        KntoCon.schließen()
        tstVoCon.schließen()
        VoCon.schließen()
        BkBlockCon.schließen()
        PoGrpCon.schließen()
    End Sub

    ''' <summary>
    ''' Info supplies the database path, booking year, month status, access rights and notification
    ''' service used by every later step.
    ''' </summary>
    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        MyBase.init(nf)
        Info = nf
    End Sub

    ''' <summary>
    ''' 116 is the key code of F5. The account search is offered only on the first tab, the same tab
    ''' on which TabControl1_SelectedIndexChanged enables the menu bar.
    ''' </summary>
    Private Sub frmPoStamm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = 116 And TabControl1.SelectedIndex = 0 Then SachkontenSuchhilfe()
    End Sub

    Private Sub frmPoStamm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim sql As String
        Dim DB As hvwDBConNET
        Try
            ' Before anything reads the table, NULLs are replaced. PoVoSeparatSetzen trims
            ' PoVorschreibKennz, and cmbPoRechtsbereich binds its SelectedIndex straight to
            ' PoRechtsbereich.
            If Not IsNothing(Info) Then
                DB = New hvwDBConNET
                DB.pfad = Info.HvDbPfadMand
                sql = "UPDATE AllgPostenDaten SET PoVorschreibKennz = '' WHERE PoVorschreibKennz IS NULL"
                DB.abfrageAusführen(sql)

                sql = "UPDATE AllgPostenDaten SET PoRechtsbereich = 0 WHERE PoRechtsbereich IS NULL"
                DB.abfrageAusführen(sql)
                DB.schließen()
                DB = Nothing
            End If

            SetToolstrip("8,9,11,14,15", "8,9,10,11,14,15")
            addMenuBarItem("AuswahlSachkonten", "Sachkonten Suchhilfe (F5)", "")
            ' The menu entry and the F5 key both end in SachkontenSuchhilfe.
            AddHandler MenuBar.Items("AuswahlSachkonten").Click, AddressOf SachkontenSuchhilfe
            setMenu(False)

            ' The connection paths must be set before PoSelect and the combo lists query through
            ' them.
            DBVerbinden()
            ' With read-only access the form is switched to read-only here. Later re-enabling
            ' checks for Vollzugriff before turning controls back on.
            If Info.Zugriffsrecht.Postenstamm = Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
            End If

            ' The order matters. PoSelect creates PoData, DataBindingSetzen binds to it, and
            ' KntoSelect then reads the account numbers from the freshly bound text boxes.
            DataPositionPo = 0
            PoSelect()

            DataBindingSetzen()

            KntoSelect()

            BindingContext(PoData).Position = 0

            If Info.SAPExport Then
                grpSAP.Visible = True
            Else
                grpSAP.Visible = False
            End If
            ' From here on, leaving any registered field writes the current row to the database.
            AddenHandler()

            ' The lists must be filled before BefuelleAlle, whose ...Setzen methods select items
            ' by index and by FindString.
            ComboBefuellen()

            BkBlockCombo()

            BefuelleAlle()

        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Four connections get the mandate path here; VoCon gets its path in the delete handler.
    ''' </summary>
    Private Sub DBVerbinden()
        Try
            PoCon.pfad = Info.HvDbPfadMand

            KntoCon.pfad = Info.HvDbPfadMand

            BkBlockCon.pfad = Info.HvDbPfadMand

            PoGrpCon.pfad = Info.HvDbPfadMand

        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in DbVerbinden"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving any TextBox on TabPage1 whose name contains "inp", or any of the listed combos,
    ''' commits and saves the row, and toggling chkPoUeberleitung saves at once. Several of these
    ''' combos also have Leave handlers declared with Handles. Those were wired when the controls
    ''' were created, so they run first and copy the combo value into the row before inp_Leave
    ''' commits it.
    ''' </summary>
    Private Sub AddenHandler()
        Dim ctrl As Control
        Try
            For Each ctrl In TabPage1.Controls
                If TypeOf ctrl Is TextBox And ctrl.Name.Contains("inp") Then
                    AddHandler ctrl.Leave, AddressOf inp_Leave
                End If
            Next

            AddHandler cmbPoArtKennz.Leave, AddressOf inp_Leave
            AddHandler cmbPoMwstProz.Leave, AddressOf inp_Leave
            AddHandler cmbPoVarKz.Leave, AddressOf inp_Leave
            AddHandler cmbPoIndexKennz.Leave, AddressOf inp_Leave
            AddHandler cmbPoVorschreibKennz.Leave, AddressOf inp_Leave
            AddHandler cmbBkBlockPos.Leave, AddressOf inp_Leave
            AddHandler cmbPostengruppe.Leave, AddressOf inp_Leave
            AddHandler cmbPoRechtsbereich.Leave, AddressOf inp_Leave
            AddHandler inpLohncode.Leave, AddressOf inp_Leave
            AddHandler chkPoUeberleitung.CheckedChanged, AddressOf inp_Leave
        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in AddenHandler"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Re-reads all postings into a new DataTable sorted by PoNr. That sort lets the index returned
    ''' by GetDataPosition's sorted DataView address PoData.Rows directly. With no rows it shows a
    ''' notice, clears and disables the selector and leaves the item list untouched.
    ''' </summary>
    Private Sub PoSelect()
        Dim SDr As System.Data.DataRow
        Try
            PoData = PoCon.abfrageAusführen("SELECT * FROM AllgPostenDaten  ORDER BY PoNr ")
            If PoData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Leerer Datenbestand", "Es befinden sich keine Datensätze im Postenstamm.", ToolTipIcon.Info)
                SelPoNr.Enabled = False
                SelPoNr.Text = ""
                Exit Sub
            End If
            SelPoNr.Items.Clear()

            ' Items are added in row order, so selector item index and row index coincide.
            For Each SDr In PoData.Rows
                SelPoNr.Items.Add(SDr("PoNr"))
            Next

        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in PoSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' PoSelect replaces PoData with a new table, so the bindings must be rebuilt after each
    ''' reload. They are cleared first because WinForms rejects a second binding on the same
    ''' property. Only the text boxes, the check box and cmbPoRechtsbereich are bound; the other
    ''' coded combos are synchronized by the ...Setzen methods.
    ''' </summary>
    Private Sub DataBindingSetzen()
        Dim ctrl As Control
        'alle Bindings canceln

        For Each ctrl In TabPage1.Controls
            ctrl.DataBindings.Clear()
        Next
        ' DataBinding neu setzen/hinzufügen
        inpPoBezeichnung.DataBindings.Add("Text", PoData, "PoBezeichnung")
        inpPoBezeichnung2.DataBindings.Add("Text", PoData, "PoBezeichnung2")
        inpPoKurzBezeich.DataBindings.Add("Text", PoData, "PoKurzBezeich")
        inpPoÜbKonto0.DataBindings.Add("Text", PoData, "PoÜbEmpfKonto00")
        inpPoÜbKonto1.DataBindings.Add("Text", PoData, "PoÜbEmpfKonto10")
        inpPoÜbKonto2.DataBindings.Add("Text", PoData, "PoÜbEmpfKonto20")
        inpPoÜbKonto3.DataBindings.Add("Text", PoData, "PoÜbLeerstKonto00")
        inpPoÜbKonto4.DataBindings.Add("Text", PoData, "PoÜbLeerstKonto10")
        inpPoÜbKonto5.DataBindings.Add("Text", PoData, "PoÜbLeerstKonto20")
        chkPoUeberleitung.DataBindings.Clear()
        chkPoUeberleitung.DataBindings.Add("Checked", PoData, "PoUeberleitung")

        inpLohncode.DataBindings.Clear()
        inpLohncode.DataBindings.Add("Text", PoData, "Lohncode")
        ' The stored PoRechtsbereich number is used directly as the item index.
        cmbPoRechtsbereich.DataBindings.Add("SelectedIndex", PoData, "PoRechtsbereich")
        If PoData.Rows.Count > 0 Then SelPoNr.Text = PoData.Rows(DataPositionPo)("PoNr")
    End Sub

    ''' <summary>
    ''' Re-queries the accounts of Info.Buchungsjahr on each call and resolves all six transfer
    ''' account boxes to account names. dv.Find returns an index in the KontoNr-sorted view; because
    ''' the query is ordered by KontoNr, the same index addresses KntoData.Rows. If the year has no
    ''' accounts, the method returns and the labels keep whatever they held.
    ''' </summary>
    Private Sub KntoSelect()
        Dim dv As DataView

        Dim Position As Integer

        Try
            KntoData = KntoCon.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm  WHERE KontoJJ = " & Info.Buchungsjahr & " ORDER BY KontoNr")
            With KntoData
                If .Rows.Count = 0 Then
                    Exit Sub
                End If
            End With

            BindingContext(KntoData).Position = 0
            dv = New DataView(KntoData)
            dv.Sort = "KontoNr"

            Position = dv.Find(inpPoÜbKonto0.Text)
            If Position >= 0 Then
                BindingContext(KntoData).Position = Position
                lblPoÜbKontoTxt0.Text = KntoData.Rows(BindingContext(KntoData).Position)("KontoBezeichnung")
            Else
                inpPoÜbKonto0.Text = ""
                lblPoÜbKontoTxt0.Text = ""
            End If
            Position = dv.Find(inpPoÜbKonto1.Text)
            If Position >= 0 Then
                BindingContext(KntoData).Position = Position
                lblPoÜbKontoTxt1.Text = KntoData.Rows(BindingContext(KntoData).Position)("KontoBezeichnung")
            Else
                inpPoÜbKonto1.Text = ""
                lblPoÜbKontoTxt1.Text = ""
            End If
            Position = dv.Find(inpPoÜbKonto2.Text)
            If Position >= 0 Then
                BindingContext(KntoData).Position = Position
                lblPoÜbKontoTxt2.Text = KntoData.Rows(BindingContext(KntoData).Position)("KontoBezeichnung")
            Else
                inpPoÜbKonto2.Text = ""
                lblPoÜbKontoTxt2.Text = ""
            End If
            Position = dv.Find(inpPoÜbKonto3.Text)
            If Position >= 0 Then
                BindingContext(KntoData).Position = Position
                lblPoÜbKontoTxt3.Text = KntoData.Rows(BindingContext(KntoData).Position)("KontoBezeichnung")
            Else
                inpPoÜbKonto3.Text = ""
                lblPoÜbKontoTxt3.Text = ""
            End If
            Position = dv.Find(inpPoÜbKonto4.Text)
            If Position >= 0 Then
                BindingContext(KntoData).Position = Position
                lblPoÜbKontoTxt4.Text = KntoData.Rows(BindingContext(KntoData).Position)("KontoBezeichnung")
            Else
                inpPoÜbKonto4.Text = ""
                lblPoÜbKontoTxt4.Text = ""
            End If
            Position = dv.Find(inpPoÜbKonto5.Text)
            If Position >= 0 Then
                BindingContext(KntoData).Position = Position
                lblPoÜbKontoTxt5.Text = KntoData.Rows(BindingContext(KntoData).Position)("KontoBezeichnung")
            Else
                inpPoÜbKonto5.Text = ""
                lblPoÜbKontoTxt5.Text = ""
            End If
        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in KntoSelect"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' With ByValReadOnly False, the row's VAT code is copied into the combo; with True, the combo
    ''' is written into the row. Codes and items pair as 0↔0, 10↔1, 20↔2, 98↔3 and 99↔4, following
    ''' the item order in ComboBefuellen. For example, a row holding 98 selects item 3. A code
    ''' outside these leaves the selection as it was, and an index outside 0–4 leaves the row as it
    ''' was.
    ''' </summary>
    Private Sub MwstSetzen(ByVal ByValReadOnly As Boolean)
        Dim MwstVar As Object

        Try
            If Not ByValReadOnly Then
                MwstVar = PoData.Rows(DataPositionPo)("PoMwstProz")
                Select Case MwstVar
                    Case 0
                        cmbPoMwstProz.SelectedIndex = 0
                    Case 10
                        cmbPoMwstProz.SelectedIndex = 1
                    Case 20
                        cmbPoMwstProz.SelectedIndex = 2
                    Case 98
                        cmbPoMwstProz.SelectedIndex = 3
                    Case 99
                        cmbPoMwstProz.SelectedIndex = 4
                End Select
            Else
                Select Case cmbPoMwstProz.SelectedIndex
                    Case 0
                        PoData.Rows(DataPositionPo)("PoMwstProz") = 0
                    Case 1
                        PoData.Rows(DataPositionPo)("PoMwstProz") = 10
                    Case 2
                        PoData.Rows(DataPositionPo)("PoMwstProz") = 20
                    Case 3
                        PoData.Rows(DataPositionPo)("PoMwstProz") = 98
                    Case 4
                        PoData.Rows(DataPositionPo)("PoMwstProz") = 99
                End Select
            End If
        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in MwstSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reading is many-to-one. Codes 0–5 are used as the index directly; 11–15 and 18 all show item
    ''' 6; 21–24, 26, 27, 34 and 35 show item 7; the other listed codes each have their own item;
    ''' unlisted codes and NULL show item 0. Writing stores one code per item, so a row holding 13
    ''' is shown as item 6 and saved back as 11 once PoArtSetzen(True) runs.
    ''' </summary>
    Private Sub PoArtSetzen(ByVal ByValReadOnly As Boolean)
        Dim PoArtVar As Object

        Dim PoArtIndex As Byte
        Try
            If Not ByValReadOnly Then
                If Not IsDBNull(PoData.Rows(DataPositionPo)("PoArtKennz")) Then


                    PoArtVar = PoData.Rows(DataPositionPo)("PoArtKennz")
                    Select Case PoArtVar
                        Case 0, 1, 2, 3, 4, 5
                            PoArtIndex = PoData.Rows(DataPositionPo)("PoArtKennz")
                        Case 11, 12, 13, 14, 15, 18
                            PoArtIndex = 6
                        Case 16
                            PoArtIndex = 15
                        Case 17
                            PoArtIndex = 16
                        Case 21, 22, 23, 24, 35, 26, 27, 34
                            PoArtIndex = 7
                        Case 31
                            PoArtIndex = 8
                        Case 32
                            PoArtIndex = 9
                        Case 33
                            PoArtIndex = 10
                        Case 37
                            PoArtIndex = 11
                        Case 38
                            PoArtIndex = 12
                        Case 39
                            PoArtIndex = 13
                        Case 40
                            PoArtIndex = 14
                        Case 41
                            PoArtIndex = 17
                        Case 42
                            PoArtIndex = 18
                        Case 43
                            PoArtIndex = 19
                        Case 44
                            PoArtIndex = 20
                        Case 45
                            PoArtIndex = 21
                        Case 46
                            PoArtIndex = 22
                        Case 51
                            PoArtIndex = 23
                        Case 52
                            PoArtIndex = 24
                        Case 53
                            PoArtIndex = 25
                        Case 54
                            PoArtIndex = 26
                        Case Else
                            PoArtIndex = 0
                    End Select
                Else
                    PoArtIndex = 0
                End If
                cmbPoArtKennz.SelectedIndex = PoArtIndex

            Else
                ' Items 15 and 16 store 16 and 17, out of step with their neighbours, matching the
                ' reading table above.
                Select Case cmbPoArtKennz.SelectedIndex
                    Case 0, 1, 2, 3, 4, 5
                        PoData.Rows(DataPositionPo)("PoArtKennz") = cmbPoArtKennz.SelectedIndex
                    Case 6
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 11
                    Case 7
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 21
                    Case 8
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 31
                    Case 9
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 32
                    Case 10
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 33
                    Case 11
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 37
                    Case 12
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 38
                    Case 13
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 39
                    Case 14
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 40
                    Case 15
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 16
                    Case 16
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 17
                    Case 17
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 41
                    Case 18
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 42
                    Case 19
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 43
                    Case 20
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 44
                    Case 21
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 45
                    Case 22
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 46
                    Case 23
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 51
                    Case 24
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 52
                    Case 25
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 53
                    Case 26
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 54
                    Case Else
                        PoData.Rows(DataPositionPo)("PoArtKennz") = 0
                End Select
            End If
        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in PoArtSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The stored PoVarKz value is the item index. Values above 1 (month, quarter and half-year
    ''' kinds) lock the combo, matching the irreversible change confirmed in
    ''' cmbPoVarKz_SelectionChangeCommitted. Values 0 and 1 leave it editable only with Vollzugriff.
    ''' Writing stores the index unchanged.
    ''' </summary>
    Private Sub PoVarKzSetzen(ByVal ByvalReadOnly As Boolean)
        Try
            If Not ByvalReadOnly Then
                cmbPoVarKz.SelectedIndex = PoData.Rows(DataPositionPo)("PoVarKz")
                If cmbPoVarKz.SelectedIndex > 1 Then
                    cmbPoVarKz.Enabled = False
                Else
                    cmbPoVarKz.Enabled = (Info.Zugriffsrecht.Postenstamm = Zugriffsrechte.Berechtigung.Vollzugriff)
                End If
            Else
                PoData.Rows(DataPositionPo)("PoVarKz") = cmbPoVarKz.SelectedIndex
            End If
        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in PoVarKzSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The index flag is stored as the item index itself, 0 or 1.
    ''' </summary>
    Private Sub PoIndexSetzen(ByVal ByValReadOnly As Boolean)
        Try
            If Not ByValReadOnly Then
                cmbPoIndexKennz.SelectedIndex = PoData.Rows(DataPositionPo)("PoIndexKennz")
            Else
                PoData.Rows(DataPositionPo)("PoIndexKennz") = cmbPoIndexKennz.SelectedIndex
            End If

        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in PoIndexSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' PoVorschreibKennz is held as text. NULL or blanks select item 0, and other text is converted
    ''' to an index, so "1" selects item 1. Writing stores the selected index back into the column.
    ''' </summary>
    Private Sub PoVoSeparatSetzen(ByVal ByValReadOnly As Boolean)
        Try
            If Not ByValReadOnly Then
                If IsDBNull(PoData.Rows(DataPositionPo)("PoVorschreibKennz")) Or Trim(PoData.Rows(DataPositionPo)("PoVorschreibKennz")) = "" Then
                    cmbPoVorschreibKennz.SelectedIndex = 0
                Else
                    cmbPoVorschreibKennz.SelectedIndex = PoData.Rows(DataPositionPo)("PoVorschreibKennz")
                End If
            Else
                PoData.Rows(DataPositionPo)("PoVorschreibKennz") = cmbPoVorschreibKennz.SelectedIndex
            End If
        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in PoVoSeperatSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Appends the fixed item lists; this relies on the method running once per form, in Load. Item
    ''' order is the contract for the index-to-code tables in MwstSetzen, PoArtSetzen,
    ''' cmbPoArtKennz_Leave, VoMwstProzUpdate and cmbPoMwstProz_SelectedIndexChanged, so inserting
    ''' an item in the middle shifts all of them.
    ''' </summary>
    Private Sub ComboBefuellen()
        Dim ix As Integer
        Try
            With cmbPoMwstProz.Items
                .Add("0  % fix")
                .Add("10 % fix")
                .Add("20 % fix")
                .Add("0% wenn BeMwst = 0, sonst 20% (z.B.Heizposten)")
                .Add("0,10,20% je nach BeMwst (z.B. Hauptmiete)")
            End With

            With cmbPoArtKennz.Items
                .Add("keine Definition")
                .Add("HAUPTMIETE-Posten")
                .Add("EHB-Posten")
                .Add("VERWALTUNGSGEB.-Posten")
                .Add("ANNUITÄT-Posten")
                .Add("ZUSCHUSS-Posten")
                .Add("BK-Akonto-Posten")
                .Add("BK-Nachverr.pro BkBlock")
                .Add("BK-Nachverr-Ust 0%")
                .Add("BK-Nachverr-Ust 10%")
                .Add("BK-Nachverr-Ust 20%")
                .Add("Wertsich.-Nachverr-Ust 00%")
                .Add("Wertsich.-Nachverr-Ust 10%")
                .Add("Wertsich.-Nachverr-Ust 20%")
                .Add("Wertsich.-Nachverr alle Ustsätze")
                .Add("BK/ÖNORM-Rücklage")
                .Add("BK/ÖNORM-Annuitäten")
                .Add("Abschlag USt")
                .Add("Abschlag Kategorie")
                .Add("Abschlag Jahr")
                .Add("Einreihung 35")
                .Add("Einreihung 45")
                .Add("Hauptmiete mit EHB")
                .Add("Vorschr. Heizung")
                .Add("Vorschr. Warmwasser")
                .Add("Abrechnung Heizung")
                .Add("Abrechnung Warmwasser")
            End With

            ' Item index equals the stored PoVarKz: 0 normal, 1 one-month, 2–13 single months,
            ' 14–16 quarterly, 17–22 half-yearly.
            With cmbPoVarKz.Items
                .Add("Normaler Posten (immer gültig)")
                .Add("Variabler Einmalposten (1 Monat gültig)")
                .Add("Variabler Monat Jänner (J01)")
                .Add("Variabler Monat Februar (J02)")
                .Add("Variabler Monat März (J03)")
                .Add("Variabler Monat April (J04)")
                .Add("Variabler Monat Mai (J05)")
                .Add("Variabler Monat Juni (J06)")
                .Add("Variabler Monat Juli (J07)")
                .Add("Variabler Monat August (J08)")
                .Add("Variabler Monat September (J09)")
                .Add("Variabler Monat Oktober (J10)")
                .Add("Variabler Monat November (J11)")
                .Add("Variabler Monat Dezember (J12)")
                .Add("Quartalsposten 1 (1,4,7,10)")
                .Add("Quartalsposten 2 (2,5,8,11)")
                .Add("Quartalsposten 3 (3,6,9,12)")
                .Add("Halbjahresposten 1 (1,7)")
                .Add("Halbjahresposten 2 (2,8)")
                .Add("Halbjahresposten 3 (3,9)")
                .Add("Halbjahresposten 4 (4,10)")
                .Add("Halbjahresposten 5 (5,11)")
                .Add("Halbjahresposten 6 (6,12)")
            End With

            With cmbPoIndexKennz.Items
                .Add("nicht wertgesichert")
                .Add("wertgesichert")
            End With

            With cmbPoVorschreibKennz.Items
                .Add("Buchung in Vorschreibungssumme")
                .Add("Buchung als separater Posten")
            End With
            ' "n/a" at index 0 stands for group 0. Group numbers follow in query order, so
            ' PoGrpenSelect can find them by FindString.
            cmbPostengruppe.Items.Add("n/a")

            PoGrpData = PoGrpCon.abfrageAusführen("SELECT * FROM Postengruppe")
            With PoGrpData
                If .Rows.Count = 0 Then Exit Sub
            End With

            BindingContext(PoGrpData).Position = 0
            With cmbPostengruppe.Items
                ' Walks the group rows by advancing the binding position, while ix counts up to
                ' Rows.Count.
                Do Until PoGrpData.Rows.Count = ix
                    .Add(PoGrpData.Rows(BindingContext(PoGrpData).Position)("PoGruppenNr"))
                    BindingContext(PoGrpData).Position += 1
                    ix += 1
                Loop
            End With
        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in ComboBefüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Redraws the unbound parts for row DataPositionPo; the bound text boxes follow the binding
    ''' position the caller has already set. Labels are blanked first so that KntoSelect's early
    ''' exit cannot leave names from the previous record.
    ''' </summary>
    Private Sub BefuelleAlle()
        Dim ctrl As Control
        Try
            lblPoÜbKontoTxt0.Text = ""
            lblPoÜbKontoTxt1.Text = ""
            lblPoÜbKontoTxt2.Text = ""
            lblPoÜbKontoTxt3.Text = ""
            lblPoÜbKontoTxt4.Text = ""
            lblPoÜbKontoTxt5.Text = ""
            KntoSelect()
            MwstSetzen(False)
            PoArtSetzen(False)
            PoVarKzSetzen(False)
            PoIndexSetzen(False)
            PoVoSeparatSetzen(False)
            BkBlockPosSetzen()
            PoGrpenSelect()
            ' Numbers 989 to 999 make the whole page read-only and block saving and deleting; for
            ' example, 995 is locked and 1000 is not.
            If CInt(SelPoNr.Text) > 988 And CInt(SelPoNr.Text) < 1000 Then
                For Each ctrl In TabPage1.Controls
                    ctrl.Enabled = False
                Next
                tscmdLoeschen.Enabled = False
                tscmdSpeichern.Enabled = False
            Else
                ' Controls are re-enabled only when coming from such a locked record, detected by
                ' inpPoBezeichnung being disabled, and then only with Vollzugriff.
                If Not inpPoBezeichnung.Enabled Then
                    For Each ctrl In TabPage1.Controls
                        ctrl.Enabled = (Info.Zugriffsrecht.Postenstamm = Zugriffsrechte.Berechtigung.Vollzugriff)
                    Next
                End If
                tscmdLoeschen.Enabled = (Info.Zugriffsrecht.Postenstamm = Zugriffsrechte.Berechtigung.Vollzugriff)
                tscmdSpeichern.Enabled = (Info.Zugriffsrecht.Postenstamm = Zugriffsrechte.Berechtigung.Vollzugriff)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in BefülleAlle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Commits pending edits of the bound controls into the current row, then writes PoData back
    ''' through PoCon. A failure is only reported, and the edit stays in the table.
    ''' </summary>
    Private Sub inp_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            BindingContext(PoData).EndCurrentEdit()
            PoCon.update()
        Catch ex As Exception

            err.ProgrammName = "frmPoStamm, in inpLeave"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A positive number picked in the dialog becomes the selector text and is searched; zero or
    ''' less keeps the current record.
    ''' </summary>
    Private Sub PoSuchHilfe()
        'Wird nur bei Menupunkt auswahl aufgerufen
        Dim VoAnzFrm As hvwAuswahlhilfen.frmPosten

        Try
            VoAnzFrm = New frmPosten

            VoAnzFrm.init(Info, True, 0, 0)
            VoAnzFrm.ShowDialog()

            If VoAnzFrm.ausgewählteNummer > 0 Then
                SelPoNr.Focus()
                SelPoNr.Text = VoAnzFrm.ausgewählteNummer
                DatenSatzSuchen(CInt(SelPoNr.Text))
            End If

            VoAnzFrm.Dispose()
            VoAnzFrm = Nothing
        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in PoSuchhilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the chosen account number, or "" when nothing was chosen or an error occurred.
    ''' Finally disposes the dialog on every path, including both Return statements.
    ''' </summary>
    Private Function KntoSuchHilfe() As String
        Dim KntoAnzFrm As frmKonten = Nothing

        Try
            KntoAnzFrm = New frmKonten(Info.Buchungsjahr)
            KntoAnzFrm.init(Info, True, 1, 0)
            KntoAnzFrm.ShowDialog()
            If Not KntoAnzFrm.ausgewählteNummer = "" Then
                Return KntoAnzFrm.ausgewählteNummer
            Else
                Return ""
            End If

        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in KntoSuchhulfe"
            err.VbStandardFehler(ex)
            Return ""
        Finally
            If KntoAnzFrm IsNot Nothing Then KntoAnzFrm.Dispose()
        End Try
    End Function


    ''' <summary>
    ''' Prescriptions of this posting with a non-zero amount are fetched before the confirmation but
    ''' checked only after Yes. Any such row blocks the delete, while rows with amount 0 do not.
    ''' </summary>
    Public Overrides Sub tscmdLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            VoCon.pfad = Info.HvDbPfadMand
            VoData = VoCon.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE VoPoNr = " & CInt(SelPoNr.Text) & " AND VoPoBetrag <> 0")
            BindingContext(VoData).Position = 0

            If MsgBox("Postenstammsatz Posten-Nr: " & SelPoNr.Text & " löschen ?" _
            , MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Bitte bestätigen Sie") = MsgBoxResult.Yes Then
                If VoData.Rows.Count > 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Postenstammsatz mit der Posten-Nr: " & SelPoNr.Text & " ist nicht löschbar, da Vorschreibungspositionen zu diesem Posten existieren." & vbCrLf & "Zu dieser Posten-Nr wurden insgesamt " & VoData.Rows.Count & " VorschreibungsSätze gefunden", ToolTipIcon.Error)
                    Exit Sub
                End If

                ' Deletes at the binding position, which is kept equal to DataPositionPo.
                PoData.Rows(BindingContext(PoData).Position).Delete()
                BindingContext(PoData).EndCurrentEdit()
                PoCon.update()
                Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Der Datensatz wurde erfolgreich gelöscht.", ToolTipIcon.Info)
                ' Moves one record back: deleting row 5 shows row 4, and deleting row 0 stays at
                ' index 0.
                If DataPositionPo > 0 Then
                    DataPositionPo -= 1
                Else
                    If PoData.Rows.Count > 0 Then
                        DataPositionPo = 0
                    End If
                End If
                ' With bNeuAnlage set, the search re-reads PoData, so the deleted row is gone and
                ' the indexes are sorted again before display.
                bNeuAnlage = True
                SelPoNr.Text = PoData.Rows(DataPositionPo)("PoNr")
                DatenSatzSuchen(CInt(SelPoNr.Text))
                bNeuAnlage = False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in tscmdLöschen"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Asks for a new posting number; empty input cancels, and the text is converted with CInt. An
    ''' unused number gets a new row with defaults. An existing number only produces a notice. In
    ''' both cases that number is shown afterwards.
    ''' </summary>
    Public Overrides Sub tscmdNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim NewPoBez As String

        Dim NewPoNr As Integer
        Dim newPoNrPosition As Integer
        Dim NewDbs As DataRow

        Try
            hvwMsgBox = New sylavoMessageBox
            NewPoBez = hvwMsgBox.inputMessage("Um einen neuen Posten zu eröffnen, geben Sie jetzt die neue Posten-Nummer ein: ", 0, 3, "neuen Posten anlegen", "", True, True, "")
            If NewPoBez = "" Then
                Return
            End If
            NewPoNr = CInt(NewPoBez)
            newPoNrPosition = GetDataPosition(NewPoNr)
            If newPoNrPosition < 0 Then
                NewDbs = PoData.NewRow
                NewDbs.Item("PoNr") = NewPoNr
                NewDbs.Item("PoKurzBezeich") = "Posten " & NewPoBez
                NewDbs.Item("PoBezeichnung") = "Vorschreibungsposten " & NewPoBez
                ' Defaults: VAT code 99 (item 4), kind 1 (item 1), block 9999, which
                ' BkBlockPosSetzen shows as "keine Definition", group 0 ("n/a") and all transfer
                ' accounts empty.
                NewDbs.Item("PoMwstProz") = 99
                NewDbs.Item("PoVarKz") = 0
                NewDbs.Item("PoIndexKennz") = 0
                NewDbs.Item("PoArtKennz") = 1
                NewDbs.Item("PoBkBlockPos") = 9999
                NewDbs.Item("PoÜbEmpfKonto00") = ""
                NewDbs.Item("PoÜbEmpfKonto10") = ""
                NewDbs.Item("PoÜbEmpfKonto20") = ""
                NewDbs.Item("PoÜbLeerstKonto00") = ""
                NewDbs.Item("PoÜbLeerstKonto10") = ""
                NewDbs.Item("PoÜbLeerstKonto20") = ""
                NewDbs.Item("PoVorschreibKennz") = ""
                NewDbs.Item("PoAbDatum") = DateValue("01.01.1900")
                NewDbs.Item("PoBisDatum") = DateValue("31.12.2099")
                NewDbs.Item("Lohncode") = ""
                NewDbs.Item("PoBezeichnung2") = "Vorschreibungsposten " & NewPoBez
                NewDbs.Item("PoÜbEmpfKonto15") = ""
                NewDbs.Item("PoÜbLeerstKonto15") = ""
                NewDbs.Item("PoGruppenNr") = 0
                NewDbs.Item("PoÜbEmpfKonto07") = ""
                NewDbs.Item("PoÜbEmpfKonto19") = ""
                NewDbs.Item("PoÜbLeerstKonto07") = ""
                NewDbs.Item("PoÜbLeerstKonto19") = ""
                NewDbs.Item("PoUeberleitung") = False
                NewDbs.Item("PoRechtsbereich") = 0
                ' The new row is appended at the end, out of PoNr order. The index from
                ' GetDataPosition is a sorted-view index, so the reload triggered below through
                ' bNeuAnlage is what makes it address the right row again.
                PoData.Rows.Add(NewDbs)
                BindingContext(PoData).EndCurrentEdit()
                PoCon.update()
                Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Der Datensatz wurde erfolgreich hinzugefügt.", ToolTipIcon.Info)
            Else
                Info.NotifyService.ShowBalloonTip(5000, "Datensatz bereits vorhanden", "Es befindet sich bereits ein Datensatz mit dieser Nummer in der Datenbank.", ToolTipIcon.Info)
            End If
            DataPositionPo = GetDataPosition(NewPoNr)

            SelPoNr.Text = NewPoBez

            bNeuAnlage = True
            DatenSatzSuchen(CInt(SelPoNr.Text))
            bNeuAnlage = False
        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in tscmdNeu"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' With nothing focused it does nothing. Otherwise the dialog opens, but its result is applied
    ''' only when the focused control is one of the inpPoÜbKonto boxes (InStr returns a non-zero
    ''' position). KntoSelect then validates the number and fills its label.
    ''' </summary>
    Private Sub SachkontenSuchhilfe()
        Dim KontoNr As String

        Try
            If ActiveControl Is Nothing Then Exit Sub

            KontoNr = KntoSuchHilfe()
            If InStr(ActiveControl.Name, "inpPoÜbKonto") Then
                If Not KontoNr = "" Then
                    ActiveControl.Text = KontoNr

                    KntoSelect()
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in SachkontenSuchhilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the combo into the row before inp_Leave, registered for the same event, commits and
    ''' saves it.
    ''' </summary>
    Private Sub cmbPoVorschreibKennz_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPoVorschreibKennz.Leave
        PoVoSeparatSetzen(True)

    End Sub

    Private Sub cmbPoIndexKennz_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPoIndexKennz.Leave
        PoIndexSetzen(True)
    End Sub

    ''' <summary>
    ''' Left empty: cmbPoVarKz_SelectedIndexChanged already writes the value into the row.
    ''' </summary>
    Private Sub cmbPoVarKz_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPoVarKz.Leave
    End Sub

    ''' <summary>
    ''' Posting kinds 8–13 carry a fixed VAT rate: 8 and 11 need item 0, 9 and 12 item 1, and 10 and
    ''' 13 item 2. Setting SelectedIndex raises cmbPoMwstProz_SelectedIndexChanged, which already
    ''' runs VoMwstProzUpdate. The explicit call afterwards then finds combo and row equal and
    ''' returns, so the user sees a single confirmation.
    ''' </summary>
    Private Sub cmbPoArtKennz_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPoArtKennz.Leave
        Try
            PoArtSetzen(True)
            Select Case cmbPoArtKennz.SelectedIndex
                Case 8, 11
                    If Not cmbPoMwstProz.SelectedIndex = 0 Then
                        Info.NotifyService.ShowBalloonTip(5000, "Fehler", "MwSt. abweichend von Postenart-MwSt.!" & vbCrLf & "Es wurde eine automatische Korrektur vorgenommen.", ToolTipIcon.Info)
                        cmbPoMwstProz.SelectedIndex = 0
                        VoMwstProzUpdate()
                    End If

                Case 9, 12
                    If Not cmbPoMwstProz.SelectedIndex = 1 Then
                        Info.NotifyService.ShowBalloonTip(5000, "Fehler", "MwSt. abweichend von Postenart-MwSt.!" & vbCrLf & "Es wurde eine automatische Korrektur vorgenommen.", ToolTipIcon.Info)
                        cmbPoMwstProz.SelectedIndex = 1
                        VoMwstProzUpdate()
                    End If
                Case 10, 13
                    If Not cmbPoMwstProz.SelectedIndex = 2 Then
                        Info.NotifyService.ShowBalloonTip(5000, "Fehler", "MwSt. abweichend von Postenart-MwSt.!" & vbCrLf & "Es wurde eine automatische Korrektur vorgenommen.", ToolTipIcon.Info)
                        cmbPoMwstProz.SelectedIndex = 2
                        VoMwstProzUpdate()
                    End If

            End Select
        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in cmbPoArtKz_Leave"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Left empty: cmbPoMwstProz_SelectedIndexChanged handles VAT changes.
    ''' </summary>
    Private Sub cmbPoMwstProz_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPoMwstProz.Leave

    End Sub

    Public Overrides Sub tscmdAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PoSuchHilfe()
    End Sub

    ''' <summary>
    ''' Each navigation button saves the current row first, even when it is already at the boundary
    ''' and nothing moves. It then sets DataPositionPo, the binding position and the selector text
    ''' before BefuelleAlle reads them.
    ''' </summary>
    Public Overrides Sub tscmdPrevDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            DatenSpeichern()
            If DataPositionPo = 0 Then Exit Sub
            DataPositionPo -= 1
            BindingContext(PoData).Position = DataPositionPo
            SelPoNr.Text = PoData.Rows(DataPositionPo)("PoNr")

            BefuelleAlle()
        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in tscmdPrev"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdNextDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            DatenSpeichern()
            If DataPositionPo = PoData.Rows.Count - 1 Then Exit Sub
            DataPositionPo += 1
            BindingContext(PoData).Position = DataPositionPo
            SelPoNr.Text = PoData.Rows(DataPositionPo)("PoNr")
            BefuelleAlle()
        Catch ex As Exception

            err.ProgrammName = "frmPoStamm, in tscmdNext"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdFirstDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            DatenSpeichern()
            If DataPositionPo = 0 Then Exit Sub
            DataPositionPo = 0
            BindingContext(PoData).Position = DataPositionPo
            SelPoNr.Text = PoData.Rows(DataPositionPo)("PoNr")
            BefuelleAlle()
        Catch ex As Exception

            err.ProgrammName = "frmPoStamm, in tscmdFirst"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdLastDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            DatenSpeichern()
            If DataPositionPo = PoData.Rows.Count - 1 Then Exit Sub
            DataPositionPo = PoData.Rows.Count - 1
            BindingContext(PoData).Position = DataPositionPo
            SelPoNr.Text = PoData.Rows(DataPositionPo)("PoNr")
            BefuelleAlle()
        Catch ex As Exception

            err.ProgrammName = "frmPoStamm, in tscmd_Last"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Item 0 "keine Definition" stands for 9999 and is added before the empty check, so it exists
    ''' even when there are no blocks. Each block appears as "Pos : Text", with a key suffix when
    ''' BkBlockSchlPos is set. BkBlockPosSetzen finds that leading position with FindString, and
    ''' cmbBkBlockPos_Leave reads it back from the first four characters.
    ''' </summary>
    Private Sub BkBlockCombo()
        Dim ix As Integer

        Try
            BkBlockData = BkBlockCon.abfrageAusführen("SELECT * FROM AbrPosBkBlöcke")
            cmbBkBlockPos.Items.Add("keine Definition")
            With BkBlockData
                If .Rows.Count = 0 Then Exit Sub
            End With

            BindingContext(BkBlockData).Position = 0

            For Each BkBlockDr As DataRow In BkBlockData.Rows
                If IsDBNull(BkBlockDr("BkBlockSchlPos")) Then
                    cmbBkBlockPos.Items.Add(BkBlockDr("BkBlockPos") & " : " & BkBlockDr("BkBlockText"))
                Else
                    If Not BkBlockDr.IsNull("BkBlockText") Then
                        cmbBkBlockPos.Items.Add(BkBlockDr("BkBlockPos") & " : " & RTrim(BkBlockDr("BkBlockText")) & "   (Schlüssel: " & BkBlockDr("BkBlockSchlPos") & ")")
                    Else
                        cmbBkBlockPos.Items.Add(BkBlockDr("BkBlockPos") & " : n/a" & "   (Schlüssel: " & BkBlockDr("BkBlockSchlPos") & ")")
                    End If
                End If
            Next

        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in BkBlockCombo"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selecting all lets a typed number replace the old one.
    ''' </summary>
    Private Sub SelPoNr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelPoNr.Enter
        altPoNr = SelPoNr.Text
        SelPoNr.SelectAll()
    End Sub

    ''' <summary>
    ''' On Enter, non-numeric text is replaced by the last valid number before searching. A numeric
    ''' number that is not present is reported and reverted by DatenSatzSuchen.
    ''' </summary>
    Private Sub SelPoNr_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SelPoNr.KeyPress
        If e.KeyChar = Chr(13) Then
            If Not IsNumeric(SelPoNr.Text) Then
                SelPoNr.Text = altPoNr
            End If
            DatenSatzSuchen(CInt(SelPoNr.Text))
        End If
    End Sub

    ''' <summary>
    ''' F2 in the selector opens the posting search, the same as the toolbar selection button.
    ''' </summary>
    Private Sub SelPoNr_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles SelPoNr.KeyDown
        If e.KeyCode = Keys.F2 Then
            PoSuchHilfe()
        End If
    End Sub

    ''' <summary>
    ''' Reacts only to user picks from the list. TryParse replaces the initial value, and an item
    ''' that does not parse does nothing.
    ''' </summary>
    Private Sub SelPoNr_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelPoNr.SelectionChangeCommitted
        Dim tmpPoNr As Integer = CInt(altPoNr)

        If Not Integer.TryParse(SelPoNr.SelectedItem, tmpPoNr) Then Exit Sub
        DatenSatzSuchen(tmpPoNr)
    End Sub

    ''' <summary>
    ''' The central way to change records: it looks up the number, moves the binding and redraws.
    ''' For example, searching 42 while row 3 is shown and 42 is absent gives a notice, restores
    ''' DataPositionPo to 3 and puts altPoNr back in the selector.
    ''' </summary>
    Private Sub DatenSatzSuchen(ByVal poNr As Integer)
        Dim ix As Integer

        Try
            If bNeuAnlage Then
                PoSelect()
            End If
            ix = DataPositionPo
            DataPositionPo = GetDataPosition(poNr)

            ' After a reload the bindings must point at the new PoData. If the new number is still
            ' not found, row 0 is shown with a notice.
            If bNeuAnlage Then
                If DataPositionPo < 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Nicht gefunden", "Gerade neu angelegter Posten wurde zwar gespeichert, kann aber aus Verzögerungsgründen noch nicht angezeigt werden", ToolTipIcon.Info)
                    DataPositionPo = 0
                End If
                DataBindingSetzen()
            End If

            If DataPositionPo < 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Nicht gefunden", "Es wurde kein Posten mit der Nummer " & SelPoNr.Text & " gefunden.", ToolTipIcon.Info)
                DataPositionPo = ix
                SelPoNr.Text = altPoNr
                Exit Sub
            End If
            BindingContext(PoData).Position = DataPositionPo
            BefuelleAlle()
        Catch ex As Exception

            err.ProgrammName = "frmPoStamm, in DatenSatzSuchen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the index of PoNr in a PoNr-sorted view of PoData, or -1. It equals the row index
    ''' only while PoData.Rows is itself in PoNr order, which PoSelect's ORDER BY provides. The
    ''' view's default filter leaves out rows marked deleted.
    ''' </summary>
    Private Function GetDataPosition(ByVal PoNr As Integer) As Integer
        Dim DV As New DataView(PoData)
        Dim Position As Integer

        DV.Sort = "PoNr"
        Position = DV.Find(New Object() {PoNr})
        If Position < 0 Then
            Return -1
        End If
        Return Position
    End Function


    ''' <summary>
    ''' With no selection the row is left alone. Item 0 stores 9999. Any other item stores the
    ''' number in its first four characters, so "1234 : Text" stores 1234.
    ''' </summary>
    Private Sub cmbBkBlockPos_Leave(sender As Object, e As EventArgs) Handles cmbBkBlockPos.Leave
        Try
            If cmbBkBlockPos.SelectedIndex < 0 Then Exit Sub
            If cmbBkBlockPos.SelectedIndex = 0 Then
                PoData.Rows(BindingContext(PoData).Position)("PoBkBlockPos") = 9999
            Else
                PoData.Rows(BindingContext(PoData).Position)("PoBkBlockPos") = CLng(Mid(cmbBkBlockPos.Text, 1, 4))
            End If

        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in cmbBkBlockPosLeave"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' NULL or 9999 select item 0. Any other value is searched with FindString, which selects the
    ''' first item whose text starts with that number, or clears the selection (-1) when none does.
    ''' </summary>
    Private Sub BkBlockPosSetzen()
        Dim x As Object
        Try
            If Not IsDBNull(PoData.Rows(DataPositionPo)("PoBkBlockPos")) Then
                x = PoData.Rows(DataPositionPo)("PoBkBlockPos")
                If x <> 9999 Then
                    cmbBkBlockPos.SelectedIndex = cmbBkBlockPos.FindString(PoData.Rows(DataPositionPo)("PoBkBlockPos"))
                Else
                    cmbBkBlockPos.SelectedIndex = 0
                End If
            Else
                cmbBkBlockPos.SelectedIndex = 0
            End If
        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in BkBlockPosSetzen"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' F2 in a transfer account box opens the account search for that box only; a chosen number is
    ''' written in and resolved by KntoSelect.
    ''' </summary>
    Private Sub inpPoÜbKonto0_KeyDown(sender As Object, e As KeyEventArgs) Handles inpPoÜbKonto0.KeyDown
        Dim SKontoNr As String

        If e.KeyCode = Keys.F2 Then
            SKontoNr = KntoSuchHilfe()
            If Not SKontoNr = "" Then
                inpPoÜbKonto0.Text = SKontoNr
                KntoSelect()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving any transfer account box re-validates all six, clearing unknown numbers and
    ''' refreshing the labels.
    ''' </summary>
    Private Sub inpPoÜbKonto0_Leave(sender As Object, e As EventArgs) Handles inpPoÜbKonto0.Leave
        KntoSelect()
    End Sub

    Private Sub inpPoÜbKonto1_KeyDown(sender As Object, e As KeyEventArgs) Handles inpPoÜbKonto1.KeyDown
        Dim SKontoNr As String
        If e.KeyCode = Keys.F2 Then
            SKontoNr = KntoSuchHilfe()

            If Not SKontoNr = "" Then
                inpPoÜbKonto1.Text = SKontoNr
                KntoSelect()
            End If
        End If
    End Sub

    Private Sub inpPoÜbKonto1_Leave(sender As Object, e As EventArgs) Handles inpPoÜbKonto1.Leave
        KntoSelect()
    End Sub

    Private Sub inpPoÜbKonto2_KeyDown(sender As Object, e As KeyEventArgs) Handles inpPoÜbKonto2.KeyDown
        Dim SKontoNr As String

        If e.KeyCode = Keys.F2 Then
            SKontoNr = KntoSuchHilfe()
            If Not SKontoNr = "" Then
                inpPoÜbKonto2.Text = SKontoNr
                KntoSelect()
            End If
        End If
    End Sub

    Private Sub inpPoÜbKonto2_Leave(sender As Object, e As EventArgs) Handles inpPoÜbKonto2.Leave
        KntoSelect()
    End Sub

    Private Sub inpPoÜbKonto3_KeyDown(sender As Object, e As KeyEventArgs) Handles inpPoÜbKonto3.KeyDown
        Dim SKontoNr As String
        If e.KeyCode = Keys.F2 Then
            SKontoNr = KntoSuchHilfe()
            If Not SKontoNr = "" Then
                inpPoÜbKonto3.Text = SKontoNr
                KntoSelect()
            End If
        End If
    End Sub

    Private Sub inpPoÜbKonto3_Leave(sender As Object, e As EventArgs) Handles inpPoÜbKonto3.Leave
        KntoSelect()
    End Sub

    Private Sub inpPoÜbKonto4_KeyDown(sender As Object, e As KeyEventArgs) Handles inpPoÜbKonto4.KeyDown
        Dim SKontoNr As String
        If e.KeyCode = Keys.F2 Then
            SKontoNr = KntoSuchHilfe()
            If Not SKontoNr = "" Then
                inpPoÜbKonto4.Text = SKontoNr
                KntoSelect()
            End If
        End If
    End Sub

    Private Sub inpPoÜbKonto4_Leave(sender As Object, e As EventArgs) Handles inpPoÜbKonto4.Leave
        KntoSelect()
    End Sub

    Private Sub inpPoÜbKonto5_KeyDown(sender As Object, e As KeyEventArgs) Handles inpPoÜbKonto5.KeyDown
        Dim SKontoNr As String
        If e.KeyCode = Keys.F2 Then
            SKontoNr = KntoSuchHilfe()
            If Not SKontoNr = "" Then
                inpPoÜbKonto5.Text = SKontoNr
                KntoSelect()
            End If
        End If
    End Sub

    Private Sub inpPoÜbKonto5_Leave(sender As Object, e As EventArgs) Handles inpPoÜbKonto5.Leave
        KntoSelect()
    End Sub

    ''' <summary>
    ''' Returns at once when the combo already matches the row's code, which makes repeated calls
    ''' harmless. Otherwise it asks for confirmation. The row still holds the old code while the
    ''' message is built, so "von" shows the stored code and "auf" the new item text.
    ''' </summary>
    Private Sub VoMwstProzUpdate()
        Dim DaNeu As Integer

        Try
            Select Case cmbPoMwstProz.SelectedIndex
                Case 0
                    If PoData.Rows(BindingContext(PoData).Position)("PoMwstProz") = 0 Then
                        Exit Sub
                    End If
                Case 1
                    If PoData.Rows(BindingContext(PoData).Position)("PoMwstProz") = 10 Then
                        Exit Sub
                    End If
                Case 2
                    If PoData.Rows(BindingContext(PoData).Position)("PoMwstProz") = 20 Then
                        Exit Sub
                    End If
                Case 3
                    If PoData.Rows(BindingContext(PoData).Position)("PoMwstProz") = 98 Then
                        Exit Sub
                    End If
                Case 4
                    If PoData.Rows(BindingContext(PoData).Position)("PoMwstProz") = 99 Then
                        Exit Sub
                    End If

            End Select

            If MsgBox("die Mwst-Definition für die Posten-Nr: " & SelPoNr.Text & " wurde " & vbCrLf & vbCrLf & _
                      "von: """ & PoData.Rows(BindingContext(PoData).Position)("PoMwstProz") & """" _
                      & vbCrLf & "auf: """ & cmbPoMwstProz.Text & """" _
                      & vbCrLf & vbCrLf & "geändert." & vbCrLf & vbCrLf & "Bitte bestätigen Sie ""OK""," _
                      & " dann werden alle Bestandeinheits-Vorschreibungen" _
                      & " dieses Postens ab dem Abrechnungsmonat " _
                      & "überprüft und die neue Mwst berücksichtigt" & vbCrLf & vbCrLf _
                       & "oder ""Abbrechen""," _
                      & " dann bleibt die ursprüngliche Mwst-Eintragung vor Änderung " _
                      & "weiterhin gültig.", MsgBoxStyle.OkCancel, "Änderung der Posten-Mwst-Definition") = MsgBoxResult.Ok Then
                ' On OK, the prescriptions of this posting are changed to the new code first, and
                ' only then does MwstSetzen(True) write the row. On Cancel, MwstSetzen(False) puts
                ' the row's code back into the combo.
                Dim VoAktualisieren As New hvwVoAktualisieren(Info, False, False, False)
                Select Case cmbPoMwstProz.SelectedIndex
                    Case 0
                        DaNeu = 0
                    Case 1
                        DaNeu = 10
                    Case 2
                        DaNeu = 20
                    Case 3
                        DaNeu = 98
                    Case 4
                        DaNeu = 99
                    ' No selection means no change.
                    Case Else
                        Exit Sub
                End Select
                VoAktualisieren.MwstPostenAenderung(CInt(SelPoNr.Text), DaNeu)
                MwstSetzen(True)
                Info.NotifyService.ShowBalloonTip(5000, "Verarbeitung beendet.", "Die MWST des Postens " & inpPoBezeichnung.Text & " wurde erfolgreich auf " & cmbPoMwstProz.SelectedItem & " abgeändert.", ToolTipIcon.Info)
            Else
                MwstSetzen(False)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in VoMwstProzUpdate"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only changes between the one-month value 1 and any other value affect prescriptions, and the
    ''' row itself is not changed here. cmbPoVarKz_SelectedIndexChanged writes the row afterwards
    ''' from whatever the combo then holds.
    ''' </summary>
    Private Sub VoVarKzUpdate()
        Dim VoAktualisieren As hvwVoAktualisieren

        Try
            VoAktualisieren = New hvwVoAktualisieren(Info, False, False, False)
            ' Moving away from 1: Cancel puts the combo back to 1. OK runs
            ' AktualisierungAufImmerGueltigenPosten and, with bSubBn set, its SubBns counterpart,
            ' for Info.Monatsstatus and this posting number.
            If PoData.Rows(BindingContext(PoData).Position)("PoVarKz") = 1 And Not cmbPoVarKz.SelectedIndex = 1 Then
                If MsgBox("die Gültigkeitsdauer für die Posten-Nr: " _
                          & SelPoNr.Text & " wurde " & vbCrLf & vbCrLf & _
                      "von: """ & IIf(PoData.Rows(BindingContext(PoData).Position)("PoVarKz") <> 1, "immer gültig auf ", "1 Monat gültig auf ") & """" _
                          & vbCrLf & "auf: """ & IIf(PoData.Rows(BindingContext(PoData).Position)("PoVarKz") <> 1, "1 Monat ", "immer gültig ") & """" _
                          & vbCrLf & vbCrLf & "geändert." & vbCrLf & vbCrLf & "Bitte bestätigen Sie ""OK""," _
                          & " dann werden alle Bestandeinheits-Vorschreibungen" _
                          & " dieses Postens ab dem Abrechnungsmonat " _
                          & "überprüft und die neue Gültigkeitsdauer berücksichtigt" & vbCrLf & vbCrLf _
                           & "oder ""Abbrechen""," _
                          & " dann bleibt die ursprüngliche Gültigkeitsdauer weiterhin bestehen.", MsgBoxStyle.OkCancel, "Änderung der Gültigkeitsdauer") = MsgBoxResult.Cancel Then
                    cmbPoVarKz.SelectedIndex = 1
                    Exit Sub
                End If
                VoAktualisieren.AktualisierungAufImmerGueltigenPosten(Info.Monatsstatus, "31.12.2099", CInt(SelPoNr.Text))
                VoAktualisieren.bSubBn = True
                VoAktualisieren.AktualisierungAufImmerGueltigenPostenSubBns(Info.Monatsstatus, "31.12.2099", CInt(SelPoNr.Text))
                Info.NotifyService.ShowBalloonTip(5000, "Verarbeitung beendet.", "Die Gültigkeitsdauer des Postens " & inpPoBezeichnung.Text & " wurde erfolgreich auf " & cmbPoVarKz.SelectedItem & " abgeändert.", ToolTipIcon.Info)
            ElseIf PoData.Rows(BindingContext(PoData).Position)("PoVarKz") <> 1 And cmbPoVarKz.SelectedIndex = 1 Then
                If MsgBox("die Gültigkeitsdauer für die Posten-Nr: " _
                          & SelPoNr.Text & " wurde " & vbCrLf & vbCrLf & _
                      "von: """ & IIf(PoData.Rows(BindingContext(PoData).Position)("PoVarKz") <> 1, "immer gültig auf ", "1 Monat gültig auf ") & """" _
                          & vbCrLf & "auf: """ & IIf(PoData.Rows(BindingContext(PoData).Position)("PoVarKz") <> 1, "1 Monat ", "immer gültig ") & """" _
                          & vbCrLf & vbCrLf & "geändert." & vbCrLf & vbCrLf & "Bitte bestätigen Sie ""OK""," _
                          & " dann werden alle Bestandeinheits-Vorschreibungen" _
                          & " dieses Postens ab dem Abrechnungsmonat " _
                          & "überprüft und die neue Gültigkeitsdauer berücksichtigt" & vbCrLf & vbCrLf _
                           & "oder ""Abbrechen""," _
                          & " dann bleibt die ursprüngliche Gültigkeitsdauer weiterhin bestehen.", MsgBoxStyle.OkCancel, "Änderung der Gültigkeitsdauer") = MsgBoxResult.Cancel Then
                    cmbPoVarKz.SelectedIndex = PoData.Rows(BindingContext(PoData).Position)("PoVarKz")
                    Exit Sub
                End If
                VoAktualisieren.AktualiserungAufVariablenEinmalPosten(Info.Monatsstatus, funktionen.dhLastDayinMonth(Info.Monatsstatus), CInt(SelPoNr.Text))
                VoAktualisieren.bSubBn = True
                VoAktualisieren.AktualiserungAufVariablenEinmalPostenSubBns(Info.Monatsstatus, funktionen.dhLastDayinMonth(Info.Monatsstatus), CInt(SelPoNr.Text))
                Info.NotifyService.ShowBalloonTip(5000, "Verarbeitung beendet.", "Die Gültigkeitsdauer des Postens " & inpPoBezeichnung.Text & " wurde erfolgreich auf " & cmbPoVarKz.SelectedItem & " abgeändert.", ToolTipIcon.Info)
            End If


        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in VoVarKzUpdate"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Group 0 or NULL selects "n/a" and shows "nicht angegeben". A positive group is re-queried,
    ''' selected by FindString and its name shown. A number with no group row returns early, leaving
    ''' the previous selection and label. PoGrpData is replaced here by the single-group result.
    ''' </summary>
    Private Sub PoGrpenSelect()
        Dim PoGrpNr As Integer
        Dim ix As Integer
        Try
            If Not IsDBNull(PoData.Rows(DataPositionPo)("PoGruppenNr")) Then
                If PoData.Rows(DataPositionPo)("PoGruppenNr") > 0 Then
                    PoGrpData = PoGrpCon.abfrageAusführen("SELECT * FROM Postengruppe WHERE PoGruppenNr = " & PoData.Rows(DataPositionPo)("PoGruppenNr"))
                    With PoGrpData
                        If .Rows.Count = 0 Then Exit Sub
                    End With
                    cmbPostengruppe.SelectedIndex = cmbPostengruppe.FindString(PoData.Rows(DataPositionPo)("PoGruppenNr"))
                    lblPostengruppenBez.Text = PoGrpData.Rows(BindingContext(PoGrpData).Position)("PoGruppenBezeichnung")
                Else
                    cmbPostengruppe.SelectedIndex = 0
                    lblPostengruppenBez.Text = "nicht angegeben"
                End If
            Else
                cmbPostengruppe.SelectedIndex = 0
                lblPostengruppenBez.Text = "nicht angegeben"
            End If
        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in PoGrpenSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the selected group into the current row and saves at once. This also happens when
    ''' PoGrpenSelect sets the index during navigation, in which case the same value is written
    ''' back. "n/a" stores 0. The label is then reloaded from the group table.
    ''' </summary>
    Private Sub cmbPostengruppe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPostengruppe.SelectedIndexChanged
        Try
            If cmbPostengruppe.Text = "n/a" Then
                PoData.Rows(BindingContext(PoData).Position)("PoGruppenNr") = 0
                PoCon.update()
            Else
                PoData.Rows(BindingContext(PoData).Position)("PoGruppenNr") = CInt(cmbPostengruppe.Text)
                PoCon.update()
            End If
            If Not IsDBNull(PoData.Rows(BindingContext(PoData).Position)("PoGruppenNr")) Then
                PoGrpData = PoGrpCon.abfrageAusführen("SELECT * FROM Postengruppe WHERE PoGruppenNr = " & PoData.Rows(BindingContext(PoData).Position)("PoGruppenNr"))
                With PoGrpData
                    If .Rows.Count = 0 Then Exit Sub
                End With

                lblPostengruppenBez.Text = "" & PoGrpData.Rows(BindingContext(PoGrpData).Position)("PoGruppenBezeichnung")

            Else
                lblPostengruppenBez.Text = "nicht angegeben"
            End If

        Catch ex As Exception

            err.ProgrammName = "frmPoStamm, in cmbPostengruppe_SelectedIndexChanged"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Opens the account master form as a tab in the TabControl two parents up. A SachkontenStamm
    ''' right of 20 shows a rights error instead, and nothing happens when the form is not hosted in
    ''' a TabControl.
    ''' </summary>
    Private Sub cmdKontenStamm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim Tb As TabControl
            Tb = TryCast(Parent.Parent, TabControl)
            If Not Tb Is Nothing Then
                If Info.Zugriffsrecht.SachkontenStamm = 20 Then
                    funktionen.BenutzerRechteFehler("Sachkontenstamm", Tb)
                    Exit Sub
                End If
                Dim AnzFrm As New frmKontenStamm
                funktionen.FormÖffnen(Info, Tb, AnzFrm, "Sachkontenstamm", 11)

            End If
        Catch ex As Exception
            err.ProgrammName = "frmPoStamm, in Kontenstamm"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the help topic for the posting master fields from Info.HilfePfad.
    ''' </summary>
    Private Sub cmdHilfe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Windows.Forms.Help.ShowHelp(Me, Info.HilfePfad, HelpNavigator.Topic, "/htm/datenfelderdesvorschreibungsposten.stammes.htm")
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DatenSpeichern()
    End Sub


    ''' <summary>
    ''' The same commit-and-save step as inp_Leave, used by the toolbar save, every navigation
    ''' button and after VAT or validity changes.
    ''' </summary>
    Private Sub DatenSpeichern()

        Try

            BindingContext(PoData).EndCurrentEdit()
            PoCon.update()

        Catch ex As Exception

            err.ProgrammName = "frmPoStamm, in DatenSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The menu bar, which holds the account search, is usable only on the first tab.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 0 Then
            MenuBar.Enabled = True
        Else
            MenuBar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' A prompt and a prescription update happen only when the change crosses value 1. For example,
    ''' row 0 to item 1 runs VoVarKzUpdate, while row 0 to item 5 just stores 5. During navigation,
    ''' PoVarKzSetzen(False) selects the row's own value, so no dialog appears.
    ''' </summary>
    Private Sub cmbPoVarKz_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbPoVarKz.SelectedIndexChanged
        If cmbPoVarKz.SelectedIndex < 0 Then Exit Sub
        If IsNothing(PoData) Then Exit Sub
        If PoData.Rows.Count = 0 Then Exit Sub
        Dim bVarKz As Boolean = True
        If cmbPoVarKz.SelectedIndex = 1 And PoData.Rows(DataPositionPo)("PoVarKz") = 1 Then
            bVarKz = False
        End If
        If Not cmbPoVarKz.SelectedIndex = 1 And PoData.Rows(DataPositionPo)("PoVarKz") <> 1 Then
            bVarKz = False
        End If
        ' The page is disabled while the update runs. PoVarKzSetzen(True) then stores whatever the
        ' combo holds after a possible Cancel reset, and DatenSpeichern saves it.
        If bVarKz Then
            DisableAllControls(False)
            VoVarKzUpdate()
            PoVarKzSetzen(True)
            DisableAllControls(True)
            DatenSpeichern()
        Else
            PoData.Rows(DataPositionPo)("PoVarKz") = cmbPoVarKz.SelectedIndex
        End If
    End Sub


    ''' <summary>
    ''' Reacts to user picks only, and an unchanged value does nothing. Values above 1 are confirmed
    ''' as irreversible: No puts back the row's value, and Yes locks the combo, which PoVarKzSetzen
    ''' and DisableAllControls keep locked. Values 0 and 1 stay editable with Vollzugriff.
    ''' </summary>
    Private Sub cmbPoVarKz_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cmbPoVarKz.SelectionChangeCommitted
        If cmbPoVarKz.SelectedIndex = PoData.Rows(DataPositionPo)("PoVarKz") Then
            Exit Sub
        End If
        If cmbPoVarKz.SelectedIndex > 1 Then
            If MsgBox("Ändern des Verrechnungs-Kennzeichen kann nicht mehr rückgängig gemacht werden. Wollen Sie fortfahren?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "ACHTUNG!") = MsgBoxResult.No Then
                cmbPoVarKz.SelectedIndex = PoData.Rows(DataPositionPo)("PoVarKz")
            Else
                cmbPoVarKz.Enabled = False
            End If
        Else
            cmbPoVarKz.Enabled = (Info.Zugriffsrecht.Postenstamm = Zugriffsrechte.Berechtigung.Vollzugriff)
        End If
    End Sub


    ''' <summary>
    ''' Maps the item to its code exactly as MwstSetzen does. When the code equals the row's value
    ''' it returns; this covers MwstSetzen(False) during navigation and after a Cancel. Otherwise
    ''' the page is disabled while VoMwstProzUpdate asks and applies the change, and the row is
    ''' saved.
    ''' </summary>
    Private Sub cmbPoMwstProz_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbPoMwstProz.SelectedIndexChanged
        If cmbPoMwstProz.SelectedIndex < 0 Then Exit Sub
        If IsNothing(PoData) Then Exit Sub
        If PoData.Rows.Count = 0 Then Exit Sub
        Dim tmpPoMwstProz As Integer
        Select Case cmbPoMwstProz.SelectedIndex
            Case 0
                tmpPoMwstProz = 0
            Case 1
                tmpPoMwstProz = 10
            Case 2
                tmpPoMwstProz = 20
            Case 3
                tmpPoMwstProz = 98
            Case 4
                tmpPoMwstProz = 99
        End Select
        If tmpPoMwstProz = PoData.Rows(DataPositionPo)("PoMwstProz") Then Exit Sub
        DisableAllControls(False)
        VoMwstProzUpdate()
        DatenSpeichern()
        DisableAllControls(True)
    End Sub

    ''' <summary>
    ''' False disables and True enables every control on TabPage1. cmbPoVarKz stays disabled
    ''' whenever its index is above 1, matching the lock set in PoVarKzSetzen.
    ''' </summary>
    Private Sub DisableAllControls(ByVal bEnable As Boolean)
        Dim ctrl As Control
        For Each ctrl In TabPage1.Controls
            If ctrl.Name = cmbPoVarKz.Name Then
                If cmbPoVarKz.SelectedIndex > 1 Then
                    cmbPoVarKz.Enabled = False
                    Continue For
                End If

            End If
            ctrl.Enabled = bEnable
        Next ctrl
    End Sub

End Class
