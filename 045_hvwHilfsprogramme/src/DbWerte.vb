Imports JetOleDb

''' <summary>
''' SQL, dessen Werte als Parameter (?) übergeben werden, über die Verbindung eines hvwDBConNET.
''' </summary>
Friend Module DbWerte
    ''' <summary>
    ''' Runs a parameterized query and loads every returned row into a new DataTable, which stays
    ''' usable after the command and reader are disposed.
    ''' </summary>
    Friend Function Lesen(con As hvwDBCon.hvwDBConNET, sql As String, ParamArray werte() As Object) As DataTable
        Dim dt As New DataTable
        Using cmd = Befehl(con, sql, werte), leser = cmd.ExecuteReader()
            dt.Load(leser)
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Returns the number of rows the statement affected, as ExecuteNonQuery reports it.
    ''' </summary>
    Friend Function Ausführen(con As hvwDBCon.hvwDBConNET, sql As String, ParamArray werte() As Object) As Integer
        Using cmd = Befehl(con, sql, werte)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Private Function Befehl(con As hvwDBCon.hvwDBConNET, sql As String, werte() As Object) As OleDbCommand
        con.verbinden()
        Dim cmd As New OleDbCommand(sql, con.OLEconnection)
        ' OLE DB binds "?" markers by position rather than by name, so werte must list the values
        ' in the order their markers appear in sql.
        For Each w In werte
            cmd.Parameters.Add(New OleDbParameter("?", w))
        Next
        Return cmd
    End Function
End Module
