' Holds the state of one standard-booking run. The caller sets the start-up flags and input file
' name, then calls init with the shared info object, and reads the result fields such as counts,
' journal numbers and error flags once processing is done. init points the per-table database
' connections at the client database path, stores the client data and loads the year data for
' VerbuchungsBuchJahr, so that field must be set before init. OOSelectUI reads booking accounts
' for the object in StBWork, V3LohnaufAlt may replace the input file with a converted one, and
' DatenbankenSchließen closes the connections at the end.
Imports hvwDBCon
Imports hvwDBCon.hvwDBConNET
Imports hvwAllgError.hvwAllgError
Imports hvwZwInfo.hvwZwInfo
Imports RegReader.RegReader
Imports combit.ListLabel24
Imports JetOleDb
Imports InputFeld.InputFeld
Imports hvwAuswahlhilfen.hvwAuswahlhilfen
Imports hvwEventLogging.hvwEventLogging
Imports combit.ListLabel24.CmbtLL

Partial Public Class clsStanBu

#Region "HV-Klassen"
    ''' <summary>
    ''' Supplies MandSelect for init and CreMulCheck for V3LohnaufAlt.
    ''' </summary>
    Dim funktionen As New quariRa
    Dim err As New hvwAllgError.hvwAllgError
    ''' <summary>
    ''' Not created here; it is assigned only in init, so init must run before any member that reads
    ''' Info.
    ''' </summary>
    Dim Info As hvwZwInfo.hvwZwInfo
#End Region

    ''' <summary>
    ''' Current booking record; OOSelectUI takes the object number from it, so it must be assigned
    ''' before that call.
    ''' </summary>
    Private StBWork As StanBuchSatz
    Private BuchungsJahr As Integer
    Private Const VstKZUVA As Integer = 60
    Private Const VstObjTypus As Integer = 1

#Region "Startwerte"
    Public SlohnBuchen As Boolean = False
    Public RealLohn As Boolean = False
    Public BMDBuchen As Boolean
    Public AuswahlArt As EAuswahlArt
    Public EingabeVerbuchungsDatum As Date
    Public VerbuchungsDatum As Date
    Public GegenbuchungenZuGenerieren As Boolean
    Public UstbuchungenZuGenerieren As Boolean
    Public SkontobuchungenZuGenerieren As Boolean
    Public SkontoKontoGecheckt As Boolean
    Public BuInpFileName As String
    Public BMDObjNr As String = ""
    Private SammelbuBetr As Decimal
    Private BuchKontoNr As String
    Private UstKontoNr As String
    Private BuchGegKontoNr As String



#End Region


#Region "Vom Aufrufenden erst nach Verarbeitung abfragbare Werte"
    ''' <summary>
    ''' These are set during processing and hold their defaults (False or 0) until then.
    ''' </summary>
    Public DbKbSelectDurchgeführt As Boolean
    Public AuszNrAuszuweisen As Boolean
    Public AnzBuSätze As Long
    Public BuchJournalNr As Integer
    Public BuchJournalPlazierungNr As Long
    Public SB_JournalPlazierungNr As Long
    Public JournalNrBereitsEntnommen As Boolean
    Public JournalPlazierungNr As Long
    Public JournalArt As Integer
    Public NeueBuNr As Long
    Public VerbuchungsBuchJahr As Integer
#End Region

    Public TextString As String
    Public LeerString As String

#Region "Prüfung"
    Public PrüfBuObnr As Integer
    Public PrüfBuArt As String
    Public PrüfKontoUstKtoNr As String
    Public PrüfKontoTypus As Integer
    Public PrüfBuKoNr1 As String
    Public PrüfBuSH As String
    Public PrüfBuBetr As Decimal
    Public PrüfBuUstBetrVorz As String
    Public PrüfBuUstBetr As Decimal
    Public PrüfBuJJJJ As Integer
    Public PrüfBuKoNr2 As String
    Public PrüfBuBetrVorz As String
    Public PrüfBuUstProz As Decimal
    Public PrüfBuText1_lang As String
    Public PrüfBuText2_lang As String
    Public PrüfBuText_kurz As String
    Public PrüfSktoProz As Decimal
    Public PrüfBuTextNr As String
    Public PrüfBuBeleg As Integer
    Public PrüfBuDatum As Date
    Public PrüfBuRechNr As String
    Public PrüfBuBeNr As Integer
    Public PrüfBuBnNr As Integer
    Public PrüfBuHeNr As Integer

    Public AeSkontoKontoNr As String
    Public SkontoKontoUstKto As String
    Public SkontoKontoUstKtoTypus As String
    Public SkontoBetr As Decimal
    Public SkontoMwstBetr As Decimal
    Public SkontoText80 As String

    Public GesamtSummeSkontoBetr As Decimal
    Public VerarbAbgebrochen As Boolean
    Public FehlerEingetreten As Boolean
    Public FehlerImErstenTeil As Boolean
    ''' <summary>
    ''' Set to True by OOSelectUI when its query fails.
    ''' </summary>
    Private Fehler As Boolean
    Public KreditorenSammelKontoNr As String
    Public BnSammelKontoNr As String
    Public HeSammelKontoNr As String
#End Region

#Region "Daten"

#Region "Aktuelle Datensätze je Tabelle"
    ''' <summary>
    ''' Most tables pair a DataTable holding the current rows with a connection object used to query
    ''' that table.
    ''' </summary>
    Private AeData As DataTable
    Private AeCon As New hvwDBConNET
    Private MaData As DataTable
    Private BhData As DataTable
    Private BhCon As New hvwDBConNET
    Private BuData As DataTable
    Private BuCon As New hvwDBConNET
    Private BuChkData As DataTable
    Private OoData As DataTable
    Private OoUIData As DataTable
    Private OoUICon As New hvwDBConNET
    Private AdData As DataTable
    Private KkData As DataTable
    Private ReallDATA As DataTable
    Private ReallCon As New hvwDBConNET
    Private KsData As DataTable
    Private KsCon As New hvwDBConNET
    Private KbData As DataTable
    Private KbCon As New hvwDBConNET
    Private KbChkData As DataTable
    Private DsData As DataTable
    Private DsCon As New hvwDBConNET
    Private DbData As DataTable
    Private DbCon As New hvwDBConNET
    Private DbChkData As DataTable
    Private BsData As DataTable
    Private BsCon As New hvwDBConNET
    Private BbData As DataTable
    Private BbCon As New hvwDBConNET
    Private BbChkData As DataTable
    Private HsData As DataTable
    Private HsCon As New hvwDBConNET
    Private HbData As DataTable
    Private HbCon As New hvwDBConNET
    Private HbChkData As DataTable

    Private AdExistent As Boolean
    Private KkExistent As Boolean
    Private KsExistent As Boolean
    Private DsExistent As Boolean
    Private SsExistent As Boolean
    Private BsExistent As Boolean
    Private HsExistent As Boolean
#End Region

#Region "Orhterne Variable"
    Private VKNichtVerstVST As Decimal
    ''' <summary>
    ''' Only BuCon is checked for Nothing before closing; every other connection is closed directly.
    ''' </summary>
    Public Sub DatenbankenSchließen()
        AeCon.schließen()
        BhCon.schließen()
        If Not BuCon Is Nothing Then BuCon.schließen()
        OoUICon.schließen()
        ReallCon.schließen()
        KsCon.schließen()
        KbCon.schließen()
        DsCon.schließen()
        DbCon.schließen()
        BsCon.schließen()
        BbCon.schließen()
        HsCon.schließen()
        HbCon.schließen()
    End Sub


#End Region
#End Region

#Region "Initialisieren"
    Public Sub init(Inf As hvwZwInfo.hvwZwInfo)
        'Zwischeninfo
        Info = Inf
        ' Error reporting is initialised first so that failures in the steps below can be reported
        ' with the session info.
        err.Init(Info)

#Region "HV-Klassen initialisieren"
        BhCon.pfad = Info.HvDbPfadMand
        BuCon.pfad = Info.HvDbPfadMand
        OoUICon.pfad = Info.HvDbPfadMand
        ReallCon.pfad = Info.HvDbPfadMand
        KsCon.pfad = Info.HvDbPfadMand
        KbCon.pfad = Info.HvDbPfadMand
        DsCon.pfad = Info.HvDbPfadMand
        DbCon.pfad = Info.HvDbPfadMand
        ' MaData is later passed to CreMulKonvertierung by V3LohnaufAlt, so init must run before
        ' that method.
        MaData = funktionen.MandSelect(Info)
        BsCon.pfad = Info.HvDbPfadMand
        BbCon.pfad = Info.HvDbPfadMand
        HsCon.pfad = Info.HvDbPfadMand
        HbCon.pfad = Info.HvDbPfadMand
#End Region

        ' BuchungsJahr comes from Info, but the query below uses VerbuchungsBuchJahr, which stays
        ' 0 unless the caller sets it before init.
        BuchungsJahr = Info.Buchungsjahr
        BhData = BhCon.abfrageAusführen("SELECT * FROM BhJahresdaten WHERE BhJahr = " & VerbuchungsBuchJahr)
    End Sub
#End Region

    Private Sub OOSelectUI()
        Try
            ' The object number is converted with CLng and concatenated into the SQL, so a
            ' non-numeric value throws inside the Try and ends up in the Catch.
            OoUIData = OoUICon.abfrageAusführen(
                                            "SELECT ObjBuKonto30,ObjBuKonto12, ObjBuKonto13,ObjBuKonto7,ObjBuKonto8,ObjBuKonto11 FROM ObjDaten" &
                                            " WHERE ObjNummer = " & CLng(StBWork.obj))
        Catch ex As Exception
            ' Marks the run as failed and reports the exception under this method's name instead
            ' of rethrowing it.
            Fehler = True
            err.ProgrammName = "clsStanBu, in OOSelectUI"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Public Function V3LohnaufAlt() As Boolean
        Dim NeuerName As String = ""
        ' Converts only when CreMulCheck accepts the file; otherwise NeuerName stays empty and the
        ' function returns True with the file name unchanged.
        If funktionen.CreMulCheck(BuInpFileName) Then
            NeuerName = CreMulKonvertierung(MaData, BuInpFileName, Info.Buchungsjahr, Info.HvDbPfadMand)
        End If
        ' "ERROR" is the failure marker from CreMulKonvertierung, and the only case that returns
        ' False.
        If NeuerName = "ERROR" Then
            Return False
        Else
            ' A non-empty result is the name of the converted file, which later steps then read
            ' instead of the original.
            If NeuerName <> "" Then BuInpFileName = NeuerName
            Return True
        End If
    End Function

#Region "Datumsangabe als String"
    Private v_strDate As String
    ''' <summary>
    ''' Untyped, so it takes and returns Object; the getter returns the stored string.
    ''' </summary>
    Private Property strDate()
        Get
            Return v_strDate
        End Get
        Set(value)
            ' Values that IsDate accepts are stored as six characters, two digits each for day,
            ' month and year; any other value is stored unchanged.
            If IsDate(value) Then
                v_strDate = Format(value, "ddMMyy")
            Else
                v_strDate = value
            End If
        End Set
    End Property
#End Region


End Class
