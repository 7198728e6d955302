' Holds the export form's state: the controls it shows, several DataTable fields (most paired with
' their own hvwDBConNET connection object), and flags for cancellation, errors and saving objects
' to separate files. The constructor builds the controls through InitializeComponent. Dispose
' releases the designer's component container before the base form cleans up.
Option Strict Off
Option Explicit On

Imports hvw.Funktionen

Imports System.ComponentModel

Imports c = System.Drawing.Color
Imports System.Runtime.InteropServices


Imports System.Windows.Forms


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmExport
    Inherits quariRa.hvwStandardForm

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers bind to these controls through Handles clauses, and rebinds
    ''' them when a field is reassigned.
    ''' </summary>
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents inpFileName As InputFeld.InputField
    Friend WithEvents cmdFileSpeichern As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmbKundenAuswahl As System.Windows.Forms.ComboBox
    Friend WithEvents chkTabelleWaehlen As System.Windows.Forms.CheckBox
    Friend WithEvents cmbTabellen As System.Windows.Forms.ComboBox
    Friend WithEvents lblExpParamHeader As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents grpDateiformat As Windows.Forms.GroupBox
    Friend WithEvents optExcel As Windows.Forms.RadioButton
    Friend WithEvents optTextdatei As Windows.Forms.RadioButton
    Friend WithEvents inpTextdateiEndung As InputFeld.InputField
    Friend WithEvents chkMitHeaders As Windows.Forms.CheckBox
    Friend WithEvents Button2 As Windows.Forms.Button
    Friend WithEvents chkKeineAuffuellzeichen As Windows.Forms.CheckBox
    Friend WithEvents chkObjekteEinzelnSpeichern As Windows.Forms.CheckBox


    ''' <summary>
    ''' Each of these DataTables stays Nothing until assigned, so code must check for Nothing before
    ''' reading rows.
    ''' </summary>
    Dim FDData As DataTable
    Dim FDCon As New hvwDBCon.hvwDBConNET

    Dim AeData As DataTable
    Dim AeCon As New hvwDBCon.hvwDBConNET

    Dim ExpData As DataTable
    Dim ExpCon As New hvwDBCon.hvwDBConNET

    Dim ZsData As DataTable
    Dim ZsCon As New hvwDBCon.hvwDBConNET

    ''' <summary>
    ''' MaData and JbData, unlike most tables here, have no matching connection field of their own.
    ''' </summary>
    Dim MaData As DataTable

    ''' <summary>
    ''' These two tables are created with the form, so they start empty but never Nothing.
    ''' </summary>
    Dim ÜbergabeTabelleObj As New DataTable
    Dim ÜbergabeTabelleBe As New DataTable

    Dim JbData As DataTable
    Dim bFenrivexKz As Boolean = False

    '' für Bereinigung Kuneinkreuz / keine Adresse
    Dim OoCon As New hvwDBCon.hvwDBConNET
    Dim OoData As DataTable

    Dim KkCon As New hvwDBCon.hvwDBConNET
    Dim KkData As DataTable

    ''' <summary>
    ''' Both flags start False for each new form instance.
    ''' </summary>
    Dim bAbbruch As Boolean = False
    Dim fehlerEingetreten As Boolean = False

    Dim objekteInEinzelneFilesSpeichern As Boolean = False

#Region "Hauptdaten"

    Dim ExportDaten As DataTable
    Dim ExportCon As New hvwDBCon.hvwDBConNET

    ''' <summary>
    ''' Nothing until a list is assigned.
    ''' </summary>
    Dim ustKonten As List(Of String)

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base Dispose still runs even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
