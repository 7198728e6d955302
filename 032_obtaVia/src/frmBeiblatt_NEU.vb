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


    Private ObjSummen As ObjSummObjekt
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
