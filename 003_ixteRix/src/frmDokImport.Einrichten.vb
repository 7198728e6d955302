' Imports the libraries this part of frmDokImport uses to copy the files and folders named on the
' command line into the client's document folder, record them in the document database and tag
' them with keywords. On load, the form checks the licence, then fills the client combo box, turns
' the command line into dictFileFolder, makes sure the document folders exist, adds toolbar
' buttons and reads the Dateiinfo, Keyword and KeywordZwischentabelle tables. Keywords typed into
' txtKeywords become ctrlKeyword chips in panelKeywords, and dictAddedKws mirrors those chips.
' During a copy, KopiereDatei calls AddDateiInfo for each file, and AddDateiInfo calls AddKeyWort,
' which links every keyword then in dictAddedKws to that file. Keywords must therefore be chosen
' before the copy runs.
Imports quariRa
Imports hvwAllgError
Imports GlobaleProperties.HvwProperties
Imports err = hvwAllgError.hvwAllgError
Imports funktionen = quariRa.hvwStandardFunktionen
Imports hvwDBCon
Imports hvwZwInfo
Imports System.IO
Imports hvwLiz
Imports RegReader
Imports hvwAuswahlhilfen

Partial Public Class frmDokImport
    Inherits hvwStandardForm

    ''' <summary>
    ''' Message sent with SendMessage at the end of FormularEinrichten to give the two combo boxes
    ''' their grey hint text.
    ''' </summary>
    Private Const CB_SETCUEBANNER As Integer = &H1703

    'wird gesetzt, wenn der jeweilige Pfad des Doks gefunden wird

    Private Function KopiereDateienOrdner(FullDokPath As String) As Boolean
        ' Copies each entry into FullDokPath under its last name segment. A False from
        ' KopiereDatei or KopiereOrdner only shows a message and the loop goes on, so True can
        ' come back even when a single copy failed. Only an exception while handling one entry
        ' stops the loop and returns False.
        Try
            For Each key As String In dictFileFolder.Keys
                Dim toCheckKey As String = key
                ' Takes the last path segment. Example: "C:\A\b.txt" becomes "b.txt". A key
                ' without a backslash or the system's separator makes Substring(0, -1) throw,
                ' which ends the whole loop through the catch below.
                toCheckKey = StrReverse(toCheckKey)
                toCheckKey = toCheckKey.Substring(0, toCheckKey.IndexOfAny({"\"c, Path.DirectorySeparatorChar}))
                toCheckKey = StrReverse(toCheckKey)
                Try
                    If dictFileFolder(key) = ImportTyp.File Then
                        ' KopiereDatei has no declared return type, so it returns Object, which
                        ' DirectCast unboxes to Boolean. Example: key "C:\A\b.txt" with
                        ' FullDokPath "D:\Dok\12" gives the target "D:\Dok\12\b.txt".
                        Dim res As Boolean = DirectCast(KopiereDatei(key, FullDokPath & "\" & toCheckKey), Boolean)
                        If res = False Then
                            'Fehlermeldung ausgeben
                            MsgBox(toCheckKey & " konnte nicht kopiert werden", vbCritical, "Fehler beim Kopieren einer Datei")
                        End If
                    Else
                        ' Folders take their last segment the same way, so "C:\A\Ordner" is copied
                        ' to FullDokPath\Ordner. A key ending in a backslash gives an empty
                        ' segment, and the folder's contents land directly in FullDokPath.
                        Dim lastFolder As String = StrReverse(key)
                        lastFolder = lastFolder.Substring(0, lastFolder.IndexOfAny({"\"c, Path.DirectorySeparatorChar}))
                        lastFolder = StrReverse(lastFolder)
                        Dim res As Boolean = KopiereOrdner(key, FullDokPath & "\" & lastFolder)
                        If res = False Then
                            'Fehlermeldung ausgeben
                            MsgBox(lastFolder & " konnte nicht kopiert werden", vbCritical, "Fehler beim Kopieren eines Ordners")
                        End If
                    End If
                Catch ex As Exception
                    ' Any exception for one entry is shown as a message and also skips all
                    ' remaining entries.
                    MsgBox(ex.Message)
                    Return False
                End Try

            Next


            Return True
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in KopiereDateienOrdner"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' If the target already exists, the My.Computer copy with dialogs lets the user decide about
    ''' overwriting. Cancelling raises no exception (DoNothing), so AddDateiInfo still runs and True
    ''' is returned. A new target is copied with File.Copy, which does not overwrite.
    ''' </summary>
    Private Function KopiereDatei(sourceFile As String, destinationFile As String)
        Try

            If File.Exists(destinationFile) Then
                My.Computer.FileSystem.CopyFile(sourceFile, destinationFile, FileIO.UIOption.AllDialogs, FileIO.UICancelOption.DoNothing)
            Else
                File.Copy(sourceFile, destinationFile)
            End If

            ' Reached only when the copy did not throw. A new file gets a Dateiinfo row; a file
            ' already registered only gets its keyword links added.
            AddDateiInfo(destinationFile)

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in KopiereDatei"
            err.VbStandardFehler(ex)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Mirrors sourcePath into destinationPath recursively and creates target folders as needed.
    ''' Each file goes through KopiereDatei, so each one is registered in Dateiinfo. The results of
    ''' nested calls are ignored: an error in a subfolder is reported there and the parent loop
    ''' continues. False is returned only when this level itself throws, for example when the source
    ''' cannot be listed.
    ''' </summary>
    Private Function KopiereOrdner(sourcePath As String, destinationPath As String) As Boolean

        Try
            Dim dirInfo As System.IO.DirectoryInfo = New DirectoryInfo(sourcePath)

            If Not Directory.Exists(destinationPath) Then
                Directory.CreateDirectory(destinationPath)
            End If

            Dim oItem As FileSystemInfo
            For Each oItem In dirInfo.GetFileSystemInfos
                Dim sDestinationItemPath As String =
                  System.IO.Path.Combine(destinationPath, oItem.Name)
                If TypeOf oItem Is FileInfo Then
                    KopiereDatei(oItem.FullName, sDestinationItemPath)
                Else
                    KopiereOrdner(CType(oItem, DirectoryInfo).FullName,
                               sDestinationItemPath)
                End If
            Next

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in KopiereOrdner"
            err.VbStandardFehler(ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Splits the target at its last backslash. Example: "D:\Dok\12\b.txt" reversed is
    ''' "txt.b\21\koD\:D", whose first backslash is at 5. The part from 5 on, reversed again, gives
    ''' FilePath "D:\Dok\12\" with the trailing backslash kept. The first 5 characters, reversed,
    ''' give FileName "b.txt". A name with no backslash makes Substring throw, and the catch reports
    ''' it.
    ''' </summary>
    Private Sub AddDateiInfo(destinationFileName As String)
        Try
            Dim FileName As String = destinationFileName
            FileName = StrReverse(FileName)
            Dim FilePath As String = FileName.Substring(FileName.IndexOf("\"))
            FilePath = StrReverse(FilePath)
            FileName = FileName.Substring(0, FileName.IndexOf("\"))
            FileName = StrReverse(FileName)

            ' Single quotes are doubled for the DataTable filter syntax. Path and name must both
            ' match exactly, including the trailing backslash of the path.
            Dim dr() As DataRow = DokData.Select("Dateipfad = '" & FilePath.Replace("'", "''") & "' AND DateiName = '" & FileName.Replace("'", "''") & "'", "")
            If dr.Length > 0 Then
                'Datei existiert bereits

                AddKeyWort(CInt(dr(0)("Dateinummer")))
                Return
            End If
            ' Dateinummer is not set here. AddKeyWort without an argument later takes the highest
            ' Dateinummer of the reloaded table as this file's number.
            Dim drDok As DataRow = DokData.NewRow

            drDok("Dateipfad") = FilePath
            drDok("DateiName") = FileName
            drDok("DateiAdrNr") = curAdrNr

            DokData.Rows.Add(drDok)

            ' Commits pending edits on the bound DokData before DocumentConnection.update is
            ' called.
            BindingContext(DokData).EndCurrentEdit()
            DocumentConnection.update()

            Application.DoEvents()
            ' Reloading makes the new row visible with its stored Dateinummer before AddKeyWort
            ' computes MAX(Dateinummer).
            DokData = DocumentConnection.abfrageAusführen("SELECT * FROM Dateiinfo ORDER BY Dateinummer")

            'am Ende KeywortZwischentabelle befüllen
            AddKeyWort()

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in AddDateiInfo"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' -1 means "the newest file". It is resolved once, in the first pass, because the assignment
    ''' replaces the -1. If dictAddedKws is empty, nothing is looked up or inserted. If DokData has
    ''' no rows, MAX yields DBNull, CInt throws, and the catch reports it.
    ''' </summary>
    Private Sub AddKeyWort(Optional Dateinummer As Integer = -1)
        Try

            'Füge in die Keywortzwischentabelle Dateinummer mit KeywortID ein
            'falls noch nicht verwendet
            For Each kwid As Integer In dictAddedKws.Keys
                If Dateinummer = -1 Then Dateinummer = CInt(DokData.Compute("MAX(Dateinummer)", ""))
                ' Pairs already present in KeyToDokData are skipped. KeyToDokData is read during
                ' form load and is not reloaded after these inserts.
                Dim dkw() As DataRow = KeyToDokData.Select("Dateinummer = " & Dateinummer &
                                                           " AND KeywordID = " & kwid, "")
                If dkw.Length > 0 Then
                    Continue For
                End If

                ' The INSERT names no columns, so the table's column order must be Dateinummer
                ' first and KeywordID second.
                KeyToDokCon.abfrageAusführen("INSERT INTO KeywordZwischentabelle " &
                                                 "VALUES(" & Dateinummer & ", " & kwid & ")")
            Next
            Application.DoEvents()


        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in AddKeyWort"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' A close that did not come from save or cancel goes through cmdCancel_Click first. If the
    ''' flag is still False afterwards, the close is cancelled and the connections stay open.
    ''' Otherwise all seven connections are closed.
    ''' </summary>
    Private Sub frmDokImport_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If CloseBySaveOrCancel = False Then
            cmdCancel_Click(Nothing, e)
            If CloseBySaveOrCancel = False Then
                e.Cancel = True
                Return
            End If
        End If
        Try

            MandantConnection.schließen()
            OwnerConnection.schließen()
            StockConnection.schließen()
            StockTakerConnection.schließen()
            DocumentConnection.schließen()
            KeyCon.schließen()
            KeyToDokCon.schließen()
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in frmDokImport_FormClosing"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The licence check runs before any other setup. If it fails, End stops the process, so
    ''' FormularEinrichten never runs. FormGeladen is set even when loading throws, so the form is
    ''' then treated as loaded.
    ''' </summary>
    Private Sub frmDokImport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            'sind nötig für Funktionen wie InputGrid

            Info = New hvwZwInfo.hvwZwInfo
            Lizenz = New hvwLiz.hvwLiz
            If Lizenz.LizenzfelderBefüllen(ZwInfo, Application.StartupPath) = False Then
                Me.Close()
                Me.Dispose()
                End
            End If
            FormularEinrichten()
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in FormLoad"
            err.VbStandardFehler(ex)
            FormGeladen = True
        End Try
    End Sub

    ''' <summary>
    ''' Load's steps behind the licence check.
    ''' </summary>
    Private Sub FormularEinrichten()
        Try
            ' Info must already have been created by Load. err is initialised with Info before any
            ' later step can report an error.
            Info.NotifyService = Notify

            err.DllName = "ixteRix"
            err.init(Info)

            'MaxLength der Input-Felder
            Me.inpObjNr.MaxWert = hvwProperties.MaxObjNrLength

            'Default = 1, für kleinere Bildschirmauflösung kleiner 
            'als 1 definieren
            Info.ScaleFaktor = 1

            ' Reads the data path from the current user's registry into hvwdatPfad.
            Dim hvwdatPfadPath As String = "HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\HVWDATPath"
            Dim hvwdatReader As New RegReader.RegReader
            hvwdatPfad = hvwdatReader.RegRead(hvwdatPfadPath)

            '######################################################
            '# Prüfen, welcher Mandant als Vorbelegung herangezogen wird
            '# ist nur bei mehreren Mandanten von Belang
            '######################################################
            Info.MandantNummer = Info.BeginnMandNr

            ' Zuerst Mandanten-Combobox füllen
            For iMand As Integer = Info.BeginnMandNr To Info.MaxMandanten
                ' Client numbers that SetMandDb rejects are skipped. A client whose AllgMandDaten
                ' table has no rows is not listed either, so a combo index need not equal the
                ' client number minus BeginnMandNr. Example entry: "3 / " followed by the MandName
                ' of the first row.
                If SetMandDb(iMand) = False Then Continue For

                ' Mandanten-/Kanzleiname aus DB des Mandanten nehmen
                MaData = MandantConnection.abfrageAusführen("SELECT * FROM AllgMandDaten")
                If MaData.Rows.Count > 0 Then
                    cmbMandAusw.Items.Add(iMand.ToString & " / " & MaData.Rows(0)("MandName").ToString)
                Else
                End If
            Next

            ' With no usable client the process ends at once.
            If cmbMandAusw.Items.Count = 0 Then End

            ' ErstelleDateiListe catches its own errors, so dictFileFolder can be Nothing or empty
            ' here. Both cases end the program with the same message.
            ErstelleDateiListe()
            If IsNothing(dictFileFolder) Then
                MsgBox("Fehler: Dateien bzw. Ordner konnten nicht ausgelesen werden. Programm wird beendet.", vbExclamation, "Abbruch")
                End
            End If
            If dictFileFolder.Count = 0 Then
                MsgBox("Fehler: Dateien bzw. Ordner konnten nicht ausgelesen werden. Programm wird beendet.", vbExclamation, "Abbruch")
                End
            End If

            '#####################################################################
            'DokPath verweist auf Kanzleidokumente
            'KanzleiDok-Pfad von Firmenstamm aus auslesen
            '#####################################################################
            dokPath = funktionen.getDokPath

            'Prüfen, ob letztes Zeichen ein Backslash ist
            If dokPath.EndsWith("\") Then
                ' A trailing backslash is removed so that dokPath always ends without a separator.
                dokPath = CStr(dokPath.Substring(0, dokPath.Length - 1))
            End If

            ' Prüfen, ob Dokumenten-Pfad existiert und ggf. anlegen
            If Not Directory.Exists(dokPath) Then
                Try
                    Directory.CreateDirectory(dokPath)
                Catch ex As Exception
                    ' BeendenDurchRechteProblem ends the process, so the code after it runs only
                    ' if the folder exists or was created.
                    BeendenDurchRechteProblem()
                End Try
            End If

            SetToolstrip("0,1,2,3,4,5,6,8,9,14,15,",
                         "0,1,2,3,4,5,6,8,9,14,15,")

            ' Both extra buttons copy the size of tscmdOK so they line up with the standard
            ' buttons. Their click handlers are wired here and nowhere else in this code.
            Dim bt As New ToolStripButton
            bt.Size = ToolBar.Items("tscmdOK").Size
            bt.Name = "tsGoToHome"
            bt.Image = Global.ixteRix.My.Resources.Resources.Home_New_28x28
            bt.ImageScaling = ToolStripItemImageScaling.None
            bt.Text = ""
            bt.ToolTipText = "zum Mandantenordner springen"
            AddHandler bt.Click, AddressOf cmdHomeFolder_Click
            ToolBar.Items.Add(bt)

            bt = New ToolStripButton
            bt.Size = ToolBar.Items("tscmdOK").Size
            bt.Name = "tsAddKeyword"
            bt.Image = Global.ixteRix.My.Resources.Resources.add_key_32x32
            bt.ImageScaling = ToolStripItemImageScaling.None
            bt.Text = ""
            bt.ToolTipText = "neues Keyword anlegen"
            AddHandler bt.Click, AddressOf cmdAddKeyword_Click
            ToolBar.Items.Add(bt)

            'DropDownButton setzen
            ErstelleDropDownButtonAnsicht()
            If SwitchBeHeToolStripButton IsNot Nothing Then
                tbAnsicht.Items.Add(SwitchBeHeToolStripButton)
            End If
            Dim tsm As Padding = ToolBar.Items("tsAuswahl").Margin
            ' Only the left margin of tsAuswahl is changed, to 35. The other sides keep their
            ' current values.
            ToolBar.Items("tsAuswahl").Margin = New Padding(35, tsm.Top, tsm.Right, tsm.Bottom)

            ToolBar.Items("tscmdRefresh").ToolTipText = "Aktualisiere Ordnerstruktur"
            MenuBar.Visible = False

            'Fenster- und Tooltip-Texte anpassen
            If System.Diagnostics.Debugger.IsAttached Then

            Else
                ' Under the debugger ErstelleDateiListe returns before lstAlleDateienOrdner is
                ' created, so the title is built only in normal runs. Example: three arguments
                ' give "Importiert werden: 3 Dateien und/oder Ordner".
                If lstAlleDateienOrdner.Count = 1 Then
                    Me.Text &= ": " & lstAlleDateienOrdner.Item(0)
                Else
                    Me.Text = "Importiert werden: " & lstAlleDateienOrdner.Count & " Dateien und/oder Ordner"
                End If
            End If

            ' Builds the folder tree for the first client number before the combo box selection
            ' and DataSelects run.
            ShowDokPfad(Info.BeginnMandNr)

            'cmbMandAusw_SelectedIndexChanged wird nur ausgelöst, 
            'wenn Index also um 1 hochgezählt wird, wenn ein Index gewählt
            'war
            cmbMandAusw.SelectedIndex = 0
            'Immer DataSelects aufrufen, auch wenn beim Index gleichgeblieben wurde
            'Ansonsten programminterner Aufruf von Setmanddb() 
            'im cmbMandAusw.SelectedIndexChanged tut nicht
            DataSelects(0)

            '***************************
            'DokumentenZwischentabelle auslesen

            DocumentConnection.pfad = Info.HvDbPfadDoc
            ' The document database path has to be set on the connection before the query, and the
            ' same applies to KeyToDokCon below.
            DokData = DocumentConnection.abfrageAusführen("SELECT * FROM Dateiinfo ORDER BY Dateinummer")

            '***************************
            'Keyword nachbefüllen
            LoadKeywords()

            '***************************
            'KeywordZwischentabelle auslesen
            KeyToDokCon.pfad = Info.HvDbPfadDoc
            ' This snapshot is what AddKeyWort checks for existing links.
            KeyToDokData = KeyToDokCon.abfrageAusführen("SELECT * FROM KeywordZwischentabelle ORDER BY Dateinummer, KeywordID")

            '#############################################################
            'TV ausklappen
            If BnData.Rows.Count > 0 Then
                ' Clearing first makes the next assignment a real change even if the field already
                ' held this object number.
                inpObjNr.Text = ""
                inpObjNr.Text = BnData.Rows(0)("BnObjNr").ToString
            End If

            ' SelectedNode is expanded only if ShowDokPfad left a node selected.
            If Not IsNothing(FolderTree.SelectedNode) Then
                FolderTree.SelectedNode.Expand()
            End If
            FolderTree.Focus()

            '###########################################################
            'Flag setzen, dass alles geladen wurde. Wird benötigt
            'bei OnSizeChanged --> solange Form nicht geladen ist, dort 
            'kein Code ausführen, der auf Form.Datagrid im geladenen Zustand 
            'rekuriert
            FormGeladen = True

            SendMessage(cmbSubmieterUndHEObjekte.Handle, CB_SETCUEBANNER, 0, "BEstandseinheit hier auswählen ...")

            SendMessage(cmbBestandnehmer.Handle, CB_SETCUEBANNER, 1,
            "BestandNehmer hier auswählen ...")
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in FormLoad"
            err.VbStandardFehler(ex)
            FormGeladen = True
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds dictKeywords (ID to text) and the autocomplete list from the Keyword table. Both
    ''' lists come from KeyData.Rows in the same order, so index i pairs each ID with its text. A
    ''' duplicate KeywordID makes Dictionary.Add throw and leaves dictKeywords partly filled.
    ''' </summary>
    Private Sub LoadKeywords()
        Try

            KeyCon.pfad = Info.HvDbPfadDoc
            KeyData = KeyCon.abfrageAusführen("SELECT * FROM Keyword ORDER BY KeywordID")

            dictKeywords.Clear()
            Dim lstKeywords As New List(Of String)
            lstKeywords = (From dr As DataRow In KeyData.Rows
                           Select kw = dr("Keyword").ToString).ToList
            Dim lstKeywordIDs As New List(Of String)
            lstKeywordIDs = (From dr As DataRow In KeyData.Rows
                             Select kwId = dr("KeywordID").ToString).ToList
            For i As Integer = 0 To lstKeywords.Count - 1
                dictKeywords.Add(CInt(lstKeywordIDs(i)), lstKeywords(i))
            Next

            autocKeywords.Clear()
            autocKeywords.AddRange(lstKeywords.ToArray)
            txtKeywords.AutoCompleteMode = AutoCompleteMode.Suggest
            txtKeywords.AutoCompleteSource = AutoCompleteSource.CustomSource
            txtKeywords.AutoCompleteCustomSource = autocKeywords
            ' With no keywords at all, the input box and its header are hidden.
            txtKeywords.Visible = KeyData.Rows.Count <> 0
            lblKeywordHeader.Visible = KeyData.Rows.Count <> 0
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in LoadKeywords"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Adds one chip at the end of panelKeywords and lays out all chips again. The chip's remove
    ''' button is wired to KeywordRemoved, which re-lays out the chips and rebuilds dictAddedKws
    ''' from the chips still in the panel.
    ''' </summary>
    Private Sub BuildKeywords(keyword As String)
        Try

            Dim ctrlKW As New ctrlKeyword
            ctrlKW.Name = "keywordNr" & (panelKeywords.Controls.Count + 1).ToString
            ctrlKW.lblKeyword.Text = keyword
            AddHandler ctrlKW.btnRemove.Click, AddressOf KeywordRemoved
            panelKeywords.Controls.Add(ctrlKW)
            PostionKeywords()

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in BuildKeywords"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Places the chips left to right with 5 px gaps and wraps to a new row when a chip would pass
    ''' the panel width. Controls that are not ctrlKeyword are neither moved nor sized.
    ''' </summary>
    Private Sub PostionKeywords()
        Try
            'topBorder für ersten keyword
            Dim topBorder As Integer = 5
            'LeftBorder
            Dim leftBorder As Integer = 1
            If panelKeywords.Controls.Count = 0 Then Return
            For i As Integer = 0 To panelKeywords.Controls.Count - 1
                If TypeOf (panelKeywords.Controls.Item(i)) IsNot ctrlKeyword Then Continue For
                Dim ctrlKW As ctrlKeyword = CType(panelKeywords.Controls.Item(i), ctrlKeyword)
                Dim sz As Size = TextRenderer.MeasureText(ctrlKW.lblKeyword.Text, ctrlKW.lblKeyword.Font)
                ' Width is the text width plus the button width plus 30, and the button sits at
                ' text width plus 30, so it ends exactly at the chip's right edge.
                ctrlKW.Width = sz.Width + 5 + ctrlKW.btnRemove.Width + 25
                ctrlKW.btnRemove.Left = sz.Width + 30

                ' Example: panel 300 wide, chips 120 wide. The first chip goes at left 1, the
                ' second at 126. For the third, 251 + 120 exceeds 300, so it wraps to left 1 and
                ' top 5 + height + 5. A chip wider than the panel still wraps, even when it is
                ' first in its row.
                If leftBorder + panelKeywords.Controls(i).Width > panelKeywords.Width Then
                    leftBorder = 1
                    topBorder += (panelKeywords.Controls.Item(i).Height + 5)
                Else
                End If
                panelKeywords.Controls(i).Top = topBorder
                panelKeywords.Controls(i).Left = leftBorder
                leftBorder += (panelKeywords.Controls.Item(i).Width + 5)
            Next

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in PositionKeywords"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub txtKeywords_KeyDown(sender As Object, e As KeyEventArgs) Handles txtKeywords.KeyDown
        Try

            ' Blank input is ignored for every key. Only Enter (key code 13) acts on the text.
            If Trim(txtKeywords.Text).Length = 0 Then Return
            If e.KeyCode = 13 Then
                'Eingabe Bestätigt
                Dim kws() As DataRow = KeyData.Select("Keyword = '" & txtKeywords.Text.Replace("'", "''") & "'", "")
                If kws.Length = 0 Then
                    If MsgBox("Eingegebenes Keywort '" & txtKeywords.Text & "' ist nicht vorhanden. " & vbCrLf &
                              "Um ein neues Schlüsselwort zu erstellen bestätigen Sie bitte mit 'JA'." & vbCrLf &
                              "Um abzubrechen klicken Sie auf 'NEIN'. ",
                              vbYesNo + vbQuestion, "Schlüsselwort nicht vorhanden") = MsgBoxResult.Yes Then
                        ' The second lookup finds the new keyword only if KeyData has been
                        ' refreshed by the time NeuesKeywort returns. Otherwise the creation is
                        ' reported as failed.
                        NeuesKeywort(txtKeywords.Text)
                        kws = KeyData.Select("Keyword = '" & txtKeywords.Text.Replace("'", "''") & "'", "")
                        If kws.Length = 0 Then
                            MsgBox("Erstellen des Schlüsselwort schlug fehl. Es wird abgebrochen....", MsgBoxStyle.Exclamation, "Abbruch")
                            Return
                        End If
                    Else
                        Return
                    End If
                End If
                Dim kwID As Integer = CInt(kws(0)("KeywordID"))

                ' A keyword can be added only once, so each chip has its own key in dictAddedKws.
                If dictAddedKws.ContainsKey(kwID) Then
                    'Keyword wurde bereits hinzugefügt
                    Return
                End If

                'Baue Keyword-Control
                BuildKeywords(txtKeywords.Text)

                'Ausfüllen Dictionary zum Suchen
                dictAddedKws.Add(kwID, txtKeywords.Text)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in txtKeywords_KeyDown"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on a chip's remove click.
    ''' </summary>
    Private Sub KeywordRemoved()
        PostionKeywords()
        CreateKwDict()

    End Sub
    ''' <summary>
    ''' dictAddedKws is replaced, not cleared, and rebuilt from the labels of the chips now in the
    ''' panel. Labels that no longer match a Keyword row are dropped.
    ''' </summary>
    Private Sub CreateKwDict()
        Try
            dictAddedKws = New Dictionary(Of Integer, String)

            For Each ctrlKW As ctrlKeyword In panelKeywords.Controls

                Dim kws() As DataRow = KeyData.Select("Keyword = '" & ctrlKW.lblKeyword.Text.Replace("'", "''") & "'", "")
                If kws.Length = 0 Then Continue For
                Dim kwID As Integer = CInt(kws(0)("KeywordID"))
                dictAddedKws.Add(kwID, ctrlKW.lblKeyword.Text)
            Next
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in CreateKwDict"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills dictFileFolder with each path to import. Under the debugger it holds a single fixed
    ''' file and returns before lstAlleDateienOrdner is created. Otherwise Command is split at
    ''' spaces outside double quotes, and the quotes are removed. Example: "C:\Mein Ordner" C:\a.txt
    ''' gives "C:\Mein Ordner" and "C:\a.txt".
    ''' </summary>
    Private Sub ErstelleDateiListe()
        Try
            If Diagnostics.Debugger.IsAttached = True Then
                Dim ptfall As String = "C:\Beispielfirma\HVWin10\_Lizenzen\hvwliz_1000_Muster.key"
                Dim ptfall2 As String = "C:\Beispielfirma\HVWin10\_Lizenzen"


                dictFileFolder = New Dictionary(Of String, ImportTyp)

                dictFileFolder.Add(ptfall, ImportTyp.File)

                Return
            End If

            'wird ausgeführt, wenn im Contextmenu HVW auf "kopiere nach" geklickt wurde
            lstAlleDateienOrdner = New List(Of String)

            Dim hasQuote As Boolean = False
            Dim tmpDatei As String = String.Empty
            For Each zeichen As Char In Command.ToCharArray
                ' Each double quote toggles hasQuote, so spaces between a pair of quotes stay part
                ' of the current path.
                If zeichen.Equals(Chr(34)) Then
                    'Anführungszeichen
                    hasQuote = Not hasQuote
                End If
                If zeichen.Equals(Chr(32)) And hasQuote = False Then
                    'Leerzeichen - Neuen Datei-String anfangen
                    tmpDatei = Trim(tmpDatei)
                    If tmpDatei.Length > 0 Then
                        ' InStr returns the position of the quote, and any position above 0 counts
                        ' as True.
                        If InStr(tmpDatei, Chr(34)) Then
                            tmpDatei = tmpDatei.Replace("""", "")
                        End If
                        lstAlleDateienOrdner.Add(tmpDatei)
                        tmpDatei = ""
                        Continue For
                    End If
                End If
                tmpDatei &= zeichen
            Next

            'damit auch der letzte String in die Liste aufgenommen wird
            tmpDatei = Trim(tmpDatei)
            If tmpDatei.Length > 0 Then
                If InStr(tmpDatei, Chr(34)) Then
                    tmpDatei = tmpDatei.Replace("""", "")
                End If
                lstAlleDateienOrdner.Add(tmpDatei)
                tmpDatei = ""
            End If

            lblDateienListe.Text = "Folgende Dateien werden kopiert:" & vbCrLf

            dictFileFolder = New Dictionary(Of String, ImportTyp)

            For Each d As String In lstAlleDateienOrdner

                ' Only paths that exist as directories become Folder. Everything else, including
                ' paths that do not exist, becomes File. The same path given twice makes
                ' Dictionary.Add throw, which leaves only the entries added before it.
                If Directory.Exists(d) = False Then
                    dictFileFolder.Add(d, ImportTyp.File)
                Else
                    dictFileFolder.Add(d, ImportTyp.Folder)
                End If

                lblDateienListe.Text &= d & vbCrLf
            Next

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in ErstelleDateiListe"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    Private Sub BeendenDurchRechteProblem()
        ' Shown when a document folder cannot be created during setup.
        MsgBox("Sie haben nicht genügend Rechte um in dem Ordner der Dokumentenverwaltung zu schreiben!" & vbCrLf &
                   "Bitte verständigen Sie Ihren Systembetreuer um Benutzerrechte für den Ordner der Dokumentenverwaltung (lt. Firmenstamm) zu erhalten." & vbCrLf &
                   "Programm wird beendet", vbExclamation,
                   "Benutzerrechte nicht ausreichend")

        'CloseBySaveOrCancel wird nur gesetzt, wenn Programm 
        'erfolgreich beendet oder über (beim Start verwendete)
        'Teile des Ausgabfunktion aufgerufen wird
        CloseBySaveOrCancel = True
        End
    End Sub

    ''' <summary>
    ''' getDokPath and mandNr are joined with no separator, so a path "D:\Dok\" and client 12 give
    ''' "D:\Dok\12". Without a trailing backslash in getDokPath, the client number is appended to
    ''' the last folder name instead. After the folder is ensured, LoadFolders builds the tree, and
    ''' GetChildren is called for each top-level node until foundDokPath becomes True.
    ''' </summary>
    Private Sub ShowDokPfad(ByVal mandNr As Integer)
        Try

            ' Pfade für Kanzleidokumente.
            ' Aktuell ohne Unterordner
            navigateDokPath = funktionen.getDokPath & mandNr.ToString

            'Prüfen, ob letztes Zeichen ein Backslash ist
            If navigateDokPath.EndsWith("\") Then
                navigateDokPath = CStr(navigateDokPath.Substring(0, navigateDokPath.Length - 1))
            End If

            'Prüfen, ob Pfad existiert und ggf. anlegen
            If Not Directory.Exists(navigateDokPath) Then
                Try
                    Directory.CreateDirectory(navigateDokPath)
                Catch ex As Exception
                    BeendenDurchRechteProblem()
                End Try
            End If

            'Alle Verzeichnisse als Nodes anlegen
            LoadFolders()

            'Verzeichnis suchen und Node mit Verzeichnisinhalt laden
            If Trim(navigateDokPath).Length > 0 Then
                If Directory.Exists(navigateDokPath) Then

                    ' The search stops at the first top-level node whose subtree sets
                    ' foundDokPath.
                    For Each node As TreeNode In Me.FolderTree.Nodes
                        GetChildren(node)
                        If foundDokPath = True Then
                            Exit For
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in ShowDokPfad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
