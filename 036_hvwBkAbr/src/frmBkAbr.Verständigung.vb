' Turns billing sums into notice data and exports billing PDFs, logging each one for mailing.
' ErstelleVorschreibungsVerständigung drives the main path: it copies the form's selection into a
' new Auswahl and reads per-block sums from BkAbrInVoProBlockPos. It then walks those rows grouped
' by AbrObjNr and AbrHeBeNr, writing header texts, one line per item through
' SchreibeNeueBkVoZeile, and a QR code when each group ends. bnMwstGesamtVoSumme carries the
' running gross of the current group between these calls. ErstelleAllePDFs separately walks
' ÜbergabeTabelle, exporting one PDF per consecutive key run and logging it through
' ErstelleMailVersand.
Imports AuswahlObjBeBn
Imports quariRa

Partial Public Class frmBkAbr
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Assigned only at the end of a run of ErstelleVorschreibungsVerständigung that raised no
    ''' exception; otherwise it keeps its earlier value, or Nothing.
    ''' </summary>
    Private verstdruckEinstellungen As VorschreibungsVerständigung.VorschreibungsEinstellungen

    ''' <summary>
    ''' Its Checked state is the only argument passed to GetAbrechnugsSummenProBlockposition, so it
    ''' changes which sums the notice is built from.
    ''' </summary>
    Friend WithEvents chkNegativInstInVO As CheckBox

    ''' <summary>
    ''' Copies each row of ÜbergabeTabelle into a new row of ÜbergabeTabelleExcel by column index,
    ''' so both tables need the same column order. Only the four amount columns are converted; all
    ''' other cells are copied unchanged. If an exception occurs, it is reported and the rows added
    ''' before it stay in the Excel table.
    ''' </summary>
    Private Sub TransferDataToExcelTable(ByVal dt As DataTable)
        Try
            Dim zl As DataRow
            For Each zl In ÜbergabeTabelle.Rows
                Dim neu As DataRow = ÜbergabeTabelleExcel.NewRow
                Dim spalte As Integer

                For spalte = 0 To ÜbergabeTabelle.Columns.Count - 1
                    ' Or evaluates every comparison. A column matching any of the four names
                    ' always receives a Decimal, never null or text.
                    If ÜbergabeTabelle.Columns(spalte).ColumnName = "Betrag" Or
                        ÜbergabeTabelle.Columns(spalte).ColumnName = "SchlAnt" Or
                        ÜbergabeTabelle.Columns(spalte).ColumnName = "SchlAntBetrag" Or
                        ÜbergabeTabelle.Columns(spalte).ColumnName = "SchlGes" Then
                        ' When ObjektAbr is true, the three key columns are zeroed whatever they
                        ' hold, while Betrag is still converted normally.
                        If ObjektAbr And (ÜbergabeTabelle.Columns(spalte).ColumnName = "SchlAnt" Or
                            ÜbergabeTabelle.Columns(spalte).ColumnName = "SchlAntBetrag" Or
                            ÜbergabeTabelle.Columns(spalte).ColumnName = "SchlGes") Then     'Wenn Objektabr gelöscht
                            neu.Item(spalte) = 0D
                        ElseIf zl.IsNull(spalte) Then
                            neu.Item(spalte) = 0D
                        ElseIf Not IsNumeric(zl.Item(spalte)) Then
                            neu.Item(spalte) = 0D
                        Else
                            Dim Hilfsbetrag As Decimal
                            Hilfsbetrag = 0
                            Try
                                ' The cell is passed as a string. If parsing fails, TryParse
                                ' leaves Hilfsbetrag at 0, so a value that passed IsNumeric but
                                ' does not parse still ends up as 0.
                                Decimal.TryParse(zl.Item(spalte), Hilfsbetrag)
                            Catch ex As Exception
                                Hilfsbetrag = 0
                            End Try
                            neu.Item(spalte) = Hilfsbetrag
                        End If
                    Else
                        neu.Item(spalte) = zl.Item(spalte)
                    End If
                Next
                ÜbergabeTabelleExcel.Rows.Add(neu)
            Next
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in TransferDataToExcelTable"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes one pass over the sums, starting a new print index for each object/unit group. A
    ''' group's lines are discarded when item processing reports an error. If the selection cannot
    ''' be built, the method returns without touching the transfer tables.
    ''' </summary>
    Private Sub ErstelleVorschreibungsVerständigung()
        Try
            Dim Auswahl As Auswahl = ErstelleAbrechnungsAuswahl()
            If Auswahl Is Nothing Then Exit Sub

            Auswahl.init(Info)
            ' The operating year is the year part of inpAbrVonDatum. Text that is not a date
            ' throws here, and the catch below reports it before anything is built.
            Dim Betriebsjahr As Integer = CDate(inpAbrVonDatum.Text).Year
            Dim voData As New BkAbrInVoProBlockPos(Auswahl, Info, Betriebsjahr)
            Dim kundenResult As DataTable
            'Warten
            Threading.Thread.Sleep(500)
            ' The loop finds group boundaries only by comparing with the previous row and looking
            ' ahead one row. It therefore needs the result sorted so that rows of one object and
            ' unit are adjacent.
            kundenResult = voData.GetAbrechnugsSummenProBlockposition(chkNegativInstInVO.Checked)
            Dim vorschreibung = New VorschreibungsVerständigung(Info)
            ÜbergabeTabelleVoTextOben = vorschreibung.LlTabelleOben
            ÜbergabeTabelleVorschreibung = vorschreibung.LlTabelleVorschreibungen
            ÜbergabeTabelleVoTextUnten = vorschreibung.LlTabelleUnten
            ' The -1 starting values make the first row always count as a new object and a new
            ' unit.
            Dim aktObj As Integer = -1
            Dim aktBe As Integer = -1
            Dim lastObj As Integer = -1
            Dim druckIndex As Integer = 0
            Dim kündigungVorhanden As Boolean = False
            Dim bnZeile As DataRow = Nothing
            For Each zl As DataRow In kundenResult.Rows
                If aktObj <> zl.Item("AbrObjNr") Then
                    ObjSelect(zl.Item("AbrObjNr"))
                    kündigungVorhanden = False
                    voData.ErrorString = ""
                End If
                ' neue Objektnummer
                If kündigungVorhanden Then
                Else
                    ' Once kündigungVorhanden is set, every further row of that object is skipped
                    ' until the object number changes. Otherwise a change of unit or object starts
                    ' a new group: a new print index, the gross sum reset to 0, a new header row
                    ' and new header texts. If the header fails, aktObj and aktBe are not updated,
                    ' so the next row retries it; a group whose header fails on three rows raises
                    ' druckIndex three times.
                    If aktBe <> zl.Item("AbrHeBeNr") Or aktObj <> zl.Item("AbrObjNr") Then
                        voData.ErrorString = ""
                        druckIndex += 1
                        bnMwstGesamtVoSumme = 0
                        bnZeile = GetBestandnehmerZeile(zl)
                        If bnZeile Is Nothing Then Continue For
                        'gemeinsamer Kopftext für mehrere Posten, een für jeden Bestandnehmer
                        If Not vorschreibung.ErstelleVorschreibungsTexte(ObjData.Rows(0), bnZeile, druckIndex, CDate("01." + voÜbernahmeMMJJJJ)) Then
                            'für jeden Posten einen Betrag abbrechen wie im Altprogramm
                            Continue For
                        End If
                    End If
                    aktObj = zl.Item("AbrObjNr")
                    aktBe = zl.Item("AbrHeBeNr")

                    ' After this call, a non-empty ErrorString means the row must not produce a
                    ' line.
                    voData.AbrVerarbeitungProBlock(zl, Betriebsjahr) 'Prüfung ob Posten weiter zu bearbeiten ist oder tlw./Kündigung
                    If voData.ErrorString IsNot Nothing AndAlso voData.ErrorString.Length > 0 Then
                        ' Removes lines already written for this group, keyed by the padded
                        ' numbers; object 12 and unit 3 give "000120003", together with the
                        ' current print index.
                        vorschreibung.DeleteVoZeilen(Format(zl.Item("AbrObjNr"), "00000") + Format(zl.Item("AbrHeBeNr"), "0000"), druckIndex.ToString)
                        ' An error without "Be-/Bn-Stamm" shows one message for the whole object
                        ' and sets the flag, so its remaining rows are skipped. An error
                        ' containing it shows a message for each such row, and later rows of the
                        ' object are still processed.
                        If voData.ErrorString.IndexOf("Be-/Bn-Stamm") < 0 Then 'Fehler kein Empfängerposten
                            If Not kündigungVorhanden Then
                                'nur eine Meldung, wenn mehrere Posten gekündigt
                                MsgBox(voData.ErrorString + vbNewLine + vbNewLine + "Aus diesem Grund können für Objekt " + aktObj.ToString("D5") + " keine Vorschreibungen erstellt werden.", vbExclamation, "Empfängerposten fehlt")
                                kündigungVorhanden = True
                            End If
                        Else
                            MsgBox(voData.ErrorString + vbNewLine + vbNewLine + "Aus diesem Grund können für die Bestandseinheit " + aktObj.ToString("D5") + "/" + aktBe.ToString("D4") + " keine Vorschreibungen erstellt werden.", vbExclamation, "Bestandseinheit nicht gefunden")
                        End If
                        Continue For
                    End If
                    SchreibeNeueBkVoZeile(voData, vorschreibung, zl, druckIndex)
                    ' IndexOf searches the rows each time. The QR code is created with the group's
                    ' total when this is the last row or the next row belongs to another unit or
                    ' object. If a group's last row is skipped by a Continue For, that group gets
                    ' no QR code.
                    Dim curIndex As Integer = kundenResult.Rows.IndexOf(zl)
                    If curIndex = kundenResult.Rows.Count - 1 OrElse kundenResult.Rows(curIndex + 1).Item("AbrHeBeNr") <> zl("AbrHeBeNr") OrElse kundenResult.Rows(curIndex + 1).Item("AbrObjNr") <> zl("AbrObjNr") Then
                        vorschreibung.ErstelleQrCode(bnMwstGesamtVoSumme, bnZeile)
                    End If
                End If
            Next
            ' Only reached when the loop finished without an exception.
            verstdruckEinstellungen = vorschreibung.Einstllellungen
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in ErstelleVorschreibungsVerständigung"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Joins the two data tables for the row's object and unit. Because of the descending BnBnNr
    ''' sort, Rows(0) is the entry with the highest BnBnNr. Returns Nothing when nothing is found or
    ''' on error, and the caller then skips the row.
    ''' </summary>
    Private Function GetBestandnehmerZeile(ByVal ergebnis As DataRow) As DataRow
        Try
            Using db As New hvwDBCon.hvwDBConNET
                db.pfad = Info.HvDbPfadMand
                Dim result As DataTable = db.abfrageAusführen("SELECT BeObjNr, BeBeNr, BnBnNr, BeTypus, BnVorschreibArtSymbol, BnUID, " & _
                                                            " VersAdrNr as VersAdressNr,AdrNr as  AdressNr, " & _
                                                            " BeStrasse, BePlz, BeOrt, BnName2, BeArt, BeBlock, BeStiege, BeStock, BeTuerNr " & _
                                                            " FROM BestandnehmerDaten INNER JOIN BestandseinheitsDaten " & _
                                                            " ON (BestandnehmerDaten.BnBeNr = BestandseinheitsDaten.BeBeNr) " & _
                                                            " AND (BestandnehmerDaten.BnObjNr = BestandseinheitsDaten.BeObjNr) " & _
                                                            " WHERE BeObjNr = " & CInt(ergebnis.Item("AbrObjNr")) & _
                                                            " AND BeBeNr = " & CInt(ergebnis.Item("AbrHeBeNr")) & _
                                                            " ORDER BY BeObjNr, BeBeNr, BnBnNr DESC")
                If result Is Nothing OrElse result.Rows.Count = 0 Then Return Nothing
                Return result.Rows(0)
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in GetBestandnehmerZeile"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Only items with a non-zero new amount produce a line, so zero items add nothing to the group
    ''' total either.
    ''' </summary>
    Private Sub SchreibeNeueBkVoZeile(ByVal bkAbrInVoProBlockPos As BkAbrInVoProBlockPos,
                                      ByVal vorschreibung As VorschreibungsVerständigung,
                                      ByVal ergebnis As DataRow, ByVal druckIndex As Integer)
        Try
            If bkAbrInVoProBlockPos.NeuerVorschreibungsBetrag <> 0 Then
                Dim r = ÜbergabeTabelleVorschreibung.NewRow
                ' The row actually filled and added is the one returned by
                ' ErstelleVorschreibungszeile, not the NewRow created just above.
                r = vorschreibung.ErstelleVorschreibungszeile
                r.Item("DruckIndex") = druckIndex
                r.Item("ObjBe") = Format(ergebnis.Item("AbrObjNr"), "00000") + Format(ergebnis.Item("AbrHeBeNr"), "0000")
                r.Item("Entgelt") = GetPostenBezeichnung(bkAbrInVoProBlockPos.PostenNummer)
                r.Item("Netto") = bkAbrInVoProBlockPos.NeuerVorschreibungsBetrag
                r.Item("Mwst") = bkAbrInVoProBlockPos.VorschreibungsMwstProzent
                ' The tax is rounded to two places by formatting and converting back. For example,
                ' net 33.33 at 10 percent gives 3.333, then "3.33", then 3.33, so the gross is
                ' 36.66.
                Dim mwstBetrag As Decimal = bkAbrInVoProBlockPos.NeuerVorschreibungsBetrag * bkAbrInVoProBlockPos.VorschreibungsMwstProzent / 100
                mwstBetrag = Format(mwstBetrag, "0.00")
                r.Item("MwstBetrag") = mwstBetrag
                r.Item("Brutto") = bkAbrInVoProBlockPos.NeuerVorschreibungsBetrag + mwstBetrag
                bnMwstGesamtVoSumme += r.Item("Brutto")
                ' Element 0 is the formatted key value and element 1 the key's short name; both
                ' are empty when no key applies.
                Dim schlInfos As String() = GetSchlüsselInformationen(ergebnis, bkAbrInVoProBlockPos.PostenNummer)
                r.Item("SchlBez") = schlInfos(1)
                r.Item("Schlüssel") = schlInfos(0)
                ÜbergabeTabelleVorschreibung.Rows.Add(r)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in SchreibeNeueBkVoZeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the short name of the item number, or an empty string when the item is not found or
    ''' the query fails.
    ''' </summary>
    Private Function GetPostenBezeichnung(ByVal postenNummer As Integer) As String
        Try
            Using db As New hvwDBCon.hvwDBConNET
                db.pfad = Info.HvDbPfadMand
                Dim result As DataTable = db.abfrageAusführen("SELECT PoNr, PoKurzBezeich FROM AllgPostenDaten WHERE PoNr = " & postenNummer)
                If result Is Nothing OrElse result.Rows.Count = 0 Then Return ""
                Return result.Rows(0).Item("PoKurzBezeich")
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in GetPostenBezeichnung"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Finds the key position in two steps: GetSchlüsselPosition for the object and item, then
    ''' SchluesselSelect for the unit's value at that position. Both steps use the first day of the
    ''' current month, not the billing period.
    ''' </summary>
    Private Function GetSchlüsselInformationen(ByVal ergebnis As DataRow, ByVal postenNummer As Integer) As String()
        Try
            Dim result As String() = {"", ""}
            Dim schlPosNr As Integer = GetSchlüsselPosition(ergebnis.Item("AbrObjNr"), postenNummer)
            ' GetSchlüsselPosition's Nothing arrives here as 0, which is treated as no key for the
            ' item.
            If schlPosNr = 0 Then Return result
            ' The date is built as the text "01." plus the current month and year, so CDate must
            ' accept day.month.year under the current culture.
            Dim schltable As DataTable = SchluesselSelect(ergebnis, CDate("01." & Today.Month & "." & Today.Year), schlPosNr)
            If schltable Is Nothing OrElse schltable.Rows.Count = 0 Then Return result
            Dim AnzeigeFormat As String
            ' The key's number of decimals picks the format. With 3, the value 1234.5 shows as
            ' 1,234.500 under a culture that uses a comma for thousands. Other counts show at
            ' least two and at most six decimals.
            Select Case schltable.Rows(0).Item("SchlAnzDezimalen")
                Case 2
                    AnzeigeFormat = "#,##0.00"
                Case 3
                    AnzeigeFormat = "#,##0.000"
                Case 4
                    AnzeigeFormat = "#,##0.0000"
                Case Else
                    AnzeigeFormat = "#,##0.00####"
            End Select
            result(0) = Format(schltable.Rows(0).Item("BeSchlBetrag"), AnzeigeFormat)
            result(1) = schltable.Rows(0).Item("SchlKurzBezeich")
            Return result
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in GetSchlüsselInformationen"
            err.VbStandardFehler(ex)
            Return {"", ""}
        End Try
    End Function
    ''' <summary>
    ''' Reads the key position for the object and item whose validity range covers the first of the
    ''' current month. Returning Nothing from this Integer function yields 0.
    ''' </summary>
    Private Function GetSchlüsselPosition(ByVal objNr As Integer, ByVal postenNummer As Integer) As Integer
        Try
            Dim pjStatus As Date = CDate("01." & Today.Month & "." & Today.Year)
            Using db As New hvwDBCon.hvwDBConNET
                db.pfad = Info.HvDbPfadMand
                ' The date is inserted as its .NET string form and parsed by DATEVALUE in the
                ' database, so both sides must read the same date format.
                Dim result As DataTable = db.abfrageAusführen("SELECT ObjPoSchlPos" & _
                        " FROM ObjEntgPoDaten" & _
                        " WHERE ObjPoObjNr = " & objNr &
                        " AND ObjPoNr = " & postenNummer &
                        " AND ObjPoAbDatum <= DATEVALUE('" & pjStatus & "') " &
                        " AND ObjPoBisDatum >= DATEVALUE('" & pjStatus & "')")
                If result Is Nothing OrElse result.Rows.Count = 0 Then Return Nothing
                Return result.Rows(0).Item("ObjPoSchlPos")
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in GetSchlüsselPosition"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Reads the unit's key value together with the key's short name and decimal count. It keeps
    ''' only entries whose unit-level and object-level validity ranges both contain ObjMonStatus.
    ''' The result may be empty; Nothing is returned only on error.
    ''' </summary>
    Private Function SchluesselSelect(ByVal ergebnis As DataRow, ByVal ObjMonStatus As Date, ByVal SuchSchlNr As Integer) As DataTable
        Try
            Using db As New hvwDBCon.hvwDBConNET
                db.pfad = Info.HvDbPfadMand
                Dim result As DataTable = db.abfrageAusführen(("SELECT asd.SchlKurzBezeich,asd.SchlAnzDezimalen,bsd.BeSchlBetrag " _
                                                               & " FROM (BeSchlDaten as bsd LEFT JOIN ObjSchlDaten as osd " _
                                                               & "ON bsd.BeSchlSchlPos = osd.ObjSchlPos " _
                                                               & "AND bsd.BeSchlObjNr = osd.ObjSchlObjNr) LEFT JOIN AllgSchluesselDaten as asd " _
                                                               & "ON osd.ObjSchlSchlNr = asd.SchlNummer " _
                                                               & "WHERE bsd.BeSchlObjNr = " & CInt(ergebnis.Item("AbrObjNr")) _
                                                               & " AND bsd.BeSchlBeNr = " & CInt(ergebnis.Item("AbrHeBeNr")) _
                                                               & " AND bsd.BeSchlSchlPos = " & SuchSchlNr _
                                                               & " AND DateValue('" & ObjMonStatus & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum" _
                                                               & " AND DateValue('" & ObjMonStatus & "') BETWEEN ObjSchlAbdatum and ObjSchlBisdatum"))
                Return result
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in SchlüsselSelct"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Configures a new selection control for unit selection from a list, on the columns E.AbrObjNr
    ''' and E.AbrHeBeNr. Returns Nothing on error, and the caller then stops.
    ''' </summary>
    Private Function ErstelleAbrechnungsAuswahl() As Auswahl
        Try
            Dim Auswahl As New Auswahl
            'Auswahl
            Auswahl.AbDatumEnabled = False
            Auswahl.AuftragJN = False
            Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Be
            Auswahl.AuswahlNachAdrNr = False
            Auswahl.BeBezeichner = "E.AbrHeBeNr"
            Auswahl.BisDatumEnabled = False
            Auswahl.BnBezeichner = ""
            Auswahl.DatumBezeichnerAb = ""
            Auswahl.DatumBezeichnerBis = ""
            Auswahl.DebitorKontoAuszug = False
            Auswahl.DebsAlsBe = False
            Auswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Liste
            Auswahl.HesAlsBe = False
            Auswahl.KreditorKontoAuszug = False
            Auswahl.KredsAlsBe = False
            Auswahl.Location = New System.Drawing.Point(22, 35)
            Auswahl.Margin = New System.Windows.Forms.Padding(4)
            Auswahl.Name = "Auswahl"
            Auswahl.ObjBezeichner = "E.AbrObjNr"
            Auswahl.OrderParamter = ""
            Auswahl.PerDatumBuchungsjahr = 0
            Auswahl.SachkontenAlsBe = False
            Auswahl.SachkontenAuswahl = False
            Auswahl.SachkontenDruck = False
            Auswahl.SelectKlausel = ""
            Auswahl.Size = New System.Drawing.Size(521, 126)
            Auswahl.SubBn = False
            Auswahl.TabellenBezeichner = "in Selektklausel angegeben"
            Auswahl.TabIndex = 6
            Auswahl.ZusatzParameter = ""
            ' Me.Auswahl is the form's own selection control, not the local variable, so the new
            ' object receives the list the user selected on the form.
            Auswahl.setAuswahlListe(Me.Auswahl.getAuswahlListe())
            Return Auswahl
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in ErstelleAbrechnungsAuswahl"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Exports one PDF per run of consecutive rows sharing ObjNr, BeNr and BnNr, so the table needs
    ''' those rows adjacent. Rows with a non-numeric key are skipped. A failed export skips the mail
    ''' entry, and bKeinMailVersand suppresses all entries. druckIndex grows only after an entry has
    ''' been written.
    ''' </summary>
    Private Sub ErstelleAllePDFs(ByVal AbrVonDatum As Date, ByVal AbrBisDatum As Date)
        ' Declared before Try so they start empty and the first row with numeric keys always
        ' triggers an export.
        Dim aktObjNr As String = ""
        Dim aktBeNr As String = ""
        Dim aktBnNr As String = ""
        Try
            Dim druckIndex As Integer = 0
            progBar.Value = 0
            For Each zl As DataRow In ÜbergabeTabelle.Rows
                ' A row with the same keys as the last export is skipped. A non-numeric row does
                ' not reset the keys, so the same keys after it are not exported again.
                If aktObjNr = zl.Item("ObjNr") And aktBeNr = zl.Item("BeNr") And aktBnNr = zl.Item("BnNr") Then
                ElseIf Not IsNumeric(zl.Item("ObjNr")) Or Not IsNumeric(zl.Item("BeNr")) Or Not IsNumeric(zl.Item("BnNr")) Then
                Else
                    aktObjNr = zl.Item("ObjNr")
                    aktBeNr = zl.Item("BeNr")
                    aktBnNr = zl.Item("BnNr")
                    lblProgress.Text = "Exportiere PDF " + aktObjNr + "/" + aktBeNr + "/" + aktBnNr
                    progBar.PerformStep()
                    ' DoEvents lets the form repaint the label and progress bar between exports.
                    System.Windows.Forms.Application.DoEvents()
                    If ExportObjektToPDF(aktObjNr, aktBeNr, aktBnNr, True, AbrVonDatum, AbrBisDatum) = False Then Continue For
                    If bKeinMailVersand Then Continue For
                    ErstelleMailVersand(aktObjNr, aktBeNr, aktBnNr, druckIndex)
                    druckIndex += 1
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in ErstelleAllePDFs"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' When no full path is given, the path comes from PDFDateiName via hvwPrinter.SetDokuPfad. The
    ''' page count stays 1 if that file does not exist.
    ''' </summary>
    Private Sub ErstelleMailVersand(ByVal objnr As String, ByVal benr As String, ByVal bnnr As String, ByVal druckIndex As Integer, Optional ByVal fullDateiPfad As String = "")
        Try
            Dim anzPDFSeiten As Integer = 1
            Dim dokuPfad As String = fullDateiPfad
            If fullDateiPfad.Length = 0 Then dokuPfad = hvwPrinter.SetDokuPfad(PDFDateiName, False, True) + PDFDateiName
            If IO.File.Exists(dokuPfad) Then
                anzPDFSeiten = hvwPrinter.CountPdfPages(dokuPfad)
            End If
            ' Only the first matching BkData row supplies the address and mailing flag. With no
            ' match, nothing is logged for this PDF.
            Dim bkZeilen As DataRow() = BkData.Select("BeObjNr = " & CInt(objnr) & " AND BeBeNr = " & CInt(benr) & " AND BnBnNr = " & CInt(bnnr), "")
            If bkZeilen.Length > 0 Then
                Dim bnObj As clsMailversandTabelle.BnObjekt = New clsMailversandTabelle.BnObjekt
                bnObj.ObjNr = CInt(objnr)
                bnObj.BeNr = CInt(benr)
                bnObj.BnNr = CInt(bnnr)
                bnObj.AdrNr = CInt(bkZeilen(0).Item("AdrNr"))
                bnObj.Name = funktionen.getAdressName(CInt(bkZeilen(0).Item("AdrNr")), Info, False, True, False)
                ' A null flag makes CBool throw; the catch below then reports it, and no entry is
                ' logged.
                bnObj.MailVersand = CBool(bkZeilen(0).Item("BnEmailVersandJN"))
                MailversandTable.ProtokolliereDruck(bnObj, PDFDateiName, druckIndex, anzPDFSeiten, -1)
                druckIndex += 1
            End If

        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in ErstelleMailVersand"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
