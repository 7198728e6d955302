Imports quariRa.funktionen
Imports hvwAllgError.err
Imports hvwDBCon

Partial Public Class frmKurzfassung
    Inherits quariRa.hvwStandardForm

#Region "privater Variablen"
    Private ÜbergabeTabelleBasis As DataTable, ÜbergabeTabelleAufteilungSchlüssel As DataTable,
        ÜbergabeTabelleAufstellungKosten As DataTable, ÜbergabeTabelleGesamtAufwand As DataTable,
        ÜbergabeTabelleAkontoVorschreibung As DataTable, ÜbergabeTabelleGutschrift As DataTable
    ''' <summary>
    ''' Flags from settings 137 and 138 and the abort flag; once VerarbAbgebrochen is set, the run
    ''' ends.
    ''' </summary>
    Private KeinSVVorperiode As Boolean, NachverrPoInAkonto As Boolean, VerarbAbgebrochen As Boolean,
        AbrVonDatum As DateTime, AbrBisDatum As DateTime, AuswahlMonstatus As DateTime

#End Region

#Region "Prozeduren"
    Private Sub AeSelect()
        ' The connection path must be set before the query.
        AeCon.pfad = Info.HvDbPfadMand
        Try
            'Dieses Formular bearbeitet gleich alle ausgewählten Datensätze, also keine Klammereinschränkung
            AeData = AeCon.abfrageAusführen _
            ("SELECT *  FROM AllgEinstellungen WHERE AllgEinstNr = 137 OR AllgEinstNr = 138")
            ' Needed for Rows.Find below.
            AeData.PrimaryKey = New DataColumn() {AeData.Columns("AllgEinstNr")}
            'Bk-Abr.allgem. Nachverr.Posten in Akonto(0=Nein,1=Ja)
            Dim dr As DataRow = AeData.Rows.Find(137)
            ' A missing setting is created with 0 and saved at once, so later runs find it in the
            ' table.
            If dr Is Nothing Then
                dr = AeData.NewRow
                With dr
                    .Item("AllgEinstNr") = 137
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "BK-Abr.allgem. Nachverr.Posten in Akonto(0=Nein,1=Ja)"
                End With
                AeData.Rows.Add(dr)
                ' Ends the pending edit so that update writes the new row.
                BindingContext(AeData).EndCurrentEdit()
                AeCon.update()
            End If
            With dr
                ' Any value other than 0 counts as Ja.
                If .Item("AllgEinstWert") = 0 Then
                    chkNachverrPoInAkonto.Checked = False
                    NachverrPoInAkonto = False
                Else
                    chkNachverrPoInAkonto.Checked = True
                    NachverrPoInAkonto = True
                End If
            End With
            '#############################################################################################################################
            'ÖN Kurzfass SaldoVorperiode ausweisen(0=Ja,1=Nein)
            dr = AeData.Rows.Find(138)
            If dr Is Nothing Then
                dr = AeData.NewRow
                With dr
                    .Item("AllgEinstNr") = 138
                    .Item("AllgEinstWert") = 0
                    .Item("AllgEinstText") = "ÖN Kurzfass SaldoVorperiode ausweisen(0=ja,1=nein)"
                End With
                AeData.Rows.Add(dr)
                BindingContext(AeData).EndCurrentEdit()
                AeCon.update()
            End If
            With dr
                ' For setting 138 the meaning is reversed: 0 shows the previous-period balance, so
                ' the box stays unchecked, and any other value hides it.
                If .Item("AllgEinstWert") = 0 Then
                    chkKeinSvVorperiode.Checked = False
                    KeinSVVorperiode = False
                Else
                    chkKeinSvVorperiode.Checked = True
                    KeinSVVorperiode = True
                End If
            End With

        Catch Ex As Exception
            ProgrammName = "frmKurzfassung, in AESelect"
            VbStandardFehler(Ex)
        End Try
    End Sub


    Private Sub ObjSelect(ByVal ObjNr As Integer)

        Try

            ' ObjNr is an Integer, so only a number is joined into the statement.
            ObjData = ObjCon.abfrageAusführen _
        ("SELECT ObjDaten.ObjNummer, ObjAllgAufteilSchlNr, ObjNutzflSchlNr, ObjAnteileSchlNr, " _
         & "ObjDaten.ObjTypus, ObjDaten.ObjAnschrift, ObjDaten.ObjPlz, ObjDaten.ObjOrt, " _
         & "ObjDaten.ObjHvStatusDatum, ObjDaten.ObjGueltigBisDatum " _
         & "FROM ObjDaten WHERE ObjNummer = " & ObjNr)

            ' Rows(0) raises if the object number does not exist. The error goes to
            ' VbStandardFehler and the method returns normally.
            AuswahlMonstatus = ObjData.Rows(0).Item("ObjHvStatusDatum")
            ObjVar.ObjStatus = ObjData.Rows(0).Item("ObjHvStatusDatum")

        Catch Ex As Exception
            ProgrammName = "frmKurzfassung, in ObjSelect"
            VbStandardFehler(Ex)
        End Try

    End Sub


    Private Sub BuildTabelle()
        Try

            ÜbergabeTabelleBasis = New DataTable("BasisDaten")
            With ÜbergabeTabelleBasis.Columns
                .Add("EDVNr")
                .Add("Liegenschaft")
                .Add("AbrVon")
                .Add("AbrBis")
                .Add("Anrede")
                .Add("Name")
                .Add("Adresse")
                .Add("Plz")
                .Add("Ort")
                .Add("Nutzungsobjekt")
            End With

            ÜbergabeTabelleAufteilungSchlüssel = New DataTable("AufteilungSchlüssel")
            With ÜbergabeTabelleAufteilungSchlüssel.Columns
                .Add("EDVNr")
                .Add("Text")
                .Add("Nfl")
                .Add("NflBez")
                .Add("BKS")
                .Add("BKSBez")
                .Add("Anteil")
            End With

            ÜbergabeTabelleAufstellungKosten = New DataTable("AufstellungKosten")
            With ÜbergabeTabelleAufstellungKosten.Columns
                .Add("EDVNr")
                .Add("RömPos1")
                .Add("AbcPos2")
                .Add("BkBlockText")
                .Add("KontoText")
                .Add("KontoNr")
                .Add("Ust")
                .Add("ObjGes")
                .Add("ObjGesAnteil")
                .Add("IhrAnteil")
            End With

            ÜbergabeTabelleGesamtAufwand = New DataTable("GesamtAufwand")
            With ÜbergabeTabelleGesamtAufwand.Columns
                .Add("EDVNr")
                .Add("Summe")
            End With

            ÜbergabeTabelleAkontoVorschreibung = New DataTable("AkontoVo")
            With ÜbergabeTabelleAkontoVorschreibung.Columns
                .Add("EDVNr")
                .Add("KontoText")
                .Add("KontoNr")
                .Add("Ust")
                .Add("IhrAnteil")
            End With

            ÜbergabeTabelleGutschrift = New DataTable("ErgebnisEnde")
            With ÜbergabeTabelleGutschrift.Columns
                .Add("EDVNr")
                .Add("Summe")
            End With

            ÜbergabeTabelleErgebnisUstBasen = New DataTable("ErgebnisUstBasen")
            With ÜbergabeTabelleErgebnisUstBasen.Columns
                .Add("EDVNr")
                .Add("MwstText")
                .Add("Gesamtaufw")
                .Add("Akonto")
                .Add("Vorperiode")
                .Add("SaldoNetto")
                .Add("Mwst")
                .Add("SaldoBrutto")
            End With
            ' The tables are recreated on every call, so earlier results do not remain.
            TabelleFüllen()

        Catch Ex As Exception
            ProgrammName = "frmKurzfassung, in BuildTabelle"
            VbStandardFehler(Ex)
        End Try

    End Sub

    Private Sub TabelleFüllen()
        Dim LetzteObjNr As Integer, BeObjNr As Integer
        Dim LetzteKontoBkblockPos As Boolean
        Dim AbrechnenDokumentieren As Boolean


        Try

            LetzteObjNr = 0
            ' The same flag goes to the print dialog and to every export call.
            AbrechnenDokumentieren = SaveToDokuVerw(Info)
            InitializePrintDialog(AbrechnenDokumentieren)

            With progBar
                ' One step per unit row.
                .Maximum = BeData.Rows.Count
                .Value = 0
            End With

            'Beschleunigung
            For Each brBe As DataRow In BeData.Rows
                BeObjNr = brBe.Item("BeObjNr")
                lblProgress.Text = "Verarbeite Obj-Be... " & FormatObjBeBn(BeObjNr, brBe.Item("BeBeNr"), 0, "-", 0)
                ' DoEvents keeps the progress label drawn, but it also lets the form handle other
                ' input during the run.
                Application.DoEvents()

                'Kontenzeilen stammen aus der Kontenklasse (=KontoKlasseNr)
                'Diese ist ausgewertet unter "KontoNr" und "KontoBlockSchlPos" zu finden
                'Schlüsselposn der Objekte sind lt.Objektsamm unter "ObjAllgAuftTeilSchlPos",
                'anderenfalls unter "BeSchlPos" zu finden
                '....................................................................
                'Objekt wurde gewechselt -> Objektvariablen initialisieren
                If BeObjNr <> LetzteObjNr Then
                    ObjVar = New ObjVariablen
                    ' Indexes 0 to 100, 101 entries each, are reset for every object.
                    ReDim ObjVar.TabSchlPos(100)
                    ReDim ObjVar.TabSchlBezeich(100)
                    ReDim ObjVar.TabSchlAnzDezimalen(100)
                    ReDim ObjVar.TabSchlSumme(100)
                    ' Five digits with leading zeros, e.g. 42 gives "00042".
                    ObjVar.Pr_ObjNr = Format(BeObjNr, "00000")
                    Call ObjSelect(BeObjNr)
                    'ObjVar.AnzKontenAllgAuft = AbrechnungsPos-Tabelle, Kontonummerliste--
                    'Abrechn.potion,allg. Aufteilung (alle Kosten die der allgemeinen Aufteilung
                    'unterliegen und für alleBeTeilobjekte werden lt. ObjAllgAufttaglSchlNr. von
                    'KK. aufgeteilt)
                    'ObjVar.AnzKontenAbwAuft = AbrechnPos-Tabelle, Kontonummerliste - Abrechn.
                    'position, abw. Aufteilung" (nur manche Kosten unterliegen abweichenden Aufteilungsschlüsseln)
                    ObjAbrPosSelectALLG(BeObjNr)
                    'ObjVar.AnzKontenAllgAuft = 999 wenn in "ObjAbrPosSelectALLG"  BkBlDataAllg mit Kosten gefüllt ist
                    If KkDataAllg.Rows.Count > 0 Then ObjVar.AnzKontenAllgAuft = 999
                    ' Exit Sub ends the whole run, not just the current object, and no further
                    ' units are processed or exported. The same holds for every later Exit Sub
                    ' that sets VerarbAbgebrochen.
                    If VerarbAbgebrochen Then Exit Sub
                    ObjBlockPosSelectALLG(BeObjNr)
                    ObjAbrPosSelectABW(BeObjNr)
                    ObjBlockPosSelectABW(BeObjNr)
                    'AllgEinstNr = 137 = "BeAbr.allgem.Nachverr.Posten in Akonto(0=Nein,1=Ja)"

                    '(Ohne rückwirkende Berücksichtigung des allgem.Aufteilungsschlüssels).
                    'Hinweis: Die Abrechnung von Kosten, die gemäß den ansonsten geltenden
                    'Abr.Grundsätzen rückwirkend auf das Vorjahr verteilt werden, ist
                    'ohne Berücksichtigung des rechtsgültigen allg. Auftlg.Schlssels nicht
                    'EdvTechn.möglich. (siehe auch HV-Allg.Einst.par.137)."
                    'VarNameVerarbNachverrVjAkonto = 11-gleich wie "NutzflSchlPos_BeTeil"
                    ObjVar.NutzflSumme = 0
                    If ObjData.Rows(0).Item("ObjNutzflSchlNr") = 0 Then ' = NutzflSchlPos_Bo
                        Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Objekt-Nr: " & ObjVar.Pr_ObjNr & vbNewLine & _
                       "Definition für Nutzfl-Schlüsselposition fehlt im Objektstamm." & vbNewLine & vbNewLine _
                       & "Verarbeitung wird abgebrochen." & vbNewLine & vbNewLine & vbNewLine & _
                       "Geben Sie anschließend im Objekt-Stamm, Abschnitt ""Obj-Schlüssel"",""Schlüsselpos.Nutzfl:"" die Objekt-Schlüsselposition der Nutzfläche ein," & _
                       "und wiederholen Sie dann die Önorm-Verarbeitung.", ToolTipIcon.Error)
                        VerarbAbgebrochen = True
                        Exit Sub
                    End If
                    'Nutzfläche:
                    ObjVar.SchlüsselPos = ObjData.Rows(0).Item("ObjNutzflSchlNr")
                    'SchlüsselSummeBilden ermittelt auch Anzahl Dezimalstellen des Schlüssels
                    'sowie die Schlüsselsumme
                    Dim ObjSumme As Decimal = SchlSummeBilden()

                    SchlBezeichErmitteln()
                    'ASchlKurzbezeich und SchlAnzDezimalen werden in "SchlSummeBilden" in 
                    'ObjVar.NutzflSchlBez und ObjVar.NutzflSchlAnzDezimalen übertragen 
                    If ASLData.Rows.Count > 0 Then
                        ObjVar.NutzflSchlBez = ASLData.Rows(0).Item("SchlKurzBezeich")
                        ObjVar.NutzflSchlAnzDezimalen = ASLData.Rows(0).Item("SchlAnzDezimalen")
                        ObjVar.NutzflSumme = ObjSumme
                    Else
                        'Achtung: Dadurch erfolgt verminderte Lauf-Geschwindigkeit, weil
                        'beim allerersten Aufruf der Tabelle "SchlüsselLagerAktJahrAllg(jahr) 
                        'zurückgesetzt wird!
                        'BenötigtBeiObjAbrNichtVorhanden
                        ObjVar.NutzflSchlBez = "Nutzfl."
                        ObjVar.NutzflSchlAnzDezimalen = 0
                        ObjVar.NutzflSumme = 0
                    End If
                    'Allg.Aufteilungssschlüssel
                    ObjVar.AllgSchlSumme = 0  ' = BkSumme

                    If ObjData.Rows(0).Item("ObjNutzflSchlNr") = 0 Then ' = NutzflSchlPos_Bo
                        Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Objekt-Nr: " & ObjVar.Pr_ObjNr & vbNewLine & _
                        "Definition für Nutzfl-Schlüsselposition fehlt im Objektstamm." & vbNewLine & vbNewLine & _
                        "Verarbeitung wird abgebrochen." & vbNewLine & vbNewLine & _
                        "Geben Sie anschließend im Objekt-Stamm, Abschnitt ""Obj-Schlüssel"",""Schlüsselpos.Nutzfl:"" die Objekt-Schlüsselposition der Nutzfläche ein," & _
                        "und wiederholen Sie dann die Önorm-Verarbeitung.", ToolTipIcon.Error)
                        VerarbAbgebrochen = True
                        Exit Sub
                    End If

                    ' The key position comes from the first block row. If there are no block rows
                    ' or that value is 0, the object's general key is used, and if both are 0 the
                    ' run stops.
                    If KkBlockDataAllg.Rows.Count > 0 Then ObjVar.SchlüsselPos = KkBlockDataAllg.Rows(0).Item("BkBlockSchlPos") Else ObjVar.SchlüsselPos = 0
                    If ObjVar.SchlüsselPos = 0 Then ObjVar.SchlüsselPos = ObjData.Rows(0).Item("ObjAllgAufteilSchlNr")
                    If ObjVar.SchlüsselPos = 0 Then
                        Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Objekt-Nr: " & ObjVar.Pr_ObjNr & vbNewLine & _
                        "Definition für Allg.Aufteil-Schlüsselposition fehlt im Objektstamm." & vbNewLine & vbNewLine & _
                        "Verarbeitung wird abgebrochen." & vbNewLine & vbNewLine & _
                        "Geben Sie anschließend im Objekt-Stamm, Abschnitt ""Obj-Schlüssel"",""Schlüsselpos.allg AufteilSchlüssel:"" die Objekt-Schlüsselposition des allgemeinen Aufteilungsschlüssels (meistens der Bk-Schlüssel) ein, der für dieses Objekt gilt und wiederholen Sie dann die Önorm-Verarbeitung.", ToolTipIcon.Error)

                        VerarbAbgebrochen = True
                        Exit Sub 'Kein Weiter, sonst Fehler
                    End If
                    'ObjektAllgAufteilSchlNr = Schlüssel für Liste "SchlüsselLag.."-Tabelle
                    ObjVar.SchlüsselPos = ObjData.Rows(0).Item("ObjAllgAufteilSchlNr")
                    SchlBezeichErmitteln()
                    'ASchlKurzbezeich und SchlAnzDezimalen werden in "SchlSummeBilden" in 
                    'ObjVar.AllgSchlBez und ObjVar.AllgSchlAnzDezimalen übertragen
                    'Verursachungsgerechter Verteilungsschlüssel = allg. Verteilschlüssel "BK"(Betriebskosten?)
                    ObjVar.AllgSchlSumme = SchlSummeBilden()
                    'Schlüsselpos.beim Objekt vorgegeben oder unter "Allg.Einst."?
                    If KkBlockDataAllg.Rows.Count > 0 Then ObjVar.AllgSchlPos = KkBlockDataAllg.Rows(0).Item("BkBlockSchlPos") Else ObjVar.AllgSchlPos = 0
                    If ASLData.Rows.Count > 0 Then

                        ObjVar.AllgSchlBez = ASLData.Rows(0).Item("SchlKurzBezeich")
                        ObjVar.AllgSchlAnzDezimalen = ASLData.Rows(0).Item("SchlAnzDezimalen")

                    Else
                        ObjVar.AllgSchlBez = "kein Schlüssel"
                        ObjVar.AllgSchlAnzDezimalen = 0
                    End If
                    'ObjVar.AnzKontenAbwAuft = AbrechnPos-Tabelle, Kontonummerliste - Abrechn.position, abw.Aufteilung" (nur manche Kosten unterliegen abweichenden Aufteilungsschlüsseln)
                    If ObjVar.AnzKontenAbwAuft > 0 Then

                        SchlSummenTabErstellen() 'Tabelle füllen

                    End If
                    LetzteObjNr = BeObjNr
                ElseIf ObjVar.ObjÜberspringen Then
                    'nur, wenn lfd. Obj überspringen
                    GoTo NächsteBe
                End If
                ' Set again for every unit, including units of an object that is already loaded,
                ' so the following steps always start from the object's general key.
                ObjVar.SchlüsselPos = ObjData.Rows(0).Item("ObjAllgAufteilSchlNr")

                BnVar = New BnVariablen
                BnVar.FNullBeNr = Format(brBe.Item("BeBeNr"), "0000")
                BnVar.FNullBnNr = Format(brBe.Item("BnBnNr"), "00")
                Call BasisTabelleFüllen(brBe)

                'BnVar.AllgBeEinzelSchlüssel ist zB BkS oder TyS aus AnteileSchlüssel.Nr
                'Alle sich auf ganze Jahre beziehenden, nicht "direkt" ad 760,...auf den 
                'Mieter vorgeschrieben darf. Anteche (WP,LPR,EA,..) Y =BK- B.Abr.auf 
                'ganze Jahre möglich(nur möglich, wenn AnteileschlüsselNrn ganzj.abr.Y sind
                BnVar.AllgBeEinzelSchlüssel = BeSchlüsselBetragSelect()
                BnVar.BnMwstProz = brBe.Item("BnMwstProzent")
                AllgAufteilSchlüsselZeile()


                'Wenn abw.Schlüssel vorhanden, wird die Fkt. gestartet
                If ObjVar.AnzKontenAbwAuft > 0 Then AbwAufteilSchlüsselZeilen()

                ' All ten slots start at 999, which marks an unused tax rate. The result loop
                ' stops at the first 999, so rates must be filled from slot 0 without gaps, and at
                ' most ten rates are shown.
                For X As Integer = 0 To 9
                    BnVar.TabMwstProz(X) = 999
                Next

                'alte Ergebnisse aus Other-DB zur sicheren Sortierung löschen
                Call AbrErgebnisseDeleten()

                ' True only for the first account of a unit; it is reset after each unit below.
                LetzteKontoBkblockPos = True   'für die erste DurchLauf
                BnVar.ZeilenAnz = 0
                BnVar.RömSumme = 0
                BnVar.PosSumme = 0
                BnVar.VerarbPos2 = "000300"
                ' CStr(100) & "000300" gives "100000300", the upper bound for the account loop.
                BnVar.VerarbPos1Pos2 = CStr(100) & BnVar.VerarbPos2 'Kto.Nr 900300 oder so
                BnVar.VorigeApos2 = 999999
                BnVar.vorigeKontoBkBlockPos = 999999

                If KkDataAllg.Rows.Count > 0 Then

                    'Für Rout."RömÜberschrZeile"
                    'Die Kontonrn. mit der VerarbPos 1 Pos2 laufend vergleichen:
                    'wenn größer, so Raushüpfen, da unnötigerweise alle Konten durchlaufen werden müßten!
                    'Wenn kleiner als die gegenständlichse Konto,so Konto überspr, da in
                    'Konten geben, die die "RömÜberschrZeile" und "AbcÜberschrZeile"" nicht anspricht,
                    'sonst würden amAnfang viele unnötige Konten durchlaufen usw

                    'Auszugebende Pos.2 laut Outputformat wird aus ABcPos intern gebildet
                    BnVar.APos1 = KkDataAllg.Rows(0).Item("KontoÖNORMAbrPos_I_II_III")
                    'VerarbPos3Pos1 = Konto.Sort.nr.Outputformat Pos 1
                    'VetglPos1 = Pos1Pos2 aus ABrKto
                    RömÜberschrZeile()
                    ' The ABC position is padded to six digits and prefixed with the I/II/III
                    ' position, e.g. 2 and 15 give "2000015". This is then compared with
                    ' VerarbPos1Pos2.
                    BnVar.VerglPos2 = Format(KkDataAllg.Rows(0).Item("KontoÖNORMAbrPos_ABC"), "000000")
                    BnVar.VerglPos1Pos2 = KkDataAllg.Rows(0).Item("KontoÖNORMAbrPos_I_II_III") & BnVar.VerglPos2
                    'Durchlaufe alle Konten, Funktionen SchützeVomBiSachaufteilung,
                    'BkBlockUeberschriftZeile,ObjGesamtSumme sind in Konten reingewoben
                    'Abbruchkriterium, letzte benutzte Nr ist kleiner gleister Vergleichsnummer aus ABrKto
                    'aus Tab BeObjkt
                    Dim LetztesKonto As Boolean = False
                    Dim KtoDurchlauf As Long = 0

                    ' The loop walks KkDataAllg in row order and continues while the next
                    ' account's position key is not above VerarbPos1Pos2. Rows must therefore be
                    ' sorted by that key, otherwise accounts after a larger key are never reached.
                    While LetztesKonto = False And BnVar.VerglPos1Pos2 <= BnVar.VerarbPos1Pos2
                        Dim DrKonto As DataRow = KkDataAllg.Rows(KtoDurchlauf)

                        Dim S As Decimal, H As Decimal
                        If IsDBNull(DrKonto.Item("S")) Then S = 0 Else S = DrKonto.Item("S")
                        If IsDBNull(DrKonto.Item("H")) Then H = 0 Else H = DrKonto.Item("H")

                        Dim Betrag As Decimal
                        Betrag = S - H
                        ' An account whose debit minus credit is zero gives no line but still
                        ' advances the counter. A missing S or H counts as 0.
                        If Betrag = 0 Then GoTo NächsteAbrZeile

                        Kontenzeile(brBe, LetzteKontoBkblockPos, KtoDurchlauf)

NächsteAbrZeile:
                        DrKonto = Nothing

                        KtoDurchlauf = KtoDurchlauf + 1
                        System.Windows.Forms.Application.DoEvents()

                        ' This is checked before the next row is read, so Rows(KtoDurchlauf) is
                        ' never read past the end.
                        If KkDataAllg.Rows.Count = KtoDurchlauf Then
                            LetztesKonto = True
                            Exit While
                        End If
                        'Neue Vergleichsnummer holen
                        Dim DrNächstesKonto As DataRow = KkDataAllg.Rows(KtoDurchlauf)
                        BnVar.VerglPos2 = Format(DrNächstesKonto.Item("KontoÖNORMAbrPos_ABC"), "000000")
                        BnVar.VerglPos1Pos2 = DrNächstesKonto.Item("KontoÖNORMAbrPos_I_II_III") & BnVar.VerglPos2
                        DrNächstesKonto = Nothing
                    End While

                End If

                'Bei zu verarbeitender Bewegung wurde mindestens einmal ein Konto funditz gemacht?
                'oder Aufteilungs-bzw.Betragsdifferenz aufgrund ersetzter Schlüsselmethoden
                If BnVar.ZeilenAnz > 0 Then
                    If LetzteKontoBkblockPos = False Then BnVar.ZwischenSummeBe = BnVar.ZwischenSummeBe + BnVar.BeAnteiligerBetrag

                    If LetzteKontoBkblockPos = True Then BnVar.ZwischenSummeBe = BnVar.ZwischenSummeBe + BnVar.BeAnteiligerBetrag

                    'SummenZeile Nutzungsobjekt(1.Zeile) bzw.Buchungsobjekt (2.,...Zeile)
                    Call Usttab_Aufteildiff_beseitigen()
                End If

                LetzteKontoBkblockPos = False

                'abwSchlüssel
                'Hier wird der abwSchlüssel verarbeitet
                If ObjVar.AnzKontenAbwAuft > 0 Then AbweichendeAufteilung(brBe)

                'Nach Aufteilung wird der Mehrwersteueranteil aufsummiert
                'GasamtAufwand = Auszuweisende Gesamtsumme
                'SummenZeile
                BnVar.GesamtAufwandSumme = BnVar.ZwischenSummeBe

                ' No tax lines when the object has neither general nor differing allocation
                ' accounts.
                If ObjVar.AnzKontenAllgAuft = 0 And ObjVar.AnzKontenAbwAuft = 0 Then

                Else
                    UmsatzsteuerZeilen()
                End If

                'AllgEinstNr = 137 = "BeAbr.allgem.Nachverr.Posten in Akonto(0=Nein,1=Ja)"
                'VarNameVerarbNachverrVjAkonto = 11-gleich wie "NutzflSchlPos_BeTeil"
                'Bk-Abr.allgem. Nachverr.Posten in Akonto(0=Nein,1=Ja)
                'Hinweis: Die Abrechnung von Kosten, die gemäß den ansonsten
                'geltenden Abr.Grundsätzen rückwirkend auf das Vorjahr verteilt
                'werden, ist ohne Berücksichtigung des rechtsgültigen allg. Auftlg.
                'Schlssels nicht EdvTechn.möglich. (siehe auch HV-Allg.Einst.par.137)."
                If brBe.Item("BeTypus") > 0 Then

                    'Texte(11)="Neubewertung bzw.Tilgung"
                    'Texte(12)="Annuität(Tilgung, Zinsen u.ä.)"
                    'Die Pos sind mit variab.Nr verknüpft (s.Texte-Tab.)
                    Call BeVoSelectPoart(16) 'Neubewert./Tilgung
                    If VoData.Rows.Count > 0 Then
                        Call RücklageZeilen()
                    End If
                    Call BeVoSelectPoart(17) ' Annuität(Tilgung, Zinsen u.ä.)
                    If VoData.Rows.Count > 0 Then
                        Call AnnuitätenZeilen()
                    End If

                End If
                'SummenZeile
                Call GesamtAufwandSummenZeile()
                Dim VoVonNr As Integer
                Dim VoBisNr As Integer
                'Bk-Abr.allgem. Nachverr.Posten in Akonto(0=Nein,1=Ja)
                If NachverrPoInAkonto = True Then
                    ' The selected prepayment entries depend only on setting 137 from AeSelect: 20
                    ' to 35 when it is on, 999 as both bounds when it is off.
                    VoVonNr = 20
                    VoBisNr = 35
                Else
                    VoVonNr = 999
                    VoBisNr = 999
                End If
                Call BeVoSelectAkonti(VoVonNr, VoBisNr) 'Nachverrechnung im Akonto
                Call BeAkontoZeilen()

                'Vortrag der vorangegangenen Saldo=Sal
                'nicht Voperiode selektieren, wegen 990000-Kohlepos-AnnInAk 
                Call BeSaldoVortragZeilen()
                'Summenzeile für das Ergebnis ohne ust
                Call GesamtErgebnisZeile()
                Dim aa As Integer = 0
                Do
                    ' Ends at the first unused slot (999) or after slot 9.
                    If BnVar.TabMwstProz(aa) = 999 Then Exit Do
                    'Hier wird pro MwSt Prozentsatz eine summarische Zeile erstellt
                    Call ErgebnisNachUstBasenEinzelzeile(aa)
                    aa = aa + 1
                Loop While aa <= 9

                Call progBar.PerformStep()
                Application.DoEvents()

                Call ExportObjektToPDF(BeObjNr, brBe.Item("BeBeNr"), brBe.Item("BnBnNr"), _
                                        ObjVar.Pr_ObjNr & BnVar.FNullBeNr & BnVar.FNullBnNr, AbrechnenDokumentieren)

NächsteBe:  Next brBe
            hvwPrinter.Dispose()

        Catch Ex As Exception
            ProgrammName = "frmKurzfassung, in TabelleFüllen"
            VbStandardFehler(Ex)
        End Try
    End Sub

    Private Sub BasisTabelleFüllen(ByVal BeRow As DataRow)
        Try
            Dim AnschrZeile1 As String = ""
            Dim DrBasis As DataRow = ÜbergabeTabelleBasis.NewRow
            With DrBasis
                ' EDVNr joins object (5), unit (4) and Bn (2) digits, e.g. 42, 7 and 3 give
                ' "00042000703". The same key is passed to the PDF export.
                .Item("EDVNr") = ObjVar.Pr_ObjNr & BnVar.FNullBeNr & BnVar.FNullBnNr

                AnschrZeile1 = RTrim(BeRow.Item("BeStrasse"))
                ' An empty string equals Nothing in VB, so the comma is added only when a street
                ' is present, e.g. "Gasse 3, 1010 Wien".
                If AnschrZeile1 <> Nothing Then AnschrZeile1 = AnschrZeile1 & ", "
                AnschrZeile1 = AnschrZeile1 & BeRow.Item("BePlz") & " " & BeRow.Item("BeOrt")


                .Item("Liegenschaft") = AnschrZeile1
                ' The period dates are set once at the start and are the same for all units.
                .Item("Abrvon") = AbrVonDatum 'einmalig bei Start
                .Item("AbrBis") = AbrBisDatum 'einmalig bei Start

                Anschrift = New AnschrObj

                'Aus Bewegt.werden bei E-Techn.Buchungen: BeNamSymb1,
                'Bei manuellen Buchg: AdrNummer1 AdrNummerTelRFax 
                'und AdrNummerMail aus der Tab "BeAdr"
                'Bestandteildaten in "BnVar" werden aus der gefilterten Adresstabelle geholt
                'Summen und Temp-Variablen in "ObjVar" werden pro GD und Konto gesammelt 
                allgBeVsAdresseBildenNeu(BeRow)

                .Item("Anrede") = AnredeBildenAdrNr(Info, Anschrift.AnschrAnrSymb, False)

                ' The second name line is added only when it is not empty.
                .Item("Name") = Anschrift.AnschrName & IIf(Anschrift.AnschrName2 = "", "", vbNewLine & Anschrift.AnschrName2)

                Dim AnschrTuerNr As String
                If RTrim(Anschrift.AnschrTuerNr) = Nothing Then
                    AnschrTuerNr = Nothing
                Else
                    AnschrTuerNr = "Tür: " & Anschrift.AnschrTuerNr
                End If

                Dim NationalitätSymb As String
                If RTrim(Anschrift.AnschrNationalitätSymb) = Nothing Then
                    NationalitätSymb = Nothing
                Else
                    ' "AUT" or "A" in any case gets no prefix. Other codes go in front of the
                    ' postcode, e.g. "D" and "80331" give "D-80331".
                    If UCase(Anschrift.AnschrNationalitätSymb) = UCase("aut") Or UCase(Anschrift.AnschrNationalitätSymb) = UCase("a") Then
                        NationalitätSymb = Nothing
                    Else
                        NationalitätSymb = RTrim(Anschrift.AnschrNationalitätSymb) & "-"
                    End If
                End If
                Dim AnschrStrasseHausNr As String = RTrim(Anschrift.AnschrStrasse)

                ' Block, stairs and floor are appended with "/" when set, e.g. "Gasse 3/2/1/5 Tür:
                ' 7". Without a door number a trailing space remains.
                If Anschrift.AnschrBlock = Nothing Then

                Else
                    AnschrStrasseHausNr = AnschrStrasseHausNr & "/" & Anschrift.AnschrBlock
                End If

                If Anschrift.AnschrStiege = Nothing Then

                Else
                    AnschrStrasseHausNr = AnschrStrasseHausNr & "/" & Anschrift.AnschrStiege
                End If

                If Anschrift.AnschrStock = Nothing Then

                Else
                    AnschrStrasseHausNr = AnschrStrasseHausNr & "/" & Anschrift.AnschrStock
                End If

                AnschrStrasseHausNr = AnschrStrasseHausNr & " " & AnschrTuerNr
                .Item("Adresse") = AnschrStrasseHausNr
                .Item("Plz") = NationalitätSymb & Anschrift.AnschrPlz
                .Item("Ort") = Anschrift.AnschrOrt


                'Wenn TopName nicht bei Bew möglich, so aus BeObjmitBez,
                .Item("Nutzungsobjekt") = BeTopNameBilden(BeRow)


            End With
            ÜbergabeTabelleBasis.Rows.Add(DrBasis)

        Catch Ex As Exception
            ProgrammName = "frmKurzfassung, in BasisTabelleFüllen"
            VbStandardFehler(Ex)
        End Try
    End Sub


#End Region

End Class
