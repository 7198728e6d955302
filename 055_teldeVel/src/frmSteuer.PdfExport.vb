' Exports the tax report for a single object number to PDF through List & Label. ExportObjektToPDF
' starts from the form's full transfer tables. It copies only the rows of the chosen ObjNr into
' freshly cloned tables. It then links those tables in a DataSet by ObjNr, picks a template
' according to ListenArt, and hands the result to hvwPrinter.DirectPDF. The shared printer object
' must first be created by InitializePrintDialog, and the mandant data in MaData must hold at
' least one row. The visibility and close handlers both call DatenbankenSchließen.
Imports JetOleDb
Imports AuswahlObjBeBn
Imports quariRa
Imports hvwZwInfo
Imports hvwDBCon
Imports hvwAllgError
Imports combit.ListLabel24
Imports InputFeld
Imports GlobaleProperties


Partial Public Class frmSteuer
    Inherits hvwStandardForm

#Region "Enum"
    ''' <summary>
    ''' ListenArt is compared against these members to choose the file name, the tables and the
    ''' template, and it is also passed to the report as the variable Listen_Art.
    ''' </summary>
    Public Enum Art
        VoranmeldFormularInklDruck = 6
        VoranmeldKontendetailListe = 1
        VoranmeldFormularOhneDruck = 2
        JahreserklFormularInklDruck = 7
        VoranmeldListendruck = 3
        JahreserklListendruck = 4
        JahreserklKontendetailListe = 5
        Spaceholder = 999
    End Enum
#End Region

#Region "Variablen"


#End Region

    ''' <summary>
    ''' The filtered tables are rebuilt on every call, so repeated calls for different objects never
    ''' mix rows.
    ''' </summary>
    Private Sub ExportObjektToPDF(ByVal ObjNr As Integer, ByVal bInDoku As Boolean)

        Dim AusgabeDatei As String
        Dim strFormatiertObjektNr As String

        Try

            Dim boVoranmeldFormular As Boolean = (ListenArt = Art.VoranmeldFormularInklDruck)
            ' A form export is skipped silently when the period's year is before 2012 or later
            ' than the current year. For example, a year of 2011 with VoranmeldFormularInklDruck
            ' exits before any table is touched.
            Dim bo2012 As Boolean = (VoranmBisDatum.Year < 2012)
            Dim bhVorjahr As Integer = VoranmBisDatum.Year

            If boVoranmeldFormular And (bo2012 Or bhVorjahr > Now.Year) Then
                Exit Sub
            End If

            'Vorbereitung der benötigten Tabellen
            PDFÜbergabeTabelle = Nothing
            PDFÜbergabeTabelle = New DataTable
            PDFÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName
            ' Clone copies the schema and table name but no rows, so the PDF table starts empty
            ' and receives only the selected object's rows below.
            PDFÜbergabeTabelle = ÜbergabeTabelle.Clone()

            ' The optional tables are re-cloned only when their source exists; otherwise the PDF
            ' copy keeps whatever it held before.
            If Not IsNothing(ÜbergabeTabelleListe) Then
                PDFÜbergabeTabelleListe = Nothing
                PDFÜbergabeTabelleListe = New DataTable
                PDFÜbergabeTabelleListe.TableName = ÜbergabeTabelleListe.TableName
                PDFÜbergabeTabelleListe = ÜbergabeTabelleListe.Clone()
            End If

            If Not IsNothing(ÜbergabeTabelleDifferenzUst) Then
                PDFÜbergabeTabelleDifferenzUst = Nothing
                PDFÜbergabeTabelleDifferenzUst = New DataTable
                PDFÜbergabeTabelleDifferenzUst.TableName = ÜbergabeTabelleDifferenzUst.TableName
                PDFÜbergabeTabelleDifferenzUst = ÜbergabeTabelleDifferenzUst.Clone()
            End If

            If Not IsNothing(ÜbergabeTabelleKontoDetail) Then
                PDFÜbergabeTabelleKontoDetail = Nothing
                PDFÜbergabeTabelleKontoDetail = New DataTable
                PDFÜbergabeTabelleKontoDetail.TableName = ÜbergabeTabelleKontoDetail.TableName
                PDFÜbergabeTabelleKontoDetail = ÜbergabeTabelleKontoDetail.Clone()
            End If

            If Not IsNothing(ÜbergabeTabelleSeite1) Then
                PDFÜbergabeTabelleSeite1 = Nothing
                PDFÜbergabeTabelleSeite1 = New DataTable
                PDFÜbergabeTabelleSeite1.TableName = ÜbergabeTabelleSeite1.TableName
                PDFÜbergabeTabelleSeite1 = ÜbergabeTabelleSeite1.Clone()
            End If

            If Not IsNothing(ÜbergabeTabelleSeite2) Then
                PDFÜbergabeTabelleSeite2 = Nothing
                PDFÜbergabeTabelleSeite2 = New DataTable
                PDFÜbergabeTabelleSeite2.TableName = ÜbergabeTabelleSeite2.TableName
                PDFÜbergabeTabelleSeite2 = ÜbergabeTabelleSeite2.Clone()
            End If

            If Not IsNothing(ÜbergabeTabelleSeite3) Then
                PDFÜbergabeTabelleSeite3 = Nothing
                PDFÜbergabeTabelleSeite3 = New DataTable
                PDFÜbergabeTabelleSeite3.TableName = ÜbergabeTabelleSeite3.TableName
                PDFÜbergabeTabelleSeite3 = ÜbergabeTabelleSeite3.Clone()
            End If

            If Not IsNothing(ÜbergabeTabelleSeite4) Then
                PDFÜbergabeTabelleSeite4 = Nothing
                PDFÜbergabeTabelleSeite4 = New DataTable
                PDFÜbergabeTabelleSeite4.TableName = ÜbergabeTabelleSeite4.TableName
                PDFÜbergabeTabelleSeite4 = ÜbergabeTabelleSeite4.Clone()
            End If

            AusgabeDatei = ""
            ' Formatierung der ObjektNr 
            strFormatiertObjektNr = funktionen.FormatierteObjNr(ObjNr)

            ' Annual lists are named by the year of inpBisDatum, and monthly ones by inpPerDatum
            ' formatted MM_yyyy. For example, month 3 gives the suffix 03_ followed by the
            ' four-digit year. For VoranmeldFormularOhneDruck or Spaceholder the name stays empty,
            ' and no template is set here.
            If ListenArt = Art.JahreserklKontendetailListe Then
                AusgabeDatei = "USt-Kontendetail-Jahresliste_" & strFormatiertObjektNr & "_" & CDate(Me.inpBisDatum.Text).Year & ".pdf"
            ElseIf ListenArt = Art.JahreserklListendruck Then 'USt-Liste-Jahreserkärung
                AusgabeDatei = "USt-Listendruck-Jahreliste_" & strFormatiertObjektNr & "_" & CDate(Me.inpBisDatum.Text).Year & ".pdf"
            ElseIf ListenArt = Art.VoranmeldFormularInklDruck Then
                AusgabeDatei = "USt-Voranm-Formular_" & strFormatiertObjektNr & "_" & Format(CDate(Me.inpPerDatum.Text), "MM_yyyy") & ".pdf"
            ElseIf ListenArt = Art.VoranmeldKontendetailListe Then
                AusgabeDatei = "USt-Kontendetail_" & strFormatiertObjektNr & "_" & Format(CDate(Me.inpPerDatum.Text), "MM_yyyy") & ".pdf"
            ElseIf ListenArt = Art.VoranmeldListendruck Then
                AusgabeDatei = "USt-Listendruck_" & strFormatiertObjektNr & "_" & Format(CDate(Me.inpPerDatum.Text), "MM_yyyy") & ".pdf"
            End If

            ' The filter compares ObjNr as a quoted string. ImportRow copies each match into the
            ' clone, and DoEvents keeps the form responsive while rows are copied.
            Dim rows() As DataRow = Me.ÜbergabeTabelle.Select("ObjNr = '" & CStr(ObjNr) & "'", "") 'übergabetabelle filtern

            ' Without a main row there is nothing for the child tables to hang on, so the export
            ' stops before building the list tables.
            If rows.Length = 0 Then
                Exit Sub ' wir haben nix zum drucken
            End If

            'übergabetabelle zusammenstellen
            For intLauf = 0 To rows.Length - 1
                Me.PDFÜbergabeTabelle.ImportRow(rows(intLauf))
                System.Windows.Forms.Application.DoEvents()
            Next

            If PDFÜbergabeTabelle.Rows.Count = 0 Then
                Exit Sub
            End If

            ' Each list type fills only the child tables its template uses. The other PDF copies
            ' remain empty clones and are not added to the DataSet.
            If ListenArt = Art.VoranmeldListendruck Or ListenArt = Art.JahreserklListendruck Then
                Dim rowsListe() As DataRow = Me.ÜbergabeTabelleListe.Select("ObjNr = '" & CStr(ObjNr) & "'", "") 'übergabetabelle filtern
                'übergabetabelle liste zusammenstellen
                For intLauf = 0 To rowsListe.Length - 1
                    Me.PDFÜbergabeTabelleListe.ImportRow(rowsListe(intLauf))
                    System.Windows.Forms.Application.DoEvents()
                Next

                Dim rowsDifferenzUst() As DataRow = Me.ÜbergabeTabelleDifferenzUst.Select("ObjNr = '" & CStr(ObjNr) & "'", "") 'übergabetabelle filtern
                'übergabetabelle Differenz Umsatzsteuer zusammenstellen
                For intLauf = 0 To rowsDifferenzUst.Length - 1
                    Me.PDFÜbergabeTabelleDifferenzUst.ImportRow(rowsDifferenzUst(intLauf))
                    System.Windows.Forms.Application.DoEvents()
                Next

            End If

            If ListenArt = Art.VoranmeldKontendetailListe Or ListenArt = Art.JahreserklKontendetailListe Then
                Dim RowsDetail() As DataRow = Me.ÜbergabeTabelleKontoDetail.Select("ObjNr = '" & CStr(ObjNr) & "'", "")
                'übergabetabelle Kontodetails Zusammenstellen
                For intLauf = 0 To RowsDetail.Length - 1
                    Me.PDFÜbergabeTabelleKontoDetail.ImportRow(RowsDetail(intLauf))
                    System.Windows.Forms.Application.DoEvents()
                Next
            End If

            If ListenArt = Art.VoranmeldFormularInklDruck Then

                Dim rowsSeite1() As DataRow = Me.ÜbergabeTabelleSeite1.Select("ObjNr = '" & CStr(ObjNr) & "'", "") 'übergabetabelle filtern

                'übergabetabelle zusammenstellen
                For intLauf = 0 To rowsSeite1.Length - 1
                    Me.PDFÜbergabeTabelleSeite1.ImportRow(rowsSeite1(intLauf))
                    System.Windows.Forms.Application.DoEvents()
                Next

                Dim rowsSeite2() As DataRow = Me.ÜbergabeTabelleSeite2.Select("ObjNr = '" & CStr(ObjNr) & "'", "") 'übergabetabelle filtern

                'übergabetabelle zusammenstellen
                For intLauf = 0 To rowsSeite2.Length - 1
                    Me.PDFÜbergabeTabelleSeite2.ImportRow(rowsSeite2(intLauf))
                    System.Windows.Forms.Application.DoEvents()
                Next

                Dim rowsSeite3() As DataRow = Me.ÜbergabeTabelleSeite3.Select("ObjNr = '" & CStr(ObjNr) & "'", "") 'übergabetabelle filtern

                'übergabetabelle zusammenstellen
                For intLauf = 0 To rowsSeite3.Length - 1
                    Me.PDFÜbergabeTabelleSeite3.ImportRow(rowsSeite3(intLauf))
                    System.Windows.Forms.Application.DoEvents()
                Next

                Dim rowsSeite4() As DataRow = Me.ÜbergabeTabelleSeite4.Select("ObjNr = '" & CStr(ObjNr) & "'", "") 'übergabetabelle filtern

                'übergabetabelle zusammenstellen
                For intLauf = 0 To rowsSeite4.Length - 1
                    Me.PDFÜbergabeTabelleSeite4.ImportRow(rowsSeite4(intLauf))
                    System.Windows.Forms.Application.DoEvents()
                Next
            End If

            ' Variables are cleared first so values from the previous object's export do not carry
            ' over into this report.
            Info.ListLabel.Variables.Clear()
            Info.ListLabel.Variables.Add("DatumAnmeldung", inpVoranmDatum.Text)

            ' Only the first row of MaData is read, so the mandant table must contain at least one
            ' row.
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0).Item("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0).Item("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0).Item("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0).Item("MandAnschrift"))

            Dim strLand As String = ""
            ' OrElse keeps the DBNull check ahead of the string comparison. With a nation X,
            ' postcode 12345 and town Y, the line becomes X-12345 Y, while without a nation it
            ' becomes 12345 Y.
            If IsDBNull(MaData.Rows(0).Item("MandNation")) OrElse MaData.Rows(0).Item("MandNation") = "" Then
                strLand = ""
            Else
                strLand = MaData.Rows(0).Item("MandNation") & "-"
            End If

            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", strLand & MaData.Rows(0).Item("MandPlz") & " " & MaData.Rows(0).Item("MandOrt"))
            Info.ListLabel.ConvertCRLF = True

            Info.ListLabel.Variables.Add("Listen_Art", ListenArt)

            Dim ds As New DataSet
            ' A DataTable can belong to only one DataSet, which is another reason the PDF tables
            ' are freshly cloned before being added here.
            ds.Tables.Add(Me.PDFÜbergabeTabelle)

            ' The three branches are exclusive because ListenArt holds one value, so the relation
            ' names Rel1 to Rel4 never collide within one DataSet.
            If ListenArt = Art.VoranmeldListendruck Or ListenArt = Art.JahreserklListendruck Then
                ds.Tables.Add(Me.PDFÜbergabeTabelleListe)

                ds.Tables.Add(Me.PDFÜbergabeTabelleDifferenzUst)

                ' By default a relation puts a unique constraint on the parent column. That holds
                ' because the main table was filtered to one ObjNr, and every child row carries
                ' that same ObjNr.
                ds.Relations.Add("Rel1", Me.PDFÜbergabeTabelle.Columns("ObjNr"), Me.PDFÜbergabeTabelleListe.Columns("ObjNr"))
                ds.Relations.Add("Rel2", Me.PDFÜbergabeTabelle.Columns("ObjNr"), Me.PDFÜbergabeTabelleDifferenzUst.Columns("ObjNr"))

                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\USt Liste.lst"

            End If

            If ListenArt = Art.VoranmeldKontendetailListe Or ListenArt = Art.JahreserklKontendetailListe Then
                ds.Tables.Add(Me.PDFÜbergabeTabelleKontoDetail)

                ds.Relations.Add("Rel1", Me.PDFÜbergabeTabelle.Columns("ObjNr"), Me.PDFÜbergabeTabelleKontoDetail.Columns("ObjNr"))

                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\USt KontendetailListe.lst"

            End If

            If ListenArt = Art.VoranmeldFormularInklDruck Then
                ds.Tables.Add(Me.PDFÜbergabeTabelleSeite1)
                ds.Tables.Add(Me.PDFÜbergabeTabelleSeite2)
                ds.Tables.Add(Me.PDFÜbergabeTabelleSeite3)
                ds.Tables.Add(Me.PDFÜbergabeTabelleSeite4)

                ds.Relations.Add("Rel1", Me.PDFÜbergabeTabelle.Columns("ObjNr"), Me.PDFÜbergabeTabelleSeite1.Columns("ObjNr"))
                ds.Relations.Add("Rel2", Me.PDFÜbergabeTabelle.Columns("ObjNr"), Me.PDFÜbergabeTabelleSeite2.Columns("ObjNr"))
                ds.Relations.Add("Rel3", Me.PDFÜbergabeTabelle.Columns("ObjNr"), Me.PDFÜbergabeTabelleSeite3.Columns("ObjNr"))
                ds.Relations.Add("Rel4", Me.PDFÜbergabeTabelle.Columns("ObjNr"), Me.PDFÜbergabeTabelleSeite4.Columns("ObjNr"))

                ' The form template is chosen by the four-digit year of VoranmBisDatum. If the
                ' file for that year is missing, the user is warned and nothing is bound or
                ' printed.
                Dim VoranmTemplate As String = Info.HvDbPfadTemplate & "\Templates\USt Voranm Formular_" & VoranmBisDatum.Year.ToString("D4") & ".lst"
                If Not System.IO.File.Exists(VoranmTemplate) Then
                    MsgBox("Für das Auswahljahr " & CStr(VoranmBisDatum.Year) & " stehen keine Formulare zur Verfügung." & vbCrLf & "Verarbeitung wird beendet.", MsgBoxStyle.Exclamation, "Warnung")
                    Exit Sub
                End If
                Info.ListLabel.AutoProjectFile = VoranmTemplate
            End If

            ' Binding happens only after all tables, relations and the template are in place,
            ' because the report reads the DataSet as it stands at this point.
            Info.ListLabel.SetDataBinding(ds)

            ' hvwPrinter must already exist from InitializePrintDialog; if it is Nothing, the
            ' resulting exception ends up in the handler below.
            Me.hvwPrinter.ObjNr = ObjNr
            Me.hvwPrinter.DirectPDF(AusgabeDatei, False)

        Catch ex As Exception
            ' Errors are not rethrown. The method name is stored on err before the exception is
            ' passed on, so the caller continues as if the export finished.
            err.ProgrammName = "frmSteuer, in ExportObjektToPDF"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Each call replaces hvwPrinter with a new dialog, so settings from an earlier export do not
    ''' survive. It must run before ExportObjektToPDF uses the printer.
    ''' </summary>
    Private Sub InitializePrintDialog(ByVal bInDoku As Boolean)

        Me.hvwPrinter = New hvwPrintDialog
        Me.hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
        Me.hvwPrinter.intArt = 1
        ' The flag passed in is stored on the printer as bInDokuSpeichern.
        Me.hvwPrinter.bInDokuSpeichern = bInDoku

    End Sub

    ''' <summary>
    ''' VisibleChanged fires on both showing and hiding the form, and FormClosed calls the same
    ''' routine again. DatenbankenSchließen can therefore run several times during one form's
    ''' lifetime.
    ''' </summary>
    Private Sub frmSteuer_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        DatenbankenSchließen()
    End Sub

    Private Sub frmSteuer_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        DatenbankenSchließen()
    End Sub

End Class
