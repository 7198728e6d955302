''' <summary>
''' Account types for owners, debtors and creditors behind one interface. Each is identified by an
''' object number plus its own account number, exposes that number as text through JBuKontoNummer,
''' and computes its balance by summing signed amounts from its own booking table. The balance comes
''' from two queries split at a year boundary; the older part is divided by a fixed factor and
''' rounded before the newer part is added. New booking numbers come from a DbHandler call chosen
''' per account class.
''' </summary>
Public Interface IKonto

    Property ObjektNummer As Integer
    ReadOnly Property JBuKontoNummer As String
    Property KontoTypus As KontoTyp

    Property IsValid As Boolean
    Function GetSaldo(ByVal mandantenDbPfad As String) As Decimal
    Function GeneriereNeueBuchungsNummer() As Integer
End Interface

Public Class HauseigentümerKonto
    Implements IKonto

    ''' <summary>
    ''' Starts False; no code in these classes changes it, so it stays False until a caller assigns
    ''' it.
    ''' </summary>
    Private _isValid As Boolean = False

    Property ObjektNummer As Integer Implements IKonto.ObjektNummer
    Property HauseigentümerNr As Integer
    Public Property IsValid As Boolean Implements IKonto.IsValid
        Get
            Return _isValid
        End Get
        Set(value As Boolean)
            _isValid = value
        End Set
    End Property

    Public ReadOnly Property JBuKontoNummer As String Implements IKonto.JBuKontoNummer
        Get
            ' The owner number as plain digits, e.g. 17 gives "17".
            Return HauseigentümerNr.ToString
        End Get
    End Property

    Public Property KontoTypus As KontoTyp Implements IKonto.KontoTypus
        Get

        End Get
        Set(value As KontoTyp)

        End Set
    End Property

    Sub New()

    End Sub

    ''' <summary>
    ''' Sets both keys that GetSaldo filters on; the parameterless constructor leaves them at 0.
    ''' </summary>
    Sub New(objektNummer As Integer, hauseigentümerNr As Integer)
        Me.ObjektNummer = objektNummer
        Me.HauseigentümerNr = hauseigentümerNr
    End Sub

    Public Function GetSaldo(ByVal mandantenDbPfad As String) As Decimal Implements IKonto.GetSaldo

        ' Both queries filter on the object number and the owner number. Each amount is multiplied
        ' by its sign column, so entries of opposite sign cancel in the sum.
        Dim sqlbef As String

        ' Kontoobjekt durch Kontonummer kennzeichnen
        sqlbef = "SELECT SUM(HbBetrag * HbSHVorzeichen) as Saldo " & _
                 "FROM HeBuchungen " & _
                 "WHERE HbObjNr = " & Me._objektNummer & " AND " & _
                 "HbHeNr = " & Me.HauseigentümerNr & " AND " & _
                 "HbDatum <= datevalue('31.12.2001')"

        Dim saldo1 As Decimal = DbHandlerFürKonten.GetSaldenZeile(mandantenDbPfad, sqlbef)

        ' The older sum is divided by 13.7603 and rounded to two places before it is combined,
        ' e.g. 137.603 becomes 10.00; a zero sum is left as is.
        If saldo1 <> 0 Then saldo1 = Math.Round(saldo1 / 13.7603, 2)

        ' The second query starts at the beginning of the following year, so no entry falls into
        ' both parts.
        sqlbef = "SELECT SUM(HbBetrag * HbSHVorzeichen) as Saldo " & _
                 "FROM HeBuchungen " & _
                 "WHERE HbObjNr = " & Me._objektNummer & " AND " & _
                 "HbHeNr = " & Me.HauseigentümerNr & " AND " & _
                 "HbDatum >= datevalue('01.01.2002')"

        Dim saldo2 As Decimal = DbHandlerFürKonten.GetSaldenZeile(mandantenDbPfad, sqlbef)

        ' The newer part is added without conversion: with 10.00 from above and 5.00 here, the
        ' result is 15.00.
        saldo1 += saldo2

        Return saldo1

    End Function

    Public Function GeneriereNeueBuchungsNummer() As Integer Implements IKonto.GeneriereNeueBuchungsNummer

        ' Passes object and owner number to DbHandler and returns its integer result unchanged.
        Return DbHandler.HeSaldenSetzen(Me.ObjektNummer, Me.HauseigentümerNr)

    End Function
End Class

Public Class DebitorenKonto
    Implements IKonto

    Private _isValid As Boolean = False

    Property ObjektNummer As Integer Implements IKonto.ObjektNummer
    ''' <summary>
    ''' Held as Decimal. The constructor converts the Integer with CDec, so ToString yields digits
    ''' without a decimal part, e.g. 4711 gives "4711".
    ''' </summary>
    Property DebitorenNr As Decimal
    Public Property IsValid As Boolean Implements IKonto.IsValid
        Get
            Return _isValid
        End Get
        Set(value As Boolean)
            _isValid = value
        End Set
    End Property

    Public ReadOnly Property JBuKontoNummer As String Implements IKonto.JBuKontoNummer
        Get
            Return DebitorenNr.ToString
        End Get
    End Property

    Public Property KontoTypus As KontoTyp Implements IKonto.KontoTypus
        Get

        End Get
        Set(value As KontoTyp)

        End Set
    End Property

    Sub New()

    End Sub

    Sub New(objektNummer As Integer, debitorenNr As Integer)
        Me.ObjektNummer = objektNummer
        Me.DebitorenNr = CDec(debitorenNr)
    End Sub

    ''' <summary>
    ''' Same two-part scheme as the owner account, applied to DebitorenBuchungen and filtered by
    ''' DbObjNr and DbKontoNr.
    ''' </summary>
    Public Function GetSaldo(ByVal mandantenDbPfad As String) As Decimal Implements IKonto.GetSaldo

        Dim sqlbef As String

        ' Kontoobjekt durch Kontonummer kennzeichnen
        sqlbef = "SELECT SUM(DBBetrag * DBSHVorzeichen) as Saldo " & _
                 "FROM DebitorenBuchungen " & _
                 "WHERE DbObjNr = " & Me._objektNummer & " AND " & _
                 "DbKontoNr = " & Me.DebitorenNr & " AND " & _
                 "DbDatum <= datevalue('31.12.2001')"

        Dim saldo1 As Decimal = DbHandlerFürKonten.GetSaldenZeile(mandantenDbPfad, sqlbef)

        ' Only entries up to the boundary are divided by 13.7603 and rounded to two places.
        If saldo1 <> 0 Then saldo1 = Math.Round(saldo1 / 13.7603, 2)

        sqlbef = "SELECT SUM(DBBetrag * DBSHVorzeichen) as Saldo " & _
                 "FROM DebitorenBuchungen " & _
                 "WHERE DbObjNr = " & Me._objektNummer & " AND " & _
                 "DbKontoNr = " & Me.DebitorenNr & " AND " & _
                 "DbDatum >= datevalue('01.01.2002')"

        Dim saldo2 As Decimal = DbHandlerFürKonten.GetSaldenZeile(mandantenDbPfad, sqlbef)

        saldo1 += saldo2

        Return saldo1

    End Function

    Public Function GeneriereNeueBuchungsNummer() As Integer Implements IKonto.GeneriereNeueBuchungsNummer

        ' Passes the Decimal debtor number straight to DbHandler and returns its result.
        Return DbHandler.DebitorenSaldenSetzen(Me.ObjektNummer, Me.DebitorenNr)

    End Function

End Class

Public Class KreditorenKonto
    Implements IKonto

    Private _isValid As Boolean = False

    Property ObjektNummer As Integer Implements IKonto.ObjektNummer
    ''' <summary>
    ''' Decimal like DebitorenNr, filled by CDec in the constructor and printed without decimals.
    ''' </summary>
    Property KreditorenNr As Decimal
    Public Property IsValid As Boolean Implements IKonto.IsValid
        Get
            Return _isValid
        End Get
        Set(value As Boolean)
            _isValid = value
        End Set
    End Property

    Public ReadOnly Property JBuKontoNummer As String Implements IKonto.JBuKontoNummer
        Get
            Return KreditorenNr.ToString
        End Get
    End Property

    Public Property KontoTypus As KontoTyp Implements IKonto.KontoTypus
        Get

        End Get
        Set(value As KontoTyp)

        End Set
    End Property

    Sub New()

    End Sub

    Sub New(objektNummer As Integer, kreditorenNr As Integer)
        Me.ObjektNummer = objektNummer
        Me.KreditorenNr = CDec(kreditorenNr)
    End Sub

    ''' <summary>
    ''' Same two-part scheme on KreditorenBuchungen, filtered by KbObjNr and KbKontoNr, with the
    ''' amount times its sign column summed.
    ''' </summary>
    Public Function GetSaldo(ByVal mandantenDbPfad As String) As Decimal Implements IKonto.GetSaldo

        Dim sqlbef As String

        ' Kontoobjekt durch Kontonummer kennzeichnen
        sqlbef = "SELECT SUM(KBBetrag * KBSHVorzeichen) as Saldo " & _
                 "FROM KreditorenBuchungen " & _
                 "WHERE KbObjNr = " & Me._objektNummer & " AND " & _
                 "KbKontoNr = " & Me.KreditorenNr & " AND " & _
                 "KbDatum <= datevalue('31.12.2001')"

        Dim saldo1 As Decimal = DbHandlerFürKonten.GetSaldenZeile(mandantenDbPfad, sqlbef)

        ' Older entries are converted before being added to the newer sum, e.g. 27.5206 becomes
        ' 2.00.
        If saldo1 <> 0 Then saldo1 = Math.Round(saldo1 / 13.7603, 2)

        sqlbef = "SELECT SUM(KBBetrag * KBSHVorzeichen) as Saldo " & _
                 "FROM KreditorenBuchungen " & _
                 "WHERE KbObjNr = " & Me._objektNummer & " AND " & _
                 "KbKontoNr = " & Me.KreditorenNr & " AND " & _
                 "KbDatum >= datevalue('01.01.2002')"

        Dim saldo2 As Decimal = DbHandlerFürKonten.GetSaldenZeile(mandantenDbPfad, sqlbef)

        saldo1 += saldo2

        Return saldo1

    End Function

    Public Function GeneriereNeueBuchungsNummer() As Integer Implements IKonto.GeneriereNeueBuchungsNummer

        ' Booking numbers for creditors come from their own DbHandler call, keyed by object and
        ' creditor number.
        Return DbHandler.KreditorenSaldenSetzen(Me.ObjektNummer, Me.KreditorenNr)

    End Function

End Class

''' <summary>
''' Kanzlei = 0 is also the value an unset KontoTyp holds.
''' </summary>
Public Enum KontoTyp

    Kanzlei = 0
    Objekt = 1

End Enum
