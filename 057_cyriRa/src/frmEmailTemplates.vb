' Edits e-mail body and subject templates and the user's mail signatures on two tabs, keeping the
' texts in files on disk and their locations in the EmailVorlagen and EmailSignaturen tables. On
' the template tab, choosing an entry in cmbDruckFormular or moving vscrollBetreffe rebuilds body
' and subject from htm files through quariRa.mdlHtmlToString, and writes default files when none
' exist. On the signature tab, the EmailSignaturen rows are listed and shown, either as files
' written by this form or as files imported from the signature folder under ApplicationData, and
' one row is kept as default. LadeDaten runs the loading sequence at start and on refresh, and the
' toolbar save writes whichever tab is active. Throughout, the row index in MailTemplateData and
' MailSignData is taken to equal the item index in the combo box and list view, because both lists
' are filled in row order.
Imports System.IO
Imports System.Environment
Imports System.Object
Imports System.Text
Imports hvwDBCon


Public Class frmEmailTemplates

    ''' <summary>
    ''' Name of the selected template as shown in the combo box, passed to the email object as
    ''' DruckFormName.
    ''' </summary>
    Private DruckÜbergabeText As String
    ''' <summary>
    ''' Taken from the selected row's MailVorlagenGeschlecht column and passed on as
    ''' DruckFormGender; it stays 0 until a template is chosen.
    ''' </summary>
    Private DruckÜbergabeGeschlecht As Integer = 0

    ''' <summary>
    ''' Appended to every text line when rich text is turned into HTML, so each editor line becomes
    ''' one line of HTML output.
    ''' </summary>
    Private Const HTMLZeilenumbruch As String = "<br />"

    ''' <summary>
    ''' File name and folder of the signature being shown or added. SetSignaturNamen,
    ''' cmdAddOutlookSign_Click and NeuerSignaturDatensatz set them; ShowHVW10Signatur joins them
    ''' into the file path. The initial file name is only used until one of those runs.
    ''' </summary>
    Private SignaturHtmDateiName As String = "TestSignatur0001.htm"
    Private SignaturPfad As String = String.Empty
    ''' <summary>
    ''' Records which box, subject or body, was entered last, so AddFixText_Click pastes
    ''' placeholders into that box.
    ''' </summary>
    Private bFocusOnBetreff As Boolean = False
    ''' <summary>
    ''' Full paths of the htm files found in the signature folder, in the same order as the
    ''' lbOutlookSignaturen items, so a list box index maps directly to a path.
    ''' </summary>
    Private lstOutlookSignaturen As List(Of String)

    ''' <summary>
    ''' Template rows and their connection; row edits made on this table are followed by
    ''' MailTemplateCon.update().
    ''' </summary>
    Private MailTemplateData As DataTable
    Private MailTemplateCon As New hvwDBConNET

    ''' <summary>
    ''' Signature rows and their connection; SignSelect replaces the table, and edits are followed
    ''' by EndCurrentEdit and MailSignCon.update().
    ''' </summary>
    Private MailSignData As DataTable
    Private MailSignCon As New hvwDBConNET

    ''' <summary>
    ''' Maps a plain-text length in the signature editor to an image file path. cmdAddPicture_Click
    ''' adds entries; SaveSignatur reads them in key order to place img tags. The dictionary is also
    ''' passed to HVWin10SignaturToRchTxtBx when a stored signature is shown.
    ''' </summary>
    Private PicturePositions As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' True only while AutoRefresh reloads; the Finally there resets it even when loading fails.
    ''' </summary>
    Private InAutoRefresh As Boolean = False


    ''' <summary>
    ''' Prepares the toolbar and hides the menu bar, sets the database path on both connections
    ''' before LadeDaten queries through them, then loads everything. A Textestamm right of 10 makes
    ''' the form read-only and also disables the body editor.
    ''' </summary>
    Private Sub frmEmailTemplates_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            SetToolstrip("0,1,3,4,5,6,7,8,9,10,11,14,15,16,", "0,1,3,4,5,6,7,8,9,10,11,14,15,16,")
            MenuBar.Visible = False
            MailSignCon.pfad = Info.HvDbPfadMand
            MailTemplateCon.pfad = Info.HvDbPfadMand

            LadeDaten()
            If Info.Zugriffsrecht.Textestamm = 10 Then
                funktionen.nurLesen(Me)
                rtbMailText.Enabled = False
            End If

        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in frmEmailTemplates_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Handles VisibleChanged as well as FormClosed, so hiding the form also closes both
    ''' connections.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        MailSignCon.schließen()
        MailTemplateCon.schließen()
    End Sub

    ''' <summary>
    ''' Refills the template combo from EmailVorlagen ordered by MailVorlagenID, so combo item i is
    ''' row i of MailTemplateData. A Nothing result is taken as a missing table: the user is warned
    ''' and the combo stays empty.
    ''' </summary>
    Private Sub LoadMailData()
        Try
            ' Cleared first because KorrigiereTemplatePfad calls this again after LadeDaten
            ' already filled the combo; without the clear, every name would appear twice.
            cmbDruckFormular.Items.Clear()

            ' The table is replaced, not merged, so a row edited in memory but not saved is gone
            ' after this query.
            MailTemplateData = MailTemplateCon.AbfrageAusführen("SELECT * FROM EmailVorlagen ORDER BY MailVorlagenID")
            If MailTemplateData Is Nothing Then
                MsgBox("Bitte installieren Sie umgehend das Datenbank-Update 101...", MsgBoxStyle.Exclamation, "fehlende Tabelle")
                Return
            End If

            Dim intCounterDruckListe As Integer
            For intCounterDruckListe = 0 To MailTemplateData.Rows.Count - 1
                cmbDruckFormular.Items.Add(MailTemplateData.Rows(intCounterDruckListe)("MailVorlagenName").ToString)
            Next
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in LoadMailData"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the subject file with the text of inpBetreff. The old file is deleted first because
    ''' the writer opens in append mode; without the delete, the new subject would be added below
    ''' the old one. If the delete fails, the user is told and nothing is written.
    ''' </summary>
    Private Sub SaveBetreff(TextDatei As String)
        Try
            ' Check if File does already exist
            If File.Exists(TextDatei) Then
                Try
                    File.Delete(TextDatei)
                Catch exception As Exception
                    MsgBox("Es sieht so aus, als hätten Sie keine Berechtigung um die folgende Datei zu löschen" + vbCrLf + vbCrLf +
                           TextDatei, MsgBoxStyle.Exclamation, "Benutzerrechte")
                    Return
                End Try
            End If

            ' Write the string to the html text file.
            Using writer As StreamWriter = New StreamWriter(TextDatei, True, Encoding.Default)
                ' WriteLine adds a line break after the subject, and the text is written in the
                ' system default encoding.
                writer.WriteLine(inpBetreff.Text)
                writer.Close()
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in SaveBetreff"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Loads body and subject of the selected template into the editors. A quariRa.EmailObject
    ''' carries address number 0 and the template's name and gender. vscrollBetreffe picks the
    ''' single-month or the period variant. For both body and subject, an existing file is converted
    ''' to text; otherwise mdlHtmlToString supplies default text, which is saved at once so the file
    ''' exists the next time. Returns early when there is no selection or no path can be built.
    ''' </summary>
    Private Sub CreateHtmlTemplate()
        Try
            ' SelectedIndex is -1 after the combo is cleared, and the SelectedIndexChanged handler
            ' calls this in that state too.
            If cmbDruckFormular.SelectedIndex < 0 Then Return

            DruckÜbergabeText = cmbDruckFormular.Items(cmbDruckFormular.SelectedIndex).ToString()
            ' The combo index doubles as the row index, which holds because LoadMailData adds
            ' names in row order.
            DruckÜbergabeGeschlecht = CInt(MailTemplateData.Rows(cmbDruckFormular.SelectedIndex)("MailVorlagenGeschlecht"))

            Dim objEmail As New quariRa.EmailObject(Info)
            objEmail.AdrNr = 0
            objEmail.DruckFormGender = DruckÜbergabeGeschlecht
            objEmail.DruckFormName = DruckÜbergabeText

            ' Value 0 means the one-month variant and any other value the period variant; the
            ' header label and the AuswertBisDatum given to the email object follow that choice.
            If vscrollBetreffe.Value = 0 Then
                lblBetreffHeader.Text = "Betreff (FÜR Monat.Jahr - mm.yyyy)"
                objEmail.AuswertBisDatum = CDate("30.12.1899")
            Else
                lblBetreffHeader.Text = "Betreff (VON Monat.Jahr BIS Monat.Jahr - mm.yyyy bis mm.yyyy)"
                objEmail.AuswertBisDatum = CDate("31.12.2099")
            End If

            ' Lade Text aus Html-Template 
            Dim strHtmPfad As String = getHtmlPfad()
            ' getHtmlPfad returns an empty string when there is no usable template data, and
            ' Nothing after an error; VB treats both as equal to "".
            If strHtmPfad = "" Then Return

            If File.Exists(strHtmPfad) Then
                objEmail.VorlagenBodyDatei = strHtmPfad
                ' The converter reads the email object from its mailObject field, so the field is
                ' assigned before every conversion call.
                quariRa.mdlHtmlToString.mailObject = objEmail
                rtbMailText.Text = quariRa.mdlHtmlToString.HtmlToString(False)
            Else
                quariRa.mdlHtmlToString.mailObject = objEmail
                ' The second argument is True only for the first template in the combo, index 0.
                rtbMailText.Text = quariRa.mdlHtmlToString.SetDefaultMailText(True, cmbDruckFormular.SelectedIndex = 0)
                ' Save new template to htm file
                SaveTemplateToHTML(getHtmlPfad())
            End If

            ' The same variable now holds the subject file path; the branches below mirror the
            ' body handling.
            strHtmPfad = getBetreffPfad()
            If strHtmPfad = "" Then Return

            If File.Exists(strHtmPfad) Then
                objEmail.VorlagenSubjectDatei = strHtmPfad
                quariRa.mdlHtmlToString.mailObject = objEmail
                inpBetreff.Text = quariRa.mdlHtmlToString.BetreffToString(False)
            Else
                quariRa.mdlHtmlToString.mailObject = objEmail
                ' As with the body, the last argument is True only for template index 0, and the
                ' default subject is written straight to disk by SaveBetreff.
                inpBetreff.Text = quariRa.mdlHtmlToString.SetDefaultMailBetreff(True, cmbDruckFormular.SelectedIndex = 0)
                ' Save new template to htm file
                SaveBetreff(getBetreffPfad())
            End If
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in CreateHtmlTemplate"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Converts the editor to HTML line by line: each line gets "&lt;br /&gt;" and a CRLF appended;
    ''' fonts, colours and images are dropped. For example, lines "A" and "B" give "A&lt;br /&gt;"
    ''' CRLF "B&lt;br /&gt;" CRLF. An empty box returns an empty string without looping.
    ''' </summary>
    Private Function ConvertedHtmlString(ByVal rtb As RichTextBox) _
        As String

        If rtb.TextLength = 0 Then
            Return String.Empty
        End If

        Try
            Dim resultString As String = ""

            For Each sLine As String In rtb.Lines
                resultString = resultString + sLine + HTMLZeilenumbruch + vbCrLf
            Next

            Return resultString
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in ConvertedHtmlString"
            err.VbStandardFehler(ex)
            Return String.Empty
        End Try
    End Function


    ''' <summary>
    ''' Writes the body editor as HTML to the given file and creates its folder first when missing.
    ''' Like SaveBetreff, it deletes an existing file before writing, because the writer appends. A
    ''' failed folder creation or delete shows a message and stops without writing.
    ''' </summary>
    Private Sub SaveTemplateToHTML(HtmlDatei As String)
        Try
            If Not Directory.Exists(Path.GetDirectoryName(HtmlDatei)) Then
                Try
                    Directory.CreateDirectory(Path.GetDirectoryName(HtmlDatei))
                Catch exception As Exception
                    MsgBox("Es sieht so aus, als hätten Sie keine Berechtigung um den folgenden Ordner zu erstellen" + vbCrLf + vbCrLf +
                           Path.GetDirectoryName(HtmlDatei), MsgBoxStyle.Exclamation, "Benutzerrechte")
                    Return
                End Try
            End If

            ' Konvertieren der Richtext Oberfläch in lesbaren HTML code für die Templates
            Dim psCompleteHtmlText As String = ConvertedHtmlString(rtbMailText) + vbCrLf
            ' Check if File does already exist
            If File.Exists(HtmlDatei) Then
                Try
                    File.Delete(HtmlDatei)
                Catch exception As Exception
                    MsgBox("Es sieht so aus, als hätten Sie keine Berechtigung um die folgende Datei zu löschen" + vbCrLf + vbCrLf +
                           HtmlDatei, MsgBoxStyle.Exclamation, "Benutzerrechte")
                    Return
                End Try
            End If

            ' Write the string to the html text file.
            Using writer As StreamWriter = New StreamWriter(HtmlDatei, True, Encoding.Default)
                writer.WriteLine(psCompleteHtmlText)
                writer.Close()
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in SaveTemplateToHTML"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the body file path from the selected row: MailVorlagenPfad, a backslash, then
    ''' MailVorlagenText for the single-month variant or MailVorlagenTextZeitraum for the period
    ''' variant. Example: folder C:\T and file a.htm give C:\T\a.htm. After an exception the
    ''' function returns Nothing.
    ''' </summary>
    Private Function getHtmlPfad() As String
        If NoDataAvailable() Then
            Return String.Empty
        End If
        Try
            If vscrollBetreffe.Value = 0 Then
                Return MailTemplateData.Rows(cmbDruckFormular.SelectedIndex)("MailVorlagenPfad").ToString + "\" + MailTemplateData.Rows(cmbDruckFormular.SelectedIndex)("MailVorlagenText").ToString
            Else
                Return MailTemplateData.Rows(cmbDruckFormular.SelectedIndex)("MailVorlagenPfad").ToString + "\" + MailTemplateData.Rows(cmbDruckFormular.SelectedIndex)("MailVorlagenTextZeitraum").ToString
            End If
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in getHtmlPfad"
            err.VbStandardFehler(ex)
        End Try

    End Function
    ''' <summary>
    ''' Same as getHtmlPfad for the subject file, using MailVorlagenBetreff or
    ''' MailVorlagenBetreffZeitraum depending on vscrollBetreffe.
    ''' </summary>
    Private Function getBetreffPfad() As String
        If NoDataAvailable() Then
            Return String.Empty
        End If
        Try
            If vscrollBetreffe.Value = 0 Then
                Return MailTemplateData.Rows(cmbDruckFormular.SelectedIndex)("MailVorlagenPfad").ToString + "\" + MailTemplateData.Rows(cmbDruckFormular.SelectedIndex)("MailVorlagenBetreff").ToString
            Else
                Return MailTemplateData.Rows(cmbDruckFormular.SelectedIndex)("MailVorlagenPfad").ToString + "\" + MailTemplateData.Rows(cmbDruckFormular.SelectedIndex)("MailVorlagenBetreffZeitraum").ToString
            End If
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in getBetreffPfad"
            err.VbStandardFehler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when there is no table, the table has no rows, or the selected row cannot be
    ''' read. A SelectedIndex of -1 or past the last row makes Rows() throw; the catch reports this
    ''' and also returns True.
    ''' </summary>
    Private Function NoDataAvailable() As Boolean
        Try
            If IsNothing(MailTemplateData) Then
                Return True
            End If
            If MailTemplateData.Rows.Count = 0 Then
                Return True
            End If
            If IsNothing(MailTemplateData.Rows(cmbDruckFormular.SelectedIndex)) Then
                Return True
            End If
            Return False
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in NoDataAvailable"
            err.VbStandardFehler(ex)
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Resets the variant to single-month and shows the period scrollbar only for templates after
    ''' the first. It then loads the texts and shows the template folder. The document-name
    ''' placeholder button is visible only for template 0. Setting Value to 0 raises ValueChanged
    ''' when the value was different, so CreateHtmlTemplate may run twice here.
    ''' </summary>
    Private Sub cmbDruckFormular_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDruckFormular.SelectedIndexChanged
        vscrollBetreffe.Value = 0
        vscrollBetreffe.Visible = cmbDruckFormular.SelectedIndex > 0
        CreateHtmlTemplate()

        If cmbDruckFormular.SelectedIndex < 0 Then
            Return
        End If
        Try
            ' Guards against a combo index beyond the last row before reading the folder column.
            If MailTemplateData.Rows.Count - 1 >= cmbDruckFormular.SelectedIndex Then
                lblPfadTemplates.Text = MailTemplateData.Rows(cmbDruckFormular.SelectedIndex)("MailVorlagenPfad")
            End If
            cmdDruckname.Visible = cmbDruckFormular.SelectedIndex = 0
        Catch ex As Exception
            ' Any failure while showing the folder just shows n/a instead of reporting an error.
            lblPfadTemplates.Text = "n/a"
        End Try

    End Sub

    ''' <summary>
    ''' Replaces every template folder that does not exist on this machine with the MailTemplates
    ''' folder under HvDbPfadTemplate, saves the rows, and refills the combo. Because LoadMailData
    ''' clears the combo, the selection is lost, and LadeDaten sets it again afterwards.
    ''' </summary>
    Private Sub KorrigiereTemplatePfad()
        ' No Nothing check here; LadeDaten calls this only when the combo has items, which
        ' requires a loaded table.
        For Each r As DataRow In MailTemplateData.Rows
            If Not Directory.Exists(r("MailVorlagenPfad")) Then
                r("MailVorlagenPfad") = Info.HvDbPfadTemplate + "\Templates\MailTemplates"
            End If
        Next

        MailTemplateCon.update()
        LoadMailData()
    End Sub
    ''' <summary>
    ''' Points every signature row not flagged MailSignIsFromOutlook to the fixed MailSignatur
    ''' folder under HvDbPfadTemplate, then commits binding edits and saves. Imported rows keep the
    ''' folder they were added from.
    ''' </summary>
    Private Sub KorrigiereSignaturePfad()
        For Each r As DataRow In MailSignData.Rows
            If r("MailSignIsFromOutlook") = True Then
                Continue For
            End If
            If r("MailSignPfad") <> Info.HvDbPfadTemplate + "\Templates\MailTemplates\MailSignatur" Then
                r("MailSignPfad") = Info.HvDbPfadTemplate + "\Templates\MailTemplates\MailSignatur"
            End If

        Next
        ' EndCurrentEdit commits an edit still held by the binding manager, so update sees the
        ' changed rows.
        BindingContext(MailSignData).EndCurrentEdit()

        MailSignCon.update()
    End Sub


    ''' <summary>
    ''' Shared handler for all placeholder buttons. It puts the button caption, padded with one
    ''' space on each side, on the clipboard and pastes it into the box entered last; whatever was
    ''' on the clipboard before is replaced. For the subject, nothing is pasted when the result
    ''' would exceed 255 characters. Example: 250 characters plus a 4-character caption plus 2
    ''' spaces makes 256, so the paste is skipped.
    ''' </summary>
    Private Sub AddFixText_Click(sender As Object, e As EventArgs) Handles cmdAdressAnrede.Click, cmdAdressName.Click, cmdDatumVon.Click, cmdDatumBis.Click,
        cmdAnschrift.Click, cmdObjBezeich.Click, cmdDruckname.Click
        Try
            Clipboard.Clear()
            ' sender is typed Object, so .Text is resolved by late binding at run time.
            Clipboard.SetText(" " & sender.Text & " ")

            If Not bFocusOnBetreff Then
                rtbMailText.Paste()
            Else
                If inpBetreff.TextLength + sender.text.Length + 2 > 255 Then Return 'Visum-Betreff kann nur maximal 255 Zeichen haben
                inpBetreff.Paste()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in AddFixText_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Switching variants reloads body and subject from the matching files, replacing any unsaved
    ''' text in both editors.
    ''' </summary>
    Private Sub vscrollBetreffe_ValueChanged(sender As Object, e As EventArgs) Handles vscrollBetreffe.ValueChanged
        CreateHtmlTemplate()
    End Sub

    ''' <summary>
    ''' Entering either box sets the paste target used by AddFixText_Click.
    ''' </summary>
    Private Sub inpBetreff_Enter(sender As Object, e As EventArgs) Handles inpBetreff.Enter
        bFocusOnBetreff = True
    End Sub
    Private Sub inpText_Enter(sender As Object, e As EventArgs) Handles rtbMailText.Enter
        bFocusOnBetreff = False
    End Sub

    ''' <summary>
    ''' Saves the signature editor as an htm file named after inpMailSignName in the MailSignatur
    ''' folder, then adds a table row when none matches. Lines are converted as in
    ''' ConvertedHtmlString, with img tags from PicturePositions inserted between lines. A disabled
    ''' editor, as for an imported signature or a read-only user, means nothing is saved. An empty
    ''' name moves focus to the name box instead of saving.
    ''' </summary>
    Private Sub SaveSignatur()
        If Not rtbMailSignatur.Enabled Then
            Return
        End If
        Try
            If inpMailSignName.TextLength = 0 Then

                inpMailSignName.Focus()
                Return
            End If

            Dim psCompleteHtmlText As String = ""
            Dim PicIndex As Integer = 0
            Dim PlainLength As Integer = 0
            For Each sLine As String In rtbMailSignatur.Lines
                psCompleteHtmlText = psCompleteHtmlText + sLine + HTMLZeilenumbruch + vbCrLf
                ' The +1 counts the line break, matching cmdAddPicture_Click, which records
                ' Text.Length + 1 for the same text.
                PlainLength += sLine.Length + 1
                If PicturePositions.Count > PicIndex Then
                    ' Picture keys are plain text lengths, so they are compared with the plain
                    ' text length read so far, each line counted with its line break. Example: a
                    ' picture added after "Hallo" has key 6. After the first line the plain
                    ' length is 6, so the image goes right after that line. At most one image is
                    ' placed per line.
                    If PlainLength >= PicturePositions.Keys(PicIndex) Then
                        ' The src is the picture's original file path, so the HTML points at the
                        ' bitmap where the user picked it.
                        psCompleteHtmlText += "<br /><img src=""" + PicturePositions(PicturePositions.Keys(PicIndex)) + """><br />"
                        PicIndex += 1
                    End If
                End If
            Next

            Dim HtmlDatei As String
            ' The name typed by the user is used as the file name as it stands.
            HtmlDatei = Info.HvDbPfadTemplate + "\Templates\MailTemplates\MailSignatur\" + inpMailSignName.Text + ".htm"

            If Not Directory.Exists(Path.GetDirectoryName(HtmlDatei)) Then
                Try
                    Directory.CreateDirectory(Path.GetDirectoryName(HtmlDatei))
                Catch exception As Exception
                    MsgBox("Es sieht so aus, als hätten Sie keine Berechtigung um den folgenden Ordner zu erstellen" + vbCrLf + vbCrLf +
                           Path.GetDirectoryName(HtmlDatei), MsgBoxStyle.Exclamation, "Benutzerrechte")
                    Return
                End Try
            End If

            ' Check if File does already exist
            If File.Exists(HtmlDatei) Then
                Try
                    File.Delete(HtmlDatei)
                Catch exception As Exception
                    MsgBox("Es sieht so aus, als hätten Sie keine Berechtigung um die folgende Datei zu löschen" + vbCrLf + vbCrLf +
                           HtmlDatei, MsgBoxStyle.Exclamation, "Benutzerrechte")
                    Return
                End Try
            End If

            ' Write the string to the html text file.
            Using writer As StreamWriter = New StreamWriter(HtmlDatei, True, Encoding.Default)
                writer.WriteLine(psCompleteHtmlText)
                writer.Close()
            End Using

            ' False marks the signature as made in this form; a row is only added when no row with
            ' the same name, folder and file exists.
            NeuerSignaturDatensatz(False)
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in SaveSignatur"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Shows a stored signature. SetSignaturNamen copies file name, folder and display name from
    ''' row lstvIndex. The file is then loaded into the editor through HVWin10SignaturToRchTxtBx,
    ''' which also gets rchTextCopy and PicturePositions. Editing controls are enabled only when the
    ''' Textestamm right is 0.
    ''' </summary>
    Private Sub ShowHVW10Signatur(lstvIndex As Integer)
        Try
            SetSignaturNamen(lstvIndex)
            ' Cleared first so that a failed load does not leave the previous signature in the
            ' editor.
            rtbMailSignatur.Text = String.Empty
            quariRa.mdlHtmlToString.HVWin10SignaturToRchTxtBx(SignaturPfad + "\" + SignaturHtmDateiName, rtbMailSignatur, rchTextCopy, PicturePositions)
            cmdAddPicture.Enabled = Info.Zugriffsrecht.Textestamm = 0
            rtbMailSignatur.Enabled = Info.Zugriffsrecht.Textestamm = 0
            inpMailSignName.Enabled = Info.Zugriffsrecht.Textestamm = 0
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in ShowHVW10Signatur"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The button and the context menu item both start a new signature.
    ''' </summary>
    Private Sub cmdNeueSignatur_Click(sender As Object, e As EventArgs) Handles cmdNeueSignatur.Click
        SignaturNeuAnlegen()
    End Sub
    Private Sub mnuItemNeu_Click(sender As Object, e As EventArgs) Handles mnuItemNeu.Click
        SignaturNeuAnlegen()
    End Sub

    ''' <summary>
    ''' Starts a blank signature: forgets recorded picture positions, enables the editor for users
    ''' with Textestamm right 0, clears name and text, and focuses the name box, since SaveSignatur
    ''' refuses an empty name.
    ''' </summary>
    Private Sub SignaturNeuAnlegen()
        Try
            PicturePositions.Clear()
            PicturePositions = New Dictionary(Of Integer, String)

            rtbMailSignatur.Enabled = Info.Zugriffsrecht.Textestamm = 0
            inpMailSignName.Enabled = Info.Zugriffsrecht.Textestamm = 0
            cmdAddPicture.Enabled = Info.Zugriffsrecht.Textestamm = 0

            inpMailSignName.Text = String.Empty
            rtbMailSignatur.Text = String.Empty
            inpMailSignName.Focus()

        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in SignaturNeuAnlegen"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The button and the context menu item both open the selected signature.
    ''' </summary>
    Private Sub cmdBearbeiteSignatur_Click(sender As Object, e As EventArgs) Handles cmdBearbeiteSignatur.Click
        SignaturBearbeiten()
    End Sub
    Private Sub mnuItemBearbeiten_Click(sender As Object, e As EventArgs) Handles mnuItemBearbeiten.Click
        SignaturBearbeiten()
    End Sub
    ''' <summary>
    ''' Opens the selected list item. Rows flagged MailSignIsFromOutlook show a notice and are then
    ''' only displayed, from the .rtf file that sits next to the .htm file. Other rows get fresh
    ''' picture positions and are loaded for editing. The list index is used as the row index, which
    ''' holds because LoadSignatureData fills the list in row order.
    ''' </summary>
    Private Sub SignaturBearbeiten()
        Try
            If lstvSignaturenListe.SelectedItems.Count = 0 Then Return

            If MailSignData.Rows(lstvSignaturenListe.SelectedItems(0).Index)("MailSignIsFromOutlook") = True Then
                MsgBox("Outlook-Signaturen können nur angezeigt, jedoch nicht bearbeitet werden. " +
                       " Bitte öffnen Sie Ihr Outlook Programm und editieren dort die gewünschte Signatur " + lstvSignaturenListe.SelectedItems(0).Text + vbCrLf +
                       "Die Änderungen werden sofort übernommen, da HVWin10 direkt auf Ihre Outlook Signatur Dateien zugreift.", MsgBoxStyle.Information,
                       "Bearbeiten nicht möglich")
                Dim sOutlookSignaturRTF As String = MailSignData.Rows(lstvSignaturenListe.SelectedItems(0).Index)("MailSignPfad").ToString() + "\" + MailSignData.Rows(lstvSignaturenListe.SelectedItems(0).Index)("MailSignDateiname").ToString()
                ' Replace changes every ".htm" in the path, not only the extension.
                ShowOutlookSignature(sOutlookSignaturRTF.Replace(".htm", ".rtf"))
            Else
                PicturePositions.Clear()
                PicturePositions = New Dictionary(Of Integer, String)
                ShowHVW10Signatur(lstvSignaturenListe.SelectedItems(0).Index)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in SignaturBearbeiten"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Lets the user pick one bmp file and records its path under key Text.Length + 1, for example
    ''' key 6 after "Hallo". The image is then pasted at the caret through the clipboard. The key
    ''' depends on the text length only, not on the caret. A second picture at an unchanged length
    ''' has the same key, so Add throws and the catch reports it.
    ''' </summary>
    Private Sub cmdAddPicture_Click(sender As Object, e As EventArgs) Handles cmdAddPicture.Click
        Dim dialog As New OpenFileDialog()

        Try
            dialog.Multiselect = False
            dialog.DefaultExt = "*.bmp"
            dialog.Filter = "BMP Dateien|*.bmp"

            If dialog.ShowDialog() = DialogResult.OK And dialog.FileName.Length > 0 Then
                PicturePositions.Add(rtbMailSignatur.Text.Length + 1, dialog.FileName)

                Clipboard.Clear()
                ' The Using disposes the image once it is on the clipboard, so the bmp file is not
                ' kept open.
                Using img As System.Drawing.Image = System.Drawing.Image.FromFile(dialog.FileName)
                    Clipboard.SetImage(img)
                End Using
                rtbMailSignatur.Paste()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in cmdAddPicture_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Scans the signature folder under ApplicationData for htm files. Each file name without its
    ''' extension goes to lbOutlookSignaturen and its full path to lstOutlookSignaturen at the same
    ''' position, and the first entry is selected. If the folder is missing, both lists stay empty.
    ''' The import button is enabled only when entries exist and the Textestamm right is 0.
    ''' </summary>
    Private Sub LoadOutlookSignatures()
        Try
            Dim outlookSignatursFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Microsoft\Signatures"
            Dim Signaturen As DirectoryInfo = New DirectoryInfo(outlookSignatursFolder)

            lstOutlookSignaturen = New List(Of String)
            If Signaturen.Exists Then
                Dim Names As IO.FileInfo() = Signaturen.GetFiles("*.htm")
                For IdxFileName As Integer = 0 To Names.Count - 1
                    ' Replace removes every occurrence of the extension text in the name, not only
                    ' the one at the end.
                    lbOutlookSignaturen.Items.Add(Names(IdxFileName).Name.Replace(Names(IdxFileName).Extension, String.Empty))
                    lstOutlookSignaturen.Add(Names(IdxFileName).FullName)
                    If IdxFileName = 0 Then
                        ' Selecting raises SelectedIndexChanged, which reads
                        ' lstOutlookSignaturen(0); that path was added on the line above, so the
                        ' lookup works.
                        lbOutlookSignaturen.SelectedIndex = 0
                    End If
                Next
            End If

            If lbOutlookSignaturen.Items.Count > 0 Then
                cmdAddOutlookSign.Enabled = Info.Zugriffsrecht.Textestamm = 0
            End If
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in LoadOutlookSignatures"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Locks the editor, since signatures from the external folder are shown read-only, and clears
    ''' the list box first because LoadOutlookSignatures only appends.
    ''' </summary>
    Private Sub cmdLoadOutlookSignatures_Click(sender As Object, e As EventArgs) Handles cmdLoadOutlookSignatures.Click
        rtbMailSignatur.Enabled = False
        inpMailSignName.Enabled = False
        cmdAddPicture.Enabled = False
        lbOutlookSignaturen.Items.Clear()
        LoadOutlookSignatures()
    End Sub

    ''' <summary>
    ''' Loads a signature .rtf into the editor and takes the display name from the file name. The
    ''' path is reversed, cut at its first backslash (the last one in the original), and reversed
    ''' back. Example: C:\S\Mail.rtf reversed is "ftr.liaM\S\:C", cut to "ftr.liaM", reversed to
    ''' "Mail.rtf", and shown as "Mail". A missing file leaves everything unchanged.
    ''' </summary>
    Private Sub ShowOutlookSignature(signFileName As String)
        Try
            ' Doubled backslashes are collapsed; they occur when a folder stored with a trailing
            ' backslash, as cmdAddOutlookSign_Click stores it, is joined with another "\".
            signFileName = Replace(signFileName, "\\", "\")
            If File.Exists(signFileName) Then
                rtbMailSignatur.LoadFile(signFileName, RichTextBoxStreamType.RichText)
                Dim sSignName As String = signFileName.Replace(".htm", String.Empty)
                sSignName = StrReverse(sSignName) 'Back Replace = find first
                sSignName = sSignName.Substring(0, sSignName.IndexOf("\"))
                inpMailSignName.Text = StrReverse(sSignName)
                inpMailSignName.Text = inpMailSignName.Text.Replace(".rtf", String.Empty)
                rtbMailSignatur.Enabled = False
                cmdAddPicture.Enabled = False
                inpMailSignName.Enabled = False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in ShowOutlookSignature"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Imports the selected folder entry. Its full path is split by the same reverse trick into
    ''' file name and folder, and the import stops if a row with that folder and file already
    ''' exists. Example: C:\S\Mail.htm gives Mail.htm and C:\S\, with the trailing backslash kept
    ''' because the cut starts at the backslash. The row's display name comes from inpMailSignName,
    ''' which ShowOutlookSignature filled when the entry was selected.
    ''' </summary>
    Private Sub cmdAddOutlookSign_Click(sender As Object, e As EventArgs) Handles cmdAddOutlookSign.Click
        Try
            If lbOutlookSignaturen.Items.Count = 0 Then Return
            Dim sSignPathHtml As String
            sSignPathHtml = lstOutlookSignaturen(lbOutlookSignaturen.SelectedIndex)
            sSignPathHtml = StrReverse(sSignPathHtml)
            SignaturHtmDateiName = StrReverse(sSignPathHtml.Substring(0, sSignPathHtml.IndexOf("\")))
            SignaturPfad = StrReverse(sSignPathHtml.Substring((sSignPathHtml.IndexOf("\"))))

            Dim SignData() As DataRow
            ' Single quotes are doubled so names with apostrophes don't break the DataTable filter
            ' expression.
            SignData = MailSignData.Select("MailSignPfad = '" + SignaturPfad.Replace("'", "''") + "' AND MailSignDateiname = '" + SignaturHtmDateiName.Replace("'", "''") + "'", "")
            If SignData.Length > 0 Then
                MsgBox("Diese Signatur wurde bereits hinzugefügt", MsgBoxStyle.Information, "Bereits vorhanden")
                Return
            End If
            NeuerSignaturDatensatz(True)
            ' Reloaded here because NeuerSignaturDatensatz adds list items only for signatures
            ' made in this form.
            LoadSignatureData()
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in cmdAddOutlookSign_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Index -1 occurs while the list box is being cleared, so no path is looked up then.
    ''' </summary>
    Private Sub lbOutlookSignaturen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbOutlookSignaturen.SelectedIndexChanged
        If lbOutlookSignaturen.SelectedIndex < 0 Then Return
        ShowOutlookSignature(lstOutlookSignaturen(lbOutlookSignaturen.SelectedIndex).Replace(".htm", ".rtf"))
    End Sub

    ''' <summary>
    ''' Replaces MailSignData with a new query result; OrderString is appended to the SQL as given,
    ''' so callers control the sort.
    ''' </summary>
    Private Sub SignSelect(Optional OrderString As String = "ORDER BY MailSignID")
        Try
            MailSignData = MailSignCon.AbfrageAusführen("SELECT * FROM EmailSignaturen " + OrderString)
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in SignSelect"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Cleans the signature table. Sorted by name, folder and file, the rows are walked from the
    ''' end, and each row is compared with the last row kept. A row is deleted when it repeats that
    ''' row's folder and file, or when its file no longer exists. The table is saved if anything was
    ''' deleted, and row 0 becomes default when no kept row is default. Example: two rows with the
    ''' same name, folder and file keep the later one in sort order and delete the earlier.
    ''' </summary>
    Private Sub PrüfeObVorhanden()

        SignSelect("ORDER BY MailSignName, MailSignPfad, MailSignDateiname")

        Try
            Dim DeleteOccured = False
            Dim DefaultFoundIndex As Integer = -1
            Dim VorherigerPfad As String = String.Empty
            Dim VorherigerName As String = String.Empty
            For Index As Integer = MailSignData.Rows.Count - 1 To 0 Step -1
                'Remove duplicates:
                If (VorherigerPfad = MailSignData.Rows(Index)("MailSignPfad") And
                    VorherigerName = MailSignData.Rows(Index)("MailSignDateiname")) Then
                    MailSignData.Rows(Index).Delete()
                    DeleteOccured = True
                    Continue For
                Else
                    VorherigerPfad = MailSignData.Rows(Index)("MailSignPfad")
                    VorherigerName = MailSignData.Rows(Index)("MailSignDateiname")
                End If
                If IO.File.Exists(MailSignData.Rows(Index)("MailSignPfad") & "\" &
                                  MailSignData.Rows(Index)("MailSignDateiname")) = False Then
                    MailSignData.Rows(Index).Delete()
                    DeleteOccured = True
                    Continue For
                End If
                If MailSignData.Rows(Index)("MailSignIsDefault") = True Then
                    DefaultFoundIndex = Index
                End If
            Next
            If (DeleteOccured) Then
                MailSignCon.update()
            End If
            If DefaultFoundIndex < 0 Then
                'Keine Standardsignatur vorhanden -> wähle den Ersten als den neuen Default!
                If MailSignData.Rows.Count > 0 Then
                    MailSignData.Rows(0)("MailSignIsDefault") = True
                    MailSignCon.update()
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in PrüfeObVorhanden"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the table by ID, lists the names in row order, and shows the last row marked
    ''' default, or row 0 when none is. An empty table leaves the editor unchanged.
    ''' </summary>
    Private Sub LoadSignatureData()
        Try
            SignSelect("ORDER BY MailSignID")

            Dim DefaultIndex As Integer = 0

            lstvSignaturenListe.Items.Clear()
            For Index As Integer = 0 To MailSignData.Rows.Count - 1
                lstvSignaturenListe.Items.Add(MailSignData.Rows(Index)("MailSignName").ToString())
                If MailSignData.Rows(Index)("MailSignIsDefault") = True Then
                    DefaultIndex = Index
                End If
            Next

            If lstvSignaturenListe.Items.Count = 0 Then
                Return
            End If

            ShowSignature(DefaultIndex)
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in LoadSignatureData"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows row lstvIndex: rows flagged MailSignIsFromOutlook through their .rtf file, others
    ''' through ShowHVW10Signatur, followed by their folder. An index past the list makes Items()
    ''' throw instead of returning Nothing, and the catch reports it.
    ''' </summary>
    Private Sub ShowSignature(lstvIndex As Integer)
        Try
            If IsNothing(lstvSignaturenListe.Items(lstvIndex)) Then Return
            If MailSignData.Rows(lstvIndex)("MailSignIsFromOutlook") = True Then
                ' Outlook Signatur einlesen und anzeigen:
                Dim sOutlookSignaturRTF As String
                sOutlookSignaturRTF = MailSignData.Rows(lstvIndex)("MailSignPfad").ToString() + "\" + MailSignData.Rows(lstvIndex)("MailSignDateiname").ToString()
                ShowOutlookSignature(sOutlookSignaturRTF.Replace(".htm", ".rtf"))
            Else
                ' Signatur aus HVWin10 einlesen und anzeigen:
                ShowHVW10Signatur(lstvIndex)
            End If
            lblPfadSigantur.Text = MailSignData.Rows(lstvIndex)("MailSignPfad")
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in ShowSignature"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Double-clicking shows the clicked signature without enabling editing for imported ones.
    ''' </summary>
    Private Sub lstvSignaturenListe_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lstvSignaturenListe.MouseDoubleClick
        If lstvSignaturenListe.SelectedItems.Count = 0 Then Return
        ShowSignature(lstvSignaturenListe.SelectedItems(0).Index)
    End Sub
    ''' <summary>
    ''' Copies file name, folder and display name of row lstvIndex into the fields used by
    ''' ShowHVW10Signatur. Without a table or rows, it disables the picture, delete and edit buttons
    ''' instead.
    ''' </summary>
    Private Sub SetSignaturNamen(lstvIndex As Integer)
        Try
            If IsNothing(MailSignData) = False Then
                If MailSignData.Rows.Count > 0 Then
                    SignaturHtmDateiName = MailSignData.Rows(lstvIndex)("MailSignDateiname").ToString()
                    SignaturPfad = MailSignData.Rows(lstvIndex)("MailSignPfad").ToString()
                    inpMailSignName.Text = MailSignData.Rows(lstvIndex)("MailSignName").ToString()
                    Return
                End If
            End If
            cmdAddPicture.Enabled = False
            cmdLoescheSignatur.Enabled = False
            cmdBearbeiteSignatur.Enabled = False
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in SetSignaturNamen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdLoescheSignatur_Click(sender As Object, e As EventArgs) Handles cmdLoescheSignatur.Click
        SignaturLoeschen()
    End Sub
    Private Sub mnuItemLoeschen_Click(sender As Object, e As EventArgs) Handles mnuItemLoeschen.Click
        SignaturLoeschen()
    End Sub
    ''' <summary>
    ''' Deletes the selected signature after a confirmation worded for the last row, the default
    ''' row, or any other row. The file is removed only for rows not flagged external that lie
    ''' outside the external signature folder, and errors while removing it are ignored. After
    ''' saving, an empty table resets the editor; when the default was removed, PrüfeObVorhanden
    ''' names a new default before the list is reloaded.
    ''' </summary>
    Private Sub SignaturLoeschen()
        Try
            If lstvSignaturenListe.SelectedItems.Count = 0 Then Return

            Dim bDefaultChanged As Boolean = False
            If MailSignData.Rows.Count = 1 Then
                If MsgBox("Achtung: Sie sind gerade dabei die letzte Signatur zu löschen! " + vbCrLf +
                          "Wollen Sie fortfahren?.",
                          MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Letzte Signatur löschen?") = MsgBoxResult.No Then Return
            Else
                If MailSignData.Rows(lstvSignaturenListe.SelectedItems(0).Index)("MailSignIsDefault") = True Then
                    If MsgBox("Achtung: Sie sind gerade dabei Ihre Standard-Signatur zu löschen! " + vbCrLf +
                              "Es wird nun die erste Signatur als Standard angepasst. " + vbCrLf +
                              "Wollen Sie fortfahren?.",
                              MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Standard-Signatur löschen?") = MsgBoxResult.No Then Return
                    bDefaultChanged = True
                Else
                    If MsgBox("Wollen Sie die Signatur " + lstvSignaturenListe.SelectedItems(0).Text + " wirklich aus dem HVWin10 entfernen?",
                              MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Löschen?") = MsgBoxResult.No Then Return
                End If
            End If

            ' ein Löschen der Outlook Signatur ist nur als .rtf erlaubt wenn das nicht im Outlook Verzeichnis liegt sonst lehnt Outlook das ab!
            If MailSignData.Rows(lstvSignaturenListe.SelectedItems(0).Index)("MailSignIsFromOutlook") = False And
               MailSignData.Rows(lstvSignaturenListe.SelectedItems(0).Index)("MailSignPfad") <> Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Microsoft\Signatures" Then 'Outlook
                Try
                    File.Delete(MailSignData.Rows(lstvSignaturenListe.SelectedItems(0).Index)("MailSignPfad") &
                                "\" & MailSignData.Rows(lstvSignaturenListe.SelectedItems(0).Index)("MailSignDateiname"))
                Catch
                End Try
            End If

            MailSignData.Rows(lstvSignaturenListe.SelectedItems(0).Index).Delete()
            BindingContext(MailSignData).EndCurrentEdit()
            MailSignCon.update()
            If MailSignData.Rows.Count = 0 Then
                rtbMailSignatur.Text = ""
                inpMailSignName.Text = ""
                rtbMailSignatur.Enabled = False
                inpMailSignName.Enabled = False
                cmdAddPicture.Enabled = False
                cmdLoescheSignatur.Enabled = False
                cmdBearbeiteSignatur.Enabled = False
                lblPfadSigantur.Text = "..."
            Else
                If bDefaultChanged Then
                    PrüfeObVorhanden()
                End If
            End If
            LoadSignatureData()
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in SignaturLoeschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Adds a signature row unless one with the same name, folder and file exists. Signatures made
    ''' here use the MailSignatur folder and the name box plus .htm. Imports (bOutlook True) use
    ''' SignaturPfad and SignaturHtmDateiName as set by cmdAddOutlookSign_Click. After saving, the
    ''' MailSignatur folder is created when missing.
    ''' </summary>
    Private Sub NeuerSignaturDatensatz(bOutlook As Boolean)
        Try
            If Not bOutlook Then
                SignaturPfad = Info.HvDbPfadTemplate + "\Templates\MailTemplates\MailSignatur"
                SignaturHtmDateiName = inpMailSignName.Text + ".htm"
            End If

            Dim SignData As DataRow()
            SignData = MailSignData.Select("MailSignName = '" + inpMailSignName.Text.Replace("'", "''") + "' AND MailSignPfad = '" + SignaturPfad.Replace("'", "''") + "' AND MailSignDateiname = '" + SignaturHtmDateiName.Replace("'", "''") + "'", "")
            If SignData.Length > 0 Then
                Return
            End If

            ' neuer Eintrag erfolgt wenn die Signatur neu angelegt und gespeichert wurde:
            Dim NewSign As DataRow
            NewSign = MailSignData.NewRow()
            If MailSignData.Rows.Count > 0 Then
                ' The new ID is the highest existing ID plus one; for example, IDs 1, 2 and 5 give
                ' 6.
                NewSign("MailSignID") = MailSignData.Compute("MAX(MailSignID)", "") + 1
            Else
                NewSign("MailSignID") = 1
            End If
            NewSign("MailSignName") = inpMailSignName.Text

            If Not bOutlook Then
                NewSign("MailSignPfad") = Info.HvDbPfadTemplate + "\Templates\MailTemplates\MailSignatur"
                NewSign("MailSignDateiname") = inpMailSignName.Text + ".htm"
            Else
                NewSign("MailSignPfad") = SignaturPfad
                NewSign("MailSignDateiname") = SignaturHtmDateiName
            End If
            ' True only when the table has no rows yet, so the first signature ever added becomes
            ' the default.
            NewSign("MailSignIsDefault") = MailSignData.Rows.Count = 0
            NewSign("MailSignIsFromOutlook") = bOutlook
            ' The fields are synced with the stored values, so later display builds the same path
            ' as the row.
            SignaturPfad = NewSign("MailSignPfad")
            SignaturHtmDateiName = NewSign("MailSignDateiname")
            MailSignData.Rows.Add(NewSign)
            BindingContext(MailSignData).EndCurrentEdit()

            MailSignCon.update()

            'Signaturen - MailSignatur - Ordner anlegen falls nicht vorhanden!
            If Not Directory.Exists(Info.HvDbPfadTemplate + "\Templates\MailTemplates\MailSignatur") Then
                Try
                    Directory.CreateDirectory(Info.HvDbPfadTemplate + "\Templates\MailTemplates\MailSignatur")
                Catch
                End Try
            End If

            If Not bOutlook Then
                ' Only signatures made here go straight into the list; for imports the caller
                ' reloads the whole list.
                lstvSignaturenListe.Items.Add(inpMailSignName.Text)
            End If
            cmdAddPicture.Enabled = MailSignData.Rows.Count > 0
            cmdLoescheSignatur.Enabled = MailSignData.Rows.Count > 0
            cmdBearbeiteSignatur.Enabled = MailSignData.Rows.Count > 0
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in NeuerSignaturDatensatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub mnuItemSetDefault_Click(sender As Object, e As EventArgs) Handles mnuItemSetDefault.Click
        SignaturSetAsDefault()
    End Sub
    ''' <summary>
    ''' Clears the default flag on every row and sets it on the selected one, then saves and reloads
    ''' so the list shows the new default. Nothing happens when the selected row already is the
    ''' default.
    ''' </summary>
    Private Sub SignaturSetAsDefault()
        Try
            If lstvSignaturenListe.SelectedItems.Count = 0 Then Return
            If MailSignData.Rows(lstvSignaturenListe.SelectedItems(0).Index)("MailSignIsDefault") = True Then
                Return ' bereits festgelegt
            End If

            'Alle Signaturen der Benutzer-DB setzen auf kein Default:
            For Each r As DataRow In MailSignData.Rows
                r("MailSignIsDefault") = False
            Next
            'Eine neu oder bearbeitete Signatur als Standardwert festlegen:
            MailSignData.Rows(lstvSignaturenListe.SelectedItems(0).Index)("MailSignIsDefault") = True
            BindingContext(MailSignData).EndCurrentEdit()

            MailSignCon.update()

            LoadSignatureData() 'So wird das Icon richtig aktualisiert und angezeigt mit der Standard-Signatur
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in SignaturSetAsDefault"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' After confirmation, saves only the active tab: the signature tab (index 1) through
    ''' SaveSignatur, any other tab as body and subject files of the selected template in its
    ''' current variant.
    ''' </summary>
    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As EventArgs)
        Try
            If MsgBox("Wollen Sie die aktuellen Änderungen übernehmen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Änderungen speichern?") = MsgBoxResult.No Then Return

            If tabMailTemplates.SelectedIndex = 1 Then
                SaveSignatur()
            Else
                ' Save new template to htm file
                SaveTemplateToHTML(getHtmlPfad())
                SaveBetreff(getBetreffPfad())
                inpMailSignName.Enabled = False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in tscmdSpeichern_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    Public Overrides Sub tscmdRefresh_Click(sender As Object, e As EventArgs)
        AutoRefresh()
    End Sub

    ''' <summary>
    ''' Skipped when bNoAutoRefresh is set. Answering Yes cancels the refresh so the user can save
    ''' first; No reloads all data, discarding unsaved edits in both tabs.
    ''' </summary>
    Public Overrides Sub AutoRefresh()
        If bNoAutoRefresh Then Return

        If MsgBox("Wollen Sie etwaige Änderungen vor dem Aktualisieren speichern? " + vbCrLf +
                  "Dann klicken Sie hier auf 'JA' und anschließend den SPEICHERN Button in der Menüleiste und wiederholen danach den Vorgang.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Speichern?") = MsgBoxResult.Yes Then Return
        Try
            InAutoRefresh = True
            funktionen.LizenzFelderRefresh(Info)
            LadeDaten()
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in AutoRefresh"
            err.VbStandardFehler(ex)
        Finally
            InAutoRefresh = False
        End Try
    End Sub


    ''' <summary>
    ''' Order matters. Templates load first; signatures are cleaned before LoadSignatureData so the
    ''' list shows the kept rows and the default. Template folders are corrected before selecting
    ''' index 0, since that selection triggers loading the texts and the correction clears the
    ''' combo.
    ''' </summary>
    Private Sub LadeDaten()
        Try
            LoadMailData()
            PrüfeObVorhanden()
            LoadSignatureData()
            If cmbDruckFormular.Items.Count > 0 Then
                KorrigiereTemplatePfad()
                cmbDruckFormular.SelectedIndex = 0
            End If
        Catch ex As Exception
            err.ProgrammName = "frmEmailTemplates, in LadeDaten"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returning to the template tab selects the first template; when it is already selected,
    ''' SelectedIndexChanged is not raised and the editors keep their text.
    ''' </summary>
    Private Sub tabMailTemplates_TabIndexChanged(sender As Object, e As EventArgs) Handles tabMailTemplates.SelectedIndexChanged
        If tabMailTemplates.SelectedIndex = 0 Then
            If cmbDruckFormular.Items.Count = 0 Then Return
            cmbDruckFormular.SelectedIndex = 0
        ElseIf tabMailTemplates.SelectedIndex = 1 Then

        End If
    End Sub

    ''' <summary>
    ''' Handles MouseClick despite its name; on a right click, the edit, delete and set-default menu
    ''' items are enabled only when the click hit a list item.
    ''' </summary>
    Private Sub lstvSignaturenListe_MouseUp(sender As Object, e As MouseEventArgs) Handles lstvSignaturenListe.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Find the list item at the current mouse position.
            Dim selItem As ListViewItem = lstvSignaturenListe.HitTest(e.X, e.Y).Item
            mnuItemBearbeiten.Enabled = selItem IsNot Nothing
            mnuItemLoeschen.Enabled = selItem IsNot Nothing
            mnuItemSetDefault.Enabled = selItem IsNot Nothing
            selItem = Nothing
        End If
    End Sub
End Class
