' Helpers for the notification form: they build the reference string for a payment slip, check a
' tenant's billing type, store a general setting, close the database accessors when the form
' closes, and fill the graduated-rent table used for printing. For graduated rent,
' ErstelleStaffelIv2Rows or ErstelleStaffelIv2RowsSubBn first selects the steps from Iv2Data,
' sorted by start date. ErstelleStaffelmieteTabelle or its SubBn variant then appends those steps
' to ÜbergabeTabelleStaffelmiete, tagged with the current DruckIndex, so DruckIndex must be set
' before the call. Every method except the closing handler catches exceptions, sets
' err.ProgrammName, reports through err.VbStandardFehler and then returns a fallback value or
' simply stops.
Option Strict Off
Option Explicit On

Imports hvwDbAccessor.DbAccessor
Imports quariRa
Imports hvwEventLogging.EventLogging

Partial Public Class frmVerständigung
    Inherits hvwStandardForm

#Region "Declarations"

    ''' <summary>
    ''' Second database accessor, next to dbMandant; nothing in this file opens it, but FormClosing
    ''' closes it if it is set.
    ''' </summary>
    Private dbAllg As hvwDbAccessor.DbAccessor

#End Region

#Region "liefere Mehrzweckfeld"
    ''' <summary>
    ''' Returns a running month number followed by ObjNr in 5 digits, BeNr in 3 digits and BnNr in 2
    ''' digits. If BeNr is above 999, a 0 replaces the running number and BeNr takes 4 digits. On
    ''' any exception the result is "".
    ''' </summary>
    Private Function MehrzweckfeldBilden(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer, ByVal ZahlschPerDatum As Date) As String
        ' wie BnZahlschein-MZF: Jahresziffer seit 1.4.2003 wird nach 10 Jahren erneut verwendet

        Dim k As Integer, o As Integer, mzf As Long, strMZF As String
        Dim mzfTest As String, bnNrAuff As String, obNr As String, beNrAuff As String, beNrDreistellig As String
        Dim diffKonst As Integer
        Dim i As Integer

        Try
            strMZF = ""
            mzfTest = ""
            ' Ermittlung Differenzkonstante bei Jahreswechsel 70 > 00
            For i = 0 To 10
                ' Keeps the largest multiple of 70 months (up to 700) whose offset from 1.4.2003
                ' is not later than ZahlschPerDatum. Before the first 70-month step it stays 0.
                If DateAdd(DateInterval.Month, 70 * i, DateValue("01-04-2003")) <= ZahlschPerDatum Then
                    diffKonst = 70 * i
                End If
            Next i

            ' Berechnung der lfd. Zahl seit 1.4.2003
            k = Format(ZahlschPerDatum, "yy")
            ' Two-digit years below 31 count as 20xx and get 100 added, so 03 becomes 103 while 99
            ' stays 99.
            If k < 31 Then k = k + 100
            k = k - 6
            o = Format(ZahlschPerDatum, "MM")
            ' Example for April 2003: k = 103 - 6 = 97, so mzf = 97*12 + 4 - 1058 = 110. diffKonst
            ' is 0, and the line below turns 110 into 110 Mod 100 + 10 = 20.
            mzf = k * 12 + o - 1058
            If mzf > 89 Then mzf = mzf - diffKonst
            ' Folds values of 100 and above back into the 10–99 range, so the number stays two
            ' digits.
            If mzf > 99 Then mzf = mzf Mod 100 + 10
            strMZF = mzf                                    'mzf ist Lfd. Zahl seit
            obNr = Format(ObjNr, "00000")
            beNrAuff = Format(BeNr, "0000")
            bnNrAuff = Format(BnNr, "00")
            If BeNr > 999 Then
                mzfTest = 0 & obNr & beNrAuff & bnNrAuff
            Else
                ' BeNr is at most 999 here, so the first character of the 4-digit text is always
                ' 0; Mid keeps the last three digits.
                beNrDreistellig = Mid(beNrAuff, 2, 3)       'beNrDreistellig = Bestandmteinheit 3-stellig
                mzfTest = strMZF & obNr & beNrDreistellig & bnNrAuff
            End If
            MehrzweckfeldBilden = mzfTest
        Catch ex As Exception
            err.ProgrammName = "frmZahlscheinDruck, in MehrzweckfeldBilden"
            err.VbStandardFehler(ex)
            MehrzweckfeldBilden = ""
        End Try
    End Function
    ''' <summary>
    ''' Looks up the tenant by object, unit and tenant number. It returns True only if a row exists
    ''' and its BnVorschreibArtSymbol is not 4. A missing row or an error gives False.
    ''' </summary>
    Private Function BnIstKeinEinzug(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer) As Boolean
        Try
            Dim result = dbMandant.GetDatenAsDataTable("SELECT BnObjNr, BnBeNr, BnBnNr, BnVorschreibArtSymbol  FROM BestandnehmerDaten " &
                " WHERE BnObjNr = " & ObjNr & " AND BnBeNr = " & BeNr & " AND BnBnNr = " & BnNr &
                " ORDER BY BnObjNr, BnBeNr, BnBnNr;")

            If result.Rows.Count = 0 Then Return False

            ' Only the first row is read, even if the query returns duplicates.
            Return result.Rows(0)("BnVorschreibArtSymbol") <> 4

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in BnIstKeinEinzug"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
#End Region

#Region "frmVerständigung_FormClosing"
    Private Sub frmVerständigung_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing


        ' Each accessor is closed only if it exists, so closing a form whose connection was never
        ' opened does not fail.
        If Not dbMandant Is Nothing Then dbMandant.DbClose()
        If Not dbAllg Is Nothing Then dbAllg.DbClose()
    End Sub
#End Region

#Region "HE / AbrechungOptionen "

    Private Sub UpdateAllgEinstellungen(ByVal einstNr As Integer, ByVal einstWert As String)
        ' 10.09.2009
        Try
            ' With OleDb the ? placeholder is bound by position, not by the parameter name. Only
            ' the value is passed as a parameter; einstNr is written straight into the SQL text.
            ' Errors are logged and ignored, so the caller cannot tell whether the update worked.
            dbMandant.ChangeDaten("UPDATE AllgEinstellungen  " &
                        "SET AllgEinstWert = ? " &
                      "WHERE AllgEinstNr = " & einstNr,
                      New JetOleDb.OleDbParameter() {New JetOleDb.OleDbParameter("@AllgEinstWert", einstWert)})
        Catch ex As Exception
            err.ProgrammName = "frmHeAbrOptionen, in UpdateAllgEinstellungen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

#Region "Staffelmiete"
    ''' <summary>
    ''' Appends one print row per graduated-rent step, with the period, old and new amount, VAT rate
    ''' and VAT amount.
    ''' </summary>
    Private Sub ErstelleStaffelmieteTabelle(iv2Rows As DataRow())
        Try
            ' A single step is not a graduated rent, so fewer than two rows (or Nothing from a
            ' failed selection) add nothing.
            If iv2Rows Is Nothing OrElse iv2Rows.Length <= 1 Then Exit Sub

            For Each iv2Row As DataRow In iv2Rows
                Dim newRow = ÜbergabeTabelleStaffelmiete.NewRow()
                ' DruckIndex links the added rows to the document that is currently being printed.
                newRow.Item("ID") = DruckIndex
                Dim zeitraumText As String = ""
                ' A period is shown only if both dates are real and later than 30.12.1899, the
                ' zero value of OLE dates. Otherwise the text stays empty.
                If Not iv2Row.IsNull("Iv2PoAbDatum") AndAlso IsDate(iv2Row("Iv2PoAbDatum")) _
                    AndAlso Not iv2Row.IsNull("Iv2PoBisDatum") AndAlso IsDate(iv2Row("Iv2PoBisDatum")) _
                    AndAlso CDate(iv2Row("Iv2PoAbDatum")) > CDate("30.12.1899") _
                    AndAlso CDate(iv2Row("Iv2PoBisDatum")) > CDate("30.12.1899") Then
                    ' End dates on or after 31.12.2099 count as open-ended and give "ab <start>".
                    If CDate(iv2Row("Iv2PoBisDatum")) < CDate("31.12.2099") Then
                        zeitraumText = CDate(iv2Row("Iv2PoAbDatum")).ToShortDateString() & " - " &
                            CDate(iv2Row("Iv2PoBisDatum")).ToShortDateString()
                    Else
                        zeitraumText = "ab " & CDate(iv2Row("Iv2PoAbDatum")).ToShortDateString()
                    End If
                End If
                newRow.Item("Text") = zeitraumText

                newRow.Item("VorWertsich") = Format(iv2Row("Iv2PoBetragAlt"), "#,##0.00")
                newRow.Item("NachWertsich") = Format(iv2Row("Iv2PoBetragNeu"), "#,##0.00")
                ' Format "00" pads the rate, so 5 becomes "05" and 20 stays "20".
                newRow.Item("MwstProz") = Format(iv2Row("Iv2PoMwstProzent"), "00")
                ' VAT is taken from the new amount. Example: 500 / 100 * 20 = 100, shown as
                ' "100.00".
                Dim mwst As Decimal = iv2Row("Iv2PoBetragNeu") / 100 * iv2Row("Iv2PoMwstProzent")
                newRow.Item("MwstBetrag") = Format(mwst, "#,##0.00")

                ÜbergabeTabelleStaffelmiete.Rows.Add(newRow)
            Next
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherungs-Verständigung, in ErstelleStaffelmieteTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selects from Iv2Data all rows with the same object, unit and position number that have
    ''' PoArtKennz '1' and PoIndexKennz 1, sorted by start date. On an error it returns Nothing.
    ''' </summary>
    Private Function ErstelleStaffelIv2Rows(iv2Row As DataRow) As DataRow()
        Try
            Dim iv2RowsDisplayFormat = Iv2Data.Select("Iv2ObjNr = " & iv2Row("Iv2ObjNr") & " AND Iv2BeNr = " & iv2Row("Iv2BeNr") & " AND Iv2PoNr = " & iv2Row("Iv2PoNr") &
                           " AND Iv2PoArtKennz = '1' " & " AND Iv2PoIndexKennz = 1", "Iv2PoAbDatum")

            Return iv2RowsDisplayFormat
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherungs-Verständigung, in ErstelleStaffelIv2Rows"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same as ErstelleStaffelmieteTabelle, but reads the SubIv2 columns.
    ''' </summary>
    Private Sub ErstelleStaffelmieteTabelleSubBn(subIv2Rows As DataRow())
        Try
            If subIv2Rows Is Nothing OrElse subIv2Rows.Length <= 1 Then Exit Sub

            For Each subIv2Row As DataRow In subIv2Rows
                Dim newRow = ÜbergabeTabelleStaffelmiete.NewRow()
                newRow.Item("ID") = DruckIndex
                Dim zeitraumText As String = ""
                If Not subIv2Row.IsNull("SubIv2PoAbDatum") AndAlso IsDate(subIv2Row("SubIv2PoAbDatum")) _
                    AndAlso Not subIv2Row.IsNull("SubIv2PoBisDatum") AndAlso IsDate(subIv2Row("SubIv2PoBisDatum")) _
                    AndAlso CDate(subIv2Row("SubIv2PoAbDatum")) > CDate("30.12.1899") _
                    AndAlso CDate(subIv2Row("SubIv2PoBisDatum")) > CDate("30.12.1899") Then
                    If CDate(subIv2Row("SubIv2PoBisDatum")) < CDate("31.12.2099") Then
                        zeitraumText = CDate(subIv2Row("SubIv2PoAbDatum")).ToShortDateString() & " - " &
                            CDate(subIv2Row("SubIv2PoBisDatum")).ToShortDateString()
                    Else
                        zeitraumText = "ab " & CDate(subIv2Row("SubIv2PoAbDatum")).ToShortDateString()
                    End If
                End If
                newRow.Item("Text") = zeitraumText

                newRow.Item("VorWertsich") = Format(subIv2Row("SubIv2PoBetragAlt"), "#,##0.00")
                newRow.Item("NachWertsich") = Format(subIv2Row("SubIv2PoBetragNeu"), "#,##0.00")
                newRow.Item("MwstProz") = Format(subIv2Row("SubIv2PoMwstProzent"), "00")
                Dim mwst As Decimal = subIv2Row("SubIv2PoBetragNeu") / 100 * subIv2Row("SubIv2PoMwstProzent")
                newRow.Item("MwstBetrag") = Format(mwst, "#,##0.00")

                ÜbergabeTabelleStaffelmiete.Rows.Add(newRow)
            Next
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherungs-Verständigung, in ErstelleStaffelmieteTabelleSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same selection as ErstelleStaffelIv2Rows, but on the SubIv2 columns. It still filters
    ''' Iv2Data, so that table must contain those columns.
    ''' </summary>
    Private Function ErstelleStaffelIv2RowsSubBn(iv2Row As DataRow) As DataRow()
        Try
            Dim iv2RowsDisplayFormat = Iv2Data.Select("SubIv2ObjNr = " & iv2Row("SubIv2ObjNr") & " AND SubIv2BeNr = " & iv2Row("SubIv2BeNr") & " AND SubIv2PoNr = " & iv2Row("SubIv2PoNr") &
                           " AND SubIv2PoArtKennz = '1' " & " AND SubIv2PoIndexKennz = 1", "SubIv2PoAbDatum")

            Return iv2RowsDisplayFormat
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherungs-Verständigung, in ErstelleStaffelIv2RowsSubBn"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

#End Region

End Class
