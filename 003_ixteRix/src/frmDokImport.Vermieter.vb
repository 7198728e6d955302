' Fills the landlord and subtenant combo boxes of the document import form, moves the folder tree
' to the matching document folder and shows the address label for the chosen level. Landlord rows
' come from a joined tenant/subtenant query and are kept only when a subtenant exists within the
' tenancy period. Subtenant rows are cached in UnterMieterTable so that a later selection can find
' their object, unit and subtenant numbers. Combo entries have the form "number / name", and every
' handler reads the number back as the text before the first space. UnterbindeNavigation is held
' true while the inputs are rewritten, and navigateDokPath and foundDokPath carry the folder
' search between NavigateVermieterEbene and GetChildren.
Imports System.IO
Imports hvwDBCon
Imports hvwAuswahlhilfen
Partial Public Class frmDokImport
    Inherits quariRa.hvwStandardForm

#Region "Hilfsroutinen, die VermieterNr/HENr/Objekt/BeNr/Untermieter in der ComboBox bereitstellen"
    ''' <summary>
    ''' Builds a distinct landlord list from GetVermieterTable, selects the first entry, shows that
    ''' landlord and then rebuilds the second combo box. When the table is Nothing, the method
    ''' returns before Clear, so the old items stay.
    ''' </summary>
    Private Sub LadeAlleVermieterDesMandanten()
        Try
            Dim vermieterTable As DataTable = GetVermieterTable()
            If vermieterTable Is Nothing Then Return
            Dim akAdrNr As New List(Of Integer)
            Dim akAdrNrName As New List(Of String)
            For Each row As DataRow In vermieterTable.Rows
                ' One landlord can own several units with subtenants, so an AdrNr can repeat. Only
                ' its first row is used, and the query order by AdrNr sets the list order.
                ' Example: rows with AdrNr 5, 5, 7 give the items "5 / …" and "7 / …".
                If akAdrNr.Contains(CInt(row("AdrNr"))) Then
                Else
                    akAdrNr.Add(CInt(row("AdrNr")))
                    akAdrNrName.Add(row("AdrNr") & " / " & row("AdrName"))
                End If
            Next
            cmbVermieterUndHEAdrNr.Items.Clear()
            cmbVermieterUndHEAdrNr.Items.AddRange(akAdrNrName.ToArray)
            If cmbVermieterUndHEAdrNr.Items.Count > 0 Then
                cmbVermieterUndHEAdrNr.SelectedIndex = 0
                ' akAdrNr and the combo items grow together, so index 0 of the list is the entry
                ' just selected.
                If akAdrNr.Count > 0 Then VermieterAnzeigen(akAdrNr(0))
                ErstelleSubmieterUndHEObjekte()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in LadeAlleVermieterDesMandanten"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns one untyped row per landlord unit that has a subtenant. Returns Nothing when the
    ''' query yields no rows or an error is raised, and a table with no rows when no unit passes the
    ''' HatSubBn check.
    ''' </summary>
    Private Function GetVermieterTable() As DataTable
        Try
            Dim vermieterTable As New DataTable("AdressDaten")
            vermieterTable.Columns.Add("AdrNr")
            vermieterTable.Columns.Add("AdrName")
            vermieterTable.Columns.Add("SubBnObjNr")
            vermieterTable.Columns.Add("SubBnBeNr")
            vermieterTable.Columns.Add("SubBnSubBnNr")
            Using mydb As New hvwDBConNET
                mydb.pfad = Info.HvDbPfadMand
                ' The inner join repeats a tenant row for every subtenant record with the same
                ' object and unit number. The ORDER BY keeps each landlord's rows together.
                Dim AdressenTable As DataTable = mydb.abfrageAusführen("SELECT AdrNr, BnObjNr, BnBeNr, BnBnNr, BnBezugsDatum, BnAuszugsDatum
                     FROM SubBestandnehmerDaten INNER JOIN BestandnehmerDaten ON (SubBestandnehmerDaten.SubBnBeNr = BestandnehmerDaten.BnBeNr) AND (SubBestandnehmerDaten.SubBnObjNr = BestandnehmerDaten.BnObjNr)
                     ORDER BY BestandnehmerDaten.AdrNr, BestandnehmerDaten.BnObjNr, BestandnehmerDaten.BnBeNr, BestandnehmerDaten.BnBnNr;")
                If AdressenTable Is Nothing OrElse AdressenTable.Rows.Count = 0 Then
                    Return Nothing
                End If
                ' getAdressName below is called on funktionen, so init must come first.
                funktionen.init(err, Info)
                Dim hvwVofunc As New quariRa.hvwVoAktualisieren(Info)
                For Each row As DataRow In AdressenTable.Rows
                    ' The period defaults to 01.01.1900–31.12.2099, and a move-in date after
                    ' 01.01.1900 narrows the start.
                    Dim dStart As Date = "01.01.1900"
                    If row("BnBezugsDatum") > dStart Then dStart = row("BnBezugsDatum")
                    Dim dEnde As Date = "31.12.2099"
                    ' The move-out date is compared with the possibly updated start. Example:
                    ' move-in 01.03.2010 and move-out 30.06.2015 give 01.03.2010–30.06.2015. A
                    ' move-out not after the start leaves the end at 31.12.2099.
                    If row("BnAuszugsDatum") > dStart Then dEnde = row("BnAuszugsDatum")
                    Dim einObjNr As Integer = CInt(row("BnObjNr"))
                    Dim einBeNr As Integer = CInt(row("BnBeNr"))
                    If hvwVofunc.HatSubBn(einObjNr, einBeNr, dStart, dEnde) = False Then Continue For

                    Dim newRow As DataRow = vermieterTable.NewRow
                    newRow("AdrNr") = row("AdrNr")
                    newRow("AdrName") = funktionen.getAdressName(CInt(row("AdrNr")), Info, False, True, False)
                    '... dies ist nun SubBestandnehmer
                    newRow("SubBnObjNr") = einObjNr
                    newRow("SubBnBeNr") = einBeNr
                    ' Every row gets -1 here, because these rows describe the landlord's unit and
                    ' not a single subtenant.
                    newRow("SubBnSubBnNr") = -1
                    vermieterTable.Rows.Add(newRow)
                Next
            End Using
            Return vermieterTable
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in GetVermieterTable"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Shows the address picker modally. A chosen number of zero or less counts as cancelled, and
    ''' any other value is passed on as the landlord address.
    ''' </summary>
    Private Sub VermieterAuswahlhilfe()
        Using frmAdr As New frmAdressen(False, True)
            Try
                frmAdr.init(Info, True, 0, 0)
                frmAdr.ShowDialog()
                If frmAdr.ausgewählteObjNummer <= 0 Then Exit Sub
                VermieterAnzeigen(frmAdr.ausgewählteObjNummer)
            Catch ex As Exception
                err.ProgrammName = "frmDokImport, in VermieterAuswahlhilfe"
                err.VbStandardFehler(ex)
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Shows a landlord at the SV level. It navigates to that landlord's folder, clears the number
    ''' inputs, sets the label and reloads the subtenant list, with UnterbindeNavigation true
    ''' throughout.
    ''' </summary>
    Private Sub VermieterAnzeigen(adressNr As Integer)
        UnterbindeNavigation = True
        curAdrNr = adressNr
        NavigateVermieterEbene(adressNr, "", "", "", "SV")
        inpVermieterUndHEAdrNr.Text = ""
        inpObjNr.Text = ""
        _unitNumberInput.Text = ""
        _tenantNumberInput.Text = ""
        If curAdrNr <= 0 Then curAdrNr = adressNr
        ' With empty numbers, AdressLabelAnzeigeVermieter also calls SetInpNummernText with three
        ' empty strings.
        lblBnName.Text = AdressLabelAnzeigeVermieter(adressNr, "", "", "")
        '... und Untermieter laden
        UntermieterLaden(adressNr)

        UnterbindeNavigation = False
    End Sub
    ''' <summary>
    ''' Refills the subtenant combo box, always starting with an empty entry, and caches each new
    ''' subtenant row per landlord. When the landlord has no subtenants, only the empty entry
    ''' remains.
    ''' </summary>
    Private Sub UntermieterLaden(adressNr As Integer)
        Try
            Dim untermieterUndHeNamen As New List(Of String)
            cmbSubmieterUndHEObjekte.Items.Clear()
            cmbSubmieterUndHEObjekte.Items.Add("")
            Using mydb As New hvwDBCon.hvwDBConNET
                '... dann SubBestandnehmer
                Dim unterTable As DataTable = funktionen.GetSubBnsProVermieter(adressNr, "31.12.2099", "01.01.1900")
                If unterTable Is Nothing OrElse unterTable.Rows.Count = 0 Then Exit Sub
                ' The table is created once and then kept, so rows from earlier landlords stay
                ' available for BeOderHeObjOderSubmieterWurdeAusgewählt.
                If UnterMieterTable Is Nothing Then ErstelleUntermieterTable()
                For Each row As DataRow In unterTable.Rows
                    Dim subadresNr As Integer = row("SubAdrNr")
                    Dim subAdrName As String = funktionen.getAdressName(subadresNr, Info, False, True, False)
                    ' A name is added for every query row, so a subtenant with several rows
                    ' appears several times.
                    untermieterUndHeNamen.Add(subadresNr.ToString & " / " & subAdrName)
                    ' The column has no type and so holds strings, which is why the number is
                    ' compared as a quoted string.
                    ' A subtenant already in the table is still listed in the combo box, but its
                    ' earlier row is kept. Rows are looked up per landlord.
                    Dim newRowArray() As DataRow = UnterMieterTable.Select("SubAdrNr = '" & subadresNr.ToString & "' AND VermieterAdrNr = '" & adressNr.ToString & "'")
                    If newRowArray IsNot Nothing AndAlso newRowArray.Length > 0 Then Continue For
                    Dim newRow As DataRow = UnterMieterTable.NewRow
                    newRow("VermieterAdrNr") = adressNr
                    newRow("SubAdrNr") = subadresNr
                    newRow("SubAdrName") = subAdrName
                    newRow("SubBnObjNr") = row("SubBnObjNr")
                    newRow("SubBnBeNr") = row("SubBnBeNr")
                    newRow("SubBnSubBnNr") = row("SubBnSubBnNr")
                    UnterMieterTable.Rows.Add(newRow)
                Next
                If untermieterUndHeNamen.Count > 0 Then
                    cmbSubmieterUndHEObjekte.Items.AddRange(untermieterUndHeNamen.ToArray)
                    ' Index 0 is the empty entry, so after loading no subtenant is selected.
                    If cmbSubmieterUndHEObjekte.Items.Count > 0 Then cmbSubmieterUndHEObjekte.SelectedIndex = 0
                End If
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in UntermieterLaden"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The columns are added without a type, so they store their values as strings, which is why
    ''' the Select filters quote the numbers.
    ''' </summary>
    Private Sub ErstelleUntermieterTable()
        UnterMieterTable = New DataTable("Untermieter")
        UnterMieterTable.Columns.Add("VermieterAdrNr")
        UnterMieterTable.Columns.Add("SubAdrNr")
        UnterMieterTable.Columns.Add("SubAdrName")
        UnterMieterTable.Columns.Add("SubBnObjNr")
        UnterMieterTable.Columns.Add("SubBnBeNr")
        UnterMieterTable.Columns.Add("SubBnSubBnNr")
    End Sub
    ''' <summary>
    ''' Builds the path root\Mandant\ebenenKz\adrNr[\obj[\be[\bn]]] and asks the folder tree to find
    ''' it. Example: root "X:\Dok", Mandant 3, "SV", adrNr 120, objNr "4", beNr "2", bnNr "" give
    ''' "X:\Dok\3\SV\120\4\2". A negative adrNr ends the method, but zero is still processed.
    ''' </summary>
    Private Sub NavigateVermieterEbene(adrNr As Integer, objNr As String, beNr As String, bnNr As String, ebenenKz As String)
        Try
            foundDokPath = False
            If adrNr < 0 Then Exit Sub
            navigateDokPath = funktionen.getDokPath()
            If Not navigateDokPath.EndsWith("\") Then navigateDokPath &= "\"
            navigateDokPath &= Info.MandantNummer.ToString & "\" & ebenenKz & "\" & adrNr.ToString & "\"
            ' A deeper level is appended only when all levels above it are filled, so a bnNr
            ' without a beNr is ignored.
            If objNr.Length > 0 And beNr.Length > 0 And bnNr.Length > 0 Then
                navigateDokPath &= objNr & "\" & beNr & "\" & bnNr
            ElseIf objNr.Length > 0 And beNr.Length > 0 Then
                navigateDokPath &= objNr & "\" & beNr
            ElseIf objNr.Length > 0 Then
                navigateDokPath &= objNr
            End If
            ' The folder is created and the tree reloaded so that the new node can be found. If
            ' creation fails, BeendenDurchRechteProblem is called.
            If Not Directory.Exists(navigateDokPath) Then
                Try
                    Directory.CreateDirectory(navigateDokPath)
                    LoadFolders()
                Catch ex As Exception
                    BeendenDurchRechteProblem()
                End Try
            End If
            If Trim(navigateDokPath).Length > 0 AndAlso Directory.Exists(navigateDokPath) Then
                ' foundDokPath was reset at the start, and the loop stops at the first root node
                ' after which it is true.
                For Each node As TreeNode In FolderTree.Nodes
                    GetChildren(node)
                    If foundDokPath Then Exit For
                Next
                ' Fallback: reload the tree and search level by level, first adrNr, then the
                ' object, unit and tenant number. Each deeper search runs only when the previous
                ' level was found and resets foundDokPath first.
                If Not foundDokPath AndAlso Not reloadedAfterViewSwitched Then
                    navigateDokPath = funktionen.getDokPath()
                    If Not navigateDokPath.EndsWith("\") Then navigateDokPath &= "\"
                    navigateDokPath &= Info.MandantNummer.ToString & "\" & ebenenKz & "\"
                    ' The tree is reloaded while the path still ends at the level folder, and the
                    ' address number is appended afterwards.
                    LoadFolders()
                    navigateDokPath &= adrNr.ToString
                    For Each node As TreeNode In FolderTree.Nodes
                        GetChildren(node)
                        If foundDokPath Then Exit For
                    Next
                    If foundDokPath And objNr.Length > 0 Then
                        foundDokPath = False
                        navigateDokPath &= "\" & objNr
                        For Each node As TreeNode In FolderTree.Nodes
                            GetChildren(node)
                            If foundDokPath Then Exit For
                        Next
                    End If
                    If foundDokPath And objNr.Length > 0 And beNr.Length > 0 Then
                        foundDokPath = False
                        navigateDokPath &= "\" & beNr
                        For Each node As TreeNode In FolderTree.Nodes
                            GetChildren(node)
                            If foundDokPath Then Exit For
                        Next
                    End If
                    If foundDokPath And objNr.Length > 0 And beNr.Length > 0 And bnNr.Length > 0 Then
                        foundDokPath = False
                        navigateDokPath &= "\" & bnNr
                        For Each node As TreeNode In FolderTree.Nodes
                            GetChildren(node)
                            If foundDokPath Then Exit For
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in NavigateVermieterEbene"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the label for the most specific level given. With all three numbers it returns the
    ''' address of adrNr. With object and unit it returns the unit address, with the object only the
    ''' object address, and otherwise again the address of adrNr. Each branch also writes the given
    ''' numbers to the inputs through SetInpNummernText. An adrNr of zero or less, or a given part
    ''' that is not numeric, yields an empty string.
    ''' </summary>
    Private Function AdressLabelAnzeigeVermieter(adrNr As Integer, objNr As String, beNr As String, bnNr As String) As String
        Try
            If adrNr <= 0 Then Return ""
            If objNr.Length > 0 And beNr.Length > 0 And bnNr.Length > 0 Then
                If Not IsNumeric(objNr) Or Not IsNumeric(beNr) Or Not IsNumeric(bnNr) Then Return ""
                If adrNr < 0 Then Return "Adresse nicht gefunden"
                SetInpNummernText(objNr, beNr, bnNr)
                Return funktionen.getAdresse(adrNr, Info, False, False)
            ElseIf objNr.Length > 0 And beNr.Length > 0 Then
                If Not IsNumeric(objNr) Or Not IsNumeric(beNr) Then Return ""
                SetInpNummernText(objNr, beNr, "")
                Return funktionen.getBeAdresse(Info, CInt(objNr), CInt(beNr), False, False)
            ElseIf objNr.Length > 0 Then
                If Not IsNumeric(objNr) Then Return ""
                SetInpNummernText(objNr, "", "")
                Return funktionen.getObjAdresse(Info, CInt(objNr), False, False)
            End If
            SetInpNummernText("", "", "")
            Return funktionen.getAdresse(adrNr, Info, False, False)
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in AdressLabelAnzeigeVermieter"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' The combo boxes are rebuilt first, so the address display then works on the refreshed
    ''' selection.
    ''' </summary>
    Private Sub cmbVermieterUndHEAdrNr_SelectionChangeCommitted(sender As Object,
                                                                e As EventArgs) Handles cmbVermieterUndHEAdrNr.SelectionChangeCommitted
        ObjOderHeAdrOderVermieterWurdeAusgewählt()
        AdresseAnzeigenVermieterHEundObjekte()
    End Sub
    ''' <summary>
    ''' Dispatches on the checked view item (Be, He or SV). The selected entry must start with a
    ''' number followed by a space: "1042 / Name" gives "1042". Without a space, Substring throws,
    ''' and the Catch reports the error.
    ''' </summary>
    Private Sub ObjOderHeAdrOderVermieterWurdeAusgewählt()
        Try
            '... nach OBJ/HE/SV-Wechsel soll auch die Comboboxlist neu aufgebaut werden, sofern sie nach SV-Wechsel noch nicht aufgebaut wurde
            If tsmnuSwtichToBe.Checked = True Then
                Dim adrString As String = cmbVermieterUndHEAdrNr.SelectedItem.ToString
                adrString = adrString.Substring(0, adrString.IndexOf(" "))
                If IsNumeric(adrString) = False Then Exit Sub
                ObjekteAnzeigen(CInt(adrString))
                '... auch Bestandnehmerliste anzeigen
                BestandsNehmerLaden(CInt(adrString), 0)
            ElseIf tsmnuSwtichToHe.Checked = True Then
                Dim adrString As String = cmbVermieterUndHEAdrNr.SelectedItem.ToString
                adrString = adrString.Substring(0, adrString.IndexOf(" "))
                If IsNumeric(adrString) = False Then Exit Sub
                ObjekteAnzeigenProHE(CInt(adrString))
            ElseIf tsmnuSwtichToSv.Checked = True Then
                Dim adrString As String = cmbVermieterUndHEAdrNr.SelectedItem.ToString
                adrString = adrString.Substring(0, adrString.IndexOf(" "))
                If IsNumeric(adrString) = False Then Exit Sub
                VermieterAnzeigen(CInt(adrString))
            End If
            ' Runs after every view branch, but not after an early Exit Sub on a non-numeric
            ' entry.
            ErstelleSubmieterUndHEObjekte()
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in ObjOderHeAdrOderVermieterWurdeAusgewählt"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub cmbSubmieter_SelectionChangeCommitted(sender As Object,
                                                      e As EventArgs) Handles cmbSubmieterUndHEObjekte.SelectionChangeCommitted
        BeOderHeObjOderSubmieterWurdeAusgewählt()
        AdresseAnzeigenSubmieterUndHEObjekte()
    End Sub
    Private Sub BeOderHeObjOderSubmieterWurdeAusgewählt()
        Try
            ' The empty first entry of the subtenant list ends the method, so choosing it triggers
            ' no action.
            If cmbSubmieterUndHEObjekte.SelectedItem Is Nothing OrElse
                        cmbSubmieterUndHEObjekte.SelectedItem.ToString.Length = 0 Then Exit Sub
            If tsmnuSwtichToBe.Checked = True Then
                If cmbSubmieterUndHEObjekte.SelectedIndex >= 0 Then
                    Dim adrString As String = cmbVermieterUndHEAdrNr.SelectedItem.ToString
                    adrString = adrString.Substring(0, adrString.IndexOf(" "))
                    If IsNumeric(adrString) = False Then Exit Sub
                    Dim subAdrString As String = cmbSubmieterUndHEObjekte.SelectedItem.ToString
                    subAdrString = subAdrString.Substring(0, subAdrString.IndexOf(" "))
                    If IsNumeric(subAdrString) = False Then Exit Sub
                    ' In the Be view, the second combo's number is passed as a filter to
                    ' BestandsNehmerLaden together with the landlord number.
                    BestandsNehmerLaden(CInt(adrString), CInt(subAdrString))
                End If
            ElseIf tsmnuSwtichToHe.Checked = True Then
                Dim adrString As String = cmbVermieterUndHEAdrNr.SelectedItem.ToString
                adrString = adrString.Substring(0, adrString.IndexOf(" "))
                If IsNumeric(adrString) = False Then Exit Sub
                Dim objNr As String = cmbSubmieterUndHEObjekte.SelectedItem.ToString
                objNr = objNr.Substring(0, objNr.IndexOf(" "))
                If IsNumeric(objNr) = False Then Exit Sub
                ' In the HE view, the second combo holds the owner's objects, so its number is an
                ' object number.
                ObjektEinesHEsAnzeigen(CInt(adrString), CInt(objNr))
            ElseIf tsmnuSwtichToSv.Checked = True Then
                Dim subAdrString As String = cmbSubmieterUndHEObjekte.SelectedItem.ToString
                subAdrString = subAdrString.Substring(0, subAdrString.IndexOf(" "))
                If IsNumeric(subAdrString) = False Then Exit Sub
                If UnterMieterTable Is Nothing Then Exit Sub
                Dim vmString As String = cmbVermieterUndHEAdrNr.SelectedItem.ToString
                vmString = vmString.Substring(0, vmString.IndexOf(" "))
                If IsNumeric(vmString) = False Then Exit Sub
                ' The first row stored for this subtenant under the selected landlord supplies the
                ' object, unit and subtenant numbers.
                Dim newRowArray() As DataRow = UnterMieterTable.Select("SubAdrNr = '" & subAdrString & "' AND VermieterAdrNr = '" & CInt(vmString).ToString & "'")
                If newRowArray Is Nothing OrElse newRowArray.Length = 0 Then Exit Sub
                ' The DataRow values are passed to String parameters and converted implicitly. The
                ' cached -1 from GetVermieterTable never reaches here, because this table is
                ' filled from GetSubBnsProVermieter.
                UntermieterAnzeigen(CInt(subAdrString), newRowArray(0)("SubBnObjNr"), newRowArray(0)("SubBnBeNr"), newRowArray(0)("SubBnSubBnNr"))
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in BeOderHeObjOderSubmieterWurdeAusgewählt"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub UntermieterAnzeigen(adressNr As Integer, objNr As String, beNr As String, subBnNr As String)
        Try
            UnterbindeNavigation = True

            Dim adrString As String = cmbVermieterUndHEAdrNr.SelectedItem.ToString
            adrString = adrString.Substring(0, adrString.IndexOf(" "))
            If IsNumeric(adrString) = False Then Exit Sub
            Dim CVadressNr As Integer = CInt(adrString)
            curAdrNr = CVadressNr
            NavigateVermieterEbene(CVadressNr, objNr, beNr, subBnNr, "SV")
            inpVermieterUndHEAdrNr.Text = ""
            inpObjNr.Text = objNr
            _unitNumberInput.Text = beNr
            _tenantNumberInput.Text = subBnNr
            If curAdrNr <= 0 Then curAdrNr = CVadressNr
            lblBnName.Text = AdressLabelAnzeigeVermieter(adressNr, objNr, beNr, subBnNr)
        Catch ex As Exception
            err.ProgrammName = "frmDokImport, in UntermieterAnzeigen"
            err.VbStandardFehler(ex)
        Finally
            UnterbindeNavigation = False
        End Try
    End Sub

#End Region

#Region "HE-Auswahlhilfe und Label springt"
    ''' <summary>
    ''' Shows the owner picker. It copies the chosen object and HE number into the inputs, selects
    ''' the owner in the first combo box and the object in the second, then navigates to
    ''' HE\owner\object and shows the owner's address.
    ''' </summary>
    Private Sub HeAuswahlhilfe()
        Using frmHae As New frmHauseigentuemer
            Try
                '... damit END-/Speicher-Buttons angelegt werden (wenn es kein besonders eingestelltes User-Layout gibt)
                frmHae.init(Info, True, 0, 0)
                frmHae.ShowDialog()
                If frmHae.ausgewählteObjNr <= 0 Then Exit Sub
                UnterbindeNavigation = True
                inpVermieterUndHEAdrNr.Text = ""
                inpObjNr.Text = frmHae.ausgewählteObjNr
                _unitNumberInput.Text = frmHae.ausgewählteHeNr
                _tenantNumberInput.Text = ""
                curAdrNr = frmHae.ausgewAdrNr
                If curAdrNr <= 0 Then curAdrNr = frmHae.ausgewAdrNr
                ' If the owner is not in the first combo box, the method ends here and only the
                ' inputs keep the picker's values.
                Dim ind As Integer = GetObjektInComboBox(cmbVermieterUndHEAdrNr, frmHae.ausgewAdrNr)
                If ind < 0 Then Exit Sub
                cmbVermieterUndHEAdrNr.SelectedIndex = ind
                ' The object list must be reloaded for this owner before the object can be
                ' searched in the second combo box.
                LadeAlleObjekteDesHEs(frmHae.ausgewAdrNr)
                ind = GetObjektInComboBox(cmbSubmieterUndHEObjekte, frmHae.ausgewählteObjNr)
                If ind < 0 Then Exit Sub
                cmbSubmieterUndHEObjekte.SelectedIndex = ind
                NavigateVermieterEbene(frmHae.ausgewAdrNr, CStr(frmHae.ausgewählteObjNr), "", "", "HE")
                ' The label call passes empty numbers, so it also calls SetInpNummernText with
                ' three empty strings after the inputs were filled above.
                lblBnName.Text = AdressLabelAnzeigeVermieter(frmHae.ausgewAdrNr, "", "", "")
                UnterbindeNavigation = False
            Catch ex As Exception
                err.ProgrammName = "frmDokImport, in HeAuswahlhilfe"
                err.VbStandardFehler(ex)
            Finally
                UnterbindeNavigation = False
            End Try
        End Using
    End Sub
#End Region

End Class
