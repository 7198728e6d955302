' Wraps one OleDb connection to either a Jet/Access file or a SQL Server database, chosen at
' construction from a registry value, and runs queries through one shared DataSet, DataAdapter and
' CommandBuilder. verbinden builds and opens the connection. abfrageAusführen, ChangeDbStructure
' and RequeryDaten each replace the shared dataset and adapter. update must therefore follow one
' of them, and it writes back the table they last filled under the name "Tabelle". For SQL Server,
' Access-style SQL text is rewritten by string replacement before it runs; for Access,
' ChangeDbStructure adds a locked-object condition to the query, and result tables can lose rows
' whose object number is locked.
Imports JetOleDb
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Threading
Imports GlobaleProperties

Public Class hvwDBConNET
    Implements IDisposable

    Const AltesDatenbankPasswort As String = ""
    Const AktuellesDatenbankPasswort As String = "DB_PASSWORD_PLACEHOLDER"
    Const int_vers As String = "#1#2#3#"
    ''' <summary>
    ''' verbinden assigns a new instance whenever the current one is not open, so a reference
    ''' obtained earlier through OLEconnection can go stale.
    ''' </summary>
    Dim WithEvents objConnection As New OleDbConnection
    ''' <summary>
    ''' Shared by the query methods: each query call replaces the adapter and dataset, and update
    ''' relies on these and the command builder all belonging to the same last query.
    ''' </summary>
    Private objDataAdapter As OleDbDataAdapter
    Private objDataSet As DataSet
    Private objDataView As DataView
    Private objCommandBuilder As OleDbCommandBuilder
    Private datenbankPfad As String
    ''' <summary>
    ''' Default Jet provider; the constructor overwrites it from the registry.
    ''' </summary>
    Private providerString As String = "Microsoft.Jet.OLEDB.4.0"
    ''' <summary>
    ''' Appended to the Jet/Access connection string only when not empty; the SQL Server branch
    ''' ignores both and uses Windows authentication.
    ''' </summary>
    Dim userName As String = ""
    Dim passw As String = ""
    Dim disposed As Boolean = False
    ''' <summary>
    ''' Registry access, used for DatabaseType in the constructor and for DatabaseSecurity in
    ''' verbinden.
    ''' </summary>
    Private RegReader As New RegReader.RegReader
    ''' <summary>
    ''' Holds the last query text as sent to the adapter, after any SQL Server rewriting;
    ''' RequeryDaten reruns it verbatim.
    ''' </summary>
    Public strQuery As String
    ''' <summary>
    ''' One-shot switch for AbfrageObjSperre, which clears it after skipping one query;
    ''' CreateTableOhneGesperrteObjekte only reads it, so it stays set there until the next
    ''' AbfrageObjSperre call.
    ''' </summary>
    Public isSHCheck As Boolean
    ''' <summary>
    ''' Set by verbinden to the file path taken from an unrecognized-format error when that file
    ''' exists; abfrageAusführen clears it before connecting and returns Nothing if it is filled
    ''' afterwards.
    ''' </summary>
    Public corruptDbFile As String = ""

    ''' <summary>
    ''' verbinden only distinguishes SQLNCLI10 from the rest, so every other value goes through the
    ''' Jet-style connection string.
    ''' </summary>
    Public Class providers
        Public Const Access = "Microsoft.Jet.OLEDB.4.0"
        Public Const Access97 = "Microsoft.Jet.OLEDB.3.6"
        Public Const mySQL = "MySQLProv"
        Public Const Oracle = "msdaora"
        Public Const MSSQL = "SQLNCLI10"
    End Class

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Only closes the connection, and only once; the disposing argument is not consulted and the
    ''' adapter, dataset and command builder are not disposed here.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposed Then Exit Sub
        schließen()
        disposed = True
    End Sub

    Public Property user() As String
        Get
            Return userName
        End Get
        Set(value As String)
            userName = value
        End Set
    End Property

    Public Property password() As String
        Get
            Return passw
        End Get
        Set(value As String)
            passw = value
        End Set
    End Property


    Public Property OLEconnection() As OleDbConnection
        Get
            Return objConnection
        End Get
        Set(value As OleDbConnection)
            objConnection = value
        End Set
    End Property

    Public Property provider() As String
        Get
            Return providerString
        End Get
        Set(provider As String)
            providerString = provider
        End Set
    End Property
    Public Property pfad() As String
        Get
            Return datenbankPfad
        End Get
        Set(DBpath As String)
            datenbankPfad = DBpath
        End Set
    End Property

    ''' <summary>
    ''' Returns False when the connection was already closed and True when this call closed it;
    ''' pfad, strQuery and the shared dataset are untouched.
    ''' </summary>
    Public Function schließen() As Boolean
        If objConnection.State = ConnectionState.Closed Then Return False
        objConnection.Close()
        Return True
    End Function

    ''' <summary>
    ''' Returns True if the connection ends up open. An already open connection is reused as is. Any
    ''' other non-closed state, such as Connecting or Broken, is announced, closed and rebuilt. A
    ''' closed connection is always rebuilt from the current provider, pfad, user and password, so
    ''' property changes take effect on the next call.
    ''' </summary>
    Public Function verbinden() As Boolean
        Try

#Disable Warning BC42016 ' Implizite Konvertierung von "Integer" in einen Enumerationstyp.
            If objConnection.State <> ConnectionState.Closed Then
#Enable Warning BC42016 ' Implizite Konvertierung von "Integer" in einen Enumerationstyp.
                If objConnection.State <> ConnectionState.Open Then
                    MsgBox("ACHTUNG: Der momentane Status Ihrer Verbindung zur DB ist: '" & objConnection.State.ToString & "'" & vbNewLine & vbNewLine & "Es wird nun versucht die Verbindung zu schließen und danach erneut zu öffnen...", vbExclamation, "Verbindung möglicherweise fehlerhaft")
                Else
                    Return True
                End If
            End If

#Disable Warning BC42016 ' Implizite Konvertierung von "Integer" in einen Enumerationstyp.
            If objConnection.State <> ConnectionState.Closed Then objConnection.Close()
#Enable Warning BC42016 ' Implizite Konvertierung von "Integer" in einen Enumerationstyp.

            objConnection = New OleDbConnection
            With objConnection
                If provider = "SQLNCLI10" Then
                    Dim SQLExpressPfad As String
                    Dim DbName As String
                    ' pfad is read as server and database joined by backslashes. The last segment
                    ' is the database and everything before it the server, e.g.
                    ' SRV\SQLEXPRESS\HvDb gives Server=SRV\SQLEXPRESS and Database=HvDb. A path
                    ' with no backslash yields an empty server in the non-debug branch.
                    Dim splittedPfad = pfad.Split("\"c)
                    ' Under a debugger the server part of pfad is ignored; the local SQLEXPRESS
                    ' instance and the MSOLEDBSQL provider are used with the same database name.
                    If Debugger.IsAttached Then

                        SQLExpressPfad = My.Computer.Name & "\SQLEXPRESS"
                        DbName = splittedPfad(splittedPfad.Length - 1)

                        .ConnectionString = "Provider=MSOLEDBSQL" & _
                    ";Server=" & SQLExpressPfad & _
                    ";Database=" & DbName & _
                    ";Trusted_Connection=yes;"
                    Else
                        SQLExpressPfad = String.Join("\", splittedPfad, 0, splittedPfad.Length - 1)
                        DbName = splittedPfad(splittedPfad.Length - 1)
                        .ConnectionString = "Provider=" & provider & _
        ";Server=" & SQLExpressPfad & _
        ";Database=" & DbName & _
        ";Trusted_Connection=yes;"


                    End If


                Else
                    ' A DatabaseSecurity value of 1 marks the database password step as done.
                    ' Until it is set, the step is attempted on every connect.
                    Dim dbSecurity As String = RegReader.RegRead("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\DatabaseSecurity")
                    If dbSecurity <> "1" Then
                        Try
                            ' Opened with Share Deny Read and Write because Jet only changes a
                            ' database password when it holds the file exclusively. If another
                            ' user has the file open, the open fails, the exception is swallowed
                            ' and the step is tried again on the next connect.
                            Dim secureConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                              "Data Source=" & pfad & _
                                              IIf(True, "", ";JET OLEDB:Database Password=") & ";Mode=Share Deny Read|Share Deny Write;")

                            Dim secureCommand As New OleDbCommand("ALTER DATABASE PASSWORD [DB_PASSWORD_PLACEHOLDER] " & IIf(True, "null", "[]"), secureConnection)

                            secureConnection.Open()
                            secureCommand.ExecuteNonQuery()
                            secureConnection.Close()
                            RegReader.RegWrite("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\DatabaseSecurity", 1, "REG_SZ")
                        Catch ex As Exception
                            ' This provider message, an invalid-password error, also sets the flag
                            ' although no change was made; every other failure leaves the flag
                            ' unset.
                            If ex.Message.Contains("Kein zulässiges Kennwort") Then
                                RegReader.RegWrite("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\DatabaseSecurity", 1, "REG_SZ")
                            End If
                        End Try
                    End If
                    ' Jet connection string with the database password; user id and password are
                    ' added only when set, and the password only together with a user.
                    .ConnectionString = "Provider=" & providerString & ";" & _
                                "Data Source=" & pfad & _
                                IIf(True, ";JET OLEDB:Database Password=" & AktuellesDatenbankPasswort, "")

                    If userName <> "" Then
                        .ConnectionString &= ";User Id=" & userName & ""
                        If passw <> "" Then
                            .ConnectionString &= ";Password=" & passw
                        End If
                    End If
                End If

                .Open()
            End With
            Return True
        Catch ex As Exception
            ' Detects the provider's German unrecognized-database-format error and pulls the file
            ' path out of it by removing the prefix and the quotes and dropping the last
            ' character. For example, Nicht erkennbares Datenbankformat 'D:\db.mdb'. gives
            ' D:\db.mdb. No message box is shown in this case, even when the path does not exist.
            If ex.Message.IndexOf("Nicht erkennbares Datenbankformat") >= 0 Then
                Dim corruptFileName As String
                corruptFileName = ex.Message.Replace("Nicht erkennbares Datenbankformat ", "")
                corruptFileName = corruptFileName.Replace("'", "")
                corruptFileName = corruptFileName.Substring(0, corruptFileName.Length - 1)


                If File.Exists(corruptFileName) Then
                    corruptDbFile = corruptFileName
                End If
                Return False
            End If
            ' All other errors are shown to the user and reported as False; callers that ignore
            ' the return value continue with a closed connection.
            MsgBox("Fehler bei der Datenbankverbindung!" & vbNewLine &
                   "Beschreibung: " & ex.Message,
                   MsgBoxStyle.Critical, "Fehler")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates an empty database file at pfad through the ADOX COM catalog, called by late binding
    ''' with the same provider and path; any COM error jumps to the message box and gives False.
    ''' </summary>
    Public Function datenBankErstellen() As Boolean
        On Error GoTo fail
        Dim conString As String = "Provider=" & providerString & ";Data Source=" & datenbankPfad
        Dim cat As Object = CreateObject("ADOX.Catalog")
        Dim catType As Type = cat.GetType()
        catType.InvokeMember("Create", System.Reflection.BindingFlags.InvokeMethod, Nothing, cat, New Object() {conString})
        catType = Nothing
        Return True

fail:
        MsgBox("Fehler beim Erstellen der Datenbank " & datenbankPfad & "!" & vbNewLine &
               "Fehlernummer: " & Err.Number & vbNewLine &
               "Beschreibung: " & Err.Description,
               MsgBoxStyle.Critical, "Fehler")
        Return False
    End Function


    ''' <summary>
    ''' Runs a query and returns its first result table, or Nothing when the file is unreadable, the
    ''' table is not found, or no table was filled. It replaces the shared dataset, adapter, command
    ''' builder and strQuery, which is what update later writes back.
    ''' </summary>
    Public Function abfrageAusführen(ByVal abfrage As String) As DataTable
        Dim originalQuery As String = abfrage
        corruptDbFile = ""
        ' The return value is ignored. Only the corruptDbFile marker stops execution here; other
        ' connection failures surface from Fill below.
        verbinden()
        If corruptDbFile.Length > 0 Then Return Nothing
        Debug.Print(objConnection.State.ToString)

        ' Access SQL is turned into T-SQL by plain case-sensitive text replacement. Only the
        ' listed spellings are converted, and matches inside names or string literals are
        ' rewritten too. Order matters: TEXT( becomes varchar( before MEMO becomes TEXT, so a
        ' converted MEMO is not turned into varchar again.
        If provider = "SQLNCLI10" Then
            abfrage = abfrage.Replace("AUTOINCREMENT", "IDENTITY(1,1)")
            abfrage = abfrage.Replace("autoincrement", "IDENTITY(1,1)")
            abfrage = abfrage.Replace("datevalue", "")
            abfrage = abfrage.Replace("DateValue", "")
            abfrage = abfrage.Replace("DATEVALUE", "")
            abfrage = abfrage.Replace("Datevalue", "")
            abfrage = abfrage.Replace("LONG", "INT")
            abfrage = abfrage.Replace(" long", " INT")
            abfrage = abfrage.Replace(" Long", " INT")
            abfrage = abfrage.Replace("CURRENCY", "DECIMAL(38,2)")
            abfrage = abfrage.Replace("currency", "DECIMAL(38,2)")
            abfrage = abfrage.Replace("Currency", "DECIMAL(38,2)")
            abfrage = abfrage.Replace("DOUBLE", "DECIMAL(38,5)")
            abfrage = abfrage.Replace("double", "DECIMAL(38,5)")
            abfrage = abfrage.Replace("Double", "DECIMAL(38,5)")
            abfrage = abfrage.Replace("COLUMN", "")
            abfrage = abfrage.Replace("TEXT(", "varchar(")
            abfrage = abfrage.Replace("text(", "varchar(")
            abfrage = abfrage.Replace("Text(", "varchar(")
            abfrage = abfrage.Replace("TEXT (", "varchar(")
            abfrage = abfrage.Replace("text (", "varchar(")
            abfrage = abfrage.Replace("Text (", "varchar(")
            abfrage = abfrage.Replace("MEMO", "TEXT")
            abfrage = abfrage.Replace("memo", "TEXT")
            abfrage = abfrage.Replace("Memo", "TEXT")
            abfrage = abfrage.Replace("Int(", "CONVERT(INT, ")
            abfrage = abfrage.Replace("INT(", "CONVERT(INT, ")
            abfrage = abfrage.Replace("int(", "CONVERT(INT, ")
            abfrage = abfrage.Replace("instr(1,", "charindex(")
            abfrage = abfrage.Replace("InStr(1,", "charindex(")
            abfrage = abfrage.Replace("Instr(1,", "charindex(")
            abfrage = abfrage.Replace("INSTR(1,", "charindex(")
            abfrage = abfrage.Replace("datepart('yyyy'", "datepart(yyyy")
            abfrage = abfrage.Replace("Datepart('yyyy'", "datepart(yyyy")
            abfrage = abfrage.Replace("DATEPART('yyyy'", "datepart(yyyy")
            abfrage = abfrage.Replace("DatePart('yyyy'", "datepart(yyyy")
            abfrage = abfrage.Replace("datepart('m'", "datepart(m")
            abfrage = abfrage.Replace("Datepart('m'", "datepart(m")
            abfrage = abfrage.Replace("DATEPART('m'", "datepart(m")
            abfrage = abfrage.Replace("DatePart('m'", "datepart(m")
            abfrage = abfrage.Replace("datepart('mm'", "datepart(m")
            abfrage = abfrage.Replace("Datepart('mm'", "datepart(m")
            abfrage = abfrage.Replace("DATEPART('mm'", "datepart(m")
            abfrage = abfrage.Replace("DatePart('mm'", "datepart(m")
            abfrage = abfrage.Replace("delete * from", "DELETE FROM")
            abfrage = abfrage.Replace("DELETE * FROM", "DELETE FROM")
            abfrage = abfrage.Replace("mid(", "SUBSTRING(")
            abfrage = abfrage.Replace("Mid(", "SUBSTRING(")
            abfrage = abfrage.Replace("MID(", "SUBSTRING(")
            ' Both checks use IndexOf > 0, so a match at the very first character is left alone;
            ' date literals between # signs go through DateTimeChanger.
            If abfrage.IndexOf("00:00:00") > 0 Then abfrage = abfrage.Replace("00:00:00", "30.12.1899")
            If abfrage.IndexOf("#") > 0 Then abfrage = DateTimeChanger(abfrage)

        Else 'access
        End If
        ' Fill opens and closes the connection itself only if it is closed; here it is normally
        ' already open from verbinden and stays open afterwards.
        objDataSet = New DataSet
        objDataAdapter = New OleDbDataAdapter(abfrage, objConnection)
        strQuery = abfrage

        Try
            objDataAdapter.Fill(objDataSet, "Tabelle")
        Catch ex As Exception
            ' Frame 1 is the direct caller. Calls from lanvoVan.dll get the exception
            ' rethrown unchanged, so that module sees the failure; other callers get the handling
            ' below.
            Dim callStack As New StackTrace()
            Dim callerFrame As StackFrame
            callerFrame = callStack.GetFrame(1)
            Dim sfFrame As MethodBase = callerFrame.GetMethod()
            Dim callingModule As String = sfFrame.Module.Name

            If callingModule = "lanvoVan.dll" Then
                Throw
            End If

            ' Only a rewritten SQL Server query is retried. The failure is mailed with both
            ' versions and the untranslated text is run once more. That retry is outside any Try,
            ' so if it fails too, the exception reaches the caller.
            If originalQuery <> abfrage Then
                GlobaleProperties.MailErrors.DirectErrorMail(ex, ConnectionStringOhnePasswort(), abfrage & vbNewLine & vbNewLine & originalQuery)
                Thread.Sleep(500)
                objDataSet = New DataSet
                objDataAdapter = New OleDbDataAdapter(originalQuery, objConnection)
                objDataAdapter.Fill(objDataSet, "Tabelle")
            End If
            ' Syntax errors are shown but do not stop the method, so the caller may still get an
            ' empty result; a missing table or query returns Nothing.
            If ex.Message.ToString.IndexOf("Syntaxfehler") >= 0 Then
                MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Fehler")
            End If

            If ex.Message.ToString.IndexOf("findet die Eingangstabelle oder Abfrage") >= 0 Then
                Return Nothing
            End If
        End Try

        ' The builder derives update, insert and delete commands from the adapter's SELECT when
        ' update runs. Square-bracket quoting suits both Jet and SQL Server identifiers.
        ' OverwriteChanges makes those commands match rows by key only, so changes made by others
        ' in the meantime are overwritten.
        objCommandBuilder = New OleDbCommandBuilder(objDataAdapter)
        objCommandBuilder.ConflictOption = ConflictOption.OverwriteChanges
        objCommandBuilder.QuotePrefix = "["
        objCommandBuilder.QuoteSuffix = "]"
        ' Mails a suspicious result: a plain SELECT, not SELECT INTO, that filled no table, or a
        ' null first table. The mail includes a fresh server connection check. The method still
        ' goes on and returns Nothing in the first case.
        If (objDataSet.Tables.Count = 0 AndAlso abfrage.ToUpper.StartsWith("SELECT") = True AndAlso abfrage.ToUpper.Contains(" INTO ") = False) OrElse
            (objDataSet.Tables.Count > 0 AndAlso IsNothing(objDataSet.Tables.Item(0))) Then
            Dim servStatus As String = "Status Verbindung zur Netzwerk-DB: OK"
            If Not IsServerConnected() Then servStatus = "Eine Verbindung zur Netzwerk-DB konnte NICHT hergestellt werden"
            GlobaleProperties.MailErrors.DirectErrorMail(New Exception("zurückzugebender DataTable ist NOTHING und könnte Fehlerverursachen"), ConnectionStringOhnePasswort(), abfrage & vbNewLine & vbNewLine & originalQuery & vbNewLine & vbNewLine & servStatus)
        End If

        ' Row filtering by locked objects only runs when both the table-to-field map and the
        ' locked-number list are filled; otherwise the adapter's table is returned directly.
        If objDataSet.Tables.Count > 0 Then
            If GlobaleProperties.HvwProperties.hvwProperties.TabelleFeldname IsNot Nothing AndAlso GlobaleProperties.HvwProperties.hvwProperties.TabelleFeldname.Count <> 0 AndAlso GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Count <> 0 Then
                Return CreateTableOhneGesperrteObjekte(abfrage, objDataSet.Tables(0))
            Else
                Return objDataSet.Tables(0)
            End If
        Else

        End If

    End Function

    ''' <summary>
    ''' Masks the value after every Password= key, case-insensitively, up to the next semicolon. The
    ''' pattern also matches the end of JET OLEDB:Database Password=, so ...;JET OLEDB:Database
    ''' Password=x;User Id=u;Password=y becomes ...;JET OLEDB:Database Password=***;User
    ''' Id=u;Password=***.
    ''' </summary>
    Private Function ConnectionStringOhnePasswort() As String
        Return Regex.Replace(objConnection.ConnectionString, "(Password\s*=)[^;]*", "$1***", RegexOptions.IgnoreCase)
    End Function


    ''' <summary>
    ''' Tests reachability with a separate connection built from the current connection string and
    ''' disposed by Using. Only an OleDbException means False; other exceptions reach the caller.
    ''' </summary>
    Public Function IsServerConnected() As Boolean
        Using con As OleDbConnection = New OleDbConnection(objConnection.ConnectionString)
            Try
                con.Open()
                Return True
            Catch ex As OleDbException
                Return False
            End Try
        End Using
    End Function


    ''' <summary>
    ''' Writes the changes in the shared dataset's Tabelle back through commands generated from the
    ''' last query, so one of the query methods must have run first. Any error, for example a query
    ''' without a key column, is thrown to the caller; when it returns, it returns True.
    ''' </summary>
    Public Function update() As Boolean
        verbinden()
        With objDataAdapter
            .UpdateCommand = objCommandBuilder.GetUpdateCommand()
            .InsertCommand = objCommandBuilder.GetInsertCommand()
            .DeleteCommand = objCommandBuilder.GetDeleteCommand()
            .Update(objDataSet, "Tabelle")
        End With
        Return True
    End Function

    ''' <summary>
    ''' Same write-back as update, but every exception, including a missing prior query, becomes
    ''' False.
    ''' </summary>
    Public Function updateFromAllgError() As Boolean
        Try
            verbinden()
            With objDataAdapter
                .UpdateCommand = objCommandBuilder.GetUpdateCommand()
                .InsertCommand = objCommandBuilder.GetInsertCommand()
                .DeleteCommand = objCommandBuilder.GetDeleteCommand()
                .Update(objDataSet, "Tabelle")

            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function updateAndReturnAnzZeilen(ByVal abfrage As String) As Integer
        Return 0
        'Zwar gibts  .ExecuteReader, aber diese Betriff nur die Select Abfrage



    End Function

    ''' <summary>
    ''' Runs a statement through the adapter and returns the row count Fill reports, which is 0 for
    ''' statements that return no rows, or -1 on any error. Access queries get the locked-object
    ''' condition from AbfrageObjSperre; SQL Server queries get the same rewriting as
    ''' abfrageAusführen. The shared dataset, adapter and command builder are left set up for
    ''' update.
    ''' </summary>
    Public Function ChangeDbStructure(ByVal abfrage As String) As Integer    'deprecated (wegen Timeout) alternative: Updates

        verbinden()

        If provider = "SQLNCLI10" Then
            abfrage = abfrage.Replace("AUTOINCREMENT", "IDENTITY(1,1)")
            abfrage = abfrage.Replace("autoincrement", "IDENTITY(1,1)")
            abfrage = abfrage.Replace("datevalue", "")
            abfrage = abfrage.Replace("DateValue", "")
            abfrage = abfrage.Replace("DATEVALUE", "")
            abfrage = abfrage.Replace("Datevalue", "")
            abfrage = abfrage.Replace("LONG", "INT")
            abfrage = abfrage.Replace(" long", " INT")
            abfrage = abfrage.Replace(" Long", " INT")
            abfrage = abfrage.Replace("CURRENCY", "DECIMAL(38,2)")
            abfrage = abfrage.Replace("currency", "DECIMAL(38,2)")
            abfrage = abfrage.Replace("Currency", "DECIMAL(38,2)")
            abfrage = abfrage.Replace("DOUBLE", "DECIMAL(38,5)")
            abfrage = abfrage.Replace("double", "DECIMAL(38,5)")
            abfrage = abfrage.Replace("Double", "DECIMAL(38,5)")
            abfrage = abfrage.Replace("COLUMN", "")
            abfrage = abfrage.Replace("TEXT(", "varchar(")
            abfrage = abfrage.Replace("text(", "varchar(")
            abfrage = abfrage.Replace("Text(", "varchar(")
            abfrage = abfrage.Replace("TEXT (", "varchar(")
            abfrage = abfrage.Replace("text (", "varchar(")
            abfrage = abfrage.Replace("Text (", "varchar(")
            abfrage = abfrage.Replace("MEMO", "TEXT")
            abfrage = abfrage.Replace("memo", "TEXT")
            abfrage = abfrage.Replace("Memo", "TEXT")
            abfrage = abfrage.Replace("Int(", "CONVERT(INT, ")
            abfrage = abfrage.Replace("INT(", "CONVERT(INT, ")
            abfrage = abfrage.Replace("int(", "CONVERT(INT, ")
            abfrage = abfrage.Replace("instr(1,", "charindex(")
            abfrage = abfrage.Replace("InStr(1,", "charindex(")
            abfrage = abfrage.Replace("Instr(1,", "charindex(")
            abfrage = abfrage.Replace("INSTR(1,", "charindex(")
            abfrage = abfrage.Replace("datepart('yyyy'", "datepart(yyyy")
            abfrage = abfrage.Replace("Datepart('yyyy'", "datepart(yyyy")
            abfrage = abfrage.Replace("DATEPART('yyyy'", "datepart(yyyy")
            abfrage = abfrage.Replace("DatePart('yyyy'", "datepart(yyyy")
            abfrage = abfrage.Replace("datepart('m'", "datepart(m")
            abfrage = abfrage.Replace("Datepart('m'", "datepart(m")
            abfrage = abfrage.Replace("DATEPART('m'", "datepart(m")
            abfrage = abfrage.Replace("DatePart('m'", "datepart(m")
            abfrage = abfrage.Replace("datepart('mm'", "datepart(m")
            abfrage = abfrage.Replace("Datepart('mm'", "datepart(m")
            abfrage = abfrage.Replace("DATEPART('mm'", "datepart(m")
            abfrage = abfrage.Replace("DatePart('mm'", "datepart(m")
            abfrage = abfrage.Replace("delete * from", "DELETE FROM")
            abfrage = abfrage.Replace("DELETE * FROM", "DELETE FROM")
            abfrage = abfrage.Replace("mid(", "SUBSTRING(")
            abfrage = abfrage.Replace("Mid(", "SUBSTRING(")
            abfrage = abfrage.Replace("MID(", "SUBSTRING(")
            If abfrage.IndexOf("00:00:00") > 0 Then abfrage = abfrage.Replace("00:00:00", "30.12.1899")
            If abfrage.IndexOf("#") > 0 Then abfrage = DateTimeChanger(abfrage)
        Else 'access
            abfrage = AbfrageObjSperre(abfrage)
        End If
        objDataSet = New DataSet
        objDataAdapter = New OleDbDataAdapter(abfrage, objConnection)
        strQuery = abfrage

        Dim iAnzZeilen As Integer = -1
        Try
            iAnzZeilen = objDataAdapter.Fill(objDataSet, "Tabelle")

        Catch ex As Exception
            Return -1
        End Try

        objCommandBuilder = New OleDbCommandBuilder(objDataAdapter)
        objCommandBuilder.ConflictOption = ConflictOption.OverwriteChanges
        objCommandBuilder.QuotePrefix = "["
        objCommandBuilder.QuoteSuffix = "]"

        Return iAnzZeilen
    End Function

    ''' <summary>
    ''' Rewrites each #a/b/c# literal as 'b.a.c' when that dotted text parses as a date, e.g.
    ''' #x/y/z# becomes 'y.x.z'. Literals without a slash, or that do not parse, stay as they are.
    ''' Any exception returns the query unchanged.
    ''' </summary>
    Private Function DateTimeChanger(abfrage As String) As String
        Dim i As Integer = 0
        Dim abfr As String = abfrage
        Dim sichereAbfrage As String = abfrage
        'suche nach Raute
        Try


            ' abfr is the rest of the query still to scan, and i is a position inside abfr, not
            ' inside abfrage; the loop bound compares it against the full query length.
            While i < abfrage.Length
                If abfr.IndexOf("#") < 0 Then Exit While
                abfr = abfr.Substring(i)
                i = abfr.IndexOf("#")
                Dim mdlDatum As String = abfr.Substring(abfr.IndexOf("#") + 1)
                ' With no closing #, Substring throws and the scan ends, keeping the replacements
                ' made so far.
                Try
                    mdlDatum = mdlDatum.Substring(0, mdlDatum.IndexOf("#"))
                    ' i now indexes the character after the closing #; e.g. # at 5 and text of
                    ' length 8 gives 15, so the next Substring starts right after the literal.
                    i = i + mdlDatum.Length + 2
                Catch ex As Exception
                    Exit While
                End Try
                Dim tag As String = ""
                Dim monat As String = ""
                Dim jahr As String = ""
                If mdlDatum.IndexOf("/") < 0 Then
                    ' Stepping back one character lets the closing # be read as the opening # of
                    ' the next pair, so a non-date pair such as #abc# does not hide a following
                    ' date literal.
                    i = i - 1
                    Continue While
                End If

                tag = mdlDatum.Substring(0, mdlDatum.IndexOf("/"))
                monat = mdlDatum.Substring(mdlDatum.IndexOf("/") + 1)
                jahr = monat.Substring(monat.IndexOf("/") + 1)
                ' With only one slash, monat has none left, Substring(0, -1) throws, and the outer
                ' catch then returns the original query with no replacements at all.
                monat = monat.Substring(0, monat.IndexOf("/"))

                If IsDate(monat & "." & tag & "." & jahr) Then
                    ' Replace swaps every occurrence of the same literal in the whole query, not
                    ' just the one found here.
                    abfrage = abfrage.Replace("#" & mdlDatum & "#", "'" & monat & "." & tag & "." & jahr & "'")
                Else
                    i = i - 1
                    Continue While
                End If
            End While
            Return abfrage
        Catch ex As Exception
            Return sichereAbfrage
        End Try
    End Function

    ''' <summary>
    ''' Executes a non-query statement on the shared connection and returns the affected row count.
    ''' An empty query gives -1. Any exception, including a Nothing query, gives 0, the Integer
    ''' default, because the catch returns no value.
    ''' </summary>
    Public Function ReturnAffectedRows(ByVal abfrage As String, Optional callFromDirektbuchen As Boolean = False, Optional userNr As Integer = -1, Optional silentMode As Boolean = False) As Integer

        Try
            If abfrage.Length = 0 Then Return -1
            verbinden()

            Dim command As New OleDbCommand(abfrage, objConnection)
            Dim rowsAffected As Integer = command.ExecuteNonQuery()
            ' Only under a debugger or for user number 0: a Direktbuchen call that affected no
            ' rows is retried once after reopening the connection and waiting half a second. A
            ' still-empty result is then shown as a failed deletion unless silentMode is set.
            If (Debugger.IsAttached Or userNr = 0) Then
                If callFromDirektbuchen And rowsAffected <= 0 Then
                    Try
                        objConnection.Close()
                        Thread.Sleep(500)
                        objConnection.Open()
                        command = New OleDbCommand(abfrage, objConnection)
                        rowsAffected = command.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "Exception!")
                    End Try
                    If rowsAffected <= 0 And Not silentMode Then MsgBox("ACHTUNG: FEHLER beim Löschen einer Buchung! " & vbNewLine & vbNewLine & "Folgende Abfrage hat nichts gelöscht: " & vbNewLine & vbNewLine & abfrage, vbCritical, "FEHLER")
                End If
            End If
            Return rowsAffected
        Catch ex As Exception
            If (Debugger.IsAttached Or userNr = 0) And Not silentMode Then MsgBox(ex.Message, MsgBoxStyle.Critical, "Exception!")
        End Try

    End Function


    ''' <summary>
    ''' Picks the provider from the registry value DatabaseType: exactly "1" selects SQL Server
    ''' (SQLNCLI10), and anything else keeps Jet.
    ''' </summary>
    Sub New()
        Dim dbType As String = RegReader.RegRead("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\DatabaseType")
        If dbType <> "1" Then
            providerString = "Microsoft.Jet.OLEDB.4.0"
        Else
            providerString = "SQLNCLI10"
        End If

    End Sub


    ''' <summary>
    ''' Reruns strQuery, the last query as sent, without rewriting it again, and returns the first
    ''' table as abfrageAusführen does; an empty or blank strQuery returns Nothing.
    ''' </summary>
    Public Function RequeryDaten() As DataTable
        If Trim(strQuery).Length = 0 Then Return Nothing

        ' A successful connect is closed again right away, so Fill below opens and closes the
        ' connection for this read only.
        If verbinden() Then
            Dim pfadHelp = pfad
            Dim strQueryHelp = strQuery
            schließen()
            pfad = pfadHelp
            strQuery = strQueryHelp
        End If


        Dim originQuery = strQuery
        Dim workQuery = strQuery
        objDataSet = New DataSet
        objDataAdapter = New OleDbDataAdapter(workQuery, objConnection)
        Try
            objDataAdapter.Fill(objDataSet, "Tabelle")
        Catch ex As Exception

            If originQuery <> workQuery Then
                GlobaleProperties.MailErrors.DirectErrorMail(ex, ConnectionStringOhnePasswort(), workQuery & vbNewLine & vbNewLine & originQuery)
                Thread.Sleep(500)
                objDataSet = New DataSet
                objDataAdapter = New OleDbDataAdapter(originQuery, objConnection)
                objDataAdapter.Fill(objDataSet, "Tabelle")
            End If
            If ex.Message.ToString.IndexOf("Syntaxfehler") >= 0 Then
                MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Fehler")
            End If

            If ex.Message.ToString.IndexOf("findet die Eingangstabelle oder Abfrage") >= 0 Then
                Return Nothing
            End If
        End Try
        ' Set up as in abfrageAusführen so that update can write this table back.
        objCommandBuilder = New OleDbCommandBuilder(objDataAdapter)
        objCommandBuilder.ConflictOption = ConflictOption.OverwriteChanges
        objCommandBuilder.QuotePrefix = "["
        objCommandBuilder.QuoteSuffix = "]"

        If objDataSet.Tables.Count > 0 Then
            If GlobaleProperties.HvwProperties.hvwProperties.TabelleFeldname IsNot Nothing AndAlso GlobaleProperties.HvwProperties.hvwProperties.TabelleFeldname.Count <> 0 AndAlso GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Count <> 0 Then
                Return CreateTableOhneGesperrteObjekte(workQuery, objDataSet.Tables(0))
            Else
                Return objDataSet.Tables(0)
            End If
        Else

        End If

    End Function

    ''' <summary>
    ''' Removes rows whose object number is in the locked list and returns the same DataTable
    ''' instance. dtBackup refers to that same table, so each early return hands back the table
    ''' unfiltered. The method does nothing when the lock is disabled, for CREATE TABLE statements,
    ''' and while isSHCheck is set.
    ''' </summary>
    Private Function CreateTableOhneGesperrteObjekte(abfrage As String, dt As DataTable) As DataTable
        Dim dtBackup = dt
        If GlobaleProperties.HvwProperties.hvwProperties.DisableObjektSperre Then Return dtBackup
        If GlobaleProperties.HvwProperties.hvwProperties.TabelleFeldname Is Nothing Then Return dtBackup
        If GlobaleProperties.HvwProperties.hvwProperties.TabelleFeldname.Count = 0 Then Return dtBackup
        If abfrage.ToUpper.IndexOf("CREATE TABLE") >= 0 Then Return dtBackup
        Try
            If isSHCheck Then Return dtBackup
            Dim field As String = ""
            ' The first key whose name appears in the query as a separate word (between spaces, at
            ' the end, after "(" or before ")") decides the field, compared in upper case. A
            ' companion key "Sub"+name is used instead when the query also mentions SUB+name.
            ' Entry (0) of the mapped value is the column to check.
            For Each tab As String In GlobaleProperties.HvwProperties.hvwProperties.TabelleFeldname.Keys
                If abfrage.ToUpper.Contains(" " & tab.ToUpper & " ") Or abfrage.ToUpper.EndsWith(" " & tab.ToUpper) Or abfrage.ToUpper.Contains("(" & tab.ToUpper) Or abfrage.ToUpper.Contains(" " & tab.ToUpper & ")") Then
                    If Not GlobaleProperties.HvwProperties.hvwProperties.TabelleFeldname.ContainsKey("Sub" & tab) Then
                        field = GlobaleProperties.HvwProperties.hvwProperties.TabelleFeldname(tab)(0)
                    Else
                        If abfrage.ToUpper.Contains("SUB" & tab.ToUpper) Then
                            field = GlobaleProperties.HvwProperties.hvwProperties.TabelleFeldname("Sub" & tab)(0)
                        Else
                            field = GlobaleProperties.HvwProperties.hvwProperties.TabelleFeldname(tab)(0)
                        End If

                    End If
                    Exit For
                End If
            Next
            If field.Length = 0 Then Return dtBackup

            ' Rows with a null, non-numeric or out-of-range value, or a column missing from the
            ' table, are kept. CInt rounds half to even, so 2.5 is looked up as 2.
            For Each dr As DataRow In dt.Rows
                Try
                    If dr.IsNull(field) Then Continue For
                    If Not IsNumeric(dr(field)) Then Continue For
                    If Not GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(CInt(dr(field))) Then Continue For
                Catch
                    Continue For
                End Try

                dr.Delete()
            Next

            ' AcceptChanges removes the deleted rows for good, so a later update sends no DELETE
            ' for them and the database rows stay.
            dt.AcceptChanges()
            Return dt
        Catch ex As Exception
            Return dtBackup
        End Try
    End Function

    ''' <summary>
    ''' Adds the stored condition for the first locked table named in an Access query, so locked
    ''' rows are not read. The query comes back unchanged when isSHCheck is set (this call clears
    ''' it), when it has more than one SELECT, when no locks are defined or the lock is disabled,
    ''' and for CREATE TABLE, ALTER, DROP and INSERT without SELECT. Any exception returns the
    ''' original text.
    ''' </summary>
    Private Function AbfrageObjSperre(abfrage As String) As String
        Dim abfrageBackup = abfrage
        If abfrage Is Nothing Then Return abfrage
        Try
            If isSHCheck Then isSHCheck = False : Return abfrage
            Dim select1 = "select"
            ' Counts whole words after splitting on spaces and punctuation; e.g. SELECT a FROM
            ' (SELECT b FROM t) gives two, and such a query is left alone.
            Dim arr = abfrage.ToLower.Split({" "c, ","c, "."c, ";"c, ":"c, "("c, ")"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim selectCount = From wort As String In arr Where wort.ToLowerInvariant = select1.ToLowerInvariant Select wort
            If selectCount.Count() > 1 Then Return abfrage

            If GlobaleProperties.HvwProperties.hvwProperties.LockedObjekte Is Nothing Then Return abfrage
            If GlobaleProperties.HvwProperties.hvwProperties.LockedObjekte.Count = 0 Then Return abfrage

            If abfrage.ToUpper.IndexOf("CREATE TABLE") >= 0 Then Return abfrage
            If abfrage.TrimStart.ToUpper.StartsWith("ALTER") OrElse abfrage.TrimStart.ToUpper.StartsWith("DROP") OrElse (abfrage.TrimStart.ToUpper.StartsWith("INSERT") AndAlso selectCount.Count() = 0) Then Return abfrage

            If GlobaleProperties.HvwProperties.hvwProperties.DisableObjektSperre Then Return abfrage

            Dim feld = ""

            For Each feldname In GlobaleProperties.HvwProperties.hvwProperties.LockedObjekte.Keys
                ' A table only matches between two spaces, so a name at the very end or next to a
                ' bracket or comma is not filtered; the value stored for the key is the SQL
                ' condition itself.
                If abfrage.ToUpper.Contains(" " & feldname.ToUpper & " ") Then
                    If Not GlobaleProperties.HvwProperties.hvwProperties.LockedObjekte.ContainsKey("Sub" & feldname) Then
                        feld = GlobaleProperties.HvwProperties.hvwProperties.LockedObjekte(feldname)
                    Else
                        If abfrage.ToUpper.Contains("SUB" & feldname.ToUpper) Then
                            feld = GlobaleProperties.HvwProperties.hvwProperties.LockedObjekte("Sub" & feldname)
                        Else
                            feld = GlobaleProperties.HvwProperties.hvwProperties.LockedObjekte(feldname)
                        End If

                    End If
                    Exit For
                End If
            Next
            If feld.Length = 0 Then Return abfrage

            ' An existing WHERE, found after position 0, gets the condition appended with AND;
            ' otherwise a new WHERE is started.
            If abfrage.ToUpper.IndexOf(" WHERE") > 0 Then
                feld = " AND " & feld
            Else
                feld = " WHERE " & feld
            End If

            ' The condition goes before GROUP BY, else before ORDER BY, else at the end. At the
            ' end, every semicolon is removed and one is appended, e.g. SELECT * FROM T WHERE x=1;
            ' with condition c gives SELECT * FROM T WHERE x=1 AND c;.
            If abfrage.ToUpper.IndexOf("GROUP BY") > 0 Then
                Dim abfrrest = abfrage.Substring(abfrage.ToUpper.IndexOf("GROUP BY"))
                abfrage = abfrage.Substring(0, abfrage.Length - abfrrest.Length) & feld & abfrrest
            Else
                If abfrage.ToUpper.IndexOf("ORDER BY") > 0 Then
                    Dim abfrrest = abfrage.Substring(abfrage.ToUpper.IndexOf("ORDER BY"))
                    abfrage = abfrage.Substring(0, abfrage.Length - abfrrest.Length) & " " & feld & " " & abfrrest
                Else
                    If abfrage.IndexOf(";") > 0 Then abfrage = abfrage.Replace(";", "")
                    abfrage &= feld & ";"
                End If
            End If
            Return abfrage
        Catch ex As Exception
            Return abfrageBackup
        End Try
    End Function

    ''' <summary>
    ''' Looks for columns whose upper-case name contains OBJNR or OBJNUMMER, and returns dt when
    ''' there is no locked list, no row or no such column.
    ''' </summary>
    Private Function RemoveRowsByCriteria(dt As DataTable) As DataTable
        Dim ObjNumbers As List(Of String)
        If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then Return dt
        If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Count = 0 Then Return dt
        If dt.Rows.Count = 0 Then Return dt
        ObjNumbers = (From dc As DataColumn In dt.Columns).Select(Function(dc) dc.ColumnName.ToUpper).ToList.FindAll(Function(s) s.Contains("ObjNr".ToUpper) Or s.Contains("ObjNummer".ToUpper))
        If ObjNumbers.Count = 0 Then Return dt

        Call (From dr In objDataSet.Tables(0) Where Not GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(dr.Field(Of Integer)(ObjNumbers(0)))).CopyToDataTable()

        Return dt
    End Function


End Class
