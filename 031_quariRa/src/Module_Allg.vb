Imports System.Reflection
Imports hvwAllgError.hvwAllgError
Imports hvwDBCon
Imports hvwDBCon.hvwDBConNET
Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Win32

Public Module setOutlookRule
    Private err As New hvwAllgError.hvwAllgError

    ''' <summary>
    ''' Test ob Outlook auf dem System installiert ist
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>nur für frühes Binden des Verweises zu Microsoft Outlook zu testen!</remarks>
    Public Function IsOutlookInstalled() As Boolean
        ' Only checks that the Outlook ProgID is registered; Outlook is not started.
        Dim t As Type = Type.GetTypeFromProgID("Outlook.Application")
        Return (t IsNot Nothing)
    End Function

    ''' <summary>
    ''' Erzeugt in Outlook eine Regel anhand des Absenders, die ankommende Mails in den Ordner HVWin10_GesendeteObjekte einsortiert
    ''' </summary>
    ''' <param name="absenderAdresse"></param>
    ''' <returns>True wenn erfolgreich. Meldung einer vorhandenen Regel wird nicht als Fehler gewertet!</returns>
    ''' <remarks>Wird der Ordner nicht gefunden, wird dieser neu erstellt.</remarks>
    Public Function CreateRule(ByVal absenderAdresse As String) As Boolean

        If Not IsOutlookInstalled() Then
            MsgBox("Outlook Regel kann nicht erstellt werden, da auf Ihrem System kein Outlook installiert ist!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Regel nicht erstellt")
            Return False
        End If

        Try
            ' Hier wir die Version ermittelt, um eventuelle Anpassungen vornehmen zu können. Z.b. in Office 97-2003 werden die ResolveAll,  und Save nicht benötigt.
            Dim offVers As String = GetOfficeVersion()

            ' Outlook is created late-bound from its CLSID and then cast to the interop type.
            Dim olApp As Outlook.Application = CType(System.Activator.CreateInstance(System.Runtime.InteropServices.Marshal.GetTypeFromCLSID(New Guid("0006F03A-0000-0000-C000-000000000046"))), Outlook.Application)
            Dim notesFolder As Outlook.Folder = olApp.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail)

            ' Hier wird ein neuer Unterordner im Outlook angelegt. Sollte dieser schon vorhanden sein, erfolgt die Fehlerbehandlung mittels try Catch
            Try
                ' Add fails when the folder already exists. That error is swallowed, and the
                ' lookup below decides: if the folder is still missing, it throws and the
                ' outer handler reports it.
                notesFolder.Folders.Add("HVWin10_GesendeteObjekte")
            Catch ex As Exception

            End Try

            Dim notesBillingFolder As Outlook.Folder = notesFolder.Folders("HVWin10_GesendeteObjekte")

            Dim rules As Microsoft.Office.Interop.Outlook.Rules = olApp.Session.DefaultStore.GetRules()

            ' Hier wird versucht, die Regel zu finden. Wird diese gefunden, gibt abbruch und return true...
            Try
                ' The rule name is the key. If a rule with this name exists, the function
                ' returns True and leaves that rule unchanged, even when its sender differs.
                ' Lookup errors are swallowed so creation can go ahead.
                If Not IsNothing(rules.Item("Dataservice HVW10 Regel")) Then
                    MsgBox("Regel ist bereits im Outlook vorhanden. Verarbeitung wird abgebrochen", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Regel bereits vorhanden")
                    Return True
                End If
            Catch ex As Exception

            End Try

            ' Ab hier wird die Regel selber erstellt
            Dim rule As Outlook.Rule = rules.Create("Dataservice HVW10 Regel", Outlook.OlRuleType.olRuleReceive)

            Dim fromCondition As Outlook.ToOrFromRuleCondition = rule.Conditions.From
            With fromCondition
                .Enabled = True
                ' One sender per rule. ResolveAll resolves the address against the address
                ' book.
                .Recipients.Add(absenderAdresse)
                .Recipients.ResolveAll()
            End With

            Dim moveAction As Outlook.MoveOrCopyRuleAction = rule.Actions.MoveToFolder
            With moveAction
                .Enabled = True
                .Folder = notesBillingFolder
            End With

            ' Without Save the rule is not stored and exists only in this Rules collection.
            rules.Save()

            Return True
        Catch ex As Exception
            ' Errors are reported through hvwAllgError and yield False.
            err.ProgrammName = "setOutlookRule, in CreateRule"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Ermittlung der Office Version auf Basis der installierten Excel Version.
    ''' </summary>
    ''' <returns>Version als String: "95", "97", "2000", "2002", "2003", "2007" oder "2010", sonst leer</returns>
    Public Function GetOfficeVersion() As String
        ' Excel's CurVer entry stands in for the Office version.
        Dim strWinWordKey As String = "\Excel.Application\CurVer"
        Dim strVersion As String
        Dim wordVersion As String = String.Empty
        Dim regKey As RegistryKey = Nothing

        ' Build registry key to check for.
        regKey = Registry.ClassesRoot.OpenSubKey(strWinWordKey, False)
        If Not regKey Is Nothing Then
            ' Get version from Current Version.
            strVersion = CStr(regKey.GetValue(String.Empty))
            ' Keeps the text after the last dot, so a CurVer ending in ".14" gives "14" and
            ' then "2010". Unlisted values, including 13 and anything above 14, return an
            ' empty string, as does a missing key.
            strVersion = strVersion.Substring(strVersion.LastIndexOf(".") + 1)
            ' Set return value based on version.
            Select Case strVersion
                Case "7"
                    wordVersion = "95"
                Case "8"
                    wordVersion = "97"
                Case "9"
                    wordVersion = "2000"
                Case "10"
                    wordVersion = "2002"
                Case "11"
                    wordVersion = "2003"
                Case "12"
                    wordVersion = "2007"
                Case "14"
                    wordVersion = "2010"
            End Select
        End If

        Return wordVersion
    End Function

End Module

Public Module AllgMethoden
    ''' <summary>
    ''' Builds a clause that starts with " AND ", so it must follow an existing WHERE condition.
    ''' Example: monat 5 gives varQuPo 15 and varHaPo 21.
    ''' </summary>
    Public Function WhereParamForQuPoHaPoMonPo(ByVal monat As Integer, ByVal monpo As Integer) As String
        'POZIATION IN QUARTALSCHWANKUNG 
        Dim varQuPo As Integer = 0
        Dim varHaPo As Integer = 0
        Dim var As String = ""

        Select Case monat  'Schwankung richtige Position ermitteln
            Case 1, 4, 7, 10
                varQuPo = 14
            Case 2, 5, 8, 11
                varQuPo = 15
            Case 3, 6, 9, 12
                varQuPo = 16
            Case Else
                varQuPo = 0
        End Select

        Select Case monat  'Schwankung richtige Position ermitteln
            Case 1, 7
                varHaPo = 17
            Case 2, 8
                varHaPo = 18
            Case 3, 9
                varHaPo = 19
            Case 4, 10
                varHaPo = 20
            Case 5, 11
                varHaPo = 21
            Case 6, 12
                varHaPo = 22
            Case Else
                varHaPo = 0
        End Select

        ' Rows with PoVarKz below 2 always pass. Codes 2–13 pass only when equal to monpo,
        ' 14–16 only when equal to varQuPo, and 17–22 only when equal to varHaPo. A monat
        ' outside 1–12 sets both derived codes to 0.
        var = " AND (((PoVarKz > 1 AND PoVarKz < 14 AND " & monpo & " = PoVarKz) or (PoVarKz < 2))"
        var = var & " OR ((PoVarKz > 13 AND PoVarKz < 17 AND " & varQuPo & " = PoVarKz) or (PoVarKz < 2))"
        var = var & " OR ((PoVarKz > 16 AND PoVarKz < 23 AND " & varHaPo & " = PoVarKz) or (PoVarKz < 2))) "

        Return var
    End Function

    ''' <summary>
    ''' Einen Wert, der z.ZT. in einer INI-Datei gespeichert ist, in die Datenbank überführen.
    ''' </summary>
    ''' <param name="EinstNr"></param>
    ''' <param name="newValue"></param>
    ''' <param name="dbPfad"></param>
    Public Sub SetValueAllgEinstellung(ByVal EinstNr As Integer, ByVal newValue As Object, ByVal dbPfad As String)
        Using ADB1 As New hvwDBConNET
            ADB1.pfad = dbPfad

            ' The value goes to the database as a parameter, so numbers and dates keep their value
            ' whatever the system's number and date format.
            ADB1.verbinden()
            Dim cmd As New JetOleDb.OleDbCommand("UPDATE AllgEinstellungen SET AllgEinstWert = ?  WHERE AllgEinstNr = " & EinstNr, ADB1.OLEconnection)
            cmd.Parameters.Add(New JetOleDb.OleDbParameter("", newValue))
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Function GetValueAllgEinstellung(ByVal EinstNr As Integer, ByVal dbPfad As String) As Object
        Using ADB1 As New hvwDBConNET
            ADB1.pfad = dbPfad
            Dim dtCheck = ADB1.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = " & EinstNr & " ORDER BY AllgEinstNr;")
            ' A missing setting shows a message and returns Nothing, while a stored null comes
            ' back as DBNull, so callers must handle both.
            If dtCheck.Rows.Count = 0 Then
                MsgBox("Einstellung ist noch nicht in der DB vorhanden: " & EinstNr, MsgBoxStyle.Critical, "Abbruch")
                Return Nothing
            Else
                Return dtCheck.Rows(0).Item("AllgEinstWert")
            End If
        End Using
    End Function

    ''' <summary>
    ''' Setzt alle Einträge der Tabelle AllgEinstellungen auf ihren Standardwert (Werkseinstellung) zurück.
    ''' </summary>
    ''' <param name="dbPfad"></param>
    Public Sub WerkseinstllungenSetzen(ByVal dbPfad As String)
        ' Exceptions are swallowed without any message, so the caller cannot tell whether the
        ' reset happened.
        Try
            Using ADB1 As New hvwDBConNET
                ADB1.pfad = dbPfad
                ' Every row is reset, and update() is called on the same connection that ran
                ' this SELECT.
                Dim dt As DataTable = ADB1.abfrageAusführen("SELECT * FROM AllgEinstellungen ORDER BY AllgEinstNr;")
                If dt.Rows.Count = 0 Then Exit Sub
                ' Durch die Tabelle wandern und den Standardwert in den Wert kopieren.
                For Each itm As DataRow In dt.Rows
                    itm.Item("AllgEinstWert") = itm.Item("AllgEinstDefaultWert")
                Next
                ADB1.update()
            End Using
        Catch ex As Exception
        End Try
    End Sub

End Module
