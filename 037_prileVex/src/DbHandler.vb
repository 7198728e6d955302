' Keeps per-key booking counters and writes booking records into the Mandanten database and a
' workspace database, all through the shared DbModelller model. The Salden functions each read a
' counter row by its key. They create the row with value 1 if it is absent, or raise it by one in
' place, and return the number the next booking should carry, with -1 meaning failure. The
' Neue/Neuer functions take a DataRow and turn its columns, by position, into a comma-separated
' value list using the DbModelller Format helpers. They pass that list with a table name to an
' insert call and return whether it succeeded. GetNextJournalnummer derives the next journal
' number from the stored maximum rather than from a counter row, and every public function catches
' its own exceptions and turns them into -1 or False.
Imports JetOleDb
Imports hvwDbAccessor

Public Module DbHandler
    ''' <summary>
    ''' Separator placed between values in every insert value string these functions build, from the
    ''' short Salden rows up to the 50-value transfer layout.
    ''' </summary>
    Private Const bs As String = ", "

    ''' <summary>
    ''' One error object serves the whole module. Each Catch block first sets ProgrammName to a
    ''' label for the failing routine and then passes the exception to VbStandardFehler, so the
    ''' label has to be set before the call or the report would carry the previous routine's name.
    ''' </summary>
    Private err As New hvwAllgError.hvwAllgError

#Region "Saldenbehandlung"
    ' 1. Objekt-, BestandnehmerSalden  ==============================================================================================

    ' ** =============== **   liefert neue BuchungsNr für dieses Objekt 
    Public Function ObjSaldenSetzen(ByVal objNr As Integer, ByVal kontoNr As String, ByVal verbuchungsJahr As Integer) As Integer
        ' Hands out the next booking number for one account of one object in one booking year. The
        ' SELECT keys on year, object and account, and the first matching row's SsBuNr holds the
        ' last number issued. With no row, a row starting at 1 is inserted and 1 is returned;
        ' otherwise the stored value plus one is returned and the stored counter is raised by one.
        ' For example, stored 41 yields 42 and leaves 42 behind.
        Dim sssDT As DataTable
        Dim lastBuNr As Integer

        Try
            ' kontoNr is a text column, so it is quoted and each apostrophe is doubled before
            ' concatenation: an account written O'X becomes 'O''X' in the SQL. objNr and
            ' verbuchungsJahr are Integers and go in unquoted.
            sssDT = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT * FROM ObjKanzleiSalden " &
                                           "WHERE SsJJ = " & verbuchungsJahr & " AND SsObjNr = " & objNr & " AND SsKontoNr = '" & Replace(kontoNr, "'", "''") & "' " &
                                           " ORDER BY SsObjNr, SsKontoNr; ")
            ' A Nothing table means the query delivered no table at all. This path alerts the user
            ' and returns -1 without touching the counter row.
            If sssDT Is Nothing Then
                MsgBox("DATATABLE IST NOTHING : OBJEKT-SALDEN", MsgBoxStyle.Critical, "FEHLER")

                ' Returning here skips both the insert and the update, so no counter changes on
                ' this path.
                Return -1
            End If

            ' Preset for the new-key branch, where the freshly inserted counter starts at 1 and
            ' that same 1 is the number handed back.
            lastBuNr = 1
            ' Zero rows means this year, object and account combination has never been numbered
            ' before.
            If sssDT.Rows.Count = 0 Then
                NeuerObjSaldenSatz(objNr, kontoNr, verbuchungsJahr)
            Else
                ' The value is read before AktualisiereBuNr raises it, so afterwards the returned
                ' number and the stored counter agree: both equal the old value plus one.
                lastBuNr = CInt(sssDT.Rows(0)("SsBuNr") + 1)
                ' AktualisiereBuNr rethrows on failure. That lands in the Catch below and turns
                ' the result into -1, even though lastBuNr was already computed.
                AktualisiereBuNr(objNr, kontoNr, verbuchungsJahr)
            End If

            ' Callers have to treat -1 as failure; the success paths return 1 or the stored
            ' counter plus one.
            Return lastBuNr
        Catch ex As Exception
            ' The private helpers report their own failure before rethrowing, so a failed insert
            ' or update is reported twice, once under each label.
            err.ProgrammName = "frmMonÜb, in ObjSaldenSetzen"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Creates the counter row for a key that has none yet, with the counter already at 1, matching
    ''' the 1 that ObjSaldenSetzen returns in this case. No column names travel with the value
    ''' string, so the order year, object, account, counter is what places each value. For objNr 12
    ''' and account 4000, the list ends in 12, '4000', 1.
    ''' </summary>
    Private Sub NeuerObjSaldenSatz(ByVal objNr As Integer, ByVal kontoNr As String, ByVal verbuchungsJahr As Integer)
        Dim newValues As String

        Try
            newValues = verbuchungsJahr.ToString & bs &
                        objNr.ToString & ", '" &
                        Replace(kontoNr, "'", "''") & "', 1"
            ' An insert that reports False is turned into an exception, so the caller's Catch
            ' handles it instead of the caller carrying on.
            If Not DbModelller.InsertIntoMandantenDb("ObjKanzleiSalden", newValues) Then Throw New Exception("ObjKanzleiSalden-Satz konnte nicht gespeichert werden !")
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in NeuerObjSaldenSatz"
            err.VbStandardFehler(ex)
            ' Rethrown after reporting so that ObjSaldenSetzen learns of the failure and returns
            ' -1 instead of the preset 1.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Raises the stored counter by one inside the database, using the Jet [Table]![Field]
    ''' reference on the right side, so the increment does not depend on the value the caller read.
    ''' The WHERE clause uses the same three key columns and the same quoting as the SELECT in
    ''' ObjSaldenSetzen, so it targets the row that was just read.
    ''' </summary>
    Private Sub AktualisiereBuNr(ByVal objNr As Integer, ByVal kontoNr As String, ByVal verbuchungsJahr As Integer)

        Try
            ' A False from ChangeDaten is treated like an exception: it is reported under this
            ' routine's label and rethrown.
            If Not DbModelller._dbModel.DbMandant.ChangeDaten("UPDATE ObjKanzleiSalden " &
                                     " SET ObjKanzleiSalden.SsBuNr = [ObjKanzleiSalden]![SsBuNr] + 1 " &
                                     " WHERE SSObjNr = " & objNr & " AND SSJJ = " & verbuchungsJahr & " AND SSKontoNr = '" & Replace(kontoNr, "'", "''") & "'", Nothing) Then Throw New Exception("ObjKanzleiSalden-Satz konnte nicht hochgezählt werden !")

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in AktualisiereBuNr"
            err.VbStandardFehler(ex)
            Throw
        End Try
    End Sub


    ' 2. Bestandnehmer-Salden : gibt es imm. beNr, Dann  .. BnSaldenSetzen  ==========================================================
    Public Function BnSaldenSetzen(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer) As Integer
        ' Same counter scheme as ObjSaldenSetzen, keyed by object, BeNr and BnNr with no year in
        ' the key, so numbering for one key continues across booking years. There is no message
        ' box when the table is Nothing, and the new-row branch returns 1 directly. Stored 7
        ' returns 8 and leaves 8; no row inserts 1 and returns 1; any failure returns -1.
        Dim bnsDT As DataTable

        Dim lastBuNr As Integer

        Try
            ' All three keys are Integers and are concatenated without quotes. The SELECT writes
            ' BsBENr and the UPDATE writes BsBeNr; Jet SQL matches column names without regard to
            ' case, so both refer to the same column.
            bnsDT = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT * " &
                                                " FROM BestandnehmerSalden " &
                                                " WHERE  BsObjNr = " & objNr & " AND BsBENr = " &
                                                beNr & " AND BsBnNr = " & bnNr)
            ' Returns -1 without a message or error report, so the caller's check for -1 is what
            ' reveals this failure.
            If bnsDT Is Nothing Then
                Return -1
            End If

            If bnsDT.Rows.Count = 0 Then
                ' NeuerBnSaldenSatz rethrows on failure, so reaching Return 1 means the row with
                ' counter 1 was written.
                NeuerBnSaldenSatz(objNr, beNr, bnNr)
                Return 1
            Else
                ' The stored value is captured first, so the returned number equals what the
                ' counter holds after AktualisiereBuNrBb has run.
                lastBuNr = CInt(bnsDT.Rows(0)("BsBuNr") + 1)
                AktualisiereBuNrBb(objNr, beNr, bnNr)
                Return lastBuNr
            End If

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in BnSaldenSetzen"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Inserts the first counter row for this key with counter 1. The values are positional:
    ''' object, BeNr, BnNr, counter. For example, objNr 12, beNr 3 and bnNr 5 give 12, 3, 5, 1.
    ''' </summary>
    Private Sub NeuerBnSaldenSatz(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer)
        Dim newValues As String

        Try
            newValues = objNr.ToString & bs &
                         beNr.ToString & bs &
                         bnNr.ToString & ", 1"
            ' A False from the insert is raised as an exception, so BnSaldenSetzen's Catch returns
            ' -1 rather than 1.
            If Not DbModelller.InsertIntoMandantenDb("BestandnehmerSalden", newValues) Then Throw New Exception("BestandnehmerSalden-Satz konnte nicht gespeichert werden !")
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in NeuerBnSaldenSatz"
            err.VbStandardFehler(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Increments BsBuNr inside the database using the same three-column key the SELECT used. A
    ''' failure is reported under this routine's label and rethrown to BnSaldenSetzen.
    ''' </summary>
    Private Sub AktualisiereBuNrBb(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer)
        Try
            If Not DbModelller._dbModel.DbMandant.ChangeDaten("UPDATE BestandnehmerSalden " &
                                    " SET BestandnehmerSalden.BsBuNr = [BestandnehmerSalden]![BsBuNr] + 1 " &
                                     " WHERE BsObjNr = " & objNr & " AND BsBeNr = " & beNr & " AND BsBnNr = " & bnNr, Nothing) Then Throw New Exception("BestandnehmerSalden-Satz konnte nicht hochgezählt werden !")

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in AktualisiereBuNrBb"
            err.VbStandardFehler(ex)
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Counter for SubBestandnehmerSalden, using the same read-then-increment scheme as
    ''' BnSaldenSetzen. The bnNr argument is matched against SubBsSubBnNr, and no year is part of
    ''' the key. Returns 1 after creating the row, the stored value plus one after incrementing it,
    ''' and -1 on a Nothing table or any exception.
    ''' </summary>
    Public Function SubBnSaldenSetzen(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer) As Integer
        Dim bnsDT As DataTable
        Dim lastBuNr As Integer

        Try

            ' The three Integer keys must name the same columns as the UPDATE in
            ' AktualisiereBuNrSubBb; otherwise the value read and the row incremented could belong
            ' to different keys.
            bnsDT = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT * " &
                                        " FROM SubBestandnehmerSalden " &
                                        " WHERE  SubBsObjNr = " & objNr & " AND SubBsBeNr = " & '  habe SubBsBeNr eingesetzt
                                        beNr & " AND SubBsSubBnNr = " & bnNr)

            If bnsDT Is Nothing Then
                Return -1
            End If

            If bnsDT.Rows.Count = 0 Then
                ' A failure in the insert is rethrown and caught below, so 1 is returned only
                ' after a successful insert.
                NeuerSubBnSaldenSatz(objNr, beNr, bnNr)
                Return 1
            Else
                ' SubBsBuNr holds the last number issued. For example, 19 stored returns 20, and
                ' the UPDATE that follows stores 20.
                lastBuNr = CInt(bnsDT.Rows(0)("SubBsBuNr") + 1)
                AktualisiereBuNrSubBb(objNr, beNr, bnNr)
                Return lastBuNr
            End If

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in SubBnSaldenSetzen"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' The values are positional: object, BeNr, SubBnNr, then counter 1. The insert receives no
    ''' column names, so this order has to line up with the columns of SubBestandnehmerSalden.
    ''' </summary>
    Private Sub NeuerSubBnSaldenSatz(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer)
        Dim newValues As String

        Try
            newValues = objNr.ToString & bs &
                         beNr.ToString & bs &
                         bnNr.ToString & ", 1"
            If Not DbModelller.InsertIntoMandantenDb("SubBestandnehmerSalden", newValues) Then Throw New Exception("SubBestandnehmerSalden-Satz konnte nicht gespeichert werden !")
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in NeuerSubBnSaldenSatz"
            err.VbStandardFehler(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Raises SubBsBuNr by one in place for the key the caller just read. A False from ChangeDaten
    ''' is turned into an exception, reported and rethrown.
    ''' </summary>
    Private Sub AktualisiereBuNrSubBb(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer)

        Try
            If Not DbModelller._dbModel.DbMandant.ChangeDaten("UPDATE SubBestandnehmerSalden " &
                                    " SET SubBestandnehmerSalden.SubBsBuNr = [SubBestandnehmerSalden]![SubBsBuNr] + 1 " &
                                    " WHERE SubBsObjNr = " & objNr & " AND SubBsBeNr = " & beNr & " AND SubBsSubBnNr = " & bnNr, Nothing) Then Throw New Exception("SubBestandnehmerSalden-Satz konnte nicht hochgezählt werden !")

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in AktualisiereBuNrSubBb"
            err.VbStandardFehler(ex)
            Throw
        End Try
    End Sub

    ' 9. HausEigentümer-Salden : 
    Public Function HeSaldenSetzen(ByVal objNr As Integer,
                                  ByVal heNr As Integer) As Integer
        ' Counter keyed by object and HeNr only. It behaves like ObjSaldenSetzen: it shows a
        ' message and returns -1 when the table is Nothing, and inserts a row at 1 and returns 1
        ' when none exists. Otherwise it returns HsBuNr plus one and raises the stored value to
        ' match, so with HsBuNr at 3 the call returns 4 and the row then holds 4.
        Dim hesDT As DataTable

        Dim lastBuNr As Integer

        Try
            hesDT = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT * " &
                                        " FROM HeSalden " &
                                        " WHERE HsObjNr = " & objNr & " AND HsHeNr = " & heNr &
                                        " ORDER BY HsObjNr, HsHeNr; ")
            If hesDT Is Nothing Then
                MsgBox("DATATABLE IST NOTHING : HAUSEIGENTÜMER-SALDEN", MsgBoxStyle.Critical, "FEHLER")

                Return -1
            End If

            ' lastBuNr starts at 1 for the branch that inserts a new row, whose counter also
            ' starts at 1.
            lastBuNr = 1
            If hesDT.Rows.Count = 0 Then
                ' A failure in NeuerHeSaldenSatz is rethrown and caught below, so the preset 1 is
                ' never returned for a row that was not written.
                NeuerHeSaldenSatz(objNr, heNr)
            Else
                lastBuNr = CInt(hesDT.Rows(0)("HsBuNr") + 1)
                ' The stored value is read before AktualisiereHbBuNr raises it, so the returned
                ' number equals the counter's new value.
                AktualisiereHbBuNr(objNr, heNr)
            End If

            Return lastBuNr
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in HeSaldenSetzen"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Writes the counter row as object, HeNr, 1. For example, objNr 12 and heNr 2 produce 12, 2,
    ''' 1.
    ''' </summary>
    Private Sub NeuerHeSaldenSatz(ByVal objNr As Integer, ByVal heNr As Integer)
        Dim newValues As String

        Try
            newValues = objNr.ToString & bs &
                         heNr.ToString & ", 1"
            ' A False from the insert becomes an exception, so HeSaldenSetzen returns -1.
            If Not DbModelller.InsertIntoMandantenDb("HeSalden", newValues) Then Throw New Exception("HeSalden-Satz konnte nicht gespeichert werden !")
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in NeuerHeSaldenSatz"
            err.VbStandardFehler(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Increments HsBuNr inside the database for the object and HeNr pair. A failure is reported
    ''' and rethrown, so HeSaldenSetzen returns -1.
    ''' </summary>
    Private Sub AktualisiereHbBuNr(ByVal objNr As Integer, ByVal heNr As Integer)

        Try
            If Not DbModelller._dbModel.DbMandant.ChangeDaten("UPDATE HeSalden " &
                                " SET HeSalden.HsBuNr = [HeSalden]![HsBuNr] + 1 " &
                                " WHERE HsObjNr = " & objNr & " AND HsHeNr = " & heNr, Nothing) Then Throw New Exception("HeSalden-Satz konnte nicht hochgezählt werden !")

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in AktualisiereHbBuNr"
            err.VbStandardFehler(ex)
            Throw
        End Try
    End Sub

    ' 10. Debitoren-Salden : gibt es imm. beNr, Dann  DebitorenSaldenSetzen  ==========================================================
    Public Function DebitorenSaldenSetzen(ByVal objNr As Integer, ByVal kontoNr As Decimal) As Integer
        ' Debtor counter keyed by object and a numeric account number. It follows the same flow as
        ' ObjSaldenSetzen but has no year: a message and -1 on a Nothing table, an insert at 1 and
        ' a return of 1 for a new key, otherwise DsBuNr plus one with the stored value raised to
        ' match. kontoNr is a Decimal, so it is written into the SQL without quotes, unlike the
        ' text account in ObjSaldenSetzen.
        Dim rs As DataTable
        Dim lastBuNr As Integer

        Try
            ' kontoNr becomes text through string concatenation, so a whole number such as 20001
            ' appears as plain digits in the WHERE clause.
            rs = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT * " &
                                        "FROM DebitorenSalden " &
                                        "WHERE  DsObjNr = " & objNr & " AND DsKontoNr = " & kontoNr & " " &
                                        "ORDER BY DsObjNr, DsKontoNr; ")
            If rs Is Nothing Then
                MsgBox("DATATABLE IST NOTHING : DEBITOREN-SALDEN", MsgBoxStyle.Critical, "FEHLER")

                Return -1
            End If

            ' Preset for the new-key branch, where the inserted counter also starts at 1.
            lastBuNr = 1
            If rs.Rows.Count = 0 Then
                NeuerDebitorenSaldenSatz(objNr, kontoNr)
            Else
                ' For example, DsBuNr 9 returns 10, and AktualisiereDebitorenBuNr then stores 10.
                lastBuNr = CInt(rs.Rows(0)("DsBuNr") + 1)
                AktualisiereDebitorenBuNr(objNr, kontoNr)
            End If

            ' Either 1 for a new row or the stored value plus one; both branches end here only if
            ' their helper did not throw.
            Return lastBuNr

        Catch ex As Exception
            err.ProgrammName = "frmJahrAbschlEröff, in DebitorenSaldenSetzen"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Inserts object, account, 1 for a new debtor key, with the Decimal account appended unquoted.
    ''' For example, objNr 12 and kontoNr 20001 give 12, 20001, 1.
    ''' </summary>
    Private Sub NeuerDebitorenSaldenSatz(ByVal objNr As Integer, ByVal kontoNr As Decimal)
        Dim newValues As String

        Try
            newValues = objNr.ToString & bs &
                         kontoNr & ", 1"
            If Not DbModelller.InsertIntoMandantenDb("DebitorenSalden", newValues) Then Throw New Exception("DebitorenSalden-Satz konnte nicht gespeichert werden !")
        Catch ex As Exception
            err.ProgrammName = "frmJahrAbschlEröff, in NeuerDebitorenSaldenSatz"
            err.VbStandardFehler(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Raises DsBuNr in place for the object and account pair used in the SELECT. It reports and
    ''' rethrows if ChangeDaten returns False or throws.
    ''' </summary>
    Private Sub AktualisiereDebitorenBuNr(ByVal objNr As Integer, ByVal kontoNr As Decimal)

        Try
            If Not DbModelller._dbModel.DbMandant.ChangeDaten("UPDATE DebitorenSalden " &
                                    " SET DebitorenSalden.DsBuNr = [DebitorenSalden]![DsBuNr] + 1 " &
                                    " WHERE DSObjNr = " & objNr & " AND DSKontoNr = " & kontoNr, Nothing) Then Throw New Exception("DebitorenSalden-Satz konnte nicht hochgezählt werden !")

        Catch ex As Exception
            err.ProgrammName = "frmJahrAbschlEröff, in AktualisiereDebitorenBuNr"
            err.VbStandardFehler(ex)
            Throw
        End Try
    End Sub

    ' 10. Kreditoren-Salden : gibt es imm. beNr, Dann  KreditorenSaldenSetzen  ==========================================================
    Public Function KreditorenSaldenSetzen(ByVal objNr As Integer, ByVal kontoNr As Decimal) As Integer
        ' Creditor counter that mirrors DebitorenSaldenSetzen on KreditorenSalden with Ks-prefixed
        ' columns. It returns -1 with a message on a Nothing table, 1 after inserting a new row,
        ' and otherwise KsBuNr plus one with the stored counter raised to the same value. The
        ' Decimal account goes into the SQL unquoted.
        Dim rs As DataTable
        Dim lastBuNr As Integer

        Try
            rs = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT * " &
                                        "FROM KreditorenSalden " &
                                        "WHERE  KsObjNr = " & objNr & " AND KsKontoNr = " & kontoNr & " " &
                                        "ORDER BY KsObjNr, KsKontoNr; ")
            If rs Is Nothing Then
                MsgBox("DATATABLE IST NOTHING : KREDITOREN-SALDEN", MsgBoxStyle.Critical, "FEHLER")

                Return -1
            End If

            lastBuNr = 1
            If rs.Rows.Count = 0 Then
                NeuerKreditorenSaldenSatz(objNr, kontoNr)
            Else
                ' A stored KsBuNr of 0 would also produce a return of 1, so a returned 1 does not
                ' by itself tell whether the row was new.
                lastBuNr = CInt(rs.Rows(0)("KsBuNr") + 1)
                AktualisiereKreditorenBuNr(objNr, kontoNr)
            End If

            Return lastBuNr

        Catch ex As Exception
            err.ProgrammName = "frmJahrAbschlEröff, in KreditorenSaldenSetzen"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' The values are positional: object, account, 1, with the Decimal account unquoted, matching
    ''' how the SELECT and UPDATE write it.
    ''' </summary>
    Private Sub NeuerKreditorenSaldenSatz(ByVal objNr As Integer, ByVal kontoNr As Decimal)
        Dim newValues As String

        Try
            newValues = objNr.ToString & bs &
                         kontoNr & ", 1"
            If Not DbModelller.InsertIntoMandantenDb("KreditorenSalden", newValues) Then Throw New Exception("KreditorenSalden-Satz konnte nicht gespeichert werden !")
        Catch ex As Exception
            err.ProgrammName = "frmJahrAbschlEröff, in NeuerKreditorenSaldenSatz"
            err.VbStandardFehler(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Increments KsBuNr for the object and account pair inside the database. A failure is reported
    ''' and rethrown to KreditorenSaldenSetzen, which returns -1.
    ''' </summary>
    Private Sub AktualisiereKreditorenBuNr(ByVal objNr As Integer, ByVal kontoNr As Decimal)

        Try
            If Not DbModelller._dbModel.DbMandant.ChangeDaten("UPDATE KreditorenSalden " &
                                    " SET KreditorenSalden.KsBuNr = [KreditorenSalden]![KsBuNr] + 1 " &
                                    " WHERE KSObjNr = " & objNr & " AND KSKontoNr = " & kontoNr, Nothing) Then Throw New Exception("KreditorenSalden-Satz konnte nicht hochgezählt werden !")

        Catch ex As Exception
            err.ProgrammName = "frmJahrAbschlEröff, in AktualisiereKreditorenBuNr"
            err.VbStandardFehler(ex)
            Throw
        End Try
    End Sub

#End Region

#Region "Buchen : 1.  Objekt-Kanzlei als DataRow in Db-Datei eintragen   =========================================================="

    ''' <summary>
    ''' Writes one booking row into the object booking table for the given year. The table name is
    ''' ObjKanzleiBuchungen with buJahr's digits appended, so the year chooses the target table
    ''' rather than acting as a column filter. Returns the insert's result, or False on an
    ''' exception.
    ''' </summary>
    Public Function NeueObjKanzleiBuErfolgreich(ByVal newRow As DataRow, ByVal buJahr As Integer) As Boolean
        Dim insertValuesString As String

        Try
            ' newRow's columns are read by index, so the DataTable behind it has to hold its
            ' columns in the order the converter expects.
            insertValuesString = ConvertObjBuFieldsIntoString(newRow)
            ' A False from the insert is returned unchanged; only exceptions reach the Catch.
            Return DbModelller.InsertIntoMandantenDb("ObjKanzleiBuchungen" & buJahr.ToString, insertValuesString)
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeueObjKanzleiBuErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a 22-value list for an object booking from columns 0 to 21 of newRow. It picks the
    ''' Format helper by kind (Zahl, Text, Datum, Betrag) and joins the results with bs. Columns 0
    ''' to 4 pass True as the second argument and the rest pass False; what that flag changes is
    ''' decided inside DbModelller. Any exception, such as a row with fewer than 22 columns, is
    ''' reported and gives an empty string.
    ''' </summary>
    Private Function ConvertObjBuFieldsIntoString(ByVal newRow As DataRow) As String
        Dim insertValuesString As String

        Try
            insertValuesString = DbModelller.FormatZahlForQueryString(newRow(0), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(1), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(2), True) & bs

            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(3), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(4), True) & bs
            ' The first amount goes through FormatBetragForQueryString and is also the first value
            ' passed False.
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(5), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(6), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(7), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(8), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(9), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(10), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(11), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(12), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(13), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(14), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(15), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(16), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(17), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(18), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(19), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(20), False) & bs
            ' The last value, a date, gets no trailing separator, so the list ends on a value.
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(21), False)

            Return insertValuesString
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in ConvertObjBuFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

#End Region

#Region "Buchen : 2.  Bestandnehmer  ============================================================================================="

    ''' <summary>
    ''' Inserts one Bestandnehmer booking row into BestandnehmerBuchungen, whose name has no year
    ''' suffix, unlike the object bookings. Returns the insert's result, or False on an exception.
    ''' </summary>
    Public Function NeueBnBuErfolgreich(ByVal newRow As DataRow) As Boolean
        Dim insertValuesString As String

        Try
            insertValuesString = ConvertBbFieldsIntoString(newRow)
            Return DbModelller.InsertIntoMandantenDb("BestandnehmerBuchungen", insertValuesString)
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeueBnBuErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a 24-value list from columns 0 to 23. Columns 0 to 5 pass True to the formatters and
    ''' the rest pass False. Column 3 is a date among the leading values, and the list ends with
    ''' three numbers and no trailing separator.
    ''' </summary>
    Private Function ConvertBbFieldsIntoString(ByVal newRow As DataRow) As String
        Dim insertValuesString As String

        Try
            insertValuesString = DbModelller.FormatZahlForQueryString(newRow(0), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(1), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(2), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(3), True) & bs

            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(4), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(5), True) & bs
            ' The amount at position 6 is the first value formatted with False.
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(6), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(7), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(8), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(9), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(10), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(11), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(12), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(13), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(14), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(15), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(16), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(17), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(18), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(19), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(20), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(21), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(22), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(23), False)

            Return insertValuesString
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in ConvertBbFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function
#End Region

#Region "Buchen : 2b. SubBestandnehmer  ======================================================================================="
    ''' <summary>
    ''' Inserts into SubBestandnehmerBuchungen. The row layout is the Bestandnehmer one with one
    ''' extra trailing number.
    ''' </summary>
    Public Function NeueSubBnBuErfolgreich(ByVal newRow As DataRow) As Boolean
        Dim insertValuesString As String

        Try
            insertValuesString = ConvertSubBbFieldsIntoString(newRow)
            Return DbModelller.InsertIntoMandantenDb("SubBestandnehmerBuchungen", insertValuesString)
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeueSubBnBuErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A 25-value list: positions 0 to 23 are formatted exactly as in ConvertBbFieldsIntoString,
    ''' and position 24 adds one more number. A DataRow with only 24 columns therefore fails here
    ''' and produces an empty result.
    ''' </summary>
    Private Function ConvertSubBbFieldsIntoString(ByVal newRow As DataRow) As String
        Dim insertValuesString As String

        Try
            insertValuesString = DbModelller.FormatZahlForQueryString(newRow(0), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(1), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(2), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(3), True) & bs

            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(4), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(5), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(6), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(7), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(8), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(9), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(10), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(11), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(12), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(13), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(14), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(15), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(16), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(17), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(18), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(19), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(20), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(21), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(22), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(23), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(24), False)

            Return insertValuesString
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in ConvertSubBbFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function
#End Region

#Region "Buchen : 5. HausEigentümer ============================================================================================="
    ''' <summary>
    ''' Inserts one HausEigentümer booking into HeBuchungen using the 20-value layout built below.
    ''' Returns False on an exception.
    ''' </summary>
    Public Function NeueHeBuErfolgreich(ByVal newRow As DataRow) As Boolean
        Dim insertValuesString As String

        Try
            insertValuesString = ConvertHbFieldsIntoString(newRow)
            Return DbModelller.InsertIntoMandantenDb("HeBuchungen", insertValuesString)
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeueHeBuErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds 20 values from columns 0 to 19, with the first five passing True. Compared with the
    ''' object booking layout, position 1 is a number rather than text, so the date at position 2
    ''' follows two numbers.
    ''' </summary>
    Private Function ConvertHbFieldsIntoString(ByVal newRow As DataRow) As String
        Dim insertValuesString As String

        Try
            insertValuesString = DbModelller.FormatZahlForQueryString(newRow(0), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(1), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(2), True) & bs

            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(3), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(4), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(5), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(6), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(7), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(8), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(9), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(10), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(11), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(12), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(13), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(14), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(15), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(16), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(17), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(18), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(19), False)

            Return insertValuesString
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in ConvertHbFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

#End Region

#Region "Buchen : 7. KreditorenBuchung =========================================================================================="
    ''' <summary>
    ''' Inserts one creditor booking into KreditorenBuchungen. Returns the insert result, or False
    ''' on an exception.
    ''' </summary>
    Public Function NeueKreditorenBuErfolgreich(ByVal newRow As DataRow) As Boolean
        Dim insertValuesString As String

        Try
            insertValuesString = ConvertKreditorenBuFieldsIntoString(newRow)
            Return DbModelller.InsertIntoMandantenDb("KreditorenBuchungen", insertValuesString)
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeueKreditorenBuErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Builds 22 values from columns 0 to 21. Position 1 is an amount formatted with True, where
    ''' the object layout has text, and positions 5 and 6 are two amounts in a row.
    ''' </summary>
    Private Function ConvertKreditorenBuFieldsIntoString(ByVal newRow As DataRow) As String
        Dim insertValuesString As String

        Try
            insertValuesString = DbModelller.FormatZahlForQueryString(newRow(0), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(1), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(2), True) & bs

            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(3), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(4), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(5), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(6), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(7), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(8), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(9), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(10), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(11), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(12), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(13), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(14), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(15), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(16), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(17), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(18), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(19), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(20), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(21), False)

            Return insertValuesString
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in ConvertKreditorenBuFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function
#End Region

#Region "Buchen : 6. DebitorenBuchung =========================================================================================="
    ''' <summary>
    ''' Inserts one debtor booking into DebitorenBuchungen. Returns the insert result, or False on
    ''' an exception.
    ''' </summary>
    Public Function NeueDebitorenBuErfolgreich(ByVal newRow As DataRow) As Boolean
        Dim insertValuesString As String

        Try
            insertValuesString = ConvertDebitorenBuFieldsIntoString(newRow)
            Return DbModelller.InsertIntoMandantenDb("DebitorenBuchungen", insertValuesString)
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeueDebitorenBuErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Builds 20 values from positions 0 to 19. It shares positions 0 to 5 with the creditor layout
    ''' (number, amount, date, two numbers, amount), then continues directly with four texts, with
    ''' no second amount at position 6.
    ''' </summary>
    Private Function ConvertDebitorenBuFieldsIntoString(ByVal newRow As DataRow) As String
        Dim insertValuesString As String

        Try
            insertValuesString = DbModelller.FormatZahlForQueryString(newRow(0), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(1), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(2), True) & bs

            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(3), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(4), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(5), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(6), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(7), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(8), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(9), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(10), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(11), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(12), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(13), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(14), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(15), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(16), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(17), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(18), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(19), False)

            Return insertValuesString
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in ConvertDebitorenBuFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function
#End Region

#Region "Buchen : 8. JournalBuchungsNummer ======================================================================================"

    ''' <summary>
    ''' Writes the row that records a journal number in BhJahresDaten, which GetNextJournalnummer
    ''' later reads. Unlike the other insert wrappers, it checks the converter's result first and
    ''' does not insert an empty string, which the converter returns after catching an exception.
    ''' </summary>
    Public Function NeueJournalnummerErfolgreich(ByVal newRow As DataRow) As Boolean
        Dim insertValuesString As String

        Try
            insertValuesString = ConvertBhJahresdatenFieldsIntoString(newRow)
            If insertValuesString.Length > 0 Then
                Return DbModelller.InsertIntoMandantenDb("BhJahresDaten", insertValuesString)
            End If

            ' The result is the outcome of the insert, or False when the insert was skipped.
            Return False
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeueJournalnummerErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Derives the next journal number for buJahr as the highest BhJournalNr stored for that year
    ''' plus one. With no rows for the year, the preset 1 stays; with a stored maximum of 57, the
    ''' result is 58. The number is not reserved: it only counts as used once a BhJahresDaten row
    ''' carrying it has been inserted, so two calls with no insert in between return the same value.
    ''' -1 signals an exception.
    ''' </summary>
    Public Function GetNextJournalnummer(ByVal buJahr As Integer) As Integer

        Dim dt As DataTable
        Dim iJournalNr As Integer

        Try
            iJournalNr = 1
            dt = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT MAX(BhJournalNr) as LetzteJournalNr FROM BhJahresDaten " &
                                                                    "WHERE BhJahr = " & buJahr)
            ' A Nothing table or an empty result keeps the preset 1 rather than failing.
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                ' MAX over zero matching rows still returns one row, whose value is NULL, so this
                ' IsNull check is what tells an empty year apart from a year with numbers.
                If dt.Rows(0).IsNull("LetzteJournalNr") = False Then
                    iJournalNr = CInt(dt.Rows(0)("LetzteJournalNr") + 1)
                End If
            End If

            Return iJournalNr
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in GetNextJournalnummer"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Builds 11 values from columns 0 to 10, with only the first two passing True. An exception
    ''' yields an empty string, which NeueJournalnummerErfolgreich treats as a reason not to insert.
    ''' </summary>
    Private Function ConvertBhJahresdatenFieldsIntoString(ByVal newRow As DataRow) As String
        Dim insertValuesString As String

        Try
            insertValuesString = DbModelller.FormatZahlForQueryString(newRow(0), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(1), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(2), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(3), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(4), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(5), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(6), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(7), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(8), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(9), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(10), False)

            Return insertValuesString
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in ConvertBhJahresdatenFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function
#End Region

#Region "Buchen : 9. Bankdaten ================================================================================================="

    ''' <summary>
    ''' Inserts one row into ÜberwBankdaten using the 8-value layout built below. Returns False on
    ''' an exception.
    ''' </summary>
    Public Function NeuerÜberwBankdatenSatz(ByVal newRow As DataRow) As Boolean
        Dim insertValuesString As String

        Try
            insertValuesString = ConvertBankdatenFieldsIntoString(newRow)
            Return DbModelller.InsertIntoMandantenDb("ÜberwBankdaten", insertValuesString)
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeuerÜberwBankdatenSatz"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Builds 8 values from columns 0 to 7. The leading amount is the only one passed True.
    ''' </summary>
    Private Function ConvertBankdatenFieldsIntoString(ByVal newRow As DataRow) As String
        Dim insertValuesString As String

        Try
            insertValuesString = DbModelller.FormatBetragForQueryString(newRow(0), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(1), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(2), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(3), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(4), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(5), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(6), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(7), False)

            Return insertValuesString
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeuerÜberwBankdatenSatz"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function
#End Region

#Region "Buchen : 10. Überweisung / Lastschrift ================================================================================"
    ''' <summary>
    ''' Inserts one row into Überweisungen from a DataRow that must carry at least 50 columns in
    ''' fixed order. Returns False on an exception.
    ''' </summary>
    Public Function NeueÜberweisung(ByVal newRow As DataRow) As Boolean
        Dim insertValuesString As String

        Try
            insertValuesString = ConvertÜberweisungsFieldsIntoString(newRow)
            Return DbModelller.InsertIntoMandantenDb("Überweisungen", insertValuesString)
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeueÜberweisung"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Builds 50 values from columns 0 to 49, the longest layout in this module, and only position
    ''' 0, an amount, passes True. Every value is placed by position, so inserting or removing a
    ''' column in the source DataTable shifts each later value into a different field. Position 49
    ''' ends the list without a trailing separator.
    ''' </summary>
    Private Function ConvertÜberweisungsFieldsIntoString(ByVal newRow As DataRow) As String
        Dim insertValuesString As String

        Try
            insertValuesString = DbModelller.FormatBetragForQueryString(newRow(0), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(1), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(2), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(3), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(4), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(5), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(6), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(7), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(8), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(9), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(10), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(11), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(12), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(13), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(14), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(15), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(16), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(17), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(18), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(19), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(20), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(21), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(22), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(23), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(24), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(25), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(26), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(27), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(28), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(29), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(30), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(31), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(32), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(33), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(34), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(35), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(36), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(37), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(38), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(39), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(40), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(41), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(42), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(43), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(44), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(45), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(46), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(47), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(48), False) & bs
            ' This value is read by index 49, so a row with fewer columns throws here and the
            ' converter returns an empty string.
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(49), False)

            Return insertValuesString
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in ConvertÜberweisungsFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function
#End Region

#Region "Buchen : 11. Journalbuchungen Workspace ================================================================================"
    ''' <summary>
    ''' Writes one journal booking into the JournalBuchungen table of the workspace database,
    ''' through InsertIntoWorkspaceDb rather than the Mandanten insert used everywhere else in this
    ''' module.
    ''' </summary>
    Public Function NeuerJournalbuchungWorkspace(ByVal newRow As DataRow) As Boolean
        Dim insertValuesString As String

        Try
            insertValuesString = ConvertJbWorkspaceFieldsIntoString(newRow)
            Return DbModelller.InsertIntoWorkspaceDb("JournalBuchungen", insertValuesString)
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeuerJournalbuchungWorkspace"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Builds 31 values from columns 0 to 30. Unlike the other layouts, the True flag is not on the
    ''' leading positions: it appears at positions 12, 13 and 16, and every other position passes
    ''' False.
    ''' </summary>
    Private Function ConvertJbWorkspaceFieldsIntoString(ByVal newRow As DataRow) As String
        Dim insertValuesString As String

        'ohne wbGUID Id
        Try
            insertValuesString = DbModelller.FormatZahlForQueryString(newRow(0), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(1), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(2), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(3), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(4), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(5), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(6), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(7), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(8), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(9), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(10), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(11), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(12), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(13), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(14), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(15), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(16), True) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(17), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(18), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(19), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatDatumForQueryString(newRow(20), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(21), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(22), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(23), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatBetragForQueryString(newRow(24), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatTextForQueryString(newRow(25), False) & bs

            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(26), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(27), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(28), False) & bs
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(29), False) & bs
            ' The list ends with five numbers, the last without a separator; a row shorter than 31
            ' columns fails here and the converter returns an empty string.
            insertValuesString = insertValuesString & DbModelller.FormatZahlForQueryString(newRow(30), False)

            Return insertValuesString
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in ConvertJbWorkspaceFieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function
#End Region

End Module
