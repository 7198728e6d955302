' Holds the class-level state of a partial form class derived from quariRa.hvwStandardForm: an
' integer list, three helper form instances, edit flags and temporary integer keys, plus the
' constructor and Dispose. Other parts of the class read and change these fields.
Imports hvwBildkonten.IBildkontoFactory

Partial Public Class frmDirektbuchenRefactored
    Inherits quariRa.hvwStandardForm

#Region "Declarations"
#Region "Classlevel"
    'Wird vom Windows Form-Designer benötigt.

    Private ObjListe As New List(Of Integer)
    ''' <summary>
    ''' These three forms are created whenever this form is constructed, because field initializers
    ''' run before the body of New calls InitializeComponent.
    ''' </summary>
    Private BuJournalDruck As New frmBuJournalDruck
    Private frmObjAuswahl As New hvwAuswahlhilfen.frmObjekte
    Private frmHeAuswahl As New hvwAuswahlhilfen.frmHauseigentuemer

    Private bEditMode As Boolean = False
    ''' <summary>
    ''' Every Temp field in this group starts at -1, while BuchungsID starts at 0.
    ''' </summary>
    Private TempBuID As Integer = -1
    Private TempPlazNrSammel As Integer = -1
    Private TempPlazNrSBSammel As Integer = -1
    Private TempBuZähler As Integer = -1
    Private TempPlazNr As Integer = -1
    Private TempBuKreis As Integer = -1

    Private bEditHatUst As Boolean = False

    Private bEditHatSammelBu As Boolean = False

    Private bDeleteJournal As Boolean = False
    Private BuchungsID As Integer = 0

    Private BuKreisGeschlossen As Boolean = False

    Private SchließtGerade As Boolean = False
    Private swcode As String = ""
    Private VorschlBetragFremdwae As String = ""
    Private SubBnVermieterMitbuchen As Boolean = False
    Private SubBnNotFound As Boolean = False

    Private einzelComboBuArt As Integer = 0
    Private gegenComboBuArt As Integer = 0
#End Region ' Classlevel
#End Region ' Declarations

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base Dispose run even if disposing the components throws, and
        ' components are disposed only when disposing is True.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#Region "Ereignisse"
#Region "Eigene Ereignisse"
#Region "frmMain Ereignisse"
#End Region ' frmMain Ereignisse

#Region "Formularereignisse"
#End Region ' Formularereignisse
#End Region ' Eigene Ereignisse

#Region "Steuerelementereignisse"
#Region "Comboboxes"
#End Region ' Comboboxes

#End Region ' Steuerelementereignisse
#End Region ' Ereignisse

#Region "Funktionen"
#Region "private Methoden"
#Region "allgemeine Funktionen"
#End Region ' allgemeine Funktionen
#End Region ' private Methoden
#End Region ' Funktionen
End Class
