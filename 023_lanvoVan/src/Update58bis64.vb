''' <summary>
''' Runs schema updates 58 to 64, one class per step, each issuing its statements in update() after
''' init() has supplied the database paths in info. Update58 builds "Sub" copies of nine tables:
''' each copy is dropped if present, created empty from the source's structure, rebuilt column by
''' column with a "Sub" prefix while keeping saved text widths, and given a composite primary key.
''' The fields fldSizeTextColumns and intCounter carry text widths from GetOldFieldSize to
''' RenameColumnsWithDropColumn, and SetVarsToZero clears them before the next table. The later
''' classes add columns and fill their NULLs with 0, create a template table, or set a tax rate.
''' Errors accepted by ErrorValid are gathered in Report, which gets a header naming the step.
''' </summary>
Public Class Update58
    Inherits lanvoVan.Update
    ''' <summary>
    ''' Text-column widths of the current source table, one slot per text column in column order;
    ''' indices 0 to 15 give room for 16 columns. A slot stays 0 when no width was found.
    ''' </summary>
    Private fldSizeTextColumns(15) As Integer
    ''' <summary>
    ''' Shared index into fldSizeTextColumns: GetOldFieldSize writes through it and
    ''' RenameColumnsWithDropColumn reads through it, and both expect it at 0 when they start.
    ''' SetVarsToZero also uses it as its loop variable.
    ''' </summary>
    Private intCounter As Integer = 0
    ''' <summary>
    ''' Last width returned by GetFieldSize in GetOldFieldSize, kept for the &gt; 0 test;
    ''' SetVarsToZero clears it.
    ''' </summary>
    Private fldSizeRetValue As Integer


    ''' <summary>
    ''' Must run before update(), which takes both database paths from info.
    ''' </summary>
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        info = nf
    End Sub
    Public Sub New()

        MyBase.New()
        ' The version is set here and again at the start of update(), so it holds the step number
        ' whether or not update() runs.
        version = 58

    End Sub

    ''' <summary>
    ''' Connects, copies nine tables into Sub tables, adds two columns, removes one, then completes
    ''' Report and closes both connections.
    ''' </summary>
    Public Overrides Sub update()

        version = 58

        ' Every schema statement of this step goes through DBMand; DBAllg is opened and closed
        ' alongside it.
        DBMand.pfad = info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = info.HvDbPfadAllg
        DBAllg.verbinden()

        ' Neue Tabellen erstellen

        Const NewTablePrefix As String = "Sub"
        ' Each copy is named NewTablePrefix plus the source name; for example "Sub" +
        ' "BnBankVerbind" gives "SubBnBankVerbind".
        Const TableBestandnehmerBuchungen As String = "BestandnehmerBuchungen"
        Const TableBestandnehmerDaten As String = "BestandnehmerDaten"
        Const TableBestandnehmerSalden As String = "BestandnehmerSalden"
        Const TableBeWertsDaten As String = "BeWertsDaten"
        Const TableBeWertsBriefe1 As String = "BeWertsBriefe1"
        Const TableBeWertsBriefe2 As String = "BeWertsBriefe2"
        Const TableBnBankVerbind As String = "BnBankVerbind"
        Const TableVorschreibungen As String = "Vorschreibungen"
        Const TableBestandseinheitsDaten As String = "BestandseinheitsDaten"
        Const TableVersandAdressen As String = "VersandAdressen"

        ' Arguments: source, target, source column to replace, name of its replacement, prefix for
        ' every other column, and key list. The key lists use the renamed names because keys are
        ' set after the rebuild; here BbBnNr becomes SubBbSubBnNr and a column such as BbNr
        ' becomes SubBbNr.
        CopyAndRenameTableColumns(TableBestandnehmerBuchungen, NewTablePrefix + TableBestandnehmerBuchungen, "BbBnNr", "SubBbSubBnNr", NewTablePrefix, "SubBbObjNr, SubBbBeNr,  SubBbSubBnNr, SubBbDatum, SubBbBelegNr, SubBbNr")
        CopyAndRenameTableColumns(TableBestandnehmerDaten, NewTablePrefix + TableBestandnehmerDaten, "BnBnNr", "SubBnSubBnNr", NewTablePrefix, "SubBnObjNr, SubBnBeNr, SubBnSubBnNr")
        CopyAndRenameTableColumns(TableBestandnehmerSalden, NewTablePrefix + TableBestandnehmerSalden, "BsBnNr", "SubBsSubBnNr", NewTablePrefix, "SubBsObjNr, SubBsBeNr, SubBsSubBnNr")
        ' An empty drop name matches no column, so for the BeWerts tables the extra SubBnNr column
        ' comes from the special cases in RenameColumnsWithDropColumn, keyed on BeWsPoNr, IvBeNr
        ' and Iv2BeNr.
        CopyAndRenameTableColumns(TableBeWertsDaten, NewTablePrefix + TableBeWertsDaten, "", "SubBeWsSubBnNr", NewTablePrefix, "SubBeWsObjNr, SubBeWsBeNr, SubBeWsSubBnNr, SubBeWsPoNr")
        CopyAndRenameTableColumns(TableBeWertsBriefe1, NewTablePrefix + TableBeWertsBriefe1, "", "", NewTablePrefix, "SubIvObjNr, SubIvBeNr")
        CopyAndRenameTableColumns(TableBeWertsBriefe2, NewTablePrefix + TableBeWertsBriefe2, "", "", NewTablePrefix, "SubIv2ObjNr, SubIv2BeNr, SubIv2PoNr")
        CopyAndRenameTableColumns(TableBnBankVerbind, NewTablePrefix + TableBnBankVerbind, "EzBnNr", "SubEzSubBnNr", NewTablePrefix, "SubEzObjNr, SubEzBeNr, SubEzSubBnNr")
        CopyAndRenameTableColumns(TableVorschreibungen, NewTablePrefix + TableVorschreibungen, "VoPoBnNr", "SubVoPoSubBnNr", NewTablePrefix, "SubVoPoObjNr, SubVoPoBeNr, SubVoPoNr, SubVoPoBetrag, SubVoPoAbDatum")
        CopyAndRenameTableColumns(TableVersandAdressen, NewTablePrefix + TableVersandAdressen, "VersandBnNr", "SubVersandSubBnNr", NewTablePrefix, "SubVersandObjNr, SubVersandBeNr, SubVersandSubBnNr")

        ' Column zum updaten der Sub-Buchungen
        AddColumn(NewTablePrefix + TableBestandnehmerBuchungen, "SubBbUeberleitungKZ", "INTEGER")

        ' Column zum Verlinken mit einer Subeinheit
        AddColumn(TableBestandseinheitsDaten, "BeAktuellSubBnNr", "INTEGER")

        ' SubVorschreibungen got SubVoPoSubBnNr during its rebuild from VoPoBnNr; it is removed
        ' again here, after its key (which does not name it) was set.
        DropColumn(NewTablePrefix + TableVorschreibungen, "SubVoPoSubBnNr")

        ' With no recorded errors, the report becomes "Update 58", a line break and "Keine Fehler
        ' bei der Durchführung."; otherwise the header is put in front of the collected error
        ' lines.
        If Report = "" Then Report = vbNewLine + "Keine Fehler bei der Durchführung."
        Report = "Update 58" + Report
        ' Closed only after every helper has run, since they all send their statements through the
        ' open DBMand connection.
        DBMand.schließen()
        DBAllg.schließen()      '' kann entfallen, wenn mandanten-db einzige wählbare db und allg fest

    End Sub

    ''' <summary>
    ''' The order matters: the target is dropped first so that a rerun can recreate it, and the
    ''' structure is copied. Widths are then read from the source before the target's columns are
    ''' rebuilt, and the key is set last because it names the renamed columns. With
    ''' CopyTableWithData, which none of the calls here set, rows are copied too and columns are
    ''' renamed in place instead.
    ''' </summary>
    Private Sub CopyAndRenameTableColumns(ByVal TabelleToCopy As String, ByVal TabelleToCreate As String, _
                                          Optional ByVal ColumnToDrop As String = "", _
                                          Optional ByVal ColumnToAdd As String = "", _
                                          Optional ByVal LeadingTextForColumnRename As String = "", _
                                          Optional ByVal PrimaryKeysString As String = "", _
                                          Optional ByVal CopyTableWithData As Boolean = False)

        DropTable(TabelleToCreate)
        CopyTable(TabelleToCopy, TabelleToCreate, CopyTableWithData)

        If Not CopyTableWithData Then
            GetOldFieldSize(TabelleToCopy)
            RenameColumnsWithDropColumn(TabelleToCreate, ColumnToDrop, ColumnToAdd, LeadingTextForColumnRename, "")
            ' Clears this table's widths, because GetOldFieldSize writes only slots with a width
            ' above 0 and the next table would otherwise inherit stale values.
            SetVarsToZero()
        Else
            RenameColumns(TabelleToCreate, , , LeadingTextForColumnRename)
        End If

        ' Runs in both branches; if the key list names a column the copy lacks, the failure is
        ' only recorded in Report.
        SetPrimaryKeys(PrimaryKeysString, TabelleToCreate)

    End Sub

    ''' <summary>
    ''' Builds the target with a Jet SELECT ... INTO make-table query; the primary key is added
    ''' afterwards by SetPrimaryKeys.
    ''' </summary>
    Private Sub CopyTable(ByVal dtTableNameToCopy As String, ByVal dtTableNameToCreate As String, ByVal CopyData As Boolean)
        Try
            ' Alle Felder kopieren
            If Not CopyData Then
                ' The condition 1=2 is false for every row, so only the column layout is created
                ' and the new table is empty.
                DBMand.abfrageAusführen("SELECT * INTO " + dtTableNameToCreate + " FROM " + dtTableNameToCopy + " WHERE 1=2")
            Else
                DBMand.abfrageAusführen("SELECT * INTO " + dtTableNameToCreate + " FROM " + dtTableNameToCopy)
            End If
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Maps the .NET type name of a DataColumn to the Jet SQL type used in ALTER TABLE ... ADD
    ''' COLUMN. For example, Decimal gives "CURRENCY" and String gives "TEXT" with no width; one
    ''' caller appends the width when it is known. An unrecognised name shows a message box and
    ''' returns an empty string, which the caller still passes on as the type.
    ''' </summary>
    Private Function GetDataTypeName(ByVal dtType As String) As String
        Try
            If dtType = "Int32" Then
                Return "INTEGER"
            ElseIf dtType = "DateTime" Then
                Return "DATE"
            ElseIf dtType = "Decimal" Then
                Return "CURRENCY"
            ElseIf dtType = "String" Then
                Return "TEXT"
            ElseIf dtType = "Boolean" Then
                Return "BIT"
            ElseIf dtType = "Double" Then
                Return "DOUBLE"
            ElseIf dtType = "Int16" Then
                Return "SMALLINT"
            ElseIf dtType = "Byte" Then
                Return "BYTE"
            Else
                MsgBox("DataType " + dtType + " wurde nicht erkannt, Verarbeitung wird abgebrochen.")
                Return String.Empty
            End If
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Queries the OLE DB Columns schema of the open connection, restricted by table name, and
    ''' returns CHARACTER_MAXIMUM_LENGTH from the first row whose COLUMN_NAME matches exactly. If no
    ''' row matches or an error is caught, the function ends without a Return and yields 0, the
    ''' Integer default.
    ''' </summary>
    Public Function GetFieldSize(ByVal dtTableName As String, ByVal dtColumnName As String) As Integer
        Dim schemaColumns As DataTable
        Try
            schemaColumns = DBMand.OLEconnection.GetOleDbSchemaTable(JetOleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, dtTableName, Nothing})
            For i As Integer = 0 To schemaColumns.Rows.Count - 1
                If schemaColumns.Rows(i)("COLUMN_NAME").ToString = dtColumnName Then
                    Return CType(schemaColumns.Rows(i)("CHARACTER_MAXIMUM_LENGTH"), Integer)
                End If
            Next
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try
    End Function

    ''' <summary>
    ''' Loads the whole source table only to read its column types. Each String column takes the
    ''' next slot in fldSizeTextColumns, so the slots follow the column order that the rename pass
    ''' walks later.
    ''' </summary>
    Private Sub GetOldFieldSize(ByVal dtTabeName As String)
        Dim dt As DataTable

        Try
            dt = DBMand.abfrageAusführen("SELECT * FROM " & dtTabeName)
            For Each c As DataColumn In dt.Columns
                If c.DataType.Name = "String" Then
                    ' ist Text-Feld
                    fldSizeRetValue = GetFieldSize(dtTabeName, c.ColumnName)
                    ' Only widths above 0 are stored. GetFieldSize returns 0 when no schema row
                    ' matches the column. Every text column takes one slot, so a slot left at 0
                    ' keeps the order in step with the rename pass.
                    If fldSizeRetValue > 0 Then
                        ' aktuelles Feld hat eine Größe > als 0, diese sichern
                        fldSizeTextColumns(intCounter) = GetFieldSize(dtTabeName, c.ColumnName)
                    End If
                    intCounter += 1
                End If
            Next
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try
        ' Reset even after a caught error, so that the rename pass starts reading at slot 0.
        intCounter = 0
    End Sub

    Private Sub SetVarsToZero()
        ' intCounter serves as the loop variable and ends past the last slot, so it is set back to
        ' 0 below.
        For intCounter = 0 To fldSizeTextColumns.Length - 1
            fldSizeTextColumns(intCounter) = 0
        Next
        intCounter = 0
        fldSizeRetValue = 0
    End Sub

    ''' <summary>
    ''' Rebuilds the copied table column by column: each visited column is dropped and added again
    ''' at the end, so visited columns end up in their source order under the new names. The column
    ''' list comes from one SELECT made before any change, so the loop walks the original names.
    ''' BnNrToRename is replaced by BnToSubBnNr, with the old type or with dtTypeNewColumn when one
    ''' is given.
    ''' </summary>
    Private Sub RenameColumnsWithDropColumn(ByVal dtTableName As String, ByVal BnNrToRename As String, ByVal BnToSubBnNr As String, Optional ByVal LeadingStringForRenameColumn As String = "", Optional ByVal dtTypeNewColumn As String = "")
        Dim dt As DataTable

        Try
            dt = DBMand.abfrageAusführen("SELECT * FROM " & dtTableName)
            For Each c As DataColumn In dt.Columns
                ' An empty BnNrToRename matches no column name, so this branch acts only for
                ' tables that pass a name.
                If c.ColumnName = BnNrToRename Then
                    ' Feld droppen, dafür neues erstellen mit dem Umbenannten Namen und eingeben des alten Büroknüppels
                    DropColumn(dtTableName, c.ColumnName)
                    If dtTypeNewColumn = "" Then
                        AddColumn(dtTableName, BnToSubBnNr, GetDataTypeName(c.DataType.Name))
                    Else
                        AddColumn(dtTableName, BnToSubBnNr, dtTypeNewColumn)
                    End If
                ElseIf c.ColumnName = "BeWsPoNr" Or c.ColumnName = "IvBeNr" Or c.ColumnName = "Iv2BeNr" Then
                    ' Sonderlocke für die neuen Tabellen, die es ergibt
                    If dtTableName = "SubBeWertsDaten" Then
                        ' Feld droppen, dafür neues erstellen mit dem Umbenannten Namen und eingeben des alten Büroknüppels
                        DropColumn(dtTableName, c.ColumnName)
                        ' For this table BnToSubBnNr is "SubBeWsSubBnNr" as passed by update(); it
                        ' is added ahead of the renamed position column.
                        AddColumn(dtTableName, BnToSubBnNr, "INTEGER")
                        AddColumn(dtTableName, "SubBeWsPoNr", GetDataTypeName(c.DataType.Name))
                    End If
                    If dtTableName = "SubBeWertsBriefe1" Then
                        ' Feld droppen, dafür neues erstellen mit dem Umbenannten Namen und eingeben des alten Büroknüppels
                        DropColumn(dtTableName, c.ColumnName)
                        ' The Briefe copies receive an empty BnToSubBnNr from update(), so their
                        ' names are fixed here: IvBeNr becomes SubIvBeNr, followed by
                        ' SubIvSubBnNr.
                        AddColumn(dtTableName, LeadingStringForRenameColumn + c.ColumnName, GetDataTypeName(c.DataType.Name))
                        AddColumn(dtTableName, "SubIvSubBnNr", "INTEGER")
                    End If
                    If dtTableName = "SubBeWertsBriefe2" Then
                        ' Feld droppen, dafür neues erstellen mit dem Umbenannten Namen und eingeben des alten Büroknüppels
                        DropColumn(dtTableName, c.ColumnName)
                        AddColumn(dtTableName, LeadingStringForRenameColumn + c.ColumnName, GetDataTypeName(c.DataType.Name))
                        AddColumn(dtTableName, "SubIv2SubBnNr", "INTEGER")
                    End If
                Else
                    ' A dropped column loses its stored width, which is why text columns below are
                    ' re-added with the width saved earlier.
                    DropColumn(dtTableName, c.ColumnName)
                    ' Da Columns droppen kein Größenverlust der Felder eintritt, muss die Size wieder zurückgesetzt werden
                    If c.DataType.Name = "String" Then
                        ' A string column re-added without a size would lose its declared width,
                        ' so the width saved from the source is appended. For example, a saved
                        ' width of 50 gives "TEXT(50)". The index moves forward only here, so
                        ' widths must come in the same order as the source's text columns.
                        ' A slot with no stored width is re-added as MEMO.
                        If fldSizeTextColumns(intCounter) > 0 Then
                            AddColumn(dtTableName, LeadingStringForRenameColumn + c.ColumnName, GetDataTypeName(c.DataType.Name) + "(" + CType(fldSizeTextColumns(intCounter), String) + ")")
                        Else
                            AddColumn(dtTableName, LeadingStringForRenameColumn + c.ColumnName, "MEMO")
                        End If
                        intCounter += 1
                    Else
                        ' Non-text columns need no width; for example, an Int32 column comes back
                        ' as INTEGER.
                        AddColumn(dtTableName, LeadingStringForRenameColumn + c.ColumnName, GetDataTypeName(c.DataType.Name))
                    End If

                End If
            Next
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Adds a composite key named PrimaerSchluessel over the comma-separated list, which must use
    ''' the renamed column names because it runs after the rebuild.
    ''' </summary>
    Private Sub SetPrimaryKeys(ByVal dtPrimaryKeys As String, ByVal dtTableName As String)
        Try
            DBMand.abfrageAusführen("ALTER TABLE " + dtTableName + " ADD CONSTRAINT PrimaerSchluessel PRIMARY KEY(" + dtPrimaryKeys + ")")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try
    End Sub

    Private Sub DropTable(ByVal dtTableName As String)
        Try
            DBMand.abfrageAusführen("DROP TABLE " + dtTableName)
        Catch ex As Exception
            ' A message containing "nicht vorhanden" means the table was absent, as on a first
            ' run. That case is passed over silently, while other errors go to Report.
            If InStr(ex.Message, "nicht vorhanden") > 0 Then
            Else
                If ErrorValid(ex.Message) Then
                    Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
                End If
            End If
        End Try
    End Sub

    Private Sub DropColumn(ByVal dtTableName As String, ByVal dtColumnName As String)
        Try
            ' The statement is built by concatenation, so names reach Jet exactly as given; a
            ' failure is recorded and the caller carries on with the next column.
            DBMand.abfrageAusführen("ALTER TABLE " + dtTableName + " DROP COLUMN " + dtColumnName)
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try
    End Sub

    Private Sub AddColumn(ByVal dtTableName As String, ByVal dtColumnName As String, ByVal dtType As String)
        Try
            ' The type is passed through unchanged, so values such as "TEXT(50)", "MEMO" or an
            ' empty string from GetDataTypeName reach Jet as they are.
            DBMand.abfrageAusführen("ALTER TABLE " + dtTableName + " ADD COLUMN " + dtColumnName + " " + dtType)
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Used for copies made with data; it renames in place so that the rows are kept. If either
    ''' name is empty, every column gets LeadingTextForRename in front (for example "Sub" and "BbNr"
    ''' give "SubBbNr"); otherwise only the given column gets the given name.
    ''' </summary>
    Private Sub RenameColumns(ByVal dtTableName As String, Optional ByVal dtColumnToRename As String = "", Optional ByVal dtColumnNewName As String = "", Optional ByVal LeadingTextForRename As String = "New")
        Dim dt As DataTable
        Try
            dt = DBMand.abfrageAusführen("SELECT * FROM " & dtTableName)
            If dtColumnNewName = String.Empty Or dtColumnToRename = String.Empty Then
                ' Wenn davor und Danach keine Namen mitgegeben wurden, muss jedes Feld umbenannt werden, dafür wird der mitgegebene Text davor gesetzt
                For Each c As DataColumn In dt.Columns
                    DoTheRename(dtTableName, c.ColumnName, LeadingTextForRename + c.ColumnName)
                Next
            Else
                ' Ansonsten wurde der Umzubennenende Namen mitgegeben, muss in Verbindung mit dem neuen Namen
                DoTheRename(dtTableName, dtColumnToRename, dtColumnNewName)
            End If
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Renames by setting Column.Name on an ADOX catalog over a second ADODB connection opened with
    ''' DBMand's connection string. There is no Try here, so a failure goes up to the Catch in
    ''' RenameColumns and ends the remaining renames for that table.
    ''' </summary>
    Private Sub DoTheRename(ByVal dtTableName As String, ByVal dtColumnToRename As String, ByVal dtColumnNewName As String)

        Dim oCatalog As New ADOX.Catalog
        Dim oConnection As New ADODB.Connection

        ' Connect to the database.
        oConnection.Open(DBMand.OLEconnection.ConnectionString)
        ' Rename the column.
        oCatalog.ActiveConnection = oConnection
        oCatalog.Tables(dtTableName).Columns(dtColumnToRename).Name = dtColumnNewName
        ' Closes only the ADODB connection opened above; the DBMand connection stays open.
        oCatalog.ActiveConnection.Close()
        ' Release resources.
        oCatalog.ActiveConnection = Nothing
    End Sub


End Class
''' <summary>
''' Adds a BIT restore flag to Vorschreibungen and to SubVorschreibungen, the copy built by
''' Update58, so this step relies on step 58 having created that table.
''' </summary>
Public Class Update59
    Inherits lanvoVan.Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        info = nf
    End Sub
    Public Sub New()

        MyBase.New()
        version = 59

    End Sub

    Public Overrides Sub update()

        version = 59

        ' init() must have run, because info supplies both paths.
        DBMand.pfad = info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = info.HvDbPfadAllg
        DBAllg.verbinden()

        Try
            DBMand.abfrageAusführen("ALTER TABLE Vorschreibungen ADD COLUMN VoPoRestore BIT")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try

        ' This has its own Try, so the Sub table's column is still attempted when the first ALTER
        ' fails.
        Try
            DBMand.abfrageAusführen("ALTER TABLE SubVorschreibungen ADD COLUMN SubVoPoRestore BIT")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try


        If Report = "" Then Report = vbNewLine + "Keine Fehler bei der Durchführung."
        Report = "Update 59" + Report
        DBMand.schließen()
        DBAllg.schließen()      '' kann entfallen, wenn mandanten-db einzige wählbare db und allg fest

    End Sub


End Class
''' <summary>
''' Creates the TextVorlagen table with one starting template.
''' </summary>
Public Class Update60
    Inherits lanvoVan.Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        info = nf
    End Sub
    Public Sub New()

        MyBase.New()
        version = 60

    End Sub

    Public Overrides Sub update()

        version = 60

        DBMand.pfad = info.HvDbPfadMand
        DBMand.verbinden()

        Try
            ' Both statements share one Try: if CREATE TABLE fails, for instance because the table
            ' already exists, the INSERT is skipped too, so a rerun adds no second row with ID 0.
            DBMand.abfrageAusführen("CREATE TABLE TextVorlagen(TxVorID INTEGER, TxVorName TEXT(50), TxVorBetreff TEXT(80), TxVorEmailText MEMO, TxVorKz INTEGER, PRIMARY KEY(TxVorID))")
            ' The body keeps <ANREDE> and <DATUM> as literal text joined by line breaks, and the
            ' INSERT wraps it in single quotes.
            Dim TxVorEmailText As String = "<ANREDE>" & vbNewLine & vbNewLine & "Hiermit erhalten Sie die Vorschreibung für das Monat <DATUM>" _
            & vbNewLine & vbNewLine & "Mit freundlichen Grüßen" & vbNewLine & "Ihre Hausverwaltung"
            ' Values in column order: ID 0, name, subject containing <DATUM>, body, and TxVorKz 1.
            DBMand.abfrageAusführen("INSERT INTO TextVorlagen VALUES(0, 'Test-Vorlage', 'Vorschreibung für <DATUM>', '" + TxVorEmailText + "', 1)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try

        If Report = "" Then Report = vbNewLine + "Keine Fehler bei der Durchführung."
        Report = "Update 60" + Report
        DBMand.schließen()

    End Sub


End Class
''' <summary>
''' Adds the INTEGER column UeSktoKz to Überweisungen and VorrÜberweisungen and sets it to 0 where
''' it is NULL.
''' </summary>
Public Class Update61
    Inherits lanvoVan.Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        info = nf
    End Sub
    Public Sub New()

        MyBase.New()
        version = 61

    End Sub

    Public Overrides Sub update()

        version = 61

        DBMand.pfad = info.HvDbPfadMand
        DBMand.verbinden()

        Try
            DBMand.abfrageAusführen("ALTER TABLE Überweisungen ADD COLUMN UeSktoKz INTEGER")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try
        ' A newly added column is NULL in every existing row, and this UPDATE sets those rows to
        ' 0. It has its own Try, so it still runs when the ALTER fails, and the IS NULL filter
        ' leaves values that are already set unchanged on a rerun.
        Try
            DBMand.abfrageAusführen("UPDATE Überweisungen SET UeSktoKz = 0 WHERE UeSktoKz IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try

        ' The same two steps for the second table, independent of how the first table fared.
        Try
            DBMand.abfrageAusführen("ALTER TABLE VorrÜberweisungen ADD COLUMN UeSktoKz INTEGER")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try
        Try
            DBMand.abfrageAusführen("UPDATE VorrÜberweisungen SET UeSktoKz = 0 WHERE UeSktoKz IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try

        If Report = "" Then Report = vbNewLine + "Keine Fehler bei der Durchführung."
        Report = "Update 61" + Report
        DBMand.schließen()

    End Sub


End Class
''' <summary>
''' Adds ObjBmdExport to ObjDaten and ObjSchlAutoNeuKalk to ObjSchlDaten, each followed by setting
''' NULL values to 0.
''' </summary>
Public Class Update62
    Inherits lanvoVan.Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        info = nf
    End Sub
    Public Sub New()

        MyBase.New()
        version = 62

    End Sub

    Public Overrides Sub update()

        version = 62

        DBMand.pfad = info.HvDbPfadMand
        DBMand.verbinden()

        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjBmdExport INTEGER")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try
        ' As in Update61, 0 replaces NULL for existing rows only, so values set earlier survive a
        ' rerun.
        Try
            DBMand.abfrageAusführen("UPDATE ObjDaten SET ObjBmdExport = 0 WHERE ObjBmdExport IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjSchlDaten ADD COLUMN ObjSchlAutoNeuKalk INTEGER")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try
        Try
            DBMand.abfrageAusführen("UPDATE ObjSchlDaten SET ObjSchlAutoNeuKalk = 0 WHERE ObjSchlAutoNeuKalk IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try

        If Report = "" Then Report = vbNewLine + "Keine Fehler bei der Durchführung."
        Report = "Update 62" + Report
        DBMand.schließen()

    End Sub


End Class
''' <summary>
''' Sets the tax rate column MwstSatz8 to 13.
''' </summary>
Public Class Update63
    Inherits lanvoVan.Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        info = nf
    End Sub
    Public Sub New()

        MyBase.New()
        version = 63

    End Sub

    Public Overrides Sub update()

        version = 63

        DBMand.pfad = info.HvDbPfadMand
        DBMand.verbinden()

        Try
            ' There is no WHERE clause, so every row of AllgMwstDaten gets 13 whatever it held
            ' before; running the step again gives the same result.
            DBMand.abfrageAusführen("UPDATE AllgMwstDaten SET MwstSatz8 = 13")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try

        If Report = "" Then Report = vbNewLine + "Keine Fehler bei der Durchführung."
        Report = "Update 63" + Report
        DBMand.schließen()

    End Sub


End Class
''' <summary>
''' Adds KontoEstgPflichtig to ObjKanzleiKontenstamm and fills NULLs with 0 in that column and in
''' KontoRechtsbereich.
''' </summary>
Public Class Update64
    Inherits lanvoVan.Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        info = nf
    End Sub
    Public Sub New()

        MyBase.New()
        version = 64

    End Sub

    Public Overrides Sub update()

        version = 64

        DBMand.pfad = info.HvDbPfadMand
        DBMand.verbinden()

        Try
            ' LONG is Jet's long integer type.
            DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoEstgPflichtig LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try
        Try
            DBMand.abfrageAusführen("UPDATE ObjKanzleiKontenstamm SET KontoEstgPflichtig = 0 WHERE KontoEstgPflichtig IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try
        ' KontoRechtsbereich is not added in this step; the statement works only if the column
        ' already exists, and any error goes to Report like the others.
        Try
            DBMand.abfrageAusführen("UPDATE ObjKanzleiKontenstamm SET KontoRechtsbereich = 0 WHERE KontoRechtsbereich IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += vbNewLine + "Fehler: " + ex.Message + vbNewLine + vbNewLine
            End If
        End Try

        If Report = "" Then Report = vbNewLine + "Keine Fehler bei der Durchführung."
        Report = "Update 64" + Report
        DBMand.schließen()

    End Sub


End Class
