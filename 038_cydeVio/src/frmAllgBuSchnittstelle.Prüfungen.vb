' Helpers for the general booking interface: they wrap booking text, map old account numbers to
' new ones through the UmBuSachWEG and UmBuSachMH tables, check an account against the account
' master for the booking year, open a new journal entry, and write substitute bookings with an
' optional VAT correction. The class-level field UstProz carries the state between them.
' HoleNeuKontoNummer reads it as a coded rate (210/310 or 220/320). CheckKontoNummer replaces it
' with 10, 20, 0 or the account's own rate and sets _vatAccountNumber, and Fehlbuchungen reads
' both values afterwards. On an exception each routine sets ProgrammName, reports through
' VbStandardFehler and returns a fallback or default value.
Imports hvwDBCon
Imports hvwAllgError
Imports quariRa
Imports hvwZwInfo
Imports prileVex
Imports GlobaleProperties
Imports InputFeld


Partial Public Class frmAllgBuSchnittstelle
    Inherits hvwStandardForm


    '*********************************************************************************************************************************************************************************
    '*****************************************************************  Programming for the Schnittstelle ********************************************************************************
    '*********************************************************************************************************************************************************************************

    '****************************************************************************************************************************
    '*  Die untenstehende Funktion wird in der Schnittstelle aufgerufen, um die Text-Zeilen zu formatieren.                     *
    '*                                                                                                                          *
    '*  Hierbei wird immer die maximale Länge einer Zeile übergeben und dann bestimmt, an welchem " " die Zeile umgebrochen     *
    '*  wird.                                                                                                                   *
    '*                                                                                                                          *
    '****************************************************************************************************************************
    ' 
    Private Function LineWrap(sLine As String, nMaxLen As Long) As String

        ' Cuts sLine into pieces of at most nMaxLen characters joined by vbCrLf, breaking at the
        ' last blank that fits; nMaxLen must be at least 1, and a line already short enough comes
        ' back unchanged.
        LineWrap = ""
        Do While Len(sLine) > nMaxLen
            ' InStrRev searches backwards from position nMaxLen; e.g. "abc def ghi" with nMaxLen 5
            ' finds the blank at 4, giving "abc", then "def", then "ghi" on three lines.
            Dim nPos As Long = InStrRev(sLine, " ", nMaxLen)
            ' Without a blank in the first nMaxLen characters the word is cut hard at nMaxLen, so
            ' the loop always shortens sLine.
            If nPos = 0 Then nPos = nMaxLen
            LineWrap = LineWrap & RTrim(Strings.Left(sLine, nPos)) & vbCrLf
            ' Leading blanks of the remainder are dropped so the next line does not start with a
            ' space.
            sLine = LTrim(Mid(sLine, nPos + 1))
        Loop
        LineWrap = LineWrap & sLine
    End Function

    ' ****************************************************************************************************
    ' *  Innerhalb dieser Funktion werden die neuen Kontonummern aus den alten Kontonummern ermittelt.   *
    ' *  Als zu übergebende Parameter werden benötigt:                                                   *
    ' *  - Die Objektart oder die Art der Bank                                                           *
    ' *  - Die Absender-Kontonummer oder                                                                 *
    ' *  - die Empfänger-Kontonummer                                                                     *
    ' *  Ferner wird benötigt, ob die Absender- oder die Empfängerkontonummer übergeben wurde.           *
    ' *  Wenn es sich um die Empfängerkonntonummer handelt, dann ist das Kennzeichen auf 1 zu setzen,    *
    ' *  ansonsten kann der Parameter ganz weggelassen werden. Dann wird ein Wert von 0 gesetzt.         *
    ' *  In der Funktion wird dann überprüft, ob die übergebene Kontonummer 5-Stellig und entweder       *
    ' *  eine 21* oder eine 22* ist. Wenn dies der Fall ist, dann wird die Kontonummer direkt zurück-   *
    ' *  übergeben. Ansonsten wird die Kontonummer aus UmBuSachWEG oder UmBuSachMH                      *
    ' *  ermittelt. Je nach Kennzeichen in der UmBu-Tabelle wird dann die neue Kontonummer ermittelt     *
    ' *  als kompletten Wert übergeben und kann dann in der Schnittstelle weiterverarbeitet werden.      *
    ' ****************************************************************************************************

    Private Function HoleNeuKontoNummer(OTyp As Long, ubergKtoNrAlt As String, Optional GegKtoKz As Byte = 0) As String

        ' Returns the new account number from the mapping table, "" when no mapping row exists or
        ' its new number is null, and the text "Ungültiger Objtypus" for an unknown object type or
        ' any exception.
        Try
            ' CLng throws on non-numeric input, which leads to the Catch block; it also drops
            ' leading zeros, so "02100" is looked up as 2100.
            Dim ObjTyp As Long = CLng(ubergKtoNrAlt)
            ' The pass-through only applies to a counter account (GegKtoKz = 1) with five
            ' characters starting with 21 or 22; e.g. "22150" is returned as given, while "21000"
            ' always goes through the table.
            If ubergKtoNrAlt <> "21000" Then
                If GegKtoKz = 1 And Len(ubergKtoNrAlt) = 5 And (Mid(ubergKtoNrAlt, 1, 2) = "21" Or Mid(ubergKtoNrAlt, 1, 2) = "22") Then
                    HoleNeuKontoNummer = ubergKtoNrAlt
                    Exit Try
                End If
            End If
            ' Type 1 uses the WEG mapping, types 0 and 5 the MH mapping; each query overwrites the
            ' shared UmBuObjData.
            If OTyp = 1 Then
                UmBuObjData = UmBuObjCon.abfrageAusführen("SELECT * FROM UmBuSachWEG WHERE WEGKtoAlt LIKE '" & ObjTyp & "'")
                If UmBuObjData.Rows.Count > 0 Then
                    Dim StartZeile As Long = 0

                    ' The rate-specific search runs only when there is more than one mapping row
                    ' and the first row carries the VAT flag. 210/310 picks the first row with
                    ' WEGKtoProz 10 and 220/320 the first with 20. In every other case, and when
                    ' no row carries the rate, row 0 is used.
                    If UmBuObjData.Rows.Count > 1 And UmBuObjData.Rows(0)("WEGKtoMWSTJa") = 1 Then
                        ' The rate search reacts only to the codes 210, 310, 220 and 320.
                        ' CheckKontoNummer replaces them with 10, 20 or 0, so the search only has
                        ' effect if this function runs first for the same booking.
                        If UstProz = 210 Or UstProz = 310 Then
                            For Each UMDRow As DataRow In UmBuObjData.Rows
                                Dim drw1 As DataRow = UMDRow
                                If drw1("WEGKtoProz") = 10 Then
                                    Exit For
                                End If
                                ' StartZeile counts the rows passed before the match; with rates
                                ' 20, 10 and a 10 search it ends at 1.
                                StartZeile += 1
                                drw1 = Nothing
                            Next
                        ElseIf UstProz = 220 Or UstProz = 320 Then
                            For Each UMDRow As DataRow In UmBuObjData.Rows
                                Dim drw1 As DataRow = UMDRow
                                If drw1("WEGKtoProz") = 20 Then
                                    Exit For
                                End If
                                StartZeile += 1
                                drw1 = Nothing
                            Next
                        End If
                        If StartZeile >= UmBuObjData.Rows.Count Then StartZeile = 0
                    End If
                    ' A null new number yields "" just like a missing mapping row.
                    If IsDBNull(UmBuObjData.Rows(StartZeile)("WEGKtoNeu")) = False Then
                        HoleNeuKontoNummer = UmBuObjData.Rows(StartZeile)("WEGKtoNeu")
                    Else
                        HoleNeuKontoNummer = ""
                    End If
                Else
                    HoleNeuKontoNummer = ""
                End If
            ElseIf OTyp = 0 Or OTyp = 5 Then
                ' Same row selection as the WEG branch, applied to the MH columns.
                UmBuObjData = UmBuObjCon.abfrageAusführen("SELECT * FROM UmBuSachMH WHERE MHKtoAlt LIKE '" & ObjTyp & "'")
                If UmBuObjData.Rows.Count > 0 Then
                    Dim StartZeile As Long = 0
                    If UmBuObjData.Rows.Count > 1 And UmBuObjData.Rows(0)("MHKtoMWSTJa") = 1 Then
                        If UstProz = 210 Or UstProz = 310 Then
                            For Each UMDRow As DataRow In UmBuObjData.Rows
                                Dim drw1 As DataRow = UMDRow
                                If drw1("MHKtoProz") = 10 Then
                                    Exit For
                                End If
                                StartZeile += 1
                                drw1 = Nothing
                            Next
                        ElseIf UstProz = 220 Or UstProz = 320 Then
                            For Each UMDRow As DataRow In UmBuObjData.Rows
                                Dim drw1 As DataRow = UMDRow
                                If drw1("MHKtoProz") = 20 Then
                                    Exit For
                                End If
                                StartZeile += 1
                                drw1 = Nothing
                            Next
                        End If
                        If StartZeile >= UmBuObjData.Rows.Count Then StartZeile = 0
                    End If
                    If IsDBNull(UmBuObjData.Rows(StartZeile)("MHKtoNeu")) = False Then
                        HoleNeuKontoNummer = UmBuObjData.Rows(StartZeile)("MHKtoNeu")
                    Else
                        HoleNeuKontoNummer = ""
                    End If
                Else
                    HoleNeuKontoNummer = ""
                End If
            ElseIf OTyp > 1 Or OTyp < 0 Then
                MsgBox("Ungültiger Objtypus: " & OTyp)
                HoleNeuKontoNummer = "Ungültiger Objtypus"
            End If
        Catch ex As Exception
            ProgrammName = "frmAllgBuSchnittstelle, in HoleNeuKontoNummer"
            VbStandardFehler(ex)
            ' The exception path returns the same text as an unknown type, so the caller cannot
            ' tell the two apart.
            HoleNeuKontoNummer = "Ungültiger Objtypus"
        End Try
    End Function
    Private Function CheckKontoNummer(uberKtoNr As String, uberGegKtoNr As String) As Boolean
        ' Looks up uberKtoNr in ObjKanzleiKontenstamm for the booking year and returns True when
        ' found. As side effects it sets UstProz, _vatAccountNumber, errortext and the not-found
        ' flags for the later booking steps.
        Try
            ' The flags are reset on every call so results of a previous booking do not carry
            ' over.
            _objectNotFoundBe = False
            _objectNotFoundHE = False
            alteKtoNrExist = False
            ' UstProz is rewritten from the coded value to the plain rate; e.g. 320 becomes 20 and
            ' only accounts with KontoUstProz 20 match, while any other code becomes 0 and the
            ' rate filter is omitted.
            If UstProz = 220 Or UstProz = 320 Then
                UstProz = 20
                ' Apostrophes are doubled so the account text cannot break the SQL literal.
                KkData = _accountConnection.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & Info.Buchungsjahr & " AND Trim(KontoNr) LIKE '" & Replace(Trim(uberKtoNr), "'", "''") & "' AND KontoUstProz = " & UstProz)
            ElseIf UstProz = 210 Or UstProz = 310 Then
                UstProz = 10
                KkData = _accountConnection.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & Info.Buchungsjahr & " AND Trim(KontoNr) LIKE '" & Replace(Trim(uberKtoNr), "'", "''") & "' AND KontoUstProz = " & UstProz)
            Else
                UstProz = 0
                KkData = _accountConnection.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & Info.Buchungsjahr & " AND Trim(KontoNr) LIKE '" & Replace(Trim(uberKtoNr), "'", "''") & "'")
            End If

            ' Only the first matching account row is used.
            If KkData.Rows.Count > 0 Then
                uberKtoNr = KkData.Rows(0)("KontoNr")
                If UstProz > 0 Then
                    ' The account's rate and VAT account are adopted only when a rate was
                    ' requested and the account has a non-empty VAT account with a positive rate;
                    ' otherwise both are cleared, and Fehlbuchungen then works with rate 0.
                    If IsDBNull(KkData.Rows(0)("KontoUstKtoNr")) = False AndAlso KkData.Rows(0)("KontoUstKtoNr") <> "" And KkData.Rows(0)("KontoUstProz") > 0 Then
                        UstProz = KkData.Rows(0)("KontoUstProz")
                        _vatAccountNumber = KkData.Rows(0)("KontoUstKtoNr")
                    Else
                        _vatAccountNumber = ""
                        UstProz = 0
                    End If
                Else
                    _vatAccountNumber = ""
                    UstProz = 0
                End If
                CheckKontoNummer = True
                If uberGegKtoNr <> "" Then
                    ' Counter accounts 900 and 901 are recognised in padded or numeric form, e.g.
                    ' "0900" via CLng; non-numeric text throws and the function returns False.
                    If uberGegKtoNr = "00900" Or uberGegKtoNr = "00901" Or CLng(uberGegKtoNr) = 900 Or CLng(uberGegKtoNr) = 901 Then
                        _objectNotFoundHE = True
                    End If
                Else
                    KkData = _accountConnection.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & Info.Buchungsjahr & " AND Trim(KontoNr) LIKE '" & Replace(Trim(uberGegKtoNr), "'", "''") & "'")
                    If KkData.Rows.Count = 0 Then
                        CheckKontoNummer = False
                        errortext = "GegKtoNr " & uberGegKtoNr & " konnte nicht gefunden werden, in der Funktion ChechKontonummer"
                    End If
                End If

            Else
                ' alteKtoNrExist distinguishes a given but unknown account number from an empty
                ' one.
                If uberKtoNr <> "" Then
                    alteKtoNrExist = True
                End If
                errortext = "KtoNr " & uberKtoNr & " konnte nicht gefunden werden, in der Funktion ChechKontonummer"
                CheckKontoNummer = False
            End If
        Catch ex As Exception
            ProgrammName = "frmAllgBuSchnittstelle, in CheckKontoNummer"
            VbStandardFehler(ex)
        End Try
    End Function
    ''' <summary>
    ''' Creates the next journal header in BhData and returns its number, or 0 if an exception
    ''' occurs.
    ''' </summary>
    Private Function BuJournSetzen() As Long
        Try
            With BhData
                ' The new number is one above the BhJournalNr in row 0, so BhData must hold the
                ' highest number first; e.g. 41 in row 0 gives 42, and an empty table gives 1.
                If .Rows.Count = 0 Then
                    BuJournSetzen = 1
                Else
                    Dim drw1 As DataRow = BhData.Rows(0)
                    BuJournSetzen = drw1("BhJournalNr") + 1
                    drw1 = Nothing
                End If

                Dim datacol As DataRow = BhData.NewRow()
                With datacol
                    .Item("BhJahr") = Info.Buchungsjahr
                    .Item("BhJournalNr") = BuJournSetzen
                    ' Formatting and converting back strips the time of day; the conversion
                    ' depends on the current culture accepting dd.MM.yyyy.
                    .Item("BhJournaldatum") = CDate(Format(Now(), "dd.MM.yyyy"))
                    .Item("BhBuAusgabeNr") = 0
                    .Item("BhBuletzteAusgabeAuswahlDatum") = DateValue("30.12.1899")
                    .Item("BhJournalArt") = 61
                    .Item("BhJournalÜbSpezifikation") = "Allgemeine Buchungsschnittstelle"
                End With
                ' The row is added, pending binding edits are committed, and only then is the
                ' table written through _journalConnection.
                BhData.Rows.Add(datacol)
                Me.BindingContext(BhData).EndCurrentEdit()
                _journalConnection.update()
            End With
        Catch ex As Exception
            ProgrammName = "frmAllgBuSchnittstelle, in BuJournSetzen"
            VbStandardFehler(ex)
        End Try
    End Function
    '***********************************************************************************************
    '*  Fehlbuchungen: In dieser Funktion werden die Fehlbuchungen innerhalb der Datei Buchungen   *
    '*  als Rundungsfehler eingebunden, falls die Kontonummern nicht zugeordnet werden konnten.    *
    '*  Der Text der Buchung enthält den alten Inhalt und kann vom Anwender selbst entdeckt und    *
    '*  korrigiert werden.                                                                         *
    '***********************************************************************************************
    Private Sub Fehlbuchungen(BuKz As Byte, ubergObjNr As Long, ubergDatum As Date, ubergBuNr As Long, ubergPltzNr As Long, ubergJournNr As Long, ubergBetrag As Decimal, ubergUstBetrag As Decimal, ubergBuText As String, ubergObjNrAlt As Long, ubergBeNrAlt As Long, ubergKtoNrAlt As String, ObyTyp As Byte, ubergGegKtoNr As String)
        ' Writes one substitute booking for a record whose accounts could not be assigned, with
        ' BuKz choosing the account and explanatory text. For a VAT rate mismatch it also writes a
        ' VAT correction booking numbered by a per-object counter.
        Try

            Dim BuKtoNr As String = ""
            Dim UstBuNr As Long = 0
            ' The whole year table is loaded only so that NewRow and update have the right schema
            ' and target.
            BuData = _bookingConnection.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Info.Buchungsjahr)
            Dim drw1 As DataRow
            Dim drw As DataRow = BuData.NewRow()
            With drw
                .Item("BuObjNr") = ubergObjNr
                .Item("BuDatum") = ubergDatum
                .Item("BuBelegNr") = 0
                .Item("BuNr") = ubergBuNr
                ' 0 marks a cent rounding difference, 1 an unknown account or object, 2 an old
                ' record with object and unit, and 3 a VAT rate mismatch; 0 to 2 all book to 8888.
                Select Case BuKz
                    Case 0
                        '   Kontonummer für Centangleich Rundung
                        .Item("BuKontoNr") = "8888"
                        .Item("BuText1") = "Centangleich Rundungsdifferenz"
                    Case 1
                        '   Kontonummer nur neue Buchung
                        .Item("BuKontoNr") = "8888"
                        .Item("BuText1") = "HE " & ubergKtoNrAlt & " / ObjNr: " & ubergObjNrAlt & " im HVWin nicht vorhanden"
                    Case 2
                        .Item("BuKontoNr") = "8888"
                        .Item("BuText1") = "alter BN aus 2010 - Obj/BE: " & ubergObjNrAlt & " / " & ubergBeNrAlt
                    Case 3
                        ' For a rate mismatch the clearing account depends on the object type and
                        ' the rate set by CheckKontoNummer, e.g. type 1 with rate 20 books to
                        ' 8886. Types 0, 1 and 5 also set BuKtoNr, which later triggers the
                        ' correction booking.
                        Select Case ObyTyp
                            Case 0, 5
                                ' The number is converted to the string "2500" because BuKtoNr is
                                ' a String.
                                BuKtoNr = 2500
                                Select Case UstProz
                                    Case 10
                                        .Item("BuKontoNr") = "8885"
                                    Case 20
                                        .Item("BuKontoNr") = "8884"
                                    Case 0
                                        .Item("BuKontoNr") = "8888"
                                End Select
                            Case 1
                                BuKtoNr = 2501
                                Select Case UstProz
                                    Case 10
                                        .Item("BuKontoNr") = "8887"
                                    Case 20
                                        .Item("BuKontoNr") = "8886"
                                    Case 0
                                        .Item("BuKontoNr") = "8888"
                                End Select
                        End Select
                        .Item("BuText1") = "Ust%-Satz ungleich " & UstProz & " bei KontoAlt " & ubergKtoNrAlt & " bei Obj " & ubergObjNrAlt & " vom Typ " & ObyTyp
                End Select
                .Item("BuArt") = 1
                .Item("BuGegKontoNr") = ubergGegKtoNr
                .Item("BuJournalPlazierungNr") = ubergPltzNr
                .Item("BuJournalNr") = ubergJournNr
                ' The amount is stored unsigned and its sign goes into BuSH; e.g. -150.00 is
                ' stored as 150.00 with "H" and BuSHVorzeichen 1, while zero or positive amounts
                ' get "S" and -1.
                If ubergBetrag < 0 Then .Item("BuBetrag") = ubergBetrag * -1 Else .Item("BuBetrag") = ubergBetrag
                If ubergUstBetrag <> 0 Then .Item("BuUstBetrag") = ubergUstBetrag Else .Item("BuUstBetrag") = 0
                If ubergBetrag < 0 Then
                    .Item("BuSH") = "H"
                    .Item("BuSHVorzeichen") = 1
                Else
                    .Item("BuSH") = "S"
                    .Item("BuSHVorzeichen") = -1
                End If
                .Item("BuText2") = ubergBuText
                .Item("BuHerkunft") = 61
                .Item("Zeitstempel") = Now()
                .Item("BuAusgabeNr") = 0
                .Item("BuBetr1") = 0
                .Item("BuKorrKz") = ""
                .Item("BuKreisNr") = 0
                .Item("BuLoeschPos") = 0
            End With
            BuData.Rows.Add(drw)
            Me.BindingContext(BuData).EndCurrentEdit()
            _bookingConnection.update()
            ' The correction part only runs for BuKz 3 with object type 0, 1 or 5, the only cases
            ' that set BuKtoNr.
            If BuKtoNr <> "" Then
                With SsData
                    ' SsData holds one booking-number counter per object, account and booking
                    ' year.
                    Dim foundRows As DataRow() = .Select("SSObjNr = " & ubergObjNr & " AND SSKontoNr = '" & BuKtoNr & "' AND SSJJ = " & Info.Buchungsjahr)
                    If foundRows.Length > 0 Then drw1 = foundRows(0) Else drw1 = Nothing
                    If drw1 Is Nothing Then
                        drw1 = SsData.NewRow()
                        With drw1
                            .Item("SSJJ") = Info.Buchungsjahr
                            .Item("SSObjNr") = ubergObjNr
                            .Item("SSKontoNr") = BuKtoNr
                            .Item("SSBuNr") = 1
                        End With
                        SsData.Rows.Add(drw1)
                    Else
                        With drw1
                            ' An existing counter is advanced by one; a new one starts at 1.
                            .Item("SSBuNr") = .Item("SSBuNr") + 1
                        End With
                    End If
                    Dim drw2 As DataRow = drw1
                    ' The counter value after the increment becomes the booking number of the
                    ' correction.
                    UstBuNr = drw2("SSBuNr")
                    drw2 = Nothing
                    ' The counter is saved before the correction booking is written, so each new
                    ' number is persisted even if the booking then fails.
                    Me.BindingContext(SsData).EndCurrentEdit()
                    _subledgerConnection.update()
                End With

                ' The correction is written only when no booking with this object, date and number
                ' exists yet on the account in _vatAccountNumber, so a repeated call does not add
                ' a second one.
                BuData = _bookingConnection.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Info.Buchungsjahr & " WHERE BuObjNr = " & ubergObjNr & " AND BuKontoNr LIKE '" & Replace(_vatAccountNumber, "'", "''") & "' AND BuDatum = datevalue('" & ubergDatum & "') AND BuNr = " & UstBuNr)
                With BuData
                    If .Rows.Count = 0 Then
                        drw = BuData.NewRow()
                        With drw
                            .Item("BuObjNr") = ubergObjNr
                            .Item("BuKontoNr") = BuKtoNr
                            .Item("BuDatum") = ubergDatum
                            .Item("BuBelegNr") = 0
                            .Item("BuNr") = UstBuNr
                            If ubergUstBetrag < 0 Then .Item("BuBetrag") = ubergUstBetrag * -1 Else .Item("BuBetrag") = ubergUstBetrag
                            .Item("BuUstBetrag") = 0
                            .Item("BuText1") = ubergBuText & "autom. Ust-Angleich"
                            .Item("BuGegKontoNr") = ubergGegKtoNr
                            .Item("BuJournalNr") = ubergJournNr
                            ' Placement number plus one puts the correction directly after the
                            ' main booking in the journal.
                            .Item("BuJournalPlazierungNr") = ubergPltzNr + 1
                            ' The correction takes the debit/credit side from the main amount's
                            ' sign, and BuBetrag holds ubergUstBetrag unsigned, like the main booking.
                            If ubergBetrag < 0 Then
                                .Item("BuSHVorzeichen") = 1
                                .Item("BuSH") = "H"
                            Else
                                .Item("BuSHVorzeichen") = -1
                                .Item("BuSH") = "S"
                            End If
                            .Item("BuArt") = 61
                            .Item("BuHerkunft") = 61
                            .Item("Zeitstempel") = Now()
                        End With
                        BuData.Rows.Add(drw)
                        Me.BindingContext(BuData).EndCurrentEdit()
                        _bookingConnection.update()
                    End If
                End With
            End If
        Catch ex As Exception
            ProgrammName = "frmAllgBuSchnittstelle, in Fehlbuchungen"
            VbStandardFehler(ex)
        End Try
    End Sub
    Private Function CheckValidBuSatz(ubergText As String) As Boolean
        Return True
    End Function
End Class
