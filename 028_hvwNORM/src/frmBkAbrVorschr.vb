' Books one year's billing results of type 15 as new prescription periods, one per object, unit
' and VAT rate, optionally split by block position. cmdStart_Click builds an aggregated table
' TempAbrErg in a work database through Auswahl. It then walks the rows and hands each one to
' AbrVerarbeitung (receiving posting chosen by VAT rate) or AbrVerarbeitungProBlock (receiving
' posting chosen by block position). Both paths end in VoUpdaten. VoUpdaten uses the form-level
' ObjektMonStatus as the period start, so that date must be set for the current object before
' VoUpdaten runs. VerarbAbgebrochen is shared by the helpers; they set it to stop the row loop.
Option Strict Off
Imports System.Windows.Forms
Imports quariRa.funktionen
Imports hvwDBCon
Imports hvwZwInfo
Imports InputFeld.InputField
Imports GlobaleProperties
Imports AuswahlObjBeBn
Imports quariRa

Public Class frmBkAbrVorschr
    ''' <summary>
    ''' Holds the aggregated rows from TempAbrErg; AbrCon is the only connection pointed at the work
    ''' database, and only in cmdStart_Click.
    ''' </summary>
    Private AbrData As DataTable
    Private AbrCon As New hvwDBConNET
    Private VoData As DataTable
    Private VoCon As New hvwDBConNET
    Private OoData As DataTable
    Private OoCon As New hvwDBConNET
    Private BeData As DataTable
    Private BeCon As New hvwDBConNET
    Private OpData As DataTable
    Private OpCon As New hvwDBConNET
    Private BkBlockData As DataTable
    Private BkBlockCon As New hvwDBConNET
    ''' <summary>
    ''' Set to True by the error helpers when the user cancels or a block posting is missing; the
    ''' row loop checks it before each row and stops.
    ''' </summary>
    Private VerarbAbgebrochen As Boolean
    ''' <summary>
    ''' Object number whose postings are currently held in ObjektData; reset to 0 per run so the
    ''' first row always triggers a lookup.
    ''' </summary>
    Private vorigeObjNr As Integer = 0
    ''' <summary>
    ''' Start date for new prescriptions; filled either from ObjDaten in the block path or as a side
    ''' effect of OPDataSelect in the VAT-rate path.
    ''' </summary>
    Private ObjektMonStatus As Date
    ''' <summary>
    ''' Flags set by ObjektDatenSelect for the current object; PoArtAlleUstSätzevorhanden is only
    ''' ever reset to False there, so the all-missing check depends on the other three.
    ''' </summary>
    Private PoArtAlleUstSätzevorhanden As Boolean
    Private PoArtUst00vorhanden As Boolean
    Private PoArtUst10vorhanden As Boolean
    Private PoArtUst20vorhanden As Boolean
    ''' <summary>
    ''' Objects already reported as lacking any receiving posting; their later rows are skipped
    ''' without a second message.
    ''' </summary>
    Private ObjekteFehler As List(Of Integer)
    Private ObjektData As ObjektDaten

    ''' <summary>
    ''' Receiving posting numbers per VAT rate for one object; fields stay Nothing when the matching
    ''' flag is False, and are converted to Integer when passed to VoUpdaten.
    ''' </summary>
    Private Class ObjektDaten
        Public PoNrUst00 As String
        Public PoNrUst10 As String
        Public PoNrUst20 As String
    End Class

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Closes all six connections whenever the form's visibility changes or it is closed.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        BkBlockCon.schließen()
        OpCon.schließen()
        BeCon.schließen()
        OoCon.schließen()
        VoCon.schließen()
        AbrCon.schließen()
    End Sub

    ''' <summary>
    ''' Points every connection except AbrCon at the client database; AbrCon gets the work database
    ''' path per run.
    ''' </summary>
    Private Sub frmBkAbrVorschr_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "hvwBkAbr"
        Try
            Auswahl.init(Info)
            VoCon.pfad = Info.HvDbPfadMand
            OoCon.pfad = Info.HvDbPfadMand
            BeCon.pfad = Info.HvDbPfadMand
            OpCon.pfad = Info.HvDbPfadMand
            BkBlockCon.pfad = Info.HvDbPfadMand
            MenuBar.Visible = False
            ToolBar.Visible = False
            ' With read-only rights the form is switched to read-only through funktionen.nurLesen.
            If (Info.Zugriffsrecht.ÖNORMAbr = Zugriffsrechte.Berechtigung.Lesezugriff) Then
                funktionen.nurLesen(Me)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBkAbrVorschr, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates or locates the work database and opens and closes one connection to it, so the file
    ''' is reachable before the SELECT INTO statements target it.
    ''' </summary>
    Private Sub WorktabelleÖffnen()
        Try
            Dim WrkCon As New hvwDBConNET
            Dim WrkPfad As String = funktionen.WorkDBanlegen("WrkBkAbrVorschr", Info, False)
            WrkCon.pfad = WrkPfad
            WrkCon.verbinden()
            WrkCon.schließen()
        Catch ex As Exception
            err.ProgrammName = "frmBkAbrVorschr, in WorktabelleÖffnen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole booking for the entered year; re-entry is blocked by inDruckVerarbeitung,
    ''' which the Finally block resets even on the early Exit Sub paths.
    ''' </summary>
    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        If inDruckVerarbeitung Then
            Exit Sub
        End If
        Try
            inDruckVerarbeitung = True
            VerarbAbgebrochen = False

            ' The input must be numeric; it is turned into a year by parsing "01.01." plus the
            ' text, e.g. "2023" gives 2023.
            If Not IsNumeric(inpBkDurchfJahr.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein gültiges Jahr eingegeben.", ToolTipIcon.Error)
                inpBkDurchfJahr.Focus()
                Exit Sub
            End If
            'Umwandeln des Strings in ein Date-Format
            Dim BkDurchfJahr As Integer = CDate("01.01." + inpBkDurchfJahr.Text).Year
            Dim WrkPfad As String = funktionen.WorkDBanlegen("WrkBkAbrVorschr", Info, False)
            Dim WrkCon1 As New hvwDBCon.hvwDBConNET
            WrkCon1.pfad = Info.HvDbPfadMand
            Dim WrkCon2 As New hvwDBCon.hvwDBConNET
            WrkCon2.pfad = WrkPfad

            ' Ensures the work database exists before Auswahl writes TempAbrErg into it.
            WorktabelleÖffnen()

            If Not chckBKBlock.Checked Then
                ' First pass: results with a rate of 900 or more are summed per object, unit,
                ' tenant and rate into a new TempAbrErg; the following UPDATE subtracts 900 so
                ' they share the normal rate values.
                Auswahl.SelectKlausel = "SELECT E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrMwstProz, SUM(E.AbrErgBetrag) as TeilSumAbrErgBetrag INTO TempAbrErg IN """ & WrkPfad & """ FROM AbrErgebnisse as E WHERE "
                Auswahl.ZusatzParameter = " AND E.AbrArt = " & 15 & " AND AbrJahr = " & BkDurchfJahr & " GROUP BY E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrMwstProz HAVING E.AbrMwstProz >= 900"
                Auswahl.workTable(Date.MinValue, Date.MinValue)
                'updatebefehl
                WrkCon2.abfrageAusführen("UPDATE TempAbrErg SET AbrMwstProz = (AbrMwstProz-900)")

                ' Second pass appends the results below 900 to the same table; Auswahl adds its
                ' selection conditions after WHERE, before ZusatzParameter.
                Auswahl.SelectKlausel = "INSERT INTO TempAbrErg IN """ & WrkPfad & """ SELECT E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr,  E.AbrMwstProz, SUM(E.AbrErgBetrag) as TeilSumAbrErgBetrag FROM AbrErgebnisse as E WHERE"
                Auswahl.ZusatzParameter = " AND E.AbrArt = " & 15 & " AND AbrJahr = " & BkDurchfJahr & " GROUP BY E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrMwstProz  HAVING E.AbrMwstProz < 900"
                Auswahl.workTable(Date.MinValue, Date.MinValue)
                AbrCon.pfad = WrkPfad
                ' Re-groups so both passes merge, e.g. 920 with 50.00 becomes 20 and joins a
                ' rate-20 row of 30.00 to give 80.00.
                AbrData = AbrCon.abfrageAusführen("SELECT AbrObjNr, AbrHeBeNr, AbrBnBnNr, AbrMwstProz, SUM(TeilSumAbrErgBetrag) as SumAbrErgBetrag FROM TempAbrErg " &
                                                        " GROUP BY AbrObjNr, AbrHeBeNr, AbrBnBnNr, AbrMwstProz")

            Else
                ' Block variant of the same three steps, additionally grouped by AbrPos so each
                ' block position is booked separately.
                Auswahl.SelectKlausel = "SELECT E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrMwstProz, E.AbrPos, SUM(E.AbrErgBetrag) as TeilSumAbrErgBetrag INTO TempAbrErg IN """ & WrkPfad & """ FROM AbrErgebnisse as E WHERE"
                Auswahl.ZusatzParameter = " AND E.AbrArt = " & 15 & " AND AbrJahr = " & BkDurchfJahr & " GROUP BY E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrMwstProz, E.AbrPos  HAVING E.AbrMwstProz >= 900"
                Auswahl.workTable(Date.MinValue, Date.MinValue)

                WrkCon2.abfrageAusführen("UPDATE TempAbrErg SET AbrMwstProz = (AbrMwstProz-900)")

                Auswahl.SelectKlausel = "INSERT INTO TempAbrErg IN """ & WrkPfad & """ SELECT E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrPos,  E.AbrMwstProz, SUM(E.AbrErgBetrag) as TeilSumAbrErgBetrag FROM AbrErgebnisse as E WHERE"
                Auswahl.ZusatzParameter = " AND E.AbrArt = " & 15 & " AND AbrJahr = " & BkDurchfJahr & " GROUP BY E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrMwstProz, E.AbrPos  HAVING E.AbrMwstProz < 900"
                Auswahl.workTable(Date.MinValue, Date.MinValue)
                AbrCon.pfad = WrkPfad
                AbrData = AbrCon.abfrageAusführen("SELECT AbrObjNr, AbrHeBeNr, AbrBnBnNr, AbrPos,  AbrMwstProz, SUM(TeilSumAbrErgBetrag) as SumAbrErgBetrag FROM TempAbrErg " &
                                                        " GROUP BY AbrObjNr, AbrHeBeNr, AbrBnBnNr, AbrMwstProz, AbrPos")
            End If
            ' An empty result ends the run with a message and leaves the progress bar untouched.
            If AbrData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine Daten zum Verarbeiten unter dieser Auswahl gefunden.", ToolTipIcon.Error)
                Exit Sub
            End If
            ' One progress step per aggregated row.
            ProgBar.Maximum = AbrData.Rows.Count
            ProgBar.Value = 0
            ProgBar.Step = 1
            vorigeObjNr = 0
            ' Fresh error list per run, so objects skipped in a previous run are processed again.
            ObjekteFehler = New List(Of Integer)
            For Each AbrRow As DataRow In AbrData.Rows
                ' The checkbox chooses the handler per row; the abort flag is checked before each
                ' call, so the row that set it is the last one handled.
                If Not chckBKBlock.Checked Then
                    If VerarbAbgebrochen Then
                        lblProgress.Text = "Fehler in der Verarbeitung..."
                        Exit Sub
                    End If
                    AbrVerarbeitung(AbrRow, BkDurchfJahr)
                    ProgBar.PerformStep()
                Else
                    If VerarbAbgebrochen Then
                        lblProgress.Text = "Fehler in der Verarbeitung..."
                        Exit Sub
                    End If
                    AbrVerarbeitungProBlock(AbrRow, BkDurchfJahr)
                    ProgBar.PerformStep()
                End If
            Next
            ' Reached only if no abort occurred; forces the bar to full.
            ProgBar.Value = ProgBar.Maximum
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt."
        Catch ex As Exception
            err.ProgrammName = "frmBkAbrVorschr, in VerarbeitungStarten"
            err.VbStandardFehler(ex)
        Finally
            ' Cleared in every exit path so the button works again.
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>
    ''' Books one row using the receiving posting defined for its block position; a missing posting
    ''' aborts the whole run, a missing unit or tenant master record only skips this row.
    ''' </summary>
    Private Sub AbrVerarbeitungProBlock(ByVal AbrRow As DataRow, BkDurchfJahr As Integer)
        '************************************  Vorschreibungsdaten updaten *************************************

        '############ einlesen der Objektdaten, Überprüfung der zugehörigen Daten, alle Daten vor Verarbeitung ############
        Dim PoNrErgebnisEmp As Integer
        Dim BkBlockUebPostenSelect As Integer
        Dim ErgBetragVorzUmgedreht As Decimal

        ' Reads the object to take its status date as the start of the new prescription.
        OoData = OoCon.abfrageAusführen("SELECT * FROM ObjDaten " &
                                             " WHERE ObjNummer = " & AbrRow("AbrObjNr"))


        ' With no status date the user is told to fix the object and the row is skipped without
        ' aborting; with no object row ObjektMonStatus keeps its previous value.
        If OoData.Rows.Count > 0 Then
            If Not (IsDBNull(OoData.Rows(0).Item("ObjHvStatusDatum"))) Then
                ObjektMonStatus = OoData.Rows(0).Item("ObjHvStatusDatum")
            ElseIf IsDBNull(OoData.Rows(0).Item("ObjHvStatusDatum")) OrElse OoData.Rows(0).Item("ObjHvStatusDatum") = 0 Then
                MsgBox("Bitte im Objekt: " & AbrRow("AbrObjNr") & " den Monatsstatus korrigieren!")
                Exit Sub
            End If

        End If

        Dim VoPeriodeMon As Date
        If Info.Monatsstatus <> ObjektMonStatus Then
            VoPeriodeMon = DateAdd("m", -1, ObjektMonStatus)
            VoPeriodeMon = funktionen.dhLastDayinMonth(VoPeriodeMon)
        Else
            VoPeriodeMon = DateAdd("m", -1, Info.Monatsstatus)
            VoPeriodeMon = funktionen.dhLastDayinMonth(VoPeriodeMon)
        End If

        ' Looks up the block definition for this row's AbrPos.
        BkBlockData = BkBlockCon.abfrageAusführen("SELECT * FROM AbrPosBkBlöcke " &
                                                   "WHERE BkBlockPos = " & AbrRow("AbrPos"))

        'BkBlockUebPosten
        BkBlockUebPostenSelect = 0
        ' The posting from BkBlockUebPosten counts only if the object has it in ObjEntgPoDaten;
        ' otherwise it falls back to 0.
        If BkBlockData.Rows.Count > 0 Then
            If Not IsDBNull(BkBlockData.Rows(0).Item("BkBlockUebPosten")) Then
                BkBlockUebPostenSelect = BkBlockData.Rows(0).Item("BkBlockUebPosten")
                ' The object check also uses OpData, the same table OPDataSelect fills.
                OpData = OpCon.abfrageAusführen("SELECT * FROM ObjEntgPoDaten" &
                                                           " WHERE ObjPoNr = " & BkBlockUebPostenSelect & " AND ObjPoObjNr = " & AbrRow("AbrObjNr"))
                If OpData.Rows.Count > 0 Then
                    BkBlockUebPostenSelect = OpData.Rows(0).Item("ObjPoNr")
                Else
                    BkBlockUebPostenSelect = 0
                End If
            End If
        End If

        PoNrErgebnisEmp = BkBlockUebPostenSelect
        ' Zero means no usable receiving posting, which sets VerarbAbgebrochen and stops the loop
        ' before the next row.
        If PoNrErgebnisEmp = 0 Then
            MsgBox("Obj-Nr: " & AbrRow("AbrObjNr") & vbNewLine &
                                               "Im oben angezeigten Objekt ist für die Blockposition " & AbrRow("AbrPos") & " kein Abrechnungsergebnis-Empfängerposten definiert." & vbNewLine & vbNewLine &
                                               "Abrechnungsergebnisse in diesem Objekt nicht verarbeitet." & vbNewLine &
                                               "Verarbeitung wird abgebrochen...",
                                               MsgBoxStyle.OkOnly,
                                               "im Objekt fehlt Empfängerposten")
            VerarbAbgebrochen = True
            Exit Sub

        End If
        'Vorzeichen umdrehen

        ErgBetragVorzUmgedreht = -AbrRow("SumAbrErgBetrag")
        ' Results of that year are divided by the constant and rounded to two places, e.g. a sum
        ' of 1376.03 flips to -1376.03 and becomes -100.00.
        If BkDurchfJahr = 2001 Then
            ErgBetragVorzUmgedreht = Math.Round(ErgBetragVorzUmgedreht / 13.7603, 2)
        End If

        ' Checks that the unit exists together with its current tenant; only existence of a row is
        ' used, not the selected rate.
        BeData = BeCon.abfrageAusführen("SELECT BnMwstProzent FROM BestandseinheitsDaten " &
                                                   " INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr) AND (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)" &
                                                   " WHERE BeObjNr = " & AbrRow("AbrObjNr") & " AND BeBeNr = " & AbrRow("AbrHeBeNr"))
        ' Missing master data only shows a message; the run continues.
        If BeData.Rows.Count = 0 Then
            'Meldung, daß Be-Stamm oder BnStamm fehlt
            MsgBox("Obj-/Be-Nr: " & AbrRow("AbrObjNr") & " " & AbrRow("AbrHeBeNr") & "Abrechnungsergebnis: " & Format(-ErgBetragVorzUmgedreht, "#,##0.00") & vbNewLine &
                                              "Zu Abrechnungsergebnis der oben angezeigten Obj-/Be-Nr " &
                                              "fehlt Be-/Bn-Stamm." & vbNewLine & vbNewLine &
                                              "Abrechnungsergebnis nicht verarbeitet.")
        Else
            ' Books the amount with the posting from the block definition.
            Call VoUpdaten(AbrRow, ErgBetragVorzUmgedreht, PoNrErgebnisEmp)
        End If
    End Sub

    ''' <summary>
    ''' Books one row using the object's receiving posting for the row's VAT rate (0, 10 or 20);
    ''' other rates fall through without booking or message.
    ''' </summary>
    Private Sub AbrVerarbeitung(ByVal AbrRow As DataRow, BkDurchfJahr As Integer)
        '************************************  Vorschreibungsdaten updaten *************************************

        '############ einlesen der Objektdaten, Überprüfung der zugehörigen Daten, alle Daten vor Verarbeitung ############
        Dim ErgBetragVorzUmgedreht As Decimal
        lblProgress.Text = "Verarbeite Obj/Be..." & funktionen.FormatObjBeBn(AbrRow("AbrObjNr"), AbrRow("AbrHeBeNr"), 0, " ", 0)
        ' Objects already found without any receiving posting are skipped silently.
        If ObjekteFehler.Contains(AbrRow("AbrObjNr")) Then
            Exit Sub
        End If
        'Vorzeichen umdrehen
        ErgBetragVorzUmgedreht = -AbrRow("SumAbrErgBetrag")
        ' Same year-2001 conversion as in the block path.
        If BkDurchfJahr = 2001 Then
            ErgBetragVorzUmgedreht = Math.Round(ErgBetragVorzUmgedreht / 13.7603, 2)
        End If
        'PoArtAlleUstSätzeVorhanden überprüfen

        If AbrRow("AbrObjNr") <> vorigeObjNr Then
            ' Lookups run only when the object changes, relying on TempAbrErg rows arriving
            ' grouped by object; this also refreshes ObjektMonStatus via OPDataSelect.
            ObjektData = ObjektDatenSelect(AbrRow)
            ' With none of the three postings the user is asked once; vorigeObjNr is not updated,
            ' but the error list keeps further rows of this object out.
            If Not PoArtAlleUstSätzevorhanden And Not PoArtUst00vorhanden And Not PoArtUst10vorhanden And Not PoArtUst20vorhanden Then
                ObjPostenFehler(AbrRow)
                ' Recorded even when the user chose to continue, so the object's remaining rows
                ' are skipped.
                ObjekteFehler.Add(AbrRow("AbrObjNr"))
                Exit Sub
            End If
            vorigeObjNr = AbrRow("AbrObjNr")
        End If


        BeData = BeCon.abfrageAusführen("SELECT BnMwstProzent FROM BestandseinheitsDaten " &
                                                   " INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr) AND (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)" &
                                                   " WHERE BeObjNr = " & AbrRow("AbrObjNr") & " AND BeBeNr = " & AbrRow("AbrHeBeNr"))
        ' Missing master data gives a balloon warning and skips the row.
        If BeData.Rows.Count = 0 Then
            'Meldung, daß Be-Stamm oder BnStamm fehlt
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Obj-/Be-Nr: " & AbrRow("AbrObjNr") & " " & AbrRow("AbrHeBeNr") & "Abrechnungsergebnis: " & Format(-ErgBetragVorzUmgedreht, "#,##0.00") & vbNewLine &
                                              "Zu Abrechnungsergebnis der oben angezeigten Obj-/Be-Nr " &
                                              "fehlt Be-/Bn-Stamm." & vbNewLine & vbNewLine &
                                              "Abrechnungsergebnis nicht verarbeitet.", ToolTipIcon.Warning)
        Else

            ' Each rate maps to its own posting; if the object lacks it the user may continue or
            ' cancel the run.
            Select Case AbrRow("AbrMwstProz")
                Case 0
                    If PoArtUst00vorhanden Then
                        Call VoUpdaten(AbrRow, ErgBetragVorzUmgedreht, ObjektData.PoNrUst00)
                    Else
                        Call PostenFehler(AbrRow, ErgBetragVorzUmgedreht)
                    End If
                Case 10
                    If PoArtUst10vorhanden Then
                        Call VoUpdaten(AbrRow, ErgBetragVorzUmgedreht, ObjektData.PoNrUst10)
                    Else
                        Call PostenFehler(AbrRow, ErgBetragVorzUmgedreht)
                    End If
                Case 20
                    If PoArtUst20vorhanden Then
                        Call VoUpdaten(AbrRow, ErgBetragVorzUmgedreht, ObjektData.PoNrUst20)
                    Else
                        Call PostenFehler(AbrRow, ErgBetragVorzUmgedreht)
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Creates the prescription period from ObjektMonStatus to 31.12.2099 with change type 15,
    ''' matching the billing type selected in cmdStart_Click; the end date is parsed with CDate, so
    ''' it depends on the current culture accepting day-first dates.
    ''' </summary>
    Private Sub VoUpdaten(AbrRow As DataRow, ErgBetragVorzUmgedreht As Decimal, SelectPoNr As Integer)
        Dim EndDatumObjNeu As Date = CDate("31.12.2099")
        ' The remaining date and number arguments are passed as empty values.
        Call New hvwVoAktualisieren(Info, False, False, False).NeueVoPeriode(ObjektMonStatus, EndDatumObjNeu, ErgBetragVorzUmgedreht, AbrRow("AbrObjNr"), AbrRow("AbrHeBeNr"), SelectPoNr, 15, AbrRow("AbrMwstProz"), Date.MinValue, Date.MinValue, 0, 0, 0, Date.MinValue)
    End Sub

    ''' <summary>
    ''' Reports one result that has no posting for its rate and lets the user decide; OK leaves
    ''' VerarbAbgebrochen False so the loop continues.
    ''' </summary>
    Private Sub PostenFehler(AbrRow As DataRow, ErgBetragVorzUmgedreht As Decimal)
        VerarbAbgebrochen = False
        Dim ReturnAbfrage As MsgBoxResult = MsgBox("Obj-/Be-Nr: " & Format(AbrRow("AbrObjNr"), "00000") & " " & Format(AbrRow("AbrHeBeNr"), "0000") & vbNewLine &
                                              "Abrechnungsergebnis: " & Format(-ErgBetragVorzUmgedreht, "#,##0.00") & vbNewLine &
                                              "Bn-Mwst-Prozentsatz: " & AbrRow("AbrMwstProz") & vbNewLine & vbNewLine &
                                              "Zu Abrechnungsergebnis der oben angezeigten Obj-/Be-Nr " &
                                              "ist im Objekt kein zum Mwst-Prozentsatz passender Abrechnungsergebnis-Empfängerposten definiert." & vbNewLine & vbNewLine &
                                              "Abrechnungsergebnis nicht verarbeitet." & vbNewLine &
                                              "Wollen Sie weiterverarbeiten dann klicken Sie OK (oder Abbrechen " &
                                              "falls Sie beenden wollen)",
                                              MsgBoxStyle.OkCancel,
                                              "im Objekt fehlt Empfängerposten")
        ' Cancel stops the loop at the next row.
        If ReturnAbfrage = MsgBoxResult.Cancel Then
            VerarbAbgebrochen = True
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Appends a prescription row to VoData and writes it back; VoData must first be filled from
    ''' Vorschreibungen by VoDataChkSelect so NewRow gets that table's columns and VoCon knows the
    ''' target.
    ''' </summary>
    Private Sub VosatzNeu(AbrRow As DataRow, SelectPoNr As Integer, ErgBetragVorzUmgedreht As Decimal)

        'Es exitiert noch kein Vo-Eintrag zu diesem Abr-Posten --> einen anlegen
        'hierzu leere Zeile im Anweisungsvektor erzeugen
        Dim VoNeueZeile As DataRow
        ' Values mirror what VoUpdaten passes: start at ObjektMonStatus, end 31.12.2099, change
        ' type 15.
        VoNeueZeile = VoData.NewRow
        With VoNeueZeile
            .Item("VoPoObjNr") = AbrRow("AbrObjNr")
            .Item("VoPoBeNr") = AbrRow("AbrHeBeNr")
            .Item("VoPoNr") = SelectPoNr
            .Item("VoPoBetrag") = ErgBetragVorzUmgedreht
            .Item("VoPoMwstProzent") = AbrRow("AbrMwstProz")
            .Item("VoPoÄndArt") = 15
            .Item("VoPoAbDatum") = ObjektMonStatus
            .Item("VoPoBisDatum") = DateValue("31.12.2099")
        End With
        VoData.Rows.Add(VoNeueZeile)

        ' Ends any pending edit through the form's binding context before VoCon.update writes the
        ' rows.
        Me.BindingContext(VoData).EndCurrentEdit()
        VoCon.update()
    End Sub

    ''' <summary>
    ''' Returns True if a prescription for the object, unit and posting already covers
    ''' ObjektMonStatus; the date is inserted as its text form into DateValue, so it depends on the
    ''' date formatting.
    ''' </summary>
    Private Function VoDataChkSelect(AbrRow As DataRow, SelectPoNr As Integer) As Boolean
        VoDataChkSelect = False
        'Existiert zu diesem AbrPoten schon ein Eintrag in Vorsch.-Datei
        VoData = VoCon.abfrageAusführen("SELECT * FROM Vorschreibungen " &
                                             "WHERE VoPoObjNr = " & AbrRow("AbrObjNr") & " AND VoPoBeNr = " & AbrRow("AbrHeBeNr") & " AND VoPoNr = " & SelectPoNr &
                                             " AND DateValue('" & ObjektMonStatus & "') " & "     BETWEEN VoPoAbdatum and VoPoBisDatum ")
        ' Any matching row counts; VoData keeps the result for a following VosatzNeu.
        If VoData.Rows.Count > 0 Then
            VoDataChkSelect = True
        End If
    End Function

    ''' <summary>
    ''' Reports an object with no receiving posting for any rate; OK continues with other objects,
    ''' Cancel sets VerarbAbgebrochen.
    ''' </summary>
    Private Sub ObjPostenFehler(AbrRow As DataRow)
        VerarbAbgebrochen = False
        Dim ReturnAbfrage As MsgBoxResult = MsgBox("Obj-Nr: " & AbrRow("AbrObjNr") & vbNewLine &
                                            "Im oben angezeigten Objekt ist kein Abrechnungsergebnis-Empfängerposten definiert." & vbNewLine & vbNewLine &
                                               "Abrechnungsergebnisse in diesem Objekt nicht verarbeitet." & vbNewLine &
                                               "Wollen Sie weiterverarbeiten dann klicken Sie OK (oder Abbrechen " &
                                               "falls Sie beenden wollen)",
                                            MsgBoxStyle.OkCancel,
                                            "im Objekt fehlt Empfängerposten")
        ' The caller adds the object to ObjekteFehler in both cases.
        If ReturnAbfrage = MsgBoxResult.Cancel Then
            VerarbAbgebrochen = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Looks up the receiving postings of kinds 31, 32 and 33, stored for rates 0, 10 and 20, and
    ''' sets the matching flags; all flags are cleared first so a previous object's values never
    ''' carry over.
    ''' </summary>
    Private Function ObjektDatenSelect(AbrRow As DataRow) As ObjektDaten
        PoArtAlleUstSätzevorhanden = False
        PoArtUst00vorhanden = False
        PoArtUst10vorhanden = False
        PoArtUst20vorhanden = False
        ObjektDatenSelect = New ObjektDaten
        ' A posting number of 0 counts as found, since only -1 marks a missing one.
        Dim PoNr As Integer = OPDataSelect(AbrRow, 31)
        ' Each successful lookup also overwrites ObjektMonStatus, so the last found posting
        ' decides it.
        If PoNr >= 0 Then
            PoArtUst00vorhanden = True
            ObjektDatenSelect.PoNrUst00 = PoNr
        End If
        PoNr = OPDataSelect(AbrRow, 32)
        If PoNr >= 0 Then
            PoArtUst10vorhanden = True
            ObjektDatenSelect.PoNrUst10 = PoNr
        End If
        PoNr = OPDataSelect(AbrRow, 33)
        If PoNr >= 0 Then
            PoArtUst20vorhanden = True
            ObjektDatenSelect.PoNrUst20 = PoNr
        End If
        Return ObjektDatenSelect
    End Function

    ''' <summary>
    ''' Returns the posting number of the given kind for the row's object, or -1 if none is valid on
    ''' Info.Monatsstatus or the object has no status date.
    ''' </summary>
    Private Function OPDataSelect(AbrRow As DataRow, SelectPoArtKennz As Integer) As Integer
        OPDataSelect = 0
        ' Joins object, object posting and general posting data, keeping postings whose validity
        ' range contains the current month status date.
        OpData = OpCon.abfrageAusführen("SELECT ObjHvStatusDatum, PoNr, PoMwstProz FROM (ObjDaten " &
                                 " INNER JOIN ObjEntgPoDaten ON ObjDaten.ObjNummer = ObjEntgPoDaten.ObjPoObjNr) " &
                                 " INNER JOIN AllgPostenDaten ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr " &
                                 " WHERE ObjNummer = " & AbrRow("AbrObjNr") & " AND PoArtKennz = " & SelectPoArtKennz & " AND DateValue('" & Info.Monatsstatus & "') " &
                                 " BETWEEN ObjPoAbdatum and ObjPoBisDatum")
        ' No matching posting means -1; with several matches only the first row is used.
        If OpData.Rows.Count = 0 Then
            Return -1
        Else
            With OpData.Rows(0)
                ' A null status date is treated like a missing posting so VoUpdaten never runs
                ' with an undefined start date.
                If IsDBNull(.Item("ObjHvStatusDatum")) Then
                    Return -1
                End If
                OPDataSelect = .Item("ponr")
                ' Side effect: the object's status date becomes the start date for later bookings.
                ObjektMonStatus = .Item("ObjHvStatusDatum")
            End With
            Return OPDataSelect
        End If

    End Function

End Class
