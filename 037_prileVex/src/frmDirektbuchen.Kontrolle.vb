' Helpers that check whether deleted bookings are really gone from the client database, find
' journal rows in JbData, pick a random object, and build value lists for inserts into the booking
' tables. GetRowIndexOfSachbuchung or GetRowIndexOfBnBuchung stores the matched journal row in
' zuletztEntfernteJBuDataRow. WurdeRichtigGelöschtBnBuchung later reads that row, so one of the
' lookups must run first. GetRandomObjNr sets sammelKontoBn, which the BN check uses as its
' collective account. Errors go to err.VbStandardFehler, and the method then returns False, -1 or
' "" instead of throwing.
Imports hvwDbAccessor
Imports hvwDBCon
Imports InputFeld
Imports AuswahlObjBeBn
Imports hvwBildkonten
Imports hvwAdressStamm
Imports hvwAuswahlhilfen
Imports quariRa.DbModelller
Imports GlobaleProperties.Info

Partial Public Class frmDirektbuchen
    Inherits quariRa.hvwStandardForm

#Region "0. Deklaration der Modul-Variablen, Events, etc."


    ''' <summary>
    ''' Separator placed between the value literals in the Convert*IntoString methods. The last
    ''' field is appended without it, so the list has no trailing comma.
    ''' </summary>
    Private Const bs As String = ", "

#End Region

#Region "0.A Funktionen zum Nachprüfen der letzten Löschungen"

    ''' <summary>
    ''' Returns True only when none of three queries finds a leftover row: the BN single booking,
    ''' its BN collective booking and the counter-account booking. Each leftover appends a note to
    ''' lblErgebnisseAutoGen and sets fehler, so one call can report several failures.
    ''' </summary>
    Private Function WurdeRichtigGelöschtBnBuchung(buDatum As Date, objNr As Integer, buchungsText As String, buchJournalNr As Integer) As Boolean

        Try

            ' Precondition: GetRowIndexOfBnBuchung must already have stored the journal row. The
            ' BN account and booking number are taken from it.
            If zuletztEntfernteJBuDataRow Is Nothing Then Throw New Exception("JBUDatenzeile konnte NICHT kopiert werden !!!")

            Dim fehler As Boolean = False


            'die BN-Buchung selbst löschen
            Dim beDatsDate As String = "#" & buDatum.Month & "/" & buDatum.Day & "/" & buDatum.Year & "#"
            ' JBuKontoNr holds the BE number in the first four characters and the BN number in the
            ' next two. For example, "012305" gives beNr 123 and bnNr 5, the reverse of the
            ' formatting in GetRowIndexOfBnBuchung. A value shorter than six characters makes
            ' Substring throw, and the Catch then returns False.
            Dim buNummer As String = zuletztEntfernteJBuDataRow("JBuKontoNr")
            Dim beNr As Integer = CInt(buNummer.Substring(0, 4))
            Dim bnNr As Integer = CInt(buNummer.Substring(4, 2))
            Dim buchNr As Integer = CInt(zuletztEntfernteJBuDataRow("JBuNr"))
            Dim selectqueryBu As String = "SELECT * FROM BestandnehmerBuchungen " & _
                                    " WHERE BbObjNr = " & objNr & _
                                    " AND BbBeNr = " & beNr & _
                                    " AND BbBnNr = " & bnNr & _
                                    " AND BbDatum = " & beDatsDate & _
                                    " AND BbJournalNr = " & buchJournalNr & _
                                    " AND BbNr = " & buchNr

            ' Nothing from the accessor is turned into an exception, so a failed query reads as
            ' "not deleted" rather than "deleted".
            Dim buchungsCheck As DataTable = dbMandant.GetDatenAsDataTable(selectqueryBu)
            If buchungsCheck Is Nothing Then Throw New Exception("DT buchungsCheck in der funcx 'WurdeRichtigGelöschtBnBuchung' ist NOTHING !!!")
            ' Any remaining row means the delete did not remove this booking.
            If buchungsCheck.Rows.Count > 0 Then
                lblErgebnisseAutoGen.Text &= "BN-Einzel-Buchung wurde nicht gelöscht ; "
                fehler = True
            End If

            'die BN-SAMMEL-Buchung dazu löschen

            If sammelKontoBn Is Nothing OrElse Trim(sammelKontoBn).Length = 0 Then
                ' Fallback for when GetRandomObjNr has not run and sammelKontoBn is empty. The
                ' message tells the user which account is now used.
                MsgBox("Variable 'sammelKontoBn' wurde NICHT gesetzt -> BN Sammelkonto wird automatisch auf '2300' gesetzt.", MsgBoxStyle.Exclamation, "Möglicher Fehler")
                sammelKontoBn = 2300
            End If


            ' The collective booking's number comes from the balance row for this year, object and
            ' account. Rows(0) throws if that row is missing, which the Catch turns into False.
            Dim sammelSaldo As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM ObjKanzleiSalden " & _
                                                                         "WHERE SSJJ = " & Info.Buchungsjahr & " AND SSObjNr = " & objNr & " AND SSKontoNr = '" & sammelKontoBn & "'")
            Dim buNr As Integer = sammelSaldo.Rows(0)("SsBuNr")

            ' The booking table name has the booking year appended, so each year is queried in its
            ' own table. BuArt '51' restricts the check to the collective entry.
            selectqueryBu = "SELECT * FROM ObjKanzleiBuchungen" & Info.Buchungsjahr & _
                                " WHERE BuObjNr = " & objNr & _
                                " AND BuKontoNr = '" & sammelKontoBn & "'" & _
                                " AND BuDatum = " & beDatsDate & _
                                " AND BuArt = '51' " & _
                                " AND BuJournalNr = " & buchJournalNr & _
                                " AND BuNr = " & buNr
            buchungsCheck = dbMandant.GetDatenAsDataTable(selectqueryBu)
            If buchungsCheck Is Nothing Then Throw New Exception("DT buchungsCheck in der funcx 'WurdeRichtigGelöschtBnBuchung' ist NOTHING !!!")
            If buchungsCheck.Rows.Count > 0 Then
                lblErgebnisseAutoGen.Text &= "BN-Sammel-Buchung wurde nicht gelöscht ; "
                fehler = True
            End If


            ' die Buchung auf das GEGEN-konto löschen

            Dim gegObjNr As Integer = CInt(Val(inpGegObjNr.Text))
            ' The counter object and account come from the form inputs. Val yields 0 for
            ' non-numeric text, and single quotes in the account are doubled for the SQL literal.
            Dim gegKontoNr As String = inpGegKontoNr.Text.Replace("'", "''")

            sammelSaldo = dbMandant.GetDatenAsDataTable("SELECT * FROM ObjKanzleiSalden " & _
                                                        "WHERE SSJJ = " & Info.Buchungsjahr & " AND SSObjNr = " & gegObjNr & " AND SSKontoNr = '" & gegKontoNr & "'")
            buNr = sammelSaldo.Rows(0)("SsBuNr")

            ' Same lookup as the collective check, but on the counter object and account with
            ' BuArt '2'.
            selectqueryBu = "SELECT * FROM ObjKanzleiBuchungen" & Info.Buchungsjahr & _
                                " WHERE BuObjNr = " & gegObjNr & _
                                " AND BuKontoNr = '" & gegKontoNr & "'" & _
                                " AND BuDatum = " & beDatsDate & _
                                " AND BuArt = '2' " & _
                                " AND BuJournalNr = " & buchJournalNr & _
                                " AND BuNr = " & buNr
            buchungsCheck = dbMandant.GetDatenAsDataTable(selectqueryBu)
            If buchungsCheck Is Nothing Then Throw New Exception("DT buchungsCheck in der funcx 'WurdeRichtigGelöschtBnBuchung' ist NOTHING !!!")
            If buchungsCheck.Rows.Count > 0 Then
                lblErgebnisseAutoGen.Text &= "O-Gegen-Buchung wurde nicht gelöscht ; "
                fehler = True
            End If

            ' fehler is only ever set to True, so one leftover booking is enough to fail the whole
            ' check.
            Return Not fehler

        Catch ex As Exception
            ' Any exception is logged and reported as "not correctly deleted".
            err.ProgrammName = "frmDirektbuchen, in WurdeRichtigGelöschtBnBuchung"
            err.VbStandardFehler(ex)
            Return False

        End Try


    End Function

    ''' <summary>
    ''' The result is True only when the query returns zero rows. A Nothing result or any exception
    ''' gives False.
    ''' </summary>
    Private Function WurdeRichtigGelöschtSachbuchung(buDatum As Date, objNr As Integer, kontoNr As String, buchungsText As String, buchJournalNr As Integer) As Boolean

        Try

            Dim objKanzleiBuchungen As DataTable = dbMandant.GetDatenAsDataTable("")
            If objKanzleiBuchungen Is Nothing Then Throw New Exception("DT objKanzleiBuchungen in der funcx 'WurdeRichtigGelöschtBnBuchung' ist NOTHING !!!")

            Return (objKanzleiBuchungen.Rows.Count = 0)


        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in WurdeRichtigGelöschtSachbuchung"
            err.VbStandardFehler(ex)
            Return False

        End Try


    End Function


#Region "0.C Buchungsdaten Funktionen"

    'eine zufällige Objektnummer auswählen und globale Daten des Objekts
    '"holen" (inkl. der Konto-Nummern) setzen
    Private Function GetRandomObjNr(ByVal rnd As Random) As Integer

        ' Random.Next excludes the upper bound, so the index lies between 0 and Count-1. When
        ' OoData is empty, Next returns 0 and Rows(0) throws; that exception is not caught here
        ' and reaches the caller.
        Dim myRandom As Integer = rnd.Next(0, OoData.Rows.Count)
        Dim objRow As DataRow = OoData.Rows(myRandom)
        If objRow Is Nothing Then Throw New ArgumentOutOfRangeException("ObjDatenzeile konnte nicht erstellt werden ! DT RowCount: " & OoData.Rows.Count - 1 & " / errechn. Index: " & myRandom.ToString)

        ' ObjSelect loads ObjData for the chosen object, so it must run before ObjData.Rows(0) is
        ' read. sammelKontoBn keeps ObjBuKonto1 for later deletion checks.
        ObjSelect(objRow("ObjNummer"))
        sammelKontoBn = ObjData.Rows(0)("ObjBuKonto1")

        Return objRow("ObjNummer")

    End Function


    ''' <summary>
    ''' Finds journal rows in JbData by date, ident 'O', object, account and booking text. With
    ''' duplicates, the first match is taken. The match is remembered in zuletztEntfernteJBuDataRow,
    ''' and its index in JbData.Rows is returned. The result is -1 when nothing matches or an error
    ''' occurs.
    ''' </summary>
    Private Function GetRowIndexOfSachbuchung(buDatum As Date, objNr As Integer, kontoNr As String, buchungsText As String) As Integer
        Try
            Dim beDatsDate As String = "#" & buDatum.Month & "/" & buDatum.Day & "/" & buDatum.Year & "#"
            ' The DataTable.Select filter takes the date in #M/D/YYYY# form, built from numeric
            ' parts so the current culture has no effect. Single quotes in account and text are
            ' doubled to keep the literals intact.
            Dim matchingJBuRows As DataRow() = JbData.Select("JBuDatum = " & beDatsDate & " AND JBuIdentText = 'O' " & _
                                               " AND JBuObjNr = " & objNr & " AND JBuKontoNr = '" & kontoNr.Replace("'", "''") & "' AND JBuText1 = '" & buchungsText.Replace("'", "''") & "' ")

            If matchingJBuRows Is Nothing OrElse matchingJBuRows.Length = 0 Then Throw New Exception("JBU Datenzeile nicht gefunden !!!")

            zuletztEntfernteJBuDataRow = matchingJBuRows(0)

            Return JbData.Rows.IndexOf(matchingJBuRows(0))

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in GetRowIndexOfSachbuchung"
            err.VbStandardFehler(ex)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' BN counterpart of GetRowIndexOfSachbuchung, with ident 'B'. The account is rebuilt from its
    ''' two numbers: beNr 123 and bnNr 5 give "012305", which WurdeRichtigGelöschtBnBuchung splits
    ''' back apart. The method also sets zuletztEntfernteJBuDataRow and returns -1 on a miss or an
    ''' error.
    ''' </summary>
    Private Function GetRowIndexOfBnBuchung(buDatum As Date, objNr As Integer, beNr As Integer, bnNr As Integer, buchungsText As String) As Integer

        Try
            Dim beDatsDate As String = "#" & buDatum.Month & "/" & buDatum.Day & "/" & buDatum.Year & "#"
            Dim kontoNr As String = Format(beNr, "0000") & Format(bnNr, "00")


            Dim matchingJBuRows As DataRow() = JbData.Select("JBuDatum = " & beDatsDate & " AND JBuIdentText = 'B' " & _
                                               " AND JBuObjNr = " & objNr & " AND JBuKontoNr = '" & kontoNr & "' AND JBuText1 = '" & buchungsText.Replace("'", "''") & "' ")

            If matchingJBuRows Is Nothing OrElse matchingJBuRows.Length = 0 Then Throw New Exception("JBU Datenzeile nicht gefunden !!!")

            zuletztEntfernteJBuDataRow = matchingJBuRows(0)

            Return JbData.Rows.IndexOf(matchingJBuRows(0))

        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in GetRowIndexOfBnBuchung"
            err.VbStandardFehler(ex)
            Return -1
        End Try

    End Function


#End Region


#End Region

#Region "1. Form einrichten"
    Private Sub cmbAnzZuLöschenderProKreis_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAnzZuLöschenderProKreis.SelectedIndexChanged

        ' Index 0 in either combo means no count chosen yet (RANDOM for this combo), so nothing is
        ' compared.
        If Not cmbAnzZuLöschenderProKreis.SelectedIndex > 0 Then Exit Sub
        If Not cmbAnzEinzelBUs.SelectedIndex > 0 Then Exit Sub

        Dim anzZuLöschendeBu As Integer = 0
        Dim anzBuchungen As Integer = 0

        Try
            anzZuLöschendeBu = CInt(cmbAnzZuLöschenderProKreis.SelectedItem.ToString)
            anzBuchungen = CInt(cmbAnzEinzelBUs.SelectedItem.ToString)

            ' Only a count strictly below the circle's total is kept. For example, deleting 5 of 5
            ' bookings resets the combo to index 0.
            If anzZuLöschendeBu < anzBuchungen Then
                'ok, Buchungen löschen random
            Else
                MsgBox("Anzahl zu löschender Buchungen pro Kreis kann nicht größer gleich der Gesamtanzahl an Buchungen im Kreis sein. Es wird auf RANDOM zurückgestellt.", MsgBoxStyle.Exclamation, "Unlogisch")
                cmbAnzZuLöschenderProKreis.SelectedIndex = 0
            End If

        Catch ex As Exception
            ' A non-numeric item makes CInt throw, and only the message is shown.
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub frmDirektbuchen_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The null checks allow closing even when a database was never opened.
        AlteConsSchließen()
        If dbMandant IsNot Nothing Then dbMandant.DbClose()
        If dbTmpSpace IsNot Nothing Then dbTmpSpace.DbClose()
    End Sub

#End Region


#Region "2. Allgemeine Funktionen"

    ''' <summary>
    ''' Converts with subObj True, so BuSubObjNr is appended, then inserts into the sub-object table
    ''' for buJahr. It returns the insert result, or False on an exception.
    ''' </summary>
    Private Function NeueSubObjBuErfolgreich(ByVal newRow As DataRow, ByVal buJahr As Integer) As Boolean
        Try
            Dim newRowstring As String = ConvertObjBuFieldsIntoString(newRow, True)
            Return InsertIntoMandantenDb("SubObjKanzleiBuchungen" & buJahr.ToString, newRowstring)
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeueSubObjVerwKanzleiBuErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Same as NeueSubObjBuErfolgreich without the sub-object column, into the main booking table
    ''' for buJahr.
    ''' </summary>
    Private Function NeueObjKanzleiBuErfolgreich(ByVal newRow As DataRow, ByVal buJahr As Integer) As Boolean
        Try
            Dim newRowstring As String = ConvertObjBuFieldsIntoString(newRow, False)
            Return InsertIntoMandantenDb("ObjKanzleiBuchungen" & buJahr.ToString, newRowstring)
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeueObjKanzleiBuErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try


    End Function


    ''' <summary>
    ''' Builds the VALUES list strictly by column position 0 to 21. The DataRow's column order must
    ''' therefore match the target table, and each position is bound to one formatter (number, text,
    ''' date or amount). On an exception it returns "", which is still passed on to
    ''' InsertIntoMandantenDb.
    ''' </summary>
    Private Function ConvertObjBuFieldsIntoString(ByVal newRow As DataRow, ByVal subObj As Boolean) As String
        Try
            Dim rowString As String = FormatZahlForQueryString(newRow(0), True) & bs
            rowString &= FormatTextForQueryString(newRow(1), True) & bs
            rowString &= FormatDatumForQueryString(newRow(2), True) & bs
            rowString &= FormatZahlForQueryString(newRow(3), True) & bs
            rowString &= FormatZahlForQueryString(newRow(4), True) & bs
            rowString &= FormatBetragForQueryString(newRow(5)) & bs
            rowString &= FormatTextForQueryString(newRow(6)) & bs
            rowString &= FormatBetragForQueryString(newRow(7)) & bs
            rowString &= FormatTextForQueryString(newRow(8)) & bs
            rowString &= FormatTextForQueryString(newRow(9)) & bs
            rowString &= FormatTextForQueryString(newRow(10)) & bs
            rowString &= FormatZahlForQueryString(newRow(11)) & bs
            rowString &= FormatZahlForQueryString(newRow(12)) & bs
            rowString &= FormatZahlForQueryString(newRow(13)) & bs
            rowString &= FormatTextForQueryString(newRow(14)) & bs
            rowString &= FormatZahlForQueryString(newRow(15)) & bs
            rowString &= FormatZahlForQueryString(newRow(16)) & bs
            rowString &= FormatBetragForQueryString(newRow(17)) & bs
            rowString &= FormatTextForQueryString(newRow(18)) & bs
            rowString &= FormatZahlForQueryString(newRow(19)) & bs
            rowString &= FormatZahlForQueryString(newRow(20)) & bs
            rowString &= FormatDatumForQueryString(newRow(21))

            ' Sub-object tables have one extra trailing column. A DBNull BuSubObjNr is written as
            ' 0 so the value count stays the same.
            If subObj Then
                rowString &= bs
                If newRow.IsNull("BuSubObjNr") Then
                    rowString &= "0"
                Else
                    rowString &= newRow("BuSubObjNr").ToString
                End If
            End If

            Return rowString

        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in ConvertObjBuFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Converts the row and inserts it into BestandnehmerBuchungen, returning the insert result or
    ''' False on an exception.
    ''' </summary>
    Private Function NeueBnBuErfolgreich(ByVal newRow As DataRow) As Boolean
        Try
            Dim newRowstring As String = ConvertBbFieldsIntoString(newRow)
            Return InsertIntoMandantenDb("BestandnehmerBuchungen", newRowstring)
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeueBnBuErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try


    End Function


    ''' <summary>
    ''' Value list for BN bookings from columns 0 to 23, ordered by position like
    ''' ConvertObjBuFieldsIntoString. It returns "" on an exception.
    ''' </summary>
    Private Function ConvertBbFieldsIntoString(ByVal newRow As DataRow) As String
        Try
            Dim rowString As String = FormatZahlForQueryString(newRow(0), True) & bs
            rowString &= FormatZahlForQueryString(newRow(1), True) & bs
            rowString &= FormatZahlForQueryString(newRow(2), True) & bs
            rowString &= FormatDatumForQueryString(newRow(3), True) & bs
            rowString &= FormatZahlForQueryString(newRow(4), True) & bs
            rowString &= FormatZahlForQueryString(newRow(5), True) & bs
            rowString &= FormatBetragForQueryString(newRow(6)) & bs
            rowString &= FormatTextForQueryString(newRow(7)) & bs
            rowString &= FormatTextForQueryString(newRow(8)) & bs
            rowString &= FormatTextForQueryString(newRow(9)) & bs
            rowString &= FormatTextForQueryString(newRow(10)) & bs
            rowString &= FormatZahlForQueryString(newRow(11)) & bs
            rowString &= FormatZahlForQueryString(newRow(12)) & bs
            rowString &= FormatZahlForQueryString(newRow(13)) & bs
            rowString &= FormatTextForQueryString(newRow(14)) & bs
            rowString &= FormatZahlForQueryString(newRow(15)) & bs
            rowString &= FormatZahlForQueryString(newRow(16)) & bs
            rowString &= FormatTextForQueryString(newRow(17)) & bs
            rowString &= FormatBetragForQueryString(newRow(18)) & bs
            rowString &= FormatTextForQueryString(newRow(19)) & bs
            rowString &= FormatDatumForQueryString(newRow(20)) & bs
            rowString &= FormatZahlForQueryString(newRow(21)) & bs
            rowString &= FormatZahlForQueryString(newRow(22)) & bs
            rowString &= FormatZahlForQueryString(newRow(23))

            Return rowString

        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in ConvertBbFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Sub-BN variant: uses the 25-column conversion and inserts into SubBestandnehmerBuchungen.
    ''' </summary>
    Private Function NeueSubBnBuErfolgreich(ByVal newRow As DataRow) As Boolean
        Try
            Dim newRowstring As String = ConvertSubBbFieldsIntoString(newRow)
            Return InsertIntoMandantenDb("SubBestandnehmerBuchungen", newRowstring)
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeueSubBnBuErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try


    End Function


    ''' <summary>
    ''' Same field order and formatters as ConvertBbFieldsIntoString for columns 0 to 23, plus
    ''' column 24 formatted as a number.
    ''' </summary>
    Private Function ConvertSubBbFieldsIntoString(ByVal newRow As DataRow) As String
        Try
            Dim rowString As String = FormatZahlForQueryString(newRow(0), True) & bs
            rowString &= FormatZahlForQueryString(newRow(1), True) & bs
            rowString &= FormatZahlForQueryString(newRow(2), True) & bs
            rowString &= FormatDatumForQueryString(newRow(3), True) & bs
            rowString &= FormatZahlForQueryString(newRow(4), True) & bs
            rowString &= FormatZahlForQueryString(newRow(5), True) & bs
            rowString &= FormatBetragForQueryString(newRow(6)) & bs
            rowString &= FormatTextForQueryString(newRow(7)) & bs
            rowString &= FormatTextForQueryString(newRow(8)) & bs
            rowString &= FormatTextForQueryString(newRow(9)) & bs
            rowString &= FormatTextForQueryString(newRow(10)) & bs
            rowString &= FormatZahlForQueryString(newRow(11)) & bs
            rowString &= FormatZahlForQueryString(newRow(12)) & bs
            rowString &= FormatZahlForQueryString(newRow(13)) & bs
            rowString &= FormatTextForQueryString(newRow(14)) & bs
            rowString &= FormatZahlForQueryString(newRow(15)) & bs
            rowString &= FormatZahlForQueryString(newRow(16)) & bs
            rowString &= FormatTextForQueryString(newRow(17)) & bs
            rowString &= FormatBetragForQueryString(newRow(18)) & bs
            rowString &= FormatTextForQueryString(newRow(19)) & bs
            rowString &= FormatDatumForQueryString(newRow(20)) & bs
            rowString &= FormatZahlForQueryString(newRow(21)) & bs
            rowString &= FormatZahlForQueryString(newRow(22)) & bs
            rowString &= FormatZahlForQueryString(newRow(23)) & bs
            rowString &= FormatZahlForQueryString(newRow(24))

            Return rowString

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in ConvertSubBbFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Converts the row with ConvertHbFieldsIntoString and inserts it into HeBuchungen. It returns
    ''' the insert result, or False when an exception occurs.
    ''' </summary>
    Private Function NeueHeBuErfolgreich(ByVal newRow As DataRow) As Boolean
        Try
            Dim newRowstring As String = ConvertHbFieldsIntoString(newRow)
            Return InsertIntoMandantenDb("HeBuchungen", newRowstring)
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeueHeBuErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try


    End Function

#End Region

End Class
