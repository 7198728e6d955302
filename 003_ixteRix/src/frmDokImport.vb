' Holds the designer-side half of an import form: its controls, the database connection objects
' with their result tables, and the state fields it shares with the rest of the class.
' Initializers create the connection objects, selection helpers and collections when the form is
' built; the constructor then builds the controls through InitializeComponent. Dispose releases
' the designer's component container before handing over to the base form.
Imports System.ComponentModel
Imports hvwLiz.hvwLiz
Imports hvwDBCon
Imports hvwAuswahlhilfen.frmObjekte
Imports hvwAuswahlhilfen.frmBeBn
Imports hvwAllgError
Imports quariRa
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDokImport
    Inherits hvwStandardForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base form's disposal run even when releasing the component
        ' container throws.
        Try
            ' When disposing is False, the call comes from finalization, so the managed component
            ' container is left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class attach to these controls.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmbMandAusw As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblObjNrHeader As System.Windows.Forms.Label
    Friend WithEvents inpObjNr As InputFeld.InputField
    Friend WithEvents lblBnNrHeader As System.Windows.Forms.Label
    Friend WithEvents lblBeHeNrHeader As System.Windows.Forms.Label
    Friend WithEvents _unitNumberInput As InputFeld.InputField
    Friend WithEvents _tenantNumberInput As InputFeld.InputField
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblBnName As System.Windows.Forms.Label
    Friend WithEvents lblBnAdresse As System.Windows.Forms.Label
    Friend WithEvents FolderTree As System.Windows.Forms.TreeView
    Friend WithEvents cmdHomeFolder As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel As ToolStripStatusLabel
    Friend WithEvents TreeNodeImageList As ImageList
    Friend WithEvents cmdRefreshTreeView As Button
    Friend WithEvents cmdAddKeyword As Button
    Friend WithEvents lblDateienListe As Label
    Friend WithEvents txtKeywords As TextBox
    Friend WithEvents lblKeywordHeader As Label
    Friend WithEvents panelKeywords As Panel
    Friend WithEvents cmbVermieterUndHEAdrNr As ComboBox
    Friend WithEvents lblVermieterUndHEAdrNrHeader As Label
    Friend WithEvents tbAnsicht As ToolStrip
    Friend WithEvents lblAdrNrHeader As Label
    Friend WithEvents inpVermieterUndHEAdrNr As InputFeld.InputField
    Friend WithEvents lblUntermieterHeader As Label
    Friend WithEvents cmbSubmieterUndHEObjekte As ComboBox
    Friend WithEvents lblBestandnehmerHeader As Label
    Friend WithEvents cmbBestandnehmer As ComboBox
    Friend WithEvents lstVermieterUndHEAdrNr As ListBox
    Friend WithEvents inpSubmieterUndHEObjekte As InputFeld.InputField
    Friend WithEvents lblSubmieterUndHEObjekteHeader As Label
    Friend WithEvents inpBestandnehmer As InputFeld.InputField
    Friend WithEvents lblBestandnehmerSucheHeader As Label
    Friend WithEvents lstSubmieterUndHEObjekte As ListBox
    Friend WithEvents lstBestandnehmer As ListBox
    Friend WithEvents Notify As NotifyIcon

    Dim Lizenz As hvwLiz.hvwLiz

    ''' <summary>
    ''' Each connection object here is created with the form and paired with a DataTable field below
    ''' it; the tables stay Nothing until code elsewhere assigns them.
    ''' </summary>
    Dim MandantConnection As New hvwDBConNET
    Dim MaData As DataTable

    Dim OwnerConnection As New hvwDBConNET
    Dim OoData As DataTable

    Dim StockConnection As New hvwDBConNET
    Dim BeData As DataTable

    Dim StockTakerConnection As New hvwDBConNET
    Dim BnData As DataTable

    Dim DocumentConnection As New hvwDBConNET
    Dim DokData As DataTable

    Dim KeyCon As New hvwDBConNET
    Dim KeyData As DataTable

    Dim KeyToDokCon As New hvwDBConNET
    Dim KeyToDokData As DataTable

    ''' <summary>
    ''' Both selection helper forms are created together with this form, not when they are first
    ''' shown.
    ''' </summary>
    Dim OoAusw As New hvwAuswahlhilfen.frmObjekte
    Dim BeBnAusw As New hvwAuswahlhilfen.frmBeBn

    Dim hvwdatPfad As String

    ''' <summary>
    ''' Created empty here, so code can add to it without a null check.
    ''' </summary>
    Dim lstMandNummern As New List(Of Integer)
    Dim curObjNr As Integer
    Dim curBeNr As Integer

    Dim UnterbindeNavigation As Boolean = False
    Dim CloseBySaveOrCancel As Boolean

    Dim dictAddedKws As New Dictionary(Of Integer, String)

    ''' <summary>
    ''' DokId starts at -1 instead of the Integer default of 0.
    ''' </summary>
    Dim DokId As Integer = -1 'In frmDokImport als DokId gespeichert oder gefunden?
    Dim dictKeywords As New Dictionary(Of Integer, String)

    ''' <summary>
    ''' Created up front so it exists before any code fills it with keywords.
    ''' </summary>
    Dim autocKeywords As New AutoCompleteStringCollection()

    Dim curAdrNr As Integer

    Dim navigateDokPath As String
    Dim dokPath As String
    Dim foundDokPath As Boolean = False

    ''' <summary>
    ''' Declared without New, so it is Nothing until code assigns a list; using it earlier throws a
    ''' NullReferenceException.
    ''' </summary>
    Dim lstAlleDateienOrdner As List(Of String)

    ''' <summary>
    ''' Like the list above, this dictionary stays Nothing until it is assigned.
    ''' </summary>
    Dim dictFileFolder As Dictionary(Of String, ImportTyp)

    Dim reloadedAfterViewSwitched As Boolean = False

    ''' <summary>
    ''' These three dictionaries and the two tables below start as Nothing too.
    ''' </summary>
    Dim dictVermieterUndHEAdrNr As Dictionary(Of Integer, String)
    Dim dictSubmieterUndHEObjekte As Dictionary(Of Integer, String)
    Dim dictBestandnehmer As Dictionary(Of Integer, String)

    Dim UnterMieterTable As DataTable
    Dim HauseigentuemerTable As DataTable

    ''' <summary>
    ''' Field initializers run before the constructor body, so the connections and collections
    ''' already exist when InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
