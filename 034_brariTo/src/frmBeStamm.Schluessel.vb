' Builds the key grid for one Be record and fills the Be and Bn lookup lists on frmBeStamm, using
' form fields shared by all of its methods. SchlüsselGridSelect reads the ObjSchlDaten and
' BeSchlDaten rows valid at VerglMonStatus. It adds a row from NeueBeSchluesselAnlegen for each
' object position the Be record lacks and saves them. It then builds gridSchlData from
' per-position sums, formatted through getSchlAnzDez and labelled through getSchlBez. BeSelect
' loads BeData and resets DataPositionBe to 0, and BnSelect loads the BnData rows for the BeData
' row at that position and picks a current Bn row by comparing its dates with VerglMonStatus.
Partial Public Class frmBeStamm
    Inherits quariRa.hvwStandardForm
    Implements IMessageFilter

#Region "Kopfdaten Be/Bn/Oo/Sc"

#End Region

#Region "DataGrid"
#End Region


    ''' <summary>
    ''' Binds grdVorschr to gridVoTable; any exception is reported through err under this method's
    ''' name.
    ''' </summary>
    Private Sub SetVoGridTable()
        Try
            grdVorschr.DataSource = gridVoTable
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in SetVoGridTable"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Binds grdWertsicherung to gridWsTable, with the same error reporting as SetVoGridTable.
    ''' </summary>
    Private Sub SetWsGridTable()
        Try
            grdWertsicherung.DataSource = gridWsTable
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in SetWsGridTable"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the PostenDaten array and dictPostenDaten from every AllgPostenDaten row, keyed by
    ''' PoNr. When the query returns no rows, only the dictionary is cleared and PostenDaten keeps
    ''' its earlier entries.
    ''' </summary>
    Private Sub FillPostenList()
        Dim index As Integer
        Dim objPosten As Posten

        Try
            PoData = PoCon.abfrageAusführen("SELECT * FROM AllgPostenDaten ORDER BY PoNr")
            If PoData.Rows.Count = 0 Then
                If dictPostenDaten.Count > 0 Then dictPostenDaten.Clear()
                Exit Sub
            End If

            If dictPostenDaten.Count > 0 Then dictPostenDaten.Clear()
            ' Resizes PostenDaten to exactly the row count, for example 0..2 for three rows. Every
            ' slot is then overwritten in the loop, so preserved entries never survive.
            ReDim Preserve PostenDaten(PoData.Rows.Count - 1)
            For index = 0 To PoData.Rows.Count - 1
                objPosten = New Posten
                PostenDaten(index) = objPosten
                ' CInt throws on a DBNull PoMwstProz or PoVarKz. The loop then stops and the
                ' entries filled so far stay in place.
                PostenDaten(index).PostenMwst = CInt(PoData.Rows(index)("PoMwstProz"))
                If Not IsDBNull(PoData.Rows(index)("PoBezeichnung")) Then
                    PostenDaten(index).PostenBez = PoData.Rows(index)("PoBezeichnung").ToString
                Else
                    PostenDaten(index).PostenBez = ""
                End If
                PostenDaten(index).PostenVar = CInt(PoData.Rows(index)("PoVarKz"))
                ' Dictionary.Add throws on a PoNr that is already present, which ends the fill at
                ' that row.
                dictPostenDaten.Add(CInt(PoData.Rows(index)("PoNr")), PostenDaten(index))
            Next
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in FillPostenList"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Switches toolbar items 3 to 6 together. It exits when there is no toolbar, and exceptions
    ''' such as a missing index are swallowed without any report.
    ''' </summary>
    Private Sub EnableToolbar(bAktiv As Boolean)
        Try
            If IsNothing(ToolBar) Then Exit Sub
            ToolBar.Items(3).Enabled = bAktiv
            ToolBar.Items(4).Enabled = bAktiv
            ToolBar.Items(5).Enabled = bAktiv
            ToolBar.Items(6).Enabled = bAktiv
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SchlüsselGridSelect()
        Dim sqlText As String
        Dim ListeSchlObj As List(Of Integer)
        Dim ListeSchlBe As List(Of Integer)
        Dim istgleich As Boolean
        Dim SchlSumme As Decimal
        Dim SchlWert As Decimal
        Dim SchlPos As Integer
        Dim MonHJDatum As Date

        Try
            ' Commits a cell still being edited before the grid's data is reloaded, so the typed
            ' value is not lost.
            If grdBeSchl.IsCurrentCellInEditMode Then
                grdBeSchl.EndEdit()
            End If

            sqlText = " AND ("

            ' Only object key rows whose Ab/Bis range contains VerglMonStatus are read. The view
            ' is sorted by position for lookups.
            ObjSchlData = ObjSchlCon.abfrageAusführen("SELECT * FROM ObjSchlDaten WHERE (ObjSchlObjNr = " & Val(SelObjNr.Text) & ") " &
                " and  DateValue('" & VerglMonStatus & "') between ObjSchlAbdatum and ObjSchlBisDatum ORDER BY ObjSchlPos")
            ObjSchlSuche = New DataView(ObjSchlData)
            ObjSchlSuche.Sort = "ObjSchlPos"

            sqlText = ""
            BeSchlData = BeSchlCon.abfrageAusführen("SELECT * FROM BeSchlDaten " &
                " WHERE  BeSchlObjNr = " & Val(SelObjNr.Text) & " AND BeSchlBeNr = " & Val(SelBeNr.Text) & " AND DateValue('" & VerglMonStatus & "') " &
                " BETWEEN BeSchlAbdatum and BeSchlBisDatum " & sqlText & " ORDER BY BeSchlSchlPos")
            ' Both queries are ordered by position, so equal lists mean the Be record has exactly
            ' the object's positions in the same order. Example: object [1,2,3] and Be [1,3]
            ' differ, so a row for position 2 is created.
            ListeSchlObj = (From r As DataRow In ObjSchlData Select r.Field(Of Integer)("ObjSchlPos")).ToList
            ListeSchlBe = (From r As DataRow In BeSchlData Select r.Field(Of Integer)("BeSchlSchlPos")).ToList
            istgleich = ListeSchlObj.SequenceEqual(ListeSchlBe)
            If ObjSchlData.Rows.Count <> BeSchlData.Rows.Count Or Not istgleich Then
                Dim testview As New DataView(BeSchlData)
                testview.Sort = "BeSchlSchlPos"
                Dim nesc As DataRow
                For Each row As DataRow In ObjSchlData.Rows
                    SchlPos = row("ObjSchlPos")
                    MonHJDatum = row("ObjSchlAbdatum")
                    ' Find returns -1 when the Be record has no row for this position. Nothing
                    ' back from NeueBeSchluesselAnlegen means no row is added for it.
                    If testview.Find(SchlPos) < 0 Then
                        nesc = NeueBeSchluesselAnlegen(SchlPos)
                        If Not nesc Is Nothing Then
                            BeSchlData.Rows.Add(nesc)
                        End If
                    End If
                Next
                Try
                    ' Commits pending binding edits, then writes the added rows through BeSchlCon.
                    Me.BindingContext(BeSchlData).EndCurrentEdit()
                    BeSchlCon.update()
                Catch updateError As Exception
                    ' Save errors are shown to the user. The grid is then built from what the
                    ' database holds.
                    MsgBox(updateError.Message)
                End Try
            End If

            ' One text column is created per grid column, named by its header text, and each grid
            ' column is bound to it by name. The indexes 0 to 5 below and the filter on
            ' "Schlüssel" depend on this column order and header.
            gridSchlData = New DataTable
            For i As Integer = 0 To grdBeSchl.Columns.Count - 1
                gridSchlData.Columns.Add(grdBeSchl.Columns(i).HeaderText)
                grdBeSchl.Columns(i).DataPropertyName = gridSchlData.Columns(i).ColumnName
            Next

            ' The connection is closed and replaced with a new one on the same path, and the
            ' per-position queries below run on it.
            If Not IsNothing(BeSchlCon) Then
                BeSchlCon.schließen()
                BeSchlCon = Nothing
                BeSchlCon = New hvwDBCon.hvwDBConNET
                BeSchlCon.pfad = Info.HvDbPfadMand
            End If


            ' For each object position, SchlSumme is the total of all Be records of the object for
            ' that position, and SchlWert is this Be record's own amount.
            For z = 0 To ObjSchlData.Rows.Count - 1
                Dim NrSch As String
                Dim BezSch As String
                Dim FormatDez As String

                NrSch = ObjSchlData.Rows(z)("ObjSchlPos")
                BezSch = getSchlBez(ObjSchlData.Rows(z)("ObjSchlSchlNr"))
                ' SUM returns one row holding DBNull when nothing matches, so that case is shown
                ' as 0.
                BeSchlData = BeSchlCon.abfrageAusführen("SELECT SUM(BeSchlBetrag) as Summe FROM BeSchlDaten " &
                                                    "WHERE  BeSchlObjNr = " & Val(SelObjNr.Text) & " AND BeSchlSchlPos = " & NrSch & " AND DateValue('" & VerglMonStatus & "')" &
                                                    " BETWEEN BeSchlAbdatum and BeSchlBisDatum")
                If Not IsDBNull(BeSchlData.Rows(0)("Summe")) Then
                    SchlSumme = CDec(BeSchlData.Rows(0)("Summe"))
                Else
                    SchlSumme = 0
                End If

                ' BeSchlData is overwritten with this Be record's rows for the position; only the
                ' first row's amount and dates are used.
                BeSchlData = BeSchlCon.abfrageAusführen("SELECT * FROM BeSchlDaten " &
                                                    "WHERE  BeSchlObjNr = " & Val(SelObjNr.Text) & " AND BeSchlBeNr = " & Val(SelBeNr.Text) & " AND BeSchlSchlPos = " & NrSch & " AND DateValue('" & VerglMonStatus & "')" &
                                                    " BETWEEN BeSchlAbdatum and BeSchlBisDatum ORDER BY BeSchlSchlPos")
                If BeSchlData.Rows.Count > 0 Then
                    If Not IsDBNull(BeSchlData.Rows(0)("BeSchlBetrag")) Then
                        SchlWert = CDec(BeSchlData.Rows(0)("BeSchlBetrag"))
                    Else
                        SchlWert = 0
                    End If
                Else
                    SchlWert = 0
                End If

                ' getSchlAnzDez supplies the decimal part. For example, with 3 decimals the format
                ' is "##,##0.000" and 1234.5 becomes 1,234.500, using the current culture's
                ' separators.
                FormatDez = "##,##0" & getSchlAnzDez(ObjSchlData.Rows(z)("ObjSchlSchlNr"))
                Dim found() As DataRow
                ' gridSchlData is recreated above, so a match occurs only when a position repeats;
                ' a repeat overwrites just the two amount columns.
                found = gridSchlData.Select("Schlüssel = " & NrSch)

                If found.Length = 0 Then
                    Dim newRow As DataRow
                    newRow = gridSchlData.NewRow()
                    newRow(0) = NrSch
                    newRow(1) = BezSch
                    newRow(2) = Format(SchlSumme, FormatDez)
                    newRow(3) = Format(SchlWert, FormatDez)
                    ' Without a row for this Be record, the Ab and Bis columns stay empty.
                    If BeSchlData.Rows.Count > 0 Then
                        newRow(4) = CDate(BeSchlData.Rows(0)("BeSchlAbdatum")).ToShortDateString
                        newRow(5) = CDate(BeSchlData.Rows(0)("BeSchlBisDatum")).ToShortDateString
                    End If
                    gridSchlData.Rows.Add(newRow)
                Else
                    found(0)(2) = Format(SchlSumme, FormatDez)
                    found(0)(3) = Format(SchlWert, FormatDez)
                End If
            Next


            ' Reloads all of this Be record's rows valid at VerglMonStatus, so BeSchlData no
            ' longer holds only the last position's query.
            BeSchlData = BeSchlCon.abfrageAusführen("SELECT * FROM BeSchlDaten " &
                "WHERE  BeSchlObjNr = " & Val(SelObjNr.Text) & " AND BeSchlBeNr = " & Val(SelBeNr.Text) & " AND DateValue('" & VerglMonStatus & "')" &
                " BETWEEN BeSchlAbdatum and BeSchlBisDatum" & sqlText & " ORDER BY BeSchlSchlPos")

            grdBeSchl.DataSource = gridSchlData
            grdBeSchl.ClearSelection()
        Catch ex As Exception
            ' When err.IstHrRalnetoPc is true, the names of the tables that are Nothing, with
            ' their connection state, are recorded before the error is reported.
            err.isHrRalnetoPc = err.IstHrRalnetoPc(ex)
            If err.isHrRalnetoPc Then
                err.nullrefDataTables = New List(Of String)
                If BeSchlData Is Nothing Then
                    err.nullrefDataTables.Add("BeSchlData; CON-Status: " & If(IsNothing(BeSchlCon), " NOTHING", BeSchlCon.OLEconnection.State.ToString))
                End If
                If gridSchlData Is Nothing Then
                    err.nullrefDataTables.Add("gridSchlData")
                End If
                If ObjSchlData Is Nothing Then
                    err.nullrefDataTables.Add("ObjSchlData; CON-Status: " & If(IsNothing(ObjSchlCon), " NOTHING", ObjSchlCon.OLEconnection.State.ToString))
                End If
            End If
            err.ProgrammName = "frmBeStamm, in SchlüsselGridSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a BeSchlDaten row with amount 0 that is not yet added to any table. It starts at
    ''' VerglMonStatus and ends on 31.12.2099 or on the day before a later row of the same position
    ''' starts. It returns Nothing when an existing row covers VerglMonStatus or on error, and the
    ''' lookup uses its own connection, which the Using block disposes.
    ''' </summary>
    Private Function NeueBeSchluesselAnlegen(ByVal suchSchl As Integer) As DataRow
        Dim newAbDat As Date
        Dim newBisDat As Date
        Try
                Using ObjnaBeSchlCon As New hvwDBCon.hvwDBConNET
                    ObjnaBeSchlCon.pfad = Info.HvDbPfadMand
                    Dim ObjNaBeSchlData As DataTable = ObjnaBeSchlCon.abfrageAusführen("SELECT * FROM BeSchlDaten " &
                            " WHERE  BeSchlObjNr = " & Val(SelObjNr.Text) & " AND BeSchlBeNr = " & Val(SelBeNr.Text) & " AND BeSchlSchlPos = " & suchSchl &
                            " ORDER BY BeSchlAbdatum DESC, BeSchlBisDatum DESC; ")

                    newAbDat = VerglMonStatus
                    newBisDat = CDate("31.12.2099")

                    Dim suchEqlRow As DataRow
                    If ObjNaBeSchlData.Rows.Count > 0 Then
                        ' Row 0 has the latest start. If it started earlier and ends after
                        ' VerglMonStatus, it covers the month and no row is made; if it has
                        ' already ended, the new row stays open to 2099.
                        If ObjNaBeSchlData.Rows(0)("BeSchlAbDatum") < VerglMonStatus Then
                            If ObjNaBeSchlData.Rows(0)("BeSchlBisDatum") > VerglMonStatus Then
                                Return Nothing
                            End If
                        ElseIf ObjNaBeSchlData.Rows(0)("BeSchlAbDatum") > VerglMonStatus Then
                            For i = 0 To ObjNaBeSchlData.Rows.Count - 1
                                ' IndexOf returns i here, so this case is the oldest row still
                                ' starting after VerglMonStatus. Every row is later, so the new
                                ' row ends the day before it. Example: starts 01.06 and 01.05 with
                                ' VerglMonStatus 01.03 give Bis 30.04.
                                If ObjNaBeSchlData.Rows.IndexOf(ObjNaBeSchlData.Rows(i)) = ObjNaBeSchlData.Rows.Count - 1 And
                                    ObjNaBeSchlData.Rows(i)("BeSchlAbDatum") > VerglMonStatus Then
                                    newBisDat = ObjNaBeSchlData.Rows(i)("BeSchlAbDatum")
                                    newBisDat = DateAdd(DateInterval.Day, -1, newBisDat)
                                    Exit For
                                ElseIf ObjNaBeSchlData.Rows(i)("BeSchlAbDatum") <= VerglMonStatus And
                                    ObjNaBeSchlData.Rows(i)("BeSchlBisDatum") >= VerglMonStatus Then
                                    Return Nothing
                                ElseIf ObjNaBeSchlData.Rows(i)("BeSchlAbDatum") < VerglMonStatus And
                                    ObjNaBeSchlData.Rows(i)("BeSchlBisDatum") < VerglMonStatus Then
                                    If i > 0 Then
                                        newBisDat = ObjNaBeSchlData.Rows(i - 1)("BeSchlAbDatum")
                                        newBisDat = DateAdd(DateInterval.Day, -1, newBisDat)
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If

                    ' The row takes the schema of the form's BeSchlData, so that table must
                    ' already be loaded. The caller adds the row.
                    suchEqlRow = BeSchlData.NewRow
                    suchEqlRow("BeSchlObjNr") = SelObjNr.Text
                    suchEqlRow("BeSchlBeNr") = SelBeNr.Text
                    suchEqlRow("BeSchlSchlPos") = suchSchl
                    suchEqlRow("BeSchlBetrag") = 0
                    suchEqlRow("BeSchlAbDatum") = newAbDat
                    suchEqlRow("BeSchlBisDatum") = newBisDat
                    suchEqlRow("BeSchlAutoNeuKalk") = 0

                    Return suchEqlRow
                End Using
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in NeueBeSchluesselAnlegen"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the decimal part of a number format: "." plus one "0" per SchlAnzDezimalen, so 2
    ''' gives ".00" and 0 gives "." alone. It gives ".00" when the key is unknown, its value is null
    ''' or an error occurs.
    ''' </summary>
    Private Function getSchlAnzDez(ByVal SchlNr As Integer) As String
        Dim returnString As String
        Dim rowPos As Integer
        Dim Anz As Integer

        Try
            returnString = "."
            ' SchlSuche is loaded by SchlSelect on first use.
            If IsNothing(SchlSuche) Then SchlSelect()
            rowPos = SchlSuche.Find(SchlNr)
            If rowPos < 0 Then
                Return ".00"
            End If
            If IsDBNull(SchlData.Rows(rowPos)("SchlAnzDezimalen")) Then
                Return ".00"
            End If


            Anz = SchlData.Rows(rowPos)("SchlAnzDezimalen")
            For i = 1 To Anz
                returnString &= "0"
            Next
            Return returnString
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in getSchlAnzDez"
            err.VbStandardFehler(ex)
            Return ".00"
        End Try

    End Function

    ''' <summary>
    ''' Returns the long text by default or the short text when Lang is False. It gives "???" when
    ''' the key is unknown or its long text is null, even if the short text was asked for. It has no
    ''' handler of its own, so exceptions reach the caller.
    ''' </summary>
    Private Function getSchlBez(ByVal SchlNr As Integer, Optional ByVal Lang As Boolean = True) As String
        Dim returnString As String
        Dim rowPos As Integer

        returnString = ""
        If IsNothing(SchlSuche) Then SchlSelect()
        rowPos = SchlSuche.Find(SchlNr)
        If rowPos < 0 Then
            Return "???"
        End If

        If IsDBNull(SchlData.Rows(rowPos)("SchlLangBezeich")) Then
            Return "???"
        End If

        If Lang Then
            returnString = SchlData.Rows(rowPos)("SchlLangBezeich")
        Else
            returnString = SchlData.Rows(rowPos)("SchlKurzBezeich")
        End If

        Return returnString

    End Function


#Region "Suchlisten füllen"

    ''' <summary>
    ''' nurAktive excludes BeArt 99 and nurInaktive keeps only BeArt 99; any other setting applies
    ''' no filter.
    ''' </summary>
    Private Sub BeSelect()
        Dim sucheInaktive As String
        Try
            sucheInaktive = ""
            Select Case currentInaktAnzeige
                Case InaktiveAnzeige.nurAktive
                    sucheInaktive = " WHERE BeArt <> 99 "
                Case InaktiveAnzeige.nurInaktive
                    sucheInaktive = " WHERE BeArt = 99 "
            End Select
            BeData = BeCon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " & sucheInaktive & " ORDER BY BeObjNr, BeBeNr ASC")
            ' An empty filtered result calls the handler of the first dropdown item of toolbar
            ' item 17, passing that item as sender, after telling the user that all records are
            ' now shown.
            If BeData.Rows.Count = 0 And Not currentInaktAnzeige = InaktiveAnzeige.alleAnzeigen Then
                MsgBox("Es konnten keine " & IIf(currentInaktAnzeige = InaktiveAnzeige.nurAktive, " aktiven ", " inaktiven ") & " Bestandseinheiten gefunden werden." & vbCrLf &
                       "Es werden nun alle Bestandseinheiten angezeigt.",
                       MsgBoxStyle.Information, "Filter zurückgesetzt")
                tsAlleObjBeAnzeigen_Click(CType(Me.ToolBar.Items(17), ToolStripDropDownButton).DropDownItems(0), New System.EventArgs)
            End If
            ' BnSelect reads the BeData row at this position, so a new Be list always starts at
            ' its first row.
            DataPositionBe = 0

            BeSuche = New DataView(BeData)
            BeSuche.Sort = "BeObjNr, BeBeNr"

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in BeSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub BnSelect()
        Dim AdVoFunc As quariRa.hvwAllgVoFunktionen
        Dim FindRow As DataRow

        Try
            ' With Be rows present, the Bn rows of the current Be record are loaded. Otherwise all
            ' Bn rows of the object in OoData row 0 are loaded.
            If BeData.Rows.Count > 0 Then
                FindRow = BeData.Rows(DataPositionBe)

                BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten" &
                                    " WHERE BnObjNr = " & FindRow("BeObjNr") & " AND BnBeNr = " & FindRow("BeBeNr") & " ORDER BY BnBnNr ASC")

                FindRow = Nothing
            Else
                BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten" &
                                              " WHERE BnObjNr = " & OoData.Rows(0)("ObjNummer") & " ORDER BY BnBeNr, BnBnNr ASC")
            End If

            BnSuche = New DataView(BnData)
            BnSuche.Sort = "BnBnNr"

            DataPositionBn = 0

            If BnData.Rows.Count = 0 Then
                Exit Sub
            End If

            ' IstBnGeteilt is evaluated for the first Bn row and VerglMonStatus, and the function
            ' object is closed right after.
            AdVoFunc = New quariRa.hvwAllgVoFunktionen(Info)
            BnIstGeteilt = AdVoFunc.IstBnGeteilt(BnData.Rows(DataPositionBn)("BnObjNr"), BnData.Rows(DataPositionBn)("BnBeNr"), VerglMonStatus, False)
            AdVoFunc.CloseVoFunc()

            ' DataPositionBn counts each row passed, and Exit For keeps the current row's index.
            ' With goToSelectionListBn, the row with number SelBnNr is chosen. With a geteilt Bn
            ' and NimmBnAuszug, the first row whose Auszugsdatum falls in the month of
            ' VerglMonStatus is chosen. If no row matches, the counter ends at the row count.
            For Each ZRow As DataRow In BnData.Rows
                If goToSelectionListBn Then
                    If ZRow("BnBnNr") = Convert.ToInt32(SelBnNr.Text) Then
                        Exit For
                    End If
                Else
                    If BnIstGeteilt And NimmBnAuszug Then
                        If CDate(ZRow("BnAuszugsDatum")).Month = VerglMonStatus.Month And CDate(ZRow("BnAuszugsDatum")).Year = VerglMonStatus.Year Then
                            If DataPositionBn > 0 And Not NeuAnlageBn Then

                            End If
                            Exit For
                        End If
                    ElseIf BnIstGeteilt And Not NimmBnAuszug Then
                        ' With a geteilt Bn and no NimmBnAuszug, the counter moves past
                        ' consecutive rows whose Bezugsdatum is in the same month, so the last of
                        ' such a run is chosen.
                        If CDate(ZRow("BnBezugsDatum")).Month = VerglMonStatus.Month And CDate(ZRow("BnBezugsDatum")).Year = VerglMonStatus.Year Then
                            If DataPositionBn > 0 And Not NeuAnlageBn Then

                            End If
                            ' True when ZRow is not the last row. An exception while reading the
                            ' next row is ignored and the current row is kept.
                            If BnData.Rows.IndexOf(ZRow) < BnData.Rows.IndexOf(BnData.Rows(BnData.Rows.Count - 1)) Then
                                Try
                                    If CDate(BnData.Rows(BnData.Rows.IndexOf(ZRow) + 1)("BnBezugsDatum")).Month = VerglMonStatus.Month And
                                        CDate(BnData.Rows(BnData.Rows.IndexOf(ZRow) + 1)("BnBezugsDatum")).Year = VerglMonStatus.Year Then
                                        DataPositionBn += 1
                                        Continue For
                                    End If
                                Catch exc As Exception

                                End Try
                            End If

                            Exit For
                        End If
                    Else
                        ' Year*12+Month gives a single month number; for example, 2024-03 gives
                        ' 24291 and a Bezugsdatum in 2024-04 gives 24292. The first row in a later
                        ' month stops the loop, and the row before it is chosen unless this is row
                        ' 0 or NeuAnlageBn is set.
                        If CDate(ZRow("BnBezugsDatum")).Year * 12 + CDate(ZRow("BnBezugsDatum")).Month >
                            VerglMonStatus.Year * 12 + VerglMonStatus.Month Then
                            If DataPositionBn > 0 And Not NeuAnlageBn Then
                                DataPositionBn -= 1
                            End If
                            Exit For
                        End If
                    End If
                End If
                DataPositionBn += 1
            Next
            ' The binding context keeps Position within the valid rows, so a counter equal to the
            ' row count becomes the last index. Reading it back makes DataPositionBn valid for the
            ' row access below; for example, 3 rows with no match give 3, then 2.
            Me.BindingContext(BnData).Position = DataPositionBn
            DataPositionBn = Me.BindingContext(BnData).Position

            ' The selected row's Auszugs and Bezugs dates are kept as AltAuszugsDatum and
            ' AltBezugsDatum.
            AltAuszugsDatum = BnData.Rows(DataPositionBn)("BnAuszugsDatum")
            AltBezugsDatum = BnData.Rows(DataPositionBn)("BnBezugsDatum")

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in BnSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

End Class
