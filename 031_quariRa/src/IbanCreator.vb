' Reads all rows of the IBANStrukturen table, ordered by IbanCode, and maps each row to an Iban
' object; it returns Nothing if no table comes back or an exception occurs.
Imports hvwDBCon

Public Module IbanCreator

    Public Function CreateIbanListe(ByVal hv00Pfad As String) As IEnumerable(Of Iban)

        Try
            Using Verbin As hvwDBConNET = New hvwDBConNET
                Dim ibanListe As List(Of Iban) = Nothing
                Dim ibanCommand As String
                Dim tabelle As DataTable
                Dim query As EnumerableRowCollection(Of DataRow)

                Verbin.pfad = hv00Pfad
                ibanCommand = "SELECT * FROM IBANStrukturen ORDER BY IbanCode "
                tabelle = Verbin.abfrageAusführen(ibanCommand)
                ' If the query returns no table, Nothing is returned instead of an empty list, so
                ' callers must check for Nothing.
                If tabelle Is Nothing Then Return Nothing
                query = tabelle.AsEnumerable

                ' Columns are read by position (0 to 4). A DBNull in any of them makes the
                ' conversion throw, which ends in the Catch.
                ibanListe = (From line As DataRow In query
                            Select New Iban() With {
                    .LänderBezeichnung = CStr(line.Item(0)),
                             .Länderkürzel = CStr(line.Item(1)),
                             .SepaFormat = CStr(line.Item(2)),
                             .AnzahlStellen = CInt(line.Item(3)),
                             .Beispiel = CStr(line.Item(4))}).ToList

                Return ibanListe
            End Using
        Catch ex As Exception
            ' The error is shown in a message box, and the caller only gets Nothing.
            MsgBox(ex.Message)
            Return Nothing
        End Try
    End Function

End Module
