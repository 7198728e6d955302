' Holds the state and controls shared by every method of the frmMonÜb form. The fields are
' form-level, so all methods of the partial class read and write the same DataTables, running
' sums, journal numbers, account settings and error flags instead of passing them as arguments.
' Field initializers run once per form instance, so values carry over from one run to the next on
' the same form unless they are reassigned. The constructor builds the designer controls, and
' Dispose releases the designer container before the base form.
#Region "Imports"
Imports combit.ListLabel24 'ListLabel
Imports quariRa
Imports quariRa.quariRa
Imports quariRa.AllgFunk
Imports hvwAllgError.AllgError
Imports quariRa.Konstanten
Imports hvwDbAccessor
Imports hvwDbAccessor.DatabaseObjects
Imports prileVex
Imports AuswahlObjBeBn
Imports InputFeld
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMonÜb
    Inherits hvwStandardForm

#Region "Formular-Deklarationen"
    ' Versionsbezeichnung
    Const vers = "#1#2#3#4#5#" 'Versionsnummer

    ''' <summary>
    ''' Public constants are fixed at compile time and can be read from outside as frmMonÜb.VstKZUVA
    ''' and frmMonÜb.VstObjTypus without a form instance.
    ''' </summary>
    Public Const VstKZUVA As Integer = 60       'Kennziffer Umlage VerwAufwand
    Public Const VstObjTypus As Integer = 1      'Objekt

#Region "Monatsübernahme Deklarationen"
    ''' <summary>
    ''' Public, so other code holding a reference to the form can set it; it starts False for each
    ''' new instance.
    ''' </summary>
    Public BnVstk100Proz As Boolean = False
    ''' <summary>
    ''' Created along with the form, so it exists before InitializeComponent runs and the same
    ''' instance is reused by every run on this form.
    ''' </summary>
    Dim clsNachVCheck As New NachVCheck  'Nachverarbeit-Check

    Dim dbMandant As DbAccessor
    Dim dbAllg As DbAccessor

    ''' <summary>
    ''' All seven names share the As DataTable clause, so each one is a DataTable that is Nothing
    ''' until assigned.
    ''' </summary>
    Dim MaData, BbData, SubBnBbData, BuData, SubBnBuData, OpData, HbData As DataTable
    ''' <summary>
    ''' Created empty at construction, so items can be added without a Nothing check; being a List,
    ''' it accepts duplicate entries.
    ''' </summary>
    Dim lstHeKeineSteuerArt As New List(Of String)  'Liste der Vorsteueraufteilung, die KEINE Steuerart hat (u.a. absolute Werte und Anteile (--> Pauschalwerte vom Abrechnungssatz) 
    Dim voDatenForSAP As DataTable
    Dim SAPDatum As DateTime

    Dim vonMonUebKommend As Boolean
    Dim ObjDaten As DataTable
    Dim ÜbergabeTabelleProtokoll, ÜbergabeTabelleVOgeteilt, ÜbergabeTabelleVOgeteiltSubBn, ÜbergabeTabelle As DataTable
    Dim ObjSummenData, ObjSummenDataSubBn As DataTable

    ''' <summary>
    ''' The print form is created once with this form, and that same instance serves every journal
    ''' printout.
    ''' </summary>
    Dim BuJournalDruck As New frmBuJournalDruck

    ''' <summary>
    ''' Integers start at 0 and Booleans at False; setting BuchJournalPlazierungNr to 0 explicitly
    ''' gives the same value as the default.
    ''' </summary>
    Dim ErsteBuchJournalNr As Integer
    Dim ErsteNrEntnommen As Boolean
    Dim BuchJournalNr As Integer
    Dim BuchJournalPlazierungNr As Integer = 0
    Dim ObjRowCounter As Integer
    Dim ImObjektEinzelbuchungen As Boolean
    Dim chkErloeseeinzel As Boolean


    ''' <summary>
    ''' These Decimal running totals start at 0 for each form instance; the _Leerst fields hold
    ''' separate totals alongside the regular ones.
    ''' </summary>
    Dim SummeNtto, SummeMwst, SummeBtto, SummeNtto_Leerst, SummeMwst_Leerst, SummeBtto_Leerst As Decimal

    Dim ObjNttoSumme, ObjMwstSumme, ObjMwstSumme_Leerst, ObjNttoSumme_Leerst As Decimal
    Dim PostenMwstBetrag, PostenNettoBetrag As Decimal
    Dim PostenBuchungstext As String

    Dim BkHonorarBetr As Decimal = 0
    Dim HeHonorarBetr As Decimal = 0
    Dim BuchungsArtText As String
    Dim TestKeuschObjSumme As Decimal
    Dim DruckBuNetto As Decimal

    Dim HBDienstwSachbezMwst As Decimal
    Dim HBDienstwSachbezBtto As Decimal

    Dim HbSachbMw_KontoTypus As String
    Dim HbSachbMw_KontoUstProz As String
    Dim HbSachbMw_KontoUstKtoNr As String
    Dim HbSachbMw_KontoUstKtoNr_KontoTypus As String
    Dim HbSachbBtto_KontoTypus As String
    Dim HbSachbBtto_KontoUstProz As String
    Dim HbSachbBtto_KontoUstKtoNr As String

    'Konten für Buchung der Hausbank-Honorare
    Dim BkHonKanzl_KontoUstKtoNr As String
    Dim BkHonKanzl_KontoUstKtoNr_KontoTypus As String
    Dim BkHonKanzl_KontoUstKtoNr_VoranmPos As Integer
    Dim BkHonKanzl_KontoUstProz As String
    Dim BkHonKanzl_KontoTypus As String

    ''' <summary>
    ''' All four account groups have the same five attributes: four String fields, which are Nothing
    ''' until assigned, and an Integer VoranmPos, which starts at 0.
    ''' </summary>
    Dim BkHonAufw_KontoUstKtoNr As String
    Dim BkHonAufw_KontoUstKtoNr_KontoTypus As String
    Dim BkHonAufw_KontoUstKtoNr_VoranmPos As Integer
    Dim BkHonAufw_KontoUstProz As String
    Dim BkHonAufw_KontoTypus As String

    'Konten für Buchung des Hausbank-Honorars
    Dim HeHonKanzl_KontoUstKtoNr As String
    Dim HeHonKanzl_KontoUstKtoNr_KontoTypus As String
    Dim HeHonKanzl_KontoUstKtoNr_VoranmPos As Integer
    Dim HeHonKanzl_KontoUstProz As String
    Dim HeHonKanzl_KontoTypus As String

    Dim HeHonAufw_KontoUstKtoNr As String
    Dim HeHonAufw_KontoUstKtoNr_KontoTypus As String
    Dim HeHonAufw_KontoUstKtoNr_VoranmPos As Integer
    Dim HeHonAufw_KontoUstProz As String
    Dim HeHonAufw_KontoTypus As String

    Dim BruttoVorschr As Decimal
    ''' <summary>
    ''' These five flags are declared together and all start False; on the same instance they keep
    ''' their last value between runs unless reassigned.
    ''' </summary>
    Dim KontoUnaktiv, KontenDatenFehlerEingetreten, EchtverbuchungsFehlerEingetreten, VerarbAbgebrochen, GesamtFehlerEingetreten As Boolean
    Dim OO_FileEnde As Boolean
    Dim SchlüsselPos, KontenArtText As String
    Dim SchlüsselSumme As Decimal
    Dim MonatswechselOkMeldung As Boolean 'Monatswechseln-Abfrage

    ''' <summary>
    ''' Declared without a size, so the array stays Nothing until an array is assigned.
    ''' </summary>
    Dim MwstSaetze As MwstSatzTyp() 'Feld mit den Mwst-Artencodes je Leistungsart
    ''' <summary>
    ''' In VB the number is the upper index, so this holds seven Decimal values, MWSTsatz(0) through
    ''' MWSTsatz(6), each starting at 0.
    ''' </summary>
    Dim MWSTsatz(6) As Decimal
    Dim AuswMonStatus As DateTime
    Dim startZeit As String
    Dim abbruchWegenDoppelverbuchung As Boolean
    Dim fremdwae As Boolean = False
    Dim swcode As String = ""

    Dim Pr_ObjNr, Pr_BeNr, Pr_BnNr As String  '.Beg--.End und Count,für Programm-Ablauf verwaltet

    Dim BeRowCount As Integer = 0
    Dim Leerstehung As Boolean
    Dim BnMwstProz As Decimal
    Dim Pr_MwstProz As String
    ''' <summary>
    ''' The AltMax fields start at 0 by default and the VerMax fields are set to 0 explicitly, so
    ''' all five begin equal.
    ''' </summary>
    Dim AltMaxBnObj, AltMaxBnBe, AltMaxBnBn As Integer
    Dim VerMaxBnObj As Integer = 0
    Dim VerMaxBnBe As Integer = 0
    Dim AnzahlObjBe As Integer = 0
    Dim PoFremdBttoBetrag As Decimal = 0

    Dim KontrollBeBrutto As Decimal    'Brutto-vorschreib--Kontrollbetrag

    Dim ErstesRestguthabenLogDatum As DateTime

    Dim BnSammelKonto, BnSammelkontoSub, Buchungstext As String
    Dim BuchungsBetrag As Decimal
    Dim curPoNr As Integer
    Dim EmpfKontoMwstKontoNr As String
    Dim EmpfKonto_KontoTypus, EmpfKontoMwstKonto_KontoTypus As String

    Dim VorschrKontrollSumme As Decimal
    Dim VorsichtsText80 As String
    Dim gelesenePostenNr As Integer
    Dim PostenKonto, PostenKonto_Leerst, KontoBenennung As String
    Dim MwstProz_num As Integer
    Dim StringFeld_MwstProz As String
    Dim ObjSammelSumme, ObjBttoSumme, ObjBttoSumme_Leerst As Decimal

    Dim BnSammelkonto_ObjNr, SubBnSammelkonto_AdrNr As Integer
    Dim KatASatz As Decimal
    Dim PeriodenBeginnMonat, PeriodenEndeMonat As Integer

#End Region
#End Region

#Region "Designer-Deklarationen"
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets methods of this class attach to the controls' events with Handles clauses.
    ''' </summary>
    Friend WithEvents inpAuswahlMonStat As InputField
    Friend WithEvents Label2 As Label
    Friend WithEvents inpBelegNr As InputField
    Friend WithEvents inpVerbuchDatum As InputField
    Friend WithEvents Label3 As Label
    Friend WithEvents chkMonÜbProtokollJN As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents lblJournalNr As Label
    Friend WithEvents lblAnzBu As Label
    Friend WithEvents cmdStarten As Button
    Friend WithEvents lblProgress As Label
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents Label7 As Label
    Friend WithEvents lblAktuellMonStat As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents lblÜberleitMonstat As Label
    Friend WithEvents grpAusgabe As GroupBox
    Friend WithEvents optDruckUndPDF As RadioButton
    Friend WithEvents optNurPDF As RadioButton
    Friend WithEvents optNurDrucken As RadioButton
    Friend WithEvents Designer As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents progBar0 As ProgressBar
    Friend WithEvents Label10 As Label
    Friend WithEvents BindingNavigator1 As BindingNavigator
    Friend WithEvents BindingNavigatorAddNewItem As ToolStripButton
    Friend WithEvents BindingNavigatorCountItem As ToolStripLabel
    Friend WithEvents BindingNavigatorDeleteItem As ToolStripButton
    Friend WithEvents BindingNavigatorMoveFirstItem As ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As ToolStripSeparator
    Friend WithEvents chkHonorare As CheckBox
    Friend WithEvents cmdDesignerProtokoll As Button
#End Region

    ''' <summary>
    ''' InitializeComponent creates and lays out the controls declared above; field initializers
    ''' such as clsNachVCheck and BuJournalDruck have already run by the time it starts.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if disposing the container throws.
        Try
            ' The container is released only when disposing is True, which means an explicit
            ' Dispose call rather than finalization, and only if components was created.
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
