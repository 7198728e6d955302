''' <summary>
''' Represents owner, tenant and subtenant records as IDatenObjekt items that move between a source
''' and a destination database. Each class appends one number clause to its parent's SetFilter. A
''' TablesCollector built from the object turns that into the tables and filters that
''' DataExchanger.ExchangeData processes. Delete logs before exchanging, and Restore exchanges
''' before removing the log row.
''' </summary>
Public Class Hauseigentuemer
    Inherits Objekt
    Implements IDatenObjekt
    Public Property HeNr As Integer
    ''' <summary>
    ''' Rebuilt on every Delete and Restore, so its filters use the current ObjNr and HeNr.
    ''' </summary>
    Private Property HeTablesCollector As HauseigentuemerTablesCollector
    Dim _isValid As Boolean
    Public Sub New(ByVal objNr As Integer, ByVal heNr As Integer)
        MyBase.New(objNr)
        Me.HeNr = heNr
    End Sub
    ''' <summary>
    ''' fieldName is the column prefix; for example, prefix "Loe" with HeNr 7 gives the base filter
    ''' plus " AND LoeHeNr = 7". With HeNr 0 or below no clause is added, and the base filter alone
    ''' applies.
    ''' </summary>
    Public Overrides Function SetFilter(ByVal fieldName As String) As String
        Dim filter As String = ""
        If HeNr > 0 Then
            filter = " AND " & fieldName & "HeNr = " & HeNr
        End If
        Return MyBase.SetFilter(fieldName) & filter
    End Function

    Public Sub Delete(_exchanger As DataExchanger) Implements IDatenObjekt.Delete
        ' The log row is written before the exchange, so it exists even if ExchangeData throws.
        ' Owners pass 0 as the last number and type "HE".
        DbHandler.LogDeleting(_exchanger.SourceDbPfad, ObjNr, HeNr, 0, "HE")
        HeTablesCollector = New HauseigentuemerTablesCollector(Me)
        _exchanger.ExchangeData(HeTablesCollector.TablesAndFilters)
    End Sub

    Public Sub Restore(_exchanger As DataExchanger) Implements IDatenObjekt.Restore
        HeTablesCollector = New HauseigentuemerTablesCollector(Me)
        _exchanger.ExchangeData(HeTablesCollector.TablesAndFilters)
        ' Runs only after ExchangeData returns, so an exception there keeps the log row. The row
        ' is found by ObjNr in LoeObjNr, HeNr in LoeBeNr and type 'HE'.
        DbHandler.DeleteLog(_exchanger.DestinationDbPfad, " WHERE LoeObjNr = " & ObjNr & " AND LoeBeNr = " & HeNr & " AND LoeKz = 'HE'")
    End Sub
    Public Function GetNameVonDatenObjekt() As String Implements IDatenObjekt.GetNameVonDatenObjekt
        ' Fixed text, whatever HeNr holds.
        Return "Bestandseinheit nicht existent"
    End Function

    Public Function GetAnschriftVonDatenObjekt() As String Implements IDatenObjekt.GetAnschriftVonDatenObjekt
        ' Callers receive Nothing and must handle a missing address.
        Return Nothing
    End Function

End Class
Public Class Bestandnehmer
    Inherits Bestandseinheit
    Implements IDatenObjekt
    Public Property BnNr As Integer
    Dim BnTablesCollector As BestandnehmerTablesCollector

    Public Sub New(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer)
        MyBase.New(objNr, beNr)
        Me.BnNr = bnNr
    End Sub
    ''' <summary>
    ''' For example, BnNr 3 with prefix "Loe" appends " AND LoeBnNr = 3". A BnNr of 0 or below
    ''' leaves the unit filter unchanged.
    ''' </summary>
    Public Overrides Function SetFilter(ByVal fieldName As String) As String
        Dim filter As String = ""
        If BnNr > 0 Then
            filter = " AND " & fieldName & "BnNr = " & BnNr
        End If
        Return MyBase.SetFilter(fieldName) & filter
    End Function

    Public Sub Delete(_exchanger As DataExchanger) Implements IDatenObjekt.Delete
        ' Logs unit and tenant number with type "BN" before exchanging the data.
        DbHandler.LogDeleting(_exchanger.SourceDbPfad, ObjNr, BeNr, BnNr, "BN")
        BnTablesCollector = New BestandnehmerTablesCollector(Me)
        _exchanger.ExchangeData(BnTablesCollector.TablesAndFilters)
    End Sub

    Public Sub Restore(_exchanger As DataExchanger) Implements IDatenObjekt.Restore
        BnTablesCollector = New BestandnehmerTablesCollector(Me)
        _exchanger.ExchangeData(BnTablesCollector.TablesAndFilters)
        ' The log holds no tenant number, so the entry is matched by the unit and the type "BN".
        DbHandler.DeleteLog(_exchanger.DestinationDbPfad, MyBase.SetFilter("Loe") & " AND LoeKz = 'BN'")
    End Sub
End Class
Public Class SubBestandnehmer
    Inherits Bestandseinheit
    Implements IDatenObjekt
    Public Property SubBnNr As Integer
    Dim SubBnTablesCollector As SubBestandnehmerTablesCollector
    Public Sub New(ByVal objNr As Integer, ByVal beNr As Integer, ByVal subbnNr As Integer)
        MyBase.New(objNr, beNr)

        Me.SubBnNr = subbnNr
    End Sub

    ''' <summary>
    ''' For example, SubBnNr 2 with prefix "Loe" appends " AND LoeSubBnNr = 2". Zero or negative
    ''' numbers add nothing.
    ''' </summary>
    Public Overrides Function SetFilter(ByVal fieldName As String) As String
        Dim filter As String = ""
        If SubBnNr > 0 Then
            filter = " AND " & fieldName & "SubBnNr = " & SubBnNr
        End If
        Return MyBase.SetFilter(fieldName) & filter
    End Function

    Public Sub Delete(_exchanger As DataExchanger) Implements IDatenObjekt.Delete
        ' Logged with type "SUBBN" before the exchange, in the same order as the other Delete
        ' methods.
        DbHandler.LogDeleting(_exchanger.SourceDbPfad, ObjNr, BeNr, SubBnNr, "SUBBN")
        SubBnTablesCollector = New SubBestandnehmerTablesCollector(Me)
        _exchanger.ExchangeData(SubBnTablesCollector.TablesAndFilters)
    End Sub

    Public Sub Restore(_exchanger As DataExchanger) Implements IDatenObjekt.Restore
        ' A new collector is built from the current numbers before each exchange.
        SubBnTablesCollector = New SubBestandnehmerTablesCollector(Me)
        _exchanger.ExchangeData(SubBnTablesCollector.TablesAndFilters)
        ' The log holds no subtenant number (LogDeleting stores object, unit and type only), so
        ' the entry is matched by the unit and the type "SUBBN".
        DbHandler.DeleteLog(_exchanger.DestinationDbPfad, MyBase.SetFilter("Loe") & " AND LoeKz = 'SUBBN'")
    End Sub
End Class
