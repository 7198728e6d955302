<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmBkAbr
    Inherits quariRa.hvwStandardForm

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents lblInstand As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label

#Region "Memberdeklarationen"

    Private Const Test As String = "#1#2#3#4#5#6#7#8#"

    Public EigentümerAbr As Boolean = False
    Public ObjektAbr As Boolean = False
    ''' <summary>
    ''' Shared, so every open instance of this form reads and writes one common value, and it keeps
    ''' its value after the form is closed.
    ''' </summary>
    Public Shared NegativInstInVO As Boolean

    Private NachverrPoInAkonto As Boolean
    Private SvMitdrucken As Boolean
    Private NullSaldenDrucken As Boolean
    Private duplexDruck As Boolean = False

    ''' <summary>
    ''' Each data table has its own connection object. These are created as field initializers, so
    ''' they exist before InitializeComponent runs and stay with the form for its whole life.
    ''' </summary>
    Dim WrkCon As New hvwDBCon.hvwDBConNET

    Dim WrkBriefData As DataTable
    Dim WrkBriefCon As New hvwDBCon.hvwDBConNET

    Dim AbrCon As New hvwDBCon.hvwDBConNET

    Dim OSLData As DataTable
    Dim OSLCon As New hvwDBCon.hvwDBConNET

    Dim BSLCon As New hvwDBCon.hvwDBConNET
    Dim BlkCon As New hvwDBCon.hvwDBConNET

    Dim VoCon As New hvwDBCon.hvwDBConNET

    Dim PoData As DataTable
    Dim PoCon As New hvwDBCon.hvwDBConNET

    Dim BuCon As New hvwDBCon.hvwDBConNET

    Dim KkData As DataTable
    Dim KkCon As New hvwDBCon.hvwDBConNET

    Dim InstSlCon As New hvwDBCon.hvwDBConNET

    Dim BnCon As New hvwDBCon.hvwDBConNET

    Dim KkConAllg As New hvwDBCon.hvwDBConNET

    Dim ObjCon As New hvwDBCon.hvwDBConNET

    Dim TextData As DataTable
    Dim TextCon As New hvwDBCon.hvwDBConNET

    Dim AeCon As New hvwDBCon.hvwDBConNET

    Dim FehlerausgabenSchlüssel As Hashtable
    Dim FehlerausgabenBkPos As Hashtable

    Dim BerechneteUstVonCounter As Integer = 1

    Dim ZeileUstProz As String
    Dim AdrNr As Integer = -1   'Adress-Nummer

    '###### Tabellen für Bk-Verarbeitung und Druck ***********************
    'Tabelle mit den Informationen, die in den Druckdokumentationsteil übergeben werden sollen
    'Tabellen mit den Daten, die in die eigentliche Selectliste übernommen werden  
    'Tabelle mit den letzten Einzeldruck-Informationen für Eigentümerdocumentation
    'Tabellen mit den einzeldrucktypischen Daten
    'Tabellen, die zur Zwischenspeicherung der Vorschreibungsinformationen dienen
    'Sortierichtung
    Dim UstSuchView As DataView

    'Hashtables zur Speicherung der summierten Ergebnisse
    Dim BeMwstProz As Hashtable
    'Variablen für die unterstützen Mwst-Sätze
    ''' <summary>
    ''' A bound of 6 gives seven elements, indexed 0 through 6.
    ''' </summary>
    Dim MWSTsatz(6) As Decimal
    Private ktoInstBlock As New List(Of String)

    Private GlobObjInstBemess As Decimal
    Private GlobBeInstAnteil As Decimal
    Private GlobVorigerEinzelSchlüssel As Decimal

    'Variablen für Mwst-Beträge der Instandhaltung

    Private bKeinMailVersand As Boolean = False
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string methods and comparisons can run
    ''' before a value is set.
    ''' </summary>
    Private PDFDateiName As String = ""

    'Zwischentabelle zur Ermittlung der MwstProz (nur für die Objektsversion relevant)

    Private AktuelleBkAntAnReserven As Integer
    ''' <summary>
    ''' Starts at 0, so the first block position read is compared against 0.
    ''' </summary>
    Private VorigeBkBlockPos As Integer = 0
    ''' <summary>
    ''' Nothing until a first row has been stored. Read it only after checking for Nothing.
    ''' </summary>
    Private VorigeRow As DataRow

    'Dictionary, das die Briefkopfvorschriften speichert

    Private bnMwstGesamtVoSumme As Decimal = 0D

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string methods and comparisons can run
    ''' before a value is set.
    ''' </summary>
    Private voÜbernahmeMMJJJJ As String = ""

    Private BlockPosÄnderung As Boolean = False

#End Region

    ''' <summary>
    ''' The WithEvents control fields are Nothing until InitializeComponent has run. No code that
    ''' uses a control may run before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is still disposed even if disposing one of the
        ' components throws.
        Try
            ' disposing is False when the runtime's finalizer makes the call, and managed
            ' components must not be touched then. components stays Nothing when the designer
            ' created nothing that needs disposing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
