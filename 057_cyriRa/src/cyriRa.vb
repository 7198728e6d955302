' Edits the stored texts of one text kind, one text per object number plus a standard text under
' object number 0. The kind comes from TextArt and the context from init, and both must be set
' before the form loads. Form_Load sets a line limit for the kind, loads the kind's TexteSys rows
' into TxtData and creates a standard text if there are none. It then fills the object box with
' the objects that have a text and binds the text box to TxtText. The toolstrip and the object box
' move the binding position and the DataPosition field together, and DatenSatzÄndern refreshes the
' object labels. Saving, adding and deleting change TxtData and write it back through
' TXTCon.update.
Option Strict Off
Imports hvwAllgError.err
Imports quariRa.funktionen
Imports hvwZwInfo.hvwZwInfo
Public Class cyriRa
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Sent with EM_GETLINECOUNT, it returns the current line count of the multiline text box; the
    ''' message ignores wParam and lParam.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Const EM_GETLINECOUNT As Integer = &HBA


    ''' <summary>
    ''' Set in Form_Load from the text kind; it limits typing, sets how many line numbers are shown
    ''' and sets the text box height.
    ''' </summary>
    Dim maxZeilen As Integer

    'Direktzugriff auf alle Datenbanken
    Dim TXTCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Holds the TexteSys rows of the current kind, ordered by TxtObjNr; the text box is bound to
    ''' it and TXTCon.update writes its changes back.
    ''' </summary>
    Dim TxtData As DataTable
    Dim ObjCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Shared by several methods: AuswahlFüllen fills it with all objects, and getObjBezeichnung
    ''' and getObjAnschrift replace it with a single-object result.
    ''' </summary>
    Dim ObjData As DataTable

    Dim vartextArt As String
    Dim objNr As Integer
    Dim objNrAlt As Integer

    ''' <summary>
    ''' Index into TxtData.Rows of the shown text; every navigation path copies the binding position
    ''' into it, and saving, deleting and DatenSatzÄndern read it.
    ''' </summary>
    Dim DataPosition As Integer = 0

    'Für die neue Objektauswahl
    Dim ObjAuswahl As frmNeuTextObjListe

#Region "Eigenschaften"

    ''' <summary>
    ''' Chooses both the TxtArt filter and the line limit; an unknown value makes Form_Load show an
    ''' error and close the form.
    ''' </summary>
    Property TextArt() As String
        Get
            Return vartextArt
        End Get
        Set(ByVal value As String)
            vartextArt = value
        End Set
    End Property

#End Region

#Region "Veränderungen formatieren"
    ''' <summary>
    ''' Closes both connections whenever visibility changes and when the form closes.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        TXTCon.schließen()
        ObjCon.schließen()
    End Sub
    Private Sub frm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Runs only when the form becomes visible; it searches again for the number in the object
        ' box so that the shown text matches the selection.
        If Me.Visible = False Then Exit Sub

        DatenSatzSuchen(SelObjNr.Text)

    End Sub

    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Try
            ObjCon.schließen()
            TXTCon.schließen()
        Catch ex As Exception
            ProgrammName = "cyriRa, in Me_Disposed"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Keeps the context, which Form_Load later needs for database paths, object number, access
    ''' rights and notifications.
    ''' </summary>
    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)

        Try
            MyBase.init(nf)
            Info = nf
        Catch ex As Exception
            ProgrammName = "cyriRa, in Sub init()"
            VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub txtText_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtText.KeyPress

        'Feststellen, wieviele Zeilen im Text enthalten sind
        'Zeilen überprüfen
        Dim lineCount As Integer
        Try

            ' The count includes the line the caret is on, so an empty box reports 1.
            lineCount = SendMessage(txtText.Handle, EM_GETLINECOUNT, -1, 0)
            If Asc(e.KeyChar) = 13 Then
                If lineCount >= maxZeilen Then e.Handled = True
            Else
                If lineCount > maxZeilen Then e.Handled = True
            End If

        Catch ex As Exception
            ProgrammName = "cyriRa, in txtText_KeyPress"
            VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        SetToolstrip("10,11,", "8,9,14,15,17,18,")

        tsAuswahl.Visible = False

        'Zugriff auf alle Datenbanken der Hausverwaltung

        Try
            DllName = "cyriRa"

            ' Both connections use the database path of the current mandate.
            TXTCon.pfad = Info.HvDbPfadMand
            ObjCon.pfad = Info.HvDbPfadMand
        Catch ex As Exception
            ProgrammName = "cyriRa, in Form_Load (Block #1)"
            VbStandardFehler(ex)
        End Try

        'Je nach der Art des Textes die max. Zeilenanzahl festlegen
        Select Case vartextArt

            ' The line limit depends on the text kind; several kinds share a limit.
            Case "BkAbrEigent", "BkAbrMieter"

                maxZeilen = 20

            Case "BkRechnungen"

                maxZeilen = 20

            Case "BnKontoAusz"

                maxZeilen = 25

            Case "DebitorenMahnstufe1", "DebitorenMahnstufe2", "DebitorenMahnstufe3"

                maxZeilen = 17

            Case "EmailBetreff"
                maxZeilen = 1

            Case "EmailText", "EinzugMandat"

                maxZeilen = 20

            Case "HeKontoAusz"

                maxZeilen = 25

            Case "HonRechnungen"

                maxZeilen = 20

            Case "MahnFixtext"

                maxZeilen = 6

            Case "Mahnstufe1", "Mahnstufe2", "Mahnstufe3"

                maxZeilen = 17

            Case "Namenslisten"

                maxZeilen = 25

            Case "VerstA4Eigent", "VerstA4Mieter", "SonderVOA4Mieter", "SonderVOA4Eigent"

                maxZeilen = 25

            Case "VerstQuerEigent", "VerstQuerMieter"

                maxZeilen = 9

            ' An unknown kind stops the load before any query runs, so TxtData stays unset.
            Case Else

                MsgBox("Beim Laden des Textestamms ist ein Fehler aufgetreten:" & vbCrLf & "Ungültige Textart: """ & vartextArt & """", MsgBoxStyle.Exclamation, "Fehler")
                Me.Close()
                Me.Dispose()
                Exit Sub

        End Select


        ' TextSelect must run before AuswahlFüllen, because AuswahlFüllen lists only the objects
        ' that have a row in TxtData.
        TextSelect()

        AuswahlFüllen()

        'Sobald ein Datensatz markiert ist, muss die aktuelle Nummer ersichtlich sein
        Try
            txtText.DataBindings.Clear()
            txtText.DataBindings.Add("Text", TxtData, "TxtText")
        Catch ex As Exception
            ProgrammName = "cyriRa, in Form_Load (Block #2)"
            err.VbStandardFehler(ex)
        End Try

        Try
            ' If the object table is empty, the object number falls back to 0 and the labels show
            ' the standard text.
            If Info.ObjektNummer <> 0 Then
                objNr = Info.ObjektNummer
            Else
                objNr = 0
            End If

            If ObjData.Rows.Count = 0 Then objNr = 0

            If objNr = 0 Then
                lblObjAnschrift.Text = "STANDARDTEXT"
                lblKurzbezeichnung.Text = ""
            Else
            End If
        Catch ex As Exception
            ProgrammName = "cyriRa, in Form_Load (Block #3)"
            VbStandardFehler(ex)
        End Try

        'Anzahl der Zeilen aufzählen, die eingegeben werden dürfen
        zeilenAnzeige.Text = "1"
        ' Builds a line-number column with one number per line; maxZeilen = 6 gives "1" through
        ' "6" on separate lines.
        For i As Integer = 2 To maxZeilen
            zeilenAnzeige.Text = zeilenAnzeige.Text & vbCrLf & CStr(i)
        Next

        'Größe des Textfeldes dynamisch festlegen
        Try
            Dim g As Graphics = CreateGraphics()
            With txtText
                ' One measured line height times maxZeilen + 1 gives one spare line; a line height
                ' of 15 with maxZeilen = 20 gives 315.
                .Height = (CInt(g.MeasureString("Text", .Font).Height * (maxZeilen + 1)))
            End With
            ' With read-only access to the text collection, nurLesen switches the whole form to
            ' read-only.
            If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)
        Catch ex As Exception
            ProgrammName = "cyriRa, in Form_Load (Block #4)"
            VbStandardFehler(ex)
        End Try

        ' Shows the first text (position 0, set by TextSelect) and fills the object labels.
        Me.DatenSatzÄndern()

        hlpAufrufArt = vartextArt

    End Sub

    Private Sub AuswahlFüllen()

        Try
            'Auswahlfeld mit den vorhandenen Texten und den dazugehörigen Objektnummer füllen
            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten ORDER BY ObjNummer ASC")
            Dim anz As Integer = 0
            SelObjNr.Items.Clear()
            ' Entry 0 is always the standard text; object entries follow at consecutive indexes,
            ' counted by anz.
            SelObjNr.Items.Insert(0, "0  -  Standardtext")

            For Each row As DataRow In ObjData.Rows
                Dim suchString As String = "txtObjNr = " & row("ObjNummer")
                Dim ergebnis As DataRow() = TxtData.Select(suchString)
                If ergebnis.Count > 0 Then
                    anz += 1
                    ' Each entry begins with the object number followed by spaces; DatenSatzSuchen
                    ' cuts the entry at the first space to get the number back.
                    Dim EintragText As String = row("ObjNummer") & "  -   " & row("ObjAnschrift") & " , " & row("ObjPLz") & " - " & row("ObjOrt")
                    SelObjNr.Items.Insert(anz, EintragText)
                End If
            Next

        Catch ex As Exception
            ProgrammName = "cyriRa, in AuswahlFüllen"
            err.VbStandardFehler(ex)
            Me.Close()
            Me.Dispose()
        End Try

    End Sub

    Private Sub TextSelect()

        Try
            'Alle Texte der ausgewählten Art selektieren (BkAbr, KoAbr, Mahnung...)
            Dim SelectString As String = "SELECT * FROM TexteSys WHERE TxtArt = '" & Replace(Trim(vartextArt), "'", "''") & "' AND TxtObjNr IS NOT NULL ORDER BY TxtObjNr ASC"
            TxtData = TXTCon.abfrageAusführen(SelectString)

            ' For a kind with no texts yet, a standard row with object number 0 is stored and the
            ' table is read again, so TxtData then holds the row as stored.
            If TxtData.Rows.Count = 0 Then

                'Das bedeutet, dass von dieser Art noch kein Text im Textestamm vorhanden ist, also initialisieren

                'Einen Standardtext initialisieren und anschließend die Daten selektieren

                Dim neueZeile As DataRow = TxtData.NewRow

                neueZeile("TxtArt") = Trim(vartextArt)
                neueZeile("TxtObjNr") = 0
                neueZeile("TxtText") = "Standardtext. Sie können diesen Text nach Belieben ändern."

                TxtData.Rows.Add(neueZeile)

                TXTCon.update()
                TxtData = TXTCon.abfrageAusführen(SelectString)

                Info.NotifyService.ShowBalloonTip(5000, "Standardtext initialisiert", "Es befindet sich kein Text für die ausgewählte Textart in der Datenbank. Es wurde ein Standardtext initialisiert. Sie können diesen Text nun bearbeiten.", ToolTipIcon.Info)

            End If


            ' After each reload the display starts at the first row, and the text box is bound
            ' again to the new table.
            DataPosition = 0
            'DatenSatz anzeigen
            txtText.DataBindings.Clear()
            txtText.DataBindings.Add("Text", TxtData, "TxtText")
        Catch ex As Exception
            ProgrammName = "cyriRa, in TextSelect"
            err.VbStandardFehler(ex)
            Me.Close()
            Me.Dispose()
        End Try

    End Sub

#Region "Navigation"

    Private Sub DatenSatzSuchen(ByVal objNr As String)

        Try

            ' Reads the field, because the local DataPosition declared below hides it; the search
            ' is skipped when the current row has no object number.
            If IsDBNull(TxtData.Rows(Me.DataPosition).Item("TxtObjNr")) Then Exit Sub

            'Objekt indentifizieren, falls der Name eingegeben wurde
            If InStr(objNr, " ") Then
                objNr = Mid(objNr, 1, InStr(objNr, " ") - 1)
            End If

            'Position des eingegebenen Datensatzes finden
            Dim dv As DataView = New DataView(TxtData)
            ' Because TextSelect queries in TxtObjNr order, the index Find returns in the sorted
            ' view is used as the row position in TxtData.
            dv.Sort = "TxtObjNr"

            ' This local hides the field, so the field is set explicitly after a match.
            Dim DataPosition As Integer = dv.Find(objNr)

            'Überprüfen, ob gefunden
            If DataPosition < 0 Then
                'Kein Datensatz mit dem Suchkriterum gefunden
                Info.NotifyService.ShowBalloonTip(5000, "Text nicht vorhanden", "Es wurde kein Text für das Objekt " & objNr & " gefunden. Möchten Sie einen Text für das Objekt bearbeiten, legen Sie bitte zuerst einen Text für das Objekt an.", ToolTipIcon.Info)
                ' If no text exists for the number, the box is set back to objNrAlt.
                SelObjNr.Text = objNrAlt
            Else
                'DatenSatz anzeigen
                Me.BindingContext(TxtData).Position = DataPosition
                Me.DataPosition = DataPosition
                DatenSatzÄndern()
            End If

            dv = Nothing

        Catch ex As Exception
            ProgrammName = "cyriRa, in DatensatzSuchen"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub DatenSatzÄndern()

        Try
            ' A text without an object number is still shown, but the user is told to fix or
            ' delete it, and the object box gets the focus.
            If Not IsDBNull(TxtData.Rows(DataPosition).Item("TxtObjNr")) Then
                SelObjNr.Text = TxtData.Rows(DataPosition).Item("TxtObjNr")

                'Die Kurzbezeichnung ist die wichtigste Info und muss daher unbedingt geladen werden können.
                lblKurzbezeichnung.Text = getObjBezeichnung(SelObjNr.Text)

                lblObjAnschrift.Text = getObjAnschrift(SelObjNr.Text)
            Else
                MsgBox("Es wurde ein Text gefunden, der keine Objekt-Nummern Zuordnung besitzt. " & vbCrLf &
                       "Der Text wird nun angezeigt. Bitte ändern Sie die Objekt-Nummer oder löschen Sie den Text.", MsgBoxStyle.Exclamation, "Objekt-Nummer Zuordnung")
                SelObjNr.Focus()
            End If
        Catch ex As Exception
            ProgrammName = "cyriRa, in DatenSatzÄndern"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' With Option Strict Off, the box text is converted to Integer on the call, so non-numeric
    ''' text throws inside the caller's Try. If no object matches, as for object 0, the result is
    ''' "STANDARD-TEXT". Each call replaces ObjData.
    ''' </summary>
    Private Function getObjBezeichnung(ByVal objNr As Integer) As String
        Try

            'Die Kurzbezeichnung ist die wichtigste Info und muss daher unbedingt geladen werden können.

            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & objNr)

            If ObjData.Rows.Count = 0 Then
                Return "STANDARD-TEXT"
            Else
                Return ObjData.Rows(0).Item("ObjBezeichnung")
            End If
        Catch ex As Exception
            ProgrammName = "cyriRa, in getObjBezeichnung()"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as getObjBezeichnung but returns the address, or "" when no object matches; it
    ''' also replaces ObjData.
    ''' </summary>
    Private Function getObjAnschrift(ByVal objNr As Integer) As String
        Try

            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & objNr)

            If ObjData.Rows.Count = 0 Then
                Return ""
            Else
                Return ObjData.Rows(0).Item("ObjAnschrift")
            End If

        Catch ex As Exception
            ProgrammName = "cyriRa, in getObjAnschrift()"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

#End Region

    'Ausserdem die Funktion zum Speichern

    Private Sub DatenSpeichern()

        Try

            ' The text is written into the row at DataPosition first; EndCurrentEdit then commits
            ' any pending binding edit. update then stores every pending change in TxtData, which
            ' includes rows added or deleted by tscmdNeu_Click and tscmdLoeschen_Click.
            TxtData.Rows(DataPosition).Item("TxtText") = txtText.Text
            Me.BindingContext(TxtData).EndCurrentEdit()

            TXTCon.update()

        Catch ex As Exception
            ProgrammName = "cyriRa, in DatenSpeichern"
            err.VbStandardFehler(ex)
        End Try

    End Sub

#Region "Toolstrip"

    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As EventArgs)

        ' Rows.Count is one past the last index; the currency manager limits the position to the
        ' last row, so with 5 rows the position becomes 4, and the field reads that value back.
        Me.BindingContext(TxtData).Position = TxtData.Rows.Count
        DataPosition = Me.BindingContext(TxtData).Position

        DatenSatzÄndern()

    End Sub

    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As EventArgs)

        Me.BindingContext(TxtData).Position = 0
        DataPosition = Me.BindingContext(TxtData).Position

        DatenSatzÄndern()

    End Sub

    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As EventArgs)

        ' On the first text, -1 is limited to 0, so reading the position back keeps DataPosition
        ' in range.
        Me.BindingContext(TxtData).Position -= 1
        DataPosition = Me.BindingContext(TxtData).Position

        DatenSatzÄndern()

    End Sub

    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As EventArgs)

        Me.BindingContext(TxtData).Position += 1
        DataPosition = Me.BindingContext(TxtData).Position

        DatenSatzÄndern()
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As EventArgs)

        DatenSpeichern()
    End Sub

    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As EventArgs)

        Try
            'Standardtext nicht löschen können
            If TxtData.Rows(DataPosition).Item("TxtObjNr") = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Löschen nicht möglich", "Der Standardtext kann nicht gelöscht werden.", ToolTipIcon.Error)
                Exit Sub
            End If

            If MsgBox("Wollen Sie den Text für das Objekt " & TxtData.Rows(DataPosition).Item("TxtObjNr") & " wirklich löschen?", MsgBoxStyle.YesNo, "Löschen bestätigen") = vbNo Then Exit Sub

            ' Delete only marks the row; DatenSpeichern then stores the deletion, and the labels
            ' and object list are rebuilt.
            TxtData.Rows(DataPosition).Delete()
            Me.BindingContext(TxtData).Position -= 1
            DataPosition = Me.BindingContext(TxtData).Position
            DatenSpeichern()
            DatenSatzÄndern()
            AuswahlFüllen()

            Info.NotifyService.ShowBalloonTip(5000, "Löschen erfolgreich", "Der Text wurde erfolgreich gelöscht.", ToolTipIcon.Info)

        Catch ex As Exception
            Info.NotifyService.ShowBalloonTip(5000, "Fehler beim Löschen", "Es ist ein Fehler beim Löschen des Textes aufgetreten.", ToolTipIcon.Info)
            ProgrammName = "cyriRa, in Me_Disposed"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)

        'neue Objektauswahl aufrufen
        Dim nummer As Integer

        Try
            'Neues Objekt anzeigen
            ObjAuswahl = New frmNeuTextObjListe

            ' The dialog returns the chosen object number through ausgewählteNummer, which is read
            ' before the dialog is disposed.
            ObjAuswahl.init(Info)
            ObjAuswahl.ShowDialog()
            nummer = ObjAuswahl.ausgewählteNummer
            ObjAuswahl.Dispose()

        Catch ex As Exception
            ProgrammName = "cyriRa, in cmdNeu_Click (Block #1)"
            err.VbStandardFehler(ex)
            Exit Sub
        End Try

        Try
            'Zuerst gucken, ob es im Textestamm bereits einen Datensatz für dieses Objekt gibt
            For Each row As DataRow In TxtData.Rows
                If row("TxtObjNr") = nummer Then
                    Info.NotifyService.ShowBalloonTip(5000, "Text bereits vorhanden", "Es ist bereits ein Text für das ausgewählte Objekt vorhanden. Der Text für dieses Objekt wird nun angezeigt.", ToolTipIcon.Info)
                    DatenSatzSuchen(nummer)
                    Exit Sub
                End If
            Next

            Dim neueZeile As DataRow = TxtData.NewRow

            neueZeile("TxtObjNr") = nummer
            neueZeile("TxtArt") = Trim(vartextArt)
            neueZeile("TxtText") = ""

            ' DatenSpeichern also copies the text box into the currently shown row before update
            ' stores that row and the new one together.
            TxtData.Rows.Add(neueZeile)

            DatenSpeichern()
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Der Text für das Objekt " & nummer & " wurde erfolgreich angelegt.", ToolTipIcon.Info)

            ' Reloading restores TxtObjNr order, so the new row gets a correct position for
            ' DatenSatzSuchen; the object list is then rebuilt to include it.
            TextSelect()
            AuswahlFüllen()

            DatenSatzSuchen(nummer)

        Catch ex As Exception
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Beim Anlegen des Textes ist ein Fehler aufgetreten.", ToolTipIcon.Info)
            ProgrammName = "cyriRa, in cmdNeu_Click (Block #2)"
            err.VbStandardFehler(ex)
        End Try

    End Sub

#End Region

    Private Sub SelObjNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelObjNr.SelectedIndexChanged
        ' The chosen entry's text is passed on, and DatenSatzSuchen takes its leading number.
        DatenSatzSuchen(SelObjNr.Text)
    End Sub
End Class
