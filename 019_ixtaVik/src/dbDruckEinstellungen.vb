Imports JetOleDb

''' <summary>
''' Druckjustierung je Formular und Drucker in AllgDruckEinstellungen der allgemeinen Datenbank
''' (Tabelle aus Update 52).
''' </summary>
Public Module dbDruckEinstellungen
    ' In dieser Reihenfolge übergibt frmJustierung die Werte an UpdatePrinterRow.
    ReadOnly Einstellungen As String() = {"Abstand Oben", "Abstand Rechts", "OCRB ZS Oben"}

    ''' <summary>
    ''' Returns the stored rows for this form and printer pair, for example three after
    ''' AddNewPrinter; an unknown pair yields an empty table rather than Nothing.
    ''' </summary>
    Public Function EinstSelect(ByVal FormName As String, ByVal Drucker As String, ByVal DbPfad As String) As DataTable
        Dim dt As New DataTable
        Ausführen(DbPfad, "SELECT * FROM AllgDruckEinstellungen WHERE DruckFormularName = ? AND DruckDrucker = ?", dt, FormName, Drucker)
        Return dt
    End Function

    ''' <summary>Legt die Einstellungen eines neuen Druckers mit dem Wert 0 an.</summary>
    Public Sub AddNewPrinter(ByVal FormName As String, ByVal Drucker As String, ByVal DbPfad As String)
        ' One INSERT per name in Einstellungen, so each new printer gets three rows, all with
        ' DruckEinstWert 0.
        For Each einst In Einstellungen
            Ausführen(DbPfad, "INSERT INTO AllgDruckEinstellungen (DruckFormularName, DruckDrucker, DruckEinstellung, DruckEinstWert) VALUES (?, ?, ?, 0)", Nothing, FormName, Drucker, einst)
        Next
    End Sub

    Public Sub UpdatePrinterRow(ByVal FormName As String, ByVal Drucker As String, ByVal DbPfad As String, ByVal Werte As Double())
        ' Werte pairs with Einstellungen by index: Werte(0) sets Abstand Oben and Werte(2) sets
        ' OCRB ZS Oben; an array shorter than three throws after the earlier updates are already
        ' written.
        For i = 0 To Einstellungen.Length - 1
            Ausführen(DbPfad, "UPDATE AllgDruckEinstellungen SET DruckEinstWert = ? WHERE DruckFormularName = ? AND DruckDrucker = ? AND DruckEinstellung = ?", Nothing, Werte(i), FormName, Drucker, Einstellungen(i))
        Next
    End Sub

    ''' <summary>
    ''' Each call opens its own connection; with ziel Nothing the statement runs as a non-query,
    ''' otherwise its rows are loaded into ziel.
    ''' </summary>
    Private Sub Ausführen(ByVal DbPfad As String, ByVal sql As String, ByVal ziel As DataTable, ByVal ParamArray werte As Object())
        Using con As New hvwDBCon.hvwDBConNET
            con.pfad = DbPfad
            con.verbinden()
            Dim cmd As New OleDbCommand(sql, con.OLEconnection)
            For Each w In werte
                ' OleDb binds parameters by position, not by name, so werte must follow the order
                ' of the ? marks.
                cmd.Parameters.Add(New OleDbParameter("?", w))
            Next
            If ziel Is Nothing Then
                cmd.ExecuteNonQuery()
            Else
                Using r = cmd.ExecuteReader()
                    ' Load infers the columns from the reader when ziel has none.
                    ziel.Load(r)
                End Using
            End If
        End Using
    End Sub
End Module
