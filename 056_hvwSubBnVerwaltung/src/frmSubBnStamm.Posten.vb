' Copies and splits the charge rows of a booking period, prorates amounts, derives net amounts
' from gross ones, and keeps controls of the form enabled or visible to match access rights and
' selections. The methods share form-level fields: NeuBezugsDatum is the split date, BnTeilOption
' picks the split mode and VoWerteUeberNehmenVon picks how values are taken over. The tables
' PoData, BnVoData, PoBnData and OoData are overwritten by the queries that fill them.
' VoPostenNullSetzungBN loads BnVoData itself only for the two GesBn options; otherwise it works
' on whatever BnVoData already holds, for example after VoSelectVorhergendenSubBn.
Imports quariRa
Imports hvwDBCon
Imports hvwZwInfo
Imports hvwAllgError
Imports hvwAdressStamm
Imports hvwBildkonten
Imports prileVex
Imports hvwNeuanlagen
Imports hvwAuswahlhilfen


Partial Public Class frmSubBnStamm
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Menu strip on the bank tab; SubBnBankverbSichtbar forces it visible even when the other
    ''' controls of that tab are hidden.
    ''' </summary>
    Protected WithEvents tsBankverbindung As System.Windows.Forms.MenuStrip

    ''' <summary>
    ''' True only when the posting's kind code is 11; an unknown posting number gives False. It
    ''' overwrites the shared PoData, whose first row PoBetragMwstCalc reads as a fallback.
    ''' </summary>
    Private Function IstBkPosten(ByVal PoNr As Integer) As Boolean
        PoData = PoCon.abfrageAusführen("SELECT PoArtKennz FROM AllgPostenDaten WHERE PoNr  = " & PoNr)

        If PoData.Rows.Count > 0 Then
            If PoData.Rows(0)("PoArtKennz") = 11 Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Copies source rows into a table whose column names carry a "Sub" prefix, and saves each new
    ''' row at once. Rows must arrive grouped by VoPoNr, as the ORDER BY in VoPostenNullSetzungBN
    ''' gives, because a change of number starts a new posting. Failures are reported through err
    ''' and not rethrown, so rows saved before the failure stay in the database.
    ''' </summary>
    Private Sub CopyDataRowGeteilt(ByVal sourceToCopy As DataTable, ByVal destinationToCopyTo As DataTable, ByVal destinationConToUpdate As hvwDBConNET)
        Dim dr As DataRow
        Dim sourceRow As DataRow
        Dim I As Integer
        Dim I1 As Integer
        Dim destinationColumn As DataColumn
        Dim sourceColumn As DataColumn

        ' I1 walks the destination columns in step with the source columns and is reset after
        ' every copied row.
        I = 0
        I1 = 0

        Dim PoNummer As Integer
        Dim PoMonatImBN As Boolean = False
        Dim PoMonat As Integer
        Dim TeilPoBetrag As Decimal

        Try

            For I2 As Integer = 0 To sourceToCopy.Rows.Count - 1
                sourceRow = sourceToCopy.Rows(I2)

                'Eine Posten-Nr fun für alle Datensätze so oft wie Monate im zu teilenden Bnm.
                If PoNummer <> CInt(sourceRow("VoPoNr")) Then
                    ' PoNummer starts at 0, so the first row takes this branch unless its VoPoNr
                    ' is 0.
                    PoNummer = sourceRow("VoPoNr")
                    PoMonatImBN = False
                    ' Only the month is compared with NeuBezugsDatum, not the year.
                    PoMonat = CDate(sourceRow("VoPoAbDatum")).Month
                    TeilPoBetrag = 0
                Else
                    ' A repeated posting number marks a later row of the same posting. If its
                    ' month equals NeuBezugsDatum's month, the row is not copied at all.
                    PoMonat = CDate(sourceRow("VoPoAbDatum")).Month
                    PoMonatImBN = True
                End If

                'Nur den Neubeginn des neuen Zeitraumes bearbeiten.
                If PoMonat = NeuBezugsDatum.Month And PoMonatImBN = True Then

                    'Kein Einzug sämtlicher Beträge, EingabeParamete "bEinzieh"

                Else ' Normale Bearbeitung innerhalt des normalen Zeitraumes.


                    dr = destinationToCopyTo.NewRow
                    With dr

                        'Jeden zu kopierenden Datensatz übernehmen
                        Try
                            'Vom Bankensaldo ( normales kopieren)
                            If VoWerteUeberNehmenVon = 0 Then

                                ' Name matching needs the destination columns in the same order as
                                ' the source columns. A source column without a "Sub" counterpart
                                ' is skipped, and the destination index stays where it is.
                                For I = 0 To (sourceToCopy.Columns.Count - 1)

                                    destinationColumn = destinationToCopyTo.Columns(I1)
                                    sourceColumn = sourceToCopy.Columns(I)

                                    If (destinationColumn.ColumnName = "Sub" & sourceColumn.ColumnName) Then
                                        I1 = I1 + 1
                                        'bei Geteilter Bestandnahme das Datum entsprechend verändern.
                                        If (PoMonat = NeuBezugsDatum.Month And _
                                            destinationColumn.ColumnName = "SubVoPoBetrag") And _
                                            TeilPoBetrag = 0 Then
                                            ' In the split month only kind-11 postings get a
                                            ' prorated amount; all others are copied with 0.
                                            ' TeilPoBetrag becomes nonzero after the first
                                            ' prorating, which stops a second one for the same
                                            ' posting.
                                            If IstBkPosten(PoNummer) = False Then
                                                .Item(destinationColumn) = 0.0
                                            Else
                                                If BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.GesBnAusz Then
                                                    ' GesBnAusz prorates from the move-out date in
                                                    ' BnData's second row, so BnData needs at least two
                                                    ' rows. GesBnEinz prorates from the move-in date in
                                                    ' the first row and counts that day as well.
                                                    TeilPoBetrag = KalkulierGeteilteGesamt(CDate(BnData.Rows(1).Item("BnAuszugsDatum")), sourceRow.Item("VoPoBetrag"), NeuBezugsDatum)
                                                    .Item(destinationColumn) = TeilPoBetrag
                                                ElseIf BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.GesBnEinz Then

                                                    TeilPoBetrag = KalkulierGeteilteGesamt(CDate(BnData.Rows(0).Item("BnBezugsDatum")), sourceRow.Item("VoPoBetrag"), NeuBezugsDatum, True)
                                                    .Item(destinationColumn) = TeilPoBetrag
                                                End If
                                            End If
                                        ElseIf destinationColumn.ColumnName = "SubVoPoAbDatum" And Not PoMonatImBN Then
                                            ' Only the first row of a posting has its period moved
                                            ' to the month of NeuBezugsDatum; later rows keep
                                            ' their own dates.
                                            .Item(destinationColumn) = NeuBezugsDatum
                                        ElseIf destinationColumn.ColumnName = "SubVoPoBisDatum" And Not PoMonatImBN Then
                                            ' The end date becomes the last day of
                                            ' NeuBezugsDatum's month.
                                            .Item(destinationColumn) = funktionen.dhLastDayinMonth(NeuBezugsDatum)
                                        ElseIf destinationColumn.ColumnName = "SubVoPoMwstProzent" Then
                                            .Item(destinationColumn) = BnTeilMwst
                                        Else
                                            ' The value is read by the source index, which matches
                                            ' because the names correspond.
                                            .Item(destinationColumn) = sourceRow(I)
                                        End If
                                    End If

                                Next

                                'Sämtlich Daten übernehmen ( mit Skip neuer Monat und neue Werte )
                            Else

                                For I = 0 To (sourceToCopy.Columns.Count - 1)


                                    ' Positional copy: the destination needs at least as many
                                    ' columns as the source, in the same order.
                                    destinationColumn = destinationToCopyTo.Columns(I)


                                    If (destinationColumn.ColumnName = "SubVoPoAbDatum") Then
                                        .Item(I) = NeuBezugsDatum
                                    Else
                                        .Item(I) = sourceRow(I)

                                    End If
                                Next

                            End If

                        Catch ex As Exception
                            Throw
                        End Try

                    End With

                    'Neue Reihe in die Datenbank kopieren
                    destinationToCopyTo.Rows.Add(dr)
                    ' Every row is written to the database right away, not in one batch after the
                    ' loop.
                    destinationConToUpdate.update()
                    I1 = 0
                End If

            Next
        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in CopyDataRow"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns MonatsBetrag divided by the counted days and multiplied by the full month length.
    ''' Example for a 30-day month with TeilDatum on day 10 and an amount of 100: without bEinzieh,
    ''' 20 days give 5 per day and 150.00; with bEinzieh, 21 days give 142.86. The day is taken from
    ''' TeilDatum, but the month length from ObjMonStatus.
    ''' </summary>
    Private Function KalkulierGeteilteGesamt(ByVal TeilDatum As Date, ByVal MonatsBetrag As Decimal, ByVal ObjMonStatus As Date, Optional ByVal bEinzieh As Boolean = False) As Decimal
        ' A zero amount returns 0 before any day count is made.
        If MonatsBetrag = 0 Then Return 0
        Dim GesMonatsTage As Integer
        Dim SummeSelbeBetrag As Decimal

        If Not bEinzieh Then
            ' A move-out on the last day of ObjMonStatus's month leaves no day after it: the
            ' month's amount stands as it is.
            GesMonatsTage = DateTime.DaysInMonth(ObjMonStatus.Year, ObjMonStatus.Month) - TeilDatum.Day
            If GesMonatsTage = 0 Then Return MonatsBetrag
        Else
            GesMonatsTage = DateTime.DaysInMonth(ObjMonStatus.Year, ObjMonStatus.Month) - TeilDatum.Day + 1
        End If
        'Freie Tage im Monat berechnen.
        Dim eineBetrag As Decimal = MonatsBetrag / GesMonatsTage
        SummeSelbeBetrag = eineBetrag * DateTime.DaysInMonth(ObjMonStatus.Year, ObjMonStatus.Month)

        ' Decimal Math.Round without a mode rounds halves to even, so 2.345 gives 2.34.
        Return Math.Round(SummeSelbeBetrag, 2)
    End Function

    ''' <summary>
    ''' Closes or zeroes open charge rows from the split date onwards. Columns are read by position:
    ''' 0 object, 1 unit, 2 posting, 3 amount, 4 VAT, 5 change kind, 6 start, 7 end. This is the
    ''' layout that AddVoDatensatz writes. Both parameters default to 0.
    ''' </summary>
    Private Sub VoPostenNullSetzungBN(Optional ByVal mObjNr As Integer = 0, Optional ByVal mBeNr As Integer = 0)
        Dim ObjNr As Integer = 0
        Dim BeNr As Integer = 0
        Dim PoTeilBnNr As Integer = 0


        Try

            If BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.GesBnAusz Or BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.GesBnEinz Then

                ' Only rows not yet tied to a booking (VoPoBnNr 0) are loaded, ordered for
                ' CopyDataRowGeteilt. The date is built into the SQL text from NeuBezugsDatum's
                ' string form under the current culture.
                BnVoData = BnVoCon.abfrageAusführen("SELECT *  FROM Vorschreibungen   WHERE VoPoBnNr=0" & " AND VoPoObjNr = " & mObjNr & " AND VoPoBeNr = " & mBeNr & " AND VoPoAbDatum >= DateValue('" & NeuBezugsDatum & "') " & " ORDER BY VoPoNr, VoPoAbDatum")

            End If
            ' The upper bound is taken once, so rows added by AddVoDatensatz inside the loop are
            ' not visited.
            For I As Integer = 0 To BnVoData.Rows.Count - 1

                PoTeilBnNr = GetPostenArt(Convert.ToInt32(BnVoData.Rows(I).Item(2)))

                ' Kind-11 postings are skipped here because CopyDataRowGeteilt prorates them.
                If VoWerteUeberNehmenVon = 0 And PoTeilBnNr = 11 Then
                    Continue For
                End If

                If BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.KeineTeilung Then

                    ' A row starting exactly on the split date is zeroed. Any other row ends the
                    ' day before, and a zero-amount follow-up row starts on the split date.
                    If Date.Compare(Convert.ToDateTime(BnVoData.Rows(I).Item(6).ToString), NeuBezugsDatum) = 0 Then
                        BnVoData.Rows(I).Item(3) = Convert.ToDecimal("0.00")
                        BnVoCon.update()
                    Else
                        BnVoData.Rows(I).Item(7) = NeuBezugsDatum.AddDays(-1)

                        ObjNr = CInt(BnVoData.Rows(I).Item(0))
                        BeNr = CInt(BnVoData.Rows(I).Item(1))
                        BnVoCon.update()

                        If VoWerteUeberNehmenVon = 0 Then
                            ' The ShortDate round trip drops any time part. The new row keeps the
                            ' VAT and change kind of the old one, with 0 in place of a null, and
                            ' stays open until the default end date.
                            AddVoDatensatz(BnVoData, BnVoCon, ObjNr, BeNr, Convert.ToInt32(BnVoData.Rows(I).Item(2)), 0, CDate(FormatDateTime(NeuBezugsDatum, DateFormat.ShortDate)), CInt(If(IsDBNull(BnVoData.Rows(I).Item(4)) = True, 0, Convert.ToInt32(BnVoData.Rows(I).Item(4)))), CInt(If(IsDBNull(BnVoData.Rows(I).Item(5)) = True, 0, Convert.ToInt32(BnVoData.Rows(I).Item(5)))))
                        End If
                    End If

                ElseIf BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.TeilBnEinz Or BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.TeilBnAusz Or BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.NextMonat _
                            Or BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.GesBnAusz Or BnTeilOption = frmUebernahmeVoGeteilt.TeilungsOption.GesBnEinz Then

                    ' In every split mode other than KeineTeilung, the row keeps its dates and
                    ' gets a zero amount.
                    BnVoData.Rows(I).Item(3) = Convert.ToDecimal("0.00")
                    BnVoCon.update()
                End If
            Next

        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in PostenNullSetzung"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the kind code, or 0 for an unknown posting. After a reported error the function also
    ''' yields 0, the default Integer value. The shared PoBnData is overwritten.
    ''' </summary>
    Private Function GetPostenArt(ByVal PoNummer As Integer) As Integer
        Try
            PoBnData = PoBnCon.abfrageAusführen("SELECT * FROM AllgPostenDaten WHERE PoNr = " & PoNummer)

            If PoBnData.Rows.Count > 0 Then
                Return Convert.ToInt32(PoBnData.Rows(0)("PoArtKennz"))
            Else
                Return 0
            End If

        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in GetPostenArt"
            err.VbStandardFehler(ex)
        End Try
    End Function

    Private Sub VoSelectVorhergendenSubBn()
        Dim BezDatum As Date
        Dim AusDatum As Date

        ' Whole months with their years are compared.
        If DateDiff(DateInterval.Month, GetObjektMonStatus(Convert.ToInt32(SelObjNr.Text)), NeuBezugsDatum) > 0 Then
            ' Positive when the object's status month lies before NeuBezugsDatum's month, for
            ' example status 15.03. with 01.04. gives 1. An object without a status date yields
            ' 30.12.1899 and so also takes this branch.
            BezDatum = VorherigerBezugsDatum
            AusDatum = VorherigerAuszugsDatum
        Else
            ' Otherwise the comparison month runs from VerglMonStatus to its last day.
            BezDatum = VerglMonStatus
            AusDatum = funktionen.dhLastDayinMonth(VerglMonStatus)
        End If


        ' Loads rows of the selected object and unit whose period covers either date, latest end
        ' first. Convert.ToInt32 throws on a non-numeric object number, while Val turns a
        ' non-numeric unit into 0. No handler here, so exceptions reach the caller.
        BnVoData = BnVoCon.abfrageAusführen("SELECT *  FROM SubVorschreibungen   WHERE SubVoPoObjNr = " & Convert.ToInt32(SelObjNr.Text) & " AND SubVoPoBeNr = " & CInt(Val(SelBeNr.Text)) & " AND " & _
        " (DateValue('" & (BezDatum) & "')  BETWEEN SubVoPoAbDatum AND SubVoPoBisDatum " & _
        " OR " & _
        " DateValue('" & CDate(AusDatum) & "')  BETWEEN SubVoPoAbDatum AND SubVoPoBisDatum)  ORDER BY SubVoPoBisDatum DESC")

    End Sub

    ''' <summary>
    ''' Writes by column position and saves at once. The default end date 31.12.2099 marks an
    ''' open-ended row.
    ''' </summary>
    Private Sub AddVoDatensatz(ByVal destinationData As DataTable, ByVal destinationCon As hvwDBCon.hvwDBConNET, ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal PoNr As Integer, ByVal PoBetrag As Decimal, ByVal PoAbDatum As Date, _
    ByVal PoMwstProz As Integer, Optional ByVal PoÄndArt As Integer = 0, Optional ByVal PoBisDatum As Date = #12/31/2099#)
        Dim dr As DataRow

        'Eine neue Reihe erzeugen 
        dr = destinationData.NewRow

        With dr
            .Item(0) = ObjNr
            .Item(1) = BeNr
            .Item(2) = PoNr
            .Item(3) = PoBetrag
            .Item(4) = PoMwstProz
            .Item(5) = PoÄndArt
            .Item(6) = PoAbDatum
            .Item(7) = PoBisDatum
            ' Only the table with VoPoBnNr at position 8 gets the booking number 0 there.
            If destinationData.Columns(8).ColumnName = "VoPoBnNr" Then
                .Item(8) = 0
            End If

        End With

        'Neue Reihe in die Datenbank kopieren
        destinationData.Rows.Add(dr)
        destinationCon.update()

    End Sub
    ''' <summary>
    ''' Walks only the direct children of parentCtr. Enabling never outranks access rights: apart
    ''' from navigation, selection and period, a control turns on only with full access. The New
    ''' button depends on the access right alone.
    ''' </summary>
    Private Sub SetEnabled(ByVal parentCtr As Control, ByVal Enabled As Boolean)
        Dim ctr As Control
        For Each ctr In parentCtr.Controls
            If ctr.Name = ToolBar.Name Then
                Me.tsMoveFirstDS.Enabled = Enabled
                Me.tsMoveLastDS.Enabled = Enabled
                Me.tsMoveNextDS.Enabled = Enabled
                Me.tsMovePrevDS.Enabled = Enabled
                Me.tsAuswahl.Enabled = Enabled
                Me.tscmdLoeschen.Enabled = Enabled
                If Enabled Then
                    Me.tscmdLoeschen.Enabled = Info.Zugriffsrecht.SubBestandnehmer = Zugriffsrechte.Berechtigung.Vollzugriff
                End If
                Me.tscmdSpeichern.Enabled = Enabled
                If Enabled Then
                    Me.tscmdSpeichern.Enabled = Info.Zugriffsrecht.SubBestandnehmer = Zugriffsrechte.Berechtigung.Vollzugriff
                End If
                Me.tscmdPeriode.Enabled = Enabled
                Me.tscmdNeu.Enabled = Info.Zugriffsrecht.SubBestandnehmer = Zugriffsrechte.Berechtigung.Vollzugriff
            Else
                ctr.Enabled = Enabled
                If Enabled Then ctr.Enabled = Info.Zugriffsrecht.SubBestandnehmer = Zugriffsrechte.Berechtigung.Vollzugriff
            End If
        Next
    End Sub

    Private Sub VersAdressSichtbar(ByVal aktiv As Boolean)

        ' The shipping-address toolbar stays visible whatever aktiv is.
        Me.tsVersandAdr.Visible = True
        Me.Label80.Visible = aktiv
        Me.lblVersAdresseText.Visible = aktiv

        Me.lblVersAdrNr.Visible = aktiv
        Me.cmdVersAdresseÄndern.Visible = aktiv

    End Sub

    Private Sub SubBnBankverbSichtbar(ByVal aktiv As Boolean)
        For Each Ctr As Control In Me.tabBankverb.Controls

            'Die Menu-Leiste darf hier nicht versteckt werden, daher wird sie überspungen.
            If Ctr.Name.Contains("mnu") Or Ctr.Name.Contains("menu") Then
            Else
                Ctr.Visible = aktiv
            End If
        Next
        Me.tsBankverbindung.Visible = True
    End Sub

    'bestimmt die Anzahl der Dezimalstellen eines Betrages
    Private Function getSchlAnzDez(ByVal SchlNr As Integer) As String
        ' Returns a dot followed by one zero per decimal place, for example 2 gives ".00" and 0
        ' gives ".". An unknown key or a null count returns "00" without a dot.
        Dim DezS As String = "."
        Dim I As Integer
        Dim tmpRow As Integer
        tmpRow = SchlSuche.Find(SchlNr)
        If tmpRow < 0 Then Return "00"
        If IsDBNull(SchlData.Rows(tmpRow)("SchlAnzDezimalen")) Then Return "00"

        For I = 1 To CInt(SchlData.Rows(tmpRow)("SchlAnzDezimalen"))
            DezS = DezS & "0"
        Next
        Return DezS

    End Function
    'Eine benutzerfreundmiche Bezeichnung für den Schlüssel 
    Private Function getSchlBez(ByVal SchlNr As Integer, Optional ByVal Lang As Boolean = True) As String
        Dim BezS As String = ""
        Dim tmpRow As Integer
        ' A negative index from Find means the key is unknown.
        tmpRow = SchlSuche.Find(SchlNr)
        If tmpRow < 0 Then Return "???"
        If IsDBNull(SchlData.Rows(tmpRow)("SchlLangBezeich")) Then Return "???"

        If Lang = True Then
            BezS = CStr(SchlData.Rows(tmpRow)("SchlLangBezeich"))
        Else
            BezS = CStr(SchlData.Rows(tmpRow)("SchlKurzBezeich"))

        End If
        Return BezS
    End Function

    'Berechnung den Posten-Betrag mit oder ohne Mehrwertsteuer
    Private Function PoBetragMwstCalc(ByVal PoBetragUber As Decimal, ByVal rowIndex As Integer) As Decimal
        ' B - B/(100+p)*p equals B*100/(100+p), so 120 at 20 % gives 100. A grid value in cell 7
        ' serves as both rate and code. Without one, the rate comes from the current record and
        ' the code from PoData's first row, as IstBkPosten last left it. Codes 99 and 98 select
        ' the rate; any other code is used as the rate itself.
        Dim PoMwstProz As Decimal
        Dim poMwstNummer As Long
        If Not IsDBNull(Me.grdVorschr.Rows(rowIndex).Cells(7).Value) Then
            PoMwstProz = Me.grdVorschr.Rows(rowIndex).Cells(7).Value
            poMwstNummer = Me.grdVorschr.Rows(rowIndex).Cells(7).Value

        Else
            PoMwstProz = SubBnData.Rows(SubBnDataPosition).Item("SubBnMwstProzent")
            poMwstNummer = PoData.Rows(0).Item("PoMwstProz")
        End If

        'Jetzt ist die MwstSatz aus einem Mietvertrag geholt
        ' I: MwstSatz ist der Originalsatz, 
        ' obj hat keine Mwst in Vertrag
        If poMwstNummer = 99 Then
            PoBetragUber = PoBetragUber - PoBetragUber / (100 + PoMwstProz) * PoMwstProz
            ' I: PosMwstSatz =20  --> Automatisch holen
            'Ojb hat PoMwstProz 20% , im Mitv. ist Wert = "98"
            ' Objekt hat Mwst 0% 
        ElseIf poMwstNummer = 98 Then
            ' With code 98, a rate of 0 leaves the amount unchanged, and any other rate is
            ' replaced by 20.
            If PoMwstProz = 0 Then
                PoBetragUber = PoBetragUber - PoBetragUber / (100 + PoMwstProz) * PoMwstProz
            Else
                'PoMwstProz steht auf 20 % im Vorschreibungen
                PoMwstProz = 20
                PoBetragUber = PoBetragUber - PoBetragUber / (100 + PoMwstProz) * PoMwstProz
            End If
        Else
            PoBetragUber = PoBetragUber - PoBetragUber / (100 + poMwstNummer) * CDec(poMwstNummer)
        End If

        Return PoBetragUber
    End Function

    Private Function GetObjektMonStatus(ByVal ObjNr As Integer) As Date
        ' Object 0, a missing object or a value that is not a date all give 30.12.1899. The string
        ' is converted under the current culture. The shared OoData is overwritten.
        If ObjNr = 0 Then Return "30.12.1899"
        OoData = OoCon.abfrageAusführen("SELECT ObjHvStatusDatum FROM ObjDaten WHERE ObjNummer = " & ObjNr)
        If OoData.Rows.Count = 0 Then Return ("30.12.1899")
        If IsDate(OoData.Rows(0).Item("ObjHvStatusDatum").ToString) Then
            Return Convert.ToDateTime(OoData.Rows(0).Item("ObjHvStatusDatum").ToString)
        Else
            Return "30.12.1899"
        End If
    End Function

    Private Sub cmbSubBnKautionErlagKz_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSubBnKautionErlagKz.SelectedIndexChanged
        ' Sonst. Objekt: kein Bürge wenn SVT Kaution(0), Kontokaution(1), Bankbuch(2), Nicht Einbehalten(-1), Fiskalvollmacht(3), mit Fiskalvollmacht Auszahlung an Partner(4), andere Bank(5)
        'Sonst. Obj: Bürge bei Kautionsform Bürgschaft(6)
        Select Case cmbSubBnKautionErlagKz.SelectedIndex
            Case 3, 4, 5
                Me.Label55.Visible = False
                Me.inpSubBnBuergeName.Visible = False
                Me.Label56.Visible = True
                Me.Label57.Visible = True
                Me.inpSubBnFVBLZ.Visible = True
                Me.inpSubBnFVText.Visible = True
            Case 6
                Me.Label55.Visible = True
                Me.inpSubBnBuergeName.Visible = True
                Me.Label56.Visible = False
                Me.Label57.Visible = False
                Me.inpSubBnFVBLZ.Visible = False
                Me.inpSubBnFVText.Visible = False
            Case Else
                Me.Label55.Visible = False
                Me.inpSubBnBuergeName.Visible = False
                Me.Label56.Visible = False
                Me.Label57.Visible = False
                Me.inpSubBnFVBLZ.Visible = False
                Me.inpSubBnFVText.Visible = False
        End Select

        ' Visibility changes on every selection, but the record is written only once the form has
        ' loaded, so selections made while loading store nothing.
        If Not FormGeladen Then Exit Sub
        SubBnData.Rows(SubBnDataPosition).Item("SubBnKautionErlagKz") = cmbSubBnKautionErlagKz.SelectedIndex
        ' Ends the pending binding edit, so the row is complete before update saves it.
        Me.BindingContext(SubBnData).EndCurrentEdit()
        SubBnCon.update()
    End Sub

End Class
