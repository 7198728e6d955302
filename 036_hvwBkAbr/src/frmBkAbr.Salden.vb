Imports hvwZwInfo

' Was der BK-Abrechnung neben ihrem Lauf fehlt: das Laden der Einstellungen, die Arbeitstabelle je Objekt (Konten und
' Akonto aus der Vorschreibung), die Buchungszeilen der Konten, die Ust-Zeilen der Instandhaltung und das Speichern der
' Ergebnisse je Block in AbrErgebnisse (Einheiten AbrArt 10 je Ust-Satz, Objekte AbrArt 9).
Partial Public Class frmBkAbr
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Each key is a setting number that AeSelect reads. Its text becomes AllgEinstText when a
    ''' missing row is created with value 0. The order of entries does not matter, because the query
    ''' sorts by number.
    ''' </summary>
    Private Shared ReadOnly Einstellungen As New Dictionary(Of Integer, String) From {
        {130, "BK-Abr. Akonto aus Vorschreibung(0=Nein,1=Ja)"},
        {131, "BK-O-Abr Mieter DruckOption(0=Salden,1=Einzelbuchungen,2=Detailzeilen)"},
        {132, "BK-O-Abr Eigentümer DruckOption(0=Salden,1=Einzelbuchungen,2=Detailzeilen)"},
        {133, "BK-E-Abr UstAutomatik(0=Nein,1=Ja,2=nur Instandh ab 95)"},
        {134, "BK-E-Abr Mieter DruckOption(0=Salden,1=Einzelbuchungen,2=Detailzeilen)"},
        {135, "BK-E-Abr Eigentümer DruckOption(0=Salden,1=Einzelbuchungen,2=Detailzeilen)"},
        {136, "BK-E-Abr Zusammenstellung nicht drucken(0=drucken,1=nicht drucken)"},
        {137, "BK-Abr.allgem. Nachverr.Posten in Akonto(0=Nein,1=Ja)"},
        {337, "Saldovortrag mitdrucken J/N"},
        {338, "Buchungsdetail bei NullSaldo mitdrucken J/N"},
        {637, "BK-Abr.GesamtSaldo-Zeile - Zusammenstellung(0=Nein,1=Ja)"},
        {638, "Keine Ust-Zusammenstellung(0=Nein,1=Ja)"},
        {639, "Keine VO-Verständigung (0=Nein(VO=JA), 1=Ja(VO=NEIN))"},
        {668, "BK-Abr. Guthaben/Rückstandsliste drucken"}}

    ''' <summary>
    ''' Load points the connections at the client database, sets up the selection control for the
    ''' mode, then loads the settings. The settings must be loaded before any option is read from
    ''' them.
    ''' </summary>
    Private Sub frmBkAbr_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "hvwBkAbr"
        Try
            setMenu(False)
            addMenuBarItem("mnuOptionen", "Optionen")
            ToolBar.Visible = False
            ' Only the connections listed here get the client database path, so a connection added
            ' elsewhere must be added to this array too.
            For Each con In {AbrCon, OSLCon, BSLCon, BlkCon, VoCon, PoCon, BuCon, KkCon, InstSlCon, BnCon, KkConAllg, ObjCon, TextCon, AeCon}
                con.pfad = Info.HvDbPfadMand
            Next
            MaData = funktionen.MandSelect(Info)
            Auswahl.init(Info)
            ' A property statement picks objects straight from ObjDaten by ObjNummer. A unit
            ' statement picks by unit, searched by address number.
            If ObjektAbr Then
                Auswahl.TabellenBezeichner = "ObjDaten"
                Auswahl.ObjBezeichner = "ObjNummer"
                Auswahl.OrderParamter = " ORDER BY ObjNummer"
            Else
                Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Be
                Auswahl.AuswahlNachAdrNr = True
            End If

            ' AeSelect must come before the AeWert calls below. AeWert looks rows up in AeData,
            ' and AeSelect guarantees a row for every listed setting.
            AeSelect()
            ' Setting 130 chooses where the advance payments come from. The bookkeeping option is
            ' always set to the opposite, so exactly one of the two is checked.
            optAkontoAusVorschr.Checked = CBool(AeWert(130))
            optAkontoAusBuchh.Checked = Not optAkontoAusVorschr.Checked
            ' The setting number depends on the mode: owner property 132, owner unit 135, rental
            ' property 131, rental unit 134. For example, an owner unit statement reads 135, and a
            ' value of 1 selects single bookings.
            Select Case CInt(AeWert(If(EigentümerAbr, If(ObjektAbr, 132, 135), If(ObjektAbr, 131, 134))))
                Case 2 : optBuchDetailzeilen.Checked = True
                Case 1 : optEinzelbuchungenJeKonto.Checked = True
                ' Any value other than 1 or 2, including the default 0 written by AeSelect, gives
                ' one balance line per account.
                Case Else : optSaldenzeileJeKonto.Checked = True
            End Select
            chckmitGURList.Checked = CBool(AeWert(668))

            ' Die Guthaben-/Rückstandsliste gibt es nur zur Objektabrechnung der Eigentümer, Vorschreibungen, Duplexdruck und
            ' den Instandhaltungsbrief nur zur Einzelabrechnung.
            chckmitGURList.Enabled = ObjektAbr And EigentümerAbr
            ' The checkbox and duplex printing are offered only for unit statements.
            chkNegativInstInVO.Enabled = Not ObjektAbr
            chkDuplex.Visible = Not ObjektAbr
            ' The maintenance text and its label are shown only for owner unit statements. The
            ' label follows the text box's visibility.
            txtDauerText.Visible = EigentümerAbr And Not ObjektAbr
            lblInstand.Visible = txtDauerText.Visible
            ' The designer and the Excel design option are visible only to user number 0.
            Designer.Visible = Info.UserNr = 0
            chkDesignExcel.Visible = Info.UserNr = 0

            ' The month prefixes make the default period run from month 01 to month 12 of the
            ' current booking year.
            inpAbrVonDatum.Text = "01." & Info.Buchungsjahr
            inpAbrBisDatum.Text = "12." & Info.Buchungsjahr
            StelleStandardDatumHerInpDurchf()
            StelleStandardDatumHerInpUebern()

            ' With read-only access the whole form is switched to read-only after everything else
            ' has been set.
            If Info.Zugriffsrecht.BkAbr = Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)
        Catch ex As Exception
            ' ProgrammName is set before VbStandardFehler so that the error report names this
            ' method.
            err.ProgrammName = "frmBkAbr, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' "Optionen" öffnet die Einstellungen der BK-Abrechnung (frmOptionen); der nächste Lauf liest sie neu.
    Private Sub MenuBar_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuBar.ItemClicked
        ' Only the options item is handled; clicks on any other menu item are ignored.
        If e.ClickedItem.Name <> "mnuOptionen" Then Exit Sub
        ' The Using block disposes the dialog once ShowDialog has returned.
        Using optionen As New frmOptionen
            optionen.init(Info)
            optionen.ShowDialog()
        End Using
        ' Re-reading refreshes the run flags set at the end of AeSelect. The option buttons set in
        ' Load are not changed by this call.
        AeSelect()
    End Sub

    ''' <summary>
    ''' Liest die Einstellungen der BK-Abrechnung (fehlende werden mit 0 angelegt) und setzt daraus die Laufparameter.
    ''' </summary>
    Private Sub AeSelect()
        Try
            ' Die Zeilen stehen nach der Nummer geordnet, wie die Positionen, die cmdStart aus der sortierten Sicht nimmt.
            Dim abfrage As String = "SELECT * FROM AllgEinstellungen WHERE AllgEinstNr IN (" & String.Join(", ", Einstellungen.Keys) & ") ORDER BY AllgEinstNr"
            ' Only the setting numbers in Einstellungen are fetched, because the IN list is built
            ' from its keys.
            AeData = AeCon.abfrageAusführen(abfrage)
            ' The primary key lets Rows.Find look settings up by number, both in the loop below
            ' and in AeWert.
            AeData.PrimaryKey = {AeData.Columns("AllgEinstNr")}
            For Each einst In Einstellungen
                ' A setting missing from the database is added with value 0 and its text. After
                ' this loop every key in Einstellungen has a row.
                If AeData.Rows.Find(einst.Key) Is Nothing Then
                    Dim zeile As DataRow = AeData.NewRow
                    zeile("AllgEinstNr") = einst.Key
                    zeile("AllgEinstWert") = 0
                    zeile("AllgEinstText") = einst.Value
                    AeData.Rows.Add(zeile)
                End If
            Next
            ' Pending edits are committed so that the update below writes the added rows.
            BindingContext(AeData).EndCurrentEdit()
            AeCon.update()
            ' The table is read again to get the stored state. The new DataTable needs its primary
            ' key set once more, or Find would fail.
            AeData = AeCon.abfrageAusführen(abfrage)
            AeData.PrimaryKey = {AeData.Columns("AllgEinstNr")}

            ' Setting 133 is used as a number: 0 means off, 1 means all blocks, 2 means only
            ' blocks whose JBkBlockArt is 1 (see InstUstAutomatik).
            EabrUstAutomJN = CInt(AeWert(133))
            ' The setting is inverted: a stored 1 means "do not print", so ZusammenstellJN becomes
            ' False.
            ZusammenstellJN = Not CBool(AeWert(136))
            NachverrPoInAkonto = CBool(AeWert(137))
            SvMitdrucken = CBool(AeWert(337))
            NullSaldenDrucken = CBool(AeWert(338))
            GesSaldo = CBool(AeWert(637))
            ' The setting is inverted like 136: a stored 1 means no VAT summary, so UstZus becomes
            ' False.
            UstZus = Not CBool(AeWert(638))
            ' This one is not inverted: a stored 1 sets VoVerstNichtDrucken to True.
            VoVerstNichtDrucken = CBool(AeWert(639))
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in AeSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function AeWert(nr As Integer) As Object
        ' For a number that is not in AeData, Find returns Nothing and the indexer throws. Only
        ' numbers from Einstellungen are certain to exist after AeSelect.
        Return AeData.Rows.Find(nr)("AllgEinstWert")
    End Function

    ''' <summary>
    ''' Schreibt ein Konto des Objekts mit den Daten seines Blocks und seines Schlüssels in die Arbeitstabelle. Kommt das
    ''' Akonto aus der Vorschreibung, bleiben die Akontokonten (Einnahmen/Ausgaben-Position 2) draußen.
    ''' </summary>
    Private Sub WorkSatzSchreiben(ByVal KontoZeile As DataRow, ByVal Pr_ObjNr As String, ByVal ObjHvStatus As Date)
        Try
            ' When the advance comes from the charges, ObjVoSelectVerarb adds position-2 rows from
            ' them. Keeping the booked position-2 accounts as well would count the advance twice.
            If optAkontoAusVorschr.Checked AndAlso Nz(KontoZeile("KontoBkEinnAusgPos")) = 2 Then Exit Sub
            ' BlkSuche must already be built and sorted by BkBlockPos, as ObjBlockPosSelect does;
            ' otherwise Find cannot work. Find returns -1 when the block position is unknown.
            Dim blockIx As Integer = BlkSuche.Find(KontoZeile("KontoBkBlockPos"))
            If blockIx < 0 Then
                ' Jede fehlende Blockposition wird nur einmal je Lauf gemeldet; das Konto bleibt außer Ansatz.
                If Not FehlerausgabenBkPos.ContainsKey(KontoZeile("KontoBkBlockPos")) Then
                    ' The key is the block position and the value is the first account that hit
                    ' it. Later accounts with the same position are skipped without a message.
                    FehlerausgabenBkPos.Add(KontoZeile("KontoBkBlockPos"), KontoZeile("BuKontoNr"))
                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Konto " & KontoZeile("BuKontoNr") & ": die Blockposition " & KontoZeile("KontoBkBlockPos") &
                                                      " fehlt in ""AbrPosBkBlöcke"". Das Konto wird nicht abgerechnet.", ToolTipIcon.Warning)
                End If
                Exit Sub
            End If
            ' The new row gets the block's reserve share and block type, plus the account's
            ' balance, position and VAT code.
            Dim wrk As DataRow = NeueWorkZeile(BlkSuche(blockIx), KontoZeile("BuKontoNr"), KontoZeile("KontoBezeichnung"), KontoZeile("KontoSaldo"),
                                               Nz(KontoZeile("KontoBkEinnAusgPos")), Nz(KontoZeile("KontoAbrUstProz")))
            wrk("JKontoBkAbrVerdichtKz") = Nz(KontoZeile("KontoBkAbrVerdichtKz"))
            wrk("JKontoEstgPflichtig") = Nz(KontoZeile("KontoEstgPflichtig"))
            ' The key is looked up for the account's key position, valid on the date ObjHvStatus.
            SchlüsselEintragen(wrk, Pr_ObjNr, Nz(KontoZeile("KontoAbrSchlPos")), ObjHvStatus)
            ' The row is only held in memory here. It reaches the work database when WrkCon.update
            ' runs, as in ObjVoSelectVerarb.
            WrkData.Rows.Add(wrk)
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in WorkSatzSchreiben (Obj:" & IIf(ObjektAbr, "Ja", "Nein") & ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the row without adding it, so the caller can fill in the remaining fields first.
    ''' JKontoBkENAbrDef repeats the selection code: 2 for owner statements, 1 for rental
    ''' statements.
    ''' </summary>
    Private Function NeueWorkZeile(block As DataRowView, kontoNr As Object, bezeichnung As Object, saldo As Object, einnAusgPos As Integer, ustProz As Integer) As DataRow
        Dim wrk As DataRow = WrkData.NewRow
        wrk("JBuKontoNr") = kontoNr
        wrk("JKontoBezeichnung") = bezeichnung
        wrk("JKontoSaldo") = saldo
        wrk("JKontoBkENAbrDef") = IIf(EigentümerAbr, 2, 1)
        wrk("JKontoBkBlockPos") = block("BkBlockPos")
        wrk("JBkAntAnReserven") = Nz(block("BkAntAnReserven"))
        wrk("JBkBlockArt") = Nz(block("BkBlockArt"))
        wrk("JKontoBkEinnAusgPos") = einnAusgPos
        ' VAT codes such as 98, 99 or 900 are whole numbers, which is why the Integer parameter is
        ' enough for them.
        wrk("JKontoAbrUstProz") = ustProz
        Return wrk
    End Function

    ''' <summary>
    ''' Kurzbezeichnung, Dezimalen und Objektsumme (alle Einheiten) des Schlüssels an der Schlüsselposition des Objekts.
    ''' </summary>
    Private Sub SchlüsselEintragen(wrk As DataRow, Pr_ObjNr As String, schlPos As Integer, stichtag As Date)
        wrk("JKontoAbrSchlPos") = schlPos
        ' Two decimals is the fallback when no valid key is found. It is overwritten below when a
        ' key exists.
        wrk("JSchlüsselAnzDezimalen") = 2
        ' A key counts only if its validity period contains the reference date. The ? placeholders
        ' are filled in order: object, position, date.
        OSLData = Abfragen(OSLCon, "SELECT SchlKurzBezeich, SchlAnzDezimalen FROM ObjSchlDaten INNER JOIN AllgSchluesselDaten ON ObjSchlDaten.ObjSchlSchlNr = AllgSchluesselDaten.SchlNummer" &
                           " WHERE ObjSchlObjNr = ? AND ObjSchlPos = ? AND ? BETWEEN ObjSchlAbDatum AND ObjSchlBisDatum", CInt(Pr_ObjNr), schlPos, stichtag)
        If OSLData.Rows.Count = 0 Then
            ' The message key joins object and position, for example "12/3". Each pair is reported
            ' only once per run, and the short name then stays empty.
            If Not FehlerausgabenSchlüssel.ContainsKey(Pr_ObjNr & "/" & schlPos) Then
                FehlerausgabenSchlüssel.Add(Pr_ObjNr & "/" & schlPos, wrk("JBuKontoNr"))
                Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Objekt " & Pr_ObjNr & ": zur Schlüsselposition " & schlPos & " (Konto " & wrk("JBuKontoNr") &
                                                  ") ist kein gültiger Schlüssel definiert.", ToolTipIcon.Warning)
            End If
        Else
            wrk("JSchlüsselKurzBez") = OSLData.Rows(0)("SchlKurzBezeich")
            wrk("JSchlüsselAnzDezimalen") = Nz(OSLData.Rows(0)("SchlAnzDezimalen"))
        End If
        ' The sum covers all units of the object for this key position on the reference date. SUM
        ' over no matching rows returns NULL, which is why the result is passed through Nz.
        wrk("JKontoAbrSchlSumme") = Nz(Abfragen(OSLCon, "SELECT SUM(BeSchlBetrag) FROM BeSchlDaten WHERE BeSchlObjNr = ? AND BeSchlSchlPos = ? AND ? BETWEEN BeSchlAbDatum AND BeSchlBisDatum",
                                                 CInt(Pr_ObjNr), schlPos, stichtag).Rows(0)(0))
    End Sub

    ''' <summary>
    ''' Akonto aus der Vorschreibung: je Posten mit BK-Block die im Abrechnungszeitraum vorgeschriebene Summe des Objekts als
    ''' Einnahme (Position 2) des Blocks. Es zählen die BK-Akonto-Posten und die Postenarten VonPoArt bis BisPoArt; ausgelassene
    ''' Blöcke bleiben draußen. Danach wird die Arbeitstabelle nach Block, Position und Konto geordnet neu gelesen.
    ''' </summary>
    Private Sub ObjVoSelectVerarb(ByVal Pr_ObjNr As String, ByVal VonPoArt As Integer, ByVal BisPoArt As Integer, ByVal AbrVonDatum As Date, ByVal AbrBisDatum As Date,
                                  ByVal AusgelasseneBlöcke As List(Of Integer))
        Try
            ' A charge row counts when its period overlaps the statement period, that is, it ends
            ' on or after the from-date and starts on or before the to-date. Rows are limited to
            ' block positions 1 to 9998 and to post types 11 to 18 or VonPoArt to BisPoArt.
            VoData = Abfragen(VoCon, "SELECT VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum, PoKurzBezeich, PoBkBlockPos, PoMwstProz" &
                              " FROM Vorschreibungen INNER JOIN AllgPostenDaten ON Vorschreibungen.VoPoNr = AllgPostenDaten.PoNr" &
                              " WHERE VoPoObjNr = ? AND PoBkBlockPos BETWEEN 1 AND 9998 AND (PoArtKennz BETWEEN 11 AND 18 OR PoArtKennz BETWEEN ? AND ?)" &
                              " AND VoPoBisDatum >= ? AND VoPoAbDatum <= ? ORDER BY VoPoNr", CInt(Pr_ObjNr), VonPoArt, BisPoArt, AbrVonDatum, AbrBisDatum)
            ' Keyed by post number, so several charge rows of one post, for example with different
            ' validity periods, add up to a single PostenObjekt.
            Dim posten As New Dictionary(Of Integer, PostenObjekt)
            For Each vo As DataRow In VoData.Rows
                ' Skipped blocks and blocks unknown to BlkSuche are dropped here. Because of this,
                ' the Find on block position further down always returns a valid index.
                If AusgelasseneBlöcke.Contains(vo("PoBkBlockPos")) OrElse BlkSuche.Find(vo("PoBkBlockPos")) < 0 Then Continue For
                If Not posten.ContainsKey(vo("VoPoNr")) Then
                    ' Appending "" turns a null short name into an empty string.
                    posten.Add(vo("VoPoNr"), New PostenObjekt With {.ZeilePoBkBlockPos = vo("PoBkBlockPos"), .ZeilePoBezeichnung = vo("PoKurzBezeich") & ""})
                End If
                ' The "0000" unit number is used only in the error text of VoPostenSummeBilden.
                VoPostenSummeBilden(vo, AbrVonDatum, AbrBisDatum, posten(vo("VoPoNr")), True, Pr_ObjNr, "0000")
            Next
            For Each po In posten.Values
                Dim block As DataRowView = BlkSuche(BlkSuche.Find(CInt(po.ZeilePoBkBlockPos)))
                ' The post number fills the account column, and the row is filed as income,
                ' position 2. The VAT percentage comes from the first charge row of that post.
                Dim wrk As DataRow = NeueWorkZeile(block, po.ZeilePoNr, po.ZeilePoBezeichnung, po.PostenJahresSumme, 2, Nz(VoData.Select("VoPoNr = " & po.ZeilePoNr)(0)("PoMwstProz")))
                wrk("JKontoBkAbrVerdichtKz") = 1
                wrk("JKontoNrPoNr") = po.ZeilePoNr
                wrk("JKontoEstgPflichtig") = 0
                ' Charges use the block's own key position, and the key must be valid on the
                ' to-date of the period.
                SchlüsselEintragen(wrk, Pr_ObjNr, Nz(block("BkBlockSchlPos")), AbrBisDatum)
                WrkData.Rows.Add(wrk)
            Next
            ' Committing, writing and re-reading puts the account rows and the charge rows into
            ' one table ordered by block, position and account. The later steps depend on that
            ' order.
            BindingContext(WrkData).EndCurrentEdit()
            WrkCon.update()
            WrkData = WrkCon.abfrageAusführen("SELECT * FROM BkAbr ORDER By JKontoBkBlockPos, JKontoBkEinnAusgPos, JBuKontoNr")
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in ObjVoSelectVerarb (Obj:" & IIf(ObjektAbr, "Ja", "Nein") & ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Addiert den Monatsbetrag einer Vorschreibungszeile für jeden ihrer Monate im Abrechnungszeitraum zum Posten. Mit
    ''' VarKzBeachten zählen variable Posten (PoVarKz über 1) nur in ihren Monaten.
    ''' </summary>
    Private Sub VoPostenSummeBilden(ByVal VoZeile As DataRow, ByVal AbrVonDatum As Date, ByVal AbrBisDatum As Date, ByVal posten As PostenObjekt,
                                    ByVal VarKzBeachten As Boolean, ByVal Pr_ObjNr As String, ByVal FNullBeNr As String)
        Try
            ' The post number is set again on every call; for one dictionary entry it is always
            ' the same number.
            posten.ZeilePoNr = VoZeile("VoPoNr")
            posten.ZeilePoMwstProzent = Nz(VoZeile("VoPoMwstProzent"))
            Dim poVarKz As Integer = 0
            If VarKzBeachten Then
                ' Only the variable flag is read here. With VarKzBeachten False, every month in
                ' the overlap is counted.
                PoData = Abfragen(PoCon, "SELECT PoVarKz FROM AllgPostenDaten WHERE PoNr = ?", VoZeile("VoPoNr"))
                If PoData.Rows.Count > 0 Then poVarKz = Nz(PoData.Rows(0)("PoVarKz"))
            End If
            ' The counted range runs from the later start date to the earlier end date, and the
            ' start is moved to the first of its month. Example: a charge from the 15th of month 3
            ' to month 12, with a period of months 1 to 6, counts months 3 to 6, so 4 times
            ' VoPoBetrag.
            Dim bis As Date = If(VoZeile("VoPoBisDatum") < AbrBisDatum, VoZeile("VoPoBisDatum"), AbrBisDatum)
            Dim monat As Date = If(VoZeile("VoPoAbDatum") > AbrVonDatum, VoZeile("VoPoAbDatum"), AbrVonDatum)
            monat = DateSerial(monat.Year, monat.Month, 1)
            Do While monat <= bis
                ' For a variable post, a month counts only if VarPoGetNextValidMonat returns that
                ' same month number.
                If poVarKz <= 1 OrElse funktionen.VarPoGetNextValidMonat(poVarKz, monat) = monat.Month Then
                    posten.PostenJahresSumme += VoZeile("VoPoBetrag")
                    ' PoVarKzbezogen is only ever set to True here, never reset.
                    If poVarKz > 1 Then PoVarKzbezogen = True
                End If
                monat = monat.AddMonths(1)
            Loop
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in VoPostenSummeBilden (Obj/Be: " & Pr_ObjNr & "/" & FNullBeNr & ")"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function BkBlockTextEntnehmen(ByVal BlockPos As Object) As String
        Dim ix As Integer = BlkSuche.Find(CInt(BlockPos))
        ' An unknown block position yields the text "???" rather than an error.
        If ix < 0 Then Return "???"
        ' Appending "" turns a null block text into an empty string.
        Return BlkSuche(ix)("BkBlockText") & ""
    End Function

    ''' <summary>Ob der Block ein Instandhaltungsblock (BkBlockArt 1) ist.</summary>
    Private Function GetInstandhKennz(ByVal BlockPos As String) As Boolean
        ' CInt followed by ToString normalises the position, so "007" is looked up as "7".
        Return ktoInstBlock.Contains(CInt(BlockPos).ToString)
    End Function

    ''' <summary>Der Ust-Satz des Kontos als Drucktext: Mischsätze als Liste, die bestandnehmerbezogenen mit "Be".</summary>
    Private Function UstProzBetexten(ByVal row As DataRow) As String
        ' Example: code 99 prints "00,10,20", 910 prints "Be10", 100 prints "00", and a plain 10
        ' prints "10".
        Select Case row("JKontoAbrUstProz")
            Case 98 : Return "00,20"
            Case 99 : Return "00,10,20"
            Case 900 : Return "Be00"
            Case 910 : Return "Be10"
            Case 920 : Return "Be20"
            Case 100 : Return "00"
            Case Else : Return Format(row("JKontoAbrUstProz"), "00")
        End Select
    End Function

    ''' <summary>Die Buchungen eines Kontos im Abrechnungszeitraum nach BuData, wie sie auch in die Kontensalden eingehen.</summary>
    Private Sub BuDetailSelect(ByVal Pr_ObjNr As String, ByVal KontoNr As String, ByVal AbrVonDatum As Date, ByVal AbrBisDatum As Date)
        ' The year table and the filters are the same as in the balance query of
        ' ObjBlockPosSelect, so the detail lines of an account add up to its balance. Rows are
        ' sorted by date, voucher and booking number.
        BuData = Abfragen(BuCon, "SELECT BuDatum, BuBelegNr, BuBetrag, BuSHVorzeichen, BuText1 FROM ObjKanzleiBuchungen" & AbrVonDatum.Year &
                          " WHERE BuObjNr = ? AND BuKontoNr = ? AND (BuKorrKz IS NULL OR rtrim(BuKorrKz) = '') AND BuArt <> '90' AND NOT (BuArt = '21' AND BuHerkunft = 0)" &
                          " AND BuDatum BETWEEN ? AND ? ORDER BY BuDatum, BuBelegNr, BuNr", CInt(Pr_ObjNr), KontoNr, AbrVonDatum, AbrBisDatum)
    End Sub

    ''' <summary>
    ''' Je Buchung des Kontos eine Zeile mit Datum, Beleg und Text. In der Einzelabrechnung trägt die letzte Zeile den Anteil
    ''' der Einheit; den rechnet der Aufrufer in die Ergebnisse.
    ''' </summary>
    Private Sub BuchungsDetailVerarb(ByVal Pr_ObjNr As String, ByVal row As DataRow, ByVal AbrVonDatum As Date, ByVal AbrBisDatum As Date, ByVal EinAusKz As Integer,
                                     ByVal SchlGes As String, ByVal SchlBez As String, ByVal SchlAnt As String, ByVal SchlAntBetr As String,
                                     ByVal FNullBeNr As String, ByVal FNullBnNr As String)
        Try
            BuDetailSelect(Pr_ObjNr, row("JBuKontoNr"), AbrVonDatum, AbrBisDatum)
            ' For the single-booking and detail-line layouts the VAT text is put in brackets, for
            ' example "(20)". With balance lines it stays "20".
            Dim klammern As Boolean = Not optSaldenzeileJeKonto.Checked
            For Each bu As DataRow In BuData.Rows
                Dim zeile As DataRow = ÜbergabeTabelle.NewRow
                zeile("ObjNr") = Pr_ObjNr
                zeile("BlockPos") = row("JKontoBkBlockPos")
                zeile("BlockText") = BkBlockTextEntnehmen(row("JKontoBkBlockPos"))
                zeile("Konto") = row("JBuKontoNr")
                zeile("KontoBezeichnung") = row("JKontoBezeichnung")
                zeile("Ust") = IIf(klammern, "(" & UstProzBetexten(row) & ")", UstProzBetexten(row))
                zeile("Betrag") = bu("BuBetrag") * Nz(bu("BuSHVorzeichen"))
                zeile("EinAusKz") = EinAusKz
                zeile("Datum") = Format(bu("BuDatum"), "dd.MM.yy")
                zeile("Beleg") = bu("BuBelegNr")
                zeile("Text") = bu("BuText1")
                zeile("VerdichtungsKz") = row("JKontoBkAbrVerdichtKz")
                ' Unit statements take the VAT text from ZeileUstProz instead of the account's
                ' code.
                zeile("UstProz") = If(ObjektAbr, UstProzBetexten(row), ZeileUstProz)
                If ObjektAbr Then
                    ' The key joins object and block without a separator; for example, object "12"
                    ' and block 5 give "125".
                    ObjektErgebnisse(Pr_ObjNr & row("JKontoBkBlockPos")) += zeile("Betrag")
                Else
                    ObjektErgebnisse(Pr_ObjNr & row("JKontoBkBlockPos") & FNullBeNr & FNullBnNr) += zeile("Betrag")
                    zeile("SchlGes") = SchlGes
                    zeile("SchlBez") = SchlBez
                    zeile("SchlAnt") = SchlAnt
                    ' Only the last booking of the account carries the unit's share and all others
                    ' carry 0, so adding SchlAntBetrag over an account counts the share once.
                    zeile("SchlAntBetrag") = IIf(BuData.Rows.IndexOf(bu) = BuData.Rows.Count - 1, SchlAntBetr, 0)
                    ' ObjBe joins object and unit number. ExportObjektToPDF filters on this value.
                    zeile("ObjBe") = Pr_ObjNr & FNullBeNr
                    zeile("BeNr") = FNullBeNr
                    zeile("BnNr") = FNullBnNr
                End If
                zeile("AnzSVZeilen") = AnzSvZeilen
                zeile("BerechneteUstZeile") = False
                zeile("IstInstandhaltungsBlock") = GetInstandhKennz(row("JKontoBkBlockPos"))
                ÜbergabeTabelle.Rows.Add(zeile)
            Next
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in BuchungsDetailVerarb (Obj:" & IIf(ObjektAbr, "Ja", "Nein") & ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>Ob für die Zeile die Ust der Instandhaltung gerechnet wird (Eigentümer, Ust-Automatik für alle oder nur Blöcke der Art 1).</summary>
    Private Function InstUstAutomatik(ByVal row As DataRow) As Boolean
        ' With setting 0, with a rental statement or with no row, no VAT is calculated.
        Return EigentümerAbr AndAlso row IsNot Nothing AndAlso (EabrUstAutomJN = 1 OrElse (EabrUstAutomJN = 2 AndAlso Nz(row("JBkBlockArt")) = 1))
    End Function

    ''' <summary>
    ''' Schließt eine Gruppe der Einzelabrechnung ab: je Ust-Satz mit Instandhaltungsanteil eine berechnete Ust-Zeile (Ust des
    ''' Objekts und der Einheit) und ein Eintrag für den Instandhaltungsbrief. Die Summen der Gruppe beginnen danach neu.
    ''' </summary>
    Private Sub InstUstZeilenEinzel(ByVal Pr_ObjNr As String, ByVal FNullBeNr As String, ByVal FNullBnNr As String, ByVal EinAusKz As Integer,
                                    ByVal BlockPos As String, ByVal row As DataRow)
        ' The group totals are copied and reset before the automatic-VAT check, so they never
        ' carry over into the next group, even when no VAT lines are written.
        Dim anteile As Decimal() = {BeInstAnteil00, BeInstAnteil10, BeInstAnteil20}
        Dim bemess As Decimal() = {ObjInstBemess00, ObjInstBemess10, ObjInstBemess20}
        BeInstAnteil00 = 0 : BeInstAnteil10 = 0 : BeInstAnteil20 = 0
        ObjInstBemess00 = 0 : ObjInstBemess10 = 0 : ObjInstBemess20 = 0
        If Not InstUstAutomatik(row) Then Exit Sub
        ' Index 0, 1 and 2 pair the 00, 10 and 20 totals with MWSTsatz(i).
        For i As Integer = 0 To 2
            If anteile(i) = 0 Then Continue For
            Dim zeile As DataRow = UstZeile(Pr_ObjNr, BlockPos, EinAusKz, MWSTsatz(i), bemess(i))
            ' The unit's VAT is its share times the rate, rounded to cents; for example, 250.00 at
            ' 20 gives 50.00. The row's Betrag holds the object's VAT from UstZeile.
            zeile("SchlAntBetrag") = Math.Round(anteile(i) * MWSTsatz(i) / 100, 2)
            zeile("ObjBe") = Pr_ObjNr & FNullBeNr
            zeile("BeNr") = FNullBeNr
            zeile("BnNr") = FNullBnNr
            ÜbergabeTabelle.Rows.Add(zeile)
            ' The ?. skips the letter entry when BkBriefZwischentabelle is Nothing. The values
            ' are, in order: block, rate, object base, object VAT, unit share and EinAusKz.
            BkBriefZwischentabelle?.Rows.Add(BlockPos, MWSTsatz(i), bemess(i), zeile("Betrag"), anteile(i), EinAusKz)
        Next
    End Sub

    ''' <summary>Wie InstUstZeilenEinzel für die Objektabrechnung: je Ust-Satz die Ust auf die Instandhaltungsbasis des Objekts.</summary>
    Private Sub InstUstZeilenObj(ByVal Pr_ObjNr As String, ByVal EinAusKz As Integer, ByVal BlockPos As String, ByVal row As DataRow)
        Dim bemess As Decimal() = {ObjInstBemess00, ObjInstBemess10, ObjInstBemess20}
        ObjInstBemess00 = 0 : ObjInstBemess10 = 0 : ObjInstBemess20 = 0
        If Not InstUstAutomatik(row) Then Exit Sub
        For i As Integer = 0 To 2
            ' A block position of "0" is replaced by the row's own block position.
            If bemess(i) <> 0 Then ÜbergabeTabelle.Rows.Add(UstZeile(Pr_ObjNr, If(BlockPos = "0", row("JKontoBkBlockPos"), BlockPos), EinAusKz, MWSTsatz(i), bemess(i)))
        Next
    End Sub

    Private Function UstZeile(Pr_ObjNr As String, BlockPos As String, EinAusKz As Integer, satz As Decimal, basis As Decimal) As DataRow
        Dim zeile As DataRow = ÜbergabeTabelle.NewRow
        zeile("ObjNr") = Pr_ObjNr
        zeile("BlockPos") = BlockPos
        zeile("BlockText") = BkBlockTextEntnehmen(BlockPos)
        zeile("Konto") = ""
        zeile("KontoBezeichnung") = "Ust " & Format(satz, "0") & " % von " & Format(basis, "#,##0.00")
        zeile("Ust") = Format(satz, "00")
        zeile("UstProz") = Format(satz, "00")
        ' For example, a base of 1234.50 at 10 gives 123.45. The label shows the base in the
        ' current culture's number format.
        zeile("Betrag") = Math.Round(basis * satz / 100, 2)
        zeile("EinAusKz") = EinAusKz
        zeile("Datum") = ""
        zeile("Beleg") = ""
        zeile("Text") = ""
        zeile("VerdichtungsKz") = 1
        zeile("AnzSVZeilen") = AnzSvZeilen
        ' The True flag separates calculated VAT rows from booking rows; the booking rows carry
        ' False.
        zeile("BerechneteUstZeile") = True
        zeile("IstInstandhaltungsBlock") = GetInstandhKennz(BlockPos)
        Return zeile
    End Function

    ''' <summary>Speichert das Ergebnis der Einheit im Block je Ust-Satz (AbrArt 10, Unterart 1 Mieter, 2 Eigentümer).</summary>
    Private Sub BeSaldenAusgabe(ByVal Pr_ObjNr As String, ByVal FNullBeNr As String, ByVal AbrVonDatum As Date, ByVal AbrBisDatum As Date,
                                ByVal BlockPos As String, ByVal PosArt As String)
        Try
            ' Example: object "12", block "5" and unit "003" give the prefix "125003", and the key
            ' "12500320" stands for the rate 20.
            Dim präfix As String = Pr_ObjNr & BlockPos & FNullBeNr
            For Each schlüssel As String In BeErgebnisse.Keys
                ' An empty or non-numeric remainder is skipped. IsNumeric("") is False, so a key
                ' equal to the prefix itself is not stored.
                If Not schlüssel.StartsWith(präfix) OrElse Not IsNumeric(schlüssel.Substring(präfix.Length)) Then Continue For
                ' Unit results are filed under the year of the to-date, while object results use
                ' the year of the from-date.
                ErgebnisSpeichern(AbrArt.BkEinzel, AbrBisDatum.Year, Pr_ObjNr, FNullBeNr, BlockPos, CInt(schlüssel.Substring(präfix.Length)),
                                  BeErgebnisse(schlüssel), PosArt, AbrVonDatum, AbrBisDatum)
            Next
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in BeSaldenAusgabe (Obj:" & IIf(ObjektAbr, "Ja", "Nein") & ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>Speichert den Stand des Blocks am Ende des Zeitraums (Vortrag und Bewegung) als Objektergebnis (AbrArt 9).</summary>
    Private Sub ObjSaldenAusgabe(ByVal Pr_ObjNr As String, ByVal AbrVonDatum As Date, ByVal AbrBisDatum As Date, ByVal BlockPos As String, ByVal PosArt As Object)
        Try
            ' Blocks with no movement in this run are not stored.
            If Not ObjektErgebnisse.ContainsKey(Pr_ObjNr & BlockPos) Then Exit Sub
            ' The stored amount is the opening balance from Stand0101 plus the movement. Unit and
            ' VAT rate are both 0.
            ErgebnisSpeichern(AbrArt.BkObjekt, AbrVonDatum.Year, Pr_ObjNr, 0, BlockPos, 0, ObjektErgebnisse(Pr_ObjNr & BlockPos) + Stand0101(Pr_ObjNr & BlockPos),
                              PosArt, AbrVonDatum, AbrBisDatum)
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in ObjSaldenAusgabe (Obj:" & IIf(ObjektAbr, "Ja", "Nein") & ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub ErgebnisSpeichern(art As AbrArt, jahr As Integer, objNr As Integer, beNr As Integer, pos As Integer, mwst As Integer, betrag As Decimal,
                                  unterArt As Integer, von As Date, bis As Date)
        ' Deleting first makes a repeated run replace the earlier result for the same year, type,
        ' object, unit, position and rate instead of adding a second one. The parameters fill the
        ' ? placeholders in order.
        Abfragen(AbrCon, "DELETE FROM AbrErgebnisse WHERE AbrJahr = ? AND AbrArt = ? AND AbrObjNr = ? AND AbrHeBeNr = ? AND AbrBnBnNr = 0 AND AbrPos = ? AND AbrFortlNr = 0 AND AbrMwstProz = ?",
                 jahr, CInt(art), objNr, beNr, pos, mwst)
        ' The amount is stored with its sign, with "S" for negative and "H" for zero or positive.
        ' The to-date is moved to the last day of its month. There is no Try here, so a CDate
        ' failure or a block position missing from BlkSuche throws into the caller's Catch.
        Abfragen(AbrCon, "INSERT INTO AbrErgebnisse (AbrJahr, AbrArt, AbrUnterArt, AbrObjNr, AbrHeBeNr, AbrBnBnNr, AbrPos, AbrFortlNr, AbrMwstProz, AbrErgBetrag, AbrErgSH," &
                 " AbrVonDatum, AbrBisDatum, AbrDurchfDatum, AbrJournalNr, AbrBkBlockArt) VALUES (?, ?, ?, ?, ?, 0, ?, 0, ?, ?, ?, ?, ?, ?, 0, ?)",
                 jahr, CInt(art), unterArt, objNr, beNr, pos, mwst, betrag, If(betrag < 0, "S", "H"), von, funktionen.dhLastDayinMonth(bis), CDate(inpDurchfDatum.Text),
                 Nz(BlkSuche(BlkSuche.Find(pos))("BkBlockArt")))
    End Sub
End Class
