' Der Druckdialog, über den jeder Druck läuft: das Formular setzt die Werte des Drucks, ruft init und zeigt ihn.
' Gewählt wird Drucker, Vorschau, PDF, E-Mail-Versand (frmSendMail) oder Excel; ausgegeben wird über Info.ListLabel.
Imports System.IO
Imports System.Text.RegularExpressions
Imports combit.ListLabel24

' Wie clsListLabelObject.PrintListLabel druckt
Public Enum DruckModus
    EchtVerarbeitung
    DesignerModus
End Enum

Public Class hvwPrintDialog
    Inherits Form

    ' Art des Drucks, nach der SetDokuPfad den Ordner wählt: 1 Objekt, 2 Be, 3 Bn, 4 Sub-Bn, 5 He, 6 Mandant
    Public intArt As Integer = 1
    Public ObjNr, BeNr, BnNr, SubBnNr, HeNr, SubVermieterAdrNr, HauseigentuemerAdrNr, MailVorlagenID As Integer
    Public SubBn, bInDokuSpeichern, bNurSammelPDF, keineEinzelPdfs, mitVersAdr, hvwExcelExport As Boolean
    Public DruckÜbergabeText As String = ""
    Public PdfDateiName As String = ""
    Public AuswertAbDatum As Date = Today
    Public AuswertBisDatum As Date = #12/30/1899#
    Public dtDruckProtokoll, dtExcel As DataTable

    Private Info As hvwZwInfo.hvwZwInfo
    Private ExcelVorlage As String
    Private PdfInDoku As Boolean
    Private ReadOnly funktionen As New quariRa
    Friend WithEvents cmdPdf, cmdMail, cmdDrucken, cmdVorschau, cmdExcel, cmdAbbrechen As Button

    Public Sub New()
        Text = "Drucken"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        Dim leiste As New FlowLayoutPanel With {.AutoSize = True}
        cmdDrucken = New Button With {.Name = "cmdDrucken", .Text = "Drucken"}
        cmdVorschau = New Button With {.Name = "cmdVorschau", .Text = "Vorschau"}
        cmdPdf = New Button With {.Name = "cmdPdf", .Text = "PDF"}
        cmdMail = New Button With {.Name = "cmdMail", .Text = "E-Mail"}
        cmdExcel = New Button With {.Name = "cmdExcel", .Text = "Excel"}
        cmdAbbrechen = New Button With {.Name = "cmdAbbrechen", .Text = "Abbrechen"}
        leiste.Controls.AddRange({cmdDrucken, cmdVorschau, cmdPdf, cmdMail, cmdExcel, cmdAbbrechen})
        Controls.Add(leiste)
        CancelButton = cmdAbbrechen
    End Sub

    ''' <summary>
    ''' Die sechs Schalter geben frei ("1") oder sperren ("0"): PDF, E-Mail-Versand, Drucker, Vorschau, Excel und die
    ''' Ablage der PDF in der Dokumentenverwaltung. Excel braucht zudem eine Excel-Vorlage oder dtExcel, E-Mail ein
    ''' Druckprotokoll.
    ''' </summary>
    Public Sub init(ByVal nf As hvwZwInfo.hvwZwInfo, ByVal excelVorlageDatei As String, Optional ByVal pdf As String = "1",
                    Optional ByVal mail As String = "1", Optional ByVal drucker As String = "1", Optional ByVal vorschau As String = "1",
                    Optional ByVal excel As String = "1", Optional ByVal doku As String = "1")
        Info = nf
        ExcelVorlage = excelVorlageDatei
        cmdPdf.Enabled = pdf = "1"
        cmdMail.Enabled = mail = "1"
        cmdDrucken.Enabled = drucker = "1"
        cmdVorschau.Enabled = vorschau = "1"
        cmdExcel.Enabled = excel = "1"
        PdfInDoku = doku = "1"
    End Sub

    ' Die Formulare setzen Druckprotokoll und Excel-Daten erst nach init.
    Private Sub hvwPrintDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        cmdMail.Enabled = cmdMail.Enabled AndAlso dtDruckProtokoll IsNot Nothing AndAlso dtDruckProtokoll.Rows.Count > 0
        cmdExcel.Enabled = cmdExcel.Enabled AndAlso (Not String.IsNullOrEmpty(ExcelVorlage) OrElse (hvwExcelExport AndAlso dtExcel IsNot Nothing))
    End Sub

    Private Sub cmdDrucken_Click(sender As Object, e As EventArgs) Handles cmdDrucken.Click, cmdVorschau.Click
        Info.ListLabel.AutoDestination = If(sender Is cmdVorschau, LlPrintMode.Preview, LlPrintMode.Normal)
        Info.ListLabel.Print()
        Close()
    End Sub

    Private Sub cmdPdf_Click(sender As Object, e As EventArgs) Handles cmdPdf.Click
        bInDokuSpeichern = bInDokuSpeichern And PdfInDoku
        DirectPDF("", SubBn)
        Close()
    End Sub

    ' Versendet die PDFs des Druckprotokolls; was nicht gemailt wurde, wird auf Wunsch gedruckt.
    Private Sub cmdMail_Click(sender As Object, e As EventArgs) Handles cmdMail.Click
        Using versand As New frmSendMail With {.dtDruckProtokoll = dtDruckProtokoll, .MailVorlagenId = MailVorlagenID, .intArt = intArt,
                                               .DruckÜbergabeText = DruckÜbergabeText, .AuswertAbDatum = AuswertAbDatum,
                                               .AuswertBisDatum = AuswertBisDatum, .ObjNr = ObjNr, .BeNr = BeNr, .BnNr = BnNr, .HeNr = HeNr}
            versand.init(Info)
            versand.ShowDialog(Me)
            If versand.nichtGesendeteDrucken AndAlso versand.lstPrintThisPages.Count > 0 Then DirectPrint()
        End Using
        Close()
    End Sub

    Private Sub cmdExcel_Click(sender As Object, e As EventArgs) Handles cmdExcel.Click
        DirectExcel(funktionen.GetTempSpacePfadEndsWBackslash(Info.HvDbPfadMand) & NeuerDateiName(".xlsx"))
        Close()
    End Sub

    Private Sub cmdAbbrechen_Click(sender As Object, e As EventArgs) Handles cmdAbbrechen.Click
        Close()
    End Sub

    Public Sub DirectPrint()
        Info.ListLabel.AutoDestination = LlPrintMode.Normal
        Info.ListLabel.Print()
    End Sub

    ''' <summary>
    ''' Schreibt den gebundenen Bericht als PDF in den Temp-Ordner, aus dem frmSendMail die Anhänge nimmt, und bei
    ''' bInDokuSpeichern auch in den Ordner der Dokumentenverwaltung. Ohne Namen wird einer gebildet.
    ''' </summary>
    Public Sub DirectPDF(ByVal dateiName As String, ByVal subBns As Boolean)
        If dateiName = "" Then dateiName = NeuerDateiName(".pdf")
        Dim ziel As String = funktionen.GetTempSpacePfadEndsWBackslash(Info.HvDbPfadMand, True) & dateiName
        Info.ListLabel.Export(New ExportConfiguration(LlExportTarget.Pdf, ziel, Info.ListLabel.AutoProjectFile))
        If bInDokuSpeichern Then File.Copy(ziel, SetDokuPfad(dateiName, subBns, True) & dateiName, True)
    End Sub

    ' Mit dtExcel über den Excel-Export des Programms, sonst mit der Excel-Vorlage über List & Label.
    Public Sub DirectExcel(ByVal dateiPfad As String)
        If hvwExcelExport AndAlso dtExcel IsNot Nothing Then
            ExportToExcel(dateiPfad, dtExcel, Nothing, SubBn, mitVersAdr)
        Else
            Info.ListLabel.Export(New ExportConfiguration(LlExportTarget.Xls, dateiPfad, Info.HvDbPfadTemplate & "\Templates\" & ExcelVorlage))
        End If
    End Sub

    ''' <summary>
    ''' Ordner der Dokumentenverwaltung (endet mit \) für die Nummern des Drucks: Sub-Vermieter unter SV\AdrNr,
    ''' Hauseigentümer einer Adresse unter HE\AdrNr, sonst Objekt\Be\Bn oder Objekt\HE\He, Mandantenlisten im Mandanten.
    ''' </summary>
    Public Function SetDokuPfad(ByVal dateiName As String, ByVal subBns As Boolean, ByVal anlegen As Boolean) As String
        Dim pfad As String = funktionen.getDokPath() & Info.MandantNummer & "\"
        If SubBn OrElse subBns Then
            pfad &= "SV\" & SubVermieterAdrNr & "\"
            If intArt = 4 Then pfad &= ObjNr & "\" & BeNr & "\" & SubBnNr & "\"
        ElseIf intArt = 5 AndAlso HauseigentuemerAdrNr > 0 Then
            pfad &= "HE\" & HauseigentuemerAdrNr & "\" & ObjNr & "\"
        ElseIf intArt <> 6 Then
            pfad = funktionen.GetPdfPfadAusDokuVerwaltung(Info, ObjNr, If(intArt = 5, HeNr, If(intArt = 1, 0, BeNr)),
                                                          If(intArt = 3 OrElse intArt = 4, BnNr, 0), intArt = 5)
        End If
        If anlegen Then Directory.CreateDirectory(pfad)
        Return pfad
    End Function

    ' Seiten einer PDF-Datei: ihre Objekte "/Type /Page"; eine Datei hat mindestens eine Seite.
    Public Function CountPdfPages(ByVal dateiPfad As String) As Integer
        Dim inhalt As String = File.ReadAllText(dateiPfad, System.Text.Encoding.GetEncoding(28591))
        Return Math.Max(1, Regex.Matches(inhalt, "/Type\s*/Page\b").Count)
    End Function

    ' PdfDateiName gibt den Anfang vor, sonst der Drucktext oder der Name der Druckvorlage.
    Private Function NeuerDateiName(ByVal endung As String) As String
        Dim anfang As String = PdfDateiName
        If anfang = "" Then anfang = If(DruckÜbergabeText <> "", DruckÜbergabeText, Path.GetFileNameWithoutExtension(Info.ListLabel.AutoProjectFile.Replace("\"c, "/"c))) & "_"
        Return anfang & Format(Now, "yyyyMMdd_HHmmss") & endung
    End Function
End Class
