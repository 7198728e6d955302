' Builds SQL text by hand and writes rows through dbMandant into a database that takes Jet/Access
' literals. AutomLeerstehung works on the BestandnehmerDaten row with the highest ended BnBnNr of
' one BestandseinheitsDaten unit. It either resets that row's BnAuszugsDatum or appends a row
' numbered one higher, filled from getAdressRow(0, Info), and then points the unit's BeAktuellBnNr
' at the new number. The Convert…FieldsIntoString functions turn a DataRow into a VALUES list by
' column position. InsertIntoTest wraps that list in an INSERT, records it and runs it, and
' reports failure only through the shared insertFehlgeschlagen field.
Imports hvwDbAccessor
Imports hvwAllgError
Imports hvwZwInfo
Imports quariRa
Imports JetOleDb


Partial Public Class hvwVoAktualisieren_NeueDBCON


    ''' <summary>
    ''' Day zero of Access/OLE Automation dates; the code below writes this same value, as
    ''' #12/30/1899# or DateValue("30.12.1899"), wherever a date is meant to be empty.
    ''' </summary>
    Private Const nullerDatum As Date = #12/30/1899#
    ''' <summary>
    ''' Set by InsertIntoTest and reset at the start of each call, so it only describes the most
    ''' recent insert; callers must read it right after that call.
    ''' </summary>
    Private insertFehlgeschlagen As Boolean = False

    ''' <summary>
    ''' Plain holder for one record's numbers, amount, VAT code, type and two date ranges; it has no
    ''' behaviour of its own.
    ''' </summary>
    Private Class VoSatz

        Public VoPoNr As Integer
        Public VoObjNr As Integer
        Public VoBeNr As Integer
        Public VoBetrag As Decimal
        Public VoMwst As Integer
        Public VoArt As Integer
        Public VoAbDatum As Date
        Public VoBisDatum As Date
        Public VoRollAbDatum As Date
        Public VoRollBisDatum As Date
    End Class

    ''' <summary>
    ''' When createDummy is True, no row is written to the database: the new or changed row exists
    ''' only in a local DataTable, and the unit's BeAktuellBnNr is left unchanged.
    ''' </summary>
    Private Sub AutomLeerstehung(objNr As Integer, beNr As Integer, Optional createDummy As Boolean = False)

        ' A result of 0 means there is no ended row for this unit, so there is nothing to follow
        ' up.
        Dim letzterBestandnehmer As Integer = HoechsteBnNrAusgezogen(objNr, beNr)
        If letzterBestandnehmer = 0 Then
            Exit Sub
        End If

        Dim tmpBnDaten As DataTable
        Dim sql As String = ""
        Try
            ' neue Zeile anfügen in Table tblBestandnehmerDaten 
            tmpBnDaten = dbMandant.GetDatenAsDataTable("SELECT *  FROM BestandnehmerDaten " & _
                                                       " WHERE BnObjNr = " & CStr(objNr) & " AND " & _
                                                       "BnBeNr = " & CStr(beNr) & " AND " & _
                                                       "BnBnNr = " & letzterBestandnehmer & _
                                                       " ORDER BY BnObjNr, BnBeNr, BnBnNr; ")
            ' Zero or several matches for the key are both treated as "do nothing", so the code
            ' never builds a successor from an ambiguous row.
            If tmpBnDaten.Rows.Count <> 1 Then
                Exit Sub
            End If

            ' The successor takes the next number, e.g. last 7 gives 8; no check is made that 8 is
            ' still free.
            Dim newBnNr As Integer = letzterBestandnehmer + 1

            ' neues Datum festlegen: Auszugsdatum + 1 Tag
            Dim auszugsDatum As Date = tmpBnDaten.Rows(0).Item("BnAuszugsDatum")
            ' The successor starts the day after the move-out; DateAdd rolls over month and year
            ' ends, so the 31st becomes the 1st of the next month.
            Dim neuesDatum As Date = DateAdd(DateInterval.Day, 1, auszugsDatum)

            ' When the last row already carries AdrNr 0, no new row is added. Its move-out date is
            ' set back to the zero date, and the unit's BeAktuellBnNr stays as it is, because the
            ' method exits here.
            If tmpBnDaten.Rows(0).Item("AdrNr") = 0 Then
                sql = "UPDATE BestandnehmerDaten " & _
                      " SET BnAuszugsDatum = " & FormatDatumForQueryString(DateValue("30.12.1899")) & _
                      " WHERE BnObjNr = " & CStr(objNr) & " AND " & _
                      "BnBeNr = " & CStr(beNr) & " AND " & _
                      "BnBnNr = " & letzterBestandnehmer

                ' Only the real run writes to the database; a dummy run changes nothing stored.
                If Not createDummy Then dbMandant.ChangeDaten(sql, Nothing)
                ' Sets the same date in the local copy.
                tmpBnDaten.Rows(0).Item("BnAuszugsDatum") = DateValue("30.12.1899")
                Exit Sub
            Else

                ' Name, second name, salutation, email and AdrNr of the new row come from this
                ' address row rather than from the previous row.
                Dim tmpAdrRow As DataRow = funktionen.getAdressRow(0, Info)
                Dim addNewRow As DataRow = tmpBnDaten.NewRow

                ' Every date the new row should leave empty gets the zero date instead of NULL,
                ' and the counters and balances start at 0.
                With addNewRow
                    .Item("BnObjNr") = objNr
                    .Item("BnBeNr") = beNr
                    .Item("BnBnNr") = newBnNr
                    .Item("BnName") = tmpAdrRow.Item("ADRName")
                    .Item("BnName2") = tmpAdrRow.Item("ADRName2")
                    .Item("BnAnredeSymbol") = CInt(tmpAdrRow.Item("AdrAnredeSymbol"))
                    .Item("BnEmail") = tmpAdrRow.Item("AdrEmail")
                    .Item("BnGeschlKz") = 0
                    .Item("BnBefristungsdatum") = DateValue("30.12.1899")
                    .Item("BnSaldo") = 0
                    .Item("BnMahnKz") = 1 ' ja: mahnen
                    ' With an SAP export configured the fee flag is 0, otherwise 1.
                    .Item("BnMahngebKz") = IIf(Info.SAPExport, 0, 1) ' ja: gebühr, außer von SAP exportierte Bns
                    .Item("BnMahnstufe") = 0
                    .Item("BnMahnanzahl") = 0
                    .Item("BnLetztesMahndatum") = DateValue("30.12.1899")
                    .Item("BnAnzMahnDru") = 0
                    .Item("BnMahnStatus") = 0
                    .Item("BnLetzterMahnSaldo") = 0
                    .Item("BnStundBetr") = 0
                    .Item("BnStunddatum") = DateValue("30.12.1899")
                    .Item("BnVorschreibArtSymbol") = 1
                    .Item("BnVersandAdressZS") = 1
                    .Item("BnKautionBetrag") = 0
                    .Item("BnKautionErlagKz") = 0
                    .Item("BnKautiondatum") = DateValue("30.12.1899")
                    ' The VAT rate is the one field carried over from the previous row.
                    .Item("BnMwstProzent") = tmpBnDaten.Rows(0).Item("BnMwstProzent")
                    .Item("BnMwstAusweis") = 1 ' einschließlich Mwst
                    .Item("BnBezugsDatum") = neuesDatum
                    .Item("BnAuszugsdatum") = DateValue("30.12.1899")
                    .Item("AdrNr") = tmpAdrRow.Item("ADRNummer")
                    .Item("aktpas") = 0
                    .Item("BnEmailVersandJN") = 0
                    .Item("BnVersteuerungsKz") = 0
                End With

                ' Adding the row to the table from SELECT * gives it that table's column order,
                ' which ConvertBnDatenFieldsIntoString reads by position.
                tmpBnDaten.Rows.Add(addNewRow)

                ' A dummy run ends here with the row only in memory.
                If createDummy Then
                    Exit Sub
                End If
                Dim values As String = ConvertBnDatenFieldsIntoString(addNewRow)
                InsertIntoTest("BestandnehmerDaten", values)
                ' If the insert failed, the unit is not repointed, so BeAktuellBnNr is not set to
                ' a number whose row was not written.
                If insertFehlgeschlagen Then Exit Sub
            End If

            ' update Current in Bestandseinheitsdaten
            Dim tmpBeDaten As DataTable
            tmpBeDaten = dbMandant.GetDatenAsDataTable("SELECT * FROM BestandseinheitsDaten " & _
                                                       " WHERE BeObjNr = " & CStr(objNr) & " AND " & _
                                                       "BeBeNr = " & CStr(beNr) &
                                                       " ORDER BY BeObjNr, BeBeNr;")
            ' As above, exactly one unit row must match, otherwise the new row stays inserted but
            ' the unit is not updated.
            If tmpBeDaten.Rows.Count <> 1 Then
                Exit Sub
            End If
            sql = "UPDATE BestandseinheitsDaten " & _
                      " SET BeAktuellBnNr = " & newBnNr.ToString & _
                      " WHERE BeObjNr = " & CStr(objNr) & " AND " & _
                      "BeBeNr = " & CStr(beNr)

            ' This runs as a separate statement after the INSERT, with no transaction around the
            ' two.
            dbMandant.ChangeDaten(sql, Nothing)
            tmpBeDaten.Rows(0).Item("BeAktuellBnNr") = newBnNr

        Catch ex As Exception
            ' Any exception ends the method with a message box; writes that were already done stay
            ' in place.
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Runs one INSERT for the given table. Success or failure is reported only through
    ''' insertFehlgeschlagen, and exceptions are reported through err rather than thrown.
    ''' </summary>
    Private Sub InsertIntoTest(tabellenName As String, values As String)
        insertFehlgeschlagen = False
        Try

            ' With no column list, the values must match the table's physical column order and
            ' count exactly, which is why the Convert functions work by index.
            Dim command As String = "INSERT INTO " & tabellenName & " VALUES(" & values & ")"

            ' The command list is created on first use and then keeps growing for the object's
            ' lifetime.
            If listOfInsertIntoCommands Is Nothing Then
                listOfInsertIntoCommands = New List(Of String)
            End If
            ' The command is recorded before it runs, so the list also holds commands that later
            ' failed.
            listOfInsertIntoCommands.Add(command)
            ' A False result from ChangeDaten counts as a failure just like an exception does.
            If Not dbMandant.ChangeDaten(command, Nothing) Then insertFehlgeschlagen = True
        Catch ex As Exception
            insertFehlgeschlagen = True
            err.ProgrammName = "frmMonÜb, in InsertIntoTest"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Columns 0 to 2 are written unquoted with ToString, so they must be non-null numbers. Column
    ''' 3 goes through the decimal-point conversion, and the rest use FormatObjectToQueryString with
    ''' their type codes.
    ''' </summary>
    Private Function ConvertVoFieldsIntoString(newRow As DataRow) As String


        Dim values As String = newRow.Item(0).ToString & ", "
        values = values & newRow.Item(1).ToString & ", "
        values = values & newRow.Item(2).ToString & ", "
        values = values & FormatBetragForQueryString(newRow.Item(3)) & ", "

        values = values & FormatObjectToQueryString(newRow.Item(4), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(5), 0) & ", "
        ' This date is formatted directly, so a DBNull here becomes the zero date rather than
        ' NULL.
        values = values & FormatDatumForQueryString(newRow.Item(6)) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(7), 3) & ", "
        values = values & newRow.Item(8).ToString & ", "
        values = values & FormatObjectToQueryString(newRow.Item(9), 1) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(10), 2) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(11), 3) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(12), 3) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(13), 2) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(14), 0) & ", "
        ' Two column layouts are handled. When column 15 is VoRollNr, the rollover number and
        ' restore flag come before the three dates; otherwise they come after. The output follows
        ' whichever order the row's table has.
        If newRow.Table.Columns.Item(15).ColumnName = "VoRollNr" Then
            values = values & FormatObjectToQueryString(newRow.Item("VoRollNr"), 0) & ", "
            values = values & FormatObjectToQueryString(newRow.Item("VoPoRestore"), 0) & ", "
            values = values & FormatObjectToQueryString(newRow.Item("VoPoRollungAb"), 3) & ", "
            values = values & FormatObjectToQueryString(newRow.Item("VoPoRollungBis"), 3) & ", "
            ' Only the log date keeps its time of day; all other dates are written as date only.
            values = values & FormatObjectToQueryString(newRow.Item("VoPoLogDatum"), 3, True)
        Else
            values = values & FormatObjectToQueryString(newRow.Item("VoPoRollungAb"), 3) & ", "
            values = values & FormatObjectToQueryString(newRow.Item("VoPoRollungBis"), 3) & ", "
            values = values & FormatObjectToQueryString(newRow.Item("VoPoLogDatum"), 3, True) & ", "
            values = values & FormatObjectToQueryString(newRow.Item("VoRollNr"), 0) & ", "
            values = values & FormatObjectToQueryString(newRow.Item("VoPoRestore"), 0)
        End If

        Return values
    End Function


    ''' <summary>
    ''' Same scheme as ConvertVoFieldsIntoString, but the layout switch is one column earlier, at
    ''' index 14 (SubVoRollNr).
    ''' </summary>
    Private Function ConvertSubVoFieldsIntoString(newRow As DataRow) As String

        Dim values As String = newRow.Item(0).ToString & ", "
        values = values & newRow.Item(1).ToString & ", "
        values = values & newRow.Item(2).ToString & ", "
        values = values & FormatBetragForQueryString(newRow.Item(3)) & ", "


        values = values & FormatObjectToQueryString(newRow.Item(4), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(5), 0) & ", "
        values = values & FormatDatumForQueryString(newRow.Item(6)) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(7), 3) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(8), 1) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(9), 2) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(10), 3) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(11), 3) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(12), 2) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(13), 0) & ", "
        If newRow.Table.Columns.Item(14).ColumnName = "SubVoRollNr" Then
            values = values & FormatObjectToQueryString(newRow.Item("SubVoRollNr"), 0) & ", "
            values = values & FormatObjectToQueryString(newRow.Item("SubVoPoRestore"), 0) & ", "
            values = values & FormatObjectToQueryString(newRow.Item("SubVoPoRollungAb"), 3) & ", "
            values = values & FormatObjectToQueryString(newRow.Item("SubVoPoRollungBis"), 3) & ", "
            values = values & FormatObjectToQueryString(newRow.Item("SubVoPoLogDatum"), 3, True)
        Else
            values = values & FormatObjectToQueryString(newRow.Item("SubVoPoRollungAb"), 3) & ", "
            values = values & FormatObjectToQueryString(newRow.Item("SubVoPoRollungBis"), 3) & ", "
            values = values & FormatObjectToQueryString(newRow.Item("SubVoPoLogDatum"), 3, True) & ", "
            values = values & FormatObjectToQueryString(newRow.Item("SubVoRollNr"), 0) & ", "
            values = values & FormatObjectToQueryString(newRow.Item("SubVoPoRestore"), 0)
        End If

        Return values

    End Function

    ''' <summary>
    ''' Fixed 14-column layout with no layout switch; columns 0 and 1 are written unquoted, and
    ''' column 4 turns DBNull into the zero date.
    ''' </summary>
    Private Function ConvertObjEntgPoFieldsIntoString(newRow As DataRow) As String

        Dim values As String = newRow.Item(0).ToString & ", "
        values = values & newRow.Item(1).ToString & ", "
        values = values & FormatObjectToQueryString(newRow.Item(2), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(3), 2) & ", "
        values = values & FormatDatumForQueryString(newRow.Item(4)) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(5), 3) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(6), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(7), 2) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(8), 1) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(9), 3) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(10), 3) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(11), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(12), 2) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(13), 0)

        Return values

    End Function

    ''' <summary>
    ''' Writes columns 0 to 58 in table order, so this matches only a BestandnehmerDaten table with
    ''' exactly 59 columns in this order.
    ''' </summary>
    Private Function ConvertBnDatenFieldsIntoString(newRow As DataRow) As String

        Dim values As String = newRow.Item(0).ToString & ", "
        values = values & newRow.Item(1).ToString & ", "
        ' The object is concatenated through late binding, which has the same effect as ToString
        ' for a numeric value.
        values += newRow.Item(2) & ", "


        values = values & FormatObjectToQueryString(newRow.Item(3), 1) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(4), 1) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(5), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(6), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(7), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(8), 3) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(9), 3) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(10), 3) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(11), 2) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(12), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(13), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(14), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(15), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(16), 3) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(17), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(18), 2) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(19), 2) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(20), 3) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(21), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(22), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(23), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(24), 2) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(25), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(26), 3) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(27), 2) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(28), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(29), 1) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(30), 1) & ", "

        values = values & FormatObjectToQueryString(newRow.Item(31), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(32), 1) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(33), 1) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(34), 1) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(35), 1) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(36), 0) & ", "

        values = values & FormatObjectToQueryString(newRow.Item(37), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(38), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(39), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(40), 1) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(41), 3) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(42), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(43), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(44), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(45), 3) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(46), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(47), 1) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(48), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(49), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(50), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(51), 0) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(52), 1) & ", "

        values = values & FormatObjectToQueryString(newRow.Item(53), 1) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(54), 1) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(55), 1) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(56), 1) & ", "
        values = values & FormatObjectToQueryString(newRow.Item(57), 1) & ", "
        ' The last value has no trailing comma, because InsertIntoTest adds the closing
        ' parenthesis.
        values = values & FormatObjectToQueryString(newRow.Item(58), 0)

        Return values

    End Function
    ''' <summary>
    ''' Type codes: 0 integer, 1 quoted text, 2 amount, 3 date. DBNull is checked first and becomes
    ''' the unquoted keyword NULL for every type, so the type helpers never see DBNull from here.
    ''' </summary>
    Private Function FormatObjectToQueryString(dbValue As Object, type As Integer, Optional mitUhrzeit As Boolean = False) As String
        Dim str As String
        Dim NullObject As DBNull = DBNull.Value
        If IsDBNull(dbValue) Then
            str = "NULL"
        Else
            If type = 0 Then ' integer
                ' CInt rounds fractions to the nearest integer, with halves going to the even
                ' number, e.g. 2.5 becomes 2 and 3.5 becomes 4.
                str = CInt(dbValue)
            ElseIf type = 1 Then ' string
                str = FormatStringForQueryString(dbValue)
            ElseIf type = 2 Then ' currency
                str = FormatBetragForQueryString(dbValue)
            ElseIf type = 3 Then ' datetime
                str = FormatDatumForQueryString(dbValue, mitUhrzeit)
            End If
        End If
        Return str
    End Function
    ''' <summary>
    ''' Produces a #month/day/year# literal in Jet order, regardless of the current culture.
    ''' </summary>
    Private Function FormatDatumForQueryString(dbDatum As Object, Optional mitUhrzeit As Boolean = False) As String
        Try
            Dim str As String
            If IsDBNull(dbDatum) Then
                str = "#12/30/1899#"
            Else
                ' DBNull and any value that is not a date both fall back to the zero date, so this
                ' never returns NULL.
                If Not IsDate(dbDatum) Then
                    str = "#12/30/1899#"
                Else
                    Dim dateDatum As Date = dbDatum
                    ' Parts have no leading zeros, e.g. day 5 of month 3 becomes 3/5/ followed by
                    ' the four-digit year.
                    str = CStr(dateDatum.Month) & "/" & CStr(dateDatum.Day) & "/" & CStr(dateDatum.Year)
                    If mitUhrzeit Then
                        ' The time is appended in 24-hour form, also without padding, e.g. 14:7:9.
                        str = str & " " & CStr(dateDatum.Hour) & ":" &
                                    CStr(dateDatum.Minute) & ":" &
                                    CStr(dateDatum.Second)
                    End If
                    str = "#" & str & "#"
                End If
            End If
            Return str
        Catch ex As Exception
            ' On an exception the error is reported and an empty string is returned, which leaves
            ' a gap in the VALUES list.
            err.ProgrammName = "frmMonÜb, in Form_Load"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function
    Private Function FormatBetragForQueryString(dbBetrag As Object) As String
        Try
            Dim str As String
            If IsDBNull(dbBetrag) Then
                ' DBNull becomes 0.00 rather than NULL when this is called directly.
                Return "0.00"
            Else
                str = dbBetrag.ToString
                ' Under a culture with a decimal comma, 1234,5 becomes 1234.5, so the SQL parser
                ' sees one number instead of two values.
                Return str.Replace(",", ".")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in Form_Load"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Wraps text in single quotes; DBNull gives an empty string literal here, but
    ''' FormatObjectToQueryString turns DBNull into NULL before calling this.
    ''' </summary>
    Private Function FormatStringForQueryString(dbText As Object) As String

        Dim str As String
        If IsDBNull(dbText) Then
            str = "''"
        Else
            ' Inner single quotes are doubled, e.g. O'Neil becomes 'O''Neil', so the text cannot
            ' end the literal early.
            str = "'" & Replace(CStr(dbText), "'", "''") & "'"
        End If
        Return str
    End Function

End Class
