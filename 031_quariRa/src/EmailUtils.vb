Imports VB = Microsoft.VisualBasic
Imports System.Threading
Imports combit.ListLabel24
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Net.Mail
Imports hvwDBCon
Imports System.Linq
Imports System.Data.SqlClient
Imports System.Net.Security


''' <summary>
''' Sends mail using server settings held in shared fields, which must be assigned before any
''' sendMail call. Errors are shown in message boxes, and a status name is returned.
''' </summary>
Public NotInheritable Class EmailUtils

    Public Shared pixSignature As New List(Of LinkedResource)

    Private Const InvalidEmailAddress As String = "User unknown"
    Public Shared passw As String
    Public Shared usern As String
    Public Shared fromAdress As String
    Public Shared name As String
    Public Shared server As String
    Public Shared port As Integer
    Public Shared bEnableSsl As Boolean

    Public Shared SYLAVODokPfad As String

    Public Shared alternateHtmlView As AlternateView
    ''' <summary>
    ''' Sends an email to the specified receipient
    ''' </summary>
    ''' <param name="toAdress">receipient address</param>
    ''' <param name="subject">mail subject</param>
    ''' <param name="body">mail body</param>
    ''' <returns>The mail notification status, SENT in case of a success and PENDING or PARTIALSTATE in the case of a failure</returns>
    Public Shared Function sendMail(ByVal toAdress As String, ByVal subject As String, ByVal body As String) As String
        If (String.IsNullOrEmpty(toAdress)) Then
            Throw New ArgumentException("toAdress")
        End If

        If (String.IsNullOrEmpty(subject)) Then
            Throw New ArgumentException("subject")
        End If

        If (String.IsNullOrEmpty(body)) Then
            Throw New ArgumentException("body")
        End If

        Return send(toAdress, subject, body, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Sends an email to the specified receipient
    ''' </summary>
    ''' <param name="toAdress">receipient address</param>
    ''' <param name="subject">mail subject</param>
    ''' <param name="body">mail body</param>
    ''' <param name="cc">mail carbon copy, optional</param>
    ''' <returns>The mail notification status, SENT in case of a success and PENDING or PARTIALSTATE in the case of a failure</returns>
    Public Shared Function sendMail(ByVal toAdress As String, ByVal subject As String, ByVal body As String, ByVal cc As String) As String
        If (String.IsNullOrEmpty(toAdress)) Then
            Throw New ArgumentException("toAdress")
        End If

        If (String.IsNullOrEmpty(subject)) Then
            Throw New ArgumentException("subject")
        End If

        If (String.IsNullOrEmpty(body)) Then
            Throw New ArgumentException("body")
        End If

        Return send(toAdress, subject, body, cc, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Sends an email to the specified receipient
    ''' </summary>
    ''' <param name="toAdress">receipient address</param>
    ''' <param name="subject">mail subject</param>
    ''' <param name="body">mail body</param>
    ''' <param name="cc">mail carbon copy, optional</param>
    ''' <param name="bcc">mail blind carbon copy, optional</param>
    ''' <returns>The mail notification status, SENT in case of a success and PENDING or PARTIALSTATE in the case of a failure</returns>
    Public Shared Function sendMail(ByVal toAdress As String, ByVal subject As String, ByVal body As String, ByVal cc As String, ByVal bcc As String) As String
        If (String.IsNullOrEmpty(toAdress)) Then
            Throw New ArgumentException("toAdress")
        End If

        If (String.IsNullOrEmpty(subject)) Then
            Throw New ArgumentException("subject")
        End If

        If (String.IsNullOrEmpty(body)) Then
            Throw New ArgumentException("body")
        End If

        Return send(toAdress, subject, body, cc, bcc, Nothing)
    End Function

    ''' <summary>
    ''' Sends an email to the specified receipient
    ''' </summary>
    ''' <param name="toAdress">receipient address</param>
    ''' <param name="subject">mail subject</param>
    ''' <param name="body">mail body</param>
    ''' <param name="cc">mail carbon copy, optional</param>
    ''' <param name="bcc">mail blind carbon copy, optional</param>
    ''' <param name="attachmentPaths">list of files to be attached to the mail</param>
    ''' <returns>The mail notification status, SENT in case of a success and PENDING or PARTIALSTATE in the case of a failure</returns>
    Public Shared Function sendMail(ByVal toAdress As String, ByVal subject As String, ByVal body As String, ByVal cc As String, ByVal bcc As String, ByVal attachmentPaths As String()) As String
        If (String.IsNullOrEmpty(toAdress)) Then
            Throw New ArgumentException("toAdress")
        End If

        If (String.IsNullOrEmpty(subject)) Then
            Throw New ArgumentException("subject")
        End If

        ' Only this overload accepts an empty body, and only when the shared alternateHtmlView is
        ' set, because the body is then ignored.
        If (String.IsNullOrEmpty(body) And IsNothing(alternateHtmlView)) Then
            Throw New ArgumentException("body")
        End If

        ' Callers without attachments must pass an empty array, since Nothing is rejected here.
        If attachmentPaths Is Nothing Then
            Throw New ArgumentException("attachmentPaths")
        End If
        Return send(toAdress, subject, body, cc, bcc, attachmentPaths)
    End Function

    ''' <summary>
    ''' PARTIALSTATE is used when a retry fails and the original message contains "User unknown".
    ''' PENDING is used for other send failures.
    ''' </summary>
    Public Enum EmailNotificationStatus
        SENT = 1
        PENDING = 2
        PARTIALSTATE = 3
    End Enum

    Private Shared Function send(ByVal toAdress As String, ByVal subject As String, ByVal body As String, ByVal cc As String, ByVal bcc As String, ByVal attachmentPaths As String()) As String
        ' The status is returned as the enum name, e.g. "SENT", not as its number.
        Dim status As String = EmailNotificationStatus.SENT.ToString()
        Dim mail As New MailMessage
        ' Addresses are separated by ";" and blank entries are skipped, so "a@x; ;b@y;" yields two
        ' recipients. An invalid address throws here, outside the Try, and reaches the caller.
        If toAdress.Contains(";") Then
            For Each a In toAdress.Split(";")
                If Trim(a).Length = 0 Then
                    Continue For
                End If
                mail.To.Add(a.Trim())
            Next
        Else
            mail.To.Add(toAdress.Trim())
        End If

        If Not String.IsNullOrEmpty(cc) Then
            If (cc.Contains(";")) Then
                For Each a In cc.Split(";")
                    If Trim(a).Length = 0 Then
                        Continue For
                    End If
                    mail.CC.Add(a.Trim())
                Next
            Else
                mail.CC.Add(New MailAddress(cc.Trim()))
            End If
        End If

        If Not String.IsNullOrEmpty(bcc) Then
            If (bcc.Contains(";")) Then

                For Each a In bcc.Split(";")
                    If Trim(a).Length = 0 Then
                        Continue For
                    End If
                    mail.Bcc.Add(a.Trim())
                Next
            Else
                mail.Bcc.Add(New MailAddress(bcc.Trim()))
            End If
        End If

        ' Encoding.Default is the system ANSI code page on .NET Framework.
        mail.SubjectEncoding = Encoding.Default
        mail.Subject = subject

        ' alternateHtmlView is a shared field. While it is set, every send uses it and discards
        ' body.
        If IsNothing(alternateHtmlView) Then
            mail.Body = body
            mail.BodyEncoding = Encoding.Default
            ' A plain body is always sent as HTML.
            mail.IsBodyHtml = True
        Else
            mail.AlternateViews.Add(alternateHtmlView)
        End If



        ' fromAdress and name must be set before sending. The same address is used as both Sender
        ' and From.
        Dim sender As New MailAddress(fromAdress, name)

        mail.Sender = sender
        mail.Priority = MailPriority.Normal

        Dim attachment As Attachment
        If Not attachmentPaths Is Nothing Then
            For Each path In attachmentPaths
                ' Paths that do not exist are skipped without notice.
                If IO.File.Exists(path) Then
                    attachment = New System.Net.Mail.Attachment(path, Net.Mime.MediaTypeNames.Application.Octet)
                    With attachment.ContentDisposition
                        .CreationDate = IO.File.GetCreationTime(path)
                        .ModificationDate = IO.File.GetLastWriteTime(path)
                        .ReadDate = IO.File.GetLastAccessTime(path)
                    End With
                    mail.Attachments.Add(attachment)
                End If
            Next
        End If


        Dim client As New SmtpClient()

        client.Host = server
        client.Port = port
        ' Default credentials are turned off so that the NetworkCredential built from usern and
        ' passw is used.
        client.UseDefaultCredentials = False

        client.EnableSsl = bEnableSsl

        ' This callback is process-wide and is replaced on every send, so it affects every TLS
        ' connection the process opens afterwards. It accepts a server certificate only when there
        ' are no policy errors.
        ServicePointManager.ServerCertificateValidationCallback = Function(certSender As Object, certificate As X509Certificate, chain As X509Chain, policyErrors As SslPolicyErrors) policyErrors = SslPolicyErrors.None

        Dim basicCredential As New NetworkCredential()

        basicCredential.UserName = usern
        basicCredential.Password = passw


        client.Credentials = basicCredential

        mail.From = sender

        Try
            ' The catch order matters: SmtpFailedRecipientsException derives from
            ' SmtpFailedRecipientException, which derives from SmtpException. A more general catch
            ' placed earlier would hide the specific handlers.
            client.Send(mail)
            Try
                ' Disposing the attachments releases their files, so the files can be used again after
                ' sending.
                For Each mailAttachment As Attachment In mail.Attachments
                    mailAttachment.Dispose()
                Next
                attachment = Nothing
            Catch ex As Exception
                MsgBox("Beim Versuch den Zugriff auf den Anhang zu beenden, trat nach dem Senden der Mail folgender Fehler auf: " & ex.Message,
                        MsgBoxStyle.Critical, "Fehler")
            End Try

        Catch expSmtpFailed As SmtpFailedRecipientsException
            ' One or more recipients are incorrect.
            status = HandleSmtpFailedRecipientsException(mail, client, expSmtpFailed)

        Catch expSmtpFailedSingle As SmtpFailedRecipientException

            ' One or more recipients are incorrect.
            status = HandleSmtpFailedRecipientException(mail, client, expSmtpFailedSingle)

        Catch exSmtp As SmtpException

            status = HandleSmtpException(exSmtp)

        Catch exc As Exception

            ' The whole exception chain, including stack traces, goes into a single message box
            ' text.
            Dim catched As Exception = exc
            Dim msg As String = String.Empty
            While catched IsNot Nothing
                msg += catched.ToString()
                catched = catched.InnerException
            End While

            MsgBox("Beim Senden der Email trat ein scherwiegender Fehler auf : " & msg, MsgBoxStyle.Critical, "Email-Fehler")
            status = EmailNotificationStatus.PENDING.ToString()
        Finally
            For Each mailAttachment As Attachment In mail.Attachments
                mailAttachment.Dispose()
            Next
            client.Dispose()
        End Try
        Return status
    End Function

    ''' <summary>
    ''' Only MailboxBusy, MailboxUnavailable and TransactionFailed put the recipient back into To
    ''' for the retry. Other status codes drop it.
    ''' </summary>
    Private Shared Sub CheckStatusAndReaddress(ByVal mail As MailMessage, ByVal exception As SmtpFailedRecipientException)
        Select Case exception.StatusCode
            Case SmtpStatusCode.MailboxBusy,
                SmtpStatusCode.MailboxUnavailable,
                SmtpStatusCode.TransactionFailed

                MsgBox("This user caused a FailedRecipient exception = " & exception.FailedRecipient & " statusCode = " & exception.StatusCode.ToString() & " SmtpFailedRecipientException : " & exception.Message, MsgBoxStyle.Critical, "Email-Fehler")
                mail.To.Add(exception.FailedRecipient)
        End Select

    End Sub

    ''' <summary>
    ''' Handles several refused recipients by retrying once with those whose status code allows it.
    ''' If the retry fails, it returns PARTIALSTATE or PENDING; a recipient not retried gives PENDING.
    ''' </summary>
    Private Shared Function HandleSmtpFailedRecipientsException(ByRef mail As MailMessage, ByRef client As SmtpClient, ByVal ex As SmtpFailedRecipientsException) As String
        MsgBox("SmtpFailedRecipientsException : " & ex.Message, MsgBoxStyle.Critical, "Email-Fehler")
        Dim status As String = EmailNotificationStatus.SENT.ToString()

        Try
            ' To is rebuilt from the failed recipients alone. CC and Bcc are cleared, so the retry
            ' does not send to them again.
            mail.To.Clear()
            mail.CC.Clear()
            mail.Bcc.Clear()
            Dim builder As New StringBuilder("")
            For Each inner As SmtpFailedRecipientException In ex.InnerExceptions

                CheckStatusAndReaddress(mail, inner)
                builder.Append(inner.Message).Append(" ")
            Next

            ' One retry only, after a 5000 ms pause that blocks the calling thread. Anything other
            ' than SmtpException thrown here leaves send and reaches the caller. A recipient that is
            ' not retried does not get the mail.
            If mail.To.Count < ex.InnerExceptions.Length Then status = EmailNotificationStatus.PENDING.ToString()
            If mail.To.Count > 0 Then
                Thread.Sleep(5000)
                client.Send(mail)
            End If

        Catch exc As SmtpException

            MsgBox("SmtpException after retry " & exc.Message & " statusCode = " & exc.StatusCode.ToString(), MsgBoxStyle.Critical, "Email-Fehler")
            ' The check reads the message of the original exception, not the one from the retry.
            If (ex.Message.Contains(InvalidEmailAddress)) Then
                status = EmailNotificationStatus.PARTIALSTATE.ToString()
            Else
                status = EmailNotificationStatus.PENDING.ToString()
            End If
        End Try

        Return status
    End Function

    ''' <summary>
    ''' Single-recipient variant of the retry above, with the same status rules.
    ''' </summary>
    Private Shared Function HandleSmtpFailedRecipientException(ByRef mail As MailMessage, ByRef client As SmtpClient, ByVal ex As SmtpFailedRecipientException) As String
        MsgBox("SmtpFailedRecipientException : " & ex.Message, MsgBoxStyle.Critical, "Email-Fehler")
        Dim status As String = EmailNotificationStatus.SENT.ToString()
        Try
            mail.To.Clear()
            CheckStatusAndReaddress(mail, ex)
            If mail.To.Count > 0 Then
                Thread.Sleep(5000)
                client.Send(mail)
            Else
                status = EmailNotificationStatus.PENDING.ToString()
            End If


        Catch exc As SmtpException

            MsgBox("SmtpException after retry " & exc.Message & " statusCode = " & exc.StatusCode.ToString(), MsgBoxStyle.Critical, "Email-Fehler")
            If (ex.Message.Contains(InvalidEmailAddress)) Then
                status = EmailNotificationStatus.PARTIALSTATE.ToString()
            Else
                status = EmailNotificationStatus.PENDING.ToString()
            End If
        End Try

        Return status
    End Function

    ''' <summary>
    ''' Any other SMTP failure is reported and returned as PENDING, without a retry.
    ''' </summary>
    Private Shared Function HandleSmtpException(ByRef ex As SmtpException) As String
        MsgBox("SmptException occurred : " & ex.Message & " status code = " & ex.StatusCode.ToString(), MsgBoxStyle.Critical, "Email-Fehler")
        Return EmailNotificationStatus.PENDING.ToString()
    End Function
End Class
