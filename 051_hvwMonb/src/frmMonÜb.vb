' Runs a month-end processing pass for the selected month status: it validates the licence, the
' chosen month and the year's posting tables, then checks that debit and credit totals balance.
' After that it processes each eligible object and finally handles sub-tenant collective postings
' grouped by address number. MonÜbVerarbeitungWarErfolg drives the run and calls the helpers in a
' fixed order: BuDatenSelect and SubBuDatenSelect load the year tables into shared fields, and
' KeineSollHabenDifferenz uses GetShCheckTable for the balance check before any object is touched.
' State is shared through class fields such as AuswMonStatus, the abort flags, BuchJournalNr and
' the progress bars, so AuswMonStatus must be set before the year tables are selected. The helpers
' show their own message and return False or Nothing instead of throwing.
Imports hvwHausverwaltung.LesenSchreiben
Imports quariRa

Imports hvwAllgError
Imports quariRa.quariRa
Imports quariRa.AllgFunktionen

Imports hvwHausverwaltung.zwischengespeicherteInfo

Imports AuswahlObjBeBn
Imports InputFeld
Imports hvwDbAccessor
Imports GlobaleProperties

Partial Public Class frmMonÜb

    Inherits quariRa.hvwStandardForm

    'deklarierung für DatenArray

    'für SammelbuchungsBuchungen:


    Private Function MonÜbVerarbeitungWarErfolg() As Boolean

        ' Any exception anywhere in the run ends in the Catch below, which reports it and returns
        ' False; steps already done by the object routines are not rolled back here.
        Try

            ' The error report rows from a previous run are cleared so that only this run's errors
            ' are collected.
            err.autoMail = True
            If Not err.ErrorReport Is Nothing Then
                err.ErrorReport.Rows.Clear()
            End If

            EnableButtons(False)

            BuildObjSummenTabelle()

            Dim verbuchungsdatum As Date = inpVerbuchDatum.Text
            startZeit = Now.ToString("HH:mm:ss")

            ' All run flags are reset before each start, because they are class fields that keep
            ' their values from the previous run.
            ErsteNrEntnommen = False
            MonatswechselOkMeldung = False
            VerarbAbgebrochen = False

            GesamtFehlerEingetreten = False
            abbruchWegenDoppelverbuchung = False
            EchtverbuchungsFehlerEingetreten = False

            ' The checkbox state is persisted as "1" or "0" under setting 143 before any
            ' validation, so it is saved even if the run stops early.
            If chkMonÜbProtokollJN.Checked = True Then
                UpdateAllgEinstellungen(143, "1")
            Else
                UpdateAllgEinstellungen(143, "0")
            End If

            ' An expiry date equal to 30.12.1899 is excluded from the licence check; any other
            ' expiry date earlier than now stops the run.
            If Info.AblaufDatum < Now And Info.AblaufDatum <> DateValue("30.12.1899") Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Die Lizenz ist abgelaufen. Monatsüberleitung nicht möglich.", ToolTipIcon.Error)
                Return False
            End If


            ' Unparsable input falls back to the system month status and writes it back into the
            ' field, so the user sees which month is being used.
            If DateTime.TryParse(inpAuswahlMonStat.Text, AuswMonStatus) = False Then 'prüfen, ob Eingabe auch in Datum gewandelt werden konnte

                AuswMonStatus = Info.Monatsstatus
                inpAuswahlMonStat.Text = Info.Monatsstatus

            Else
                ' The text is converted to Date a second time by implicit conversion, giving the
                ' same value TryParse produced.
                AuswMonStatus = inpAuswahlMonStat.Text
            End If

            Dim AuswMonStatusEnde = funktionen.dhLastDayinMonth(AuswMonStatus)

            ' Only objects whose ObjMonübKZ is not 1 and whose status date equals the chosen month
            ' are selected, ordered by object number; the date is inserted into the SQL text as a
            ' string.
            ObjAuswahl.ZusatzParameter = " AND (ObjMonübKZ <> 1) AND (ObjHvStatusDatum = datevalue('" & AuswMonStatus & "'))"
            ObjAuswahl.OrderParamter = " ORDER BY ObjNummer"

            'Eingabe-Vergleich zu Allgemeinem Monatsstatus:

            If AuswMonStatus < Info.Monatsstatus Then

                ' The buttons are inverted on purpose: Yes cancels and No continues with the older
                ' month status.
                If MsgBox("Hinweis:" & vbNewLine & vbNewLine &
                      "Auswahl-Monatsstatus: " & Format(AuswMonStatus, "MM.yyyy") & vbNewLine &
                      "Allgem.HV-Monatsstatus: " & Format(Info.Monatsstatus, "MM.yyyy") & vbNewLine & vbNewLine &
                      "Der Auswahl-Monatsstatus ist abweichend zum allgem.HV-Monatsstatus." & vbNewLine & vbNewLine &
                      "Abbrechen ... Ja klicken" & vbNewLine &
                      "Weiterverarbeiten ... Nein klicken",
                           MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Hinweis: Auswahl-Monatsstatus abweichend") = MsgBoxResult.Yes Then

                    inpAuswahlMonStat.Focus()
                    Return False
                End If


            ElseIf AuswMonStatus > Info.Monatsstatus Then

                ' A month later than the stored system status is always rejected, with no option
                ' to continue.
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Der eingegebene Auswahl-Monatsstatus ist größer als der im System gespeicherte allgemeine Monatsstatus." & vbNewLine & "Bitte wählen Sie einen anderen Monatsstatus.", ToolTipIcon.Error)

                inpAuswahlMonStat.Focus()
                Return False

            End If

            ' The VAT rates are loaded once per run, before any object is processed.
            MwstSaetze = funktionen.MwstSaetzeFromDB(Info)

            ' When the main year table is missing, the sub table is still checked so its own
            ' message appears as well; the run returns False in both branches.
            If Not BuDatenSelect() Then
                'BuDaten sind nicht vorhanden... ENDE
                If Not SubBuDatenSelect() Then
                    Return False 'subbuchungsdatendatei ist nicht vorhanden
                End If
                Return False 'das machen alle subs schon beim Selekt
            End If

            'Auch Subbuchungsdaten holen:
            SubBuDatenSelect()

            'Set KatA-OR-Mwst-Satz
            SetKatASatz()
            ' SetKatASatz leaves KatASatz at 0 when no rate is configured, and processing without
            ' it is not allowed.
            If KatASatz = 0 Then
                Return False 'Abbruch...weil kein KATA-Satz angegeben
            End If


            ' Both booking tables are loaded with the same fixed object-number filter before
            ' objects are processed.
            BbData = dbMandant.GetDatenAsDataTable("select * from Bestandnehmerbuchungen WHERE BBObjNr = 999999 ")
            SubBnBbData = dbMandant.GetDatenAsDataTable("select * from SubBestandnehmerbuchungen WHERE SubBbObjNr = 999999 ")

            ObjAuswahl.init(Info)

            ObjDaten = ObjAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            ' Nothing from getTable ends the run silently; an empty table shows a warning and
            ' resets the progress display.
            If ObjDaten Is Nothing Then
                Return False
            End If

            If ObjDaten.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Keine Objekte für MonatsÜberleitung " & Format(AuswMonStatus, "MM.yyyy") & " gefunden.", ToolTipIcon.Warning)
                lblProgress.Text = "Keine Objekte gefunden...."
                progBar.Value = 0
                progBar0.Value = 0
                Return False
            End If

            'Soll/Haben-Prüfung 1:
            lblProgress.Text = "Soll/Haben-Prüfung vor Beginn der Überleitung"
            Application.DoEvents()
            ' The balance is checked for the year of the selected month, and the user may choose
            ' to continue despite a difference.
            If Not KeineSollHabenDifferenz(AuswMonStatus.Year, "Soll/Haben-Prüfung VOR BEGINN DER MONATSÜBERLEITUNG") Then
                lblProgress.Text = "Abbruch vom Benutzer (wegen Soll/Haben Ungleichheit) ..."
                progBar.Value = 0
                Application.DoEvents()
                Return False
            End If


            'ObjVerarbeitungsSchleife

            lblProgress.Text = "Daten einlesen...."
            ' The main bar counts objects; the secondary bar counts phases, 6 normally and 8 when
            ' the protocol option is on.
            progBar.Maximum = ObjDaten.Rows.Count
            progBar.Value = 0

            progBar0.Maximum = 6
            If chkMonÜbProtokollJN.Checked = True Then
                progBar0.Maximum = 8
            End If

            progBar0.Value = 0
            progBar0.Increment(1)
            Application.DoEvents()

            Label4.Visible = True
            lblJournalNr.Visible = True
            Label5.Visible = False
            lblAnzBu.Visible = False

            lblAnzBu.Text = 0
            lblJournalNr.Text = ""
            Application.DoEvents()


            'ÜberabeTabelle(für Protokoll) erzeugen und aufbauen:
            ÜbergabeTabelleProtokoll = New DataTable("Tabelle")
            ÜbergabeTabelleProtokoll.Columns.Add("ObjNr")
            ÜbergabeTabelleProtokoll.Columns.Add("ObjAnschrift")
            ÜbergabeTabelleProtokoll.Columns.Add("AnzObjBe")
            ÜbergabeTabelleProtokoll.Columns.Add("Netto")
            ÜbergabeTabelleProtokoll.Columns.Add("Brutto")

            ObjRowCounter = 0
            progBar0.Increment(1)
            Application.DoEvents()


            ' Maps each processed object number to the BuchJournalNr value after its processing;
            ' Add throws on a repeated object number, which ends the run through the Catch.
            Dim ObjNrJournalNrDictionaryOhneSammelobjekte As New Dictionary(Of Integer, Integer)

            'Hier die Schleife durch alle zu verarbeitenden Objekte:
            For Each row As DataRow In ObjDaten.Rows

                Dim ObjNr As Integer = row("ObjNummer")

                ' The global properties are created lazily the first time blocked objects are
                ' needed; blocked objects are skipped and never enter the dictionary.
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                If Not GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing AndAlso GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(ObjNr) Then
                    'gesperrtes Objekt überspringen
                    Continue For
                End If

                ' The current object number is stored on the error object so that a later error
                ' report names the object being processed.
                err.objNrbeiFehler = row("ObjNummer")

                ' The object's bookings come first; the duplicate-posting flag is checked before
                ' fees and object closing, so an object that triggers it gets neither.
                ObjVerarbeitung(False, row, AuswMonStatus, verbuchungsdatum)

                If abbruchWegenDoppelverbuchung = True Then
                    GesamtFehlerEingetreten = True
                    VerarbAbgebrochen = True
                    Exit For
                End If

                HonorareUndHbBuchungen(False, row)

                ObjektAbschluss(False, ObjNr, verbuchungsdatum, False)

                ObjRowCounter += 1

                ' The per-object test sum is cleared so that it does not carry into the next
                ' object.
                TestKeuschObjSumme = 0


                ObjNrJournalNrDictionaryOhneSammelobjekte.Add(ObjNr, BuchJournalNr)


                ' OO_FileEnde stops the whole loop after the current object has been fully
                ' processed and recorded.
                If OO_FileEnde = True Then
                    Exit For 'komplette Monatsüberleitung abbrechen
                End If
            Next


            If ObjNrJournalNrDictionaryOhneSammelobjekte.Count > 0 Then

                ' Builds a map from object keys to address numbers, which is used below to group
                ' objects that share one sub-tenant address number.
                Dim AdrUndSubBNEdv =
                    ErstelleBnAdrSubBnEdvNummern(ObjNrJournalNrDictionaryOhneSammelobjekte)

                If AdrUndSubBNEdv IsNot Nothing AndAlso AdrUndSubBNEdv.Count > 0 Then
                    Dim subnr As Integer = 0

                    For Each BnAdrNummer In AdrUndSubBNEdv.Values

                        ObjSammelSumme = 0 'wird bei EVB-Ausgabe benötigt

                        ' Only consecutive equal values are skipped: values 5, 5, 7 process group
                        ' 5 once and group 7 once.
                        If subnr = BnAdrNummer Then GoTo Dublette
                        subnr = BnAdrNummer

                        Dim ObjNrliste As List(Of String)
                        ' Collects every object key mapped to the current address number, so one
                        ' call handles all objects of that group.
                        ObjNrliste = (From k In AdrUndSubBNEdv.Keys Where k IsNot Nothing AndAlso AdrUndSubBNEdv.ContainsKey(k) AndAlso AdrUndSubBNEdv.Item(k) = BnAdrNummer).ToList()

                        BnSammelkontoSub = ""
                        BnSammelkontoSub = funktionen.getAdrSubBnSammelkontonr(subnr, Info)

                        ' A group without a collective account number stops the whole run at once,
                        ' leaving any later groups unprocessed and the progress bar and
                        ' OO_FileEnde not reset.
                        If Trim(BnSammelkontoSub).Length = 0 Then
                            MsgBox("KANN NICHT OHNE SAMMELKONTO VERBUCHT WERDEN ")
                            Return False
                        End If


                        SubBnObjVerarbeitung(False, subnr, ObjNrliste, AuswMonStatus, verbuchungsdatum, ObjNrJournalNrDictionaryOhneSammelobjekte)


                        ' A duplicate posting in a group ends the group loop in the same way as in
                        ' the object loop.
                        If abbruchWegenDoppelverbuchung = True Then
                            GesamtFehlerEingetreten = True
                            VerarbAbgebrochen = True
                            Exit For
                        End If

Dublette:
                    Next
                End If
            End If


            ' True is returned even after an abort; the abort is reported only through
            ' VerarbAbgebrochen and GesamtFehlerEingetreten.
            progBar.Value = 0
            OO_FileEnde = False

            Return True


        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in MonÜbVerarbeitungWarErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try


    End Function


    ''' <summary>
    ''' Returns False without a prompt when the totals table cannot be read, and True without a
    ''' prompt when debit and credit are equal.
    ''' </summary>
    Private Function KeineSollHabenDifferenz(SelectJahr As Integer, FehlerText As String) As Boolean

        Dim SummeSAb5364 As Decimal = 0
        Dim SummeHAb5364 As Decimal = 0
        Dim ObjDiff As Decimal = 0

        Dim shCheckTable As DataTable = GetShCheckTable(SelectJahr, Info.HvDbPfadMand)
        If shCheckTable Is Nothing Then Return False


        Try

            'geprüft am 01.12.2022: Selectjahr ist korrekt. Das ist das Jahr der aktuellen Verbuchungsperiode.

            If shCheckTable.Rows.Count > 0 Then

                ' Each row is assigned by its BuSH value to the 'H' or the 'S' total. A null
                ' sum stays 0.
                For Each shRow As DataRow In shCheckTable.Rows
                    If shRow.IsNull(1) Then Continue For
                    If UCase(CStr(shRow.Item(0))) = "H" Then SummeHAb5364 = shRow.Item(1)
                    If UCase(CStr(shRow.Item(0))) = "S" Then SummeSAb5364 = shRow.Item(1)
                Next

            End If

            ' Example: S 1,250.00 and H 1,200.00 give 50.00, so the prompt appears; Yes returns
            ' False and No returns True. With only H rows the S total stays 0 and the difference
            ' is negative.
            ObjDiff = SummeSAb5364 - SummeHAb5364

            If ObjDiff <> 0 Then
                If MsgBox(FehlerText & " im Jahr: " & SelectJahr & " ergibt Soll/Haben-Ungleichheit." & vbNewLine & vbNewLine &
                      "Summe Soll:     " & Format(SummeSAb5364, "#,##0.00") & vbNewLine &
                      "Summe Haben: " & Format(SummeHAb5364, "#,##0.00") & vbNewLine &
                      "Differenz: " & Format(ObjDiff, "#,##0.00") & vbNewLine & vbNewLine &
                      "Überprüfen Sie die Ursache." & vbNewLine & vbNewLine &
                      "Abbrechen ... ""JA"" klicken" & vbNewLine &
                      "Weiterverarbeitung ... ""NEIN"" klicken",
                      MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Soll-/Haben-Differenz festgestellt:") = MsgBoxResult.Yes Then
                    Return False
                End If
            End If
            Return True


        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in KeineSollHabenDifferenz"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The isShCheck flag on the database accessor is on only during the totals query and is reset
    ''' on both the success and the error path.
    ''' </summary>
    Private Function GetShCheckTable(selectJahr As Integer, hvDbPfadMand As String) As DataTable
        Try
            Try

                dbMandant.isShCheck = True
                ' The table name is built from the year, for example 2024 gives
                ' ObjKanzleiBuchungen2024, and the grouping yields at most one row each for S and
                ' H.
                Dim ShCheckTable As DataTable = dbMandant.GetDatenAsDataTable("SELECT BuSH, Sum(BuBetrag) AS SummevonBuBetrag " &
                " FROM ObjKanzleiBuchungen" & selectJahr & " WHERE BuSh = 'S' OR BuSh = 'H' " &
                " GROUP BY BuSH;")
                dbMandant.isShCheck = False

                If ShCheckTable Is Nothing Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde für das eingegebene Buchungsjahr " & selectJahr & " keine Tabelle gefunden.", ToolTipIcon.Error)
                    Return Nothing
                End If

                Return ShCheckTable

            Catch ex As Exception
                dbMandant.isShCheck = False
                Dim msgtxt As String = ex.Message
                ' The error text is matched to tell a missing year table apart from other
                ' failures; any other error goes to the standard error report.
                If msgtxt.Contains(" findet die Eingangstabelle oder Abfrage ") Then
                    MsgBox("Es wurde für das eingegebene Buchungsjahr " & selectJahr & " keine Tabelle gefunden. Soll/Haben-Prüfung nicht möglich.", MsgBoxStyle.Critical, "Fehler")
                ElseIf msgtxt.Contains("Das Microsoft Jet-Datenbankmodul findet die Eingangstabelle oder Abfrage") Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Für das ausgewählte Buchungsjahr bestehen keine Buchungen.", ToolTipIcon.Error)
                Else
                    err.ProgrammName = "frmMonÜb, in GetShCheckTable"
                    err.VbStandardFehler(ex)
                End If
                Return Nothing
            End Try

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in KeineSollHabenDifferenz"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Reads from the year table of AuswMonStatus, so that field must already be set; a Nothing
    ''' result and an exception show the same message.
    ''' </summary>
    Private Function BuDatenSelect() As Boolean

        Try

            ' The result is kept in BuData for the later processing steps, not only as a check
            ' that the table exists.
            BuData = dbMandant.GetDatenAsDataTable("select * from ObjKanzleiBuchungen" & AuswMonStatus.Year & " WHERE BuObjNr = 999999 ")


            If BuData Is Nothing Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Buchungsdatei für Buchungsjahr: " & AuswMonStatus.Year & " ist nicht existent." & vbNewLine & vbNewLine & "Wählen Sie eine andere Verarbeitungsperiode", ToolTipIcon.Error)
                Return False
            End If

            Return True


        Catch ex As Exception

            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Buchungsdatei für Buchungsjahr: " & AuswMonStatus.Year & " ist nicht existent." & vbNewLine & vbNewLine & "Wählen Sie eine andere Verarbeitungsperiode", ToolTipIcon.Error)
            Return False

        End Try


    End Function

    ''' <summary>
    ''' Works like BuDatenSelect but on the sub-tenant year table and stores the result in
    ''' SubBnBuData; its filter also uses the BuObjNr column.
    ''' </summary>
    Private Function SubBuDatenSelect() As Boolean

        Try

            SubBnBuData = dbMandant.GetDatenAsDataTable("select * from SubObjKanzleiBuchungen" & AuswMonStatus.Year & " WHERE BuObjNr = 999999 ")


            If SubBnBuData Is Nothing Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Buchungsdatei für Buchungsjahr: " & AuswMonStatus.Year & " ist nicht existent." & vbNewLine & vbNewLine & "Wählen Sie eine andere Verarbeitungsperiode", ToolTipIcon.Error)
                Return False
            End If

            Return True


        Catch ex As Exception

            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Buchungsdatei für Buchungsjahr: " & AuswMonStatus.Year & " ist nicht existent." & vbNewLine & vbNewLine & "Wählen Sie eine andere Verarbeitungsperiode", ToolTipIcon.Error)
            Return False

        End Try


    End Function

End Class
