' Declares the fields of a Windows Forms window that derives from hvwStandardForm: its controls,
' the data tables and database connections it works with, tax-rate arrays and processing flags.
' The constructor builds the controls through InitializeComponent. Dispose then releases the
' component container before handing cleanup to the base form. Event handlers elsewhere in the
' class reach the controls and state only through these fields.
Imports System.ComponentModel
Imports quariRa
Imports hvwAllgError
Imports quariRa.quariRa
Imports hvwDBCon
Imports hvwQrCodeGenerator.hvwQrCodeGenerator

Imports combit.ListLabel24
Imports combit.ListLabel24.Preview

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmZahlscheinDruck
    Inherits quariRa.hvwStandardForm

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, any handler with a Handles clause on them is
    ''' attached when a control is assigned to the field. Assigning a different control moves the
    ''' handler to the new one.
    ''' </summary>
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents grpStandardOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents grpDruckauswahl As System.Windows.Forms.GroupBox
    Friend WithEvents rdNormalZs As System.Windows.Forms.RadioButton
    Friend WithEvents chkKeineAnrede As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeineAdresse As System.Windows.Forms.CheckBox
    Friend WithEvents chkTextDauerrechnung As System.Windows.Forms.CheckBox
    Friend WithEvents chkGuthabenBkNachv As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeinZsDauerauftrag As System.Windows.Forms.CheckBox
    Friend WithEvents chkZsBeiEinzug As System.Windows.Forms.CheckBox
    Friend WithEvents rdLeerZs As System.Windows.Forms.RadioButton
    Friend WithEvents rdLeerZsBeDaten As System.Windows.Forms.RadioButton
    Friend WithEvents grpAnzahlAuswahl As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton15 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents grpZahlschLeer As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents inpAnzLeerZS As InputFeld.InputField
    Friend WithEvents lblVerwZweckHeader As System.Windows.Forms.Label
    Friend WithEvents inpZSVerwendung As InputFeld.InputField
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents inpZSKontobezeich As InputFeld.InputField
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents inpZSBIC As InputFeld.InputField
    Friend WithEvents lblZsIbanHeader As System.Windows.Forms.Label
    Friend WithEvents inpZSIBAN As InputFeld.InputField
    Friend WithEvents lblZsBetragHeader As System.Windows.Forms.Label
    Friend WithEvents inpZSBetrag As InputFeld.InputField
    Friend WithEvents cmbAuswVorschrArtWertsich As System.Windows.Forms.ComboBox
    Friend WithEvents lblNormalAuswHeader As System.Windows.Forms.Label
    Friend WithEvents cmbAuswVersAdresse As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbVerstAuswVorschrArt As System.Windows.Forms.ComboBox
    Friend WithEvents lblVoArtAuswVerstQuer As System.Windows.Forms.Label
    Friend WithEvents chkSubBns As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkIndMonStat As System.Windows.Forms.CheckBox
    Friend WithEvents inpMonStatInd As InputFeld.InputField

    ''' <summary>
    ''' The value is a compile-time constant, so it cannot change at run time.
    ''' </summary>
    Const test As String = "#1#2#"

    ''' <summary>
    ''' Most DataTable fields have their own hvwDBConNET instance, created when the form is
    ''' constructed. BeData, the two transfer tables, DruckEinstellungen and QuartalZData have no
    ''' connection field here.
    ''' </summary>
    Dim EinstData As DataTable
    Dim EinstCon As New hvwDBConNET
    Dim TxData As DataTable
    Dim TxCon As New hvwDBConNET
    Dim VoData As DataTable
    Dim VoCon As New hvwDBConNET
    Dim MaData As DataTable
    Dim MaCon As New hvwDBConNET
    Dim OpData As DataTable
    Dim OpCon As New hvwDBConNET
    Dim SchlData As DataTable
    Dim SchlCon As New hvwDBConNET
    Dim ObjData As DataTable
    Dim ObjCon As New hvwDBConNET
    Dim BeData As DataTable
    Dim ÜbergabeTabelle As DataTable
    Dim ÜbergabePoTabelle As DataTable
    Dim DruckEinstellungen As DataTable
    Dim WertsichSteuerung As Integer
    ''' <summary>
    ''' Boolean fields without an initializer start as False, and Integer fields start as 0.
    ''' </summary>
    Dim VerarbeitungAbgebrochen As Boolean
    Dim ObjHvMonStatus As DateTime
    Dim s As Integer
    Dim GedruckteZSgesamt As Integer
    ''' <summary>
    ''' VB array declarations give upper bounds, not lengths. (25, 1) therefore makes 26 rows by 2
    ''' columns, with indexes 0–25 and 0–1, which is 52 Decimal values that all start at 0.
    ''' </summary>
    Public VorschrMWST(25, 1) As Decimal
    Public VorschrMWST1(25, 1) As Decimal
    ''' <summary>
    ''' The two maximum counters are public and start at 0, so they can be read or reset from
    ''' outside the form.
    ''' </summary>
    Public MaxUstSatz As Integer = 0
    Public MaxUstSatz1 As Integer = 0
    ''' <summary>
    ''' This array is declared without bounds and stays Nothing until something assigns it.
    ''' </summary>
    Dim MwstSaetze() As MwstSatzTyp
    ''' <summary>
    ''' The upper bound 6 gives seven Decimal entries, indexes 0 through 6.
    ''' </summary>
    Public MWSTsatz(6) As Decimal
    ''' <summary>
    ''' VoGeteilt and HasSubBn are explicitly initialised to False. Code that sets them should reset
    ''' them before any new run that relies on that starting value.
    ''' </summary>
    Dim VoGeteilt As Boolean = False
    Public Art As ZahlscheinArt
    Dim PoNettoSummeBn2 As Decimal
    Dim PoBruttoSummeBn2 As Decimal
    Dim PoUstSummeBn2 As Decimal
    Dim QuSetPerDatum As Date
    Dim SubBnData As DataTable
    Dim SubBnCon As New hvwDBConNET
    Dim HasSubBn As Boolean = False
    Dim QuartalZData As DataTable
    Dim textVerkleinern As Boolean
    Dim BeVorschreibNettoFix As Decimal
    Dim BeVorschreibBruttoFix As Decimal
    Dim objTexteMieter As AuswTextArt
    Dim objTexteEigent As AuswTextArt
    Dim qrCodeMitDrucken As Boolean

    ''' <summary>
    ''' InitializeComponent has to run first, because every control field above is Nothing until it
    ''' has been called.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose still runs even if disposing the
        ' component container throws.
        Try
            ' Managed components are released only when disposing is True, which is the explicit
            ' Dispose path and not finalization. The container can be Nothing if no component was
            ' ever added to it, which is why the Nothing check comes first.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
