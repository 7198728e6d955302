' Declares the instance state of the frmSubBnStamm form, which inherits from
' quariRa.hvwStandardForm. The state includes DataTable fields, each paired with its own
' hvwDBConNET field, along with DataViews, lists, dictionaries and arrays of small structures. It
' also holds Boolean control flags and remembered earlier values, plus the Friend WithEvents
' controls on the form's tab pages. All members are fields or nested structures, so each starts at
' its type default until assigned: Nothing, False, zero or Date.MinValue. Reference fields such as
' tables, connections, lists, arrays and helper forms throw NullReferenceException if a member is
' used while they are still Nothing.
Imports hvwDBCon
Imports InputFeld
Imports hvwAdressStamm
Imports AuswahlObjBeBn
Imports quariRa
Imports System.ComponentModel
Imports combit.ListLabel24
Imports ComboBoxDisabledItems

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmSubBnStamm
    Inherits quariRa.hvwStandardForm

#Region "Öffentliche (modulweite) Deklarationen"

#Region "Datenfelder"
    ''' <summary>
    ''' Each DataTable below is declared right next to an hvwDBConNET field of matching prefix,
    ''' giving one connection object per data area instead of a single shared one.
    ''' </summary>
    Private SubBnData As DataTable 'Hauptdatenfeld; kann gefiltert werden; LocalFilter Property
    Private SubBnCon As hvwDBConNET

    ''' <summary>
    ''' A filter set on SubBnData does not affect lookups here, as long as the two fields refer to
    ''' different DataTable instances.
    ''' </summary>
    Private SubBnCheckData As DataTable 'Nur zum Suchen eines passenden Eintrags verwenden!!!!!!
    Private SubBnCheckCon As hvwDBConNET

    Private SubBnPeriodeData As DataTable
    Private SubBnPeriodeCon As hvwDBConNET

    Private BnData As DataTable
    Private BnCon As hvwDBConNET

    Private SubBnVoData As DataTable
    Private SubBnVoCon As hvwDBConNET

    Private BnVoData As DataTable
    Private BnVoCon As hvwDBConNET

    Private Bedata As DataTable
    Private BeCon As hvwDBConNET

    Private OoData As DataTable
    Private OoCon As hvwDBConNET

    Private ObjPoData As DataTable
    Private ObjPoCon As hvwDBConNET

    Private ObjSchlData As DataTable
    Private ObjSchlCon As hvwDBConNET

    Private BaData As DataTable
    Private BaCon As hvwDBConNET

    Private EzData As DataTable
    Private EzCon As hvwDBConNET

    Private VersData As DataTable
    Private VersCon As hvwDBConNET

    Private SchlData As DataTable
    Private SchlCon As hvwDBConNET

    Private HilfsData As DataTable
    Private HilfsCon As hvwDBConNET

    Private PoData As DataTable
    Private PoCon As hvwDBConNET

    Private PoBnData As DataTable
    Private PoBnCon As hvwDBConNET

    Private WsData As DataTable
    Private WsCon As hvwDBConNET

    Private IxData As DataTable
    Private IxCon As hvwDBConNET

    Private BICData As DataTable
    Private BICCon As hvwDBConNET

    Private ObjSchlSummenData As DataTable
    Private ObjSchlSummenCon As hvwDBConNET

    Private ObjPostenSummenData As DataTable
    Private ObjPostenSummenCon As hvwDBConNET

    ''' <summary>
    ''' All five lists are Nothing until created with New, so calling Add before that throws.
    ''' lstPostenNr holds Integer values; the other four hold strings.
    ''' </summary>
    Private lstSchlSummen As List(Of String)
    Private lstPostenSummen As List(Of String)
    Private lstPostenNr As List(Of Integer)
    Private lstPostenDaten As List(Of String)
    Private lstObjektSchluessel As List(Of String)

#Region "Variablen für Nummernkreis"
    ''' <summary>
    ''' Unlike the tables above, this DataTable has no hvwDBConNET partner field.
    ''' </summary>
    Private gridWsTable As DataTable
#End Region

#End Region

#Region "Form Variables"

    ''' <summary>
    ''' Declared Public, so code outside this class can read and set it, unlike the private state
    ''' around it.
    ''' </summary>
    Public addNew As Boolean ' für Neuanlage (AddNew)

    ''' <summary>
    ''' These helper-form references stay Nothing until a form instance is assigned. Each field can
    ''' hold at most one instance of its form type at a time.
    ''' </summary>
    Private frmAuswahlHilfeBn As hvwAuswahlhilfen.frmBeBn
    Private frmAuswahlHilfeBankltz As hvwAuswahlhilfen.frmBankleitzahlen
    Private frmAuswahlHilfeBIC As hvwAuswahlhilfen.frmBIC
    Private frmIndexAuswahl As hvwAuswahlhilfen.frmIndex

#Region "Data Views"
    ''' <summary>
    ''' A DataView sorts and filters the rows of an existing DataTable without copying them.
    ''' Changing its RowFilter or Sort leaves the underlying table's rows and order untouched.
    ''' </summary>
    Private SubBnSuche As DataView
    Private VoSuche As DataView

    Private ObjPoSuche As DataView
    Private ObjPoSchlSuche As DataView
    Private SchlSuche As DataView
    Private PoSuche As DataView
    Private BaSuche As DataView
    Private BICSuche As DataView
#End Region

#End Region

#Region "Class Variables"

    ''' <summary>
    ''' Declared without WithEvents, so no Handles clause can bind to this ComboBox; events on it
    ''' can only be wired with AddHandler.
    ''' </summary>
    Private cmb As ComboBox
    Private disItems As List(Of String)
    Private booldisItems As List(Of Boolean)
    ''' <summary>
    ''' Holds an hvwAdressObjekt from the imported hvwAdressStamm namespace and is Nothing until
    ''' assigned.
    ''' </summary>
    Private Adresse As hvwAdressObjekt

    ''' <summary>
    ''' BankDaten is a value type, so assigning it copies all four fields. Blz is a String and keeps
    ''' leading zeros, while KtoNr is an Integer: writing 00123 into KtoNr stores 123. KtoNr also
    ''' cannot exceed 2,147,483,647.
    ''' </summary>
    Structure BankDaten
        Dim Blz As String
        Dim Bezeichnung As String
        Dim BeNr As Integer
        Dim KtoNr As Integer
    End Structure

    ''' <summary>
    ''' This array is Nothing until sized with ReDim or assigned. Because its elements are
    ''' structures, Banken(i).Blz = x changes the stored element directly.
    ''' </summary>
    Private Banken() As BankDaten

    'Ergänzung
    'Monatsstatus Begriffe
    Private mnuPeriodenWahl As ToolStripMenuItem
    ''' <summary>
    ''' Neither this item nor mnuPeriodenWahl is declared WithEvents, so their Click events must be
    ''' attached with AddHandler rather than Handles.
    ''' </summary>
    Private mnuPeriodenWahlEnde As ToolStripMenuItem

    ''' <summary>
    ''' The same applies to this pair: no WithEvents, so any handler must be attached at run time
    ''' with AddHandler.
    ''' </summary>
    Private mnuLetMeChangeTheOldOne As ToolStripMenuItem
    Private mnuLetMeChangeTheOldOneEnde As ToolStripMenuItem

#End Region

#Region "Structures for ArrayLists"

    ''' <summary>
    ''' Posten is a structure, so dictPostenDaten(key) returns a copy of the stored value. To change
    ''' a field, read the value, modify it, and assign the whole structure back under the same key.
    ''' Reading a key that is absent throws KeyNotFoundException.
    ''' </summary>
    Private dictPostenDaten As Dictionary(Of Integer, Posten)
    ''' <summary>
    ''' Unlike the dictionary, an element of this array can be modified in place, for example
    ''' PostenDaten(2).PoBezeich = "x". Indexes outside 0 to UBound throw IndexOutOfRangeException.
    ''' </summary>
    Private PostenDaten() As Posten 'Datenstruktur in Array für die wichtigsten Posten-Felder
    Structure Posten 'Datenstruktur für die wichtigsten Posten-Felder
        Dim PoNr As String
        Dim PoBezeich As String
        Dim VoPo As String
        Dim PoSchl As Integer
    End Structure

    ''' <summary>
    ''' Same copy semantics as dictPostenDaten: Schluessel values come out of the dictionary as
    ''' copies, so a changed field must be written back as a whole structure.
    ''' </summary>
    Private dictSchluesselDaten As Dictionary(Of Integer, Schluessel)
    Private SchluesselDaten() As Schluessel 'Datenstruktur in Array für die wichtigsten Schlüssel-Felder
    ''' <summary>
    ''' PoSchl is an Integer here and in Posten, so the two structures' PoSchl values can be
    ''' compared directly without conversion.
    ''' </summary>
    Structure Schluessel 'Datenstruktur für die wichtigsten Schlüssel-Felder
        Dim SchlNr As Integer
        Dim PoSchl As Integer
        Dim SchlBez As String
    End Structure
    'Ende Ergänzung

#End Region

#Region "Weitere variablen"
    ''' <summary>
    ''' Add with a key that already exists throws ArgumentException, whereas lstOfBetragen(key) =
    ''' value overwrites the existing amount. A missing key starts at no entry, not at 0D.
    ''' </summary>
    Private lstOfBetragen As Dictionary(Of Integer, Decimal)

    ''' <summary>
    ''' These remembered values are Strings, while AlteObjNr, AlteBeNr and AlteSubBnNr further down
    ''' are Integers. Comparing a value from one group with one from the other requires a
    ''' conversion.
    ''' </summary>
    Private AltSubBnNr As String
    Private AltBeNr As String
    Private AltObjNr As String
    Private AltVoCellWährungValue As String

    Private bVersandAdr As Boolean


#Region "Variablen zu Steuerung des Datanbankladens"

    ''' <summary>
    ''' None of these Boolean flags has an initializer, so each starts as False when the form
    ''' instance is created.
    ''' </summary>
    Private isOpen As Boolean 'Datenladeprozedur wird aufgerufen (DatenLaden); setzt, wenn beendet, grdFullRefresh
    Private VoKlick As Boolean 'Ruft (wenn True) SubBnVoDaten in DatenLaden auf
    Private SternKz As Boolean ' Wird beim LeereEingabeFlächeZeigen auf True gesetzt und beim Laden einer SubBn auf False; Info, dass Maske briefwechselfest in Sreenupdate gesetzt wurde
    Private InWertsichGridSelect As Boolean ' In grdWertsicherung_SelectionChanged
    Private InWechsel As Boolean ' Beim Wechsel von BnData.Position von anderer Verwaltung (BeCon_PositionChanged)  wird das neue Data.Position DataGridview geleert
    Private ComBoNurEinmalSetzen As Boolean 'für cmbSubBnVorschrArt
    Private InPeriodenAuswahl As Boolean
    Private bInAktiv As Boolean ' wird gesetzt, wenn aktuelle SubBn deaktiviert wurde und nach Chagen nicht mehr angezeigt wird

    Private VoninpSubBn As Boolean ' wird gesetzt, wenn in inpSubBn Enter betätig wurde und VorschrData.Position nicht Nothing (keine Eingabe ist)
    Private editAlterSubBn As Boolean
    Private keinAktuellerMehr As Boolean ' wird in neue Soll gesetzt, wenn beim Setzen von VonBis kein Soll mehr ermittelt werden kann
    Private VoSatzImAktuellenMonat As Boolean
    Private goToAktuellen As Boolean 'wird zu Beginn der SubBn_DataPositioChanged gesetzt wenn keine Illeglen Inputs vorliegen
    Private InNeuAnlage As Boolean
    Private InVoTeilen As Boolean 'gesetzt, wenn in lstVo_SelectedIndexChanged die Maus bewegt oder gedrückt wurde
    Private bIstGeteilt As Boolean
    Private NoGridEdit As Boolean ' wird im Grid _Editingcontrolshowing gesetzt; sperrt Grid _cellvaluechanged ereignis umd 

#Region "Variablen zur Steuerung des Loggings"
    Private bNeuAnlage As Boolean

#End Region

    Private AlteObjNr As Integer
    Private AlteBeNr As Integer
    Private AlteSubBnNr As Integer

    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Private VoWerteUeberNehmenVon As Integer   'wird in (MenuStrip1_ItemClicked für die Funktion Werte_Teilen zu Beginn gesetzt auf objektpositions; in SubBnData und SubBnPeriodeData position changed und wct wieder neu gesetzt



    ''' <summary>
    ''' Declared Long. Assigning it to an Integer property needs a narrowing conversion, which
    ''' throws OverflowException for values beyond Integer range, such as 3000000000.
    ''' </summary>
    Private SubBnDataPosition As Long
    Private SubBnDataPositionPeriode As Long


    ''' <summary>
    ''' Starts at 0D. Until the first assignment, comparing it with a new rate of 0 shows no
    ''' difference.
    ''' </summary>
    Private SubBnMwstProzentVorher As Decimal
    Private AltVoCellBetragValue As Decimal

    ''' <summary>
    ''' Both values start at 0 until assigned.
    ''' </summary>
    Private AltEinzugKz As Integer
    Private AltVoArtSymbolKz As Integer

    Private SubBnVersAdrNr As Integer

#Region "Variablendeklaration Teilen"
    ''' <summary>
    ''' Typed by TeilungsOption, which is declared inside frmUebernahmeVoGeteilt. Until assigned, it
    ''' holds that type's default value. BnTeilMwst starts at 0D.
    ''' </summary>
    Private BnTeilOption As frmUebernahmeVoGeteilt.TeilungsOption
    Private BnTeilMwst As Decimal
#Region "Variablendeklaration zum Vortragen und teilung der Vst-Werte"


#End Region

#Region "Steuervariablen Initialisierung und Position Changed"

#End Region

#Region "Variablen für die Neukalkulation der Vos"

    ''' <summary>
    ''' An unassigned Date field equals Date.MinValue, so it sorts before every real date in
    ''' comparisons.
    ''' </summary>
    Private VerglMonStatus As Date

#Region "AltVerordnung"
    ''' <summary>
    ''' Three pairs of Date fields (Alt, Vorheriger, Neu), each with the same Bezug/Auszug split.
    ''' All of them start at Date.MinValue until assigned.
    ''' </summary>
    Private AltBezugsDatum As Date
    Private AltAuszugsDatum As Date
#End Region

#Region "aktuelle Verordnung"
    Private VorherigerBezugsDatum As Date
    Private VorherigerAuszugsDatum As Date
#End Region

#Region "neue Verordnung"
    Private NeuBezugsDatum As Date
    Private NeuAuszugsDatum As Date

#End Region

#End Region
#Region "Variablen für dateIsValid"

    ''' <summary>
    ''' Starts at Date.MinValue until assigned.
    ''' </summary>
    Private dateIsValidOldValue As Date

#End Region

#Region "Variablen für die Indizierung"
    ''' <summary>
    ''' The previous index values start at Date.MinValue, 0D, 0D and 0 respectively.
    ''' </summary>
    Private AltIndexDatum As Date
    Private AltIndexBetrag As Decimal
    Private AltTolProz As Decimal
    Private AltPrfMon As Integer

    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Private indexVPI As Integer

#End Region

#End Region

#Region "Variablen zum Bewegen der Eingabe1end ausgefüllt und bei Bedarf Felder des inpfelds1end ber Felder im Grid"
    ''' <summary>
    ''' Two plain Integer positions starting at 0, plus a Boolean edit flag starting at False.
    ''' </summary>
    Private CellPosition As Integer
    Private yScrollPos As Integer
    Private grdInEditMode As Boolean
#End Region

#Region "Benutzerdefinierten Felder"
    ''' <summary>
    ''' Nothing until created with New.
    ''' </summary>
    Private lstBenutzerDef As List(Of String)
#End Region


    ''' <summary>
    ''' Both flags start as False.
    ''' </summary>
    Private keinBnUndSubBnImMonatstatus As Boolean
    Private vonSucheBnKommend As Boolean

    ''' <summary>
    ''' Starts as False.
    ''' </summary>
    Private grdWsDatumsFehler As Boolean

    'Für Perioden-Auswahl (InputFeld1_EnterKeyPressed)
    Private InPeriodenAuswDatum As Date

    'Für Rollende Vorschreibungen 20-02-2017
    Private bEditMode As Boolean

    'Für Mahnklassen 23-03-2017
    Private curBefristDatum As Date
    Private curKautionDatum As Date

#End Region

#End Region

#End Region

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The field has the same name as its type. Inside this class, the bare name TabControl
    ''' therefore refers to this field, so the type has to be written fully qualified, as it is
    ''' here.
    ''' </summary>
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents tabBeVorschr As System.Windows.Forms.TabPage
    ''' <summary>
    ''' A ProgressBar's Value must lie between Minimum and Maximum, which default to 0 and 100.
    ''' Assigning, for example, 101 under those defaults throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents progBarVoTeilen As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' InputField comes from the imported InputFeld namespace and is used for most entry fields on
    ''' the form.
    ''' </summary>
    Friend WithEvents inpBeRestguth As InputField
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents lblVoBrutto As System.Windows.Forms.Label
    Friend WithEvents lblVoMwst As System.Windows.Forms.Label
    Friend WithEvents lblVoNetto As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents lblVoVonBis As System.Windows.Forms.Label
    ''' <summary>
    ''' This grid's columns colPoPos through colPoMw are all DataGridViewTextBoxColumns, so every
    ''' cell is edited as free text.
    ''' </summary>
    Friend WithEvents grdVorschr As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Declared WithEvents, so ItemClicked and similar events can be handled through Handles
    ''' clauses in this class.
    ''' </summary>
    Friend WithEvents tsVorschreibung As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuVoTeilen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTeilungAufheben As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVonBis1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVonBis2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabSubBnStamm As System.Windows.Forms.TabPage
    Friend WithEvents chkSubaktpas As System.Windows.Forms.CheckBox
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents inpSubBnKuerzungsproz As InputField
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents inpSubPersNr As InputField
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents cmbSubBnVorsteuerkuerzung As System.Windows.Forms.ComboBox
    Friend WithEvents cmdAdrÄndern As System.Windows.Forms.Button
    Friend WithEvents lblAdressText As System.Windows.Forms.Label
    Friend WithEvents lblAdrNr As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents inpSubBnFVText As InputField
    Friend WithEvents inpSubBnFVBLZ As InputField
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents inpSubBnBuergeName As InputField
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents inpSubBnBefristungsDatum As InputField
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents inpSubBnKautionDatum As InputField
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents cmbSubBnKautionErlagKz As System.Windows.Forms.ComboBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents inpSubBnKautionBetrag As InputField
    Friend WithEvents inpSubBnEMail As InputField
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents inpSubBnUID As InputField
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents cmbSubBnMwstAusweis As System.Windows.Forms.ComboBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents cmbSubBnMwstProzent As System.Windows.Forms.ComboBox
    Friend WithEvents grpMahnung As System.Windows.Forms.GroupBox
    Friend WithEvents lblLetzterMahnSaldo As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents inpSubBnZahlungsziel As InputField
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents inpSubBnMahnanzahl As InputField
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents inpSubBnMahnstufe As InputField
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents inpSubBnStundDatum As InputField
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents inpSubBnStundbetr As InputField
    Friend WithEvents cmbSubBnMahngebKz As System.Windows.Forms.ComboBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents cmbSubBnMahnKz As System.Windows.Forms.ComboBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents cmbSubBnVersandAdressZS As System.Windows.Forms.ComboBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    ''' <summary>
    ''' This plain ComboBox exists alongside cmbSubBnVorschreibArtSymbol, which is a ComboBoxEx.
    ''' Nothing in these declarations links the two controls.
    ''' </summary>
    Friend WithEvents cmbSubBnVorschreibArtSymbolalt As System.Windows.Forms.ComboBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents inpSubBnKostenStelle As InputField
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents inpSubBnAuszugsdatum As InputField
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents inpSubBnBezugsdatum As InputField
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents cmbSubBnAnredeSymbol As System.Windows.Forms.ComboBox
    Friend WithEvents inpSubBnName2 As InputField
    Friend WithEvents inpSubBnName As InputField
    Friend WithEvents Label31 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each menu strip and menu item below is declared WithEvents, so its Click handlers can be
    ''' bound with Handles.
    ''' </summary>
    Friend WithEvents tsSubBnStamm As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuSubBnNeu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubBnBildkonto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFaDaten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSubBnVorschr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSAP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabVersAdr As System.Windows.Forms.TabPage
    Friend WithEvents cmdVersAdresseÄndern As System.Windows.Forms.Button
    Friend WithEvents lblVersAdresseText As System.Windows.Forms.Label
    Friend WithEvents lblVersAdrNr As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents cmbVersandAnrede As System.Windows.Forms.ComboBox
    Friend WithEvents inpVersandName2 As InputField
    Friend WithEvents inpVersandName As InputField
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents inpVersandOrt As InputField
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents inpVersandNationalitätSymb As InputField
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents inpVersandPlz As InputField
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents inpVersandTuerNr As InputField
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents inpVersandStock As InputField
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents inpVersandStiege As InputField
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents inpVersandBlock As InputField
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents inpVersandStrasse As InputField
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents tsVersandAdr As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuVersAdrAnlegen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVersAdrLöschen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabBankverb As System.Windows.Forms.TabPage
    Friend WithEvents lblBankName As System.Windows.Forms.Label
    Friend WithEvents cmbSubEzEinzugKz As System.Windows.Forms.ComboBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents inpSubEzIBAN As InputField
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents inpSubEzBankKontoNr As InputField
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents inpSubEzBIC As InputField
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents inpSubEzBankltz As InputField
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents inpSubEzName As InputField
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents inpSubEzBelegNr As InputField
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents mnuBankverbAnlegen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBankverbLöschen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblObjMonStat As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblBnAuszugsDatum As System.Windows.Forms.Label
    Friend WithEvents lblBnBezugsDatum As System.Windows.Forms.Label
    Friend WithEvents lblBnAdresse As System.Windows.Forms.Label
    Friend WithEvents lblBnName As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' SelObjNr, SelBeNr and SelSubBnNr are InputField controls, like the entry fields on the tabs.
    ''' </summary>
    Friend WithEvents SelSubBnNr As InputField
    Friend WithEvents SelBeNr As InputField
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SelObjNr As InputField
    Friend WithEvents tabWertsich As System.Windows.Forms.TabPage
    Friend WithEvents cmdWsSpaltengrößeAusgeben As System.Windows.Forms.Button
    ''' <summary>
    ''' This grid mixes text columns with three DataGridViewComboBoxColumns: colWsVariante,
    ''' colWsIndArt and colWsBlRichtw.
    ''' </summary>
    Friend WithEvents grdWertsicherung As System.Windows.Forms.DataGridView
    Friend WithEvents colWsPoPos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWsPoNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWsPoBez As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWsPoBetrag As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' In a DataGridViewComboBoxColumn, a cell value not found in the column's item list makes the
    ''' grid raise its DataError event when the cell is formatted or committed.
    ''' </summary>
    Friend WithEvents colWsVariante As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colWsIndArt As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colWsPrüfmon As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWsLtztInd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWsLtztIndMon As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWsTolProz As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWsBlRichtw As System.Windows.Forms.DataGridViewComboBoxColumn
    ''' <summary>
    ''' ComboBoxEx comes from the imported ComboBoxDisabledItems namespace, not from
    ''' System.Windows.Forms.
    ''' </summary>
    Friend WithEvents cmbSubBnVorschreibArtSymbol As ComboBoxDisabledItems.ComboBoxEx
    Friend WithEvents lblPeriodenAuswahl As System.Windows.Forms.Label
    Friend WithEvents mnuNeuKalk As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents inpSubBnUebergabeDatum As InputField
    ''' <summary>
    ''' Both address labels use the AdressLabel control type, written with its namespace because
    ''' that namespace is not imported.
    ''' </summary>
    Friend WithEvents lblAdressenObjekt As AdressLabel.AdressLabel
    Friend WithEvents lblVersAdressenObjekt As AdressLabel.AdressLabel
    ''' <summary>
    ''' The drop-down button owns the three calculation menu items declared after it. tsVoNeukalk
    ''' and tsVoNeuKalkAbbr are separate buttons.
    ''' </summary>
    Friend WithEvents tsVoNeuKalkDD As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents KalkulationOHNEEndeDatumToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KalkulationMITEndeDatumToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RollungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsVoNeukalk As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsVoNeuKalkAbbr As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' These eight text-box columns belong to grdVorschr, as opposed to the colWs columns of
    ''' grdWertsicherung.
    ''' </summary>
    Friend WithEvents colPoPos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPoNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPoBezeich As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPoVar As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPoObjSumme As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPoWährung As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPoBetrag As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPoMw As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
