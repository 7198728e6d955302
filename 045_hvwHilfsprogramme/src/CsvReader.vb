''' <summary>
''' Reads the bank directory (a CSV file, fields split by ";"): the line that names the column
''' Bankleitzahl is the header, each following line one bank.
''' </summary>
Public Class CsvReader
    Private ReadOnly dateiPfad As String

    Public Sub New(dateiPfad As String)
        Me.dateiPfad = dateiPfad
    End Sub

    Public Function ReadCsv() As List(Of Bank)
        Dim banken As New List(Of Bank)
        Dim spalten As List(Of String) = Nothing
        For Each zeile In IO.File.ReadLines(dateiPfad, Text.Encoding.Default)
            Dim felder = zeile.Split(";"c).Select(Function(f) f.Trim(""""c, " "c)).ToList
            If spalten Is Nothing Then
                If felder.Contains("Bankleitzahl") Then spalten = felder.Select(Function(f) f.Replace("-", "")).ToList
            ElseIf felder.Count >= spalten.Count Then
                banken.Add(New Bank With {.Bankleitzahl = felder(spalten.IndexOf("Bankleitzahl")),
                                          .Bankenname = felder(spalten.IndexOf("Bankenname")),
                                          .SWIFTCode = felder(spalten.IndexOf("SWIFTCode"))})
            End If
        Next
        Return banken
    End Function
End Class

Public Class Bank
    Public Property Bankleitzahl As String
    Public Property Bankenname As String
    Public Property SWIFTCode As String
End Class
