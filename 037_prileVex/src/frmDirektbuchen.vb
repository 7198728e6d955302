' Declares the fields of the partial form class frmDirektbuchen: designer-created controls and
' grid columns, public constants, two database accessors, a set of DataTables, selection dialogs,
' and a large block of flags, counters, amounts and account numbers. Because these are class-level
' fields, every method of the class reads and writes the same values, so one handler's results are
' visible to the next. Implementing IMessageFilter obliges the class to provide PreFilterMessage,
' which lets the form inspect window messages before they are dispatched. A WinForms timer with an
' idle timestamp and tick counter is held alongside.
Imports hvwAllgError
Imports quariRa
Imports hvwDbAccessor
Imports hvwDbAccessor.DbAccess
Imports hvwAdressStamm
Imports hvwAuswahlhilfen


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDirektbuchen
    Inherits quariRa.hvwStandardForm
    Implements IMessageFilter

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach to these controls through Handles clauses, and Friend makes
    ''' them reachable from any code in the same assembly, not only this form.
    ''' </summary>
    Friend WithEvents lblVermieterBuchung As System.Windows.Forms.Label
    Friend WithEvents lblVermieter As System.Windows.Forms.Label
    Friend WithEvents lblVermieterText As System.Windows.Forms.Label
    Friend WithEvents imgBuBearbeitung As System.Windows.Forms.ImageList
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents colBuArt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colZähler As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBuDatum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colObjNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colKontoNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBrutto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUstBetrag As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNettoBetrag As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBuchungsText As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGegKonto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLieferVon As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLieferBis As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMenge As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEinheit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBuArtTemp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents optBetragAuto As System.Windows.Forms.CheckBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblErgebnisseDelRows As System.Windows.Forms.Label
    Friend WithEvents lblErgebnisseAutoGen As System.Windows.Forms.Label
    Friend WithEvents cmbAnzZuLöschenderProKreis As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAnzEinzelBUs As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAnzBuchungskreise As System.Windows.Forms.ComboBox
    Friend WithEvents lblHeader3 As System.Windows.Forms.Label
    Friend WithEvents lblHeader2 As System.Windows.Forms.Label
    Friend WithEvents lblHeader1 As System.Windows.Forms.Label
    Friend WithEvents chkSilentModeAutoGen As System.Windows.Forms.CheckBox
    Friend WithEvents grpBnAusgleichsBu As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' InputFeld.InputField comes from a library that is not part of the framework, so its
    ''' behaviour must be taken from that library rather than from the standard TextBox.
    ''' </summary>
    Friend WithEvents inpVermieterBnBnNr As InputFeld.InputField
    Friend WithEvents inpVermieterBnBeNr As InputFeld.InputField
    Friend WithEvents lblVermBnName As System.Windows.Forms.Label
    Friend WithEvents lblVermBnObjBezeichnung As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents inpVermieterBnObjNr As InputFeld.InputField

    ''' <summary>
    ''' Each number from 1 to 11 sits between two # characters, so a search for "#1#" matches only
    ''' the entry 1 and not 10 or 11.
    ''' </summary>
    Const vers As String = "#1#2#3#4#5#6#7#8#9#10#11#"

    ''' <summary>
    ''' Public constants are inlined into any assembly that references them, so changing a value
    ''' requires rebuilding those callers too.
    ''' </summary>
    Public Const VstKZUVA As Integer = 60

    Public Const VstObjTypus As Integer = 1


    ''' <summary>
    ''' Both accessors are plain Dim fields without New, so each is Nothing until assigned and must
    ''' be set before first use.
    ''' </summary>
    Dim dbMandant As hvwDbAccessor.DbAccessor
    Dim dbTmpSpace As hvwDbAccessor.DbAccessor

    ''' <summary>
    ''' Every DataTable field here starts as Nothing; code that reads a table before it is filled
    ''' will raise a NullReferenceException.
    ''' </summary>
    Dim ObjData As DataTable

    Dim HeData As DataTable
    Dim AdData As DataTable
    Dim BnData As DataTable
    Dim KkData As DataTable
    Dim BhData As DataTable
    Dim BbSaldData As DataTable
    Dim BbData As DataTable
    Dim HbData As DataTable
    Dim KbData As DataTable
    Dim DbData As DataTable
    Dim BuData As DataTable
    Dim SubBuData As DataTable
    Dim UeData As DataTable
    Dim JbData As DataTable
    Dim SubBbData As DataTable
    Dim MaData As DataTable

    Dim Adresse As hvwAdressObjekt

    ''' <summary>
    ''' The selection forms are declared but not created here, so each stays Nothing until an
    ''' instance is made.
    ''' </summary>
    Dim frmKontoAuswahl As hvwAuswahlhilfen.frmKonten
    Dim frmDebKredAuswahl As hvwAuswahlhilfen.frmDebKred

    'Variable zum Halten der Zuordnungen Grid-Zeilen-Indizes vs. Images im BuArt 
    Dim GridIconIndizes As List(Of Integer)

    ''' <summary>
    ''' Boolean fields start as False, so every flag in this block is off until some method sets it.
    ''' </summary>
    Dim RwVerarb As Boolean
    Dim KtnSaldenAnzeigen As Boolean
    Dim BuUstbuEinzelAuszugeben As Boolean
    Dim Überweis As Boolean
    Dim BuchungsTextAuto As Boolean
    Dim ObjNrAuto As Boolean
    Dim BetragsAuto As Boolean
    Dim WarnungMahn As Boolean
    ''' <summary>
    ''' Integer fields start at 0, and the same holds for the journal numbers and counters below.
    ''' </summary>
    Dim abMahnstufe As Integer

    '
    ' Error Variable
    '
    Dim FehlerEingetreten As Boolean
    Dim ErrorName As String

    Dim JournalNrBereitsEntnommen As Boolean

    Dim JournalPlazierungNr As Integer
    Dim BuchJournalNr As Integer
    Dim SB_JournalPlazierungNr As Integer

    Dim BuchungsArt As String


    ' Zähler innerhalb einer Sammelbuchung / eines BuKreises
    Dim BuZählerInnerhalbBuKreis As Integer

    ' Neue Buchungsnummer für die nächste Buchung
    Dim BuZähler As Integer

    Dim BuZählerMsgbox As Integer

    Dim NeueBuNr As Integer
    Dim NeueBuNrCheck As Integer

    ' Flag zum Markieren des Abschlusses des aktuellen Buchungskreises
    Dim BuKreisGeschlossen As Boolean

    ''' <summary>
    ''' Decimal keeps sums of values such as 0.10 + 0.20 exact at 0.30, which Double would not, so
    ''' the running totals in this class do not drift.
    ''' </summary>
    Dim SummeBisherGebuchte_ohneLetzte As Decimal

    Dim Kred_Deakt As Boolean
    Dim Deb_Deakt As Boolean

    ' Kontonummerbezogen
    Dim SaveInpKontoNr As String

    ''' <summary>
    ''' All Decimal amounts and percentages here start at 0 until assigned.
    ''' </summary>
    Dim SkontoBetragBrutto As Decimal
    Dim SkontoProz As Decimal
    Dim SkontoVorstBetrag As Decimal
    Dim ReVorstBetrag As Decimal
    Dim SkontoVorstErsatzKontoNr As Integer
    Dim ErsatzKontoTypus As Integer

    'Infotext, der im OptBox als Info ausgegeben wird
    Dim ChkText As String

    'Abfragewerte
    Dim AbfrageKrKontoNr As String
    ''' <summary>
    ''' String fields start as Nothing, not as an empty string, so comparisons and Length calls must
    ''' allow for that.
    ''' </summary>
    Dim AbfrageBeNr As String
    Dim AbfrageBnNr As String
    Dim AbfrageKontoNr As String
    Dim AbfrageHeKontoNr As String
    Dim AbfrageSH As String
    Dim AbfrageObjNr As String
    Dim AbfrageObjNr2 As String

    Dim SSBuNrNichtErhöhen As Boolean

    Dim AbstimmSumme As Decimal
    Dim BewegungBetrag As Decimal

    Dim BuchungsBetrag As Decimal


    '------------------------------------------------------------------
    Dim GegBuchungsBetrag As Decimal
    Dim GegBuchungsSH As String
    ''' <summary>
    ''' This value is held as an Integer while GegBuchungsSH is a String, so the two must be kept in
    ''' step by whatever code sets them.
    ''' </summary>
    Dim GegBuchungsSHVorzeichen As Integer
    '------------------------------------------------------------------

    Dim BuchungskreisAbschluss As Boolean

    '
    ' Mögliche Platznummern
    '
    ' Diese PlatzNrs tragen pro Buchungskreis einen Index,
    ' der reservierte Plätze angibt
    ' 
    Dim PlatzNrUST10 As String
    Dim PlatzNrUST20 As String
    Dim ZahlGegKontoNr As String
    Dim LetztgespeicherteUeNr As String

    Dim AenderungsVorgang As Boolean

    ''' <summary>
    ''' These numbers are Long while the journal numbers above are Integer; assigning one to the
    ''' other narrows and can overflow under Option Strict Off.
    ''' </summary>
    Dim BUKreisNr As Long
    Dim BUKreisNrSort As Long

    ''' <summary>
    ''' The String and Integer fields of this pair hold the same kind of value in different types,
    ''' so comparing them needs an explicit conversion.
    ''' </summary>
    Dim JBuJournalPlazierungNrSammelMerk As String
    Dim JBuJournalPlazierungNrSammel As Integer

    Dim ErmitteltesGegKonto As String

    Dim inSkontoErtragsbuchung As Boolean
    Dim KreditSammelKoNr As String
    Dim SkontoErtragErsatzKontoNr As String

    ''' <summary>
    ''' These two fields hold separate copies of an amount and a percentage, which lets code compare
    ''' the current values against them later.
    ''' </summary>
    Dim GotFocusUstBetrag As Decimal
    Dim GotFocusUstProz As Decimal

    ' Wurde in der Sachkontobuchungstabelle ein Buchungsjahr in einer Buchung nicht gefunden?
    Dim JahrNichtGefunden As Boolean


    '  Kontozusatzdaten Kontonummer rep. für Mehrfachkontierung
    Dim GegKoZusatzdatenJN As Integer
    ''' <summary>
    ''' The Integer kinds beside the JN fields default to 0, which the comment above
    ''' UstBuchungKontoTypus lists as one of its meaningful values, so an unset field can look like
    ''' a valid type.
    ''' </summary>
    Dim GegKontoKontoTypus As Integer

    '  Kontozusatzdaten Kontonummer
    Dim KoZusatzdatenJN As Integer
    Dim KontoKontoTypus As Integer

    Dim UstDiffBetrag As Decimal
    Dim SelectSaldo As Decimal


    Dim SaldoBlankAusweisen As Boolean

    Dim BuBetragHinweisStatus As Boolean


    ' Ust-Variable für spezielle Buchungen
    Dim BuchUstObjNr As Integer
    Dim BuchUstProz As Decimal
    Dim BuchUstBetrag As Decimal
    Dim UstBuchungUstKontoNr As String
    ' Kontotyp
    ' -1: 12xxxx
    '  0: 32xxxx
    '  1: 6xxx+V
    Dim UstBuchungKontoTypus As Integer

    Dim KontoNr6stellig As String

    ''' <summary>
    ''' The flag is shared state, so any code that sets it must also reset it on every exit path,
    ''' including errors.
    ''' </summary>
    Dim inCmdBuchungsSpeichVerarb As Boolean

    Dim BuSummeInnerhalbBuKreis As Decimal


    ' Vorgeschlagener Buchungsbetrag
    Dim VorschlBetrag As Decimal

    ' Bei GegenBu automat.UST-Buchung: Saldo gegenüber verbuchtem USt-Betrag
    Dim AbstGegBu As Decimal

    Dim GegUstBuchungUstKontoNr As String
    Dim GegUstBuchungKontoTypus As Integer

    ' Ust-Variable für spezielle Buchungen der Gegenbuchung!
    Dim GegBuchUstProz As Decimal
    Dim GegBuchUstBetrag As Decimal

    ' boolean, ob HE bekannt ist
    Dim HeExistent As Boolean

    ' nachfolgende Variable wird nur als boolean-Variable verwendet
    ' sie dient dazu, die Meldung innerhalb des Subs "Zahlen" auszugeben,
    ' oder aber diese nicht auszugeben, wenn von aussen (cmdGegenBuchung_click()
    ' und cmd_BuchungSpeichern_click()) dieser Aufruf stattfindet
    Dim MeldungNichtAusgeben As Boolean

    ' Subvermieterbuchung mitbuchen, J oder N

    Dim AusgleichsBnObjNr As Integer
    ''' <summary>
    ''' The three Ausgleichs numbers start at 0 and are not tied to the input fields above; they
    ''' change only when code assigns them.
    ''' </summary>
    Dim AusgleichsBnBeNr As Integer
    Dim AusgleichsBnBnNr As Integer

    ' wurde nach der anders lautenden BN-Info die Meldung angezeigt, ob Bu als Vermieter oder BN gebucht werden soll?
    Dim BNAlsVermieter As quariRa.quariRa.BestandnehmerVermieter

    ' Liste dere Objektnummern, für die ein Verwalter vorhanden ist
    Dim OoData As DataTable


    ''' <summary>
    ''' This table is separate from the BnData and ObjData tables and must be filled on its own.
    ''' </summary>
    Dim BeBnNummern As DataTable

    ''' <summary>
    ''' A DataRow field keeps a reference to its row, so the row stays reachable after removal until
    ''' the field is cleared.
    ''' </summary>
    Dim zuletztEntfernteJBuDataRow As DataRow


    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread, so a handler can touch controls
    ''' directly; the field is not WithEvents, so its handler has to be attached with AddHandler.
    ''' </summary>
    Private _timer As System.Windows.Forms.Timer
    ''' <summary>
    ''' A DateTime field starts at DateTime.MinValue, so an elapsed-time calculation made before it
    ''' is set yields a very large span.
    ''' </summary>
    Private _wentIdle As DateTime
    Private _idleTicks As Integer

End Class
