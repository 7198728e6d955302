Imports System.IO
Imports System.Net

''' <summary>
''' Der FTP-Zugang des Internet-Exports über .NET's FtpWebRequest: anmelden, Ordner anlegen und Dateien hochladen; jeder
''' Befehl wird auf Wunsch in die Konsole und in eine Datei protokolliert.
''' </summary>
Public Class FTP
    Private ReadOnly host As String
    Private ReadOnly anmeldung As NetworkCredential
    Private zurKonsole As Boolean
    Private protokollDatei As String = ""

    Public Sub New(host As String, user As String, pass As String)
        Me.host = If(host.Contains("://"), host, "ftp://" & host).TrimEnd("/"c)
        anmeldung = New NetworkCredential(user, pass)
    End Sub

    Public Sub LogToConsole()
        zurKonsole = True
    End Sub

    Public Sub LogToFile(datei As String)
        protokollDatei = datei
    End Sub

    ' Meldet sich an und liest das oberste Verzeichnis; scheitert das, wird der Fehler geworfen.
    Public Sub Connect()
        Ausführen("/", WebRequestMethods.Ftp.ListDirectory)
    End Sub

    ' Legt den Ordner an, mit rekursiv auch die Ordner darüber; ein schon vorhandener Ordner ist kein Fehler.
    Public Sub CreateDirectory(pfad As String, rekursiv As Boolean)
        Dim teile = pfad.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
        For n = If(rekursiv, 1, teile.Length) To teile.Length
            Try
                Ausführen("/" & String.Join("/", teile.Take(n)), WebRequestMethods.Ftp.MakeDirectory)
            Catch ex As WebException When TypeOf ex.Response Is FtpWebResponse AndAlso CType(ex.Response, FtpWebResponse).StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable
            End Try
        Next
    End Sub

    ' Lädt die Datei über den WebClient des Formulars hoch; asynchron meldet er Fortschritt und Ende mit seinen Ereignissen.
    Public Sub UploadFile(client As WebClient, datei As String, ziel As String, asynchron As Boolean)
        client.Credentials = anmeldung
        Protokoll("STOR " & ziel)
        If asynchron Then
            client.UploadFileAsync(New Uri(host & ziel), WebRequestMethods.Ftp.UploadFile, datei)
        Else
            client.UploadFile(New Uri(host & ziel), WebRequestMethods.Ftp.UploadFile, datei)
        End If
    End Sub

    Private Sub Ausführen(pfad As String, methode As String)
        Protokoll(methode & " " & pfad)
        Dim anfrage = CType(WebRequest.Create(host & pfad), FtpWebRequest)
        anfrage.Method = methode
        anfrage.Credentials = anmeldung
        Using antwort = CType(anfrage.GetResponse(), FtpWebResponse)
            Protokoll(antwort.StatusDescription)
        End Using
    End Sub

    Private Sub Protokoll(zeile As String)
        zeile = Now.ToString("dd.MM.yyyy HH:mm:ss") & " " & zeile.Trim()
        If zurKonsole Then Console.WriteLine(zeile)
        If protokollDatei <> "" Then File.AppendAllText(protokollDatei, zeile & vbCrLf)
    End Sub
End Class
