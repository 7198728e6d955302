' Fehlerbehandlung aller Programmteile. Der Aufrufer setzt ProgrammName (und DllName) und übergibt
' die Ausnahme an VbStandardFehler; ohne Ausnahme gilt der Fehler des VB-Err-Objekts (On Error).
Public Class hvwAllgError
    Public ProgrammName As String = ""
    Public DllName As String = ""
    ' Sammelläufe (Monatsübernahme): Fehler gehen in den ErrorReport und per Mail an den Support
    ' statt in ein Meldungsfenster.
    Public autoMail As Boolean = False
    Public ErrorReport As DataTable
    Public objNrbeiFehler As Integer
    Public beNrbeiFehler As Integer
    Public bnNrbeiFehler As Integer
    Public journalNummer As Integer
    ' Während ein Formular schließt, werden keine Fehler gemeldet.
    Public IsClosing As Boolean = False
    Public isHrRalnetoPc As Boolean = False
    Public nullrefDataTables As List(Of String)
    ' Letzter Datenbankfehler (hvwDbAccessor); wird der nächsten Meldung angehängt.
    Public DbConErrorMsg As String = ""
    ' hvwZwInfo der Sitzung (hvwZwInfo verweist auf diese Klasse, daher spät gebunden).
    Private Info As Object

    Public Sub init(ByVal nf As Object)
        Info = nf
    End Sub

    Public ReadOnly Property Number As Integer
        Get
            Return Information.Err.Number
        End Get
    End Property

    ' Zusätzliche Angaben (nullrefDataTables) werden nur bei einer NullReferenceException gesammelt.
    Public Shared Function IstHrRalnetoPc(ByVal ex As Exception) As Boolean
        Return TypeOf ex Is NullReferenceException
    End Function

    Public Sub VbStandardFehler(Optional ByVal ex As Exception = Nothing)
        If ex Is Nothing Then ex = New Exception(Information.Err.Description)
        Dim meldung As String = "Programm: " & DllName & " - " & ProgrammName & vbCrLf & "Fehler: " & ex.Message
        If DbConErrorMsg <> "" Then meldung &= vbCrLf & DbConErrorMsg
        If isHrRalnetoPc AndAlso nullrefDataTables IsNot Nothing Then meldung &= vbCrLf & "Leere Tabellen: " & String.Join(", ", nullrefDataTables)
        If autoMail Then
            If ErrorReport Is Nothing Then
                ErrorReport = New DataTable("ErrorReport")
                For Each spalte As String In {"ObjNr", "BeNr", "BnNr", "JournalNr"}
                    ErrorReport.Columns.Add(spalte, GetType(Integer))
                Next
                ErrorReport.Columns.Add("Programm")
                ErrorReport.Columns.Add("Fehler")
            End If
            ErrorReport.Rows.Add(objNrbeiFehler, beNrbeiFehler, bnNrbeiFehler, journalNummer, ProgrammName, ex.Message)
            If Info IsNot Nothing Then GlobaleProperties.MailErrors.DirectErrorMail(ex, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Info.HvDbPfadAllg, meldung)
        ElseIf Not IsClosing Then
            MsgBox(meldung, MsgBoxStyle.Critical, "Fehler")
        End If
    End Sub

    ' Schreibt einen Fehler beim Aktualisieren der Vorschreibungen ins EventLog der Mandantendatenbank.
    Public Sub VoErrorToDataBase(ByVal text As String, ByVal datum As String)
        Dim con As New hvwDBCon.hvwDBConNET
        con.pfad = Info.HvDbPfadMand
        Dim log As DataTable = con.abfrageAusführen("SELECT * FROM EventLog")
        Dim zeile As DataRow = log.NewRow()
        zeile("EventNr") = log.Rows.Count
        zeile("EventUserNr") = Info.UserNr
        zeile("EventUserName") = Environment.UserName
        zeile("EventProgramm") = Left(text, 80)
        zeile("EventDatum") = datum
        zeile("EventType") = "Fehler"
        log.Rows.Add(zeile)
        con.updateFromAllgError()
        con.schließen()
    End Sub

End Class

' Für Dateien, die "Imports hvwAllgError.err" schreiben und ProgrammName, VbStandardFehler …
' ohne Objekt aufrufen.
Public Module err
    Public ProgrammName As String = ""
    Public DllName As String = ""
    Public isHrRalnetoPc As Boolean = False
    Public nullrefDataTables As List(Of String)

    Public Function IstHrRalnetoPc(ByVal ex As Exception) As Boolean
        Return hvwAllgError.IstHrRalnetoPc(ex)
    End Function

    Public Sub VbStandardFehler(Optional ByVal ex As Exception = Nothing)
        Dim fehler As New hvwAllgError With {.ProgrammName = ProgrammName, .DllName = DllName, .isHrRalnetoPc = isHrRalnetoPc, .nullrefDataTables = nullrefDataTables}
        fehler.VbStandardFehler(ex)
    End Sub
End Module
