Imports hvwDbAccessor
Public Module DbModelller
#Region "Felder"
    ''' <summary>
    ''' This model is shared by all callers. EinmaligErzeugen creates it, and DbClose discards it
    ''' once no registered form remains.
    ''' </summary>
    Public _dbModel As DbModel
    ''' <summary>
    ''' Holds the names of the forms that currently use the shared model. A name is stored at most
    ''' once, so calling EinmaligErzeugen twice for one form is undone by a single DbClose.
    ''' </summary>
    Public _offeneForms As List(Of String)

#End Region


#Region "Funktionen"
    ''' <summary>
    ''' Registers formName and builds the model only on the first call, so later calls reuse the
    ''' open model and ignore their path arguments. For example, if forms A and B both call it, the
    ''' list is {A, B} with one DbModel.
    ''' </summary>
    Public Sub EinmaligErzeugen(mandantenDbPfad As String, workspaceDbPfad As String, formName As String)

        If _offeneForms Is Nothing Then
            _offeneForms = New List(Of String)
        End If

        If Not _offeneForms.Contains(formName) Then
            _offeneForms.Add(formName)
        End If

        ' Registration happens before this exit, so every caller is counted even when the model
        ' already exists.
        If _dbModel IsNot Nothing Then
            Exit Sub
        End If

        _dbModel = New DbModel(mandantenDbPfad, workspaceDbPfad)

    End Sub
    ''' <summary>
    ''' Unregisters formName and closes both databases only when no form is left. For example, with
    ''' {A, B}, DbClose("A") leaves {B} and keeps both connections open, and DbClose("B") then
    ''' closes them.
    ''' </summary>
    Public Sub DbClose(formName As String)

        ' Without a model, nothing is removed from the list.
        If _dbModel Is Nothing Then
            Exit Sub
        End If

        If _offeneForms IsNot Nothing Then
            If _offeneForms.Contains(formName) Then
                _offeneForms.Remove(formName)
            End If
        End If

        If _offeneForms IsNot Nothing Then
            If _offeneForms.Count > 0 Then
                Exit Sub
            End If
        End If

        'DBs schließen
        _dbModel.DbMandant.DbClose()
        _dbModel.DbWorkspace.DbClose()
        ' Clearing both fields lets a later EinmaligErzeugen reopen the databases with new paths.
        _dbModel = Nothing
        _offeneForms = Nothing

    End Sub
    ''' <summary>
    ''' Joins the raw strings into the statement, so values must already be SQL literals such as the
    ''' Format functions below produce. Any exception, including one raised when no model is open,
    ''' yields False.
    ''' </summary>
    Public Function InsertIntoMandantenDb(tabellenName As String, values As String) As Boolean
        Try
            Dim sqlCode As String = "INSERT INTO " & tabellenName & " VALUES(" & values & ")"

            Dim ergebnis As Boolean = _dbModel.DbMandant.ChangeDaten(sqlCode, Nothing)

            Return ergebnis
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function InsertIntoWorkspaceDb(tabellenName As String, values As String) As Boolean
        Try
            Dim sqlCode As String = "INSERT INTO " & tabellenName & " VALUES(" & values & ")"

            Dim ergebnis As Boolean = _dbModel.DbWorkspace.ChangeDaten(sqlCode, Nothing)

            Return ergebnis
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function FormatDatumForQueryString(dbDatum As Object, Optional ByVal isIndexField As Boolean = False) As String

        ' Nothing always throws, while DBNull throws only when isIndexField is True.
        If dbDatum Is Nothing OrElse (IsDBNull(dbDatum) AndAlso isIndexField) Then
            Throw New Exception("Für ein Primärschlüssel-Feld ist ein DBNULL-Wert ungültig ! (Typ: Datum)")
        End If

        ' At this point only a DBNull for a non-index field remains, and it becomes the time
        ' literal #00:00:00#.
        If dbDatum Is Nothing OrElse IsDBNull(dbDatum) Then
            Return "#00:00:00#"
        End If

        ' Uses month/day/year without zero padding, so 24 December 2023 becomes #12/24/2023#.
        Dim formatierterWert As String = dbDatum.Month & "/" & dbDatum.Day & "/" & dbDatum.Year
        Return "#" & formatierterWert & "#"

    End Function
    Public Function FormatBetragForQueryString(dbBetrag As Object, Optional ByVal isIndexField As Boolean = False) As String

        If dbBetrag Is Nothing OrElse (IsDBNull(dbBetrag) AndAlso isIndexField) Then
            Throw New Exception("Für ein Primärschlüssel-Feld ist ein DBNULL-Wert ungültig ! (Typ: Betrag)")
        End If

        If dbBetrag Is Nothing OrElse IsDBNull(dbBetrag) Then
            Return "0.0"
        End If

        Dim formatierterWert As String = dbBetrag.ToString
        ' Turns a decimal comma into a point, so the text "12,50" becomes 12.50 in the statement.
        Return formatierterWert.Replace(",", ".")

    End Function
    Public Function FormatZahlForQueryString(dbZahl As Object, Optional ByVal isIndexField As Boolean = False) As String

        If dbZahl Is Nothing OrElse (IsDBNull(dbZahl) AndAlso isIndexField) Then
            Throw New Exception("Für ein Primärschlüssel-Feld ist ein DBNULL-Wert ungültig ! (Typ: Zahl)")
        End If

        If dbZahl Is Nothing OrElse IsDBNull(dbZahl) Then
            Return "0"
        End If

        Return dbZahl.ToString

    End Function
    Public Function FormatTextForQueryString(dbText As Object, Optional ByVal isIndexField As Boolean = False) As String

        If dbText Is Nothing OrElse (IsDBNull(dbText) AndAlso isIndexField) Then
            Throw New Exception("Für ein Primärschlüssel-Feld ist ein DBNULL-Wert ungültig ! (Typ: Text)")
        End If

        If dbText Is Nothing OrElse IsDBNull(dbText) Then
            Return "''"
        End If

        ' Doubles each quote so it stays inside the literal, so the text it's is returned as
        ' 'it''s'.
        If Not dbText.ToString.IndexOf("'") < 0 Then
            dbText = dbText.ToString.Replace("'", "''")
        End If

        Return "'" & dbText.ToString & "'"

    End Function


#End Region
End Module
