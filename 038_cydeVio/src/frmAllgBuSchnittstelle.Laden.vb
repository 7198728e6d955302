Imports hvwDBCon
Imports JetOleDb

Partial Public Class frmAllgBuSchnittstelle
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Prepares the form for one run: it points every connection at the client database and loads
    ''' settings 202, 203 and 251. Missing rows for 202 and 203 are created and written back before
    ''' any control reads them. It also presets the object and date filters and derives the next
    ''' export number from the year's booking table.
    ''' </summary>
    Private Sub frmAllgBuSchnittstelle_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            err.DllName = "cydeVio"
            MenuBar.Visible = False
            ToolBar.Visible = False
            ' The designer is shown only to the user with number 0.
            Designer.Visible = Info.UserNr = 0
            ' Every connection gets the client database path here, so this loop has to run before
            ' any of the queries below.
            For Each con In {_bookingConnection, _settingsConnection, _accountConnection, _subledgerConnection, ObjectConnection, _journalConnection, BuChkCon, SchlCon, UnitConnection, ObjectConnection2, PostingConnection, CostPostConnection}
                con.pfad = Info.HvDbPfadMand
            Next
            ' Einstellungen 202 (Buchungsdatei), 203 (Detailexportprotokoll) und 251 (letzter SAP-Export).
            AeData = _settingsConnection.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr IN (202, 203, 251)")
            ' Each entry is "number|description", and splitting at "|" gives the setting number
            ' and its text. A missing setting is added with an empty value, and Rows.Add fills the
            ' columns by position in the order returned by SELECT *.
            For Each Einst In {"202|Allg. Buchungsschnittstelle Buchungsdatei", "203|Allg. Buchungsschnittstelle Detailexportprotokoll"}
                If AeData.Select("AllgEinstNr = " & Einst.Split("|")(0)).Length = 0 Then AeData.Rows.Add(CInt(Einst.Split("|")(0)), "", Einst.Split("|")(1))
            Next
            ' This writes the added rows back. Because 202 and 203 now exist, the (0) index on the
            ' next two lines cannot fail, while 251 may still be absent and is checked first.
            _settingsConnection.update()
            inpFileName.Text = AeData.Select("AllgEinstNr = 202")(0)("AllgEinstWert").ToString
            ' The box is checked only when the stored value equals CStr(True), so a newly created
            ' empty setting leaves it unchecked.
            chkDetail.Checked = AeData.Select("AllgEinstNr = 203")(0)("AllgEinstWert").ToString = CStr(True)
            If AeData.Select("AllgEinstNr = 251").Length > 0 Then lblLastExp.Text = AeData.Select("AllgEinstNr = 251")(0)("AllgEinstWert").ToString
            inpBisObjNr.Text = "99999"
            ' Together with the next line, the default range covers the whole booking year, from
            ' 01.01. to 31.12. of Info.Buchungsjahr.
            inpVonDatum.Text = "01.01." & Info.Buchungsjahr
            inpBisDatum.Text = "31.12." & Info.Buchungsjahr
            ' Die nächste Exportnummer folgt auf die höchste der Buchungen des Buchungsjahres.
            Dim MaxNr As DataTable = _bookingConnection.abfrageAusführen("SELECT MAX(BuAusgabeNr) AS maxim FROM ObjKanzleibuchungen" & Info.Buchungsjahr)
            ' The booking table name carries the booking year as a suffix. When the query returns
            ' Nothing or MAX is DBNull (an empty table), numbering starts at 1; otherwise it is
            ' the maximum plus one, e.g. 41 gives 42.
            iMaxBuAusgabeNr = If(MaxNr Is Nothing OrElse IsDBNull(MaxNr.Rows(0)("maxim")), 0, CLng(MaxNr.Rows(0)("maxim"))) + 1
            lblExportNr.Text = iMaxBuAusgabeNr
            lblAnzBuSätze = iMaxBuAusgabeNr
            ' The repeat button appears only for an export, and the pre-list checkbox on the next
            ' line only for an import.
            cmdBuAusgabeWiederholen.Visible = SchnittstArt = ESchnittstArt.Export
            chckVorAbListe.Visible = SchnittstArt = ESchnittstArt.Import
        Catch ex As Exception
            err.ProgrammName = "frmAllgBuSchnittstelle, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdBuAusgabeWiederholen_Click(sender As Object, e As EventArgs) Handles cmdBuAusgabeWiederholen.Click
        BuAusgabeWiederholen()
    End Sub

    ' Die Arbeitsdatenbank der Schnittstelle (SAP-Arbeitstabellen).
    Private Sub WorktabelleÖffnen()
        ' PfadTemp is the work database path used by every SAP work-table method below, so this
        ' call must come before them.
        PfadTemp = funktionen.WorkDBanlegen("WrkBuSchn", Info, False)
    End Sub

    ''' <summary>
    ''' Each call opens and disposes its own connection to the client database. OleDb binds "?"
    ''' parameters by position, so Werte must be passed in the order the placeholders appear in Sql.
    ''' For UPDATE statements the returned table is simply empty.
    ''' </summary>
    Private Function Abfrage(ByVal Sql As String, ByVal ParamArray Werte() As Object) As DataTable
        Using con As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            con.verbinden()
            Dim cmd As New OleDbCommand(Sql, con.OLEconnection)
            For Each Wert In Werte
                cmd.Parameters.Add(New OleDbParameter("?", Wert))
            Next
            Dim Tabelle As New DataTable
            Tabelle.Load(cmd.ExecuteReader())
            Return Tabelle
        End Using
    End Function

    ' Überleitung an SAP-HR: je Dienstnehmer (Bestandnehmer mit Personalnummer) und Posten mit Lohncode eine Zeile.
    Private Sub SAPforHRTabelleAnlegen(ByVal Tabelle As String)
        ' The column order matters, because SAPforHRExport adds rows to this layout by position.
        Using con As New hvwDBConNET With {.pfad = PfadTemp}
            con.abfrageAusführen("CREATE TABLE " & Tabelle & " (ObjNummer long, ObjPoNr long, VoPoBetrag currency, PoMwstProz long, VoPoMwstProzent long, VoPoMwstBetrag currency, Lohncode text(10), ObjKostenStelle text(10), PersNr text(20), " &
                                 "BnBeNr long, BnBnNr long, AusgangMonatDateVon date, AusgangMonatDateBis date, BnAuszugKz long, NachVer long, Waehrung text(3), Infotyp text(4))")
        End Using
    End Sub

    Private Sub WrkTabLöschenEröffnenVorm()
        SAPforHRTabelleAnlegen("SAPforHRtempVorm")
    End Sub

    ' Wie SAPforHRExportVorm, für den Monat von inpVonDatum; SAPforHRGes nimmt danach die zu übergebenden Zeilen auf.
    Private Sub SAPforHRExport()
        Try
            ' Both tables are created here, but only SAPforHRtemp is filled by this method.
            SAPforHRTabelleAnlegen("SAPforHRtemp")
            SAPforHRTabelleAnlegen("SAPforHRGes")
            Dim Von As Date = CDate(inpVonDatum.Text)
            ' Bis is the last day of Von's month.
            Dim Bis As Date = funktionen.dhLastDayinMonth(Von)
            Using con As New hvwDBConNET With {.pfad = PfadTemp}
                Dim Ziel As DataTable = con.abfrageAusführen("SELECT * FROM SAPforHRtemp")
                ' This selects tenants of active objects that have a personnel number and a cost
                ' centre, moved in by Von, and either move out on or after Von or carry the zero
                ' date 30.12.1899 as their move-out date. Von is passed twice because each "?"
                ' takes its own value.
                For Each Bn As DataRow In Abfrage("SELECT ObjNummer, PersNr, BnBeNr, BnBnNr, BnMwstProzent, BnAuszugsDatum FROM ObjDaten INNER JOIN BestandnehmerDaten ON ObjDaten.ObjNummer = BestandnehmerDaten.BnObjNr " &
                                                  "WHERE aktpas <> 0 AND PersNr <> '' AND ObjKostenStelle <> 0 AND BnBezugsDatum <= ? AND (BnAuszugsDatum >= ? OR BnAuszugsDatum = ?)", Von, Von, #12/30/1899#).Rows
                    ' Tenants whose unit has type 99 are skipped.
                    If BeInaktivCheck(Bn("ObjNummer"), Bn("BnBeNr")) Then Continue For
                    ' This selects postings of the tenant's unit that have a wage code, the
                    ' transfer flag and a non-zero amount, where both the posting and its charge
                    ' are valid on Von.
                    For Each Po As DataRow In Abfrage("SELECT ObjPoNr, Lohncode, PoMwstProz, PoVarKz, VoPoBetrag FROM (ObjEntgPoDaten INNER JOIN AllgPostenDaten ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr) " &
                                                      "INNER JOIN Vorschreibungen ON (Vorschreibungen.VoPoObjNr = ObjEntgPoDaten.ObjPoObjNr AND Vorschreibungen.VoPoNr = ObjEntgPoDaten.ObjPoNr) " &
                                                      "WHERE ObjPoObjNr = ? AND VoPoBeNr = ? AND Lohncode <> '' AND PoUeberleitung <> 0 AND VoPoBetrag <> 0 AND ObjPoAbDatum <= ? AND ObjPoBisDatum >= ? AND VoPoAbDatum <= ? AND VoPoBisDatum >= ?",
                                                      Bn("ObjNummer"), Bn("BnBeNr"), Von, Von, Von, Von).Rows
                        ' Postings that are not due in Von's month are left out.
                        If Not QuartalsPostenCheck(Von, Po("PoVarKz")) Then Continue For
                        ' Satz 99 nimmt den Satz des Bestandnehmers, 98 bei einem Satz 0 keinen, sonst 20 %.
                        Dim MwstProz As Integer = Po("PoMwstProz")
                        ' For example, with a tenant rate of 10, code 99 gives 10 and code 98
                        ' gives 20; with a tenant rate of 0, code 98 gives 0.
                        If MwstProz = 99 Then MwstProz = Bn("BnMwstProzent") Else If MwstProz = 98 Then MwstProz = If(Bn("BnMwstProzent") = 0, 0, 20)
                        ' Auszug is true only when the move-out date is the last day of the month.
                        Dim Auszug As Boolean = Bn("BnAuszugsDatum") = Bis
                        ' Values follow the column order from SAPforHRTabelleAnlegen. The VAT
                        ' amount is the amount / 100 * rate, rounded to two places, e.g. 150 at 20
                        ' gives 30. Wage code 6075 uses the first two characters of the object
                        ' number plus "9310" (object 12345 gives "129310"). On move-out the record
                        ' gets Bis as its end date and flag 2.
                        Ziel.Rows.Add(Bn("ObjNummer"), Po("ObjPoNr"), Po("VoPoBetrag"), Po("PoMwstProz"), MwstProz, Math.Round(Po("VoPoBetrag") / 100 * MwstProz, 2), Po("Lohncode"),
                                      If(Po("Lohncode") = "6075", Mid(Bn("ObjNummer"), 1, 2) & "9310", calcKostenstelle(Bn("PersNr"))), Bn("PersNr"), Bn("BnBeNr"), Bn("BnBnNr"),
                                      Von, If(Auszug, Bis, #12/31/9999#), If(Auszug, 2, 0), If(Po("PoVarKz") = 1, 1, 0), "EUR", "0014")
                    Next
                Next
                ' Writes the rows added to SAPforHRtemp.
                con.update()
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmAllgBuSchnittstelle, in SAPforHRExport"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' Die übergebenen Bestandnehmer erhalten das Datum der Überleitung.
    Private Sub UpdateBnLtztSAP()
        Using con As New hvwDBConNET With {.pfad = PfadTemp}
            ' DISTINCT makes each tenant receive one update, and SAPforHRGes must already hold the
            ' transferred rows.
            For Each Zeile As DataRow In con.abfrageAusführen("SELECT DISTINCT ObjNummer, BnBeNr, BnBnNr FROM SAPforHRGes").Rows
                Abfrage("UPDATE BestandnehmerDaten SET BnLetzteSAPUeb = ? WHERE BnObjNr = ? AND BnBeNr = ? AND BnBnNr = ?", CDate(inpVonDatum.Text), Zeile(0), Zeile(1), Zeile(2))
            Next
        End Using
    End Sub

    ' Kostenstelle des Dienstnehmers aus seinem Bestandnehmersatz.
    Private Function calcKostenstelle(ByVal PersNr As String) As String
        ' Only the first tenant record with this personnel number counts, and an empty string is
        ' returned when none has a cost centre.
        Dim Tabelle As DataTable = Abfrage("SELECT BnKostenStelle FROM BestandnehmerDaten WHERE PersNr = ? AND BnKostenStelle IS NOT NULL", PersNr)
        Return If(Tabelle.Rows.Count = 0, "", Tabelle.Rows(0)(0).ToString)
    End Function

    ' Eine Bestandseinheit der Art 99 ist inaktiv.
    Private Function BeInaktivCheck(ByVal ObjNr As Long, ByVal BeNr As Long) As Boolean
        ' BeData is a form field and is overwritten on every call. A unit that is not found counts
        ' as active.
        BeData = Abfrage("SELECT BeArt FROM BestandseinheitsDaten WHERE BeObjNr = ? AND BeBeNr = ?", ObjNr, BeNr)
        Return BeData.Rows.Count > 0 AndAlso BeData.Rows(0)("BeArt").ToString = "99"
    End Function

    ' Ob ein Posten mit Verrechnungskennzeichen PoVarKz im Monat von Datum fällig ist: 0 und 1 jeden Monat,
    ' 2 bis 13 im Monat PoVarKz - 1, 14 bis 16 vierteljährlich, 17 bis 22 halbjährlich.
    Private Function QuartalsPostenCheck(ByVal Datum As Date, ByVal PoVarKz As Integer) As Boolean
        Dim Monat As Integer = Datum.Month
        ' VB evaluates Mod before +. In April (Monat 4), due codes are 0, 1, 5, 14 (14 + 3 Mod 3)
        ' and 20 (17 + 3 Mod 6), so code 14 falls in months 1, 4, 7 and 10.
        Return PoVarKz < 2 OrElse PoVarKz = Monat + 1 OrElse PoVarKz = 14 + (Monat - 1) Mod 3 OrElse PoVarKz = 17 + (Monat - 1) Mod 6
    End Function

    ' Wartet, bis die Arbeitsdatenbank ihre Sätze geschrieben hat (Timer1 setzt timeisover).
    Private Sub Wait()
        ' Resetting secs makes the tick count start from zero. DoEvents keeps processing messages
        ' so that Timer_Tick can run during the loop.
        timeisover = False
        secs = 0
        Timer1.Enabled = True
        Do Until timeisover
            Application.DoEvents()
        Loop
        Timer1.Enabled = False
        timeisover = False
    End Sub

    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick, Timer2.Tick
        secs += 1
        ' Both timers share secs: Timer1 ends the wait after one tick and Timer2 after 30.
        timeisover = secs >= If(sender Is Timer1, 1, 30)
    End Sub

    ' SAP-Satz aus dem HVWin-Satz; das Konto bleibt, die Kostenstelle ist die des Objekts. Ein Objekt ohne Stammsatz gibt Nothing.
    Private Function ConvertHVWIN32toSAP(ByVal stcrecord As BuchungsRecord, ByVal Jahr As Integer) As SAPBuchungsRecord
        ' OoData must already hold the object master data.
        Dim Obj() As DataRow = OoData.Select("ObjNummer = " & CLng(stcrecord.ObjNr))
        If Obj.Length = 0 Then Return Nothing
        ' The amount is trimmed and zero-padded to 12 characters, e.g. "150" becomes
        ' "000000000150". Satzz is the current record counter as five digits, e.g. 7 gives
        ' "00007".
        Return New SAPBuchungsRecord With {.Kart = "1", .Sto = " ", .Konto = Trim(stcrecord.KtNr), .Gbereich = "", .Fill1 = "", .BDat = stcrecord.datum, .betr = Trim(stcrecord.Betrag).PadLeft(12, "0"c),
                                           .Fill2 = "", .SH = stcrecord.SH, .Fill3 = "", .Text = stcrecord.BuText1, .Belnr1 = stcrecord.Beleg, .Belnr2 = "", .Kst = Obj(0)("ObjKostenStelle").ToString,
                                           .KtoAnmerk = stcrecord.BuText2, .mwstKz = stcrecord.UstProzent, .Satzz = Format(AktDatensatz, "00000")}
    End Function

    ' HVWin-Satz aus dem SAP-Satz; das Objekt ist das mit der Kostenstelle des Satzes.
    Private Function ConvertSAPtoHVWIN32(ByVal stcSAPRecord As SAPBuchungsRecord) As BuchungsRecord
        ' Val ignores leading zeros and spaces in the cost centre, e.g. "0042" matches 42. If no
        ' object matches, the object number stays "00000" from the short conversion.
        Dim Obj() As DataRow = OoData.Select("ObjKostenStelle = " & Val(stcSAPRecord.Kst))
        Dim Satz As BuchungsRecord = ConvertSAPKurzToHVWIN32(New SAPBuchungsRecordKurz With {.Konto = stcSAPRecord.Konto, .BDat = stcSAPRecord.BDat, .betr = stcSAPRecord.betr, .SH = stcSAPRecord.SH,
                                                                                              .Text = stcSAPRecord.Text, .Belnr1 = stcSAPRecord.Belnr1, .mwstKz = stcSAPRecord.mwstKz})
        Satz.BuText2 = Trim(stcSAPRecord.KtoAnmerk)
        If Obj.Length > 0 Then Satz.ObjNr = Format(Obj(0)("ObjNummer"), "00000")
        Return Satz
    End Function

    Private Function ConvertSAPKurzToHVWIN32(ByVal stcSAPRecord As SAPBuchungsRecordKurz) As BuchungsRecord
        ' The fields the SAP record lacks get fixed defaults: zero VAT amount, positive signs,
        ' text number "000", and the collective account SAPImportObjSammelKto as the counter
        ' account.
        Return New BuchungsRecord With {.ObjNr = "00000", .KtNr = Trim(stcSAPRecord.Konto), .datum = stcSAPRecord.BDat, .Beleg = stcSAPRecord.Belnr1, .Betrag = stcSAPRecord.betr, .BetragVorzeichen = "+",
                                        .SH = stcSAPRecord.SH, .UST = "00000000000", .UstVorzeichen = "+", .UstProzent = stcSAPRecord.mwstKz, .BuTextNr = "000", .BuText1 = Trim(stcSAPRecord.Text), .BuText2 = "",
                                        .GegKtNr = SAPImportObjSammelKto, .Reserve = Space(5), .BuArt = "00"}
    End Function

    ' Arbeitstabelle, in die der SAP-Import seine Buchungen zuerst schreibt.
    Private Sub WrkTabLöschenEröffnenPVAImport()
        Try
            ' The work database path must already be set by WorktabelleÖffnen. The following
            ' select returns the empty table with this layout, ready for import rows.
            PVAImportCon.pfad = PfadTemp
            PVAImportCon.abfrageAusführen("CREATE TABLE BudataPVAImport (BuObjNr long, BuKontoNr text(10), BuDatum date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency, BuText1 text(80), BuText2 text(80), " &
                                          "BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuArt text(4), BuHerkunft long, BuAusgabeNr long, BuSHVorzeichen long, Zeitstempel date, BuUstKtoNr text(10))")
            PVAImportData = PVAImportCon.abfrageAusführen("SELECT * FROM BudataPVAImport")
        Catch ex As Exception
            err.ProgrammName = "frmAllgBuSchnittstelle, in WrkTabLöschenEröffnenPVAImport"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
