' Adds a default 'Standard' mail template with ID 0 to EmailVorlagen in the Allg database. Its
' folder is the path of the first existing template by MailVorlagenID. If there is none, it is a
' MailTemplates folder under the template path.
Imports System.IO
Imports hvwDBCon

Public Class Update85
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        MyBase.New()
        version = 85
    End Sub

    Public Overrides Sub update()
        version = 85
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()
        Dim pfad As String = ""
        Using updDB As New hvwDBConNET()
            updDB.pfad = Info.HvDbPfadAllg

            Dim tblTypKennz As DataTable = updDB.abfrageAusführen("SELECT * FROM Emailvorlagen ORDER BY MailVorlagenID")
            If tblTypKennz.Rows.Count > 0 Then
                If Not IsDBNull(tblTypKennz.Rows(0)("MailVorlagenPfad")) Then pfad = tblTypKennz.Rows(0)("MailVorlagenPfad")
            End If
        End Using

        ' An empty table or a null path leaves pfad empty. The fallback folder is then created if
        ' it is missing, and a failure to create it is ignored.
        If pfad.Length = 0 Then
            pfad = Info.HvDbPfadTemplate & "\Templates\MailTemplates"
            If Not Directory.Exists(pfad) Then
                Try
                    Directory.CreateDirectory(pfad)
                Catch ex As Exception
                End Try
            End If
        End If
        Try
            ' Single quotes in the path are doubled for the SQL literal, so a path ab'c is written
            ' as ab''c and stored as ab'c.
            DBAllg.abfrageAusführen("INSERT INTO EmailVorlagen VALUES(0, 'Standard', '" & pfad.Replace("'", "''") & "',  'Standard_Text.htm', 'Standard_Text.htm', 'Standard_Betreff.txt', 'Standard_Betreff.txt', 0)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try
        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 85:" & Report

        DBAllg.schließen()
    End Sub
End Class
