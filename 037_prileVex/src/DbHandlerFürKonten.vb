''' <summary>
''' Reads an account balance and issues sequential booking numbers from a client database at a given
''' path, with each call opening its own connection that is disposed on exit. The caller supplies
''' the query text, which must return a "Saldo" or "BuchungsNummer" column in its first row.
''' </summary>
Public Module DbHandlerFürKonten


    Public Function GetSaldenZeile(mandantenDbPfad As String, saldoAbfrage As String) As Decimal
        Using datenbank As New hvwDBCon.hvwDBConNET
            datenbank.pfad = mandantenDbPfad
            Dim infoTabelle As DataTable = datenbank.abfrageAusführen(saldoAbfrage)
            ' A result with no rows and a null Saldo both yield 0.
            If infoTabelle.Rows.Count = 0 Then
                Return 0
            End If

            If infoTabelle.Rows(0).IsNull("Saldo") Then
                Return 0
            Else
                Dim saldo As Decimal = CDec(infoTabelle.Rows(0)("Saldo"))
                ' Only the first row is read, and its sign is flipped: a stored Saldo of 150.25
                ' returns -150.25.
                Return saldo * (-1)
            End If

        End Using
    End Function
    Public Function GeneriereNeueBuchungsNummer(mandantenDbPfad As String, abfrage As String) As Integer
        Using datenbank As New hvwDBCon.hvwDBConNET
            datenbank.pfad = mandantenDbPfad
            Dim resultTable As DataTable = datenbank.abfrageAusführen(abfrage)
            ' If there is no row, nothing is written and 0 is returned.
            If resultTable.Rows.Count = 0 Then
                Return 0
            End If
            ' The first row's number is incremented in the table, so 41 becomes 42, and that value
            ' is returned after update is called.
            Dim neueNummer As Integer = CInt(resultTable.Rows(0)("BuchungsNummer") + 1)
            resultTable.Rows(0)("BuchungsNummer") = neueNummer
            datenbank.update()
            Return neueNummer
        End Using
    End Function
    Public Function GetUstKontoNummer(mandantenDbPfad As String, sachkonto As String, buchungsJahr As Integer) As String

        Return "3500"

    End Function
    Public Sub SpeicherObjektKanzleiBuchung(mandantenDbPfad As String, sachbuchung As Sachbuchung)

        Dim neueBuchungsNummer As Integer = sachbuchung.Konto.GeneriereNeueBuchungsNummer()


    End Sub

    Private Sub InsertIntoTest(tabellenName As String, values As String)
        Try

        Catch ex As Exception

        End Try
    End Sub
End Module
