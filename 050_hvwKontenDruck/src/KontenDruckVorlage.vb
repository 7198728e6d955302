' Abstract base for account print jobs rendered with List & Label, giving period bounds, client
' master data and PDF helper routines to subclasses. The constructor stores the period, reads the
' document-storage and PDF-export settings and loads the client table. DruckVerarbeitung fixes the
' order of the subclass steps. It first sets the selection columns and fetches the master rows,
' and it stops if there are none. Otherwise it builds the mail table, creates and fills the List &
' Label tables, and creates the List & Label instance. The PDF helpers copy table schemas and then
' copy filtered rows into them, matching tables by position.
Imports quariRa
Imports AuswahlObjBeBn
Imports combit.ListLabel24
Imports hvwQrCodeGenerator.clsQrCodeGenerator
Imports hvwQrCodeGenerator.clsQrCodeGenerator.enumErrorCorrectLevel

Public MustInherit Class KontenDruckVorlage

    Protected _info As hvwZwInfo.hvwZwInfo
    Protected _allgFunktionen As quariRa.quariRa
    Protected _druckText As quariRa.quariRa.AuswTextArt
    Protected _druckVorschau As hvwPrintDialog
    Protected MailversandTable As clsMailversandTabelle
    Protected StammdatenAuswahl As Auswahl
    Protected ÜbergabeTabelle As DataTable
    Protected PDFÜbergabeTabelle As DataTable
    Protected Stammdaten As DataTable
    Protected ObjData As DataTable
    Protected MaData As DataTable

    Protected isToStoreInDokuverwaltung As Boolean
    Protected isToExportAsPdf As Boolean

    ''' <summary>
    ''' The string starts with " AND ", so it can only be appended to an existing WHERE condition.
    ''' It keeps rows whose BbKorrKz is NULL or blank after right-trimming.
    ''' </summary>
    Protected Const KorrekturKzFilter As String = " AND ((BbKorrKz IS NULL) or rtrim(BbKorrKz) = '')"

    Public Property PeriodenBeginn As Date

    Public Property PeriodenEnde As Date

    Public Property IntArt As Integer

    Public Sub New(info As hvwZwInfo.hvwZwInfo, periodenBeginn As Date, periodenEnde As Date)
        _info = info
        Me.PeriodenBeginn = periodenBeginn
        Me.PeriodenEnde = periodenEnde

        _allgFunktionen = New quariRa.quariRa
        isToStoreInDokuverwaltung = _allgFunktionen.SaveToDokuVerw(_info)
        isToExportAsPdf = _allgFunktionen.ExportToPDF(_info)

        ' This runs last so that MaData is loaded before any subclass step reads the client
        ' fields.
        SetMandantenTable()
    End Sub

    Public Sub SetMandantenTable()
        Try
            Using db As New hvwDBCon.hvwDBConNET
                db.pfad = _info.HvDbPfadMand
                MaData = db.abfrageAusführen("SELECT * FROM AllgMandDaten")
            End Using
        Catch ex As Exception
            _info.AllgError.ProgrammName = "frmSachkonten, in MaSelect"
            _info.AllgError.VbStandardFehler(ex)
        End Try
    End Sub

    Public Sub SetObjektTable(ObjektNummer As Integer)
        Try
            Using db As New hvwDBCon.hvwDBConNET
                db.pfad = _info.HvDbPfadMand
                ObjData = db.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & ObjektNummer)
            End Using
        Catch ex As Exception
            _info.AllgError.ProgrammName = "frmSachkonten, in ObjSelect"
            _info.AllgError.VbStandardFehler(ex)
        End Try
    End Sub

    Public MustOverride Sub Auswahlhilfe()
    Public MustOverride Sub ErstelleLlTabellen()
    Public MustOverride Sub FülleLlTabelle()
    Public MustOverride Sub ExportiereAlsPdf(stammdatenRow As DataRow, druckIndex As Integer)
    Public MustOverride Sub ErstelleDruckVorschau()
    Public MustOverride Sub ErstelleListLabelInstanz()
    Public MustOverride Sub DruckInVorschau()
    Public MustOverride Sub DruckInDesigner()
    Public MustOverride Sub SetSpaltennamenFürAuswahl()

    Protected Sub DruckVerarbeitung()
        SetSpaltennamenFürAuswahl()
        ' Date.MinValue is passed for both dates. A Nothing or empty result skips all later steps,
        ' including the mail table.
        Stammdaten = StammdatenAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)

        If Stammdaten Is Nothing OrElse Stammdaten.Rows.Count = 0 Then
            Return
        End If

        ErstelleMailversandTable()
        ErstelleLlTabellen()
        FülleLlTabelle()
        ErstelleListLabelInstanz()
    End Sub

    ''' <summary>
    ''' This does nothing in the base class, so subclasses that need mail dispatch must override it.
    ''' </summary>
    Protected Overridable Sub ErstelleMailversandTable()

    End Sub

    Protected Overridable Sub ErstelleSharedLlVariablen()
        ' The variables are cleared first so that values from an earlier print job cannot carry
        ' over.
        _info.ListLabel.Variables.Clear()
        _info.ListLabel.Variables.Add("BewegungenVon", PeriodenBeginn)
        _info.ListLabel.Variables.Add("BewegungenBis", PeriodenEnde)

        ' Only the first client row is used, and MaData must already be loaded and hold at least
        ' one row.
        _info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0).Item("MandName"))
        _info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0).Item("MandName2"))
        _info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0).Item("MandName3"))
        _info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0).Item("MandAnschrift"))

        Dim ZwZusatzAnspruch As String
        ZwZusatzAnspruch = MaData.Rows(0).Item("MandPlz") & " " & MaData.Rows(0).Item("MandOrt")
        ' The country prefix is added only when MandNation is present and not empty. For example,
        ' Plz "1234", Ort "Musterort" and Nation "X" give "X-1234 Musterort".
        If Not MaData.Rows(0).IsNull("MandNation") AndAlso Not MaData.Rows(0).Item("MandNation") = "" Then
            ZwZusatzAnspruch = MaData.Rows(0).Item("MandNation") & "-" & ZwZusatzAnspruch
        End If

        _info.ListLabel.Variables.Add("MandantZusatzAnschrift", ZwZusatzAnspruch)

        _info.ListLabel.Core.LlSetOption(CType(107, LlOption), 0)
    End Sub

    Protected Sub InitializePrintDialog()
        _druckVorschau = New hvwPrintDialog

        _druckVorschau.init(_info, Nothing, "1", "1", "1", "1", "1", "1")
        ' _IntArt is the backing field of IntArt, so IntArt must be set before this call.
        _druckVorschau.intArt = _IntArt
        _druckVorschau.bInDokuSpeichern = isToStoreInDokuverwaltung
    End Sub

    Protected Function ErstelleLlTabellenForPdf(übergabeTabellen As DataSet) As DataSet
        Dim PDFÜbergabeTabellen As New DataSet

        For Each übergabeTabelle As DataTable In übergabeTabellen.Tables
            Dim NewPdfÜbergabeTabelle = New DataTable(übergabeTabelle.TableName)
            ' Clone copies the columns, constraints and table name but no rows. This gives empty
            ' PDF tables with the same structure as the source tables.
            NewPdfÜbergabeTabelle = übergabeTabelle.Clone
            PDFÜbergabeTabellen.Tables.Add(NewPdfÜbergabeTabelle)
        Next

        Return PDFÜbergabeTabellen
    End Function

    Protected Sub ImportiereLlRowsForPdfTables(sourceTable As DataTable, destinationTable As DataTable, filterBy As String, Optional orderBy As String = "")
        ' Select applies filterBy as a row filter and orderBy as the sort. ImportRow then copies
        ' each matching row's values and row state into the destination table.
        Dim rowArray As DataRow() = sourceTable.Select(filterBy, orderBy)
        For Each row As DataRow In rowArray
            destinationTable.ImportRow(row)
        Next
    End Sub

    Protected Sub ImportiereDatenForPdfTables(sourceTables As DataSet, destinationTables As DataSet, filterBy As String, Optional orderBy As String = "")
        For Each sourceTable As DataTable In sourceTables.Tables
            ' Destination tables are matched by their index in the source set, so
            ' destinationTables must hold the tables in the same order, as built by
            ' ErstelleLlTabellenForPdf.
            Dim destinationTable As DataTable = destinationTables.Tables(sourceTables.Tables.IndexOf(sourceTable))
            ImportiereLlRowsForPdfTables(sourceTable, destinationTable, filterBy, orderBy)
        Next
    End Sub

    Protected Function GetMandantenDvrNummer() As String
        ' The value is returned only when it is not NULL, not 0 and not 9999999. For example, 0
        ' gives "", and 1234567 gives "1234567".
        If (Not MaData.Rows(0).IsNull("MandDvr") AndAlso MaData.Rows(0).Item("MandDvr") <> 0) AndAlso MaData.Rows(0).Item("MandDvr") <> 9999999 Then
            Return MaData.Rows(0).Item("MandDvr")
        Else
            Return ""
        End If
    End Function
End Class

Public Enum EuroOrAts As Integer
    Euro = 1
    Ats = 2
End Enum
