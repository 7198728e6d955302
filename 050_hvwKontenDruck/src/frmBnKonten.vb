' Designer-side part of a Windows form, derived from quariRa.hvwStandardForm, that declares its
' input controls (date fields, option check boxes, radio buttons, print and designer buttons, a
' save-file dialog) and the working state its other parts share. That state pairs each hvwDBConNET
' connection with a DataTable for results. It keeps separate transfer tables for direct output and
' for PDF output, and holds a mail dispatch table, several text objects and an integer-keyed
' dictionary. Art selects one of two call modes, and the constructor only builds the controls.
Imports hvwDBCon
Imports hvwDBCon.hvwDBConNET
Imports combit.ListLabel24
Imports combit.ListLabel24.DataProviders.DataTable
Imports hvwAllgError

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmBnKonten
    Inherits quariRa.hvwStandardForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' The container is released only on an explicit Dispose call, not on the finalizer
            ' path.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents inpDatumListe As InputFeld.InputField
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents inpDatumBis As InputFeld.InputField
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents inpDatumAb As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents ExcelExportPfadDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmbAuswahlBn As System.Windows.Forms.ComboBox
    Friend WithEvents chkAbNullsaldo As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkMahnNachlaufTxt As System.Windows.Forms.CheckBox
    Friend WithEvents chkMahnVorlaufTxt As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlsMahnung As System.Windows.Forms.CheckBox
    Friend WithEvents chkMahnNichtDrucken As System.Windows.Forms.CheckBox
    Friend WithEvents chkMahnNichtErhöhen As System.Windows.Forms.CheckBox
    Friend WithEvents grpBnAuswahl As System.Windows.Forms.GroupBox
    Friend WithEvents rdAlle As System.Windows.Forms.RadioButton
    Friend WithEvents rdAlte As System.Windows.Forms.RadioButton
    Friend WithEvents rdAktuelle As System.Windows.Forms.RadioButton
    Friend WithEvents chkIbanDrucken As CheckBox
    Friend WithEvents chkMitKorrekturen As CheckBox
    Friend WithEvents chkFälligkeit As CheckBox
    Friend WithEvents chkAtsAusweisen As CheckBox

    ''' <summary>
    ''' Each connection object gets its own DataTable, so results of different queries never
    ''' overwrite each other.
    ''' </summary>
    Private ObjCon As New hvwDBConNET
    Private ObjData As System.Data.DataTable

    Private MaCon As New hvwDBConNET
    Private MaData As System.Data.DataTable

    Private BbCon As New hvwDBConNET
    Private BbData As System.Data.DataTable

    Private SubBbCon As New hvwDBConNET
    Private SubBbData As System.Data.DataTable

    Private ÜbergabeTabelle As System.Data.DataTable
    Private ÜbergabeVoTabelle As System.Data.DataTable
    Private ÜbergabeVoTabelleATS As System.Data.DataTable
    Private ÜbergabeVoTabelleZwischen As System.Data.DataTable
    ''' <summary>
    ''' PDF output uses its own set of transfer tables, mirroring the four used for direct output.
    ''' </summary>
    Private PDFÜbergabeTabelle As System.Data.DataTable
    Private PDFÜbergabeTabelleVo As System.Data.DataTable
    Private PDFÜbergabeTabelleVoATS As System.Data.DataTable
    Private PDFÜbergabeTabelleVoZwischen As System.Data.DataTable

    Private BeData As System.Data.DataTable

    Private MailversandTable As quariRa.clsMailversandTabelle

    Private bKeinMailVersand As Boolean = False

    Private PDFDateiName As String = ""

    Private bInDoku As Boolean
    ''' <summary>
    ''' The filter starts with " AND", so it can only be appended to a WHERE clause that already has
    ''' a condition; it keeps just rows whose BbKorrKz is null or blank.
    ''' </summary>
    Private Const KorrekturKzFilter As String = " AND ((BbKorrKz IS NULL) or rtrim(BbKorrKz) = '')"

    Private objTexteMahnSt1 As quariRa.quariRa.AuswTextArt
    Private objTexteMahnSt2 As quariRa.quariRa.AuswTextArt
    Private objTexteMahnSt3 As quariRa.quariRa.AuswTextArt
    Private objTexteMahnFix As quariRa.quariRa.AuswTextArt
    Private objTexteKontoAuszug As quariRa.quariRa.AuswTextArt

    Private briefKopfDict As Dictionary(Of Int32, String)

    ''' <summary>
    ''' Public and defaulting to Bestandnehmer, so a caller must set it before the form runs to get
    ''' the SubBestandnehmer mode.
    ''' </summary>
    Public Art As AufrufArt = AufrufArt.Bestandnehmer

    Public Enum AufrufArt
        Bestandnehmer
        SubBestandnehmer
    End Enum

    Private qrCodeMitDrucken As Boolean

    Private BeKzToTxtTranslator As New quariRa.clsAllgDictionaryFelder

    ''' <summary>
    ''' Field initializers such as the connection objects have already run before
    ''' InitializeComponent creates the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
