' Gemeinsamer Zustand der Sitzung: das Hauptbild füllt ihn und übergibt ihn jedem Formular.
Public Class hvwZwInfo
    ' Datenbanken und Ordner
    Public Property HvDbPfadAllg As String = ""
    ''' <summary>
    ''' Set to hvwdatPfad\hvNN.mdb, with the client number padded to two digits: client 7 gives
    ''' hv07.mdb and client 12 gives hv12.mdb.
    ''' </summary>
    Public Property HvDbPfadMand As String = ""
    ''' <summary>
    ''' Always the fixed file hvwdok.mdb, from which document, keyword and keyword-link tables are
    ''' read.
    ''' </summary>
    Public Property HvDbPfadDoc As String = ""
    Public Property HvDbPfadTemp As String = ""
    Public Property HvDbPfadTemplate As String = ""
    Public Property InfoPfad As String = ""
    Public Property HilfePfad As String = ""
    ' Anmeldung und Arbeitsstand
    Public Property MandantNummer As Integer
    Public Property UserNr As Integer
    Public Property Buchungsjahr As Integer
    Public Property Monatsstatus As Date
    Public Property DBVersion As Integer
    Public Property ProgrammVersionClient As String = ""
    Public Property ProgrammVersionServer As String = ""
    ''' <summary>
    ''' Values below 1 are meant for smaller screen resolutions.
    ''' </summary>
    Public Property ScaleFaktor As Double = 1
    ' Zuletzt gewählte Datensätze
    Public Property ObjektNummer As Integer
    Public Property BeNummer As Integer
    Public Property BnNummer As Integer
    Public Property SubBnNummer As Integer
    Public Property HeNummer As Integer
    Public Property AdressNummer As Integer
    ' Lizenzfelder (hvwLiz.LizenzfelderBefüllen)
    Public Property LizenzNummer As Integer
    Public Property Paket As Integer
    Public Property AblaufDatum As Date
    ''' <summary>
    ''' BeginnMandNr to MaxMandanten is an inclusive range, and only numbers whose database can be
    ''' set reach the client list.
    ''' </summary>
    Public Property BeginnMandNr As Integer
    Public Property MaxMandanten As Integer
    Public Property Fremdwährung As Boolean
    Public Property Überweisungen As Boolean
    Public Property Rechnungswesen As Boolean
    Public Property XMLExport As Boolean
    Public Property SAPExport As Boolean
    Public Property ListLabelVersion As Double
    ' Dienste
    Public Property Zugriffsrecht As New Zugriffsrechte
    Public Property AllgError As New hvwAllgError.hvwAllgError
    Public Property ListLabel As New combit.ListLabel24.ListLabel
    ''' <summary>
    ''' Stays Nothing until the import form assigns its own notify icon.
    ''' </summary>
    Public Property NotifyService As NotifyIcon
End Class
