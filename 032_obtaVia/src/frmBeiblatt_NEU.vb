Option Explicit On


Imports obtaVia.DbAlles
Imports AuswahlObjBeBn
Imports System
Imports combit.ListLabel24

Imports quariRa
Imports quariRa.clsVersandAddress
Imports quariRa.clsVersand
Imports quariRa.globalAllgFunk
Imports quariRa.Allgemein
Imports quariRa.Controls
Imports quariRa.CStringExtensions
Imports hvwAllgError.CAllgemeineError
Imports GlobaleProperties
Imports combit.ListLabel24.Preview

Partial Public Class frmBeiblatt_NEU

    Private Const int_vers As String = "#1#" '17.04.2014 Neuentwicklung obtaVia

    'Allgemeine Datatabellen und Connections
    Dim EinstData As DataTable
    'übergeben vom globalen Pool
    Dim EinstCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Every DataTable gets its own hvwDBConNET instance. All of these connection objects are
    ''' created with the form, before the constructor body runs.
    ''' </summary>
    Dim KkData As DataTable
    Dim KkCon As New hvwDBCon.hvwDBConNET
    Dim HeData As DataTable
    Dim HeCon As New hvwDBCon.hvwDBConNET
    Dim WrkCon As New hvwDBCon.hvwDBConNET
    Dim WrkData As DataTable

    Dim ObDataGross As DataTable
    Dim ObConGross As New hvwDBCon.hvwDBConNET
    Dim ObDataHerst As DataTable
    Dim ObConHerst As New hvwDBCon.hvwDBConNET
    Dim ObDataInstandh As DataTable
    Dim ObConInstandh As New hvwDBCon.hvwDBConNET
    Dim ObDataInstands As DataTable
    Dim ObConInstands As New hvwDBCon.hvwDBConNET

    Dim HeBeiblData As DataTable
    Dim HeBeiblCon As New hvwDBCon.hvwDBConNET
    Dim HeBeiblDataRückl As DataTable
    Dim HeBeiblConRückl As New hvwDBCon.hvwDBConNET
    Dim HeBeiblDataInsts As DataTable
    Dim HeBeiblConInsts As New hvwDBCon.hvwDBConNET

    Dim HbData As DataTable 'Objektbeteiligungstabelle
    Dim HbCon As New hvwDBCon.hvwDBConNET
    Dim BuData As DataTable
    Dim BuCon As New hvwDBCon.hvwDBConNET


    Dim HeBeiblTeilerCon As New hvwDBCon.hvwDBConNET
    Dim HeBeiblTeilerData As DataTable

    Dim HeTeilerCon As New hvwDBCon.hvwDBConNET
    Dim HeTeilerData As DataTable

    Dim AbrechnungsEndeJahr As Integer
    Dim LtztBeiblJahr As Integer = 0

    Dim MailversandTable As clsMailversandTabelle

    Dim bKeinMailVersand As Boolean = False

    Dim PDFDateiName As String = ""


    ''' <summary>
    ''' These tables are declared without New and stay Nothing until they are assigned.
    ''' </summary>
    Dim ÜbergabeTabelle As DataTable
    Dim ÜbergabeTabelleObj As DataTable
    Dim ÜbergabeTabelleObjAntrag As DataTable 'Plus pos.10 bei Wohnungseigentum
    Dim ÜbergabeTabelleHe As DataTable
    Dim ÜbergabeTabelleHeBasis As DataTable '14.05.2014 bei Kontrolliste nur die Basis der Rücklage mitnehmen
    Dim ÜbergabeTabelleHeRücklage As DataTable '14.05.2014 bei Kontrolliste die komprimierte "Gesamtrücklage" mitnehmen
    Dim MaData As DataTable

    Dim ObjData As DataTable


    ''' <summary>
    ''' Holds the totals at object level. As a Structure it is a value type: a local copy taken from
    ''' ObjSummen does not change the field, and every member starts at 0.
    ''' </summary>
    Private Structure ObjSummObjekt

        Dim NetObjBetr As Decimal
        Dim AfaObjBetr As Decimal
        Dim MindAfaObjBetr As Decimal
        Dim MaxAfaObjBetr As Decimal
        Dim RestObjBetr As Decimal
        Dim VerglObjBetr As Decimal
        Dim AbrObjBetr As Decimal

        Dim FinanzObjKMK As Decimal

        Dim HeAktivAbschnObjBetr As Decimal
        Dim HeAktivRzObjBetr As Decimal
        Dim HePassivAbschnObjBetr As Decimal
        Dim HeAbschnAfaObjBetr As Decimal
        Dim HeAktivRzAfaObjBetr As Decimal
        Dim HeAbschnAusschObjBetr As Decimal
        Dim HeRzAusschObjBetr As Decimal
        Dim HeAbschnGemeldetObjBetr As Decimal
        Dim HeAbschnPZGemeldetObjBetr As Decimal
        Dim HeRzGemeldetObjBetr As Decimal
    End Structure
    ''' <summary>
    ''' Assigning New ObjSummObjekt clears all of its totals at once.
    ''' </summary>
    Private ObjSummen As ObjSummObjekt

    ''' <summary>
    ''' Holds the totals at the He level next to the object totals, with the same value-type copy
    ''' and zero-start rules.
    ''' </summary>
    Private Structure HeSummObjekt
        Dim NetHeBetr As Decimal
        Dim AfaHeBetr As Decimal
        Dim RestHeBetr As Decimal
        Dim VerglHeBetr As Decimal 'Vergleichsbetrag 

        Dim AktivHeAbschnBetr As Decimal
        Dim AktivHeRzBetr As Decimal
        Dim PassivHeAbschnBetr As Decimal
        Dim HeAbschnAfaBetr As Decimal
        Dim HeAktivRzAfaBetr As Decimal
        Dim AbschnAusschBetr As Decimal
        Dim RzAusschBetr_Vor As Decimal     '16.07.2015 auf _Vor geändert
        Dim RzAusschForderung As Decimal
        Dim HeAbschnGemeldetBetr As Decimal
        Dim HeAbschnPZGemeldetBetr As Decimal
        Dim HeRzGemeldetBetr As Decimal
    End Structure
    Private HeSummen As HeSummObjekt

    ''' <summary>
    ''' This set mirrors the ÜbergabeTabelle set above, one table for each.
    ''' </summary>
    Dim PDFÜbergabeTabelle As DataTable
    Dim PDFÜbergabeTabelleObj As DataTable
    Dim PDFÜbergabeTabelleObjAntrag As DataTable 'Plus pos.10 bei Wohnungseigentum


    Dim PDFÜbergabeTabelleHe As DataTable
    Dim PDFÜbergabeTabelleHeBasis As DataTable '14.05.2014 bei Kontrolliste nur die Basis der Rücklage mitnehmen
    Dim PDFÜbergabeTabelleHeRücklage As DataTable '14.05.2014 bei Kontrolliste die komprimierte "Gesamtrücklage" mitnehmen
    Dim tblAdressObjNummern As DataTable 'hier werden pro Datensatz Adressnummer und relevante Objektnummern gesammelt, 29.05.2015 in Auswahl integriert

    Dim DruckAdrNr As Integer
    Dim RücklAuflösungBeendet As Boolean 'gesteuert durch das Feldobjekt Namens "AktuellerRzAusschWE_Basis" oder "Gesamtrücklage_Kontrollliste"
    Dim ZwischensummenzeileAusgegeben As Boolean
    Dim VerglBeiblPos As Integer = 0

    ''' <summary>
    ''' This dictionary is declared without New, so it is Nothing until it is assigned.
    ''' </summary>
    Dim briefKopfDict As Dictionary(Of Integer, String)

    ''' <summary>
    ''' InitializeComponent runs after the field initializers, so the connection objects already
    ''' exist when the controls are built.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
