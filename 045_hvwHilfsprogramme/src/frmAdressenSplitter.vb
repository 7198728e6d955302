' Finds address records in AdressStamm that share a name and deletes the repeats whose street,
' door, floor, staircase and block also match. Address records with the same name but a different
' address are kept for the user to compare. The OK button drives the run: it collects names that
' occur more than once, loads the whole table into oldAdrData once, and calls AdressenMerger for
' each name. That shared table is later read by the list-box handlers, LadeAdressDaten and
' ConcatenateAddress. Two lists link the steps: lstOfAdrNrMerged holds the deleted numbers, and
' dictAdrNrAskUser maps each differing address number to the root number of its name group.
' SplitAdressDaten copies each address into Anschrift, Kontakt and link-table rows.
Imports hvwDBCon


Public Class frmAdressenSplitter
    Inherits quariRa.hvwStandardForm

    Private AdressData As DataTable
    Private AdressCon As New hvwDBConNET
    Private AnschrData As DataTable
    Private AnschrCon As New hvwDBConNET
    Private KontaktData As DataTable
    Private KontaktCon As New hvwDBConNET
    Private ZwTblData As DataTable
    Private ZwTblCon As New hvwDBConNET
    Private oldAdrData As DataTable
    Private oldAdrCon As New hvwDBConNET
    ''' <summary>
    ''' Address numbers deleted as exact duplicates by AdressenMerger; ConcatenateAddress walks this
    ''' list.
    ''' </summary>
    Private lstOfAdrNrMerged As List(Of Integer)
    ''' <summary>
    ''' Key is an address number whose address differs from its name group's root; value is that
    ''' root's number. Several keys can share one root, so the root list and FindInDict read it
    ''' backwards.
    ''' </summary>
    Private dictAdrNrAskUser As Dictionary(Of Integer, Integer)
    Private lstOfAdrNrAnschriftDiffer As List(Of Integer)
    ''' <summary>
    ''' Set while tscmdOK_Click runs. The DoEvents calls in that loop let clicks and the close
    ''' request through, so this flag stops a second run and a close in the middle of a run.
    ''' </summary>
    Private isVerarbeitungAktiv As Boolean = False


    Private Sub frmAdressenSplitter_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If isVerarbeitungAktiv Then
            ' Cancelling the close keeps the connections open, so the running loop can still use
            ' oldAdrCon.
            e.Cancel = True
            Exit Sub
        End If
        ' Reached only when no run is active, so the connections are released at a point where
        ' nothing uses them.
        DatenBankDisConnects()
    End Sub
    Private Sub frmAdressenSplitter_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        err.DllName = "frmAktualisierAdressen"
        SetToolstrip("0,1,2,3,4,5,6,7,8,9,10,", "8,9,14,15,17,18,")
        MenuBar.Visible = False
        ' Only assigns the database path to all five connections; the queries in the other methods
        ' rely on this having run first.
        DatenBankConnects()
    End Sub
    Private Sub DatenBankConnects()
        AdressCon.pfad = Info.HvDbPfadMand
        AnschrCon.pfad = Info.HvDbPfadMand
        KontaktCon.pfad = Info.HvDbPfadMand
        ZwTblCon.pfad = Info.HvDbPfadMand
        oldAdrCon.pfad = Info.HvDbPfadMand
    End Sub
    Private Sub DatenBankDisConnects()
        AdressCon.schließen()
        AnschrCon.schließen()
        KontaktCon.schließen()
        ZwTblCon.schließen()
        oldAdrCon.schließen()
    End Sub

    Public Overrides Sub tscmdOK_Click(sender As System.Object, e As System.EventArgs)
        If isVerarbeitungAktiv Then
            Exit Sub
        End If
        ' Set before the Try, and the Finally resets it, so the early Exit Sub on an empty result
        ' also clears the flag.
        isVerarbeitungAktiv = True
        Try
            lblProgress.Text = "Verarbeitung beginnt..."
            Application.DoEvents()
            ' Fresh collections on every run, so results from an earlier click don't carry over
            ' into the lists.
            lstOfAdrNrMerged = New List(Of Integer)
            dictAdrNrAskUser = New Dictionary(Of Integer, Integer)
            lstOfAdrNrAnschriftDiffer = New List(Of Integer)
            ' Returns one row per name that occurs at least twice, with blank or whitespace-only
            ' names excluded. For example, three records named "Maier" give the row ("Maier", 3),
            ' and AdressenMerger is then called once with "Maier".
            AdressData = AdressCon.abfrageAusführen("SELECT  AdrName, Count(AdrName)  FROM(AdressStamm)  GROUP BY AdrName  HAVING COUNT(AdrName) > 1 AND TRIM(AdrName) <> '' ORDER BY AdrName;")
            If AdressData.Rows.Count = 0 Then
                MsgBox("Keine Adressdaten vorhanden. Verarbeitung wird beendet.", vbExclamation, "Keine Daten")
                Exit Sub
            Else
                lblProgress.Text = "Adress-Daten werden geladen..."
                Application.DoEvents()
            End If
            Dim SortierterADRName As List(Of String) = (From r In AdressData Select r.Field(Of String)(0)).ToList()
            ' Loaded once before the loop and ordered by number. Every AdressenMerger call deletes
            ' from this same table, so later calls and the list-box handlers see those deletions.
            oldAdrData = oldAdrCon.abfrageAusführen("SELECT * FROM AdressStamm ORDER BY ADRNummer")
            For Each column In SortierterADRName
                lblProgress.Text = "Adresse von: " & column & "  - wird geprüft..."
                Application.DoEvents()
                AdressenMerger(column)
                Application.DoEvents()
            Next
            ' The list boxes are filled only when some address differed. LadeAnreden must run
            ' before any address is displayed, because LadeAdressDaten sets the salutation combo
            ' by index.
            If dictAdrNrAskUser.Count > 0 Then
                LadeAnreden()
                LadeAdrNrVergleich()
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "in tscmdOK_Click of frmAdressenSplitter")
        Finally
            isVerarbeitungAktiv = False
        End Try
    End Sub


    Private Sub SplitAdressDaten()
        Dim TreffcerAnschrift As Boolean = False
        Dim ProzentAnschr As Decimal = 0
        ' Number of rows per percent, rounded to two decimals: 250 rows give 2.50.
        Dim SplitProzent As Decimal = Decimal.Round((CDec(AdressData.Rows.Count) / 100D), 2)

        AnschrData = AnschrCon.abfrageAusführen("SELECT * FROM tblAnschriftDaten ORDER BY ADRNummer")
        KontaktData = KontaktCon.abfrageAusführen("SELECT * FROM KontaktDaten ORDER BY ADRNummer")
        ZwTblData = ZwTblCon.abfrageAusführen("SELECT * FROM AnschrKontaktZwTbl ORDER BY KontaktID, AnschrID")
        ' Overwrites the name-count table from tscmdOK_Click with the full AdressStamm, ordered by
        ' number.
        AdressData = AdressCon.abfrageAusführen("SELECT * FROM AdressStamm ORDER BY ADRNummer")
        For AdrCount = 0 To (AdressData.Rows.Count - 1)
            TreffcerAnschrift = False
            Dim anschriftsRow As DataRow = AnschrData.NewRow
            ' Copies each AdressStamm column into the column of the same name in the new Anschrift
            ' row. A name that the target table lacks makes Item throw, and the empty Catch skips
            ' that column.
            For col = 0 To (AdressData.Columns.Count - 1)
                Try
                    If Not IsNothing(anschriftsRow.Item(AdressData.Columns(col).ColumnName)) Then
                        anschriftsRow.Item(AdressData.Columns(col).ColumnName) = AdressData.Rows.Item(AdrCount).Item(AdressData.Columns(col).ColumnName)
                    End If
                Catch ex As Exception
                End Try
            Next
            AnschrData.Rows.Add(anschriftsRow)
            Dim KontaktID As Integer = 0
            If KontaktData.Rows.Count > 0 Then
                ' Recomputed on each pass, and the new row is added below, so IDs keep rising. For
                ' example, with a current maximum of 7, the next three addresses get 8, 9 and 10.
                ' An empty table starts at 0, then continues from 1.
                KontaktID = CInt(KontaktData.Compute("MAX(KontaktID)", "")) + 1
            Else
                KontaktID = 0
            End If
            Dim kontaktRow As DataRow = KontaktData.NewRow
            kontaktRow.Item("KontaktID") = KontaktID
            If IsDBNull(AdressData.Rows.Item(AdrCount).Item("AdrAnredeSymbol")) Then
                ' A null salutation symbol is stored as 0.
                kontaktRow.Item("KontaktAnredeSymb") = 0
            Else
                kontaktRow.Item("KontaktAnredeSymb") = CInt(AdressData.Rows.Item(AdrCount).Item("AdrAnredeSymbol"))
            End If
            kontaktRow.Item("KontaktName") = AdressData.Rows.Item(AdrCount).Item("ADRName")
            kontaktRow.Item("KontaktName2") = AdressData.Rows.Item(AdrCount).Item("ADRName2")
            kontaktRow.Item("KontaktName3") = AdressData.Rows.Item(AdrCount).Item("ADRName3")
            kontaktRow.Item("KontaktTelefonNr") = AdressData.Rows.Item(AdrCount).Item("ADRTelefonNr")
            kontaktRow.Item("KontaktMobilNr") = AdressData.Rows.Item(AdrCount).Item("ADRMobilNr")
            kontaktRow.Item("KontaktFaxNr") = AdressData.Rows.Item(AdrCount).Item("ADRFaxNr")
            kontaktRow.Item("KontaktEmail") = AdressData.Rows.Item(AdrCount).Item("ADREmail")
            kontaktRow.Item("KontaktHomepage") = AdressData.Rows.Item(AdrCount).Item("ADRHomepage")
            KontaktData.Rows.Add(kontaktRow)
            Dim ZwTblRow As DataRow = ZwTblData.NewRow
            ' The link row holds, by position, the address number, the new KontaktID, then the end
            ' date.
            ZwTblRow.Item(0) = CInt(AdressData.Rows.Item(AdrCount).Item("ADRNummer"))
            ZwTblRow.Item(1) = KontaktID
            If IsDBNull(AdressData.Rows.Item(AdrCount).Item("ADREndDatum")) Then
                ' A null end date is replaced by this fixed date. The date string is parsed with
                ' the current culture's date format.
                ZwTblRow.Item(2) = CDate("30.12.1899")
            Else
                ZwTblRow.Item(2) = CDate(AdressData.Rows.Item(AdrCount).Item("ADREndDatum"))
            End If
            ZwTblData.Rows.Add(ZwTblRow)
        Next
    End Sub
    Private Sub AdressenMerger(ByVal AdrName As String)
        Try
            ' Doubling the quote keeps a name like O'Neil valid inside the DataTable.Select filter
            ' string below.
            If AdrName.Contains("'") Then
                AdrName = AdrName.Replace("'", "''")
            End If
            Dim sameNameAdresses() As DataRow = oldAdrData.Select("AdrName = '" & AdrName & "'", "")
            ' Fewer than two current rows can happen once rows with this name were deleted,
            ' because Select skips rows marked deleted.
            If sameNameAdresses.Length < 2 Then
                Exit Sub
            End If
            Dim alleAnschriften As New Dictionary(Of String, Integer)
            Dim OrgRootRow As DataRow = sameNameAdresses(0)
            Dim isAdressModified As Boolean = False

            lblProgress.Text = "Duplikate werden gesucht..."
            Application.DoEvents()
            For Each adrRow As DataRow In sameNameAdresses 'die row mit der geringsten Adressnummer ist die Root-Adresse

                Dim alleAnschriftsDaten As String = getKompletteAnschrift(adrRow)
                ' The first row becomes the reference and is never deleted or reported.
                If alleAnschriften.Count = 0 Then
                    alleAnschriften.Add(alleAnschriftsDaten, adrRow.Item("ADRNummer"))
                    Continue For
                End If
                ' The key may match the root or any differing address seen earlier in this group.
                ' Either way, the row counts as a duplicate and is marked deleted in oldAdrData.
                If alleAnschriften.ContainsKey(alleAnschriftsDaten) Then
                    lstOfAdrNrMerged.Add(adrRow.Item("ADRNummer"))
                    lblProgress.Text = lstOfAdrNrMerged.Count.ToString & " Duplikate wurden bisher gefunden..."
                    Application.DoEvents()
                    Dim rowIndex As Integer = oldAdrData.Rows.IndexOf(adrRow)
                    oldAdrData.Rows(rowIndex).Delete()
                    isAdressModified = True
                Else
                    ' Every differing address is linked to the first row of the group, not to the
                    ' earlier row it may resemble.
                    dictAdrNrAskUser.Add(CInt(adrRow.Item("ADRNummer")), CInt(OrgRootRow.Item("ADRNummer")))
                    alleAnschriften.Add(alleAnschriftsDaten, adrRow.Item("ADRNummer"))
                End If
            Next
            If isAdressModified Then
                ' Called only when something was deleted, and only once per name group.
                oldAdrCon.update()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "in tscmdOK_Click of AdressenMerger")
        End Try

    End Sub
    ''' <summary>
    ''' Builds the comparison key from street, door, floor, staircase and block. Postcode, town and
    ''' nation are not part of it, so records differing only there count as duplicates. The
    ''' separator keeps fields apart, e.g. "Hauptstr 1 /;/ 2 /;/ 3". A null field adds a marker segment,
    ''' while an empty one adds a bare separator, so the two do not compare equal.
    ''' </summary>
    Private Function getKompletteAnschrift(adrRow As DataRow) As String
        Dim sRueckgabe As String = String.Empty

        ' The street is appended untrimmed and without a separator, so a null street and an empty
        ' street give the same key.
        If Not IsDBNull(adrRow.Item("ADRStrasse")) Then
            sRueckgabe += adrRow.Item("ADRStrasse")
        End If
        If Not IsDBNull(adrRow.Item("ADRTuerNr")) Then
            ' Example: street "Hauptstr 1", door null, floor " 2", staircase "3", block "" gives
            ' "Hauptstr 1 /-/  /;/ 2 /;/ 3 /;/ ".
            sRueckgabe += " /;/ " & Trim(adrRow.Item("ADRTuerNr"))
        Else
            sRueckgabe += " /-/ "
        End If
        If Not IsDBNull(adrRow.Item("ADRStock")) Then
            sRueckgabe += " /;/ " & Trim(adrRow.Item("ADRStock"))
        Else
            sRueckgabe += " /-/ "
        End If
        If Not IsDBNull(adrRow.Item("ADRStiege")) Then
            sRueckgabe += " /;/ " & Trim(adrRow.Item("ADRStiege"))
        Else
            sRueckgabe += " /-/ "
        End If
        If Not IsDBNull(adrRow.Item("ADRBlock")) Then
            sRueckgabe += " /;/ " & Trim(adrRow.Item("ADRBlock"))
        Else
            sRueckgabe += " /-/ "
        End If

        Return sRueckgabe
    End Function
    Private Sub LadeAdrNrVergleich()
        lbRootAdressen.Items.Clear()
        For Each RootAdrNr As Integer In dictAdrNrAskUser.Values
            ' Several compared addresses share one root, so each root number is listed only once.
            ' Numbers are compared as strings.
            If Not lbRootAdressen.Items.Contains(RootAdrNr.ToString) Then
                lbRootAdressen.Items.Add(RootAdrNr.ToString)
            End If
        Next
    End Sub
    Private Sub LadeVergleichsAdrNr(rootAdrNr As Integer)
        lbVergleichsAdressen.Items.Clear()
        ' Reverse lookup: collects every address number whose root is rootAdrNr.
        Dim lstOfRootAdrNr As List(Of Integer) = FindInDict(dictAdrNrAskUser, rootAdrNr)
        For Each adrInt As Integer In lstOfRootAdrNr
            lbVergleichsAdressen.Items.Add(adrInt.ToString)
        Next
        If lbVergleichsAdressen.Items.Count > 0 Then
            ' Shows the first compared address straight away, without selecting it in the list.
            LadeAdressDaten(CInt(lbVergleichsAdressen.Items.Item(0)), rootAdrNr)
        End If
    End Sub
    Private Sub LadeAdressDaten(adrNr As Integer, rootAdrNr As Integer)
        Dim selectedRows() As DataRow = oldAdrData.Select("AdrNummer = " & adrNr, String.Empty)
        ' Requires exactly one current row. A number whose row was deleted finds none, and the
        ' fields are left unchanged.
        If selectedRows.Length <> 1 Then
            Exit Sub
        End If
        Dim selectedRootRows() As DataRow = oldAdrData.Select("AdrNummer = " & rootAdrNr, String.Empty)
        ' The root row is only checked for existence; all fields below come from the compared
        ' address.
        If selectedRootRows.Length <> 1 Then
            Exit Sub
        End If

        inpADRName.Text = ContentOfFields("ADRName", selectedRows(0))
        inpADRName2.Text = ContentOfFields("ADRName2", selectedRows(0))
        inpADRName3.Text = ContentOfFields("ADRName3", selectedRows(0))
        If IsDBNull(selectedRows(0).Item("AdrAnredeSymbol")) Then
            cmbAdrAnredeSymbol.SelectedIndex = 0
        Else
            ' The stored symbol is used directly as the combo index. It must lie within the 21
            ' entries LadeAnreden adds, or setting SelectedIndex throws.
            cmbAdrAnredeSymbol.SelectedIndex = CInt(selectedRows(0).Item("AdrAnredeSymbol"))
        End If
        inpADRStrasse.Text = ContentOfFields("ADRStrasse", selectedRows(0))
        inpADROrt.Text = ContentOfFields("ADROrt", selectedRows(0))
        inpADRPlz.Text = ContentOfFields("ADRPLZ", selectedRows(0))
        inpADRNation.Text = ContentOfFields("ADRNation", selectedRows(0))
        inpADRBlock.Text = ContentOfFields("ADRBlock", selectedRows(0))
        inpADRStiege.Text = ContentOfFields("ADRStiege", selectedRows(0))
        inpADRStock.Text = ContentOfFields("ADRStock", selectedRows(0))
        inpADRTuerNr.Text = ContentOfFields("ADRTuerNr", selectedRows(0))

    End Sub
    Private Sub LadeAnreden()
        Dim mand As DataTable
        ' Only the first row of this table is read.
        mand = funktionen.MandSelect(Info)
        With mand
            Dim ColOrdMandAnr0 As Integer = .Columns.Item("MandAnr0").Ordinal
            Dim ColOrdMandAnrKurz0 As Integer = .Columns.Item("MandAnrKurz0").Ordinal
            cmbAdrAnredeSymbol.Items.Clear()
            ' Reads 21 pairs from consecutive columns, so the short and long salutation columns
            ' must be contiguous from MandAnrKurz0 and MandAnr0. For example, entry 3 joins the
            ' columns at those ordinals plus 3, giving "short  /  long".
            For Adefschl As Integer = 0 To 20
                cmbAdrAnredeSymbol.Items.Add(.Rows(0).Item(ColOrdMandAnrKurz0 + Adefschl) & "  /  " & .Rows(0).Item(ColOrdMandAnr0 + Adefschl))
            Next Adefschl
        End With
    End Sub
    ''' <summary>
    ''' Linear scan over all pairs using Equals on the value. It returns an empty list when nothing
    ''' matches.
    ''' </summary>
    Public Function FindInDict(Of tx, ty)(ByVal thedict As Dictionary(Of tx, ty), ByVal criteria As ty) As List(Of tx)
        Dim matchingKeys = From kvp In thedict Where kvp.Value.Equals(criteria) Select kvp.Key
        Return matchingKeys.ToList()
    End Function
    ''' <param name="adrRow">datarow of actual address</param>
    ''' <param name="rootAddress">datarow of the root info</param>
    ''' <returns>BOOLEAN</returns>
    Private Function FilterDifference(adrRow As DataRow, rootAddress As DataRow) As Boolean
        Dim adrStrasse As String = ContentOfFields("ADRStrasse", adrRow)
        Dim adrRootStrasse As String = ContentOfFields("ADRStrasse", rootAddress)

        If adrStrasse.ToUpper.Substring(0, 3).Equals(adrRootStrasse.ToUpper.Substring(0, 3)) Then
        End If


        Return True
    End Function
    Private Function ContentOfFields(fieldName As String, dbRow As DataRow) As String
        ' Maps DBNull to an empty string so the text boxes never receive a DBNull. A column name
        ' missing from the row makes Item throw.
        If IsDBNull(dbRow.Item(fieldName)) Then
            Return String.Empty
        Else
            Return CStr(dbRow.Item(fieldName))
        End If
    End Function

    Private Sub ConcatenateAddress()
        Try
            For Each adrToDeleteNr As Integer In lstOfAdrNrMerged
                Dim rowsToDelete() As DataRow = oldAdrData.Select("ADRNummer = " & adrToDeleteNr, "")
                ' Numbers with no current row are skipped; this covers rows that AdressenMerger
                ' already marked deleted.
                If rowsToDelete.Length = 0 Then
                    Continue For
                Else
                    rowsToDelete(0).Delete()
                    Application.DoEvents()
                End If
            Next
            ' Runs even when no row was deleted in this pass.
            oldAdrCon.update()
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & "in ConcatenateAddress of frmAdressenSplitter")
        End Try
    End Sub
    Public Class Adresse
        Public AdrNummer As Integer
        Public AdrName As String
        Public AdrName2 As String
        Public AdrName3 As String

        Public Sub New(AdrRow As DataRow)
            ' With a Nothing row, only the message is shown and the fields keep their defaults (0
            ' and Nothing).
            If IsNothing(AdrRow) Then
                MsgBox("Übergebene DataRow ist NOTHING!", vbCritical, "Fehler Row IsNothing")
            Else
                AdrNummer = CInt(AdrRow.Item("ADRNummer"))
                ' CStr throws on DBNull, so all three name columns must be non-null.
                AdrName = CStr(AdrRow.Item("AdrName"))
                AdrName2 = CStr(AdrRow.Item("AdrName2"))
                AdrName3 = CStr(AdrRow.Item("AdrName3"))

            End If
        End Sub
    End Class

    Private Sub lbRootAdressen_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lbRootAdressen.SelectedIndexChanged
        If lbRootAdressen.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim rootAdrNr As Integer
        ' List entries are the number strings added by LadeAdrNrVergleich; anything that doesn't
        ' parse is ignored.
        If Not Integer.TryParse(lbRootAdressen.SelectedItems.Item(0), rootAdrNr) Then
            Exit Sub
        Else
            LadeVergleichsAdrNr(rootAdrNr)
        End If

    End Sub

    Private Sub lbVergleichsAdressen_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lbVergleichsAdressen.SelectedIndexChanged
        If lbVergleichsAdressen.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim adrNr As Integer
        If Not Integer.TryParse(lbVergleichsAdressen.SelectedItems.Item(0), adrNr) Then
            Exit Sub
        End If
        ' A compared address is shown only while a root is also selected, because LadeAdressDaten
        ' needs both numbers.
        If lbRootAdressen.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim rootAdrNr As Integer
        If Not Integer.TryParse(lbRootAdressen.SelectedItems.Item(0), rootAdrNr) Then
            Exit Sub
        Else
            LadeAdressDaten(adrNr, rootAdrNr)
        End If
    End Sub
End Class
