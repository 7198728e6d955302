' Stand-in for Microsoft Outlook's automation interface (there is no Office, no COM and no mail server
' here). An item that the code displays is shown in a plain window, its Inspector, and goes nowhere
' else; folders and rules stay in the stand-in's own store while the program runs.
Namespace Outlook

    Public Enum OlItemType
        olAppointmentItem
    End Enum

    Public Enum OlMeetingStatus
        olMeeting
    End Enum

    Public Enum OlDefaultFolders
        olFolderSentMail
    End Enum

    Public Enum OlRuleType
        olRuleReceive
    End Enum

    Public Class Application
        Private Shared ReadOnly store As New Session

        Public ReadOnly Property Session As Session
            Get
                Return store
            End Get
        End Property

        Public Function CreateItem(ItemType As OlItemType) As Object
            ' ItemType is ignored: every item is an appointment, unlike Outlook, which creates
            ' mails, contacts and other kinds too.
            Return New AppointmentItem
        End Function

        ' No Outlook process runs here that could be ended.
        Public Sub Quit()
        End Sub
    End Class

    Public Class Session
        Private ReadOnly sentMail As New Folder
        Public ReadOnly Property DefaultStore As New Store

        Public Function GetDefaultFolder(FolderType As OlDefaultFolders) As Folder
            ' Every folder type gives the same single folder here; Outlook gives a separate folder
            ' for each type.
            Return sentMail
        End Function
    End Class

    Public Class Folder
        Public ReadOnly Property Folders As New Folders
    End Class

    Public Class Folders
        Private ReadOnly named As New Dictionary(Of String, Folder)(StringComparer.OrdinalIgnoreCase)

        ' A folder that is not there throws, as does adding one that is.
        Default Public ReadOnly Property Item(Index As Object) As Folder
            Get
                Return named(CStr(Index))
            End Get
        End Property

        Public Function Add(Name As String) As Folder
            named.Add(Name, New Folder)
            Return named(Name)
        End Function
    End Class

    Public Class Store
        Friend saved As New List(Of Rule)

        Public Function GetRules() As Rules
            Return New Rules(Me)
        End Function
    End Class

    ' A copy of the store's rules; Save writes it back.
    Public Class Rules
        Private ReadOnly store As Store
        Private ReadOnly list As List(Of Rule)

        Friend Sub New(store As Store)
            Me.store = store
            list = store.saved.ToList()
        End Sub

        Public ReadOnly Property Item(Index As Object) As Rule
            Get
                ' Outlook also takes a position here; this stub matches only names, and a name it
                ' lacks throws InvalidOperationException.
                Return list.First(Function(r) r.Name = CStr(Index))
            End Get
        End Property

        Public Function Create(Name As String, RuleType As OlRuleType) As Rule
            list.Add(New Rule With {.Name = Name})
            Return list.Last()
        End Function

        Public Sub Save()
            store.saved = list.ToList()
        End Sub
    End Class

    Public Class Rule
        Public Property Name As String
        Public ReadOnly Property Conditions As New RuleConditions
        Public ReadOnly Property Actions As New RuleActions
    End Class

    Public Class RuleConditions
        Public ReadOnly Property From As New ToOrFromRuleCondition
    End Class

    Public Class RuleActions
        Public ReadOnly Property MoveToFolder As New MoveOrCopyRuleAction
    End Class

    Public Class ToOrFromRuleCondition
        Public Property Enabled As Boolean
        Public ReadOnly Property Recipients As New Recipients
    End Class

    Public Class MoveOrCopyRuleAction
        Public Property Enabled As Boolean
        Public Property Folder As Folder
    End Class

    Public Class Recipient
        Public Property Name As String
        Public Property Type As Integer
    End Class

    Public Class Recipients
        Friend ReadOnly list As New List(Of Recipient)

        Public Function Add(Name As String) As Recipient
            list.Add(New Recipient With {.Name = Name})
            Return list.Last()
        End Function

        ' There is no address book here: a recipient resolves when its name is a mail address.
        Public Function ResolveAll() As Boolean
            Return list.All(Function(r) r.Name Like "*?@?*.?*")
        End Function
    End Class

    Public Class Attachments
        Friend ReadOnly files As New List(Of String)

        Public Sub Add(Source As Object, Optional Type As Object = Nothing, Optional Position As Object = Nothing, Optional DisplayName As Object = Nothing)
            ' Only the source path is kept, and the file is not read. Type, Position and
            ' DisplayName are ignored.
            files.Add(CStr(Source))
        End Sub
    End Class

    Public Class AppointmentItem
        Private inspectorWindow As Inspector
        Public Property Subject As String
        Public Property Location As String
        Public Property Body As String
        Public Property Start As Date
        Public Property [End] As Date
        Public Property MeetingStatus As OlMeetingStatus
        Public Property ReminderSet As Boolean
        Public Property ReminderMinutesBeforeStart As Integer
        Public ReadOnly Property Attachments As New Attachments
        Public ReadOnly Property Recipients As New Recipients

        Public ReadOnly Property GetInspector As Inspector
            Get
                If inspectorWindow Is Nothing OrElse inspectorWindow.IsDisposed Then inspectorWindow = New Inspector(Me)
                Return inspectorWindow
            End Get
        End Property

        Public Sub Display(Optional Modal As Object = Nothing)
            GetInspector.Display(TypeOf Modal Is Boolean AndAlso CBool(Modal))
        End Sub
    End Class

    ' The window that shows an item.
    Public Class Inspector
        Inherits Form

        Private ReadOnly item As AppointmentItem
        Private ReadOnly content As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical}

        Friend Sub New(item As AppointmentItem)
            Me.item = item
            Controls.Add(content)
        End Sub

        Friend Sub Display(modal As Boolean)
            Text = item.Subject
            content.Text = String.Join(vbCrLf, {"Betreff: " & item.Subject, "Ort: " & item.Location,
                "Beginn: " & item.Start, "Ende: " & item.End,
                "Erinnerung: " & If(item.ReminderSet, item.ReminderMinutesBeforeStart & " Minuten vorher", "keine"),
                "Teilnehmer: " & String.Join("; ", item.Recipients.list.Select(Function(r) r.Name)),
                "Anlagen: " & String.Join("; ", item.Attachments.files), "", item.Body})
            If modal Then ShowDialog() Else Show()
        End Sub
    End Class

End Namespace
