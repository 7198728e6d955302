' Transfers one year's total operating-cost settlement results into prescription periods, either
' by VAT rate or by cost block, and reports any variable posts whose start month had to be moved.
' Hauptverbeitung gathers the results into a work table in two passes and aggregates them into
' AbrData. It walks the rows grouped by object and hands each to AbrVerarbeitung or
' AbrVerarbeitungProBlock, which both end in VoUpdaten. Each object's writes go through one
' voUpdater, which is saved whenever the object number changes. After each row,
' UpdateUbernahmeVonDatumAbrErgebnisse stamps the source results, and the collected report rows
' are printed at the end.
Imports hvwAllgError.err
Imports quariRa.funktionen
Imports quariRa
Imports hvwDBCon
Imports hvwZwInfo
Imports hvwAllgError
Public Class frmBkAbrVorschr

    Private Const int_vers As String = "#1#"
    ''' <summary>
    ''' Aggregated settlement rows for the current run, one per Obj/Be/Bn group plus either the VAT
    ''' rate (standard mode) or the block position (block mode); Hauptverbeitung iterates it in
    ''' order.
    ''' </summary>
    Private AbrData As DataTable
    Private VoData As DataTable
    ''' <summary>
    ''' VoCon/VoData: the connection is pointed at the client database on load and closed together
    ''' with the other connections in DatenbankenSchließen.
    ''' </summary>
    Private VoCon As New hvwDBConNET
    ''' <summary>
    ''' Master row of the object currently being processed, loaded by OoSelect on each object
    ''' change; callers read only Rows(0) for the status date, validity end and address.
    ''' </summary>
    Private OoData As DataTable
    Private OoCon As New hvwDBConNET
    ''' <summary>
    ''' Result of the Be/Bn join for the current row; SetVoPoMwst reads BnMwstProzent from its first
    ''' row, so it must be filled before VoUpdaten runs in block mode.
    ''' </summary>
    Private BeData As DataTable
    Private BeCon As New hvwDBConNET
    ''' <summary>
    ''' Shared by the block-mode target post check and OPDataSelect; each query overwrites it.
    ''' </summary>
    Private OpData As DataTable
    Private OpCon As New hvwDBConNET
    ''' <summary>
    ''' Block position table, loaded on first use by SelectBkBlockData and kept for later rows and
    ''' later runs.
    ''' </summary>
    Private BkBlockData As DataTable
    ''' <summary>
    ''' Object number of the previously handled row; a change triggers OoSelect, saving the pending
    ''' voUpdater and, in standard mode, reloading ObjektData.
    ''' </summary>
    Private vorigeObjNr As Integer = 0
    ''' <summary>
    ''' Month that becomes the start of the new period in VoUpdaten; set per row in block mode and
    ''' by OPDataSelect in standard mode, and replaced by uebernehnmenFuerDatum when chkMonstat is
    ''' checked.
    ''' </summary>
    Private ObjektMonStatus As Date
    ''' <summary>
    ''' Flags filled by ObjektDatenSelect; each Ust flag is True when a post of the matching post
    ''' kind was found for the object. The all-rates flag is only reset here.
    ''' </summary>
    Private PoArtAlleUstSätzevorhanden As Boolean
    Private PoArtUst00vorhanden As Boolean
    Private PoArtUst10vorhanden As Boolean
    Private PoArtUst20vorhanden As Boolean
    ''' <summary>
    ''' Objects for which no target post was found; AbrVerarbeitung skips every further row of these
    ''' objects. Recreated at the start of each run.
    ''' </summary>
    Private ObjekteFehler As List(Of Integer)
    Private ObjektData As ObjektDaten
    ''' <summary>
    ''' Writer for one object's new periods, created lazily in VoUpdaten and saved and discarded
    ''' when the object number changes and at the end of the run.
    ''' </summary>
    Private voUpdater As quariRa.hvwVoAktualisieren
    ''' <summary>
    ''' Set when the user cancels a dialog or a block has no target post; the main loop checks it
    ''' before the next row, so the run stops there.
    ''' </summary>
    Private VerarbAbgebrochen As Boolean
    ''' <summary>
    ''' First day of the month typed into inpMonstat; only parsed and used when chkMonstat is
    ''' checked.
    ''' </summary>
    Private uebernehnmenFuerDatum As Date
    ''' <summary>
    ''' Counts successful VoUpdaten calls; this count, not the row index, is shown when the run
    ''' ends.
    ''' </summary>
    Private anzEchtVerarbeitete As Integer = 0
    ''' <summary>
    ''' Rows for the deviation report, created on demand by NeueLlZeile and set to Nothing at the
    ''' start of each run.
    ''' </summary>
    Private ÜbergabeTabelle As DataTable
    ''' <summary>
    ''' Period start written by the last VoUpdaten. It is reset to 30.12.1899 before each row, so
    ''' the stamping step only acts when the current row really reached VoUpdaten.
    ''' </summary>
    Private uebernommenAbDatum As Date
    ''' <summary>
    ''' VAT percent used by the last VoUpdaten; UpdateUbernahmeVonDatumAbrErgebnisse uses it to
    ''' choose which source rows to stamp.
    ''' </summary>
    Private uerbnommenMwstProzent As Integer
    ''' <summary>
    ''' Running total per target post number for the current Be. For example, if positions 3 and 5
    ''' both map to post 40 with sums -12.50 and -7.50, the first call passes 12.50 and the second
    ''' 20.00. Reset on Be or object change.
    ''' </summary>
    Private ubernommenePostenProBlock As Dictionary(Of Integer, Decimal)

    ''' <summary>
    ''' Target post numbers and variant codes for the 0, 10 and 20 percent slots of one object; a
    ''' slot is filled only when its matching Ust flag is True, and the numbers are stored as
    ''' strings and read back with CInt.
    ''' </summary>
    Private Class ObjektDaten
        Public PoNrUst00 As String
        Public PoNrUst10 As String
        Public PoNrUst20 As String
        Public PoVarKz00 As Integer
        Public PoVarKz10 As Integer
        Public PoVarKz20 As Integer
    End Class

    ''' <summary>
    ''' Closes all four connections both when the form is closed and whenever its visibility
    ''' changes.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        OpCon.schließen()
        BeCon.schließen()
        OoCon.schließen()
        VoCon.schließen()
    End Sub

    ''' <summary>
    ''' Points the connections at the client database and hides the menu and tool bar. It disables
    ''' the negative-maintenance option until block mode is clicked and presets the month status
    ''' field.
    ''' </summary>
    Private Sub frmBkAbrVorschr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        err.DllName = "hvwBkAbr"

        Try
            Me.Auswahl.init(Me.Info)
            VoCon.pfad = Info.HvDbPfadMand
            OoCon.pfad = Info.HvDbPfadMand
            BeCon.pfad = Info.HvDbPfadMand
            OpCon.pfad = Info.HvDbPfadMand
            Me.MenuBar.Visible = False
            Me.ToolBar.Visible = False
            chkNegativInstInVOueb.Enabled = False
            inpMonstat.Text = Info.Monatsstatus
            'Zugriffsrechte prüfen
            If Info.Zugriffsrecht.BkAbr = Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)
            ' The designer button is shown only for user number 0.
            Designer.Visible = Info.UserNr = 0
        Catch ex As Exception
            err.ProgrammName = "frmBkAbrVorschr, in FormLoad"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Creates or locates the work database through WorkDBanlegen, then opens and closes a
    ''' connection to it without reading any data.
    ''' </summary>
    Private Sub WorktabelleÖffnen()

        Try

            Dim dbcon As New hvwDBConNET
            Dim tbname As String = funktionen.WorkDBanlegen("WrkBkAbrVorschr", Info, False)
            dbcon.pfad = tbname
            dbcon.verbinden()
            dbcon.schließen()

        Catch ex As Exception
            err.ProgrammName = "frmBkAbrVorschr, in WorktabelleÖffnen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same processing, but opens the resulting report in the report designer instead of
    ''' the print dialog.
    ''' </summary>
    Private Sub Designer_Click(sender As Object, e As EventArgs) Handles Designer.Click
        Hauptverbeitung(True)
    End Sub
    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        Hauptverbeitung()
    End Sub
    ''' <summary>
    ''' Main run: validates input, builds the work table, then processes AbrData row by row with
    ''' object-level checks. It saves each object's writes when the object changes, and prints the
    ''' deviation report if any rows were collected.
    ''' </summary>
    Private Sub Hauptverbeitung(Optional inDesigner As Boolean = False)

        ' Guard against re-entry while a run is active; the flag is cleared in Finally on every
        ' exit path.
        If inDruckVerarbeitung Then Exit Sub
        Dim dbco As New hvwDBConNET
        Dim dbcoWork As New hvwDBConNET
        Try

            ' Per-run state must be reset here because the form can be started several times;
            ' otherwise report rows and block totals from a previous run would carry over.
            inDruckVerarbeitung = True
            Me.ÜbergabeTabelle = Nothing
            anzEchtVerarbeitete = 0
            ubernommenePostenProBlock = New Dictionary(Of Integer, Decimal)

            VerarbAbgebrochen = False

            ProgBar.Value = 0
            lblAnzVerarbPo.Text = "Anzahl verarbeiteter Posten: 0"
            Application.DoEvents()

            If Not IsNumeric(inpBkDurchfJahr.Text) Then
                CType(Info.NotifyService, Object).ShowBalloonTip(5000, "Fehler", "Es wurde kein gültiges Jahr eingegeben.", ToolTipIcon.Error)
                inpBkDurchfJahr.Focus()
                Exit Sub
            End If
            ' IsNumeric alone accepts values such as "2024.5", so the year is taken from a date
            ' built on the text; for example, "2024" gives 2024.
            Dim bkJahr As Integer = CDate("01.01." & inpBkDurchfJahr.Text).Year
            If chkMonstat.Checked Then
                ' For example, "03.2024" becomes "01.03.2024", which is 1 March 2024. On failure
                ' the run stops before any database work.
                If Date.TryParse("01." & inpMonstat.Text, uebernehnmenFuerDatum) = False Then
                    CType(Info.NotifyService, Object).ShowBalloonTip(5000, "Fehler", "Es wurde kein gültiges Datum eingegeben.", ToolTipIcon.Error)
                    inpMonstat.Focus()
                    Exit Sub
                End If
            End If
            ' The same work database is the target of the SELECT INTO and INSERT INTO statements
            ' and the source of the final aggregation.
            Dim WorkDbname As String = funktionen.WorkDBanlegen("WrkBkAbrVorschr", Info, False)
            dbco.pfad = WorkDbname
            ' Standard mode groups by VAT rate; block mode, in the Else branch, groups by
            ' settlement position instead.
            If Not chckBKBlock.Checked Then

                ' Auswahl.workTable assembles and runs the statement from SelectKlausel, which
                ' ends in WHERE, and ZusatzParameter, which starts with AND.
                Auswahl.SelectKlausel = "SELECT E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrMwstProz, " & _
                                        " SUM(E.AbrErgBetrag) as TeilSumAbrErgBetrag INTO TempAbrErg IN """ & WorkDbname & """" & _
                                        " FROM AbrErgebnisse as E WHERE "
                ' Only total BK results of the chosen year are read, excluding block type 1. This
                ' first pass takes only rates of 900 and above.
                Auswahl.ZusatzParameter = " AND E.AbrArt = " & VorschrAbrArt.Gesamtabrechnung_BkKn & " AND AbrJahr = " & bkJahr & " AND E.AbrBkBlockArt <> 1 " & _
                                          " GROUP BY E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrMwstProz " & _
                                          " HAVING E.AbrMwstProz >= 900"
                ' This first call creates TempAbrErg with SELECT INTO, so it must run before the
                ' INSERT INTO pass below.
                Auswahl.workTable(Date.MinValue, Date.MinValue)
                ' Maps the high rate codes onto plain rates: 920 becomes 20, 910 becomes 10 and
                ' 900 becomes 0. Afterwards both passes share the same rate values.
                dbco.abfrageAusführen("UPDATE TempAbrErg SET AbrMwstProz = (AbrMwstProz-900)")
                Auswahl.SelectKlausel = "INSERT INTO TempAbrErg IN """ & WorkDbname & """ " & _
                                        "SELECT E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, " & _
                                        " E.AbrMwstProz, SUM(E.AbrErgBetrag) as TeilSumAbrErgBetrag FROM AbrErgebnisse as E WHERE"

                Auswahl.ZusatzParameter = " AND E.AbrArt = " & VorschrAbrArt.Gesamtabrechnung_BkKn & " AND AbrJahr = " & bkJahr & " AND E.AbrBkBlockArt <> 1 " & _
                                          " GROUP BY E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrMwstProz " & _
                                          " HAVING E.AbrMwstProz < 900"
                ' Second pass appends rates below 900 to the same work table.
                Auswahl.workTable(Date.MinValue, Date.MinValue)

                dbcoWork.pfad = WorkDbname
                With dbcoWork
                    ' Merges both passes. For example, a 920 row of 50.00 and a 20 row of 30.00
                    ' for the same Obj/Be/Bn give one AbrData row with rate 20 and sum 80.00.
                    AbrData = .abfrageAusführen("SELECT AbrObjNr, AbrHeBeNr, AbrBnBnNr, " & _
                                                " AbrMwstProz, SUM(TeilSumAbrErgBetrag) as SumAbrErgBetrag FROM TempAbrErg " & _
                                                " GROUP BY AbrObjNr, AbrHeBeNr, AbrBnBnNr, AbrMwstProz")
                End With
            Else
                ' Returns an "And Not (E.AbrPos = ...)" clause; in block mode this replaces the
                ' block-type filter used in standard mode.
                Dim ignoreThisAbrPos As String = ExcludeInvalidAbrPos()
                Auswahl.SelectKlausel = "SELECT E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrMwstProz, E.AbrPos, E.AbrBkBlockArt, " & _
                        " SUM(E.AbrErgBetrag) as TeilSumAbrErgBetrag INTO TempAbrErg IN """ & WorkDbname & """" & _
                        " FROM AbrErgebnisse as E WHERE"

                Auswahl.ZusatzParameter = " AND E.AbrArt = " & VorschrAbrArt.Gesamtabrechnung_BkKn & " AND AbrJahr = " & bkJahr & ignoreThisAbrPos & _
                    " GROUP BY E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrMwstProz, E.AbrPos, E.AbrBkBlockArt " & _
                    " HAVING E.AbrMwstProz >= 900"
                Auswahl.workTable(Date.MinValue, Date.MinValue)

                ' Same rate normalisation as in standard mode, so that both passes merge per
                ' position.
                dbco.abfrageAusführen("UPDATE TempAbrErg SET AbrMwstProz = (AbrMwstProz-900)")

                Auswahl.SelectKlausel = "INSERT INTO TempAbrErg IN """ & WorkDbname & """ " & _
                        "SELECT E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrMwstProz, " & _
                        " E.AbrPos, E.AbrBkBlockArt, SUM(E.AbrErgBetrag) as TeilSumAbrErgBetrag FROM AbrErgebnisse as E WHERE"

                Auswahl.ZusatzParameter = " AND E.AbrArt = " & VorschrAbrArt.Gesamtabrechnung_BkKn & " AND AbrJahr = " & bkJahr & ignoreThisAbrPos & _
                                          " GROUP BY E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrMwstProz, E.AbrPos, E.AbrBkBlockArt " & _
                                          " HAVING E.AbrMwstProz < 900"
                Auswahl.workTable(Date.MinValue, Date.MinValue)

                dbcoWork.pfad = WorkDbname
                With dbcoWork
                    ' Both variants drop the VAT rate, so different rates of one position are
                    ' summed together.
                    If chkNegativInstInVOueb.Checked Then
                        ' if user checks "Negative Instanhaltung" then include pos art in group by clause
                        AbrData = .abfrageAusführen("SELECT AbrObjNr, AbrHeBeNr, AbrBnBnNr, AbrPos, AbrBkBlockArt, SUM(TeilSumAbrErgBetrag) as SumAbrErgBetrag FROM TempAbrErg " & _
                                                    " GROUP BY AbrObjNr, AbrHeBeNr, AbrBnBnNr, AbrPos, AbrBkBlockArt")
                    Else
                        ' if not all negative abr positions will be loaded, make sure that AbrBkBlockArt is not part of the pk
                        AbrData = .abfrageAusführen("SELECT AbrObjNr, AbrHeBeNr, AbrBnBnNr, AbrPos, SUM(TeilSumAbrErgBetrag) as SumAbrErgBetrag FROM TempAbrErg " & _
                                                    " GROUP BY AbrObjNr, AbrHeBeNr, AbrBnBnNr, AbrPos")
                    End If

                End With

            End If

            ' With no rows the run ends here; Finally still clears the guard flag and closes both
            ' connections.
            If AbrData.Rows.Count = 0 Then
                CType(Info.NotifyService, Object).ShowBalloonTip(5000, "Fehler", "Es wurden keine Daten zum Verarbeiten unter dieser Auswahl gefunden.", ToolTipIcon.Error)
                Me.lblProgress.Text = "Keine Daten zum Verarbeiten gefunden..."
                Application.DoEvents()
                Exit Sub
            Else
                ' One PerformStep per row, so the bar reaches its maximum at the last row.
                ProgBar.Maximum = AbrData.Rows.Count
                ProgBar.Value = 0
            End If

            vorigeObjNr = 0
            ObjekteFehler = New List(Of Integer)
            ' Set when an object is rejected. Following rows with the same object number are then
            ' skipped, so this relies on rows of one object being adjacent in AbrData.
            Dim ignoreAllObjektPositions As Boolean = False
            Dim lastBe As Integer = 0
            For Each AbrRow As DataRow In AbrData.Rows

                ' Marks "nothing taken over yet" for this row; see
                ' UpdateUbernahmeVonDatumAbrErgebnisse.
                uebernommenAbDatum = "30.12.1899"
                lblProgress.Text = "Verarbeite Obj/Be..." & funktionen.FormatObjBeBn(AbrRow("AbrObjNr"), AbrRow("AbrHeBeNr"), 0, " ", 0)
                ProgBar.PerformStep()
                Application.DoEvents()

                ' Shows the zero-based index of the current row while processing.
                lblAnzVerarbPo.Text = "Anzahl verarbeiteter Posten: " & AbrData.Rows.IndexOf(AbrRow)

                If ignoreAllObjektPositions Then
                    If vorigeObjNr = AbrRow("AbrObjNr") Then Continue For
                    ignoreAllObjektPositions = False
                End If

                ' With both options set, negative-cost-share rows pass only when their sum is zero
                ' or negative; any error during the check lets the row through.
                If chckBKBlock.Checked And chkNegativInstInVOueb.Checked Then
                    Try
                        If Not AbrRow.IsNull("AbrBkBlockArt") AndAlso AbrRow.Item("AbrBkBlockArt") = EBkBlockArt.NegKostenBeteiligung Then
                            If AbrRow.Item("SumAbrErgBetrag") > 0 Then
                                Continue For ' Negative Abr-Ergebnis von "Instand/sonst" positionen werden mit negative vorzeichen auch in VO übernommen!
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If


                ' First row of a new object: the object checks below run once per object.
                If vorigeObjNr <> AbrRow("AbrObjNr") Then
                    OoSelect(AbrRow("AbrObjNr"))

                    If chkMonstat.Checked Then
                        ' Rejects the whole object if its month status is later than the takeover
                        ' date; for example, a takeover date of 01.03.2024 against a status of
                        ' 01.05.2024 is rejected.
                        If uebernehnmenFuerDatum < OoData.Rows(0)("ObjHvStatusDatum") Then
                            MsgBox("Objekt: " & AbrRow("AbrObjNr") & " / " & OoData.Rows(0)("ObjAnschrift") & " kann nicht verarbeitet werden, da der Monatsstaus GRÖßER dem einegebenen Übernahme-Für-Datum ist !", MsgBoxStyle.Exclamation, "Datum zu klein")
                            vorigeObjNr = AbrRow("AbrObjNr")
                            ignoreAllObjektPositions = True
                            Continue For
                        End If
                        ' A validity end above 30.12.1899 counts as set; a takeover date on or
                        ' after it rejects the object.
                        If OoData.Rows(0)("ObjGueltigBisDatum") > CDate("30.12.1899") Then
                            If uebernehnmenFuerDatum >= OoData.Rows(0)("ObjGueltigBisDatum") Then
                                MsgBox("Objekt: " & AbrRow("AbrObjNr") & " / " & OoData.Rows(0)("ObjAnschrift") & " kann nicht verarbeitet werden, " & _
                                       "da das einegebene Übernahme-Für-Datum die Gültigkeit des Objekts überschreitet !", MsgBoxStyle.Exclamation, "Gültig-Bis-Datum Objekt")
                                vorigeObjNr = AbrRow("AbrObjNr")
                                ignoreAllObjektPositions = True
                                Continue For
                            End If
                        End If
                        ' For example, a takeover date of 01.01.2025 against an object status in
                        ' 2024 asks for confirmation; No skips the object.
                        If uebernehnmenFuerDatum.Year > CDate(OoData.Rows(0)("ObjHvStatusDatum")).Year Then
                            If MsgBox("Das Jahr im angegebenen Übernahme-Für-Datum ist höher als das Jahr des Objekt-" & _
                                      "Monatsstatus des zu verarbeitenden Objekts: " & vbCrLf & _
                                      AbrRow("AbrObjNr") & " / " & OoData.Rows(0)("ObjAnschrift") & vbCrLf & _
                                      "Bestätigen Sie Ihre Eingabe bitte mit 'JA'. " & vbCrLf & _
                                      "Wählen Sie 'NEIN' um dieses Objekt zu überspringen.", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Status-Jahr") = MsgBoxResult.No Then
                                ignoreAllObjektPositions = True
                                vorigeObjNr = AbrRow("AbrObjNr")
                                Continue For
                            End If
                        End If
                        ' Block totals restart for each accepted object.
                        ubernommenePostenProBlock = New Dictionary(Of Integer, Decimal)
                    End If

                    ' Saves the previous object's writes before the new object starts; vorigeObjNr
                    ' still holds the previous number here, which labels the save. In block mode
                    ' it is advanced here, while standard mode advances it inside AbrVerarbeitung.
                    If Not IsNothing(voUpdater) Then
                        voUpdater.SaveAndCloseDb(True, "Obj: " & vorigeObjNr.ToString, VorschrAbrArt.Gesamtabrechnung_BkKn, "", Nothing)
                        If chckBKBlock.Checked Then vorigeObjNr = AbrRow("AbrObjNr")
                        voUpdater = Nothing
                    End If
                End If

                ' Totals per target post are kept only within one Be of one object.
                If lastBe <> AbrRow("AbrHeBeNr") Or vorigeObjNr <> AbrRow("AbrObjNr") Then ubernommenePostenProBlock = New Dictionary(Of Integer, Decimal)
                lastBe = AbrRow("AbrHeBeNr")
                If Not chckBKBlock.Checked Then
                    ' Exiting here skips the final SaveAndCloseDb, and Finally then discards
                    ' voUpdater.
                    If VerarbAbgebrochen Then
                        lblProgress.Text = "Fehler in der Verarbeitung..."
                        Application.DoEvents()
                        Exit Sub
                    End If
                    AbrVerarbeitung(AbrRow, bkJahr)
                Else
                    If VerarbAbgebrochen Then
                        lblProgress.Text = "Fehler in der Verarbeitung..."
                        Application.DoEvents()
                        Exit Sub
                    End If
                    AbrVerarbeitungProBlock(AbrRow, bkJahr)
                End If

                ' Called for every row, but it only writes when this row set uebernommenAbDatum
                ' through VoUpdaten.
                UpdateUbernahmeVonDatumAbrErgebnisse(AbrRow, bkJahr)
            Next

            ' Saves the last object's writes, since no further object change will trigger the
            ' save.
            If Not IsNothing(voUpdater) Then
                voUpdater.SaveAndCloseDb(True, "Obj: " & vorigeObjNr.ToString, VorschrAbrArt.Gesamtabrechnung_BkKn, "", Nothing)
            End If

            ProgBar.Value = ProgBar.Maximum
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt."
            lblAnzVerarbPo.Text = "Anzahl verarbeiteter Posten: " & anzEchtVerarbeitete.ToString
            Application.DoEvents()

            ' The report is produced only when at least one variable post had its start month
            ' moved.
            If ÜbergabeTabelle IsNot Nothing Then
                If ÜbergabeTabelle.Rows.Count > 0 Then
                    Drucken(inDesigner)
                End If
            End If

        Catch ex As Exception
            err.ProgrammName = "frmBkAbrVorschr, in VerarbeitungStarten"
            err.VbStandardFehler(ex)
        Finally
            ' Runs on every exit, including the early Exit Sub paths inside Try.
            inDruckVerarbeitung = False
            If dbco IsNot Nothing Then dbco.schließen()
            If dbcoWork IsNot Nothing Then dbcoWork.schließen()
            If voUpdater IsNot Nothing Then
                voUpdater = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Stamps AbrVoUebernahmeDatum on all source results of the row's Obj/Be/Bn, year and BK type
    ''' that carry the VAT percent last used. In block mode AbrPos is not part of the filter, so all
    ''' positions with that rate are stamped.
    ''' </summary>
    Private Sub UpdateUbernahmeVonDatumAbrErgebnisse(ByVal abrRow As DataRow, ByVal bkJahr As Integer)
        Try

            ' The 30.12.1899 reset value fails this test, so rows that never reached VoUpdaten
            ' leave the database untouched.
            If Not IsDate(uebernommenAbDatum) OrElse Not uebernommenAbDatum > "01.01.1900" Then
                Exit Sub
            End If

            Using dbcoUpdate As New hvwDBConNET
                dbcoUpdate.pfad = Info.HvDbPfadMand
                ' Builds a #month/day/year# literal; for example, 1 March 2024 becomes #3/1/2024#.
                Dim digitsOnlyDate As String = "#" & uebernommenAbDatum.Month & "/" & uebernommenAbDatum.Day & "/" & uebernommenAbDatum.Year & "#"
                Dim updateString As String = "UPDATE AbrErgebnisse " & _
                                             " SET AbrVoUebernahmeDatum = " & digitsOnlyDate & " WHERE" & _
                                             " AbrJahr = " & bkJahr & " AND AbrObjNr = " & abrRow("AbrObjNr") & " AND AbrHeBeNr = " & abrRow("AbrHeBeNr") & _
                                             " AND AbrBnBnNr = " & abrRow("AbrBnBnNr") & " AND AbrArt = " & VorschrAbrArt.Gesamtabrechnung_BkKn & " " & _
                                             " AND AbrMwstProz = " & Me.uerbnommenMwstProzent

                dbcoUpdate.abfrageAusführen(updateString)
            End Using


        Catch ex As Exception
            err.ProgrammName = "frmBkAbrVorschr, in UpdateUbernahmeVonDatumAbrErgebnisse"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' True when the block row for the position has BkBlockArt 1. A missing block row or any error
    ''' gives False.
    ''' </summary>
    Private Function IstInstandhaltungsPosition(ByVal abrPos As Integer) As Boolean

        Try
            If BkBlockData Is Nothing Then
                SelectBkBlockData()
            End If

            Dim instPosRows As DataRow() = BkBlockData.Select("BkBlockPos = " & abrPos, "")
            If instPosRows Is Nothing OrElse instPosRows.Length = 0 Then
                Return False
            End If

            Return instPosRows(0)("BkBlockArt") = 1

        Catch ex As Exception

            Return False
        End Try

    End Function
    ''' <summary>
    ''' Loads the object master row; callers read Rows(0) of the result.
    ''' </summary>
    Private Sub OoSelect(ByVal objNr As Integer)
        OoData = OoCon.abfrageAusführen("SELECT * FROM ObjDaten " & _
                                        " WHERE ObjNummer = " & objNr)
    End Sub
    ''' <summary>
    ''' Block mode for one row: finds the target post configured for the row's block position and
    ''' checks that it is assigned to the object. It then adds the sign-flipped amount to that
    ''' post's running total and writes the total through VoUpdaten.
    ''' </summary>
    Private Sub AbrVerarbeitungProBlock(ByVal AbrRow As DataRow, ByVal BkDurchfJahr As Integer)

        Dim abrBetrag As Decimal
        Dim abrPo As DataRow = AbrRow
        ' Monatsstatus des Objektes, in dem der Abrechnungsergebnis generiert wurde
        If OoData.Rows.Count > 0 Then
            ' With a fixed takeover date, that date replaces the object's own month status.
            If chkMonstat.Checked Then
                ObjektMonStatus = uebernehnmenFuerDatum
            Else
                If Not IsDBNull(OoData.Rows(0)("ObjHvStatusDatum")) Then
                    ObjektMonStatus = OoData.Rows(0)("ObjHvStatusDatum")
                ElseIf IsDBNull(OoData.Rows(0)("ObjHvStatusDatum")) OrElse OoData.Rows(0)("ObjHvStatusDatum") = 0 Then
                    MsgBox("Bitte im Objekt: " & abrPo("AbrObjNr") & " den Monatsstatus korrigieren!")
                    Exit Sub
                End If
            End If
        End If


        Dim vorschreibeMonat As DateTime
        ' For example, a status of 01.04.2024 gives 31.03.2024: one month back, then the last day
        ' of that month.
        If Info.Monatsstatus <> ObjektMonStatus Then
            vorschreibeMonat = DateAdd("m", -1, ObjektMonStatus)
            vorschreibeMonat = funktionen.dhLastDayinMonth(vorschreibeMonat)
        Else
            vorschreibeMonat = DateAdd("m", -1, Info.Monatsstatus)
            vorschreibeMonat = funktionen.dhLastDayinMonth(vorschreibeMonat)
        End If

        ' Bestimmung Empfängerposition für BK-Block
        If BkBlockData Is Nothing Then
            SelectBkBlockData()
        End If

        ' Bestimmung Empfängerposition für Einzelabrechnungsergebniss

        Dim blockRow As DataRow() = BkBlockData.Select("BkBlockPos = " & AbrRow("AbrPos"), "")
        ' Stays 0 when the position has no block row, no target post, or a target post that is not
        ' assigned to this object.
        Dim uebernahmePoNr As Integer = 0
        If blockRow.Length > 0 Then
            If Not blockRow(0).IsNull("BkBlockUebPosten") Then
                uebernahmePoNr = blockRow(0)("BkBlockUebPosten")
                ' Test ob diese Posnr der aktuellen Objektnummer zugewiesen ist.
                OpData = OpCon.abfrageAusführen("SELECT * FROM ObjEntgPoDaten " & _
                                                "WHERE ObjPoNr = " & uebernahmePoNr & " AND ObjPoObjNr = " & abrPo("AbrObjNr"))
                If OpData.Rows.Count > 0 Then
                    uebernahmePoNr = OpData.Rows(0)("ObjPoNr")
                Else
                    uebernahmePoNr = 0
                End If
            End If
        End If
        ' A missing target post stops the whole run at the next row, because VerarbAbgebrochen is
        ' checked before processing it.
        Select Case uebernahmePoNr
            Case 0
                ' Fehlermeldung
                MsgBox("Obj-Nr: " & abrPo("AbrObjNr") & vbCrLf & _
                        "Im oben angezeigten Objekt ist für die Blockposition " & abrPo("AbrPos") & " kein Abrechnungsergebnis-Empfängerposten definiert." & vbCrLf & vbCrLf & _
                         "Abrechnungsergebnisse in diesem Objekt nicht verarbeitet." & vbCrLf & _
                         "Verarbeitung wird abgebrochen...", MsgBoxStyle.OkOnly, "im Objekt fehlt Empfängerposten")
                VerarbAbgebrochen = True

                Exit Sub
        End Select

        ' The sign is inverted, so a summed result of -45.00 becomes a booking of +45.00.
        abrBetrag = -abrPo("SumAbrErgBetrag")

        ' For 2001 the amount is divided by 13.7603 and rounded to two places; for example, 100.00
        ' gives 7.27.
        If BkDurchfJahr = 2001 Then
            abrBetrag = Math.Round(Convert.ToDouble(abrBetrag) / 13.7603, 2)
        End If

        ' Only the local alias is cleared; AbrRow is still used below.
        abrPo = Nothing

        ' Haben-Bn zur Obj/Be-Nr des Abr Ergebnisses suchen und Bn-Mwst-Kz prüfen 
        BeData = BeCon.abfrageAusführen("SELECT BnMwstProzent" & _
                                         " FROM BestandseinheitsDaten " & _
                                         " INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr) " & _
                                         " And (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) And (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)" & _
                                         " WHERE BeObjNr = " & AbrRow("AbrObjNr") & _
                                         " And BeBeNr = " & AbrRow("AbrHeBeNr"))
        ' A missing Be/Bn record skips only this row and does not stop the run.
        If BeData.Rows.Count = 0 Then
            MsgBox("Obj-/Be-Nr: " & AbrRow("AbrObjNr") & " " & AbrRow("AbrHeBeNr") & _
                   "Abrechnungsergebnis: " & Format(-abrBetrag, "#,##0.00") & vbCrLf & _
                   "Zu Abrechnungsergebnis der oben angezeigten Obj-/Be-Nr " & _
                   "fehlt Be-/Bn-Stamm." & vbCrLf & vbCrLf & _
                   "Abrechnungsergebnis nicht verarbeitet.", _
                   MsgBoxStyle.OkOnly)
        Else
            ' VO-Periode updaten:
            If Not ubernommenePostenProBlock.ContainsKey(uebernahmePoNr) Then
                ' The first row for a post starts the total; later rows for the same post in the
                ' same Be add to it.
                ubernommenePostenProBlock.Add(uebernahmePoNr, abrBetrag)
            Else
                ubernommenePostenProBlock(uebernahmePoNr) += abrBetrag
            End If

            ' Passes the cumulative total so far, not just this row's amount.
            VoUpdaten(AbrRow, ubernommenePostenProBlock(uebernahmePoNr), uebernahmePoNr, 0)

        End If


    End Sub
    ''' <summary>
    ''' Loads all block positions in position order into the cached BkBlockData.
    ''' </summary>
    Private Sub SelectBkBlockData()

        Using dbcoBkBlock As New hvwDBConNET
            dbcoBkBlock.pfad = Me.Info.HvDbPfadMand
            BkBlockData = dbcoBkBlock.abfrageAusführen("SELECT * FROM AbrPosBkBlöcke ORDER BY BkBlockPos")
        End Using

    End Sub

    ''' <summary>
    ''' Builds the position filter for block mode from block rows with no target post
    ''' (BkBlockUebPosten = 0), plus negative-cost-share rows when the negative option is off. For
    ''' example, positions 3 and 7 give " And Not (E.AbrPos = 3 Or E.AbrPos = 7)". No matching rows
    ''' or an error give an empty string, meaning no exclusion.
    ''' </summary>
    Private Function ExcludeInvalidAbrPos() As String
        Try

            Dim query As String = ""
            Using dbcoBkBlock As New hvwDBConNET
                dbcoBkBlock.pfad = Me.Info.HvDbPfadMand
                Dim uebernoommenePosWhere As String = ""
                If Me.chkNegativInstInVOueb.Checked Then
                    uebernoommenePosWhere = " WHERE BkBlockUebPosten = 0 ORDER BY BkBlockPos"
                Else
                    uebernoommenePosWhere = " WHERE BkBlockUebPosten = 0 OR BkBlockArt = " & EBkBlockArt.NegKostenBeteiligung & " ORDER BY BkBlockPos"
                End If
                Dim BkBlockDataOb As DataTable = dbcoBkBlock.abfrageAusführen("SELECT BkBlockPos FROM AbrPosBkBlöcke" & uebernoommenePosWhere)
                For Each row As DataRow In BkBlockDataOb.Rows
                    If query.Length = 0 Then
                        query += " And Not (E.AbrPos = " & row("BkBlockPos")
                    Else
                        query += " Or E.AbrPos = " & row("BkBlockPos")
                    End If
                Next
                If query.Length > 0 Then query += ")"
            End Using

            Return query

        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Standard mode for one row: picks the object's target post by the row's VAT rate and writes
    ''' the sign-flipped amount through VoUpdaten. Rates other than 0, 10 and 20 are not written.
    ''' </summary>
    Private Sub AbrVerarbeitung(ByVal AbrRow As DataRow, ByVal BkDurchfJahr As Integer)

        Dim abrPo As DataRow = AbrRow
        Dim abrBetrag As Decimal

        ' Objects that already failed the target post lookup are skipped for every further row.
        If ObjekteFehler.Contains(abrPo("AbrObjNr")) Then Exit Sub

        'HABEN-Abrposten der Vorschreibung für zu erbringende Zahlung an Bestandnehmer(in)

        ' Gesamtbetrag mit invertierten Vorzeichen
        abrBetrag = -abrPo("SumAbrErgBetrag")
        ' Umrechnung DM - Euro falls BK-Jahr = 2001
        If BkDurchfJahr = 2001 Then
            abrBetrag = Math.Round(Convert.ToDouble(abrBetrag) / 13.7603, 2)
        End If

        ' Objektdaten der Obj/Be-Nr des Abr Ergebnisses suchen um die Posnr der Vorschrposten zu bestimmen
        If abrPo("AbrObjNr") <> vorigeObjNr Then
            ObjektData = ObjektDatenSelect(AbrRow)
            If Not PoArtAlleUstSätzevorhanden And Not PoArtUst00vorhanden _
                And Not PoArtUst10vorhanden And Not PoArtUst20vorhanden Then
                ObjPostenFehler(AbrRow)
                ObjekteFehler.Add(abrPo("AbrObjNr"))
                Exit Sub
            End If
            vorigeObjNr = abrPo("AbrObjNr")

        End If
        abrPo = Nothing

        BeData = BeCon.abfrageAusführen("SELECT BnMwstProzent" & _
                                         " FROM BestandseinheitsDaten " & _
                                         " INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr)" & _
                                         " And (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) And (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)" & _
                                         " WHERE BeObjNr = " & AbrRow("AbrObjNr") & _
                                         " And BeBeNr = " & AbrRow("AbrHeBeNr"))
        If BeData.Rows.Count = 0 Then
            CType(Info.NotifyService, Object).ShowBalloonTip(5000, "Fehler", "Obj-/Be-Nr: " & AbrRow("AbrObjNr") & " " & AbrRow("AbrHeBeNr") & _
            "Abrechnungsergebnis: " & Format(-abrBetrag, "#,##0.00") & vbCrLf & _
            "Zu Abrechnungsergebnis der oben angezeigten Obj-/Be-Nr " & _
            "fehlt Be-/Bn-Stamm." & vbCrLf & vbCrLf & _
            "Abrechnungsergebnis nicht verarbeitet.", _
            ToolTipIcon.Warning)

        Else
            ' The 0, 10 and 20 percent slots come from three post kinds, as filled in
            ' ObjektDatenSelect. A missing slot asks whether to continue.
            Select Case AbrRow("AbrMwstProz")

                Case 0
                    If PoArtUst00vorhanden Then
                        VoUpdaten(AbrRow, abrBetrag, CInt(ObjektData.PoNrUst00), ObjektData.PoVarKz00)
                    Else
                        PostenFehler(AbrRow, abrBetrag)
                    End If

                Case 10
                    If PoArtUst10vorhanden Then
                        VoUpdaten(AbrRow, abrBetrag, CInt(ObjektData.PoNrUst10), ObjektData.PoVarKz10)
                    Else
                        PostenFehler(AbrRow, abrBetrag)
                    End If
                Case 20
                    If PoArtUst20vorhanden Then
                        VoUpdaten(AbrRow, abrBetrag, CInt(ObjektData.PoNrUst20), ObjektData.PoVarKz20)
                    Else
                        PostenFehler(AbrRow, abrBetrag)
                    End If
                Case Else
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Chooses the VAT percent for a block-mode period. The default is the tenant's BnMwstProzent
    ''' from BeData; if the post exists, its PoMwstProz is used. For the 20 and 19 "Na zuweisen"
    ''' option codes, the result is 0 for a 0 percent tenant and otherwise 20 or 19; the other
    ''' option codes take the tenant percent. For example, a 10 percent tenant with the 20 Na option
    ''' gets 20.
    ''' </summary>
    Private Function SetVoPoMwst(ByVal postenNummer As Integer) As Integer
        Dim permittedProzent As Integer = BeData.Rows(0)("BnMwstProzent")
        Dim voPoMwstProz = permittedProzent
        Using dbco As New hvwDBConNET
            dbco.pfad = Me.Info.HvDbPfadMand
            Dim zuVo As DataTable = dbco.abfrageAusführen("SELECT PoNr, PoAbDatum, PoMwstProz " & _
                                                                          " FROM AllgPostenDaten WHERE PoNr = " & postenNummer)
            If zuVo.Rows.Count = 0 Then
                Return permittedProzent
            Else
                voPoMwstProz = zuVo.Rows(0)("PoMwstProz")
            End If
        End Using

        Select Case voPoMwstProz
            Case EMwstkennzeichen.MwstOption_20_Na_ZUWEISEN_Oder_ZuweisenNa
                voPoMwstProz = CInt(IIf(permittedProzent = 0, 0, 20))
            Case EMwstkennzeichen.MwstOption_20_Oder_ZuweisenNa
                voPoMwstProz = permittedProzent
            Case EMwstkennzeichen.MwstOption_19_Na_ZUWEISEN_Oder_ZuweisenNa
                voPoMwstProz = CInt(IIf(permittedProzent = 0, 0, 19))
            Case EMwstkennzeichen.MwstOption_19_Oder_ZuweisenNa
                voPoMwstProz = permittedProzent
        End Select

        Return voPoMwstProz

    End Function
    ''' <summary>
    ''' Writes one new period for the target post through the current object's voUpdater. It records
    ''' the period start and VAT percent for the later stamping step, and adds a report row when a
    ''' variable post's start month had to move.
    ''' </summary>
    Private Sub VoUpdaten(ByVal AbrRow As DataRow, ByVal ErgBetragVorzUmgedreht As Decimal, ByVal SelectPoNr As Integer, ByVal poVarKz As Integer)

        ' VorschrDatum auf 31.12.2099 setzen => durch dieses Datum werden sonst nicht existente Primary Key 
        ' Werte erzeugt. 
        ' Die Periodenanzahl wird in HvaVorsch im Nachlauf der Verarbeitung berechnet.
        ' Falls keine FreiesPoNr, FreiesVorschrNr zugewiesen, dann wird durch dieses Datum
        ' kein doppelt verwendeter PrimaryKey erzeugt und die Verabeitung des Datensatzes
        ' in der Access Append-Anweisung nicht gestoppt.

        Dim VorschrDatum As Date = "31.12.2099"

        If IsNothing(voUpdater) Then
            ' Created on the first write for an object and saved and discarded by Hauptverbeitung
            ' on object change.
            voUpdater = New hvwVoAktualisieren(Info, False, True, False)
        End If

        Dim monStatErgDat As Date = Me.ObjektMonStatus

        ' For variable posts, the start moves to the next valid month in the same year, or in the
        ' next year if that month is earlier. For example, status 01.10.2024 with next valid month
        ' 3 gives 01.03.2025; month 12 gives 01.12.2024.
        If poVarKz > 1 Then
            ' add validmonat for schüttelposition because position is not generated anymore from monatsstatus

            Dim lastValidMonat As Integer = funktionen.VarPoGetNextValidMonat(poVarKz, monStatErgDat)
            monStatErgDat = CDate("01." & lastValidMonat & "." & Me.ObjektMonStatus.Year)

            If lastValidMonat < Me.ObjektMonStatus.Month Then
                monStatErgDat = CDate("01." & lastValidMonat & "." & Me.ObjektMonStatus.Year + 1)
            End If
            If monStatErgDat <> ObjektMonStatus Then NeueLlZeile(AbrRow("AbrObjNr"), AbrRow("AbrHeBeNr"), AbrRow("AbrBnBnNr"), monStatErgDat, SelectPoNr, poVarKz)
        End If

        If chckBKBlock.Checked Then
            ' Block mode derives the percent from the post and tenant, because the block
            ' aggregation no longer carries a VAT rate.
            Dim voPoMwstProz = SetVoPoMwst(SelectPoNr)
            voUpdater.NeueVoPeriode(monStatErgDat, VorschrDatum, ErgBetragVorzUmgedreht, _
                                    AbrRow("AbrObjNr"), AbrRow("AbrHeBeNr"), _
                                    SelectPoNr, VorschrAbrArt.Gesamtabrechnung_BkKn, voPoMwstProz, _
                                    Date.MinValue, Date.MinValue, 0, 0, 0, Date.MinValue)
            Me.uerbnommenMwstProzent = voPoMwstProz
        Else
            voUpdater.NeueVoPeriode(monStatErgDat, VorschrDatum, ErgBetragVorzUmgedreht, _
                                    AbrRow("AbrObjNr"), AbrRow("AbrHeBeNr"), _
                                    SelectPoNr, VorschrAbrArt.Gesamtabrechnung_BkKn, AbrRow("AbrMwstProz"), _
                                    Date.MinValue, Date.MinValue, 0, 0, 0, Date.MinValue)
            Me.uerbnommenMwstProzent = AbrRow("AbrMwstProz")
        End If


        ' Read by UpdateUbernahmeVonDatumAbrErgebnisse right after this row.
        Me.uebernommenAbDatum = monStatErgDat
        anzEchtVerarbeitete += 1


    End Sub
    ''' <summary>
    ''' Resets the abort flag and asks whether to continue. Cancel sets the flag, which the main
    ''' loop detects before the next row.
    ''' </summary>
    Private Sub PostenFehler(ByVal AbrRow As DataRow, ByVal ErgBetragVorzUmgedreht As Decimal)
        VerarbAbgebrochen = False
        If MsgBox("Obj-/Be-Nr: " & Format(AbrRow("AbrObjNr"), "00000") & " " & Format(AbrRow("AbrHeBeNr"), "0000") & _
                "" & vbCrLf & "Abrechnungsergebnis: " & Format(-ErgBetragVorzUmgedreht, "#,##0.00") & "" & vbCrLf & _
                "Bn-Mwst-Prozentsatz: " & AbrRow("AbrMwstProz") & "" & vbCrLf & "" & vbCrLf & _
                "Zu Abrechnungsergebnis der oben angezeigten Obj-/Be-Nr " & _
                "ist im Objekt kein zum Mwst-Prozentsatz passender Abrechnungsergebnis-Empfängerposten definiert." & vbCrLf & vbCrLf & _
                "Abrechnungsergebnis nicht verarbeitet." & vbCrLf & _
                "Wollen Sie weiterverarbeiten dann klicken Sie OK (oder Abbrechen " & _
                "falls Sie beenden wollen)", MsgBoxStyle.OkCancel, "im Objekt fehlt Empfängerposten") = MsgBoxResult.Cancel Then
            VerarbAbgebrochen = True
        End If
    End Sub
    ''' <summary>
    ''' Same continue-or-cancel prompt as PostenFehler, but at object level when no target post
    ''' exists at all.
    ''' </summary>
    Private Sub ObjPostenFehler(ByVal AbrRow As DataRow)
        VerarbAbgebrochen = False
        If MsgBox("Obj-Nr: " & AbrRow("AbrObjNr") & "" & vbCrLf & _
                "Im oben angezeigten Objekt ist kein Abrechnungsergebnis-Empfängerposten definiert." & vbCrLf & vbCrLf & _
                "Abrechnungsergebnisse in diesem Objekt nicht verarbeitet." & vbCrLf & _
                "Wollen Sie weiterverarbeiten dann klicken Sie OK (oder Abbrechen " & _
                "falls Sie beenden wollen)", MsgBoxStyle.OkCancel, "im Objekt fehlt Empfängerposten") = MsgBoxResult.Cancel Then
            VerarbAbgebrochen = True
        End If
    End Sub
    ''' <summary>
    ''' Looks up one post per post kind and fills the matching VAT slot. The flags are cleared first
    ''' so that a previous object's posts do not carry over.
    ''' </summary>
    Private Function ObjektDatenSelect(ByVal AbrRow As DataRow) As ObjektDaten

        ' Bestimmung der Vorschreibeposten-Nummern für das zur Abrechnungsposition gehörende Objekt

        PoArtAlleUstSätzevorhanden = False
        PoArtUst00vorhanden = False
        PoArtUst10vorhanden = False
        PoArtUst20vorhanden = False

        ObjektDatenSelect = New ObjektDaten

        ' The first kind fills the 0 percent slot, the second the 10 percent slot and the third
        ' the 20 percent slot.
        Dim PoNrArr() As Integer = OPDataSelect(AbrRow, EPostenArtKennzeichen.EntgaltsErhöhungsbetrag)

        If PoNrArr(0) >= 0 Then
            'Mwst-Prozentsatz = 0
            PoArtUst00vorhanden = True

            ObjektDatenSelect.PoNrUst00 = CStr(PoNrArr(0))
            ObjektDatenSelect.PoVarKz00 = PoNrArr(1)
        End If

        PoNrArr = OPDataSelect(AbrRow, EPostenArtKennzeichen.Grundmietenbetrag)

        If PoNrArr(0) >= 0 Then
            'Mwst-Prozentsatz = 10
            PoArtUst10vorhanden = True

            ObjektDatenSelect.PoNrUst10 = CStr(PoNrArr(0))
            ObjektDatenSelect.PoVarKz10 = PoNrArr(1)
        End If

        PoNrArr = OPDataSelect(AbrRow, EPostenArtKennzeichen.Mietanpassung)

        If PoNrArr(0) >= 0 Then
            'Mwst-Prozentsatz = 20
            PoArtUst20vorhanden = True

            ObjektDatenSelect.PoNrUst20 = CStr(PoNrArr(0))
            ObjektDatenSelect.PoVarKz20 = PoNrArr(1)
        End If


    End Function

    ''' <summary>
    ''' Returns {PoNr, PoVarKz} of the first post of the given kind that is assigned to the object
    ''' and valid at the global month status, or {-1, -1} if there is none. It also sets
    ''' ObjektMonStatus, so in standard mode that value only changes when at least one kind is
    ''' found.
    ''' </summary>
    Private Function OPDataSelect(ByVal AbrRow As DataRow, ByVal SelectPoArtKennz As Integer) As Integer()
        ' Bestimmung der Vorschreibeposten-Nummern für das zur Abrechnungsposition gehörende Objekt
        Dim PoNr As Integer = 0
        Dim PoVarKz As Integer = 0

        OpData = OpCon.abfrageAusführen("SELECT ObjHvStatusDatum, PoNr, PoMwstProz, PoVarKz FROM (ObjDaten " & _
                                        " INNER JOIN ObjEntgPoDaten ON ObjDaten.ObjNummer = ObjEntgPoDaten.ObjPoObjNr) " & _
                                        " INNER JOIN AllgPostenDaten ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr " & _
                                        " WHERE ObjNummer = " & AbrRow("AbrObjNr") & " AND PoArtKennz = " & SelectPoArtKennz & _
                                        " AND DateValue('" & Info.Monatsstatus & "') " & _
                                        " BETWEEN ObjPoAbdatum and ObjPoBisDatum")

        If OpData.Rows.Count = 0 Then
            Return {-1, -1}
        Else
            PoNr = OpData.Rows(0)("PoNr")
            PoVarKz = OpData.Rows(0)("PoVarKz")
            ObjektMonStatus = OpData.Rows(0)("ObjHvStatusDatum")
            If chkMonstat.Checked Then ObjektMonStatus = Me.uebernehnmenFuerDatum
        End If
        Return {PoNr, PoVarKz}

    End Function
    ''' <summary>
    ''' The takeover date field is editable only while the option is checked.
    ''' </summary>
    Private Sub chkMonstat_CheckedChanged(sender As Object, e As EventArgs) Handles chkMonstat.CheckedChanged
        inpMonstat.Enabled = Me.chkMonstat.Checked
    End Sub
    ''' <summary>
    ''' All columns take the default string type; the table name "Tabelle" matches the binding name
    ''' used in Drucken.
    ''' </summary>
    Private Sub BuildTabelle()
        ÜbergabeTabelle = New DataTable
        ÜbergabeTabelle.TableName = "Tabelle"
        ÜbergabeTabelle.Columns.Add("ObjNr")
        ÜbergabeTabelle.Columns.Add("BeNr")
        ÜbergabeTabelle.Columns.Add("BnNr")
        ÜbergabeTabelle.Columns.Add("ObjAnschrift")
        ÜbergabeTabelle.Columns.Add("PostenBezeichnung")
        ÜbergabeTabelle.Columns.Add("PostenKzText")
        ÜbergabeTabelle.Columns.Add("ÜbernommenMit")
        ÜbergabeTabelle.Columns.Add("ErwünschtAm")
    End Sub
    ''' <summary>
    ''' Adds one report row for a variable post whose period start was moved. ÜbernommenMit holds
    ''' the moved date and ErwünschtAm the object's month status, both as dd.MM.yyyy, for example
    ''' 01.03.2025.
    ''' </summary>
    Private Sub NeueLlZeile(ByVal objNr As Integer, ByVal beNr As Integer, ByVal bnNr As Integer, ByVal übernommenMit As Date, ByVal postenNr As Integer, ByVal poVarKz As Integer)
        Try

            If ÜbergabeTabelle Is Nothing Then
                BuildTabelle()
            End If

            Dim row As DataRow
            row = ÜbergabeTabelle.NewRow

            row("ObjNr") = objNr.ToString
            row("BeNr") = beNr.ToString
            row("BnNr") = bnNr.ToString
            row("ObjAnschrift") = funktionen.getObjAdresse(Info, objNr, True, False)
            row("PostenBezeichnung") = GetPoBezeichnungKurz(postenNr)
            row("PostenKzText") = funktionen.GetPoVarText(poVarKz)
            row("ÜbernommenMit") = übernommenMit.Day.ToString("D2") & "." & übernommenMit.Month.ToString("D2") & "." & übernommenMit.Year.ToString("D4")
            row("ErwünschtAm") = ObjektMonStatus.Day.ToString("D2") & "." & ObjektMonStatus.Month.ToString("D2") & "." & ObjektMonStatus.Year.ToString("D4")
            ÜbergabeTabelle.Rows.Add(row)
        Catch ex As Exception
            err.ProgrammName = "frmBkAbrVorschr, in TabelleFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Binds the report rows and the year variable, points the report engine at the deviation
    ''' template and then opens either the designer or the print dialog.
    ''' </summary>
    Private Sub Drucken(ByVal inDesigner As Boolean)

        If ÜbergabeTabelle Is Nothing Then Exit Sub

        If ÜbergabeTabelle.Rows.Count = 0 Then Exit Sub

        Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")

        Info.ListLabel.variables.add("Abrechnungsjahr", Me.inpBkDurchfJahr.Text)

        Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "BkInVoÜbernahmeAbweichende.lst"


        If inDesigner Then
            DruckIntoDesigner()
        Else
            DruckIntoVorschau()

        End If

    End Sub
    ''' <summary>
    ''' Turns off the engine's own file and option dialogs, so printing is chosen only through
    ''' hvwPrintDialog.
    ''' </summary>
    Private Sub DruckIntoVorschau()
        Application.DoEvents()
        Info.ListLabel.AutoShowSelectFile = False
        Info.ListLabel.AutoDestination = combit.ListLabel24.LlPrintMode.Normal
        Info.ListLabel.AutoShowPrintOptions = False
        Application.DoEvents()
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
        hvwPrinter.ShowDialog()
        hvwPrinter.Dispose()
    End Sub
    ''' <summary>
    ''' A disposed designer window ends the design session without an error message.
    ''' </summary>
    Private Sub DruckIntoDesigner()
        Info.ListLabel.AutoProjectType = combit.ListLabel24.LlProject.List Or combit.ListLabel24.LlProject.FileAlsoNew
        Try
            Info.ListLabel.Design()
        Catch ex As ObjectDisposedException
        End Try
    End Sub
    ''' <summary>
    ''' Returns the short name of the post, "???" when no post exists, or "" after a reported error.
    ''' </summary>
    Private Function GetPoBezeichnungKurz(ByVal postenNr As Integer) As String

        Try

            Dim data As DataTable
            Using dbco As New hvwDBConNET
                dbco.pfad = Info.HvDbPfadMand
                data = dbco.abfrageAusführen("SELECT * FROM AllgPostenDaten WHERE PoNr = " & postenNr)
                If data Is Nothing OrElse data.Rows.Count = 0 Then
                    Return "???"
                Else
                    Return data.Rows(0)("PoKurzBezeich")
                End If
            End Using

        Catch ex As Exception
            err.ProgrammName = "frmBkAbrVorschr, in GetPoBezeichnungKurz"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' The negative-maintenance option only affects block mode, so it is enabled only while block
    ''' mode is checked.
    ''' </summary>
    Private Sub chckBKBlock_Click(sender As Object, e As EventArgs) Handles chckBKBlock.Click
        chkNegativInstInVOueb.Enabled = Me.chckBKBlock.Checked
    End Sub
End Class
