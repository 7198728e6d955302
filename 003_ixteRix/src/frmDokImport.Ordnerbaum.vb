' Builds and navigates the folder tree of the document import form, and handles the dialogs that
' pick an object, unit or tenant. LoadFolders fills the tree from the document root when it is a
' UNC path, from every ready local drive and from the network shares of other computers. LoadDir
' reads one directory level at a time, and the AfterExpand handler keeps it one level ahead of
' what the user opened. NavigateTo composes the target folder into navigateDokPath, creates it if
' needed, and then searches the loaded nodes through GetChildren and GetAllChildren, which report
' back through the form-level foundDokPath flag. The selection dialogs fill combo boxes and inputs
' before calling NavigateTo, and SetMandDb switches the mandant database connection.
Imports System.IO

Imports quariRa.CDBNull
Imports hvwAuswahlhilfen
Imports hvwAuswahlhilfen.CBeBn
Imports hvwAuswahlhilfen.CbnInfos
Imports hvwDBCon
Imports quariRa.funktionen
Imports hvwAuswahlhilfen.frmBase
Imports JetOleDb
Imports quariRa.RootClosing
Imports dataTableUtility
Imports quariRa.hvwFormate
Imports hvwZwInfo.hvwZwInfos
Imports hvwAllgError.err

Partial Public Class frmDokImport
    ' Klassenobjekte
    Inherits quariRa.hvwStandardForm

#Region "Variablendeklarationen"

#End Region

#Region "Subs und Funktionen"

    ''' <summary>
    ''' Rebuilds the whole tree from scratch, so any selection and any expanded state are lost;
    ''' NavigateTo calls it again when the target folder is new or was not found.
    ''' </summary>
    Private Sub LoadFolders()
        Try
            Me.FolderTree.Nodes.Clear()

            ' A UNC document root has no drive letter, so it gets its own top-level node, marked
            ' with image 3 so it can be told apart from the drive nodes.
            If dokPath.StartsWith("\\") Then
                LoadFolderTree(dokPath)
                If Me.FolderTree.Nodes.Count > 0 Then
                    Me.FolderTree.Nodes(0).ImageIndex = 3
                End If
            End If

            ' Drives that are not ready, such as an empty card reader, are skipped because reading
            ' their directories would fail.
            For Each d As DriveInfo In My.Computer.FileSystem.Drives
                If d.IsReady Then
                    LoadFolderTree(d.Name)
                End If

            Next

            Dim previousENode As TreeNode = Nothing

            Dim previousPath As Object = Nothing

            ' Clearing the cached share table before the call makes GetEnunNet enumerate the
            ' network again instead of reusing the results of an earlier load.
            GetNetShares.dtNetShares = Nothing
            Dim dtO As DataTable
            dtO = GetNetShares.GetEnunNet(previousPath, 3, "")

            Debug.Print(GetNetShares.countGetEnumNetCalls.ToString())

            If IsNothing(dtO) Then Exit Sub
            If dtO.Rows.Count = 0 Then Exit Sub

            Try
                dtO.Select("", "SharePCName, ShareDirName")
            Catch ex As Exception
                Debug.Print(ex.Message)
            End Try

            Dim SharePCNameNr As String = ""

            ' Rows are grouped by computer: a new top-level node is created each time SharePCName
            ' differs from the last non-local row, and the shares that follow are hung under it.
            ' Shares of this machine are skipped because they are already reachable through the
            ' drives.
            For k = 0 To dtO.Rows.Count - 1

                If dtO.Rows(k).Item("SharePCName").ToString.ToUpper.StartsWith("\\" + My.Computer.Name.ToUpper) Then
                    Continue For
                Else
                    If Not SharePCNameNr = dtO.Rows(k).Item("SharePCName").ToString Then
                        SharePCNameNr = dtO.Rows(k).Item("SharePCName").ToString
                        ' Replace removes every double backslash, so "\\SERVER1" becomes the node
                        ' text "SERVER1".
                        Dim pcnodename As String = Replace(SharePCNameNr, "\\", "")
                        previousENode = FolderTree.Nodes.Add(pcnodename)
                        ' The computer node's Tag holds a message instead of a path, so it can
                        ' never match a folder path in GetAllChildren.
                        previousENode.Tag = "Nach: " + SharePCNameNr + "kann nicht kopiert werden, da es ein Remote-Computer und kein Ordner ist!"
                        previousENode.ImageIndex = 4
                    End If
                End If
                ' Guards against a share row being processed before any computer node exists.
                If Not IsNothing(previousENode) Then
                    LoadFolderTree(dtO.Rows(k).Item("ShareDirName").ToString, previousENode)
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in LoadFolders"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Walks the loaded subtree of parentNode and returns the shared foundDokPath flag. The
    ''' collected names list is discarded, so the result depends only on that flag, which NavigateTo
    ''' resets before each search.
    ''' </summary>
    Private Function GetChildren(ByVal parentNode As TreeNode) As Boolean
        Try
            Dim nodes As New List(Of String)
            GetAllChildren(parentNode, nodes)
            If foundDokPath = True Then
                Return True
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in GetChildren"
            err.VbStandardFehler(ex)
            Return False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Performs a depth-first search over nodes that are already loaded; unexpanded folders are not
    ''' searched. Exit Sub leaves only the current recursion level, so callers keep iterating their
    ''' siblings, but the flag stays True.
    ''' </summary>
    Private Sub GetAllChildren(ByVal parentNode As TreeNode, ByVal nodes As List(Of String))
        Try

            For Each child As TreeNode In parentNode.Nodes

                ' On Windows the separator is already a backslash, so the Replace leaves the path
                ' unchanged, and Tag is compared as a full path string.
                If child.Tag = Replace(navigateDokPath, "\", Path.DirectorySeparatorChar) Then
                    Me.FolderTree.SelectedNode = child
                    foundDokPath = True
                    Exit Sub
                End If
                ' A node whose path equals the document root gets the same image 3 as the UNC root
                ' node.
                If child.Tag = Replace(dokPath, "\", Path.DirectorySeparatorChar) And Not child.ImageIndex = 3 Then
                    child.ImageIndex = 3
                End If
                nodes.Add(child.Text)
                GetAllChildren(child, nodes)
            Next

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in GetAllChildren"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Adds one share folder under a computer node. There is no Try here, so an exception from
    ''' Directory.Exists or LoadDir is reported by the catch in LoadFolders. Reassigning the ByVal
    ''' baseNode changes only the local reference.
    ''' </summary>
    Private Sub LoadFolderTree(ByVal path As String, ByVal baseNode As TreeNode)
        If Directory.Exists(path) Then
            baseNode = baseNode.Nodes.Add(My.Computer.FileSystem.GetName(path))
            baseNode.Tag = path

            LoadDir(path, baseNode)
        End If
    End Sub


    Private Sub LoadFolderTree(ByVal path As String)
        Try
            If Directory.Exists(path) Then
                Dim di As System.IO.DriveInfo

                Dim driveonly As String = path

                Dim rootNode As TreeNode

                Dim driveletter As String

                ' Anything longer than a drive root, for example a UNC root "\\srv\dok", is named
                ' by its last segment, here "dok".
                If path.Length > 3 Then
                    rootNode = Me.FolderTree.Nodes.Add(My.Computer.FileSystem.GetName(path))
                Else
                    di = My.Computer.FileSystem.GetDriveInfo(path)
                    driveletter = di.VolumeLabel

                    ' A drive root such as "D:\" with the volume label "Data" becomes "Data (D:)";
                    ' a path that is not three characters long is shown as is.
                    If Len(driveonly) = 3 Then
                        driveonly = Mid(driveonly, 1, 2)
                    End If

                    rootNode = Me.FolderTree.Nodes.Add(driveletter + " (" + driveonly + ")")
                End If

                ' Each folder node stores its full path in Tag; LoadDir, AfterExpand and
                ' GetAllChildren all depend on this.
                rootNode.Tag = path

                LoadDir(path, rootNode)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in LoadFolderTree"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub LoadDir(ByVal DirPath As String, ByVal Node As TreeNode)
        Try
            Dim SubDir As String
            Dim pos As Integer
            Dim item As String

            ' Loading only into an empty node stops repeated expand events from adding the same
            ' subfolders twice.
            If Node.Nodes.Count = 0 Then
                Dim subDirs As Object = Nothing
                Try
                    subDirs = My.Computer.FileSystem.GetDirectories(DirPath)
                Catch ex As Exception
                    Dim msg As String
                    msg = ex.Message
                    If InStr(msg, "Zugriff auf den Pfad") < 0 Then
                        err.ProgrammName = "frmDokImport, in LoadDir (innerLoop)"
                        err.VbStandardFehler(ex)
                    End If
                End Try
                ' If the directory could not be read, the node gets image 5 and stays empty, so a
                ' later expand tries again.
                If subDirs Is Nothing Then Node.ImageIndex = 5 : Exit Sub

                For Each SubDir In subDirs
                    Try

                        If SubDir Is Nothing Then
                            MsgBox(DirPath)
                        Else

                            ' The folder name is the text after the last separator, so "D:\Dok\12"
                            ' gives "12".
                            pos = SubDir.LastIndexOf(Path.DirectorySeparatorChar)

                            item = SubDir.Substring(pos + 1, SubDir.Length - pos - 1)

                            ' Filtered folders get no node; only allowed ones become children,
                            ' with their full path in Tag and image 0.
                            If fncAddThisDir(item) = True Then
                                Node.Nodes.Add(item)
                                Node.LastNode.Tag = SubDir
                                Node.LastNode.ImageIndex = 0
                            End If

                            ' InStr returns a position, which is treated as True when it is
                            ' non-zero. Folders whose path is contained in navigateDokPath are
                            ' loaded right away, so the target becomes reachable for
                            ' GetAllChildren without any user expand. For the target "D:\Dok\1\5",
                            ' both "D:\Dok\1" and its sibling "D:\Dok\10" contain-match, so both
                            ' are loaded.
                            If InStr(Replace(navigateDokPath, "\", Path.DirectorySeparatorChar), SubDir) Then
                                LoadDir(Node.LastNode.Tag, Node.LastNode)
                            End If

                        End If


                    Catch ex As Exception
                        ' Access-denied errors, detected by the German message text, skip only the
                        ' affected folder; every other error is reported and the loop continues.
                        If InStr(ex.Message, "Zugriff auf den Pfad") > 0 Then
                            Continue For
                        Else
                            err.ProgrammName = "frmDokImport, in LoadDir (innerLoop)"
                            err.VbStandardFehler(ex)
                        End If

                    End Try
                Next
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in LoadDir"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether a folder name is shown. The comparison is case-insensitive, the empty name
    ''' is rejected, and the listed system, recycle and vendor folders are hidden; everything else
    ''' is accepted.
    ''' </summary>
    Private Function fncAddThisDir(ByVal dirname As String) As Boolean
        Try

            ' Any name beginning with "program", for example "Program Files", is reduced to
            ' "Program" before the lookup.
            If Mid(LCase(dirname), 1, 7) = "program" Then
                dirname = "Program"
            End If

            Select Case LCase(dirname)
                Case ""
                    Return False
                Case "$avg"
                    Return False
                Case "$recycle.bin"
                    Return False
                Case "documents and settings"
                    Return False
                Case "windows"
                    Return False
                Case "system volume information"
                    Return False
                Case "config.msi"
                    Return False
                Case "boot"
                    Return False
                Case "msocache"
                    Return False
                Case "perflogs"
                    Return False
                Case "hp"
                    Return False
                Case "recovery"
                    Return False
                Case "swsetup"
                    Return False
                Case "recycler"
                    Return False
                Case ".wd_tv"
                    Return False
                Case Else
                    Return True
            End Select
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in fncAddThisDir"
            err.VbStandardFehler(ex)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' When a node expands, its children are filled as well, so that they show an expand marker if
    ''' they have subfolders. Each child's Tag is passed as the path.
    ''' </summary>
    Private Sub tv1_AfterExpand(sender As Object, e As TreeViewEventArgs) Handles FolderTree.AfterExpand
        For Each node As TreeNode In e.Node.Nodes
            LoadDir(node.Tag, node)
        Next

    End Sub

    ''' <summary>
    ''' Shows the object picker modally. A positive number is written to the input and selected in
    ''' the object combo, which then triggers the follow-up selection logic.
    ''' </summary>
    Private Sub ObjAuswahlHilfe()
        Try


            OoAusw = New frmObjekte


            OoAusw.init(Info, True, 0, 0)
            OoAusw.ShowDialog()
            If OoAusw.ausgewählteNummer > 0 Then
                inpObjNr.Text = OoAusw.ausgewählteNummer.ToString
                Dim posObjLst As Integer = GetObjektInComboBox(Me.cmbVermieterUndHEAdrNr, OoAusw.ausgewählteNummer)
                If posObjLst < 0 Then
                    Exit Sub
                Else
                    Me.cmbVermieterUndHEAdrNr.SelectedIndex = posObjLst
                    ObjOderHeAdrOderVermieterWurdeAusgewählt()
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in ObjAuswahlhilfe"
            err.VbStandardFehler(ex)
        Finally
            If Not IsNothing(OoAusw) Then
                OoAusw.Dispose()
                OoAusw = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Finds the combo entry whose text starts with the given number followed by a space, for
    ''' example "12 Hauptstr." for 12, and returns its index or -1. Each item needs a space; without
    ''' one, Substring throws and the catch reports the error and returns -1. Entries whose leading
    ''' text is not numeric are skipped.
    ''' </summary>
    Private Function GetObjektInComboBox(ByVal objCombo As ComboBox, ByVal ausgewObjNr As Integer) As Integer
        Try
            Dim found As Boolean = False
            For CBI = 0 To objCombo.Items.Count - 1
                Dim tmpObjJr As String = objCombo.Items(CBI).ToString
                tmpObjJr = tmpObjJr.Substring(0, tmpObjJr.IndexOf(" "))
                If Not IsNumeric(tmpObjJr) Then Continue For
                If CInt(tmpObjJr) = ausgewObjNr Then
                    Return CBI
                End If
            Next

            Return -1
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in GetObjektInComboBox"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Handles a unit selection. The object combo is set and the units are loaded first, then the
    ''' unit combo is set and the tenants are loaded, because the second lookup needs the list that
    ''' the first step fills.
    ''' </summary>
    Private Sub BeAuswahlHilfe()
        Try


            BeBnAusw = New frmBeBn
            BeBnAusw.init(Info, True, 0, 0)
            BeBnAusw.ShowDialog()
            If BeBnAusw.ausgewählteObjNummer > 0 Then
                ' UnterbindeNavigation stays True while the inputs are rewritten and is cleared
                ' just before the explicit NavigateTo to the object and unit folder.
                UnterbindeNavigation = True
                Me.inpObjNr.Text = BeBnAusw.ausgewählteObjNummer.ToString
                Me._unitNumberInput.Text = BeBnAusw.ausgewählteBeNummer.ToString
                Me._tenantNumberInput.Text = ""
                Me.inpVermieterUndHEAdrNr.Text = ""
                Me.inpSubmieterUndHEObjekte.Text = ""
                Me.inpBestandnehmer.Text = ""
                Dim posObjLst As Integer = GetObjektInComboBox(Me.cmbVermieterUndHEAdrNr, BeBnAusw.ausgewählteObjNummer)
                If posObjLst < 0 Then
                    Exit Sub
                Else
                    Me.cmbVermieterUndHEAdrNr.SelectedIndex = posObjLst
                    Me.BestandsEinheitenLaden(BeBnAusw.ausgewählteObjNummer)
                End If

                Dim posBeLst As Integer = GetObjektInComboBox(Me.cmbSubmieterUndHEObjekte, BeBnAusw.ausgewählteBeNummer)
                If posBeLst < 0 Then
                    Exit Sub
                Else
                    Me.cmbSubmieterUndHEObjekte.SelectedIndex = posBeLst
                    Me.BestandsNehmerLaden(BeBnAusw.ausgewählteObjNummer, BeBnAusw.ausgewählteBeNummer)
                End If
                UnterbindeNavigation = False ' der Mandant muss nicht mehr gewechselt werden.
                Me.NavigateTo(BeBnAusw.ausgewählteObjNummer, BeBnAusw.ausgewählteBeNummer, "")
                Me.lblBnName.Text = AdressLabelAnzeige(False)

            End If

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in BeAuswahlhlfe"
            err.VbStandardFehler(ex)
        Finally
            If Not IsNothing(BeBnAusw) Then
                BeBnAusw.Dispose()
                BeBnAusw = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles a tenant selection like BeAuswahlHilfe, and additionally resolves the address number
    ''' and shows the tenant.
    ''' </summary>
    Private Sub BnAuswahlHilfe()
        Dim BnAusw As frmBeBn = New frmBeBn

        Try
            BnAusw.init(Info, True, 0, 0)
            BnAusw.ShowDialog()

            If BnAusw.ausgewählteObjNummer > 0 Then
                UnterbindeNavigation = True
                Dim posObjLst As Integer = GetObjektInComboBox(Me.cmbVermieterUndHEAdrNr, BnAusw.ausgewählteObjNummer)
                If posObjLst < 0 Then
                    Exit Sub
                Else
                    Me.cmbVermieterUndHEAdrNr.SelectedIndex = posObjLst
                    Me.BestandsEinheitenLaden(BnAusw.ausgewählteObjNummer)
                End If

                Dim posBeLst As Integer = GetObjektInComboBox(Me.cmbSubmieterUndHEObjekte, BnAusw.ausgewählteBeNummer)
                If posBeLst < 0 Then
                    Exit Sub
                Else
                    Me.cmbSubmieterUndHEObjekte.SelectedIndex = posBeLst
                    Me.BestandsNehmerLaden(BnAusw.ausgewählteObjNummer, BnAusw.ausgewählteBeNummer)
                End If
                Dim selBnNr As Integer = funktionen.getAdrNr(Info.HvDbPfadMand, BnAusw.ausgewählteObjNummer, BnAusw.ausgewählteBeNummer, BnAusw.ausgewählteBnNummer, -1)

                Me.BestandNehmerAnzeigen(selBnNr, BnAusw.ausgewählteObjNummer, BnAusw.ausgewählteBeNummer, BnAusw.ausgewählteBnNummer)
                ' This path is built without checking for a trailing separator, unlike NavigateTo.
                ' NavigateTo is called only when the folder does not exist yet, and it creates the
                ' folder there.
                Dim dokpfad As String = funktionen.getDokPath() + Me.Info.MandantNummer.ToString + "\" + BnAusw.ausgewählteObjNummer.ToString + "\" + BnAusw.ausgewählteBeNummer.ToString + "\" + BnAusw.ausgewählteBnNummer.ToString
                If Directory.Exists(dokpfad) = False Then
                    NavigateTo(BnAusw.ausgewählteObjNummer.ToString, BnAusw.ausgewählteBeNummer.ToString, BnAusw.ausgewählteBnNummer.ToString)
                Else
                    UnterbindeNavigation = False ' der Mandant muss nicht mehr gewechselt werden.
                End If

                Me.inpObjNr.Text = BnAusw.ausgewählteObjNummer.ToString
                Me._unitNumberInput.Text = BnAusw.ausgewählteBeNummer.ToString
                Me._tenantNumberInput.Text = BnAusw.ausgewählteBnNummer.ToString
                If Trim(Me.inpObjNr.Text).Length > 0 Then
                    lblBnName.Text = AdressLabelAnzeige(False)

                Else
                    Exit Sub
                End If
                UnterbindeNavigation = False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in BnAuswahlHilfe"
            err.VbStandardFehler(ex)
        Finally
            If Not IsNothing(BnAusw) Then
                BnAusw.Dispose()
                BnAusw = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Composes navigateDokPath as root\mandant\o[\be[\bn]], or root\mandant\o\HE\be when heEbene
    ''' is set. For example, with root "D:\Dok", mandant 2, o "15", be "3" and bn "", the result is
    ''' "D:\Dok\2\15\3". If bn is given without be, only the object level is used.
    ''' </summary>
    Private Sub NavigateTo(ByVal o As String, ByVal be As String, ByVal bn As String, Optional heEbene As Boolean = False)
        Try
            ' The flag is reset first, because GetChildren and GetAllChildren only ever set it to
            ' True.
            foundDokPath = False

            If o.Length = 0 Then
                Exit Sub
            End If

            navigateDokPath = funktionen.getDokPath()
            If Not navigateDokPath.EndsWith("\") Then
                navigateDokPath += "\"
            End If

            If o.Length > 0 And be.Length > 0 And bn.Length > 0 Then
                navigateDokPath += Info.MandantNummer.ToString + "\" + o + "\" + be + "\" + bn
            ElseIf o.Length > 0 And be.Length > 0 Then
                If heEbene = False Then
                    navigateDokPath += Info.MandantNummer.ToString + "\" + o + "\" + be
                Else
                    navigateDokPath += Info.MandantNummer.ToString + "\" + o + "\HE\" + be
                End If
            ElseIf o.Length > 0 Then ' mandanten
                navigateDokPath += Info.MandantNummer.ToString + "\" + o
            End If

            If Not Directory.Exists(navigateDokPath) Then
                Try
                    ' A newly created folder is not yet in the tree, so the tree is reloaded. A
                    ' failure here is treated as a permissions problem and handed to
                    ' BeendenDurchRechteProblem.
                    Directory.CreateDirectory(navigateDokPath)
                    LoadFolders()

                Catch ex As Exception
                    BeendenDurchRechteProblem()
                End Try
            End If

            If Trim(navigateDokPath).Length > 0 Then
                If Directory.Exists(navigateDokPath) Then
                    For Each one As TreeNode In Me.FolderTree.Nodes
                        GetChildren(one)
                        If foundDokPath = True Then Exit For
                    Next
                    ' The first search uses the current tree. If the node is not there, the tree
                    ' is rebuilt once, which also loads the target branch eagerly through LoadDir,
                    ' and the search is repeated.
                    If foundDokPath = False Then
                        LoadFolders()
                        For Each one As TreeNode In Me.FolderTree.Nodes
                            GetChildren(one)
                            If foundDokPath = True Then Exit For
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in NavigateTo"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Maps a mandant number to its database file, zero-padding below 10: 7 gives "hv07.mdb" and 12
    ''' gives "hv12.mdb". If the file is missing, it returns False and leaves the current connection
    ''' untouched.
    ''' </summary>
    Private Function SetMandDb(ByVal MandNr As Integer) As Boolean
        Try

            If MandNr < 10 Then
                If Not File.Exists(hvwdatPfad + "\hv0" + MandNr.ToString + ".mdb") Then
                    Return False
                End If
                Info.HvDbPfadMand = hvwdatPfad + "\hv0" + MandNr.ToString + ".mdb"
            Else
                If Not File.Exists(hvwdatPfad + "\hv" + MandNr.ToString + ".mdb") Then
                    Return False
                End If
                Info.HvDbPfadMand = hvwdatPfad + "\hv" + MandNr.ToString + ".mdb"
            End If
            ' The old connection is closed before it is replaced, and each successful switch is
            ' appended to lstMandNummern, so repeated switches add repeated entries.
            MandantConnection.schließen()
            MandantConnection = New hvwDBConNET
            MandantConnection.pfad = Info.HvDbPfadMand
            lstMandNummern.Add(MandNr)

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in SetMandDb"
            err.VbStandardFehler(ex)
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Ignored until the form has finished loading, so that filling the combo during startup does
    ''' not trigger a mandant switch.
    ''' </summary>
    Private Sub cmbMandAusw_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbMandAusw.SelectedIndexChanged
        ' wenn das Formular geladen ist!!!
        If FormGeladen = False Then Exit Sub

        Try
            ShowMandant()
            DataSelects(Me.cmbMandAusw.SelectedIndex)
            ' Prefills object, unit and tenant from the first row of the freshly selected data;
            ' with no rows, the inputs keep their old values.
            If BnData.Rows.Count > 0 Then
                inpObjNr.Text = BnData.Rows(0).Item("BnObjNr").ToString
                _unitNumberInput.Text = BnData.Rows(0).Item("BnBeNr").ToString
                _tenantNumberInput.Text = BnData.Rows(0).Item("BnBnNr").ToString ' set eins davor weil value macht kein ComboboxEventsObjektauswahlÄndern
            End If
            If Not IsNothing(Me.FolderTree.SelectedNode) Then
                Me.FolderTree.SelectedNode.Expand()
            End If
            Me.FolderTree.Focus()

        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in cmbMandAusw_SelectedIndexChanged"
            err.VbStandardFehler(ex)
        End Try

    End Sub

#End Region

End Class
