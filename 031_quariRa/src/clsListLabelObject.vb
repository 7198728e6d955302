Option Explicit On

Imports System.IO

Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports combit.ListLabel24
Imports System.Drawing.Printing

''' <summary>
''' Auslagerung des älteren Teiles.
''' </summary>
''' <remarks></remarks>
Public Class clsListLabelObject
#Region "ListLabel Objekt-Felder"
    Private Info As New hvwZwInfo.hvwZwInfo
    Private hvwPrinter As hvwPrintDialog

    'Übernahme aus dem Aufrufenden Fenster - An dieser Stellen für den Mailversand vorgesehen
    Private VonDatumFuerPDF As Date
    Private BisDatumFuerPDF As Date

    Private err As New hvwAllgError.hvwAllgError
    Private funktionen As New quariRa

#Region "ListLabel Tabellen-Felder"
    Private ÜbergabeTabelle As DataTable
    Private PDFÜbergabeTabelle As DataTable
#End Region

#End Region


    Public PDFDateiName As String
    Private MaData As System.Data.DataTable

    ''' <summary>
    ''' Initialisierung von ListLabel Objekt
    ''' </summary>
    ''' <remarks>Wichtig ist die Info - Instanz!!!</remarks>
    Public Sub New( _
        ByVal _info As hvwZwInfo.hvwZwInfo, _
        ByVal _ÜbergabeTabelle As DataTable, _
        ByVal TemplateFileName As String, _
        Optional ByVal _VonDatum As Date = #12/30/1899#, _
        Optional ByVal _BisDatum As Date = #12/30/1899#, _
        Optional ByVal _bConvertCRLF As Boolean = True, _
        Optional ByVal _bAutoShowSelectFile As Boolean = False, _
        Optional ByVal _bAutoShowPrintOptions As Boolean = False, _
        Optional ByVal _LLPrintMode As LlPrintMode = LlPrintMode.Normal _
        )

        ' Checked first, because every later step reads Info.ListLabel.
        If IsNothing(_info) Then Throw New MissingMemberException("Info-Feld wurde mit NOTHING übergeben")
        Info = _info

        'PDF-Import Vorbereitung, um die Daten aus dem Objekt zu eruieren:
        Me.InitializePrintDialogForPDFExport(3)

        ' Without a table, both table fields stay Nothing, and ExportObjektToPDF then has no
        ' target table for ImportRow.
        If Not IsNothing(_ÜbergabeTabelle) Then
            ÜbergabeTabelle = _ÜbergabeTabelle
            PDFÜbergabeTabelle = New DataTable
            PDFÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName

            ' Clone copies columns and table name but no rows, so the PDF table starts empty with
            ' the same schema; this replaces the instance created just above.
            PDFÜbergabeTabelle = ÜbergabeTabelle.Clone
        End If

        'Allgemeine Parameter für Hauptfunktion:
        Me.SetListLabelAllgemeineParameter(TemplateFileName, _bConvertCRLF, _bAutoShowSelectFile, _bAutoShowPrintOptions, _LLPrintMode)

        ' The default #12/30/1899# means "no date"; the preview only takes VonDatumFuerPDF when it
        ' is later than that.
        VonDatumFuerPDF = _VonDatum
        BisDatumFuerPDF = _BisDatum
    End Sub

    ''' <summary>
    ''' Destruktor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Finalize()
        'Destruktor!!
        If IsNothing(Info) Then Exit Sub
        ' With Info already Nothing, a second call returns early and does not touch hvwPrinter
        ' again.
        Info = Nothing
        ' 26.03.09: Bei unserem Programm macht die Existenz von hvwPrinter die hvwUserFKT zur Leiche!!
        If Not IsNothing(hvwPrinter) Then
            hvwPrinter.Dispose()
            hvwPrinter = Nothing
        End If
    End Sub

    ''' <summary>
    ''' DruckModus values other than these two do nothing.
    ''' </summary>
    Public Sub PrintListLabel(ByVal PrintMode As DruckModus, ByVal MailversandTable As clsMailversandTabelle)
        If PrintMode = DruckModus.EchtVerarbeitung Then
            'Vorschau mit anschließendem manuellen Druck
            Me.PrintToPrintPreview(MailversandTable)
        ElseIf PrintMode = DruckModus.DesignerModus Then
            'Funktion aufrufen:
            Me.PrintToLLDesigner()
        End If
    End Sub

    ''' <summary>
    ''' Übergabe der allgem. Parameter - um mehrere Listen mit denselben Einstellungen immer
    '''           zu übergeben (z.B. WindowsBezeichnung etc.)
    ''' </summary>
    ''' <param name="TemplateFileName">Templatename</param>
    ''' <param name="bConvertCRLF">Bem.Feld mit Steuerzeichen (bei true)</param>
    ''' <param name="bAutoShowSelectFile"></param>
    ''' <param name="bAutoShowPrintOptions"></param>
    ''' <param name="LlPrintMode">wichtig hier ist zumeist Preview!</param>
    ''' <remarks></remarks>
    Private Sub SetListLabelAllgemeineParameter(ByVal TemplateFileName As String, _
            Optional ByVal bConvertCRLF As Boolean = True, _
            Optional ByVal bAutoShowSelectFile As Boolean = False, _
            Optional ByVal bAutoShowPrintOptions As Boolean = False, _
            Optional ByVal LlPrintMode As LlPrintMode = LlPrintMode.Normal)

        'Allgemeine Abklärungen:
        Info.ListLabel.ConvertCRLF = bConvertCRLF
        Info.ListLabel.AutoShowSelectFile = bAutoShowSelectFile
        Info.ListLabel.AutoShowPrintOptions = bAutoShowPrintOptions
        ' Output target for the engine; previews are meant to pass LlPrintMode.Preview here.
        Info.ListLabel.AutoDestination = LlPrintMode

        'Template Path abklären:
        Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & TemplateFileName

    End Sub

    ''' <summary>
    ''' Formular zur Übergabe an die Printfunktion ListLabel-Ausdruck
    ''' </summary>
    ''' <remarks>Hier wird das Formular verändert!</remarks>
    Private Sub InitializePrintDialogForPrintPreview()
        ' 26.03.09: clsHVWUserFunktionen ausgetauscht!
        If Not IsNothing(Me.hvwPrinter) Then Me.hvwPrinter.Dispose()
        Me.hvwPrinter = New hvwPrintDialog()
        Me.hvwPrinter.bNurSammelPDF = False
        Me.hvwPrinter.intArt = 3   'Finanzamsbestätigung
        Me.hvwPrinter.DruckÜbergabeText = "Finanzamtsbestätigung"

        'Hier eine schleifenzugehörende Variable verwenden!!
        If VonDatumFuerPDF > "30.12.1899" Then
            ' Only a real start date is passed on; with the default date, AuswertAbDatum is left
            ' as the dialog sets it.
            Me.hvwPrinter.AuswertAbDatum = VonDatumFuerPDF
        End If
    End Sub

    ''' <summary>
    ''' Die Daten werden gleich in Dateiperseverzeichnis abgelegt:
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PrintToPrintPreview(ByVal MailversandTable As clsMailversandTabelle)
        ' The full table is bound under the name "Tabelle", the same name the designer and the PDF
        ' export use.
        Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")

        'Formular zur Übergabe an die Printfunktion ListLabel-Ausdruck
        Me.InitializePrintDialogForPrintPreview()

        'Formular füllen - Initialisierung:
        hvwPrinter.init( _
            Info, _
            Nothing, _
            "1", _
            "1", _
            "1", _
            "1", _
            "1", _
            "1")

        ' The log table is only handed over when one was given; only in that case is mail template
        ' 4 set.
        If Not IsNothing(MailversandTable) Then
            If Not IsNothing(MailversandTable.GetMailversandTabelle) Then
                hvwPrinter.dtDruckProtokoll = MailversandTable.GetMailversandTabelle()
                hvwPrinter.MailVorlagenID = 4
            End If
            ' This only clears the local ByVal parameter; the caller's reference is unaffected.
            MailversandTable = Nothing
        End If

        '21.12.09: Die Printdialog box zeigen!!!
        hvwPrinter.ShowDialog()
    End Sub

    ''' <summary>
    ''' ListLabel Designer Ansicht - für Layoutänderungen vorgesehen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PrintToLLDesigner()
        ' A disposed engine is ignored silently, engine errors are shown in a message box, and any
        ' other exception propagates to the caller.
        Try
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Info.ListLabel.Design()
        Catch ex As System.ObjectDisposedException
        Catch ex As combit.ListLabel24.ListLabelException
            MsgBox(("Information: " & ex.Message & Constants.vbCrLf & "This information was generated by a List & Label custom exception."), MsgBoxStyle.Information, "List&Label Designer Fehler")
        End Try
    End Sub

    ''' <summary>
    ''' Formular zur Übergabe an die Printfunktion ListLabel-PDF Export
    ''' </summary>
    ''' <remarks>Hier wird das Formular verändert!</remarks>
    Private Sub InitializePrintDialogForPDFExport(ByVal intArt As Integer)
        ' 26.03.09: clsHVWUserFunktionen ausgetauscht
        Me.hvwPrinter = New hvwPrintDialog

        'Formular füllen - Initialisierung:
        hvwPrinter.init( _
            Info, _
            Nothing, _
            "1", _
            "1", _
            "1", _
            "1", _
            "1", _
            "1")

        ' Set after init; ExportObjektToPDF builds a file name only for intArt 3.
        hvwPrinter.intArt = intArt
        hvwPrinter.bInDokuSpeichern = funktionen.SaveToDokuVerw(Info)

    End Sub

    ''' <summary>
    ''' Exports only the rows of the passed table that match ObjNr, BeNr and BnNr; this parameter
    ''' hides the field of the same name. It returns silently when there is no dialog, no table or
    ''' no matching row.
    ''' </summary>
    Public Sub ExportObjektToPDF(ByVal ObjNr As Integer, _
                          ByVal BeNr As Integer, _
                          ByVal BnNr As Integer, _
                          ByVal ÜbergabeTabelle As DataTable)
        '-----------------------------------------------------------------------------------
        'Bezeichnung:      F_Print_Fab 
        'Beschreibung      Ausdrucken einer Bestätigung für das Finanzamt
        'Aufgerufen von:   Wenn neue Einheit anlegen
        '                  Aufruf von Pkt 1 Pkt2 Pkt3
        'Aufrufe:          SB-frmEndeBnListe
        'Erstellt:         7.3.2003
        '-----------------------------------------------------------------------------------

        Try

            'Wenn nichts übergeben wurde:
            If IsNothing(hvwPrinter) Then
                Exit Sub
            End If
            If IsNothing(ÜbergabeTabelle) Then
                Exit Sub
            End If

            'Alle Alten Daten löschen
            If Not IsNothing(PDFÜbergabeTabelle) Then
                ' Cleared so that each export contains only the current unit's rows.
                PDFÜbergabeTabelle.Rows.Clear()
            End If

            'AKT-Adresse, ObjNr, BENR, DOKUID abdatenbankzugriff
            Dim ÜbergabeRow() As System.Data.DataRow = ÜbergabeTabelle.Select( _
                      "ObjNr = '" & ObjNr.ToString & "' " & _
                      "AND BeNr = '" & BeNr.ToString & "' " & _
                      "AND BnNr = '" & BnNr.ToString & "'", "")

            'AKTDokuID abfragen:
            If ÜbergabeRow.Length = 0 Then
                Exit Sub
            End If

            'ALLE AKTDokuID (Berechnung wenn gesamte Miete bezahlt wurde) die auf OffenerPosten gefunden wurden aufzählen
            'Jeden Datensatz gesondert bearbeiten:
            Dim iZaehler As Integer
            For iZaehler = 0 To (ÜbergabeRow.Length - 1)
                ' ImportRow needs the passed table to have the same columns as the constructor
                ' table that PDFÜbergabeTabelle was cloned from.
                PDFÜbergabeTabelle.ImportRow(ÜbergabeRow(iZaehler))
            Next

            If PDFÜbergabeTabelle.Rows.Count = 0 Then
                Exit Sub
            End If

            ' The binding now points at the filtered table; preview and designer rebind
            ' ÜbergabeTabelle themselves.
            Info.ListLabel.SetDataBinding(PDFÜbergabeTabelle, "Tabelle")

            ' Mögliche Fallunterscheidung der Dateinamensbildung
            Dim intOutputVarianten As Integer = hvwPrinter.intArt
            Select Case intOutputVarianten
                Case 3
                    ' BeNr 45 and BnNr 1 give "-0045-01", and the end is the month and year of
                    ' VonDatumFuerPDF; the default date gives "_12_1899".
                    PDFDateiName = "FAB_" & New quariRa().FormatierteObjNr(ObjNr) & "-" & BeNr.ToString("D4") & "-" & BnNr.ToString("D2") & "_" & Format(VonDatumFuerPDF, "MM_yyyy") & ".pdf"

                    hvwPrinter.ObjNr = ObjNr
                    hvwPrinter.BeNr = BeNr
                    hvwPrinter.BnNr = BnNr

                ' For any other intArt, PDFDateiName keeps whatever value it already had.
                Case Else
            End Select

            hvwPrinter.DirectPDF(PDFDateiName, False)

        Catch ex As Exception
            ' Errors are reported through err and not rethrown, so the caller cannot tell a failed
            ' export from a successful one.
            err.ProgrammName = "frmFAB, in ExportObjektToPDF"
            err.VbStandardFehler(ex)

        End Try

    End Sub

End Class
