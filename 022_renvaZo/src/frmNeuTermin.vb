' Creates or edits a single appointment held in NeuTermin: Load copies a pre-filled appointment
' into the controls, and saving copies the controls back through NeuenTerminErstellen, sets Cancel
' to False and closes the form. The caller reads NeuTermin, Cancel, TerminVerwLaden and DocListe
' afterwards. DocListe holds the attached file paths, and LoadListView rebuilds the list view from
' it after every add or delete. The same NeuTermin data can be turned into an Outlook meeting
' item. init supplies the Info object that Load, the database paths and error reporting use, so it
' runs before the form is shown.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Net.Mail
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Outlook
Imports hvwDBCon

Partial Public Class frmNeuTermin
    Inherits quariRa.hvwStandardForm
    ''' <summary>
    ''' Result of the user query in Load; it is read only to fill cmbBenutzer.
    ''' </summary>
    Private UsrData As DataTable
    ''' <summary>
    ''' Used only in Load and closed by DatenbankenSchließen.
    ''' </summary>
    Private UsrCon As New hvwDBConNET
    ''' <summary>
    ''' Appointment being edited. Load treats the title "New Appointment" as a fresh item and copies
    ''' nothing from it into the controls.
    ''' </summary>
    Public NeuTermin As Calendar.Appointment = New Calendar.Appointment
    ''' <summary>
    ''' Full paths of the attached files, which drive both the list view and the Outlook
    ''' attachments. A caller may fill it before the form loads.
    ''' </summary>
    Public DocListe As New List(Of String)
    ''' <summary>
    ''' Captured when the control is entered; dateEnde_ValueChanged reverts to OldDatumEnde.
    ''' </summary>
    Public OldDatumBeginn As Date
    Public OldDatumEnde As Date
    ''' <summary>
    ''' Stays True unless the save button was used, so closing the form any other way reads as
    ''' cancelled.
    ''' </summary>
    Public Cancel As Boolean = True
    ''' <summary>
    ''' When True, the load checkbox is shown, and the Outlook export re-reads the controls first
    ''' and adds the contact as recipient.
    ''' </summary>
    Public AufrufVonExtern As Boolean = False

    Public TerminVerwLaden As Boolean = False

    ''' <summary>
    ''' Image index for the next list view row; LoadListView resets it to 0. Load declares a local
    ''' of the same name, which hides this field there.
    ''' </summary>
    Private nIndex As Integer = 0

    ''' <summary>
    ''' VisibleChanged also fires when the form first appears, so the user connection is closed just
    ''' after Load has used it.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        UsrCon.schließen()
    End Sub

    Public Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf

        err.init(Info)

    End Sub

    ''' <summary>
    ''' Wraps the shell call that returns a file's small icon for the document list.
    ''' </summary>
    Public Class FileInfoClass
        Public Structure SHFILEINFO
            Public hIcon As IntPtr
            Public iIcon As Integer
            Public dwAttributes As Integer
            ''' <summary>
            ''' The fixed buffer sizes of 260 and 80 characters match the native structure layout
            ''' and must not change.
            ''' </summary>
            <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=260)> Public szDisplayName As String
            <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=80)> Public szTypeName As String
        End Structure

        ''' <summary>
        ''' With SHGFI_ICON the call writes an icon handle into hIcon, and the caller must free it
        ''' with DestroyIcon.
        ''' </summary>
        <DllImport("shell32.dll", EntryPoint:="SHGetFileInfo", CharSet:=CharSet.Auto, SetLastError:=True)> Public Shared Function SHGetFileInfo(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
        End Function

        Public Const SHGFI_ICON As Integer = &H100
        Public Const SHGFI_SMALLICON As Integer = &H1
        Public Const SHGFI_LARGEICON As Integer = &H0
    End Class

    <DllImport("user32.dll", SetLastError:=True)> Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function


    Private Sub frmNeuTermin_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim r As DataRow

        err.DllName = "renvaZo"

        ' Scales the font by Info.ScaleFaktor; with AutoScaleMode Font the controls resize to
        ' match.
        Me.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size * Info.ScaleFaktor)
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font

        Try
            MenuBar.Visible = False
            ToolBar.Visible = False

            SetUpListViewColumns()


            ' *****************************  Benutzer dran - abfüllen .........
            UsrCon.pfad = Info.HvDbPfadAllg
            ' Users with UserNr above 0, in ascending order. Items read "Nr - Name" (or just the
            ' number when the name is null), and the save step parses the number back by splitting
            ' on a space.
            UsrData = UsrCon.abfrageAusführen("SELECT * FROM UserDaten WHERE UserNr > 0 ORDER BY UserNr")

            For Each r In UsrData.Rows
                If IsDBNull(r.Item("username")) Then
                    cmbBenutzer.Items.Add(r.Item("UserNr"))
                Else
                    cmbBenutzer.Items.Add(r.Item("UserNr") & " " & "-" & " " & Trim(CStr(r.Item("UserName"))))
                End If
            Next

            ' Index 0 is the first user, but NeuenTerminErstellen stores index 0 as UserNr 0.
            cmbBenutzer.SelectedIndex = 0

            ' ##################### ComboBox Termin- / Kontaktart befüllen
            cmbTerminArt.SelectedIndex = 0

            ' ##################### ComboBox Uhrzeit befüllen
            Dim i As Integer
            ' Builds half-hour slots. Beginn gets 00:00 to 23:30, and Ende gets 00:30 to 23:30
            ' plus 23:59, so both have 48 items and Ende index k lies 30 minutes after Beginn
            ' index k.
            For i = 0 To 24
                If i = 24 Then
                    cmbUhrzeitEnde.Items.Add("23:59")
                    Exit For
                End If
                cmbUhrzeitBeginn.Items.Add(Format(i, "00") & ":00")
                cmbUhrzeitBeginn.Items.Add(Format(i, "00") & ":30")
                If i > 0 Then
                    cmbUhrzeitEnde.Items.Add(Format(i, "00") & ":00")
                End If
                cmbUhrzeitEnde.Items.Add(Format(i, "00") & ":30")
            Next

            ' Beginn index 15 is 15 × 30 min = 07:30, and Ende index 16 is 17 × 30 min = 08:30.
            ' The change handlers see the start before the end and leave both as set.
            cmbUhrzeitBeginn.SelectedIndex = 15
            cmbUhrzeitEnde.SelectedIndex = 16

            cmbErinnerung.SelectedIndex = 0
            If NeuTermin.Title <> "New Appointment" Then
                inpBetreff.Text = NeuTermin.Title
                inpOrt.Text = NeuTermin.Ort
                dateBeginn.Value = NeuTermin.StartDate
                dateEnde.Value = NeuTermin.EndDate

                If NeuTermin.UserNr = 0 Then
                    cmbBenutzer.SelectedIndex = 0
                Else
                    ' Picks the first item whose text contains the user number as text, in
                    ' ascending UserNr order.
                    Dim nIndex As Integer = 0
                    For Each sitem As String In cmbBenutzer.Items
                        If sitem.Contains(NeuTermin.UserNr) Then
                            cmbBenutzer.SelectedIndex = nIndex
                            Exit For
                        End If
                        nIndex += 1
                    Next
                End If

                ' ################### 15 / 45 Minuten auf - bzw. abrunden
                Dim Beginn As Date = NeuTermin.StartDate
                Dim Ende As Date = NeuTermin.EndDate
                ' The lists hold only :00 and :30, so :15 and :45 are moved back; for example,
                ' 09:45 becomes 09:30. Other minutes match no item, and that combo's selection
                ' stays as it was.
                If Beginn.Minute = 15 Or Beginn.Minute = 45 Then
                    Beginn = Beginn.AddMinutes(-15)
                End If
                If Ende.Minute = 15 Or Ende.Minute = 45 Then
                    Ende = Ende.AddMinutes(-15)
                End If

                cmbUhrzeitBeginn.SelectedItem = Format(Beginn, "HH:mm")
                cmbUhrzeitEnde.SelectedItem = Format(Ende, "HH:mm")
                cmbTerminArt.SelectedIndex = NeuTermin.TerminArt
                txtText.Text = NeuTermin.Text
                chkErledigt.Checked = NeuTermin.Erledigt

                ' hier noch die Erinnerung abfüllen
                chkErinnerung.Checked = NeuTermin.Erinnerung
                If NeuTermin.Erinnerung = True Then
                    Dim earlier As DateTime = NeuTermin.ErinnerungDate
                    Dim later As DateTime = NeuTermin.StartDate
                    Dim diff As TimeSpan = New TimeSpan
                    diff = later.Subtract(earlier)

                    ' Counts whole days between reminder and start. Example: start at 09:00,
                    ' reminder at midnight one day earlier gives 1.375 days, floored to 1, which
                    ' selects index 1. A reminder on the start day itself gives 0, and any count
                    ' other than 0, 1, 2 or 7 selects the one-month entry.
                    Select Case CInt(Math.Floor(diff.TotalDays))
                        Case 0
                            cmbErinnerung.SelectedIndex = 0
                        Case 1
                            cmbErinnerung.SelectedIndex = 1
                        Case 2
                            cmbErinnerung.SelectedIndex = 2
                        Case 7
                            cmbErinnerung.SelectedIndex = 3
                        Case Else
                            cmbErinnerung.SelectedIndex = 4
                    End Select
                End If

            End If

            chkTerminVerwLaden.Visible = AufrufVonExtern

            If Trim(inpBetreff.Text) = "" Then
                Me.Text = "Unbenannt - Termin"
            Else
                Me.Text = inpBetreff.Text & " - Termin"
            End If

            ' Shows documents that the caller put into DocListe before the form loaded.
            LoadListView()


        Catch ex As Exception
            err.ProgrammName = "frmNeuTermin, in FormLoad"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub dateBeginn_Enter(sender As Object, e As EventArgs) Handles dateBeginn.Enter

        OldDatumBeginn = dateBeginn.Value

    End Sub

    ''' <summary>
    ''' Pulls the end date forward rather than rejecting the start. The resulting
    ''' dateEnde_ValueChanged then finds no conflict.
    ''' </summary>
    Private Sub dateBeginn_ValueChanged(sender As Object, e As EventArgs) Handles dateBeginn.ValueChanged

        If dateEnde.Value < dateBeginn.Value Then
            dateEnde.Value = dateBeginn.Value
        End If

    End Sub

    Private Sub dateEnde_Enter(sender As Object, e As EventArgs) Handles dateEnde.Enter

        OldDatumEnde = dateEnde.Value

    End Sub

    Private Sub dateEnde_ValueChanged(sender As Object, e As EventArgs) Handles dateEnde.ValueChanged

        ' Reverts to the value held when the control was entered and warns with a five-second
        ' balloon.
        If dateEnde.Value < dateBeginn.Value Then
            dateEnde.Value = OldDatumEnde
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das Enddatum darf nicht vor dem Beginndatum liegen.", ToolTipIcon.Warning)
        End If

    End Sub

    Private Sub chkErinnerung_CheckedChanged(sender As Object, e As EventArgs) Handles chkErinnerung.CheckedChanged

        cmbErinnerung.Visible = chkErinnerung.Checked

    End Sub

    ''' <summary>
    ''' NeuenTerminErstellen catches its own errors, so the form still closes with Cancel False if a
    ''' conversion fails.
    ''' </summary>
    Private Sub cmdTerminSpeichern_Click(sender As Object, e As EventArgs) Handles cmdTerminSpeichern.Click

        NeuenTerminErstellen()

        Cancel = False
        TerminVerwLaden = chkTerminVerwLaden.Checked

        Me.Close()

    End Sub


    ''' <summary>
    ''' Copies every control into NeuTermin; SetRecipientTypeForAppt also calls it for external
    ''' calls.
    ''' </summary>
    Private Sub NeuenTerminErstellen()

        Dim dateStartDate As Date
        Dim dateEndDate As Date

        Try
            NeuTermin.TerminArt = cmbTerminArt.SelectedIndex

            NeuTermin.Title = inpBetreff.Text
            NeuTermin.Ort = inpOrt.Text
            ' After LoadListView this equals the number of entries in DocListe.
            NeuTermin.DocumentCount = ListView.Items.Count
            NeuTermin.Text = txtText.Text

            If cmbBenutzer.SelectedItem Is Nothing Or cmbBenutzer.SelectedIndex = 0 Then
                NeuTermin.UserNr = 0
            Else
                ' For example, "12 - Name" split on spaces yields "12" and UserNr 12.
                NeuTermin.UserNr = CInt(CStr(cmbBenutzer.SelectedItem).Split(" ")(0))
            End If

            ' Every appointment saved here is marked as locked.
            NeuTermin.Locked = True

            ' Joins the picker's date with the combo time into "dd.MM.yyyy HH:mm:00" and parses it
            ' with CDate, which assumes a day-first culture. The date part with "09:30" becomes
            ' that day at 09:30:00.
            dateStartDate = CDate(Format(dateBeginn.Value, "dd.MM.yyyy") & " " & CStr(cmbUhrzeitBeginn.SelectedItem).Split(":")(0) & ":" & CStr(cmbUhrzeitBeginn.SelectedItem).Split(":")(1) & ":00")
            dateEndDate = CDate(Format(dateEnde.Value, "dd.MM.yyyy") & " " & CStr(cmbUhrzeitEnde.SelectedItem).Split(":")(0) & ":" & CStr(cmbUhrzeitEnde.SelectedItem).Split(":")(1) & ":00")

            NeuTermin.StartDate = dateStartDate
            NeuTermin.EndDate = dateEndDate

            ' ########################### Erinnerung
            NeuTermin.Erinnerung = chkErinnerung.Checked
            NeuTermin.Erledigt = chkErledigt.Checked

            If chkErinnerung.Checked = False Then
                ' With no reminder, a fixed placeholder date is stored and the reminder selection
                ' is skipped.
                NeuTermin.ErinnerungDate = DateValue("30.12.1899")
                GoTo End_With_ErinnerungDate
            End If

            ' The reminder falls at midnight of the start date, minus 0, 1, 2 or 7 days or one
            ' month. This mirrors the index mapping in Load.
            Select Case cmbErinnerung.SelectedIndex
                Case 0
                    NeuTermin.ErinnerungDate = CDate(Format(dateBeginn.Value, "dd.MM.yyyy"))
                Case 1
                    NeuTermin.ErinnerungDate = CDate(Format(dateBeginn.Value, "dd.MM.yyyy")).AddDays(-1)
                Case 2
                    NeuTermin.ErinnerungDate = CDate(Format(dateBeginn.Value, "dd.MM.yyyy")).AddDays(-2)
                Case 3
                    NeuTermin.ErinnerungDate = CDate(Format(dateBeginn.Value, "dd.MM.yyyy")).AddDays(-7)
                Case 4
                    NeuTermin.ErinnerungDate = CDate(Format(dateBeginn.Value, "dd.MM.yyyy")).AddMonths(-1)
            End Select

End_With_ErinnerungDate:

        Catch ex As Exception
            err.ProgrammName = "frmNeuTermin, in NeuenTerminErstellen"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub inpBetreff_TextChanged(sender As Object, e As EventArgs) Handles inpBetreff.TextChanged

        If Trim(inpBetreff.Text) = "" Then
            Me.Text = "Unbenannt - Termin"
        Else
            Me.Text = inpBetreff.Text & " - Termin"
        End If

    End Sub


    ''' <summary>
    ''' Rebuilds the rows and the image list in the same order, so each row's image index equals its
    ''' position. Each row's text is the full path, which the delete and open handlers rely on.
    ''' </summary>
    Private Sub LoadListView()

        Dim imgIndex As IntPtr
        Dim sFileEndung As String
        Dim dblSize As Decimal
        Dim sFileName As String
        Dim lItmX As ListViewItem
        Dim DatCollection As String
        Dim FileDatum As Date
        Dim FileAttribut As FileAttribute

        Dim FileCon As hvwDBConNET

        Dim MyFileData As DataTable
        Dim dv As DataView


        Try
            ListView.Items.Clear()
            ListViewSmallImageList.Images.Clear()
            nIndex = 0
            Dim file_info As New FileInfoClass.SHFILEINFO

            lItmX = New ListViewItem("", 0)
            lItmX.SubItems.Add("1")
            lItmX.SubItems.Add("2")
            lItmX.SubItems.Add("3")

            FileCon = New hvwDBConNET
            FileCon.pfad = Info.HvDbPfadDoc

            MyFileData = FileCon.abfrageAusführen("SELECT * FROM Dateiinfo")
            dv = New DataView(MyFileData)
            dv.Sort = "DateiPfad, DateiName"

            Dim ArrayItems(1) As String

            For Each DatCollection In DocListe
                ' A missing file throws here. The outer handler catches it, and the files after it
                ' are not listed.
                FileAttribut = CInt(File.GetAttributes(DatCollection))

                ' Resets the fixed-length buffers before each call so the marshaller passes
                ' strings of full size.
                file_info.szDisplayName = New String(vbNullChar, 260)
                file_info.szTypeName = New String(vbNullChar, 80)

                imgIndex = FileInfoClass.SHGetFileInfo(DatCollection, 0, file_info, Marshal.SizeOf(file_info), FileInfoClass.SHGFI_ICON Or FileInfoClass.SHGFI_SMALLICON)
                ' The icon is added to the image list before the handle is freed on the next line.
                ListViewSmallImageList.Images.Add(System.Drawing.Icon.FromHandle(file_info.hIcon))
                DestroyIcon(file_info.hIcon)

                dblSize = My.Computer.FileSystem.GetFileInfo(DatCollection).Length
                sFileEndung = "Byte"
                FileDatum = My.Computer.FileSystem.GetFileInfo(DatCollection).LastWriteTime

                ' Sizes above 1024 bytes are shown in KB; for example, 2048 bytes become 2 KB.
                If dblSize > 1024 Then
                    sFileEndung = "KB"
                    dblSize = dblSize / 1024
                End If

                sFileName = DatCollection.Split("\")(DatCollection.Split("\").Length - 1)

                ListView.Items.Add(New ListViewItem(New String() {DatCollection}, nIndex))

                nIndex += 1
            Next

        Catch ex As Exception
            err.ProgrammName = "frmNeuTermin, in LoadListView"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub SetUpListViewColumns()

        Dim hd As ColumnHeader

        hd = ListView.Columns.Add("Pfad")
        ' One column wide enough for a full path.
        hd.Width = 490

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles cmdAddDocument.Click

        Dim dat As String

        ' Clearing FileName makes a cancelled dialog return an empty name, which exits. Selected
        ' files are appended without a duplicate check.
        OpenFileDialog.FileName = ""
        OpenFileDialog.ShowDialog()

        If OpenFileDialog.FileName = "" Or OpenFileDialog.FileName Is Nothing Then Exit Sub

        For Each dat In OpenFileDialog.FileNames
            DocListe.Add(dat)
        Next

        LoadListView()

    End Sub


    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles cmdDeleteDocument.Click

        Try

            Dim count As Integer = ListView.SelectedItems.Count
            Dim i As Integer

            For i = 1 To count
                ' List.Remove drops only the first matching entry, so a path added twice stays
                ' once.
                DocListe.Remove(CStr(ListView.SelectedItems.Item(i - 1).Text))
            Next

            LoadListView()
        Catch ex As Exception
            err.ProgrammName = "frmNeuTermin, in FileDel"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub ListView_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView.MouseDoubleClick

        Dim file As String

        If Me.ListView.Items.Count > 0 Then
            If Me.ListView.SelectedItems.Count > 0 Then
                file = CStr(Me.ListView.SelectedItems(0).Text)
                Try
                    ' Opens the file with the program associated with it in the shell.
                    Process.Start(file)
                Catch ex As Exception
                    MsgBox("Datei: " & file & "konnte nicht geöffnet werden.", MsgBoxStyle.Exclamation, "Dateifehler")
                End Try
            End If
        End If

    End Sub

    Private Sub cmdSendTerminViaOutlook_Click(sender As Object, e As EventArgs) Handles cmdSendTerminViaOutlook.Click
        SetRecipientTypeForAppt()


    End Sub


    ''' <summary>
    ''' Builds an Outlook meeting from NeuTermin and shows it without blocking. The user sends it
    ''' from Outlook.
    ''' </summary>
    Private Sub SetRecipientTypeForAppt()

        If NeuTermin Is Nothing Then Exit Sub

        Dim App As Outlook.Application = Nothing
        Dim appt As AppointmentItem = Nothing

        If AufrufVonExtern = True Then
            NeuenTerminErstellen()
        End If

        Try
            Dim myInsp As Inspector

            App = New Outlook.Application
            appt = TryCast(App.CreateItem(OlItemType.olAppointmentItem), AppointmentItem)
            myInsp = appt.GetInspector

            appt.Subject = NeuTermin.Title

            ' Making it a meeting allows the contact to be added as a recipient.
            appt.MeetingStatus = OlMeetingStatus.olMeeting
            appt.Location = NeuTermin.Ort
            appt.Start = NeuTermin.StartDate
            appt.End = NeuTermin.EndDate
            appt.ReminderSet = NeuTermin.Erinnerung
            If NeuTermin.Erinnerung = True Then
                ' A reminder on the start day means 60 minutes before. An earlier day means whole
                ' days × 1440; for example, two days give 2880 minutes. A reminder dated after the
                ' start leaves Outlook's default.
                If NeuTermin.ErinnerungDate.ToShortDateString = NeuTermin.StartDate.ToShortDateString Then
                    appt.ReminderMinutesBeforeStart = 60
                ElseIf NeuTermin.ErinnerungDate.Date < NeuTermin.StartDate.Date Then
                    Dim tage As Integer = DateDiff(DateInterval.Day, NeuTermin.ErinnerungDate, NeuTermin.StartDate)
                    Dim minuten As Integer = tage * 24 * 60
                    appt.ReminderMinutesBeforeStart = minuten
                End If
            End If

            ' DocumentCount is refreshed from the list only when NeuenTerminErstellen has run.
            If NeuTermin.DocumentCount > 0 Then
                If Not DocListe Is Nothing Then
                    Dim datei As String
                    For Each datei In DocListe
                        appt.Attachments.Add(datei, )
                    Next
                End If
            End If

            If AufrufVonExtern = True And NeuTermin.TerminAdrNr >= 0 Then
                Dim strAdr As String

                ' Looks up the contact address by TerminAdrNr and adds it only if every part is a
                ' valid address. Type 1 is a required attendee.
                strAdr = funktionen.getKontaktEmail(NeuTermin.TerminAdrNr, Info)
                If IsValidMailAddress(strAdr) = True Then
                    Dim recip As Recipient = appt.Recipients.Add(strAdr)
                    recip.Type = 1
                End If
            End If

            appt.Body = NeuTermin.Text

            appt.Display(False)

        Catch ex As Exception
            ' On error the message is shown and the partly filled item is still displayed if it was
            ' created; Outlook, once started, is quit only when there is no item to show.
            MsgBox(ex.Message)
            If Not appt Is Nothing Then
                appt.Display(False)
            ElseIf Not App Is Nothing Then
                App.Quit()
            End If
        End Try

    End Sub

    Private Function IsValidMailAddress(recipient As String) As Boolean

        Try

            Dim _vMail As MailAddress

            If recipient.IndexOf(";") >= 0 Then

                For Each _m As String In recipient.Split(New Char() {";"c})
                    Try
                        _vMail = New MailAddress(_m)
                    Catch ex As Exception
                        Return False
                    End Try
                Next
                Return True

            Else

                _vMail = New MailAddress(recipient)
                Return True

            End If

        Catch ex As Exception
            Return False
        End Try


    End Function

    Private Sub cmbUhrzeitBeginn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbUhrzeitBeginn.SelectedIndexChanged

        Try

            If cmbUhrzeitEnde.SelectedItem Is Nothing Or cmbUhrzeitBeginn.SelectedItem Is Nothing Then
                Exit Sub
            End If

            ' DateDiff gives Beginn minus Ende. A negative value means the start is already before
            ' the end, so nothing changes. Otherwise the end moves to start + 30 minutes; for
            ' example, start 09:00 with end 08:30 makes the end 09:30.
            If DateDiff(DateInterval.Minute, CDate(cmbUhrzeitEnde.SelectedItem), CDate(cmbUhrzeitBeginn.SelectedItem)) < 0 Then
                Exit Sub
            End If

            cmbUhrzeitEnde.SelectedItem = DateAdd(DateInterval.Minute, 30, CDate(cmbUhrzeitBeginn.SelectedItem)).ToShortTimeString

        Catch ex As Exception

        End Try

    End Sub

    Private Sub cmbUhrzeitEnde_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbUhrzeitEnde.SelectedIndexChanged

        Try

            If cmbUhrzeitEnde.SelectedItem Is Nothing Or cmbUhrzeitBeginn.SelectedItem Is Nothing Then
                Exit Sub
            End If

            If DateDiff(DateInterval.Minute, CDate(cmbUhrzeitEnde.SelectedItem), CDate(cmbUhrzeitBeginn.SelectedItem)) < 0 Then
                Exit Sub
            End If

            ' Moves the start to 30 minutes before the end. The resulting Beginn handler sees the
            ' start before the end and stops, so the two handlers do not loop.
            cmbUhrzeitBeginn.SelectedItem = DateAdd(DateInterval.Minute, -30, CDate(cmbUhrzeitEnde.SelectedItem)).ToShortTimeString

        Catch ex As Exception

        End Try

    End Sub

End Class
