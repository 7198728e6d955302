' Maintains a property-owner record form: it loads owner rows, tax offices, banks and per-year
' ledger rows, binds them to the controls, and writes combo selections and dialog results back
' into the current owner row. DataPosition is the shared cursor into HeData that every save,
' lookup and grid fill reads. Navigation, closing, explicit save and leaving any of the bound
' combos all go through DatenSpeichern before the cursor moves or the form goes away. The two year
' grids are filled from per-year ledger rows; HeBeiblSuche, a four-column sorted view, answers the
' existence checks for adding, deleting and flag lookups. Failures in each handler are passed to
' err with the routine's name set first.
#Region "Imports"

Imports JetOleDb
Imports hvwAdressStamm

#End Region

Partial Public Class frmHeStamm
    Inherits quariRa.hvwStandardForm

#Region "Grid Instandsetzung/Rücklagen füllen"

    ''' <summary>
    ''' Fills the repair grid with the current owner's ledger rows for expense kind 2, one grid row
    ''' per year in ascending year order.
    ''' </summary>
    Private Sub gridInstandsetzungFüllen()
        Try
            Dim PositionAnzeigen As Int32
            Dim Inst As Int32
            Dim Betrag As Decimal
            Dim InstJahre As String
            Dim InstAnfJahr As String
            Dim ValueRow As String()
            Dim HeHeNr, HeObjNr As Int32
            Dim HeBeiblJahr, HeBeiblHeNr, HeBeiblObjNr As Int32
            Dim HeBeiblAufwArt As Int32

            Inst = CType(ObjData.Rows(0)("ObjLtztBeiblJahr"), Int32)

            Dim Style As DataGridViewCellStyle = colInstandsetzungPos.DefaultCellStyle
            Dim PosStyle As New DataGridViewCellStyle()
            PosStyle.BackColor = Color.FromArgb(128, 255, 128)

            ' Cleared before the query, so an owner without rows is left with an empty grid rather
            ' than the previous owner's rows.
            grdInstandsetzung.Rows.Clear()

            InstandsetzungData = InstandsetzungCon.abfrageAusführen("SELECT * from HeBeiblJahresDaten " & _
                                                                              "WHERE HeBeiblObjNr = " & HeData.Rows(DataPosition)("HeObjNr") & " " & _
                                                                                 "AND HeBeiblHeNr = " & HeData.Rows(DataPosition)("HeHeNr") & " " & _
                                                                                 "AND HeBeiblAufwArt = " & 2 & " " & _
                                                                              "ORDER BY HeBeiblJahr ")   '  Aufwandsart Instandsetzung = 2

            ' The early exit also guarantees at least one grid row below, so the scroll index set
            ' at the end is never -1.
            If InstandsetzungData.Rows.Count = 0 Then
                Exit Sub
            Else
                ' HeInstAnfJahr is taken from the last row, which is the latest year because of
                ' the ORDER BY; a null there becomes 0.
                If Not IsDBNull(InstandsetzungData.Rows(InstandsetzungData.Rows.Count - 1)("HeInstAnfJahr")) Then
                    HeInstAnfJahr = InstandsetzungData.Rows(InstandsetzungData.Rows.Count - 1)("HeInstAnfJahr")
                Else
                    HeInstAnfJahr = 0
                End If
            End If

            HeHeNr = HeData.Rows(DataPosition)("HeHeNr")
            HeObjNr = HeData.Rows(DataPosition)("HeObjNr")
            PositionAnzeigen = 1

            ' PositionAnzeigen is a 1-based running number shown in the first column, independent
            ' of the year; three years give 1, 2, 3.
            For Each DataRow As DataRow In InstandsetzungData.Rows
                HeBeiblJahr = DataRow("HeBeiblJahr")
                ' The amount is formatted to text and converted back into a Decimal, then
                ' formatted again for display in the cell.
                Betrag = (Format(DataRow("HeBeiblBetrag"), "##,##0.00"))
                If IsDBNull(DataRow("HeInstJahre")) Then
                    InstJahre = Nothing
                Else
                    InstJahre = DataRow("HeInstJahre").ToString
                End If
                If IsDBNull(DataRow("HeInstAnfJahr")) Then
                    InstAnfJahr = Nothing
                Else
                    InstAnfJahr = DataRow("HeInstAnfJahr").ToString
                End If

                ValueRow = New String(4) {PositionAnzeigen, HeBeiblJahr, Format(Betrag, "#,##0.00"), InstJahre,
                                          IIf(IsNothing(InstAnfJahr), "", InstAnfJahr)}
                grdInstandsetzung.Rows.Add(ValueRow)
                PositionAnzeigen += 1
            Next

            ' Scrolls so the last, newest year is the first visible row.
            grdInstandsetzung.FirstDisplayedScrollingRowIndex = grdInstandsetzung.RowCount - 1


        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in gridInstandsetzungFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the reserve grid from the object-wide yearly totals for expense kind 5, and adds the
    ''' current owner's own flag for each year.
    ''' </summary>
    Private Sub gridRücklagenFüllen()
        Try
            Dim PositionAnzeigen As Int32
            Dim Inst As Int32
            Dim Betrag As Decimal
            Dim InstJahre As String
            Dim ValueRow As String()
            Dim gesuchteKey As String()
            Dim HeHeNr, HeObjNr As Int32
            Dim HeBeiblJahr, HeBeiblHeNr, HeBeiblObjNr As Int32
            Dim HeBeiblAufwArt As Int32
            Dim Search As Int32
            Dim JN As String

            ' ObjData must already hold the object row; its year is the centre of the window, so a
            ' value of 2020 selects years 2010 through 2030.
            Inst = CType(ObjData.Rows(0)("ObjLtztBeiblJahr"), Int32)

            gridRücklagen.Rows.Clear()

            ' The query filters by object only, not by owner, so every owner of the same object
            ' sees the same amounts.
            RücklagenData = RücklagenCon.abfrageAusführen("SELECT * from ObjBeiblJahresSummen " & _
                                                                     "WHERE BeiblObjNr = " & HeData.Rows(DataPosition)("HeObjNr") & " " & _
                                                                        "AND BeiblAufwArt = " & 5 & " " & _
                                                                        "AND BeiblJahr BETWEEN " & Inst - 10 & " AND " & Inst + 10 & " " & _
                                                                     "ORDER BY BeiblJahr ")

            If RücklagenData.Rows.Count = 0 Then
                Exit Sub
            End If

            HeHeNr = HeData.Rows(DataPosition)("HeHeNr")
            HeObjNr = HeData.Rows(DataPosition)("HeObjNr")
            PositionAnzeigen = 1

            For Each DataRow As DataRow In RücklagenData.Rows
                HeBeiblJahr = DataRow("BeiblJahr")
                Betrag = (Format(DataRow("BeiblBetrag"), "##,##0.00"))

                ' The key order matches HeBeiblSuche.Sort (object, owner, kind, year); any other
                ' order would make Find miss or hit the wrong row.
                gesuchteKey = New String(3) {HeObjNr, HeHeNr, 5, HeBeiblJahr}
                Search = HeBeiblSuche.Find(gesuchteKey)
                ' A year with a total but no owner-specific ledger row shows an empty flag column.
                If Search < 0 Then
                    JN = ""
                Else
                    ' Find returns an index into the sorted view, while this reads
                    ' HeBeiblData.Rows by that index; the two line up because the table was
                    ' queried with the same ORDER BY as the view sort.
                    JN = HeBeiblData.Rows(Search)("HeBeiblJN").ToString
                End If

                ValueRow = New String(3) {PositionAnzeigen, HeBeiblJahr, Format(Betrag, "#,##0.00"), JN}

                gridRücklagen.Rows.Add(ValueRow)
                PositionAnzeigen += 1
            Next

            gridRücklagen.FirstDisplayedScrollingRowIndex = gridRücklagen.RowCount - 1

        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in gridInstandsetzungFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region    ' Grid Instandsetzung/Rücklagen füllen

#Region "Finanzämter "

    ''' <summary>
    ''' Writes the tax office number for the name chosen in cmbFinanzAmt into the current owner row.
    ''' </summary>
    Private Sub FinanzAmtSpeichern()
        Try
            Dim n As String

            ' check, ob auch ein Eintrag vorhanden bzw. gesetzt ist

            If cmbFinanzAmt.SelectedIndex = -1 Then  ' nichts gesetzt
                n = cmbFinanzAmt.Items(0).ToString
                HeData.Rows(DataPosition)("HeFinanzamtskz") = 0
            Else
                n = cmbFinanzAmt.Items(cmbFinanzAmt.SelectedIndex)
                ' The combo is sorted, so its index does not match FaData's row order; the number
                ' is found through the name in a view sorted by FaName.
                Dim SuchView As New DataView(FaData)
                SuchView.Sort = "FaName"
                Dim gefunden As Int32 = 0

                ' The entry at index 0 is searched as is, all other entries trimmed.
                If cmbFinanzAmt.SelectedIndex = 0 Then
                    gefunden = SuchView.Find(n)
                Else
                    gefunden = SuchView.Find(Trim(n))
                End If

                ' An unknown name leaves the stored office number unchanged.
                If gefunden < 0 Then
                    Exit Sub
                End If

                Dim SuchNr As Int32 = SuchView(gefunden)("FaNummer")
                HeData.Rows(DataPosition)("HeFinanzamtskz") = SuchNr
            End If

        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in FinanzAmtSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on Leave, not on a selection change, so every time focus leaves one of the combos the
    ''' whole record is saved.
    ''' </summary>
    Private Sub cmdFinanzamt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFinanzAmt.Leave, cmbHeAfaArt.Leave, cmbNeuGroßrep.Leave, cmbNeuInstandS.Leave, cmbRücklageVeranlagungsjahr.Leave, cmbVersteuerungsKz.Leave
        Try
            DatenSpeichern()
        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in Fa_SelectedIndexChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current owner row; does nothing when no owner rows are loaded.
    ''' </summary>
    Private Sub DatenSpeichern()

        If HeData.Rows.Count = 0 Then
            Exit Sub
        End If

        Try

            ' Pushes pending bound-control edits into the row and saves before the combo values
            ' are written directly into the row.
            BindingContext(HeData).EndCurrentEdit()
            HeCon.update()


            ' SELECTED INDEX üergben
            HeData.Rows(DataPosition)("HeNeueInstandsJN") = cmbNeuInstandS.SelectedIndex
            ' Each combo's SelectedIndex is stored as the number itself, so the stored value
            ' depends on the order of the combo items.
            HeData.Rows(DataPosition)("HeNeueRücklJN") = cmbRücklageVeranlagungsjahr.SelectedIndex
            HeData.Rows(DataPosition)("HeNeueGrossrepJN") = cmbNeuGroßrep.SelectedIndex
            HeData.Rows(DataPosition)("HeAfaArt") = cmbHeAfaArt.SelectedIndex

            ' The column is checked first; without it the row is saved without this field and the
            ' user is told a database update is needed.
            If HeData.Columns.Contains("HeVersteuerungsKz") Then
                ' No selection is stored as 0, which is the empty first entry of the sorted combo.
                If cmbVersteuerungsKz.SelectedIndex = -1 Then
                    HeData.Rows(DataPosition)("HeVersteuerungsKz") = 0
                Else
                    HeData.Rows(DataPosition)("HeVersteuerungsKz") = cmbVersteuerungsKz.SelectedIndex
                End If
            Else
                MessageBox.Show("Es fehlt das Datenbankupdate 57! Installieren Sie das fehlende Update bitte über den Menüpunkt 'Hilfe' - 'Datenbankupdates einspielen' - 'Update57' auswählen - 'Update starten' bestätigen.", "Datenbankupdate", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            Call FinanzAmtSpeichern()

            ' Second end-edit and update so the values written directly into the row after the
            ' first save are also passed to HeCon.
            BindingContext(HeData).EndCurrentEdit()
            HeCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in Datenspeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the tax office combo entry for the office number stored in the current owner row,
    ''' correcting a null or unknown number to 0 and saving that correction.
    ''' </summary>
    Private Sub FinanzAmtAuswahl()
        Try
            Dim name As String = ""
            Dim imZugriff As Boolean = False
            Dim count As Int32
            Dim suchNr As Int32

            ' check, ob FinanzamtsNummer überhaupt in der Datenbank dehauptet ist.
            ' wenn die Nr nokl nicht vorhanden ist dann wir die nr im System bereinigt
            ' bzw überläuft die nr und wird damit automatisch auf 0 = kein Finanzamt
            ' gesetzt.
            If IsDBNull(HeData.Rows(DataPosition)("HeFinanzamtskz")) Then
                HeData.Rows(DataPosition)("HeFinanzamtskz") = 0
                Call HeCon.update()
            End If

            ' Linear scan; the first office row whose number matches wins.
            For count = 0 To FaData.Rows.Count - 1
                If FaData.Rows(count)("FaNummer") = HeData.Rows(DataPosition)("HeFinanzamtskz") Then

                    ' Übereinstimmung
                    ' Name sichern und merken
                    name = FaData.Rows(count)("FaName")
                    ' Flag = True damit ist das bearbeitung beendet
                    imZugriff = True
                    'abbruchbedingung setzen da ich die Nummer nur einmal in der DataTable erwarte
                    'und nicht wie üblich bei einem z.B suche nach einer Adresse nach Namen, dort wir es sinn machen einen
                    'weiteren datensatz zu suchen ob ex. ggf. 2 mal der eintrag vorkommt
                    Exit For
                End If
            Next count

            ' No match: the user is told, the number is set to 0 and saved, and the combo shows
            ' FaData's first row, the alphabetically first name given the ORDER BY FaName.
            If imZugriff = False Then
                ' Finanzamt wurde nicht im Bestand von HV gefunden und daher nicht zugeordnet
                MsgBox("Das Finanzamt mit der Nummer " & HeData.Rows(DataPosition)("HeFinanzamtskz") & " konnte in Ihrer Datenbank nicht gefunden werden." & ChrW(13) & ChrW(10) & "Finanzamtnummer wird daher auf 0 = keine Definition gesetzt.", MsgBoxStyle.Exclamation, "Nicht vorhandenes Finanzamt")
                HeData.Rows(DataPosition)("HeFinanzamtskz") = 0
                name = FaData.Rows(0)("FaName")
                Call HeCon.update()

            End If

            ' Selection by name, since the sorted combo holds names and not numbers.
            cmbFinanzAmt.SelectedItem = name

        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in FinanzAmtAuswahl"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads FaData and inserts each office name into the combo, then turns on sorting so the
    ''' list is alphabetical regardless of insert position.
    ''' </summary>
    Private Sub cmbFaFüllen()
        Try
            Call FaSelect()
            With FaData
                For count As Integer = 0 To .Rows.Count - 1
                    cmbFinanzAmt.Items.Insert(count, .Rows(count)("FaName"))
                Next count
            End With

            cmbFinanzAmt.Sorted = True

        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in cmbFaFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub FaSelect()
        Try

            ' Ordered by name; FinanzAmtAuswahl relies on row 0 being the first name in this
            ' order.
            FaData = FaCon.abfrageAusführen("SELECT * FROM AllgFaDaten ORDER BY FaName")

        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in FaSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region

#Region "cmbVersteuerungsKzBefüllen"
    ''' <summary>
    ''' The empty entry sorts first, then "IST-Steuer", then "SOLL-Steuer"; so the stored index is 0
    ''' for none, 1 for IST and 2 for SOLL.
    ''' </summary>
    Private Sub cmbVersteuerungsKzBefüllen()
        cmbVersteuerungsKz.Items.Add(String.Empty)
        cmbVersteuerungsKz.Items.Add("SOLL-Steuer")
        cmbVersteuerungsKz.Items.Add("IST-Steuer")
        cmbVersteuerungsKz.Sorted = True
    End Sub
#End Region

#Region "ToolStripControl"

    ''' <summary>
    ''' Runs the base handler, then opens the owner selection dialog.
    ''' </summary>
    Public Overrides Sub tscmdAuswahl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.tscmdAuswahl_Click(sender, e)

        Call AuswahlHilfe()
    End Sub

    ''' <summary>
    ''' Opens the owner selection dialog and, when an object number above 0 comes back, puts object
    ''' and owner numbers into the selection boxes and searches that record; a result of 0 or less
    ''' leaves everything unchanged.
    ''' </summary>
    Private Sub AuswahlHilfe()
        Dim dlgAuswahlHeNr As New hvwAuswahlhilfen.frmHauseigentuemer

        dlgAuswahlHeNr.init(info, True, 0, 0)
        dlgAuswahlHeNr.ShowDialog()

        If dlgAuswahlHeNr.ausgewählteObjNr <= 0 Then
            Exit Sub
        End If

        SelObjNr.Text = dlgAuswahlHeNr.ausgewählteObjNr
        SelHeNr.Text = dlgAuswahlHeNr.ausgewählteHeNr
        Call DatenSatzSuchen()
    End Sub

    ''' <summary>
    ''' Reads the cursor from the binding manager first so a move made through bound controls is
    ''' honoured, saves, and moves one row forward unless already on the last row.
    ''' </summary>
    Public Overrides Sub tscmdNextDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        DataPosition = BindingContext(HeData).Position
        Call DatenSpeichern()
        If DataPosition = HeData.Rows.Count - 1 Then
            Exit Sub
        End If
        DataPosition += 1
        BindingContext(HeData).Position = DataPosition
        Call DatensatzÄndern()
    End Sub

    ''' <summary>
    ''' Same as the forward step but toward row 0; on the first row it only saves.
    ''' </summary>
    Public Overrides Sub tscmdPrevDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        DataPosition = BindingContext(HeData).Position
        Call DatenSpeichern()
        If DataPosition = 0 Then
            Exit Sub
        End If
        DataPosition -= 1
        BindingContext(HeData).Position = DataPosition
        Call DatensatzÄndern()
    End Sub

    ''' <summary>
    ''' Uses DataPosition as it stands instead of reading the binding position, saves, and jumps to
    ''' row 0 unless already there.
    ''' </summary>
    Public Overrides Sub tscmdFirstDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Call DatenSpeichern()
        If DataPosition = 0 Then
            Exit Sub
        End If
        DataPosition = 0
        BindingContext(HeData).Position = DataPosition
        Call DatensatzÄndern()
    End Sub

    ''' <summary>
    ''' Runs the base handler, saves, then jumps to the last row; with 5 rows that is position 4.
    ''' </summary>
    Public Overrides Sub tscmdLastDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.tscmdLastDS_Click(sender, e)

        Call DatenSpeichern()
        If DataPosition = HeData.Rows.Count - 1 Then
            Exit Sub
        End If
        DataPosition = HeData.Rows.Count - 1
        BindingContext(HeData).Position = DataPosition
        Call DatensatzÄndern()
    End Sub

#End Region   ' ToolStripControl

#Region "Bank"

    ''' <summary>
    ''' Loads all bank rows; Load builds BaSuchView over this table afterwards, so it must run
    ''' first.
    ''' </summary>
    Private Sub BaSelect()

        ' Suche nach Bank über DataView

        Try
            BaData = BaCon.abfrageAusführen("SELECT * FROM AllgBankDaten")
        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in BaSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region   ' Bank

#Region "Form"

    ''' <summary>
    ''' Saves the current owner row whenever the form closes.
    ''' </summary>
    Private Sub frmHeStamm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Call DatenSpeichern()
    End Sub

    ''' <summary>
    ''' Prepares the form: toolbar and menu, path assignments for every connection, data loads,
    ''' lookup views, bindings and access rights, in that order.
    ''' </summary>
    Private Sub frmHeStamm_Load(sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        err.DllName = "hvwHeStamm"

        Try
            SetToolstrip("1,2,8,9,10,11,", "1,8,9,10,11,")

            ' Items 14 and 15 are shown; 14 is usable only with full document rights, 19 only with
            ' full appointment rights.
            ToolBar.Items(14).Visible = True
            ToolBar.Items(15).Visible = True
            ToolBar.Items(14).Enabled = (info.Zugriffsrecht.DokuVerwaltung = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff)
            ToolBar.Items(15).Enabled = True

            ToolBar.Items(19).Visible = True
            ToolBar.Items(19).Enabled = (info.Zugriffsrecht.TerminVerwaltung = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff)

            setMenu(False)
            addMenuBarItem("mnuEmail", "E-Mail senden...", "")
            addMenuBarItem("mnuFaStamm", "Finanzämterstamm", "")
            ' The tax office menu entry opens the tax office master form; the e-mail entry is
            ' added but hidden.
            AddHandler MenuBar.Items("mnuFaStamm").Click, AddressOf FaStammÖffnen

            MenuBar.Items("mnuEmail").Visible = False

            SelObjNr.MaxWert = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength
            inpHeSammHeObjNr.MaxWert = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength

            ' Runs before HeSelect so the owner rows are read after nulls in the e-mail flag were
            ' replaced.
            DbNullAuf0Korrigieren()

            ' Every connection needs its path before its first query; owner and ledger data use
            ' the tenant path, tax offices and banks the general one.
            HeCon.pfad = info.HvDbPfadMand
            FaCon.pfad = info.HvDbPfadAllg
            BaCon.pfad = info.HvDbPfadAllg
            ObjCon.pfad = info.HvDbPfadMand
            HeBeiblCon.pfad = info.HvDbPfadMand
            GroßRepCon.pfad = info.HvDbPfadMand
            InstandCon.pfad = info.HvDbPfadMand
            HerstellCon.pfad = info.HvDbPfadMand
            InstandsetzungCon.pfad = info.HvDbPfadMand
            RücklagenCon.pfad = info.HvDbPfadMand
            InstandsetzungCon_Check.pfad = info.HvDbPfadMand
            RücklagenCon_Check.pfad = info.HvDbPfadMand

            Adresse = New hvwAdressObjekt(info)
            Call HeSelect()
            Call cmbFaFüllen()
            Call cmbVersteuerungsKzBefüllen()
            MaData = funktionen.MandSelect(info)
            Call BaSelect()

            ' für Bankenauswahl
            BaSuchView = New DataView(BaData)
            ' Sorting by bank code lets inpHeBankltz_TextChanged find a bank with a single Find.
            BaSuchView.Sort = "BaBankleitz"

            ' für neuanlagen treeview
            HeBeiblData = HeBeiblCon.abfrageAusführen("SELECT * FROM HeBeiblJahresDaten " &
                                                      "ORDER BY HeBeiblObjNr, HeBeiblHeNr, HeBeiblAufwArt, HeBeiblJahr")
            HeBeiblSuche = New DataView(HeBeiblData)
            HeBeiblSuche.Sort = "HeBeiblObjNr, HeBeiblHeNr, HeBeiblAufwArt, HeBeiblJahr"

            lblAdressenObjekt.Info = info
            lblAdressenObjekt.Adresse = Adresse

            Call DataBindingSetzen()

            ' Without any owner rows all controls are disabled and no record is shown.
            If HeData.Rows.Count = 0 Then
                lblAdressenObjekt.Enabled = False
                SetEnabled(Me, False)
            Else
                Call DatensatzÄndern()
            End If

            ' Read-only users get a read-only form and no call-list button; only full rights
            ' enable the address change button.
            If info.Zugriffsrecht.HeKontenstamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me) : tscmdAnrufliste.Enabled = False
            lblAdressenObjekt.tscmdAendern.Enabled = info.Zugriffsrecht.HeKontenstamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff

            CheckAnruflisten()

            ' Set only after every step above succeeded; an exception earlier leaves it unset.
            FormGeladen = True

        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces null e-mail flags with 0 in the owner table on disk.
    ''' </summary>
    Private Sub DbNullAuf0Korrigieren()
        Try
            Using connect As New hvwDBCon.hvwDBConNET
                connect.pfad = info.HvDbPfadMand
                connect.abfrageAusführen("UPDATE HauseigentümerDaten SET HeEmailVersandJN=0 WHERE HeEmailVersandJN IS NULL")
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in DbNullAuf0Korrigieren"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Call-list entry 1 is enabled only when call lists with AnrufAufrufArt 3 exist and the user
    ''' is not read-only; otherwise it stays as it was or is disabled.
    ''' </summary>
    Private Sub CheckAnruflisten()
        Dim Dat As DataTable
        Using Connect As New hvwDBCon.hvwDBConNET
            Connect.pfad = Info.HvDbPfadMand

            Dat = Connect.abfrageAusführen("SELECT * FROM AnrufListen WHERE AnrufAufrufArt = 3")
        End Using

        If Dat.Rows.Count = 0 Then
            tscmdAnrufliste.DropDownItems(1).Enabled = False
        Else
            If Not info.Zugriffsrecht.HeKontenstamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                tscmdAnrufliste.DropDownItems(1).Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the tax office master form through funktionen.FormÖffnen with the form's grandparent
    ''' as host.
    ''' </summary>
    Private Sub FaStammÖffnen()
        Try
            Dim newFaStamm As New hvwBaStamm.frmFaStamm

            funktionen.FormÖffnen(info, Parent.Parent, newFaStamm, "Finanzämterstamm", 9)
        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in FaStammÖffnen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' F2 in either selection box opens the owner selection dialog.
    ''' </summary>
    Private Sub SelObjNr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SelObjNr.KeyDown
        If e.KeyCode = Keys.F2 Then
            Call AuswahlHilfe()
        End If
    End Sub

    ''' <summary>
    ''' A non-numeric or zero object number is replaced by the last accepted one; any other number
    ''' is kept without searching, the search runs when the owner box is left.
    ''' </summary>
    Private Sub SelObjNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelObjNr.Leave
        If Not IsNumeric(SelObjNr.Text) Then
            SelObjNr.Text = AltObjNr.ToString
        Else
            If CInt(SelObjNr.Text) = 0 Then
                SelObjNr.Text = AltObjNr.ToString
            Else
                Exit Sub
            End If
        End If
    End Sub

    Private Sub SelHeNr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SelHeNr.KeyDown
        If e.KeyCode = Keys.F2 Then
            Call AuswahlHilfe()
        End If
    End Sub

    ''' <summary>
    ''' A positive owner number searches the record; anything else restores both boxes to the last
    ''' accepted pair.
    ''' </summary>
    Private Sub SelHeNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelHeNr.Leave
        If Not IsNumeric(SelHeNr.Text) Then
            SelObjNr.Text = AltObjNr.ToString
            SelHeNr.Text = AltHeNr.ToString
        Else
            If CInt(SelHeNr.Text) > 0 Then
                Call DatenSatzSuchen()
            Else
                SelObjNr.Text = AltObjNr.ToString
                SelHeNr.Text = AltHeNr.ToString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records the current selection as the pair that the Leave handlers restore; both boxes must
    ''' hold integers.
    ''' </summary>
    Private Sub IsValidObjHe()
        AltHeNr = Convert.ToInt32(SelHeNr.Text)
        AltObjNr = Convert.ToInt32(SelObjNr.Text)
    End Sub

    ''' <summary>
    ''' Shows the bank name for the typed bank code, or a not-defined marker when the code is not in
    ''' BaSuchView; empty or non-numeric text leaves the label untouched.
    ''' </summary>
    Private Sub inpHeBankltz_TextChanged(sender As Object, e As System.EventArgs) Handles inpHeBankltz.TextChanged
        If inpHeBankltz.Text = String.Empty Then Exit Sub

        If Not IsNumeric(inpHeBankltz.Text) Then
            Exit Sub
        Else

            Dim suchNr = Convert.ToInt32(inpHeBankltz.Text)
            Dim gefunden As Int32 = BaSuchView.Find(suchNr)

            If gefunden < 0 Then
                lblBankName.Text = " = NICHT DEFINIERT"
            Else
                lblBankName.Text = " = " & BaSuchView(gefunden).Item("BaKurzbezeich")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates a new owner after checking that the object exists and the pair is not yet present,
    ''' then reloads and moves to the new row.
    ''' </summary>
    Public Overrides Sub tscmdNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim dlgNeu As New frmHeNeu
            dlgNeu.ScaleFaktor = Info.ScaleFaktor
            dlgNeu.ShowDialog()
            ' A cancelled dialog returns 0 or less for either number and nothing is created.
            If dlgNeu.AuswahlObjNr <= 0 Or dlgNeu.AuswahlHeNr <= 0 Then Exit Sub

            ' Loads the object so ObjData is current for the existence check.
            ObjSelect(dlgNeu.AuswahlObjNr)
            If ObjData.Rows.Count = 0 Then
                MsgBox("Objektnummer " & dlgNeu.AuswahlObjNr & " ist nicht vorhanden.", MsgBoxStyle.Exclamation, "falsche Objektnummer")
                Exit Sub
            End If
            If hvwNeuAnlagen.HeExistsAlready(HeData, dlgNeu.AuswahlObjNr, dlgNeu.AuswahlHeNr) Then
                MsgBox("Der Hauseigentümer " & funktionen.FormatObjBeBn(dlgNeu.AuswahlObjNr, dlgNeu.AuswahlHeNr) & " ist bereits vorhanden.", MsgBoxStyle.Exclamation, "Hauseigentümer vorhanden")
                Exit Sub
            End If

            ' The current owner is saved before the new row is added to the same table.
            Call DatenSpeichern()
            ' Zahlenfelder beginnen mit 0, so zeigen die Auswahlfelder ihren ersten Eintrag.
            Dim HeRow As DataRow = HeData.NewRow
            For Each Spalte As DataColumn In HeData.Columns
                ' Only string and date columns stay null; every numeric column starts at 0.
                If Spalte.DataType IsNot GetType(String) And Spalte.DataType IsNot GetType(Date) Then HeRow(Spalte) = 0
            Next
            HeRow("HeObjNr") = dlgNeu.AuswahlObjNr
            HeRow("HeHeNr") = dlgNeu.AuswahlHeNr
            HeData.Rows.Add(HeRow)
            HeCon.update()

            ' neu lesen, damit die Tabelle wieder nach Objekt und Hauseigentümer sortiert ist
            Call HeSelect()
            Call DataBindingSetzen()
            SetEnabled(Me, True)
            lblAdressenObjekt.Enabled = True
            SelObjNr.Text = dlgNeu.AuswahlObjNr
            SelHeNr.Text = dlgNeu.AuswahlHeNr
            Call DatenSatzSuchen()
        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in tscmdNeu_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Call DatenSpeichern()
    End Sub

    ''' <summary>
    ''' Copies the chosen bank code and BIC into both the text boxes and the owner row; a result of
    ''' 0 or less leaves them unchanged.
    ''' </summary>
    Private Sub cmdBlzAuswahlhilfe_Click(sender As Object, e As EventArgs) Handles cmdBlzAuswahlhilfe.Click
        Try
            BlzAuswahl = New hvwAuswahlhilfen.frmBankleitzahlen
            BlzAuswahl.init(Info, False, 0, 0)
            BlzAuswahl.ShowDialog()
            If BlzAuswahl.ausgewählteNummer > 0 Then
                inpHeBankltz.Text = BlzAuswahl.ausgewählteNummer
                inpHeBIC.Text = BlzAuswahl.ausgewählterBICCode
                HeData.Rows(DataPosition)("HeBankltz") = BlzAuswahl.ausgewählteNummer
                HeData.Rows(DataPosition)("HeBIC") = BlzAuswahl.ausgewählterBICCode
            End If
            BlzAuswahl.Dispose()
        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in cmdBlzAuswahlhilfe_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 1/3 gives 33.3333; a denominator that Val reads as 0 or less, or no owner row, leaves the
    ''' share unchanged, and a non-numeric numerator counts as 0.
    ''' </summary>
    Private Sub inpHeAnteileBruchNenner_Leave(sender As Object, e As EventArgs) Handles inpHeAnteileBruchNenner.Leave
        ' Der Bruch ergibt die Anteile in Prozent, z.B. 1/4 = 25,0000.
        If Val(inpHeAnteileBruchNenner.Text) <= 0 Or HeData.Rows.Count = 0 Then Exit Sub
        Dim Anteile As Decimal = Math.Round(CDec(Val(inpHeAnteileBruchZähler.Text)) / CDec(Val(inpHeAnteileBruchNenner.Text)) * 100, 4)
        inpHeAnteile.Text = Format(Anteile, "0.0000")
        HeData.Rows(DataPosition)("HeAnteile") = Anteile
    End Sub

    ''' <summary>
    ''' Index 2 or 3 unlocks the four price fields and locks the direct amount; index 4 or above
    ''' unlocks only the direct amount; 0 and 1 lock all five.
    ''' </summary>
    Private Sub cmbHeAfaArt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbHeAfaArt.SelectedIndexChanged
        ' Das Beiblatt liest bei Afa-Art 2 und 3 Kaufpreis, Grundanteil, Restnutzdauer und Afa-%, bei 4 bis 6 den Afa-Betrag.
        For Each inp As InputFeld.InputField In {inpHeKaufpreis, inpHeGrundantProz, inpHeRestNutzJahre, inpHeAfaProz}
            inp.ReadOnly = Not (cmbHeAfaArt.SelectedIndex = 2 Or cmbHeAfaArt.SelectedIndex = 3)
        Next
        inpHeDirektAfaBetr.ReadOnly = cmbHeAfaArt.SelectedIndex < 4
    End Sub

#Region "Jahreszeilen Instandsetzung (Aufwandsart 2) und Rücklagen (Aufwandsart 5)"

    ''' <summary>
    ''' The repair buttons map to expense kind 2; every other sender, the reserve buttons, maps to
    ''' 5.
    ''' </summary>
    Private Function AufwArt(ByVal sender As Object) As Integer
        Return If(sender Is cmdInstandNeu Or sender Is cmdInstandLöschen, 2, 5)
    End Function

    ''' <summary>
    ''' Adds a ledger row for the chosen year and the current owner, for the kind given by the
    ''' clicked button.
    ''' </summary>
    Private Sub JahreszeileNeu_Click(sender As Object, e As EventArgs) Handles cmdInstandNeu.Click, cmdRücklageNeu.Click
        Try
            If HeData.Rows.Count = 0 Then Exit Sub
            Dim frmJahr As New frmJahrHinzufügen
            frmJahr.ScaleFaktor = Info.ScaleFaktor
            frmJahr.ShowDialog()
            ' Year 0 means the dialog was cancelled.
            If frmJahr.AuswahlJahr = 0 Then Exit Sub

            Dim ObjNr As Integer = HeData.Rows(DataPosition)("HeObjNr")
            Dim HeNr As Integer = HeData.Rows(DataPosition)("HeHeNr")
            ' The key is built in view sort order; an existing row for this owner, kind and year
            ' stops the insert with a balloon tip.
            If HeBeiblSuche.Find({CStr(ObjNr), CStr(HeNr), CStr(AufwArt(sender)), CStr(frmJahr.AuswahlJahr)}) >= 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Eine Zeile für dieses Jahr ist für diesen Hauseigentümer bereits vorhanden.", ToolTipIcon.Error)
                Exit Sub
            End If
            Dim dRow As DataRow = HeBeiblData.NewRow
            dRow("HeBeiblObjNr") = ObjNr
            dRow("HeBeiblHeNr") = HeNr
            dRow("HeBeiblAufwArt") = AufwArt(sender)
            dRow("HeBeiblJahr") = frmJahr.AuswahlJahr
            ' A new year starts with amount 0 and flag "N".
            dRow("HeBeiblBetrag") = 0
            dRow("HeBeiblJN") = "N"
            HeBeiblData.Rows.Add(dRow)
            HeBeiblCon.update()
            JahreszeilenNeuLesen()
        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in JahreszeileNeu_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the current owner's ledger row for the chosen year and the kind of the clicked
    ''' button, telling the user when no such row exists.
    ''' </summary>
    Private Sub JahreszeileLöschen_Click(sender As Object, e As EventArgs) Handles cmdInstandLöschen.Click, cmdRücklageDel.Click
        Try
            If HeData.Rows.Count = 0 Then Exit Sub
            Dim frmJahrLö As New frmJahrLöschen
            frmJahrLö.ScaleFaktor = Info.ScaleFaktor
            frmJahrLö.ShowDialog()
            If frmJahrLö.AuswahlJahr = 0 Then Exit Sub

            Dim i As Integer = HeBeiblSuche.Find({CStr(HeData.Rows(DataPosition)("HeObjNr")), CStr(HeData.Rows(DataPosition)("HeHeNr")), CStr(AufwArt(sender)), CStr(frmJahrLö.AuswahlJahr)})
            If i < 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Eine Zeile für dieses Jahr ist für diesen Hauseigentümer nicht vorhanden.", ToolTipIcon.Error)
                Exit Sub
            End If
            ' Deleting through the view marks the underlying table row, which HeBeiblCon.update
            ' then passes on.
            HeBeiblSuche(i).Row.Delete()
            HeBeiblCon.update()
            JahreszeilenNeuLesen()
        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in JahreszeileLöschen_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the whole ledger table and rebuilds the sorted view before refilling both grids, so
    ''' later Find calls and the flag lookup see the change.
    ''' </summary>
    Private Sub JahreszeilenNeuLesen()
        HeBeiblData = HeBeiblCon.abfrageAusführen("SELECT * FROM HeBeiblJahresDaten ORDER BY HeBeiblObjNr, HeBeiblHeNr, HeBeiblAufwArt, HeBeiblJahr")
        HeBeiblSuche = New DataView(HeBeiblData)
        HeBeiblSuche.Sort = "HeBeiblObjNr, HeBeiblHeNr, HeBeiblAufwArt, HeBeiblJahr"
        gridInstandsetzungFüllen()
        gridRücklagenFüllen()
    End Sub

#End Region

#End Region  ' Form

End Class
