' Builds the data behind a short-form ÖNORM settlement summary for one object. It reads bookings,
' key data and general settings through a set of connection objects, and saves per-VAT-rate totals
' back as result rows. Form load opens the connections, loads settings and fills the default
' inputs. ObjAbrBlockPosSelects then reads the object row and the account and block queries in a
' fixed order. BeSchlSelect and AllgSchlSelect depend on the status date that call stores.
' SetNflSchl and the lookup helpers then use those tables, and VerarbAbgebrochen stops the run
' when data is missing.
Imports quariRa.err
Imports quariRa.funktionen
Imports hvwÖNORM.ObjVar
Imports hvwÖNORM.UserProzedure
Imports hvwÖNORM.BnVar
Imports hvwÖNORM.AbrVar
Imports quariRa
Imports hvwZwInfo
Imports System.Linq

Partial Public Class TEST_frmKurzfassung_NEU
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Releases the twelve connection objects this form uses. The base form can call this override,
    ''' so any connection added to DatenbankenOeffnen also needs a close call here.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen()
        BkBlockPosCon.schließen()
        AbrCon.schließen()
        BSLCon.schließen()
        ASLCon.schließen()
        KkBlockConABW.schließen()
        KkBlockConAllg.schließen()
        KkConABW.schließen()
        KkConAllg.schließen()
        VoCon.schließen()
        ObjCon.schließen()
        BkPosCon.schließen()
        AeCon.schließen()
    End Sub
    ''' <summary>
    ''' Sets the DLL name outside the Try so the error handler already has it if anything below
    ''' fails.
    ''' </summary>
    Private Sub TEST_frmKurzfassung_NEU_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        err.DllName = "hvwÖNORM"

        Try
            MenuBar.Visible = False
            ToolBar.Visible = False
            ' The connections must be open before BeAuswahl.init and AeSelect, because both read
            ' through them.
            DatenbankenOeffnen()
            Call BeAuswahl.init(Me.Info)

            ' User number 0 gets both designer controls shown; every other user keeps them hidden.
            If Info.UserNr = 0 Then
                Designer.Visible = True
            End If
            If Info.UserNr = 0 Then
                Designer2.Visible = True
            End If

            '**************************************************************************************************
            ' Suche AppPath aller Mandanten dieser Anwendung, auf deren Mandanten der Anwender berechtigt ist
            '**************************************************************************************************
            MaData = funktionen.MandSelect(Info)

            '**********************************************************************************************
            ' Daten der Allg.Einstellungen aufbereiten
            '**********************************************************************************************
            Call AeSelect()

            '************************************
            ' Default-Werte erzeugen und anzeigen
            '************************************
            Me.inpBkAbrJahr.Text = Info.Buchungsjahr

            ' The execution date defaults to today in the day.month.year form the input expects.
            Me.inpDurchfDatum.Text = Format(Now, "dd.MM.yyyy")

            ' With read-only access the form is locked through nurLesen and printing is disabled,
            ' so nothing can be written or printed.
            If Info.Zugriffsrecht.ÖNORMAbr = Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
                Me.DruckStarten.Enabled = False
            End If

        Catch ex As Exception
            ' The program name tells the shared error handler where the exception came from.
            err.ProgrammName = "frmKurzfassung, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub AbrErgebnisseSpeichern(ByVal I As Integer)

        Dim vZeile As DataRow

        Try

            '**************************************************************************************************
            ' DataTable: "AbrData" mit den aktuellen Ergebnisdaten belegen
            '**************************************************************************************************

            AbrData = AbrCon.abfrageAusführen("SELECT * FROM AbrErgebnisse " _
                                            & "WHERE AbrObjNr = " & ObjVar.Pr_ObjNr _
                                            & " AND AbrHeBeNr = " & BnVar.FNullBeNr _
                                            & " AND AbrBnBnNr = " & BnVar.FNullBnNr _
            & " AND AbrJahr = " & VerarbBuchjahr _
                                            & " AND AbrPos = 0 AND AbrFortlNr = 0 AND AbrArt = 15")

            '******************************************************************************
            ' evtl. vorhandene Ergebniszeile löschen
            '******************************************************************************

            ' Übernahme Ergebniszeile des entsprechenden MwStProz.satzes
            For Each vZeile In AbrData.Rows

                If vZeile.Item("AbrMwstProz") = BnVar.TabMwstProz(I) Then

                    '************************************************
                    ' Abrechnungsergebnisse: vorhandene Zeile löschen
                    '************************************************
                    vZeile.Delete()
                End If
            Next vZeile
            '************************************************
            ' Abrechnungsergebnisse: Neue Zeile anhängen
            '************************************************
            vZeile = AbrData.NewRow

            ' The key fields match the WHERE clause of the query above, so the next call for the
            ' same object, unit, year and rate finds and replaces this row.
            With vZeile
                .Item("AbrJahr") = VerarbBuchjahr
                .Item("AbrObjNr") = ObjVar.Pr_ObjNr
                .Item("AbrHeBeNr") = BnVar.FNullBeNr
                .Item("AbrBnBnNr") = BnVar.FNullBnNr
                .Item("AbrFortlNr") = 0
                .Item("AbrArt") = 15
                .Item("AbrUnterArt") = 0
                ' The result is the sum of three totals. For example, an expense share of 1000, an
                ' advance total of -800 and a previous-period balance of 50 give 250.
                .Item("AbrErgBetrag") = BnVar.TabMwstGesamtAufwBeAnteilSumme(I) + BnVar.TabMwstGesamtAkontoSumme(I) + BnVar.TabMwstGesamtSvSumme(I)
                .Item("AbrErgSH") = Nothing

                .Item("AbrVonDatum") = AbrVonDatum
                .Item("AbrBisDatum") = AbrBisDatum
                .Item("AbrDurchfDatum") = DurchführDatum
                .Item("AbrJournalNr") = 0
                .Item("AbrPos") = 0
                .Item("AbrMwstProz") = BnVar.TabMwstProz(I)
            End With

            ' EndCurrentEdit commits pending binding edits before update writes the deletions and
            ' the new row to the database.
            AbrData.Rows.Add(vZeile)
            Me.BindingContext(AbrData).EndCurrentEdit()

            '********************************************************
            ' Abrechnungsergebnis: Daten schreiben dem Objekt zuordnen
            '********************************************************
            AbrCon.update()

        Catch ex As Exception
            ' On failure the error is reported, and the deleted and added rows are sent only if
            ' update had already run.
            err.ProgrammName = "frmKurzfassung, in AbrErgebnisseSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads general settings 137 and 138 into the two checkboxes and their matching flags. A
    ''' setting that does not exist yet is created with value 0 and saved straight away, so later
    ''' runs always find both rows.
    ''' </summary>
    Private Sub AeSelect()

        Dim vZeile As DataRow
        ' The path is set before the query so the settings are read from the current client's
        ' database.
        AeCon.pfad = Info.HvDbPfadMand

        Try

            '**************************************
            'Allg. Einstellungen auslesen
            '***************************************
            AeData = AeCon.abfrageAusführen("SELECT *  FROM AllgEinstellungen WHERE AllgEinstNr = 137 OR AllgEinstNr = 138")

            ' Making AllgEinstNr the primary key is what lets Rows.Find look up a setting by its
            ' number.
            AeData.PrimaryKey = New DataColumn() {AeData.Columns("AllgEinstNr")}
            vZeile = AeData.Rows.Find(137)

            If vZeile Is Nothing Then
                vZeile = AeData.NewRow
                With vZeile
                    .Item("AllgEinstNr") = 137
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "BK-Abr.allgem. Nachverr.Posten in Akonto(0=Nein,1=Ja)"
                End With

                AeData.Rows.Add(vZeile)
                Me.BindingContext(AeData).EndCurrentEdit()
                AeCon.update()
            End If

            ' Any value other than 0 counts as switched on, so 1 and 2 both check the box.
            If ((vZeile.Item("AllgEinstWert") = 0)) Then
                chkNachverrPoInAkonto.Checked = False
                NachverrPoInAkonto = False
            Else
                chkNachverrPoInAkonto.Checked = True
                NachverrPoInAkonto = True
            End If
            ' vZeile is reused for setting 138. The checks below therefore read the row found or
            ' created for 138.
            vZeile = AeData.Rows.Find(138)

            If vZeile Is Nothing Then
                vZeile = AeData.NewRow
                With vZeile
                    .Item("AllgEinstNr") = 138
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "ÖN Kurzfass SaldoVorperiode ausweisen(0=ja,1=nein)"
                End With

                AeData.Rows.Add(vZeile)
                Me.BindingContext(AeData).EndCurrentEdit()
                AeCon.update()
            End If

            ' Per the setting text, 0 means the previous-period balance is shown. So 0 leaves
            ' KeinSVVorperiode False, and any other value sets it True.
            If (vZeile.Item("AllgEinstWert") = 0) Then
                chkKeinSVVorperiode.Checked = False
                KeinSVVorperiode = False
            Else
                chkKeinSVVorperiode.Checked = True
                KeinSVVorperiode = True
            End If

        Catch ex As Exception
            ' The error is reported and the checkboxes keep whatever state they had before.
            err.ProgrammName = "frmKurzfassung, in AESelect"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Loads the object master row, then the account totals and block positions for the two account
    ''' groups. The group with position 100 is read first because its failure aborts the whole step.
    ''' </summary>
    Private Sub ObjAbrBlockPosSelects(ByVal ObjNr As Integer)

        Try
            '*************************************************************************************
            'Objekt-Daten auslesen
            'Mandant wird in der Funktion "sucheMand" "initialisiert".
            'Es werden alle ObjStamm-Daten des Mandanten ausgelesen.
            'Diese DataTable "ObjData" dient als Grundlage für weiter Baustein-Verarbeitungen.
            '*************************************************************************************
            ObjData = ObjCon.abfrageAusführen("SELECT ObjDaten.ObjNummer, ObjAllgAufteilSchlNr, " _
                & "ObjNutzflSchlNr, ObjAnteileSchlNr, ObjDaten.ObjTypus," _
                & " ObjDaten.ObjAnschrift, ObjDaten.ObjPlz," _
                & " ObjDaten.ObjOrt, ObjDaten.ObjHvStatusDatum, ObjDaten.ObjGueltigBisDatum" _
                & " FROM ObjDaten WHERE ObjNummer = " & ObjNr)

            ' Rows(0) expects the object to exist; if the query returns no row, the exception goes
            ' to the handler below. The status date stored here is the reference date that
            ' BeSchlSelect and AllgSchlSelect filter on.
            AuswahlMonstatus = ObjData.Rows(0).Item("ObjHvStatusDatum")

            ObjVar.ObjStatus = ObjData.Rows(0).Item("ObjHvStatusDatum")


            ' ALLG Durchlauf
            'Anz Konten allgem Affgaben - Dezimalstellen, wenn keine allg. Kosten => "alle"
            ' BESTIMMT - Bei einen allgemeinen Konto wird 1 eingefügt, darum immer alle eingeben

            ObjAbrPosSelectALLG(ObjNr)

            ' ObjAbrPosSelectALLG sets this flag when the booking table for the year is missing.
            ' Returning here skips every later query against that table.
            If VerarbAbgebrochen = True Then
                Exit Sub
            End If

            ' As soon as any group-100 account has bookings, the counter is forced to 999 instead
            ' of being counted per account.
            If KkDataAllg.Rows.Count > 0 Then
                ObjVar.AnzKontenAllgAuft = 999
            End If

            ObjBlockPosSelectALLG(ObjNr)

            ObjAbrPosSelectABW(ObjNr)
            ObjBlockPosSelectABW(ObjNr)

        Catch ex As Exception
            err.ProgrammName = "frmKurzfassung, in ObjSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the debit and credit totals of each group-200 account with an ABC position above 0 for
    ''' the object and period. It then counts the accounts whose balance is not zero.
    ''' </summary>
    Private Sub ObjAbrPosSelectABW(ByVal ObjNr As Integer)

        Dim vKontoB As Decimal
        Dim vKontoH As Decimal
        Dim vKontoSaldo As Decimal

        Try


            ' The SQL Server client provider gets conditional SUMs. Any other provider gets an
            ' Access crosstab. Both return one row per account with columns S and H.
            If KkConABW.provider = "SQLNCLI10" Then

                KkDataABW = KkConABW.abfrageAusführen("SELECT BuKontoNr,   KontoBezeichnung, KontoBkBlockPos, " _
                    & "KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, " _
                    & "KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt, " _
                    & "SUM(CASE WHEN BuSH = 'S' THEN BuBetrag END) AS S, " _
                    & "SUM(CASE WHEN BuSH = 'H' THEN BuBetrag END) AS H " _
                    & "FROM ObjKanzleiKontenstamm" _
                    & " INNER JOIN ObjKanzleiBuchungen" & VerarbBuchjahr & " ON " _
                    & " (ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & VerarbBuchjahr & ".BuKontoNr)" _
                    & " WHERE KontoJJ = " & AbrBisJJJJ _
                    & " AND KontoÖNORMAbrPos_I_II_III = 200 AND KontoÖNORMAbrPos_ABC > 0" _
                    & " AND BuObjNr = " & ObjNr _
                    & " AND ((BuKorrKz) IS NULL " _
                    & " OR rtrim(BuKorrKz) = '')" _
                    & " AND BuArt <> '90' AND (BuDatum Between datevalue('" & AbrVonDatum & "') AND datevalue('" & AbrBisDatum & "'))" _
                    & " GROUP BY BuKontoNr, KontoBkBlockPos, KontoBezeichnung , " _
                    & "KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, " _
                    & "KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt" _
                    & " ORDER BY KontoBkBlockPos, BuKontoNr  ")

            Else
                ' TRANSFORM with PIVOT on BuSh in (S,H) turns the debit and credit totals into the
                ' columns S and H.
                KkDataABW = KkConABW.abfrageAusführen("TRANSFORM SUM(BuBetrag) " _
                    & " SELECT BuKontoNr,   " _
                    & "KontoBezeichnung, KontoBkBlockPos, KontoÖNORMAbrPos_I_II_III, " _
                    & "KontoÖNORMAbrPos_ABC, KontoAbrUstProz, KontoAbrSchlPos," _
                    & " KontoÖNORMAbrKontenArt" _
                    & " FROM ObjKanzleiKontenstamm" _
                    & " INNER JOIN ObjKanzleiBuchungen" & VerarbBuchjahr & " ON " _
                    & " (ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & VerarbBuchjahr & ".BuKontoNr)" _
                    & " WHERE KontoJJ = " & AbrBisJJJJ _
                    & " AND KontoÖNORMAbrPos_I_II_III = 200 AND KontoÖNORMAbrPos_ABC > 0" _
                    & " AND BuObjNr = " & ObjNr _
                    & " AND ((BuKorrKz) IS NULL " _
                    & " OR rtrim(BuKorrKz) = '')" _
                    & " AND BuArt <> '90' AND (BuDatum Between datevalue('" & AbrVonDatum & "') AND datevalue('" & AbrBisDatum & "'))" _
                    & " GROUP BY BuKontoNr, KontoBkBlockPos, KontoBezeichnung , " _
                    & "KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, " _
                    & "KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt" _
                    & " ORDER BY KontoBkBlockPos, BuKontoNr  " _
                    & "Pivot BuSh in (S,H)")
            End If

            ' An account with bookings on only one side has a null in the other column, so each
            ' null is treated as 0.
            For Each vZeile As DataRow In KkDataABW.Rows

                ' SummenBetrag aus zwei Spalten ermitteln: 
                ' zuerst "S"-spalte überprüfen:
                With vZeile
                    If IsDBNull(.Item("S")) Then
                        vKontoB = 0
                    Else
                        vKontoB = .Item("S")
                    End If
                    ' dann "H"-spalte überprüfen:
                    If IsDBNull(.Item("H")) Then
                        vKontoH = 0


                    Else
                        vKontoH = .Item("H")

                    End If

                    ' Konto-Saldo bilden:
                    vKontoSaldo = vKontoB - vKontoH

                    ' Wenn Konto-Saldo NICHT null, dann Konto fürs Objekt notwendig => ZÄHLER INKREMENTIEREN:
                    If vKontoSaldo <> 0 Then
                        ' The counter is not reset in this method, so it adds to whatever ObjVar
                        ' held before the call. For example, S 300 with H null gives 300 and is
                        ' counted, while S 500 with H 500 gives 0 and is not.
                        ObjVar.AnzKontenABWAuft = ObjVar.AnzKontenABWAuft + 1
                    End If
                End With
            Next vZeile

        Catch ex As Exception
            err.ProgrammName = "frmKurzfassung, in ObjAbrPosSelectABW"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the distinct block positions used by group-200 accounts that have bookings for the
    ''' object and period. GROUP BY without an aggregate leaves one row per block position and text.
    ''' </summary>
    Private Sub ObjBlockPosSelectABW(ByVal ObjNr As Integer)

        Try
            '************************************************************************************
            'Baustein-Blöcke RESP. -Schlüssel-Positionen auslesen
            'Mandant wird in der Funktion "sucheMand" "initialisiert".
            'Es werden alle Baustein-Positionen des Mandanten ausgelesen.
            'Diese DataTable "BkBlockPosData" dient als Grundlage für weiter Baustein-Verarbeitungen.
            '************************************************************************************
            KkBlockDataABW = KkBlockConABW.abfrageAusführen("SELECT KontoBkBlockPos, BkBlockPos, " _
                & "BkBlockText, BkBlockSchlPos FROM (ObjKanzleiKontenstamm LEFT JOIN AbrPosBkBlöcke ON " _
                & "ObjKanzleiKontenstamm.KontoBkBlockPos = AbrPosBkBlöcke.BkBlockPos) " _
                & "INNER JOIN ObjKanzleiBuchungen" & VerarbBuchjahr & " ON ObjKanzleiKontenstamm.KontoNr = " _
                & "ObjKanzleiBuchungen" & VerarbBuchjahr & ".BuKontoNr " _
                & " WHERE KontoJJ = " & AbrBisJJJJ _
                & " AND KontoÖNORMAbrPos_I_II_III = 200 " _
               & " AND BuObjNr = " & ObjNr _
               & " AND ((BuKorrKz) IS NULL" _
               & " OR rtrim(BuKorrKz) = '')" _
               & " AND BuArt <> '90' " _
                & " AND (BuDatum Between datevalue('" & AbrVonDatum _
                & "') AND datevalue('" & AbrBisDatum & "')) " _
                & " GROUP BY KontoBkBlockPos, BkBlockPos, BkBlockText, " _
                & "BkBlockSchlPos  ORDER BY KontoBkBlockPos")

        Catch ex As Exception
            ' On error the table keeps its previous contents and the caller carries on.
            err.ProgrammName = "frmKurzfassung, in ObjBlockPosSelectABW"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as the group-200 block query for group-100 accounts. KontoAbrSchlPos is also
    ''' in the grouping, so a block used with two key positions gives two rows.
    ''' </summary>
    Private Sub ObjBlockPosSelectALLG(ByVal ObjNr As Integer)

        Try
            '************************************************************************************
            'Baustein-Blöcke RESP. -Schlüssel-Positionen auslesen
            'Mandant wird in der Funktion "sucheMand" "initialisiert".
            'Es werden alle Baustein-Positionen des Mandanten ausgelesen.
            'Diese DataTable "BkBlockPosData" dient als Grundlage für weiter Baustein-Verarbeitungen.
            '************************************************************************************
            KkBlockDataAllg = KkBlockConAllg.abfrageAusführen("SELECT  BkBlockSchlPos, KontoBkBlockPos, BkBlockText," _
                & " KontoAbrSchlPos FROM (ObjKanzleiKontenstamm LEFT JOIN AbrPosBkBlöcke ON " _
                & "ObjKanzleiKontenstamm.KontoBkBlockPos = AbrPosBkBlöcke.BkBlockPos) " _
                & "INNER JOIN ObjKanzleiBuchungen" & VerarbBuchjahr & " ON ObjKanzleiKontenstamm.KontoNr = " _
                & "ObjKanzleiBuchungen" & VerarbBuchjahr & ".BuKontoNr " _
                & " WHERE KontoJJ = " & AbrBisJJJJ _
                & " AND KontoÖNORMAbrPos_I_II_III = 100" _
               & " AND BuObjNr = " & ObjNr _
               & " AND ((BuKorrKz) IS NULL " _
               & " OR rtrim(BuKorrKz) = '')" _
               & " AND BuArt <> '90' " _
                & " AND (BuDatum Between datevalue('" & AbrVonDatum _
                & "') AND datevalue('" & AbrBisDatum & "')) " _
                & " GROUP BY BkBlockSchlPos, KontoBkBlockPos, BkBlockText, " _
                & "KontoAbrSchlPos ORDER BY KontoBkBlockPos")

        Catch ex As Exception
            err.ProgrammName = "frmKurzfassung, in ObjBlockPosSelectALLG"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the per-account debit and credit totals of the group-100 accounts for the object and
    ''' period. It chooses between SQL Server and Access syntax the same way the group-200 query
    ''' does.
    ''' </summary>
    Private Sub ObjAbrPosSelectALLG(ByVal ObjNr As Integer)

        Try

            If KkConAllg.provider = "SQLNCLI10" Then
                KkDataAllg = KkConAllg.abfrageAusführen("SELECT BuKontoNr,  KontoBezeichnung, " _
                    & "KontoBkBlockPos, KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, " _
                    & "KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt, " _
                    & " SUM(CASE WHEN BuSH = 'S' THEN BuBetrag END) AS S, " _
                    & "SUM(CASE WHEN BuSH = 'H' THEN BuBetrag END) AS H" _
                    & " FROM ObjKanzleiKontenstamm INNER JOIN ObjKanzleiBuchungen" & VerarbBuchjahr _
                    & " ON (ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & VerarbBuchjahr _
                    & ".BuKontoNr) WHERE KontoJJ = " & AbrBisJJJJ _
                    & " AND KontoÖNORMAbrPos_I_II_III = 100 " _
                    & " AND BuObjNr = " & ObjNr _
                    & " AND ((BuKorrKz) IS NULL " _
                    & " OR rtrim(BuKorrKz) = '')" _
                    & " AND BuArt <> '90' " _
                    & " AND (BuDatum Between datevalue('" & AbrVonDatum & "') AND datevalue('" & AbrBisDatum & "'))" _
                    & " GROUP BY    BuKontoNr, KontoBezeichnung, KontoBkBlockPos, " _
                    & "KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, KontoAbrUstProz," _
                    & " KontoAbrSchlPos, KontoÖNORMAbrKontenArt ORDER BY KontoBkBlockPos, " _
                    & "BuKontoNr  ")

            Else
                KkDataAllg = KkConAllg.abfrageAusführen("TRANSFORM SUM([BuBetrag]) " _
                    & " SELECT BuKontoNr,  KontoBezeichnung, KontoBkBlockPos, KontoÖNORMAbrPos_I_II_III," _
                    & " KontoÖNORMAbrPos_ABC, KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt" _
                    & " FROM ObjKanzleiKontenstamm INNER JOIN ObjKanzleiBuchungen" & VerarbBuchjahr _
                    & " ON (ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & VerarbBuchjahr _
                    & ".BuKontoNr) WHERE KontoJJ = " & AbrBisJJJJ _
                    & " AND KontoÖNORMAbrPos_I_II_III = 100 " _
                    & " AND BuObjNr = " & ObjNr _
                    & " AND ((BuKorrKz) IS NULL " _
                    & " OR rtrim(BuKorrKz) = '')" _
                    & " AND BuArt <> '90' " _
                    & " AND (BuDatum Between datevalue('" & AbrVonDatum _
                    & "') AND datevalue('" & AbrBisDatum & "'))" _
                    & " GROUP BY    BuKontoNr, KontoBezeichnung, KontoBkBlockPos, " _
                    & "KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, " _
                    & "KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt" _
                    & " ORDER BY KontoBkBlockPos, BuKontoNr  " _
                    & "Pivot BuSh in (S, H)")
            End If

        Catch ex As Exception
            ' The year is appended to the booking table name. A message containing
            ' "Eingangstabelle" is therefore reported as missing booking data for that year. The
            ' run is then stopped through VerarbAbgebrochen instead of going to the standard error
            ' handler.
            If ex.Message.Contains("Eingangstabelle") Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Buchungsbestand mit dieser Jahresauswahl: " & VerarbBuchjahr & " nicht gefunden." _
                & vbNewLine & "Verarbeitung wird beendet.", Windows.Forms.ToolTipIcon.Error)
                VerarbAbgebrochen = True
                Exit Sub
            End If

            err.ProgrammName = "frmKurzfassung, in ObjAbrPosSelectAllg"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the per-unit key amounts of the object whose validity range contains AuswahlMonstatus,
    ''' so ObjAbrBlockPosSelects must have run first. There is no Try here, so exceptions reach the
    ''' caller.
    ''' </summary>
    Private Sub BeSchlSelect(ByVal ObjNr As Integer)

        BSLData = BSLCon.abfrageAusführen("SELECT *  FROM BeSchlDaten " _
                                        & " WHERE BeSchlObjNr = " & ObjNr _
                                        & " AND " _
                                        & " DateValue('" & AuswahlMonstatus & "') " _
                                        & " BETWEEN BeSchlAbdatum and BeSchlBisdatum " _
                                        & " ORDER BY BeSchlObjNr, BeSchlBeNr, BeSchlSchlPos")

    End Sub
    ''' <summary>
    ''' Joins the general key definitions with the object's key positions that are valid on
    ''' AuswahlMonstatus. SchlBezeichErmitteln and SetNflSchl look up label and decimal count in
    ''' this result.
    ''' </summary>
    Private Sub AllgSchlSelect(ByVal ObjNr As Integer)

        ASLData = ASLCon.abfrageAusführen("SELECT SchlNummer, SchlKurzBezeich, SchlAnzDezimalen, ObjSchlPos " _
                                        & " FROM AllgSchluesselDaten" _
                                        & " INNER JOIN ObjSchlDaten ON AllgSchluesselDaten.SchlNummer = ObjSchlDaten.ObjSchlSchlNr" _
                                        & " WHERE ObjSchlObjNr = " & ObjNr _
                                        & " AND " _
                                        & " DateValue('" & AuswahlMonstatus & "') " _
                                        & " BETWEEN ObjSchlAbdatum and ObjSchlBisdatum ")

    End Sub

    ''' <summary>
    ''' Puts the label and decimal count of the key at SchlPos into the form fields SchlBezeichnung
    ''' and SchlDezimalAnz.
    ''' </summary>
    Private Sub SchlBezeichErmitteln(ByVal SchlPos As Integer)

        Dim vZeile() As DataRow

        Try
            ' The defaults are set first, so an unknown position leaves an empty label and 2
            ' decimals.
            SchlBezeichnung = String.Empty
            SchlDezimalAnz = 2

            ' If more than one row matches the position, the first one wins.
            vZeile = ASLData.Select("ObjSchlPos = " & CInt(SchlPos), "")

            If vZeile.Length = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", _
                                                        "ÖNORM-Schlüssel nicht gefunden:" & vbNewLine _
                                                        & "Objekt: " & ObjVar.Pr_ObjNr & vbNewLine _
                                                        & "Schlüssel: " & CStr(CInt(SchlPos)) & vbNewLine _
                                                        & "Bitte überprüfen Sie im ""Objekt-Stamm"" / ""Obj-Schlüssel""" & vbNewLine _
                                                        & "dieses Objekts die Einstellungen der ÖNORM-Schlüsseldefinition!", Windows.Forms.ToolTipIcon.Warning)
                ' Exiting keeps the defaults; only a warning balloon is shown, and the run does
                ' not stop.
                Exit Sub
            End If

            SchlBezeichnung = CStr(vZeile(0)("SchlKurzBezeich"))
            SchlDezimalAnz = CInt(vZeile(0)("SchlAnzDezimalen"))

        Catch ex As Exception
            err.ProgrammName = "frmKurzfassung, in SchlBezeichErmitteln"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Adds up BeSchlBetrag over all BSLData rows with the given key position. For example, rows at
    ''' positions 3, 3 and 5 with 40.5, 60 and 10 give 100.5 for position 3. No match gives 0, and
    ''' an error is reported and also returns 0.
    ''' </summary>
    Private Function SchlSummeBilden(ByVal SchlPos As Integer) As Decimal

        Try

            SchlSummeBilden = CDec(Aggregate BSLrow In BSLData
                                    Where BSLrow.Field(Of Int32)("BeSchlSchlPos") = SchlPos
                                    Into Sum(BSLrow.Field(Of Decimal)("BeSchlBetrag")))


        Catch ex As Exception
            err.ProgrammName = "frmKurzfassung, in SchlSummeBilden"
            err.VbStandardFehler(ex)
            SchlSummeBilden = 0
        End Try

    End Function

    ''' <summary>
    ''' Returns the key amount of the current unit, BnVar.FNullBeNr, at the position in
    ''' ObjVar.SchlüsselPos. It returns 0 when BSLData is empty or has no such row, and the first
    ''' row wins if there are several.
    ''' </summary>
    Private Function GetBeSchlBetrag() As Decimal

        Dim vBeNr As Integer

        Dim vZeile() As DataRow

        vBeNr = CInt(BnVar.FNullBeNr)

        If BSLData.Rows.Count = 0 Then
            Return 0
        Else
            vZeile = BSLData.Select("BeSchlBeNr = " & vBeNr _
                    & " AND " & "BeSchlSchlPos = " & ObjVar.SchlüsselPos _
                    , "")

            If vZeile.Length = 0 Then
                Return 0
            Else

                Return CDec(vZeile(0).Item("BeSchlbetrag"))
            End If
        End If

    End Function
    ''' <summary>
    ''' Sets up the floor-area key of the current object from its master row. NutzflSumme is set to
    ''' 0 first, so a stopped run leaves no old total behind.
    ''' </summary>
    Private Sub SetNflSchl()

        ObjVar.NutzflSumme = 0

        With ObjData.Rows(0)

            ' Position 0 means no area key is defined. The run is then marked as stopped, and the
            ' key fields are left as they were.
            If .Item("ObjNutzflSchlNr") = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Objekt-Nr: " & ObjVar.Pr_ObjNr & vbNewLine _
                            & "Definition für Nutzfl-Schlüsselposition fehlt im Objektstamm." _
                            & vbNewLine & vbNewLine _
                            & "Verarbeitung wird abgebrochen." & vbNewLine & vbNewLine & vbNewLine _
                            & "Geben Sie anschließend im Objekt-Stamm, Abschnitt ""Obj-Schlüssel"",""Schlüsselpos.Nutzfl:"" die Objekt-Schlüsselposition der Nutzfläche ein," _
                            & "und wiederholen Sie dann die Önorm-Verarbeitung.", Windows.Forms.ToolTipIcon.Error)

                VerarbAbgebrochen = True

            Else
                ' Stored as text because GetBeSchlBetrag puts it straight into its row filter.
                ObjVar.SchlüsselPos = CStr(.Item("ObjNutzflSchlNr"))

                ' Objekt-Schlüsseldetails aus Allg-Schlüsseln und aus Obj-Schlüssel ermitteln:
                Call SchlBezeichErmitteln(CInt(.Item("ObjNutzflSchlNr")))

                ' This checks only whether the object has any valid keys, not this one. If other
                ' keys exist but this position does not, the empty label and 2 decimals from
                ' SchlBezeichErmitteln are stored.
                If ASLData.Rows.Count > 0 Then ' = wenn es tatsächlich einen Nutzfl-Schlüssel gibt (unter diesem Obj-Stat)
                    ' Objekt-Schlüsselbezeichnung, Anz-Dezimalen, Summe aus den Baustein-Schlüsselpositionen ermitteln und dem Objekt zuordnen:
                    ObjVar.NutzflSchlBez = CStr(SchlBezeichnung)
                    ObjVar.NutzflSchlAnzDezimalen = SchlDezimalAnz
                    ObjVar.NutzflSumme = SchlSummeBilden(CInt(.Item("ObjNutzflSchlNr")))
                Else
                    ' wenn es keinen NFL-Schlüssel bei diesem Objekt gibt:
                    ObjVar.NutzflSchlBez = "Nutzfl."
                    ObjVar.NutzflSchlAnzDezimalen = 0
                    ObjVar.NutzflSumme = 0
                End If
            End If

        End With

    End Sub

End Class
