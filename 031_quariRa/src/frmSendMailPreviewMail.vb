' Shows an e-mail preview. init must be called before the form loads, to hand over the EmailObject
' and the two signature flags. On Load the object is put into mdlHtmlToString's shared mailObject.
' The body text from HtmlToString(True) and two blank lines go into rtbMailBody, optionally
' followed by a signature. The subject comes from BetreffToString(True). An Outlook signature is
' pasted from its RTF file through the clipboard; otherwise HVWin10SignaturToRchTxtBx adds it.
Imports combit.ListLabel24
Imports System.IO
Imports System.Windows.Forms
Public Class frmSendMailPreviewMail

    Private funktionen As New quariRa
    Dim bSignatur As Boolean
    Dim mailObject As EmailObject
    Dim bOutlookSignatur As Boolean


#Region "NurZeigen aktivieren"
    Private Const HTMLZeilenumbruch As String = "<br />"

#End Region


    Private Sub frmSendMailPreviewMail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Without an object from init, the form stays empty: no body, signature or subject is
        ' filled.
        If Not IsNothing(mailObject) Then
            mdlHtmlToString.mailObject = mailObject
        Else
            Exit Sub
        End If

        rtbMailBody.Text = HtmlToString(True) & vbNewLine & vbNewLine


        If bSignatur Then
            If bOutlookSignatur Then
                Call AppendSignaturOutlook()
            Else
                Call AppendSignaturBySYLAVO10()
            End If
        End If

        mdlHtmlToString.mailObject = mailObject
        inpBetreff.Text = BetreffToString(True)


    End Sub

    Private Sub AppendSignaturOutlook()
        ' Both the .htm file and its .rtf sibling must exist, or no signature is added; Replace
        ' changes every ".htm" in the path.
        If File.Exists(mailObject.SignaturDatei) And File.Exists(mailObject.SignaturDatei.Replace(".htm", ".rtf")) Then

            rtbSignatur.LoadFile(mailObject.SignaturDatei.Replace(".htm", ".rtf"), RichTextBoxStreamType.RichText)


            ' Zwischenablage löschen
            Clipboard.Clear()

            ' RTF in die Zwischenablage kopieren
            Clipboard.SetData(DataFormats.Rtf, rtbSignatur.Rtf)

            'ausgabetext.Rtf in Richtext einfügen
            rtbMailBody.Focus()
            ' Putting the caret past the end makes the paste land after the body and its blank
            ' lines; the user's clipboard content is lost.
            rtbMailBody.SelectionStart = rtbMailBody.Text.Length + 1
            rtbMailBody.Paste()
        End If
    End Sub

    Private Sub AppendSignaturBySYLAVO10()
        Call HVWin10SignaturToRchTxtBx(mailObject.SignaturDatei, rtbMailBody, rtbSignatur, Nothing)
    End Sub
    ''' <summary>
    ''' A Nothing object keeps any earlier mailObject, but both flags are still overwritten.
    ''' </summary>
    Public Sub init(_mailObject As EmailObject, _bSignatur As Boolean, _bOutlookSignatur As Boolean)
        bSignatur = _bSignatur
        bOutlookSignatur = _bOutlookSignatur
        If Not IsNothing(_mailObject) Then
            mailObject = _mailObject
        End If
    End Sub

End Class
