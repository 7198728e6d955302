Imports JetOleDb

Friend Module Abfrage
    ''' <summary>Führt sql mit den Werten für seine ? aus (in ihrer Reihenfolge) und gibt die gelesenen Zeilen zurück.</summary>
    Friend Function Abfragen(con As hvwDBCon.hvwDBConNET, sql As String, ParamArray werte() As Object) As DataTable
        Abfragen = New DataTable
        con.verbinden()
        Using befehl As New OleDbCommand(sql, con.OLEconnection)
            For Each wert In werte
                befehl.Parameters.Add(New OleDbParameter("", wert))
            Next
            Abfragen.Load(befehl.ExecuteReader())
        End Using
    End Function
End Module
