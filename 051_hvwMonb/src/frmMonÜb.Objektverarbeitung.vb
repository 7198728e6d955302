' Runs the real posting phase of the monthly transfer: EchtverarbPhase walks every object row in
' ObjDaten and, for each, takes or reuses a journal number, posts the object through
' ObjVerarbeitung, HonorareUndHbBuchungen, ObjektAbschluss and HonorarVerarbeitung, and prints and
' exports to PDF when the journal received postings. A second pass groups the posted objects by
' the integer values from ErstelleBnAdrSubBnEdvNummern and runs the SubBn processing once per
' group. The methods share form-level state: BuchJournalNr, the booking tables BuData,
' SubBnBuData, BbData and HbData, the flags OO_FileEnde, VerarbAbgebrochen and
' abbruchWegenDoppelverbuchung, the progress bars and the err context fields. Each method catches
' its own exceptions and hands them to err.VbStandardFehler together with its own name.
Imports combit.ListLabel24
Imports quariRa.funktionen

Partial Public Class frmMonÜb
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Controls the whole real run; the order matters because every step reads BuchJournalNr and
    ''' the booking tables left behind by the step before it.
    ''' </summary>
    Private Sub EchtverarbPhase()
        Try
            Dim VerbuchungsDatum, AuswMonStatus, LetzterTagAuswMon As Date
            Dim VarShHistoryObj As New Generic.List(Of Integer)
            Dim VarMaxDatum As String

            Dim objRow As DataRow
            Dim i As Integer

            ' The transfer status label is used only to advance the client's stored status date;
            ' the UPDATE has no WHERE clause, so it sets every row of AllgMandDaten.
            VerbuchungsDatum = CDate(Me.lblÜberleitMonstat.Text)

            If VerbuchungsDatum > CDate(MaData.Rows(0)("MandMonStatusDatum")) Then
                'Monatsstatus in Mand-Arbeitstabelle aktualisieren
                VarMaxDatum = FormatDatumForQueryString(VerbuchungsDatum)
                dbMandant.ChangeDaten("UPDATE AllgMandDaten SET MandMonStatusDatum = " & VarMaxDatum, Nothing)
            End If

            ' progBar counts objects and is stepped once per object at the end of ObjVerarbeitung,
            ' while progBar0 counts the phases of the run.
            ObjRowCounter = 0
            progBar.Maximum = ObjDaten.Rows.Count
            progBar.Value = 0
            progBar0.Increment(1)

            ' If the selected month cannot be parsed as a date, the run falls back to
            ' Info.Monatsstatus.
            If Not Date.TryParse(Me.inpAuswahlMonStat.Text, AuswMonStatus) Then AuswMonStatus = CDate(Info.Monatsstatus) Else AuswMonStatus = CDate(Me.inpAuswahlMonStat.Text)
            LetzterTagAuswMon = funktionen.dhLastDayinMonth(AuswMonStatus)
            ' VerbuchungsDatum is overwritten here: from this point on it holds the booking date
            ' the user entered, not the status label value.
            VerbuchungsDatum = CDate(Me.inpVerbuchDatum.Text)

            ' Holds the result of HatteObjekteKeineEinzigeBuchung for the previous object, so True
            ' means the previous journal got no postings at all; it is False for the first object.
            Dim objektverbucht As Boolean = False
            ' Collects object number to journal number for every object that received postings,
            ' and it feeds the SubBn pass after the loop.
            Dim ObjNrJourNrListWeg As New Dictionary(Of Integer, Integer)

            For Each objRow In ObjDaten.Rows

                ' Stores the object number in the error context so that a failure inside any of
                ' the following calls reports which object was being processed.
                err.objNrbeiFehler = CInt(objRow("ObjNummer"))

                If Not objektverbucht Then

                    ' A new journal number is drawn only when the previous journal was used;
                    ' otherwise the unused BuchJournalNr is reassigned to this object in
                    ' BhJahresDaten, so no empty journal is left behind.
                    JournalNrEntnahmeCheck(CInt(objRow("ObjNummer")), VerbuchungsDatum.Year, AuswMonStatus, False, 0)

                Else

                    ÄndereObjNrInBhJahresDaten(VerbuchungsDatum.Year, CInt(objRow("ObjNummer")))

                End If

                objektverbucht = False

                ' Resets the object-level collective sum before this object's units are processed.
                ObjSammelSumme = 0D

                err.journalNummer = BuchJournalNr
                Call ObjVerarbeitung(True, objRow, AuswMonStatus, VerbuchungsDatum)

                ' Clears the unit and tenant numbers left over from ObjVerarbeitung, so that
                ' errors in the fee and house-account bookings are not charged to the last tenant.
                err.beNrbeiFehler = 0
                err.bnNrbeiFehler = 0
                HonorareUndHbBuchungen(True, objRow)

                Call ObjektAbschluss(True, CInt(objRow("ObjNummer")), VerbuchungsDatum, False)

                err.beNrbeiFehler = 0
                err.bnNrbeiFehler = 0

                ' Pr_ObjNr is the formatted object number that ObjVerarbeitung sets for the
                ' current object.
                Me.lblProgress.Text = "Verarbeite Honorare... " & Pr_ObjNr

                HonorarVerarbeitung(CInt(objRow("ObjNummer")))

                ObjRowCounter += 1
                TestKeuschObjSumme = 0
                ' Checks whether the current journal number got any booking rows; when the end of
                ' the file was reached and nothing was posted, the loop stops at once.
                objektverbucht = HatteObjekteKeineEinzigeBuchung()
                If OO_FileEnde And objektverbucht Then
                    Exit For
                End If

                If objektverbucht = True Then
                    'NOP
                Else
                    ' The printing and export steps below run only when optNurDrucken is
                    ' unchecked, but the rollover reset and the recording of the journal still
                    ' happen in both cases.
                    If optNurDrucken.Checked = False Then

                        ' Saves the progress value because the print steps can change it. The
                        ' restore is wrapped in its own Try because assigning a value outside the
                        ' bar's Minimum..Maximum range throws.
                        i = progBar.Value
                        'Geteilte Vorschreibung zum Monatsersten
                        BuildTabelleGeteilteVoschreibung()

                        Call GeteilteVoschrDrucken(AuswMonStatus, LetzterTagAuswMon, CInt(objRow("ObjNummer")))
                        Call GeteilteVoschrDruckenSubBn(AuswMonStatus, funktionen.dhLastDayinMonth(AuswMonStatus), 0)
                        ' The journal caption combines the journal number with the formatted
                        ' object number, for example journal 4711 gives "4711 / Objekt: " followed
                        ' by Pr_ObjNr.
                        Call ErstelleBuchungsJournal(BuchJournalNr.ToString & " / Objekt: " & Pr_ObjNr)
                        Call SetLuLVariables()

                        ExportToPdf(objRow)

                        Try
                            Me.progBar.Value = i
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    End If

                    ResetRollung(CInt(objRow("ObjNummer")))
                    ' An object number may be recorded only once. A second Add with the same key
                    ' throws, and the outer Catch then ends the whole run.
                    ObjNrJourNrListWeg.Add(CInt(objRow("ObjNummer")), BuchJournalNr)

                    If OO_FileEnde Then Exit For 'Die Verarbeitung wurde aufgrund Datei(Blatt)ende abgebrochen!

                End If

            Next objRow


            ' SubBn pass: runs only if at least one object produced postings.
            If ObjNrJourNrListWeg.Count > 0 Then
                ' Maps string keys to integer group values. Every distinct value is processed as
                ' one group, using the journal number that was current when the object loop ended.
                Dim VerbuchenZielObjNrlistAdress As Generic.Dictionary(Of String, Integer) = ErstelleBnAdrSubBnEdvNummern(ObjNrJourNrListWeg)

                If VerbuchenZielObjNrlistAdress IsNot Nothing AndAlso VerbuchenZielObjNrlistAdress.Count > 0 Then
                    Dim SaveBNr As Integer = BuchJournalNr
                    Dim AlteBnNr As Integer = 0

                    For Each ObjNrAdrNrInhalt As Integer In VerbuchenZielObjNrlistAdress.Values

                        ' AlteBnNr remembers the last group value, so consecutive entries with the
                        ' same value trigger only one SubBn run.
                        If AlteBnNr <> ObjNrAdrNrInhalt Then

                            'SubBn-Verarbeitung
                            AlteBnNr = ObjNrAdrNrInhalt

                            ' Collects all keys that share the current value, for example {"12":7,
                            ' "15":7, "20":9} with value 7 yields ["12","15"].
                            Dim VerbuchenListObjLocal As List(Of String) = (From sh In VerbuchenZielObjNrlistAdress.Keys Where VerbuchenZielObjNrlistAdress(sh) = ObjNrAdrNrInhalt).ToList

                            BnSammelkontoSub = ""
                            BnSammelkontoSub = funktionen.getAdrSubBnSammelkontonr(ObjNrAdrNrInhalt, Info)

                            ' A missing collective account only produces a message, and the group
                            ' is still posted afterwards.
                            If Trim(BnSammelkontoSub).Length = 0 Then
                                MsgBox("KANN NICHT OHNE SAMMELKONTO VERBUCHT WERDEN ")
                            End If

                            ' The journal number saved before the group loop is passed in as the
                            ' last argument, together with True, so the journal number check runs
                            ' in SubBn mode.
                            JournalNrEntnahmeCheck(ObjNrAdrNrInhalt, VerbuchungsDatum.Year, AuswMonStatus, True, SaveBNr) 'Journal-Nr Entnahme für Subbn-Verarbeitung
                            SubBnObjVerarbeitung(True, ObjNrAdrNrInhalt, VerbuchenListObjLocal, AuswMonStatus, VerbuchungsDatum, ObjNrJourNrListWeg)

                            ' When a double-posting abort has been flagged, the remaining groups
                            ' are skipped and the run is marked as failed and aborted.
                            If abbruchWegenDoppelverbuchung Then
                                Me.GesamtFehlerEingetreten = True
                                VerarbAbgebrochen = True
                                Exit For
                            End If

                            Dim IstObjBuchFrei As Boolean = HatteObjekteKeineEinzigeBuchung()

                            If IstObjBuchFrei = True Then
                                'NOP
                            End If

                        End If
                    Next ObjNrAdrNrInhalt
                End If
            End If

            If optNurDrucken.Checked = False Then progBar0.Increment(1)
            ' Any error flag, abort flag or end-of-file condition makes the run count as failed
            ' and tells the user to restore the backup. Only a clean run sets
            ' MonatswechselOkMeldung.
            If EchtverbuchungsFehlerEingetreten Or VerarbAbgebrochen Or OO_FileEnde Then
                MsgBox("Die Echtdurchführung ist nicht erfolgreich verlaufen." & vbCrLf & "Die Dateien können datumsmäßig dadurch unkonsistent geworden sein." & vbCrLf & "Sie müssen veranlassen, daß durch Rücksicherung von einer Datensicherung der ursprüngliche Zustand  v o r  dem Monatswechsel wiederhergestellt wird und anschließend die Monatswechselverarbeitung wiederholen.")
            Else
                MonatswechselOkMeldung = True
            End If

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in EchtverarbPhase"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up Info.ListLabel to print directly, without the file-selection or print-options
    ''' dialogs, and then has an hvwPrintDialog write the current object's output as a PDF.
    ''' </summary>
    Private Sub ExportToPdf(ByVal objRow As DataRow)
        Try
            ' The result of SaveToDokuVerw decides, through bInDokuSpeichern, whether the PDF is
            ' also stored in the document management.
            Dim storeToDoku As Boolean = funktionen.SaveToDokuVerw(Info)

            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            Info.ListLabel.AutoShowPrintOptions = False

            lblProgress.Text = "Exportiere PDF...  Journal-Nr.: " & BuchJournalNr.ToString & " / Objekt: " & funktionen.FormatierteObjNr(objRow("ObjNummer"))
            Application.DoEvents()

            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            Dim pfad As String = funktionen.getDokPath()
            pfad += Info.MandantNummer & "\"
            pfad += objRow("ObjNummer") & "\"
            hvwPrinter.bInDokuSpeichern = storeToDoku
            hvwPrinter.intArt = 1
            hvwPrinter.ObjNr = objRow("ObjNummer")
            ' The file name is built from the selected month, for example "03.2024" becomes
            ' CDate("01.03.2024") and then "MonÜb_03-2024". This relies on day-first date parsing.
            hvwPrinter.DirectPDF("MonÜb_" & Format(CDate("01." & inpAuswahlMonStat.Text), "MM-yyyy"), False)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in ExportToPdf"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The result starts as False. It becomes True when BuData is Nothing or has no row with
    ''' BuJournalNr equal to BuchJournalNr, and a True turns back to False when BbData or HbData
    ''' holds a row for that journal number. If an exception occurs, the function falls through and
    ''' returns the default False, so callers treat the object as having postings.
    ''' </summary>
    Private Function HatteObjekteKeineEinzigeBuchung() As Boolean
        Try
            Dim LocalBuRows() As DataRow
            Dim ObjekthatEinzigeBuchung As Boolean = False


            If IsNothing(BuData) Then
                ObjekthatEinzigeBuchung = True
            Else
                LocalBuRows = BuData.Select("BuJournalNr = " & BuchJournalNr, "")

                If LocalBuRows.Length = 0 Then
                    ObjekthatEinzigeBuchung = True
                End If
            End If

            If ObjekthatEinzigeBuchung = True Then
                If IsNothing(SubBnBuData) Then
                    ObjekthatEinzigeBuchung = True
                Else
                    LocalBuRows = SubBnBuData.Select("BuJournalNr = " & BuchJournalNr, "")

                    If LocalBuRows.Length = 0 Then
                        ObjekthatEinzigeBuchung = True
                    End If
                End If
            End If

            If ObjekthatEinzigeBuchung = True Then
                If Not IsNothing(BbData) Then

                    LocalBuRows = BbData.Select("BbJournalNr = " & BuchJournalNr, "")
                    If LocalBuRows.Length > 0 Then
                        ObjekthatEinzigeBuchung = False
                    End If
                End If
            End If

            If ObjekthatEinzigeBuchung = True Then
                If Not IsNothing(HbData) Then

                    LocalBuRows = HbData.Select("HbJournalNr = " & BuchJournalNr, "")
                    If LocalBuRows.Length > 0 Then
                        ObjekthatEinzigeBuchung = False
                    End If
                End If
            End If

            Return ObjekthatEinzigeBuchung

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in HatteObjekteKeineEinzigeBuchung"
            err.VbStandardFehler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Moves the current journal record of the booking year to a different object by rewriting
    ''' BhJournalObjNr for BuchJournalNr, so a journal that received no postings can be reused for
    ''' the next object.
    ''' </summary>
    Private Sub ÄndereObjNrInBhJahresDaten(ByVal buchungsJahr As Integer, ByVal objNr As Integer)
        Try
            dbMandant.ChangeDaten("UPDATE BhJahresDaten SET BhJournalObjNr = " & objNr _
                                & " WHERE BhJournalNr = " & BuchJournalNr _
                                & " AND BhJahr = " & buchungsJahr, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in ÄndereObjNrInBhJahresDaten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub ObjVerarbeitung(ByVal EchtVerarbeitung As Boolean,
                              ByVal ObjRow As DataRow,
                              ByVal AuswMonStatus As Date,
                              ByVal VerbuchungsDatum As Date)

        '[Beschreibung]
        'Es wird der Bestandseinheitendatenbank des Objektes sequentiell vom Anfang
        'bis zum Ende durchlaufen. Jede Bestandseinheit wird als Parameter mit der
        'Routine BeVerarbeitung aufgerufen.
        'AnzahlObjBe enthaelt die Anzahl der im Objekt enthaltenen Bestandseinheiten
        Dim ObjektAbrechnungsParameter As DataRow
        ' Note that BeDaten and aArbeitsObjekte hold SQL fragments, not data.
        Dim BeDaten, aArbeitsObjekte As String
        Dim BeDatensatz As DataTable
        Dim CheckedNow As Boolean
        Dim ChkDatumErgebnis As Integer

        Try
            AnzahlObjBe = 0

            With ObjRow

                ' Objects locked by ObjAuslSperr = 1 are skipped with a message. The early exit
                ' also skips the progress step at the end of this method.
                If Not IsDBNull(ObjRow.Item("ObjAuslSperr")) Then
                    If ObjRow.Item("ObjAuslSperr") = 1 Then
                        MsgBox("Achtung: ObjektNr. " & funktionen.FormatierteObjNr(CInt(ObjRow.Item("ObjNummer"))) & " wurde aufgrund einer Auslagerung dessen gesperrt und wird somit nicht übergeleitet.", MsgBoxStyle.OkOnly, "Hinweis")
                        Exit Sub
                    End If
                End If

                ' A null first log date is replaced by 30.12.1899, the zero date of OLE
                ' Automation, which serves here as the marker for "not set".
                If Not ObjRow.IsNull("ObjErstesRestguthabenLogDatum") Then
                    ErstesRestguthabenLogDatum = ObjRow.Item("ObjErstesRestguthabenLogDatum") 'ab MD 7.81 sichern ErstesRestguthabenLogDatum
                Else
                    ErstesRestguthabenLogDatum = CDate("30.12.1899")
                End If

                ' Only a real run records the first log date, and afterwards it uses the selected
                ' month as that date.
                If ErstesRestguthabenLogDatum = CDate("30.12.1899") And EchtVerarbeitung Then

                    AktualisiereErstesLogDatum()
                    ErstesRestguthabenLogDatum = AuswMonStatus

                End If

                Pr_ObjNr = funktionen.FormatierteObjNr(ObjRow.Item("ObjNummer"))

                If EchtVerarbeitung = True Then
                    Me.lblProgress.Text = "Verarbeite Objekt... " & Pr_ObjNr
                Else
                    Me.lblProgress.Text = "Prüfe Objekt... " & Pr_ObjNr
                End If
                Application.DoEvents()

                ' The foreign-currency flag is reset for each object. It is set when any charge of
                ' the object carries a non-empty currency code, and swcode then takes the code of
                ' the first such row.
                fremdwae = False '10.12.13
                Dim ausgabetabMandmix As DataTable = dbMandant.GetDatenAsDataTable("SELECT VoPoFremdWKz  " &
                                                                                    "FROM Vorschreibungen  " &
                                                                                    "WHERE VoPoObjNr = " & CInt(Pr_ObjNr) &
                                                                                    " AND (VoPoFremdWKz Is Not Null And Len(VoPoFremdWKz)> 0);")
                If (ausgabetabMandmix.Rows.Count > 0) Then
                    fremdwae = True
                    swcode = ausgabetabMandmix.Rows(0).Item("VoPoFremdWKz")
                End If

                ObjTabelleInitialisieren(ObjRow)
                ImObjektEinzelbuchungen = False 'Am Bestandseinheit(Bh)-Ende

                ' Verarbeitung der Bestandnehmerdaten
                If EchtVerarbeitung = False Then
                    ' In a check run (EchtVerarbeitung False), BuData is loaded from the year
                    ' table, for example ObjKanzleiBuchungen2024. It holds the transfer bookings
                    ' (BuHerkunft 10) of this object in the booking month, and any hit means the
                    ' month was probably posted already.
                    BuData = dbMandant.GetDatenAsDataTable("select * from ObjKanzleiBuchungen" & AuswMonStatus.Year & " WHERE BuObjNr = " & Pr_ObjNr & " AND datepart('m', BuDatum) = " & VerbuchungsDatum.Month & " And BuHerkunft = 10")
                    If BuData.Rows.Count > 0 Then
                        Dim DatenZeile As DataRow = BuData.Rows(0)
                        If MsgBox("Objekt: " & Pr_ObjNr & vbCrLf _
                                & "Diese Durchführung führt wahrscheinlich zu einer Doppel- oder Mehrfachverbuchung." & vbCrLf _
                                & "Bereits Monats-Überleitungsbuchungen mit Journal-Nr: " & DatenZeile.Item("BuJournalNr") _
                                & " Datum: " & DatenZeile.Item("BuDatum") & " festgestellt." & vbCrLf & vbCrLf _
                                & "Wollen Sie diese Verarbeitung abbrechen ?" & vbCrLf _
                                & "Ja für Abbrechen, Nein für Weiterverarbeitung klicken",
                            MsgBoxStyle.YesNo, "Verdacht Mehrfachverbuchung") = vbYes Then

                            ' Answering Yes sets the shared abort flag and leaves without
                            ' processing any units, and EchtverarbPhase checks this flag after
                            ' each SubBn group.
                            abbruchWegenDoppelverbuchung = True
                            Exit Sub

                        Else
                            DatenZeile = Nothing
                        End If
                    End If

                End If

                ' Units with BeArt below 99 are joined to their tenants on object and unit number.
                ' The sort by object, unit and tenant keeps each unit's tenants adjacent and in
                ' ascending order, and the look-ahead loop below depends on that.
                BeDaten = "Bestandseinheitsdaten.BeObjNr = " & Pr_ObjNr & " AND Bestandseinheitsdaten.BeArt < 99 "

                aArbeitsObjekte = "BeObjNr, BeBeNr, BeAktuellBnNr, BeTypus, BeStrasse, BeTuerNr, BePlz, BeOrt,  BeRestguth, BnBnNr, BnName, BnName2, BnMwstProzent, BnVorschreibArtSymbol, " &
                " BnAuszugsDatum, BnBezugsDatum, AdrNr  FROM BestandseinheitsDaten "
                Dim aVerknuepfung As String = "INNER JOIN BestandnehmerDaten on (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) WHERE " & BeDaten

                Dim aSortierung As String = " ORDER BY BeObjNr, BeBeNr, BnBnNr"
                BeDatensatz = dbMandant.GetDatenAsDataTable("SELECT " & aArbeitsObjekte & aVerknuepfung & aSortierung)
                CheckedNow = True
                BeRowCount = 0
                ' The checked period runs from the entered booking date to the date that
                ' dhLastDayinMonth returns for it.
                Dim fromDate As Date = DateValue(Me.inpVerbuchDatum.Text)
                Dim toDate As Date = funktionen.dhLastDayinMonth(fromDate)

                ' BeRowCount is also changed inside the loop body. In VB.NET this moves the For
                ' counter too, so rows consumed by the look-ahead are not visited again.
                For BeRowCount = 0 To BeDatensatz.Rows.Count - 1
                    Leerstehung = False
                    CheckedNow = True

                    ObjektAbrechnungsParameter = BeDatensatz.Rows(BeRowCount)
                    'merken, was soeben zuletzt verbucht und normal als Einzelbuchung ausgegeben wurde.
                    AltMaxBnObj = CInt(ObjektAbrechnungsParameter("BeobjNr"))
                    AltMaxBnBe = CInt(ObjektAbrechnungsParameter("BebeNr"))
                    AltMaxBnBn = CInt(ObjektAbrechnungsParameter("BnbnNr"))

                    ' chkDate returns a code that classifies the tenant's move-in and move-out
                    ' dates against the period. The values 11, 21 and 0 start the look-ahead, 12
                    ' and 22 end it, and values above 22 select the row for posting.
                    ChkDatumErgebnis = funktionen.chkDate(CDate(ObjektAbrechnungsParameter("BnBezugsdatum")), CDate(ObjektAbrechnungsParameter("BnAuszugsdatum")), fromDate, toDate)

                    If ChkDatumErgebnis = 11 Or ChkDatumErgebnis = 21 Or ChkDatumErgebnis = 0 Then

                        'vor dem BN war Leerstehung, suche nächsten passenden BN aus dem Leerstehungs-Zeitraum
                        Dim summeBnLeerstehung As Integer = 0
                        ' Counts the unit's tenants, and the look-ahead runs from the current
                        ' tenant number up to that count minus one. For example, 3 tenants and
                        ' BnBnNr 1 allow at most two further rows.
                        Dim idx As Integer = CInt(ObjektAbrechnungsParameter("BnBnNr"))

                        Leerstehung = True
                        Dim dt As DataTable = dbMandant.GetDatenAsDataTable("SELECT COUNT(*) as [AnzBn] FROM Bestandnehmerdaten " _
                                                                          & " WHERE BnObjNr = " & AltMaxBnObj _
                                                                   & " AND BnBeNr = " & AltMaxBnBe)

                        If (dt.Rows.Count > 0 AndAlso Not dt.Rows(0).IsNull("AnzBn")) Then
                            summeBnLeerstehung = CInt(dt.Rows(0).Item("AnzBn"))

                        End If

                        For idx = idx To summeBnLeerstehung - 1

                            AltMaxBnBn = CInt(ObjektAbrechnungsParameter("BnBnNr"))

                            If (BeDatensatz.Rows.Count = BeRowCount) Then
                                Leerstehung = True
                                Exit For
                            End If

                            ' Advances to the next row, but stays on the last row of the set when
                            ' the end is reached.
                            BeRowCount += 1
                            If BeRowCount = BeDatensatz.Rows.Count Then 'ende des sets, letzten BNr-Wert filtern
                                BeRowCount -= 1
                            End If
                            If BeDatensatz.Rows.Count = BeRowCount Then
                                Leerstehung = True
                                BeRowCount -= 1
                                Exit For
                            End If

                            ChkDatumErgebnis = funktionen.chkDate(CDate(BeDatensatz.Rows(BeRowCount)("BnBezugsdatum")), CDate(BeDatensatz.Rows(BeRowCount)("BnAuszugsdatum")), fromDate, toDate)

                            ' When the next tenant also falls into a vacancy, the loop steps back
                            ' one row and re-evaluates it, so the outer loop's next pass arrives
                            ' at the row that was found.
                            If ChkDatumErgebnis = 12 Or ChkDatumErgebnis = 22 Then 'gefundener Bn ist ebenfalls Leerstehung, holen und beenden
                                Leerstehung = True
                                BeRowCount -= 1
                                ChkDatumErgebnis = funktionen.chkDate(CDate(BeDatensatz.Rows(BeRowCount)("BnBezugsdatum")), CDate(BeDatensatz.Rows(BeRowCount)("BnAuszugsdatum")), fromDate, toDate)

                                Exit For
                            End If

                            ' A tenant that has to be posted replaces the current parameters, and
                            ' BeRowCount stays on that row.
                            If ChkDatumErgebnis > 22 Then 'gefundener Bn gilt es zu verbuchen
                                Leerstehung = False
                                ObjektAbrechnungsParameter = BeDatensatz.Rows(BeRowCount)
                                Exit For
                            End If

                        Next
                    End If

                    ' Results 12, 22 or 0 are not posted for any tenant after the first one of the
                    ' unit.
                    If (ChkDatumErgebnis = 12 Or ChkDatumErgebnis = 22 Or ChkDatumErgebnis = 0) And ObjektAbrechnungsParameter("BnBnNr") > 1 Then
                        CheckedNow = False
                    End If

                    Dim verbugGeprueft As Boolean

                    'da ein set vom FromDate bis Todate enthalten sein kann un in einem Journal
                    '      max nur zwei verbuchungen pro Person stattfinden dürfen, darf hier nur eine Person je Bestandseinheit
                    '      max zwei leztmalig verbucht werden

                    If ChkDatumErgebnis = 22 Or ChkDatumErgebnis = 32 Or ChkDatumErgebnis = 42 Then
                        ' VerMaxBnObj and VerMaxBnBe are form-level and hold the last unit that
                        ' was posted. A repeated unit with result 22, 32 or 42 is posted again
                        ' only if VOcheck returns True.
                        If VerMaxBnObj = ObjektAbrechnungsParameter("BeObjNr") And VerMaxBnBe = ObjektAbrechnungsParameter("BeBeNr") Then
                            CheckedNow = False 'hat schon verbuchung bei dein, interessiert also nicht mehr.

                            verbugGeprueft = VOcheck(ObjektAbrechnungsParameter("BeobjNr"), ObjektAbrechnungsParameter("BeBeNr"), ObjektAbrechnungsParameter("BnBezugsdatum"))
                            If verbugGeprueft Then
                                CheckedNow = True

                            End If

                        End If

                    End If

                    If CheckedNow Then

                        VerMaxBnObj = CInt(ObjektAbrechnungsParameter("BeobjNr"))
                        VerMaxBnBe = CInt(ObjektAbrechnungsParameter("BeBeNr"))

                        ' BeVerarbeitung gets the row at BeRowCount, which after the look-ahead
                        ' may differ from the row the iteration started on.
                        err.objNrbeiFehler = CInt(BeDatensatz.Rows(BeRowCount)("BeObjNr"))
                        err.beNrbeiFehler = CInt(BeDatensatz.Rows(BeRowCount)("BeBeNr"))
                        err.bnNrbeiFehler = CInt(BeDatensatz.Rows(BeRowCount)("BnBnNr"))
                        Call BeVerarbeitung(EchtVerarbeitung, BeDatensatz.Rows(BeRowCount), AuswMonStatus, ChkDatumErgebnis)

                    End If

                Next BeRowCount

                ' Item bookings are produced only when AnzahlObjBe is above zero after the unit
                ' loop. AnzahlObjBe was reset to 0 at the start of this method.
                If AnzahlObjBe > 0 Then
                    'Summen für POSTEN-Berechnung 
                    Me.lblProgress.Text = "Objekt-Postenbuchungen verarbeiten..."
                    Application.DoEvents()

                    ' Reads only the object-level sum rows (ObjAdrNrVermieter = -1), ordered by
                    ' item position and VAT rate.
                    Dim ObjSummen() As DataRow = ObjSummenData.Select("Objektnummer = " & CInt(Pr_ObjNr) & " AND ObjAdrNrVermieter = -1",
                                                                      "Objektnummer, ObjPostenPosition, ObjPostenMwst")
                    For Each ObjSummenZeile As DataRow In ObjSummen

                        If AlleSummenSind0(ObjSummenZeile) Then Continue For

                        ' PostenbuchungAusgeben receives its amounts through these form-level
                        ' fields instead of parameters, so they must all be set before the call.
                        SummeNtto = CType(ObjSummenZeile.Item("ObjNttoSumme"), Decimal)
                        SummeMwst = CType(ObjSummenZeile.Item("ObjMwstSumme"), Decimal)
                        SummeBtto = CType(ObjSummenZeile.Item("ObjBttoSumme"), Decimal)
                        SummeNtto_Leerst = CType(ObjSummenZeile.Item("ObjNttoSumme_Leerst"), Decimal)
                        SummeMwst_Leerst = CType(ObjSummenZeile.Item("ObjMwstSumme_Leerst"), Decimal)
                        SummeBtto_Leerst = CType(ObjSummenZeile.Item("ObjBttoSumme_Leerst"), Decimal)
                        ' The VAT rate is padded to two digits, for example 7 becomes "07" while
                        ' 20 stays "20".
                        StringFeld_MwstProz = CStr(ObjSummenZeile.Item("ObjPostenMwst").ToString.PadLeft(2, "0"c))
                        MwstProz_num = CInt(ObjSummenZeile.Item("ObjPostenMwst"))

                        PostenbuchungAusgeben(EchtVerarbeitung, False, CInt(ObjSummenZeile("ObjPostenPosition")))
                    Next
                    ' A protocol line per object is added only in a check run, and only when
                    ' protocol output is selected.
                    If chkMonÜbProtokollJN.Checked And EchtVerarbeitung = False Then
                        Dim ausgabezeile As DataRow = ÜbergabeTabelleProtokoll.NewRow
                        With ausgabezeile
                            .Item("ObjNr") = Pr_ObjNr
                            .Item("ObjAnschrift") = ObjRow.Item("ObjAnschrift") & ", " & ObjRow.Item("ObjPLZ") & " " & ObjRow.Item("ObjOrt")
                            .Item("AnzObjBe") = AnzahlObjBe
                            .Item("Netto") = ObjNttoSumme
                            .Item("Brutto") = ObjBttoSumme
                        End With

                        ÜbergabeTabelleProtokoll.Rows.Add(ausgabezeile)
                    End If
                End If

            End With

            ' Advances the object progress bar that EchtverarbPhase sized to the number of object
            ' rows.
            Me.progBar.PerformStep()
            Application.DoEvents()

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in ObjVerarbeitung"
            err.VbStandardFehler(ex)
        End Try
    End Sub


#Region "Deklarationen"

#End Region
End Class
