' Handles the current tenant record of the unit master form. It checks whether the tenant
' sub-lets, reacts to address changes and saves them, fills the unit's address into the address
' label, refreshes form data and database connections, and opens a vacancy (Leerstand) record with
' optional zeroing of main rent items. Most members read and write the row
' BnData.Rows(DataPositionBn) and the numbers in SelObjNr/SelBeNr, so these must point at a loaded
' record. The vacancy flow runs in a fixed order: validate the move-out date, derive the start
' date, add the row, save with DatenSpeichern, then reload the record.
Imports hvwDBCon
Imports quariRa
Imports InputFeld
Imports AdressLabel
Imports hvwAuswahlhilfen
Imports combit.ListLabel24
Imports System.Runtime.InteropServices
Imports hvwAllgError
Imports hvwAdressStamm
Imports ComboBoxDisabledItems
Imports hvwNeuAnlagen

Partial Public Class frmBeStamm
    Inherits hvwStandardForm
    Implements IMessageFilter

    ''' <summary>
    ''' Returns True only when all of these hold: a sub-tenant row covers this tenant's period, the
    ''' object has bookings in the status year or an earlier year, and a sub-tenant booking falls
    ''' inside the period. Invalid input, a missing row or any exception gives False.
    ''' </summary>
    Private Function IstBnVermieter() As Boolean
        Try
            If SelObjNr.Text Is Nothing Or SelBeNr.Text Is Nothing Then Return False
            If Not IsNumeric(SelObjNr.Text) Or Not IsNumeric(SelBeNr.Text) Then Return False

            Dim iObjNr As Integer = CInt(SelObjNr.Text)
            Dim iBeNr As Integer = CInt(SelBeNr.Text)
            ' A stored date of 30.12.1899 or earlier counts as empty, so the bounds stay at
            ' 01.01.1900 and 31.12.2099. For example, an empty move-out date gives the range up to
            ' 31.12.2099.
            Dim dBezugDate As Date = CDate("01.01.1900") 'wegen leerstand ohne Bezugsdatum
            If CDate(BnData.Rows(DataPositionBn).Item("BnBezugsDatum")) > CDate("30.12.1899") Then
                dBezugDate = CDate(BnData.Rows(DataPositionBn).Item("BnBezugsDatum"))
            End If
            Dim dAuszugsDatum As Date = CDate("31.12.2099")
            If CDate(BnData.Rows(DataPositionBn).Item("BnAuszugsDatum")) > CDate("30.12.1899") Then
                dAuszugsDatum = CDate(BnData.Rows(DataPositionBn).Item("BnAuszugsDatum"))
            End If

            Using HvDbCon As New hvwDBConNET
                With HvDbCon
                    .pfad = Info.HvDbPfadMand

                    ' A sub-tenant row matches if its period encloses the whole tenant period, or
                    ' if its move-out equals the zero date (open-ended). The dates are passed
                    ' through ToShortDateString, so their text follows the current culture.
                    Dim dtSubBn As DataTable = .abfrageAusführen("SELECT * FROM SubBestandnehmerDaten " & _
                                                            " WHERE SubBnObjNr = " & iObjNr & _
                                                            " AND SubBnBeNr = " & iBeNr & _
                                                            " AND ((SubBnBezugsDatum <= DATEVALUE('" & dBezugDate.ToShortDateString() & _
                                                            "') AND SubBnAuszugsDatum >= DATEVALUE('" & dAuszugsDatum.ToShortDateString() & "'))" & _
                                                            " OR (SubBnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "')))")
                    ' Only the first matching sub-tenant row is used; its number selects the
                    ' bookings below.
                    If dtSubBn Is Nothing OrElse dtSubBn.Rows.Count = 0 Then Return False

                    Dim iSubBnNr As Integer = CInt(dtSubBn.Rows(0).Item("SubBnSubBnNr"))

                    'Letztes buchungsdatum check
                    Dim iYear = CDate(lblObjMonStat.Text).Year

                    'check: Buchungen für das aktuelle Jahr vorhanden, wenn nicht check_r
                    Dim dtBuchungen As DataTable = .abfrageAusführen("SELECT BuObjNr, BuKontoNr, BuDatum FROM SubObjKanzleiBuchungen" & iYear & _
                                                                     " WHERE BuObjNr = " & lblAdressenObjekt.AdressNummer)

                    If dtBuchungen Is Nothing OrElse dtBuchungen.Rows.Count = 0 Then
                        Dim bBuchungGefunden As Boolean = False

                        'erst wieder eine Abfrage machen für kleinere Jahre
                        iYear -= 1
                        ' Walks back one year at a time from the year before the status year down
                        ' to the move-in year. For example, status year 2024 and move-in 2021
                        ' checks 2023, 2022 and 2021. With the 1900 default it can go back as far
                        ' as 1900.
                        For jahrIndex As Integer = iYear To dBezugDate.Year Step -1
                            Try
                                dtBuchungen = .abfrageAusführen("SELECT BuObjNr, BuKontoNr, BuDatum FROM SubObjKanzleiBuchungen" & jahrIndex & _
                                                                                                            " WHERE BuObjNr = " & lblAdressenObjekt.AdressNummer)
                                If Not dtBuchungen Is Nothing AndAlso dtBuchungen.Rows.Count > 0 Then
                                    bBuchungGefunden = True
                                    Exit For
                                End If
                            Catch ex As Exception
                                ' A failing query for any year, such as a yearly table that cannot
                                ' be read, ends the check with False at once.
                                Return False
                            End Try
                        Next

                        'Bnvermieter wurde bereits gelöscht
                        If Not bBuchungGefunden Then
                            Return False
                        End If
                    End If


                    ' Bookings come sorted by date, so the loop below returns on the earliest
                    ' booking inside the period.
                    Dim dtSubBnBuch As DataTable = .abfrageAusführen("SELECT * FROM SubBestandnehmerBuchungen " & _
                                                            " WHERE SubBbObjNr = " & iObjNr & _
                                                            " AND SubBbBeNr = " & iBeNr & _
                                                            " AND SubBbSubBnNr = " & iSubBnNr & " ORDER BY SubBbDatum;")
                    If dtSubBnBuch Is Nothing OrElse dtSubBnBuch.Rows.Count = 0 Then
                        Return False
                    End If

                    'Letztes buchungsdatum check ENDE
                    For Each dRow As DataRow In dtSubBnBuch.Rows
                        Dim datBuchung As Date = CDate(dRow.Item("SubBbDatum"))
                        ' Both bounds are inclusive, so a booking dated on the move-in day or the
                        ' move-out day counts.
                        If datBuchung >= dBezugDate And datBuchung <= dAuszugsDatum Then Return True
                    Next

                    Return False
                End With
            End Using

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in IstBnVermieter"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the chosen address number into the tenant row, offers to align the address with the
    ''' unit, saves, and then shows the new name. It also refreshes the address object data for this
    ''' object, unit and tenant number.
    ''' </summary>
    Private Sub lblAdressenObjekt_UpdateStammDaten(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAdressenObjekt.UpdateStammDaten
        Try
            BnData.Rows(DataPositionBn).Item("AdrNr") = lblAdressenObjekt.AdressNummer
            AbweichendeAnschrift()
            DatenSpeichern()
            ' Lets pending window messages run after saving, before the name is read again.
            Application.DoEvents()
            lblBnName.Text = Adresse.getAdresse(lblAdressenObjekt.AdressNummer, False, True)
            ' Doubling the ampersand stops the label from treating it as a mnemonic marker; "A &
            ' B" then displays as typed.
            lblBnName.Text = lblBnName.Text.Replace("&", "&&")
            ' The address object is only built to call RefreshDataTable with the version numbers
            ' and the new address, and it is dropped right after.
            Dim frmAdrObj As New hvwAdressStamm.hvwAdressObjekt(Info)
            frmAdrObj.bWechselAufVorhandene = True
            frmAdrObj.VersObjNr = CInt(SelObjNr.Text)
            frmAdrObj.VersBeNr = CInt(SelBeNr.Text)
            frmAdrObj.VersBnNr = CInt(SelBnNr.Text)
            frmAdrObj.bVersanAdr = False
            frmAdrObj.globalAdrNr = lblAdressenObjekt.AdressNummer
            frmAdrObj.RefreshDataTable()
            frmAdrObj = Nothing

            ' IsNull is checked first so the numeric comparison never sees DBNull. The hint
            ' appears only when a dispatch address exists and the address came from the selection
            ' aid.
            If Not BnData.Rows(DataPositionBn).IsNull("VersAdrNr") AndAlso BnData.Rows(DataPositionBn).Item("VersAdrNr") > 0 AndAlso Me.lblAdressenObjekt.adresseWurdeDurchAuswahlhilfeGeändert Then
                MsgBox("Da Sie die Adresse eines bestehenden Bestandnehmers, via Auswahhilfe oder Neuanlage geändert haben, möchte ich Sie darauf hinweisen, dass bei diesem Bestandnehmer auch eine Versandadresse hinterlegt ist. ", MsgBoxStyle.Information, "Versandadresse")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in lblAdressenObjekt_UpdateStammDaten"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Compares the unit's short address with the address stored for the given number, or for
    ''' lblAdrNr when the argument is -1. It asks before overwriting. Nothing happens when Adresse
    ''' is Nothing, during InWechsel, when the label is not an integer, or when the number is 0 or
    ''' less.
    ''' </summary>
    Private Sub AbweichendeAnschrift(Optional vorhAdrNr As Integer = -1)
        Dim anschrift As String = getBeAnschriftKurz()
        If Not IsNothing(Adresse) And Not InWechsel Then
            Dim vorhandeneAdressnummer As Integer
            If vorhAdrNr = -1 Then
                If Not Integer.TryParse(lblAdrNr.Text, vorhandeneAdressnummer) Then Exit Sub
            Else
                vorhandeneAdressnummer = vorhAdrNr
            End If

            If vorhandeneAdressnummer > 0 Then
                Dim AnschriftAdresse As String = Adresse.getAnschriftVergleich(vorhandeneAdressnummer, True)
                If Not AnschriftAdresse.Equals(anschrift) Then
                    If MsgBox("Die ausgewählte Adresse: " & vbCrLf _
                              & AnschriftAdresse & vbCrLf _
                              & "weicht von der Anschrift der Bestandseinheit ab." & vbCrLf _
                              & "Wollen Sie die Anschrift auf die aktuelle Bestandseinheit: " & vbCrLf & anschrift _
                              & vbCrLf & "abändern?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "Abweichende Anschrift") = MsgBoxResult.Yes Then
                        Adresse.EditAnschriftBeBn(vorhandeneAdressnummer, anschrift)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The dispatch address number is mirrored into the label and the tenant row, then saved right
    ''' away.
    ''' </summary>
    Private Sub lblVersAdressenObjekt_UpdateStammDaten(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVersAdressenObjekt.UpdateStammDaten
        lblVersAdrNr.Text = lblVersAdressenObjekt.AdressNummer.ToString
        BnData.Rows(DataPositionBn).Item("VersAdrNr") = lblVersAdressenObjekt.AdressNummer
        DatenSpeichern()
    End Sub

    ''' <summary>
    ''' All columns are untyped. Their names must match the keys that FillAnschriftTable writes.
    ''' </summary>
    Private Function CreateAnschriftTable() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("Anschrift")
        dt.Columns.Add("Ort")
        dt.Columns.Add("Plz")
        dt.Columns.Add("Nation")
        dt.Columns.Add("Tuer")
        dt.Columns.Add("Stiege")
        dt.Columns.Add("Stock")
        dt.Columns.Add("Block")
        Return dt
    End Function

    ''' <summary>
    ''' Reuses the first row of the label's table or creates a new one. For each field it passes a
    ''' unit column and an object column; the object column is empty for door, stair, floor and
    ''' block.
    ''' </summary>
    Private Sub FillAnschriftTable()
        Dim dr As DataRow
        If lblAdressenObjekt.InitAnschriftTable.Rows.Count = 0 Then
            dr = lblAdressenObjekt.InitAnschriftTable.NewRow
        Else
            dr = lblAdressenObjekt.InitAnschriftTable.Rows(0)
        End If
        dr("Anschrift") = getDbValue("BeStrasse", "ObjAnschrift", False)
        dr("Ort") = getDbValue("BeOrt", "ObjOrt", False)
        dr("Plz") = getDbValue("BePlz", "ObjPlz", False)
        dr("Nation") = getDbValue("BeNationalitätSymb", "ObjNationalitätSymb", False)
        dr("Tuer") = getDbValue("BeTuerNr", "", False)
        dr("Stiege") = getDbValue("BeStiege", "", False)
        dr("Stock") = getDbValue("BeStock", "", False)
        dr("Block") = getDbValue("BeBlock", "", False)

        ' The row is only added when the table was empty, so repeated calls overwrite the single
        ' row instead of appending more.
        If lblAdressenObjekt.InitAnschriftTable.Rows.Count = 0 Then lblAdressenObjekt.InitAnschriftTable.Rows.Add(dr)

    End Sub

    Private Sub cmdTestAbgeichAnschriftObj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestAbgeichAnschriftObj.Click
        AdressAenderung()
    End Sub

    ''' <summary>
    ''' The refresh toolbar button goes through the same path as the automatic refresh.
    ''' </summary>
    Public Overrides Sub tscmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AutoRefresh()
    End Sub

#Region "AutoRefresh"
    ''' <summary>
    ''' Skipped while auto refresh is blocked or a period selection is running. InAutoRefresh stays
    ''' True for the whole run and is reset in Finally, even when the inner Catch has handled an
    ''' error.
    ''' </summary>
    Public Overrides Sub AutoRefresh()
        If bNoAutoRefresh Then Exit Sub
        If InPeriodenAuswahl Then Exit Sub
        Try
            Try
                InAutoRefresh = True
                funktionen.LizenzFelderRefresh(Info)
                MaData = funktionen.MandSelect(Info)
                'Objektauswahl wird durch Updates des erzeugten Summenschlüssels langsam => also beenden
                If Info.LizenzNummer = 2127 Or System.Diagnostics.Debugger.IsAttached Then
                    If _idleIsOn Then KappeAllDbConsUndErneuereSie()
                End If

                If IsNumeric(SelObjNr.Text) Then
                    ' OoData is only reloaded for a numeric object number; otherwise the previous
                    ' rows stay.
                    OoData = OoCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & SelObjNr.Text)
                End If

                ' The form is disabled as a whole when the object has no units.
                SetEnabled(Me, Not SindKeineBestandseinheitenVorhanden())
                AllgBankDatenNeuLaden()
                ' The tenant record is searched again last, so it sees the fresh object, licence
                ' and bank data.
                DatensatzSuchenBn(True)
            Catch ex As Exception
                err.ProgrammName = "frmBeStamm, in AutoRefresh"
                err.VbStandardFehler(ex)
            End Try

        Finally
            InAutoRefresh = False
        End Try

    End Sub

    ''' <summary>
    ''' Drops the bank cache and replaces BaCon with a new connection to the general database path
    ''' before reselecting. BaCon must exist here, because schließen is called on it without a
    ''' check.
    ''' </summary>
    Private Sub AllgBankDatenNeuLaden()
        Banken = Nothing
        BaCon.schließen()
        BaCon = Nothing
        BaCon = New hvwDBConNET
        BaCon.pfad = Info.HvDbPfadAllg
        BaSelect(0)
    End Sub


    ''' <summary>
    ''' Closes every connection that is not Nothing, but keeps the objects. An exception from any
    ''' close silently ends the sequence and leaves the later connections as they were.
    ''' </summary>
    Private Sub KappeAllDbConsUndErneuereSie()
        Try
            If Not BeCon Is Nothing Then BeCon.schließen()
            If Not BnCon Is Nothing Then BnCon.schließen()
            If Not BnCheckCon Is Nothing Then BnCheckCon.schließen()
            If Not VersCon Is Nothing Then VersCon.schließen()
            If Not BnBankverbCon Is Nothing Then BnBankverbCon.schließen()
            If Not OoCon Is Nothing Then OoCon.schließen()
            If Not ObjSchlCon Is Nothing Then ObjSchlCon.schließen()
            If Not BeSchlCon Is Nothing Then BeSchlCon.schließen()
            If Not SchlCon Is Nothing Then SchlCon.schließen()
            If Not VoCon Is Nothing Then VoCon.schließen()
            If Not ObjPoCon Is Nothing Then ObjPoCon.schließen()
            If Not ObjPoSchlCon Is Nothing Then ObjPoSchlCon.schließen()
            If Not PoCon Is Nothing Then PoCon.schließen()
            If Not HilfsCon Is Nothing Then HilfsCon.schließen()
            If Not BeGesSchlCon Is Nothing Then BeGesSchlCon.schließen()
            If Not BaCon Is Nothing Then BaCon.schließen()
            If Not BICCon Is Nothing Then BICCon.schließen()
            If Not BeFreiVerwCon Is Nothing Then BeFreiVerwCon.schließen()
            If Not IxCon Is Nothing Then IxCon.schließen()
            If Not WsCon Is Nothing Then WsCon.schließen()
            If Not BnPeriodenCon Is Nothing Then BnPeriodenCon.schließen()
            If Not ObjSchlSummenCon Is Nothing Then ObjSchlSummenCon.schließen()
            If Not ObjPostenSummenCon Is Nothing Then ObjPostenSummenCon.schließen()
            If Not VoMwstCon Is Nothing Then VoMwstCon.schließen()
            If Not bnRatenzCon Is Nothing Then bnRatenzCon.schließen()
            If Not AusCon Is Nothing Then AusCon.schließen()
        Catch ex As Exception

        End Try
    End Sub
#End Region

    Private Sub mnuLeerstand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLeerstand.Click
        Try
            bnNeuanlageGestartet = True
            ' bnNeuanlageGestartet is raised only for the move-out date check; a reported input
            ' error stops the vacancy before any data changes.
            DatumCheck(inpBnAuszugsdatum, Nothing)
            bnNeuanlageGestartet = False
            If EinAuszugsEingabeFehler Then Exit Sub

            Dim datLetzterStatus As Date = CDate(OoData.Rows(0).Item("ObjHvStatusDatum"))
            ' The start is the first day of the object's status month; for example, status
            ' 17.03.2024 gives 01.03.2024. If the tenant's move-in is not earlier than that, the
            ' start becomes move-in plus 4 days, so 10.03.2024 gives 14.03.2024.
            bnEinzug = CDate("01." & datLetzterStatus.Month.ToString("D2") & "." & datLetzterStatus.Year.ToString)
            If Not CDate(BnData.Rows(DataPositionBn).Item("BnBezugsDatum")) < bnEinzug Then bnEinzug = CDate(BnData.Rows(DataPositionBn).Item("BnBezugsDatum")).AddDays(4)

            ' If the month already holds more than one tenant, the start moves to the first of the
            ' month after the move-in; for example, 10.03.2024 gives 01.04.2024.
            If (GibtEsBereits2BNsImMonat(bnEinzug)) Then
                bnEinzug = CDate(BnData.Rows(DataPositionBn).Item("BnBezugsDatum")).AddMonths(1)
                bnEinzug = CDate("01." & bnEinzug.Month & "." & bnEinzug.Year)
            End If


            ' The zero date means no move-out, so the vacancy is open-ended.
            bnAuszug = CDate("30.12.1899")

            ' If the last tenant has no move-out date, the calendar-based creation has to succeed
            ' first, or the vacancy is not created.
            If HatLetzterBnKeinAuszugsDatum(datLetzterStatus) Then
                If Not AnlageNeuerBnViaKalenderErfolgreich(datLetzterStatus, True) Then Exit Sub
            End If

            Dim objNr As Integer = CInt(OoData.Rows(0).Item("ObjNummer"))
            Dim beNr As Integer = CInt(BnData.Rows(DataPositionBn).Item("BnBeNr"))
            ' The new tenant number is the current one plus 1 and also becomes the unit's current
            ' tenant number.
            Dim hoechstBnNummer As Integer = CInt(BnData.Rows(DataPositionBn).Item("BnBnNr")) + 1

            'leerstand anlegen
            'Adresse:
            Dim drBnAdr As DataRow = funktionen.getAdressRow(0, Info)

            Dim drNeu As DataRow = InitBn(BnData, drBnAdr, objNr, beNr, bnEinzug, Info.SAPExport, hoechstBnNummer, CInt(BnData.Rows(DataPositionBn).Item("BnMwstProzent")), bnAuszug)

            ' If InitBn returns Nothing, nothing has been added or saved yet.
            If IsNothing(drNeu) Then Exit Sub

            BnData.Rows.Add(drNeu)
            BeData.Rows(DataPositionBe).Item("BeAktuellBnNr") = hoechstBnNummer

            ' The save must come before the reload so that DatensatzÄndern finds the new row; the
            ' flags mark it as a new record while the move-in code is reset.
            DatenSpeichern()
            NeuAnlageBn = True
            DatensatzÄndern(True, True)
            EinzugKzSetzen(0)
            bNeuAnlage = False

            Dim RemovePostenOkay As Boolean = True

            If MsgBox("Wollen Sie div. Hauptmietposten für die Leerstehung in der Vorschreibung auf 0 setzen, dann bestätigen Sie bitte mit 'JA' (es wird ein separates Fenster mit Auswahl für Hauptmietposten geöffnet).", MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "Hauptmietposten") = MsgBoxResult.Yes Then
                ' VoData is loaded on demand. The chosen item list is read before the dialog is
                ' disposed.
                If IsNothing(VoData) Then VoSelect()
                Dim frm = New frmLeerstandHMPosten()
                frm.init(Info)
                frm.Info = Info
                frm.dtVo = VoData
                frm.ShowDialog()

                Dim lstPoste = frm.lstOfPosten

                frm.Dispose()
                frm = Nothing

                ' A vacancy starting mid-month with splitting on divides the charges at the start
                ' month. VerglMonStatus is set to that month's first day only for this call, then
                ' restored.
                If bnEinzug.Day <> 1 And bnNeuanlageMitTeilung Then
                    Dim vergleichsDatum As Date = VerglMonStatus
                    If Not bnEinzug.Month = VerglMonStatus.Month Then VerglMonStatus = CDate("01." & bnEinzug.Month & "." & bnEinzug.Year)
                    VorschreibungTeilen(True)
                    VerglMonStatus = vergleichsDatum
                End If

                If Not IsNothing(lstPoste) Then
                    If lstPoste.Count > 0 Then
                        For i = 0 To lstPoste.Count - 1
                            Dim voAktualisieren = New hvwVoAktualisieren(Info, False, False, False)
                            voAktualisieren.bLeerstandsTeilung = bnEinzug.Day <> 1

                            ' A start on the 1st, or splitting off, gives each chosen item a new
                            ' period from the start to 31.12.2099 with amount 0. Otherwise each
                            ' item gets a period from the first of the month with its amount from
                            ' lstOfBetragen, and items missing there are skipped.
                            If bnEinzug.Day = 1 Or Not bnNeuanlageMitTeilung Then
                                voAktualisieren.NeueVoPeriode(bnEinzug, CDate("31.12.2099"), 0D, CInt(SelObjNr.Text), CInt(SelBeNr.Text), lstPoste.Item(i), 34, -1, Date.MinValue, Date.MinValue, 0, 0, 0, Date.MinValue)
                            Else
                                If Not lstOfBetragen.ContainsKey(lstPoste.Item(i)) Then Continue For
                                Dim betrNeu As Decimal = 0D
                                lstOfBetragen.TryGetValue(lstPoste.Item(i), betrNeu)
                                voAktualisieren.bVoTeilung = True

                                voAktualisieren.NeueVoPeriode(CDate("01." & bnEinzug.Month & "." & bnEinzug.Year), CDate("31.12.2099"), betrNeu, CInt(SelObjNr.Text), CInt(SelBeNr.Text), lstPoste.Item(i), 34, -1, Date.MinValue, Date.MinValue, 0, 0, 0, Date.MinValue)
                            End If


                            ' Any item that leaves a non-empty ErrorString marks the whole run as
                            ' failed; the warning is shown once after the loop.
                            If voAktualisieren.ErrorString <> String.Empty Then
                                RemovePostenOkay = False
                            End If

                        Next
                    End If
                End If

                If Not RemovePostenOkay Then MsgBox("Es trat ein Problem beim 0-setzen der Hauptmietposten auf! Dadurch wurde nichts an der Vorschreibung geändert.  Bitte ändern Sie die Vorschreibungs-Posten manuell.", MsgBoxStyle.Exclamation, "Änderungen konnten nicht gespeichert werden")

            End If

            ' The number is shown padded to 5, 4 and 2 digits; object 12, unit 3, tenant 4 appears
            ' as "00012 0003 04".
            Info.NotifyService.ShowBalloonTip(5000, "Leerstand neueröffnet", "Sie haben soeben einen Leerstand mit der Nummer " & Format(objNr, "00000") & " " & Format(beNr, "0000") & " " & Format(hoechstBnNummer, "00") & " eröffnet.", ToolTipIcon.Info)

            ' Clears the address label, since the new vacancy row has no address of its own.
            lblAdressenObjekt.AdressNummer = 0
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in tsLeerstand_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Counts the tenant rows of this object and unit in BnData that move in on or after the
    ''' month's first day and move out by its last day, or have no move-out. More than one row
    ''' returns True. A non-numeric selection or any error also returns True, so the caller shifts
    ''' the start date in those cases too.
    ''' </summary>
    Private Function GibtEsBereits2BNsImMonat(ByVal monatsStatus As Date) As Boolean
        Try
            If Not IsNumeric(SelObjNr.Text) OrElse Not IsNumeric(SelBeNr.Text) Then Return True
            Dim ersterTagImMonat As Date = CDate("01." & monatsStatus.Month & "." & monatsStatus.Year)
            Dim letzterTagImMonat As Date = funktionen.dhLastDayinMonth(ersterTagImMonat)

            ' DataTable.Select needs #M/D/YYYY# literals regardless of culture; March 2024 becomes
            ' #3/1/2024# and #3/31/2024#.
            Dim ersterStrImMonat As String = "#" & ersterTagImMonat.Month & "/" & ersterTagImMonat.Day & "/" & ersterTagImMonat.Year & "#"
            Dim letzterStrImMonat As String = "#" & letzterTagImMonat.Month & "/" & letzterTagImMonat.Day & "/" & letzterTagImMonat.Year & "#"

            Dim BnFilter As String = "BnObjNr = " & CInt(SelObjNr.Text) & " AND BnBeNr = " & CInt(SelBeNr.Text) _
                                                                          & " AND BnBezugsDatum >= " & ersterStrImMonat & " " _
                                                                          & " AND (BnAuszugsDatum <= " & letzterStrImMonat & " OR BnAuszugsDatum = #00:00:00#) "

            Dim drArr() As DataRow = BnData.Select(BnFilter)
            If drArr Is Nothing Then
                Throw New Exception("BnFilter in 'GibtEsBereits2BNsImMonat' ist NOTHING")
            Else
                Return drArr.Length > 1
            End If

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in GibtEsBereits2BNsImMonat"
            err.VbStandardFehler(ex)
            Return True
        End Try
    End Function


    Private Sub grdVorschr_RowHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles grdVorschr.RowHeaderMouseDoubleClick
        ' Only active with a debugger attached and user number 0. It opens the posting history for
        ' the item number of the double-clicked row and skips rows whose number is not an integer.
        If Not Debugger.IsAttached Or Info.UserNr <> 0 Then Exit Sub
        Try
            Dim frm As New frmPostenHistory()
            frm.init(Info)

            frm.ObjNr = CInt(SelObjNr.Text)
            frm.BeNr = CInt(SelBeNr.Text)
            If Not Integer.TryParse(CStr(grdVorschr.Rows(e.RowIndex).Cells(colPoNr.Name).Value), frm.PoNr) Then Exit Sub

            frm.ShowDialog()
            frm.Dispose()
            frm = Nothing

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in grdVorschr_RowHeaderMouseDoubleClick"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tsAlleObjBeAnzeigen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Acts only on a real change of the view mode. It calls the base handler, then reloads the
        ' units and the current record; the two handlers below follow the same order.
        If currentInaktAnzeige = InaktiveAnzeige.alleAnzeigen Then Exit Sub
        currentInaktAnzeige = InaktiveAnzeige.alleAnzeigen
        MyBase.tsAlleObjBeAnzeigen_Click(sender, e)
        BeSelect()
        DatensatzÄndern(True, True)
    End Sub

    Public Overrides Sub tsNurAktiveObjBe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If currentInaktAnzeige = InaktiveAnzeige.nurAktive Then Exit Sub
        currentInaktAnzeige = InaktiveAnzeige.nurAktive
        MyBase.tsNurAktiveObjBe_Click(sender, e)
        BeSelect()
        DatensatzÄndern(True, True)
    End Sub

    Public Overrides Sub tsNurInaktiveObjBe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If currentInaktAnzeige = InaktiveAnzeige.nurInaktive Then Exit Sub
        currentInaktAnzeige = InaktiveAnzeige.nurInaktive
        MyBase.tsNurInaktiveObjBe_Click(sender, e)
        BeSelect()
        DatensatzÄndern(True, True)
    End Sub

    Private Sub grdVorschr_Scroll(sender As Object, e As ScrollEventArgs) Handles grdVorschr.Scroll
        ' Once the grid is scrolled right, the number and description columns are frozen and a
        ' 3-pixel divider marks the edge. Back at 0 the divider goes away, but the columns stay
        ' frozen.
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
            If e.NewValue > 0 Then
                grdVorschr.Columns(colPoNr.Name).Frozen = True
                grdVorschr.Columns(colPoBezeich.Name).Frozen = True
                grdVorschr.Columns(colPoBezeich.Name).DividerWidth = 3
            Else
                grdVorschr.Columns(colPoBezeich.Name).DividerWidth = 0
            End If
        End If
    End Sub

    Private Sub KalkulationOHNEEndeDatumToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KalkulationOHNEEndeDatumToolStripMenuItem.Click
        ' The menu entry without an end date maps to drop-down index 0; the entry with an end date
        ' below maps to index 1.
        CheckDropDownItem(0)
    End Sub

    Private Sub KalkulationMITEndeDatumToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KalkulationMITEndeDatumToolStripMenuItem.Click
        CheckDropDownItem(1)
    End Sub
End Class
