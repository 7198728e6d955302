' Drives the view side of the document import form: choosing a mandant, turning object, unit and
' tenant numbers into a displayed address, and saving the file into the folder picked in the
' folder tree. Choosing a mandant stores its number in Info and rebuilds the folder tree, and
' DataSelects points three database connections at that mandant's database file. Addresses come
' either from the three number fields or from the path of the selected tree node, whose segments
' below the mandant's document folder are read as object, unit and tenant numbers. The shared
' curAdrNr and the Checked state of the HE menu item steer which address is shown, and the
' UnterbindeNavigation flag stops the number fields' change handler from reacting to its own
' edits.
Imports hvwDBCon
Imports quariRa.funktionen
Imports hvwAllgError.pub_ErrorFunctions
Imports GlobaleProperties.Info


Imports System.IO

Partial Public Class frmDokImport
    Inherits quariRa.hvwStandardForm

#Region "properties"


#End Region

    ''' <summary>
    ''' Switches the form to the mandant chosen in cmbMandAusw and shows that mandant's document
    ''' folder.
    ''' </summary>
    Private Sub ShowMandant()
        Try

            ' The mandant number is the text before the first space of the combo entry, so an
            ' entry like "3 Name" gives "3"; an entry without a space makes Substring throw, and
            ' the Catch below reports it.
            Dim strMand As String =
                cmbMandAusw.SelectedItem.Substring(0, cmbMandAusw.SelectedItem.IndexOf(" "))

            ' A non-numeric prefix leaves the current mandant untouched without any message.
            If Not IsNumeric(strMand) Then Exit Sub

            'Zum Mandonat geänderte Daten speichern
            If Not SetMandDb(CInt(strMand)) Then Exit Sub

            ' speichern um den dok ordner einzustellen
            Info.MandantNummer = CInt(strMand)
            ' Info.MandantNummer must be set before this call, because
            ' AdressLabelAnzeigeViaTvSelect later builds the mandant's root folder from that same
            ' number.
            ShowDokPfad(CInt(strMand))

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in ShowMandant"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads object, unit and tenant data for the mandant at position cmbIndex of lstMandNummern;
    ''' an index outside the list throws and is reported by the Catch.
    ''' </summary>
    Private Sub DataSelects(cmbIndex As Integer)
        Try
            If lstMandNummern.Count = 0 Then Exit Sub
            If IsNothing(lstMandNummern.Item(cmbIndex)) Then Exit Sub
            'data adaptation to new mandant

            ' String für die Manad increment erweitern
            If lstMandNummern.Item(cmbIndex) < 10 Then
                ' Mandant numbers below 10 get a leading zero so the file name always has two
                ' digits: mandant 3 gives hv03.mdb, mandant 12 gives hv12.mdb.
                Info.HvDbPfadMand = hvwdatPfad & "\" & "hv0" & lstMandNummern.Item(cmbIndex).ToString & ".mdb"
            Else
                Info.HvDbPfadMand = hvwdatPfad & "\" & "hv" & lstMandNummern.Item(cmbIndex).ToString & ".mdb"
            End If

            ' The document database and the general database hv00.mdb have fixed names in the same
            ' data folder, whatever mandant is chosen.
            Info.HvDbPfadDoc = hvwdatPfad & "\" & "hvwdok.mdb"
            Info.HvDbPfadAllg = hvwdatPfad & "\" & "hv00.mdb"
            ' setzen der DB-Pfad-Konstante

            ' hvwDBCon-Objekt Schließen
            OwnerConnection.schließen()
            ' The old connections are closed before being replaced, so the previous mandant's
            ' database is not left open under discarded objects.
            StockConnection.schließen()
            StockTakerConnection.schließen()

            OwnerConnection = New hvwDBConNET
            StockConnection = New hvwDBConNET
            StockTakerConnection = New hvwDBConNET

            ' Pfad übergeben
            OwnerConnection.pfad = Info.HvDbPfadMand
            ' All three connections read from the same mandant database; they differ only in the
            ' table each one queries.
            StockConnection.pfad = Info.HvDbPfadMand
            StockTakerConnection.pfad = Info.HvDbPfadMand

            ' Daten auslesen
            OoData = OwnerConnection.abfrageAusführen("SELECT * FROM ObjDaten ORDER BY ObjNummer")
            ' The sort orders match the key hierarchy, object then unit then tenant, so rows of
            ' one object and unit stay together.
            BeData = StockConnection.abfrageAusführen("SELECT * FROM BestandseinheitsDaten ORDER BY BeObjNr, BeBeNr")
            BnData = StockTakerConnection.abfrageAusführen("SELECT * FROM BestandnehmerDaten ORDER BY BnObjNr, BnBeNr, BnBnNr")
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in DataSelects"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' gibt die Adresse im gewähtlen Ansichtsmodus als Langbezeichnung aus
    ''' </summary>
    Private Function AdressLabelAnzeige(Optional bSetInpNrText As Boolean = False) As String
        ' Reads the three number fields and returns the most specific address they describe:
        ' tenant address if all three are filled, unit or owner address if object and unit are
        ' filled, object address if only the object is filled. It returns "" for a non-numeric
        ' object number and "Adresse nicht gefunden" when no address number is found;
        ' ObjBeBn_TextChanged compares against that exact text.
        Try
            ' lokale Variablen definieren 
            Dim strObjNr As String = String.Empty
            Dim strBeNr As String = String.Empty
            Dim strBnNr As String = String.Empty

            'aktuellen Text der Nummern holen
            If IsNumeric(inpObjNr.Text) = False Then Return ""
            strObjNr = inpObjNr.Text
            ' A non-numeric unit or tenant field counts as empty, which drops the lookup to the
            ' next less specific case instead of failing.
            If IsNumeric(_unitNumberInput.Text) = False Then
                strBeNr = ""
            Else
                strBeNr = _unitNumberInput.Text
            End If
            If IsNumeric(_tenantNumberInput.Text) = False Then
                strBnNr = ""
            Else
                strBnNr = _tenantNumberInput.Text
            End If
            ' wenn die gewünschten Nummern inkl. BnNr eingestellt ist, Bestandnehmer-Adresse holen 
            If strObjNr.Length > 0 And strBeNr.Length > 0 And strBnNr.Length > 0 Then

                If IsNumeric(strObjNr) = False Or IsNumeric(strBeNr) = False Or IsNumeric(strBnNr) = False Then Return ""

                ' nun ermittelte Nummern festhalten        
                curAdrNr = funktionen.getAdrNr(Info.HvDbPfadMand, strObjNr, strBeNr, strBnNr, -1)
                ' getAdrNr is called with -1 as its last argument, and a result of 0 or above is
                ' taken as a found address number, which is also kept in curAdrNr for later use.
                If curAdrNr >= 0 Then
                    If bSetInpNrText = True Then SetInpNummernText(strObjNr, strBeNr, strBnNr)

                    Dim strBnAdresse As String =
                            funktionen.getAdresse(curAdrNr, Info, False, False)
                    Return strBnAdresse
                Else
                    Return "Adresse nicht gefunden"
                End If

                ' wenn die gewünschten Nummern nur Objekt und BeNr eingestellt werden sollen, Bestandseinheits-Adressee holen
            ElseIf strObjNr.Length > 0 And strBeNr.Length > 0 Then

                If IsNumeric(strObjNr) = False Or IsNumeric(strBeNr) = False Then Return ""

                ' In the HE view the second field holds an owner number, so the address comes from
                ' the curAdrNr already stored rather than from a unit lookup; 0 or below counts as
                ' not found here.
                If tsmnuSwtichToHe.Checked = False Then

                    If bSetInpNrText = True Then SetInpNummernText(strObjNr, strBeNr, "")
                    ' curAdrNr is reset so that an address number from an earlier tenant lookup
                    ' does not stay attached to a unit or object address.
                    curAdrNr = -1

                    Dim strBeAdresse As String =
                        funktionen.getBeAdresse(Info, strObjNr, strBeNr, False, False)
                    Return strBeAdresse
                Else
                    If curAdrNr <= 0 Then
                        Return "Adresse nicht gefunden"
                    Else
                        If bSetInpNrText = True Then SetInpNummernText(strObjNr, strBeNr, strBnNr)

                        Dim strHeAdresse As String =
                                funktionen.getAdresse(curAdrNr, Info, False, False)
                        Return strHeAdresse
                    End If
                End If


                ' wenn die gewünschten Nummern nur Objekt eingestellt werden sollen, Objektadresse holen
            ElseIf strObjNr.Length > 0 Then

                If IsNumeric(strObjNr) = False Then Return ""

                If bSetInpNrText = True Then SetInpNummernText(strObjNr, "", "")
                curAdrNr = -1

                Dim strOBAdresse As String =
                        funktionen.getObjAdresse(Info, strObjNr, False, False)

                Return strOBAdresse
            Else
                Return ""
            End If

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in AdressLabelAnzeige"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary> Ermittelt die Adress-Nummern aus dem angegebenen Pfad.<para/>
    ''' gibt die Adresse im gewähtlen Ansichtsmodus als Langbezeichnung aus
    ''' </summary>
    Private Function AdressLabelAnzeigeViaTvSelect(pfad As String, Optional bSetInpNrText As Boolean = False) As String
        ' Does the same three-level address lookup as AdressLabelAnzeige, but takes the numbers
        ' from a folder path below the mandant's document folder instead of from the input fields;
        ' unlike that method, a path with only object and unit always yields the unit address,
        ' whatever the view mode.
        Try
            ' The mandant's root folder is the document path followed by the mandant number, and
            ' both strings are put into backslash form so the comparison and splitting below use
            ' one separator.
            Dim sPfad = Replace(funktionen.getDokPath() & Info.MandantNummer.ToString, Path.DirectorySeparatorChar, "\")
            pfad = Replace(pfad, Path.DirectorySeparatorChar, "\")
            If Trim(sPfad).Length = 0 Then
                Return ""
            End If
            ' A path outside the mandant's root folder has no numbers to read, so the method
            ' returns "".
            If InStr(pfad, sPfad) = 0 Then
                Return ""
            End If
            ' Example: root "D:\Dok\5" and node path "D:\Dok\5\12\3\" leave "\12\3\", and dropping
            ' the leading backslash on the next step gives "12\3\".
            sPfad = pfad.Replace(sPfad, "")
            If Trim(sPfad).Length = 0 Then
                Return ""
            End If
            sPfad = sPfad.Substring(1)
            If Trim(sPfad).Length = 0 Then
                Return ""
            End If

            ' lokale Variablen definieren 
            Dim strObjNr As String = String.Empty
            Dim strBeNr As String = String.Empty
            Dim strBnNr As String = String.Empty

            'aktuellen Text der Nummern holen
            For i = 0 To 2
                ' Each pass takes the text before the next backslash as the next number; for
                ' "12\3\" the first pass reads object 12 and leaves "3\", the second reads unit 3
                ' and leaves "", and the loop stops with no tenant number. This relies on every
                ' segment ending in a backslash, which tv1_AfterSelect guarantees by appending
                ' one.
                If i = 0 Then strObjNr = sPfad.Substring(0, sPfad.IndexOf("\"))
                If i = 1 Then strBeNr = sPfad.Substring(0, sPfad.IndexOf("\"))
                If i = 2 Then strBnNr = sPfad.Substring(0, sPfad.IndexOf("\"))
                ' With a third segment, as in "12\3\7\", the third pass reads tenant 7 before the
                ' loop ends.
                If (InStr(sPfad, "\") = 0) Then Exit For
                sPfad = sPfad.Substring(sPfad.IndexOf("\") + 1)
                If (InStr(sPfad, "\") = 0) Then Exit For
            Next

            ' wenn die gewünschten Nummern inkl. BnNr eingestellt ist, Bestandnehmer-Adresse holen 
            If strObjNr.Length > 0 And strBeNr.Length > 0 And strBnNr.Length > 0 Then

                ' Folder names are checked here, since a segment may be any folder name and not a
                ' number.
                If IsNumeric(strObjNr) = False Or IsNumeric(strBeNr) = False Or IsNumeric(strBnNr) = False Then Return ""

                ' nun ermittelte Nummern festhalten        
                curAdrNr = funktionen.getAdrNr(Info.HvDbPfadMand, strObjNr, strBeNr, strBnNr, -1)
                If curAdrNr >= 0 Then
                    If bSetInpNrText = True Then SetInpNummernText(strObjNr, strBeNr, strBnNr)

                    Dim strBnAdresse As String =
                            funktionen.getAdresse(curAdrNr, Info, False, False)
                    Return strBnAdresse
                Else
                    Return "Adresse nicht gefunden"
                End If

                ' wenn die gewünschten Nummern nur Objekt und BeNr eingestellt werden sollen, Bestandseinheits-Adressee holen
            ElseIf strObjNr.Length > 0 And strBeNr.Length > 0 Then

                If IsNumeric(strObjNr) = False Or IsNumeric(strBeNr) = False Then Return ""

                ' The numbers read from the path are written into the input fields only when the
                ' caller asks for it, as tv1_AfterSelect does.
                If bSetInpNrText = True Then SetInpNummernText(strObjNr, strBeNr, "")
                curAdrNr = -1

                Dim strBeAdresse As String =
                        funktionen.getBeAdresse(Info, strObjNr, strBeNr, False, False)
                Return strBeAdresse

                ' wenn die gewünschten Nummern nur Objekt eingestellt werden sollen, Objektadresse holen
            ElseIf strObjNr.Length > 0 Then

                If IsNumeric(strObjNr) = False Then Return ""

                If bSetInpNrText = True Then SetInpNummernText(strObjNr, "", "")
                curAdrNr = -1

                Dim strOBAdresse As String =
                        funktionen.getObjAdresse(Info, strObjNr, False, False)

                Return strOBAdresse
            Else
                Return ""
            End If

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in AdressLabelAnzeigeViaTvSelect"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Fields are written in order object, unit, tenant because ObjBeBn_TextChanged clears the
    ''' lower fields when a higher one changes; any other order would wipe values already set.
    ''' </summary>
    Private Sub SetInpNummernText(o As String, be As String, bn As String)
        inpObjNr.Text = o
        _unitNumberInput.Text = be
        _tenantNumberInput.Text = bn
    End Sub

    ''' <summary>
    ''' Keeps the three number fields consistent and updates the address label and navigation
    ''' whenever one of them changes.
    ''' </summary>
    Private Sub ObjBeBn_TextChanged(sender As Object, e As System.EventArgs) Handles inpObjNr.TextChanged, _unitNumberInput.TextChanged, _tenantNumberInput.TextChanged
        ' The flag is raised while this handler clears fields itself, so those nested TextChanged
        ' events return here at once instead of recursing.
        If UnterbindeNavigation = True Then Exit Sub

        ' Changing the object number clears unit and tenant, and changing the unit number clears
        ' the tenant, since lower numbers are only valid under the higher one.
        If sender.Name = inpObjNr.Name Then
            UnterbindeNavigation = True
            _unitNumberInput.Text = ""
            _tenantNumberInput.Text = ""
            UnterbindeNavigation = False
        ElseIf sender.Name = _unitNumberInput.Name Then
            UnterbindeNavigation = True
            _tenantNumberInput.Text = ""
            UnterbindeNavigation = False
        End If

        ' Without an object number there is nothing to look up, so the label keeps its old text.
        If Trim(inpObjNr.Text).Length = 0 Then Exit Sub

        lblBnName.Text = AdressLabelAnzeige()

        ' Navigation happens for any result other than the not-found text, including an empty
        ' result from non-numeric input.
        If Not lblBnName.Text.Equals("Adresse nicht gefunden") Then
            ' Wenn ein gültiger bestandnehmer gefunden wurde, anwählen
            NavigateTo(inpObjNr.Text, _unitNumberInput.Text, _tenantNumberInput.Text, False)
        End If
    End Sub

    ''' <summary>
    ''' F2 in a number field opens the matching selection help; in the HE view the unit field opens
    ''' the owner help instead.
    ''' </summary>
    Private Sub ObjBeBn_KeyDown(sender As Object, e As KeyEventArgs) Handles inpObjNr.KeyDown, _unitNumberInput.KeyDown, _tenantNumberInput.KeyDown
        If e.KeyCode = Keys.F2 Then
            If sender.Name = inpObjNr.Name Then
                ObjAuswahlHilfe()
            ElseIf sender.Name = _unitNumberInput.Name Then
                If tsmnuSwtichToHe.Checked = False Then 'BestandseinheitenModus
                    BeAuswahlHilfe()
                Else
                    HeAuswahlhilfe()
                End If
            Else
                BnAuswahlHilfe()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the selected folder node as the copy target, shows it in the status bar and fills the
    ''' number fields from its path.
    ''' </summary>
    Private Sub tv1_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles FolderTree.AfterSelect
        Try
            Dim tvSelectedNode = e.Node
            Dim ausgewählterPfad As String = e.Node.Tag
            ' A trailing backslash is needed so that AdressLabelAnzeigeViaTvSelect can cut off the
            ' last folder segment as a number.
            If Not ausgewählterPfad.EndsWith(Convert.ToString("\")) Then
                ausgewählterPfad = ausgewählterPfad & "\"
            End If
            ToolStripStatusLabel.Text = "Datei wird in folgenden Ordner kopiert : " &
                ausgewählterPfad

            ' When no address can be derived from the path, the stored address number is dropped
            ' so it cannot be applied to this folder.
            If AdressLabelAnzeigeViaTvSelect(ausgewählterPfad, True) = "" Then
                curAdrNr = -1
            End If

            If Not IsNothing(e.Node) Then
                FolderTree.ImageList = Me.TreeNodeImageList
                With e.Node
                    ' Image index 5 marks a node that cannot take files, either by that image or
                    ' by the message text in its tag; DokumenteSpeichern refuses any node whose
                    ' selected image is 5.
                    If InStr(tvSelectedNode.Tag, "kann nicht kopiert werden, da es ein Remote-Computer und kein Ordner ist!") <> 0 Or e.Node.ImageIndex = 5 Then
                        .SelectedImageIndex = 5
                    Else
                        .SelectedImageIndex = 2
                    End If
                End With
            End If

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in tv1_AfterSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdHomeFolder_Click(sender As Object, e As System.EventArgs) Handles cmdHomeFolder.Click
        ' The flag is cleared before ShowMandant runs, so its call to ShowDokPfad starts with it
        ' false.
        foundDokPath = False
        ShowMandant()
        If Not IsNothing(FolderTree.SelectedNode) Then
            FolderTree.SelectedNode.Expand()
        End If
        FolderTree.Focus()
    End Sub

    Private Sub cmdAddKeyword_Click(sender As Object, e As System.EventArgs) Handles cmdAddKeyword.Click
        NeuesKeywort()
    End Sub

    ''' <summary>
    ''' Asks for a new keyword, offering strVorschlag as the default, and adds it to KeyData unless
    ''' the name is blank or already present.
    ''' </summary>
    Private Sub NeuesKeywort(Optional strVorschlag As String = "")
        Try
            Dim strNeuesKeywort As String = InputBox("Bitte geben Sie einen Namen für das neue Schlüsselwort an: ",
                "neues Schlüsselwort anlegen",
                strVorschlag)

            If Trim(strNeuesKeywort).Length = 0 Then Exit Sub

            ' Single quotes are doubled because the name is placed inside a quoted
            ' DataTable.Select filter, where a lone quote would end the string.
            Dim rows() As DataRow = KeyData.Select("Keyword = '" & strNeuesKeywort.Replace("'", "''") & "'", "")

            If rows.Length > 0 Then
                MsgBox("Neuanlage fehlgeschlagen, da das eingegebene Schlüsselwort bereits vorhanden ist.",
                       MsgBoxStyle.Exclamation, "Abbruch")
                Exit Sub
            End If

            Dim newRow As DataRow = KeyData.NewRow

            newRow.Item("Keyword") = strNeuesKeywort

            KeyData.Rows.Add(newRow)

            ' Pending edits through the binding are committed first so that KeyCon.update writes
            ' the new row, and LoadKeywords then reloads the list.
            BindingContext(KeyData).EndCurrentEdit()
            KeyCon.update()
            Application.DoEvents()

            LoadKeywords()
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in NeuesKeywort"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As System.EventArgs)
        DokumenteSpeichern()
    End Sub

    Public Overrides Sub tscmdOK_Click(sender As Object, e As System.EventArgs)
        DokumenteSpeichern()
    End Sub

    Public Overrides Sub tscmdRefresh_Click(sender As Object, e As System.EventArgs)
        ShowDokPfad(Info.MandantNummer)
    End Sub

    ''' <summary>
    ''' Copies the import files into the folder of the selected tree node, creating the folder if
    ''' needed, reports the outcome and then ends the application.
    ''' </summary>
    Private Sub DokumenteSpeichern()

        Try
            Dim strKopierPfadHome As String = funktionen.getDokPath()

            Dim strMandNr As String = cmbMandAusw.SelectedItem.ToString.Substring(0, cmbMandAusw.SelectedItem.ToString.IndexOf(" "))
            strMandNr = Trim(strMandNr)

            If IsNothing(FolderTree.SelectedNode) Then Exit Sub
            If FolderTree.SelectedNode.SelectedImageIndex = 5 Then
                MsgBox(FolderTree.SelectedNode.Tag & vbCrLf & "Bitte wählen Sie einen Ordner aus und wiederholen Sie den Vorgang.", MsgBoxStyle.Exclamation, "Ungültiger Speicherpfad")
                Exit Sub
            End If
            ' The selected node's tag holds the full target folder and replaces the document root
            ' read above.
            strKopierPfadHome = FolderTree.SelectedNode.Tag

            If Not System.IO.Directory.Exists(strKopierPfadHome) Then
                ' Verzeichnis anlegen 
                Try
                    System.IO.Directory.CreateDirectory(strKopierPfadHome)
                Catch ex As Exception
                    ' When the folder cannot be created, BeendenDurchRechteProblem is called and
                    ' the method still goes on to the copy attempt.
                    BeendenDurchRechteProblem()
                    Exit Try
                End Try

            End If

            If Not KopiereDateienOrdner(strKopierPfadHome) Then
                MsgBox("Nicht erfolgreich")
            Else
                MsgBox("Datei wurde erfolgreich in folgendes Verzeichnis kopiert: " & vbNewLine & strKopierPfadHome, MsgBoxStyle.Information, "Kopiervorgang abgeschlossen")
            End If

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in DokumenteSpeichern"
            err.VbStandardFehler(ex)
        End Try
        ' The End statement after this line stops the whole application immediately, whether the
        ' copy succeeded, failed or raised an error.
        CloseBySaveOrCancel = True
        End
    End Sub

    ''' <summary>
    ''' Cancelling asks for confirmation, and a Yes ends the application with the End statement
    ''' without copying anything.
    ''' </summary>
    Public Overrides Sub tscmdAbbruch_Click(sender As Object, e As System.EventArgs)
        Dim meldeAntwort As MsgBoxResult = MsgBox("Wollen Sie wirklich beenden ohne die Datei in die Dokumentenverwaltung zu übernehmen?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Änderungen verwerfen?")

        If meldeAntwort = MsgBoxResult.No Then Exit Sub
        End
    End Sub

    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As System.EventArgs)
        BnAuswahlHilfe()
    End Sub

    ''' <summary>
    ''' Builds the view switch button with its three menu entries for unit, owner and
    ''' sub-administration view, then starts in the unit view.
    ''' </summary>
    Private Sub ErstelleDropDownButtonAnsicht()
        Try

            ' Be-Basis
            tsmnuSwtichToBe = New ToolStripMenuItem
            ' The menu items are assigned to the fields named in the Handles clauses below, so
            ' each new instance gets its Click handler attached through that assignment.
            tsmnuSwtichToBe.Checked = False
            tsmnuSwtichToBe.CheckState = CheckState.Unchecked

            tsmnuSwtichToBe.Name = "tsmnuSwtichToBe"
            tsmnuSwtichToBe.Text = "BE-Adressen"

            ' HE-Basis
            tsmnuSwtichToHe = New ToolStripMenuItem
            tsmnuSwtichToHe.Checked = False
            tsmnuSwtichToHe.CheckState = CheckState.Unchecked
            tsmnuSwtichToHe.Name = "tsmnuSwtichToHe"
            tsmnuSwtichToHe.Text = "HE-Adressen"

            'Sv-Basis
            tsmnuSwtichToSv = New ToolStripMenuItem
            tsmnuSwtichToSv.Checked = False
            tsmnuSwtichToSv.CheckState = CheckState.Unchecked
            tsmnuSwtichToSv.Name = "tsmnuSwtichToSv"
            tsmnuSwtichToSv.Text = "Subverwaltung"

            'ToolStripDropDownButton-Basis
            SwitchBeHeToolStripButton = New ToolStripDropDownButton
            SwitchBeHeToolStripButton.Name = "SwitchBeHeToolStripButton"
            SwitchBeHeToolStripButton.Image = My.Resources.users
            SwitchBeHeToolStripButton.AutoSize = True
            SwitchBeHeToolStripButton.ImageScaling = ToolStripItemImageScaling.None
            SwitchBeHeToolStripButton.DropDownItems.AddRange(New ToolStripItem() {tsmnuSwtichToBe, tsmnuSwtichToHe, tsmnuSwtichToSv})

            'Toolstrip Dropdown initial einstellen auf BE-Adresse anzeigen
            SwitchToBeAnsicht()
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in ErstelleDropDownButtonAnsicht"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the unit and tenant view: headers BeNr and BnNr, tenant field and tenant search
    ''' visible, and the units of the object loaded.
    ''' </summary>
    Private Sub SwitchToBeAnsicht()
        Try

            SwitchBeHeToolStripButton.Text = "BN Ansicht"
            SwitchBeHeToolStripButton.Image = My.Resources.users
            lblBeHeNrHeader.Text = "BeNr"


            lblBnNrHeader.Text = "BnNr"
            lblBnNrHeader.Visible = True
            _tenantNumberInput.Visible = True

            ' Exactly one menu item is checked at a time; tsmnuSwtichToHe.Checked is what
            ' AdressLabelAnzeige and ObjBeBn_KeyDown read to detect the HE view.
            tsmnuSwtichToBe.Checked = True
            tsmnuSwtichToHe.Checked = False
            tsmnuSwtichToSv.Checked = False

            inpBestandnehmer.Visible = True
            lblBestandnehmerSucheHeader.Visible = True

            lblUntermieterHeader.Text = "Bestandseinheit auswählen:"
            cmbBestandnehmer.Enabled = True
            cmbBestandnehmer.Visible = True

            cmbVermieterUndHEAdrNr.Visible = True
            lblVermieterUndHEAdrNrHeader.Visible = True
            cmbSubmieterUndHEObjekte.Visible = True

            LadeAlleBEsDesObjekts()

            lblAdrNrHeader.Visible = True
            inpVermieterUndHEAdrNr.Visible = True

            ' In each of the three views this is called last, after the lists for that view have
            ' been loaded.
            ErstelleObjHEAdrVermDictionary()

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in SwitchToBeAnsicht"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub tsmnuSwtichToBe_Click(sender As Object, e As EventArgs) Handles tsmnuSwtichToBe.Click
        SwitchToBeAnsicht()
    End Sub

    ''' <summary>
    ''' Sets up the owner view, in which the second number field holds an owner number and the
    ''' tenant field and tenant search are hidden.
    ''' </summary>
    Private Sub SwitchToHeAnsicht()
        Try

            SwitchBeHeToolStripButton.Text = "HE Ansicht"
            SwitchBeHeToolStripButton.Image = My.Resources.user_black_female
            lblBeHeNrHeader.Text = "HeNr"


            lblBnNrHeader.Visible = False
            _tenantNumberInput.Visible = False

            tsmnuSwtichToBe.Checked = False
            tsmnuSwtichToHe.Checked = True
            tsmnuSwtichToSv.Checked = False

            inpBestandnehmer.Visible = False
            lblBestandnehmerSucheHeader.Visible = False

            lblBestandnehmerHeader.Visible = False
            cmbBestandnehmer.Visible = False
            lblUntermieterHeader.Text = "Hauseigentümer auswählen:"

            cmbVermieterUndHEAdrNr.Visible = True
            lblVermieterUndHEAdrNrHeader.Visible = True
            cmbSubmieterUndHEObjekte.Visible = True
            ' The owner list is loaded for the whole mandant, not for one object as in the unit
            ' view.
            LadeAlleHEsDesMandanten()

            lblAdrNrHeader.Visible = True
            inpVermieterUndHEAdrNr.Visible = True

            ErstelleObjHEAdrVermDictionary()

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in SwitchToHeAnsicht"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub tsmnuSwtichToHe_Click(sender As Object, e As EventArgs) Handles tsmnuSwtichToHe.Click
        SwitchToHeAnsicht()
    End Sub

    'Sv
    Private Sub SwitchToSvAnsicht()
        ' Sets up the sub-administration view, reusing the unit field and showing the tenant field
        ' under the header SubBnNr, with the landlords of the mandant loaded.
        Try

            SwitchBeHeToolStripButton.Text = "Vermieter Ansicht"
            SwitchBeHeToolStripButton.Image = My.Resources.user_business
            lblBeHeNrHeader.Text = "BeNr"

            lblBnNrHeader.Text = "SubBnNr"
            lblBnNrHeader.Visible = True
            _tenantNumberInput.Visible = True

            tsmnuSwtichToBe.Checked = False
            tsmnuSwtichToHe.Checked = False
            tsmnuSwtichToSv.Checked = True

            inpBestandnehmer.Visible = False
            lblBestandnehmerSucheHeader.Visible = False

            lblBestandnehmerHeader.Visible = False
            cmbBestandnehmer.Visible = False

            lblUntermieterHeader.Text = "Untermieter auswählen:"

            cmbVermieterUndHEAdrNr.Visible = True
            lblVermieterUndHEAdrNrHeader.Visible = True
            cmbSubmieterUndHEObjekte.Visible = True
            LadeAlleVermieterDesMandanten()

            lblAdrNrHeader.Visible = True
            inpVermieterUndHEAdrNr.Visible = True

            ' Of the three views, only this one resets reloadedAfterViewSwitched.
            reloadedAfterViewSwitched = False

            ErstelleObjHEAdrVermDictionary()

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in SwitchToSvAnsicht"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub tsmnuSwtichToSv_Click(sender As Object, e As EventArgs) Handles tsmnuSwtichToSv.Click
        SwitchToSvAnsicht()
    End Sub

End Class
