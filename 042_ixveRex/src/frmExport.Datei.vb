Imports System.Globalization
Imports System.IO
Imports quariRa

' Die Exportdatei: ihr Name im Exportordner (Einstellung 402), die Felder eines Exportsatzes (Exportfelder) als Text,
' der neue Export (Lizenz 2122) und die Zeilen des Fenrivex-Exports.
Partial Public Class frmExport
    Inherits quariRa.hvwStandardForm

    ' The folder of the stored export file, with its closing backslash.
    Private Function SetSpeicherPfad() As String
        Dim datei As String = AeData.Rows(0).Item("AllgEinstWert").ToString
        Return Mid(datei, 1, InStrRev(datei, "\"))
    End Function

    Private Sub SetFileName()
        DateiNameSetzen(".dat")
    End Sub

    Private Sub SetFileNameNeu()
        DateiNameSetzen(If(optTextdatei.Checked, inpTextdateiEndung.Text, ".xlsx"))
    End Sub

    ' The export file is named after the chosen export set, in the export folder.
    Private Sub DateiNameSetzen(endung As String)
        If AeData Is Nothing OrElse AeData.Rows.Count = 0 OrElse lstTabellenVorhanden.SelectedIndex < 0 Then Exit Sub
        inpFileName.Text = SetSpeicherPfad() & CStr(lstTabellenVorhanden.SelectedItem) & endung
        AeData.Rows(0).Item("AllgEinstWert") = inpFileName.Text
    End Sub

    Private Sub InitializePrintDialog(bInDoku As Boolean)
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
        hvwPrinter.intArt = 1 ' BMD
        hvwPrinter.bInDokuSpeichern = bInDoku
    End Sub

    Private Sub cmbTabellen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTabellen.SelectedIndexChanged
        SetFileName()
    End Sub

    ' A text file takes the typed ending, Excel its own.
    Private Sub optTextdatei_CheckedChanged(sender As Object, e As EventArgs) Handles optTextdatei.CheckedChanged
        inpTextdateiEndung.Enabled = optTextdatei.Checked
        SetFileNameNeu()
    End Sub

    ' Testknopf (nur mit Debugger sichtbar): die Exportsätze bearbeiten.
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Using frm As New frmExportfelderDefinieren
            frm.init(Info)
            frm.ShowDialog()
        End Using
    End Sub

    ' Testknopf (nur mit Debugger sichtbar): der neue Export, gleich welche Lizenz.
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        BuildTabelle()
        InitializePrintDialog(False)
        If Datumpruefen() AndAlso inpBuchdatumPrüf() AndAlso ExportVerarbeitungNeu(False) Then
            ListLabelProjektErstellen()
            DruckIntoVorschau()
        End If
    End Sub

    ''' <summary>
    ''' Der neue Export: je Buchung des Zeitraums eine Zeile mit den Feldern des gewählten Exportsatzes (auf Wunsch mit
    ''' den Überschriften als erste Zeile und ohne Auffüllzeichen), als Textdatei mit dem Trennzeichen oder als
    ''' Excel-Mappe, auf Wunsch je Objekt eine Datei (Dateiname mit _Objektnummer); speicherDruck legt die Dateien auch
    ''' in der Dokumentenverwaltung ab. Die Buchungen gehen danach in die Druckliste.
    ''' </summary>
    Private Function ExportVerarbeitungNeu(speicherDruck As Boolean) As Boolean
        Try
            Dim satz As DataRow = FDCon.abfrageAusführen("SELECT * FROM Felddefinitionen ORDER BY DefNr").Rows(lstTabellenVorhanden.SelectedIndex)
            Dim felder() As DataRow = ExportCon.abfrageAusführen("SELECT * FROM Exportfelder ORDER BY DefNr, FNr").Select("DefNr = " & CInt(satz("DefNr")), "FNr")
            Dim tabelle As String = satz("Tabelle").ToString
            Dim vorsilbe As String = If(tabelle.StartsWith("ObjKanzlei"), "Bu", "Bb")
            ' Bookings lie in the yearly table of the period.
            If vorsilbe = "Bu" Then tabelle = "ObjKanzleiBuchungen" & CDate("01." & inpVonDatum.Text).Year
            ObjAuswahl.TabellenBezeichner = tabelle
            ObjAuswahl.ObjBezeichner = vorsilbe & "ObjNr"
            ObjAuswahl.ZusatzParameter = " AND " & vorsilbe & "Datum BETWEEN DateValue('" & CDate("01." & inpVonDatum.Text) & "') AND DateValue('" &
                                         funktionen.dhLastDayinMonth(CDate("01." & inpBisDatum.Text)) & "')"
            ObjAuswahl.OrderParamter = " ORDER BY " & vorsilbe & "ObjNr, " & vorsilbe & "Datum"
            ExpData = ObjAuswahl.getTable()
            If felder.Length = 0 OrElse ExpData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Keine Daten zum Exportieren gefunden!", ToolTipIcon.Error)
                Return False
            End If

            objekteInEinzelneFilesSpeichern = chkObjekteEinzelnSpeichern.Checked
            Dim dateien As New Dictionary(Of String, DataTable)
            Dim nummer As Integer = 0
            For Each zeile As DataRow In ExpData.Rows
                Dim datei As String = inpFileName.Text
                If objekteInEinzelneFilesSpeichern Then datei = Path.ChangeExtension(datei, Nothing) & "_" & zeile(vorsilbe & "ObjNr") & Path.GetExtension(datei)
                If Not dateien.ContainsKey(datei) Then
                    ExportDaten = New DataTable
                    For Each feld In felder
                        ExportDaten.Columns.Add(If(feld("FZUeberschrift").ToString = "", feld("FFeld").ToString, feld("FZUeberschrift").ToString) & "_" & feld("FNr"))
                        ExportDaten.Columns(ExportDaten.Columns.Count - 1).Caption = If(feld("FZUeberschrift").ToString = "", feld("FFeld").ToString, feld("FZUeberschrift").ToString)
                    Next
                    dateien.Add(datei, ExportDaten)
                End If
                nummer += 1
                dateien(datei).Rows.Add(felder.Select(Function(f) FeldFormatieren(f, FeldWert(f, zeile, nummer), chkKeineAuffuellzeichen.Checked)).ToArray())
                AktualisiereZeitstempel(zeile)
            Next
            ObjAuswahl.DbUpdate()

            Dim trenner As String = If(chkTrennzeichen.Checked, inpTrennzeichen.Text.Replace("vbTab", vbTab), "")
            For Each datei In dateien
                If optExcel.Checked Then
                    For Each spalte As DataColumn In datei.Value.Columns
                        spalte.ColumnName = spalte.Caption
                    Next
                    ExportToExcel(datei.Key, datei.Value)
                Else
                    Dim zeilen = datei.Value.Rows.Cast(Of DataRow).Select(Function(r) String.Join(trenner, r.ItemArray)).ToList()
                    If chkMitHeaders.Checked Then zeilen.Insert(0, String.Join(trenner, datei.Value.Columns.Cast(Of DataColumn).Select(Function(c) c.Caption)))
                    File.WriteAllLines(datei.Key, zeilen, System.Text.Encoding.Default)
                End If
                If speicherDruck Then File.Copy(datei.Key, hvwPrinter.SetDokuPfad(Path.GetFileName(datei.Key), False, True) & Path.GetFileName(datei.Key), True)
            Next
            lblProgress.Text = "Verarbeitete Sätze: " & nummer

            If vorsilbe = "Bu" Then Return DruckerAusgabeObj(tabelle, "BuDatum", "BuObjNr")
            Return DruckerAusgabeBE(tabelle, "BbDatum", "BbObjNr")
        Catch ex As Exception
            err.ProgrammName = "frmExport, in ExportVerarbeitungNeu"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Eine Zeile des Fenrivex-Exports: die Monatssumme (JbData) je Feld des Exportsatzes (FDData) aufbereitet, mit dem
    ''' Trennzeichen verbunden und an die Exportdatei angehängt.
    ''' </summary>
    Private Sub BMDExportVerarbFenrivex(s() As String, FelderArray() As String, Trennzeichen As String, Schlüssel As Integer, Feldanzahl As Integer, JbRow As DataRow)
        Try
            For j As Integer = 0 To Feldanzahl - 1
                s(j) = FeldFormatieren(FDData.Rows(j), FeldWert(FDData.Rows(j), JbRow, Schlüssel), chkKeineAuffuellzeichen.Checked)
            Next
            File.AppendAllText(inpFileName.Text, String.Join(If(Trennzeichen = "vbTab", vbTab, Trennzeichen), s.Take(Feldanzahl)) & vbCrLf, System.Text.Encoding.Default)
        Catch ex As Exception
            err.ProgrammName = "frmExport, in BMDExportVerarbFenrivex"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Der Wert eines Feldes für eine Buchung (Bu…/Bb…) oder eine Monatssumme (JBu…): Leerstring leer, Nummerisch die
    ''' laufende Nummer, Eigendefinition der freie Text, USt-Prozentsatz aus Betrag und Steuer, die Buchungsart als
    ''' Kennung, Soll/Haben als 1/2; Haben-Beträge negativ.
    ''' </summary>
    Private Function FeldWert(feld As DataRow, zeile As DataRow, nummer As Integer) As String
        Dim Wert = Function(name As String) As Object
                       If zeile.Table.Columns.Contains(name) Then Return zeile(name)
                       If zeile.Table.Columns.Contains("J" & name) Then Return zeile("J" & name)
                       Return ""
                   End Function
        Dim fFeld As String = feld("FFeld").ToString
        Select Case fFeld
            Case "Leerstring" : Return ""
            Case "Nummerisch" : Return nummer.ToString
            Case "Eigendefinition" : Return feld("FFreierText").ToString
            Case "USt-Prozentsatz"
                Dim ust As Object = Wert("BuUstBetrag")
                Return If(IsNumeric(ust) AndAlso CDec(ust) <> 0, MwstSatzErmitteln(CDec(Wert("BuBetrag")), CDec(ust)).ToString, "")
        End Select
        Dim inhalt As String = Wert(fFeld).ToString
        If fFeld.EndsWith("Art") AndAlso IsNumeric(inhalt) Then Return SetBuArtIdentText(CInt(inhalt))
        If fFeld.EndsWith("SH") Then Return If(inhalt = "S", "1", If(inhalt = "H", "2", inhalt))
        If fFeld.Contains("Betrag") AndAlso Wert(fFeld.Substring(0, 2) & "SH").ToString = "H" AndAlso IsNumeric(inhalt) Then Return (-CDec(inhalt)).ToString
        Return inhalt
    End Function

    ''' <summary>
    ''' Ein Wert nach seiner Felddefinition: Betrag (M) und Zahl (Z) mit FNachkomma Stellen und dem Dezimaltrennzeichen,
    ''' auf Wunsch mit Tausenderpunkt, das Vorzeichen vorne (v) oder hinten (h) immer, sonst nur ein Minus; ein Datum
    ''' als TT.MM.JJJJ; Text auf FLen gekürzt. Ohne keineAuffüllung wird auf FLen mit FAuffuell aufgefüllt, rechtsbündig
    ''' (re) vorne, sonst hinten.
    ''' </summary>
    Private Function FeldFormatieren(feld As DataRow, wert As String, keineAuffüllung As Boolean) As String
        Dim länge As Integer = Val(feld("FLen").ToString)
        Select Case feld("FTyp").ToString
            Case "M", "Z"
                If wert <> "" Then
                    Dim zahl As Decimal = CDec(wert)
                    Dim stellen As Integer = Val(feld("FNachkomma").ToString)
                    Dim format As New NumberFormatInfo With {.NumberDecimalSeparator = If(feld("Dezimaltrennzeichen").ToString = "", ",", feld("Dezimaltrennzeichen").ToString), .NumberGroupSeparator = "."}
                    wert = Math.Abs(zahl).ToString(If(Not IsDBNull(feld("FTausenderpunkt")) AndAlso CBool(feld("FTausenderpunkt")), "#,##0", "0") & If(stellen > 0, "." & New String("0"c, stellen), ""), format)
                    Dim zeichen As String = If(zahl < 0, "-", "+")
                    Select Case feld("FVorzeichen").ToString
                        Case "v" : wert = zeichen & wert
                        Case "h" : wert &= zeichen
                        Case Else : If zahl < 0 Then wert = "-" & wert
                    End Select
                End If
            Case "D"
                If IsDate(wert) Then wert = Format(CDate(wert), "dd.MM.yyyy")
            Case "T"
                If länge > 0 AndAlso wert.Length > länge Then wert = wert.Substring(0, länge)
        End Select
        If keineAuffüllung OrElse wert.Length >= länge Then Return wert
        Dim füllung As Char = If(feld("FAuffuell").ToString = "", " "c, feld("FAuffuell").ToString()(0))
        Return If(feld("FAusrichtung").ToString = "re", wert.PadLeft(länge, füllung), wert.PadRight(länge, füllung))
    End Function

End Class
