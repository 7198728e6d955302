' Lists deleted objects so one can be chosen for restoring. LadeGelöschtesDatenobjekt reads open
' object deletion entries from the client database, fetches the matching ObjDaten rows from the
' temporary database into _gelöschtesDatenobjekt and then calls ErstelleGridTable to show them.
' WurdeDatenObjektErfolgreichErstellt reads the grid selection, builds an Objekt for the current
' Buchungsjahr and shows that row's name and address. Both later steps read
' _gelöschtesDatenobjekt, so the load must run first.
Imports hvwAuswahlhilfen
Imports hvwZwInfo

Public Class frmObjWiederherstellen
    Inherits frmDatenobjektWiederherstellen
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub


#Region "Methoden"

    ''' <summary>
    ''' Errors in either query are passed to err, and the grid is then not rebuilt.
    ''' </summary>
    Protected Overrides Sub LadeGelöschtesDatenobjekt()

        Dim hvtab As DataTable
        Dim whereEnd As String

        Try

            Using dB As New hvwDBCon.hvwDBConNET
                dB.pfad = Info.HvDbPfadMand

                hvtab = dB.abfrageAusführen("SELECT *  " &
                                            "FROM ObjLoeschung  " &
                                            "WHERE LoeBeNr = 0 AND " &
                                            " LoeObjMonStatus > DATEVALUE('" & CDate("30.12.1899") & "') " &
                                            " AND LoeKz = 'OBJ' " &
                                            " ORDER BY LoeDatum DESC;")

            End Using

            whereEnd = ""
            For Each datRow As DataRow In hvtab.Rows
                ' The separator is left out after the last row by comparing its index with Count -
                ' 1. For example, LoeObjNr 5 and 7 give " ObjNummer = 5 OR  ObjNummer = 7".
                whereEnd += " ObjNummer = " & datRow("LoeObjNr") & IIf(hvtab.Rows.IndexOf(datRow) = hvtab.Rows.Count - 1, "", " OR ")
            Next

            ' With no deletion entries the WHERE clause would be empty and the SQL invalid. A
            ' fixed object number keeps the query valid.
            If whereEnd.Length = 0 Then whereEnd = "ObjNummer = 100000 "

            ' nun müssen wir den WhereObjNr-Zat dem ObjRecord zuweisen 
            Using dB As New hvwDBCon.hvwDBConNET
                ' This query uses _tempDbPfad, unlike the first one, which uses the client
                ' database path.
                dB.pfad = _tempDbPfad

                _gelöschtesDatenobjekt = dB.abfrageAusführen("SELECT * FROM ObjDaten  " &
                                                             "WHERE " & whereEnd &
                                                             " ORDER BY ObjNummer;")

            End Using

            ErstelleGridTable()

        Catch ex As Exception
            err.ProgrammName = "frmObjWiederherstellen, in LadeGelöschtesDatenobjekt"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Protected Overrides Sub ErstelleGridTable()
        Try

            ' The grid is detached before the new table is built.
            gridGeloeschteObjekte.DataSource = Nothing

            Dim objGridTable As New DataTable("DeletedObjekte")
            ' ObjektNr must stay the first column, because WurdeDatenObjektErfolgreichErstellt
            ' reads the number from Cells(0).
            objGridTable.Columns.Add("ObjektNr")
            objGridTable.Columns.Add("Bezeichnung")
            objGridTable.Columns.Add("Anschrift")
            objGridTable.Columns.Add("Plz")
            objGridTable.Columns.Add("Ort")

            For Each datrow As DataRow In _gelöschtesDatenobjekt.Rows
                Dim row As DataRow = objGridTable.NewRow
                row("ObjektNr") = datrow("ObjNummer")
                row("Bezeichnung") = datrow("ObjBezeichnung")
                row("Anschrift") = datrow("ObjAnschrift")
                row("Plz") = datrow("ObjPlz")
                row("Ort") = datrow("ObjOrt")
                objGridTable.Rows.Add(row)
            Next

            gridGeloeschteObjekte.DataSource = objGridTable

            If objGridTable.Rows.Count = 0 Then
                lblName.Text = "Keine Daten für Wiederherstellung gefunden ... "
                lblAnschrift.Text = ""
            End If

        Catch ex As Exception
            err.ProgrammName = "frmObjWiederherstellen, in ErstelleGridTable"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Protected Overrides Function WurdeDatenObjektErfolgreichErstellt() As Boolean
        Try
            ' If no row is selected, this throws. The Catch below then sets both labels to FEHLER
            ' and returns False.
            Dim objNr As Integer = CInt(gridGeloeschteObjekte.SelectedRows(0).Cells(0).Value)

            _datenObjekt = New Objekt(objNr, Info.Buchungsjahr)

            ' Select returns an array, so index 0 throws when the number is missing, which also
            ' ends in the Catch.
            Dim datrow As DataRow = _gelöschtesDatenobjekt.Select("ObjNummer = " & objNr, "")(0)

            lblName.Text = datrow("ObjBezeichnung")
            lblAnschrift.Text = datrow("ObjAnschrift") & ", " & datrow("ObjPlz") & " " & datrow("ObjOrt")

            Return True

        Catch ex As Exception
            lblName.Text = "FEHLER"
            lblAnschrift.Text = "FEHLER"
            Return False
        End Try

    End Function


#End Region


End Class
