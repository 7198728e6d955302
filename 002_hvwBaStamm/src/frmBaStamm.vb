' Maintains the bank code master table: it loads every row of AllgBankDaten, binds the form's
' "inp" text boxes to the current row and lets the user move between rows, look up a code, add,
' delete and save. The combo SelBLZ drives everything, because each lookup goes through
' BLZAnzeigen. BLZAnzeigen moves the shared binding position and DataPosition, and
' DatensatzGeändert then refreshes the combo text and the remembered BIC. Text boxes write back to
' the database when they lose focus. A changed BIC is also copied into every stored bank
' connection in the client database that carries the same bank code.
#Region "Imports"
Imports quariRa
Imports hvwAuswahlhilfen
Imports System.Windows.Forms
Imports System
Imports System.Data
Imports hvwAllgError
#End Region


Public Class frmBaStamm

#Region "Deklarationen"
    Private hvwMsgBox As New sylavoMessageBox
    Private BACon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Rows of AllgBankDaten in BaBankleitz order; it is replaced by each BaSelect call, so
    ''' bindings must be re-attached afterwards.
    ''' </summary>
    Private BAData As DataTable
    ''' <summary>
    ''' Row index kept in step with the binding position; DatensatzGeändert and the delete handler
    ''' index BAData.Rows with it.
    ''' </summary>
    Private DataPosition As Integer = 0
    ''' <summary>
    ''' Code shown before the user started editing the combo; BLZAnzeigen restores it when a typed
    ''' code is not found.
    ''' </summary>
    Private altBLZ As Integer
    ''' <summary>
    ''' BIC of the current row as loaded, or an empty string for a null BIC; inpBaBIC_Leave compares
    ''' against it to detect a change.
    ''' </summary>
    Private altBIC As String

    Private frmAuswahlhilfe As hvwAuswahlhilfen.frmBankleitzahlen

#End Region

#Region "SchliessenHandler"
    ''' <summary>
    ''' Datenbank <see cref="BACon"/> schließen.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        ' Closes the connection both when the visibility changes and when the form closes; the
        ' next BaSelect runs a new query on it.
        BACon.schließen()
    End Sub

#End Region

#Region "Forminitialisierungen"
    Private Sub frm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Each time the form becomes visible, the code currently in the combo is looked up again
        ' so the bound row matches it.
        If Me.Visible = True Then
            BLZAnzeigen()


        End If
    End Sub

    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Try

            ' A connection that is already closed can reach this point too, so a failure here is
            ' only reported.
            BACon.schließen()

        Catch ex As Exception
            err.ProgrammName = "frmBaStamm, in Me_Disposed"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub frmBaStamm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            SetToolstrip("8,9,10,11,", "8,9,10,11,")

            ' The path must be set before BaSelect queries the table.
            BACon.pfad = Info.HvDbPfadAllg
            BaSelect()
            Dim cont As Control

            ' Each TextBox named "inp" plus a column name is bound to that column, for example
            ' inpBaBIC to BaBIC; its Leave event saves via DatenSchreiben, whose empty parameter
            ' list is accepted through VB's relaxed delegate conversion.
            For Each cont In Me.Panel2.Controls
                If TypeOf cont Is TextBox And cont.Name.StartsWith("inp") Then
                    AddHandler cont.Leave, AddressOf DatenSchreiben
                    cont.DataBindings.Clear()
                    cont.DataBindings.Add("Text", BAData, cont.Name.Substring(3))
                End If
            Next

            Me.lblBezeichnung.DataBindings.Clear()
            Me.lblBezeichnung.DataBindings.Add("Text", BAData, "BaBezeich")

            ' Shows the first row; an empty table shows none.
            If BAData.Rows.Count > 0 Then DatensatzGeändert()
            ' Users with read-only rights get the whole form switched to read-only after binding.
            If Info.Zugriffsrecht.BLZStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)

            End If
        Catch ex As Exception
            err.ProgrammName = "frmBaStamm, in Form_Load"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub DatensatzGeändert()
        Try
            ' Mirrors the current row's code into the combo so that typing, selecting and the
            ' navigation buttons all show the same row.
            SelBLZ.Text = BAData.Rows(DataPosition).Item("BaBankleitz")
            altBIC = ""
            If Not BAData.Rows(DataPosition).IsNull("BaBIC") Then
                altBIC = BAData.Rows(DataPosition).Item("BaBIC")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBaStamm, in DatensatzGeändert"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Repeats the binding part of Load without adding the Leave handlers again, which would make
    ''' each text box save twice; it is needed after BaSelect replaces BAData.
    ''' </summary>
    Private Sub DataBindingsSetzen()
        Try
            Dim cont As Control
            For Each cont In Me.Panel2.Controls
                If TypeOf cont Is TextBox And cont.Name.StartsWith("inp") Then
                    cont.DataBindings.Clear()
                    cont.DataBindings.Add("Text", BAData, cont.Name.Substring(3))
                End If
            Next

            Me.lblBezeichnung.DataBindings.Clear()
            Me.lblBezeichnung.DataBindings.Add("Text", BAData, "BaBezeich")


        Catch ex As Exception
            err.ProgrammName = "frmBaStamm, in DataBindingsSetzen"
            err.VbStandardFehler(ex)
        End Try

    End Sub
#End Region

#Region "Move-Buttons"
    Private Sub BaSelect()
        Try
            ' The ORDER BY matters: BLZAnzeigen finds a row index in a view sorted by BaBankleitz
            ' and uses it as the binding position, which only matches while the rows sit in that
            ' order.
            BAData = BACon.abfrageAusführen("SELECT * from AllgBankDaten ORDER BY BaBankleitz")
            ' With no rows the combo is disabled, so no lookup or navigation can start from it.
            If BAData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Hinweis auf leeren Datenbestand", "Im Bankleitzahlenstamm befindet sich kein Datensatz.", System.Windows.Forms.ToolTipIcon.Info)
                Me.SelBLZ.Enabled = False
            Else
                Me.SelBLZ.Enabled = True
                Me.SelBLZ.Items.Clear()
                For Each row As DataRow In BAData.Rows
                    Me.SelBLZ.Items.Add(row("BaBankleitz"))
                Next

            End If

        Catch ex As Exception
            err.ProgrammName = "frmBaStamm, in BaSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Zum vorherigen Datensatz navigieren
    ''' </summary>
    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As System.EventArgs)
        Try
            ' The binding manager clamps the position to the row range, so at the first row this
            ' stays at 0 rather than going negative.
            BindingContext(BAData).Position -= 1
            DataPosition = BindingContext(BAData).Position
            DatensatzGeändert()

        Catch ex As Exception
            err.ProgrammName = "frmBaStamm, in movePrev_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Zum nächsten Datensatz navigieren
    ''' </summary>
    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As System.EventArgs)

        Try
            ' At the last row the clamped position stays where it is, and DatensatzGeändert simply
            ' shows the same row again.
            BindingContext(BAData).Position += 1
            DataPosition = BindingContext(BAData).Position
            DatensatzGeändert()
        Catch ex As Exception
            err.ProgrammName = "frmBaStamm, in moveNext_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Zum ersten Datensatz navigieren
    ''' </summary>
    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As System.EventArgs)

        Try
            BindingContext(BAData).Position = 0
            DataPosition = BindingContext(BAData).Position
            DatensatzGeändert()
        Catch ex As Exception
            err.ProgrammName = "frmBaStamm, in movePrev_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Zum letzten Datensatz navigieren
    ''' </summary>
    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As System.EventArgs)

        Try
            ' Rows.Count is one past the end; the binding manager clamps it to the last row, for
            ' example to 4 with 5 rows.
            BindingContext(BAData).Position = BAData.Rows.Count
            DataPosition = BindingContext(BAData).Position
            DatensatzGeändert()
        Catch ex As Exception
            err.ProgrammName = "frmBaStamm, in moveNext_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub
#End Region

#Region "Button-Klick auf Speicherbutton"

    ''' <summary>
    ''' Daten in die Datenbank schreiben
    ''' </summary>
    Private Sub DatenSchreiben()
        Try
            ' Commits pending text box edits into the DataTable before the connection's update
            ' writes the table's changes to the database.
            BindingContext(BAData).EndCurrentEdit()
            BACon.update()

        Catch ex As Exception
            err.ProgrammName = "frmBaStamm, in DatenSchreiben"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub inpBLZ_Enter(sender As Object, e As EventArgs) Handles SelBLZ.Enter
        ' Val returns 0 for empty or non-numeric text, so the remembered code is 0 in that case.
        altBLZ = Val(Me.SelBLZ.Text)

    End Sub

    Private Sub SelBLZ_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SelBLZ.KeyPress
        ' Enter (13) performs the lookup at once instead of waiting for the combo to lose focus.
        If e.KeyChar = Chr(13) Then

            BLZAnzeigen()
        Else
            ' Apart from Enter, only digits and backspace (8) reach the combo.
            e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = Chr(8))

        End If
    End Sub

    Private Sub SelBLZ_KeyDown(sender As Object, e As KeyEventArgs) Handles SelBLZ.KeyDown
        If e.KeyCode = Keys.F2 Then tscmdAuswahl_Click(Nothing, Nothing)
    End Sub

    Private Sub inpBLZ_LostFocus(sender As Object, e As EventArgs) Handles SelBLZ.Leave
        BLZAnzeigen()

    End Sub

    ''' <summary>
    ''' A non-zero BLZ argument is looked up directly; otherwise the combo text is parsed.
    ''' Non-numeric or too large text makes CType throw, and the Catch reports it.
    ''' </summary>
    Private Sub BLZAnzeigen(Optional BLZ As Integer = 0)
        Try
            Dim gesuchteBLZ As Integer
            If BLZ <> 0 Then
                gesuchteBLZ = BLZ
            ElseIf Me.SelBLZ.Text = "" Then
                ' An empty table shows no code.
                Exit Sub
            Else
                gesuchteBLZ = CType(Me.SelBLZ.Text, Integer)
            End If
            Dim dv As New DataView(BAData)
            dv.Sort = "BaBankleitz"

            ' Find returns the index in the sorted view, or -1 when the code is absent.
            Dim index As Integer = dv.Find(gesuchteBLZ)
            If index < 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Datensatz nicht gefunden", "Es wurde kein Datensatz mit der Bankleitzahl gefunden.", System.Windows.Forms.ToolTipIcon.Info)
                ' Puts the previously shown code back so that the combo and the bound row stay
                ' consistent.
                Me.SelBLZ.Text = altBLZ
                Exit Sub
            Else
                BindingContext(BAData).Position = index
                DataPosition = index
                DatensatzGeändert()
            End If

        Catch ex As Exception
            err.ProgrammName = "frmBaStamm, in BLZAnzeigen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub frmBaStamm_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Only text boxes are affected; Enter in the combo is handled by SelBLZ_KeyPress.
        If Not TypeOf (Me.ActiveControl) Is TextBox Then
            Return
        End If
        If e.KeyChar = Convert.ToChar(13) Then
            ' Marks Enter as handled, so the key goes no further when a text box has focus.
            e.Handled = True
        End If
    End Sub
#End Region

#Region "Neu-Button"
    ''' <summary>
    ''' Mit dem Neu Button eine neue Bankleitzahl abfragen und als neuen Datensatz anlegen.
    ''' Selektionsabfrage und Formularanzeige aktualisieren.
    ''' </summary>
    Public Overrides Sub tscmdNeu_Click(sender As Object, e As System.EventArgs)

        Try

            ' Remembered here so a later failed lookup can go back to the code shown before
            ' adding.
            altBLZ = Val(Me.SelBLZ.Text)

            Dim BLZ As Integer
            Dim inputBLZ As String = hvwMsgBox.inputMessage("Bitte geben Sie die Bankleitzahl an, die Sie anlegen möchten.", InputFeld.InputField.EFeldType.Betrag, 10, "Neue Bankleitzahl anlegen", "", True, True, "")

            ' Cancelling or entering non-numeric text leaves without a message; a number above the
            ' Integer range makes CType throw, which the Catch reports.
            If IsNumeric(inputBLZ) Then
                BLZ = CType(inputBLZ, Integer)
            Else
                Exit Sub
            End If
            If BLZ = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Nummer NULL ist als Eingabe für die Bankleitzahl ungültig.", System.Windows.Forms.ToolTipIcon.Error)
                Exit Sub
            End If

            ' Duplicate check: an existing code is not added again, and that row is shown instead.
            For Each row As DataRow In BAData.Rows()
                If row("BaBankleitz") = BLZ Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Diese Bankleitzahl ist bereits vorhanden.", System.Windows.Forms.ToolTipIcon.Info)
                    BLZAnzeigen(BLZ)
                    Exit Sub
                End If


            Next row

            ' The new row gets placeholder texts that the user overwrites in the bound text boxes;
            ' BaDateiKz starts empty.
            Dim row1 As DataRow = BAData.NewRow()
            row1("BaBankleitz") = BLZ
            row1("BaDateiKz") = ""
            row1("BaKurzbezeich") = "Kurzbezeichnung"
            row1("BaBezeich") = "Bezeichnung (Name) der Bank"
            BAData.Rows.Add(row1)

            DatenSchreiben()
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Die Bankleitzahl wurde erfolgreich zum Stamm hinzugefügt.", System.Windows.Forms.ToolTipIcon.Info)

            ' Reloads the table so the new row takes its sorted place, and re-binds because BAData
            ' is now a new table object; only then can BLZAnzeigen map the code to the right
            ' position.
            BaSelect()
            DataBindingsSetzen()
            BLZAnzeigen(BLZ)

        Catch ex As Exception
            err.ProgrammName = "frmBaStamm, in cmdNeu_click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region

#Region "Button-Klick Löschbutton"
    ''' <summary>
    ''' Benutzer fragen ob der Datensatz wirklich gelöscht werden soll.
    ''' Bei ja: Datensatz löschen, speichern und zum vorherigen Datensatz wechseln.
    ''' </summary>
    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As System.EventArgs)

        Try
            Dim answer As Integer = hvwMsgBox.Message("Wollen Sie diese Bankleitzahl wirklich löschen?", MsgBoxStyle.YesNo, "Löschen?")

            If answer = DialogResult.Yes Then

                ' Deletes the row at DataPosition, which follows the binding position set by
                ' navigation and lookups.
                BAData.Rows(DataPosition).Delete()
                DatenSchreiben()
                Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Die Bankleitzahl wurde erfolgreich aus dem Stamm gelöscht.", System.Windows.Forms.ToolTipIcon.Info)
                ' Steps back one row; after deleting the first row the position is clamped to 0.
                BindingContext(BAData).Position -= 1


                DataPosition = BindingContext(BAData).Position

                DatensatzGeändert()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBaStamm, in cmdDel_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region

#Region "Button-Klick Auswahlhilfe"
    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As EventArgs)

        Try
            frmAuswahlhilfe = New frmBankleitzahlen
            ' Opens the bank code picker as a modal dialog; a chosen number of 0 means nothing was
            ' picked.
            frmAuswahlhilfe.init(Info, False, 0, 0)
            frmAuswahlhilfe.ShowDialog()

            If frmAuswahlhilfe.ausgewählteNummer = 0 Then Exit Sub
            Me.SelBLZ.Focus()
            ' The picked code is placed in the combo, and BLZAnzeigen without an argument reads it
            ' from there.
            Me.SelBLZ.Text = frmAuswahlhilfe.ausgewählteNummer
            BLZAnzeigen()
            frmAuswahlhilfe.Dispose()

        Catch ex As Exception
            err.ProgrammName = "frmBaStamm, in AuswahlHilfe_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

#End Region


    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As EventArgs)
        DatenSchreiben()

    End Sub

    ''' <summary>
    ''' Picking a code from the dropdown shows that row straight away.
    ''' </summary>
    Private Sub SelBLZ_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelBLZ.SelectedIndexChanged
        BLZAnzeigen()
    End Sub


    Private Sub AktualisiereBankverbindungen(neuerBIC As String)


        Dim countAffectedRows As Integer = 0
        ' Single quotes are doubled for the SQL literal, for example AB'C becomes AB''C; the bank
        ' code passes through Val and CLng, so only a number reaches the WHERE clauses.
        Dim bicSql As String = Replace(neuerBIC, "'", "''")
        Dim blzSql As String = CStr(CLng(Val(SelBLZ.Text)))

        Using con1 As New hvwDBCon.hvwDBConNET
            con1.pfad = Info.HvDbPfadMand

            ' Four tables are updated directly by bank code, and the affected-row counts are added
            ' up for the final message.
            countAffectedRows += con1.ReturnAffectedRows("UPDATE ObjDaten SET ObjMiBIC = '" + bicSql + "' WHERE ObjMikoBankltz = " + blzSql, False, -1, False)
            countAffectedRows += con1.ReturnAffectedRows("UPDATE SubBnBankVerbind SET SubEzBIC = '" + bicSql + "' WHERE SubEzBankltz = " + blzSql, False, -1, False)
            countAffectedRows += con1.ReturnAffectedRows("UPDATE HauseigentümerDaten SET HeBIC = '" + bicSql + "' WHERE HeBankltz = " + blzSql, False, -1, False)
            countAffectedRows += con1.ReturnAffectedRows("UPDATE AdDaten SET AdBIC = '" + bicSql + "' WHERE AdBlz = " + blzSql, False, -1, False)
        End Using

        Dim con As New hvwDBCon.hvwDBConNET
        Dim con2 As New hvwDBCon.hvwDBConNET

        Dim BnData As DataTable
        Dim bvPbData As DataTable


        Try

            con.pfad = Info.HvDbPfadMand
            con2.pfad = Info.HvDbPfadMand

            ' BnBankVerbind rows are changed in memory rather than by a single UPDATE, because
            ' each row's object, unit and number keys are needed to find its matching
            ' BankverbindungProBn row.
            BnData = con.abfrageAusführen("SELECT * FROM BnBankVerbind WHERE EzBankltz = " + blzSql + " ORDER BY EzObjNr, EzBeNr, EzBnNr; ")
            bvPbData = con2.abfrageAusführen("SELECT * FROM BankverbindungProBn ORDER BY BnBankObjNr, BnBankBeNr, BnBankBnNr;")

            For Each row As DataRow In BnData.Rows()
                row("EzBIC") = neuerBIC
                countAffectedRows += 1

                ' Matches on the three key columns; only the first match gets the new BIC, and a
                ' row without a match is counted once.
                Dim bvPbRows() As DataRow = bvPbData.Select("BnBankObjNr = " & row("EzObjNr") & " AND BnBankBeNr = " & row("EzBeNr") & " AND BnBankBnNr = " & row("EzBnNr"))

                If bvPbRows.Length > 0 Then
                    bvPbRows(0)("BnBankBIC") = neuerBIC
                    countAffectedRows += 1
                End If

                ' Keeps the UI responsive while many rows are processed.
                Application.DoEvents()
            Next

            ' Each connection writes back the table it queried: con writes the BnBankVerbind
            ' changes and con2 writes the BankverbindungProBn changes.
            con.update()
            con2.update()
            MsgBox("Es wurden " + countAffectedRows.ToString() + " Bankverbindungen aktualisiert.")

        Catch ex As Exception
            err.ProgrammName = "frmBaStamm, in AktualisiereBankverbindungen"
            err.VbStandardFehler(ex)
        Finally
            ' Both connections are closed whether or not the update succeeded; the Using block
            ' above has already closed con1.
            con.schließen()
            con2.schließen()
        End Try

    End Sub


    Private Sub inpBaBIC_Leave(sender As Object, e As EventArgs) Handles inpBaBIC.Leave
        ' Ein geänderter BIC geht in alle gespeicherten Bankverbindungen mit dieser Bankleitzahl.
        If inpBaBIC.Text = altBIC Then Exit Sub
        AktualisiereBankverbindungen(inpBaBIC.Text)
        ' The new BIC becomes the baseline, so leaving the field again without editing starts no
        ' second update; DatensatzGeändert resets this baseline on every row change.
        altBIC = inpBaBIC.Text
    End Sub

End Class
