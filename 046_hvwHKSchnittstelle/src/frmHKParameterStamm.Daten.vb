' Edits three linked tables: companies, record types per company and the field layout of each
' record type. Load points every connection at the shared database path, fills the fixed combo
' lists and the tables, then binds the group controls to them. The binding position of each table
' is the link between them: the selected company's row chooses which record types are queried, and
' the selected record type's row chooses which field layouts are queried. Leaving a bound text
' field ends the current edit and writes it back through that table's connection. Closing the form
' closes all six connections.
Imports quariRa

Imports hvwDBCon
Imports hvwAllgError

Partial Public Class frmHKParameterStamm
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Verbindungen zu der Datenbank schließen
    ''' </summary>
    Private Sub frmHKParameterStamm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Each connection used by this form is closed here, including the separate one that Load
        ' and FillHkSatzArtAllData create for the unfiltered record types.
        HKFaCon.schließen()

        HKSatzArtCon.schließen()

        HKSatzAufbauCon.schließen()

        HKSatzArtAllCon.schließen()

        HKUmschlCon.schließen()

        HkFormatCon.schließen()

    End Sub

    ''' <summary>
    '''  Verbindungen zu den einzelnen Datenbanken aufbauen und befüllen
    '''  Databindings erstellen
    ''' </summary>
    ''' <remarks>
    ''' Verbindungen zu den einzelnen Datenbanken aufbauen und befüllen
    ''' Databindings erstellen
    ''' </remarks>
    Private Sub frmHKParameterStamm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Try

            ToolBar.Visible = False
            MenuBar.Visible = False

            'Sizes festlegen
            grpHKFirma.Size = New System.Drawing.Size(706, 19)
            grpHkSatzArt.Size = New System.Drawing.Size(706, 19)
            grpHKSatzAufbau.Size = New System.Drawing.Size(706, 19)

            ' These combo lists are filled before any binding is added, because the later bindings
            ' set SelectedIndex from the data and need the items to be in place already.
            FillComboVarFix()
            FillComboSendRecieve()
            FillComboFeldKommaStellen()
            FillComboFeldDef()
            FillComboAuffuellZeichen()

            'Connectionstring den einzelnen Datenbank Connections zuweisen
            HKFaCon.pfad = Info.HvDbPfadAllg
            ' Every connection gets the same path, and this must happen before any query below
            ' runs.
            HKSatzArtCon.pfad = Info.HvDbPfadAllg
            HKSatzAufbauCon.pfad = Info.HvDbPfadAllg
            HKSatzArtAllCon.pfad = Info.HvDbPfadAllg
            HKUmschlCon.pfad = Info.HvDbPfadAllg
            HkFormatCon.pfad = Info.HvDbPfadAllg

            ' Each lookup table is loaded just before the combo fill that follows it.
            ' FillHkUmschlData has no Try of its own, so if it fails, control jumps to the Catch
            ' below and the remaining load steps are skipped.
            FillHkUmschlData()
            FillComboUmschlTabellen()

            FillHkFormatData()
            FillComboFeldFormat()

            ' FillDataTables has to run before the combos and bindings, because they read HKFaData
            ' and HKSatzArtData.
            FillDataTables()

            FillHkFirmenCombo()
            FillHkSatzArtCombo()

            DataBindingHKFirma()
            DataBindingHKSatzArt()

            'Select Befehl für Satzart ALLE wird extra behandelt, da hier eine eigene ab-Connection benötigt wird
            'ansonsten wirft der DataGrid eine Fehlermeldung
            FillHkSatzArtAllData()

            'Nur Leserecht
            If Info.Zugriffsrecht.Heizkosten = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                ' The loop only goes through the form's direct child controls, so buttons that sit
                ' inside group boxes are not reached by it.
                funktionen.nurLesen(Me)
                For Each oControl As Control In Me.Controls
                    If TypeOf oControl Is Button Then
                        oControl.Enabled = False
                    End If
                Next
            End If

        Catch ex As Exception
            ' The location name is set first, so that VbStandardFehler reports which step failed.
            err.ProgrammName = "frmHKParameterStamm, in FormLoad"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Datatables befüllen
    ''' </summary>
    Private Sub FillDataTables()

        ' The order matters: each query after the first one reads the current row of the table
        ' loaded before it.
        FillHkFirmenData()
        FillHkSatzArtData()
        FillHkSatzAufbauData()

    End Sub

    ''' <summary>
    '''  Datatable mit HKFirmenstamm befüllen
    ''' </summary>
    Private Sub FillHkFirmenData()

        Try

            ' cmbHkFirmen_SelectedIndexChanged uses the combo index as the row position in this
            ' table, so this sort order decides which row a combo entry maps to.
            HKFaData = HKFaCon.abfrageAusführen("SELECT * FROM HKFirmenstamm ORDER BY HKFFAHvNr;")

        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in FillHkFirmenData"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    '''  Datatable mit HkSatzArt befüllen
    ''' </summary>
    Private Sub FillHkSatzArtData()

        Try

            ' Filters by the company number in the current row. For example, position 2 with
            ' HKFFAHvNr 17 in that row gives WHERE HKSAHKCFaNr = 17. If HKFaData is empty, Rows(0)
            ' throws, the error is reported, and HKSatzArtData keeps the table it held before.
            HKSatzArtData = HKSatzArtCon.abfrageAusführen("SELECT * FROM HKSatzArt  WHERE HKSAHKCFaNr = " & HKFaData.Rows(Me.BindingContext(HKFaData).Position).Item("HKFFAHvNr") & " ORDER BY HKSANr, HKSAHKCFaNr, HKSAGueltigAb")

        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in FillHkSatzArtData"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    '''  Datatable mit HkSatzArt und ALLE befüllen
    ''' </summary>
    ''' <remarks>Eigene ab-Connection notwendig</remarks>
    Private Sub FillHkSatzArtAllData()

        ' Each call drops the previous connection and creates a new one, so the unfiltered table
        ' never shares a connection object with HKSatzArtData. The path has to be set again
        ' because the new instance does not have the path given in Load.
        Try

            'Schließen, wichtig
            HKSatzArtAllCon.schließen()
            'neue Initialisierung, wichtig
            HKSatzArtAllCon = New hvwDBConNET
            'Datenbankpfad setzen
            HKSatzArtAllCon.pfad = Info.HvDbPfadAllg
            'Befüllung des Datatables
            HKSatzArtAllData = HKSatzArtAllCon.abfrageAusführen("SELECT * FROM HKSatzArt  ORDER BY HKSANr, HKSAHKCFaNr, HKSAGueltigAb")

        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in FillHkSatzArtAllData"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    '''  Datatable mit HkSatzAufbau befüllen
    ''' </summary>
    Private Sub FillHkSatzAufbauData()

        ' Loads the layout rows whose HKSHKSAID matches HKSANr in the current record-type row, in
        ' field order. If there are no record types, the row lookup throws and the error is
        ' reported.
        Try
            'alle Definitionen
            HkSatzAufbauData = HKSatzAufbauCon.abfrageAusführen("SELECT * FROM HKSatzAufbau  WHERE HKSHKSAID = " & HKSatzArtData.Rows(Me.BindingContext(HKSatzArtData).Position)("HKSANr") & " ORDER BY HKSHKSAID, HKSFeldId;")
        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in FillHkSatzAufbauData"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    Private Sub FillHkUmschlData()
        ' Loads all HKFUmschluesselBezeichnungen rows ordered by HKUTID. There is no error
        ' handling here, so a failure goes to the caller.
        HKUmschlData = HKUmschlCon.abfrageAusführen("SELECT * FROM HKFUmschluesselBezeichnungen ORDER BY HKUTID")
    End Sub

    ''' <summary>
    '''  Auswahlcombo mit HKFirmen befüllen
    ''' </summary>
    ''' <remarks>
    ''' Datatable mit HkSatzArt und HkSatzAufbau befüllen
    '''  DataBinding Tabellen erstellen
    ''' </remarks>
    Private Sub cmbHkFirmen_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbHkFirmen.SelectedIndexChanged

        Try

            'Wenn keine Fa vorhanden ist -> exit Sub
            If cmbHkFirmen.SelectedIndex < 0 Then
                ' SelectedIndex is -1 while the combo has no selection, for example when it is
                ' cleared or refilled. Using that as a position or row index would fail.
                Exit Sub
            End If

            'BindingContext
            Me.BindingContext(HKFaData).Position = cmbHkFirmen.SelectedIndex

            ' The record types are re-queried for the newly positioned company and the combo is
            ' refilled. The bindings are then rebuilt so the controls follow the table now held in
            ' HKSatzArtData. The field-layout table is not reloaded here; that happens only when
            ' cmbHKSatzart fires.
            FillHkSatzArtData()
            FillHkSatzArtCombo()

            DataBindingHKSatzArt()

        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in cmbHkFirmen_SelectedIndexChanged"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Datatable mit HkSatzAufbau befüllen
    ''' </summary>
    ''' <remarks> DataBinding Tabellen erstellen
    ''' </remarks>
    Private Sub cmbHKSatzart_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbHKSatzart.SelectedIndexChanged

        Try

            'wenn keine SatzArt ausgewählt bzw. vorhanden ist -> exit sub
            If cmbHKSatzart.SelectedIndex < 0 Then
                Exit Sub
            End If

            'BindingContext
            Me.BindingContext(HKSatzArtData).Position = cmbHKSatzart.SelectedIndex

            ' Same pattern one level down: the position comes from the combo index, the layouts
            ' are queried for that record type, and the grid and the bindings are refreshed to use
            ' the new table.
            FillHkSatzAufbauData()

            gridFeldDefinitionen.Visible = True

            FillFeldDefGrid()

            DataBindingHKSatzaufbau()

            ' With no layout rows there is nothing to edit or delete, so KeineFelderVorhanden
            ' handles the buttons. Otherwise edit and delete are enabled only with full access.
            If HkSatzAufbauData.Rows.Count = 0 Then
                ' Wenn keine Felder vorhanden dann, sind die buttons Feld editieren, Neue Felder erstellen und Feld löschen ausgeschaltet
                ' da es ja zu dieser Satzart keine Felder gibt
                KeineFelderVorhanden()

            Else
                btnEditHkFeld.Enabled = (Info.Zugriffsrecht.Heizkosten = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff)
                btnDeleteHkFeld.Enabled = (Info.Zugriffsrecht.Heizkosten = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff)

            End If

            gridFeldDefinitionen.Visible = True

            ' The record-type buttons follow the access right the same way: read-only access
            ' leaves them disabled.
            btnEditHkSatzArt.Enabled = (Info.Zugriffsrecht.Heizkosten = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff)
            btnDeleteHkSatzArt.Enabled = (Info.Zugriffsrecht.Heizkosten = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff)

        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in cmbHKSatzart_SelectedIndexChanged"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    '''   Control binding für die grpHkFirma erstellen, d.h. Databindings erstellen
    ''' </summary>
    Private Sub DataBindingHKFirma()

        Try

            ' The old bindings are cleared first, because adding a second "Text" binding to a
            ' control that already has one throws.
            For Each cinp As Control In grpHKFirma.Controls
                If TypeOf (cinp) Is TextBox Then
                    cinp.DataBindings.Clear()
                End If
            Next

            For Each oControl As Control In grpHKFirma.Controls
                If (oControl.Name.Contains("inp")) And (TypeOf oControl Is TextBox) Then
                    ' Naming rule: the column name is the control name minus its first three
                    ' characters. For example, inpHKFFAHvNr binds to HKFFAHvNr. Contains allows
                    ' "inp" to appear anywhere in the name, but Substring(3) always cuts off the
                    ' first three characters.
                    oControl.DataBindings.Add("Text", HKFaData, oControl.Name.Substring(3))
                    ' Removing the handler before adding it means repeated binding calls leave
                    ' exactly one Leave handler. Removing a handler that is not attached does
                    ' nothing.
                    RemoveHandler oControl.Leave, AddressOf inpHkFirma_Leave
                    AddHandler oControl.Leave, AddressOf inpHkFirma_Leave
                End If

            Next

        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in DataBindingHKFirma"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Wenn TextField LEAVE dann call DatenSpeichernHkFirma
    ''' </summary>
    Private Sub inpHkFirma_Leave(sender As Object, e As System.EventArgs)
        ' Every bound company field saves the whole current company row when focus leaves it.
        DatenSpeichernHkFirma()
    End Sub


    ''' <summary>
    '''   Neue Datensätze in die Datenbank HKFirmenstamm speichern
    ''' </summary>
    Private Sub DatenSpeichernHkFirma()

        Try

            ' EndCurrentEdit moves the pending control value into the DataTable row. Without it,
            ' update would not see the value that was typed last.
            BindingContext(HKFaData).EndCurrentEdit()
            HKFaCon.update()

        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in DatenSpeichernHkFirma"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Databinding für grpHkSatzArt
    ''' </summary>
    Private Sub DataBindingHKSatzArt()

        Try

            For Each cinp As Control In grpHkSatzArt.Controls
                If TypeOf (cinp) Is TextBox Then
                    cinp.DataBindings.Clear()
                End If
            Next

            For Each oControl As Control In grpHkSatzArt.Controls
                If (oControl.Name.Contains("inp")) And (TypeOf oControl Is TextBox) Then
                    oControl.DataBindings.Add("Text", HKSatzArtData, oControl.Name.Substring(3))
                    RemoveHandler oControl.Leave, AddressOf inpHkSatzArt_Leave
                    AddHandler oControl.Leave, AddressOf inpHkSatzArt_Leave
                End If
            Next

            'Combobinding
            cmbHKSAVarFix.DataBindings.Clear()
            ' SelectedIndex is bound with formatting on and 0 as the null value, so a DBNull
            ' column shows the first item. OnPropertyChanged writes a new selection into the row
            ' right away. The combos get no Leave handler, so that change reaches the database
            ' only on the next text-field save.
            cmbHKSAVarFix.DataBindings.Add("SelectedIndex", HKSatzArtData, "HKSAVarFix", True, DataSourceUpdateMode.OnPropertyChanged, 0)

            cmbHKSASendRecieve.DataBindings.Clear()
            cmbHKSASendRecieve.DataBindings.Add("SelectedIndex", HKSatzArtData, "HKSASendRecieve", True, DataSourceUpdateMode.OnPropertyChanged, 0)

        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in DataBindingHKSatzArt"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    '''  Wenn Leavefeld dann call DatenSpeichernHKSatzArt
    ''' </summary>
    Private Sub inpHkSatzArt_Leave(sender As Object, e As System.EventArgs)
        ' Saves the current record-type row through HKSatzArtCon, in the same way as the company
        ' save.
        DatenSpeichernHkSatzArt()
    End Sub

    ''' <summary>
    '''   Neue Datensätze in die Datenbank HKSatzArt speichern
    ''' </summary>
    Private Sub DatenSpeichernHkSatzArt()

        Try

            BindingContext(HKSatzArtData).EndCurrentEdit()
            HKSatzArtCon.update()

        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in DatenSpeichernHkSatzArt"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    '''   Control binding für die grpHKSatzAufbau erstellen, d.h. Databindings erstellen
    ''' </summary>
    Private Sub DataBindingHKSatzaufbau()

        Try

            For Each cinp As Control In grpHKSatzAufbau.Controls
                If (TypeOf (cinp) Is TextBox) Or (TypeOf (cinp) Is RichTextBox) Then
                    cinp.DataBindings.Clear()
                End If
            Next

            For Each oControl As Control In grpHKSatzAufbau.Controls
                ' Both TextBox and RichTextBox controls in this group are bound to their column by
                ' the same naming rule.
                If (oControl.Name.Contains("inp")) And (TypeOf oControl Is TextBox) Or (TypeOf oControl Is RichTextBox) Then
                    oControl.DataBindings.Add("Text", HkSatzAufbauData, oControl.Name.Substring(3))
                    RemoveHandler oControl.Leave, AddressOf inpHkSatzaufbau_Leave
                    AddHandler oControl.Leave, AddressOf inpHkSatzaufbau_Leave
                End If
            Next

            ' Combobinding
            cmbHKSFormat.DataBindings.Clear()
            ' Format, decimal places and field definition are stored as combo indexes, so the
            ' order of the items filled in Load has to match the stored numbers.
            cmbHKSFormat.DataBindings.Add("SelectedIndex", HkSatzAufbauData, "HKSFormat", True, DataSourceUpdateMode.OnPropertyChanged, 0)

            cmbHKSKommaStellen.DataBindings.Clear()
            cmbHKSKommaStellen.DataBindings.Add("SelectedIndex", HkSatzAufbauData, "HKSKommaStellen", True, DataSourceUpdateMode.OnPropertyChanged, 0)
            cmbHKSFeldDefinition.DataBindings.Clear()
            cmbHKSFeldDefinition.DataBindings.Add("SelectedIndex", HkSatzAufbauData, "HKSFeldDefinition", True, DataSourceUpdateMode.OnPropertyChanged, 0)

            'Combobinding: Füllzeichen
            cmbHKSAuffuellzeichen.DataBindings.Clear()
            ' The fill character is bound through Text rather than SelectedIndex, so the column
            ' holds the character itself.
            cmbHKSAuffuellzeichen.DataBindings.Add("Text", HkSatzAufbauData, "HKSAuffuellzeichen", True, DataSourceUpdateMode.OnPropertyChanged, 0)

            'Checkbox: Reservefeld
            chkHKSReserveFeld.DataBindings.Clear()
            ' Formatting is off for the checkbox, so the column value goes straight into Checked.
            chkHKSReserveFeld.DataBindings.Add("Checked", HkSatzAufbauData, "HKSReserveFeld", False, DataSourceUpdateMode.OnPropertyChanged, 0)


        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in DataBindingHKSatzaufbau"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    '''   Control binding für die grpHKSatzAufbau löschen, d.h. Databindings entfernen
    ''' </summary>
    Private Sub RemoveDataBindingHkSatzAufbau()

        ' Leaves all layout controls unbound, including the combos and the checkbox. It does not
        ' reset their displayed values.
        Try

            For Each cinp As Control In grpHKSatzAufbau.Controls
                If (TypeOf (cinp) Is TextBox) Or (TypeOf (cinp) Is RichTextBox) Then
                    cinp.DataBindings.Clear()
                End If
            Next

            cmbHKSFormat.DataBindings.Clear()
            cmbHKSKommaStellen.DataBindings.Clear()
            cmbHKSFeldDefinition.DataBindings.Clear()
            cmbHKSAuffuellzeichen.DataBindings.Clear()
            chkHKSReserveFeld.DataBindings.Clear()



        Catch ex As Exception
            err.ProgrammName = "frmHKParameterStamm, in RemoveDataBindingHkSatzAufbau"
            err.VbStandardFehler(ex)
        End Try


    End Sub

    Private Sub inpHkSatzaufbau_Leave(sender As Object, e As System.EventArgs)
        ' Leaving any bound layout field hands off to DatenSpeichernHkSatzaufbau, which follows
        ' the same pattern as the other two Leave handlers.
        DatenSpeichernHkSatzaufbau()
    End Sub

End Class
