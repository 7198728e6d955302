' Declares a Windows Forms dialog derived from hvwStandardForm whose controls collect from/to
' ranges for document numbers, dates, account numbers and object numbers. It also holds a file
' name, output format choices, option check boxes, progress display and timers. Alongside the
' controls it keeps form-level state: DataTable fields paired with hvwDBConNET connection objects,
' journal sum accumulators, a record counter and processing flags. The public SchnittstArt field
' selects between Export and Import. The constructor builds the controls, and Dispose releases the
' component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAllgBuSchnittstelle
    Inherits quariRa.hvwStandardForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets handlers in other parts of this partial class attach through Handles
    ''' clauses. The inputs come in Von/Bis (from/to) pairs for document number, date and object
    ''' number, and FromAccountNrField with InputToAccountNr form the account-number pair despite
    ''' their different naming.
    ''' </summary>
    Friend WithEvents inpBisBelegNr As InputFeld.InputField
    Friend WithEvents inpBisDatum As InputFeld.InputField
    Friend WithEvents InputToAccountNr As InputFeld.InputField
    Friend WithEvents inpBisObjNr As InputFeld.InputField
    Friend WithEvents inpVonBelegNr As InputFeld.InputField
    Friend WithEvents inpVonDatum As InputFeld.InputField
    Friend WithEvents FromAccountNrField As InputFeld.InputField
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents inpFileName As InputFeld.InputField
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblLastExp As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtZusatzliste As InputFeld.InputField
    Friend WithEvents lblZusatzliste As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents chckVorAbListe As System.Windows.Forms.CheckBox
    Friend WithEvents fraOptionen As System.Windows.Forms.GroupBox
    Friend WithEvents lblExportNr As System.Windows.Forms.Label
    Friend WithEvents lblExportNrText As System.Windows.Forms.Label
    Friend WithEvents chkDetail As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' optFormat0 to optFormat4 are five radio buttons; WinForms clears the other radio buttons in
    ''' the same container when one is checked.
    ''' </summary>
    Friend WithEvents optFormat3 As System.Windows.Forms.RadioButton
    Friend WithEvents optFormat2 As System.Windows.Forms.RadioButton
    Friend WithEvents optFormat1 As System.Windows.Forms.RadioButton
    Friend WithEvents optFormat0 As System.Windows.Forms.RadioButton
    Friend WithEvents optFormat4 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdTest As System.Windows.Forms.Button
    Friend WithEvents cmdBuchungsdatei As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdZusatzliste As System.Windows.Forms.Button
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents cmdBuAusgabeWiederholen As System.Windows.Forms.Button
    Friend WithEvents chkSAPKurz As System.Windows.Forms.CheckBox
    Friend WithEvents cmdDesignerPVA As System.Windows.Forms.Button

    Const int_vers = "#1#2#" 'JahreSATZ entfernt und mit Verdichtungsprogamm gekoppelt

    ''' <summary>
    ''' Public with Export as default, so a caller that sets nothing gets Export, and Import must be
    ''' assigned before the form's code reads this field.
    ''' </summary>
    Public SchnittstArt As ESchnittstArt = ESchnittstArt.Export

    Public Enum ESchnittstArt
        Export
        Import
    End Enum

    Private EchtDurchführen As Boolean
    '===========================================EXP
    Dim BuData As DataTable
    ''' <summary>
    ''' Each DataTable here is declared beside its own hvwDBConNET instance. These New initializers
    ''' run during construction before the body of Sub New, so every connection object exists before
    ''' InitializeComponent and any control event; the DataTables stay Nothing until assigned.
    ''' </summary>
    Dim _bookingConnection As New hvwDBCon.hvwDBConNET
    Dim AeData As DataTable
    Dim _settingsConnection As New hvwDBCon.hvwDBConNET
    Dim KkData As DataTable
    Dim _accountConnection As New hvwDBCon.hvwDBConNET
    Dim SsData As DataTable
    Dim _subledgerConnection As New hvwDBCon.hvwDBConNET
    Dim OoData As DataTable
    Dim ObjectConnection As New hvwDBCon.hvwDBConNET
    Dim BhData As DataTable
    Dim _journalConnection As New hvwDBCon.hvwDBConNET
    Dim BuChkData As DataTable
    Dim BuChkCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' From here the pattern shifts: the connection is declared before its table, and MaData and
    ''' BeData have no connection declared directly beside them.
    ''' </summary>
    Dim SchlCon As New hvwDBCon.hvwDBConNET
    Dim SchlData As DataTable
    Dim MaData As DataTable
    Dim BeData As DataTable
    Dim UnitConnection As New hvwDBCon.hvwDBConNET
    Dim UmBuObjData As DataTable
    Dim UmBuObjCon As New hvwDBCon.hvwDBConNET
    Dim UmBuKtoData As DataTable
    Dim UmBuKtoCon As New hvwDBCon.hvwDBConNET
    Dim OoDataHlp As DataTable
    Dim ObjectConnection2 As New hvwDBCon.hvwDBConNET
    Dim BuDataHlp As DataTable
    Dim PostingConnection As New hvwDBCon.hvwDBConNET
    Dim CostPostRows As DataTable
    Dim CostPostConnection As New hvwDBCon.hvwDBConNET
    Dim PVAImportData As DataTable
    Dim PVAImportCon As New hvwDBCon.hvwDBConNET
    Dim PVAExportData As DataTable
    Dim PVAExportCon As New hvwDBCon.hvwDBConNET
    Dim ExistingSapRows As DataTable
    Dim SapConnection As New hvwDBCon.hvwDBConNET
    Dim SAPData As DataTable
    Dim SAPCon As New hvwDBCon.hvwDBConNET
    '===========================================IMP

    Dim VerarbAbgebrochen As Boolean

    'Exportsatz-JournalSummen-Druckvariablen:
    Dim BuchJournalNr As Long
    ''' <summary>
    ''' Despite the lbl prefix this is a Long counter, not a Label control.
    ''' </summary>
    Dim lblAnzBuSätze As Long
    ''' <summary>
    ''' Decimal accumulators start at zero; as form-level fields they keep their values between
    ''' calls until assigned again.
    ''' </summary>
    Dim JournalSummeBruttoS As Decimal
    Dim JournalSummeBruttoH As Decimal
    Dim JournalSummeNettoS As Decimal
    Dim JournalSummeNettoH As Decimal
    Dim JournalSummeUstH As Decimal
    Dim JournalSummeUstS As Decimal

    ''' <summary>
    ''' The explicit 0 matches the default value for a Long.
    ''' </summary>
    Dim iMaxBuAusgabeNr As Long = 0

    Dim KeineSAPverarb As Boolean
    Dim FehlerprotokollText As String
    Dim SAPImportObjSammelKto As String
    Dim tmpUstKto As String

    Dim AktDatensatz As Long

    Private intGefundesJahrAnders As Integer
    Private bolGefundesJahrAnders As Boolean

    Private tmpVerarbJahr As Integer

    Private tmpVerarbDatum As Date


    Dim berExist As Boolean

    Dim verdichtkz As Boolean


    Dim HVWKtoIntern As String 'in WTP gespeicherter Sachkontoname/bzw.-Nummer im Buchungstextpool für interne Abstimmbuchungen aus der Verdichtung 
    Dim VerdichtAnz As Long  'Anzahl verdichteter Sätze bez. Sachkonto und Beleg
    ''' <summary>
    ''' As a Const set to False, every test of verdicht_global is fixed at compile time.
    ''' </summary>
    Const verdicht_global As Boolean = False 'falls gesetzt, muss zusätzlich verdichtung1 auf true gesetzt 

    Dim VDichtKz As String 'VerdichtungsProgrammKennzeichen

    Dim abbrSAP As Boolean '  Prozedur SAPVerarbeiten abgebrochen
    Dim AlteKontoNr As String
    Dim AltesDatum As Date  'Datum, das beim vorigen Datensatz gespeichert war
    Dim VerdichtSoll As Decimal
    Dim VerdichtHaben As Decimal
    Dim _vatAccountNumber As String
    Dim UstProz As Decimal
    Dim alteKtoNrExist As Boolean   'Kontomakierungsvariable

    Dim errortext As String = ""
    Dim _objectNotFoundBe As Boolean
    Dim _objectNotFoundHE As Boolean

    Dim ÜbergabeTabelle As DataTable
    Dim ÜbergabeTabelleDetail As DataTable

    Dim PfadTemp As String
    Dim leerVergleich As Boolean = False
    Dim timeisover As Boolean
    Dim JahresNV As Boolean
    Dim secs As Long

    ''' <summary>
    ''' InitializeComponent creates and lays out the declared controls, so the WithEvents fields are
    ''' non-null once construction finishes.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is only set when the designer added components that need a container, so
            ' the check avoids a NullReferenceException on forms without any.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form still releases its controls and handle even if
            ' disposing the component container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
