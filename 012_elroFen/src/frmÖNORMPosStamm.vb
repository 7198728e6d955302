''' <summary>
''' Maintains the table AbrPosBkAbr of positions, each keyed by the pair AbrPosBkPos1 and
''' AbrPosBkPos2, where rows with a second number of zero act as category headers. Loading reads the
''' whole table, sorted by both keys, into PosData, binds the text box to it and builds a lookup of
''' category texts. Toolbar navigation, the two selection combo boxes and the selection dialog all
''' move the BindingContext position and DataPosition together, then call DatenSatzÄndern to refresh
''' the labels. Edits, new rows and deletions are all written back through DatenSpeichern, which
''' ends the pending edit before PosCon.update. With read-only permission the form is passed to
''' funktionen.nurLesen after the first record is shown.
''' </summary>
Public Class frmÖNORMPosStamm
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' PosData is the single table shared by the bindings, the searches, the category lookup and
    ''' the save path; PosCon gets its path in Load before the first query.
    ''' </summary>
    Private PosCon As New hvwDBCon.hvwDBConNET, PosData As DataTable
    ''' <summary>
    ''' altPos1 and altPos2 hold the combo values from when the box was entered and are written back
    ''' when a search fails; being Integer, a text such as "007" is restored as 7. DataPosition is
    ''' the current row index in PosData.
    ''' </summary>
    Private altPos1 As Integer, altPos2 As Integer, DataPosition As Integer


    'Allgemeine Grundstruktur für Eingabe- bzw. Stammdatenformulare
    'Datenbankstruktur und Dateninitialisierung
    'Datenzugriff ist bereits vorbereitet
    'Suche nach Einträgen
    'Neuanlage und Löschen eines Eintrags

    Private frmAuswahlHilfe As hvwAuswahlhilfen.frmÖNORMPos
    Private frmNeu As frmÖNORMneu
    Private frmSachKontenStamm As hvwKontenStamm.frmKontenStamm
    ''' <summary>
    ''' Maps the three-digit key of each category, for example "012", to that category's text.
    ''' </summary>
    Private KategorieCollection As New Collection
    ''' <summary>
    ''' Runs on every visibility change as well as on close, so the connection is closed in either
    ''' case.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        PosCon.schließen()
    End Sub
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Try
            MyBase.init(nf)

            err.DllName = "elroFen" 'Muss für jede Dll-anders lauten !!!!!!

        Catch ex As Exception
            err.ProgrammName = "frmÖNORMPosStamm, in Sub init()"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub PosSelect()
        Try
            ' The ORDER BY matches the sort of the DataViews in the search methods, so an index
            ' they find can be used directly as a row position in PosData.
            PosData = PosCon.abfrageAusführen("SELECT * from AbrPosBkAbr ORDER BY AbrPosBkPos1, AbrPosBkPos2")
            DataPosition = 0

            ' With no rows the combos are disabled, so no search or display runs against an empty
            ' table.
            If PosData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Leerer Bestand", "Die ÖNORM-Positionentabelle enthält keine Datensätze.", ToolTipIcon.Info)
                SelPos1.Enabled = False : SelPos2.Enabled = False
            Else
                SelPos1.Enabled = True : SelPos2.Enabled = True
            End If

            ' The binding must exist before the category lookup and the display read from the
            ' table.
            DataBindingSetzen()
            KategorieNamenFinden()
        Catch ex As Exception
            err.ProgrammName = "frmÖNORMPosStamm, in Sub PosSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub frmÖNORMPosStamm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            SetToolstrip("1,2,8,9,10,11,14,15,17,18,", "8,9,14,15,17,18,")
            PosCon.pfad = Info.HvDbPfadMand
            ' The path must be set first, because PosSelect runs the query immediately.
            PosSelect()
            ' Shows the first record, since PosSelect reset DataPosition to 0.
            DatenSatzÄndern()

            If Info.Zugriffsrecht.ÖNORMPosStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmÖNORMPosStamm, in Sub Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub KategorieNamenFinden()
        Try
            KategorieCollection.Clear()
            For Each row As DataRow In PosData.Rows
                ' Only category rows, those whose second number is zero, go into the lookup and
                ' the first combo.
                If row!AbrPosBkPos2 = 0 Then
                    ' CLng with format "000" turns 12 into "012", the same key form
                    ' DatenSatzÄndern uses; a second category row with the same first number makes
                    ' Add throw, which the handler reports.
                    KategorieCollection.Add(row!AbrPosBkPosText, Format(CLng(row!AbrPosBkPos1), "000"))
                    SelPos1.Items.Add(row!AbrPosBkPos1)
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "frmÖNORMPosStamm, in Sub KategorieNamenFinden"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub DataBindingSetzen()
        Try
            inpAbrPosBkPosText.DataBindings.Clear()
            ' Binding to the table makes the text box follow BindingContext(PosData).Position, so
            ' it always edits the current row.
            inpAbrPosBkPosText.DataBindings.Add("Text", PosData, "AbrPosBkPosText")
            ' Leaving the text box saves the edit without a separate button click.
            AddHandler inpAbrPosBkPosText.Leave, AddressOf DatenSpeichern

        Catch ex As Exception
            err.ProgrammName = "frmÖNORMPosStamm, in Sub DataBindingSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub DatenSpeichern()
        Try
            ' Pushes the text still held by the bound control into the DataRow; without it, the
            ' last typed text would be missing from the update.
            BindingContext(PosData).EndCurrentEdit()
            PosCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmÖNORMPosStamm, in Sub DatenSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub DatenSatzÄndern()
        Try
            ' An empty table shows no row.
            If PosData.Rows.Count = 0 Then Exit Sub
            ' Example: a row with 5 and 3 shows "005" and "003", and lblPos1 gets the text stored
            ' under "005"; a first number with no category row makes the lookup throw and the
            ' handler report it.
            SelPos1.Text = Format(CLng(PosData.Rows(DataPosition).Item("AbrPosBkPos1")), "000")
            SelPos2.Text = Format(CLng(PosData.Rows(DataPosition).Item("AbrPosBkPos2")), "000")
            lblPos1.Text = KategorieCollection(SelPos1.Text)

            ' A second number of zero marks the category row itself, whose text already appears in
            ' lblPos1, so lblPos2 stays empty.
            If Format(CLng(SelPos2.Text), "000") = "000" Then
                lblPos2.Text = ""
            Else
                lblPos2.Text = PosData.Rows(DataPosition).Item("AbrPosBkPosText")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÖNORMPosStamm, in Sub DatenSatzÄndern"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub DatenSatzSuchenRöm()
        Try
            Dim IAdView As New DataView(PosData), i As Integer
            ' Searches on the first key only; Find returns -1 when no row has that value.
            IAdView.Sort = "AbrPosBkPos1"
            i = IAdView.Find(SelPos1.Text)

            If i < 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Nicht gefunden", "Es befindet sich keine ÖNORM-Position mit dieser Position in der Datenbank.", ToolTipIcon.Info)
                ' Puts back the value the box held when it was entered.
                SelPos1.Text = altPos1
            Else
                ' Selecting by first number alone shows the category, so the second box is set to
                ' "000".
                SelPos2.Text = "000"
                ' The binding position and DataPosition are kept equal so the text box and the
                ' labels show the same row.
                BindingContext(PosData).Position = i
                DataPosition = i
                DatenSatzÄndern()
            End If
            IAdView = Nothing

        Catch ex As Exception
            err.ProgrammName = "frmÖNORMPosStamm, in Sub DatenSatzSuchenRöm"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub DatenSatzSuchenABC()
        Try
            Dim IAdView As New DataView(PosData), i As Integer
            ' Both keys must match; the array order follows the sort columns.
            IAdView.Sort = "AbrPosBkPos1, AbrPosBkPos2"
            Dim SuchKriterien(1) As String
            SuchKriterien(0) = SelPos1.Text
            SuchKriterien(1) = SelPos2.Text
            i = IAdView.Find(SuchKriterien)

            If i < 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Nicht gefunden", "Es befindet sich keine ÖNORM-Position mit dieser Position in der Datenbank.", ToolTipIcon.Info)
                SelPos1.Text = altPos1
                SelPos2.Text = altPos2
            Else
                BindingContext(PosData).Position = i
                DataPosition = i
                DatenSatzÄndern()
            End If
            IAdView = Nothing

        Catch ex As Exception
            err.ProgrammName = "frmÖNORMPosStamm, in Sub DatenSatzSuchenABC"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Public Overrides Sub tscmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DatenSpeichern()
    End Sub
    Public Overrides Sub tscmdLastDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Rows.Count is one past the last index; the binding manager keeps the position inside the
        ' list, and DataPosition is read back from it rather than computed.
        BindingContext(PosData).Position = PosData.Rows.Count
        DataPosition = BindingContext(PosData).Position
        DatenSatzÄndern()
    End Sub
    Public Overrides Sub tscmdFirstDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BindingContext(PosData).Position = 0
        DataPosition = BindingContext(PosData).Position
        DatenSatzÄndern()
    End Sub
    Public Overrides Sub tscmdPrevDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' At the first row the binding manager keeps the position at 0, so DataPosition stays
        ' valid.
        BindingContext(PosData).Position -= 1
        DataPosition = BindingContext(PosData).Position
        DatenSatzÄndern()
    End Sub
    Public Overrides Sub tscmdNextDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BindingContext(PosData).Position += 1
        DataPosition = BindingContext(PosData).Position
        DatenSatzÄndern()
    End Sub
    Public Overrides Sub tscmdAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            frmAuswahlHilfe = New hvwAuswahlhilfen.frmÖNORMPos
            frmAuswahlHilfe.init(Info, True, 0, 0)
            frmAuswahlHilfe.ShowDialog()

            ' Both numbers zero means the dialog was left without a choice.
            If frmAuswahlHilfe.ausgewählteNrRöm = 0 And frmAuswahlHilfe.ausgewählteNrABC = 0 Then Exit Sub

            SelPos1.Text = frmAuswahlHilfe.ausgewählteNrRöm
            SelPos2.Text = frmAuswahlHilfe.ausgewählteNrABC

            frmAuswahlHilfe.Dispose()
            DatenSatzSuchenABC()
        Catch ex As Exception
            err.ProgrammName = "frmÖNORMPosStamm, in Sub AuswahlHilfe_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the value on entering so a failed search can restore it.
    ''' </summary>
    Private Sub SelPos1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelPos1.Enter
        altPos1 = SelPos1.Text
    End Sub
    Private Sub SelPos2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelPos2.Enter
        altPos2 = SelPos2.Text
    End Sub
    Private Sub SelPos1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SelPos1.KeyDown
        ' Return searches at once; leaving the box searches as well.
        If e.KeyCode = Keys.Return Then DatenSatzSuchenRöm()
    End Sub
    Private Sub SelPos2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SelPos2.KeyDown
        If e.KeyCode = Keys.Return Then DatenSatzSuchenABC()
    End Sub
    Private Sub SelPos1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelPos1.Leave
        DatenSatzSuchenRöm()
    End Sub
    Private Sub SelPos2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelPos2.Leave
        DatenSatzSuchenABC()
    End Sub
    Public Overrides Sub tscmdNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            frmNeu = New frmÖNORMneu
            frmNeu.init(Info)
            frmNeu.setData(PosData)
            frmNeu.ShowDialog()

            ' A first number of zero is rejected, because zero is not valid for the first
            ' position.
            If frmNeu.neuPos1 = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Nummer NULL nicht gültig für Röm.Pos 1.", ToolTipIcon.Error)
                frmNeu.Dispose() : Exit Sub
            End If

            SelPos1.Text = frmNeu.neuPos1
            SelPos2.Text = frmNeu.neuPos2

            ' An existing pair is not added again; the form just moves to it.
            If frmNeu.PosVorhanden = True Then
                DatenSatzSuchenABC()
                frmNeu.Dispose() : Exit Sub
            End If

            Dim PosDatenRow As DataRow = PosData.NewRow()
            PosDatenRow.Item("AbrPosBkPos1") = frmNeu.neuPos1
            PosDatenRow.Item("AbrPosBkPos2") = frmNeu.neuPos2
            ' Placeholder text that the user overwrites in the bound text box.
            PosDatenRow.Item("AbrPosBkPosText") = "Neuer Posten"

            PosData.Rows.Add(PosDatenRow)
            DatenSpeichern()
            frmNeu.Dispose()

            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Datensatz erfolgreich hinzugefügt.", ToolTipIcon.Info)
            ' Reloading puts the new row into key order and rebuilds the categories; indices then
            ' shift, so the row is found again by its keys.
            PosSelect()

            SelPos1.Text = frmNeu.neuPos1 : SelPos2.Text = frmNeu.neuPos2
            DatenSatzSuchenABC()
        Catch ex As Exception
            err.ProgrammName = "frmÖNORMPosStamm, in Sub cmdNeu_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Public Overrides Sub tscmdLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim auchAbhängigeLöschen As Boolean = False
            ' "000" in the second box means a category is selected, and deleting a category also
            ' deletes every row under its first number.
            If SelPos2.Text <> "000" Then
                If MsgBox("Wollen Sie diese ÖNORM-Position wirklich löschen?", MsgBoxStyle.YesNo, "Löschen bestätigen") = MsgBoxResult.No Then
                    Exit Sub
                Else
                    auchAbhängigeLöschen = False
                End If
            Else
                If MsgBox("Wollen Sie diese ÖNORM-Röm.Pos. und alle zugehörigen Positionen wirklich löschen?", MsgBoxStyle.YesNo, "Löschen bestätigen") = MsgBoxResult.No Then
                    Exit Sub
                Else
                    auchAbhängigeLöschen = True
                End If
            End If

            If auchAbhängigeLöschen = True Then
                For Each row As DataRow In PosData.Rows
                    ' Removes the category row and all positions that share its first number.
                    If row!AbrPosBkPos1 = SelPos1.Text Then row.Delete()
                Next
            Else
                PosData.Rows(DataPosition).Delete()
            End If

            DatenSpeichern()
            ' Moves the index back when the removed row was the last one, so DatenSatzÄndern stays
            ' within the table.
            If DataPosition >= PosData.Rows.Count Then DataPosition -= 1
            If auchAbhängigeLöschen = True Then
                ' Only a category deletion changes the category lookup, so only then is it
                ' rebuilt.
                KategorieNamenFinden()
            End If
            DatenSatzÄndern()

            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Datensatz erfolgreich gelöscht.", ToolTipIcon.Info)
        Catch ex As Exception
            err.ProgrammName = "frmÖNORMPosStamm, in Sub cmdDel_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub SachkontenStamm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The account master opens as a tab only when this form sits inside a TabControl;
            ' otherwise nothing happens.
            Dim TabControl = TryCast(Parent.Parent, TabControl)
            If TabControl IsNot Nothing Then

                ' Without access, the permission message is shown and nothing opens.
                If Info.Zugriffsrecht.SachkontenStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then funktionen.BenutzerRechteFehler("Sachkontenstamm", TabControl) : Exit Sub

                frmSachKontenStamm = New hvwKontenStamm.frmKontenStamm
                funktionen.FormÖffnen(Info, TabControl, frmSachKontenStamm, "Sachkontenstamm", 11)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÖNORMPosStamm, in Sub SachKontenStamm_click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub SelPos1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelPos1.SelectedIndexChanged
        ' Fills the second box with the three-digit second numbers of every row under the chosen
        ' first number, then shows that category.
        SelPos2.Items.Clear()

        For Each row As DataRow In PosData.Rows
            If row!AbrPosBkPos1 = SelPos1.Text Then
                SelPos2.Items.Add(Format(CLng(row!AbrPosBkPos2), "000"))
            End If
        Next
        DatenSatzSuchenRöm()
    End Sub

    Private Sub SelPos2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelPos2.SelectedIndexChanged
        ' Choosing a second number looks up the full pair.
        DatenSatzSuchenABC()
    End Sub
End Class
