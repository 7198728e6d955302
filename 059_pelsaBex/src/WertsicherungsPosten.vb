''' <summary>
''' Carries the data of one posting between callers as plain read-write properties, with no logic,
''' validation or change notification.
''' </summary>
Public Class WertsicherungsPosten
    ''' <summary>
    ''' Integer fields like this one read 0 until set, and no setter rejects negative or
    ''' out-of-range values.
    ''' </summary>
    Private _objNr As Integer
    Public Property ObjNr() As Integer
        Get
            Return _objNr
        End Get
        Set(ByVal value As Integer)
            _objNr = value
        End Set
    End Property

    Private _beNr As Integer
    Public Property BeNr() As Integer
        Get
            Return _beNr
        End Get
        Set(ByVal value As Integer)
            _beNr = value
        End Set
    End Property

    Private _poNr As Integer
    Public Property PoNr() As Integer
        Get
            Return _poNr
        End Get
        Set(ByVal value As Integer)
            _poNr = value
        End Set
    End Property

    ''' <summary>
    ''' Reads Nothing, not an empty string, until assigned.
    ''' </summary>
    Private _poBezeichnung As String
    Public Property PoBezeichnung() As String
        Get
            Return _poBezeichnung
        End Get
        Set(ByVal value As String)
            _poBezeichnung = value
        End Set
    End Property

    Private _variante As Integer
    Public Property Variante() As Integer
        Get
            Return _variante
        End Get
        Set(ByVal value As Integer)
            _variante = value
        End Set
    End Property

    Private _indexArt As Integer
    Public Property IndexArt() As Integer
        Get
            Return _indexArt
        End Get
        Set(ByVal value As Integer)
            _indexArt = value
        End Set
    End Property

    ''' <summary>
    ''' Any Integer is accepted. No month range is enforced here.
    ''' </summary>
    Private _pruefMonat As Integer
    Public Property PruefMonat() As Integer
        Get
            Return _pruefMonat
        End Get
        Set(ByVal value As Integer)
            _pruefMonat = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal amounts read 0 until set, so an unset amount cannot be told apart from a real zero.
    ''' </summary>
    Private _letzterIndexBetrag As Decimal
    Public Property LetzterIndexBetrag() As Decimal
        Get
            Return _letzterIndexBetrag
        End Get
        Set(ByVal value As Decimal)
            _letzterIndexBetrag = value
        End Set
    End Property

    ''' <summary>
    ''' DateTime fields read DateTime.MinValue until set, so callers need to treat that value as
    ''' unset.
    ''' </summary>
    Private _letzterIndexMonat As DateTime
    Public Property LetzterIndexMonat() As DateTime
        Get
            Return _letzterIndexMonat
        End Get
        Set(ByVal value As DateTime)
            _letzterIndexMonat = value
        End Set
    End Property

    Private _postenBetragAlt As Decimal
    Public Property PostenBetragAlt() As Decimal
        Get
            Return _postenBetragAlt
        End Get
        Set(ByVal value As Decimal)
            _postenBetragAlt = value
        End Set
    End Property

    Private _postenBetragNeu As Decimal
    Public Property PostenBetragNeu() As Decimal
        Get
            Return _postenBetragNeu
        End Get
        Set(ByVal value As Decimal)
            _postenBetragNeu = value
        End Set
    End Property


    ''' <summary>
    ''' Any Decimal is accepted, including negative values. How the percentage is applied is left to
    ''' the code that reads it.
    ''' </summary>
    Private _toleranzProzent As Decimal
    Public Property ToleranzProzent() As Decimal
        Get
            Return _toleranzProzent
        End Get
        Set(ByVal value As Decimal)
            _toleranzProzent = value
        End Set
    End Property

    Private _bundeslandKz As Integer
    Public Property BundeslandKz() As Integer
        Get
            Return _bundeslandKz
        End Get
        Set(ByVal value As Integer)
            _bundeslandKz = value
        End Set
    End Property

    ''' <summary>
    ''' Like the other DateTime fields, this reads DateTime.MinValue until assigned.
    ''' </summary>
    Private _letzterWertsLauf As DateTime
    Public Property LetzterWertsLauf() As DateTime
        Get
            Return _letzterWertsLauf
        End Get
        Set(ByVal value As DateTime)
            _letzterWertsLauf = value
        End Set
    End Property


End Class
