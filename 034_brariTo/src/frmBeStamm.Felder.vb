Partial Public Class frmBeStamm : Inherits quariRa.hvwStandardForm : Implements IMessageFilter

    'Wird vom Windows Form-Designer benötigt.

    ''' <summary>
    ''' Every data area has its own connection object, so queries on one area leave the result sets
    ''' of the others untouched.
    ''' </summary>
    Private BeCon As New hvwDBCon.hvwDBConNET
    Private BnCon As New hvwDBCon.hvwDBConNET 'ehem Klammer vor BnCon
    Private BnCheckCon As New hvwDBCon.hvwDBConNET
    Private BnPeriodenCon As New hvwDBCon.hvwDBConNET
    Private VersCon As New hvwDBCon.hvwDBConNET
    Private BnBankverbCon As New hvwDBCon.hvwDBConNET ' EX SchluesselCon

    Private OoCon As New hvwDBCon.hvwDBConNET           ' (Die Kostenträger) Wird beim Setzen eines Kostenträgers zurückgesetzt auf unbekannte Werte
    Private ObjSchlCon As New hvwDBCon.hvwDBConNET
    Private BeSchlCon As New hvwDBCon.hvwDBConNET
    Private SchlCon As New hvwDBCon.hvwDBConNET
    Private VoCon As New hvwDBCon.hvwDBConNET
    Private ObjPoCon As New hvwDBCon.hvwDBConNET
    Private ObjPoSchlCon As New hvwDBCon.hvwDBConNET
    Private PoCon As New hvwDBCon.hvwDBConNET
    Private HilfsCon As New hvwDBCon.hvwDBConNET
    Private BeGesSchlCon As New hvwDBCon.hvwDBConNET
    Private BaCon As New hvwDBCon.hvwDBConNET
    Private BICCon As New hvwDBCon.hvwDBConNET
    Private WsCon As New hvwDBCon.hvwDBConNET
    Private BeFreiVerwCon As New hvwDBCon.hvwDBConNET
    Private IxCon As New hvwDBCon.hvwDBConNET
    Private VoMwstCon As New hvwDBCon.hvwDBConNET

    Dim TabWechsel As Boolean = False

    Dim disItems As New List(Of String)
    Dim booldisItems As New List(Of Boolean)
    Private AltEinzugKz As Integer = -2
    Private AltVoArtSymbolKz As Integer = -2
    Private ComBoNurEinmalSetzen As Boolean = False
    Private InWechsel As Boolean = False
    Private InPeriodenAuswahl As Boolean = False
    Private InAutoRefresh As Boolean = False
    Private PvaNachV As Boolean = False
    Private InaktiveBE As Boolean = False
    ''' <summary>
    ''' With "As New" in a multi-name declaration, each name gets its own new instance, so the two
    ''' connections are separate objects.
    ''' </summary>
    Private ObjSchlSummenCon, ObjPostenSummenCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Each list is a separate instance, so filling one never changes the other.
    ''' </summary>
    Dim lstSchlSummen, lstPostenSummen As New List(Of String)
    Dim lstPostenNr As New List(Of Integer)
    Private dictPostenDaten As New Dictionary(Of Integer, Posten)
    Private dictSchluesselDaten As New Dictionary(Of Integer, Schluessel)

    Private goToSelectionListBn As Boolean = False

    Private NeuAnlageBn As Boolean = False 'Kz ob eine neue Bn angelegt werden soll, wird bei Systemkurzcode 1 auf TRUE gesetzt.

    Private NoGridEdit As Boolean = False 'Defines, ob der Edit-Modus zum Anschauen oder Bearbeiten im Zahlungsauswahl-GRID gestzt wird


    Private indexVPI As Integer = 0

    Private lstBenutzerDef As New List(Of String)

    Private VerarbeitungsFehler As Boolean = False

    'Kz ob der Benutzer z.Zt. geteilt ist. 
    Private BnIstGeteilt As Boolean = False 'Kz ob der Benutzer z.Zt. geteilt ist. 

    'Kz, ob der Benutzer z.Zt. einen Auszug im gesamt ist. 
    Dim NimmBnAuszug As Boolean = False

    ' Kz ob eine neue BE angelegt wird / oder ein neuer Benuzter eingefügt wird
    Private bNeuAnlage As Boolean = False

    ' Kz ob die Untersch.-Anfrage beantwortet wurde.
    Private bKeineUnterschCheck As Boolean = False

    'speichert ob in Vorbereitung einer Neuanlage Versandadresse gesetzt werden muss bzw. soll
    Private bVersandAdr As Boolean = False

    ''' <summary>
    ''' The VO and WS grids each get their own DataTable.
    ''' </summary>
    Private gridVoTable, gridWsTable As New DataTable
    Private lstOfBetragen As New Dictionary(Of Integer, Decimal)

    ''' <summary>
    ''' By default both active and inactive units are shown.
    ''' </summary>
    Dim currentInaktAnzeige As InaktiveAnzeige = InaktiveAnzeige.alleAnzeigen

    Dim datenBestandKomplettLeer As Boolean = False

    Private _idleIsOn As Boolean = False
    Private bnNeuanlageGestartet As Boolean = False
    Private EinAuszugsEingabeFehler As Boolean = False
    Private bnNeuanlageAbgebrochen As Boolean = False
    Private bnNeuanlageMitTeilung As Boolean = False
    Private SternKz As Boolean = False
    Private grdWsDatumsFehler As Boolean = False
    Private bEditMode As Boolean = False
    Private bnRatenzCon As New hvwDBCon.hvwDBConNET
    Private _isClosing As Boolean = False
    Private AusCon As New hvwDBCon.hvwDBConNET
    Private nIndex As Integer = 0
    Private Fokus As Integer = 0

    ''' <summary>
    ''' InitializeComponent must run before any control on the form is used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The debugger steps over this designer-generated method.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base class is disposed even if releasing the components
        ' throws.
        Try
            ' Components are only released on an explicit Dispose, not from the finalizer, and
            ' only if the designer created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' The members are numbered 0, 1 and 2 in the order listed.
    ''' </summary>
    Enum InaktiveAnzeige
        alleAnzeigen
        nurAktive
        nurInaktive
    End Enum
End Class 'of frmBeStamm
