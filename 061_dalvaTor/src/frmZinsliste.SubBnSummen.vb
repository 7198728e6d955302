' Adds to the form a sum-only pass over one sub-tenant row and a text builder for its
' value-protection settings. BeSubBnVerarbeitungNurSummen filters the row by vacancy and by the
' date code from funktionen.chkDate. It then walks the period month by month and adds gross
' posting amounts from OpData into BttoLeerstehungsSum. GetTeilPeriodeBisSubBn supplies the walk's
' end date and may move its start by writing the shared field _monatInPeriode, so it must run
' after that field is reset. WertsicherungsInfosSubBn joins SubBeWertsDaten rows with OpData and
' MaData into one line per position, and every method reports exceptions through err.
Imports System.Resources
Imports System.Windows.Forms

Imports hvwAllgError
Imports hvwDBCon
Imports AuswahlObjBeBn
Imports hvwAuswahlhilfen
Imports quariRa
Imports combit.ListLabel24
Imports Microsoft.VisualBasic.Logging
Imports System.Linq
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

Imports InputFeld
Imports GlobaleProperties

Imports hvwZwInfo

Partial Public Class frmZinsliste
    Inherits quariRa.hvwStandardForm


#Region "Deklarationen"

    ' für die Zusammensetzung der Leerstehungs-zeile 
#End Region

    ''' <summary>
    ''' Only adds to totals and never writes detail lines; a row counts only if IstEinLeerstand is
    ''' true and the date code from chkDate passes the checks below.
    ''' </summary>
    Private Sub BeSubBnVerarbeitungNurSummen(ObjNr As Integer, BeNr As Integer, BnNr As Integer, DruckIndex As Integer, BeRow As DataRow)
        Try
            Dim adrNr As Integer = -1
            If Not BeRow.IsNull("AdressNummer") Then adrNr = CInt(BeRow("AdressNummer"))
            Dim bnName As String = GetBnName(adrNr)
            bLeerstehung = IstEinLeerstand(bnName, adrNr)
            If Not bLeerstehung Then Return

            Dim retWert As Integer = funktionen.chkDate(CDate(BeRow("SubBnBezugsDatum")), CDate(BeRow("SubBnAuszugsDatum")), PeriodeVon, PeriodeBis)
            If retWert = 12 Then Return
            ' Code 12 always stops here, and code 11 stops when only current rows are selected.
            If retWert = 11 And BeAuswahl.AuswahlArt = Auswahl.EAuswahlArt.NurAktuelle Then Return

            Dim dtBezug, dtAuszug, dtTeilBis As DateTime

            If retWert = 11 Then
                ' For code 11 the row is kept only if BnNr is the highest sub-tenant number for
                ' this object and unit, so one row per unit is counted; no rows or a null maximum
                ' also stop.
                HlpData = HlpCon.abfrageAusführen("SELECT MAX(SubBnSubBnNr) AS MaxBN FROM SubBestandnehmerDaten WHERE SubBnObjNr = " & ObjNr & " AND SubBnBeNr = " & BeNr)
                If HlpData.Rows.Count = 0 Then Return
                Dim hlpRow As DataRow = HlpData.Rows(0)
                If IsDBNull(hlpRow("MaxBN")) Then Return
                If Not BnNr = hlpRow("MaxBN") Then Return
                hlpRow = Nothing
            End If

            If retWert = 11 And BeRow("BeArt") = 99 Then Return

            AnzahlLeerstehungen += 1

            ' Must come before GetTeilPeriodeBisSubBn, which may overwrite _monatInPeriode with
            ' the move-in date; the reverse order would lose that start.
            _monatInPeriode = PeriodeVon
            dtBezug = CDate(BeRow("SubBnBezugsDatum"))
            dtAuszug = CDate(BeRow("SubBnAuszugsDatum"))
            ' An empty or pre-1900 move-out date is treated as open-ended.
            If Not dtAuszug > DateValue("01.01.1900") Then dtAuszug = DateValue("31.12.2099")

            dtTeilBis = GetTeilPeriodeBisSubBn(BeRow, retWert)

            Do Until _monatInPeriode > dtTeilBis
                Dim monatAb As DateTime = _monatInPeriode
                Dim monatBis As DateTime = funktionen.dhLastDayinMonth(_monatInPeriode)
                ' Clips only the last month, e.g. end 15.03 turns March's 31.03 into 15.03.
                If _monatInPeriode.Year = dtTeilBis.Year And _monatInPeriode.Month = dtTeilBis.Month And Not dtTeilBis.Day = monatBis.Day Then monatBis = dtTeilBis

                ' Selects postings whose object and sub-contract ranges cover the whole month
                ' span, ordered by placement number so repeated position numbers can be detected.
                Dim opRows() As DataRow = OpData.Select("SubVoPoBeNr = " & BeNr & " AND ObjPoAbdatum <= '" & monatAb & "' AND ObjPoBisdatum >= '" & monatBis & "' AND SubVoPoAbDatum <= '" & monatAb & "' AND SubVoPoBisDatum >= '" & monatBis & "'" & WhereParamPostenKennzeichen(_monatInPeriode.Month), "ObjPoPlazierungNr")
                Dim letztePoNr As Integer = 0

                For Each opRow As DataRow In opRows
                    ' Only the first row of each run of equal consecutive ObjPoNr values is
                    ' summed.
                    If opRow("ObjPoNr") = letztePoNr Then
                    Else
                        ' In a first month that starts mid-month, only postings starting exactly
                        ' on that day are summed.
                        If Not _monatInPeriode.Day = 1 And CDate(opRow("SubVoPoAbDatum")) <> _monatInPeriode Then
                            Continue For
                        End If

                        Dim netto As Decimal = CDec(opRow("SubVoPoBetrag"))
                        ' VAT is rounded to two decimals through text, e.g. 33.33 at 20 % gives
                        ' 6.666, stored as 6.67.
                        Dim mwst As Decimal = CDec(Format(netto * opRow("SubVoPoMwstProzent") / 100, "0.00"))
                        Dim brutto As Decimal = 0
                        If BeRow("SubBnMwstAusweis") = 1 Then brutto = netto + mwst Else brutto = netto

                        ' VAT is added only when the unit shows VAT, e.g. 100 at 20 % adds 120.
                        Dim bruttoSumme As Decimal = brutto
                        ' Form-level total shared across calls; it is never reset here.
                        BttoLeerstehungsSum += bruttoSumme
                        letztePoNr = CInt(opRow("ObjPoNr"))
                    End If
                Next

                _monatInPeriode = _monatInPeriode.AddMonths(1)
                ' Resets a mid-month start to the 1st, e.g. 15.03 becomes 15.04 and then 01.04, so
                ' later months are whole.
                If Not _monatInPeriode.Day = 1 Then _monatInPeriode = CDate("01." & _monatInPeriode.Month & "." & _monatInPeriode.Year)
            Loop

        Catch ex As Exception
            ' Totals already added before the error stay in BttoLeerstehungsSum.
            err.ProgrammName = "frmZinsliste, in BeSubBnVerarbeitungNurSummen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Codes 31 and 41 end at the move-out date, or 31.12.2099 if it is missing. Codes 32 and 42
    ''' end at PeriodeBis and start at a valid move-in date. Code 51 uses both sub-tenant dates, and
    ''' any other code ends at PeriodeBis.
    ''' </summary>
    Private Function GetTeilPeriodeBisSubBn(BeRow As DataRow, retwert As Integer) As DateTime
        Try
            If retwert = 32 Or retwert = 42 Or retwert = 31 Or retwert = 41 Then
                If retwert = 31 Or retwert = 41 Then
                    If BeRow("SubBnAuszugsDatum") = DateTime.MinValue Or BeRow("SubBnAuszugsDatum") <= #1/1/1900# Then
                        Return DateValue("31.12.2099")
                    End If
                    Return CDate(BeRow("SubBnAuszugsDatum"))
                End If

                If BeRow("SubBnBezugsDatum") = DateTime.MinValue Or BeRow("SubBnBezugsDatum") <= #1/1/1900# Then
                    Return PeriodeBis
                End If
                ' Side effect: moves the caller's month loop start to the move-in date.
                _monatInPeriode = CDate(BeRow("SubBnBezugsDatum"))
                Return PeriodeBis
            End If

            If retwert = 51 Then
                _monatInPeriode = CDate(BeRow("SubBnBezugsDatum"))
                Return CDate(BeRow("SubBnAuszugsDatum"))
            End If

            Return PeriodeBis
        Catch ex As Exception
            ' On error the function returns the default DateTime, which is earlier than any start,
            ' so the caller's loop does not run.
            err.ProgrammName = "frmZinsliste, in GetTeilPeriodeBisSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Opens its own connection to the mandant database, closed in Finally on every path, and
    ''' returns CRLF-separated lines or an empty string when there are no rows or on error.
    ''' </summary>
    Private Function WertsicherungsInfosSubBn(BeRow As DataRow) As String
        Dim wsData As DataTable
        Dim wsCon As New hvwDBConNET
        Try
            Dim wsText As String = String.Empty
            wsCon.pfad = Info.HvDbPfadMand
            wsData = wsCon.abfrageAusführen("SELECT * FROM SubBeWertsDaten  WHERE SubBeWsObjNr = " & BeRow("BeObjNr") & " AND SubBeWsBeNr = " & BeRow("BeBeNr") & " ORDER BY SubBeWsObjNr, SubBeWsBeNr, SubBeWsPoNr;")
            If wsData.Rows.Count = 0 Then
                Return String.Empty
            End If

            For Each wsRow As DataRow In wsData.Rows
                ' Rows with a null or zero variant are skipped and produce no line.
                If wsRow.IsNull("SubBeWsVariante") OrElse wsRow("SubBeWsVariante") = 0 Then
                Else
                    If wsText.Length > 0 Then wsText &= vbCrLf

                    Dim poRows() As DataRow = OpData.Select("ObjPoNr = " & wsRow("SubBeWsPoNr"), "")
                    Dim poBez As String = String.Empty
                    If poRows.Length > 0 Then poBez = CStr(poRows(0)("PoKurzBezeich"))

                    ' The position number is padded to three digits, e.g. 7 becomes 007, and the
                    ' name stays empty if OpData has no match.
                    wsText = wsText & CInt(wsRow("SubBeWsPoNr")).ToString("D3") & " " & poBez & ": "

                    If Not IsDBNull(wsRow("SubBeWsVariante")) Then wsText &= BeKzToTxtTranslator.GetBeWertsText(CInt(wsRow("SubBeWsVariante"))) Else wsText &= "Werts. Variante: keine Wertsicherung"

                    If Not IsDBNull(wsRow("SubBeWsIndexArt")) AndAlso wsRow("SubBeWsIndexArt") <> 0 Then
                        Try
                            Dim maRow As DataRow = MaData.Rows(0)
                            Dim indBezOrdinal As Integer = MaData.Columns("MandIndBezLang1").Ordinal
                            ' Index types map to consecutive MaData columns starting at
                            ' MandIndBezLang1, e.g. type 3 reads two columns further; a missing
                            ' column falls into the inner Catch.
                            wsText = wsText + (" ; IndexArt: " & maRow(indBezOrdinal + (wsRow("SubBeWsIndexArt") - 1)))
                            maRow = Nothing
                        Catch ex As Exception
                            wsText &= " ; IndexArt: n/a ERROR"
                        End Try
                    Else
                        wsText &= "; IndexArt: keine Wertsicherung"
                    End If

                    If Not IsDBNull(wsRow("SubBeWsLtztIndexDatum")) Then
                        ' The date 30.12.1899 is shown as n/a, like a null.
                        If CDate(wsRow("SubBeWsLtztIndexDatum")) = CDate("30.12.1899") Then wsText &= " ; ltzt. Werts.Datum: n/a" Else wsText = wsText + (" ; ltzt. Werts.Datum: " & wsRow("SubBeWsLtztIndexDatum"))
                    Else
                        wsText &= " ; ltzt. Werts.Datum: n/a"
                    End If

                    If Not IsDBNull(wsRow("SubBeWsLtztIndex")) Then
                        Dim ltztIndex As Decimal = Convert.ToDecimal(wsRow("SubBeWsLtztIndex"))
                        ' A zero index value is shown as n/a; other values use two decimals with
                        ' group separators.
                        If ltztIndex = 0 Then wsText &= " ; ltzt. Index-Wert: n/a" Else wsText = wsText & " ; ltzt. Index-Wert: " & ltztIndex.ToString("N2")
                    Else
                        wsText &= " ; ltzt. Index-Wert: n/a"
                    End If
                End If
            Next

            Return wsText
        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in WertsicherungsInfosSubBn"
            err.VbStandardFehler(ex)
            Return String.Empty
        Finally
            wsCon.schließen()
        End Try
    End Function

    ''' <summary>
    ''' Plain container of public fields with no behaviour; Jahresliste starts as False and the
    ''' others take their type defaults.
    ''' </summary>
    Private Class ÜbergabeObjekt
        Public ObjNr As Integer
        Public BeNr As Integer
        Public BnNr As Integer
        Public BnMwstProz As Integer
        Public ObjMonStatus As DateTime
        Public MonStatVergleich As DateTime ' das andere Datum das mit Monatsstatus verglichen werden soll
        Public PeriodeVon As DateTime
        Public PeriodeBis As DateTime
        Public LeerstehungText As String
        Public Jahresliste As Boolean = False
    End Class
    
End Class
