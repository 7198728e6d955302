Imports System.ComponentModel
Imports System.Math
Imports quariRa
Imports hvwAdressStamm
Imports hvwAuswahlhilfen
Imports prileVex
Imports hvwDBCon
Imports combit.ListLabel24
Imports combit.ListLabel24.Preview
Imports System.Net.Mail
Imports hvwZwInfo.frmZwInfo
Imports hvwAllgError.Error_Handler

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmÜberweis
    Inherits quariRa.hvwStandardForm

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents inpUeEmpfBeNr As InputFeld.InputField
    Friend WithEvents cmbUeBuchArt As ComboBoxDisabledItems.ComboBoxEx
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lblHinweisAbweichendeKtodaten As System.Windows.Forms.Label
    Friend WithEvents lblUeVorratPaket As System.Windows.Forms.Label

#Region "Variabelendefinitionen"
    'Eigene Variablen und Objekte für dieses Form:
    ' DB-Connections:
    ''' <summary>
    ''' Dim at class level makes these fields Private to the form. They stay Nothing until assigned.
    ''' </summary>
    Dim BankltzData As DataTable
    Dim BankKntData As DataTable
    Dim KredData As DataTable
    Dim KkData As DataTable
    Dim UeData As DataTable
    Dim UeTxtData As DataTable
    Dim OoData As DataTable
    Dim AeData As DataTable
    ' GetAdress Connection
    Dim GetAdressData As DataTable
    ' UeAuto Connection
    Dim UeAutoData As DataTable
    ' Connection für Busgesellsch um Namen zu ermitteln
    Dim BnData As DataTable
    ' Connection für Hauseigentümer
    Dim HeData As DataTable
    ' Connection für ObjektKonten
    Dim OoKontenData As DataTable

    ''' <summary>
    ''' The selection forms are held without WithEvents, so no Handles clause can bind to them.
    ''' Their events can only be handled through AddHandler.
    ''' </summary>
    Dim UeNrAuswahl As hvwAuswahlhilfen.frmUeberweisNummer

    Dim BankKntAuswahl As hvwAuswahlhilfen.frmBankKonten
    Dim BankLtzAuswahl As hvwAuswahlhilfen.frmBankleitzahlen
    Dim SachkontenAuswahl As hvwAuswahlhilfen.frmKonten      'Auswahlhilfe für Sachkonten
    Dim KreditorAuswahl As hvwAuswahlhilfen.frmDebKred       'Auswahlhilfe für Kreditoren / Debitoren
    Dim ObjAuswahl As hvwAuswahlhilfen.frmObjekte            'Auswahlhilfe für Objekte
    Dim Adresse As hvwAdressStamm.hvwAdressObjekt            'Adress-Objekt für Objekt-Adressen
    Dim BnAuswahl As hvwAuswahlhilfen.frmBeBn                'Auswahl für BusGes
    Dim HeAuswahl As hvwAuswahlhilfen.frmHauseigentuemer     'Auswahlhilfe Hauseigentümer

    ''' <summary>
    ''' These fields are Public, so code outside this form can set them, and changing what they mean
    ''' reaches beyond this class. Like every Boolean field here, they start as False.
    ''' </summary>
    Public bVorrÜberw As Boolean
    Public bBeginnMitNeuer As Boolean
    Private bBuErfass As Boolean
    Private BuchArt As Integer

    Private AeSkontoKontoNrKanzl As String
    Private AeSkontoKontonrObj As String
    Private bFelderÜbernehmen As Boolean

    Dim UeTabellenName As String
    Dim UeTextTabellenName As String
    Dim UeTabelleSortierung As String

    ''' <summary>
    ''' A Private event can be raised and handled only inside this class, including its other
    ''' partial files. Code outside the form cannot attach a handler to it.
    ''' </summary>
    Private Event PositionChanged As EventHandler

    ''' <summary>
    ''' A DataView's filter and sort act only on the view. The underlying DataTable keeps all its
    ''' rows and its own order.
    ''' </summary>
    Dim BankKtoView As DataView
    Dim BankLtzView As DataView
    Dim ObjView As DataView
    Dim KreditorView As DataView
    Dim SachKtoView As DataView
    Dim UeberwView As DataView

    ''' <summary>
    ''' These tables are non-generic, so keys and values are typed Object and each lookup needs a
    ''' cast. Reading a key that was never added returns Nothing rather than throwing, so a missing
    ''' entry has to be checked before use.
    ''' </summary>
    Dim BankKonten As Hashtable
    Dim Bankleitzahlen As Hashtable
    Dim BICs As Hashtable
    Dim SachKonten As Hashtable
    Dim ObjAdressen As Hashtable
    Dim AdressNamen As Hashtable
    Dim BICtoBlz As Hashtable
    Dim KreditorKonten As Hashtable

    ''' <summary>
    ''' Decimal keeps cent amounts exact. For example, 0.10 + 0.20 gives 0.30, where Double would
    ''' give 0.30000000000000004.
    ''' </summary>
    Dim NettoBetrag As Decimal
    Dim SktoBetrag As Decimal
    Dim DuplUeNr As Decimal

    Dim tmpKreditKtoNr As Decimal
    ''' <summary>
    ''' Starts as Nothing like the other lists and must be created before use.
    ''' </summary>
    Dim listUeNummern As List(Of String)

    Dim AltesDurchfMerkMal As String

#End Region

End Class
