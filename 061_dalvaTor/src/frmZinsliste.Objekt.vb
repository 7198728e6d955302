' Builds the in-memory tables behind a rent or contribution list, filling them per object, per
' unit/tenant and per charge item. BuildTabelle creates every transfer table and then hands over
' to one of two fill routines. For each object, ObjVerarbeitung writes the header row through
' ObjInfosSammeln, then a summary row, and may remove both again when only a single item was
' requested. For each tenant, BeBnInfosSammeln writes a tenant row and a bare Excel row, and
' NewBnPostenSummenRow writes the item lines. Key values come from SchlData, filtered to entries
' valid at PeriodeBis; the vacancy counters, GesObjMet and TempDataForExcel are shared across
' these calls.
Partial Public Class frmZinsliste
    Inherits quariRa.hvwStandardForm

#Region "Deklarationen"
    ''' <summary>
    ''' Turns stored codes into display text, for the unit type in BeBnInfosSammeln and for the
    ''' value-securing variant in WertsicherungsInfos.
    ''' </summary>
    Private BeKzToTxtTranslator As quariRa.clsAllgDictionaryFelder
    ''' <summary>
    ''' Total floor area of the object processed last, set in ObjVerarbeitung from whichever key
    ''' slot GetSchluesselWerte labelled "Nutzfl:"; it keeps its old value when neither slot has
    ''' that label.
    ''' </summary>
    Private GesObjMet As Decimal
    ''' <summary>
    ''' Holds one row per distinct item number for the Excel export; BuildTabelle creates it, so
    ''' BuildTabelle must run before NewBnPostenSummenRow or the Select there has no table.
    ''' </summary>
    Private TempDataForExcel As DataTable

    ''' <summary>
    ''' When checked, GetSchluesselWerte shows only the floor area, whatever the object and unit
    ''' type.
    ''' </summary>
    Friend WithEvents chkWEGNutzfl As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Adds the shares/area pair to the key columns for object types 1, 2 and 4 in
    ''' GetSchluesselWerte.
    ''' </summary>
    Friend WithEvents chkAntNutzfl As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Switches the list title to "RECHNUNGSDUPLIKAT" in SetListenBezeichnung.
    ''' </summary>
    Friend WithEvents chkRechDuplikat As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Together with an object type other than 1, makes ObjVerarbeitung collect floor-area data
    ''' through NflZusammenstellung.
    ''' </summary>
    Friend WithEvents chkMietstatistik As System.Windows.Forms.CheckBox
#End Region

    ''' <summary>
    ''' Builds one text line per value-secured item of a unit, joined by CrLf, for example "007
    ''' &lt;item name&gt;: &lt;variant text&gt; ; IndexArt: &lt;name&gt; ; ltzt. Werts.Datum:
    ''' &lt;date&gt; ; ltzt. Index-Wert: 104,25". Any error is reported through err and yields an
    ''' empty string.
    ''' </summary>
    Private Function WertsicherungsInfos(BeRow As DataRow) As String

        Dim dbZugriff As New hvwDBCon.hvwDBConNET
        Dim ErgTb As DataTable
        Dim ErgString As String


        Try
            ErgString = String.Empty


            dbZugriff.pfad = Info.HvDbPfadMand
            ' Reads all value-securing rows for this object and unit, ordered by item number so
            ' the output lines come out in item order.
            ErgTb = dbZugriff.abfrageAusführen("SELECT * FROM BeWertsDaten " & _
                                                " WHERE BeWsObjNr = " & CInt(BeRow("BeObjNr")) & " AND BeWsBeNr = " & CInt(BeRow("BeBeNr")) & _
                                                " ORDER BY BeWsObjNr, BeWsBeNr, BeWsPoNr;")

            ' This early return still passes through the Finally block, so the connection is
            ' closed here too.
            If ErgTb.Rows.Count = 0 Then
                Return String.Empty
            End If

            For Each bwRow As DataRow In ErgTb.Rows  ' ermitteln der Daten aus BeWertsDaten
                ' Rows with no variant, or variant 0, add nothing, not even a line break.
                If bwRow.IsNull("BeWsVariante") OrElse bwRow("BeWsVariante") = 0 Then
                    ' keine Wertsicherungsvariante, nicht protokollieren
                Else
                    If ErgString.Length > 0 Then  ' wenn es schon Eintraege gibt
                        ErgString = ErgString & vbCrLf
                    End If
                    ' aus OpData aktuelle Postenbezeichnung ermitteln
                    Dim BwPoRows() As DataRow = OpData.Select("ObjPoNr = " & bwRow("BeWsPoNr"), "")
                    ' Stays empty when OpData has no row for the item, so the line then shows only
                    ' the number and the colon.
                    Dim BwPoKurzBez As String = String.Empty
                    ' aktueller Wertsicherungs-Datensatz enthält nur eine Posten-Nr, die in OpData nur einmal vorkommen kann
                    If BwPoRows.Length > 0 Then
                        ' Only the first match is used; an item number is taken to occur once in
                        ' OpData.
                        BwPoKurzBez = BwPoRows(0)("PoKurzBezeich")
                    End If
                    ' Eine Zeile pro Posten erstellen
                    ErgString = ErgString & CType(bwRow("BeWsPoNr"), Integer).ToString("D3") & " " & BwPoKurzBez & ": "

                    ' Als erste Info die Wertsicherungsvariante ermitteln
                    If Not IsDBNull(bwRow("BeWsVariante")) Then
                        ' The variant text always comes first on the line, before the index
                        ' details.
                        ErgString = ErgString & BeKzToTxtTranslator.GetBeWertsText(bwRow("BeWsVariante"))
                    Else
                        ErgString = ErgString & "Werts. Variante: keine Wertsicherung"
                    End If

                    ' in jedem Fall wird der letzte Indexwert auf die Liste gesetzt
                    If Not IsDBNull(bwRow("BeWsIndexArt")) AndAlso bwRow("BeWsIndexArt") <> 0 Then
                        ' nur wenn eine Indexart existiert als nächste Info die Indexbezeichnung ermittteln
                        Try
                            With MaData.Rows(0)
                                ' Picks the index name by offset from column MandIndBezLang1:
                                ' index type 1 gives that column, and type 3 gives the column two
                                ' positions further on. An offset beyond the row makes the Item
                                ' call throw, which the inner Catch turns into "n/a ERROR".
                                ErgString += " ; IndexArt: " & .Item(MaData.Columns("MandIndBezLang1").Ordinal + bwRow("BeWsIndexArt") - 1)
                            End With
                        Catch ex As Exception
                            ' Wenn kein Index zugeordnet ist
                            ErgString += " ; IndexArt: n/a ERROR"
                        End Try
                    Else
                        ' An index type of null or 0 is written as no value securing, while the
                        ' variant text has already been added.
                        ErgString += "; IndexArt: keine Wertsicherung"
                    End If
                    ' ermitteln der weiteren Wertsicherungswerte
                    ' Wertsicherungsdatum
                    If Not IsDBNull(bwRow("BeWsLtztIndexDatum")) Then
                        ' A date equal to this fixed sentinel value is shown as n/a instead of
                        ' being printed.
                        If CDate(bwRow("BeWsLtztIndexDatum")) = "30.12.1899" Then ' Umgekehrte Suche in GetBeWertsText
                            ErgString += " ; ltzt. Werts.Datum: n/a"
                        Else
                            ErgString += " ; ltzt. Werts.Datum: " & bwRow("BeWsLtztIndexDatum")
                        End If
                    Else
                        ' A null date only adds the label with nothing after it.
                        ErgString += " ; ltzt. Werts.Datum: " & bwRow("BeWsLtztIndexDatum")
                    End If

                    ' Wertsicherungsindex
                    If Not IsDBNull(bwRow("BeWsLtztIndex")) Then
                        ' Convert.ToDecimal accepts any numeric column type, so the comparison
                        ' with zero below works for all of them.
                        Dim wertInd As Decimal = Convert.ToDecimal(bwRow("BeWsLtztIndex"))

                        If wertInd = 0D Then
                            ErgString += " ; ltzt. Index-Wert: n/a"
                        Else
                            ' N2 formats with two decimals and group separators in the current
                            ' culture.
                            ErgString += " ; ltzt. Index-Wert: " & wertInd.ToString("N2")
                        End If
                    Else
                        ' A missing index and an index of 0 give the same n/a text.
                        ErgString += " ; ltzt. Index-Wert: n/a"
                    End If

                End If

            Next
            ' An empty string means that no row of this unit had a variant.
            Return ErgString

        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in WertsicherungsInfos"
            err.VbStandardFehler(ex)

            Return String.Empty
        Finally
            ' Runs on every exit path, including the early return and the error return.
            dbZugriff.schließen()
        End Try

    End Function

    ' Neue Summenzeile in ÜbergabeTabelleVo erstellen
    '########################################################################################################################################
    Private Sub NewBnPostenSummenRow(ByVal DruckIndex As Integer, ByVal PoNr As Integer, ByVal MwstProzent As Integer,
                                     ByVal NettoSumme As Decimal, ByVal MwstSumme As Decimal, ByVal BruttoSumme As Decimal,
                                     ByVal PostenBezeichnung As String, ByVal SchluesselBezeichnung As String, ByVal SchlSumme As Decimal,
                                     ByVal PreisProQM As String, ByVal PoPlatzNr As Integer)
        ' Adds one item line to ÜbergabeTabelleVo and records the item once in TempDataForExcel.
        ' The amounts go into Decimal columns, while the item number is stored as three-digit
        ' text, for example 7 becomes "007". Errors are reported and the line is skipped.
        Try
            ' Neue Zeile in ÜbergabeBnTabelle eintragen
            Dim TabellenRow As DataRow = ÜbergabeTabelleVo.NewRow
            TabellenRow("DruckIndex") = DruckIndex
            ' The three-digit text form must match the Select below and the "D3" lookups used
            ' elsewhere, since these columns are string columns.
            TabellenRow("PoNr") = PoNr.ToString("D3")
            TabellenRow("Bezeichnung") = PostenBezeichnung
            TabellenRow("Netto") = NettoSumme
            TabellenRow("Mwst") = MwstProzent
            TabellenRow("MwstBetrag") = MwstSumme
            TabellenRow("Brutto") = BruttoSumme
            TabellenRow("SchlBez") = SchluesselBezeichnung
            TabellenRow("Schlüssel") = SchlSumme
            TabellenRow("PreisProQM") = PreisProQM
            TabellenRow("ObjPoPlatzNr") = PoPlatzNr

            ' Für Excel-Export, alle Zeilen mit PoNr in eigene Tabelle für spätere Sortierung übernehmen
            If TempDataForExcel.Select("PoNr = '" & TabellenRow("PoNr") & "'", "").Length = 0 Then
                Dim newRowEx As DataRow = TempDataForExcel.NewRow
                newRowEx("PoPlatzNr") = PoPlatzNr
                newRowEx("PoNr") = PoNr.ToString("D3")
                newRowEx("PoBez") = PostenBezeichnung
                newRowEx("SchlBez") = SchluesselBezeichnung
                TempDataForExcel.Rows.Add(newRowEx)
            End If

            ÜbergabeTabelleVo.Rows.Add(TabellenRow)

        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in NewBnPostenSummenRow"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' prüfen, welcher Schlüsselwert aktuell einer BN angezeigt werden soll
    ' Rückgabewert:
    ' Index 0: Schlüsselbezeichnung 1
    ' Index 1: Schlüsselbezeichnung 2
    ' Index 2: Schlüsselwert 1
    ' Index 3: Schlüsselwert 2
    '########################################################################################################################################
    Private Function GetSchluesselWerte(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BeRow As DataRow, bObjVerarbeitung As Boolean) As String()
        ' Returns {label 1, label 2, value 1, value 2}, with the values as text. The branch is
        ' chosen by chkWEGNutzfl, then ObjTypus, then chkAntNutzfl, and finally BeTypus for type 4
        ' only. With bObjVerarbeitung the values are object sums and BeNr is ignored; otherwise
        ' they are this unit's amounts. On an error the result is Nothing, and callers check for
        ' that.
        Dim SchlBez1 As String = ""
        Dim SchlBez2 As String = ""

        ' Assigning the Integer 0 to a String gives "0", so a case that matches no branch returns
        ' empty labels with values "0".
        Dim SchlWert1 As String = 0
        Dim SchlWert2 As String = 0

        ' Key positions are read before the Try, so a null here is not caught by this method's
        ' handler.
        Dim ObjNutzflSchl As Integer = BeRow("ObjNutzflSchlNr")
        Dim ObjAnteileSchl As Integer = BeRow("ObjAnteileSchlNr")

        ' für 2187 keine Info anzeigen
        If Info.LizenzNummer = 2187 Then
            SchlBez1 = ""
            SchlBez2 = ""
            SchlWert1 = ""
            SchlWert2 = ""
            ' For this licence number all four entries are empty strings, not "0".
            Return New String() {SchlBez1, SchlBez2, SchlWert1, SchlWert2}
        End If

        Try
            ' This option overrides all type checks: only the floor area is shown, in slot 1.
            If chkWEGNutzfl.Checked = True Then
                ' Überschreiben (evtl. vorhandenem) Schlüssel in Nutzfläche
                SchlBez1 = "Nutzfl:"
                SchlBez2 = ""

                If bObjVerarbeitung = True Then
                    SchlWert1 = GetSchluesselSumObj(ObjNr, ObjNutzflSchl)
                Else
                    SchlWert1 = GetSchluesselBetragBn(ObjNr, BeNr, ObjNutzflSchl)
                End If
                SchlWert2 = ""
            ElseIf BeRow("ObjTypus") <> 4 Then
                ' Type 0 always shows only the floor area.
                If BeRow("ObjTypus") = 0 Then
                    SchlBez1 = "Nutzfl:"
                    SchlBez2 = ""

                    If bObjVerarbeitung = True Then
                        SchlWert1 = GetSchluesselSumObj(ObjNr, ObjNutzflSchl)
                    Else
                        SchlWert1 = GetSchluesselBetragBn(ObjNr, BeNr, ObjNutzflSchl)
                    End If

                    SchlWert2 = ""

                ElseIf (BeRow("ObjTypus") = 1 And chkAntNutzfl.Checked = True) Or (BeRow("ObjTypus") = 2 And chkAntNutzfl.Checked = True) Then
                    SchlBez1 = "Nutzfl:"
                    SchlBez2 = "Anteile: "

                    If bObjVerarbeitung = True Then
                        SchlWert1 = GetSchluesselSumObj(ObjNr, ObjNutzflSchl)
                        SchlWert2 = GetSchluesselSumObj(ObjNr, ObjAnteileSchl)
                    Else
                        SchlWert1 = GetSchluesselBetragBn(ObjNr, BeNr, ObjNutzflSchl)
                        SchlWert2 = GetSchluesselBetragBn(ObjNr, BeNr, ObjAnteileSchl)
                    End If

                ElseIf BeRow("ObjTypus") = 1 Then ' Objekttypus = WEG(1)
                    SchlBez1 = "Anteile:"
                    SchlBez2 = "" ' keine Nutzflächen anzeigen

                    If bObjVerarbeitung = True Then
                        SchlWert1 = GetSchluesselSumObj(ObjNr, ObjAnteileSchl)
                    Else
                        SchlWert1 = GetSchluesselBetragBn(ObjNr, BeNr, ObjAnteileSchl)
                    End If

                    SchlWert2 = ""
                End If
            Else ' ist WEG
                ' For type 4, object totals always show shares and area, and per-unit rows do so
                ' only when chkAntNutzfl is checked.
                If chkAntNutzfl.Checked = True Or bObjVerarbeitung = True Then ' WEG anzeigen
                    SchlBez1 = "Anteile:"
                    SchlBez2 = "Nutzfl:"

                    If bObjVerarbeitung = True Then
                        SchlWert1 = GetSchluesselSumObj(ObjNr, ObjAnteileSchl)
                        SchlWert2 = GetSchluesselSumObj(ObjNr, ObjNutzflSchl)
                    Else
                        SchlWert1 = GetSchluesselBetragBn(ObjNr, BeNr, ObjAnteileSchl)
                        SchlWert2 = GetSchluesselBetragBn(ObjNr, BeNr, ObjNutzflSchl)
                    End If

                Else
                    ' keine Anteile und Nutzflächen-Anzeige
                    If BeRow("BeTypus") = 0 Then
                        SchlBez1 = "Nutzfl:"
                        SchlBez2 = ""

                        If bObjVerarbeitung = True Then
                            SchlWert1 = GetSchluesselSumObj(ObjNr, ObjNutzflSchl)
                        Else
                            SchlWert1 = GetSchluesselBetragBn(ObjNr, BeNr, ObjNutzflSchl)
                        End If

                        SchlWert2 = ""

                    ElseIf BeRow("BeTypus") = 1 Then ' Anteils-BN
                        SchlBez1 = "Anteile:"
                        SchlBez2 = "" ' keine Nutzflächen anzeigen

                        If bObjVerarbeitung = True Then
                            SchlWert1 = GetSchluesselSumObj(ObjNr, ObjAnteileSchl)
                        Else
                            SchlWert1 = GetSchluesselBetragBn(ObjNr, BeNr, ObjAnteileSchl)
                        End If

                        SchlWert2 = ""
                    End If
                End If
            End If

            Return New String() {SchlBez1, SchlBez2, SchlWert1, SchlWert2}

        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in BeBnInformationenSammeln"
            err.VbStandardFehler(ex)

            Return Nothing
        End Try

    End Function

    ' Schlüsselbetrag auslesen
    ' für die Bn
    '########################################################################################################################################
    Private Function GetSchluesselBetragBn(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal SchluesselPos As Integer) As Decimal
        ' Finds this unit's key amount at the given key position where both the unit key and the
        ' object key are valid on PeriodeBis, meaning their start date is on or before it and
        ' their end date on or after it. Only the first matching row counts. No match, or a null
        ' amount, returns 0.
        Dim SchlRow() As DataRow = SchlData.Select("BeSchlObjNr = " & ObjNr & " AND BeSchlBeNr = " & BeNr & " AND BeSchlSchlPos = " & SchluesselPos _
                                                   & " AND BeSchlAbdatum <= '" & PeriodeBis & _
                                                   "' AND BeSchlBisdatum >= '" & PeriodeBis & _
                                                   "' AND ObjSchlAbdatum <= '" & PeriodeBis & _
                                                   "' AND ObjSchlBisdatum >= '" & PeriodeBis & "'", "")

        If SchlRow.Length = 0 Then
            ' Es wurde kein BeSchlRow gefunden => also existiert auch kein Betrag dazu
            Return 0
        ElseIf IsDBNull(SchlRow(0)("BeSchlBetrag")) Then
            Return 0
        Else
            Return SchlRow(0)("BeSchlBetrag")
        End If


    End Function

    ' Gesamten Schlüsselbetrag eines Objektes für alle zugeordneten Bn (Markierte Bn) holen
    ' für die Objektsumme
    '########################################################################################################################################
    Private Function GetSchluesselSumObj(ByVal ObjNr As Integer, ByVal SchluesselPos As Integer) As Decimal
        ' Same validity filter as GetSchluesselBetragBn, but without the unit number, so it sums
        ' the key amounts of every unit of the object at that key position.
        Dim Summe As Object = SchlData.Compute("Sum(BeSchlBetrag)", "BeSchlObjNr = " & ObjNr & " AND BeSchlSchlPos = " & SchluesselPos _
                                               & " AND BeSchlAbdatum <= '" & PeriodeBis & _
                                               "' AND BeSchlBisdatum >= '" & PeriodeBis & _
                                               "' AND ObjSchlAbdatum <= '" & PeriodeBis & _
                                               "' AND ObjSchlBisdatum >= '" & PeriodeBis & "'")
        ' Compute returns DBNull when no row matches; Nothing returned from a Decimal function
        ' becomes 0.
        If IsNothing(Summe) Then
            Return Nothing
        ElseIf IsDBNull(Summe) Then
            Return Nothing
        End If
        Return Summe

    End Function

    ' Objekt verarbeiten
    '########################################################################################################################################
    Private Sub ObjVerarbeitung(ByVal ObjNr As Integer, ByVal BeRow As DataRow)
        ' Handles one object in this order: header row, then summary row, then ObjVoTabelle. If
        ' only one item is selected and the object has no total for that item, its header and
        ' summary rows are deleted again. Floor-area data is collected last. Errors are reported
        ' through err and stop the remaining steps.
        Dim BeNr As Integer
        Try
            progBar.PerformStep()
            ' DoEvents lets the progress bar and label repaint during the long run.
            Application.DoEvents()

            lblProgress.Text = "Erstelle Objektsummen-Auswertung... Obj: " & ObjNr
            Application.DoEvents()

            ObjInfosSammeln(ObjNr, BeRow)

            ' Für die ÜbergabeTabelleObjSumme pro Obj eine Zeile erstellen

            Dim ObjSummeRow As DataRow = ÜbergabeTabelleObjSumme.NewRow
            ObjSummeRow("ObjNr") = ObjNr
            ' AdrNr is -1 in object summary rows. The AnzBe statement below groups the object's
            ' BeData rows by BeBeNr and counts the groups, so unit numbers 1, 1, 2 give 2.
            ObjSummeRow("AdrNr") = -1

            ' Bn-Summeninformationen für diese Zeile ermitteln und hinzufügen

            ObjSummeRow("AnzBe") = (From row In BeData
                                    Let BeNummer = row.Field(Of Integer)("BeBeNr")
                                    Where row.Field(Of Integer)("BeObjNr") = ObjNr
                                    Group row By BeNummer Into BeNrCount = Group
                                    Select BeNrCount).Count

            ' BeNr is never assigned here, which has no effect because the object branch of
            ' GetSchluesselWerte only calls GetSchluesselSumObj.
            Dim Schlüsselwerte() As String = GetSchluesselWerte(ObjNr, BeNr, BeRow, True)

            If Not IsNothing(Schlüsselwerte) Then
                ObjSummeRow("SchlBez1") = Schlüsselwerte(0)
                ObjSummeRow("SchlBez2") = Schlüsselwerte(1)

                ObjSummeRow("SchlBez1Wert") = Schlüsselwerte(2)
                ObjSummeRow("SchlBez2Wert") = Schlüsselwerte(3)

                If Schlüsselwerte(0) = "Nutzfl:" Then
                    ' The string value is converted to Decimal. For type 4 in object mode, area
                    ' sits in slot 2, so value index 3 is used.
                    GesObjMet = Schlüsselwerte(2)
                ElseIf Schlüsselwerte(1) = "Nutzfl:" Then
                    GesObjMet = Schlüsselwerte(3)
                End If

            End If

            ' Both vacancy figures are copied as they stand at this point. BuildTabelle resets
            ' them to zero before filling, and BeBnInfosSammeln raises the count.
            ObjSummeRow("ObjLeerstehungssumme") = BttoLeerstehungsSum
            ObjSummeRow("AnzahlLeerstehungen") = AnzahlLeerstehungen
            ObjSummeRow("NurObjektSummen") = BeAuswahl.IstNullerObjekteAufZinsliste(ObjNr)

            ÜbergabeTabelleObjSumme.Rows.Add(ObjSummeRow)


            ' Must run before the single-item check below, which looks for this object's total in
            ' ÜbergabeTabelleObjSummeVo.
            ObjVoTabelle(ObjNr)

            ' Wenn nur nach Posten verarbeitet wurde, das Obj nicht aufführen, daher Zeilen löschen, da keine Postenzeile mit Posten-Nr gefunden wurde
            If chkNurPostenAuswahl.Checked = True Then
                ' The item number typed in cmbPostenNr is padded to three digits, for example "7"
                ' becomes "007", to match the stored text; text that is not numeric throws and
                ' ends up in the Catch.
                Dim SumVo() As DataRow = ÜbergabeTabelleObjSummeVo.Select("ObjNr = '" & ObjNr.ToString & "' AND PoNr = '" & CType(cmbPostenNr.Text, Integer).ToString("D3") & "'", "")
                If SumVo Is Nothing OrElse SumVo.Length = 0 Then
                    Dim rowDel() As DataRow
                    Dim row As DataRow
                    rowDel = ÜbergabeTabelleObj.Select("ObjNr = '" & ObjNr.ToString & "'", "")
                    For Each row In rowDel
                        row.Delete()
                    Next
                    rowDel = ÜbergabeTabelleObjSumme.Select("ObjNr = '" & ObjNr.ToString & "'", "")
                    For Each sumRow As DataRow In rowDel
                        sumRow.Delete()
                    Next

                    ' Leaving here also skips the floor-area collection for the dropped object.
                    Exit Sub
                End If

            End If

            ' für Nutzflächenauswertung sammeln
            If BeRow("ObjTypus") <> 1 And chkMietstatistik.Checked Then
                NflZusammenstellung(ObjNr, BeRow("ObjNutzflSchlNr"))
            End If


        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in ObjVerarbeitung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' Zeile Adressenfreie Übergabetabelle
    '########################################################################################################################################
    Private Sub ObjInfosSammeln(ByVal ObjNr As Integer, ByVal BeRow As DataRow)
        ' Writes the object header row with its address, billing address, UID and the list title
        ' plus period. The period is a single "MM.yy" when PeriodeVon and PeriodeBis fall in the
        ' same month and year, and "MM.yy - MM.yy" otherwise.
        Dim ObjRow As DataRow = ÜbergabeTabelleObj.NewRow

        Try
            ObjRow("ObjNr") = ObjNr

            ObjRow("ObjAnschrift") = BeRow("ObjAnschrift")
            ObjRow("ObjPlz") = BeRow("ObjPlz")
            ObjRow("ObjOrt") = BeRow("ObjOrt")
            ' The type description is left empty in this row.
            ObjRow("ObjTypusBezeichnung") = Nothing

            ObjRow("ObjReAnschrift") = BeRow("ObjReStr")
            ObjRow("ObjRePlz") = BeRow("ObjRePost")
            ObjRow("ObjReOrt") = BeRow("ObjReOrt")
            ObjRow("ObjUID") = BeRow("ObjUID")
            ' prüfen, ob es sich um einen RECHNUNGSDUPLIKAT handelt
            ObjRow("Listenart") = SetListenBezeichnung(BeRow) & " " & IIf(PeriodeVon.Month = PeriodeBis.Month AndAlso PeriodeVon.Year = PeriodeBis.Year,
                                                                 Format(PeriodeVon, "MM.yy"),
                                                                 Format(PeriodeVon, "MM.yy") & " - " & Format(PeriodeBis, "MM.yy"))

            ÜbergabeTabelleObj.Rows.Add(ObjRow)

        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in ObjInfosSammeln"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Prüft, welches Listenbild ausgegeben werden soll.
    ''' Für WEG und MRG wird geprüft, ob einen Zinslisten-Bildtext auf dem Objekt eingetragen ist und dieser entsprecehnd ausgegeben werden soll.
    ''' 
    ''' Dieser erweiterte Bildtex ist nur bei fester Versorgung sinnvoll.
    ''' </summary>
    Private Function SetListenBezeichnung(BeRow As DataRow) As String

        ' The checks run in priority order: licence number, duplicate option, then the object's
        ' own title text. The trimmed text is used only when it is not blank.
        If Info.LizenzNummer = 2187 Then ' Bestandliste verwenden
            Return "BESTANDLISTE"
        End If

        ' prüfen, ob es sich um einen RECHNUNGSDUPLIKAT handelt
        If chkRechDuplikat.Checked = True Then
            Return "RECHNUNGSDUPLIKAT"
        Else
            ' Only type 1 reads the WEG text; every other type, 4 included, reads the MRG text.
            If BeRow("ObjTypus") = 1 Then
                If IsDBNull(BeRow("ObjZinslTextWEG")) Then
                    Return "WOHNBEITRAGSLISTE"
                ElseIf Trim(BeRow("ObjZinslTextWEG")) = "" Then
                    Return "WOHNBEITRAGSLISTE"
                Else
                    Return Trim(BeRow("ObjZinslTextWEG"))
                End If
            Else
                If IsDBNull(BeRow("ObjZinslTextMRG")) Then
                    Return "Z I N S L I S T E"
                ElseIf Trim(BeRow("ObjZinslTextMRG")) = "" Then
                    Return "Z I N S L I S T E"
                Else
                    Return Trim(BeRow("ObjZinslTextMRG"))
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Creates the tables of the list (objects, tenants, their items, object totals, item totals per object, rent
    ''' statistics, Excel table) and fills them; for the empty designer they stay empty. Sub-tenants are listed by address.
    ''' </summary>
    Private Sub BuildTabelle()
        ÜbergabeTabelleObj = NeueTabelle("Objekt", "ObjNr", "ObjAnschrift", "ObjPlz", "ObjOrt", "ObjTypusBezeichnung", "ObjReAnschrift", "ObjRePlz", "ObjReOrt", "ObjUID", "Listenart")
        ÜbergabeTabelleBe = NeueTabelle("Bestandnehmer", "ObjNr", "DruckIndex", "BeNr", "BnNr", "Name", "BeArt", "Lage", "Leerstehung", "Bezugsdatum", "Auszugsdatum",
                                        "Übergabedatum", "Befristungsdatum", "Wertsicherung", "SchlBez1", "SchlBez1Wert", "SchlBez2", "SchlBez2Wert")
        ÜbergabeTabelleVo = NeueTabelle("Vorschreibung", "DruckIndex", "PoNr", "Bezeichnung", "Mwst", "SchlBez", "PreisProQM", "ObjPoPlatzNr", "#Netto", "#MwstBetrag", "#Brutto", "#Schlüssel")
        ÜbergabeTabelleObjSumme = NeueTabelle("ObjektSumme", "ObjNr", "AdrNr", "AnzBe", "SchlBez1", "SchlBez1Wert", "SchlBez2", "SchlBez2Wert", "ObjLeerstehungssumme", "AnzahlLeerstehungen", "NurObjektSummen")
        ÜbergabeTabelleObjSummeVo = NeueTabelle("ObjektSummeVo", "ObjNr", "AdrNr", "PoNr", "Bezeichnung", "Mwst", "SchlBez", "ObjPoPlatzNr", "#Netto", "#MwstBetrag", "#Brutto", "#Schlüssel")
        ÜbergabeTabelleMietstat = NeueTabelle("Mietstatistik", "ObjNr", "PoNr", "Bezeichnung", "Mwst", "#ProzGesMiete", "#MieteM2proPo")
        ' The Excel table has one column group for each of the first 20 items (see ErstelleExcelTable).
        ÜbergabeTabelleBeExcel = NeueTabelle("BeDatenExcel", "ObjNr", "DruckIndex", "BeNr", "BnNr", "Name", "MaxPoNr")
        ' 20 item groups of 8 columns each add 160 columns, named like "PoNr_Z1" to
        ' "Schlüssel_Z20". Columns added without a type are string columns.
        For i = 1 To 20
            For Each Spalte In {"PoNr", "Bezeichnung", "Netto", "Mwst", "MwstBetrag", "Brutto", "SchlBez", "Schlüssel"}
                ÜbergabeTabelleBeExcel.Columns.Add(Spalte & "_Z" & i)
            Next
        Next
        ' PoPlatzNr is added separately so that it gets an Integer type, which keeps sorting
        ' numeric.
        TempDataForExcel = NeueTabelle("PostenExcel", "PoNr", "PoBez", "SchlBez")
        TempDataForExcel.Columns.Add("PoPlatzNr", GetType(Integer))
        ' With the empty designer, all tables exist with their columns but no rows, and the
        ' counters below are left unchanged.
        If leeresDeisgn Then Exit Sub

        ' Reset before filling, because BeBnInfosSammeln adds to the vacancy count and
        ' ObjVerarbeitung copies both values.
        BttoLeerstehungsSum = 0
        AnzahlLeerstehungen = 0
        ' The address-based fill is used for the report-by-tenant selection and whenever
        ' sub-tenants are included.
        If BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.rbtBNrAskReport OrElse chkSubBn.Checked Then
            TabelleFüllenAdrNr()
        Else
            TabelleFüllen()
        End If
    End Sub

    ' Columns named with a leading # hold amounts.
    Private Shared Function NeueTabelle(ByVal name As String, ByVal ParamArray spalten() As String) As DataTable
        ' A name starting with "#" gives a Decimal column without the "#", so "#Netto" becomes
        ' column Netto. Every other column is a string column.
        Dim tabelle As New DataTable(name)
        For Each spalte In spalten
            If spalte.StartsWith("#") Then tabelle.Columns.Add(spalte.Substring(1), GetType(Decimal)) Else tabelle.Columns.Add(spalte)
        Next
        Return tabelle
    End Function

    ''' <summary>
    ''' Adds the tenant's row (BnRow) to the list and to the Excel table; a vacant unit (a name with "leer" or no address)
    ''' is counted. The options add the move-in and move-out, handover and fixed-term dates and the value-securing details.
    ''' </summary>
    Private Sub BeBnInfosSammeln(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer, ByVal DruckIndex As Integer, ByVal BeRow As DataRow, ByRef BnRow As DataRow, ByVal BeBnBisDat As Integer)
        ' BnRow is ByRef, so the caller gets the new row that was added to ÜbergabeTabelleBe. If
        ' an error occurs before NewRow, BnRow keeps whatever the caller passed.
        Try
            ' A missing address number becomes -1 before the name lookup and the vacancy check.
            Dim AdrNr As Integer = If(BeRow.IsNull("AdressNummer"), -1, CInt(BeRow("AdressNummer")))
            Dim Name As String = GetBnName(AdrNr)
            ' Stored in the shared bLeerstehung field as well as in the row, so the value stays
            ' visible after this call returns.
            bLeerstehung = IstEinLeerstand(Name, AdrNr)
            If bLeerstehung Then AnzahlLeerstehungen += 1

            BnRow = ÜbergabeTabelleBe.NewRow
            BnRow("ObjNr") = ObjNr
            BnRow("DruckIndex") = DruckIndex
            BnRow("BeNr") = BeNr
            BnRow("BnNr") = BnNr
            BnRow("Name") = Name
            BnRow("BeArt") = BeKzToTxtTranslator.GetBeArtText(CInt(BeRow("BeArt")))
            ' Trim removes the joining space when the door number is empty.
            BnRow("Lage") = Trim(BeRow("BeStrasse") & " " & BeRow("BeTuerNr"))
            BnRow("Leerstehung") = bLeerstehung
            ' Date and value-securing columns stay DBNull when their options are unchecked.
            If chkEinAuszugdatum.Checked Then
                BnRow("Bezugsdatum") = BeRow("BnBezugsdatum")
                BnRow("Auszugsdatum") = BeRow("BnAuszugsDatum")
            End If
            If chkÜbergabedatum.Checked Then BnRow("Übergabedatum") = BeRow("BnUebergabeDatum")
            If chkLeerBefr.Checked Then BnRow("Befristungsdatum") = BeRow("BnBefristungsDatum")
            ' The sub-tenant variant is used whenever chkSubBn is checked.
            If chkSeperatInfo.Checked Then BnRow("Wertsicherung") = If(chkSubBn.Checked, WertsicherungsInfosSubBn(BeRow), WertsicherungsInfos(BeRow))
            ' Per-unit key values; when GetSchluesselWerte fails, these four columns stay DBNull.
            Dim Schlüsselwerte() As String = GetSchluesselWerte(ObjNr, BeNr, BeRow, False)
            If Schlüsselwerte IsNot Nothing Then
                BnRow("SchlBez1") = Schlüsselwerte(0)
                BnRow("SchlBez2") = Schlüsselwerte(1)
                BnRow("SchlBez1Wert") = Schlüsselwerte(2)
                BnRow("SchlBez2Wert") = Schlüsselwerte(3)
            End If
            ÜbergabeTabelleBe.Rows.Add(BnRow)

            ' Only the identity columns of the Excel row are set here; its item columns are not
            ' filled in this method.
            Dim ExcelRow As DataRow = ÜbergabeTabelleBeExcel.NewRow
            ExcelRow("ObjNr") = ObjNr
            ExcelRow("DruckIndex") = DruckIndex
            ExcelRow("BeNr") = BeNr
            ExcelRow("BnNr") = BnNr
            ExcelRow("Name") = Name
            ÜbergabeTabelleBeExcel.Rows.Add(ExcelRow)
        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in BeBnInfosSammeln"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
