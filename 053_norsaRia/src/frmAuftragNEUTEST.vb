' Partial form class holding the form's controls and per-form state: three database connection
' objects, each paired with a DataTable, a grid DataTable, and a short-text autocomplete
' collection with a string dictionary. The constructor only runs InitializeComponent, so the
' controls exist once construction returns; Dispose releases the designer container before the
' base form.
Imports quariRa.clsAllgAFunktionen
Imports hvwDBCon
Imports AdressSuche.clsAdressSuche
Imports hvwAllgError.clsError
Imports quariRa
Imports prileVex
Imports hvwAuswahlhilfen.clsBuchAuswahlHilfen


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAuftragNEUTEST
    Inherits quariRa.hvwStandardForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if disposing the container throws.
        Try
            ' Components are released only on an explicit Dispose, and only when a container was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmbAfBuchungsArt As System.Windows.Forms.ComboBox
    Friend WithEvents lblAdressenObjekt As AdressLabel.AdressLabel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents inpAbRabatt As InputFeld.InputField
    Friend WithEvents cntxtFilterAuftraege As ContextMenuStrip
    Friend WithEvents tsItemAlleAf As ToolStripMenuItem
    Friend WithEvents tsItemAbgeschlosseneAf As ToolStripMenuItem
    Friend WithEvents tsItemOffeneAf As ToolStripMenuItem
    Friend WithEvents tsItemStornos As ToolStripMenuItem
    Friend WithEvents lblStornoText As Label
    Friend WithEvents mnuFakturaDrucken As ToolStripMenuItem
    Friend WithEvents mnuLieferscheinDrucken As ToolStripMenuItem
    Friend WithEvents lbldbAfStornoAuftrNr As LinkLabel

    Private VerarbVariante As VerarbeitunsTyp = VerarbeitunsTyp.kundenRW

    Private BuArt As BuchungsArt = BuchungsArt.nichtdefiniert

    ''' <summary>
    ''' Each data set gets its own connection object, created when the form is constructed.
    ''' </summary>
    Private ArCon As hvwDBConNET = New hvwDBConNET

    Dim ArData As DataTable

    Private AbCon As hvwDBConNET = New hvwDBConNET

    Dim AbData As DataTable

    Private AfCon As hvwDBConNET = New hvwDBConNET

    Dim AfData As DataTable

    Dim dtGridData As DataTable

    ''' <summary>
    ''' Both short-text collections start empty when the form is constructed.
    ''' </summary>
    Dim autocKurztexte As New AutoCompleteStringCollection

    Dim dictKurzTexte As New Dictionary(Of String, String)

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
