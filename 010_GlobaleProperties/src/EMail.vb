Imports JetOleDb
Imports System.Net.Mail
Imports System.Xml.Serialization

''' <summary>
''' Loads SMTP sender settings from the first row of the EmailErrorSettings table, then sends a
''' plain-text error report whose body is the public Message field. init must run before Send,
''' because Send reads the private fields that init fills; until then they hold empty strings, port
''' 0 and SSL off. The stored password passes through Decrypter before use. Send failures are not
''' thrown but reported through the ErrorDuringSend event.
''' </summary>
Public Class EMail
    Private Anzeigename As String = ""
    Private AnzeigeAdresse As String = ""
    Private SMTPHost As String = ""
    Private SMTPPort As Integer = 0
    Private Username As String = ""
    Private Password As String = ""
    Private SSLenabled As Boolean = False
    Private EMailData As DataTable
    Public Message As String = ""

    'Define the event.
    Public Event ErrorDuringSend(exMsg As String)

    ''' <summary>
    ''' Errors from Open and Fill occur outside the Try and reach the caller. Only errors while
    ''' reading row values return False, as does an empty table.
    ''' </summary>
    Public Function init(conString As String) As Boolean
        'Reading Email Data
        Using conn As New OleDbConnection(conString)
            conn.Open()
            Dim dsdata As New DataSet
            Dim adpdata As New OleDbDataAdapter("SELECT * FROM EmailErrorSettings", conn)

            adpdata.Fill(dsdata, "Tabelle")

            If IsNothing(dsdata) Then
                Return False
            End If
            EMailData = dsdata.Tables(0)
            conn.Close()
        End Using
        Try
            If EMailData.Rows.Count > 0 Then
                Dim dr As DataRow = EMailData.Rows(0)
                Anzeigename = dr("MailAnzeigeName")
                Anzeigename = Trim(Anzeigename)
                AnzeigeAdresse = dr("MailAnzeigeAdresse")
                AnzeigeAdresse = Trim(AnzeigeAdresse)
                SMTPPort = dr("MailSMTPPort")
                SMTPHost = dr("MailSMTPHost")
                SMTPHost = Trim(SMTPHost)
                Username = dr("MailUserAccount")
                Username = Trim(Username)
                ' A null password column leaves Password at its earlier value, so Trim and
                ' Decrypter still get a string.
                If Not IsDBNull(dr("MailUserPwd")) Then
                    Password = dr("MailUserPwd")
                End If
                Password = Trim(Password)
                Password = Decrypter(Password)
                SSLenabled = dr("MailSSLenabled")
                dr = Nothing
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Reads the input in four-character groups, treats each group as a number, divides it by three
    ''' and turns the result into a character; for example "0195" gives 195 / 3 = 65, and Chr(65) is
    ''' "A".
    ''' </summary>
    Private Function Decrypter(inp As String) As String
        If Trim(inp) = "" Then
            Return ""
        End If
        Dim erg As String = ""
        Dim x As Integer
        Dim z As Integer
        Dim i As Integer
        Dim y As String
        Dim a As Integer

        z = Len(inp) / 4
        For x = 1 To z Step 1
            i = x * 4 - 3
            a = Mid(inp, i, 4)
            y = a / 3
            erg = erg & Chr(y)
        Next
        Return erg
    End Function

    Public Sub Send()
        Using msg As New MailMessage()
        Dim smtp As New System.Net.NetworkCredential


        Try
            smtp.UserName = Username
            smtp.Password = Password
            msg.IsBodyHtml = False
            Using smtp1 As New SmtpClient
            smtp1.Host = SMTPHost
            smtp1.Port = SMTPPort
            smtp1.EnableSsl = SSLenabled
            smtp1.UseDefaultCredentials = False
            smtp1.Credentials = smtp

            msg.From = New MailAddress(AnzeigeAdresse, Anzeigename)
            ' The recipient is fixed; only the sender, the subject's timestamp and the body vary.
            msg.To.Add("support@vendor.example")
            msg.Subject = "Error Report (" & Now & ")"
            msg.Body = Me.Message
            smtp1.Send(msg)
            End Using
        Catch ex As Exception
            ' Callers learn of a failed send only by handling this event.
            RaiseEvent ErrorDuringSend(ex.Message)
        End Try
        End Using
    End Sub


End Class
