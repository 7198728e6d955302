' Stand-in for the Calendar.DayView control library (a week/day calendar for Windows Forms), which no
' package serves: a plain day view with the members the appointment manager calls. One column a day,
' one row a half hour; the host hands in the appointments of the shown days through ResolveAppointments.
' A click selects the appointment or the half hour under the pointer.

Public Class Appointment
    Public Property Title As String = "New Appointment"
    Public Property Text As String
    Public Property StartDate As Date
    Public Property EndDate As Date
    Public Property Locked As Boolean
    ' The program's own fields of an appointment (table Termine).
    Public Property TerminNr As Integer
    Public Property TerminArt As Integer
    Public Property TerminAdrNr As Integer = -1
    Public Property DocumentCount As Integer
    Public Property Ort As String
    Public Property UserNr As Integer
    Public Property Erinnerung As Boolean
    Public Property Erledigt As Boolean
    Public Property ErinnerungDate As Date
End Class

Public Class ResolveAppointmentsEventArgs
    Inherits EventArgs

    Public Sub New(startDate As Date, endDate As Date)
        Me.StartDate = startDate
        Me.EndDate = endDate
    End Sub

    Public ReadOnly Property StartDate As Date
    Public ReadOnly Property EndDate As Date
    Public Property Appointments As New List(Of Appointment)
End Class

' The tool that the view's mouse works with.
Public Class DrawTool
    Public Property DayView As DayView
End Class

Public Class DayView
    Inherits ScrollableControl

    Private Const KopfHoehe As Integer = 20
    Private Const ZeitBreite As Integer = 40
    Private angezeigt As New List(Of Appointment)
    Private gewählt As Appointment

    Public Event ResolveAppointments As EventHandler(Of ResolveAppointmentsEventArgs)
    Public Event SelectionChanged As EventHandler

    Public Property ActiveTool As DrawTool
    Public Property DaysToShow As Integer = 7
    Public Property SelectionStart As Date
    Public Property SelectionEnd As Date

    ' The first day shown (its time of day is dropped).
    Public Property StartDate As Date
        Get
            Return _startDate
        End Get
        Set(value As Date)
            _startDate = value.Date
            Invalidate()
        End Set
    End Property
    Private _startDate As Date

    Public Sub New()
        DoubleBuffered = True
        AutoScroll = True
        BackColor = Color.White
    End Sub

    Public Property HalfHourHeight As Integer
        Get
            Return _halfHourHeight
        End Get
        Set(value As Integer)
            _halfHourHeight = value
            AutoScrollMinSize = New Size(0, KopfHoehe + 48 * value)
        End Set
    End Property
    Private _halfHourHeight As Integer = 18

    Public ReadOnly Property SelectedAppointment As Appointment
        Get
            Return gewählt
        End Get
    End Property

    Private ReadOnly Property TagBreite As Integer
        Get
            Return Math.Max(1, (ClientSize.Width - ZeitBreite) \ Math.Max(1, DaysToShow))
        End Get
    End Property

    ' The start of the half hour under the point (client coordinates).
    Public Function GetTimeAt(x As Integer, y As Integer) As Date
        Dim spalte = Math.Min(DaysToShow - 1, Math.Max(0, (x - ZeitBreite) \ TagBreite))
        Dim halbeStunde = Math.Min(47, Math.Max(0, (y - AutoScrollPosition.Y - KopfHoehe) \ HalfHourHeight))
        Return StartDate.AddDays(spalte).AddMinutes(30 * halbeStunde)
    End Function

    Private Function Rechteck(a As Appointment) As Rectangle
        Dim spalte = (a.StartDate.Date - StartDate).Days
        Dim oben = KopfHoehe + AutoScrollPosition.Y + CInt(a.StartDate.TimeOfDay.TotalMinutes / 30 * HalfHourHeight)
        Dim ende = If(a.EndDate.Date > a.StartDate.Date, 48 * HalfHourHeight, CInt(a.EndDate.TimeOfDay.TotalMinutes / 30 * HalfHourHeight))
        Return New Rectangle(ZeitBreite + spalte * TagBreite + 2, oben, TagBreite - 4, Math.Max(HalfHourHeight, KopfHoehe + AutoScrollPosition.Y + ende - oben))
    End Function

    ' The host hands in the appointments of the shown days.
    Private Sub Auflösen()
        Dim args As New ResolveAppointmentsEventArgs(StartDate, StartDate.AddDays(DaysToShow))
        RaiseEvent ResolveAppointments(Me, args)
        angezeigt = args.Appointments
    End Sub

    ''' <summary>
    ''' This stub's mouse handling ignores ActiveTool: a press only picks the appointment or the
    ''' half hour under the pointer, and nothing is dragged or resized. The Calendar.DayView library
    ''' instead passes mouse input to its active tool, which can also select a range of time and
    ''' move or resize appointments.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        Focus()
        Auflösen()
        gewählt = angezeigt.LastOrDefault(Function(a) Rechteck(a).Contains(e.Location))
        If gewählt Is Nothing Then
            SelectionStart = GetTimeAt(e.X, e.Y)
            SelectionEnd = SelectionStart.AddMinutes(30)
        Else
            SelectionStart = gewählt.StartDate
            SelectionEnd = gewählt.EndDate
        End If
        Invalidate()
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Auflösen()
        Dim g = e.Graphics
        Dim y0 = KopfHoehe + AutoScrollPosition.Y
        For i = 0 To 47
            If i Mod 2 = 0 Then g.DrawString(Format(i \ 2, "00") & ":00", Font, Brushes.Gray, 2, y0 + i * HalfHourHeight)
            g.DrawLine(If(i Mod 2 = 0, Pens.Silver, Pens.Gainsboro), ZeitBreite, y0 + i * HalfHourHeight, ClientSize.Width, y0 + i * HalfHourHeight)
        Next
        If SelectedAppointment Is Nothing AndAlso SelectionEnd > SelectionStart AndAlso SelectionStart >= StartDate Then
            Dim a As New Appointment With {.StartDate = SelectionStart, .EndDate = SelectionEnd}
            g.FillRectangle(Brushes.LightBlue, Rechteck(a))
        End If
        For Each a In angezeigt
            Dim r = Rechteck(a)
            g.FillRectangle(If(a.Erledigt, Brushes.Gainsboro, Brushes.LightYellow), r)
            g.DrawRectangle(If(a Is gewählt, Pens.Blue, Pens.Gray), r)
            g.DrawString(a.Title, Font, Brushes.Black, r)
        Next
        For spalte = 0 To DaysToShow - 1
            Dim x = ZeitBreite + spalte * TagBreite
            g.FillRectangle(SystemBrushes.Control, x, 0, TagBreite, KopfHoehe)
            g.DrawString(StartDate.AddDays(spalte).ToString("ddd dd.MM."), Font, Brushes.Black, x + 2, 2)
            g.DrawLine(Pens.Silver, x, 0, x, ClientSize.Height)
        Next
        MyBase.OnPaint(e)
    End Sub

End Class
