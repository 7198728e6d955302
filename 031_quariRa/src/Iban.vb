''' <summary>
''' Holds one country's IBAN rules as read from the IBANStrukturen table; the properties only store
''' values and check nothing.
''' </summary>
Public Class Iban

#Region "Private Felder"
    ''' <summary>
    ''' Der Name des Landes, von welchem der IBAN genutzt wird
    ''' </summary>
    Private _länderBezeichnung As String

    ''' <summary>
    ''' Das Kürzel für das Land, z.B. D, A, CH, GB...
    ''' </summary>
    Private _länderKürzel As String

    ''' <summary>
    ''' Anzahl der Stellen, aufgezählt in STellen
    ''' </summary>
    Private _anzahlStellen As Integer

    Private _hatSepaFormat As Boolean

    ''' <summary>
    ''' Das IBAN-Sepaformat für das Land
    ''' </summary>
    Private _sepaFormat As String

    Private _stellen As String
    ''' <summary>
    ''' Beispiel für einen IBAN aus dem Land
    ''' </summary>
    Private _ibanBeispiel As String

#End Region

#Region "Properties"
    ''' <summary>
    ''' Name des Landes
    ''' </summary>
    Public Property LänderBezeichnung() As String
        Get
            Return Me._länderBezeichnung
        End Get
        Set(ByVal value As String)
            Me._länderBezeichnung = value
        End Set
    End Property

    ''' <summary>
    ''' Länderkürzel eines Landes
    ''' </summary>
    Public Property Länderkürzel() As String
        Get
            Return Me._länderKürzel
        End Get
        Set(ByVal value As String)
            Me._länderKürzel = value
        End Set
    End Property

    ''' <summary>
    ''' Integer:Stellen
    ''' </summary>
    Public Property AnzahlStellen() As Integer
        Get
            Return Me._anzahlStellen
        End Get
        Set(ByVal value As Integer)
            Me._anzahlStellen = value
        End Set
    End Property

    ''' <summary>
    ''' Kept apart from SepaFormat; nothing here derives it from that string, so it must be set on
    ''' its own.
    ''' </summary>
    Public Property HatSepaFormat() As Boolean
        Get
            Return Me._hatSepaFormat
        End Get
        Set(ByVal value As Boolean)
            Me._hatSepaFormat = value
        End Set
    End Property

    ''' <summary>
    ''' Das internationale Format eines Iban für das Land
    ''' </summary>
    Public Property SepaFormat() As String
        Get
            Return Me._sepaFormat
        End Get
        Set(ByVal value As String)
            Me._sepaFormat = value
        End Set
    End Property

    ''' <summary>
    ''' Stellen des Iban
    ''' </summary>
    Public Property Stellen() As String
        Get
            ' Stellen is a text view of AnzahlStellen, not a separate value: AnzahlStellen 22
            ' reads back as "22".
            Return CStr(Me._anzahlStellen)
        End Get
        Set(ByVal value As String)
            ' Writing Stellen overwrites AnzahlStellen; "22" sets 22, while empty or non-numeric
            ' text throws.
            Me._anzahlStellen = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' Beispiel für einen benutzten Iban aus dem Land
    ''' </summary>
    Public Property Beispiel() As String
        Get
            Return Me._ibanBeispiel
        End Get
        Set(ByVal value As String)
            Me._ibanBeispiel = value
        End Set
    End Property


#End Region


End Class
