' Shows a grid of Vorschreibungen change records. On load it reads every change type from
' VoAenderungsArten into VoArtData, joins EventLog with Vorschreibungen in the Mand database, and
' labels each row with its type text before binding it to grdVorschreibungen. A second path
' filters Vorschreibungen by the public ObjNr, BeNr and PoNr. There FetchVoDaten must fill VoData
' before FillVoGrid extends and binds it. The two connection fields stay open until the form
' closes, while every other query opens and closes its own connection.
Imports hvwDBCon

Public Class frmPostenHistory

    ''' <summary>
    ''' The filtered queries splice these numbers straight into their WHERE clauses, so they must be
    ''' set before those queries run.
    ''' </summary>
    Public BeNr As Integer
    Public ObjNr As Integer
    Public PoNr As Integer
    ''' <summary>
    ''' FetchVoDaten fills this table, and FillVoGrid adds a Bezeichnung column to it; if the query
    ''' throws, the previous value is kept.
    ''' </summary>
    Dim VoData As DataTable
    Dim VoCon As New hvwDBConNET
    Dim BnCheckData As DataTable
    Dim BnCheckCon As New hvwDBConNET
    ''' <summary>
    ''' GetVoArtBezeichnung (one row) and GetVoArtBezeichnungen (all rows) both overwrite this
    ''' table, so ErstelleAnderungsUebersicht reads it right after the full load.
    ''' </summary>
    Dim VoArtData As DataTable

    ''' <summary>
    ''' Bound to FormClosed so that both long-lived connections are released when the form goes
    ''' away.
    ''' </summary>
    Private Sub DatenbankenSchließen() Handles Me.FormClosed
        VoCon.schließen()
        BnCheckCon.schließen()
    End Sub

    Private Sub frmPostenHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ToolBar.Visible = False
        Me.MenuBar.Visible = False
        ErstelleAnderungsUebersicht()
        grdVorschreibungen.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        grdVorschreibungen.AutoResizeColumns()


        ' The test-data button only appears while a debugger is attached.
        Button1.Visible = System.Diagnostics.Debugger.IsAttached
    End Sub

    Private Sub FetchVoDaten()
        ' hole Veränderungen durch DS in Vorschreibungen (nicht EventLog!)
        Try
            ' Keeps a change only if its period lies between BnBezugsDatum and BnAuszugsDatum.
            ' When BnAuszugsDatum holds the sentinel date, the change only has to start on or
            ' after BnBezugsDatum.
            VoData = VoCon.abfrageAusführen("SELECT ADRName AS Name, BnBnNr AS BNNr, VoPoNr, " & _
                                            "VoPoAbDatum AS Von, VoPoBisDatum AS Bis,  VoPoBetrag AS Betrag, VoPoMwstProzent AS Mwst, " & _
                                            " VoPoÄndArt, PoKurzBezeich  FROM ((Vorschreibungen INNER JOIN BestandnehmerDaten  ON " & _
                                            "(Vorschreibungen.VoPoObjNr = BestandnehmerDaten.BnObjNr) AND  (Vorschreibungen.VoPoBeNr = BestandnehmerDaten.BnBeNr)) " & _
                                            " INNER JOIN AdressStamm ON BestandnehmerDaten.AdrNr = AdressStamm.ADRNummer)  INNER JOIN AllgPostenDaten ON " & _
                                            "Vorschreibungen.VoPoNr = AllgPostenDaten.PoNr " & _
                                            " WHERE BestandnehmerDaten.BnObjNr = " & ObjNr & " AND " & _
                                            "VoPoNr = " & PoNr & " AND " & _
                                            "BnBeNr = " & BeNr & " AND (" & _
                                            "(VoPoBisDatum <= BnAuszugsDatum AND VoPoAbDatum >= BnBezugsDatum) " & _
                                            " OR (VoPoAbDatum >= BnBezugsDatum AND BnAuszugsDatum =#12/30/1899#)) " & _
                                            "ORDER BY BnObjNr, BnBeNr, BnBnNr, VoPoNr, VoPoAbDatum, VoPoBisDatum;")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub FillVoGrid()
        ' populate table with bn's who have had changes in the current posten, even if it had a temp
        ' activation as last DS.
        BnSelect()
        ' BnCheckData only acts as a guard here: with no matching BestandnehmerDaten rows, the
        ' grid keeps its current source.
        If BnCheckData.Rows.Count = 0 Then
            Exit Sub
        End If
        ' add column for change types
        VoData.Columns.Add("Bezeichnung")
        For Each row As DataRow In VoData.Rows
            ' Each row triggers its own lookup query, and an unknown type yields an empty string.
            row.Item("Bezeichnung") = GetVoArtBezeichnung(row.Item("VoPoÄndArt"))
        Next

        grdVorschreibungen.DataSource = VoData
        ' hide columns VoPoNr, VoPoÄndArt, PoKurzBezeich
        grdVorschreibungen.Columns("VoPoNr").Visible = False
        grdVorschreibungen.Columns("VoPoÄndArt").Visible = False
        grdVorschreibungen.Columns("PoKurzBezeich").Visible = False
        ' rename column "Mwst" to "Mwst%"
        grdVorschreibungen.Columns("Mwst").Name = "Mwst%"
        ' rename column "BNNr" to "Bn-Nr."
        grdVorschreibungen.Columns("BNNr").Name = "Bn-Nr."

        ' Lets the grid process pending paint messages before returning.
        Application.DoEvents()

    End Sub

    Private Sub BnSelect()
        Try
            BnCheckData = BnCheckCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & ObjNr & " " & _
                                                 "AND BnBeNr = " & BeNr & " ORDER BY BnBnNr")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a fresh connection to the Allg database for each call and closes it in Finally,
    ''' including after an early Return. Gives the first matching VoArtBezeich, or an empty string
    ''' when the type is unknown or the query fails.
    ''' </summary>
    Private Function GetVoArtBezeichnung(ByVal voArt As Integer) As String
        ' Function to add column header in Vo table with info text
        ' üne database connection to VoÄnderungsArten
        Dim dbCon As New hvwDBConNET
        dbCon.pfad = Info.HvDbPfadAllg
        Try
            VoArtData = dbCon.abfrageAusführen("SELECT * FROM VoAenderungsArten WHERE VoArt = " & voArt)
            If VoArtData.Rows.Count = 0 Then
                Return String.Empty
            End If
            Return VoArtData.Rows(0)("VoArtBezeich")
        Catch ex As Exception
            MsgBox(ex.Message)
            Return String.Empty
        Finally
            dbCon.schließen()
        End Try
    End Function

    Private Sub GetVoArtBezeichnungen()
        Dim dbCon As New hvwDBConNET
        dbCon.pfad = Info.HvDbPfadAllg
        Try
            VoArtData = dbCon.abfrageAusführen("SELECT * FROM VoAenderungsArten ORDER BY VoArt;")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            dbCon.schließen()
        End Try
    End Sub

    Private Sub ErstelleAnderungsUebersicht()
        ' new version using eventlog
        GetVoArtBezeichnungen()
        ' If the type table could not be loaded, no query runs and the grid stays unbound.
        If VoArtData Is Nothing OrElse VoArtData.Rows.Count = 0 Then Exit Sub
        Dim dbCon As New hvwDBConNET
        dbCon.pfad = Info.HvDbPfadMand
        Try
            ' Pairs each EventLog entry with the Vorschreibungen row that has the same log
            ' timestamp and the same change type. Entries whose update ID is null or zero are left
            ' out.
            Dim dt As DataTable = dbCon.abfrageAusführen(" SELECT VoPoLogDatum, VoPoObjNr, VoPoBeNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum, " & _
                                                 " EventUserNr, EventUserName, EventVoUpdateID " & _
                                                 " FROM EventLog INNER JOIN Vorschreibungen ON (EventLog.EventVoDatum = Vorschreibungen.VoPoLogDatum) " & _
                                                 " AND (EventLog.EventVoUpdateID = Vorschreibungen.VoPoÄndArt) " & _
                                                 " WHERE(((EventLog.EventVoUpdateID) Is Not Null And (EventLog.EventVoUpdateID) > 0)) " & _
                                                 " ORDER BY VoPoLogDatum, VoPoObjNr, VoPoBeNr, VoPoNr, VoPoAbDatum, VoPoBisDatum;")
            ' An empty result is reported, but the table is still bound, so only headers show.
            If dt.Rows.Count = 0 Then MsgBox("Keine Datensätze gefunden", MsgBoxStyle.Information, "Keine DS")
            dt.Columns.Add("ArtBezeichnung")
            ' place column before first column
            dt.Columns("ArtBezeichnung").SetOrdinal(0)
            ' now fetch ArtBezeichnung from VoArtData and add it into dt's column
            For Each row As DataRow In dt.Rows
                ' The filter reads, for example, "VoArt = 3" against the in-memory table, so no
                ' query runs per row; a type missing from the table shows "N/A".
                Dim result As DataRow() = VoArtData.Select("VoArt = " & row("EventVoUpdateID"), "")
                If result.Length = 0 Then
                    row("ArtBezeichnung") = "N/A"
                Else
                    row("ArtBezeichnung") = result(0)("VoArtBezeich")
                End If
            Next
            grdVorschreibungen.DataSource = dt
        Catch ex As Exception
            MsgBox(ex.Message)

        Finally
            dbCon.schließen()
        End Try
    End Sub

    ''' <summary>
    ''' Appends 20 rows for object 100 and BeNr 10 to Vorschreibungen_alt. VoPoNr runs from 1 to 20,
    ''' except that i = 7 repeats 3, so posten 3 gets two rows. Each row has amount 0, 10 percent
    ''' Mwst, change type 0 and the same fixed period.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' make some Test-VO-Data
        Dim dbCon As New hvwDBConNET
        Try
            dbCon.pfad = Info.HvDbPfadMand
            Dim dt As DataTable = dbCon.abfrageAusführen("SELECT * FROM Vorschreibungen_alt ORDER BY VoPoObjNr, VoPoBeNr, VoPoNr;")
            ' insert 20 ds per bn
            Dim ObjNr As Integer = 100
            Dim BeNr As Integer = 10
            For i = 1 To 20
                Dim row As DataRow = dt.NewRow
                row("VoPoObjNr") = ObjNr
                row("VoPoBeNr") = BeNr
                row("VoPoNr") = i
                If i = 7 Then row("VoPoNr") = 3
                row("VoPoBetrag") = 0D
                row("VoPoMwstProzent") = 10
                row("VoPoÄndArt") = 0
                row("VoPoAbDatum") = CDate("01.01.2019")
                row("VoPoBisDatum") = CDate("31.12.2099")
                row("VoPoBnNr") = 0
                dt.Rows.Add(row)
            Next
            dbCon.update()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            dbCon.schließen()
            ' dbCon is closed in Finally, whether the insert succeeded or failed.
            dbCon = Nothing
        End Try
    End Sub
End Class
