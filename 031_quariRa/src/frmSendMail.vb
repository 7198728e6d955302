Imports System.Net.Mail
Imports System.IO
Imports System.Text
Imports hvwDBCon

Public Class frmSendMail
    Inherits hvwStandardForm

    ''' <summary>
    ''' Each query result below is paired with its own connection object; the settings, document,
    ''' template and signature connections are closed together in DatenbankenSchließen, while
    ''' EmProCon is closed at the end of SendMails.
    ''' </summary>
    Dim MailData As DataTable
    Dim MailCon As New hvwDBConNET

    Dim DokData As DataTable
    Dim DokCon As New hvwDBConNET

    Dim EMailCon As New hvwDBConNET
    Dim EMailData As DataTable

    Dim MailTemplateData As DataTable
    Dim MailTemplateCon As New hvwDBConNET

    Dim MailSignData As DataTable
    Dim MailSignCon As New hvwDBConNET


    Const int_vers As String = "#1#"
    Const regPfad = "HKCU\Software\VB and VBA Program Settings\HVW\HvDbDriveBuchstPfadName\HVWDokPath"

    Dim Anzeigename As String = ""
    Dim AnzeigeAdresse As String = ""
    Dim SMTPHost As String = ""
    Dim SMTPPort As Integer = 0
    Dim Username As String = ""
    Dim Password As String = ""
    Dim SSLenabled As Boolean = False
    Dim Message As String = ""
    Dim Dateien As List(Of String)
    Dim lstObjBeBn As Hashtable

    Public GedrucktesDatum As Date = "30.12.1899"
    ''' <summary>
    ''' Zero-based indices of the printed pages that belong to documents which will not be mailed;
    ''' CreateRecipientsList fills it, and FormClosing empties it unless a send run finished without
    ''' being cancelled.
    ''' </summary>
    Public lstPrintThisPages As List(Of Integer) = New List(Of Integer)
    ''' <summary>
    ''' Supplied before the form loads, with one row per printed document in page order; its row
    ''' index is also the index of the matching recipient list item, which SendMails and the mouse
    ''' handlers rely on. Columns read here are VersandKz, SeitenAnzahl, EMail, Name, DruckIndex,
    ''' AdrNr, ObjNr, BeNr, BnNr and HVWCreatedPrintPDF.
    ''' </summary>
    Public dtDruckProtokoll As New DataTable
    ''' <summary>
    ''' Written unchanged into the last column of every log row that LogSentMails creates.
    ''' </summary>
    Public intArt As Integer

    Public ObjNr As Integer = -1
    Public BeNr As Integer = -1
    Public BnNr As Integer = -1
    Public HeNr As Integer = -1
    Dim AdrObjNr As Integer

    Public DruckÜbergabeText As String
    ''' <summary>
    ''' Must be set before the form loads, because Load selects the mail template row by this id.
    ''' </summary>
    Public MailVorlagenId As Integer

    Public AuswertAbDatum As Date
    ''' <summary>
    ''' The preview compares this field against the same value it is initialised with, so only a
    ''' later end date switches to the period templates.
    ''' </summary>
    Public AuswertBisDatum As Date = "30.12.1899"

    Private tmpPfad As String
    ''' <summary>
    ''' Stays True until a send run completes without bCancel, so closing the form any other way
    ''' discards the page list and the print protocol.
    ''' </summary>
    Dim UserCanceledSendMail As Boolean = True
    Dim MailText As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)
    Dim MailBetreff As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)

    Dim AdrToEdit As Integer
    ''' <summary>
    ''' Set by SendMails when it stops before sending anything; cmdSend_Click then keeps the form
    ''' open instead of closing it.
    ''' </summary>
    Dim bCancel As Boolean = False

    ''' <summary>
    ''' Mirrors chkPrintNichtVersendete; Load checks that box, so it is True unless the user
    ''' unchecks it.
    ''' </summary>
    Public nichtGesendeteDrucken As Boolean

    ''' <summary>
    ''' Loaded on the first loop pass of SendMails; LogSentMails adds one row per attempted mail.
    ''' </summary>
    Dim EmProTable As DataTable
    Dim EmProCon As New hvwDBConNET

    Private Sub frmSendMail_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Closing through the window controls or cmdSchliessen leaves UserCanceledSendMail
            ' True, so this branch runs; application exit, Task Manager and Windows shutdown clear
            ' the data regardless of the flag.
            If UserCanceledSendMail = True Or e.CloseReason = CloseReason.ApplicationExitCall Or e.CloseReason = CloseReason.TaskManagerClosing Or e.CloseReason = CloseReason.WindowsShutDown Then
                lstPrintThisPages.Clear()
                If Not (IsNothing(dtDruckProtokoll)) Then
                    ' The table is disposed and the public field set to Nothing, so code reading
                    ' dtDruckProtokoll after the form closes finds no protocol.
                    dtDruckProtokoll.Dispose()
                    dtDruckProtokoll = Nothing
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmSendMail, in frmSendMail_FormClosing"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' alle offenen Datenbanken schließen
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        ' Wired to VisibleChanged as well as FormClosed, so it runs whenever the form is shown or
        ' hidden, not only at the end.
        EMailCon.schließen()
        DokCon.schließen()
        MailCon.schließen()
        MailTemplateCon.schließen()
        MailSignCon.schließen()
    End Sub

    Private Sub frmSendMail_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Me.ToolBar.Visible = False

            ' adapt fonts and sizes to screen size
            Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * Convert.ToSingle(Info.ScaleFaktor))
            ' The font is enlarged by Info.ScaleFaktor first, and with AutoScaleMode set to Font
            ' the child controls then resize relative to it; a factor of 1.25 turns an 8 pt font
            ' into 10 pt.
            Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font

            ' Dokumente anhängig?
            MailCon.pfad = Info.HvDbPfadMand
            ' Only these four connections get their paths here; EmProCon gets its path inside
            ' SendMails.
            DokCon.pfad = Info.HvDbPfadDoc
            MailTemplateCon.pfad = Info.HvDbPfadMand
            MailSignCon.pfad = Info.HvDbPfadMand

            ' Mail-Vorlage aktuelle
            MailTemplateData = MailTemplateCon.abfrageAusführen("SELECT * FROM EmailVorlagen WHERE MailVorlagenID = " & MailVorlagenId & " ORDER BY MailVorlagenID")

            ' A Nothing result is taken as the missing EmailVorlagen table; an id with no matching
            ' row gives an empty table instead, and SendMails then uses empty template values.
            If MailTemplateData Is Nothing Then
                MsgBox("Bitte installieren Sie umgehend das Datenbank-Update 101...", MsgBoxStyle.Exclamation, "fehlende Tabelle")
                Me.Close()
                Exit Sub
            End If

            ' get signature table
            MailSignData = MailSignCon.abfrageAusführen("SELECT * FROM EmailSignaturen ORDER BY MailSignID")

            ' setze evtl. fehlende Pfade der mail-templates
            KorrigiereTemplatePfad()
            ' Both corrections must run after their tables are loaded and before anything builds
            ' file paths from MailVorlagenPfad or MailSignPfad.
            KorrigiereSignaturePfad()

            ' Needs dtDruckProtokoll to be set before Load; otherwise the list stays empty.
            CreateRecipientsList()

            ' Setting the box raises CheckedChanged, which copies the value into
            ' nichtGesendeteDrucken.
            chkPrintNichtVersendete.Checked = True
        Catch ex As Exception
            err.ProgrammName = "frmSendMail, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' Decrypt the string
    Private Function Decrypter(ByVal inp As String) As String
        Try
            ' Blank input short-circuits to an empty result.
            If Trim(inp) = "" Then Return ""
            Dim i As Integer
            Dim StringLength As Integer
            Dim result As String
            Dim dec As String
            Dim Stelle As Integer
            Dim test As Integer
            result = ""
            ' The input is read as consecutive groups of four digits, each holding a character
            ' code times three; Len / 4 is a Double that VB rounds when assigning it to Integer,
            ' so the input length is expected to be a multiple of four.
            StringLength = Len(inp) / 4
            For i = 1 To StringLength
                Stelle = i * 4 - 3
                ' Each four-character chunk is converted implicitly to Integer, and a non-numeric
                ' chunk throws so the Catch returns an empty string. For example, the chunk 0195
                ' gives 195, which divided by 3 is 65, and Chr(65) appends A.
                test = Mid(inp, Stelle, 4)
                dec = test / 3
                result = result & Chr(CInt(dec))
            Next
            Return result
        Catch ex As Exception
            err.ProgrammName = "frmEmailVersand, in Decrypter"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ' hole die Mail-Einstellungen aus der DB und teste sie auf
    Private Function ValidateMailSettings() As Boolean
        Try
            ' Only the first row of EmailErrorSettings is used; a Nothing result throws on Rows
            ' and ends in the Catch with False.
            MailData = MailCon.abfrageAusführen("SELECT * FROM EmailErrorSettings")

            If MailData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine E-Mail-Kontodaten eingetragen. Bitte konfigurieren Sie ihre Maileinstellungen unter Optionen->Einstellungen!", ToolTipIcon.Error)
                Return False
            End If

            Dim dtR As DataRow = MailData.Rows(0)

            Anzeigename = dtR.Item("MailAnzeigeName")
            Anzeigename = Trim(Anzeigename)
            AnzeigeAdresse = dtR.Item("MailAnzeigeAdresse")
            AnzeigeAdresse = Trim(AnzeigeAdresse)
            ' check if email is outlook correct format (at least)
            If Not IsValidEmail(AnzeigeAdresse) Then
                ' An invalid sender address fails here without any message, and cmdSend_Click then
                ' just returns.
                Return False
            End If

            SMTPPort = dtR.Item("MailSMTPPort")
            SMTPHost = dtR.Item("MailSMTPHost")
            SMTPHost = Trim(SMTPHost)
            Username = dtR.Item("MailUserAccount")
            Username = Trim(Username)

            ' When the column is DBNull, Password keeps the value the field already held,
            ' initially empty, and that value is then trimmed and decrypted.
            If Not IsDBNull(dtR.Item("MailUserPwd")) Then
                Password = dtR.Item("MailUserPwd")
            End If
            Password = Trim(Password)
            Password = Decrypter(Password)

            SSLenabled = dtR.Item("MailSSLenabled")

            ' set public sub data
            EmailUtils.passw = Password
            ' The account data is copied into the shared EmailUtils members before SendMails runs,
            ' which is why cmdSend_Click calls this validation first on every click.
            EmailUtils.usern = Username
            EmailUtils.fromAdress = AnzeigeAdresse
            EmailUtils.name = Anzeigename
            EmailUtils.server = SMTPHost
            EmailUtils.port = SMTPPort
            EmailUtils.bEnableSsl = SSLenabled

            ' set template pfad to tmp path like followed
            ' to avoid complicated conversions of these paths for later outlook use
            ' note! addPath must not begin with \ char, it an have more then one folder
            EmailUtils.SYLAVODokPfad = CreateTmpPath("")

            dtR = Nothing
            Return True
        Catch ex As Exception
            err.ProgrammName = "frmEmailVersand, in ValidateMailSettings"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ' generiert das neue Unterverzeichnis, mit dem Anhänge kopiert und angehängt werden können
    Private Function CreateTmpPath(Optional addPath As String = "") As String
        Try
            Dim hvw As New quariRa

            ' add path values are always like folder names, e.g.
            ' addpath = "addAttachments\"
            Dim tmpPfad As String = hvw.GetTempSpacePfadEndsWBackslash(Info.HvDbPfadMand, True) + addPath
            ' The folder is created on demand so callers can copy into it at once; if building or
            ' creating the path throws, the error is logged and the function falls off its end,
            ' returning Nothing.
            If Not Directory.Exists(tmpPfad) Then
                Directory.CreateDirectory(tmpPfad)
            End If
            Return tmpPfad
        Catch ex As Exception
            err.ProgrammName = "frmSendMail, in CreateTmpPath"
            err.VbStandardFehler(ex)
        End Try
    End Function

    Private Function IsValidEmail(strMailAdr As String) As Boolean
        Try
            ' The MailAddress constructor throws for empty, Nothing or malformed input, and that
            ' exception is the only rejection signal; the constructed object itself is discarded.
            Dim mail As New MailAddress(strMailAdr)
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Function SetMailHTMLSignatureTEST() As String
        Try
            ' Only the first row flagged MailSignIsDefault is used; with no rows or no default row
            ' an empty string is returned and no signature is added.
            If MailSignData.Rows.Count = 0 Then Return String.Empty
            Dim rowSigns = MailSignData.Select("MailSignIsDefault = True", "")
            If rowSigns.Length = 0 Then Return String.Empty
            Dim fileSignatureFullPfad = rowSigns(0).Item("MailSignPfad").ToString & "\" & rowSigns(0).Item("MailSignDateiname").ToString

            ' Outlook signatures are read whole by getOutookSignature and skip the image embedding
            ' below.
            If rowSigns(0).Item("MailSignIsFromOutlook") = True Then
                Return getOutookSignature(fileSignatureFullPfad)
            End If

            If Not File.Exists(fileSignatureFullPfad) Then Return ""

            Dim tmpReadLine As String = Nothing
            ' The list is replaced on every call; SendMails calls this once before its loop, so
            ' every mail in a run shares the same linked images.
            EmailUtils.pixSignature = New List(Of LinkedResource)

            Dim pixPfad = String.Empty
            Dim outputSignature = String.Empty

            Using reader = New StreamReader(fileSignatureFullPfad, Encoding.Default)

                Do While True
                    tmpReadLine = reader.ReadLine()
                    If IsNothing(tmpReadLine) Then Exit Do

                    ' Only the first img src on a line is handled; InStr returns a position, which
                    ' VB treats as True when it is above zero.
                    If InStr(tmpReadLine, "<img src=""") Then

                        pixPfad = tmpReadLine.Substring(tmpReadLine.IndexOf("<img src=""") + Len("<img src="""))
                        ' Cuts from just after the opening quote to the next quote, so <img
                        ' src="C:\sig\logo.jpg" width=80> yields C:\sig\logo.jpg.
                        pixPfad = pixPfad.Substring(0, pixPfad.IndexOf(""""))

                        ' add new sigature image pixel
                        If File.Exists(pixPfad) Then
                            Dim imgSignature = New LinkedResource(pixPfad, "image/jpeg")

                            ' Content ids are numbered from the list size, so the first embedded
                            ' image is Pic1 and the second Pic2, and the src is rewritten to
                            ' cid:Pic1 so the HTML points at the linked resource. The MIME type is
                            ' always image/jpeg.
                            imgSignature.ContentId = "Pic" & (EmailUtils.pixSignature.Count + 1).ToString
                            EmailUtils.pixSignature.Add(imgSignature)

                            outputSignature &= tmpReadLine.Replace(pixPfad, "cid:" & imgSignature.ContentId)
                        Else
                            outputSignature &= tmpReadLine
                        End If

                    Else
                        ' Lines are concatenated without any separator between them.
                        outputSignature &= tmpReadLine
                    End If
                Loop
            End Using

            Return outputSignature
        Catch ex As Exception
            err.ProgrammName = "frmSendMail, in SetMailHTMLSignatureTEST"
            err.VbStandardFehler(ex)
            Return String.Empty
        End Try
    End Function

    Private Function getOutookSignature(fileSignatureFullPfad As String) As String
        Try
            Dim outputSignature = String.Empty
            ' A missing file gives an empty string, while an exception is logged and makes the
            ' function return Nothing.
            If Not File.Exists(fileSignatureFullPfad) Then Return outputSignature

            Dim fiSign As New FileInfo(fileSignatureFullPfad)
            Using reader = New StreamReader(fileSignatureFullPfad, Encoding.Default)

                outputSignature = reader.ReadToEnd
            End Using
            ' special outlook signatur "-Dateien" path adaption
            If (Not String.IsNullOrEmpty(outputSignature)) Then
                ' References to the folder named after the file plus -Dateien are made absolute
                ' using the file's directory; Standard.htm in D:\Sig turns Standard-Dateien/ into
                ' D:\Sig/Standard-Dateien/.
                Dim StringPartSearch = fiSign.Name.Replace(fiSign.Extension, String.Empty)
                outputSignature = outputSignature.Replace(StringPartSearch & "-Dateien/", fiSign.DirectoryName & "/" & StringPartSearch & "-Dateien/")
            End If
            Return outputSignature

        Catch ex As Exception
            err.ProgrammName = "frmSendMail, in getOutookSignature"
            err.VbStandardFehler(ex)
        End Try
    End Function

    ' füllt die Listview mit den Empfängern
    Private Sub CreateRecipientsList()
        ' Without a print protocol there is nothing to list, and the recipient list stays empty.
        If IsNothing(dtDruckProtokoll) Then
            Exit Sub
        End If

        Try
            Dim LastRowIsCollectedVo As Boolean = False
            ' Zero-based index of the first page of the current row, advanced by SeitenAnzahl
            ' after every row whether it is mailed or not.
            Dim vo_last_start_page As Integer = 0
            Dim recipientMail As String = ""

            For i As Integer = 0 To dtDruckProtokoll.Rows.Count - 1

                ' set to true only when an printed vo has to insert in recipientlist because of missing mail-adr., else do not insert them in pring-this-pages-list
                LastRowIsCollectedVo = False

                ' A row with VersandKz False is never mailed: it shows n/a and all its pages go to
                ' the print list. With SeitenAnzahl 2, 3 and 1 and only the second row unmailable,
                ' pages 2, 3 and 4 are added.
                If dtDruckProtokoll.Rows(i).Item("VersandKz") = False Then
                    recipientMail = "n/a"

                    For x As Integer = 0 To CInt(dtDruckProtokoll.Rows(i).Item("SeitenAnzahl")) - 1
                        lstPrintThisPages.Add(vo_last_start_page + x)
                    Next

                    LastRowIsCollectedVo = True
                Else
                    ' MailAdrPrüfen returns an empty string when no usable address is found, which
                    ' makes the row print-only just like an unflagged one.
                    recipientMail = MailAdrPrüfen(dtDruckProtokoll.Rows(i).Item("EMail").ToString)
                    ' if recipient mail is empty, add to print list
                    LastRowIsCollectedVo = (recipientMail.Length = 0)

                    ' add also all vo pages to print page list
                    If LastRowIsCollectedVo = True Then
                        For x As Integer = 0 To CInt(dtDruckProtokoll.Rows(i).Item("SeitenAnzahl")) - 1
                            lstPrintThisPages.Add(vo_last_start_page + x)
                        Next
                    End If
                End If

                vo_last_start_page = vo_last_start_page + CInt(dtDruckProtokoll.Rows(i).Item("SeitenAnzahl"))

                ' Items are added in protocol row order, so item index equals row index. Checked
                ' is assigned while the item still has its default color, so
                ' lstReceipents_ItemCheck does not treat it as gray yet; the LightGray set
                ' afterwards is the marker that handler and the click handler test.
                Dim LstItem = lstReceipents.Items.Add(recipientMail)

                ' Name
                LstItem.SubItems.Add(dtDruckProtokoll.Rows(i).Item("Name"))
                ' index
                LstItem.SubItems.Add(dtDruckProtokoll.Rows(i).Item("DruckIndex"))

                ' set to check when not mail exixts
                LstItem.Checked = Not LastRowIsCollectedVo

                ' liste semi-enablen
                LstItem.ForeColor = IIf(LastRowIsCollectedVo, Color.LightGray, lstReceipents.ForeColor)
            Next

        Catch ex As Exception
            err.ProgrammName = "frmSendMail, in CreateRecipientsList"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function MailAdrPrüfen(ByVal dbMailAdresse As String) As String
        ' The result is one validated address, a list of validated addresses each followed by a
        ' semicolon, or an empty string when nothing usable is found.
        dbMailAdresse = Trim(dbMailAdresse)
        'hier wird nur geprüft, ob es in der E-Mail einen Trenner gibt
        If dbMailAdresse.IndexOf(" ") < 0 AndAlso dbMailAdresse.IndexOf(";") < 0 Then
            ' Without spaces or semicolons the whole value must be one valid address.
            If IsValidEmail(dbMailAdresse) Then Return dbMailAdresse
            Return ""
        Else
            Dim numAdresses As String = dbMailAdresse
            Dim spliterArray As String()
            If Not numAdresses.IndexOf(" ") < 0 Then
                'hier soll erst mal ein einheitlicher Trenner her
                spliterArray = numAdresses.Split(New Char() {CChar(" ")})
                numAdresses = ""
                For Each element As String In spliterArray
                    element = Trim(element)
                    If element.Length = 0 Then
                        Continue For
                    End If
                    element = element.Replace(";", "")
                    numAdresses += element + ";"
                Next
            End If

            spliterArray = numAdresses.Split(New Char() {CChar(";")})

            ' A value that splits into a single part gives an empty result.
            If spliterArray.Length <= 1 Then Return "" 'ein kein echten Datensatz bilden

            numAdresses = "" 'hier gibt es mehere echte E-Mails, diese sollen getestet werden

            For Each element As String In spliterArray
                If IsValidEmail(element) Then numAdresses = numAdresses + Trim(element) + ";"
            Next
            Return numAdresses
        End If
    End Function

    Private Sub LogSentMails(dtDruckProtokllRow As DataRow, VersandStatus As String)
        Try
            ' The new row comes from EmProTable, so that table must already be loaded; SendMails
            ' loads it before the first call.
            Dim rowEmPro = EmProTable.NewRow

            ' hvwEmailProtokollAuswertungs Tabelle füllen:
            ' ListIdx, ObjNr, BeNr, BnNr, MieterNachname, MieterVorname, Zeitraum von, Zeitraum bis, EmailVersandMeldung, DruckArt(hs96 o. Brief) 
            rowEmPro(0) = dtDruckProtokllRow(0)
            ' The first six columns are copied by position, so the leading columns of the print
            ' protocol and of EmailProtokoll must appear in the same order.
            rowEmPro(1) = dtDruckProtokllRow(1)
            rowEmPro(2) = dtDruckProtokllRow(2)
            rowEmPro(3) = dtDruckProtokllRow(3)
            rowEmPro(4) = dtDruckProtokllRow(4)
            rowEmPro(5) = dtDruckProtokllRow(5)
            ' Emailversand-Datum
            rowEmPro(6) = Now()
            ' Emailversand-PDF-Pfad
            rowEmPro(7) = dtDruckProtokllRow("HVWCreatedPrintPDF").ToString()
            ' Emailversand-Status
            rowEmPro(8) = IIf(IsNothing(VersandStatus), "", VersandStatus)
            ' Emailversand-DruckArt
            rowEmPro(9) = intArt

            ' The row only enters the in-memory table, and EmProCon.update is called later in the
            ' Finally block of SendMails. Errors are logged and swallowed, so one failed log entry
            ' does not stop the send loop.
            EmProTable.Rows.Add(rowEmPro)
        Catch ex As Exception
            err.ProgrammName = "frmSendMail, in LogSentMails"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub SendMails()
        Try
            Try
                ' With nothing checked the run stops and bCancel keeps the form open; the outer
                ' Finally block still runs.
                If lstReceipents.CheckedItems.Count = 0 Then
                    MsgBox("Sie haben keine Mailadressen zum Versenden ausgewählt. Überprüfen Sie die Checkboxen auf der Empfänger-Tabelle." & vbNewLine & "Es wird abgebrochen...",
                           MsgBoxStyle.Exclamation, "Keine Empfänger ausgewählt")
                    bCancel = True
                    Exit Sub
                End If

                ' CreateTmpPath returns Nothing when it fails, and Directory.Exists(Nothing) is
                ' False, so a failed creation also lands in the cancel branch below.
                Dim tmpPfad As String = CreateTmpPath("")
                ' Verzeichnis überprüfen
                If Not Directory.Exists(tmpPfad) Then
                    MsgBox("Der temporäre Ordner konnte weder gefunden noch erstellt werden. Möglicherweise liegt ein Berechtigungsproblem vor." & vbNewLine & tmpPfad & vbNewLine & "Es wird abgebrochen...",
                           MsgBoxStyle.Exclamation, "Temp Ordner nicht vorhanden")
                    UserCanceledSendMail = True
                    bCancel = True
                    Exit Sub
                End If

                ' Fixed attachments are collected once from the checked entries; each row's PDF is
                ' added inside the loop.
                Dim fixAttachments = CreateAttachmentList()
                ' Collects the row indices of failed sends and of flagged rows the user unchecked;
                ' after the loop their VersandKz is set to False.
                Dim rowsMailSent = New List(Of Integer)
                Dim recipientMail = String.Empty
                Dim errorSent As Boolean = False

                lblProgress.Text = "Beginne Verarbeitung..."
                progBar.Value = 0
                ' With the default step of 1, PerformStep runs once per protocol row, so the bar
                ' is full when the loop ends.
                progBar.Maximum = dtDruckProtokoll.Rows.Count

                Dim signature As String = String.Empty
                ' The signature, and with it EmailUtils.pixSignature, is built once and reused for
                ' every mail in the run.
                If chkSignatur.Checked Then signature = SetMailHTMLSignatureTEST()

                Dim BccAdress As String = String.Empty
                If funktionen.SenderAsBCC(Info) = True Then BccAdress = EmailUtils.fromAdress

                For dtOffset As Integer = 0 To dtDruckProtokoll.Rows.Count - 1
                    progBar.PerformStep()

                    ' EmProTable is a form field, so the log table is queried once and later runs
                    ' on the same form reuse it.
                    If EmProTable Is Nothing Then
                        EmProCon = New hvwDBConNET
                        EmProCon.pfad = Info.HvDbPfadMand
                        EmProTable = EmProCon.abfrageAusführen("SELECT * FROM EmailProtokoll")
                    End If

                    ' Builds the display key with zero padding, so ObjNr 12, BeNr 3 and BnNr 1
                    ' give 00012/0003/01.
                    Dim strObjBeBn As String = CInt(dtDruckProtokoll.Rows(dtOffset).Item("ObjNr")).ToString("D5") & "/" & CInt(dtDruckProtokoll.Rows(dtOffset).Item("BeNr")).ToString("D4") & "/" & CInt(dtDruckProtokoll.Rows(dtOffset).Item("BnNr")).ToString("D2")

                    ' only setnd mail when recipient is checked in listview and setting in vo-list "VersandKZ" is set to True
                    If CBool(dtDruckProtokoll.Rows(dtOffset).Item("VersandKz") = True And
                      lstReceipents.Items.Item(dtOffset).Checked) Then
                        ' The list item is looked up by the row index, which works only because
                        ' CreateRecipientsList added the items in the same order.
                        AdrObjNr = CInt(dtDruckProtokoll.Rows(dtOffset).Item("AdrNr"))

                        Dim emailObj = New EmailObject(Info)

                        emailObj.AdrNr = AdrObjNr
                        emailObj.AuswertBisDatum = AuswertBisDatum
                        emailObj.AuswertAbDatum = AuswertAbDatum

                        ' A missing template row gives empty template values instead of aborting
                        ' the run.
                        If MailTemplateData.Rows.Count = 0 Then
                            emailObj.DruckFormGender = 0
                            emailObj.DruckFormName = String.Empty
                            emailObj.VorlagenBodyDatei = String.Empty
                            emailObj.VorlagenSubjectDatei = String.Empty
                        Else
                            emailObj.DruckFormGender = CInt(MailTemplateData.Rows(0).Item("MailVorlagenGeschlecht"))
                            emailObj.DruckFormName = CStr(MailTemplateData.Rows(0).Item("MailVorlagenName"))
                            emailObj.VorlagenBodyDatei = MailTemplateData.Rows(0).Item("MailVorlagenPfad") & "\" & MailTemplateData.Rows(0).Item("MailVorlagenText")
                            emailObj.VorlagenSubjectDatei = MailTemplateData.Rows(0).Item("MailVorlagenPfad") & "\" & MailTemplateData.Rows(0).Item("MailVorlagenBetreff")
                        End If

                        emailObj.signatureHTMLText = signature 'Set from start
                        ' getSubject takes no argument, so the object assigned here is its only
                        ' per-recipient input, and it is set before both mdlHtmlToString calls
                        ' below.
                        mdlHtmlToString.mailObject = emailObj

                        Dim strBody As String = String.Empty
                        ' strBody stays empty; the HTML view with the signature images is stored
                        ' in EmailUtils.alternateHtmlView before the send call.
                        EmailUtils.alternateHtmlView = mdlHtmlToString.getAlternateHTMLView(EmailUtils.pixSignature, CInt(dtDruckProtokoll.Rows(dtOffset).Item("ObjNr")))

                        Dim strBetreff As String = mdlHtmlToString.getSubject()

                        ' set only when only adress is valid
                        recipientMail = MailAdrPrüfen(dtDruckProtokoll.Rows(dtOffset).Item("EMail").ToString())
                        ' fall back to the raw value when no valid adress was found
                        If recipientMail.Length = 0 Then
                            ' If the stored value yields no valid address, the raw EMail value is
                            ' used anyway, so the send is still attempted and its result or
                            ' exception is logged.
                            recipientMail = dtDruckProtokoll.Rows(dtOffset)("EMail")
                        End If

                        ' The row's PDF from the temp folder comes first, followed by the fixed
                        ' attachments.
                        Dim attachments = CreateAttachmentsArray(fixAttachments, dtDruckProtokoll.Rows(dtOffset).Item("HVWCreatedPrintPDF").ToString)

                        ' show current mailing status
                        lblProgress.Text = "Versende Mail an: " & strObjBeBn & " : " & recipientMail
                        ' DoEvents repaints the label and progress bar between the blocking sends;
                        ' cmdSend_Click has disabled the controls that could change the data
                        ' meanwhile.
                        Application.DoEvents()

                        Try
                            Dim MailInfo As String = EmailUtils.sendMail(recipientMail, strBetreff, strBody, "", BccAdress, attachments)
                            Application.DoEvents()

                            LogSentMails(dtDruckProtokoll.Rows(dtOffset), MailInfo)

                            ' Only a status equal to SENT, ignoring case, counts as success; any
                            ' other text, and any exception below, is logged and marks the row as
                            ' not mailed.
                            If Not MailInfo.ToUpper.Equals("SENT") Then
                                errorSent = True
                                rowsMailSent.Add(dtOffset)
                            End If
                        Catch exSend As Exception
                            LogSentMails(dtDruckProtokoll.Rows(dtOffset), exSend.Message)
                            rowsMailSent.Add(dtOffset)
                            errorSent = True
                        End Try

                    Else
                        ' Flagged rows that the user unchecked are added so their VersandKz is
                        ' reset; rows that were never flagged need no change.
                        If CBool(dtDruckProtokoll.Rows(dtOffset).Item("VersandKz") = True And
                              lstReceipents.Items.Item(dtOffset).Checked = False) Then
                            ' add only printed bts in that event log
                            rowsMailSent.Add(dtOffset)
                        End If

                        ' This text is shown for every row not sent here, including unchecked rows
                        ' that do have an address.
                        lblProgress.Text = "Der Bestandnehmer: " & strObjBeBn & " hat keine Mailadresse hinterlegt und wird somit im Anschluss angedruckt."
                        Application.DoEvents()
                    End If
                Next

                If errorSent = False Then
                    lblProgress.Text = "Mails wurden erfolgreich versendet."
                    MsgBox("Mails wurden erfolgreich versendet.", MsgBoxStyle.Information, "Erfolg")
                Else
                    lblProgress.Text = "Nicht alle Mails konnten versendet werden!"
                    MsgBox("Nicht alle Mails konnten versendet werden!" & vbNewLine &
                           "Welche Mails versendet wurden und welche nicht, entnehmen Sie bitte dem Protokoll-Druck.", MsgBoxStyle.Exclamation, "Warnung")
                End If

                ' set in list-view to check when not all mails are send, to have to choice to move to print-list
                If rowsMailSent.Count > 0 Then
                    For rowIndex As Integer = 0 To rowsMailSent.Count - 1
                        ' Resetting VersandKz leaves the public protocol showing these rows as not
                        ' mailed; lstPrintThisPages is not changed here.
                        dtDruckProtokoll.Rows(rowsMailSent(rowIndex)).Item("VersandKz") = False
                        Application.DoEvents()
                    Next
                End If

            Catch ex As Exception
                err.ProgrammName = "frmSendMail, in SendMailEinzelnBns"
                err.VbStandardFehler(ex)
            End Try
        Finally
            ' EmProCon is created at declaration, so this normally runs on every exit path,
            ' including the early cancels, and closes the connection afterwards.
            If Not (EmProCon Is Nothing) Then
                Try
                    EmProCon.update()
                    Application.DoEvents()
                Catch exUpd As Exception
                    err.ProgrammName = "frmSendMail, in SendMails"
                    err.VbStandardFehler(exUpd)
                End Try
                EmProCon.schließen()
            End If
        End Try
    End Sub

    Private Sub cmdSend_Click(sender As Object, e As EventArgs) Handles cmdSend.Click
        ' Settings are reloaded and pushed into EmailUtils on every click; invalid settings leave
        ' all controls enabled.
        If Not ValidateMailSettings() Then Exit Sub
        ' Controls that could change recipients or attachments are disabled while SendMails runs,
        ' because its DoEvents calls keep the form processing input.
        cmdSend.Enabled = False
        cmdSchliessen.Enabled = False
        cmdAddMailAttachments.Enabled = False
        lstViewAddAttachments.Enabled = False

        bCancel = False
        SendMails()
        Application.DoEvents()
        cmdSend.Enabled = True
        cmdSchliessen.Enabled = True
        cmdAddMailAttachments.Enabled = True
        lstViewAddAttachments.Enabled = True
        ' A cancelled run leaves the form open and UserCanceledSendMail unchanged, so closing it
        ' later still discards the print data.
        If bCancel Then Exit Sub

        ' Any completed run counts as not cancelled, even when some mails failed, and FormClosing
        ' then keeps lstPrintThisPages and dtDruckProtokoll.
        UserCanceledSendMail = False

        Me.Close()
    End Sub

    Private Sub cmdSchliessen_Click(sender As Object, e As EventArgs) Handles cmdSchliessen.Click
        ' Closing here leaves UserCanceledSendMail True, so FormClosing clears the print data.
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub cmdAddMailAttachments_Click(sender As Object, e As EventArgs) Handles cmdAddMailAttachments.Click
        Try
            ' Clearing FileName first means a cancelled dialog leaves it empty, and File.Exists
            ' then returns False, so nothing is attached.
            fd.FileName = String.Empty
            fd.ShowDialog()
            ' attach only when exists
            If File.Exists(fd.FileName) Then

                Dim AddAttachmentPath = CreateTmpPath("addAttachments\")
                ' The duplicate check compares the original full path, not the copy in the temp
                ' folder.
                If IsAlreadyAttached(fd.FileName) Then
                    MsgBox("Diese Datei wurde bereits angehängt.", MsgBoxStyle.Exclamation, "Datei bereits angehängt")
                    fd.Dispose()
                    Exit Sub
                End If

                ' first delete same file when exists
                If File.Exists(AddAttachmentPath & fd.SafeFileName) Then
                    ' A copy goes into the addAttachments subfolder of the temp folder and
                    ' replaces an older file with the same name.
                    File.Delete(AddAttachmentPath & fd.SafeFileName)
                End If

                ' copy file to tmp path
                File.Copy(fd.FileName, AddAttachmentPath & fd.SafeFileName)
                ' The second column gets the source folder with its trailing separator, found by
                ' reversing the path: C:\a\b.pdf reversed is fdp.b\a\:C, the text from the first
                ' backslash is \a\:C, and reversing it back gives C:\a\. Folder plus file name
                ' later rebuild the original path.
                lstViewAddAttachments.Items.Add(fd.SafeFileName).SubItems.Add(StrReverse(StrReverse(fd.FileName).Substring(StrReverse(fd.FileName).IndexOf(Path.DirectorySeparatorChar))))
                ' New attachments start checked, so CreateAttachmentList includes them.
                lstViewAddAttachments.Items.Item(lstViewAddAttachments.Items.Count - 1).Checked = True

                Dim fi As New FileInfo(fd.FileName)
                SetFileSizeInfo(fi.Length)

                fd.RestoreDirectory = True

            End If
            fd.Dispose()
        Catch ex As Exception
            err.ProgrammName = "frmSendMail, in cmdAddMailAttachments_Click"
            err.VbStandardFehler(ex)
            If Not IsNothing(fd) Then fd.Dispose()
        End Try
    End Sub

    Private Function IsAlreadyAttached(strFilePath As String) As Boolean
        Try
            For counter As Integer = 0 To lstViewAddAttachments.Items.Count - 1
                ' Folder column plus name rebuilds the full path, and the comparison is plain
                ' string equality, so a path differing only in letter case counts as a different
                ' file.
                If lstViewAddAttachments.Items.Item(counter).SubItems(1).Text & lstViewAddAttachments.Items.Item(counter).Text = strFilePath Then Return True
            Next

            Return False
        Catch ex As Exception
            err.ProgrammName = "frmSendMail, in IsAlreadyAttached"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    Private Sub SetFileSizeInfo(ByVal size As Long)
        Try
            Dim oldSize As Double
            Dim oldTyp As String

            ' The label is expected to read number, space, unit; if the number does not parse, the
            ' label stays unchanged.
            oldTyp = lblFileSize.Text.Substring(lblFileSize.Text.IndexOf(" ") + 1)
            If Not Double.TryParse(lblFileSize.Text.Substring(0, lblFileSize.Text.IndexOf(" ")), oldSize) Then Exit Sub

            Dim newSize As Double = size
            Select Case oldTyp
                Case "KB"
                    ' The result goes back into the Long parameter, so the KB total is rounded to
                    ' a whole number: "10 KB" plus 2048 bytes gives 12 KB.
                    size = size / 1024 + oldSize
                    newSize = size
                Case "MB"
                    ' Bytes are converted through KB to MB and added, so "1.5 MB" plus 1048576
                    ' bytes gives 2.5 MB.
                    newSize = size / 1024 'KB
                    newSize = newSize / 1024 + oldSize 'MB
            End Select

            lblFileSize.Text = newSize.ToString & " " & oldTyp
        Catch ex As Exception
            err.ProgrammName = "frmSendMail, in SetFileSizeInfo"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' create the attachments list, who are added before as files to the listview and checked
    Private Function CreateAttachmentList() As List(Of String)
        Try
            Dim fixAttachments As New List(Of String)
            For counter As Integer = 0 To lstViewAddAttachments.CheckedItems.Count - 1
                ' Only checked entries whose file still exists are taken, and the path is rebuilt
                ' from folder plus name, so the original location is attached rather than the temp
                ' copy.
                If File.Exists(lstViewAddAttachments.CheckedItems.Item(counter).SubItems(1).Text & lstViewAddAttachments.CheckedItems.Item(counter).Text) Then
                    fixAttachments.Add(lstViewAddAttachments.CheckedItems.Item(counter).SubItems(1).Text & lstViewAddAttachments.CheckedItems.Item(counter).Text)
                End If
            Next
            Return fixAttachments
        Catch ex As Exception
            err.ProgrammName = "frmSendMail, in CreateAttachmentList"
            err.VbStandardFehler(ex)
            ' A Nothing result makes CreateAttachmentsArray throw on Count, which then returns
            ' Nothing as well.
            Return Nothing
        End Try
    End Function

    Private Function CreateAttachmentsArray(ByVal lstAttachmentsFix As List(Of String), ByVal DruckPDFDatiPfad As String) As String()
        Try
            ' The VB array bound is the upper index, so there are Count + 1 slots, one for the PDF
            ' plus one per fixed file; two fixed files give three slots, and missing files leave
            ' trailing slots Nothing.
            Dim attachments(lstAttachmentsFix.Count) As String
            Dim pos As Integer = 0
            ' HVWCreatedPrintPDF is appended directly to the temp folder path, so it holds a name
            ' relative to that folder.
            Dim pdfAttachement = CreateTmpPath("") & DruckPDFDatiPfad
            ' add print attachment template
            If File.Exists(pdfAttachement) Then
                attachments(pos) = pdfAttachement
                pos += 1
            End If

            For counter As Integer = 0 To lstAttachmentsFix.Count - 1
                If File.Exists(lstAttachmentsFix.Item(counter)) Then
                    attachments(pos) = lstAttachmentsFix.Item(counter)
                    pos += 1
                End If
            Next

            Return attachments
        Catch ex As Exception
            err.ProgrammName = "frmSendMail, in CreateAttachmentsArray"
            err.VbStandardFehler(ex)
        End Try
    End Function

    Private Sub lstReceipents_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles lstReceipents.ItemCheck
        ' LightGray is the marker CreateRecipientsList gives rows without a usable address; any
        ' check change on such a row shows the message and is forced back to unchecked.
        If lstReceipents.Items.Item(e.Index).ForeColor = Color.LightGray Then
            MsgBox("Für diese Adresse wurde keine Email hinterlegt. Versenden somit nicht möglich!", MsgBoxStyle.Exclamation, "Keine Mailadresse")
            e.NewValue = CheckState.Unchecked
        End If
    End Sub

    Private Sub lstReceipents_MouseClick(sender As Object, e As MouseEventArgs) Handles lstReceipents.MouseClick
        ' Gray rows and rows without a numeric AdrNr leave AdrToEdit unchanged.
        If lstReceipents.SelectedItems.Count = 0 Then Exit Sub

        If lstReceipents.SelectedItems.Item(0).ForeColor = Color.LightGray Then
            Exit Sub
        End If

        If IsDBNull(dtDruckProtokoll.Rows(lstReceipents.SelectedItems(0).Index).Item("AdrNr")) Then Exit Sub

        Dim tmpAdrToEditV As String = dtDruckProtokoll.Rows(lstReceipents.SelectedItems(0).Index).Item("AdrNr")
        Dim tmpAdrToEdit As Integer
        If Not Integer.TryParse(tmpAdrToEditV, tmpAdrToEdit) Then Exit Sub

        AdrToEdit = tmpAdrToEdit
    End Sub

    Private Sub lstReceipents_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lstReceipents.MouseDoubleClick
        Try
            ' The preview always uses the first template row loaded for MailVorlagenId.
            If IsNothing(MailTemplateData.Rows(0)) Then Exit Sub

            Dim tmpAdrToEditV As String = dtDruckProtokoll.Rows(lstReceipents.SelectedItems(0).Index).Item("AdrNr")
            Dim tmpAdrToEdit As Integer
            If Not Integer.TryParse(tmpAdrToEditV, tmpAdrToEdit) Then Exit Sub

            Dim folder As String = MailTemplateData.Rows(0).Item("MailVorlagenPfad") & "\"

            Dim VorlagenBodyDatei As String = String.Empty
            Dim VorlagenSubjectDatei As String = String.Empty

            ' bei gesetztem Auswertungszeitraum die Zeitraum-Vorlagen verwenden
            If AuswertBisDatum > CDate("30.12.1899") Then
                ' An end date later than the field's initial value selects the Zeitraum body and
                ' subject files.
                VorlagenBodyDatei = folder & MailTemplateData.Rows(0).Item("MailVorlagenTextZeitraum")
                VorlagenSubjectDatei = folder & MailTemplateData.Rows(0).Item("MailVorlagenBetreffZeitraum")
            Else
                VorlagenBodyDatei = folder & MailTemplateData.Rows(0).Item("MailVorlagenText")
                VorlagenSubjectDatei = folder & MailTemplateData.Rows(0).Item("MailVorlagenBetreff")
            End If

            ' True when the default signature is one read by getOutookSignature; it is passed to
            ' the preview together with the checkbox state.
            Dim sigstandard As Boolean = False
            Dim frmSend As New frmSendMailPreviewMail
            Dim SignaturDatei As String = String.Empty

            If chkSignatur.Checked Then
                If MailSignData.Rows.Count > 0 Then
                    Dim rowSigns = MailSignData.Select("MailSignIsDefault = True", "")

                    If rowSigns.Length > 0 Then
                        SignaturDatei = rowSigns(0).Item("MailSignPfad").ToString & "\" & rowSigns(0).Item("MailSignDateiname").ToString
                        sigstandard = CBool(rowSigns(0).Item("MailSignIsFromOutlook"))
                    End If
                End If
            End If

            ' The preview gets its own EmailObject with only the address, period, template and
            ' signature files set, separate from the objects SendMails builds.
            Dim EmailObj As New EmailObject(Info)
            EmailObj.AuswertAbDatum = AuswertAbDatum
            EmailObj.AuswertBisDatum = AuswertBisDatum
            EmailObj.AdrNr = tmpAdrToEdit
            EmailObj.VorlagenBodyDatei = VorlagenBodyDatei
            EmailObj.VorlagenSubjectDatei = VorlagenSubjectDatei
            EmailObj.SignaturDatei = SignaturDatei

            frmSend.init(EmailObj, chkSignatur.Checked, sigstandard)

            ' The preview is modal and is disposed as soon as it closes.
            frmSend.ShowDialog()
            frmSend.Dispose()
            frmSend = Nothing

        Catch ex As Exception
            err.ProgrammName = "frmSendMail, in lstReceipents_MouseDoubleClick"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' setze evtl. fehlende Pfade der mail-templates
    Private Sub KorrigiereTemplatePfad()
        ' Rows whose folder no longer exists get the standard MailTemplates folder under
        ' Info.HvDbPfadTemplate; the change stays in the loaded table, since no update is called
        ' here.
        For Each row As DataRow In MailTemplateData.Rows
            ' bei alten Installationen, wo die templates noch nicht unterhalb HVW12\Template\MailTemplates abgelegt wurden
            ' müssen diese Templates umgelegt werden.
            If Not Directory.Exists(CStr(row.Item("MailVorlagenPfad"))) Then
                ' ersetze pfad mit info.hvdbpfadtemplate
                row.Item("MailVorlagenPfad") = Info.HvDbPfadTemplate + "\Templates\MailTemplates"
            End If
        Next
    End Sub

    ' setze evtl. fehlende Pfade der Mail-Signaturen
    Private Sub KorrigiereSignaturePfad()
        ' Outlook signatures keep their own folder; every other row is pointed at the standard
        ' MailSignatur folder whenever its path differs.
        For Each row As DataRow In MailSignData.Rows
            If row.Item("MailSignIsFromOutlook") = True Then
            ElseIf (row.Item("MailSignPfad") <> Info.HvDbPfadTemplate + "\Templates\MailTemplates\MailSignatur") Then
                ' ersetze pfad mit info.hvdbpfadtemplate
                row.Item("MailSignPfad") = Info.HvDbPfadTemplate + "\Templates\MailTemplates\MailSignatur"
            End If

        Next
        ' EndCurrentEdit commits any pending edit through the binding before MailSignCon.update is
        ' called, and this happens on every load.
        Me.BindingContext(MailSignData).EndCurrentEdit()
        MailSignCon.update()
    End Sub

    Private Sub chkPrintNichtVersendete_CheckedChanged(sender As Object, e As EventArgs) Handles chkPrintNichtVersendete.CheckedChanged
        nichtGesendeteDrucken = chkPrintNichtVersendete.Checked
    End Sub
End Class
