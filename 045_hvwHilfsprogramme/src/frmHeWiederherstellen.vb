' Restores deleted owner (HE) records. It reads the HE deletion entries from the main database,
' turns them into an OR filter on object and owner numbers, and fetches the matching rows from the
' temporary database into the grid. The selected row's two numbers create the Hauseigentuemer that
' the base form restores.
Imports JetOleDb

Public Class frmHeWiederherstellen
    Inherits frmDatenobjektWiederherstellen

    Protected Overrides Sub LadeGelöschtesDatenobjekt()
        Try
            Dim gelöschteHes As DataTable
            Using db = New hvwDBCon.hvwDBConNET()
                db.pfad = Me.Info.HvDbPfadMand
                ' Only HE deletions with an owner number above zero and a status date after
                ' 30.12.1899 are read, newest first.
                gelöschteHes = db.abfrageAusführen("SELECT *  " &
                                                   "FROM ObjLoeschung  " &
                                                   "WHERE LoeBeNr > 0 AND " &
                                                   " LoeObjMonStatus > DATEVALUE('" & CStr(CDate("30.12.1899")) & "') " &
                                                   " AND LoeKz = 'HE'  " &
                                                   "ORDER BY LoeDatum DESC;")
            End Using

            Dim sqlString = ""
            For Each zeileObjLo As DataRow In gelöschteHes.Rows
                ' An " OR " is appended after every row except the last, which is found through
                ' IndexOf. For example, deletions (5,1) and (7,2) give "(HeObjNr = 5 AND HeHeNr =
                ' 1) OR (HeObjNr = 7 AND HeHeNr = 2)".
                sqlString += " (HeObjNr = " & zeileObjLo("LoeObjNr") & " AND HeHeNr = " & zeileObjLo("LoeBeNr") & ") " & IIf(gelöschteHes.Rows.IndexOf(zeileObjLo) = gelöschteHes.Rows.Count - 1, "", " OR ")
            Next
            ' With no deletions, this fallback condition keeps the WHERE clause complete.
            If sqlString.Length = 0 Then sqlString = "(HeObjNr = 100000  AND HeHeNr = 0) " 'Leere HE Tabelle

            Using db = New hvwDBCon.hvwDBConNET()
                ' The records themselves come from the temp database, not from the main database.
                db.pfad = _tempDbPfad
                _gelöschtesDatenobjekt = db.abfrageAusführen("SELECT * FROM HauseigentümerDaten  " &
                                                        "WHERE " & sqlString &
                                                        " ORDER BY HeObjNr, HeHeNr;")
            End Using

            ErstelleGridTable()
        Catch ex As Exception
            err.ProgrammName = "frmHeWiederherstellen, in " & "LadeGelöschtesDatenobjekt"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Protected Overrides Sub ErstelleGridTable()
        Try
            ' The grid is unbound first so the rebuilt table replaces the old binding.
            gridGeloeschteObjekte.DataSource = Nothing

            Dim objekteTable = New DataTable("DeletedObjekte")
            objekteTable.Columns.Add("ObjektNr")
            objekteTable.Columns.Add("HeNr")
            objekteTable.Columns.Add("Name")
            objekteTable.Columns.Add("Anschrift")
            objekteTable.Columns.Add("Plz")
            objekteTable.Columns.Add("Ort")
            ' The column order matters: WurdeDatenObjektErfolgreichErstellt reads cells 0 and 1 as
            ' the object and owner numbers.
            For Each row As DataRow In _gelöschtesDatenobjekt.Rows
                Dim neueZeile = objekteTable.NewRow
                neueZeile("ObjektNr") = row("HeObjNr")
                neueZeile("HeNr") = row("HeHeNr")
                neueZeile("Name") = row("HeName")
                neueZeile("Anschrift") = row("HeStrasse")
                neueZeile("Plz") = row("HePlz")
                neueZeile("Ort") = row("HeOrt")
                objekteTable.Rows.Add(neueZeile)
            Next

            gridGeloeschteObjekte.DataSource = objekteTable
            ' With an empty table, the labels show a no-data message instead of a selection.
            If objekteTable.Rows.Count = 0 Then
                lblName.Text = "Keine Daten für Wiederherstellung gefunden ... "
                lblAnschrift.Text = ""
                Exit Sub
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHeWiederherstellen, in " & "ErstelleGridTable"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Protected Overrides Function WurdeDatenObjektErfolgreichErstellt() As Boolean
        Try
            Dim heObjNr = CInt(gridGeloeschteObjekte.SelectedRows(0).Cells(0).Value)
            Dim heHeNr = CInt(gridGeloeschteObjekte.SelectedRows(0).Cells(1).Value)

            _datenObjekt = New Hauseigentuemer(heObjNr, heHeNr)

            ' If no row matches, indexing (0) throws and the catch below returns False. A match
            ' for 5/1 shows "5 / 1" and "street, Plz Ort".
            Dim row As DataRow = _gelöschtesDatenobjekt.Select("HeObjNr = " & heObjNr & " AND HeHeNr = " & heHeNr, "")(0)
            lblName.Text = row("HeObjNr") & " / " & row("HeHeNr")
            lblAnschrift.Text = row("HeStrasse") & ", " & row("HePlz") & " " & row("HeOrt")

            Return True
        Catch ex As Exception
            ' Any failure, such as a cell that CInt cannot convert, is shown in the labels, and
            ' the start button stays disabled.
            lblName.Text = "FEHLER"
            lblAnschrift.Text = "FEHLER"
            Return False
        End Try
    End Function
End Class
