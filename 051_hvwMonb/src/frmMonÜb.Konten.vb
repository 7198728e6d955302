' Hands out running booking numbers and loads account master data for the monthly booking form.
' Each SaldenSetzen function reads a counter row from a Salden table, keyed by object plus one
' further key. It returns 1 and inserts the row with 1 when none exists; otherwise it returns the
' stored value plus 1 and then runs an UPDATE that stores that same value. The KontenCheck subs
' first reject empty or all-zero account numbers. They then read the account's type, VAT percent
' and VAT account for the year of inpVerbuchDatum into form fields, and most of them also read the
' VAT account's own row. Most failures go to err.VbStandardFehler with the method name, and
' callers get -1, Nothing or an early exit.
Imports JetOleDb
Imports InputFeld

Partial Public Class frmMonÜb
    Inherits quariRa.hvwStandardForm

    'Declares:

    'Verbindung Mandantendaten

    'Buchungs-Art-Text

    'Konten-Daten: Honorare/Provisionen: "99"
    'M-Sachbearbeiter-Honorar->Konto: 5005 Hon od Mw-Dienst??

    'Neue Checks 050321

    'Sub-Methoden/Funktionen 160121
    'Objekt-Kanzlei
    Private Sub AktualisiereBuNr(objNr As Integer, kontoNr As String, verbuchungsJahr As Integer)
        Try
            ' Raises SsBuNr by one in ObjKanzleiSalden for one object, year and account; single
            ' quotes in the account number are doubled so it stays inside its SQL literal, and if
            ' no row matches, the UPDATE changes nothing.
            Dim sql As String = $"UPDATE ObjKanzleiSalden " &
                                $" SET ObjKanzleiSalden.SsBuNr = [ObjKanzleiSalden]![SsBuNr] + 1 " &
                                $" WHERE SSObjNr = {objNr} AND SSJJ = {verbuchungsJahr} AND SSKontoNr = '{Replace(kontoNr, "'", "''")}'"
            dbMandant.ChangeDaten(sql, Nothing)
        Catch ex As Exception
            ' Errors are reported, not rethrown, so the caller cannot tell whether the counter was
            ' raised.
            err.ProgrammName = "frmMonÜb, in AktualisiereBuNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the next booking number for an object, account and year from SubObjKanzleiSalden,
    ''' and stores it. Example: stored SsBuNr 7 gives return 8, and the UPDATE writes 8; with no
    ''' row, a row with 1 is inserted and 1 is returned. -1 signals failure, since valid numbers
    ''' start at 1.
    ''' </summary>
    Private Function SubBnObjSaldenSetzen(objNr As Integer,
                                          kontoNr As String,
                                          verbuchungsJahr As Integer) As Integer
        'Hier wird bei jeder Buchung die Belegnummer ausgegeben und aktualisiert
        'Mit einem neuen Satz und einer "1" wird der Startwert gesetzt
        Try
            Dim dt As DataTable
            ' The year filter makes the counter restart at 1 for each booking year; ORDER BY only
            ' fixes which row comes first if several match.
            Dim sql As String = "SELECT * FROM SubObjKanzleiSalden " &
                                $"WHERE SsJJ = {verbuchungsJahr} " &
                                $"AND SsObjNr = {objNr} " &
                                $"AND SsKontoNr = '{Replace(kontoNr, "'", "''")}' " &
                                " ORDER BY SsObjNr, SsKontoNr; "
            dt = dbMandant.GetDatenAsDataTable(sql)
            If dt Is Nothing Then
                ' Shows a message as well as returning -1, so the user sees why no number was
                ' handed out.
                MsgBox("DATATABLE IST NOTHING : SubObjKanzleiSalden", vbCritical, "FEHLER")
                Return -1
            End If
            ' Starts at 1 so the no-row branch returns the same start value that
            ' NeuerSubBnObjSaldenSatz writes.
            Dim nr As Integer = 1

            If dt.Rows.Count = 0 Then
                NeuerSubBnObjSaldenSatz(objNr, kontoNr, verbuchungsJahr)
            Else
                ' The number is computed from the value read before the UPDATE, so read and
                ' increment are two separate statements.
                nr = dt.Rows(0).Item("SsBuNr") + 1
                AktualisiereSubBnObjBuNr(objNr, kontoNr, verbuchungsJahr)
            End If

            ' Lets the form handle pending window messages between bookings.
            Application.DoEvents()
            Return nr
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in SubBnObjSaldenSetzen"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function

    Private Sub NeuerSubBnObjSaldenSatz(objNr As Integer, kontoNr As String, verbuchungsJahr As Integer)
        Try
            ' The value list has no column names, so the order must be year, object number, quoted
            ' account number, then the start counter 1.
            Dim werteReihe As String = $"{verbuchungsJahr.ToString}, " &
                                       $"{objNr.ToString}, " &
                                       $"'{Replace(kontoNr, "'", "''")}', " &
                                       "1"

            InsertIntoTest("SubObjKanzleiSalden", werteReihe)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in NeuerSubBnObjSaldenSatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub AktualisiereSubBnObjBuNr(objNr As Integer, kontoNr As String, verbuchungsJahr As Integer)
        Try
            ' Same increment as AktualisiereBuNr, but on SubObjKanzleiSalden with the same three
            ' keys that SubBnObjSaldenSetzen selects on.
            Dim SQL As String = "UPDATE SubObjKanzleiSalden " &
                                " SET SubObjKanzleiSalden.SsBuNr = [SubObjKanzleiSalden]![SsBuNr] + 1 " &
                                $" WHERE SSObjNr = {objNr} AND SSJJ = {verbuchungsJahr} AND SSKontoNr = '{Replace(kontoNr, "'", "''")}'"
            dbMandant.ChangeDaten(SQL, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in AktualisiereSubBnObjBuNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    'Bestandnehmer
    Private Function BnSaldenSetzen(row As DataRow) As Integer
        'Prüfen, ob Bestandnehmersalden schon vorhanden sind.
        'Nach dem ersten Zugriff, gibt es Salden fuer jedes Konto pro Bestandnehmer
        'Es werden zunächst "Salden" mit nichts als nullen hinzugefügt. 
        'Dabei handelt es sich um rechnerische Salden pro Bestandnehmer
        '-> sind nicht als Kontenblätter auszuweisen
        '-> dienen der rechnerischen Zuweisung von Han-Zuschlag und -Aufwendungen
        '-> werden in 2.Durchlauf aktualisiert
        'Parameter:
        Try
            Dim dt As DataTable
            ' Keyed by BeObjNr, BeBeNr and BnBnNr from the passed row, with no year filter, so
            ' this counter keeps running across years; the values are concatenated unquoted and
            ' must be numeric.
            Dim sql As String = "SELECT * " &
                                " FROM BestandnehmerSalden " &
                                " WHERE  BsObjNr = " & row("BeObjNr") &
                                " AND BsBENr = " & row("BeBeNr") &
                                " AND BsBnNr = " & row("BnBnNr")
            dt = dbMandant.GetDatenAsDataTable(sql)
            ' Returns -1 with no message here, unlike the object-account and HeSalden counters.
            If dt Is Nothing Then Return -1
            If dt.Rows.Count = 0 Then
                NeuerBnSaldenSatz(row)
                ' 1 matches the start value the new row is inserted with.
                Return 1
            Else
                ' Example: BsBuNr 12 gives return 13, after which AktualisiereBuNrBb stores 13.
                Dim nr As Integer = dt.Rows(0).Item("BsBuNr") + 1
                AktualisiereBuNrBb(row)
                Return nr
            End If
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in NeuerBnSaldenSatz"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function

    Private Sub NeuerBnSaldenSatz(row As DataRow)

        '21.03.14
        'Eigentümer- u. Objektnummer fehlten!
        Try
            ' Value order is BeObjNr, BeBeNr, BnBnNr and the start counter 1, matching the keys
            ' BnSaldenSetzen selects on.
            Dim werteReihe As String = row("BeObjNr") & ", " &
                               row("BeBeNr") & ", " &
                               row("BnBnNr") & ", 1"

            InsertIntoTest("BestandnehmerSalden", werteReihe)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in NeuerBnSaldenSatz"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub AktualisiereBuNrBb(row As DataRow)
        Try
            ' Keys come from the same row columns as the SELECT in BnSaldenSetzen, so the
            ' incremented row is the one just read.
            Dim SQL As String = "UPDATE BestandnehmerSalden " &
                                " SET BestandnehmerSalden.BsBuNr = [BestandnehmerSalden]![BsBuNr] + 1 " &
                                " WHERE BsObjNr = " & row("BeObjNr") & " AND BsBeNr = " & row("BeBeNr") & " AND BsBnNr = " & row("BnBnNr")
            dbMandant.ChangeDaten(SQL, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in AktualisiereBuNrBb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    'Subbestandnehmer
    Private Function SubBnSaldenSetzen(row As DataRow) As Integer
        'Parameter:
        Try
            Dim dt As DataTable
            ' Same counter pattern as BnSaldenSetzen, but the third key is SubBnSubBnNr from the
            ' row, and the table is SubBestandnehmerSalden.
            Dim sql As String = "SELECT * " &
                                " FROM SubBestandnehmerSalden " &
                                " WHERE  SubBsObjNr = " & row("BeObjNr") &
                                " AND SubBsBeNr = " & row("BeBeNr") &
                                " AND SubBsSubBnNr = " & row("SubBnSubBnNr")
            dt = dbMandant.GetDatenAsDataTable(sql)
            If dt Is Nothing Then Return -1
            If dt.Rows.Count = 0 Then
                NeuerSubBnSaldenSatz(row)
                Return 1
            Else
                ' Example: SubBsBuNr 4 gives return 5, and AktualisiereBuNrSubBb then stores 5.
                Dim nr As Integer = dt.Rows(0).Item("SubBsBuNr") + 1
                AktualisiereBuNrSubBb(row)
                Return nr
            End If
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in SubBnSaldenSetzen"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function

    Private Sub NeuerSubBnSaldenSatz(row As DataRow)
        Try
            ' Inserts BeObjNr, BeBeNr, SubBnSubBnNr and 1, in the key order SubBnSaldenSetzen
            ' queries.
            Dim werteReihe As String = row("BeObjNr") & ", " &
                               row("BeBeNr") & ", " &
                               row("SubBnSubBnNr") & ", 1"

            InsertIntoTest("SubBestandnehmerSalden", werteReihe)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in NeuerSubBnSaldenSatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub AktualisiereBuNrSubBb(row As DataRow)
        Try
            Dim SQL As String = "UPDATE SubBestandnehmerSalden " &
                                " SET SubBestandnehmerSalden.SubBsBuNr = [SubBestandnehmerSalden]![SubBsBuNr] + 1 " &
                                " WHERE SubBsObjNr = " & row("BeObjNr") & " AND SubBsBeNr = " & row("BeBeNr") & " AND SubBsSubBnNr = " & row("SubBnSubBnNr")
            dbMandant.ChangeDaten(SQL, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in AktualisiereBuNrSubBb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Next booking number per object and HeNr in HeSalden, with no year key. Like
    ''' SubBnObjSaldenSetzen, it shows a message and returns -1 when the query fails.
    ''' </summary>
    Private Function HeSaldenSetzen(objNr As Integer, heNr As Integer) As Integer
        'Hier wird bei jeder Buchung die Belegnummer ausgegeben und aktualisiert
        'Mit einem neuen Satz und einer "1" wird der Startwert gesetzt
        Try
            Dim dt As DataTable
            Dim sql As String = "SELECT * " &
                                " FROM HeSalden " &
                                " WHERE HsObjNr = " & objNr &
                                " AND HsHeNr = " & heNr &
                                " ORDER BY HsObjNr, HsHeNr; "
            dt = dbMandant.GetDatenAsDataTable(sql)
            If dt Is Nothing Then
                MsgBox("DATATABLE IST NOTHING : HAUSEIGENTÜMER-SALDEN", vbCritical, "FEHLER")
                Return -1
            End If
            Dim nr As Integer = 1

            If dt.Rows.Count = 0 Then
                NeuerHeSaldenSatz(objNr, heNr)
            Else
                ' Example: HsBuNr 20 yields 21, and AktualisiereHbBuNr then stores 21.
                nr = dt.Rows(0).Item("HsBuNr") + 1
                AktualisiereHbBuNr(objNr, heNr)
            End If

            Application.DoEvents()
            Return nr
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in HeSaldenSetzen"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function

    Private Sub NeuerHeSaldenSatz(objNr As Integer, heNr As Integer)
        Try
            ' Value order is object number, HeNr, start counter 1.
            Dim werteReihe As String = objNr.ToString & ", " &
                                       heNr.ToString & ", " &
                                       "1"
            InsertIntoTest("HeSalden", werteReihe)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in NeuerHeSaldenSatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub AktualisiereHbBuNr(objNr As Integer, heNr As Integer)
        Try
            ' Increments HsBuNr for the same object and HeNr that HeSaldenSetzen read.
            Dim SQL As String = "UPDATE HeSalden " &
                                " SET HeSalden.HsBuNr = [HeSalden]![HsBuNr] + 1 " &
                                " WHERE HsObjNr = " & objNr & " AND HsHeNr = " & heNr

            dbMandant.ChangeDaten(SQL, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in AktualisiereHbBuNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    'Konten-Daten: Honorare/Provisionen: Konto-Gruppe: "99"
    Private Sub BkHonAufwKontenCheck(ChkKontoNr As String, BuchungsArtText As String)
        'Konten-Daten lesen: Haus-Eigentümer (Hausverwaltungen (HV), Instandhaltungsrücklage (IHR), Konto 0529
        'STK-Objekte: Konto 5250
        'BK-Objekte: Konto 5250 Hon, od Mw-Dienst??
        'HE-Objekte: Konto 5105 Hon, od Mw-Dienst??
        Try
            ' An empty or all-zero account number has already been reported here; the early exit
            ' leaves all BkHonAufw fields with whatever values they held before.
            If IstKontoInaktivOderNichtVorhanden(ChkKontoNr, BuchungsArtText) Then Exit Sub

            ' First lookup reads the account itself for the booking year; a missing row has
            ' already been reported by GetObjKanzleiKonto.
            Dim dr As DataRow = GetObjKanzleiKonto(kontoNr:=ChkKontoNr, buchungsArt:=BuchungsArtText)
            If dr Is Nothing Then Exit Sub

            BkHonAufw_KontoTypus = dr("KontoTypus")
            BkHonAufw_KontoUstProz = dr("KontoUstProz")
            BkHonAufw_KontoUstKtoNr = dr("KontoUstKtoNr")

            ' Without a VAT account only type, percent and VAT account number are set; the
            ' VAT-account type and VoranmPos fields stay untouched.
            If IstKontoNummerInDbLeer(BkHonAufw_KontoUstKtoNr) Then Exit Sub

            ' Second lookup reads the VAT account's own row; ChkKontoNr is passed only so a
            ' failure message can name the main account.
            dr = GetObjKanzleiKonto(kontoNr:=ChkKontoNr, buchungsArt:=BuchungsArtText, ustKontoNr:=BkHonAufw_KontoUstKtoNr)
            If dr Is Nothing Then Exit Sub

            BkHonAufw_KontoUstKtoNr_KontoTypus = dr("KontoTypus")
            BkHonAufw_KontoUstKtoNr_VoranmPos = 0
            ' KontoVoranmPos may be NULL in the master data, and then the field keeps the default
            ' 0 set on the line before.
            If dr.IsNull("KontoVoranmPos") = False Then BkHonAufw_KontoUstKtoNr_VoranmPos = dr("KontoVoranmPos")

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in BkHonAufwKontenCheck"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub BkHonKanzlKontenCheck(ChkKontoNr As String, BuchungsArtText As String)
        'Konten-Daten lesen: Haus-Eigentümer (Hausverwaltungen (HV), Instandhaltungsrücklage (IHR), Konto 0529
        'STK-Objekte: Konto 5250
        'BK-Objekte: Konto 5250 Hon, od Mw-Dienst??
        'HE-Objekte: Konto 5105 Hon, od Mw-Dienst??

        Try
            ' Same two-step lookup as BkHonAufwKontenCheck, filling the BkHonKanzl field set
            ' instead.
            If IstKontoInaktivOderNichtVorhanden(ChkKontoNr, BuchungsArtText) Then Exit Sub

            Dim dr As DataRow = GetObjKanzleiKonto(kontoNr:=ChkKontoNr, buchungsArt:=BuchungsArtText)
            If dr Is Nothing Then Exit Sub

            BkHonKanzl_KontoTypus = dr("KontoTypus")
            BkHonKanzl_KontoUstProz = dr("KontoUstProz")
            BkHonKanzl_KontoUstKtoNr = dr("KontoUstKtoNr")

            If IstKontoNummerInDbLeer(BkHonKanzl_KontoUstKtoNr) Then Exit Sub

            dr = GetObjKanzleiKonto(kontoNr:=ChkKontoNr, buchungsArt:=BuchungsArtText, ustKontoNr:=BkHonKanzl_KontoUstKtoNr)
            If dr Is Nothing Then Exit Sub

            BkHonKanzl_KontoUstKtoNr_KontoTypus = dr("KontoTypus")
            BkHonKanzl_KontoUstKtoNr_VoranmPos = 0
            If dr.IsNull("KontoVoranmPos") = False Then BkHonKanzl_KontoUstKtoNr_VoranmPos = dr("KontoVoranmPos")

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in BkHonKanzlKontenCheck"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub HeHonAufwKontenCheck(ChkKontoNr As String, BuchungsArtText As String)
        'Konten-Daten lesen: Haus-Eigentümer (Hausverwaltungen (HV), Instandhaltungsrücklage (IHR), Konto 0529
        'STK-Objekte: Konto 5250
        'BK-Objekte: Konto 5250 Hon, od Mw-Dienst??
        'HE-Objekte: Konto 5105 Hon, od Mw-Dienst??

        Try
            ' Same two-step lookup, filling the HeHonAufw fields.
            If IstKontoInaktivOderNichtVorhanden(ChkKontoNr, BuchungsArtText) Then Exit Sub

            Dim dr As DataRow = GetObjKanzleiKonto(kontoNr:=ChkKontoNr, buchungsArt:=BuchungsArtText)
            If dr Is Nothing Then Exit Sub

            HeHonAufw_KontoTypus = dr("KontoTypus")
            HeHonAufw_KontoUstProz = dr("KontoUstProz")
            HeHonAufw_KontoUstKtoNr = dr("KontoUstKtoNr")

            If IstKontoNummerInDbLeer(HeHonAufw_KontoUstKtoNr) Then Exit Sub

            dr = GetObjKanzleiKonto(kontoNr:=ChkKontoNr, buchungsArt:=BuchungsArtText, ustKontoNr:=HeHonAufw_KontoUstKtoNr)
            If dr Is Nothing Then Exit Sub

            HeHonAufw_KontoUstKtoNr_KontoTypus = dr("KontoTypus")
            HeHonAufw_KontoUstKtoNr_VoranmPos = 0
            If dr.IsNull("KontoVoranmPos") = False Then HeHonAufw_KontoUstKtoNr_VoranmPos = dr("KontoVoranmPos")

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in HeHonAuwKontenCheck"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub HeHonKanzlKontenCheck(ChkKontoNr As String, BuchungsArtText As String)
        'Konten-Daten lesen: Haus-Eigentümer (Hausverwaltungen (HV), Instandhaltungsrücklage (IHR), Konto 0529
        'STK-Objekte: Konto 5250
        'BK-Objekte: Konto 5250 Hon
        'HE-Objekte: Konto 5105 Hon

        Try
            ' Same two-step lookup, filling the HeHonKanzl fields.
            If IstKontoInaktivOderNichtVorhanden(ChkKontoNr, BuchungsArtText) Then Exit Sub

            Dim dr As DataRow = GetObjKanzleiKonto(kontoNr:=ChkKontoNr, buchungsArt:=BuchungsArtText)
            If dr Is Nothing Then Exit Sub

            HeHonKanzl_KontoTypus = dr("KontoTypus")
            HeHonKanzl_KontoUstProz = dr("KontoUstProz")
            HeHonKanzl_KontoUstKtoNr = dr("KontoUstKtoNr")

            If IstKontoNummerInDbLeer(HeHonKanzl_KontoUstKtoNr) Then Exit Sub

            dr = GetObjKanzleiKonto(kontoNr:=ChkKontoNr, buchungsArt:=BuchungsArtText, ustKontoNr:=HeHonKanzl_KontoUstKtoNr)
            If dr Is Nothing Then Exit Sub

            HeHonKanzl_KontoUstKtoNr_KontoTypus = dr("KontoTypus")
            HeHonKanzl_KontoUstKtoNr_VoranmPos = 0
            If dr.IsNull("KontoVoranmPos") = False Then HeHonKanzl_KontoUstKtoNr_VoranmPos = dr("KontoVoranmPos")

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, In HeHonKanzlKontenCheck"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub HBSachbDienstMwKontenCheck(ChkKontoNr As String, BuchungsArtText As String)
        Try
            ' Same two-step lookup for the HbSachbMw fields, but no VoranmPos is read for its VAT
            ' account.
            If IstKontoInaktivOderNichtVorhanden(ChkKontoNr, BuchungsArtText) Then Exit Sub

            Dim dr As DataRow = GetObjKanzleiKonto(kontoNr:=ChkKontoNr, buchungsArt:=BuchungsArtText)
            If dr Is Nothing Then Exit Sub

            HbSachbMw_KontoTypus = dr("KontoTypus")
            HbSachbMw_KontoUstProz = dr("KontoUstProz")
            HbSachbMw_KontoUstKtoNr = dr("KontoUstKtoNr")

            If IstKontoNummerInDbLeer(HbSachbMw_KontoUstKtoNr) Then Exit Sub

            dr = GetObjKanzleiKonto(kontoNr:=ChkKontoNr, buchungsArt:=BuchungsArtText, ustKontoNr:=HbSachbMw_KontoUstKtoNr)
            If dr Is Nothing Then Exit Sub

            HbSachbMw_KontoUstKtoNr_KontoTypus = dr("KontoTypus")
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in HBSachbDienstMwKontenCheck"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub HBSachbDienstBttoKontenCheck(ChkKontoNr As String, BuchungsArtText As String)
        Try
            ' Only one lookup: the VAT account's own row is not read, so just type, percent and
            ' VAT account number are set.
            If IstKontoInaktivOderNichtVorhanden(ChkKontoNr, BuchungsArtText) Then Exit Sub

            ' Queries directly instead of through GetObjKanzleiKonto; the year comes from the
            ' booking date field, and a non-date text makes CDate throw into the Catch below.
            Dim dt As DataTable = KontoDatenSelect(jahr:=CDate(inpVerbuchDatum.Text).Year, kontoNr:=ChkKontoNr)

            If dt.Rows.Count = 0 Then
                KontoFehlerNichtExist(ChkKontoNr, BuchungsArtText)
                Exit Sub
            End If

            HbSachbBtto_KontoTypus = dt.Rows(0).Item("KontoTypus")
            HbSachbBtto_KontoUstProz = dt.Rows(0).Item("KontoUstProz")
            HbSachbBtto_KontoUstKtoNr = dt.Rows(0).Item("KontoUstKtoNr")

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in HBSachbDienstBttoKontenCheck"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    'Neue Funktionen 050321
    Private Function GetObjKanzleiKonto(kontoNr As String,
                                        buchungsArt As String,
                                        Optional ustKontoNr As String = "") As DataRow
        Try
            ' The year comes from the booking date, so a date in 2021 selects the 2021 rows of
            ' ObjKanzleiKontenstamm.
            Dim jahr As Integer = CDate(inpVerbuchDatum.Text).Year

            Dim dt As DataTable
            ' With no VAT account number given, the main account is looked up; otherwise only the
            ' VAT account is queried, and kontoNr serves just for messages.
            If ustKontoNr.Length = 0 Then
                dt = KontoDatenSelect(jahr:=jahr, kontoNr:=kontoNr)
            Else
                dt = KontoDatenSelect(jahr:=jahr, kontoNr:=ustKontoNr)
            End If

            ' A failed query (Nothing) and an empty result are reported alike, with a message that
            ' distinguishes a missing account from a missing VAT account.
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                If ustKontoNr.Length = 0 Then
                    KontoFehlerNichtExist(kontoNr, buchungsArt)
                Else
                    KontoFehlerUstKto(kontoNr, ustKontoNr, buchungsArt)
                End If
                Return Nothing
            End If

            ' Only the first matching row is used if the year and account number match more than
            ' one.
            Return dt.Rows(0)

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in GetObjKanzleiKonto"
            err.VbStandardFehler(ex)
            ' Callers treat Nothing as "already reported" and exit without setting further fields.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns True only for an empty or all-zero account number, or on an exception. The result
    ''' does not depend on any inactive flag in the data.
    ''' </summary>
    Private Function IstKontoInaktivOderNichtVorhanden(kontoNr As String, buchungsArt As String) As Boolean
        Try
            ' Every call resets KontenDatenFehlerEingetreten, so its value reflects only checks
            ' made after this point.
            KontenDatenFehlerEingetreten = False
            If IstKontoNummerInDbLeer(kontoNr:=kontoNr) Then
                ' A blank number is replaced by "*leer*" so the error message shows something
                ' readable; this changes only the local copy.
                If RTrim(kontoNr) = vbNullString Then kontoNr = "*leer*"
                KontoFehlerObjKontoFehlt(kontoNr, buchungsArt)
                ' KontoUnaktiv is set to True on failure but never set back to False in this
                ' method.
                KontoUnaktiv = True
                Return True
            End If
            Return False

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in IstKontoInaktivOderNichtVorhanden"
            err.VbStandardFehler(ex)
            Return True
        End Try
    End Function

    Private Function IstKontoNummerInDbLeer(kontoNr As String) As Boolean
        Try
            ' RTrim removes trailing blanks only, so "0000 " counts as empty while "0" or "000"
            ' does not; only four-, five- and six-digit zero strings are treated as empty.
            Return (RTrim(kontoNr) = vbNullString) Or (RTrim(kontoNr) = "0000") Or (RTrim(kontoNr) = "00000") Or (RTrim(kontoNr) = "000000")

        Catch
            ' Any failure counts as empty, so the caller takes the error path.
            Return True
        End Try
    End Function

    Private Function KontoDatenSelect(jahr As Integer, kontoNr As String) As DataTable
        Try
            ' Reads the four fields that the KontenCheck subs copy into form fields, for one year
            ' and account number, with the account number quoted as in the counter queries.
            Return dbMandant.GetDatenAsDataTable("SELECT KontoUstProz, " &
                                                        "KontoUstKtoNr, " &
                                                        "KontoVoranmPos, " &
                                                        "KontoTypus " &
                                                  "FROM ObjKanzleiKontenstamm " &
                                                  $"WHERE  KontoJJ = {jahr} " &
                                                  $"AND KontoNr = '{Replace(kontoNr, "'", "''")}'")
        Catch
            ' Errors are swallowed, and Nothing goes back to the caller, which must check for it.
            Return Nothing
        End Try
    End Function

End Class
