' Declares the state of a form class derived from quariRa.hvwStandardForm. It holds data tables
' and views for the records the form works with, an address object, and the grids, combo boxes,
' buttons, labels and input fields it shows. Its private fields start at their type defaults
' (Nothing, 0, False, DateTime.MinValue) and carry state between the form's methods. The Friend
' WithEvents fields hold controls whose events Handles clauses can bind.
Imports quariRa
Imports hvwDBCon
Imports InputFeld
Imports hvwAdressStamm.hvwAdressObjekt
Imports hvwAuswahlhilfen.frmBankleitzahlen
Imports AdressLabel
Imports System.ComponentModel


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmHeStamm
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Typed as the IContainer interface, so any container implementation can be assigned; it stays
    ''' Nothing until something sets it.
    ''' </summary>
    Private components As IContainer

    ''' <summary>
    ''' Each DataTable field is Nothing until assigned, so any code that reads its Rows or Columns
    ''' must run after the table has been set.
    ''' </summary>
    Private HeData As DataTable
    Private ObjData As DataTable
    Private MaData As DataTable
    Private BaData As DataTable
    Private FaData As DataTable

    Private HeBeiblData As DataTable
    ''' <summary>
    ''' A DataView sorts and filters the rows of the table it wraps without copying them, so edits
    ''' made through the view land in that table.
    ''' </summary>
    Private HeBeiblSuche As DataView
    Private GroßRepData As DataTable
    Private InstandData As DataTable
    Private HerstellData As DataTable
    Private InstandsetzungData As DataTable
    Private RücklagenData As DataTable
    ''' <summary>
    ''' These tables are objects separate from InstandsetzungData and RücklagenData and share no
    ''' rows with them unless one is assigned from the other.
    ''' </summary>
    Private InstandsetzungData_Check As DataTable
    Private RücklagenData_Check As DataTable

    Private Adresse As hvwAdressStamm.hvwAdressObjekt

    ''' <summary>
    ''' DateTime is a value type, so this starts at DateTime.MinValue rather than Nothing; a test
    ''' for an unset date must compare against that value.
    ''' </summary>
    Private curBisDatum As DateTime
    Private HeInstAnfJahr As Integer

    ''' <summary>
    ''' Starts as Nothing, so string operations on it before the first assignment need a null check.
    ''' </summary>
    Private OldGridValue As String
    ''' <summary>
    ''' Starts as False until code sets it.
    ''' </summary>
    Private NoEndEditCheck As Boolean

    ''' <summary>
    ''' Both start at 0 until assigned.
    ''' </summary>
    Private AltHeNr As Integer
    Private AltObjNr As Integer

    ''' <summary>
    ''' Declared without WithEvents, so no Handles clause can name it; events of this form would
    ''' need AddHandler.
    ''' </summary>
    Private BlzAuswahl As hvwAuswahlhilfen.frmBankleitzahlen
    Private BaSuchView As DataView

    ''' <summary>
    ''' Friend makes each control visible across the assembly. Because of WithEvents, assigning a
    ''' new control to the field moves every Handles-bound handler from the old control to the new
    ''' one.
    ''' </summary>
    Friend WithEvents grdGroßrep As System.Windows.Forms.DataGridView
    Friend WithEvents grdInstandh As System.Windows.Forms.DataGridView
    Friend WithEvents cmbNeuGroßrep As System.Windows.Forms.ComboBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents colHerstellPos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHerstellJahr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHerstellAufwand As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHerstellAfaJahre As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHerstellJN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmbHeAfaArt As System.Windows.Forms.ComboBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents inpHeDirektAfaBetr As InputFeld.InputField
    Friend WithEvents inpHeAfaProz As InputFeld.InputField
    Friend WithEvents inpHeGrundantProz As InputFeld.InputField
    Friend WithEvents inpHeRestNutzJahre As InputFeld.InputField
    Friend WithEvents inpHeKaufpreis As InputFeld.InputField
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents cmbNeuInstandS As System.Windows.Forms.ComboBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents cmbRücklageVeranlagungsjahr As System.Windows.Forms.ComboBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents gridRücklagen As System.Windows.Forms.DataGridView
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents grdInstandsetzung As System.Windows.Forms.DataGridView
    Friend WithEvents colRücklagenPos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRücklagenJahr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRücklagen As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRücklagenJN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmdInstandLöschen As System.Windows.Forms.Button
    Friend WithEvents cmdInstandNeu As System.Windows.Forms.Button
    Friend WithEvents cmdRücklageDel As System.Windows.Forms.Button
    Friend WithEvents cmdRücklageNeu As System.Windows.Forms.Button
    Friend WithEvents cmdAdresseÄndern As System.Windows.Forms.Button
    Friend WithEvents lblAdresseText As System.Windows.Forms.Label
    Friend WithEvents lblAdrNr As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents cmdBlzAuswahlhilfe As System.Windows.Forms.Button
    Friend WithEvents cmbVersteuerungsKz As System.Windows.Forms.ComboBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents colInstandsetzungPos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInstandsetzungJahr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInstandsetzung As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAFAJahre As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAnfang15Jahre As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkMailVersand As System.Windows.Forms.CheckBox
    Friend WithEvents lblAdressenObjekt As AdressLabel.AdressLabel
    Friend WithEvents colInstandPos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInstandJahr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInstandHaltung As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInstandJN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGroßrepPos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGroßrepJahr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGroßrepReperatur As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGroßrepJN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents inpHeFinanzamtsKz As InputFeld.InputField
End Class
