''' <summary>
''' A base class for supplying table names mapped to filter clauses. The property calls
''' SetTablesAndFilters again on every read.
''' </summary>
Public MustInherit Class TablesCollector

    Protected MustOverride Function SetTablesAndFilters() As Dictionary(Of String, String)
    Protected MustOverride Function SetFilter() As String

    Public ReadOnly Property TablesAndFilters As Dictionary(Of String, String)
        Get
            Return SetTablesAndFilters()
        End Get
    End Property
End Class
