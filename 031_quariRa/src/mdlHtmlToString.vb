' Builds the subject and body of an outgoing mail from template files or from fixed default texts,
' replacing upper-case placeholders with values from the shared mailObject. It also copies a
' signature file into a RichTextBox. mailObject must be set before any text function runs;
' EmailObject.getObject does this. TranslateFixedStrings is the single place where placeholders
' are resolved, and both the template readers and the default-text builders feed into it.
' getAlternateHTMLView stores the object number in the module field ObjNr before building the
' HTML, and getSubject reuses whatever value that field holds.
Imports System.Text
Imports System.IO
Imports System.Net.Mail
Imports System.Drawing
Imports System.Windows.Forms

Public Module mdlHtmlToString
    Private Const HTMLZeilenumbruch = "<br />"
    ''' <summary>
    ''' Wraps the body in a minimal XHTML page with one span that sets the font to Calibri 11pt;
    ''' htmlEnde closes the same elements.
    ''' </summary>
    Private Const HtmlAnfang = "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf & _
                               "<head><title></title></head>" & vbCrLf & _
                               "<body>" & vbCrLf & _
                               "<span style = ""font-family:Calibri;font-size:11pt"">" & vbCrLf
    Private Const htmlEnde = "</span>" & vbCrLf & "</body>" & vbCrLf & _
                                     "</html>"

    Public mailObject As EmailObject
    ''' <summary>
    ''' Read by TranslateFixedStrings for &lt;OBJEKTBEZ&gt;. It starts at 0 and only
    ''' getAlternateHTMLView changes it.
    ''' </summary>
    Private ObjNr As Integer


#Region "Normales setzen des Emailtextes"
    Public Function HtmlToString(bFixeTexteUmwandeln As Boolean)
        Dim HTMLText As String = String.Empty


        If File.Exists(mailObject.VorlagenBodyDatei) Then

            HTMLText = File.ReadAllText(mailObject.VorlagenBodyDatei, Encoding.Default)

            ' The template's own line breaks are removed first, so only <br /> tags become CRLF in
            ' the result.
            HTMLText = HTMLText.Replace(vbCr, "").Replace(vbLf, "")
            HTMLText = Replace(HTMLText, HTMLZeilenumbruch, vbCrLf)

            If bFixeTexteUmwandeln Then
                HTMLText = TranslateFixedStrings(HTMLText)
            End If

        End If
        Return HTMLText
    End Function


    Private Function TranslateFixedStrings(TextToTranslate As String) As String
        If TextToTranslate.Length = 0 Then Return TextToTranslate


        ' String.Replace is case-sensitive, so only upper-case placeholders such as <DOKUNAME> are
        ' replaced, while the IndexOf checks below search case-insensitively.
        TextToTranslate = TextToTranslate.Replace("<dokuname>".ToUpper, mailObject.DruckFormName)

        ' The combined salutation-plus-name forms, with or without a space between the tags, are
        ' replaced first, so the single <ANREDE> and <NAME> replacements below no longer find
        ' them.
        If Not TextToTranslate.ToUpper.IndexOf("<anrede><name>".ToUpper) < 0 Then
            TextToTranslate = TextToTranslate.Replace("<anrede><name>".ToUpper, mailObject.SetAnredeMitName)
        End If

        If Not TextToTranslate.ToUpper.IndexOf("<anrede> <name>".ToUpper) < 0 Then
            TextToTranslate = TextToTranslate.Replace("<anrede> <name>".ToUpper, mailObject.SetAnredeMitName)
        End If

        ' SetAnrede runs before SetName because it sets KeinNameNachAnrede, which SetName reads.
        ' When its tag is absent, each returns an empty string without a lookup.
        TextToTranslate = TextToTranslate.Replace("<anrede>".ToUpper, mailObject.SetAnrede(TextToTranslate.ToLower.IndexOf("<anrede>") >= 0))
        TextToTranslate = TextToTranslate.Replace("<name>".ToUpper, mailObject.SetName(TextToTranslate.ToLower.IndexOf("<name>") >= 0))

        ' Only month and year are used. Month 3 gives "03", which is joined with a dot to the
        ' four-digit year.
        TextToTranslate = TextToTranslate.Replace("<datumvon>".ToUpper, mailObject.AuswertAbDatum.Month.ToString("D2") + "." + mailObject.AuswertAbDatum.Year.ToString("D4"))
        TextToTranslate = TextToTranslate.Replace("<datumbis>".ToUpper, mailObject.AuswertBisDatum.Month.ToString("D2") + "." + mailObject.AuswertBisDatum.Year.ToString("D4"))

        TextToTranslate = TextToTranslate.Replace("<anschrift>".ToUpper, mailObject.SetAnschrift(TextToTranslate.ToLower.IndexOf("<anschrift>") >= 0))
        TextToTranslate = TextToTranslate.Replace("<objektbez>".ToUpper, mailObject.SetObjAdresse(ObjNr, TextToTranslate.ToLower.IndexOf("<objektbez>") >= 0))

        Return TextToTranslate

    End Function

    Public Function BetreffToString(bFixeTexteUmwandeln As Boolean) As String
        Dim Betreff As String = String.Empty

        If File.Exists(mailObject.VorlagenSubjectDatei) Then
            Betreff = File.ReadAllText(mailObject.VorlagenSubjectDatei, Encoding.Default)
            ' Line breaks are stripped only when translating, so an untranslated subject keeps
            ' them as read.
            If bFixeTexteUmwandeln Then
                Betreff = Betreff.Replace(vbCr, "").Replace(vbLf, "")

                Betreff = TranslateFixedStrings(Betreff)
            End If
        End If

        Return Betreff
    End Function

    ''' <summary>
    ''' bDefaultText returns a fixed sentence with no placeholders. Otherwise, with AdrNr above 0 or
    ''' with translation off, the salutation stays as &lt;ANREDE&gt; &lt;NAME&gt;. With AdrNr 0 or
    ''' below and translation on, the generic greeting is written out. DruckFormGender 0 selects
    ''' "Ihr" and any other value selects "Ihre".
    ''' </summary>
    Public Function SetDefaultMailText(Optional bNoTranslation As Boolean = False, Optional bDefaultText As Boolean = False) As String
        Dim MailText As String = String.Empty
        If bDefaultText Then
            MailText = "Bitte finden Sie das Dokument im Anhang."
            Return MailText
        End If

        If mailObject.AdrNr > 0 Then
            ' The string is converted to a Date for the comparison. A to-date after it selects the
            ' "von ... bis" wording; otherwise only <DATUMVON> is named, as a single month.
            If mailObject.AuswertBisDatum > "30.12.1899" Then
                MailText = "<ANREDE> <NAME> !" & vbCrLf & vbCrLf & "Hiermit übermitteln wir Ihnen " & (IIf(mailObject.DruckFormGender = 0, "Ihr", "Ihre")) & " " & mailObject.DruckFormName & " von <DATUMVON> bis <DATUMBIS>"
            Else
                MailText = "<ANREDE> <NAME> !" & vbCrLf & vbCrLf & "Hiermit übermitteln wir Ihnen " & (IIf(mailObject.DruckFormGender = 0, "Ihr", "Ihre")) & " " & mailObject.DruckFormName & " für den Monat <DATUMVON>"
            End If
        Else

            If bNoTranslation Then
                If mailObject.AuswertBisDatum > "30.12.1899" Then
                    MailText = "<ANREDE> <NAME> !" & vbCrLf & vbCrLf & "Hiermit übermitteln wir Ihnen " & (IIf(mailObject.DruckFormGender = 0, "Ihr", "Ihre")) & " " & mailObject.DruckFormName & " von <DATUMVON> bis <DATUMBIS>"
                Else
                    MailText = "<ANREDE> <NAME> !" & vbCrLf & vbCrLf & "Hiermit übermitteln wir Ihnen " & (IIf(mailObject.DruckFormGender = 0, "Ihr", "Ihre")) & " " & mailObject.DruckFormName & " für den Monat <DATUMVON>"
                End If

            Else
                If mailObject.AuswertBisDatum > "30.12.1899" Then
                    MailText = "Sehr geehrte Damen und Herren !" & vbCrLf & vbCrLf & "Hiermit übermitteln wir Ihnen " & (IIf(mailObject.DruckFormGender = 0, "Ihr", "Ihre")) & " " & mailObject.DruckFormName & " von <DATUMVON> bis <DATUMBIS>"
                Else
                    MailText = "Sehr geehrte Damen und Herren !" & vbCrLf & vbCrLf & "Hiermit übermitteln wir Ihnen " & (IIf(mailObject.DruckFormGender = 0, "Ihr", "Ihre")) & " " & mailObject.DruckFormName & " für den Monat <DATUMVON>"
                End If
            End If
        End If

        If Not bNoTranslation Then
            MailText = TranslateFixedStrings(MailText)
        End If
        Return MailText
    End Function
    ''' <summary>
    ''' Follows the same rules as SetDefaultMailText without the salutation. bDefaultText returns
    ''' the bare &lt;DOKUNAME&gt; placeholder untranslated.
    ''' </summary>
    Public Function SetDefaultMailBetreff(Optional bNoTranslation As Boolean = False, Optional bDefaultText As Boolean = False) As String
        Dim sBetreff As String = String.Empty
        If bDefaultText Then
            sBetreff = "<DOKUNAME>"
            Return sBetreff
        End If

        If mailObject.AuswertBisDatum > "30.12.1899" Then
            sBetreff = (IIf(mailObject.DruckFormGender = 0, "Ihr", "Ihre")) & " " & mailObject.DruckFormName & " von <DATUMVON> bis <DATUMBIS>"
        Else
            sBetreff = (IIf(mailObject.DruckFormGender = 0, "Ihr", "Ihre")) & " " & mailObject.DruckFormName & " für den Monat <DATUMVON>"
        End If

        If Not bNoTranslation Then
            sBetreff = TranslateFixedStrings(sBetreff)
        End If
        Return sBetreff
    End Function


#End Region

#Region "Html-Mail setzen"
    Public Function CreateHTMLMail() As String
        Dim HTMLmailTextDatei As String = mailObject.VorlagenBodyDatei
        Dim HTMLNachricht As String

        ' Without a body template, the translated default text is returned unwrapped and with CRLF
        ' breaks; getAlternateHTMLView converts those breaks to <br />.
        If Not File.Exists(HTMLmailTextDatei) Then
            Return SetDefaultMailText(False)
        End If

        Dim HTMLText As String = File.ReadAllText(HTMLmailTextDatei, Encoding.Default)

        ' Unlike HtmlToString, this keeps the template's line breaks as read. The signature HTML
        ' is added after two <br /> tags without translation.
        HTMLText = TranslateFixedStrings(HTMLText)

        HTMLNachricht = HtmlAnfang & vbCrLf & HTMLText & vbCrLf & "<br /><br />" & mailObject.signatureHTMLText & vbCrLf & htmlEnde

        Return HTMLNachricht
    End Function

    Public Function getAlternateHTMLView(pixSignature As Generic.List(Of LinkedResource), Optional _ObjNr As Integer = -1) As AlternateView
        ' Set before CreateHTMLMail so that <OBJEKTBEZ> uses this object; the default -1 makes
        ' SetObjAdresse return an empty string.
        ObjNr = _ObjNr
        Dim html As String = CreateHTMLMail()
        If Not File.Exists(mailObject.VorlagenBodyDatei) Then html = html.Replace(vbCrLf, HTMLZeilenumbruch)
        Dim avHtml As AlternateView
        Dim liner As LinkedResource

        avHtml = AlternateView.CreateAlternateViewFromString(html, Nothing, System.Net.Mime.MediaTypeNames.Text.Html)

        ' Each signature resource is attached to the HTML view so images the HTML refers to travel
        ' with the mail. A Nothing list makes this loop throw.
        For Each liner In pixSignature
            avHtml.LinkedResources.Add(liner)
        Next

        Return avHtml
    End Function

    Public Function getSubject() As String
        Dim MailSubjectDatei As String = mailObject.VorlagenSubjectDatei
        If Not File.Exists(MailSubjectDatei) Then
            Return SetDefaultMailBetreff(False)
        End If

        Dim Subject As String = File.ReadAllText(MailSubjectDatei, Encoding.Default)

        Subject = Subject.Replace(vbCr, "").Replace(vbLf, "")
        Subject = TranslateFixedStrings(Subject)

        Return Subject
    End Function


#End Region

    ''' <summary>
    ''' Reads the signature file, turns each &lt;br /&gt; into a line break and lets rtbTmp split
    ''' the text into lines. Each line containing an &lt;img src="..."&gt; tag is replaced by that
    ''' image, pasted into rtbMain through the clipboard, which overwrites the clipboard's contents;
    ''' any other text on that line is dropped. Other lines are appended as text. Errors are shown
    ''' in a message box rather than thrown.
    ''' </summary>
    Public Sub HVWin10SignaturToRchTxtBx(ByVal FullSignaturPfad As String, rtbMain As RichTextBox, rtbTmp As RichTextBox, picturePositions As Dictionary(Of Integer, String))

        Try
            If Not IO.File.Exists(FullSignaturPfad) Then
                Exit Sub
            End If
            Dim tmpFileText As String = String.Empty
            Dim DateiZeile As String = String.Empty
            Dim dummyText = String.Empty
            Dim PictureCount As Integer

            Using UnterSchriftsDatei As New System.IO.StreamReader(FullSignaturPfad)

                Do
                    DateiZeile = UnterSchriftsDatei.ReadLine

                    If IsNothing(DateiZeile) Then
                        Exit Do
                    End If
                    ' ReadLine strips line endings, so the lines are joined directly and only <br
                    ' /> tags produce breaks.
                    tmpFileText = tmpFileText & DateiZeile.Replace("<br />", vbCrLf)

                Loop Until DateiZeile Is Nothing

                UnterSchriftsDatei.Close()
            End Using

            rtbTmp.Text = tmpFileText
            PictureCount = 0

            For Each ZeilenText In rtbTmp.Lines
                If InStr(ZeilenText, "<img src=""") <> 0 Then

                    ' For a line like <img src="sig.png">, this gives sig.png. The path ends at
                    ' the closing quote.
                    dummyText = ZeilenText.Substring(ZeilenText.IndexOf("<img src=""") + Len("<img src="""))
                    dummyText = dummyText.Substring(0, dummyText.IndexOf(""""))
                    ' Missing image files are skipped without advancing PictureCount, so the keys
                    ' count only pasted images, starting at 0.
                    If Not File.Exists(dummyText) Then
                        Continue For
                    End If
                    Clipboard.Clear()
                    Using sigImage As Image = Image.FromFile(dummyText)
                        Clipboard.SetImage(sigImage)
                        rtbMain.Paste()
                    End Using
                    If picturePositions IsNot Nothing Then
                        ' A dictionary that already holds the key makes Add throw, which ends the
                        ' import through the Catch.
                        picturePositions.Add(PictureCount, dummyText)
                    End If

                    PictureCount = PictureCount + 1
                Else
                    rtbMain.AppendText(ZeilenText + vbCrLf)

                End If
            Next


        Catch ex As Exception
            MsgBox("Es trat folgender Fehler auf: " & ex.Message)
        End Try
    End Sub


End Module
