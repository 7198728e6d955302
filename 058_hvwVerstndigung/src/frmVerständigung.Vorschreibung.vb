' Builds the printable lines of a unit's charge statement (Vorschreibung) together with the
' recurring-invoice text and a print-log table. VorschreibungenSelect must run first: it fills
' OpData with the charge items for one object, unit and period. BeVorschrZeileBilden then takes
' one OpData row index, calls SchluesselSelect to fill SchlData with that item's distribution key,
' and resolves the VAT rate. It appends one row to ÜbergabeTabelleVo and adds the gross amount to
' sumPoBtto. SetDauerrechnungsVariableLL separately passes the recurring-invoice text to the
' report engine as the variable DauerverrechnungText. OpData, VoData, SchlData, MWSTsatz and
' sumPoBtto are form-level state shared by these methods, so each call overwrites what the
' previous one left.
Imports quariRa.quariRa
Imports hvwDBCon

Imports hvwDBCon.hvwDBConNET


Imports s3 = quariRa.quariRa

Partial Public Class frmVerständigung
    Inherits quariRa.hvwStandardForm

#Region "Declarations"

    ''' <summary>
    ''' Each connection object keeps the DataTable it last returned. VoCon is used both for reads
    ''' and for writing back a corrected VAT percent.
    ''' </summary>
    Private OpCon As hvwDBConNET, OpData As DataTable, VoCon As hvwDBConNET
    Private VoData As DataTable, SchlData As DataTable, SchlCon As hvwDBConNET

    ''' <summary>
    ''' MwstSaetze holds the dated VAT rate sets loaded from the database. OUT supplies the column
    ''' captions copied into each statement row, read from rows 12 to 19 of column 0.
    ''' </summary>
    Private OUT(,) As String, MwstSaetze() As MwstSatzTyp
    ''' <summary>
    ''' Holds the seven rates of the rate set currently in effect, filled slot by slot from
    ''' MwstSaetze. It must be sized for at least indices 0 to 6 before the first line is built.
    ''' </summary>
    Public MWSTsatz() As Decimal
    Dim dtDruckProtokoll As DataTable

    ''' <summary>
    ''' Running gross total of all statement lines. It is only ever added to in this code, never
    ''' reset.
    ''' </summary>
    Private sumPoBtto As Decimal

    Friend WithEvents inpAnzVorschrMonate As InputFeld.InputField
    Friend WithEvents chkIndMonStat As System.Windows.Forms.CheckBox
    Friend WithEvents inpMonStatInd As InputFeld.InputField
    Friend WithEvents chkSonderVo As System.Windows.Forms.CheckBox

#End Region

    ''' <summary>
    ''' bildet den Text der Vorschreibung - die Dauerrechnungsvariable
    ''' </summary>
    Private Sub SetDauerrechnungsVariableLL()
        ' Inside the user text, the placeholder <ABDATUM> is replaced by the period as "MM.yyyy".
        ' Example: month 3 yields "03." followed by the four-digit year.
        Dim dauerReText As String = inpTextDauerrech.Text
        ' If evaluates only the chosen branch, so inpMonStatInd.Text is parsed only when
        ' chkIndMonStat is checked. The result has the form "MM.yyyy".
        Dim periodeAbdText As String = If(chkIndMonStat.Checked, CDate(inpMonStatInd.Text).Month.ToString("D2") & "." &
                                      CDate(inpMonStatInd.Text).Year.ToString("D4"),
                                      Info.Monatsstatus.Month.ToString("D2") & "." & Info.Monatsstatus.Year.ToString("D4"))
        dauerReText = dauerReText.Replace("<ABDATUM>", periodeAbdText)
        ' Prefixing "01." turns the period into the first day of that month, parsed with the
        ' current culture's date format. This start date feeds the end-date calculation.
        dauerReText = GetDauerrechnungsText(dauerReText, CDate("01." & periodeAbdText))
        Info.ListLabel.Variables.Add("DauerverrechnungText", dauerReText)
    End Sub

    ''' <summary>
    ''' dient zum Aufbau des Dauerrechnungstextes
    ''' </summary>
    ''' <param name="dauerReText">Text - variabel vom User eingebbar</param>
    ''' <param name="periodeAbDatum">Datum wenn die Wiederholungsrechnung erstmal zu tragen kommt</param>
    ''' <returns>vollständiger Text</returns>
    Private Function GetDauerrechnungsText(dauerReText As String, periodeAbDatum As Date) As String
        ' The user's text is returned unchanged in these cases: recurring-invoice text is switched
        ' off, the month count is empty or not numeric, or the count is below 2.
        If Not chkTextDauerrechnung.Checked OrElse inpAnzVorschrMonate.Text.Length = 0 OrElse
            Not IsNumeric(inpAnzVorschrMonate.Text) Then Return dauerReText
        Dim anzVoMo As Integer = CInt(inpAnzVorschrMonate.Text)
        If anzVoMo < 2 Then Return dauerReText
        ' The end month is the start month plus count minus one. Example: 12 months starting on
        ' the first of month 3 end in month 2 of the following year, printed "02.yyyy". When this
        ' branch runs, the user's text is replaced by the fixed sentence.
        Dim enddatum As Date = DateAdd(DateInterval.Month, anzVoMo - 1, periodeAbDatum)
        Return "Gilt als Dauerrechnung laut UStG ab " & periodeAbDatum & " bis " &
                    enddatum.Month.ToString("D2") & "." & enddatum.Year.ToString("D4")
    End Function

    ''' <summary>
    ''' erstellt die Druckprotokolltabelle und Spalten
    ''' </summary>
    Private Sub CreateDruckProtokollTabelle()
        ' Columns are added without a type, so every print-log column holds strings.
        dtDruckProtokoll = New DataTable("Tabelle")
        dtDruckProtokoll.Columns.Add("AdrNr")
        dtDruckProtokoll.Columns.Add("ObjNr")
        dtDruckProtokoll.Columns.Add("BeNr")
        dtDruckProtokoll.Columns.Add("BnNr")
        dtDruckProtokoll.Columns.Add("Name")
        dtDruckProtokoll.Columns.Add("EMail")
        dtDruckProtokoll.Columns.Add("VersandKz")
        dtDruckProtokoll.Columns.Add("DruckJN")
        dtDruckProtokoll.Columns.Add("DruckIndex")
        dtDruckProtokoll.Columns.Add("HVWCreatedPrintPDF")
    End Sub

    ''' <summary>
    ''' Turns row OpRowCounter of OpData into one row of ÜbergabeTabelleVo, so OpData must already
    ''' be filled by VorschreibungenSelect. BeRow supplies the unit's VAT settings BnMwstProzent and
    ''' BnMwstAusweis. Any exception is handed to err.VbStandardFehler, and in that case no row is
    ''' added.
    ''' </summary>
    Private Sub BeVorschrZeileBilden(BeRow As DataRow, ObjNr As Integer, BeNr As Integer, BnNr As Integer, ZahlschPerDatum As Date,
                                    HvStatus As Date, ObjMonStatus As Date, OpRowCounter As Integer, DruckIndex As Integer, NonEuro As Boolean)

        Dim LLBez As String


        Try
            Dim pobez As String, schldaten As String = ""
            ' Refreshes SchlData for this item. If the query fails, SchlData keeps the previous
            ' item's result.
            SchluesselSelect(ObjNr, BeNr, ObjMonStatus, OpRowCounter)
            With SchlData
                If .Rows.Count > 0 Then
                    Dim formatanz As String
                    ' The number of decimals stored with the key sets the display format. Example:
                    ' 3 decimals turns 1234.5 into "1,234.500" (separators follow the culture).
                    ' Any other value shows 2 to 6 decimals.
                    Select Case .Rows(0)("SchlAnzDezimalen")
                        Case 2
                            formatanz = "#,##0.00"
                        Case 3
                            formatanz = "#,##0.000"
                        Case 4
                            formatanz = "#,##0.0000"
                        Case Else
                            formatanz = "#,##0.00####"
                    End Select
                    schldaten = Format(.Rows(0)("BeSchlBetrag"), formatanz)
                    LLBez = .Rows(0)("SchlKurzBezeich")
                Else
                    ' With no matching key row, the key label stays Nothing and the key value
                    ' stays an empty string.
                    LLBez = Nothing
                End If
            End With
            Dim betr As Decimal
            Dim mwstbetr As Decimal
            Dim btto As Decimal
            Dim r As Integer
            Dim MwProz As Integer
            Dim AktMwstsatz As Integer
            With OpData.Rows(OpRowCounter)
                AktMwstsatz = .Item("PoMwstProz")
                MwProz = BeRow("BnMwstProzent")

                AktMwstsatz = OpData.Rows(OpRowCounter)("PoMwstProz")
                MwProz = BeRow("BnMwstProzent")

                If .Item("ObjPoNr") = 21 Then
                    r = CInt(.Item("ObjPoNr"))
                End If
                ' The rate sets are reloaded from the database for every line.
                MwstSaetze = funktionen.MwstSaetzeFromDB(Info)
                ' Codes 98 and 88 use 0 when the unit's percent is 0, and otherwise 20 or 19
                ' respectively. Codes 99 and 89 take the unit's own percent. Any other code is
                ' used directly as the percent.
                Select Case AktMwstsatz
                    Case 98
                        AktMwstsatz = CInt(IIf(MwProz = 0, 0, 20))
                    Case 99 'Aufteilung
                        AktMwstsatz = MwProz
                    Case 88
                        AktMwstsatz = CInt(IIf(MwProz = 0, 0, 19))
                    Case 89
                        AktMwstsatz = MwProz
                    Case Else
                        AktMwstsatz = AktMwstsatz
                End Select

                ' The first entry in array order whose ValidFrom lies before HvStatus wins, so the
                ' order of MwstSaetze decides which set applies. If no entry matches, MWSTsatz
                ' keeps the values from the previous call.
                For i As Integer = 0 To UBound(MwstSaetze)
                    If HvStatus > MwstSaetze(i).ValidFrom Then
                        MWSTsatz(0) = MwstSaetze(i).Satz(0)
                        MWSTsatz(1) = MwstSaetze(i).Satz(1)
                        MWSTsatz(2) = MwstSaetze(i).Satz(2)
                        MWSTsatz(3) = MwstSaetze(i).Satz(3)
                        MWSTsatz(4) = MwstSaetze(i).Satz(4)
                        MWSTsatz(5) = MwstSaetze(i).Satz(5)
                        MWSTsatz(6) = MwstSaetze(i).Satz(6)

                        Exit For
                    End If
                Next

                Select Case AktMwstsatz
                    Case 0
                        r = CInt(MWSTsatz(0))
                    Case 10
                        r = CInt(MWSTsatz(1))
                    Case 20
                        r = CInt(MWSTsatz(2))
                    Case 15
                        r = CInt(MWSTsatz(3))
                    Case 5
                        r = CInt(MWSTsatz(4))
                    Case 7
                        r = CInt(MWSTsatz(5))
                    Case 19
                        r = CInt(MWSTsatz(6))
                End Select

                ' The percent already stored on the charge item is compared with the resolved one.
                ' If they differ, the stored Vorschreibungen row is re-read by object, unit, item
                ' number and start date, and the new percent is saved.
                If Not IsDBNull(.Item("VoPoMwstProzent")) Then
                    If .Item("VoPoMwstProzent") <> AktMwstsatz Then

                        VoData = VoCon.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE VoPoObjNr = " & ObjNr & " AND VoPoBeNr = " & BeNr & " AND VoPoNr = " & OpData.Rows(OpRowCounter)("ObjPoNr") & " AND  VoPoAbdatum = datevalue ('" & OpData.Rows(OpRowCounter)("VoPoAbdatum") & "');")
                        With VoData
                            If .Rows.Count > 0 Then
                                .Rows(0)("VoPoMwstProzent") = AktMwstsatz
                                ' Commits any pending edit on the bound table before the
                                ' connection writes the changes back.
                                Me.BindingContext(VoData).EndCurrentEdit()
                                VoCon.update()
                            End If
                        End With
                    End If
                End If
                betr = OpData.Rows(OpRowCounter)("VoPoBetrag")
                ' The VAT amount is rounded to two places by formatting it and converting the
                ' result back to Decimal. Example: net 150.00 at 20 gives 30.00. Gross is 180.00
                ' when BnMwstAusweis is 1; otherwise gross equals net, 150.00.
                mwstbetr = betr * AktMwstsatz / 100
                mwstbetr = Format(mwstbetr, "0.00")
                If BeRow("BnMwstAusweis") = 1 Then
                    btto = betr + mwstbetr
                Else
                    btto = betr
                End If

                ' For non-euro statements the long name is used, with the second name part
                ' appended when present. Otherwise the short name is printed.
                If NonEuro Then
                    pobez = .Item("PoBezeichnung")
                    If Not IsDBNull(.Item("PoBezeichnung2")) Then
                        pobez = pobez + " " + .Item("PoBezeichnung2")
                    Else
                        pobez = pobez + ""
                    End If

                Else
                    pobez = .Item("PoKurzBezeich")

                End If

            End With


            Dim newrow As DataRow = ÜbergabeTabelleVo.NewRow()

            newrow("Entgelt") = pobez
            newrow("Netto") = betr
            newrow("Brutto") = btto
            newrow("Mwst") = AktMwstsatz
            newrow("MwstBetrag") = mwstbetr
            newrow("SchlBez") = LLBez
            newrow("Schlüssel") = schldaten


            ' Every row carries the column captions as well, so the report can take its headings
            ' from any row.
            newrow("ÜbEntgelt") = OUT(12, 0)
            newrow("ÜbNetto") = OUT(13, 0)
            newrow("ÜbBrutto") = OUT(16, 0)
            newrow("ÜbMwst") = OUT(14, 0)
            newrow("ÜbMwstBetrag") = OUT(15, 0)
            newrow("ÜbSchlBez") = OUT(18, 0)
            newrow("ÜbSchlüssel") = OUT(19, 0)
            newrow("DruckIndex") = DruckIndex


            ÜbergabeTabelleVo.Rows.Add(newrow)
            ' Only lines that reached this point are added to the total.
            sumPoBtto += btto

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in BeVorschrZeileBilden"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub SchluesselSelect(ObjNr As Integer, BeNr As Integer, ObjMonStatus As Date, OpRowCounter As Integer)
        Try
            Dim schluessel As Integer

            With OpData.Rows(OpRowCounter)
                ' A null key position becomes 0.
                schluessel = IIf(IsDBNull(.Item("ObjPoSchlPos")), 0, .Item("ObjPoSchlPos"))
            End With
            ' The key row must be valid on ObjMonStatus in both the unit's key data and the
            ' object's key data. The general key table is left-joined only to supply the label and
            ' the decimal count.
            SchlData = SchlCon.abfrageAusführen("SELECT asd.SchlKurzBezeich,asd.SchlAnzDezimalen,bsd.BeSchlBetrag " &
                                                " FROM (BeSchlDaten as bsd LEFT JOIN ObjSchlDaten as osd ON bsd.BeSchlSchlPos = osd.ObjSchlPos AND bsd.BeSchlObjNr = osd.ObjSchlObjNr) LEFT JOIN AllgSchluesselDaten as asd ON osd.ObjSchlSchlNr = asd.SchlNummer" &
                                                " WHERE bsd.BeSchlObjNr = " & ObjNr & " AND bsd.BeSchlBeNr = " & BeNr & " AND bsd.BeSchlSchlPos = " & schluessel &
                                                " AND DateValue('" & ObjMonStatus & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum AND DateValue('" & ObjMonStatus & "') BETWEEN ObjSchlAbdatum and ObjSchlBisdatum")
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in SchlüsselSelct"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills OpData with the unit's non-zero charge items valid on perdatum, ordered by placement
    ''' number. The returned Boolean is never assigned in this code.
    ''' </summary>
    Private Function VorschreibungenSelect(BeRow As DataRow, ObjNr As Integer, BeNr As Integer, BnNr As Integer, Optional perdatum As Date = Nothing, Optional perdatumBis As Date = Nothing, Optional retwert As Integer = 0) As Boolean
        Try
            Dim varkzvormon As Object = 0
            Dim varkzmon As Object = 0
            Dim varkzimmon As Object
            Dim wherepara As String = whereparaalongesetzen(perdatum, perdatumBis, ObjNr, BeNr, retwert)

            ' PoVarKz codes 2 to 13 select a single calendar month, as month plus one. Example:
            ' January gives 2 and December gives 13.
            varkzimmon = DatePart("M", perdatum) + 1

            ' Codes 14 to 16 select the position within the quarter. Example: months 1, 4, 7 and
            ' 10 give 14.
            Select Case DatePart("M", perdatum)
                Case 1, 4, 7, 10
                    varkzvormon = 14
                Case 2, 5, 8, 11
                    varkzvormon = 15
                Case 3, 6, 9, 12
                    varkzvormon = 16
            End Select
            ' Codes 17 to 22 select the position within the half-year. Example: months 1 and 7
            ' give 17, and months 6 and 12 give 22.
            Select Case DatePart("M", perdatum)
                Case 1, 7
                    varkzmon = 17
                Case 2, 8
                    varkzmon = 18
                Case 3, 9
                    varkzmon = 19
                Case 4, 10
                    varkzmon = 20
                Case 5, 11
                    varkzmon = 21
                Case 6, 12
                    varkzmon = 22
            End Select
            'Die Verknüpfung der Varkz im Select sollte so geändert werden, sonst druckt er falsche Vorschreibungen aus
            Dim varkzsql As Object
            ' Items whose PoVarKz is 0 or 1 pass in every month. Coded items pass only when their
            ' code equals the value computed for perdatum in their range.
            varkzsql = " AND (((PoVarKz > 1 AND PoVarKz < 14 AND " & varkzimmon & " = PoVarKz) or (PoVarKz < 2))"
            varkzsql = varkzsql & " OR ((PoVarKz > 13 AND PoVarKz < 17 AND " & varkzvormon & " = PoVarKz) or (PoVarKz < 2))"
            varkzsql = varkzsql & " OR ((PoVarKz > 16 AND PoVarKz < 23 AND " & varkzmon & " = PoVarKz) or (PoVarKz < 2)))"

            With BeRow
                If chkSonderVo.Checked = False Then
                    ' A unit number above 10000 restricts the items to those stored for that
                    ' number. Otherwise only items with VoPoBnNr 0 are read.
                    If Val(BnNr) > 10000 Then 'Name Infos
                        OpData = OpCon.abfrageAusführen("SELECT ObjPoObjNr, ObjPoPlazierungNr, ObjPoNr, ObjPoSchlPos, AllgPostenDaten.PoKurzBezeich, AllgPostenDaten.PoBezeichnung, AllgPostenDaten.PoBezeichnung2, AllgPostenDaten.PoMwstProz, VoPoMwstProzent, VoPoBetrag, VoPoAbdatum, VoPoFremdWKz, VoPoFremdWBetrag " & _
                                                        "FROM (ObjEntgPoDaten INNER JOIN Vorschreibungen ON (ObjEntgPoDaten.ObjPoNr = Vorschreibungen.VoPoNr) AND (ObjEntgPoDaten.ObjPoObjNr = Vorschreibungen.VoPoObjNr)) INNER JOIN AllgPostenDaten ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr " & _
                                                        "WHERE  ObjPoObjNr = " & ObjNr & " AND VoPoBeNr = " & BeNr & " " & wherepara & varkzsql & " AND VoPoBnNr = " & Val(BnNr) & "" & " AND (DateValue('" & perdatum & "') " & " between ObjPoAbdatum and ObjPoBisdatum)" & " AND VoPoBetrag <> 0 " & " ORDER BY ObjPoPlazierungNr;")
                    Else
                        OpData = OpCon.abfrageAusführen("SELECT ObjPoObjNr, ObjPoPlazierungNr, ObjPoNr, ObjPoSchlPos, AllgPostenDaten.PoKurzBezeich, AllgPostenDaten.PoBezeichnung, AllgPostenDaten.PoBezeichnung2, AllgPostenDaten.PoMwstProz, VoPoMwstProzent, VoPoBetrag, VoPoAbdatum, VoPoFremdWKz, VoPoFremdWBetrag " & _
                                                        "FROM (ObjEntgPoDaten INNER JOIN Vorschreibungen ON (ObjEntgPoDaten.ObjPoNr = Vorschreibungen.VoPoNr) AND (ObjEntgPoDaten.ObjPoObjNr = Vorschreibungen.VoPoObjNr)) INNER JOIN AllgPostenDaten ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr " & _
                                                        "WHERE  ObjPoObjNr = " & ObjNr & " AND VoPoBeNr = " & BeNr & " " & wherepara & varkzsql & " AND VoPoBnNr = 0" & " AND (DateValue('" & perdatum & "') " & " between ObjPoAbdatum and ObjPoBisdatum)" & " AND VoPoBetrag <> 0 " & " ORDER BY ObjPoPlazierungNr;")
                    End If

                Else
                    ' In special-statement mode, only items of type 5 are read. The PoVarKz month
                    ' filter is not applied in this mode.
                    Dim wherepara2 As String = " AND (PoArtKennz = 5)"

                    Dim vorsql As String = "SELECT ObjPoObjNr, ObjPoPlazierungNr, ObjPoNr, ObjPoSchlPos, AllgPostenDaten.PoKurzBezeich, AllgPostenDaten.PoBezeichnung, AllgPostenDaten.PoBezeichnung2, AllgPostenDaten.PoMwstProz, VoPoMwstProzent, VoPoBetrag, VoPoAbdatum, VoPoFremdWKz, VoPoFremdWBetrag " & _
                                                        "FROM (ObjEntgPoDaten INNER JOIN Vorschreibungen ON (ObjEntgPoDaten.ObjPoNr = Vorschreibungen.VoPoNr) AND (ObjEntgPoDaten.ObjPoObjNr = Vorschreibungen.VoPoObjNr)) INNER JOIN AllgPostenDaten ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr " & _
                                                        "WHERE  ObjPoObjNr = " & ObjNr & " AND VoPoBeNr = " & BeNr & " " & wherepara & wherepara2 & " AND VoPoBnNr = 0" & " AND (DateValue('" & perdatum & "') " & " between ObjPoAbdatum and ObjPoBisdatum)" & " AND VoPoBetrag <> 0 " & " ORDER BY ObjPoPlazierungNr;"
                    OpData = OpCon.abfrageAusführen(vorsql)
                End If


            End With
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in VorschreibungSelect"
            err.VbStandardFehler(ex)
        End Try

    End Function

    ''' <summary>
    ''' baut den als Parameter übergebenen WHERE-Teil zusammen; z. Zt. noch aktiv, aber die Abfrage könnte (so wie gehabt) auch ohne auskommen
    ''' </summary>
    ''' <returns>Where Abschnitt</returns>
    Private Function whereparaalongesetzen(monstat As Date, monstatbis As Date, ObjNr As String, benr As String, retwert As Integer) As String

        Dim mosteval As Object
        Dim wherepara As String
        Dim vobisda As Boolean


        ' The date range between monstat and monstatbis, shared by the range-based filters below.
        mosteval = "datevalue('" & monstat & "') AND datevalue('" & monstatbis & "')"
        Select Case retwert
            ' For codes 31 and 41, items whose end date falls in the range are used when any
            ' exist. Otherwise the items valid on monstat are used.
            Case 31, 41
                vobisda = VOvorselect(ObjNr, benr, monstat, monstatbis)
                If vobisda Then
                    wherepara = " AND VoPoBisdatum BETWEEN " & mosteval
                Else
                    wherepara = " AND DateValue('" & monstat & "')" & " BETWEEN VoPoAbdatum AND VoPoBisdatum"
                End If

            ' For codes 32 and 42, items whose start date falls in the range are used.
            Case 32, 42
                wherepara = " AND VoPoAbdatum BETWEEN " & mosteval
            Case Else
                wherepara = " AND DateValue('" & monstat & "')" & " BETWEEN VoPoAbdatum AND VoPoBisdatum"

        End Select


        Return wherepara
    End Function


    ''' <summary>
    ''' Reports whether any non-zero item of the object and unit ends within the range. It
    ''' overwrites the form-level VoData, and on error it returns False after reporting the error.
    ''' </summary>
    Private Function VOvorselect(ObjNr As String, benr As String, monstat As Date, monstatbis As Date) As Boolean
        Dim vobis As Boolean = False

        Try
            VoData = VoCon.abfrageAusführen("SELECT voponr FROM Vorschreibungen WHERE VOPoObjNr = " & ObjNr & " AND VoPoBeNr = " & benr & " And VoPoBisdatum BETWEEN datevalue('" & monstat & "') AND datevalue('" & monstatbis & "') AND VoPoBetrag <> 0")
            If VoData.Rows.Count > 0 Then
                vobis = True
            End If

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in VOvorselect"
            err.VbStandardFehler(ex)
            vobis = False
        End Try
        Return vobis
    End Function
End Class
