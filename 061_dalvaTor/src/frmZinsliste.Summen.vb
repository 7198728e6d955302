' Builds the per-object tables for the Zinsliste and computes vacancy totals for it.
' ErstelleExcelTable spreads up to 20 postings across numbered columns of each unit row of one
' object. cmdLeererDesigner_Click fills the data, binds it to List & Label and opens the designer.
' BeBnVerarbeitungNurSummen walks a vacant unit month by month and adds its prescribed amounts to
' BttoLeerstehungsSum and AnzahlLeerstehungen. It shares the month cursor _monatInPeriode with
' GetTeilPeriodeBis, which may move the cursor's start, so the cursor must be set before that
' call.
Imports combit.ListLabel24

Partial Public Class frmZinsliste
    Inherits quariRa.hvwStandardForm

#Region "Variablen"

    ''' <summary>
    ''' Set to True only while cmdLeererDesigner_Click runs. The Finally block resets it even when
    ''' an exception leaves the handler.
    ''' </summary>
    Dim leeresDeisgn As Boolean
#End Region

#Region "Properties"
    ''' <summary>
    ''' Month cursor for BeBnVerarbeitungNurSummen. It starts at PeriodeVon, but GetTeilPeriodeBis
    ''' can move it to the move-in date for codes 32/42 and 51.
    ''' </summary>
    Private _monatInPeriode As Date
#End Region

    ''' <summary>
    ''' Writes into the ÜbergabeTabelleBeExcel rows of one object. Returns True when done, or False
    ''' after the error has been reported.
    ''' </summary>
    Private Function ErstelleExcelTable(ObjNr As Integer) As Boolean
        Dim PoCounter As Integer = 0
        Dim counter = 0
        Try
            ' The rows returned by Select are the table's own rows, so the assignments below
            ' change ÜbergabeTabelleBeExcel itself.
            Dim ObjBeDataRows() As DataRow = ÜbergabeTabelleBeExcel.Select("ObjNr = '" & ObjNr.ToString & "'", "")
            Dim HlpRowsPoNummern() As DataRow = TempDataForExcel.Select("", "PoPlatzNr, PoNr")

            ' Postings are taken in PoPlatzNr, PoNr order, and each gets its own column group; for
            ' example, the third posting writes Netto_Z3, Brutto_Z3 and so on.
            For i = 0 To HlpRowsPoNummern.Length - 1
                Dim aktPoNr As String = HlpRowsPoNummern(i)("PoNr")
                PoCounter += 1 'Total, PoCounter für Kategorie addieren
                ' The counter is raised before this check, so postings 1 to 20 are written and the
                ' 21st ends the loop.
                If PoCounter > 20 Then Exit For

                'bei den Beständen nachsehen ob Posten vorkommt und die Werte eintragen
                For Each drBe As DataRow In ObjBeDataRows

                    ' Only the first prescription that matches both DruckIndex and PoNr is used.
                    Dim HlpDataRows() As DataRow = ÜbergabeTabelleVo.Select("DruckIndex = '" & drBe("DruckIndex") & "' AND PoNr = '" & aktPoNr & "'", "")
                    If HlpDataRows.Length > 0 Then

                        drBe("PoNr_Z" & PoCounter.ToString) = StringToNumber(HlpDataRows(0), "PoNr")
                        drBe("Bezeichnung_Z" & PoCounter.ToString) = HlpDataRows(0)("Bezeichnung")
                        drBe("Netto_Z" & PoCounter.ToString) = StringToDecimal(HlpDataRows(0), "Netto")
                        drBe("Mwst_Z" & PoCounter.ToString) = StringToNumber(HlpDataRows(0), "Mwst")
                        drBe("MwstBetrag_Z" & PoCounter.ToString) = StringToDecimal(HlpDataRows(0), "MwstBetrag")
                        drBe("Brutto_Z" & PoCounter.ToString) = StringToDecimal(HlpDataRows(0), "Brutto")
                        drBe("SchlBez_Z" & PoCounter.ToString) = HlpDataRows(0)("SchlBez")
                        drBe("Schlüssel_Z" & PoCounter.ToString) = StringToDecimal(HlpDataRows(0), "Schlüssel")
                    Else

                        'Falls kein Beleg für diesen Posten gefunden wird, nun Postenwerte eintragen

                        drBe("PoNr_Z" & PoCounter.ToString) = CInt(aktPoNr)
                        ' The description and key text come from the posting list, because no
                        ' prescription row exists for this unit.
                        drBe("Bezeichnung_Z" & PoCounter.ToString) = HlpRowsPoNummern(i)("PoBez")
                        drBe("SchlBez_Z" & PoCounter.ToString) = HlpRowsPoNummern(i)("SchlBez")

                        drBe("Netto_Z" & PoCounter.ToString) = 0D
                        drBe("Mwst_Z" & PoCounter.ToString) = 0
                        drBe("MwstBetrag_Z" & PoCounter.ToString) = 0D
                        drBe("Brutto_Z" & PoCounter.ToString) = 0D
                        drBe("Schlüssel_Z" & PoCounter.ToString) = 0
                    End If
                    ' Holds the full number of posting rows, which can be larger than the 20
                    ' column groups actually filled.
                    drBe("MaxPoNr") = TempDataForExcel.Rows.Count
                    counter += 1

                Next
            Next
            Return True
        Catch ex As Exception
            With err
                .ProgrammName = ("frmZinsliste, in ErstelleExcelTable")
                .VbStandardFehler(ex)
            End With
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 for DBNull or for text that Integer.TryParse rejects; for example, "12" gives 12
    ''' and "1,5" gives 0. Otherwise it returns the field value converted to Integer.
    ''' </summary>
    Private Function StringToNumber(row As DataRow, FeldName As String) As Integer
        If row.IsNull(FeldName) Then
            Return 0
        Else
            Dim var As Integer = 0
            If Not Integer.TryParse(CType(row(FeldName), String), var) Then

                Return 0
            End If
        End If

        Return row(FeldName)
    End Function

    ''' <summary>
    ''' Works like StringToNumber but parses as Decimal in the current culture, returning 0 for
    ''' DBNull or text that cannot be parsed.
    ''' </summary>
    Private Function StringToDecimal(row As DataRow, FeldName As String) As Decimal
        If row.IsNull(FeldName) Then
            Return 0
        Else
            Dim HlpDec As Decimal = 0

            If Not Decimal.TryParse(CType(row(FeldName), String), HlpDec) Then
                Return 0
            End If

        End If

        Return Convert.ToDecimal(row(FeldName))
    End Function

    Private Sub cmbPostenNr_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbPostenNr.KeyPress
        ' --> Nur Zahlen und Backspace sind gültige Eingaben!
        ' --> e.Handled muss auf True gesetzt werden, um die ungültigen Zeichen zu unterdrücken.
        e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = ChrW(Keys.Back))
    End Sub

    ''' <summary>
    ''' Falls back to the first entry when the text is not numeric or is not an item of the list, so
    ''' the list must hold at least one item.
    ''' </summary>
    Private Sub cmbPostenNr_Validated(sender As Object, e As System.EventArgs) Handles cmbPostenNr.Validated

        If Not (IsNumeric(cmbPostenNr.Text)) Then
            cmbPostenNr.SelectedIndex = 0
        End If

        If Not cmbPostenNr.Items.Contains(cmbPostenNr.Text) Then
            cmbPostenNr.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Opens the List &amp; Label designer on the Zinsliste template, using the same tables and
    ''' variables as printing.
    ''' </summary>
    Private Sub cmdLeererDesigner_Click(sender As Object, e As EventArgs) Handles cmdLeererDesigner.Click


        ' Set before BuildTabelle so the flag is already on while the tables are built.
        leeresDeisgn = True

        Try

            BuildTabelle()

            System.Windows.Forms.Application.DoEvents()
            ' Row 0 of MaData must exist, or the handler fails here.
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
            Info.ListLabel.Variables.Add("ObjektLeerstehungssumme", BttoLeerstehungsSum)
            Info.ListLabel.Variables.Add("AnzahlLeerstehungen", AnzahlLeerstehungen)
            ' True only when the selection is made by Bnr.
            Info.ListLabel.Variables.Add("DruckNachAdrNr", (BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Bnr))
            Dim MandantZusatzInfo As String = ""
            ' A non-empty MandNation becomes a prefix; for example, nation "X" gives "X-" followed
            ' by the postcode and town.
            If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                MandantZusatzInfo = ""
            Else
                MandantZusatzInfo = CStr(MaData.Rows(0)("MandNation") & "-")
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", MandantZusatzInfo & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))
            Info.ListLabel.Variables.Add("PoNrAnzeige", chkPoNr.Checked)
            Info.ListLabel.Variables.Add("ObjNummerFormat", GlobaleProperties.HvwProperties.hvwProperties.ObjNummerForListLabel)
            Info.ListLabel.Variables.Add("VermieterZinsliste", vermieterDruck)

            ' The sorted copy made by ToTable replaces the variable, so it is this new table that
            ' goes into the DataSet.
            Dim tableView2 As New DataView(ÜbergabeTabelleObjSummeVo)
            tableView2.Sort = "Bezeichnung, Mwst, ObjNr"
            ÜbergabeTabelleObjSummeVo = tableView2.ToTable()


            ' A DataTable can belong to only one DataSet, so these Adds throw if a table is still
            ' attached to another one.
            Dim ds As New DataSet
            ds.Tables.Add(ÜbergabeTabelleObj)
            ds.Tables.Add(ÜbergabeTabelleBe)
            ds.Tables.Add(ÜbergabeTabelleVo)
            ds.Tables.Add(ÜbergabeTabelleObjSummeVo)
            ds.Tables.Add(ÜbergabeTabelleMietstat)
            ds.Tables.Add(ÜbergabeTabelleObjSumme)
            ds.Tables.Add(ÜbergabeTabelleBeExcel)


            ' The last argument False creates the relations without constraints, so child rows
            ' with no matching parent are allowed.
            ds.Relations.Add("Verbindung1", ÜbergabeTabelleObj.Columns("ObjNr"), ÜbergabeTabelleBe.Columns("ObjNr"), False)
            ds.Relations.Add("Verbindung2", ÜbergabeTabelleBe.Columns("DruckIndex"), ÜbergabeTabelleVo.Columns("DruckIndex"), False)
            ds.Relations.Add("Verbindung3", ÜbergabeTabelleObj.Columns("ObjNr"), ÜbergabeTabelleObjSumme.Columns("ObjNr"), False)
            ds.Relations.Add("Verbindung4", ÜbergabeTabelleObj.Columns("ObjNr"), ÜbergabeTabelleMietstat.Columns("ObjNr"), False)
            ds.Relations.Add("Verbindung5", ÜbergabeTabelleObjSumme.Columns("ObjNr"), ÜbergabeTabelleObjSummeVo.Columns("ObjNr"), False)

            Info.ListLabel.SetDataBinding(ds)


            System.Windows.Forms.Application.DoEvents()
            ' With FileAlsoNew the designer can also start a project file that does not exist yet.
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Zinsliste.lst"
            System.Windows.Forms.Application.DoEvents()
            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
            System.Windows.Forms.Application.DoEvents()
            Try
                Info.ListLabel.Design()
            Catch ex As ObjectDisposedException
                ' Userabbruch
            End Try

        Catch ListLabelEx As ListLabelException

            ' We get here only if using Exceptions = True in the List & Label project file.
            ' This is optional and MUST BE SET TO FALSE IN DEFAULT PROJECT FILES!
            ' In this case we catch a custom exception.
            ' Examples for errors: General printing errors, IO errors etc.

            MessageBox.Show("Information: " & ListLabelEx.Message & vbCrLf & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally
            leeresDeisgn = False
        End Try

    End Sub

    ''' <summary>
    ''' Processes one unit row. Only vacancies that pass the chkDate code filters are counted, and
    ''' their monthly amounts are added to BttoLeerstehungsSum, which is never reset here.
    ''' </summary>
    Private Sub BeBnVerarbeitungNurSummen(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer, ByVal DruckIndex As Integer, ByVal BeRow As DataRow)
        Try
            ' Stays -1 when AdressNummer is null, so only the name can then mark the row as
            ' vacant.
            Dim Adressnummer As Integer = -1

            If Not BeRow.IsNull("AdressNummer") Then
                Adressnummer = CInt(BeRow("AdressNummer"))
            End If

            Dim BnName As String = GetBnName(Adressnummer)
            bLeerstehung = IstEinLeerstand(BnName, Adressnummer)
            ' Any row that is not a vacancy leaves without changing the totals.
            If Not (bLeerstehung) Then Exit Sub

            ' Es soll kein Emfänger gedruckt werden, der zu einen anderem Zeitpunkt bezahlt
            ' Es soll kein andere Vermieter gedruckt werden, default oder Gruppen- oder Vorjahresvermieter
            Dim CheckIsMieterGedruckt As Integer = funktionen.chkDate(CDate(BeRow("BnBezugsdatum")), CDate(BeRow("BnAuszugsDatum")), PeriodeVon, PeriodeBis)
            ' Code 12 is always skipped, and code 11 is skipped when the selection is by Bnr.
            If CheckIsMieterGedruckt = 12 Then Exit Sub
            If CheckIsMieterGedruckt = 11 And BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Bnr Then Exit Sub

            If CheckIsMieterGedruckt = 11 Then
                ' For code 11 the row counts only if its BnNr is the highest one for this object
                ' and unit.
                HlpData = HlpCon.abfrageAusführen("SELECT MAX(BnBnNr) AS MaxBN FROM BestandnehmerDaten WHERE BnObjNr = " & ObjNr & " AND BnBeNr = " & BeNr)
                If HlpData.Rows.Count = 0 Then Exit Sub

                With HlpData.Rows(0)
                    If IsDBNull(.Item("MaxBN")) Then
                        Exit Sub
                    End If

                    If Not BnNr = .Item("MaxBN") Then
                        Exit Sub
                    End If
                End With
            End If

            ' Code 11 together with BeArt 99 is skipped as well.
            If CheckIsMieterGedruckt = 11 And BeRow("BeArt") = 99 Then Exit Sub

            ' Anzahl der Leerstände bilden
            AnzahlLeerstehungen += 1

            ' The cursor must be set before GetTeilPeriodeBis, because that call may overwrite it
            ' with the move-in date.
            _monatInPeriode = PeriodeVon
            Dim BezugsDatum As Date = CDate(BeRow("BnBezugsdatum"))
            Dim AuszugsDatum As Date = CDate(BeRow("BnAuszugsdatum"))
            ' A move-out date on or before 1 Jan 1900 counts as open and becomes 31 Dec 2099.
            If Not (AuszugsDatum > DateValue("01.01.1900")) Then AuszugsDatum = DateValue("31.12.2099")
            Dim TeilPeriodeBis As Date = GetTeilPeriodeBis(BeRow, CheckIsMieterGedruckt)

            ' Handles one month per pass up to TeilPeriodeBis. If GetTeilPeriodeBis failed and
            ' returned Date.MinValue, the loop does not run.
            Do Until _monatInPeriode > TeilPeriodeBis

                Dim pVon As Date = _monatInPeriode
                Dim pBis As Date = funktionen.dhLastDayinMonth(_monatInPeriode)

                ' The last month is cut short; for example, a TeilPeriodeBis of 15 Mar makes pBis
                ' 15 Mar instead of 31 Mar.
                If _monatInPeriode.Year = TeilPeriodeBis.Year And _monatInPeriode.Month = TeilPeriodeBis.Month And Not TeilPeriodeBis.Day = pBis.Day Then
                    pBis = TeilPeriodeBis
                End If


                ' Keeps only postings whose object and prescription ranges both cover pVon to
                ' pBis, with the month-based condition appended and the result ordered by
                ' ObjPoPlazierungNr.
                Dim rows() As DataRow = OpData.Select(
                                "VoPoBeNr = " & BeNr &
                                " AND ObjPoAbdatum <= '" & pVon & "'" &
                                " AND ObjPoBisdatum >= '" & pBis & "'" &
                                " AND VoPoAbdatum <= '" & pVon & "'" &
                                " AND VoPoBisdatum >= '" & pBis & "'" &
                                WhereParamPostenKennzeichen(_monatInPeriode.Month), "ObjPoPlazierungNr")

                Dim letzterPoNr As Integer = 0
                Dim gefundenerPoBaum As Boolean = False
                For Each Vorschreibung In rows
                    ' Only an ObjPoNr that repeats the one just before it is skipped, since the
                    ' rows are sorted by placement and not by number.
                    If Vorschreibung("ObjPoNr") = letzterPoNr Then
                        Continue For

                    End If

                    ' In a partial first month, where the cursor is not on the 1st, only
                    ' prescriptions that start exactly on the cursor date count.
                    If Not _monatInPeriode.Day = 1 And
                                    CDate(Vorschreibung("VoPoAbDatum")) <> _monatInPeriode Then
                        Continue For
                    End If

                    Dim Betrag As Decimal = CDec(Vorschreibung("VoPoBetrag"))
                    ' VAT is rounded by formatting; for example, 33.33 at 10 % gives 3.333, which
                    ' becomes "3.33" and then 3.33.
                    Dim MwSt = CDec(Format(Betrag * Vorschreibung("VoPoMwstProzent") / 100, "0.00"))
                    Dim NettoBrutto As Decimal = 0
                    ' VAT is added only when BnMwstAusweis is 1; otherwise the net amount is
                    ' summed.
                    If BeRow("BnMwstAusweis") = 1 Then
                        NettoBrutto = Betrag + MwSt
                    Else
                        NettoBrutto = Betrag
                    End If

                    BttoLeerstehungsSum += NettoBrutto

                    ' Remembered so that a directly following row with the same posting number is
                    ' skipped.
                    letzterPoNr = CInt(Vorschreibung("ObjPoNr"))


                Next


                ' AddMonths keeps the day where it can, so 15 Mar becomes 15 Apr, and the next
                ' step moves it back to 1 Apr.
                _monatInPeriode = _monatInPeriode.AddMonths(1)
                'sprung auf ersten des Monats
                If Not _monatInPeriode.Day = 1 Then
                    ' The date is rebuilt from "01.month.year" text, which relies on day-first
                    ' date parsing.
                    _monatInPeriode = "01." & _monatInPeriode.Month & "." & _monatInPeriode.Year
                End If
            Loop
        Catch ex As Exception
            With err
                .ProgrammName = ("frmZinsliste, in BeBnVerarbeitungNurSummen")
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Returns the end of the span to process for a chkDate code and may move the start cursor.
    ''' Codes 31/41 end at move-out, 32/42 end at PeriodeBis, 51 runs from move-in to move-out, and
    ''' any other code ends at PeriodeBis.
    ''' </summary>
    Private Function GetTeilPeriodeBis(ByVal BeRow As DataRow, ByVal retwert As Integer) As Date
        Try

            If retwert = 32 _
             Or retwert = 42 _
             Or retwert = 31 _
             Or retwert = 41 Then

                ' den Druckzeitraum neu setzen falls der alte Bestandnehmer außerhalb der Periode ausgezogen ist (Beginn K)
                ' bzw. der neue Bestandnehmer außerh. der P. eingezogen ist

                If retwert = 31 Or retwert = 41 Then 'K   'Beginn K 'gleiches Problem für Druck

                    ' A missing or pre-1900 move-out date means no end, so 31 Dec 2099 is
                    ' returned.
                    If (BeRow("BnAuszugsdatum") = Date.MinValue _
                        Or BeRow("BnAuszugsdatum") <= #1/1/1900#) Then

                        Return (DateValue("31.12.2099"))
                    Else
                        Return (CDate(BeRow("BnAuszugsdatum")))
                    End If

                Else

                    ' PeriodeBis is returned in both branches; only a real move-in date also moves
                    ' the start cursor.
                    If (BeRow("BnBezugsdatum") = Date.MinValue _
                        Or BeRow("BnBezugsdatum") <= #1/1/1900#) Then

                        Return (PeriodeBis)
                    Else
                        _monatInPeriode = CDate(BeRow("BnBezugsdatum"))
                        Return (PeriodeBis)
                    End If

                End If

            ElseIf retwert = 51 Then

                _monatInPeriode = CDate(BeRow("BnBezugsdatum"))
                Return (CDate(BeRow("BnAuszugsdatum")))

            End If

            ' After an exception is reported, the function falls through and returns the default
            ' Date, Date.MinValue.
            Return (PeriodeBis)

        Catch ex As Exception
            With err
                .ProgrammName = "frmZinsliste, in GetTeilPeriodeBis"
                .VbStandardFehler(ex)
            End With
        End Try
    End Function

    Private Function GetBnName(ByVal adrNr As Integer) As String
        ' The "" & prefix turns a Nothing result into an empty string.
        Dim Bn As String = "" & funktionen.getAdressName(adrNr, Info, False, False, False)
        ' Removing CR and LF makes a multi-line address name a single line.
        Return Bn.Replace(vbCr, "").Replace(vbLf, "")
    End Function

    Private Function IstEinLeerstand(ByVal BnName As String, ByVal AdrNr As Integer) As Boolean
        With BnName
            ' True when the uppercased name contains "LEER" or when AdrNr is 0; InStr gives a
            ' position, and any non-zero result counts as True.
            Return (InStr(.ToUpper, "LEER") Or AdrNr = 0)
        End With
    End Function
End Class
