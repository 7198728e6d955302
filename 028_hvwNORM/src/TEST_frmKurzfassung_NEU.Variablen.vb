' Holds the working state for a summary report form and the handlers that start its List & Label
' report designer and close its databases. Three nested classes act as plain state containers.
' BnVariablen keeps the zero-padded numbers, VAT tables and running totals for one BeNr/BnNr pair.
' ObjVariablen keeps per-object key data, and AnschrObj holds address fields. A test helper writes
' a DataTable to a text file. The designer handler runs the general print start and end routines
' first and stops if either sets VerarbAbgebrochen.
Imports System.IO
Imports combit.ListLabel24

Partial Public Class TEST_frmKurzfassung_NEU
    Inherits quariRa.hvwStandardForm
#Region "Form-Variable"

#Region "Test"
    Private Sub GibAlleSpaltenAus(dt As DataTable)
        ' The output file is named after the table's TableName in a fixed directory, so two tables
        ' with the same name write to the same file.
        Dim filePath As String = "D:\HVW\Datenbanken\HVWDAT.PRIROVIO\textTests\" & dt.TableName & ".txt"
        ' Passing False for append overwrites any earlier dump of that table rather than adding to
        ' it.
        Using text As New StreamWriter(filePath, False)
            For Each row As DataRow In dt.Rows
                ' Each row becomes one line of its field values joined by semicolons, using
                ' ToString under the current culture, so a row (1, "A", 2.5) becomes "1;A;2,5"
                ' under a German culture. DBNull fields become empty text between the separators.
                Dim allSpalten As String = String.Join(";", row.ItemArray.Select(Function(s) s.ToString()).ToArray())

                text.WriteLine(allSpalten)
            Next
        End Using
        Return
    End Sub
#End Region

#Region " ListLabel-Variable"



#End Region

#Region "Klasse BnVariablen"
    '============================================================
    ' Klasse BnVariablen
    '============================================================
    Friend Class BnVariablen

        ' BeNr und BnNr
        Public FNullBeNr As String
        Public FNullBnNr As String

        ' BeAlleBetr - Einzelschlüssel
        Public AllgBeEinzelSchlüssel As Decimal

        ' BeAlle - Mehrwertsteuer
        Public BnMwstProz As Decimal
        Public RechMwstProz As Decimal
        Public varRechMwstProz As Decimal
        ''' <summary>
        ''' Declaring a VB array with (10) gives indices 0 to 10, so each of these tables has eleven
        ''' slots.
        ''' </summary>
        Public TabMwstProz(10) As Decimal
        Public TabMwstSumme(10) As Decimal
        Public TabMwstGesamtAufwBeAnteilSumme(10) As Decimal
        Public TabMwstGesamtAkontoSumme(10) As Decimal
        Public TabMwstGesamtSvSumme(10) As Decimal

        ' Gesamtsummen
        Public RömSumme As Decimal
        Public PosSumme As Decimal
        Public BlockSumme As Decimal
        Public RömPos1 As String
        Public ABCPos2 As String
        Public BkBlockPosText As String
        Public SchlüsselBetragIhrAnteil As Decimal
        Public BeAnteiligerBetrag As Decimal
        Public VerarbPos2 As String
        Public VerarbPos1Pos2 As String
        Public VorigeApos2 As String
        Public APos1 As String
        Public APos2 As String
        Public APos3 As String
        Public vorigeKontoBkBlockPos As String
        Public VerglPos2 As String
        Public VerglPos1Pos2 As String

        ' Aufwand/Ergebnis
        Public GesamtAufwandSumme As Decimal
        Public ZwischenSummeBe As Decimal

        ' Anz Spalten Gesamttabelle
        Public ZeilenAnz As Long

        ' Zeilen
        Public PostenJahressumme As Decimal
        Public PostenMwst As Decimal
        Public PostenJahressummeExklMwst As Decimal
        Public GesamtErgebnisSumme As Decimal
        Public VorigePoNr As String
        Public ZeilePoBezeichnung As String
        Public ZeilePoNr As String
        Public ZeilePoMwstProzent As String

        ' ***********************************************************

        Public Sub New(BeNr As Integer, BnNr As Integer)
            Dim i As Integer

            ' BeNr und BnNr
            FNullBeNr = Format(BeNr, "0000")
            FNullBnNr = Format(BnNr, "00")

            ' Mehrwertsteuer
            For i = 0 To 9
                ' Only indices 0 to 9 receive 999, so index 10 keeps the Decimal default of 0.
                TabMwstProz(i) = 999
            Next

        End Sub

    End Class
#End Region

#Region "Klasse ObjVariablen"
    ''' <summary>
    ''' Holds per-object data, and a new instance is built from an object number.
    ''' </summary>
    Friend Class ObjVariablen

        ' Allgemeine Objektdaten
        Public Pr_ObjNr As String
        ''' <summary>
        ''' Starts as False on every new instance.
        ''' </summary>
        Public ObjÜberspringen As Boolean = False
        Public ObjStatus As Date

        ' Anz Konten
        Public AnzKontenAllgAuft As Long
        Public AnzKontenAbwAuft As Long

        ' Nutzfläche
        Public NutzflSumme As Decimal
        Public NutzflSchlBez As String
        Public NutzflSchlAnzDezimalen As Integer

        ' Allgemeine Schlüsselsumme
        Public SchlüsselPos As String
        Public AllgSchlSumme As Object
        Public AllgSchlPos As String
        Public AllgSchlBez As String
        Public AllgSchlAnzDezimalen As Integer

        ' Schlüsselsumme
        Public TabSchlPos(100) As Integer
        Public TabSchlBezeich(100) As String
        Public TabSchlAnzDezimalen(100) As Integer
        Public TabSchlSumme(100) As Decimal

        ' ***********************************************************

        Public Sub New(ObjNr As Integer)

            ' *** Initialisieren ***

            ' Schlüsselsumme
            ReDim TabSchlPos(100)
            ReDim TabSchlBezeich(100)
            ReDim TabSchlAnzDezimalen(100)
            ReDim TabSchlSumme(100)

            ' Schlüsselsumme
            ReDim TabSchlPos(100)
            ReDim TabSchlBezeich(100)
            ReDim TabSchlAnzDezimalen(100)
            ReDim TabSchlSumme(100)

            ' formattierte ObjNr
            Pr_ObjNr = (New quariRa.quariRa).FormatierteObjNr(ObjNr)

        End Sub

    End Class
#End Region

#Region "Klasse AnschrObj"
    '============================================================
    ' Klasse AnschrObj
    '============================================================
    Friend Class AnschrObj

        ''' <summary>
        ''' These are plain address fields with no defaults or logic.
        ''' </summary>
        Public AnschrAnredeZeile As String
        Public AnrSymbLangeAnrede As Integer
        Public AnschrName As String
        Public AnschrName2 As String
        Public AnschrName3 As String
        Public AnschrAdrNr As Integer
        Public AnschrAnrLetztStelle As String
        Public AnschrStrasse As String
        Public AnschrTuerNr As String
        Public AnschrPlz As String
        Public AnschrOrt As String
        Public AnschrBlock As String
        Public AnschrStiege As String
        Public AnschrStock As String
        Public AnschrNationalitätSymb As String

    End Class
#End Region

#End Region

#Region "ListLabel-Funktionen"
    Private Sub Designer2_Click(sender As Object, e As EventArgs) Handles Designer2.Click, Designer.Click

        ' design2 is True only when Designer2 raised the click, and a click on Designer sets it to
        ' False.
        design2 = sender Is Designer2
        ' Both general print routines must finish before the designer opens. Either one can set
        ' VerarbAbgebrochen, which ends the handler before Design is called.
        Call DruckBeginnAllgemein()
        If VerarbAbgebrochen = True Then Return

        Call DruckEndeAllgemein()
        If VerarbAbgebrochen = True Then Return

        ' The project type is set to List, combined with FileAlsoNew, before every designer call.
        Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
        ' Pending window messages are processed before the designer call, which does not return
        ' until the designer is closed.
        Application.DoEvents()
        Try
            Info.ListLabel.Design()

        Catch ex As ObjectDisposedException
            Return
        End Try

    End Sub

#End Region

    Private Sub TEST_frmKurzfassung_NEU_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        DatenbankenSchließen()
    End Sub

    ''' <summary>
    ''' VisibleChanged fires on both showing and hiding, so DatenbankenSchließen can run several
    ''' times for one form, together with the FormClosed handler.
    ''' </summary>
    Private Sub TEST_frmKurzfassung_NEU_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        DatenbankenSchließen()
    End Sub
End Class
