' Moves the rows selected by a filter out of a set of tables in the source database and into a
' destination database file. ExchangeData walks a dictionary that maps table names to filter
' clauses. For each table, TransferToDestination reads the rows from the source and
' CopyDataToDestination inserts them into the same query's result on the destination. The
' _transferOk field carries the copy's success back to the loop, which deletes the filtered source
' rows only when it is set. Listeners receive progress text and a reset count through two events.
' Errors go to the injected error object.
Imports hvwDBCon
Imports hvwAllgError
Imports System.IO

Public Class DataExchanger
    ''' <summary>
    ''' Source connection created by the constructor and closed by DisposeExchange at the end of
    ''' ExchangeData. The destination is kept only as a path, and CopyDataToDestination opens its
    ''' own connection for each table.
    ''' </summary>
    Private _sourceDb As hvwDBConNET
    Private _destinationDbPfad As String
    ''' <summary>
    ''' Reset to False before each table and set True only after every row of that table has been
    ''' written. The delete step depends on it.
    ''' </summary>
    Private _transferOk As Boolean

    Public Event ProgressChanged As Action(Of String)
    ''' <summary>
    ''' Raised once before the loop with the number of tables to process.
    ''' </summary>
    Public Event ResetProgress As Action(Of Integer)

    Private err As hvwAllgError.hvwAllgError


    ReadOnly Property SourceDbPfad As String
        Get
            Return _sourceDb.pfad
        End Get
    End Property

    ''' <summary>
    ''' Diese Eigenschaft veweist immer auf HVDaten wenn es um einzelne Objekt-Abgleiche, sprich Datenübertragung von HVDaten nach HVDatenMandant geht.
    ''' </summary>
    ''' <value></value>
    ReadOnly Property DestinationDbPfad As String
        Get
            Return _destinationDbPfad
        End Get
    End Property

    Sub New(sourceDbPfad As String, destinationDbPfad As String, allgError As hvwAllgError.hvwAllgError)
        _sourceDb = New hvwDBConNET
        _sourceDb.pfad = sourceDbPfad
        _destinationDbPfad = destinationDbPfad

        err = allgError
    End Sub

    Private Sub OnProgressChanged(status As String)
        RaiseEvent ProgressChanged(status)
    End Sub

    Private Sub OnResetProgress(maximum As Integer)
        RaiseEvent ResetProgress(maximum)
    End Sub

    ''' <summary>
    ''' True, wenn die Tabelle höchstens noch einen Datensatz hält: der letzte bleibt.
    ''' </summary>
    Public Function IstEinzigesObjekt(tableName As String) As Boolean
        ' The table name is concatenated as given. A query result of Nothing yields False. A count
        ' of 0 or 1 yields True, and a count of 2 yields False.
        Dim anzahl As DataTable = _sourceDb.abfrageAusführen("SELECT COUNT(*) FROM " & tableName)
        Return anzahl IsNot Nothing AndAlso CInt(anzahl.Rows(0)(0)) <= 1
    End Function

    ''' <summary>
    ''' Hier wird die eigentliche Arbeit gemacht: Das Übertragen der Daten aus den alten Tabellen in die neue.
    ''' </summary>
    ''' <param name="tableAndFilters"></param>
    Public Sub ExchangeData(tableAndFilters As Dictionary(Of String, String))
        Try
            OnResetProgress(tableAndFilters.Count)
            For Each kvp As KeyValuePair(Of String, String) In tableAndFilters

                ' If the destination file is missing, the copy is skipped. The delete below
                ' runs only when the copy of this table has completed.
                _transferOk = False
                If File.Exists(DestinationDbPfad) Then
                    OnProgressChanged("Kopiere Daten " & kvp.Key)
                    TransferToDestination(kvp.Key, kvp.Value)
                End If

                If _transferOk Then
                    OnProgressChanged("Lösche Daten aus " & kvp.Key)
                    DeleteFromSource(kvp.Key, kvp.Value)
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "DataExchanger, in ExchangeData"
            err.VbStandardFehler(ex)
        End Try


        DisposeExchange()
    End Sub

    Private Sub DisposeExchange()
        If Not _sourceDb Is Nothing Then _sourceDb.schließen()

        OnProgressChanged("Verarbeitung beendet")
    End Sub

    Private Sub TransferToDestination(tableName As String, filter As String)
        Try
            Dim query As String = CreateQuery(tableName, filter)

            Dim sourceData As DataTable = GetSourceData(query)
            ' Nothing here leaves _transferOk False, so ExchangeData skips the delete for this
            ' table.
            If sourceData Is Nothing Then
                MsgBox("Beim Laden der Daten ist ein Fehler aufgetreten:" & vbCrLf &
                       "SOURCE_TABLE IS NOTHING" & vbCrLf & vbCrLf &
                       "Verarbeitung wird abgebrochen...",
                       MsgBoxStyle.Critical, "Fehler")
                Exit Sub
            End If

            CopyDataToDestination(sourceData, query)
        Catch ex As Exception
            err.ProgrammName = "DataExchanger, in TransferToDestination"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function CreateQuery(tableName As String, filter As String)
        ' The filter follows a space, so it must be a complete clause or empty. For example,
        ' ("ObjDaten", "WHERE ObjNummer = 5") gives "select * from ObjDaten WHERE ObjNummer = 5".
        ' The delete uses the same filter, so it removes the same rows.
        Return "select * from " & tableName & " " & filter
    End Function

    Private Function GetSourceData(query As String) As DataTable
        Return _sourceDb.abfrageAusführen(query)
    End Function


    Private Sub CopyDataToDestination(sourceTable As DataTable, query As String)

        Try
            Using wrkCon As New hvwDBConNET
                wrkCon.pfad = _destinationDbPfad

                ' Running the source query on the destination returns a table with the
                ' destination's schema. Imported rows are added to it, and wrkCon.update() stores
                ' them.
                Dim destinationTable As DataTable = wrkCon.abfrageAusführen(query)
                If destinationTable Is Nothing Then
                    If query.Contains("ObjKanzleiBuchungen") Then
                        ' Nothing is taken to mean a missing table, whose name is cut from the
                        ' query. For example, "select * from ObjKanzleiBuchungen2022 WHERE x"
                        ' becomes "OBJKANZLEIBUCHUNGEN2022 WHERE X", and the text up to the first
                        ' space, "OBJKANZLEIBUCHUNGEN2022", is the name. CreateQuery always
                        ' appends a space, so one is present.
                        Dim neueTab As String = query.ToUpper.Replace("SELECT * FROM ", "")
                        If neueTab.Length = 0 Then Exit Sub
                        neueTab = neueTab.Substring(0, neueTab.IndexOf(" "))

                        ErstelleObjKanzleiBuchungenNeuesJahr(neueTab, wrkCon)
                        destinationTable = wrkCon.abfrageAusführen(query)
                        If destinationTable Is Nothing Then Exit Sub
                    Else
                        ' Any other table that cannot be read leaves _transferOk False, so its
                        ' source rows stay.
                        Exit Sub
                    End If
                End If

                ' Each row is saved on its own. If an error occurs partway, the rows saved so far
                ' remain in the destination while the source is not deleted.
                For Each row In sourceTable.Rows
                    destinationTable.ImportRow(row)
                    ' ImportRow keeps the source row state; SetAdded makes update() insert the
                    ' row. ImportRow appends the row, so it is the last row of the destination table.
                    destinationTable.Rows(destinationTable.Rows.Count - 1).SetAdded()
                    ' The index is zero-based, so 1 is added. The third of ten rows shows "Arbeite
                    ' an Datensatz 3 von 10".
                    OnProgressChanged("Arbeite an Datensatz " & (sourceTable.Rows.IndexOf(row) + 1).ToString & " von " & sourceTable.Rows.Count.ToString)

                    wrkCon.update()
                Next
                ' A source table with no rows also reaches this line, so the delete still runs and
                ' removes nothing.
                _transferOk = True
            End Using


        Catch ex As Exception
            err.ProgrammName = "DataExchanger, in CopyDataToDestination"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Creates a booking table with a five-column primary key and a secondary index on journal and
    ''' object number. An error whose message contains either "bereits" or "vorhanden" is ignored,
    ''' because that wording is taken as the table already existing.
    ''' </summary>
    Private Sub ErstelleObjKanzleiBuchungenNeuesJahr(tableName As String, wrkCon As hvwDBCon.hvwDBConNET)
        Try


            wrkCon.abfrageAusführen("CREATE TABLE " & tableName & "(BuObjNr long, BuKontoNr  text(10), BuDatum Date, " &
                               "BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency, " &
                               "BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, " &
                               "BuJournalPlazierungNr long, BuSHVorzeichen integer, BuArt text(4), BuHerkunft integer, " &
                               "BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long, " &
                               "Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, " &
                               "BuDatum, BuBelegNr, BuNr));")
            wrkCon.abfrageAusführen("CREATE INDEX  SekundaerSchluessel ON " & tableName & "([BuJournalNr], [BuObjNr]);")
        Catch ex As Exception
            If Not ex.Message.Contains("bereits") And Not ex.Message.Contains("vorhanden") Then
                err.ProgrammName = "hvwJahrÜb, in NeueBuchungsTabErstellen"
                err.VbStandardFehler(ex)
            End If
        End Try
    End Sub

    Private Sub DeleteFromSource(tableName As String, filter As String)
        ' Runs on the source connection with the same filter used for the copy.
        _sourceDb.abfrageAusführen("delete from " & tableName & " " & filter)
    End Sub
End Class
