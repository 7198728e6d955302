''' <summary>
''' Lets the user pick one target address, collect other AdressStamm rows (similar names or picked
''' by hand) and merge them into the target. Auswahlhilfe loads the target and the similar-name
''' candidates, and greys out candidates that CountAllAdressen finds unreferenced.
''' AdresseHinzufuegen, AdresseEntfernen and the *All buttons move DataRows between AdrData and
''' AdrToMergeData; ShowInaktive then recolours both grids. On OK, MergeAdressen points every
''' reference in the mandant database at the target, archives each merged row in
''' AdressStamm_InaktiveAdr and deletes it through the form-level AdrCon. AdressenDummySelect must
''' have run before rows can be queued, because it creates the table they are imported into.
''' </summary>
Public Class frmAdressenMerger
    Private frmAuswAdressen As hvwAuswahlhilfen.frmAdressen
    Private AdrData As DataTable
    ''' <summary>
    ''' Number of the merge target; set by Auswahlhilfe and written into every reference column by
    ''' MergeAdressen.
    ''' </summary>
    Private ausgewAdrNr As Integer
    ''' <summary>
    ''' Rows queued for merging. It is filled through AdrCon, so its deletions are handed back to
    ''' that connection in MergeAdressen.
    ''' </summary>
    Private AdrToMergeData As DataTable
    ''' <summary>
    ''' Kept as a field rather than a Using block because AdrToMergeData is updated through it
    ''' later; it is closed in FormClosing.
    ''' </summary>
    Private AdrCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Archive rows for the current target, loaded lazily by DeaktiviereAdresse and saved through
    ''' InaktiveAdrCon.
    ''' </summary>
    Private InaktiveAdrData As DataTable
    Private InaktiveAdrCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Scratch tables filled by the four count functions; only their row counts are used.
    ''' </summary>
    Private BnData, HeData, DebKredData, SubBnData As DataTable
    ''' <summary>
    ''' Numbers of addresses found unreferenced when the target was chosen; rebuilt on each new
    ''' selection and used by ShowInaktive for colouring.
    ''' </summary>
    Private lstOfInactiveAdrNr As List(Of Integer)

    ''' <summary>
    ''' Loads all addresses whose name ends with AdrName, except the target itself. The pattern has
    ''' a leading % only, so for "Meier" it matches "Hans Meier" and "Meier" but not "Meier GmbH".
    ''' Single quotes are doubled so a name like O'Neil stays a valid literal.
    ''' </summary>
    Private Sub AdressenSelect(ByVal AdrName As String, ByVal AdrNr As Integer)
        Try
            Using ObjCon As New hvwDBCon.hvwDBConNET
                ObjCon.pfad = Info.HvDbPfadMand
                AdrData = ObjCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE AdrName LIKE '%" & Replace(AdrName, "'", "''") &
                    "' AND AdrNummer <> " & AdrNr & " ORDER BY AdrNummer;")
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in AdressenSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdAuswahl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Auswahlhilfe()
    End Sub


    ''' <summary>
    ''' Runs the address picker and stops if nothing was picked. It then fills the target grid,
    ''' loads the candidates, prepares the empty merge table and colours each candidate. A candidate
    ''' is shown as inactive when CountAllAdressen returns 0; its number is remembered so the colour
    ''' can be restored after rows move. Last, it builds the address label for the target.
    ''' </summary>
    Private Sub Auswahlhilfe()
        Try
            frmAuswAdressen = New hvwAuswahlhilfen.frmAdressen(False, False, False, Nothing, False)
            frmAuswAdressen.init(Me.Info, True, 0, 0)
            frmAuswAdressen.ShowDialog()
            ' A number of 0 or less means the dialog was closed without a choice.
            If Not frmAuswAdressen.ausgewählteObjNummer > 0 Then
                Exit Sub
            End If
            ausgewAdrNr = frmAuswAdressen.ausgewählteObjNummer
            Dim strPers As String = frmAuswAdressen.ausgewählterName
            If strPers = "" Then
                Exit Sub
            End If
            grdAusgewAdresse.Rows.Clear()
            grdAusgewAdresse.Rows.Insert(0, New String() {ausgewAdrNr.ToString, strPers})
            AdressenSelect(strPers, ausgewAdrNr)
            grdSimiliarNames.DataSource = AdrData
            ' Must run before any row can be queued, since AdresseHinzufuegen imports into the
            ' table this creates.
            AdressenDummySelect()
            grdAdressenToMerge.DataSource = AdrToMergeData
            lstOfInactiveAdrNr = New List(Of Integer)
            For i = 0 To grdSimiliarNames.Rows.Count - 1
                ' One database round trip per candidate for each of the four tables, so a long
                ' candidate list costs four queries per row.
                If CountAllAdressen(grdSimiliarNames.Rows(i).Cells(0).Value) = 0 Then
                    grdSimiliarNames.Rows(i).DefaultCellStyle.ForeColor = Color.DimGray
                    grdSimiliarNames.Rows(i).DefaultCellStyle.BackColor = Color.Beige
                    lstOfInactiveAdrNr.Add(grdSimiliarNames.Rows(i).Cells(0).Value)
                Else
                    grdSimiliarNames.Rows(i).DefaultCellStyle.ForeColor = (Color.Black)
                    grdSimiliarNames.Rows(i).DefaultCellStyle.BackColor = (Color.White)
                End If
            Next
            Dim neuAdr As New hvwAdressStamm.hvwAdressObjekt(Info)
            neuAdr.globalAdrNr = ausgewAdrNr
            lblAdresse.Info = Info
            lblAdresse.Adresse = neuAdr
            lblAdresse.AdressNummer = ausgewAdrNr
            lblAdresse.BuildAdressLabel()
            neuAdr = Nothing
            lblAdresse.Visible = True
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in AuswahlHilfe"
            err.VbStandardFehler(ex)
        Finally
            If frmAuswAdressen IsNot Nothing Then
                frmAuswAdressen.Dispose()
                frmAuswAdressen = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The base handler runs first; the merge and hiding the label come after it.
    ''' </summary>
    Public Overrides Sub tscmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.tscmdOK_Click(sender, e)
        MergeAdressen()
        lblAdresse.Visible = False
    End Sub

    ''' <summary>
    ''' Redirects every reference to each queued address onto the target, then archives and removes
    ''' the queued rows. The archive is saved before any queued row is marked deleted. If that save
    ''' throws, the user is told and the method returns before the deletion step. The stamm data of
    ''' the target is then reconciled, and all three grids are emptied.
    ''' </summary>
    Private Sub MergeAdressen()
        If AdrToMergeData Is Nothing OrElse AdrToMergeData.Rows.Count = 0 Then
            Exit Sub
        End If
        ' This local AdrCon hides the field of the same name; the field is reached as Me.AdrCon
        ' further down.
        Dim AdrCon As hvwDBCon.hvwDBConNET = New hvwDBCon.hvwDBConNET
        Dim DocCon As hvwDBCon.hvwDBConNET = New hvwDBCon.hvwDBConNET
        Dim ObjZTAdr As New hvwAdressStamm.hvwErzeugeArdessData(Info)
        Try
            AdrCon.pfad = Info.HvDbPfadMand
            DocCon.pfad = Info.HvDbPfadDoc
            For Each row As DataRow In AdrToMergeData.Rows
                ' Ten UPDATEs per queued row cover both tenant address columns, owner, AdDaten,
                ' both sub-tenant columns, call lists, AfDaten, owner-object assignment and
                ' Dateiinfo. For example, queuing 17 with target 5 rewrites every 17 in these
                ' columns to 5.
                AdrCon.abfrageAusführen("UPDATE BestandnehmerDaten SET AdrNr = " & ausgewAdrNr & " WHERE AdrNr = " & row("AdrNummer"))
                AdrCon.abfrageAusführen("UPDATE BestandnehmerDaten SET VersAdrNr = " & ausgewAdrNr & " WHERE VersAdrNr = " & row("AdrNummer"))
                AdrCon.abfrageAusführen("UPDATE HauseigentümerDaten SET AdrNr = " & ausgewAdrNr & " WHERE AdrNr = " & row("AdrNummer"))
                AdrCon.abfrageAusführen("UPDATE AdDaten SET AdrNr = " & ausgewAdrNr & " WHERE AdrNr = " & row("AdrNummer"))
                AdrCon.abfrageAusführen("UPDATE SubBestandnehmerDaten SET SubAdrNr = " & ausgewAdrNr & " WHERE SubAdrNr = " & row("AdrNummer"))
                AdrCon.abfrageAusführen("UPDATE SubBestandnehmerDaten SET SubVersAdrNr = " & ausgewAdrNr & " WHERE SubVersAdrNr = " & row("AdrNummer"))
                AdrCon.abfrageAusführen("UPDATE Anruflisten SET AnrufAdrNr = " & ausgewAdrNr & " WHERE AnrufAdrNr = " & row("AdrNummer"))
                AdrCon.abfrageAusführen("UPDATE AfDaten SET AfAdrNr = " & ausgewAdrNr & " WHERE AfAdrNr = " & row("AdrNummer"))
                AdrCon.abfrageAusführen("UPDATE HeObjZuteilung SET HeObjNrAdressNr = " & ausgewAdrNr & " WHERE HeObjNrAdressNr = " & row("AdrNummer"))
                AdrCon.abfrageAusführen("UPDATE Dateiinfo SET DateiAdrNr = " & ausgewAdrNr & " WHERE DateiAdrNr = " & row("AdrNummer"))
                ' Adds a copy of the row to InaktiveAdrData; an exception here is rethrown and
                ' ends the whole loop through the outer Catch.
                DeaktiviereAdresse(ausgewAdrNr, row)
            Next
            Try
                InaktiveAdrCon.update()
            Catch ex As Exception
                MsgBox("Da ist etwas schief gelaufen - Adressen konnten nicht verschoben werden...")
                Exit Sub
            End Try
            ' Runs backwards so that deleting a row does not shift the indices still to be
            ' visited.
            For i = AdrToMergeData.Rows.Count - 1 To 0 Step -1
                AdrToMergeData.Rows(i).Delete()
            Next
            ' The field connection that produced AdrToMergeData, not the local one, is given the
            ' deleted rows.
            Me.AdrCon.update()
            'Abgleich der Daten der zusammengeführten Datensätze mit den Stammdaten
            Try
                ' Reconciles the target's stamm data with the merged records; a failure is only
                ' reported, and the grids are still cleared afterwards.
                ObjZTAdr.EditStammDaten(ausgewAdrNr, True, False, True, 0, -1)
                ObjZTAdr.DatenbankenSchliessen()
                ObjZTAdr = Nothing
            Catch ex As Exception
                err.ProgrammName = "frmAdressenMerger, in MergeAdressen / Abgleich mit Stammdaten"
                err.VbStandardFehler(ex)
            End Try
            grdAdressenToMerge.DataSource = Nothing
            grdSimiliarNames.DataSource = Nothing
            grdAusgewAdresse.Rows.Clear()
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in MergeAdressen"
            err.VbStandardFehler(ex)
        Finally
            If AdrCon IsNot Nothing Then
                AdrCon.schließen()
            End If
            If DocCon IsNot Nothing Then
                DocCon.schließen()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Closes the two field connections that stay open while the form lives; the other connections
    ''' are closed where they are used.
    ''' </summary>
    Private Sub frmAdressenMerger_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If InaktiveAdrCon IsNot Nothing Then
            InaktiveAdrCon.schließen()
        End If
        If AdrCon IsNot Nothing Then
            AdrCon.schließen()
        End If
    End Sub

    ''' <summary>
    ''' Sets up the toolbar and hides the label's edit button. With read-only rights for address
    ''' sync, the form goes read-only and every button that picks or moves addresses is disabled.
    ''' </summary>
    Private Sub frmAdressenMerger_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.SetToolstrip("1,2,9,10,", "0,1,2,3,4,5,6,7,8,9,10,12,")
            tscmdOK.ToolTipText = "Adressen zusammenführen"
            MenuBar.Visible = False
            lblAdresse.tscmdAendern.Enabled = False
            lblAdresse.tscmdAendern.Visible = False
            If Info.Zugriffsrecht.AdressenSync = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
                btnAddAdresse.Enabled = False
                btnAddAll.Enabled = False
                btnAddMoreAdressen.Enabled = False
                btnAdrWaehlen.Enabled = False
                btnRemoveAdresse.Enabled = False
                btnRemoveAll.Enabled = False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub btnAdrWaehlen_Click(sender As Object, e As EventArgs) Handles btnAdrWaehlen.Click
        Auswahlhilfe()
    End Sub

    Private Sub btnAddAdresse_Click(sender As Object, e As EventArgs) Handles btnAddAdresse.Click
        AdresseHinzufuegen()
    End Sub

    Private Sub grdSimiliarNames_RowHeaderMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grdSimiliarNames.RowHeaderMouseDoubleClick
        AdresseHinzufuegen()
    End Sub

    ''' <summary>
    ''' Moves the selected candidate into the merge list. The row is imported before it is removed,
    ''' because Remove detaches it from AdrData.
    ''' </summary>
    Private Sub AdresseHinzufuegen()
        Try
            If grdSimiliarNames.SelectedRows.Count = 0 Then
                Exit Sub
            End If
            ' The DataRow is taken from the selected grid row's bound item, so it stays correct
            ' even when the user has sorted the grid.
            Dim rw As DataRow = CType(grdSimiliarNames.SelectedRows(0).DataBoundItem, DataRowView).Row
            AdrToMergeData.ImportRow(rw)
            AdrData.Rows.Remove(rw)
            ShowInaktive()
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in AdresseHinzufuegen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates AdrToMergeData with the AdressStamm columns, so rows from AdrData or from a direct
    ''' lookup can be imported into it.
    ''' </summary>
    Private Sub AdressenDummySelect()
        Try
            AdrCon.pfad = Info.HvDbPfadMand
            AdrToMergeData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE AdrName LIKE 'RUMSTIBUMSTIHIASLKRUMSTI';")
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in AdressenDummySelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub grdAdressenToMerge_RowHeaderMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grdAdressenToMerge.RowHeaderMouseDoubleClick
        AdresseEntfernen()
    End Sub

    Private Sub btnRemoveAdresse_Click(sender As Object, e As EventArgs) Handles btnRemoveAdresse.Click
        AdresseEntfernen()
    End Sub

    ''' <summary>
    ''' Mirror of AdresseHinzufuegen: the selected queued row is copied back into AdrData and then
    ''' removed from the merge list.
    ''' </summary>
    Private Sub AdresseEntfernen()
        Try
            If grdAdressenToMerge.SelectedRows.Count = 0 Then
                Exit Sub
            End If
            Dim rw As DataRow = CType(grdAdressenToMerge.SelectedRows(0).DataBoundItem, DataRowView).Row
            AdrData.ImportRow(rw)
            AdrToMergeData.Rows.Remove(rw)
            ShowInaktive()
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in AdresseEntfernen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the archive rows already linked to the given target, so DeaktiviereAdresse can skip
    ''' addresses archived earlier.
    ''' </summary>
    Private Sub InaktiveAdressenSelect(ByVal ausgewAdrNr As Integer)
        Try
            InaktiveAdrCon.pfad = Info.HvDbPfadMand
            InaktiveAdrData = InaktiveAdrCon.abfrageAusführen("SELECT * FROM AdressStamm_InaktiveAdr WHERE AdrMergedWithAdrNr = " &
                                                      ausgewAdrNr & " ORDER BY AdrNummer;")
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in InaktiveAdressenSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies a queued AdressStamm row into the archive table and stamps it with the target number.
    ''' An address already present in the archive is skipped, so merging it again adds no duplicate.
    ''' The copy goes by column name over AdrToMergeData's columns, so each of those columns must
    ''' exist in AdressStamm_InaktiveAdr. Errors are rethrown so that MergeAdressen stops.
    ''' </summary>
    Private Sub DeaktiviereAdresse(ByVal AdrNrMergedWith As Integer, ByVal rowToClone As DataRow)
        If InaktiveAdrData Is Nothing Then
            InaktiveAdressenSelect(AdrNrMergedWith)
        End If
        Try
            If InaktiveAdrData.Select("AdrNummer = " & rowToClone("AdrNummer")).Length > 0 Then
                Exit Sub
            End If
            Dim newrow As DataRow = InaktiveAdrData.NewRow
            For Each col As DataColumn In AdrToMergeData.Columns
                newrow(col.ColumnName) = rowToClone(col.ColumnName)
            Next
            newrow("AdrMergedWithAdrNr") = AdrNrMergedWith
            InaktiveAdrData.Rows.Add(newrow)
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in DeaktiviereAdresse"
            err.VbStandardFehler(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user queue an address whose name does not match the target. The picker excludes the
    ''' target, every candidate still listed and every queued address, so the same number cannot be
    ''' queued twice this way.
    ''' </summary>
    Private Sub btnAddMoreAdressen_Click(sender As Object, e As EventArgs) Handles btnAddMoreAdressen.Click
        Try
            'Auswahl einer weiteren Adresse aus AdressStamm, Daten übertragen
            Dim lstAdrExcl As New List(Of Integer)
            lstAdrExcl.Add(ausgewAdrNr)
            For z = 0 To grdSimiliarNames.Rows.Count - 1
                lstAdrExcl.Add(grdSimiliarNames.Rows(z).Cells(0).Value)
            Next
            For z = 0 To AdrToMergeData.Rows.Count - 1
                lstAdrExcl.Add(AdrToMergeData.Rows(z)("AdrNummer"))
            Next
            frmAuswAdressen = New hvwAuswahlhilfen.frmAdressen(False, False, False, lstAdrExcl, False)
            frmAuswAdressen.init(Me.Info, True, 0, 0)
            frmAuswAdressen.ShowDialog()
            If Not frmAuswAdressen.ausgewählteObjNummer > 0 Then
                Exit Sub
            End If
            Dim adrNr As Integer = frmAuswAdressen.ausgewählteObjNummer
            Dim dt As DataTable
            Using ObjCon As New hvwDBCon.hvwDBConNET
                ObjCon.pfad = Info.HvDbPfadMand
                dt = ObjCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE AdrNummer = " &
                adrNr & " ORDER BY AdrNummer;")
            End Using
            ' A number with no matching AdressStamm row leaves the queue unchanged.
            If dt.Rows.Count = 0 Then
                Exit Sub
            End If
            AdrToMergeData.ImportRow(dt.Rows(0))
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in btnAddMoreAdressen_Click"
            err.VbStandardFehler(ex)
        Finally
            If frmAuswAdressen IsNot Nothing Then
                frmAuswAdressen.Dispose()
                frmAuswAdressen = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Adds up the references to an address across tenant, owner, AdDaten and sub-tenant data. For
    ''' example, 2 tenant rows plus 1 owner row give 3, so the address is shown as active. Because
    ''' each count returns 0 on error, a failing query makes an address look unreferenced.
    ''' </summary>
    Private Function CountAllAdressen(ByVal AdrNr As Integer) As Integer
        Dim count As Integer = 0
        count += BnCount(AdrNr)
        count += HeCount(AdrNr)
        count += DebKredCount(AdrNr)
        count += SubBnCount(AdrNr)
        Return count
    End Function

    ''' <summary>
    ''' Counts tenant rows that use the address as main or mailing address; a row using it in both
    ''' columns is counted once.
    ''' </summary>
    Private Function BnCount(ByVal AdrNr As Integer) As Integer
        Try
            Using BnCon As New hvwDBCon.hvwDBConNET
                BnCon.pfad = Info.HvDbPfadMand
                BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE AdrNr = " &
                                                AdrNr & " OR VersAdrNr = " & AdrNr &
                                                " ORDER BY BnObjNr, BnBeNr, BnBnNr")
                Return BnData.Rows.Count
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in BnCount"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    Private Function HeCount(ByVal AdrNr As Integer) As Integer
        Try
            Using HeCon As New hvwDBCon.hvwDBConNET
                HeCon.pfad = Info.HvDbPfadMand
                HeData = HeCon.abfrageAusführen("SELECT * FROM HauseigentümerDaten WHERE AdrNr = " &
                                                                AdrNr & " ORDER BY HeObjNr, HeHeNr")
                Return HeData.Rows.Count
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in HeCount"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    Private Function DebKredCount(ByVal AdrNr As Integer) As Integer
        Try
            Using DebKredCon As New hvwDBCon.hvwDBConNET
                DebKredCon.pfad = Info.HvDbPfadMand
                DebKredData = DebKredCon.abfrageAusführen("SELECT * FROM AdDaten WHERE AdrNr = " &
                                                          AdrNr & " ORDER BY AdNr")
                Return DebKredData.Rows.Count
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in DebKredCount"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Counts sub-tenant rows that use the address in either address column.
    ''' </summary>
    Private Function SubBnCount(ByVal AdrNr As Integer) As Integer
        Try
            Using SubBnCon As New hvwDBCon.hvwDBConNET
                SubBnCon.pfad = Info.HvDbPfadMand
                SubBnData = SubBnCon.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten WHERE SubAdrNr = " &
                                                AdrNr & " OR SubVersAdrNr = " & AdrNr &
                                                " ORDER BY SubBnObjNr, SubBnBeNr, SubBnSubBnNr")
                Return SubBnData.Rows.Count
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in SubBnCount"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Moves every queued row back to the candidates. It works from the last row down, so each
    ''' removal leaves the lower indices in place. The grid row's index is used as the row index in
    ''' AdrToMergeData.
    ''' </summary>
    Private Sub btnRemoveAll_Click(sender As Object, e As EventArgs) Handles btnRemoveAll.Click
        Try
            For i = grdAdressenToMerge.Rows.Count - 1 To 0 Step -1
                Dim rw As DataRow = AdrToMergeData.Rows(grdAdressenToMerge.Rows(i).Index)
                AdrData.ImportRow(rw)
                AdrToMergeData.Rows.Remove(AdrToMergeData.Rows(grdAdressenToMerge.Rows(i).Index))
            Next
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in btnRemoveAll_Click"
            err.VbStandardFehler(ex)
        End Try
        ShowInaktive()
    End Sub

    ''' <summary>
    ''' Moves every candidate into the merge list, working backwards for the same index reason as
    ''' btnRemoveAll_Click.
    ''' </summary>
    Private Sub btnAddAll_Click(sender As Object, e As EventArgs) Handles btnAddAll.Click
        Try
            For i = grdSimiliarNames.Rows.Count - 1 To 0 Step -1
                Dim rw As DataRow = AdrData.Rows(grdSimiliarNames.Rows(i).Index)
                AdrToMergeData.ImportRow(rw)
                AdrData.Rows.Remove(AdrData.Rows(grdSimiliarNames.Rows(i).Index))
            Next
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in btnAddAllClick"
            err.VbStandardFehler(ex)
        End Try
        ShowInaktive()
    End Sub

    ''' <summary>
    ''' Reapplies the inactive colouring to both grids after rows have moved between them. A row
    ''' keeps its status by its number, whichever grid it is in, based on the list built in
    ''' Auswahlhilfe.
    ''' </summary>
    Private Sub ShowInaktive()
        Try
            'Inaktive Adressen in einer anderen Farbe zeigen
            For i = 0 To grdSimiliarNames.Rows.Count - 1
                If lstOfInactiveAdrNr.Contains(grdSimiliarNames.Rows(i).Cells(0).Value) Then
                    grdSimiliarNames.Rows(i).DefaultCellStyle.ForeColor = Color.DimGray
                    grdSimiliarNames.Rows(i).DefaultCellStyle.BackColor = Color.Beige
                    lstOfInactiveAdrNr.Add(grdSimiliarNames.Rows(i).Cells(0).Value)
                Else
                    grdSimiliarNames.Rows(i).DefaultCellStyle.ForeColor = (Color.Black)
                    grdSimiliarNames.Rows(i).DefaultCellStyle.BackColor = (Color.White)
                End If
            Next
            For i = 0 To grdAdressenToMerge.Rows.Count - 1
                If lstOfInactiveAdrNr.Contains(grdAdressenToMerge.Rows(i).Cells(0).Value) Then
                    grdAdressenToMerge.Rows(i).DefaultCellStyle.ForeColor = Color.DimGray
                    grdAdressenToMerge.Rows(i).DefaultCellStyle.BackColor = Color.Beige
                    lstOfInactiveAdrNr.Add(grdAdressenToMerge.Rows(i).Cells(0).Value)
                Else
                    grdAdressenToMerge.Rows(i).DefaultCellStyle.ForeColor = (Color.Black)
                    grdAdressenToMerge.Rows(i).DefaultCellStyle.BackColor = (Color.White)
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "frmAdressenMerger, in ShowInaktive"
            err.VbStandardFehler(ex)
        End Try
    End Sub


End Class
