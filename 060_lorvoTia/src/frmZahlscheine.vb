Imports quariRa
Imports hvwDbAccessor
Imports hvwZwInfo

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmZahlscheine
    Inherits quariRa.hvwStandardForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents inpDatumBis As InputFeld.InputField
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents inpDateiName As InputFeld.InputField
    Friend WithEvents cmdDeiAuswahl As System.Windows.Forms.Button
    Friend WithEvents FileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblDatumHöchstes As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblDatumNiedrigstes As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents gbFormat As System.Windows.Forms.GroupBox
    Friend WithEvents rdPva As System.Windows.Forms.RadioButton
    Friend WithEvents rdCmt54 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdResetCsv As System.Windows.Forms.Button
    Friend WithEvents TESTchkBuDatumWieBnBbDatum As System.Windows.Forms.CheckBox
    Friend WithEvents rdCremul As System.Windows.Forms.RadioButton

    ''' <summary>  unveränderlicher Teil der Konstanten */c  und der Systempfade für die Verarbeitung </summary>
    Const int_vers = "#1#"

#Region " globale Variable"
    Private dbMandant As DbAccessor

    Private BuData As DataTable     'Tabelle zum Parsen der Buchungssätze
    Private BbData As DataTable     'Tabelle zum Parsen der Bebuchbarkeits- / Beziehungssätze
    Private WrkData As DataTable    'suchtyp 1 = buamm --> BuDaten schon gefunden mit Referenz auf Kontoauszugsse
    Private MaData As DataTable     'AUxilliary data

    Private FehlerImErstenTeil As Boolean = False
    Private DatumGefundenBenutzerConfirmed As Boolean = False

    Private BnSammelkonto As String = "999998"            'gilt für SEPA-Belege : Buchung gegen Sammelposten; zusätzliche Buchungssätze im ERG erst durch Buchen
    Private BnSammelKontoTypus As Integer
    Private BnSammelKontoObjNr As Integer

    Private ZahleingBankkonto As String = "999998" 'entspricht der Beleg-Nr der einzelnen Sammelbuchungssätze
    Private ZahleingKontoTypus As Integer
    Private ZahleingKontoObjNr As Integer

    ''' <summary>
    ''' Decimal keeps money sums exact, so a match against the BB record is not affected by binary
    ''' rounding.
    ''' </summary>
    Private BnObjektSumme As Decimal                          'für Verifikation mit BB-Satz
    Private ObjBbAnzahl As Integer                    'für Verifikation mit BB-Satz

    Private BuchJournalNr As Integer = 0   'Zahleing Allgemein
    Private BuchjournalPlazierungNr As Integer = 0
    Private JournalNrEntnommen As Boolean = False
    Private VerarbBuchjahr As Integer              'für Verarbeitung (nicht verbuchen)
    Private ÜbergabeTabelleUnverarbeitete As DataTable
    Private ÜbergabeTabelle As DataTable
    ''' <summary>
    ''' Field initializers run before the constructor body, so every instance of this form creates
    ''' its own journal-print form before InitializeComponent.
    ''' </summary>
    Private hvwBuJournalDruck As New prileVex.frmBuJournalDruck
    Private _interestNumber As Integer = 0    'Zahleingang interne Nummer für Zuordnung zufällig gleicher Belegnummern im gleichen Buchungsjahr

    ''' <summary> Dateiname des Zahllings-Files (Useranmeldename komplett) </summary>
    Private AnfAenameZafile As String

    'für verzögertes PVA-Verbuchen
    Private BetragsSummeVerbuchbare As Decimal
    ''' <summary>
    ''' This is declared without New and stays Nothing until a list is assigned.
    ''' </summary>
    Private VerarbeitetePvaCsvZeilen As List(Of Integer)
#End Region

    ''' <summary>
    ''' InitializeComponent creates every control and assigns the WithEvents fields, which wires
    ''' their Handles clauses. No control may be used before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees MyBase.Dispose runs even if disposing the component container
        ' throws, so the base form still releases its window handle.
        Try
            ' When disposing is False the call comes from the finalizer, where other managed
            ' objects must not be touched. components stays Nothing if the designer added nothing
            ' to the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
