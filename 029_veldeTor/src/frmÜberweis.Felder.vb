' Holds the transfer form's state: one hvwDBConNET connection object per data area, flags that
' switch event handling on and off, and scratch values, all set up when the form is created.
' Construction only builds the designer controls. Disposal releases the designer's component
' container, then hands off to the base form.
Imports quariRa
Imports hvwDBCon
Imports prileVex
Imports combit.ListLabel24
Imports hvwAllgError

Partial Public Class frmÜberweis
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Each connection is its own hvwDBConNET instance, created by the field initializer, so the
    ''' form holds thirteen separate objects from construction on.
    ''' </summary>
    Private BankltzCon As New hvwDBConNET
    Private BankKntCon As New hvwDBConNET
    Private KredCon As New hvwDBConNET
    Private KkCon As New hvwDBConNET
    Private UeCon As New hvwDBConNET
    Private UeTxtCon As New hvwDBConNET
    Private OoCon As New hvwDBConNET
    Private AeCon As New hvwDBConNET
    Private GetAdressCon As New hvwDBConNET
    Private UeAutoCon As New hvwDBConNET
    Private BnCon As New hvwDBConNET
    Private HeCon As New hvwDBConNET
    Private OoKontenCon As New hvwDBConNET

    Private DataPositionUe As Integer = 0             'Anzeige des aktuellen Überweisungsdatensatzes
    Private bInReposition As Boolean = False
    Private NeueUeNr As Decimal = -1
    Private bNoPosChangeEvent As Boolean = False 'der PositionChanged Event wird gesteuert
    Private bDataHasChanged As Boolean = False
    Private bNeueÜberweisungNotFullyValidated As Boolean = False

    Private bNoSelChangedEvent As Boolean = False
    Private AltBuArt As Integer = -2

    Private disItems As New List(Of String)
    Private booldisItems As New List(Of Boolean)
    Private bFehlerEingetreten As Boolean = False

    Private tmpKreditKtoBez As String = String.Empty 'Hilfsvariable
    Private tmpSachKtoNr As String = String.Empty 'Hilfsvariable
    Private tmpUstSachKtoNr As String = String.Empty 'Hilfsvariable

    Private bNeuAnlage As Boolean = False

    Private bNoLeaveEvent As Boolean = False
    Private bNoTextChangedEvent As Boolean = False

    Private bNoValidateEvent As Boolean = False

    Private InfoSktoToolstrip As New ToolTip

    Private LabelCounter As Integer = 0

    Private bSilentMode As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures MyBase.Dispose still runs if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose call, not when disposing is
            ' False, and only if the designer created the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
