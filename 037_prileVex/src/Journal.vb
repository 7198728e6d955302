''' <summary>
''' Holds one journal's header data and the list of bookings attached to it. Callers fill the header
''' through the properties and append single or counter bookings with AddBuchung. Buchungen hands
''' out the same list instance, so changes made through it reach the journal too.
''' </summary>
Public Class Journal

    Private _journalNummer As Int32 = 0
    Private _Objektnummer As Int32
    Private _BuchungsJahr As Int32
    Private _JournalArt As Int32
    Private _JournalBeschreibung As String
    Private _Zeitstempel As Date
    Private _PositionAmJournal As Int32

    ''' <summary>
    ''' Created together with the instance, so Buchungen never returns Nothing and AddBuchung needs
    ''' no null check.
    ''' </summary>
    Private _Buchungen As New List(Of IBuchung)

    Public ReadOnly Property JournalNummer() As Integer
        Get
            ' A number of zero or below counts as not yet assigned. The first read then calls
            ' GetNextJournalNummer, which sets it to 1, so later reads return 1 without calling it
            ' again.
            If _journalNummer <= 0 Then
                Call GetNextJournalNummer()
            End If
            Return _journalNummer
        End Get
    End Property

    Private Sub GetNextJournalNummer()
        _journalNummer = 1
    End Sub

    Public Property Objektnummer() As Integer
        Get
            Return _Objektnummer
        End Get
        Set(ByVal Wert As Integer)
            _Objektnummer = Wert
        End Set
    End Property

    Public Property BuchungsJahr() As Integer
        Get
            Return _BuchungsJahr
        End Get
        Set(ByVal Wert As Integer)
            _BuchungsJahr = Wert
        End Set
    End Property

    Public Property JournalArt() As Integer
        Get
            Return _JournalArt
        End Get
        Set(ByVal Wert As Integer)
            _JournalArt = Wert
        End Set
    End Property

    Public Property JournalBeschreibung() As String
        Get
            Return _JournalBeschreibung
        End Get
        Set(ByVal Wert As String)
            _JournalBeschreibung = Wert
        End Set
    End Property

    Public Property Zeitstempel() As Date
        Get
            Return _Zeitstempel
        End Get
        Set(ByVal Wert As Date)
            _Zeitstempel = Wert
        End Set
    End Property

    Public Property PositionAmJournal() As Int32
        Get
            Return _PositionAmJournal
        End Get
        Set(ByVal Wert As Int32)
            _PositionAmJournal = Wert
        End Set
    End Property

    ''' <summary>
    ''' Die Liste der zugehörigen Buchungen.
    ''' </summary>
    Public ReadOnly Property Buchungen() As List(Of IBuchung)
        Get
            Return _Buchungen
        End Get
    End Property

    ''' <summary>
    ''' Ergänzt eine weitere Buchung (Einzel- oder Gegenbuchung).
    ''' </summary>
    Public Sub AddBuchung(ByVal buchungsSatz As IBuchung)
        ' Appends in call order with no duplicate check, so a booking added twice appears twice.
        _Buchungen.Add(buchungsSatz)
    End Sub

End Class
