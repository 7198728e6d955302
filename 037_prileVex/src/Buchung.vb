''' <summary>
''' Eine Buchungszeile: das Konto und die Werte, die IAllgBuchung.ErstelleBuchungsDatensatz in die Buchungstabelle schreibt.
''' </summary>
Public Interface IBuchung
    ''' <summary>
    ''' The only member of the interface: the account the line is posted on.
    ''' </summary>
    Property Konto As IKonto
End Interface

''' <summary>
''' Plain data holder. Nothing here checks that the amounts, sides or numbers fit together.
''' </summary>
Public Class Buchung
    Implements IBuchung

    Public Property Konto As IKonto Implements IBuchung.Konto
    Public Property BuchungsDatum As Date
    Public Property BelegNummer As Long
    Public Property Buchungsnummer As Integer
    Public Property BuchungsBetrag As Decimal
    Public Property BuchungsUstBetrag As Decimal
    Public Property SollHabenKennzeichen As String
    ''' <summary>
    ''' Meant to match SollHabenKennzeichen. The form above uses +1 for "H" and -1 for "S", but this
    ''' class does not derive or check it.
    ''' </summary>
    Public Property SollHabenVorzeichen As Integer
    ''' <summary>
    ''' The text fields start as "" instead of Nothing, so unset texts still give a string.
    ''' </summary>
    Public Property BuchungsText1 As String = ""
    Public Property BuchungsText2 As String = ""
    Public Property GegenKontonummer As String = ""
    Public Property JournalNummer As Integer
    Public Property JournalPlatzierungsNummer As Integer
    Public Property BuchungsArt As Integer
    Public Property BruttoZahlung As Decimal
    Public Property AusglCode As String = ""
    Public Property RechNr As String = ""
    Public Property FremdWae As Decimal
    Public Property FremdWaeKz As String = ""
    Public Property SubBbUeberleitungKZ As Integer
End Class

''' <summary>
''' Buchung auf ein Sachkonto.
''' </summary>
Public Class Sachbuchung
    Inherits Buchung
End Class

''' <summary>
''' Gemeinsamer Teil der Sammelbuchungen: die Sammelbuchung je Kontengruppe auf das im Objektstamm hinterlegte Sammelkonto.
''' </summary>
Public MustInherit Class SammelBuchung
    Implements ISammelBuchung

    ''' <summary>
    ''' Set once in the constructor and only read afterwards through the properties below.
    ''' </summary>
    Private ReadOnly _text1 As String
    Private ReadOnly _text2 As String
    Private ReadOnly _art As BuchungsKennzeichen
    Private ReadOnly _identityText As String
    Private ReadOnly _gegenBuchung As Boolean

    ''' <summary>
    ''' Protected, so only subclasses create instances. Each subclass passes its own fixed texts,
    ''' marker, identity code and counter-posting flag.
    ''' </summary>
    Protected Sub New(text1 As String, text2 As String, art As BuchungsKennzeichen, identityText As String, gegenBuchung As Boolean)
        _text1 = text1
        _text2 = text2
        _art = art
        _identityText = identityText
        _gegenBuchung = gegenBuchung
    End Sub

    Public ReadOnly Property Text1 As String Implements ISammelBuchung.Text1
        Get
            Return _text1
        End Get
    End Property

    Public ReadOnly Property Text2 As String Implements ISammelBuchung.Text2
        Get
            Return _text2
        End Get
    End Property

    Public ReadOnly Property Art As BuchungsKennzeichen Implements ISammelBuchung.Art
        Get
            Return _art
        End Get
    End Property

    Public ReadOnly Property IdentityText As String Implements ISammelBuchung.IdentityText
        Get
            Return _identityText
        End Get
    End Property

    ''' <summary>
    ''' The constructor flag: true for the owner, debtor and creditor collective postings, false for
    ''' the tenant and sub-tenant ones.
    ''' </summary>
    Public ReadOnly Property HatAuchGegenBuchungsVerarb As Boolean Implements ISammelBuchung.HatAuchGegenBuchungsVerarb
        Get
            Return _gegenBuchung
        End Get
    End Property

    ''' <summary>
    ''' Each subclass returns a different collective account field of the object.
    ''' </summary>
    Public MustOverride Function GetSammelkontoNummer(objekt As Objekt) As String Implements ISammelBuchung.GetSammelkontoNummer
End Class

''' <summary>
''' Tenant collective posting: identity "BS", no counter-posting, account from BnSammelKonto.
''' </summary>
Public Class BnSammelBuchung
    Inherits SammelBuchung
    Public Sub New()
        MyBase.New("BN-Sammelbuchung", "Bestandnehmerkonten", BuchungsKennzeichen.BestandnehmerSammel, "BS", False)
    End Sub
    Public Overrides Function GetSammelkontoNummer(objekt As Objekt) As String
        Return objekt.BnSammelKonto
    End Function
End Class

''' <summary>
''' Sub-tenant collective posting: identity "SS", no counter-posting, account from SubBnSammelKonto.
''' </summary>
Public Class SubBnSammelBuchung
    Inherits SammelBuchung
    Public Sub New()
        MyBase.New("SubBn-Sammelbuchung", "Sub-Bestandnehmerkonten", BuchungsKennzeichen.SubBestandnehmerSammel, "SS", False)
    End Sub
    Public Overrides Function GetSammelkontoNummer(objekt As Objekt) As String
        Return objekt.SubBnSammelKonto
    End Function
End Class

''' <summary>
''' Owner collective posting: identity "HS", with counter-posting, account from HeSammelKonto.
''' </summary>
Public Class HeSammelBuchung
    Inherits SammelBuchung
    Public Sub New()
        MyBase.New("HE-Sammelbuchung", "Hauseigentümerkonten", BuchungsKennzeichen.HauseigentümerSammel, "HS", True)
    End Sub
    Public Overrides Function GetSammelkontoNummer(objekt As Objekt) As String
        Return objekt.HeSammelKonto
    End Function
End Class

''' <summary>
''' Debtor collective posting: identity "DS", with counter-posting, account from DebitorSammelKonto.
''' </summary>
Public Class DebSammelBuchung
    Inherits SammelBuchung
    Public Sub New()
        MyBase.New("Debitoren-Sammelbuchung", "Debitorenkonten", BuchungsKennzeichen.DebitorenSammel, "DS", True)
    End Sub
    Public Overrides Function GetSammelkontoNummer(objekt As Objekt) As String
        Return objekt.DebitorSammelKonto
    End Function
End Class

''' <summary>
''' Creditor collective posting: identity "KS", with counter-posting, account from
''' KreditorSammelKonto.
''' </summary>
Public Class KredSammelBuchung
    Inherits SammelBuchung
    Public Sub New()
        MyBase.New("Kreditoren-Sammelbuchung", "Kreditorenkonten", BuchungsKennzeichen.KreditorenSammel, "KS", True)
    End Sub
    Public Overrides Function GetSammelkontoNummer(objekt As Objekt) As String
        Return objekt.KreditorSammelKonto
    End Function
End Class
