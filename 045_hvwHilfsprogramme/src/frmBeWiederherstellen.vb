' Lists deleted Bestandseinheiten that can be restored and decides whether the selected one may be
' restored. LadeGelöschtesDatenobjekt reads the 'BE' deletion records from the mandate database
' and builds a filter from their object/BE number pairs. It then loads the matching full rows from
' the database at _tempDbPfad into _gelöschtesDatenobjekt, and ErstelleGridTable shows them in the
' grid. For the chosen grid row, WurdeDatenObjektErfolgreichErstellt builds the Bestandseinheit
' and allows the restore only if the object's month status is still the one recorded at deletion.
Imports GlobaleProperties
Imports hvwDBCon
Imports hvwZwInfo
Imports quariRa
Imports hvwAllgError
Imports hvwAuswahlhilfen
Imports InputFeld
Imports combit.ListLabel24
Imports hvwAdressStamm
Imports prileVex
Imports hvwNeuAnlagen
Imports AdressLabel

Partial Public Class frmBeWiederherstellen

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub LadeGelöschtesDatenobjekt()
        Try
            Dim objNrBeNrTab As DataTable
            Using hb As New hvwDBConNET

                hb.pfad = Info.HvDbPfadMand
                ' Only deletions with a BE number above zero, kind 'BE' and a month status later
                ' than the fixed date literal are read, newest first.
                objNrBeNrTab = hb.abfrageAusführen("SELECT *  FROM ObjLoeschung " &
                                        " WHERE LoeBeNr > 0 " &
                                        " AND LoeObjMonStatus > DATEVALUE('" & CDate("30.12.1899") & "') " &
                                        " AND LoeKz = 'BE' " &
                                        " ORDER BY LoeDatum DESC;")

            End Using

            Dim whereText As String = ""
            ' Each deletion row adds one parenthesised pair, joined with OR, and the last row,
            ' found by its index, gets no trailing OR. For example, rows (5, 2) and (7, 1) give
            ' (BeObjNr = 5 AND BeBeNr = 2) OR (BeObjNr = 7 AND BeBeNr = 1).
            For Each objRow As DataRow In objNrBeNrTab.Rows
                whereText += " (BeObjNr = " & objRow!LoeObjNr & " AND BeBeNr = " & objRow!LoeBeNr & ") " & IIf(objNrBeNrTab.Rows.IndexOf(objRow) = objNrBeNrTab.Rows.Count - 1, "", " OR ")
            Next

            ' With no deletion rows the WHERE clause would be empty and the query malformed, so a
            ' fixed pair is used instead.
            If whereText.Length = 0 Then whereText = "(BeObjNr = 100000  AND BeBeNr = 0) "

            Using hb As New hvwDBConNET
                ' The full BE rows come from the database at _tempDbPfad, not from the mandate
                ' database queried above.
                hb.pfad = _tempDbPfad
                _gelöschtesDatenobjekt = hb.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                                                      " WHERE " & whereText & " ORDER BY BeObjNr, BeBeNr;")

            End Using

            ErstelleGridTable()
        Catch ex As Exception
            err.ProgrammName = "frmBeWiederherstellen, in LadeGelöschtesDatenobjekt"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Protected Overrides Sub ErstelleGridTable()
        Try
            gridGeloeschteObjekte.DataSource = Nothing

            ' Column order matters because WurdeDatenObjektErfolgreichErstellt reads the object
            ' number from cell 0 and the BE number from cell 1. The columns are untyped, so they
            ' hold strings.
            Dim objTab As New DataTable("DeletedObjekte")
            objTab.Columns.Add("ObjektNr")
            objTab.Columns.Add("BeNr")
            objTab.Columns.Add("Anschrift")
            objTab.Columns.Add("Plz")
            objTab.Columns.Add("Ort")

            For Each objRow As DataRow In _gelöschtesDatenobjekt.Rows
                Dim row As DataRow = objTab.NewRow()
                row("ObjektNr") = objRow("BeObjNr")
                row("BeNr") = objRow("BeBeNr")
                row("Anschrift") = objRow("BeStrasse")
                row("Plz") = objRow("BePlz")
                row("Ort") = objRow("BeOrt")
                objTab.Rows.Add(row)
            Next

            gridGeloeschteObjekte.DataSource = objTab
            If objTab.Rows.Count = 0 Then
                lblName.Text = "Keine Daten für Wiederherstellung gefunden ... "
                lblAnschrift.Text = ""
                Exit Sub
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBeWiederherstellen, in ErstelleGridTable"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Protected Overrides Function WurdeDatenObjektErfolgreichErstellt() As Boolean
        Try
            ' With no row selected, SelectedRows(0) throws, and the Catch marks both labels FEHLER
            ' and returns False.
            Dim beObjNr As Integer = gridGeloeschteObjekte.SelectedRows(0).Cells(0).Value
            Dim beBeNr As Integer = gridGeloeschteObjekte.SelectedRows(0).Cells(1).Value

            ' _datenObjekt is set before the month check, so it holds the new Bestandseinheit even
            ' when that check fails.
            _datenObjekt = New Bestandseinheit(beObjNr, beBeNr)
            If Not IstMonatsstatusGleichAuslagerung(beObjNr, beBeNr) Then Return False

            Dim beRow As DataRow = _gelöschtesDatenobjekt.Select("BeObjNr = " & beObjNr &
                                                      " AND BeBeNr = " & beBeNr, "")(0)
            lblName.Text = beRow("BeObjNr") & " / " & beRow("BeBeNr")
            lblAnschrift.Text = beRow("BeStrasse") & ", " & beRow("BePlz") & " " & beRow("BeOrt")

            Return True
        Catch ex As Exception
            lblName.Text = "FEHLER"
            lblAnschrift.Text = "FEHLER"
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when the object's current month status date equals the one stored with
    ''' this BE's deletion. If the object has since moved to a later month, the user is told which
    ''' status to reset it to. An exception is reported and also yields False.
    ''' </summary>
    Private Function IstMonatsstatusGleichAuslagerung(objNr As Integer, beNr As Integer) As Boolean
        Try
            Dim objHvMonStatus As Date = DbHandler.GetObjHvStatusDatum(Info.HvDbPfadMand, objNr)
            Dim objHvMonStatusBeiLöschung As Date = DbHandler.GetObjHvStatusBeiLöschung(Info.HvDbPfadMand, "WHERE LoeObjNr = " & objNr & " AND LoeBeNr = " & beNr)

            If objHvMonStatusBeiLöschung = objHvMonStatus Then
                Return True
            Else

                MsgBox("Das Objekt, in dem sich die wiederherzustellende Bestandseinheit befindet, " &
                "wurde bereits in das nächste Monat übergeleitet." &
                "Sie müssen den Monatsstatus des Objekts " & objNr.ToString & " auf den Status " &
                objHvMonStatusBeiLöschung.ToShortDateString & " zurücksetzen, bevor Sie diese BE wiederherstellen können.",
                vbExclamation, "Wiederherstellung nicht möglich")
                lblName.Text = "FEHLER"
                lblAnschrift.Text = "FEHLER"
                Return False
            End If

        Catch ex As Exception
            err.ProgrammName = "frmBeWiederherstellen, in IstMonatsstatusGleichAuslagerung"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
End Class
