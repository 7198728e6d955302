' Posts a house-owner ("He") booking and its object-level collective booking, with parallel
' helpers for tenant ("Bn") bookings. HauseigentuemerEchtverbuchen drives the flow: it parses the
' input record, warns about a likely duplicate on the first booking of a journal, raises the
' per-object/He counter in HeSalden, appends a HeBuchungen row, optionally adds counter and
' discount bookings, and finally writes one BuData row through HB_SammelBuchungAusgeben. Data
' passes between the steps through shared class fields such as the PrüfBu values, NeueBuNr,
' SammelbuBetr and several flags, so the call order matters. Every routine catches its own
' exceptions, reports them and sets Fehler instead of throwing.
Imports hvwDBCon
Partial Public Class clsStanBu

    Private Sub BbSelect()
        Try
            ' Loads the whole tenant booking table, sorted by object, Be, Bn, date and number,
            ' into BbData through the shared BbCon connection.
            BbData = BbCon.abfrageAusführen("SELECT * FROM BestandnehmerBuchungen ORDER BY BbObjNr, BbBeNr, BbBnNr, BbDatum, BbNr;")
        Catch Exc As Exception
            err.ProgrammName = "clsStanBu, in BbSelect"
            err.VbStandardFehler(Exc)
            Fehler = True
        End Try
    End Sub
    Private Sub BbChkSelect()
        Try
            ' A separate short-lived connection runs the duplicate query, so BbCon and its loaded
            ' table are left untouched; BbChkData is still read after the Using block has closed
            ' the connection.
            Using conBbChk As New hvwDBCon.hvwDBConNET : conBbChk.pfad = Info.HvDbPfadMand
                BbChkData = conBbChk.abfrageAusführen("SELECT BbObjNr FROM BestandnehmerBuchungen" &
                " WHERE BbObjNr = " & PrüfBuObnr &
                " AND BbBeNr = " & PrüfBuBeNr &
                " AND BbBnNr = " & PrüfBuBnNr &
                " AND BbDatum = DATEVALUE('" & PrüfBuDatum & "')" &
                " AND BbSH = '" & Replace(PrüfBuSH, "'", "''") & "'" &
                " AND BbBetrag * 100 = " & PrüfBuBetr * 100 &
                " AND BbText1 = '" & Replace(PrüfBuText1_lang, "'", "''") & "'")
            End Using
            ' A single matching row is enough to ask the user; OK continues the posting and only
            ' Cancel marks the run as aborted.
            With BbChkData.Rows
                If .Count > 0 Then
                    If MsgBox("Eine Bestandnehmer-Buchung mit den folgenden Kontierungsmerkmalen:" & vbNewLine & vbNewLine &
                              "Objekt-Nr: " & Format(PrüfBuObnr, "00000") & vbNewLine &
                              "Be-Nr: " & Format(PrüfBuBeNr, "0000") & vbNewLine &
                              "Bn-Nr: " & Format(PrüfBuBnNr, "00") & vbNewLine &
                              "Buchungs-Datum: " & PrüfBuDatum & vbNewLine &
                              "Buchungs-S/H: " & PrüfBuSH & vbNewLine &
                              "Buchungs-Betrag: " & Format(PrüfBuBetr, "#,##0.00") & vbNewLine &
                              "Buchungstext: " & PrüfBuText1_lang & vbNewLine & vbNewLine &
                              "ist bereits am Bestandnehmer-Buchungsbestand vorhanden." & vbNewLine &
                              "Verdacht auf Mehrfachverbuchung - bitte Verifizierung und weiterverarbeiten oder abbrechen.",
                                            MsgBoxStyle.OkCancel, "Verdacht auf Mehrfachverbuchung") = MsgBoxResult.Cancel Then
                        ' Callers check this flag; HauseigentuemerEchtverbuchen leaves right after
                        ' its own check when it is set.
                        VerarbAbgebrochen = True
                    End If
                End If
            End With
        Catch Exc As Exception
            err.ProgrammName = "clsStanBu, in BbChSelect"
            err.VbStandardFehler(Exc)
            Fehler = True
        End Try
    End Sub
    Private Sub BB_SammelBuchungAusgeben(SelectObNr As String)
        Try
            ' A copy of the collective account number is passed, so the counter lookup works on
            ' the current value of BnSammelKontoNr.
            Dim HilfsBnSammelKontoNr As String = BnSammelKontoNr
            ' Sets NeueBuNr to the next number for this year, object and account, and that number
            ' becomes BuNr below.
            Call SaveAndGetObjSaldenNr(CInt(SelectObNr), HilfsBnSammelKontoNr)
            With BuData
                Dim zeile As DataRow = .NewRow
                With zeile
                    ' Starts from default values; the assignments that follow overwrite most
                    ' fields.
                    InitBU(zeile)
                    .Item("BuObjNr") = SelectObNr
                    .Item("BuKontoNr") = BnSammelKontoNr
                    .Item("BuDatum") = PrüfBuDatum
                    .Item("BuBelegNr") = PrüfBuBeleg
                    .Item("BuNr") = NeueBuNr
                    .Item("BuBetrag") = SammelbuBetr
                    .Item("BuSH") = PrüfBuSH
                    .Item("BuUstBetrag") = 0
                    .Item("BuText1") = PrüfBuText1_lang
                    .Item("BuText2") = PrüfBuText2_lang
                    .Item("BuGegKontoNr") = BuchGegKontoNr
                    .Item("BuJournalNr") = BuchJournalNr
                    .Item("BuJournalPlazierungNr") = JournalPlazierungNr
                    ' Credit ("H") is stored with sign +1 and anything else with -1; BuArt 51
                    ' marks a tenant collective booking.
                    If .Item("BuSH") = "H" Then
                        .Item("BuSHVorzeichen") = 1
                    Else
                        .Item("BuSHVorzeichen") = -1
                    End If
                    .Item("BuArt") = 51
                    .Item("BuHerkunft") = JournalArt
                End With
                .Rows.Add(zeile)
                BuCon.update()
                ' Lets the UI process pending messages after each database write in a long posting
                ' run.
                Application.DoEvents()
            End With
            ' Cleared so the next input record starts a new collective amount.
            SammelbuBetr = 0
        Catch Exc As Exception
            err.ProgrammName = "clsStanBu, in BB_SammelBuchungAusgeben"
            err.VbStandardFehler(Exc)
            Fehler = True
        End Try
    End Sub
    ''' <summary>
    ''' Clears text and code fields and zeroes numeric ones so a new row has no leftover values; the
    ''' caller then fills in the real booking data.
    ''' </summary>
    Private Sub InitBB(BB As DataRow)
        Try
            With BB
                .Item("BbBetrag") = 0
                .Item("BbSH") = Nothing
                .Item("BbText1") = Nothing
                .Item("BbText2") = Nothing
                .Item("BbGegKontoNr") = Nothing
                .Item("BbJournalNr") = 0
                .Item("BbJournalPlazierungNr") = 0
                .Item("BbSHVorzeichen") = 0
                .Item("BbArt") = Nothing
                .Item("BbAusgabeNr") = 0
                .Item("BbKorrKz") = Nothing
                .Item("BbRechNr") = Nothing
                .Item("BbAusglCode") = Nothing
            End With
        Catch Exc As Exception
            err.ProgrammName = "clsStanBu, in InitBB"
            err.VbStandardFehler(Exc)
            Fehler = True
        End Try
    End Sub
    ''' <summary>
    ''' Processing order: parse and number the journal, update the He counter, write the He booking,
    ''' then counter and discount bookings, then the collective booking. The sequence matters
    ''' because NeueBuNr and SammelbuBetr are reused between steps.
    ''' </summary>
    Private Sub HauseigentuemerEchtverbuchen(ByVal BuchungsInputSatz As String)
        Dim SelectObNr As String
        Try
            SammelbuBetr = 0
            ' Fills the shared PrüfBu fields from the input record; every later step reads them.
            Sach_Debitoren_Gleichteil(BuchungsInputSatz)
            SelectObNr = CStr(PrüfBuObnr)
            Dim SelectHeNr As String
            ' Drops the first two characters of the account number to get the He number, e.g.
            ' "120005" gives "0005"; a value shorter than two characters throws and ends up in the
            ' handler.
            SelectHeNr = BuchKontoNr.Substring(2)
            UstKontoNr = Nothing
            ' Within a journal that is already open, only the placement number is advanced. On the
            ' first booking the duplicate check, the mandant and BU loads, and taking the journal
            ' number all run once.
            If JournalNrBereitsEntnommen = True Then
                JournalPlazierungNr += 1
            Else
                Call HbChkSelect()
                ' Resetting this flag makes HbData load again once per journal at the check
                ' further down.
                DbKbSelectDurchgeführt = False
                If VerarbAbgebrochen = True Then Exit Sub
                MaData = funktionen.MandSelect(Info)
                Call BuSelect()
                Call JournalNrEntnehmen()
            End If
            Call HsSelect(SelectObNr, SelectHeNr)
            If HsExistent = True Then
                ' HsSelect filters by object and He, so the last row is that pair's counter, e.g.
                ' HsBuNr 7 becomes 8 and the booking is numbered 8.
                With HsData.Rows(HsData.Rows.Count - 1)
                    .Item("HsBuNr") += 1
                    NeueBuNr = .Item("HsBuNr")
                End With
            Else
                ' The first booking for an object/He pair creates its counter row starting at 1.
                With HsData
                    Dim zeile As DataRow = .NewRow
                    With zeile
                        .Item("HsObjNr") = SelectObNr
                        .Item("HsHeNr") = SelectHeNr
                        .Item("HsBuNr") = 1
                        NeueBuNr = 1
                    End With
                    .Rows.Add(zeile)
                End With
            End If
            ' The raised counter is saved before the booking that uses it is added.
            HsCon.update()
            Application.DoEvents()
            If DbKbSelectDurchgeführt = False Then
                DbKbSelectDurchgeführt = True
                Call HbSelect()
            End If
            With HbData
                Dim zeile As DataRow = .NewRow
                Call InitHB(zeile)
                With zeile
                    .Item("HbObjNr") = SelectObNr
                    .Item("HbHeNr") = SelectHeNr
                    .Item("HbDatum") = PrüfBuDatum
                    .Item("HbBelegNr") = PrüfBuBeleg
                    .Item("HbRechNr") = PrüfBuRechNr
                    .Item("HbNr") = NeueBuNr
                    ' The booking is stored net of discount, e.g. 1000.00 minus 20.00 gives
                    ' 980.00, and that net amount becomes the collective amount.
                    .Item("HbBetrag") = PrüfBuBetr - SkontoBetr
                    SammelbuBetr = .Item("HbBetrag")
                    .Item("HbSH") = PrüfBuSH
                    .Item("HbText1") = PrüfBuText1_lang
                    .Item("HbText2") = PrüfBuText2_lang
                    .Item("HbGegKontoNr") = BuchGegKontoNr
                    .Item("HbJournalNr") = BuchJournalNr
                    .Item("HbJournalPlazierungNr") = JournalPlazierungNr
                    If .Item("HbSH") = "H" Then
                        .Item("HbSHVorzeichen") = 1
                    Else
                        .Item("HbSHVorzeichen") = -1
                    End If
                    .Item("HbAusglCode") = Nothing
                    ' Reads characters 99 and 100 (1-based) of the raw input record as the booking
                    ' type.
                    PrüfBuArt = Mid(BuchungsInputSatz, 99, 2)
                    .Item("HbArt") = PrüfBuArt
                    .Item("HbNettoZahlung") = 0
                    .Item("HbVorstBetrag") = PrüfBuUstBetr
                End With
                .Rows.Add(zeile)
                HbCon.update()
                Application.DoEvents()
            End With
            ' The flag set here is read by the counter-booking routine.
            If GegenbuchungenZuGenerieren = True Then
                AuszNrAuszuweisen = True
                Call GegenbuchungGenerieren(BuchungsInputSatz, SelectHeNr)
            End If
            Call OOSelectKonto()
            ' HeSammelKontoNr must be set before HB_SammelBuchungAusgeben runs; if OoData has no
            ' row, the index throws and the handler takes over.
            HeSammelKontoNr = OoData.Rows(0)("ObjBuKonto3")
            ' Discount bookings are generated only for a positive discount percentage with the
            ' flag set, and the VAT part only when its amount is not zero.
            If PrüfSktoProz > 0 Then
                If SkontobuchungenZuGenerieren = True Then
                    SkontoKreditorenbuchungGenerieren(BuchungsInputSatz)
                    SkontoErtragsbuchungGenerieren(BuchungsInputSatz)
                    If SkontoMwstBetr <> 0 Then
                        SkontoUstbuchungGenerieren(BuchungsInputSatz)
                    End If
                End If
            End If
            HB_SammelBuchungAusgeben(SelectObNr)
        Catch Exc As Exception
            err.ProgrammName = "clsStanBu, in HauseigentuemerEchtverbuchen"
            err.VbStandardFehler(Exc)
            Fehler = True
        End Try
    End Sub
    ''' <summary>
    ''' Sets HsExistent and HsData for one object/He pair; HauseigentuemerEchtverbuchen relies on
    ''' both.
    ''' </summary>
    Private Sub HsSelect(SelectObNr As String, SelectHeNr As String)
        Try
            ' Reset first, so a failed query leaves the pair treated as new.
            HsExistent = False
            ' Long.Parse strips leading zeros, e.g. "00012" becomes 12; a non-numeric value throws
            ' and sets Fehler.
            HsData = HsCon.abfrageAusführen("SELECT * FROM HeSalden" &
                                            " WHERE HsObjNr = " & Long.Parse(SelectObNr) &
                                            " AND HsHeNr = " & Long.Parse(SelectHeNr))
            With HsData.Rows
                If .Count > 0 Then HsExistent = True
            End With
        Catch Exc As Exception
            err.ProgrammName = "clsStanBu, in HsSelect"
            err.VbStandardFehler(Exc)
            Fehler = True
        End Try
    End Sub
    ''' <summary>
    ''' Loads all He bookings into HbData, so new rows can be added and saved through HbCon.
    ''' </summary>
    Private Sub HbSelect()
        Try
            HbData = HbCon.abfrageAusführen("SELECT * FROM HeBuchungen ORDER BY HbObjNr, HbHeNr, HbDatum, HbNr;")
        Catch Exc As Exception
            err.ProgrammName = "clsStanBu, in HbSelect"
            err.VbStandardFehler(Exc)
            Fehler = True
        End Try
    End Sub
    Private Sub HbChkSelect()
        Try
            ' Works like the tenant duplicate check, but matches on object and He number instead
            ' of Be and Bn.
            Using conHbChk As New hvwDBCon.hvwDBConNET : conHbChk.pfad = Info.HvDbPfadMand
                HbChkData = conHbChk.abfrageAusführen("SELECT HbObjNr FROM HeBuchungen" &
                " WHERE HbObjNr = " & PrüfBuObnr &
                " AND HbHeNr = " & PrüfBuHeNr &
                " AND HbDatum = DATEVALUE('" & PrüfBuDatum & "')" &
                " AND HbSH = '" & Replace(PrüfBuSH, "'", "''") & "'" &
                " AND HbBetrag * 100 = " & PrüfBuBetr * 100 &
                " AND HbText1 = '" & Replace(PrüfBuText1_lang, "'", "''") & "'")
            End Using
            With HbChkData.Rows
                If .Count > 0 Then
                    If MsgBox("Eine Hauseigentümer-Buchung mit den folgenden Kontierungsmerkmalen:" & vbNewLine & vbNewLine &
                              "Objekt-Nr: " & Format(PrüfBuObnr, "00000") & vbNewLine &
                              "He-Nr: " & Format(PrüfBuHeNr, "00") & vbNewLine &
                              "Buchungs-Datum: " & PrüfBuDatum & vbNewLine &
                              "Buchungs-S/H: " & PrüfBuSH & vbNewLine &
                              "Buchungs-Betrag: " & Format(PrüfBuBetr, "#,##0.00") & vbNewLine &
                              "Buchungstext: " & PrüfBuText1_lang & vbNewLine & vbNewLine &
                              "ist bereits am Hauseigentümer-Buchungsbestand vorhanden." & vbNewLine &
                              "Verdacht auf Mehrfachverbuchung - bitte Verifizierung und weiterverarbeiten oder abbrechen.",
                                            MsgBoxStyle.OkCancel, "Verdacht auf Mehrfachverbuchung") = MsgBoxResult.Cancel Then
                        VerarbAbgebrochen = True
                    End If
                End If
            End With
        Catch Exc As Exception
            ' Any failure here sets Fehler but leaves VerarbAbgebrochen unchanged, so posting goes
            ' on.
            err.ProgrammName = "clsStanBu, in HbChSelect"
            err.VbStandardFehler(Exc)
            Fehler = True
        End Try
    End Sub
    ''' <summary>
    ''' Writes the object-level collective row for the He booking, using the amount left in
    ''' SammelbuBetr by HauseigentuemerEchtverbuchen.
    ''' </summary>
    Private Sub HB_SammelBuchungAusgeben(SelectObNr As String)
        Try
            Dim HilfsHeSammelKontoNr As String = HeSammelKontoNr
            ' NeueBuNr is overwritten here with the counter from ObjKanzleisalden, so BuNr comes
            ' from the year/object/account sequence and not from the He booking number.
            Call SaveAndGetObjSaldenNr(CInt(SelectObNr), HilfsHeSammelKontoNr)
            With BuData
                Dim zeile As DataRow = .NewRow
                With zeile
                    InitBU(zeile)
                    .Item("BuObjNr") = SelectObNr
                    .Item("BuKontoNr") = HeSammelKontoNr
                    .Item("BuDatum") = PrüfBuDatum
                    .Item("BuBelegNr") = PrüfBuBeleg
                    .Item("BuNr") = NeueBuNr
                    .Item("BuBetrag") = SammelbuBetr
                    .Item("BuSH") = PrüfBuSH
                    .Item("BuUstBetrag") = 0
                    .Item("BuText1") = PrüfBuText1_lang
                    .Item("BuText2") = PrüfBuText2_lang
                    .Item("BuGegKontoNr") = BuchGegKontoNr
                    .Item("BuJournalNr") = BuchJournalNr
                    .Item("BuJournalPlazierungNr") = JournalPlazierungNr
                    If .Item("BuSH") = "H" Then
                        .Item("BuSHVorzeichen") = 1
                    Else
                        .Item("BuSHVorzeichen") = -1
                    End If
                    ' BuArt 53 marks this collective row; the tenant version uses 51.
                    .Item("BuArt") = 53
                    .Item("BuHerkunft") = JournalArt
                End With
                .Rows.Add(zeile)
                BuCon.update()
            End With
            ' Resetting after the write keeps the amount from carrying over into the next input
            ' record.
            SammelbuBetr = 0
        Catch Exc As Exception
            err.ProgrammName = "clsStanBu, in HB_SammelBuchungAusgeben"
            err.VbStandardFehler(Exc)
            Fehler = True
        End Try
    End Sub
    ''' <summary>
    ''' Fills the same defaults as InitBB for an He booking row; HbAusgabeNr and HbKorrKz keep these
    ''' values because the caller does not overwrite them.
    ''' </summary>
    Private Sub InitHB(HB As DataRow)
        Try
            With HB
                .Item("HbBetrag") = 0
                .Item("HbSH") = Nothing
                .Item("HbText1") = Nothing
                .Item("HbText2") = Nothing
                .Item("HbGegKontoNr") = Nothing
                .Item("HbJournalNr") = 0
                .Item("HbJournalPlazierungNr") = 0
                .Item("HbSHVorzeichen") = 0
                .Item("HbArt") = Nothing
                .Item("HbAusgabeNr") = 0
                .Item("HbKorrKz") = Nothing
                .Item("HbRechNr") = Nothing
                .Item("HbAusglCode") = Nothing
            End With
        Catch Exc As Exception
            err.ProgrammName = "clsStanBu, in InitHB"
            err.VbStandardFehler(Exc)
            Fehler = True
        End Try
    End Sub
    ''' <summary>
    ''' Keeps one running booking number per book year, object and account in ObjKanzleisalden and
    ''' returns it in NeueBuNr.
    ''' </summary>
    Private Sub SaveAndGetObjSaldenNr(objNr As Integer, kontoNr As String)
        Try
            Using con As New hvwDBCon.hvwDBConNET
                con.pfad = Info.HvDbPfadMand
                ' Account numbers are matched as quoted text, with inner quotes doubled.
                Dim data As DataTable =
                    con.abfrageAusführen("SELECT * FROM ObjKanzleisalden" &
                                         " WHERE SSJJ = " & VerbuchungsBuchJahr &
                                         " AND SSObjNr = " & objNr &
                                         " AND SSKontoNr = '" & Replace(kontoNr, "'", "''") & "'")
                ' With no row yet, a counter row starting at 1 is created; otherwise the stored
                ' number is raised, e.g. 41 becomes 42.
                If data.Rows.Count = 0 Then
                    NeueBuNr = 1
                    Dim zeile As DataRow = data.NewRow
                    With zeile
                        .Item("SSJJ") = VerbuchungsBuchJahr
                        .Item("SSObjNr") = objNr
                        .Item("SSKontoNr") = kontoNr
                        .Item("SSBuNr") = 1
                    End With
                    data.Rows.Add(zeile)
                Else
                    With data.Rows(0)
                        .Item("SSBuNr") += 1
                        NeueBuNr = .Item("SSBuNr")
                    End With
                End If
                ' Saves the new or updated counter row through the same connection before it is
                ' disposed.
                con.update()
            End Using
        Catch Exc As Exception
            err.ProgrammName = "clsStanBu, in SaveAndGetObjSaldenNr"
            err.VbStandardFehler(Exc)
            Fehler = True
        End Try
    End Sub

    ''' <summary>
    ''' Fixed-width layout with 18 fields totalling 122 characters; VBFixedString sets the width of
    ''' each field.
    ''' </summary>
    Private Class V2Record01
        <VBFixedString(2)> Public BelegArt As String   '< Beleg-Satzart
        <VBFixedString(3)> Public Leer1 As String      '< Leerzeichen
        <VBFixedString(11)> Public Betrag As String
        <VBFixedString(7)> Public LeitwegA As String   '< Leitweg-Nummer - erster Teil
        <VBFixedString(5)> Public LeitwegB As String   '< Leitweg-Nummer - zweiter Teil
        <VBFixedString(11)> Public KontoEmpfaenger As String     '< Zahlungsempfänger-Kontonummer
        <VBFixedString(5)> Public BLZEmpfaenger As String       '< BLZ des Zahlungsempfängers
        <VBFixedString(11)> Public KontoAuftraggeber As String   '< Kontonummer des Auftraggebers
        <VBFixedString(7)> Public Leer2 As String      '< Leerzeichen
        <VBFixedString(28)> Public Text As String       '< Text
        <VBFixedString(12)> Public IdentiNr As String   '< Identifikations-Nummer
        <VBFixedString(6)> Public KlauselDatum As String    '< Klausel-Datum
        <VBFixedString(1)> Public FunktionsSchluessel As String '< Funktionsschlüssel
        <VBFixedString(1)> Public FormularArt As String       '< Formularart
        <VBFixedString(6)> Public BuchungsDatum As String '< Buchungs-Datum
        <VBFixedString(2)> Public AnzahlTextzeilen As String    '< Anzahl Text-Zeilen
        <VBFixedString(2)> Public SatzArt As String    '< Satzart
        <VBFixedString(2)> Public Filler As String     '< Füll-Spalten
    End Class
    ''' <summary>
    ''' Fixed-width booking record with 14 fields totalling 98 characters, in field order.
    ''' </summary>
    Private Class StanBuchSatz
        <VBFixedString(5)> Public obj As String
        <VBFixedString(6)> Public Konto As String
        <VBFixedString(6)> Public datum As String
        <VBFixedString(5)> Public BelegNr As String
        <VBFixedString(11)> Public Betrag As String
        <VBFixedString(1)> Public VZ As String
        <VBFixedString(1)> Public SH As String
        <VBFixedString(14)> Public UST As String
        <VBFixedString(3)> Public TextNr As String
        <VBFixedString(30)> Public Text As String
        <VBFixedString(6)> Public GegKonto As String
        <VBFixedString(5)> Public Skonto As String
        <VBFixedString(2)> Public BuArt As String
        <VBFixedString(3)> Public Ende As String
    End Class
    ''' <summary>
    ''' The explicit values fix the number stored for each member, so adding or reordering members
    ''' does not change them.
    ''' </summary>
    Public Enum EAuswahlArt As Integer
        ÜberwBuchen = 2
        HBÜberw = 98
        LohnVerr = 99
    End Enum
End Class
