''' <summary>
''' stellt ein SubBestandnehmerKonto dar
''' </summary>
Public Class SubBestandnehmerKonto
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
    ''' Filters SubBbBeNr and supplies the first four digits of JBuKontoNummer.
    ''' </summary>
    Public Property BestandseinheitsNr As Integer

    ''' <summary>
    ''' The constructor does not set it and no method in this class reads it; the third key comes
    ''' from SubBestandnehmerNr instead.
    ''' </summary>
    Public Property BestandnehmerNr As Integer

    ''' <summary>
    ''' Filters SubBbBnNr and supplies the last two digits of JBuKontoNummer.
    ''' </summary>
    Public Property SubBestandnehmerNr As Integer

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
            ' Uses SubBestandnehmerNr rather than the holder number, so unit 7 and sub number 15
            ' give "000715".
            Return Format(BestandseinheitsNr, "0000") & Format(SubBestandnehmerNr, "00")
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

    Public Sub New()
        IsValid = False
    End Sub
    ''' <summary>
    ''' IsValid stays False; no method here checks it, so GetSaldo works on any keys.
    ''' </summary>
    Public Sub New(objektNummer As Integer, bestandseinheitsNr As Integer, subBestandnehmerNr As Integer)
        IsValid = False

        Me.ObjektNummer = objektNummer
        Me.BestandseinheitsNr = bestandseinheitsNr
        Me.SubBestandnehmerNr = subBestandnehmerNr
    End Sub

#End Region

#Region "Methoden"

    ''' <summary>
    ''' bereitet den SQL-Befehl auf, der den Saldo des Konto von einem Datenbankpfad zurück gibt.
    ''' </summary>
    ''' <param name="mandantenDbPfad">der Datenbankpfad, aus dem der Saldo ermittelt werden soll</param>
    ''' <returns>Liefert den Saldo des Kontos an einem bestimmten Datenbankpfad</returns>
    Public Function GetSaldo(mandantenDbPfad As String) As Decimal Implements IKonto.GetSaldo
        Dim SQL As String

        SQL = "SELECT SUM(SubBbBetrag * SubBbSHVorzeichen) as Saldo " &
             "FROM BestandnehmerBuchungen " &
             "WHERE SubBbObjNr = " & _objektNummer & " AND " &
                   "SubBbBeNr = " & BestandseinheitsNr & " AND " &
                   "SubBbBnNr = " & SubBestandnehmerNr & " AND " &
                   "SubBbDatum <= datevalue('31.12.2001')"
        Dim result As Decimal = DbHandlerFürKonten.GetSaldenZeile(mandantenDbPfad, SQL)

        ' Skipped when the older total is zero, which leaves it at zero.
        If result <> 0 Then
            result = CDec(Math.Round(result / 13.7603, 2))
        End If

        'neu ab 1.1.2002
        SQL = "SELECT SUM(SubBbBetrag * SubBbSHVorzeichen) as Saldo " &
             "FROM BestandnehmerBuchungen " &
             "WHERE SubBbObjNr = " & _objektNummer & " AND " &
                   "SubBbBeNr = " & BestandseinheitsNr & " AND " &
                   "SubBbBnNr = " & SubBestandnehmerNr & " AND " &
                   "SubBbDatum >= datevalue('01.01.2002')"

        ' Because the addition comes after the rounding, only the older part is rounded; the newer
        ' sum keeps its full precision.
        result = result + DbHandlerFürKonten.GetSaldenZeile(mandantenDbPfad, SQL)

        Return result
    End Function

    Public Function GeneriereNeueBuchungsNummer() As Integer Implements IKonto.GeneriereNeueBuchungsNummer
        ' Passes object, unit and sub number to DbHandler and returns its integer.
        Return DbHandler.SubBnSaldenSetzen(ObjektNummer, BestandseinheitsNr, SubBestandnehmerNr)
    End Function

#End Region

End Class
