' Declares the state of a partial class that inherits quariRa.hvwStandardForm: six private
' DataTable fields as working data, a few private scalar fields for selection state, and many
' Friend WithEvents controls such as combo boxes, InputFeld.InputField inputs, labels, a panel, a
' group box, check boxes and picture boxes. None of the fields has an initializer, so each
' reference field starts as Nothing and each numeric field starts at zero until another member of
' the class assigns it.
Imports quariRa
Imports hvwDBCon
Imports InputFeld
Imports hvwZwInfo
Imports hvwAuswahlhilfen
Imports hvwAllgError

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmKontenStamm
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Like the other five DataTable fields, this one starts as Nothing, so code that reads its
    ''' Rows or Columns needs it assigned first or a NullReferenceException follows.
    ''' </summary>
    Private KntoData As DataTable

    Private UstKntoData As DataTable

    Private BkBlockData As DataTable

    Private BkPosData As DataTable

    Private ObjSSData As DataTable

    Private KkNeuData As DataTable

    ''' <summary>
    ''' The Integer default of 0 is also the first valid ComboBox SelectedIndex, so an index that
    ''' was never set cannot be told apart from a chosen first entry.
    ''' </summary>
    Private abrPosComboIndex As Integer

    Private AuswahlBuJahr As Integer

    ''' <summary>
    ''' This starts as Nothing, not an empty string, but VB's = operator treats Nothing and "" as
    ''' equal when comparing strings.
    ''' </summary>
    Private altKntoNr As String

    ''' <summary>
    ''' Byte limits the value to 0 through 255, and assigning a larger Integer raises an
    ''' OverflowException under VB's default checked conversions.
    ''' </summary>
    Private KontoAuswahlHilfeID As Byte

    ''' <summary>
    ''' Typed as the IContainer interface, so any container implementation can be assigned, and it
    ''' stays Nothing until set.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to this control's events, and assigning another control
    ''' to the field detaches those handlers from the old control and attaches them to the new one;
    ''' the same holds for each WithEvents field below.
    ''' </summary>
    Friend WithEvents cmbKontoHmzResPos As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmbKontoAbschlArt As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblSbkGuvKontoNrBezeich As System.Windows.Forms.Label
    Friend WithEvents inpBilHv7Pos3 As InputFeld.InputField
    Friend WithEvents inpBilHv7Pos2 As InputFeld.InputField
    Friend WithEvents inpBilHv7Pos1 As InputFeld.InputField
    Friend WithEvents inpKontoEbkKontoNr As InputFeld.InputField
    Friend WithEvents inpKontoSbkGuvKontoNr As InputFeld.InputField
    Friend WithEvents lblBilHv7PosText As System.Windows.Forms.Label
    Friend WithEvents lblEbkKontoNrBezeich As System.Windows.Forms.Label
    Friend WithEvents lblBilPosRöm As System.Windows.Forms.Label
    Friend WithEvents lblBilPosABC As System.Windows.Forms.Label
    Friend WithEvents lblAktPass As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblBilPosText As System.Windows.Forms.Label
    Friend WithEvents lblBilPosABCklein As System.Windows.Forms.Label
    Friend WithEvents lblBilPosArab As System.Windows.Forms.Label
    Friend WithEvents lblUstKontoBezeich As System.Windows.Forms.Label
    Friend WithEvents InputField2 As InputFeld.InputField
    Friend WithEvents InputField1 As InputFeld.InputField
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents inpKontoHmzResPos As InputFeld.InputField
    Friend WithEvents lblKontoBezeichnung As System.Windows.Forms.Label
    Friend WithEvents SelKtoNr As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents inpKontoVSTKuerz As InputFeld.InputField
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents cmbKontoRechtsbereich As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cmbEstgPflichtig As System.Windows.Forms.ComboBox
    Friend WithEvents lblBuchungsjahr As System.Windows.Forms.Label
    Friend WithEvents picPflichtfeldBkEinnAusgDef As System.Windows.Forms.PictureBox
    Friend WithEvents picPflichtfeldBkKtoDef As System.Windows.Forms.PictureBox
    Friend WithEvents picPflichtfeldBkAbrUstProz As System.Windows.Forms.PictureBox
    Friend WithEvents picPflichtfeldBkBlockAusw As System.Windows.Forms.PictureBox
    Friend WithEvents cmbKontoPVAKz As System.Windows.Forms.ComboBox
    Friend WithEvents frm_pva As System.Windows.Forms.GroupBox
    Friend WithEvents inpKontoVerdichtKZ As InputFeld.InputField
    Friend WithEvents inpKontoHVSperre As InputFeld.InputField
    Friend WithEvents inpKontoBuchArt As InputFeld.InputField
    Friend WithEvents inpKontoSachKTNr As InputFeld.InputField
    Friend WithEvents inpKontoSAPKtNr2 As InputFeld.InputField
    Friend WithEvents inpKontoSAPKtNr As InputFeld.InputField
    ''' <summary>
    ''' Friend access makes these controls reachable from any code in the same assembly, not only
    ''' from this class.
    ''' </summary>
    Friend WithEvents Label29 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents chckPVAZusatz As CheckBox
    Friend WithEvents chkBmdKonto As CheckBox
    Friend WithEvents inpKontoBmdBuchungsSymbol As InputFeld.InputField
    Friend WithEvents Label30 As Label

End Class
