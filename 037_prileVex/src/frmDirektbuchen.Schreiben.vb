' Builds SQL statements for the direct-booking form and runs each one against the client database
' through dbMandant.ChangeDaten. The Convert functions read a DataRow's columns by position and
' format each one into a literal. InsertIntoMandantenDb wraps the result in "INSERT INTO table
' VALUES(...)". For each saldo table there is a pair of methods: one inserts a new row whose last
' value is 1, and the other raises that row's booking-number column by one. Most methods catch
' exceptions, set err.ProgrammName to a location string and report through err.VbStandardFehler.
' Functions then return "" or False, and subs simply return.
Imports combit.ListLabel24
Imports hvwAuswahlhilfen.clsAuswahlen
Imports hvwAdressStamm.clsAdressen
Imports hvwAdressStamm.clsAdressen.typKontaktGruppe
Imports hvwBildkonten.clsBildkonto
Imports hvwDbAccessor
Imports taltetor

Partial Public Class frmDirektbuchen
    Inherits quariRa.hvwStandardForm
    Implements IMessageFilter

#Region "Eigene Insert/Update - Routinen"

    ''' <summary>
    ''' Formats columns 0 to 19 of the row by position, with dates at 2 and 17, an amount at 5, and
    ''' numbers or text elsewhere. The insert names no columns, so the DataRow's column order must
    ''' match the target table's. On any exception it reports and returns "".
    ''' </summary>
    Private Function ConvertHbFieldsIntoString(newRow As DataRow) As String
        Try
            ' Only the first five columns are formatted with the flag True; all later columns pass
            ' False.
            Dim newValues As String = DbModelller.FormatZahlForQueryString(newRow(0), True) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(1), True) & bs
            newValues &= DbModelller.FormatDatumForQueryString(newRow(2), True) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(3), True) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(4), True) & bs
            newValues &= DbModelller.FormatBetragForQueryString(newRow(5), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(6), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(7), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(8), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(9), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(10), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(11), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(12), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(13), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(14), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(15), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(16), False) & bs
            newValues &= DbModelller.FormatDatumForQueryString(newRow(17), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(18), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(19), False)

            Return newValues
        Catch ex As Exception
            ' The location string identifies this method in the error report; keep it in step if
            ' the method is renamed.
            err.ProgrammName = "DbHandler / Direktbuchen, in ConvertHbFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Converts the row and inserts it into KreditorenBuchungen. It returns True only when
    ''' InsertIntoMandantenDb reports success, and False when the insert or the conversion throws.
    ''' </summary>
    Private Function NeueKreditorenBuErfolgreich(newRow As DataRow) As Boolean
        Try
            Dim newValues As String = ConvertKreditorenBuFieldsIntoString(newRow)

            Return InsertIntoMandantenDb("KreditorenBuchungen", newValues)
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeueKreditorenBuErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Twenty-two columns, formatted by position. Amounts are at 1, 5, 6 and 19, the date is at 2,
    ''' and indexes 7 to 10 and 14 and 16 to 18 are text. Adding a table column means adding a line
    ''' here at the matching position.
    ''' </summary>
    Private Function ConvertKreditorenBuFieldsIntoString(newRow As DataRow) As String
        Try
            Dim newValues As String = DbModelller.FormatZahlForQueryString(newRow(0), True) & bs
            newValues &= DbModelller.FormatBetragForQueryString(newRow(1), True) & bs
            newValues &= DbModelller.FormatDatumForQueryString(newRow(2), True) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(3), True) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(4), True) & bs
            newValues &= DbModelller.FormatBetragForQueryString(newRow(5), False) & bs
            newValues &= DbModelller.FormatBetragForQueryString(newRow(6), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(7), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(8), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(9), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(10), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(11), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(12), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(13), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(14), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(15), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(16), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(17), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(18), False) & bs
            newValues &= DbModelller.FormatBetragForQueryString(newRow(19), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(20), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(21), False)

            Return newValues
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in ConvertKreditorenBuFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Converts the row and inserts it into DebitorenBuchungen, returning the insert result, or
    ''' False if anything throws.
    ''' </summary>
    Private Function NeueDebitorenBuErfolgreich(newRow As DataRow) As Boolean
        Try
            Dim newValues As String = ConvertDebitorenBuFieldsIntoString(newRow)

            Return InsertIntoMandantenDb("DebitorenBuchungen", newValues)
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeueDebitorenBuErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Twenty columns, like the layout in ConvertHbFieldsIntoString. The differences are that
    ''' column 1 is formatted as an amount and columns 16 and 17 as text rather than a number and a
    ''' date.
    ''' </summary>
    Private Function ConvertDebitorenBuFieldsIntoString(newRow As DataRow) As String
        Try
            Dim newValues As String = DbModelller.FormatZahlForQueryString(newRow(0), True) & bs
            newValues &= DbModelller.FormatBetragForQueryString(newRow(1), True) & bs
            newValues &= DbModelller.FormatDatumForQueryString(newRow(2), True) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(3), True) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(4), True) & bs
            newValues &= DbModelller.FormatBetragForQueryString(newRow(5), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(6), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(7), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(8), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(9), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(10), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(11), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(12), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(13), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(14), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(15), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(16), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(17), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(18), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(19), False)

            Return newValues
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in ConvertDebitorenBuFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Starts a new ObjKanzleiSalden row for year, object and account. The trailing 1 is the
    ''' booking counter, which AktualisiereBuNr later raises. The insert result is not checked.
    ''' </summary>
    Private Sub NeuerObjSaldenSatz(ByVal objNr As Integer, ByVal kontoNr As String, ByVal verbuchungsJahr As Integer)
        Try
            ' Single quotes in kontoNr are doubled so that the value stays one SQL string literal;
            ' for example a'b becomes 'a''b'.
            Dim newValues As String = verbuchungsJahr.ToString & bs & objNr.ToString & ", '" & Replace(kontoNr, "'", "''") & "', 1"

            InsertIntoMandantenDb("ObjKanzleiSalden", newValues)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in NeuerObjSaldenSatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raises SsBuNr by one on the row matching object, year and account, so a counter of 4 becomes
    ''' 5. The [Table]![Field] form is Access SQL field syntax. The ChangeDaten result is ignored,
    ''' so an update that matches no row is not reported here.
    ''' </summary>
    Private Sub AktualisiereBuNr(ByVal objNr As Integer, ByVal kontoNr As String, ByVal verbuchungsJahr As Integer)
        Try
            Dim sqlString As String = "UPDATE ObjKanzleiSalden " &
                                        " SET ObjKanzleiSalden.SsBuNr = [ObjKanzleiSalden]![SsBuNr] + 1 " &
                                        " WHERE SSObjNr = " & CStr(objNr) & " AND SSJJ = " & CStr(verbuchungsJahr) & " AND SSKontoNr = '" & Replace(kontoNr, "'", "''") & "'"

            dbMandant.ChangeDaten(sqlString, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in AktualisiereBuNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a BestandnehmerSalden row keyed by object, beNr and bnNr, with the booking counter at
    ''' 1.
    ''' </summary>
    Private Sub NeuerBnSaldenSatz(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer)
        Try
            Dim newValues As String = objNr.ToString & bs & beNr.ToString & bs & bnNr.ToString & ", 1"

            InsertIntoMandantenDb("BestandnehmerSalden", newValues)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in NeuerBnSaldenSatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raises BsBuNr by one for the row matching all three keys. All three are integers, so they
    ''' are embedded unquoted.
    ''' </summary>
    Private Sub AktualisiereBuNrBb(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer)
        Try
            Dim sqlString As String = "UPDATE BestandnehmerSalden " &
                                        " SET BestandnehmerSalden.BsBuNr = [BestandnehmerSalden]![BsBuNr] + 1 " &
                                        " WHERE BsObjNr = " & CStr(objNr) & " AND BsBeNr = " & CStr(beNr) & " AND BsBnNr = " & CStr(bnNr)

            dbMandant.ChangeDaten(sqlString, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in AktualisiereBuNrBb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raises HsBuNr by one for the HeSalden row of this object and heNr.
    ''' </summary>
    Private Sub AktualisiereHbBuNr(ByVal objNr As Integer, ByVal heNr As Integer)
        Try
            Dim sqlString As String = "UPDATE HeSalden " &
                                        " SET HeSalden.HsBuNr = [HeSalden]![HsBuNr] + 1 " &
                                        " WHERE HsObjNr = " & CStr(objNr) & " AND HsHeNr = " & CStr(heNr)

            dbMandant.ChangeDaten(sqlString, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in AktualisiereHbBuNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a HeSalden row for object and heNr, with the counter at 1; AktualisiereHbBuNr raises
    ''' it afterwards.
    ''' </summary>
    Private Sub NeuerHeSaldenSatz(ByVal objNr As Integer, ByVal heNr As Integer)
        Try
            Dim newValues As String = objNr.ToString & bs & heNr.ToString & ", 1"

            InsertIntoMandantenDb("HeSalden", newValues)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in NeuerHeSaldenSatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The Decimal account number is written unquoted through CStr, so the column receives a
    ''' numeric literal, and the row starts with counter 1.
    ''' </summary>
    Private Sub NeuerDebitorenSaldenSatz(ByVal objNr As Integer, ByVal kontoNr As Decimal)
        Try
            Dim newValues As String = objNr.ToString & bs & CStr(kontoNr) & ", 1"

            InsertIntoMandantenDb("DebitorenSalden", newValues)
        Catch ex As Exception
            err.ProgrammName = "frmJahrAbschlEröff, in NeuerDebitorenSaldenSatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raises DsBuNr by one for the DebitorenSalden row of this object and account; kontoNr is
    ''' compared as a number, not as text.
    ''' </summary>
    Private Sub AktualisiereDebitorenBuNr(ByVal objNr As Integer, ByVal kontoNr As Decimal)
        Try
            Dim sqlString As String = "UPDATE DebitorenSalden " &
                                        " SET DebitorenSalden.DsBuNr = [DebitorenSalden]![DsBuNr] + 1 " &
                                        " WHERE DSObjNr = " & CStr(objNr) & " AND DSKontoNr = " & CStr(kontoNr)

            dbMandant.ChangeDaten(sqlString, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmJahrAbschlEröff, in AktualisiereDebitorenBuNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a KreditorenSalden row for object and account with counter 1, built the same way as
    ''' the Debitoren counterpart.
    ''' </summary>
    Private Sub NeuerKreditorenSaldenSatz(ByVal objNr As Integer, ByVal kontoNr As Decimal)
        Try
            Dim newValues As String = objNr.ToString & bs & CStr(kontoNr) & ", 1"

            InsertIntoMandantenDb("KreditorenSalden", newValues)
        Catch ex As Exception
            err.ProgrammName = "frmJahrAbschlEröff, in NeuerKreditorenSaldenSatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raises KsBuNr by one for the KreditorenSalden row of this object and account.
    ''' </summary>
    Private Sub AktualisiereKreditorenBuNr(ByVal objNr As Integer, ByVal kontoNr As Decimal)
        Try
            Dim sqlString As String = "UPDATE KreditorenSalden " &
                                        " SET KreditorenSalden.KsBuNr = [KreditorenSalden]![KsBuNr] + 1 " &
                                        " WHERE KSObjNr = " & CStr(objNr) & " AND KSKontoNr = " & CStr(kontoNr)

            dbMandant.ChangeDaten(sqlString, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmJahrAbschlEröff, in AktualisiereKreditorenBuNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a SubBestandnehmerSalden row with the counter at 1, built in the same way as
    ''' NeuerBnSaldenSatz but for the Sub table.
    ''' </summary>
    Private Sub NeuerSubBnSaldenSatz(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer)
        Try
            Dim newValues As String = objNr.ToString & bs & beNr.ToString & bs & bnNr.ToString & ", 1"

            InsertIntoMandantenDb("SubBestandnehmerSalden", newValues)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in NeuerSubBnSaldenSatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The bnNr parameter is matched against SubBsSubBnNr; otherwise this mirrors
    ''' AktualisiereBuNrBb for the Sub table.
    ''' </summary>
    Private Sub AktualisiereBuNrSubBb(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer)
        Try
            Dim sqlString As String = "UPDATE SubBestandnehmerSalden " &
                                        " SET SubBestandnehmerSalden.SubBsBuNr = [SubBestandnehmerSalden]![SubBsBuNr] + 1 " &
                                        " WHERE SubBsObjNr = " & CStr(objNr) & " AND SubBsBeNr = " & CStr(beNr) & " AND SubBsSubBnNr = " & CStr(bnNr)

            dbMandant.ChangeDaten(sqlString, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in AktualisiereBuNrSubBb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a SubObjKanzleiSalden row for year, object and quoted account, with counter 1.
    ''' </summary>
    Private Sub NeuerSubObjSaldenSatz(ByVal objNr As Integer, ByVal kontoNr As String, ByVal verbuchungsJahr As Integer)
        Try
            Dim newValues As String = verbuchungsJahr.ToString & bs & objNr.ToString & ", '" & Replace(kontoNr, "'", "''") & "', 1"

            InsertIntoMandantenDb("SubObjKanzleiSalden", newValues)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in NeuerSubObjSaldenSatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raises SsBuNr by one in SubObjKanzleiSalden, with the same keys and quoting as
    ''' AktualisiereBuNr.
    ''' </summary>
    Private Sub AktualisiereSubObjBuNr(ByVal objNr As Integer, ByVal kontoNr As String, ByVal verbuchungsJahr As Integer)
        Try
            Dim sqlString As String = "UPDATE SubObjKanzleiSalden " &
                                        " SET SubObjKanzleiSalden.SsBuNr = [SubObjKanzleiSalden]![SsBuNr] + 1 " &
                                        " WHERE SSObjNr = " & CStr(objNr) & " AND SSJJ = " & CStr(verbuchungsJahr) & " AND SSKontoNr = '" & Replace(kontoNr, "'", "''") & "'"

            dbMandant.ChangeDaten(sqlString, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in AktualisiereSubObjBuNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Has no Try of its own. An empty string from the converter marks a failed conversion, so the
    ''' insert is skipped and False is returned. Errors during the insert are caught inside
    ''' InsertIntoMandantenDb.
    ''' </summary>
    Private Function NeueJournalNrZeile(newRow As DataRow) As Boolean
        Dim newValues As String = ConvertBhJahresdatenFieldsIntoString(newRow)

        If newValues.Length > 0 Then
            Return InsertIntoMandantenDb("BhJahresDaten", newValues)
        End If

        Return False

    End Function

    ''' <summary>
    ''' Eleven columns for BhJahresDaten: dates at 2 and 6, text at 4 and 9, numbers elsewhere. Only
    ''' columns 0 and 1 pass the flag True.
    ''' </summary>
    Private Function ConvertBhJahresdatenFieldsIntoString(newRow As DataRow) As String
        Try
            Dim newValues As String = DbModelller.FormatZahlForQueryString(newRow(0), True) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(1), True) & bs
            newValues &= DbModelller.FormatDatumForQueryString(newRow(2), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(3), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(4), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(5), False) & bs
            newValues &= DbModelller.FormatDatumForQueryString(newRow(6), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(7), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(8), False) & bs
            newValues &= DbModelller.FormatTextForQueryString(newRow(9), False) & bs
            newValues &= DbModelller.FormatZahlForQueryString(newRow(10), False)

            Return newValues
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in ConvertBhJahresdatenFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds an INSERT without a column list, so the values string must hold exactly one literal
    ''' per table column, in the table's column order. A failed insert or any exception is reported
    ''' through err and returns False.
    ''' </summary>
    Private Function InsertIntoMandantenDb(ByVal tabellenName As String, ByVal values As String) As Boolean
        Try
            Dim sqlString As String = "INSERT INTO " & tabellenName & " VALUES(" & values & ")"

            ' A False result from ChangeDaten is turned into an exception, so it takes the same
            ' reporting path as a thrown error and the message names the affected table.
            If dbMandant.ChangeDaten(sqlString, Nothing) Then Return True
            Throw New Exception(tabellenName & "-Satz konnte nicht gespeichert werden !")
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in InsertIntoMandantenDb"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Writes a setting row of number, quoted value and quoted text. It builds its own INSERT
    ''' instead of using InsertIntoMandantenDb, so a False from ChangeDaten is neither reported nor
    ''' returned.
    ''' </summary>
    Private Sub NeueAllgEinstellung(ByVal einstNr As Integer, ByVal einstWert As String, ByVal einstText As String)
        Try
            ' Both strings have single quotes doubled before they are wrapped in quotes.
            Dim newValues As String = einstNr.ToString & ", '" & Replace(einstWert, "'", "''") & "', '" & Replace(einstText, "'", "''") & "' "
            Dim sqlString As String = "INSERT INTO AllgEinstellungen VALUES(" & newValues & ")"

            dbMandant.ChangeDaten(sqlString, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in NeueAllgEinstellung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Changes only AllgEinstWert for the given setting number; the setting's text column stays as
    ''' it was. If no row has that number, nothing is written, and this method does not insert one.
    ''' </summary>
    Private Sub UpdateAllgEinstellungen(ByVal einstNr As Integer, ByVal einstWert As String)
        Try
            Dim sqlString As String = "UPDATE AllgEinstellungen " &
                                        " SET AllgEinstWert ='" & Replace(einstWert, "'", "''") & "' WHERE AllgEinstNr = " & CStr(einstNr)

            dbMandant.ChangeDaten(sqlString, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in UpdateAllgEinstellungen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
