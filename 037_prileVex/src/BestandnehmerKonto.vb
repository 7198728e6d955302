''' <summary>
''' verwaltet Bestandnehmer Konten.
''' </summary>
Public Class BestandnehmerKonto
    Implements IKonto

#Region "Properties"

    ''' <summary>
    ''' Backing field for ObjektNummer; GetSaldo reads it directly when it builds its queries.
    ''' </summary>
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
    ''' Together with ObjektNummer and BestandnehmerNr, this key filters BestandnehmerBuchungen rows
    ''' in GetSaldo and is passed to DbHandler for new numbers.
    ''' </summary>
    Public Property BestandseinheitsNr As Integer

    Public Property BestandnehmerNr As Integer

    Private _isValid As Boolean
    Public Property IsValid As Boolean Implements IKonto.IsValid
        Get
            Return _isValid
        End Get
        Set
            _isValid = Value
        End Set
    End Property

    ''' <summary>
    ''' Joins the zero-padded unit and holder numbers, so BestandseinheitsNr 12 and BestandnehmerNr
    ''' 3 give "001203"; Format does not cut values wider than the mask.
    ''' </summary>
    Public ReadOnly Property JBuKontoNummer As String Implements IKonto.JBuKontoNummer
        Get
            Return Format(BestandseinheitsNr, "0000") & Format(BestandnehmerNr, "00")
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
    ''' Both constructors start with IsValid set to False; nothing in this class reads it, so
    ''' GetSaldo runs either way.
    ''' </summary>
    Public Sub New()
        IsValid = False
    End Sub

    Public Sub New(objektNummer As Integer, bestandseinheitsNr As Integer, bestandnehmerNr As Integer)
        IsValid = False

        Me.ObjektNummer = objektNummer
        Me.BestandseinheitsNr = bestandseinheitsNr
        Me.BestandnehmerNr = bestandnehmerNr
    End Sub

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Sums signed amounts in two queries split at a cutoff date. The older total is divided by
    ''' 13.7603 and rounded to two places, and the newer total is added unchanged, so an older
    ''' 137.603 and a newer 5 give 10.00 + 5 = 15.00.
    ''' </summary>
    Public Function GetSaldo(mandantenDbPfad As String) As Decimal Implements IKonto.GetSaldo
        Dim SQL As String
        SQL = "SELECT SUM(BBBetrag * BBSHVorzeichen) as Saldo " &
                   "FROM BestandnehmerBuchungen " &
                   "WHERE BBObjNr = " & _objektNummer & " AND " &
                         "BBBeNr = " & BestandseinheitsNr & " AND " &
                         "BBBnNr = " & BestandnehmerNr & " AND " &
                         "BBDatum <= datevalue('31.12.2001')"

        Dim result As Decimal = DbHandlerFürKonten.GetSaldenZeile(mandantenDbPfad, SQL)
        ' A zero older total skips the division, so only the newer sum counts.
        If result <> 0 Then
            result = CDec(Math.Round(result / 13.7603, 2))
        End If

        'neu ab 1.1.2002
        SQL = "SELECT SUM(BBBetrag * BBSHVorzeichen) as Saldo " &
                   "FROM BestandnehmerBuchungen " &
                   "WHERE BBObjNr = " & _objektNummer & " AND " &
                         "BBBeNr = " & BestandseinheitsNr & " AND " &
                         "BBBnNr = " & BestandnehmerNr & " AND " &
                         "BBDatum >= datevalue('01.01.2002')"

        result = result + DbHandlerFürKonten.GetSaldenZeile(mandantenDbPfad, SQL)

        Return result
    End Function

    Public Function GeneriereNeueBuchungsNummer() As Integer Implements IKonto.GeneriereNeueBuchungsNummer
        ' Passes the three keys to DbHandler and returns whatever integer it yields.
        Return DbHandler.BnSaldenSetzen(ObjektNummer, BestandseinheitsNr, BestandnehmerNr)
    End Function

#End Region

End Class
