' Database helpers and data objects for removing and restoring objects (Objekt) and units
' (Bestandseinheit). DbHandler writes, reads and removes entries in ObjLoeschung, reads ObjDaten,
' and compares the mandant version; its failures go to Info.AllgError. Delete writes a log entry
' to the source database, then passes the tables and filters from a tables collector to
' DataExchanger.ExchangeData. Restore runs the exchange first and then removes the matching log
' entries from the destination database. SetFilter builds the WHERE clauses from a column prefix,
' and Bestandseinheit extends the object filter with its BE number.
Imports hvwDBCon

Public Module DbHandler
    ''' <summary>
    ''' Every Catch below writes to Info.AllgError, so Info must be assigned before any of these
    ''' helpers can fail.
    ''' </summary>
    Public Property Info As hvwZwInfo.hvwZwInfo
    ''' <summary>
    ''' The object's status date is looked up first, so a missing object is logged with the fallback
    ''' 30.12.1899. The date is stored as short-date text of the current culture. User and machine
    ''' names and loeschKz have single quotes doubled. The bnNr parameter is not written.
    ''' </summary>
    Public Sub LogDeleting(dbPfad As String, objNr As Integer, Optional beHeNr As Integer = 0, Optional bnNr As Integer = 0, Optional loeschKz As String = "")
        Try
            Dim objStatusDatum = GetObjHvStatusDatum(dbPfad, objNr)
            Using dbCon As New hvwDBConNET
                dbCon.pfad = dbPfad
                dbCon.abfrageAusführen("INSERT INTO ObjLoeschung " & _
                                        " (LoeDatum, LoeObjNr, LoeBeNr, UserName, ComputerName, LoeObjMonStatus, LoeKz) " & _
                                        "VALUES(Now(), " & objNr & ", " & beHeNr & ", '" & Replace(Environment.UserName.ToString, "'", "''") & "', '" & Replace(Environment.MachineName.ToString, "'", "''") & "', '" & objStatusDatum.ToShortDateString & "', '" & Replace(loeschKz, "'", "''") & "')")
            End Using
        Catch ex As Exception
            Info.AllgError.ProgrammName = "DbHandler, in LogDeleting"
            Info.AllgError.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' filter is appended verbatim, so it must start with WHERE; an empty filter removes every log
    ''' row.
    ''' </summary>
    Public Sub DeleteLog(dbPfad As String, filter As String)
        Try
            Using dbCon As New hvwDBConNET
                dbCon.pfad = dbPfad
                dbCon.abfrageAusführen("DELETE FROM ObjLoeschung " & filter)
            End Using
        Catch ex As Exception
            Info.AllgError.ProgrammName = "DbHandler, in DeleteLog"
            Info.AllgError.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sorting by LoeDatum descending makes row 0 the newest entry. No match or an error both give
    ''' 30.12.1899.
    ''' </summary>
    Public Function GetObjHvStatusBeiLöschung(dbPfad As String, filter As String) As Date
        Try
            Using dbCon As New hvwDBConNET
                dbCon.pfad = dbPfad
                Dim dt As DataTable
                dt = dbCon.abfrageAusführen("SELECT * FROM ObjLoeschung " & filter & " ORDER BY LoeDatum DESC;")
                If dt.Rows.Count = 0 Then
                    Return CDate("30.12.1899")
                Else
                    Return dt.Rows(0)("LoeObjMonStatus")
                End If
            End Using
        Catch ex As Exception
            Info.AllgError.ProgrammName = "DbHandler, in GetObjHvStatusBeiLöschung"
            Info.AllgError.VbStandardFehler(ex)
            Return CDate("30.12.1899")
        End Try
    End Function
    ''' <summary>
    ''' A missing file returns False without opening it. Only the first mandant row by MandNummer is
    ''' compared. An empty table or any error ends in the Catch, and since nothing is returned
    ''' there, the function yields False.
    ''' </summary>
    Public Function IstDbUpdateVersionIdentisch(dbPfad As String, echtDbVersion As Integer) As Boolean
        If Not IO.File.Exists(dbPfad) Then Return False
        Try
            Using dbCon As New hvwDBConNET
                dbCon.pfad = dbPfad
                Dim dt As DataTable
                dt = dbCon.abfrageAusführen("SELECT MandVersionsNrHVWin10 FROM AllgMandDaten ORDER BY MandNummer;")
                Return dt.Rows(0)("MandVersionsNrHVWin10") = echtDbVersion
            End Using
        Catch ex As Exception
            Info.AllgError.ProgrammName = "DbHandler, in IstDbUpdateVersionIdentisch"
            Info.AllgError.VbStandardFehler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets 30.12.1899 both when no object row exists and when GetObjektRow failed, since that
    ''' function then returns Nothing.
    ''' </summary>
    Public Function GetObjHvStatusDatum(dbPfad As String, objNr As Integer) As Date
        Try
            Dim row = GetObjektRow(dbPfad, objNr)
            If row Is Nothing Then Return CDate("30.12.1899")
            Return row("ObjHvStatusDatum")
        Catch ex As Exception
            Info.AllgError.ProgrammName = "DbHandler, in GetObjHvStatusDatum"
            Info.AllgError.VbStandardFehler(ex)
            Return CDate("30.12.1899")
        End Try

    End Function
    ''' <summary>
    ''' Returns the first row for objNr, or Nothing when there is no row or the query fails.
    ''' </summary>
    Public Function GetObjektRow(dbPfad As String, objNr As Integer) As DataRow
        Try
            Using dbCon As New hvwDBConNET
                dbCon.pfad = dbPfad
                Dim dt As DataTable
                dt = dbCon.abfrageAusführen("SELECT * FROM ObjDaten " & _
                                            " WHERE ObjNummer = " & objNr & " ORDER BY ObjNummer;")
                If dt.Rows.Count = 0 Then Return Nothing
                Return dt.Rows(0)
            End Using
        Catch ex As Exception
            Info.AllgError.ProgrammName = "DbHandler, in GetObjektRow"
            Info.AllgError.VbStandardFehler(ex)
        End Try

    End Function
End Module
''' <summary>
''' Holds the hvwZwInfo passed to the constructor and exposes it read-only.
''' </summary>
Public Class InfoSharer
    Private _info As hvwZwInfo.hvwZwInfo
    Public ReadOnly Property Info() As hvwZwInfo.hvwZwInfo
        Get
            Return _info
        End Get
    End Property
    Public Sub New(info As hvwZwInfo.hvwZwInfo)
        _info = info
    End Sub
End Class
Public Class Objekt
    Implements IDatenObjekt
    Public Property ObjNr As Integer
    Public ReadOnly Property BuchungsJahr As Integer
    Private Property ObjTablesCollector As ObjektTablesCollector
    Private _isValid As Boolean
    Public ReadOnly Property IsValid() As Boolean Implements IDatenObjekt.IsValid
        Get
            Return _isValid
        End Get
    End Property
    Protected ObjHvStatusDatum As Date
    Protected DatenobjektZeile As DataRow
    Public Sub New(objNr As Integer)
        Me.ObjNr = objNr
    End Sub
    ''' <summary>
    ''' BuchungsJahr is read-only, so it is set through its backing field; with the one-argument
    ''' constructor it stays 0.
    ''' </summary>
    Public Sub New(objNr As Integer, buchungsJahr As Integer)
        Me.New(objNr)
        Me._BuchungsJahr = buchungsJahr
    End Sub
    ''' <summary>
    ''' Example: ObjNr 5, year 2020 and "Ss" give " WHERE SsObjNr = 5 AND SsJJ = 2020"; any other
    ''' prefix, such as "Loe", gives " WHERE LoeObjNr = 5".
    ''' </summary>
    Public Overridable Function SetFilter(fieldName As String) As String
        If fieldName.Equals("Ss") Then
            Return " WHERE " & fieldName & "ObjNr = " & Me.ObjNr & _
                " AND SsJJ = " & Me.BuchungsJahr
        Else
            Return " WHERE " & fieldName & "ObjNr = " & Me.ObjNr
        End If
    End Function
    ''' <summary>
    ''' Logging with LoeKz 'OBJ' comes before the exchange, and it reads ObjDaten from the source
    ''' path.
    ''' </summary>
    Private Sub Delete(_exchanger As DataExchanger) Implements IDatenObjekt.Delete
        DbHandler.LogDeleting(_exchanger.SourceDbPfad, ObjNr, , , "OBJ")
        ObjTablesCollector = New ObjektTablesCollector(Me)
        _exchanger.ExchangeData(ObjTablesCollector.TablesAndFilters)
    End Sub
    Private Sub Restore(_exchanger As DataExchanger) Implements IDatenObjekt.Restore
        ObjTablesCollector = New ObjektTablesCollector(Me)
        _exchanger.ExchangeData(ObjTablesCollector.TablesAndFilters)
        ' The object-only filter removes every log row of the object from the destination,
        ' including rows logged for its units.
        DbHandler.DeleteLog(_exchanger.DestinationDbPfad, SetFilter("Loe"))
    End Sub
    Public Function GetNameVonDatenObjekt() As String Implements IDatenObjekt.GetNameVonDatenObjekt
        Return "Objekt nicht existent"
    End Function
    Public Function GetAnschriftVonDatenObjekt() As String Implements IDatenObjekt.GetAnschriftVonDatenObjekt

    End Function
End Class
Public Class Bestandseinheit
    Inherits Objekt
    Implements IDatenObjekt
    Public Property BeNr As Integer
    Private Property BeTablesCollector As BestandseinheitsTablesCollector
    Private _isValid As Boolean

    Public Sub New(objNr As Integer, beNr As Integer)
        MyBase.New(objNr)
        Me.BeNr = beNr
    End Sub
    ''' <summary>
    ''' Example: ObjNr 5, BeNr 3 and "Loe" give " WHERE LoeObjNr = 5 AND LoeBeNr = 3". With BeNr 0
    ''' the filter is the object's alone. Because the base constructor used here is the one-argument
    ''' one, an "Ss" filter carries SsJJ = 0.
    ''' </summary>
    Public Overrides Function SetFilter(fieldName As String) As String
        Dim text = ""
        If BeNr > 0 Then
            text = " AND " & fieldName & "BeNr = " & BeNr
        End If
        Return MyBase.SetFilter(fieldName) & text
    End Function
    ''' <summary>
    ''' Same order as for Objekt, but logged with the BE number and LoeKz 'BE'.
    ''' </summary>
    Public Sub Delete(_exchanger As DataExchanger) Implements IDatenObjekt.Delete

        DbHandler.LogDeleting(_exchanger.SourceDbPfad, ObjNr, BeNr, , "BE")
        BeTablesCollector = New BestandseinheitsTablesCollector(Me)
        _exchanger.ExchangeData(BeTablesCollector.TablesAndFilters)
    End Sub
    Public Sub Restore(_exchanger As DataExchanger) Implements IDatenObjekt.Restore
        BeTablesCollector = New BestandseinheitsTablesCollector(Me)
        _exchanger.ExchangeData(BeTablesCollector.TablesAndFilters)
        ' Owners are logged with their number in LoeBeNr too (LoeKz 'HE'); their rows stay for their own restore.
        DbHandler.DeleteLog(_exchanger.DestinationDbPfad, SetFilter("Loe") & " AND LoeKz <> 'HE'")
    End Sub
    Public Function GetNameVonDatenObjekt() As String Implements IDatenObjekt.GetNameVonDatenObjekt
        Return "Bestandseinheit nicht existent"
    End Function
    Public Function GetAnschriftVonDatenObjekt() As String Implements IDatenObjekt.GetAnschriftVonDatenObjekt

    End Function
End Class
