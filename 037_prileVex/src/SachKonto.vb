''' <summary>
''' verwaltet Sachkonten
''' </summary>
Public Class SachKonto
    Implements IKonto

#Region "Properties"

    Private _objektNummer As Integer
    Public Property ObjektNummer As Integer Implements IKonto.ObjektNummer
        Get
            Return _objektNummer
        End Get
        Set
            _objektNummer = Value
        End Set
    End Property

    ''' <summary>
    ''' JBuKontoNummer returns this value unchanged, and GetSaldo matches it against BuKontoNr.
    ''' </summary>
    Public Property KontoNummer As String

    ''' <summary>
    ''' Appended to the table name ObjKanzleiBuchungen, so each year reads its own table; it is also
    ''' the SSJJ filter.
    ''' </summary>
    Public Property BuchungsJahr As Integer

    ''' <summary>
    ''' gibt die Kontonummer des USt-Kontos zum Sachkonto zurück
    ''' </summary>
    ''' <remarks> wenn der Wert leer ist, wird die Kontonummer vorbelegt
    '''   und eine temporäre Varibale gemerkt und zurück gegeben!</remarks>
    Private _ustKontoNr As String
    ''' <summary>
    ''' Fills the field on first read. An unset field is Nothing, which VB's = treats as equal to
    ''' String.Empty, so DbHandlerFürKonten is asked once and the answer is cached. If the lookup
    ''' itself returns an empty string, every read queries again, and setting a non-empty value
    ''' skips the lookup.
    ''' </summary>
    Public Property UstKontoNr As String
        Get
            If _ustKontoNr = String.Empty Then
                _ustKontoNr = DbHandlerFürKonten.GetUstKontoNummer("", KontoNummer, BuchungsJahr)
            End If
            Return _ustKontoNr
        End Get
        Set(value As String)
            _ustKontoNr = value
        End Set
    End Property

    Private _isValid As Boolean
    Public Property IsValid As Boolean Implements IKonto.IsValid
        Get
            Return _isValid
        End Get
        Set
            _isValid = Value
        End Set
    End Property

    Public ReadOnly Property JBuKontoNummer As String Implements IKonto.JBuKontoNummer
        Get
            Return KontoNummer
        End Get
    End Property

    Public Property KontoTypus As KontoTyp Implements IKonto.KontoTypus
        Get
            Throw New NotImplementedException
        End Get
        Set(value As KontoTyp)
            Throw New NotImplementedException
        End Set
    End Property

#End Region

#Region "Konstruktor"

    ''' <summary>
    ''' New accounts start invalid; GetSaldo returns 0 and BuchungsNummernAbfrage returns "" until a
    ''' caller sets IsValid to True.
    ''' </summary>
    Public Sub New()
        IsValid = False
    End Sub

    Public Sub New(objektNummer As Integer, kontoNummer As String, buchungsJahr As Integer)
        IsValid = False

        Me.ObjektNummer = objektNummer
        Me.KontoNummer = kontoNummer
        Me.BuchungsJahr = buchungsJahr
    End Sub

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Requires IsValid; otherwise the balance is 0 and the database is not touched. The signed sum
    ''' comes from the year table for this object and account, with no division step.
    ''' </summary>
    Public Function GetSaldo(mandantenDbPfad As String) As Decimal Implements IKonto.GetSaldo
        Dim result As Decimal

        If Not IsValid Then
            Return 0
        End If

        Dim SQL As String

        SQL = "SELECT SUM(BuBetrag * BuSHVorzeichen) as Saldo " &
              "FROM ObjKanzleiBuchungen" & BuchungsJahr & " " &
              "WHERE BuObjNr = " & _objektNummer & " AND BuKontoNr = '" & Replace(KontoNummer, "'", "''") & "'"
        result = DbHandlerFürKonten.GetSaldenZeile(mandantenDbPfad, SQL)

        Return result
    End Function

    Public Function GeneriereNeueBuchungsNummer() As Integer Implements IKonto.GeneriereNeueBuchungsNummer
        ' Passes object, account and year to DbHandler and returns its integer.
        Return DbHandler.ObjSaldenSetzen(ObjektNummer, KontoNummer, BuchungsJahr)
    End Function

    ''' <summary>
    ''' erzeugt die Abfrage, die alle BuchungsNummern zum BestandnehmerKonto erzeugt
    ''' </summary>
    ''' <returns></returns>
    Private Function BuchungsNummernAbfrage() As String
        ' Same guard as GetSaldo; an invalid account yields an empty query string.
        If Not IsValid Then
            Return ""
        End If

        Dim SQL As String

        SQL = "SELECT SsBuNr AS BuchungsNummer " &
              "FROM ObjKanzleiSalden " &
              "WHERE SSJJ = " & BuchungsJahr & " AND " &
                    "SSObjNr = " & _objektNummer & " AND " &
                    "SSKontoNr = " & KontoNummer

        Return SQL
    End Function

#End Region

End Class
