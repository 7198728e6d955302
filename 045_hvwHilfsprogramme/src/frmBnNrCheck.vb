' Checks tenant records ("Bestandnehmerdaten") for gaps in the tenant number within each object
' and unit, and fills each gap it detects by copying the preceding tenant row. cmdStart_Click
' loads the requested object range through ObjCon. It walks the rows in sorted order and shortens
' the earlier tenant's move-out date by one day. Through DelCon it inserts a copy that carries the
' next free number. When a debugger is attached, the button instead runs VergleicheBUTabellen,
' which compares row counts and primary-key columns of every non-system table against
' "hv01_repaired.mdb" in the same folder. The helper functions serve that comparison.
Option Explicit On

Imports System.Collections.Generic
Imports System.Data
Imports JetOleDb
Imports System.IO
Imports hvwDBCon.hvwDBConNET
Imports GlobaleProperties

Public Class frmBnNrCheck
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Holds the tenant rows of the last run, sorted by object, unit and tenant number; the
    ''' correction loop reads them and writes the move-out date change back into them.
    ''' </summary>
    Private ObjData As DataTable
    ''' <summary>
    ''' Both connections point to the client database set in Form_Load: ObjCon reads and updates the
    ''' tenant rows, DelCon runs the INSERT for each filled gap.
    ''' </summary>
    Private ObjCon As New hvwDBCon.hvwDBConNET
    Private DelCon As New hvwDBCon.hvwDBConNET

#Region "Eigene Methoden"
    ''' <summary>
    ''' Runs on every visibility change as well as on close, so both connections are closed whenever
    ''' the form is shown or hidden.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        DelCon.schließen()
        ObjCon.schließen()
    End Sub

#End Region

    Private Sub frmBnNrCheck_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Both number inputs are capped at the configured maximum object-number length, and
            ' the default range spans from 0 to the highest possible object number.
            Me.inpVonObjNr.MaxWert = HvwProperties.hvwProperties.MaxObjNrLength
            Me.inpBisObjNr.MaxWert = HvwProperties.hvwProperties.MaxObjNrLength

            ObjCon.pfad = Info.HvDbPfadMand
            DelCon.pfad = Info.HvDbPfadMand

            Me.inpVonObjNr.Text = "0"
            Me.inpBisObjNr.Text = HvwProperties.hvwProperties.MaxObjNrAsString

            If Info.Zugriffsrecht.BnNrPrüfen = 10 Then
                funktionen.nurLesen(Me)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmBnNrCheck, in Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        If Debugger.IsAttached Then
            VergleicheBUTabellen()
            Exit Sub
        End If

        Dim von As Integer = 0
        Dim bis As Integer = 0

        'Vorbereitungen

        Try
            Me.progBar.Value = 0
            ' An empty VON aborts, but VON = 0 is accepted; for BIS both empty and "0" abort,
            ' because a range ending at 0 is treated as missing.
            If Me.inpVonObjNr.Text = "" Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine Objektnummer ""VON"" angegeben.", ToolTipIcon.Error)
                Exit Sub
            ElseIf Me.inpBisObjNr.Text = "" Or Me.inpBisObjNr.Text = "0" Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine Objektnummer ""BIS"" angegeben.", ToolTipIcon.Error)
                Exit Sub
            Else
                von = CInt(Me.inpVonObjNr.Text)
                bis = CInt(Me.inpBisObjNr.Text)
            End If
            ObjCon.verbinden()
            ' BETWEEN includes both ends. The ORDER BY is what the gap check relies on: rows of
            ' the same object and unit must be adjacent and ascending by tenant number.
            ObjData = ObjCon.abfrageAusführen("SELECT * FROM Bestandnehmerdaten  WHERE BNObjNr BETWEEN " & CStr(von) & " AND " & CStr(bis) & " ORDER By BNObjNr, BNBeNr, BNBNNr")
            If Me.ObjData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Unter dieser Auswahl wurden keine Bestandnehmerdaten gefunden.", ToolTipIcon.Error)
                Exit Sub
            Else
                Me.lblProgress.Text = "Beginne Verarbeitung..."
                ' One progress step per row, so the bar reaches its maximum after the last row.
                Me.progBar.Maximum = Me.ObjData.Rows.Count
                Me.progBar.Value = 0
                Application.DoEvents()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBnNrCheck, in InitVerarbeitung"
            err.VbStandardFehler(ex)
            ObjCon.schließen()
        End Try

        'eigentliche Verarbeitung

        Dim lastObjNr As Integer = 0
        Dim lastBeNr As Integer = 0
        Dim lastBnNr As Integer = 0
        Dim anzBnKorrekturen As Integer = 0

        Try
            Dim z As Integer = 0
            For z = 0 To ObjData.Rows.Count - 1
                Dim m_Row As DataRow = ObjData.Rows(z)

                Dim aktObjNr As Long = CType(m_Row.Item("BNObjNr"), Long)
                Dim aktBeNr As Long = CType(m_Row.Item("BNBeNr"), Long)
                Dim aktBnNr As Long = CType(m_Row.Item("BNBNNr"), Long)
                ' Example label for object 12, unit 3, tenant 1: "Obj/Be/BN-Nr: 00012/0003/01".
                Me.lblProgress.Text = "Obj/Be/BN-Nr: " & Format(aktObjNr, "00000") & "/" & Format(aktBeNr, "0000") & "/" & Format(aktBnNr, "00")
                Me.progBar.PerformStep()
                Application.DoEvents()
                ' A gap exists only inside the same object and unit. If the sequence reads 1 then
                ' 3, the row with 3 triggers the correction for number 2. Only lastBnNr + 1 is
                ' ever inserted, so a jump from 1 to 4 adds just number 2.
                If aktObjNr = lastObjNr And aktBeNr = lastBeNr Then
                    If aktBnNr > lastBnNr + 1 Then
                        Dim tmpNow As Date
                        MsgBox("Fehler bei Objekt: " & aktObjNr & " BE: " & aktBeNr & ", BN: " & lastBnNr + 1 & " ist nicht existent ; Korrektur läuft")
                        ' jetzt Zeile selbst ändern
                        z -= 1
                        With ObjData.Rows(z)
                            'wenn die letzte Zeile der alte Auszieher ist, und der nw. Bn-Nr nicht existent sind,
                            'dann soll sie als "neuerAuszieher" in die Datenbank geschrieben werden und beim alten
                            'soll das Auszugsdatum um 1 Tag vor "übertragen" werden.
                            tmpNow = CDate(.Item("bnauszugsdatum"))
                            ' tmpNow keeps the original move-out date. The old tenant now leaves
                            ' one day earlier, and the inserted tenant is dated exactly on the
                            ' original move-out day, as both its move-in and its move-out date.
                            .Item("bnauszugsdatum") = tmpNow.AddDays(-1)
                        End With
                        ObjCon.update()
                        z += 1
                        'jetzt neuen Auszieher schreiben
                        '(nicht mit DataAdapter, sondern per Insert-Select)

                        Dim InsertSel As String = _
                            "INSERT INTO BestandnehmerDaten " _
                            & "SELECT BnObjNr, BnBeNr, " & CStr(lastBnNr + 1) & " as BnBnNr, BnName, BnName2," _
                            & " BnAnredeSymbol, BnGeschlKz, DateValue('" & CStr(tmpNow) & "') as BNBezugsDatum, datevalue('" & CStr(tmpNow) & "') as BNAuszugsdatum," _
                            & " BnBefristungsDatum, BnSaldo, BnMahnKz, BnMahngebKz, BnMahnstufe, BnMahnanzahl," _
                            & " BnLetztesMahnDatum, BnMahnStatus, BnLetzterMahnSaldo, BnStundbetr, BnStundDatum," _
                            & " BnVorschreibArtSymbol, BnVersandAdressZS, BnAnzMahnDru, BnKautionBetrag, BnKautionErlagKz," _
                            & " BnKautionDatum, BnMwstProzent, BnMwstAusweis, BnUID, PersNr, aktpas, BnBuergeName, BnFVBLZ, BnFVText," _
                            & " BnSteuerNr, BnReferat, BnFaNr, BnVoranmPeriode" _
                            & " FROM BestandnehmerDaten" _
                            & " WHERE BNObjNr=" & aktObjNr & " AND BNBeNr=" & aktBeNr & " AND BNBNNr=" & lastBnNr

                        Me.DelCon.abfrageAusführen(InsertSel)

                        ' Counts one correction per detected gap, regardless of how many numbers
                        ' the gap spans.
                        anzBnKorrekturen += 1
                    End If
                End If
                ' Updated for every row, including corrected ones, so the next comparison always
                ' uses the current row's keys.
                lastObjNr = CInt(aktObjNr)
                lastBeNr = CInt(aktBeNr)
                lastBnNr = CInt(aktBnNr)
            Next
        Catch ex As Exception
            err.ProgrammName = "frmBnNrCheck, in Verarbeitung"
            err.VbStandardFehler(ex)
            ObjCon.schließen()
        End Try

        Try
            ' Runs even if the loop stopped on an error, so the finish message reports the
            ' corrections made up to that point.
            progBar.Value = progBar.Maximum
            lblProgress.Text = "Verarbeitung beendet."
            Application.DoEvents()
            Info.NotifyService.ShowBalloonTip(5000, "Verarbeitung beendet", "Die Prüfung der Bestnadnehmer von den Objekten " & Me.inpVonObjNr.Text & " bis " & Me.inpBisObjNr.Text & " wurde beendet. Es wurden " & anzBnKorrekturen & " Datensätze korrigiert.", ToolTipIcon.Info)
            ObjCon.schließen()
            ' Clearing the range forces the user to enter it again before the next run.
            Me.inpVonObjNr.Text = ""
            Me.inpBisObjNr.Text = ""

        Catch ex As Exception
            err.ProgrammName = "frmBnNrCheck, in Verarbeitung_Ende"
            err.VbStandardFehler(ex)
            ObjCon.schließen()
        End Try
    End Sub

    ''' <summary>
    ''' Vergleiche 2 Datenbanken (Template und Kunden-BE-Tabelle) miteinander
    ''' </summary>
    Private Sub VergleicheBUTabellen()
        ' The comparison database is expected as "hv01_repaired.mdb" next to the current client
        ' database.
        Dim dbCurrent As String = Info.HvDbPfadMand
        Dim dbToCompare As String = Path.GetDirectoryName(dbCurrent)
        dbToCompare &= "\hv01_repaired.mdb"

        If Not File.Exists(dbToCompare) Then
            MsgBox("Datei existiert nicht: " & vbCrLf & vbCrLf & dbToCompare)
            Exit Sub
        End If

        Dim oldTableList As List(Of String) = GetAllTables(dbCurrent)
        If oldTableList.Count = 0 Then
            MsgBox("Erstelle TablesList ist komplett LEER/ COUNT = 0 ...", vbExclamation, "Abbruch")
            Exit Sub
        End If

        Dim oldDict As New Dictionary(Of String, Integer)
        Dim newDict As New Dictionary(Of String, Integer)

        Dim currentCon As New hvwDBCon.hvwDBConNET()
        currentCon.pfad = dbCurrent

        Dim compareCon As New hvwDBCon.hvwDBConNET()
        compareCon.pfad = dbToCompare

        Try
            ' Tables whose names start with "MSys" are skipped. Both databases are read with the
            ' same table name; a table missing or unreadable in either one yields -1 from
            ' GetAnzRowsInTabelle.
            For Each tableName In oldTableList
                If tableName.StartsWith("MSys") Then Continue For
                Dim anzRowsOldTable As Integer = GetAnzRowsInTabelle(tableName, currentCon)
                Dim anzrowsNewTable As Integer = GetAnzRowsInTabelle(tableName, compareCon)
                ' Adding to both dictionaries in the same step keeps their keys identical, which
                ' the lookup newDict(item.Key) below depends on. An exception stops the loop and
                ' leaves only the tables processed so far.
                oldDict.Add(tableName, anzRowsOldTable)
                newDict.Add(tableName, anzrowsNewTable)

                lblProgress.Text = "Verarbeite Tabelle : " & tableName
                Application.DoEvents()
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        If oldDict.Count = 0 Or newDict.Count = 0 Then
            MsgBox("Dictionaries sind LEER. Hat nicht geklappt...", vbExclamation, "Abbruch")
            Exit Sub
        End If

        ' For each table, a row-count mismatch and a primary-key mismatch are reported separately,
        ' so one table can produce two messages.
        For Each item In oldDict
            If item.Value <> newDict(item.Key) Then
                MsgBox("Ungleichheit gefunden bei Tabelle: " & vbCrLf & vbCrLf & item.Key, vbExclamation, "UNGLEICHHEIT")
            End If

            ' Primary keys are read through separate connections opened by path, not through
            ' currentCon and compareCon.
            Dim kundenDbKeysTable As List(Of String) = GetrPrimaryKeyNames(item.Key, dbCurrent)
            Dim repDbKeysTable As List(Of String) = GetrPrimaryKeyNames(item.Key, dbToCompare)

            If PrimaryKeysUnterscheidenSich(kundenDbKeysTable, repDbKeysTable) Then
                MsgBox("Ungleichheit bei Primary Schlüssel in Tabelle: " & vbCrLf & vbCrLf & item.Key, vbExclamation, "UNGLEICHHEIT")
            End If
        Next

        currentCon.schließen()
        compareCon.schließen()
    End Sub

    ''' <summary>
    ''' Returns True if the key lists differ in length or in any position, comparing names
    ''' case-insensitively, so {"ID"} and {"id"} are equal while {"A","B"} and {"B","A"} differ. On
    ''' an exception the function ends without a Return and yields False.
    ''' </summary>
    Private Function PrimaryKeysUnterscheidenSich(kundenDbKeysTable As List(Of String), repDbKeysTable As List(Of String)) As Boolean
        Try
            If kundenDbKeysTable.Count <> repDbKeysTable.Count Then
                Return True
            End If

            For i = 0 To kundenDbKeysTable.Count - 1
                If kundenDbKeysTable(i).ToLower <> repDbKeysTable(i).ToLower Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Loads a whole table through a new connection that the Using block disposes once the result
    ''' is returned.
    ''' </summary>
    Private Function GetBuTabelle(dbPfad As String, tabellenName As String) As DataTable
        Using dbCon As New hvwDBCon.hvwDBConNET()
            dbCon.pfad = dbPfad
            Return dbCon.abfrageAusführen("SELECT * FROM " & tabellenName)
        End Using
    End Function

    ''' <summary>
    ''' Counts rows by loading the full table, not by COUNT(*); -1 marks either a Nothing result or
    ''' an exception, so a count of -1 in both databases compares as equal.
    ''' </summary>
    Private Function GetAnzRowsInTabelle(tabellenName As String, dbCon As hvwDBCon.hvwDBConNET) As Integer
        Try
            Dim dt As DataTable = dbCon.abfrageAusführen("SELECT * FROM " & tabellenName)
            If dt Is Nothing Then Return -1 'für fehler
            Return dt.Rows.Count
        Catch ex As Exception
            MsgBox(ex.Message)
            Return -1 'für fehler
        End Try
    End Function

    ''' <summary>
    ''' Lists table names through the OLE DB schema. The connection is opened directly with its own
    ''' connection string instead of through pfad.
    ''' </summary>
    Private Function GetAllTables(dbPfad As String) As List(Of String)
        Try
            Dim userTables As New List(Of String)
            Dim dt As DataTable = Nothing

            Dim conString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbPfad & ";JET OLEDB:Database Password=<DATABASE_PASSWORD>"

            Using dbCon As New hvwDBCon.hvwDBConNET()
                dbCon.pfad = dbPfad
                ' Four empty restrictions (catalog, schema, name, type) return every table entry,
                ' including system tables, which the caller filters out.
                Dim restrictions() As String = New String(3) {}
                dbCon.OLEconnection.ConnectionString = conString
                dbCon.OLEconnection.Open()
                dt = dbCon.OLEconnection.GetSchema("Tables", restrictions)
                dbCon.OLEconnection.Close()
            End Using


            If dt Is Nothing Then
                MsgBox("userTables in " & dbPfad & " konnte nicht erstellt werden ...", vbExclamation, "Abbruch")
                Return userTables
            End If

            For i As Integer = 0 To dt.Rows.Count - 1
                ' Column index 2 of the "Tables" schema is TABLE_NAME.
                userTables.Add(dt.Rows(i)(2).ToString())
            Next
            Return userTables
        Catch ex As Exception
            MsgBox(ex.Message)
            Return New List(Of String)
        End Try
    End Function

    Private Function GetrPrimaryKeyNames(tableName As String, dbPfad As String) As List(Of String)
        Try
            Dim conString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbPfad & ";JET OLEDB:Database Password=<DATABASE_PASSWORD>"

            Using dbCon As New hvwDBCon.hvwDBConNET()
                dbCon.pfad = dbPfad
                dbCon.OLEconnection.ConnectionString = conString
                dbCon.OLEconnection.Open()

                Dim primaryKeyColNames As New List(Of String)

                ' The restriction array filters the Primary_Keys schema by table name only (third
                ' position). The rows come back in the order the provider returns them, and
                ' PrimaryKeysUnterscheidenSich compares them in that order.
                Dim primaryKeyDataTable As DataTable = dbCon.OLEconnection.GetOleDbSchemaTable(OleDbSchemaGuid.Primary_Keys, New Object() {Nothing, Nothing, tableName})
                Dim columnNameOrdinal As Integer = primaryKeyDataTable.Columns("COLUMN_NAME").Ordinal
                dbCon.OLEconnection.Close()

                For Each row As DataRow In primaryKeyDataTable.Rows
                    primaryKeyColNames.Add(row.ItemArray(columnNameOrdinal).ToString)
                Next

                Return primaryKeyColNames
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            Return New List(Of String)
        End Try
    End Function
End Class
