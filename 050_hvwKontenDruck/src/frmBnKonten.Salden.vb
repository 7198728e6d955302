' Loads the bookings of one account up to a cut-off date and prepares rows for the account
' printout. SchreibeSaldoVortragsZeile adds a carry-forward row to ÜbergabeVoTabelle, and
' getNullsaldoDatum finds the last date on which debits and credits were equal. The booking
' loaders overwrite the shared BbData and SubBbData tables. For a dunning print, BnBuchungenSelect
' checks the due dates, which read the form's end-date field and the account's BnBankVerbind row,
' and may then delete not-yet-due charge rows from the BbData it has just filled. Most methods
' report errors through VbStandardFehler after setting ProgrammName, and do not rethrow.
Imports quariRa.Funktionen
Imports hvwAllgError.err
Imports hvwDBCon
Imports System.Data.SqlClient
Imports combit.ListLabel24

Partial Public Class frmBnKonten
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Writes one carry-forward row only when at least one of the three prior-year sums is nonzero,
    ''' and adds the shown amounts to the caller's yearly totals through the ByRef parameters.
    ''' Example: summeVorjahreS 120 and summeVorjahreH 80 give Vorschreibung "-120.00" and Zahlung
    ''' "80.00", and the totals grow by -120 and 80.
    ''' </summary>
    Private Sub SchreibeSaldoVortragsZeile(ByVal summeVorjahre As Decimal,
                                            ByVal summeVorjahreS As Decimal,
                                            ByVal summeVorjahreH As Decimal,
                                            ByVal druckIndex As Integer,
                                            ByVal monatsSaldo As Decimal,
                                            ByRef summeVorschrAktuellesJahr As Decimal,
                                           ByRef summeZahlungAktuellesJahr As Decimal)
        Try

            ' If all three sums are zero, no row is written and the running totals stay unchanged.
            If Not (summeVorjahre = 0 And summeVorjahreS = 0 And summeVorjahreH = 0) Then
                Dim summeVorjahre2 As Decimal
                If summeVorjahre < 1 Then
                    summeVorjahre2 = summeVorjahre * -1
                Else
                    summeVorjahre2 = summeVorjahre
                End If

                ' The debit sum is negated, so prior charges appear as negative amounts in the
                ' Vorschreibung column.
                Dim summeVorjahreSoll As Decimal = summeVorjahreS * -1
                ' "##0.00" always gives at least one integer digit and two decimals, for example 5
                ' becomes "5.00". The decimal separator follows the current culture.
                Dim VorschrVortrag As String = Format(summeVorjahreSoll, "##0.00")
                Dim zahlungVortrag As String = Format(summeVorjahreH, "##0.00")
                Dim monatsSaldoStr As String = Format(monatsSaldo, "##0.00")

                ' The totals are updated before the row is added, so they already include the
                ' carry-forward amounts if adding the row fails.
                summeVorschrAktuellesJahr += summeVorjahreSoll
                summeZahlungAktuellesJahr += summeVorjahreH

                Dim newRow As DataRow
                newRow = ÜbergabeVoTabelle.NewRow
                newRow("DruckIndex") = druckIndex
                ' No single booking stands behind this row, so date, voucher and journal stay
                ' empty.
                newRow("Datum") = ""
                newRow("Beleg") = ""
                newRow("JournalNr") = ""
                newRow("Text") = "Saldovortrag"
                newRow("Vorschreibung") = VorschrVortrag
                newRow("Zahlung") = zahlungVortrag
                newRow("Saldo") = monatsSaldoStr
                newRow("ATSKZ") = 1
                ÜbergabeVoTabelle.Rows.Add(newRow)

            End If

        Catch err As Exception

            ' ProgrammName is set so the error report names this method. The exception is
            ' swallowed and the caller continues.
            ProgrammName = "frmBnKonten, in SchreibeSaldoVortragsZeile"
            VbStandardFehler(err)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps running debit and credit sums over the account's bookings in date order and returns
    ''' the date of the last booking after which they were equal. Example: S 100, then H 60, then H
    ''' 40 balance after the third booking, so its date is returned. If the sums never match, the
    ''' initial default date comes back. After an exception, the function returns the default Date
    ''' value.
    ''' </summary>
    Private Function getNullsaldoDatum(ObjNr As String, BeNr As String, BnNr As String) As Date
        Try

            Dim letzteNullsaldoÜbergabeDatum As Date = "1.1.1900"
            Dim sollBetrag As Decimal
            Dim habenBetrag As Decimal
            Dim sql As String

            ' The "Sub" prefix is chosen by Art, and the account numbers are concatenated straight
            ' into the SQL text.
            sql = "SELECT * FROM " & IIf(Art = AufrufArt.Bestandnehmer, "", "Sub") & "BestandnehmerBuchungen WHERE BbObjNr = " & ObjNr &
                                                        " AND BbBeNr = " & BeNr &
                                                        " AND BbBnNr = " & BnNr

            ' KorrekturKzFilter is appended directly after the last condition, so it must begin
            ' with its own AND.
            If chkMitKorrekturen.Checked = False Then
                sql = sql + KorrekturKzFilter
            End If
            ' Sorting by date matters because the zero-balance test depends on the order of the
            ' running sums.
            sql = sql + " ORDER BY BbObjNr, BbBeNr, BbBnNr, BbDatum"
            ' Replaces whatever BbData held before.
            BbData = BbCon.abfrageAusführen(sql)

            For Each row As Data.DataRow In BbData.Rows

                With row
                    ' Any value other than "S" counts as a credit.
                    If .Item("BbSH") = "S" Then
                        sollBetrag += .Item("BbBetrag")
                    Else
                        habenBetrag += .Item("BbBetrag")
                    End If
                    ' The test runs after every row, so when several rows balance the account, the
                    ' last one wins.
                    If habenBetrag = sollBetrag Then
                        letzteNullsaldoÜbergabeDatum = .Item("BbDatum")
                        Console.WriteLine("Datum geändert: " & .Item("BbDatum"))
                    End If
                End With
            Next


            Return letzteNullsaldoÜbergabeDatum

        Catch err As Exception
            ProgrammName = "frmBnKonten, in getNullsaldoDatum"
            VbStandardFehler(err)
        End Try
    End Function

    ''' <summary>
    ''' Returns the ATS label when EurooderATS is 1 and the EURO label for any other value. When
    ''' both Soll and Haben are zero, it returns an empty string.
    ''' </summary>
    Public Function ATSEuroSaldenAusgeben(ByVal EurooderATS As Integer, ByVal Saldo As Decimal, ByVal Soll As Decimal, ByVal Haben As Decimal) As String
        Dim SaldoBez As String
        SaldoBez = ""
        If Soll <> 0 Or Haben <> 0 Then
            If (EurooderATS = 1) Then
                SaldoBez = "ATS-Stand per 31.12.2001"
            Else
                SaldoBez = "EURO-Stand per 1.1.2002"
            End If
        End If
        Return SaldoBez
    End Function

    ''' <summary>
    ''' Fills BbData with the account's bookings up to ZahlungenBisDatum. If there are none, it
    ''' shows a five-second warning balloon. For a dunning print with the due-date option, it
    ''' removes the transferred charge of the cut-off month when that charge is not yet due.
    ''' </summary>
    Private Sub BnBuchungenSelect(beRow As DataRow, ZahlungenBisDatum As Date)
        Try

            Dim SelectString As String
            Dim ObjNr As Integer
            Dim BeNr As Integer
            Dim BnNr As Integer

            ObjNr = beRow("BnObjNr")
            BeNr = beRow("BnBeNr")
            BnNr = beRow("BnBnNr")

            ' The date is turned into text with the current culture and parsed back by DATEVALUE
            ' inside the query.
            SelectString = "BbObjNr = " & ObjNr & " AND BbBeNr = " & BeNr & " AND BbBnNr = " & BnNr & " AND " &
              " Bbdatum " & " <= datevalue('" & ZahlungenBisDatum & "')"
            If chkMitKorrekturen.Checked = False Then
                SelectString = SelectString + KorrekturKzFilter
            End If
            BbData = BbCon.abfrageAusführen("SELECT * FROM " & IIf(Art = AufrufArt.Bestandnehmer, "", "Sub") & "BestandnehmerBuchungen " &
              "WHERE " & SelectString & " ORDER BY BBObjNr, BbBenr, BbBnnr, Bbdatum, BbBelegNr, BbNr ")
            ' Because of ElseIf, removal is only considered when bookings were found.
            If BbData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Konto " & funktionen.FormatObjBeBn(ObjNr, BeNr, BnNr, "-", 0) & " enthält innerhalb der ausgewählten Zahlungsperiode (bis " & ZahlungenBisDatum & ") keine Bewegungen", ToolTipIcon.Warning)

            ElseIf chkAlsMahnung.Checked And chkFälligkeit.Checked Then
                If IstFälligkeitNochNichtErreicht(beRow) Then
                    ' The text "01.month.year" is converted implicitly to the first day of the
                    ' cut-off month. Example: a cut-off of 15.3 gives 1.3.
                    EntferneVorschreibungsSaldoAusDruckTable(beRow, "01." & ZahlungenBisDatum.Month & "." & ZahlungenBisDatum.Year)
                End If
            End If


        Catch err As Exception
            ProgrammName = "frmBnKonten, in BnBuchungenSelect"
            VbStandardFehler(err)
        End Try

    End Sub

    ''' <summary>
    ''' Works only in memory on the loaded BbData. It deletes the account's rows with BbHerkunft 10
    ''' on the given date, so they do not reach the printout.
    ''' </summary>
    Private Sub EntferneVorschreibungsSaldoAusDruckTable(beRow As DataRow, übergeleitetAm As Date)

        ' DataTable filter expressions read #...# literals as month/day/year, so the date is
        ' rebuilt in that order.
        Dim übergeleitetAmUs As String = übergeleitetAm.Month & "/" & übergeleitetAm.Day & "/" & übergeleitetAm.Year
        Dim zeilen As DataRow() = BbData.Select("BbObjNr = " & beRow("BnObjNr") &
                                               " AND BbBeNr = " & beRow("BnBeNr") &
                                               " AND BbBnNr = " & beRow("BnBnNr") &
                                               " AND BbHerkunft = 10 " &
                                               " AND BbDatum = #" & übergeleitetAmUs & "#", "")


        If zeilen.Length = 0 Then Exit Sub
        ' Select returns a separate array, so removing rows from BbData inside the loop does not
        ' disturb the enumeration.
        For Each dRow As DataRow In zeilen
            BbData.Rows.Remove(dRow)
        Next
    End Sub

    ''' <summary>
    ''' Queries the BbHerkunft 10 bookings of the given date through its own connection and adds
    ''' them to beRow. "S" amounts go into MahnHaben and "H" amounts into MahnSoll. Example:
    ''' MahnSoll 50, MahnHaben null, and rows S 30 and H 10 give MahnHaben 30 and MahnSoll 60.
    ''' </summary>
    Private Sub EntferneVorschreibungsSaldoAusMahnTable(beRow As DataRow, übergeleitetAm As Date)

        Dim buchungenSUmme As Decimal
        Dim BuchungenVorschrSumme As Decimal
        Dim buchungenTable As DataTable

        ' This local BbCon hides the form's connection and is disposed when the Using ends,
        ' including on the early Exit Sub.
        Using BbCon As New hvwDBCon.hvwDBConNET
            With BbCon
                .pfad = Info.HvDbPfadMand
                buchungenTable = .abfrageAusführen("SELECT * FROM BestandnehmerBuchungen " &
                                                        " WHERE BbObjNr = " & beRow("BnObjNr") &
                                                        " AND BbBeNr = " & beRow("BnBeNr") &
                                                        " AND BbBnNr = " & beRow("BnBnNr") &
                                                        " AND BbHerkunft = 10 " &
                                                        " AND BbDatum = DATEVALUE('" & übergeleitetAm & "')")


                If buchungenTable.Rows.Count = 0 Then Exit Sub

                ' Null columns count as zero.
                If Not (beRow.IsNull("MahnSoll")) Then buchungenSUmme = beRow("MahnSoll")
                BuchungenVorschrSumme = 0
                If Not (beRow.IsNull("MahnHaben")) Then BuchungenVorschrSumme = beRow("MahnHaben")

                For Each row As DataRow In buchungenTable.Rows
                    If row("BbSh") = "S" Then
                        BuchungenVorschrSumme += row("BbBetrag")
                    End If
                    If row("BbSh") = "H" Then
                        buchungenSUmme += row("BbBetrag")
                    End If
                Next

                beRow("MahnHaben") = BuchungenVorschrSumme
                beRow("MahnSoll") = buchungenSUmme
            End With
        End Using

    End Sub

    ''' <summary>
    ''' Returns True if either the payment target or the requested debit day lies after the end
    ''' date. The second check queries the database only when the first one is False.
    ''' </summary>
    Private Function IstFälligkeitNochNichtErreicht(beRow As DataRow) As Boolean
        If IstZahlungsZielGrößerBewegungsEnde(beRow) Then Return True
        If IstEinzugErwünschtAmNachBewegungsEnde(beRow) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' The due date is the first of the end month plus BnZahlungsziel days. Example: an end date of
    ''' 20.5 and a target of 30 give 31.5, which is later than 20.5, so the result is True. A null
    ''' target gives False.
    ''' </summary>
    Private Function IstZahlungsZielGrößerBewegungsEnde(beRow As DataRow) As Boolean
        Dim zahlungsziel As Integer
        Dim datumBis As Date
        Dim fälligkeit As Date

        If beRow.IsNull("BnZahlungsziel") Then Return False

        zahlungsziel = beRow("BnZahlungsziel")
        ' inpDatumBis.Text is converted implicitly. If the text is invalid, the conversion throws,
        ' and BnBuchungenSelect's handler catches it.
        datumBis = inpDatumBis.Text
        fälligkeit = DateAdd(DateInterval.Day, zahlungsziel, CDate("01." & datumBis.Month & "." & datumBis.Year))
        Return fälligkeit > datumBis

    End Function

    ''' <summary>
    ''' Has no declared return type, so it returns Object. Example: an end date of 10.5 and a
    ''' requested day of 15 give 15.5, so the result is True.
    ''' </summary>
    Private Function IstEinzugErwünschtAmNachBewegungsEnde(beRow As DataRow)
        Dim einzugAm As Date
        Dim datumBis As Date
        Dim einzugNichtVorDemTag As Integer

        einzugNichtVorDemTag = GetEinzugNichtVorDemTag(beRow)
        datumBis = inpDatumBis.Text
        Try
            ' A day that does not exist in the month, such as 0 or 31 in a 30-day month, makes the
            ' conversion throw, and that case counts as False.
            einzugAm = einzugNichtVorDemTag & "." & datumBis.Month & "." & datumBis.Year
        Catch
            Return False
        End Try

        Return einzugAm > datumBis
    End Function

    ''' <summary>
    ''' Reads only the first matching BnBankVerbind row. A missing row or a null day returns 0, and
    ''' the caller then treats the check as False.
    ''' </summary>
    Private Function GetEinzugNichtVorDemTag(beRow As DataRow) As Integer
        Using BbCon As New hvwDBCon.hvwDBConNET
            With BbCon
                .pfad = Info.HvDbPfadMand

                Dim EzData = .abfrageAusführen("SELECT * FROM BnBankVerbind " &
                                     " WHERE EzObjNr = " & beRow("BnObjNr") &
                                     " AND EzBeNr = " & beRow("BnBeNr") &
                                     " AND EzBnNr = " & beRow("BnBnNr"))
                If EzData.Rows.Count = 0 Then Return 0
                If EzData.Rows(0).IsNull("EzErwuenschtAm") Then Return 0
                Return EzData.Rows(0).Item("EzErwuenschtAm")
            End With
        End Using
    End Function

    ''' <summary>
    ''' Works like BnBuchungenSelect for sub-accounts. It fills SubBbData through SubBbCon and has
    ''' no due-date handling.
    ''' </summary>
    Private Sub SubBnBuchungenSelect(ObjNr As Integer, BeNr As Integer, SubBnNr As Integer, ZahlungenBisDatum As Date)
        Try
            Dim SelectString As String

            SelectString = "SubBbObjNr = " & ObjNr &
                    " AND SubBbBeNr = " & BeNr &
                    " AND SubBbSubBnNr = " & SubBnNr &
                    " AND " &
                    " SubBbdatum " &
                    " <= datevalue('" & ZahlungenBisDatum & "')"
            If chkMitKorrekturen.Checked = False Then
                ' Keeps only the bookings whose correction mark is null or blank.
                SelectString = SelectString + " AND ((SubBbKorrKz IS NULL) or rtrim(SubBbKorrKz) = '')"
            End If

            SubBbData = SubBbCon.abfrageAusführen("SELECT * FROM SubBestandnehmerBuchungen " &
                "WHERE " & SelectString & " ORDER BY SubBbObjNr, SubBbBeNr, SubBbSubBnNr, SubBbDatum, SubBbBelegNr, SubBbNr ")
            If SubBbData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Konto " & funktionen.FormatObjBeBn(ObjNr, BeNr, SubBnNr, "-", 0) & " enthält innerhalb der ausgewählten Zahlungsperiode (bis " & ZahlungenBisDatum & ") keine Bewegungen", ToolTipIcon.Warning)
            End If
        Catch err As Exception
            ProgrammName = "frmBnKonten, in SubBnBuchungenSelect"
            VbStandardFehler(err)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces ObjData with the ObjDaten rows for ObjNr. If the query fails, ObjData keeps its
    ''' previous content.
    ''' </summary>
    Private Sub ObjSelect(ObjNr As Integer)
        Try
            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten" &
                    " WHERE ObjNummer = " & ObjNr)
        Catch err As Exception
            ProgrammName = "frmBnKonten, in ObjSelect"
            VbStandardFehler(err)
        End Try
    End Sub


End Class
