''' Die Klasse Update wird benötigt, um die Datanbank immer auf den neusten Stand zu bringen.
''' Alle Updates sind in der Datei updates vorhanden. Da ich auch die Möglichkeit der PrimaerKey-Veränderung
''' vorgesehen habe, kann auch die Verbindung zwischen den einzelen Sätzen verändert werden - es wird daher
''' keine Funktion geben, die auf Null-Werte hin prüft.
''' Alle Änderungen sollten als SQL-Kommando auf den die Datenbank DBMand bzw. DBAllg ausgeführt werden.

Public MustInherit Class Update
    ''' <summary>
    ''' Each subclass sets its own step number in its constructor.
    ''' </summary>
    Public version As Integer
    Public Info As hvwZwInfo.hvwZwInfo
    Public err As New hvwAllgError.hvwAllgError
    Public DBAllg As New hvwDBCon.hvwDBConNET
    Public DBMand As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Collects error messages. Subclasses put "Update n:" in front.
    ''' </summary>
    Public Report As String = ""
    Public frmProg As frmProgress
    Public MandVersion As Integer = 0
    Public InternesTestDBUpdate As Boolean = False

    ''' <summary>
    ''' init must be called first, because update reads Info.
    ''' </summary>
    Public MustOverride Sub update()
    Public MustOverride Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)

    Public Function getReport() As String
        getReport = Report
    End Function

    ''' <summary>
    ''' Returns False for expected errors (an object, column, index or key that already exists, or
    ''' duplicate values), which callers leave out of Report. Matching is on German text, so
    ''' messages in another language always return True.
    ''' </summary>
    Public Function ErrorValid(Message As String) As Boolean
        If Message.Contains("ist bereits vorhanden") Then
            Return False
        ElseIf Message.Contains("ist bereits in der Tabelle") Then
            Return False
        ElseIf Message.Contains("mehrfach vorkommende Werte enthalten") Then
            Return False
        ElseIf Message.Contains("Spaltennamen müssen in jeder Tabelle eindeutig sein.") Then
            Return False
        ElseIf Message.Contains("In der Datenbank ist bereits ein Objekt mit dem Namen") Then
            Return False
        ElseIf Message.Contains("Ein doppelter Schlüssel kann in das Objekt") Then
            Return False
        ElseIf Message.Contains("hat bereits einen Index mit dem Namen") Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Runs one statement and reports its error like the callers' Catch, so one failure does not
    ''' skip the statements that follow it.
    ''' </summary>
    Protected Sub AusführenEinzeln(sql As String)
        Try
            DBMand.abfrageAusführen(sql)
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try
    End Sub


End Class
