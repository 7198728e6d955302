Imports System.Windows.Forms
Imports hvwZwInfo
Imports hvwDBCon
Imports hvwAllgError

Partial Public Class quariRa
#Region "Subs und Funktionen für ALLE Formulare"

    ''' <summary>
    ''' Alle Eingabefelder (s. Root-Aufruf Beginn) und alle enthaltenen Datengrids auf Read only setzen
    ''' </summary>
    ''' <param name="f"></param>
    Public Sub nurLesen(ByVal f As Form)

        ' Any exception in the lookup or while disabling is passed to err.VbStandardFehler, so the
        ' form may end up only partly locked.
        Try
            ' Each entry is a case-insensitive part of a control name, not a type. A control named
            ' "frmInpBetrag" matches "inp", for example.
            Dim Ctrl() As String = {"inp", "lst", "cmb", "cmd", "grd", "txt", "chk"}
            ' L is created once and never cleared, so each later prefix pass also holds the
            ' controls found by earlier passes and sets them again. The end result is the same.
            Dim L As New List(Of Control)
            For Each s As String In Ctrl
                If Me.GetControls(f, s, L, True) Then
                    Dim Gefunden As String = ""
                    ' zum Überprüfen listen:
                    For Each c As Control In L
                        Gefunden &= c.Name & vbNewLine
                    Next

                    For Each ct As Control In L
                        ' Grids are made read-only rather than disabled, so they stay enabled.
                        ' Every other matched control is disabled.
                        If TypeOf ct Is DataGridView Then
                            Try
                                Dim grd As DataGridView = ct
                                If Not IsNothing(grd) Then
                                    grd.ReadOnly = True
                                End If
                            Catch ex As Exception

                            End Try
                        Else
                            ct.Enabled = False
                        End If
                    Next

                End If

            Next

            ' The toolbar and menu are only touched on an hvwStandardForm. A toolbar key that is
            ' not present yields Nothing, so each key is checked before use.
            If TypeOf f Is hvwStandardForm Then
                Dim sf As hvwStandardForm = f
                If sf.ToolBar.Items.Item("tscmdNeu") IsNot Nothing Then sf.ToolBar.Items.Item("tscmdNeu").Enabled = False
                If sf.ToolBar.Items.Item("tscmdLoeschen") IsNot Nothing Then sf.ToolBar.Items.Item("tscmdLoeschen").Enabled = False
                If sf.ToolBar.Items.Item("tscmdSpeichern") IsNot Nothing Then sf.ToolBar.Items.Item("tscmdSpeichern").Enabled = False
                If sf.ToolBar.Items.Item("tscmdOK") IsNot Nothing Then sf.ToolBar.Items.Item("tscmdOK").Enabled = False
                For Each mnsi As ToolStripItem In sf.MenuBar.Items
                    ' String.Contains is case-sensitive here, unlike the name matching in
                    ' GetControls, so a menu item named "Cmd…" stays enabled.
                    If mnsi.Name.Contains("cmd") Then mnsi.Enabled = False
                Next
            End If
        Catch ex As Exception
            err.ProgrammName = "quariRa, in nurLesen"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Walks the whole control tree below BaseControl depth-first and appends every descendant
    ''' whose lowercased name contains Key. BaseControl itself is never tested.
    ''' </summary>
    Private Function GetControls(ByVal BaseControl As System.Windows.Forms.Control,
      ByVal Key As String, ByRef L As List(Of Control), Optional ByVal Recursive As Boolean = True) As Boolean

        If L Is Nothing Then L = New List(Of Control)
        Dim ok As Boolean
        Dim KeyOk As Boolean = False
        ' Key is lowercased once, so the per-control comparison needs only the control name
        ' lowercased.
        Key = Key.ToLower

        If BaseControl.HasChildren Then
            For Each c As Control In BaseControl.Controls
                ok = False
                If Key Is Nothing Then
                    ok = True
                Else
                    If InStr(c.Name.ToLower, Key) > 0 Then ok = True
                End If

                If ok Then
                    L.Add(c)
                End If
                ' The recursive call omits Recursive, so it falls back to the default True. Deeper
                ' levels are therefore always searched.
                If Recursive Then GetControls(c, Key, L)
            Next
        End If
        ' The result reports whether L holds anything at all, including entries that were already
        ' in L before this call.
        If L.Count > 0 Then Return True Else Return False

    End Function

    ''' <summary>
    ''' Finds the last day of the month by moving one month forward and stepping back by the new day
    ''' number. For example, 15.04.2023 becomes 15.05.2023, and minus 15 days gives 30.04.2023.
    ''' </summary>
    Public Function dhLastDayinMonth(ByVal ubergDatum As Date) As Date

        Try
            ' Adding a month to 31.12.9999 would go past the largest Date and throw. The open-end
            ' date is therefore mapped to 31.12.2099, which yields 31.12.2099.
            If ubergDatum = #12/31/9999# Then ubergDatum = #12/31/2099#
            ' DateAdd clamps to the target month's length. For example, 31.01.2024 becomes
            ' 29.02.2024, then minus 29 days gives 31.01.2024.
            ubergDatum = DateAdd(DateInterval.Month, 1, ubergDatum)
            Dim Tag As Byte = CByte(DatePart(DateInterval.Day, ubergDatum))
            Return DateAdd(DateInterval.Day, -Tag, ubergDatum)

        Catch ex As Exception
            err.ProgrammName = "quariRa, in dhLastDayinMonth"
            err.VbStandardFehler(ex)
            ' On error the caller gets Nothing, which for a Date is its default value.
            Return (Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Achtung: legt den Wert in DB als "x" ab, um nicht als 0 wiedergegeben zu werden.
    ''' </summary>
    ''' <param name="inp"></param>
    ''' <returns></returns>
    Public Function Crypter(ByVal inp As String) As String
        ' Encodes each character as four decimal digits of three times its character code. For
        ' example, "A" gives 65 × 3 = 195, which becomes "0195", so "AB" becomes "01950198".
        Try
            ' Blank or whitespace-only input yields "", and trailing spaces are dropped before
            ' encoding.
            If Trim(inp) = "" Then
                Return ""
            Else
                inp = RTrim(inp)
                Dim CharPOS, Codepos, LastString As Integer
                Dim Crypted As String
                Dim ncrypted As Integer
                Dim Newine As String
                Dim StringL As String = ""

                LastString = Len(inp)
                For CharPOS = 1 To LastString
                    Codepos = (CharPOS * 4) - 3
                    Crypted = Mid(inp, CharPOS, 1)
                    ncrypted = Asc(Crypted)
                    ncrypted = ncrypted * 3
                    ' The "0000" format keeps every character at exactly four digits, which
                    ' Decrypter relies on to split the string.
                    Newine = Format(ncrypted, "0000")
                    StringL &= Newine
                Next
                Return StringL
            End If
        Catch ex As Exception
            err.ProgrammName = "quariRa, in Crypter"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Reverses Crypter by reading four-digit groups, dividing by three and turning the result back
    ''' into a character. For example, "0195" gives 195 / 3 = 65, which is "A".
    ''' </summary>
    Public Function Decrypter(ByVal inp As String) As String
        Try
            If Trim(inp) = "" Then
                Return ""
            Else
                Dim Codepos, LastString As Integer
                Dim ncrypted As Integer
                Dim Newine As String
                Dim StringL As String = ""
                ' Len / 4 is a Double and is converted to Integer on assignment. A well-formed
                ' input has a length that is a multiple of four, e.g. 8 gives 2 characters.
                LastString = (Len(inp) / 4)

                For CharPos As Integer = 1 To LastString
                    Codepos = (CharPos * 4) - 3
                    ' CInt on a group that is not numeric throws and ends in the error handler,
                    ' which returns Nothing.
                    ncrypted = CInt(Mid(inp, Codepos, 4))
                    Newine = CStr(ncrypted / 3)
                    StringL &= Chr(CInt(Newine))
                Next
                Return StringL
            End If
        Catch ex As Exception
            err.ProgrammName = "quariRa, in Decrypter"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Copies the column headers and cell styles of theDGVsrc into theDGVdest, then appends copies
    ''' of every source row unless ohneRows is set.
    ''' </summary>
    Public Sub CloneDGV(ByVal theDGVsrc As DataGridView, ByVal theDGVdest As DataGridView, Optional ByVal ohneRows As Boolean = False)
        Try
            With theDGVdest
                ' The destination is first set to a single row, so appended rows follow that one.
                ' With ohneRows the destination keeps just that row.
                .RowCount = 1
                .ColumnCount = theDGVsrc.ColumnCount

                'mit Spalteninfos füllen
                For i As Int16 = 0 To theDGVsrc.ColumnCount - 1
                    .Columns(i).HeaderText = theDGVsrc.Columns(i).HeaderText
                    ' Each style is cloned, so later style changes on the destination do not
                    ' change the source column.
                    .Columns(i).DefaultCellStyle = theDGVsrc.Columns(i).DefaultCellStyle.Clone()
                Next
                If ohneRows Then Exit Sub
                'mit Daten füllen
                Dim Row As DataGridViewRow
                For i As Int16 = 0 To theDGVsrc.RowCount - 1
                    Row = CloneDGVRowWithValues(theDGVsrc.Rows(i))
                    .Rows.Add(Row)
                Next

            End With
        Catch ex As Exception

            err.ProgrammName = "quariRa, in CloneDGV"
            err.VbStandardFehler(ex)
        End Try


    End Sub

    ''' <summary>
    ''' DataGridViewRow.Clone copies the cells without their values. Each value is therefore copied
    ''' by index afterwards.
    ''' </summary>
    Public Function CloneDGVRowWithValues(ByVal theRow As DataGridViewRow) As DataGridViewRow

        Dim NewRow As DataGridViewRow = theRow.Clone
        For i As Int16 = 0 To theRow.Cells.Count - 1
            NewRow.Cells(i).Value = theRow.Cells(i).Value
        Next
        Return NewRow
    End Function

    ''' <summary>
    ''' Colours cells 0 to 11 of the row at index zuFaerbendeZeile. A row index outside the grid
    ''' changes nothing.
    ''' </summary>
    Public Sub BrushDataGridRow(ByVal grdOptional As DataGridView, ByVal ZuFaerbendeSpalte As Integer, ByVal zuFaerbendeZeile As Integer, ByVal Cellfarbe As System.Drawing.Color)
        If grdOptional.RowCount = 0 Then Exit Sub

        For i As Integer = 0 To grdOptional.Rows.Count - 1
            If zuFaerbendeZeile = i Then
                ' The column range is fixed, so the grid needs at least 12 columns, or the Cells
                ' indexer throws.
                For j As Integer = 0 To 11
                    grdOptional.Rows(zuFaerbendeZeile).Cells(j).Style.BackColor = Cellfarbe
                Next
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resolves a help topic in three lookups: the form ID from the project and form name, then a
    ''' control ID, then the link between both. Any miss, a Nothing info or an error returns "".
    ''' </summary>
    Public Function GetHelpTopicId(ByVal ctrlName As String, ByVal frmName As String, ByVal info As hvwZwInfo.hvwZwInfo, ByVal projPathName As String, Optional ByVal strAufrufArt As String = "", Optional ByVal ctrlElementID As Integer = -1) As String

        If IsNothing(info) Then Return String.Empty

        Dim dbcon As New hvwDBConNET
        Try
            dbcon.pfad = info.HvDbPfadAllg
            ' Single quotes are doubled in every text value, so a name like "O'Brien" stays one
            ' SQL literal.
            Dim dt As DataTable = dbcon.abfrageAusführen("SELECT FormID, FormMultiAufruf FROM HVWHelpProjectFormNames WHERE FormProjectName = '" & Replace(projPathName, "'", "''") & "' AND FormFormName = '" & Replace(frmName, "'", "''") & "'")
            If dt.Rows.Count = 0 Then Return String.Empty
            Dim intFormID As Integer = dt.Rows(0).Item(0)
            Dim intMultiAufruf As Integer = dt.Rows(0).Item("FormMultiAufruf")
            ' FormMultiAufruf picks the control lookup. With 1 only the call type counts, and with
            ' 2 the call type, control name and element ID must all match. Any other value uses
            ' the name, plus the element ID when it is 0 or more; the default -1 means name only.
            If intMultiAufruf = 1 Then
                dt = dbcon.abfrageAusführen("SELECT ControlID FROM HVWHelpControls WHERE ControlEnumArt ='" & Replace(strAufrufArt, "'", "''") & "'")
            ElseIf intMultiAufruf = 2 Then
                dt = dbcon.abfrageAusführen("SELECT ControlID FROM HVWHelpControls WHERE ControlEnumArt ='" & Replace(strAufrufArt, "'", "''") & "' AND ControlName = '" & Replace(ctrlName, "'", "''") & "' AND ControlElementID = " & ctrlElementID)
            Else
                If ctrlElementID >= 0 Then
                    dt = dbcon.abfrageAusführen("SELECT ControlID FROM HVWHelpControls WHERE ControlName = '" & Replace(ctrlName, "'", "''") & "' AND ControlElementID = " & ctrlElementID)
                Else
                    dt = dbcon.abfrageAusführen("SELECT ControlID FROM HVWHelpControls WHERE ControlName = '" & Replace(ctrlName, "'", "''") & "'")
                End If
            End If
            If dt.Rows.Count = 0 Then Return String.Empty
            Dim intControlID As Integer = dt.Rows(0).Item(0)

            dt = dbcon.abfrageAusführen("SELECT LinkHelpID FROM HVWHelpLinkTables WHERE LinkFormID = " & intFormID & " AND LinkControlID = " & intControlID)
            If dt.Rows.Count = 0 Then Return String.Empty
            Return dt.Rows(0).Item(0).ToString

        Catch ex As Exception
            err.ProgrammName = "quariRa, in GetHelpTopicId"
            err.VbStandardFehler(ex)
            Return String.Empty
        Finally
            ' The connection is closed on every path, including the early returns of "".
            If Not IsNothing(dbcon) Then dbcon.schließen()
        End Try

    End Function

    ''' <summary>
    ''' Prüft, ob , ob "Termine mit Outlook sychronisieren" aktiv ist
    ''' Anlage Eintrag in db, wenn noch nicht vorhanden
    ''' </summary>
    ''' <param name="info"></param>
    ''' <returns></returns>
    Public Function OutlookSyncActive(ByVal info As hvwZwInfo.hvwZwInfo) As Boolean
        ' Reads setting 997. If the row is missing, it is created with value 0 and saved, so the
        ' first call returns False and later calls read the stored row.
        Try
            Using dbcon As New hvwDBConNET
                dbcon.pfad = info.HvDbPfadMand
                Dim dt As DataTable = dbcon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = " & 997)


                If dt.Rows.Count = 0 Then
                    Dim dr As DataRow = dt.NewRow
                    With dr
                        .Item("AllgEinstNr") = 997
                        .Item("AllgEinstWert") = 0
                        .Item("AllgEinstText") = "Termine mit Outlook sychronisieren (1=JA, 0=NEIN)"
                    End With
                    dt.Rows.Add(dr)
                    ' The new row is added to the table the query just returned, and
                    ' dbcon.update() then runs on the same connection object.
                    dbcon.update()
                    Return False
                Else
                    ' Only a value whose text is exactly "1" counts as active. Any other value,
                    ' including null, gives False.
                    If dt.Rows(0).Item("AllgEinstWert").ToString = "1" Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End Using

        Catch ex As Exception
            err.ProgrammName = "quariRa, in OutlookSyncActive"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Prüft, ob , ob "Absenderadresse als BCC" aktiv ist
    ''' Anlage Eintrag in db, wenn noch nicht vorhanden
    ''' </summary>
    ''' <param name="info"></param>
    ''' <returns></returns>
    Public Function SenderAsBCC(ByVal info As hvwZwInfo.hvwZwInfo) As Boolean
        ' Works like OutlookSyncActive for setting 995, but has no Try, so database errors reach
        ' the caller.
        Using dbcon As New hvwDBConNET
            dbcon.pfad = info.HvDbPfadMand
            Dim dt As DataTable = dbcon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = " & 995)

            If dt.Rows.Count = 0 Then
                Dim dr As DataRow = dt.NewRow
                With dr
                    .Item("AllgEinstNr") = 995
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "Absenderadresse als BCC (1=JA, 0=NEIN)"
                End With
                dt.Rows.Add(dr)
                dbcon.update()
                Return False
            Else
                If dt.Rows(0).Item("AllgEinstWert").ToString = "1" Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Using
    End Function

    ''' <summary>
    ''' Returns the address number for an owner, tenant or sub-tenant, or -1 when no row is found or
    ''' its AdrNr is null.
    ''' </summary>
    Public Function getAdrNr(ByVal mandDbPfad As String, ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer, Optional ByVal SubBnNr As Integer = -1) As Integer
        Dim AdrNr As Integer = -1

        Using dbcon As New hvwDBConNET
            Dim dt As DataTable
            dbcon.pfad = mandDbPfad
            ' BnNr = -1 selects the owner table and ignores SubBnNr.
            If BnNr = -1 Then
                dt = dbcon.abfrageAusführen("SELECT AdrNr FROM HauseigentümerDaten  WHERE HeObjNr = " & ObjNr & " AND HeHeNr = " & BeNr)
            Else
                If SubBnNr <= 0 Then
                    If BnNr > 0 Then
                        dt = dbcon.abfrageAusführen("SELECT AdrNr FROM BestandnehmerDaten  WHERE BnObjNr = " & ObjNr & " AND BnBeNr = " & BeNr & " AND BnBnNr = " & BnNr)
                    Else
                        ' With BnNr 0 or a negative number other than -1, all tenants of the unit
                        ' are read with the highest BnBnNr first, so the first row is the latest
                        ' tenant number.
                        dt = dbcon.abfrageAusführen("SELECT AdrNr FROM BestandnehmerDaten  WHERE BnObjNr = " & ObjNr & " AND BnBeNr = " & BeNr & " ORDER BY BnObjNr, BnBeNr, BnBnNr DESC")
                    End If
                ElseIf SubBnNr > 0 Then
                    ' SubAdrNr is aliased to AdrNr, so the shared read below works for every
                    ' branch.
                    dt = dbcon.abfrageAusführen("SELECT SubAdrNr AS AdrNr FROM SubBestandnehmerDaten  WHERE SubBnObjNr = " & ObjNr & " AND SubBnBeNr = " & BeNr & " AND SubBnSubBnNr = " & SubBnNr)
                End If
            End If


            If dt.Rows.Count > 0 Then
                If Not IsDBNull(dt.Rows(0).Item("AdrNr")) Then
                    AdrNr = dt.Rows(0).Item("AdrNr")
                End If
            End If
        End Using

        Return AdrNr
    End Function

    ''' <summary>
    ''' Lists the address numbers of all tenants of one unit. Null or non-positive numbers are
    ''' skipped, while duplicates are kept.
    ''' </summary>
    Public Function getAdrNrListe(ByVal mandDbPfad As String, ByVal objNr As Integer, ByVal beNr As Integer) As List(Of Integer)
        Dim lst As New List(Of Integer)
        Using dbcon As New hvwDBConNET
            dbcon.pfad = mandDbPfad
            Dim dt As DataTable = dbcon.abfrageAusführen("SELECT AdrNr FROM BestandnehmerDaten  WHERE BnObjNr = " & objNr & " AND BnBeNr = " & beNr)

            If dt.Rows.Count > 0 Then
                For Each row As DataRow In dt.Rows
                    If Not IsDBNull(row.Item("AdrNr")) AndAlso row.Item("AdrNr") > 0 Then lst.Add(row.Item("AdrNr"))
                Next
            End If
        End Using
        Return lst
    End Function

    ''' <summary>
    ''' Scans the unit's tenants from the highest tenant number down and returns the first whose
    ''' move-in and move-out dates do not give chkDate code 11 or 12 for the reference date. If none
    ''' qualifies, it returns Nothing.
    ''' </summary>
    Public Function ErstelleVermieterAdrNrDesAktuellenBn(ByVal mandDbPfad As String, ByVal objNr As Integer, beNr As Integer, ByVal stichTag As Date) As BestandnehmerVermieter
        Dim dt As DataTable = LadeAlleBNsDerBE(mandDbPfad, objNr, beNr)
        For Each row As DataRow In dt.Rows
            ' The reference date is passed as both the start and the end of the period, so a
            ' single day is checked.
            Dim datumStatus As Integer = chkDate(stichTag, stichTag, row.Item("BnBezugsdatum"), row.Item("BnAuszugsdatum"))
            If datumStatus <> 11 And datumStatus <> 12 Then
                Return New BestandnehmerVermieter With {
                    .ObjNr = objNr,
                    .BeNr = beNr,
                    .BnNr = row.Item("BnBnNr"),
                    .AdrNrAktuellerBn = row.Item("AdrNr"),
                    .Bezug = row.Item("BnBezugsdatum"),
                    .Auszug = row.Item("BnAuszugsdatum")}
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The ORDER BY with BnBnNr DESC is what makes the caller above prefer the most recent tenant
    ''' number.
    ''' </summary>
    Private Function LadeAlleBNsDerBE(ByVal mandDbPfad As String, ByVal objNr As Integer, ByVal beNr As Integer) As DataTable
        Using dbcon As New hvwDBConNET
            dbcon.pfad = mandDbPfad
            Dim dt As DataTable = dbcon.abfrageAusführen("SELECT BnObjNr, BnBeNr, BnBnNr, BnBezugsdatum, BnAuszugsdatum, AdrNr " &
                                                         " FROM BestandnehmerDaten " &
                                                         " WHERE BnObjNr = " & objNr &
                                                         " AND BnBeNr = " & beNr &
                                                         " ORDER BY BnObjNr, BnBeNr, BnBnNr DESC; ")


            Return dt


        End Using

    End Function

    ''' <summary>
    ''' Like ExportToPDF and DruckeMitFirmenLogo, this only reads its setting through
    ''' GetEinstellungJN. A missing row counts as False and is not created.
    ''' </summary>
    Public Function SaveToDokuVerw(ByVal info As hvwZwInfo.hvwZwInfo) As Boolean
        Return GetEinstellungJN(998, info.HvDbPfadMand)
    End Function

    Public Function ExportToPDF(ByVal info As hvwZwInfo.hvwZwInfo) As Boolean
        Return GetEinstellungJN(994, info.HvDbPfadMand)
    End Function

    ' Firmenlogo andrucken (Einstellung 388)
    Public Function DruckeMitFirmenLogo(ByVal info As hvwZwInfo.hvwZwInfo) As Boolean
        Return GetEinstellungJN(388, info.HvDbPfadMand)
    End Function

    ' Ob für den Mandanten ein Firmenlogo hinterlegt ist, dessen Bilddatei es gibt
    Public Function HatFirmenlogoDatei(ByVal info As hvwZwInfo.hvwZwInfo) As Boolean
        ' Any stops at the first logo row for this client whose image file exists on disk. A
        ' Nothing result from the query gives False.
        Using dbcon As New hvwDBConNET With {.pfad = info.HvDbPfadMand}
            Dim logos As DataTable = dbcon.abfrageAusführen("SELECT * FROM Firmenlogos")
            If logos Is Nothing Then Return False
            ' Equals on the boxed column value is true only when the type and the value both match
            ' MandantNummer.
            Return logos.Rows.Cast(Of DataRow).Any(Function(r) r("BriefKopfMandNr").Equals(info.MandantNummer) AndAlso IO.File.Exists(r("BriefKopfBildFullPfad").ToString))
        End Using
    End Function

    ''' <summary>
    ''' Shared reader for yes/no settings. No row or a null value gives False, and otherwise it is
    ''' True only when the value compares equal to "1".
    ''' </summary>
    Private Function GetEinstellungJN(ByVal allgEinstNr As Integer, ByVal dbMandPfad As String) As Boolean
        Using dbcon As New hvwDBConNET
            dbcon.pfad = dbMandPfad
            Dim dt As DataTable = dbcon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = " & allgEinstNr)
            If dt.Rows.Count = 0 Then Return False
            If dt.Rows(0).IsNull("AllgEinstWert") Then Return False
            Return dt.Rows(0).Item("AllgEinstWert") = "1"
        End Using
    End Function

    ''' <summary>
    ''' Liste "PoVarPostenText" füllen
    ''' </summary>
    ''' <remarks>
    ''' Primary Key = PoVarKz 
    ''' </remarks>
    Private Sub SetPoVarPostenText()

        ' Fills the code-to-label map: 0 is "", 1 is "var", 2 to 10 are "J01" to "J09", 11 to 13
        ' are "J10" to "J12", 14 to 16 are "Q01" to "Q03", and 17 to 22 are "H01" to "H06".
        Try

            ' Dictionary.Add throws on a key that already exists, so this must only run while the
            ' map is empty, which both callers check through Count.
            PoVarPostenText.Add(0, "")
            PoVarPostenText.Add(1, "var")
            For i As Integer = 2 To 10
                PoVarPostenText.Add(i, "J0" & (i - 1).ToString)
            Next
            For i As Integer = 11 To 13
                PoVarPostenText.Add(i, "J" & (i - 1).ToString)
            Next
            For i As Integer = 14 To 16
                PoVarPostenText.Add(i, "Q0" & (i - 13).ToString)
            Next
            For i As Integer = 17 To 22
                PoVarPostenText.Add(i, "H0" & (i - 16).ToString)
            Next

        Catch ex As Exception
            err.ProgrammName = "quariRa, in SetPoVarPostenText"
            err.VbStandardFehler(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Holen einen (short-) Text bezogen auf den Index
    ''' </summary>
    ''' <param name="PoVarKz">Index</param>
    ''' <returns>short-text</returns>
    Public Function GetPoVarText(ByVal PoVarKz As Integer) As String
        ' The map is filled on first use. This method expects PoVarPostenText to exist already,
        ' whereas GetPoVarIndex creates it when it is Nothing.
        Try

            If PoVarPostenText.Count = 0 Then SetPoVarPostenText()
            ' An unknown code returns the label of code 0, which is "". An exception returns
            ' "???".
            If Not PoVarPostenText.ContainsKey(PoVarKz) Then Return PoVarPostenText(0)
            Return PoVarPostenText(PoVarKz)
        Catch ex As Exception
            err.ProgrammName = "quariRa, in GetPoVarText"
            err.VbStandardFehler(ex)
            Return "???"
        End Try

    End Function

    ''' <summary>
    ''' Liefert den Index zum Short-Text
    ''' </summary>
    ''' <param name="PoVarText">shot-text</param>
    ''' <returns>Index</returns>
    Public Function GetPoVarIndex(ByVal PoVarText As String) As Integer
        ' Reverse lookup by label. Labels are unique, so the first match is the only one, e.g.
        ' "Q02" gives 15. An unknown label or any error gives 0.
        Try
            If IsNothing(PoVarPostenText) Then PoVarPostenText = New Dictionary(Of Integer, String)
            If PoVarPostenText.Count = 0 Then SetPoVarPostenText()
            If Not PoVarPostenText.ContainsValue(PoVarText) Then Return 0
            For Each de As KeyValuePair(Of Integer, String) In PoVarPostenText
                If de.Value.Equals(PoVarText) Then Return de.Key
            Next

            Return 0
        Catch ex As Exception
            If IsNothing(err) Then
                Return 0
            Else
                err.ProgrammName = "quariRa, in GetPoVarIndex"
                err.VbStandardFehler(ex)
                Return 0
            End If
        End Try

    End Function

    ''' <summary>
    ''' Prüfen, ob Var-Posten in Obj-Monatsstatus
    ''' </summary>
    ''' <param name="ObjMonstatus">Monatsstatus</param>
    ''' <param name="PoVarKz">Index des Var-Postens</param>
    ''' <returns>existent = True</returns>
    ''' <remarks></remarks>
    Public Function VarPoIstImObjMonstat(ByVal ObjMonstatus As Date, ByVal PoVarKz As Integer) As Boolean

        ' Decides whether a code applies in the month of ObjMonstatus. Codes 0 and 1 apply in
        ' every month, and codes above 22 or below 0 in none.
        Try
            If PoVarKz = 0 Or PoVarKz = 1 Then Return True

            Dim ObjMonat As String = ObjMonstatus.Month.ToString

            If PoVarKz >= 2 And PoVarKz <= 13 Then
                ' Codes 2 to 13 name one month each: code k applies only in month k - 1, e.g. code
                ' 5 only in April.
                Return ObjMonat.Equals((PoVarKz - 1).ToString)
            ElseIf PoVarKz >= 14 And PoVarKz <= 16 Then
                ' Codes 14 to 16 give the month's position within its quarter. For example, May
                ' gives ((5 - 1) Mod 3) + 1 = 2, which matches code 15.
                Return (((ObjMonstatus.Month - 1) Mod 3) + 1) = PoVarKz - 13
            ElseIf PoVarKz >= 17 And PoVarKz <= 22 Then
                ' Codes 17 to 22 give the position within the half-year. For example, September
                ' gives ((9 - 1) Mod 6) + 1 = 3, which matches code 19.
                Return (((ObjMonstatus.Month - 1) Mod 6) + 1) = PoVarKz - 16
            Else
                Return False
            End If

        Catch ex As Exception
            err.ProgrammName = "quariRa, in VarPoIstImObjMonstat"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the number of the first month at or after the month of ausgehendVonDatum in which
    ''' the code applies, with no year. A smaller result than the start month means the following
    ''' year.
    ''' </summary>
    Public Function VarPoGetNextValidMonat(ByVal poVarKz As Integer, ByVal ausgehendVonDatum As Date) As Integer
        If poVarKz < 2 Then Return ausgehendVonDatum.Month
        If poVarKz >= 2 And poVarKz <= 13 Then
            If ausgehendVonDatum.Month = poVarKz - 1 Then Return ausgehendVonDatum.Month
            Return poVarKz - 1
        ElseIf poVarKz >= 14 And poVarKz <= 16 Then
            ' Code k falls in months k - 13, k - 10, k - 7 and k - 4. For example, code 15 gives
            ' 2, 5, 8 and 11, so starting from September returns 11.
            Dim lstMonate() As Integer = {poVarKz - 13, poVarKz - 10, poVarKz - 7, poVarKz - 4}

            For Each monat As Integer In lstMonate
                If monat >= ausgehendVonDatum.Month Then Return monat
            Next

            ' And binds tighter than Or, so this reads as code 14 in November, or code 14 in
            ' December. Code 16 never wraps, because its last month is 12.
            If poVarKz = 14 And ausgehendVonDatum.Month = 11 Or poVarKz = 14 And ausgehendVonDatum.Month = 12 Then
                Return 1
            ElseIf poVarKz = 15 And ausgehendVonDatum.Month = 12 Then
                Return 2
            End If

        ElseIf poVarKz >= 17 And poVarKz <= 22 Then
            ' Code k falls in months k - 16 and k - 10. For example, code 17 gives 1 and 7, so
            ' starting from August wraps to 1. Code 22 never wraps, because it includes 12.
            Dim lstMonate() As Integer = {poVarKz - 16, poVarKz - 10}

            For Each monat As Integer In lstMonate
                If monat >= ausgehendVonDatum.Month Then Return monat
            Next

            If poVarKz = 17 And ausgehendVonDatum.Month > 7 Then
                Return 1
            ElseIf poVarKz = 18 And ausgehendVonDatum.Month > 8 Then
                Return 2
            ElseIf poVarKz = 19 And ausgehendVonDatum.Month > 9 Then
                Return 3
            ElseIf poVarKz = 20 And ausgehendVonDatum.Month > 10 Then
                Return 4
            ElseIf poVarKz = 21 And ausgehendVonDatum.Month > 11 Then
                Return 5
            End If
        Else
            Return ausgehendVonDatum.Month
        End If

    End Function

#End Region
End Class
