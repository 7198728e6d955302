<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDirektbuchenRefactored
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Stays Nothing until some code assigns a container, so code that disposes it has to check for
    ''' Nothing first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents fields re-bind their Handles-clause event handlers whenever a new instance is
    ''' assigned. Replacing one of these controls at run time therefore attaches its handlers to the
    ''' new object and detaches them from the old one.
    ''' </summary>
    Friend WithEvents lblVermieterBuchung As System.Windows.Forms.Label
    Friend WithEvents lblVermieter As System.Windows.Forms.Label
    Friend WithEvents lblVermieterText As System.Windows.Forms.Label
    Friend WithEvents imgBuBearbeitung As System.Windows.Forms.ImageList
    Friend WithEvents Button1 As System.Windows.Forms.Button
    ''' <summary>
    ''' These column fields are Nothing until instances are assigned. Their order in a grid's
    ''' Columns collection follows the order in which the columns are added, not the order in which
    ''' they are declared here.
    ''' </summary>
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
    ''' <summary>
    ''' A CheckBox is read through Checked as a Boolean or through CheckState, which has a third
    ''' Indeterminate value when ThreeState is enabled.
    ''' </summary>
    Friend WithEvents optBetragAuto As System.Windows.Forms.CheckBox
    Friend WithEvents Label24 As System.Windows.Forms.Label

    ''' <summary>
    ''' A Const without As takes its type from the literal, so this one is Integer. Constants are
    ''' implicitly Shared and are read through the class name without an instance. The value is
    ''' copied into compiled callers, so other assemblies keep the old number until they are
    ''' rebuilt.
    ''' </summary>
    Public Const VstObjTypus = 1


    ''' <summary>
    ''' Until they are loaded, these tables are Nothing. Touching Rows or Columns on one of them
    ''' before then throws NullReferenceException.
    ''' </summary>
    Private MaData As DataTable
    Private ObjData As DataTable
    Private HeData As DataTable
    Private AdData As DataTable
    Private BnData As DataTable
    Private KkData As DataTable
    Private BbSaldData As DataTable
    Private BeBnNummern As DataTable
    Private JbData As DataTable
    Private UeData As DataTable
    Private BbData As DataTable
    Private HbData As DataTable
    Private KbData As DataTable
    Private DbData As DataTable
    Private BuData As DataTable
    Private SubBbData As DataTable
    Private BhData As DataTable
    ''' <summary>
    ''' Adresse starts as Nothing, like the tables above, until a reference is assigned.
    ''' </summary>
    Private Adresse As hvwAdressStamm.hvwAdressObjekt

    ''' <summary>
    ''' Holding the selection forms in fields lets one instance be reused. Showing a form again
    ''' after it has been disposed throws ObjectDisposedException, so a reused field needs a check
    ''' first.
    ''' </summary>
    Private frmKontoAuswahl As hvwAuswahlhilfen.frmKonten
    Private frmDebKredAuswahl As hvwAuswahlhilfen.frmDebKred

    ''' <summary>
    ''' A List field without an initializer is Nothing, so Add or Count throws until a list is
    ''' created.
    ''' </summary>
    Private GridIconIndizes As List(Of Integer)
    ''' <summary>
    ''' Boolean fields start as False and numeric fields start as 0, so every flag and counter in
    ''' this class begins cleared without an explicit reset.
    ''' </summary>
    Private RwVerarb As Boolean
    Private KtnSaldenAnzeigen As Boolean
    Private Überweis As Boolean
    Private BuchungsTextAuto As Boolean
    Private ObjNrAuto As Boolean
    Private WarnungMahn As Boolean
    Private abMahnstufe As Integer
    Private FehlerEingetreten As Boolean
    Private ErrorName As String
    Private JournalPlazierungNr As Integer
    Private SB_JournalPlazierungNr As Integer
    ''' <summary>
    ''' These counters are Integer. With VB's default overflow checking, adding 1 past 2,147,483,647
    ''' throws OverflowException instead of wrapping.
    ''' </summary>
    Private BuZählerInnerhalbBuKreis As Integer
    Private BuZähler As Integer
    Private BuZählerMsgbox As Integer
    Private NeueBuNr As Integer
    ''' <summary>
    ''' Amounts are Decimal so that sums of cent values add up exactly. For example, 0.1 + 0.2 gives
    ''' exactly 0.3 here, where Double would give 0.30000000000000004. Mixing these fields with
    ''' Double values brings that rounding back.
    ''' </summary>
    Private SummeBisherGebuchte_ohneLetzte As Decimal

    Private Kred_Deakt As Boolean
    Private Deb_Deakt As Boolean
    Private SaveInpKontoNr As String

    Private SkontoBetragBrutto As Decimal
    Private SkontoProz As Decimal
    Private SkontoVorstBetrag As Decimal
    Private ReVorstBetrag As Decimal
    ''' <summary>
    ''' This account number is an Integer, while SkontoErtragErsatzKontoNr and most other account
    ''' numbers here are String, so comparing them needs a conversion. For example, "0100" converted
    ''' to Integer becomes 100 and loses its leading zero.
    ''' </summary>
    Private SkontoVorstErsatzKontoNr As Integer
    Private ErsatzKontoTypus As Integer
    ''' <summary>
    ''' Unassigned String fields are Nothing, not an empty string. VB's = operator treats Nothing
    ''' and "" as equal, but calling a member such as Length or Trim on Nothing throws.
    ''' </summary>
    Private ChkText As String
    Private AbfrageKrKontoNr As String

    Private AbfrageBeNr As String
    Private AbfrageBnNr As String
    Private AbfrageKontoNr As String
    Private AbfrageHeKontoNr As String
    Private AbfrageSH As String
    Private AbfrageObjNr As String
    Private AbfrageObjNr2 As String
    Private AbstimmSumme As Decimal
    Private BuchungsBetrag As Decimal
    Private GegBuchungsBetrag As Decimal
    Private GegBuchungsSH As String
    ''' <summary>
    ''' Multiplying a Decimal amount by this Integer gives a Decimal result, so applying it does not
    ''' bring Double rounding back.
    ''' </summary>
    Private GegBuchungsSHVorzeichen As Integer
    Private BuchungskreisAbschluss As Boolean
    Private ZahlGegKontoNr As String
    Private LetztgespeicherteUeNr As String
    Private AenderungsVorgang As Boolean
    ''' <summary>
    ''' A Long holds values far beyond Integer's range. Assigning one of these fields to an Integer
    ''' throws OverflowException once the value exceeds 2,147,483,647.
    ''' </summary>
    Private BUKreisNr As Long
    Private BUKreisNrSort As Long
    Private JBuJournalPlazierungNrSammelMerk As String
    Private JBuJournalPlazierungNrSammel As Integer
    Private ErmitteltesGegKonto As String
    Private inSkontoErtragsbuchung As Boolean
    Private KreditSammelKoNr As String
    Private SkontoErtragErsatzKontoNr As String
    Private GotFocusUstBetrag As Decimal
    Private GotFocusUstProz As Decimal
    Private JahrNichtGefunden As Boolean

    Private GegKontoKontoTypus As Integer
    Private UstDiffBetrag As Decimal
    Private SelectSaldo As Decimal
    Private SaldoBlankAusweisen As Boolean
    Private BuBetragHinweisStatus As Boolean

    Private BuchUstProz As Decimal
    Private BuchUstBetrag As Decimal
    Private UstBuchungUstKontoNr As String
    Private UstBuchungKontoTypus As Integer

    ''' <summary>
    ''' Being a String, its length is not enforced by the type. A value such as "1200" stays four
    ''' characters unless some code pads it.
    ''' </summary>
    Private KontoNr6stellig As String
    Private BuSummeInnerhalbBuKreis As Decimal

    Private VorschlBetrag As Decimal
    Private AbstGegBu As Decimal
    Private HeExistent As Boolean
    Private MeldungNichtAusgeben As Boolean

    Private _buchungsKreis As BuchungsKreis
    Private _buchungsJournal As BuchungsJournalNeu

    ''' <summary>
    ''' Indexing one of these dictionaries with a key it does not hold throws KeyNotFoundException.
    ''' TryGetValue or ContainsKey avoids that when a selected value has no entry.
    ''' </summary>
    Private einzelBuchungsArten As Dictionary(Of Integer, IAllgBuchung)
    Private gegenbuchungsArten As Dictionary(Of Integer, IAllgBuchung)

    ''' <summary>
    ''' These account dictionaries are keyed by Integer like the booking-type ones, so the same key
    ''' can be looked up in both. Add with an existing key throws ArgumentException, while assigning
    ''' through the indexer replaces the entry.
    ''' </summary>
    Private einzelBuchungsKonten As Dictionary(Of Integer, IKonto)
    Private gegenBuchungsKonten As Dictionary(Of Integer, IKonto)


End Class
