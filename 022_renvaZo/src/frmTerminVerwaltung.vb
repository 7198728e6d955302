' Windows Forms screen for managing appointments. Whenever it becomes visible it loads every row
' of the Termine table into an in-memory list of Calendar.Appointment objects, and the DayView
' pulls each page's entries out of that list through ResolveAppointments. Double-click, the
' context menu and the toolstrip all lead to the same routines for creating, editing, deleting and
' printing. Each of these changes the list, the TerminData table and the TerminDokument rows, then
' writes them back through the connection objects. Meeting requests and the optional sync go to
' Outlook, printing goes through List & Label with a one-row table, and a shared checkbox mirrors
' a stored sync setting.
Imports System.Reflection
Imports combit.ListLabel24

Public Class frmTerminVerwaltung

#Region "Globale Variablen"

    ''' <summary>
    ''' In-memory appointments that ResolveAppointments filters for the DayView. It is rebuilt from
    ''' the database on each showing, and the action routines edit it in step with TerminData so the
    ''' view needs no reload.
    ''' </summary>
    Private TerminListe As New List(Of Calendar.Appointment)
    Private Info As hvwZwInfo.hvwZwInfo
    Private err As New hvwAllgError.hvwAllgError
    Private funktionen As New quariRa.quariRa
    ''' <summary>
    ''' Holds the result of the user-name lookup, used only while printing.
    ''' </summary>
    Private UserData As DataTable
    ''' <summary>
    ''' UserCon is pointed at HvDbPfadAllg, while DokCon and TerminCon are pointed at HvDbPfadMand
    ''' in the visibility handler.
    ''' </summary>
    Private UserCon As New hvwDBCon.hvwDBConNET
    Private DokCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Shared by several methods. Each query into it replaces the previous contents, so the
    ''' document rows deleted and added before DokCon.update in a method are the ones from that
    ''' method's latest query.
    ''' </summary>
    Private DokData As DataTable
    Private TerminCon As New hvwDBCon.hvwDBConNET
    Private TerminData As DataTable
    ''' <summary>
    ''' View over TerminData sorted by TeNr, so Find can locate a row by appointment number. The
    ''' index it returns is used directly as a TerminData row index, which lines up while the table
    ''' stays in TeNr order.
    ''' </summary>
    Private TerminSuche As DataView

    ''' <summary>
    ''' Set by a caller before showing the form so that the visibility handler opens the
    ''' new-appointment dialog right away; the handler resets it after one use.
    ''' </summary>
    Public AufrufVonExtern As Boolean = False

    ''' <summary>
    ''' Shared, so one checkbox instance serves all forms of this type. It is created once, hosted
    ''' in the toolstrip, and OutlookSyncChanged can set it from outside.
    ''' </summary>
    Public Shared chkOutlookSync As CheckBox

#End Region

#Region "Normale Funktionen"

    ''' <summary>
    ''' Must run before the form is shown, because the visibility handler and every action read
    ''' paths, the user number and access rights from Info.
    ''' </summary>
    Public Sub Init(ByVal inf As hvwZwInfo.hvwZwInfo)
        Info = inf

        err.init(Info)
    End Sub

    ''' <summary>
    ''' Maps 1 to 12 to German month names for the week label; any value outside that range yields
    ''' "Err.".
    ''' </summary>
    Private Function Monatsname(ByVal Monat As Integer) As String
        Select Case Monat
            Case 1
                Return "Januar"
            Case 2
                Return "Februar"
            Case 3
                Return "März"
            Case 4
                Return "April"
            Case 5
                Return "Mai"
            Case 6
                Return "Juni"
            Case 7
                Return "Juli"
            Case 8
                Return "August"
            Case 9
                Return "September"
            Case 10
                Return "Oktober"
            Case 11
                Return "November"
            Case 12
                Return "Dezember"
            Case Else
                Return "Err."
        End Select
    End Function

    ''' <summary>
    ''' Hooked to VisibleChanged rather than Load, so it runs each time the form is shown or hidden.
    ''' Hiding exits at once, while showing reloads all appointments from the database.
    ''' </summary>
    Private Sub frmTerminVerwaltung_Load(sender As Object, e As EventArgs) Handles Me.VisibleChanged


        If Not Me.Visible Then Exit Sub

        err.DllName = "renvaZo"

        TerminListe.Clear()
        TerminListe = New List(Of Calendar.Appointment)

        Try
            UserCon.pfad = Info.HvDbPfadAllg
            DokCon.pfad = Info.HvDbPfadMand

            ' Moves the view to the Monday of the current week. DayOfWeek counts Sunday as 0, so
            ' on a Wednesday (3) it adds -2 days, while on a Sunday it adds one day and shows the
            ' following week.
            DayView.StartDate = Now.AddDays(1 - Now.DayOfWeek)

            MonthCalendar.TodayDate = Now

            Dim nStartDate As Date = DayView.StartDate
            ' The end is the start plus seven days, which is the next Monday. A week whose Monday
            ' is the 25th of a 31-day month is therefore labelled with two month names even though
            ' its Sunday is the 31st.
            Dim nEndDate As Date = nStartDate.AddDays(7)

            Dim JahresBereich As String
            ' Year part of the label: a single year, or "start/end" when the following Monday
            ' falls into the next year.
            If nStartDate.Year = nEndDate.Year Then
                JahresBereich = nStartDate.Year
            Else
                JahresBereich = nStartDate.Year & "/" & nEndDate.Year
            End If

            If nStartDate.Month = nEndDate.Month Then
                ' The label reads week number, month name or names, and year range, e.g. "12 -
                ' März" followed by the year for a week inside one month. Val turns the week
                ' result into a number before concatenation.
                lblKalenderWoche.Text = Val(funktionen.DateToWeek(nStartDate)) & " - " & Monatsname(nStartDate.Month) & " " & JahresBereich
            Else
                lblKalenderWoche.Text = Val(funktionen.DateToWeek(nStartDate)) & " - " & Monatsname(nStartDate.Month) & "/" & Monatsname(nEndDate.Month) & " " & JahresBereich
            End If

            ' Index 0 shows all appointments; index 1 limits the view to the current user's and
            ' unassigned ones, as ResolveAppointments checks.
            cmbAnzeigeModus.SelectedIndex = 0

            TerminCon.pfad = Info.HvDbPfadMand
            ' Sorted by TeNr so the last row carries the highest number, which the create path
            ' uses to derive the next number.
            TerminData = TerminCon.abfrageAusführen("SELECT * FROM Termine ORDER BY TeNr")
            TerminSuche = New DataView(TerminData)
            TerminSuche.Sort = "TeNr"

            Dim NeuAppointment As Calendar.Appointment

            For Each TerminRow As DataRow In TerminData.Rows

                Dim Start, Ende As DateTime
                Dim Datum As Date
                Dim Stunde, Minute As Integer
                'Beginn
                NeuAppointment = New Calendar.Appointment
                With TerminRow
                    NeuAppointment.Title = TerminRow("TEName")
                    NeuAppointment.TerminNr = TerminRow("TENr")

                    NeuAppointment.TerminArt = TerminRow("TeArt")

                    ' Runs one document-count query per appointment. The count later decides
                    ' whether a meeting request gets attachments.
                    NeuAppointment.DocumentCount = DokCon.abfrageAusführen("SELECT * FROM TerminDokument WHERE TeNr = " & TerminRow("TeNr")).Rows.Count

                    ' Null text and place become empty strings, so these appointment properties
                    ' never hold DBNull.
                    If IsDBNull(TerminRow("TeErinnerungstext")) Then
                        NeuAppointment.Text = ""
                    Else
                        NeuAppointment.Text = TerminRow("TeErinnerungstext")
                    End If

                    If IsDBNull(TerminRow("TeOrt")) Then
                        NeuAppointment.Ort = ""
                    Else
                        NeuAppointment.Ort = TerminRow("TeOrt")
                    End If

                    ' Null or non-numeric user entries fall back to 0, which the display filter
                    ' and the print routine treat as unassigned.
                    If IsDBNull(TerminRow("TeBenutzer")) Then
                        NeuAppointment.UserNr = 0
                    Else
                        If Not IsNumeric(TerminRow("TeBenutzer")) Then
                            NeuAppointment.UserNr = 0
                        Else
                            NeuAppointment.UserNr = TerminRow("TeBenutzer")
                        End If
                    End If

                    Datum = TerminRow("TeBeginnDatum")
                    ' Hour and minute are cut out of the time column as text. Quarter-hour minutes
                    ' are pulled back by 15, so 10:15 becomes 10:00 and 10:45 becomes 10:30, while
                    ' 10:20 stays as it is.
                    Stunde = Format(TerminRow("TeBeginnUhrzeit"), "HH")
                    Minute = Format(TerminRow("TeBeginnUhrzeit"), "mm")
                    If Minute = 15 Or Minute = 45 Then Minute = Minute - 15
                    ' Combines the date column with the rounded time, since date and time are
                    ' stored in separate columns.
                    Start = New Date(Datum.Year, Datum.Month, Datum.Day, Stunde, Minute, 0)
                    NeuAppointment.StartDate = Start

                    Datum = TerminRow("TeEndeDatum")
                    Stunde = Format(TerminRow("TeEndeUhrzeit"), "HH")
                    Minute = Format(TerminRow("TeEndeUhrzeit"), "mm")
                    If Minute = 15 Or Minute = 45 Then Minute = Minute - 15
                    Ende = New Date(Datum.Year, Datum.Month, Datum.Day, Stunde, Minute, 0)
                    NeuAppointment.EndDate = Ende

                    ' Both flags are converted with CBool, so numeric 0/1 columns work as well as
                    ' boolean ones.
                    NeuAppointment.Erinnerung = CBool(TerminRow("TeErinnerung"))

                    NeuAppointment.Erledigt = CBool(TerminRow("TeErledigt"))

                    ' The reminder date is read only when the reminder flag is set and the column
                    ' is not null. Formatting to day.month.year and parsing back with DateValue
                    ' drops any time part, so the date lands at midnight.
                    If NeuAppointment.Erinnerung Then
                        If Not .IsNull("TeErinnerungsDatum") Then
                            NeuAppointment.ErinnerungDate = DateValue(Format(TerminRow("TeErinnerungsDatum"), "dd.MM.yyyy"))
                        End If
                    End If
                End With
                ' Each loaded appointment is marked Locked before it joins the list.
                NeuAppointment.Locked = True
                TerminListe.Add(NeuAppointment)
            Next

            ' Invalidated once after the loop so the view resolves the freshly built list.
            DayView.Invalidate()

            ' Nothing is selected after a reload, so the selection-dependent commands start
            ' disabled.
            EnableToolstrip(False)

            ' The toolstrip is filled only the first time, since this handler runs on every
            ' showing; the context-menu entries borrow the toolstrip images.
            If tsTerminVerwaltung.Items.Count = 0 Then
                tsTerminVerwaltung.Items.Add(tsNeu)
                tsTerminVerwaltung.Items.Add(tsEdit)
                tsTerminVerwaltung.Items.Add(tsDelete)
                tsTerminVerwaltung.Items.Add(tsPrint)
                tsTerminVerwaltung.Items.Add(tsSendMeetRequest)

                tscmdTerminNeu.Image = tsNeu.Image
                tscmdTerminBearbeiten.Image = tsEdit.Image
                tscmdTerminLöschen.Image = tsDelete.Image
                tscmdTerminDrucken.Image = tsPrint.Image
                tscmdTermineinladungSenden.Image = tsSendMeetRequest.Image

                ' The shared checkbox is created only once per process. Its initial state comes
                ' from funktionen.OutlookSyncActive, and its CheckedChanged handler writes the
                ' setting back.
                If chkOutlookSync Is Nothing Then
                    chkOutlookSync = New CheckBox
                    chkOutlookSync.Text = "Termine an meine Mailadresse senden"
                    chkOutlookSync.Checked = funktionen.OutlookSyncActive(Info)
                    chkOutlookSync.BackColor = Color.Transparent

                    AddHandler chkOutlookSync.CheckedChanged, AddressOf chbxOutlookSync_CheckChanged

                    Dim NeuHost As New ToolStripControlHost(chkOutlookSync)
                    tsTerminVerwaltung.Items.Add(NeuHost)
                End If
            End If

            ' With access right value 10, the create, edit and delete commands, the context menu
            ' and the sync checkbox are disabled. The handler then returns before the
            ' external-call branch, so a requested new appointment is not opened.
            If Info.Zugriffsrecht.TerminVerwaltung = 10 Then
                contextMenuTEVerw.Enabled = False
                tsNeu.Enabled = False
                tsEdit.Enabled = False
                tsDelete.Enabled = False
                chkOutlookSync.Enabled = False

                Exit Sub
            End If

            'wenn aus Dokumentenverwaltung über "Neuer Termin" aufgerufen
            If AufrufVonExtern = True Then
                'Selektionszeit auf nächste Stunde setzen um Neuanlage
                DayView.SelectionStart = DateAdd(DateInterval.Hour, 1, Now)
                ' Together with the line above this gives a 30-minute selection starting one hour
                ' from now, which the new-appointment dialog takes as its start and end.
                DayView.SelectionEnd = DateAdd(DateInterval.Minute, 90, Now)

                ' Calls the click handler directly with Nothing arguments, which it does not use.
                ' Resetting the flag afterwards stops the next showing from opening the dialog
                ' again.
                Me.tscmdTerminNeu_Click(Nothing, Nothing)
                AufrufVonExtern = False
            End If

        Catch ex As Exception
            err.ProgrammName = "frmTerminVerwaltung, in FormLoad"
            err.VbStandardFehler(ex)
        End Try

    End Sub

#End Region

#Region "Calendar Events"


    ''' <summary>
    ''' Wired to DoubleClick: an empty slot opens the create dialog, and a selected appointment
    ''' opens the edit dialog.
    ''' </summary>
    Private Sub DayView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DayView.DoubleClick
        If DayView.SelectedAppointment Is Nothing Then
            TerminNeuAnlage()
        Else
            TerminBearbeiten()
        End If
    End Sub

    ''' <summary>
    ''' A right click moves the selection to a 30-minute slot at the clicked time. The edit, delete,
    ''' print and invite commands then follow whether an appointment is now selected.
    ''' </summary>
    Private Sub DayView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DayView.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Try
                Dim ClickTime As DateTime = DayView.GetTimeAt(e.X, e.Y)
                DayView.SelectionStart = ClickTime
                DayView.SelectionEnd = ClickTime.AddMinutes(30)

                ' Refresh repaints immediately, before SelectedAppointment is tested below.
                DayView.Refresh()

                If DayView.SelectedAppointment Is Nothing Then
                    EnableToolstrip(False)
                Else
                    EnableToolstrip(True)
                End If

            Catch ex As Exception
                err.ProgrammName = "frmTerminVerwaltung, in DayView_MouseDown"
                err.VbStandardFehler(ex)
            End Try
        End If
    End Sub

    Private Sub DayView_ResolveAppointments(ByVal sender As Object, ByVal args As Calendar.ResolveAppointmentsEventArgs) Handles DayView.ResolveAppointments
        'raised when the DayView control needs to resolve the appointments for the current page.
        'The handler is expected to add all appointments within the StartDate and EndDate to the DayView control
        'between the args.StartDate and args.EndDate.
        Dim appointments As New List(Of Calendar.Appointment)
        ' Only appointments lying fully inside the requested range are returned; one that starts
        ' before or ends after the range is left out of that page.
        For Each a As Calendar.Appointment In TerminListe
            If a.StartDate >= args.StartDate And a.EndDate <= args.EndDate Then
                ' Mode 1 keeps the current user's appointments plus those with user 0; every other
                ' mode passes all of them through.
                If cmbAnzeigeModus.SelectedIndex = 1 Then
                    If a.UserNr = Info.UserNr Or a.UserNr = 0 Then
                        appointments.Add(a)
                    End If
                Else
                    appointments.Add(a)
                End If
            End If
        Next
        args.Appointments = appointments
    End Sub

    ''' <summary>
    ''' Keeps the selection-dependent commands in step with any change of selection in the view.
    ''' </summary>
    Private Sub DayView_SelectionChanged(sender As Object, e As EventArgs) Handles DayView.SelectionChanged
        If DayView.SelectedAppointment Is Nothing Then
            EnableToolstrip(False)
        Else
            EnableToolstrip(True)
        End If
    End Sub

#End Region

#Region "Kalender Events"

    Private Sub MonthCalendar_DateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar.DateChanged
        ' Same Monday calculation as in the visibility handler, applied to the date picked in the
        ' month calendar and followed by the identical label logic.
        DayView.StartDate = MonthCalendar.SelectionStart.AddDays(1 - MonthCalendar.SelectionStart.DayOfWeek)

        Dim nStartDate As Date = DayView.StartDate
        Dim nEndDate As Date = nStartDate.AddDays(7)

        Dim JahresBereich As String
        If nStartDate.Year = nEndDate.Year Then
            JahresBereich = nStartDate.Year
        Else
            JahresBereich = nStartDate.Year & "/" & nEndDate.Year
        End If

        If nStartDate.Month = nEndDate.Month Then
            lblKalenderWoche.Text = Val(funktionen.DateToWeek(nStartDate)) & " - " & Monatsname(nStartDate.Month) & " " & JahresBereich
        Else
            lblKalenderWoche.Text = Val(funktionen.DateToWeek(nStartDate)) & " - " & Monatsname(nStartDate.Month) & "/" & Monatsname(nEndDate.Month) & " " & JahresBereich
        End If
    End Sub

    ''' <summary>
    ''' Invalidating repaints the view so ResolveAppointments runs again under the new display mode.
    ''' </summary>
    Private Sub cmbAnzeigeModus_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAnzeigeModus.SelectedIndexChanged
        DayView.Invalidate()
    End Sub

#End Region

#Region "Menuestreifen Events"

    ''' <summary>
    ''' New stays enabled at all times. Edit, delete, print and invite, in both the context menu and
    ''' the toolstrip, are switched together by this flag.
    ''' </summary>
    Private Sub EnableToolstrip(ByVal bEnable As Boolean)
        'Für contextMenu
        tscmdTerminBearbeiten.Enabled = bEnable
        tscmdTerminLöschen.Enabled = bEnable
        tscmdTerminDrucken.Enabled = bEnable

        'Für tsTerminVerwaltung-Toolstrip
        tsEdit.Enabled = bEnable
        tsDelete.Enabled = bEnable
        tsPrint.Enabled = bEnable

        tsSendMeetRequest.Enabled = bEnable
        tscmdTermineinladungSenden.Enabled = bEnable
    End Sub

    Private Sub tsNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsNeu.Click
        ' A selection at or before the fixed cut-off date counts as unset. In that case a one-hour
        ' slot starting 8 h 30 min after DayView.StartDate is used.
        If DayView.SelectionStart <= DateValue("01.01.1900") Then
            DayView.SelectionStart = DayView.StartDate.AddHours(8).AddMinutes(30)
        End If
        If DayView.SelectionEnd <= DateValue("01.01.1900") Then
            DayView.SelectionEnd = DayView.SelectionStart.AddHours(1)
        End If
        TerminNeuAnlage()
    End Sub

    ''' <summary>
    ''' Edit runs only with a selection, while delete and print check and warn inside their own
    ''' routines.
    ''' </summary>
    Private Sub tsEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsEdit.Click
        If Not DayView.SelectedAppointment Is Nothing Then
            TerminBearbeiten()
        End If
    End Sub

    Private Sub tsDelete_Click(sender As Object, e As EventArgs) Handles tsDelete.Click
        TerminLoeschen()
    End Sub

    Private Sub tsPrint_Click(sender As Object, e As EventArgs) Handles tsPrint.Click
        TerminDrucken()
    End Sub

    ''' <summary>
    ''' Same defaulting as tsNeu_Click. This handler is also called from the visibility handler for
    ''' the external new-appointment request.
    ''' </summary>
    Private Sub tscmdTerminNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmdTerminNeu.Click
        If DayView.SelectionStart <= DateValue("01.01.1900") Then
            DayView.SelectionStart = DayView.StartDate.AddHours(8).AddMinutes(30)
        End If
        If DayView.SelectionEnd <= DateValue("01.01.1900") Then
            DayView.SelectionEnd = DayView.SelectionStart.AddHours(1)
        End If
        TerminNeuAnlage()
    End Sub

    Private Sub tscmdTerminBearbeiten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmdTerminBearbeiten.Click
        If DayView.SelectedAppointment Is Nothing Then Exit Sub
        TerminBearbeiten()
    End Sub

    Private Sub tscmdTerminLöschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmdTerminLöschen.Click
        TerminLoeschen()
    End Sub

    Private Sub tscmdTerminDrucken_Click(sender As Object, e As EventArgs) Handles tscmdTerminDrucken.Click
        TerminDrucken()
    End Sub

    ''' <summary>
    ''' Both invite commands pass the current selection; a Nothing selection is ignored inside
    ''' TermineinladungSenden.
    ''' </summary>
    Private Sub tscmdTermineinladungSenden_Click(sender As Object, e As EventArgs) Handles tscmdTermineinladungSenden.Click
        TermineinladungSenden(DayView.SelectedAppointment)
    End Sub

    Private Sub tsSendMeetRequest_Click(sender As Object, e As EventArgs) Handles tsSendMeetRequest.Click
        TermineinladungSenden(DayView.SelectedAppointment)
    End Sub

#End Region

#Region "Einladung senden"

    ''' <summary>
    ''' Builds an Outlook meeting request from the appointment and shows it for the user to address
    ''' and send; nothing is stored in the database here.
    ''' </summary>
    Private Sub TermineinladungSenden(ByVal NeuTermin As Calendar.Appointment)

        If NeuTermin Is Nothing Then Exit Sub

        Dim Anwendung As Microsoft.Office.Interop.Outlook.Application = Nothing
        Dim Termin As Microsoft.Office.Interop.Outlook.AppointmentItem = Nothing

        Try
            Anwendung = New Microsoft.Office.Interop.Outlook.Application
            Dim DocListe As New List(Of String)

            ' The document list is read for the selected appointment, which matches the parameter
            ' because both callers pass DayView.SelectedAppointment.
            DokData = DokCon.abfrageAusführen("SELECT * FROM TerminDokument WHERE TeNr = " & DayView.SelectedAppointment.TerminNr)
            For Each DokRow As DataRow In DokData.Rows
                DocListe.Add(DokRow("TeDokPfad"))
            Next

            Termin = TryCast(Anwendung.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem), Microsoft.Office.Interop.Outlook.AppointmentItem)
            Dim inspector As Microsoft.Office.Interop.Outlook.Inspector = Termin.GetInspector

            With Termin
                .Subject = NeuTermin.Title
                ' olMeeting turns the plain appointment item into a meeting request.
                .MeetingStatus = Microsoft.Office.Interop.Outlook.OlMeetingStatus.olMeeting
                .Location = NeuTermin.Ort
                .Start = NeuTermin.StartDate
                .End = NeuTermin.EndDate
                .ReminderSet = NeuTermin.Erinnerung
                ' Reminder lead time: a reminder on the start day gives 60 minutes, and an earlier
                ' reminder day gives whole days times 1440, e.g. two days before gives 2880. A
                ' reminder date after the start day sets no minutes.
                If NeuTermin.Erinnerung Then
                    If NeuTermin.ErinnerungDate.ToShortDateString = NeuTermin.StartDate.ToShortDateString Then
                        .ReminderMinutesBeforeStart = 60
                    ElseIf NeuTermin.ErinnerungDate.Date < NeuTermin.StartDate.Date Then
                        Dim Tage As Integer = DateDiff(DateInterval.Day, NeuTermin.ErinnerungDate, NeuTermin.StartDate)
                        Dim Min As Integer = Tage * 24 * 60
                        .ReminderMinutesBeforeStart = Min
                    End If
                End If

                ' Attachments are added only if the count taken at load time is positive; the
                ' paths themselves come from the fresh query above.
                If NeuTermin.DocumentCount > 0 Then
                    If DocListe IsNot Nothing Then
                        For Each eineDatei As String In DocListe
                            .Attachments.Add(eineDatei, Missing.Value, Missing.Value, Missing.Value)
                        Next
                    End If
                End If


                .Body = NeuTermin.Text

                ' Display(False) opens the item non-modally, so this method returns while the
                ' Outlook window stays open.
                .Display(False)

            End With

        Catch ex As Exception
            err.ProgrammName = "frmTerminVerwaltung, in TermineinladungSenden"
            err.VbStandardFehler(ex)

            ' After an error a partly filled item is still shown so the user can finish it by
            ' hand; if no item was created, the Outlook application object is told to quit.
            If Not Termin Is Nothing Then
                Termin.Display(False)
            ElseIf Not Anwendung Is Nothing Then
                Anwendung.Quit()
            End If
        End Try


    End Sub


#End Region

    ''' <summary>
    ''' Opens the dialog prefilled with the current selection. Unless it is cancelled, the result is
    ''' added to the list, the Termine table and its document rows, and is then optionally pushed to
    ''' Outlook.
    ''' </summary>
    Private Sub TerminNeuAnlage()

        Dim NeuTerminForm As frmNeuTermin
        Try
            NeuTerminForm = New frmNeuTermin
            NeuTerminForm.Init(Info)
            NeuTerminForm.NeuTermin.Title = ""
            NeuTerminForm.NeuTermin.StartDate = DayView.SelectionStart
            NeuTerminForm.NeuTermin.EndDate = DayView.SelectionEnd


            NeuTerminForm.ShowDialog()

            If NeuTerminForm.Cancel = True Then Exit Sub

            ' The list holds the same object whose TerminNr is set just below, so the entry in the
            ' view carries the number too.
            TerminListe.Add(NeuTerminForm.NeuTermin)

            ' The next number is the last row's TeNr plus one, e.g. 41 becomes 42, and an empty
            ' table starts at 1. This rests on TerminData being ordered by TeNr and on new rows
            ' being appended at the end.
            If TerminData.Rows.Count = 0 Then
                NeuTerminForm.NeuTermin.TerminNr = 1
            Else
                NeuTerminForm.NeuTermin.TerminNr = TerminData.Rows(TerminData.Rows.Count - 1)("TeNr") + 1
            End If

            ' The redraw shows the new appointment before the database writes below.
            DayView.Invalidate()

            'NEU--------
            Dim neuerTermin As Calendar.Appointment = NeuTerminForm.NeuTermin

            'NEUER ABSATZ
            Dim TerminRow As DataRow = TerminData.NewRow
            With TerminRow
                .Item("TeNr") = neuerTermin.TerminNr
                .Item("TeOrt") = neuerTermin.Ort
                .Item("TeName") = neuerTermin.Title
                .Item("TeArt") = neuerTermin.TerminArt
                .Item("TeErinnerungsText") = neuerTermin.Text
                .Item("TeBenutzer") = neuerTermin.UserNr
                ' Start and end are split into separate date and time columns by formatting and
                ' parsing back. A start at 14:30 gives the day in TeBeginnDatum and "14:30:00" in
                ' TeBeginnUhrzeit.
                .Item("TeBeginnDatum") = CDate(Format(neuerTermin.StartDate, "dd.MM.yyyy"))
                .Item("TeBeginnUhrzeit") = CDate(Format(neuerTermin.StartDate, "HH:mm:ss"))
                .Item("TeEndeDatum") = CDate(Format(neuerTermin.EndDate, "dd.MM.yyyy"))
                .Item("TeEndeUhrzeit") = CDate(Format(neuerTermin.EndDate, "HH:mm:ss"))
                .Item("TeErinnerung") = neuerTermin.Erinnerung
                .Item("TeErledigt") = neuerTermin.Erledigt
                .Item("TeErinnerungsDatum") = neuerTermin.ErinnerungDate
            End With
            TerminData.Rows.Add(TerminRow)

            'NEUES----------------------------
            'Datenbank updaten
            '1. vorhandene Dokumente löschen 
            DokData = DokCon.abfrageAusführen("SELECT * FROM TerminDokument WHERE TeNr = " & neuerTermin.TerminNr)
            If DokData.Rows.Count = 0 Then
            Else
                For Each DokRow As DataRow In DokData.Rows
                    DokRow.Delete()
                Next
            End If
            '2. neue Dokumentenliste anlegen
            'Findet in einer ODER 0 Statt
            Dim nDocSatz As Integer = 1
            ' Documents get TeDokNr 1, 2, 3 … in the order of the dialog's list, so three files
            ' yield rows 1 to 3.
            For Each eineDatei As String In NeuTerminForm.DocListe
                TerminRow = DokData.NewRow
                With TerminRow
                    .Item("TeNr") = neuerTermin.TerminNr
                    .Item("TeDokNr") = nDocSatz
                    .Item("TeDokPfad") = eineDatei
                End With
                DokData.Rows.Add(TerminRow)
                nDocSatz += 1
            Next
            'und Speichern
            Me.BindingContext(DokData).EndCurrentEdit()
            DokCon.update()


            Me.BindingContext(TerminData).EndCurrentEdit()
            TerminCon.update()
            '-------------------------------------------------------

            If funktionen.OutlookSyncActive(Info) Then
                Dim StartDate As String = CDate(Format(neuerTermin.StartDate, "dd.MM.yyyy HH:mm:ss")).ToString
                Dim EndDate As String = CDate(Format(neuerTermin.EndDate, "dd.MM.yyyy HH:mm:ss")).ToString

                Dim OLTermin As quariRa.TermineToOutlook = New quariRa.TermineToOutlook(Info)
                Dim lErinnerung As Integer = 0
                ' Reminder minutes for the Outlook copy are 60 on the start day, otherwise the
                ' full minute difference. A reminder at midnight one day before a 09:30 start
                ' gives 1440 + 570 = 2010.
                If neuerTermin.Erinnerung Then
                    If neuerTermin.ErinnerungDate.ToShortDateString = neuerTermin.StartDate.ToShortDateString Then
                        lErinnerung = 60
                    Else
                        lErinnerung = DateDiff(DateInterval.Minute, neuerTermin.ErinnerungDate, neuerTermin.StartDate)
                    End If
                End If

                Dim TempPfad As String = funktionen.GetTempSpacePfadEndsWBackslash(Info.HvDbPfadMand, True)

                ' The date is rebuilt as day.month.year text and parsed with CDate, so it relies
                ' on a culture that reads that order. Times are passed as zero-padded text, e.g.
                ' 9:05 becomes "09:05".
                If OLTermin.TerminErstellen(CDate(neuerTermin.StartDate.Day & "." &
                                            neuerTermin.StartDate.Month & "." &
                                            neuerTermin.StartDate.Year),
                                            neuerTermin.StartDate.Hour.ToString("D2") & ":" &
                                            neuerTermin.StartDate.Minute.ToString("D2"),
                                            neuerTermin.EndDate.Hour.ToString("D2") & ":" &
                                            neuerTermin.EndDate.Minute.ToString("D2"),
                                            neuerTermin.Title,
                                            neuerTermin.Text,
                                            neuerTermin.Ort,
                                            neuerTermin.Erinnerung,
                                            TempPfad,
                                            lErinnerung) Then
                    'Info neuer Satz anlegen funkioniert
                End If

            End If

            NeuTerminForm.Dispose()

        Catch ex As Exception
            err.ProgrammName = "frmTerminVerwaltung, in TerminNeuAnlage"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the dialog on the selected appointment with its stored document paths. It then writes
    ''' the edited values into the matching Termine row and rebuilds that appointment's document
    ''' rows.
    ''' </summary>
    Private Sub TerminBearbeiten()

        Dim NeuTerminForm As frmNeuTermin
        Try
            NeuTerminForm = New frmNeuTermin
            NeuTerminForm.Init(Info)
            ' The dialog receives the selected appointment object itself.
            NeuTerminForm.NeuTermin = DayView.SelectedAppointment

            DokData = DokCon.abfrageAusführen("SELECT * FROM TerminDokument WHERE TeNr = " & DayView.SelectedAppointment.TerminNr)
            For Each DokRow As DataRow In DokData.Rows
                NeuTerminForm.DocListe.Add(DokRow("TeDokPfad"))
            Next

            NeuTerminForm.ShowDialog()

            If NeuTerminForm.Cancel = True Then Exit Sub

            If NeuTerminForm.NeuTermin Is Nothing Then Exit Sub
            ' The selected entry is removed and the dialog's result added, so the list holds the
            ' edited version.
            TerminListe.Remove(DayView.SelectedAppointment)
            TerminListe.Add(NeuTerminForm.NeuTermin)

            DayView.Invalidate()

            'NEU--------
            Dim neuerTermin As Calendar.Appointment = NeuTerminForm.NeuTermin
            ' Find returns -1 when no row with that number is in the view; the appointment is then
            ' stored as a new row.
            Dim FoundAtRow As Integer = TerminSuche.Find(neuerTermin.TerminNr)

            If FoundAtRow < 0 Then
                Dim TerminRow As DataRow = TerminData.NewRow

                With TerminRow
                    ' In the not-found case the appointment gets a fresh number, the last TeNr
                    ' plus one, before the row and the document rows are written, so its documents
                    ' are stored under that number.
                    neuerTermin.TerminNr = TerminData.Rows(TerminData.Rows.Count - 1)("TeNr") + 1

                    .Item("TeNr") = neuerTermin.TerminNr
                    .Item("TeOrt") = neuerTermin.Ort
                    .Item("TeName") = neuerTermin.Title
                    .Item("TeArt") = neuerTermin.TerminArt
                    .Item("TeErinnerungsText") = neuerTermin.Text
                    .Item("TeBenutzer") = neuerTermin.UserNr
                    .Item("TeBeginnDatum") = CDate(Format(neuerTermin.StartDate, "dd.MM.yyyy"))
                    .Item("TeBeginnUhrzeit") = CDate(Format(neuerTermin.StartDate, "HH:mm:ss"))
                    .Item("TeEndeDatum") = CDate(Format(neuerTermin.EndDate, "dd.MM.yyyy"))
                    .Item("TeEndeUhrzeit") = CDate(Format(neuerTermin.EndDate, "HH:mm:ss"))
                    .Item("TeErinnerung") = neuerTermin.Erinnerung
                    .Item("TeErledigt") = neuerTermin.Erledigt
                    .Item("TeErinnerungsDatum") = neuerTermin.ErinnerungDate
                End With
                TerminData.Rows.Add(TerminRow)
            Else
                Dim TerminRow As DataRow

                'vorhandenen Termin bearbeiten
                TerminRow = TerminData.Rows(FoundAtRow)

                With TerminRow
                    .Item("TeOrt") = neuerTermin.Ort
                    .Item("TeName") = neuerTermin.Title
                    .Item("TeArt") = neuerTermin.TerminArt
                    .Item("TeErinnerungsText") = neuerTermin.Text
                    .Item("TeBenutzer") = neuerTermin.UserNr
                    .Item("TeBeginnDatum") = CDate(Format(neuerTermin.StartDate, "dd.MM.yyyy"))
                    .Item("TeBeginnUhrzeit") = CDate(Format(neuerTermin.StartDate, "HH:mm:ss"))
                    .Item("TeEndeDatum") = CDate(Format(neuerTermin.EndDate, "dd.MM.yyyy"))
                    .Item("TeEndeUhrzeit") = CDate(Format(neuerTermin.EndDate, "HH:mm:ss"))
                    .Item("TeErinnerung") = neuerTermin.Erinnerung
                    .Item("TeErledigt") = neuerTermin.Erledigt
                    .Item("TeErinnerungsDatum") = neuerTermin.ErinnerungDate
                End With
            End If

            'NEUES----------------------------
            'Datenbank updaten

            '1. vorhandene Dokumente löschen 
            For Each DokRow As DataRow In DokData.Rows
                ' DokData still holds the rows read before the dialog under the previous number.
                ' All of them are deleted and the dialog's list is written back numbered from 1.
                DokRow.Delete()
            Next
            '2. neue Dokumentenliste anlegen
            'Findet in einer ODER 0 Statt
            Dim nDocSatz As Integer = 1
            For Each eineDatei As String In NeuTerminForm.DocListe
                Dim TerminRow As DataRow = DokData.NewRow
                With TerminRow
                    .Item("TeNr") = neuerTermin.TerminNr
                    .Item("TeDokNr") = nDocSatz
                    .Item("TeDokPfad") = eineDatei
                End With
                DokData.Rows.Add(TerminRow)
                nDocSatz += 1
            Next
            'und Speichern
            Me.BindingContext(DokData).EndCurrentEdit()
            DokCon.update()


            Me.BindingContext(TerminData).EndCurrentEdit()
            TerminCon.update()
            '-------------------------------------------------------

            NeuTerminForm.Dispose()

        Catch ex As Exception
            err.ProgrammName = "frmTerminVerwaltung, in TerminBearbeiten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation, deletes the matching Termine row and saves. It then drops the
    ''' appointment from the list and disables the selection-dependent commands.
    ''' </summary>
    Private Sub TerminLoeschen()

        Try
            If DayView.SelectedAppointment Is Nothing Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Kein Termin zum Löschen ausgewählt.", ToolTipIcon.Warning)
                Exit Sub
            End If

            Dim LoeschTermin As Calendar.Appointment = DayView.SelectedAppointment

            ' The style combines the question, yes/no and critical flags; only No aborts.
            If MsgBox("Wollen Sie den Termin """ & LoeschTermin.Title & """ wirklich löschen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "Termin Löschen") = MsgBoxResult.No Then
                Exit Sub
            End If

            Dim FoundAtRow As Integer = TerminSuche.Find(LoeschTermin.TerminNr)
            ' If no database row is found, only the in-memory entry is removed.
            If FoundAtRow < 0 Then
            Else
                ' Delete marks the row, and the update call afterwards applies the deletion.
                TerminData.Rows(FoundAtRow).Delete()
                Me.BindingContext(TerminData).EndCurrentEdit()
                TerminCon.update()
            End If

            TerminListe.Remove(DayView.SelectedAppointment)

            DayView.Invalidate()

            EnableToolstrip(False)
        Catch ex As Exception
            err.ProgrammName = "frmTerminVerwaltung, in TerminLoeschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a one-row table with the selected appointment's fields, binds it to List &amp; Label
    ''' and prints with the Termin.lst template.
    ''' </summary>
    Private Sub TerminDrucken()

        If DayView.SelectedAppointment Is Nothing Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Kein Termin zum Drucken ausgewählt.", ToolTipIcon.Warning)
            Exit Sub
        End If

        Try
            'Data Tabelle erstellen
            Dim DruckTabelle As New DataTable("Tabelle")
            ' Columns added by name only are string columns, so dates and counts end up stored as
            ' their text form.
            DruckTabelle.Columns.Add("Titel")
            DruckTabelle.Columns.Add("Ort")
            DruckTabelle.Columns.Add("Text")
            DruckTabelle.Columns.Add("Beginndatum")
            DruckTabelle.Columns.Add("Enddatum")
            DruckTabelle.Columns.Add("Art")
            DruckTabelle.Columns.Add("Benutzer")
            DruckTabelle.Columns.Add("DocCount")
            DruckTabelle.Columns.Add("DocStringList")


            Dim Drow As DataRow = DruckTabelle.NewRow
            With DayView.SelectedAppointment
                Drow("Titel") = .Title
                Drow("Ort") = .Ort
                ' Lookups such as "text" and "BeginnDatum" still find "Text" and "Beginndatum",
                ' because DataTable column names resolve case-insensitively when there is no exact
                ' match.
                Drow("text") = .Text
                Drow("BeginnDatum") = .StartDate
                Drow("EndDatum") = .EndDate

                ' Types 0 to 4 get a name; any other value leaves the Art column empty.
                Select Case .TerminArt
                    Case 0
                        Drow("Art") = "Privat"
                    Case 1
                        Drow("Art") = "Geschäftlich"
                    Case 2
                        Drow("Art") = "Telefonanruf"
                    Case 3
                        Drow("Art") = "Jahrestag"
                    Case 4
                        Drow("Art") = "Urlaub"
                End Select

                Dim Benutzer As String = ""
                UserData = UserCon.abfrageAusführen("SELECT UserName FROM UserDaten WHERE UserNr = " & .UserNr)
                ' User 0 or an unknown user prints as "0 - Allgemein". Otherwise the number and
                ' trimmed name are printed, with a placeholder when the name is null.
                If UserData.Rows.Count = 0 Or .UserNr = 0 Then
                    Benutzer = "0 - Allgemein"
                Else
                    If IsDBNull(UserData.Rows(0)("UserName")) Then
                        Benutzer = .UserNr & " - [Kein Benutzername angegeben]"
                    Else
                        Benutzer = .UserNr & " - " & Trim(UserData.Rows(0)("UserName"))
                    End If
                End If

                Drow("Benutzer") = Benutzer

                Drow("DocCount") = .DocumentCount

                Dim nDocStringList As String = ""
                DokData = DokCon.abfrageAusführen("SELECT * FROM TerminDokument WHERE TeNr = " & .TerminNr)
                If DokData.Rows.Count = 0 Then
                Else
                    For Each DokRow As DataRow In DokData.Rows
                        ' Each path is followed by CRLF, so two files give "a" CRLF "b" CRLF.
                        nDocStringList += DokRow("TeDokPfad") & vbCrLf
                    Next
                End If
                Drow("DocStringList") = nDocStringList

            End With
            DruckTabelle.Rows.Add(Drow)

            'RDL definieren
            Info.ListLabel.SetDataBinding(DruckTabelle, "Tabelle")

            'Und nun drucken
            'CBV Format konvertiert CrLf nach /l
            Info.ListLabel.ConvertCRLF = True
            System.Windows.Forms.Application.DoEvents()

            ' The template comes from the Templates folder under HvDbPfadTemplate; the file
            ' selection dialog is suppressed while the print options are shown.
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Termin.lst"

            System.Windows.Forms.Application.DoEvents()

            Info.ListLabel.AutoShowSelectFile = False
            System.Windows.Forms.Application.DoEvents()
            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            Info.ListLabel.AutoShowPrintOptions = True
            System.Windows.Forms.Application.DoEvents()
            Info.ListLabel.Print()

        Catch ex As Exception
            ' Cancellation is recognised by comparing the exception text with this exact German
            ' message; any other error goes to the error handler.
            If ex.Message = "Der Benutzer hat den Vorgang abgebrochen." Then
                Info.NotifyService.ShowBalloonTip(5000, "Abgebrochen", "Druckvorgang durch Benutzer abgebrochen.", ToolTipIcon.Info)
                Exit Sub
            End If

            err.ProgrammName = "frmTerminVerwaltung, in TerminDrucken"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the checkbox state as 1 or 0 into settings row 997 of the HvDbPfadMand database,
    ''' creating the row with a description if it is missing.
    ''' </summary>
    Private Sub chbxOutlookSync_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Finden Sie im Menü der Terminverwaltung alleine über diese Box die Möglichkeit, wenn Sie das aktivieren, die Termine aus dem Programm auch an die in den Einstellungen, in den erweiterten Einstellungen eingegebene Mailadresse zu senden.
        'wenn aktiviert dann übertragen Funktion aufrufen für jeden Termin
        Try
            Dim einstTable As DataTable
            Dim cndb As New hvwDBCon.hvwDBConNET

            cndb.pfad = Info.HvDbPfadMand
            einstTable = cndb.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 997")

            If einstTable.Rows.Count = 0 Then
                Dim einstRow As DataRow
                einstRow = einstTable.NewRow
                With einstRow
                    .Item("AllgEinstNr") = 997
                    ' sender is read late-bound through its Checked property; the only handler
                    ' registration is on the shared checkbox.
                    If CBool(sender.Checked) Then
                        .Item("AllgEinstWert") = 1
                    Else
                        .Item("AllgEinstWert") = 0
                    End If
                    .Item("AllgEinstText") = "Termine mit Outlook sychronisieren (1=JA, 0=NEIN)"
                End With
                einstTable.Rows.Add(einstRow)
            Else
                If CBool(sender.Checked) Then
                    einstTable.Rows(0).Item("AllgEinstWert") = 1
                    ' Setting Checked to the value it already has raises no further
                    ' CheckedChanged, so mirroring the sender here does not loop.
                    If Not IsNothing(chkOutlookSync) Then
                        chkOutlookSync.Checked = True
                    End If
                Else
                    einstTable.Rows(0).Item("AllgEinstWert") = 0
                    If Not IsNothing(chkOutlookSync) Then
                        chkOutlookSync.Checked = False
                    End If
                End If
            End If
            Me.BindingContext(einstTable).EndCurrentEdit()
            cndb.update()

            cndb.schließen()

        Catch ex As Exception
            err.ProgrammName = "frmTerminVerwaltung, in chbxOutlookSync_CheckChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lets other code set the shared checkbox. A change in value raises CheckedChanged, whose
    ''' handler then stores the setting; before the checkbox exists the call does nothing.
    ''' </summary>
    Public Shared Sub OutlookSyncChanged(ByVal bAcitvated As Boolean)
        If bAcitvated Then
            If Not IsNothing(chkOutlookSync) Then
                chkOutlookSync.Checked = True
            End If
        Else
            If Not IsNothing(chkOutlookSync) Then
                chkOutlookSync.Checked = False
            End If
        End If
    End Sub

End Class
