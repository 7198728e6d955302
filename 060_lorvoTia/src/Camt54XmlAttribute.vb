''' <summary>
''' Holds one value's tag pair plus metadata as plain get/set properties with no validation.
''' Camt54Fields uses OpeningTag and ClosingTag for extraction. CanBeEmpty, TypeForStoringInDb and
''' Wert are stored as given.
''' </summary>
Public Class Camt54XmlAttribute
  Private _openingTag As String
  Private _closingTag As String
  Private _typeForStoringInDb As Type
  Private _canBeEmpty As Boolean
  Private _wert As String

  ''' <summary>
  ''' Must match the source text exactly, including attributes.
  ''' </summary>
  Public Property OpeningTag As String
    Get
      Return _openingTag
    End Get
    Set(value As String)
      _openingTag = value
    End Set
  End Property

  Public Property ClosingTag As String
    Get
      Return _closingTag
    End Get
    Set(value As String)
      _closingTag = value
    End Set
  End Property

  Public Property TypeForStoringInDb As Type
    Get
      Return _typeForStoringInDb
    End Get
    Set(value As Type)
      _typeForStoringInDb = value
    End Set
  End Property

  Public Property CanBeEmpty As Boolean
    Get
      Return _canBeEmpty
    End Get
    Set(value As Boolean)
      _canBeEmpty = value
    End Set
  End Property

  Public Property Wert As String
    Get
      Return _wert
    End Get
    Set(value As String)
      _wert = value
    End Set
  End Property
End Class
