Imports quariRa.Allgemein
Imports quariRa.LimitsAndFormats
Imports quariRa.SQLChar
Imports quariRa.ADONetDBService
Imports quariRa.DataTableHelper


Imports InputFeld.InputField
Imports System.Data.SqlClient


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmObjStamm
Inherits quariRa.hvwStandardForm

#Region "Datum und Version"

    Private Const vers As String = "#1#"

#End Region


#Region "Lokale Deklarationen"

    ' *******************************************************************************************
    ' ************************** LOKALE DEKLARATIONEN *******************************************
    ' *******************************************************************************************

    '  Deklaration der Datenzugriffsobjekte, die für dieses Formular benötigt werden.
    '  Datenzugriff OBJKON
    ''' <summary>
    ''' A DataTable holds an in-memory copy of the rows. Rows read once do not follow later changes
    ''' in the database until they are read again.
    ''' </summary>
    Private OoData As DataTable

    ' ---------------------------------------------------------------------------------

    '  Datenzugriff FREI wird beim aktuellen Objekt für die Abfrage
    '  benötigt, ob es dadrin einen Solleintrag gibt.
    Private OoFreiData As DataTable

    ' ---------------------------------------------------------------------------------

    '  Datenzugriff OBJKON wird für das Kopiertool benötigt
    Private OoCopyData As DataTable


    '  Datenzugriff MIETER
    Private BeData As DataTable

    ' Hilfsdeklaration für den Zugriff auf die Daten des Mandanten
    ' in der Tabelle COMDAT
    Private MandData As DataTable

    '  Hilfsdeklation für den Zugriff auf die Daten des Bankinstitutes
    Private BICData As DataTable

    '  Hilfsdeklaration für den Zugriff auf die BLZ Datei
    ''' <summary>
    ''' RowFilter and Sort on a DataView change only what the view shows. The rows reached through
    ''' it are still the rows of its table, so edits made through the view land in that table.
    ''' </summary>
    Private BlzView As DataView

    '  Datenzugriff HEINFO
    Private HeData As DataTable

    '  Datenzugriff FACODE
    Private FaView As DataView

    '  Datenzugriff BESCHL wird zum Überprüfen der Beteiligungsdaten der einzelnen
    '  Schlüssel benötigt.
    Private BeSchlChkData As DataTable

    '  Datenzugriff BESCHL
    Private BeSchlData As DataTable

    '  Datenzugriff KATEGORIE wird dazu benötigt das mindestens eine Kategorie für Schlüssel bzw die Posten
    '  im System enthalten sein muß.
    Private KatData As DataTable

    '  Hilfsdeklaration für das Prüfen bzw die Vorschreibungspositionen
    Private VorschrChkData As DataTable

    '  Datenzugriff KOSTEN. Dies wird für das Abbuchen von Geldkonten benötigt.
    Private KkData As DataTable

    '  Datenzugriff OBJKON. Für das Abbuchen von Geldkonten wird diese Tabelle als Musterdatei
    '  verwendet.
    Private OkData As DataTable

    '  Datenzugriff BANKKONTEN zum Einholen der Betriebskostenkonten
    Private BkKontenData As DataTable

    '  Datenzugriff OBJSCHL
    Private ObjSchlData As DataTable
    ''' <summary>
    ''' A DataView follows its DataTable live. Rows added to or deleted from the table appear in or
    ''' vanish from the view without building a new view.
    ''' </summary>
    Private ObjSchlView As DataView

    '  Datenzugriffobjekte für den Update der FeldChkSchl in der OBJSCHL
    Private ObjUpdateSchlData As DataTable

    '  Datenzugriffobjekt OBJSCHL für den Select nach PBez TOP
    Private ObjSchlCheckData As DataTable

    '  Datenzugriff für die Tabelle ALLGSCHL
    Private AllgSchlData As DataTable

    '  Datenzugriffsobjekte für die Tabelle OBJPOSTEN
    Private OpData As DataTable

    '  Datenzugriff für die Tabelle POSTEN
    Private PostenData As DataTable

    '  Datenzugriff für die Tabelle INIT, Subtabellen VORSCHR
    Private VorschrData As DataTable

    '  Datenzugriff Init Subtabelle TOPVORLAGE
    Private SubVorschrData As DataTable

    '  Datenzugriff Bankverbindung Subtabelle INITSUBBN
    Private SubBnData As DataTable

    '  Einzugsermächtigung für SUB BN STAMM
    Private BnEinzugCheckData As DataTable

    '  Datenzugriff BESCHL
    Private SchlData As DataTable

    '  Datenzugriff OBJHELIEF
    Private ObjHZLiefData As DataTable
    Private HZFirmenData As DataTable

    ' Datenzugriff OBJSCHL für den Insert des Speicherplatzes für Daten
    Private WrkErstellenData As DataTable

    '  Datenzugriffsobjekt für das Neueinlesen der Daten in die OBJKON für die einzelnen Kapitel
    Private OoRefreshData As DataTable

    '  Datenzugriffsobjekt BESCHL für die NEUKALKULATION für die einzelnen Schlüssel
    Private BeSchlNeuKalkData As DataTable

    ' wurde ein Schlüssel neukalkuliert

    ' wurde eine AE-Neukalkulation durchgeführt

    ' Datenzugriffobjekt für das Ausdrucken der Vorschreibung
    ' und Kalkulation der Soll-Posten
    Private PoData As DataTable

    '  Datenzugriffsobjekt OBJHOHON
    Private HonorarData As DataTable

    'Interne Versionnummer
    Private Const int_vers As String = "#1#2#"

    ' Deklaration der Status-Datumsfelder
    Private ObjMonatsstatus As Date
    ''' <summary>
    ''' Date fields start at Date.MinValue (1 January of year 1) until assigned. A comparison made
    ''' before loading sees that value, not an empty date.
    ''' </summary>
    Private AllgMonatsstatus As Date

    ' Messagebox Deklarationen

    ' Deklaration des Objektes der Auswahlhilfe
    Private frmAuswahlHilfeKonten As hvwAuswahlhilfen.frmKonten
    Private frmAuswahlHilfePosten As hvwAuswahlhilfen.frmPosten

    ''' <summary>
    ''' These form fields are Nothing until assigned. A form opened with Show is disposed when
    ''' closed, so calling Show again on the same instance throws ObjectDisposedException. A form
    ''' opened with ShowDialog is not disposed on close.
    ''' </summary>
    Private frmReAnschrift As frmReAnschrift
    Private frmFreieVerwendung As frmFreieVerw

    Private frmObjKontenSLohn As frmObjKontenSLohn

    Private frmBlockPosListe As frmBlockPosListe

    Private frmSchlüsselListe As frmSchlüsselListe

    Private frmPostenListe As frmPostenListe

    Private frmObjSchlüsselListe As frmObjSchlüsselListe

    Private frmPoNeukalk As frmPoNeukalk

    Private frmÜbernehmenVon As belbeLio.frmÜbBeginn

    ' Deklaration des Objektes der Auswahlhilfe für Bankleitzahlen

    ' Deklaration der Objektnummer für das Ändern von der Masterdatei 
    ' in eine Referenzdatei
    Private AltObjNr As Integer

    ' Schalter für die automatische Weiterschaltung der NEUEN periode
    Private AuswahlMonatsStatus As Date

    ' Hilfsdeklaration für die Variable fokusiertesKontenInputfeld
    Private fokusiertesKontenInputfeld As InputFeld.InputField

    ' Hilfsdeklaration für die Variable DataPosition zum Zurückspeichern der aktuellen Position bei der Navigation

    ' Schalter für die Objektfaktoren, für die Berechnung

    ' Zusatzzähler für die EDV-Faktoren
    Private TabObjFCnter As Integer

    'hilfszähler für das löschen in der schlüsselliste
    Private grdRowIndex As Integer

    Private SchlPos As Integer

    ' Kalkulationsdatum zur Kalkulation des Objektschlüssels
    ' (entspricht de facto dem Abrechnungsdatum bei Abrechnung)
    Private KalkDatum As System.DateTime

    ' globale TempSpace DataRow -code optimierung
    Private TempSpaceDataRow As DataRow

    ' aussteigen aus dem Schleifencode
    Private InPeriodenAuswahl As Boolean
    ''' <summary>
    ''' These are plain fields read on the UI thread. A click that sets the stop flag can only run
    ''' while a long loop lets the message queue be processed. A loop that never yields finishes
    ''' before the flag is ever seen.
    ''' </summary>
    Private PeriodenAuswahlBeenden As Boolean
    ''' <summary>
    ''' Also Date.MinValue until assigned. Any date entered compares as later than it.
    ''' </summary>
    Private InPeriodenAuswDatum As Date


    '  Globale Variable für das Bearbeiten des ComboBox Feldes im Konten
    ' Reiter
    Private editingComboBox As ComboBox

    ' Variable RollungJa für die Bearbeitung global deklariert.

    ' Deklarationen für Heizlieferanten in Aussenstehende
    Private AltHeHeNr As Integer
    ''' <summary>
    ''' Integer fields start at 0. A stored 0 looks the same as a number never filled in.
    ''' </summary>
    Private AltHeObjNr As Integer
    Private HeAdrNr As Integer
    Private Adresse As hvwAdressStamm.hvwAdressObjekt

    'Zustandsvariable für die Kennzeichnung, ob eine Neukalkulation durchgeführt
    'werden soll

    ' Zustandsvariablen für neuanlage von objekten


    '  Hashtable für die Betriebskostenposbezeichnungen
    Private hshBlockPosBez As Hashtable

    '  Declaration einer Hilfsvariable
    Private cmb As ComboBox

    'Interne Hilfsvariable: Soll nur die "Art" einer Betriebskostenposition geändert werden?

    ' Interne Variable, wo unterschieden wird, dass, wenn man im Grid eine Zelle angewählt hat (z.B. KONTO)
    ' und dann ausgewählt wird, dass man eine neue Postition anlegen (oder löschen) möchte,
    ' ein Zustandswechsel geschieht. Diese Variable bInGridAufbau muss eingebaut werden, da der Event
    ' unseres Grids CellvalueChanged bei der Einfügung (bzw. Löschung) einmal feuert und erst nach Hinzufügen (bzw.
    ' Löschen) einer neuen Zeile erneut seine Werte übergibt.

    ' Honoraranlagen:
    Private autoRefreshByUser As Boolean ' set during sel/de-selection of Honorar Prozent/Brutto Einträge

    Private _bkHonorarTyp As HonorarTyp

    Private _heHonorarTyp As HonorarTyp

    ' Dictionary für die Überprüfung, ob man die Buchungskontensätze verändert hat
    Private _dictObjBuKonten As New Dictionary(Of Integer, ZustandKontonummer)

    ' Bei #Neu vor auf #Vorher: in Reiter HONORARE

    ' neu bei der NEUKALKULATION eines Schlüssels wenn vor/nach abgerechnet
    Private NeuKalkBisDat As Date

    'Neueinfügung von Mikodaten des Eigentümers

    ' An jede Auswahlhilfe werden diese Hilfsvariablen übergeben. In diesen Variablen
    ' wird die rechte Grenze ab-bis welcher Objektnummer die Auswahlhilfe aufgezeichnet
    ' werden soll.
    Private objAb As String
    ''' <summary>
    ''' objAb and objBis are strings and start as Nothing. VB's = treats Nothing and "" as equal,
    ''' but .Length on Nothing throws. A text comparison orders "9" after "10", so numeric bounds
    ''' must be converted before they are compared.
    ''' </summary>
    Private objBis As String
    '-----

    Private BeBnStamm As brariTo.frmBeStamm
    ''' <summary>
    ''' Same lifetime rule as the form fields above: after a modeless Close the held instance is
    ''' disposed and must be created anew before it is shown again.
    ''' </summary>
    Private HeStamm As hvwHeStamm.frmHeStamm

#End Region

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents grpHeHonorarArten As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Radio buttons in the same container clear each other automatically. Only a separate
    ''' container keeps the four Heizkosten options independent of the four Betriebskosten options.
    ''' </summary>
    Friend WithEvents optHeTypJahr As System.Windows.Forms.RadioButton
    Friend WithEvents optHeTypHalbjahr As System.Windows.Forms.RadioButton
    Friend WithEvents optHeTypQuartal As System.Windows.Forms.RadioButton
    Friend WithEvents optHeTypMonat As System.Windows.Forms.RadioButton
    Friend WithEvents grpBkHonorarArten As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These options clear one another only within their own container. Checking one never changes
    ''' optHeTyp*, as long as the two sets sit in different containers.
    ''' </summary>
    Friend WithEvents optBkTypJahr As System.Windows.Forms.RadioButton
    Friend WithEvents optBkTypHalbjahr As System.Windows.Forms.RadioButton
    Friend WithEvents optBkTypQuartal As System.Windows.Forms.RadioButton
    Friend WithEvents optBkTypMonat As System.Windows.Forms.RadioButton
    Friend WithEvents colPoPlatzNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPoNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPoBezeichnung As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPoMwst As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPoSumme As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPoVar As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPoSchlPos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPoSchlBez As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVonDatum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBisDatum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNeuerBetrag As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Same rule as colFirmenname: a value outside the column's items raises DataError.
    ''' </summary>
    Friend WithEvents colKalkArtVO As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents tsSlPosWechsel As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A LinkLabel raises LinkClicked for a click on its link area. Handlers attached to Click
    ''' alone also fire for clicks elsewhere on the label.
    ''' </summary>
    Friend WithEvents lblAnzBe As System.Windows.Forms.LinkLabel
    Friend WithEvents lblHeName As System.Windows.Forms.LinkLabel
    Friend WithEvents SonderAbrechnungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents colSchlüssel As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Same DataError rule applies to this combo box column.
    ''' </summary>
    Friend WithEvents colSchlBezeichnung As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colSchlSumme As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colKalkArtSchl As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colVonSchl As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNeuerSchlBetrag As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVonSchlüssel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBkKontenBlockPos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBkKontenText As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBkKontenV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBkKontenS As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Same DataError rule: every stored value must be among the column's entries.
    ''' </summary>
    Friend WithEvents colBkKontenPosArt As System.Windows.Forms.DataGridViewComboBoxColumn
    ''' <summary>
    ''' A check box cell reports its new value through CellValueChanged only after the edit is
    ''' committed, for example through CommitEdit or by leaving the cell. Until then the cell still
    ''' holds the old value.
    ''' </summary>
    Friend WithEvents colKontoAuslassen As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents cmbFinanzamt As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents inpObjFaNr As InputFeld.InputField

End Class
