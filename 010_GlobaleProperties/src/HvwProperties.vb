Imports JetOleDb

' Programmweite Einstellungen: die Objekte, die der angemeldete Benutzer im Mandanten nicht sehen
' darf, und die Stellenzahl der Objektnummer. Alle Mitglieder sind Shared.
Namespace HvwProperties

Public Class hvwProperties
    Public Shared GesperrteObjekte As List(Of Integer)
    ' Filter für hvwDBConNET: Tabelle -> Feld(er) mit der Objektnummer, Feldname -> Bedingung.
    Public Shared TabelleFeldname As Dictionary(Of String, List(Of String))
    Public Shared LockedObjekte As Dictionary(Of String, String)
    Public Shared DisableObjektSperre As Boolean = False
    Public Shared MaxObjNrLength As Integer = 4

    Public Shared ReadOnly Property MaxObjNrAsString As String
        Get
            Return New String("9"c, MaxObjNrLength)
        End Get
    End Property

    ' Formatstring für List & Label: eine Ziffer mit führender Null je Stelle.
    Public Shared ReadOnly Property ObjNummerForListLabel As String
        Get
            Return New String("&"c, MaxObjNrLength)
        End Get
    End Property

    ' Liest die gesperrten Objekte des Benutzers (info.UserNr) im Mandanten (info.MandantNummer)
    ' aus UserObjSperre der allgemeinen Datenbank (pfad, leer = info.HvDbPfadAllg). Gelingt das
    ' nicht, bleibt GesperrteObjekte Nothing und niemand wird gesperrt.
    Public Shared Sub EinmaligErzeugen(Optional ByVal pfad As String = "", Optional ByVal info As Object = Nothing)
        Try
            If pfad = "" Then pfad = info.HvDbPfadAllg
            Using con As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & pfad)
                con.Open()
                Dim cmd As New OleDbCommand("SELECT UserObjektNrSperre FROM UserObjSperre WHERE UserNr = ? AND UserMandant = ?", con)
                cmd.Parameters.Add(New OleDbParameter("UserNr", info.UserNr))
                cmd.Parameters.Add(New OleDbParameter("UserMandant", info.MandantNummer))
                Dim gesperrt As New List(Of Integer)
                Using leser = cmd.ExecuteReader()
                    While leser.Read()
                        gesperrt.Add(CInt(leser(0)))
                    End While
                End Using
                GesperrteObjekte = gesperrt
            End Using
        Catch
        End Try
    End Sub
End Class

' Für Aufrufer, die GlobaleProperties.HvwProperties.EinmaligErzeugen schreiben.
Public Module HvwPropertiesAufrufe
    Public Sub EinmaligErzeugen(Optional ByVal pfad As String = "", Optional ByVal info As Object = Nothing)
        hvwProperties.EinmaligErzeugen(pfad, info)
    End Sub
End Module

End Namespace

' Schickt einen Fehlerbericht über den SMTP-Server aus EmailErrorSettings (Datenbank des
' Verbindungsstrings) an den Support; ein Fehler dabei wird nicht weitergegeben.
Public Module MailErrors
    Public Sub DirectErrorMail(ByVal ex As Exception, ByVal conString As String, ByVal text As String)
        Try
            Dim mail As New EMail
            If Not mail.init(conString) Then Exit Sub
            mail.Message = ex.ToString() & vbCrLf & vbCrLf & text
            mail.Send()
        Catch
        End Try
    End Sub
End Module
