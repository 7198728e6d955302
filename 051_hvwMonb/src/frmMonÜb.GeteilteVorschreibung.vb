' Collects data for printed lists on the monthly overview form and sends an error report to the
' List & Label printer. GeteilteVoschrDrucken and GeteilteVoschrDruckenSubBn read tenants and
' sub-tenants whose reference date falls in a date range, and keep only those whose charge entries
' in that range contain a repeated entry number. The qualifying rows go into the two tables that
' BuildTabelleGeteilteVoschreibung creates, so that method must run before either fill method. All
' queries go through dbMandant, and every failure is passed to the shared err handler instead of
' being rethrown. SapVerarbeitung runs the SAP posting steps only when SAP export is switched on.
Imports quariRa.hvwFunktionen
Imports combit.ListLabel24
Imports AuswahlObjBeBn.clsAuswBnObjBe

Partial Public Class frmMonÜb
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Prints the rows gathered in err.ErrorReport with the ErrorReport_MonÜb template, headed by
    ''' the client data from the first row of MaData.
    ''' </summary>
    Private Sub PrintErrorReport()
        Try
            ' An empty error table prints nothing.
            If err.ErrorReport.Rows.Count = 0 Then Exit Sub
            Info.ListLabel.SetDataBinding(err.ErrorReport)
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\ErrorReport_MonÜb.lst"

            ' Clearing first keeps variables from an earlier print run off this report.
            Info.ListLabel.Variables.Clear()
            Info.ListLabel.Variables.Add("Listendatum", Format(Today, "dd.MM.yyyy"))

            ' Needs at least one row in MaData; if there is none, the exception goes to the error
            ' handler and nothing is printed.
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0).Item("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0).Item("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0).Item("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0).Item("MandAnschrift"))
            Dim ZusAnschrift As String = ""
            ' The nation is used as a prefix only when it is neither null nor empty, e.g. nation
            ' "X", postcode "12345", town "Ort" gives "X-12345 Ort", while no nation gives "12345
            ' Ort".
            If Not MaData.Rows(0).IsNull("MandNation") Then
                If MaData.Rows(0).Item("MandNation").ToString.Length > 0 Then ZusAnschrift = MaData.Rows(0).Item("MandNation") & "-"
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", ZusAnschrift & MaData.Rows(0).Item("MandPlz") & " " & MaData.Rows(0).Item("MandOrt"))
            Dim DVR As String = ""
            ' A DVR of 0 or 9999999 leaves the report variable empty.
            If MaData.Rows(0).Item("MandDvr") <> 0 And MaData.Rows(0).Item("MandDvr") <> 9999999 Then
                DVR = MaData.Rows(0).Item("MandDvr")
            End If
            Info.ListLabel.Variables.Add("DVR", DVR)
            Info.ListLabel.Variables.Add("UID", MaData.Rows(0).Item("MandUid"))

            Application.DoEvents()
            hvwPrinter = New quariRa.hvwPrintDialog
            ' File selection, the print dialog and the print options are turned off, so
            ' DirectPrint sends the report straight out.
            Info.ListLabel.AutoShowSelectFile = False
            Info.ListLabel.AutoDestination = LlPrintMode.Normal    'ohne PrintDialog
            Info.ListLabel.AutoShowPrintOptions = False
            Application.DoEvents()
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.DirectPrint()
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in PrintErrorReport"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Adds one row to ÜbergabeTabelleVOgeteilt for each tenant whose reference date lies between
    ''' the two dates and whose charge entries in that range repeat an entry number.
    ''' </summary>
    Private Sub GeteilteVoschrDrucken(ByVal AuswMonStatus As Date, ByVal AuswMonStatusBis As Date, Optional ByVal ObjNr As Integer = 0)
        'Liste der aufgeteilten Voschreibungen erstellen
        Try
            Dim AndObjnr As String
            Dim VoTeilZeile As DataRow
            AndObjnr = " BnObjNr = " & ObjNr & " AND "
            ' ObjNr 0 means all objects; ObjNr 12 gives the filter " BnObjNr = 12 AND ".
            If ObjNr = 0 Then AndObjnr = ""

            ' The dates reach the query as text in the current culture's default format and are
            ' parsed again by datevalue.
            Dim SQLSatz As String = "SELECT * FROM Bestandnehmerdaten WHERE " & AndObjnr & " (BnBezugsDatum between datevalue('" & AuswMonStatus & "') AND datevalue('" & AuswMonStatusBis & "')) ORDER BY BnObjNr,BnBeNr,BnBnNr"
            Dim Data As DataTable = dbMandant.GetDatenAsDataTable(SQLSatz)
            Dim anzahlErsteSeite As Integer = Data.Rows.Count
            If anzahlErsteSeite > 0 Then
                ' Rows are added to the table created by BuildTabelleGeteilteVoschreibung. If that
                ' table does not exist, the exception is caught and the remaining tenants are
                ' skipped.
                For Each row As DataRow In Data.Rows
                    If HatBnGeteilteVoschreibung(row, AuswMonStatus, AuswMonStatusBis) Then
                        VoTeilZeile = ÜbergabeTabelleVOgeteilt.NewRow
                        With VoTeilZeile
                            .Item("ObjNr") = row.Item("BnObjNr")
                            .Item("BeNr") = row.Item("BnBeNr")
                            ' The tenant number and the first 30 characters of the name share one
                            ' column, e.g. "3 - Name".
                            .Item("BnNr") = row.Item("BnBnNr") & " - " & Mid(row.Item("BnName"), 1, 30)
                            .Item("EinzugsDatum") = Format(row.Item("BnBezugsdatum"), "dd.MM.yyyy")
                        End With
                        ÜbergabeTabelleVOgeteilt.Rows.Add(VoTeilZeile)
                    End If
                Next
            End If
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in DruckVOTeilen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Creates fresh tables, so a second call drops rows collected earlier. Columns are added
    ''' without a type, so they hold strings.
    ''' </summary>
    Private Sub BuildTabelleGeteilteVoschreibung()
        ÜbergabeTabelleVOgeteilt = New DataTable("VOGeteilt")

        ÜbergabeTabelleVOgeteilt.Columns.Add("ObjNr")
        ÜbergabeTabelleVOgeteilt.Columns.Add("BeNr")
        ÜbergabeTabelleVOgeteilt.Columns.Add("BnNr")
        ÜbergabeTabelleVOgeteilt.Columns.Add("EinzugsDatum")

        ÜbergabeTabelleVOgeteiltSubBn = New DataTable("VOGeteiltSubBn")

        ÜbergabeTabelleVOgeteiltSubBn.Columns.Add("ObjNr")
        ÜbergabeTabelleVOgeteiltSubBn.Columns.Add("BeNr")
        ÜbergabeTabelleVOgeteiltSubBn.Columns.Add("SubBnNr")
        ÜbergabeTabelleVOgeteiltSubBn.Columns.Add("AdrNr")
        ÜbergabeTabelleVOgeteiltSubBn.Columns.Add("EinzugsDatum")
    End Sub
    ''' <summary>
    ''' Returns True when two charge entries for the tenant's object and unit, starting within the
    ''' range, share the same VoPoNr. The tenant number itself is not part of the query.
    ''' </summary>
    Private Function HatBnGeteilteVoschreibung(ByVal BN As DataRow, ByVal abdatum As Date, ByVal bisdatum As Date) As Boolean
        Dim VOZahl As Integer
        Dim lfd As Integer
        Dim nr As Long
        Try
            Dim bnobj As Long = BN("bnobjnr")
            Dim bnbe As Long = BN("bnbenr")
            Dim bnbn As Long = BN("bnbnnr")
            'zum BN alle VOs selektieren die mit diesem Abdatum beginnen 
            Dim VoRows As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM Vorschreibungen WHERE VoPoObjNr = " & BN("bnobjnr") & " AND VoPoBeNr = " & BN("bnbenr") &
             " AND VoPoAbdatum" & " between datevalue('" & abdatum & "') AND datevalue('" & bisdatum & "')" &
             " ORDER BY VoPoObjNr,VoPoBeNr,VoPoNr")
            'anzahl zählen und durchgehen
            VOZahl = VoRows.Rows.Count()
            Dim i As Integer = 0
            ' Because the rows are sorted by VoPoNr, equal numbers sit side by side, so each row
            ' is compared only with the one after it. For numbers 3, 5, 5, the first pass compares
            ' 3 with 5 and the second compares 5 with 5, which returns True.
            If VOZahl > 1 Then
                For lfd = 2 To VOZahl
                    nr = VoRows.Rows(i).Item("VoPoNr")
                    i = i + 1
                    If nr = VoRows.Rows(i).Item("VoPoNr") Then
                        Return True
                    End If
                Next
            End If
            ' Zero or one entry, or no repeated number, means no split.
            Return False
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in DruckVOTeilen"
            err.VbStandardFehler(ex)
            ' On error the tenant is treated as not split and is left off the list.
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sub-tenant counterpart of GeteilteVoschrDrucken. It fills ÜbergabeTabelleVOgeteiltSubBn and
    ''' also adds the main tenant's address number and name.
    ''' </summary>
    Private Sub GeteilteVoschrDruckenSubBn(ByVal AuswMonStatus As Date, ByVal AuswMonStatusBis As Date, Optional ByVal ObjNr As Integer = 0)
        'Liste der aufgeteilten Voschreibungen erstellen
        Try
            Dim andObjnr As String
            Dim VoTeilZeile As DataRow
            andObjnr = " SubBnObjNr = " & ObjNr & " AND "
            If ObjNr = 0 Then andObjnr = ""

            Dim SQLSatz As String = "SELECT * FROM SubBestandnehmerDaten WHERE " & andObjnr & " (SubBnBezugsDatum between datevalue('" & AuswMonStatus & "') AND datevalue('" & AuswMonStatusBis & "')) ORDER BY SubBnObjNr,SubBnBeNr,SubBnSubBnNr"
            Dim Data As DataTable = dbMandant.GetDatenAsDataTable(SQLSatz)
            Dim anzahlErsteSeite As Integer = Data.Rows.Count
            If anzahlErsteSeite > 0 Then
                For Each row As DataRow In Data.Rows
                    If HatSubBnGeteilteVoschreibung(row, AuswMonStatus, AuswMonStatusBis) Then
                        VoTeilZeile = ÜbergabeTabelleVOgeteiltSubBn.NewRow
                        With VoTeilZeile
                            .Item("ObjNr") = row.Item("SubBnObjNr")
                            .Item("BeNr") = row.Item("SubBnBeNr")
                            .Item("SubBnNr") = row.Item("SubBnSubBnNr") & " - " & Mid(row.Item("SubBnName"), 1, 30)
                            ' Holds the error text from GetAdrNrUndName when no address can be
                            ' found.
                            .Item("AdrNr") = GetAdrNrUndName(row, AuswMonStatus, AuswMonStatusBis)
                            .Item("EinzugsDatum") = Format(row.Item("SubBnBezugsDatum"), "dd.MM.yyyy")
                        End With
                        ÜbergabeTabelleVOgeteiltSubBn.Rows.Add(VoTeilZeile)
                    End If
                Next
            End If
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in GeteilteVoschrDruckenSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the tenant of the same object and unit who had moved in by the start date and had not
    ''' moved out before it. A move-out date equal to the value of CDate("00:00:00") also counts.
    ''' </summary>
    Private Function GetAdrNrUndName(ByVal bnRow As DataRow, ByVal auswMonStatus As Date, ByVal auswMonStatusBis As Date) As String
        Dim Fehler As String = "Fehler beim Auslesen der Adresse"
        Try
            Dim bnAnsprechDaten As DataTable = dbMandant.GetDatenAsDataTable("SELECT AdrNr " & _
                                                " FROM BestandnehmerDaten " & _
                                                " WHERE BnObjNr = " & bnRow.Item("SubBnObjNr") & " AND BnBeNr =  " & bnRow.Item("SubBnBeNr") & " AND BnBezugsDatum <= DATEVALUE('" & auswMonStatus.ToShortDateString & "')" & _
                                                " AND (BnAuszugsDatum >= DATEVALUE('" & auswMonStatus.ToShortDateString & "')" & _
                                                " OR BnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "'))" & _
                                                " ORDER BY BnObjNr, BnBeNr")

            ' With no matching tenant or a null AdrNr, the error text is returned in place of the
            ' number.
            If bnAnsprechDaten Is Nothing OrElse bnAnsprechDaten.Rows.Count = 0 OrElse bnAnsprechDaten.Rows(0).IsNull("AdrNr") Then
                Return Fehler
            Else
                Dim Name As String = funktionen.getAdressName(CInt(bnAnsprechDaten.Rows(0).Item("AdrNr")), Info, False, True, False)
                ' Only the first matching row is used, e.g. "1234 - " followed by the first 30
                ' characters of the address name.
                Return (bnAnsprechDaten.Rows(0).Item("AdrNr").ToString & " - " & Mid(Name, 1, 30))
            End If
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in GetAdrNrUndName"
            err.VbStandardFehler(ex)
            Return Fehler
        End Try
    End Function
    ''' <summary>
    ''' Same adjacent-number check as HatBnGeteilteVoschreibung, run against SubVorschreibungen for
    ''' the sub-tenant's object and unit.
    ''' </summary>
    Private Function HatSubBnGeteilteVoschreibung(ByVal BN As DataRow, ByVal abdatum As Date, ByVal bisdatum As Date) As Boolean
        Dim VOZahl As Integer
        Dim lfd As Integer
        Dim nr As Long
        Try
            Dim bnobj As Long = BN("SubBnObjNr")
            Dim bnbe As Long = BN("SubBnBeNr")
            Dim bnbn As Long = BN("SubBnSubBnNr")
            'zum BN alle VOs selektieren die mit diesem Abdatum beginnen 
            Dim VoRows As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM SubVorschreibungen WHERE SubVoPoObjNr = " & BN("SubBnObjNr") & " AND SubVoPoBeNr = " & BN("SubBnBeNr") &
             " AND SubVoPoAbDatum" & " between datevalue('" & abdatum & "') AND datevalue('" & bisdatum & "')" &
             " ORDER BY SubVoPoObjNr,SubVoPoBeNr,SubVoPoNr")
            'anzahl zählen und durchgehen
            VOZahl = VoRows.Rows.Count()
            Dim i As Integer = 0
            If VOZahl > 1 Then
                For lfd = 2 To VOZahl
                    nr = VoRows.Rows(i).Item("SubVoPoNr")
                    i = i + 1
                    If nr = VoRows.Rows(i).Item("SubVoPoNr") Then
                        Return True
                    End If
                Next
            End If
            Return False
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in HatSubBnGeteilteVoschreibung"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs the SAP update and posting only when Info.SAPExport is set; otherwise it returns at
    ''' once.
    ''' </summary>
    Private Sub SapVerarbeitung()
        Dim VBDat As Date
        Try
            If Info.SAPExport = False Then Exit Sub
            ' The posting date is converted implicitly from the text box, so text that is not a
            ' date throws and is passed to the error handler.
            VBDat = inpVerbuchDatum.Text
            SAPDatum = AuswMonStatus
            ' The flag is set to True only for the two calls below. UpdateVONachV runs before
            ' VerbuchenAlt, and both receive the same data, flag and SAPDatum.
            vonMonUebKommend = True
            clsNachVCheck.UpdateVONachV(Info, voDatenForSAP, Info.Buchungsjahr, vonMonUebKommend, SAPDatum)
            clsNachVCheck.VerbuchenAlt(Info, vonMonUebKommend, voDatenForSAP, SAPDatum, BnSammelKonto, VBDat, False, Nothing, False, 0L)
            vonMonUebKommend = False
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in SapVerarbeitung"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
