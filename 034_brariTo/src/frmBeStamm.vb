Imports System.ComponentModel
Imports JetOleDb
Imports System.Threading
Imports combit.ListLabel24

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmBeStamm
    Inherits quariRa.hvwStandardForm
    Implements IMessageFilter

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Controls are held WithEvents, so methods with Handles clauses attach to whichever instance
    ''' the field holds. Assigning a new control moves those handlers to it, and setting the field
    ''' to Nothing detaches them.
    ''' </summary>
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents SelObjNr As InputFeld.InputField
    Friend WithEvents SelBeNr As InputFeld.InputField
    Friend WithEvents SelBnNr As InputFeld.InputField
    Friend WithEvents Label4 As Label
    Friend WithEvents lblBnName As Label
    Friend WithEvents lblBnAdresse As Label
    Friend WithEvents lblBnBezugsDatum As Label
    Friend WithEvents lblBnAuszugsDatum As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents TabControl As TabControl
    Friend WithEvents tabBeStamm As TabPage
    Friend WithEvents tabBeVorschr As TabPage
    Friend WithEvents tabBeSchl As TabPage
    Friend WithEvents tabBnStamm As TabPage
    Friend WithEvents tabVersAdr As TabPage
    Friend WithEvents tabBankverb As TabPage
    Friend WithEvents BeFreiVerw1 As TabPage
    Friend WithEvents BeFreiVerw2 As TabPage
    Friend WithEvents cmbBeTypus As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents cmbBeArt As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents grpBeAdresse As GroupBox
    Friend WithEvents inpBeStock As InputFeld.InputField
    Friend WithEvents Label14 As Label
    Friend WithEvents inpBeStiege As InputFeld.InputField
    Friend WithEvents Label13 As Label
    Friend WithEvents inpBeBlock As InputFeld.InputField
    Friend WithEvents Label12 As Label
    Friend WithEvents inpBeStrasse As InputFeld.InputField
    Friend WithEvents Label11 As Label
    Friend WithEvents inpBeOrt As InputFeld.InputField
    Friend WithEvents Label18 As Label
    Friend WithEvents inpBeNationalitätSymb As InputFeld.InputField
    Friend WithEvents Label17 As Label
    Friend WithEvents inpBePlz As InputFeld.InputField
    Friend WithEvents Label16 As Label
    Friend WithEvents inpBeTuerNr As InputFeld.InputField
    Friend WithEvents Label15 As Label
    Friend WithEvents grpWertsich As GroupBox
    Friend WithEvents Label22 As Label
    Friend WithEvents inpBeLtztIndex As InputFeld.InputField
    Friend WithEvents Label21 As Label
    Friend WithEvents inpBeWsPrfMon As InputFeld.InputField
    Friend WithEvents cmbIndexArt As ComboBox
    Friend WithEvents Label20 As Label
    Friend WithEvents cmbMrgTypus As ComboBox
    Friend WithEvents Label19 As Label
    Friend WithEvents inpBeLtztIndexDatum As InputFeld.InputField
    Friend WithEvents cmbBundesland As ComboBox
    Friend WithEvents cmbEhbJN As ComboBox
    Friend WithEvents Label26 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents inpBeTlProz As InputFeld.InputField
    Friend WithEvents inpBeFreiesFeld As InputFeld.InputField
    Friend WithEvents Label28 As Label
    Friend WithEvents inpBeTelefonNr As InputFeld.InputField
    Friend WithEvents Label27 As Label
    Friend WithEvents inpBeFreiVerw10 As InputFeld.InputField
    Friend WithEvents inpBeFreiVerw9 As InputFeld.InputField
    Friend WithEvents inpBeFreiVerw8 As InputFeld.InputField
    Friend WithEvents inpBeFreiVerw7 As InputFeld.InputField
    Friend WithEvents inpBeFreiVerw6 As InputFeld.InputField

    Friend WithEvents cmdLoeschenSchlAusstattung As Button
    Friend WithEvents cmdNeuSchlAusstattung As Button
    Friend WithEvents listSchluesselAusg As ListBox
    Friend WithEvents Label92 As Label
    Friend WithEvents listSchluessel As ListBox
    Friend WithEvents Label93 As Label
    Friend WithEvents lblSchlAusgegben As Label
    Friend WithEvents Label94 As Label
    Friend WithEvents lblSchlGes As Label
    Friend WithEvents Label95 As Label
    Friend WithEvents grpAbstellplätze As GroupBox
    Friend WithEvents chkGarage As CheckBox
    Friend WithEvents chkAbstellplDach As CheckBox
    Friend WithEvents chkAbstellpl As CheckBox
    Friend WithEvents inpanzAuto As InputFeld.InputField
    Friend WithEvents Label96 As Label
    Friend WithEvents grpHeizung As GroupBox
    Friend WithEvents chkSolar As CheckBox
    Friend WithEvents chkStrom As CheckBox
    Friend WithEvents chkfesteBrenn As CheckBox
    Friend WithEvents chkGas As CheckBox
    Friend WithEvents chkOel As CheckBox
    Friend WithEvents chkEtage As CheckBox
    Friend WithEvents chkZentral As CheckBox
    Friend WithEvents grpSonstiges As GroupBox
    Friend WithEvents optNeubau As RadioButton
    Friend WithEvents optAltbau As RadioButton
    Friend WithEvents chkWanne As CheckBox
    Friend WithEvents chkDusche As CheckBox
    Friend WithEvents chkMoebl As CheckBox
    Friend WithEvents chkTeilmoebl As CheckBox
    Friend WithEvents chkGarten As CheckBox
    Friend WithEvents chkBalkon As CheckBox
    Friend WithEvents grpBoden As GroupBox
    Friend WithEvents chkFliesen As CheckBox
    Friend WithEvents chkKunststoff As CheckBox
    Friend WithEvents chkLaminat As CheckBox
    Friend WithEvents chkHolz As CheckBox
    Friend WithEvents chkParkett As CheckBox
    Friend WithEvents grpAllgemein As GroupBox
    Friend WithEvents chkKeller As CheckBox
    Friend WithEvents inpanzAbstellplatz As InputFeld.InputField
    Friend WithEvents Label97 As Label
    Friend WithEvents inpanzWC As InputFeld.InputField
    Friend WithEvents Label98 As Label
    Friend WithEvents inpanzKueche As InputFeld.InputField
    Friend WithEvents Label99 As Label
    Friend WithEvents inpanzKabinette As InputFeld.InputField
    Friend WithEvents Label100 As Label
    Friend WithEvents inpanzBad As InputFeld.InputField
    Friend WithEvents Label101 As Label
    Friend WithEvents inpanzZimmer As InputFeld.InputField
    Friend WithEvents Label102 As Label
    Friend WithEvents FolderBrowserDialog As FolderBrowserDialog
    Friend WithEvents ListViewLargeImageList As ImageList
    Friend WithEvents ListViewSmallImageList As ImageList
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents tsAusstattungNeu As ToolStripMenuItem
    Friend WithEvents tsAusstattungLöschen As ToolStripMenuItem
    Friend WithEvents inpgueltigAb As InputFeld.InputField
    Friend WithEvents Label103 As Label
    Friend WithEvents tsAusstattungDrucken As ToolStripMenuItem
    Friend WithEvents inpFreieVerwendung As TextBox
    Friend WithEvents Label104 As Label
    Friend WithEvents chkBnMahnstufeNullStellen As CheckBox
    Friend WithEvents Label106 As Label
    Friend WithEvents inpEzSignatur As InputFeld.InputField
    Friend WithEvents Label105 As Label
    Friend WithEvents inpEzNummer As InputFeld.InputField




    ''' <summary>
    ''' Each value from 1 to 9 sits between two '#' marks, so a lookup of "#" &amp; n &amp; "#"
    ''' matches exactly one whole entry. For example, "#3#" is found, while "#10#" and "#0#" are
    ''' not. A lookup without both marks is not exact: "#1" alone also matches the start of the
    ''' string.
    ''' </summary>
    Private Const int_vers As String = "#1#2#3#4#5#6#7#8#9#"


    ''' <summary>
    ''' A DataView follows later changes to its table. Find and FindRows only work once Sort names
    ''' the search columns. Find returns -1 when no row matches, and the index it returns is a
    ''' position in the view's sort order, not in the table.
    ''' </summary>
    Private BeSuche As DataView 'Zur Suche eines Datensatzes 

    Private BnSuche As DataView 'Zur Suche eines Datensatzes 

    ''' <summary>
    ''' A DataTable is not safe for concurrent writes, so only one thread may change it at a time.
    ''' Rows shown in bound controls should be changed on the UI thread.
    ''' </summary>
    Private BeData As DataTable ' Zur Speicherung der Datensätze (Quelle für die GUI)

    Private BnData As DataTable ' Zur Speicherung der Datensätze (Quelle für die GUI)

    Private BnCheckData As DataTable ' Zur Überprüfung, ob Bestandsnehmer im Datensatz  freigesetzt ist (d.h. dass es nach dem Einzugsdatum noch eine Buchung mit gleicher Beschreibung = 940 Freisetzung gibt) 

    Private BnPeriodeData As DataTable ' Zur Speicherung der Datensätze der BN History (Quelle für die GUI)

    Private VersData As DataTable 'Speicherung der Versandadressen zum angezeigten Bewohner


    Private BnBankverbData As DataTable 'Speicherung der Bankverbindung zum angezeigten Bewohner


    Private OoData As DataTable 'Zur Speicherung der Bankverbindung zun angezeigten Bewohner

    Private ObjSchlData As DataTable ' Zur Speicherung der Schlüssel zum angezeigten Objekt
    Private ObjSchlSuche As DataView 'Zur Suche eines Datensatzes in ObjSchlData

    Private BeSchlData As DataTable 'Zur Vergabe und Speicherung der Schlüssel an den Bewohner

    Private SchlData As DataTable 'Zur kurzzeitigen Speicherung der Schlüssel Pro Zeile eine Vergabe
    Private SchlSuche As DataView 'Zur Suche eines Datensatzes in ObjSchlData

    Private VoData As DataTable 'Zur Speicherung der an den BN vorzuschreibenden Posten
    Private VoSuche As DataView

    Private ObjPoData As DataTable 'Speicherung der Posten zum angezeigten Objekt
    Private ObjPoSuche As DataView 'Zur Suche eines Datensatzes in ObjSchlData

    Private ObjPoSchlData As DataTable 'Speicherung der Posten-Schlüsselzuordnung zum angezeigten Objekt
    Private ObjPoSchlSuche As DataView 'Zur Suche eines Datensatzes in ObjSchlData

    Private PoData As DataTable 'Zur Vergabe und Speicherung der Posten (Zeilenweise)
    Private PoSuche As DataView 'Zur Suche eines Datensatzes in ObjSchlData


    Private VOKlick As Boolean 'wird gesetzt, wenn im Grid der Vorschreibungen geklickt wird

    Private HilfsData As DataTable 'Zur kurzzeitigen Speicherung von Daten (zB. Postenschlüssel)

    Private BeGesSchlData As DataTable ' Zur summierten Speicherung der aktuell ausgegebenen Schlüssel an den Bewohner

    ''' <summary>
    ''' Positions returned by Find here follow this view's own Sort, so they cannot be used as row
    ''' numbers in BaData.
    ''' </summary>
    Private BaSuche As DataView
    Private BICSuche As DataView 'Zur Suche eines Datensatzes 
    Private BaData As DataTable 'Zur Speicherung der BLZ-Daten 
    Private BICData As DataTable 'Zur Speicherung der BIC-Daten 

    Private WsData As DataTable 'Zur Speicherung der N Wertsicherungen pro Vorschreibposten

    Private BeFreiVerwData As DataTable 'Zur Speicherung der Bestandsdaten

    Private IxData As DataTable 'Zur Suche nach Indizes

    Private VoMwstData As DataTable           'zu einem Posten mehrere Mwst Schlüssel geben kann 
    'wenn ja ==> InVoMwstDbl =true

    Private Banken As BankDaten() 'Wird für die Anzeige der Bankleitzahl und BIC gebraucht um bei identischen ersten 3 stellen zu prüfen ob sich die werte geändert haben
    ''' <summary>
    ''' A form shown with Show is disposed when it is closed, and showing that same instance again
    ''' throws ObjectDisposedException. A shared instance like this one must therefore be hidden
    ''' instead of closed, or be created anew before its next use.
    ''' </summary>
    Private frmAuswahlHilfeBankltz As hvwAuswahlhilfen.frmBankleitzahlen 'Wird gebraucht um eine globale Auswahlhilfe Bankleitzahl zu haben andere Formen können ebenfalls permanent auf diese Instanz zugreifen


    Private MaData As DataTable 'Wird für die Suche in Makler-Tabelle benötigt, um Versandadresse zu bestimmen

    ''' <summary>
    ''' This is a zero-based row index into BeData. Its start value 0 names the first row even when
    ''' BeData has no rows, so BeData.Rows(DataPositionBe) throws IndexOutOfRangeException on an
    ''' empty table. After the table is reloaded or rows are removed, a kept index may point at
    ''' another record or past the end.
    ''' </summary>
    Private DataPositionBe As Integer 'Markiert den Index in der Tabelle BeData der aktuellen Zeile
    ''' <summary>
    ''' The same index rules as DataPositionBe apply, here measured against BnData.
    ''' </summary>
    Private DataPositionBn As Integer 'Markiert den Index in der Tabelle BnData der aktuellen Zeile
    ''' <summary>
    ''' The same index rules as DataPositionBe apply, here measured against the BN period table.
    ''' </summary>
    Private DataPositionBnPeriode As Integer 'Markiert den Index in der Tabelle BnPeriodenData der aktuellen Zeile
    Private BnMwstProzentVorher As String
    ''' <summary>
    ''' Integer fields start at 0 until the first record is shown. A first record with number 0
    ''' therefore compares as unchanged against them.
    ''' </summary>
    Private AltObjNr As Integer 'Hält Objnr des gerade angezeigten Datensatzes - für Key Up Event der Formularfelder

    Private AltBeNr As Integer 'Hält BeNr des gerade angezeigten Datensatzes - für Key Up Event der Formularfelder

    Private AltBnNr As Integer 'Hält BnNr des gerade angezeigten Datensatzes - für Key Up Event der Formularfelder

    ''' <summary>
    ''' This starts at Date.MinValue until the first record is shown, so any real date compares as
    ''' changed on that first comparison.
    ''' </summary>
    Private AltBezugsDatum As Date 'Hält BezDatum des gerade angezeigten Datensatzes - für Key Up Event der Formularfelder

    Private AltAuszugsDatum As Date  'Hält AuszDatum des gerade angezeigten Datensatzes - für Key Up Event der Formularfelder

    'Wird eingesetzt, um das Vorausfüllen von Voreintragungen beim Befüllen von BNStamm-Feldern "abzuschalten"
    ''' <summary>
    ''' The grid reuses one editing control per column type, so a combo box held here may be the
    ''' same control that a later edit of another cell uses.
    ''' </summary>
    Private cmb As ComboBox ' Wird eingesetzt um Beidie CellEndedit Ereignisse zu unterdrücken wenn es zwischendurch zum Verlassen der ComboBox kommt
    ''' <summary>
    ''' The same reset rule as InWechsel applies: clear it on every exit path.
    ''' </summary>
    Private InWertsichGridSelect As Boolean
    Private VerglMonStatus As Date 'Wird gesetzt um zu sehen ob eine Veränderung des Monatsstatuses vorliegt um die Objektschlüssel automatisch wieder zu ändern (Ausgegeben / Summe)

    Private ObjSchlSummenData As DataTable 'Wird dafür gebraucht um die Summe pro Schlüssel
    'zwischenzuspeichern die pro Schlüsel an die Bewohner ausgegeben sind

    Private ObjPostenSummenData As DataTable 'Wird dafür gebraucht um die Summe pro Posten
    'zwischenzuspeichern die zum laufenden Datum pro Posten an ausgegebenen Schlüsseln zugeordnet ind

    ''' <summary>
    ''' The array stays Nothing until it is assigned, and any index or Length access before then
    ''' throws NullReferenceException.
    ''' </summary>
    Private PostenDaten() As Posten

    Private SchluesselDaten() As Schluessel

    ' Die folgenden drei Variablen werden zwischengespeichert um festzustellen wann die Daten des Grids wegen Änderung geschrieben werden müssen
    Private AltIndexDatum As Date
    ''' <summary>
    ''' Decimal keeps exact decimal digits, so a value such as 104.7 compares equal to the same
    ''' value read back, where a Double could differ in its last binary digit.
    ''' </summary>
    Private AltIndexBetrag As Decimal
    Private AltTolProz As Decimal
    ''' <summary>
    ''' This starts at 0 until it is first set, so the first comparison sees a change for any
    ''' nonzero month.
    ''' </summary>
    Private AltPrfMon As Integer

    Private CellPosition As Integer 'Wird gebraucht um Focus und Selected Property einer Zelle zu bestimmen
    Private yScrollPos As Integer 'Wird gebraucht um die Scroll Position des Grids abzufragen


    ''' <summary>
    ''' The same reset rule as InWechsel applies.
    ''' </summary>
    Private grdInEditMode As Boolean
    Private BnMwstNachfolger As Integer 'Wird gebraucht um bei Frilfeld-Bn-Mwst den Nachfolgeschlüssel zum gemerkten Schlüssel abzufragen
    Private dtCloneOverlap99 As DataTable 'Für Duplikatserkennung bei Freien Posten und bei Erzeugung der Terminliste im Parametrierungsteil
    Private dtCloneOverlap98 As DataTable 'Wird gebraucht für Duplikatserkennung beim Stornieren
    Private ReProduceData As DataTable
    Private VerarbFehlerText As String  ' Wird gebraucht um den Text für die Aktion auszuwählen

    Private Adresse As hvwAdressStamm.hvwAdressObjekt  'Wird als Output für die NeuAnlage-BN Geschichte gebraucht 
    Private BnVersAdrNr As Integer

    ' Wird für das Aufsetzen einer Neuanlage eines BNs verwendet (zB mit gleichzeitiger Teilung) 
    ' Wesentliche Änderung am DB wird erst nach Bestätigung durch User vorgenommen

    ''' <summary>
    ''' A Date field cannot hold Nothing: assigning Nothing stores Date.MinValue, so "no date" and
    ''' the minimum date cannot be told apart here. A DBNull taken from a DataRow cannot be
    ''' converted to Date, and CDate on it throws InvalidCastException, so IsDBNull has to be
    ''' checked before assigning.
    ''' </summary>
    Private curBefristDatum As Date
    Private curKautionDatum As Date

    Private gridSchlData As DataTable


    Private localBeFreiVerwData As DataTable 'Wird als Kopie von BeFreiVerwData eingesetzt um eine Mehrfachvergabe zu erkennen

    ''' <summary>
    ''' The same Tick rules as Timer1 apply. If this timer is not added to the components container,
    ''' disposing the form does not stop it, and ticks go on until Stop or Dispose is called.
    ''' </summary>
    Private _timer As System.Windows.Forms.Timer
    ''' <summary>
    ''' This starts at Date.MinValue until it is set. An elapsed time measured against it before
    ''' then is huge, not zero.
    ''' </summary>
    Private _wentIdle As Date
    Private _idleTicks As Integer
    ''' <summary>
    ''' The same disposal rule as frmAuswahlHilfeBankltz applies to these form instances once they
    ''' are closed.
    ''' </summary>
    Private BeAuswahl As hvwAuswahlhilfen.frmBeBn
    Private hvwBildKonto As hvwBildkonten.frmBnBildkonto_NEU
    ''' <summary>
    ''' The same Date rules as curBefristDatum apply: there is no empty state, and the field holds
    ''' Date.MinValue while unset.
    ''' </summary>
    Private bnEinzug As Date
    Private bnAuszug As Date
    ''' <summary>
    ''' Decimal compares by exact value, so 12.5 and 12.50 are equal while 12.5 and 12.499 differ. A
    ''' changed cell is only seen as changed when the exact value differs, not after rounding to
    ''' cents.
    ''' </summary>
    Private AltSchlCellValue As Decimal
    Private AltVoCellBetragValue As Decimal
    ''' <summary>
    ''' With the VB = operator, Nothing and an empty string compare equal, so an unset previous
    ''' currency and an empty cell both read as "no change". Only Is Nothing or String.Equals tells
    ''' the two apart.
    ''' </summary>
    Private AltVoCellWährungValue As String
    ''' <summary>
    ''' The same Date rules as curBefristDatum apply.
    ''' </summary>
    Private InPeriodenAuswDatum As Date


    Private bnRatenzahlung As BnRatenzahlung
    Private bnRatenzDaten As DataTable

    Private bnRückstand As Decimal

    Private Const RatenzPostenNr As Integer = 989 'Nummer des Postens in der Datenbank, der für die Berechnung der Ratenzahlung verwendet wird

    ''' <summary>
    ''' Decimal amounts add up without binary rounding: 0.1 + 0.2 gives exactly 0.3, so sums of
    ''' charges match the cent values entered.
    ''' </summary>
    Private curMieteNeu As Decimal
    Private curUstBetrMieteNeu As Decimal
    Private curAbschlag30 As Decimal
    Private curJahresAbschl50 As Decimal
    Private curEinreihung As Decimal

    Private AusData As DataTable 'Zur Speicherung der Ausstattungsdaten laut Bestand

    Private ÜbergabeTabelle As DataTable ' Zur Übergabe der Ausstattungseigenschaften an den Druckbereich und den Bereich der Schnappschüsse
    Private PDFÜbergabeTabelle As DataTable ' Zur Übergabe der Ausstattungseigenschaften an den Druckbereich des Verleihausweises in der Form von PDF-Dateien
    Private dataPositionAusstattung As Integer
End Class
