' Partial half of a form derived from hvwStandardForm that declares its controls, several
' DataTable fields each paired with its own hvwDBConNET instance, and the current firm,
' record-type and group selection. The constructor runs InitializeComponent, and Dispose releases
' the components container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmHKParameterStamm
    Inherits quariRa.hvwStandardForm

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class attach to these controls, and
    ''' assigning a new control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents Label20 As Label
    Friend WithEvents cmbUmschluesselung As ComboBox
    Friend WithEvents chkUmschluesselTabelle As CheckBox
    Friend WithEvents cmbHKSAuffuellzeichen As ComboBox
    Friend WithEvents chkHKSReserveFeld As CheckBox
    Friend WithEvents Label21 As Label
    Friend WithEvents chkIstSchluesselFeld As CheckBox
    Friend WithEvents grpSchluesselFelder As GroupBox
    Friend WithEvents rdAnlagenID As RadioButton
    Friend WithEvents rdKundennummer As RadioButton
    Friend WithEvents rdAbnehmerID As RadioButton
    Friend WithEvents cmbHKSDbSpaltenname As ComboBox
    Friend WithEvents cmbHKSDbTabellenname As ComboBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents btnGetHvwTabellen As Button
    Friend WithEvents inpHKSDbSpaltenname As InputFeld.InputField
    Friend WithEvents inpHKSDbTabellenname As InputFeld.InputField
    Friend WithEvents btnUmschluesselTabelleForm As Button
    Friend WithEvents btnEditFormate As Button
    Friend WithEvents btnSaveDBField As Button

#Region "Declarations"

    ''' <summary>
    ''' Each DataTable has its own connection object, created when the form is constructed.
    ''' </summary>
    Private HKFaData As DataTable
    Private HKFaCon As New hvwDBCon.hvwDBConNET


    Private HKSatzArtData As DataTable
    Private HKSatzArtCon As New hvwDBCon.hvwDBConNET

    Private HkSatzAufbauData As DataTable
    Private HKSatzAufbauCon As New hvwDBCon.hvwDBConNET

    Private HKUmschlData As DataTable
    Private HKUmschlCon As New hvwDBCon.hvwDBConNET

    Private HKFormatData As DataTable
    Private HkFormatCon As New hvwDBCon.hvwDBConNET

    Private HKSatzArtAllData As DataTable
    Private HKSatzArtAllCon As New hvwDBCon.hvwDBConNET

    Private CurrentFirmenID As Integer
    Private CurrentSatzArtID As Integer
    ''' <summary>
    ''' Starts as Gruppe.HkFirma until other code changes it.
    ''' </summary>
    Private currentGruppe As Gruppe = Gruppe.HkFirma

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even when disposing the components throws.
        Try
            ' The components container is disposed only on explicit disposal and only if it was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
