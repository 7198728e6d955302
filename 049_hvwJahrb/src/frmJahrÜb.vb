' Runs the year change of the account master for a client database. It reads the current booking
' year from the client data and lets the user confirm or change the year to carry over. It then
' copies that year's accounts into the following year, creates the new year's booking tables,
' writes the new year back to the client data and moves the supplement-sheet year forward.
' cmdOk_Click drives the steps in a fixed order: it validates the entered year, detects a repeat,
' asks for confirmation and then calls NeuesBuchungsjahrEröffnen. The fields AltesBuJahr and
' NeuesBuJahr are set during validation and read by every later step. All three connections point
' to the same client database path and are closed when the form hides or closes.
Imports hvwDbAccessor
Imports hvwAllgError
Imports System.Windows.Forms
Imports hvwDBCon
Imports quariRa
Imports hvwZwInfo

Public Class frmJahrÜb
    Inherits hvwStandardForm

    ''' <summary>
    ''' MaData is the table this connection returned, so SetzeNeuesMandantenBuJahr can save edits to
    ''' it through MaCon.update.
    ''' </summary>
    Private MaCon As New hvwDBConNET
    Private MaData As DataTable
    ''' <summary>
    ''' KkData holds the source year's accounts. KkNeuData holds the target year's accounts; new
    ''' rows are appended to it and saved through KkNeuCon.
    ''' </summary>
    Private KkData As DataTable
    Private KkCon As New hvwDBConNET
    Private KkNeuData As DataTable
    Private KkNeuCon As New hvwDBConNET

    ''' <summary>
    ''' AltesBuJahr is the year copied from. Load sets it from the client data; validation and
    ''' WirdJahreswechselWiederholt later overwrite it. Whenever NeuesBuJahr is recomputed, it is
    ''' AltesBuJahr + 1.
    ''' </summary>
    Private AltesBuJahr As Integer
    Private NeuesBuJahr As Integer
    ''' <summary>
    ''' Counts the accounts copied in the current run and feeds the progress label.
    ''' </summary>
    Private AnzahlKonten As Integer

    ''' <summary>
    ''' Because it also handles VisibleChanged, this runs on every change of visibility, not only
    ''' when the form closes.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        KkNeuCon.schließen()
        KkCon.schließen()
        MaCon.schließen()
    End Sub

    Private Sub frmJahrÜb_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            err.DllName = "hvwJahrÜb"

            MenuBar.Visible = False
            ToolBar.Visible = False

            ' Only MaCon is queried here. The other two connections get just the path and are
            ' queried later by the selection methods.
            MaCon.pfad = Info.HvDbPfadMand
            MaData = MaCon.abfrageAusführen("SELECT * FROM AllgMandDaten")
            KkCon.pfad = Info.HvDbPfadMand
            KkNeuCon.pfad = Info.HvDbPfadMand

            'Buchungsjahr ermitteln
            AltesBuJahr = CInt(MaData.Rows(0).Item("MandBuchjahr"))
            ' For example, a client year of 2023 gives 2024 as the target year.
            NeuesBuJahr = AltesBuJahr + 1

            lblErklärung.Text = "Es wird der Kontenstamm des alten Jahres: " & AltesBuJahr _
                & " in das neue Jahr: " & NeuesBuJahr & " übernommen und im System als" _
                & " aktuelles Buchungsjahr das neue Jahr: " & NeuesBuJahr & " vermerkt."

            lblBuJahrAktuell.Text = AltesBuJahr
            lblBuJahrNeu.Text = NeuesBuJahr
            ' The input starts out as the old year, so confirming without editing opens the next
            ' year.
            inpBuJahr.Text = AltesBuJahr
            ' A user with only read rights for the year change gets the whole form switched to
            ' read-only.
            With Info.Zugriffsrecht
                If .Jahreswechsel = Zugriffsrechte.Berechtigung.Lesezugriff Then
                    funktionen.nurLesen(Me)
                End If
            End With
        Catch ex As Exception
            err.ProgrammName = "frmJahrÜb, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click

        ' UpdateProgress calls DoEvents, so a second click could arrive while a run is in
        ' progress. This flag blocks it, and Finally resets the flag even after an Exit Sub inside
        ' the Try.
        If inDruckVerarbeitung Then Exit Sub

        AnzahlKonten = 0
        lblAnzObjKanzleiKonten.Text = AnzahlKonten

        Try
            inDruckVerarbeitung = True

            ' The year is read again from MaData because AltesBuJahr may already hold an edited
            ' input value.
            Dim MandantenBuJahr As Integer = CInt(MaData.Rows(0).Item("MandBuchjahr"))
            ' If validation passes, AltesBuJahr holds the normalised input year, which is either
            ' the client year or one less.
            If IstSetzenAltesBuchungsJahrValid(MandantenBuJahr) = False Then Exit Sub

            NeuesBuJahr = AltesBuJahr + 1

            ' A repeat is detected when the input is one below the client year. For example,
            ' client year 2024 with input 2023 repeats the change from 2023 to 2024.
            Dim JahrwWiederholung As Boolean = WirdJahreswechselWiederholt(MandantenBuJahr)
            ' A repeat needs a second confirmation, and the old year's accounts must exist.
            If JahrwWiederholung AndAlso IstWiederholungJahresWechselMöglich() = False Then Exit Sub

            lblBuJahrAktuell.Text = AltesBuJahr
            lblBuJahrNeu.Text = NeuesBuJahr

            '************* durchzuführende Tätigkeiten **************
            If NeuesBuchungsjahrEröffnen() = False Then Exit Sub
            '********************************************
            BeendeVerarbeitung(JahrwWiederholung)

        Catch ex As Exception
            err.ProgrammName = "frmJahrÜb, in cmdOkClick"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try

    End Sub
    ''' <summary>
    ''' Order: load the old accounts and stop if there are none, load the target year, ask how to
    ''' copy, create the booking tables, copy the accounts, and only then store the new client year
    ''' and the supplement-sheet year.
    ''' </summary>
    Private Function NeuesBuchungsjahrEröffnen() As Boolean

        SelectKontenAltesBuchungsjahr()
        If SindKontenImAltenBuJahrVorhanden() = False Then Return False

        SelectKontenNeuesBuchungsjahr()

        ' Yes copies every account after clearing the target year. No copies only the account
        ' numbers the target year lacks.
        Dim KontenVorlöschen As Boolean = SindKontenVorzuLöschen()

        If KontenVorlöschen Then
            ' On OK, WurdenAlleKontenEntfernt has already deleted existing target rows. The delete
            ' on the next line also covers the case where the target year was empty.
            If WurdenAlleKontenEntfernt() = False Then Return False
            LöscheKontenVor(NeuesBuJahr)
        End If
        ' The main table and the Sub table are both created. An error saying the table already
        ' exists is ignored, so a repeated year change gets past this step.
        ErstelleObjKanzleiBuchungenNeuesJahr()
        ErstelleObjKanzleiBuchungenNeuesJahr("SubObjKanzleiBuchungen")
        If KontenVorlöschen Then
            ÜbernimmAlleKonten()
        Else
            ÜbernimmNurNeueKonten()
        End If
        SetzeNeuesMandantenBuJahr()
        AktualisiereBeiblattJahr()
        Return True
    End Function
    ''' <summary>
    ''' Moves ObjLtztBeiblJahr from the old year to the new year only for objects still valid after
    ''' 31.12 of the old year. For example, with old year 2023, an object valid until 30.06.2024
    ''' gets 2024, while one valid until 31.12.2023 keeps 2023.
    ''' </summary>
    Private Sub AktualisiereBeiblattJahr()

        Using sqlQuery As New hvwDBCon.hvwDBConNET()

            sqlQuery.pfad = Info.HvDbPfadMand

            'Beiblatt immer neuestes vorhanden abbuchen!
            ' Es werden nur die Objekte aktualisiert, die noch gültig sind. So bleibt das Jahr 
            'des letzten verkauften/stillgelegten/verschenkten erhalten
            Dim ltztGueltigesDatum As Date = CDate("31.12." & AltesBuJahr)
            ' The cutoff date is placed in the statement as text and parsed by DATEVALUE in the
            ' database.
            Dim sqlUpdate As String = "UPDATE ObjDaten SET ObjLtztBeiblJahr = " & NeuesBuJahr _
                                            & " WHERE ObjLtztBeiblJahr = " & AltesBuJahr _
                                            & " AND ObjGueltigBisDatum > DATEVALUE('" & ltztGueltigesDatum & "');"

            Dim data As DataTable = sqlQuery.abfrageAusführen(sqlUpdate)
        End Using

    End Sub

    ''' <summary>
    ''' KkData must already be loaded by SelectKontenAltesBuchungsjahr. The error balloon shows for
    ''' 5000 ms.
    ''' </summary>
    Private Function SindKontenImAltenBuJahrVorhanden() As Boolean

        If KkData.Rows.Count = 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Keine ObjKanzleikonten Jahr: " & AltesBuJahr & " für Jahreswechsel gefunden", ToolTipIcon.Error)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Shared because it reads no instance state. DefaultButton2 makes No the default, so pressing
    ''' Enter keeps the target year's accounts and adds only the missing ones.
    ''' </summary>
    Private Shared Function SindKontenVorzuLöschen() As Boolean

        Dim Antwort As MsgBoxResult = MsgBox("Wollen Sie  die alten Konto-Daten vorlöschen, dann bestätigen " _
                                 & "Sie bitte mit 'JA'." & vbCrLf & "Falls Sie nur die neuen Konten hinzufügen möchten, klicken Sie bitte " _
                                 & "auf 'NEIN'.", MsgBoxStyle.YesNo +
                             MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, _
                             "Sicherheitsfrage")

        Return (Antwort = MsgBoxResult.Yes)
    End Function

    ''' <summary>
    ''' Returns a Boolean boxed as Object, which the caller compares with False. An empty input
    ''' fails silently and is set to 0. Non-numeric input shows a message. A valid input is
    ''' normalised, written back to the box, and accepted only if it equals the client year or the
    ''' client year minus one.
    ''' </summary>
    Private Function IstSetzenAltesBuchungsJahrValid(ByVal MandantenBuJahr As Object) As Object

        If inpBuJahr.Text = "" Then
            inpBuJahr.Text = 0
            Return False
        End If

        If Not IsNumeric(inpBuJahr.Text) Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das eingegebene Buchungsjahr muss eine 4stellige Zahl sein.", ToolTipIcon.Error)
            inpBuJahr.Focus()
            Return False
        End If

        ' Normalises two-digit input and checks the range. For example, input "23" becomes 2023
        ' and is shown as 2023 in the box.
        AltesBuJahr = BerechneGültigkeitsbereichBuJahr()

        If AltesBuJahr = 0 Then
            ' For an out-of-range input, the raw number is kept in AltesBuJahr. For example,
            ' "1975" leaves 1975 there.
            AltesBuJahr = CInt(inpBuJahr.Text)
            Return False
        Else
            inpBuJahr.Text = AltesBuJahr
        End If

        ' For example, with client year 2024, inputs 2024 and 2023 pass and 2022 gets the error
        ' balloon.
        If (AltesBuJahr = MandantenBuJahr) Or (AltesBuJahr = MandantenBuJahr - 1) Then Return True

        Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das ausgewählte neue Buchhaltungs-Jahr: " & AltesBuJahr & " ist unrichtig." & vbCrLf _
                   & "Das ausgewählte Buchhaltungs-Jahr darf nur 1 Jahr kleiner dem letztaktuellen Buchungsjahr: " & MandantenBuJahr _
                   & " sein " & "(wenn der bereits durchgeführte " _
                 & "Jahreswechsel wiederholt (überschrieben) werden soll." _
                 & vbCrLf _
                 & "oder gleich dem letztaktuellen BuchungsJahr: " & MandantenBuJahr & " sein " & "(wenn ein neues Buchungsjahr eröffnet werden soll)", ToolTipIcon.Error)
        inpBuJahr.Focus()
        Return False
    End Function

    Private Function WirdJahreswechselWiederholt(ByVal MandantenBuJahr As Object) As Boolean
        'Fall: Jahreswechsel: default behavior
        'Zur Erklärung: Wenn man im Folgejahr ist und in Vorjahre den JW wiederholen will
        'Dann wird das alte Jahr um 1 reduziert und der JW wiederholt
        If AltesBuJahr = (MandantenBuJahr - 1) Then
            ' The repeat notice replaces the normal explanation. BeendeVerarbeitung swaps the two
            ' labels back.
            lblErklärung.Visible = False
            lblWiederholung.Visible = True
            Return True
        Else
            ' In the non-repeat case validation has already ensured AltesBuJahr equals the client
            ' year, so this assignment confirms that value.
            AltesBuJahr = CInt(MaData.Rows(0).Item("MandBuchjahr"))
            lblWiederholung.Visible = False
            Return False
        End If
    End Function

    Private Function IstWiederholungJahresWechselMöglich() As Boolean

        Dim Antwort As MsgBoxResult = MsgBox("Sie haben die Wiederholung des Jahreswechsels: " _
                                             & AltesBuJahr & " auf " & NeuesBuJahr _
                                             & " ausgewählt. " _
                                             & vbCrLf _
                                             & "Bitte bestätigen Sie diesen Vorgang durck Klicken auf ""OK"". " _
                                             & vbCrLf _
                                             & "Mit ""Abbrechen"" können Sie an dieser Stelle auch abbrechen.",
                                             MsgBoxStyle.OkCancel, "Bitte bestätigen Sie")

        If Antwort = MsgBoxResult.Cancel Then
            inpBuJahr.Focus()
            Return False
        End If

        ' This load serves only as the existence check. SelectKontenAltesBuchungsjahr loads KkData
        ' again, sorted, before copying.
        KkData = KkCon.abfrageAusführen("SELECT *FROM ObjKanzleiKontenstamm WHERE KontoJJ = " _
                                      & AltesBuJahr)

        If KkData.Rows.Count = 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Altes Jahr: " & AltesBuJahr & " nicht vorhanden." _
                & vbCrLf & "Wiederholung des Jahreswechsels nicht möglich.", ToolTipIcon.Error)
            inpBuJahr.Focus()
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Asks only when the target year already has accounts. Cancel aborts before any delete; OK
    ''' deletes them immediately.
    ''' </summary>
    Private Function WurdenAlleKontenEntfernt() As Boolean

        If KkNeuData.Rows.Count > 0 Then
            Dim Antwort As MsgBoxResult = MsgBox("Bereits Kontenstammsätze im neuen Jahr: " _
                         & NeuesBuJahr & " vorhanden." & vbCrLf _
                         & "Diese werden anschließend gelöscht, wenn Sie OK klicken.", _
                         MsgBoxStyle.OkCancel, "Neu-Kontenplan: " & NeuesBuJahr & " bereits existent")

            If Antwort = MsgBoxResult.Cancel Then Return False

            LöscheKontenVor(NeuesBuJahr)
        End If

        Return True
    End Function
    ''' <summary>
    ''' Both selections sort by KontoNr, so accounts are copied in account-number order.
    ''' </summary>
    Private Sub SelectKontenAltesBuchungsjahr()

        KkData = KkCon.abfrageAusführen("SELECT *FROM ObjKanzleiKontenstamm WHERE KontoJJ = " _
                                        & AltesBuJahr & " ORDER BY KontoNr;")
    End Sub
    Private Sub SelectKontenNeuesBuchungsjahr()

        KkNeuData = KkNeuCon.abfrageAusführen("SELECT *FROM ObjKanzleiKontenstamm WHERE KontoJJ = " _
                                        & NeuesBuJahr & " ORDER BY KontoNr;")

    End Sub
    ''' <summary>
    ''' Builds the new row from KkNeuData's schema. It sets defaults through InitKK, copies the
    ''' source fields and replaces KontoJJ with the new year. The row is only added to the table
    ''' here; VerarbeiteKonto saves it.
    ''' </summary>
    Private Sub AddKontenzeile(ByVal kkRow As DataRow)
        Dim newRow As DataRow

        newRow = KkNeuData.NewRow()
        InitKK(newRow)

        With kkRow
            newRow("KontoJJ") = NeuesBuJahr
            newRow("KontoNr") = .Item("KontoNr")
            newRow("KontoBezeichnung") = .Item("KontoBezeichnung")
            newRow("KontoAnmerkung1") = .Item("KontoAnmerkung1")
            newRow("KontoAnmerkung2") = .Item("KontoAnmerkung2")
            newRow("KontoTypus") = .Item("KontoTypus")
            newRow("KontoUstProz") = .Item("KontoUstProz")
            newRow("KontoUstKtoNr") = .Item("KontoUstKtoNr")
            newRow("KontoBkENAbrDef") = .Item("KontoBkENAbrDef")
            newRow("KontoBkBlockPos") = .Item("KontoBkBlockPos")
            newRow("KontoBkEinnAusgPos") = .Item("KontoBkEinnAusgPos")
            newRow("KontoBkAbrVerdichtKz") = .Item("KontoBkAbrVerdichtKz")
            newRow("KontoAbrSchlPos") = .Item("KontoAbrSchlPos")
            newRow("KontoAbrUstProz") = .Item("KontoAbrUstProz")
            newRow("KontoBkEinnUstProz") = .Item("KontoBkEinnUstProz")
            newRow("KontoÖNORMAbrPos_I_II_III") = .Item("KontoÖNORMAbrPos_I_II_III")
            newRow("KontoÖNORMAbrPos_ABC") = .Item("KontoÖNORMAbrPos_ABC")
            newRow("KontoÖNORMAbrBlockPos") = .Item("KontoÖNORMAbrBlockPos")
            newRow("KontoÖNORMAbrKontenArt") = .Item("KontoÖNORMAbrKontenArt")
            newRow("KontoHeEinnAusgPos") = .Item("KontoHeEinnAusgPos")
            newRow("KontoHeAbrVerdichtKz") = .Item("KontoHeAbrVerdichtKz")
            newRow("KontoBeiblPos") = .Item("KontoBeiblPos")
            newRow("KontoBeiblVerdichtKz") = .Item("KontoBeiblVerdichtKz")
            newRow("KontoHmzresPos") = .Item("KontoHmzresPos")
            newRow("KontoHmzresVerdichtKz") = .Item("KontoHmzresVerdichtKz")
            newRow("KontoErhbeitrPos") = .Item("KontoErhbeitrPos")
            newRow("KontoErhbeitrVerdichtKz") = .Item("KontoErhbeitrVerdichtKz")
            newRow("KontoVoranmPos") = .Item("KontoVoranmPos")
            newRow("KontoAbschlArt") = .Item("KontoAbschlArt")
            newRow("KontoSbkGuvKontoNr") = .Item("KontoSbkGuvKontoNr")
            newRow("KontoEbkKontoNr") = .Item("KontoEbkKontoNr")
            newRow("KontoStornoDatum") = .Item("KontoStornoDatum")
            ' The source column is spelled with a lowercase z. DataRow column lookup falls back to
            ' a case-insensitive match, so this still finds KontoZusatzdatenJN.
            newRow("KontoZusatzdatenJN") = .Item("KontozusatzdatenJN")
            newRow("KontoPos1") = .Item("KontoPos1")
            newRow("KontoPos2") = .Item("KontoPos2")
            newRow("KontoPos3") = .Item("KontoPos3")
            newRow("KontoBilPosAktPass") = .Item("KontoBilPosAktPass")
            newRow("KontoBilPosABC") = .Item("KontoBilPosABC")
            newRow("KontoBilPosRöm") = .Item("KontoBilPosRöm")
            newRow("KontoBilPosArab") = .Item("KontoBilPosArab")
            newRow("KontoBilPosABCklein") = .Item("KontoBilPosABCklein")
            ' From here on, fields are copied only when the source is not DBNull, so a null source
            ' leaves the new row's column at its default. KontoVstKuerz alone gets an explicit 0
            ' for null.
            If Not IsDBNull(.Item("KontoSachKtNr")) Then newRow("KontoSachKtNr") = .Item("KontoSachKtNr")
            If Not IsDBNull(.Item("KontoBuchArt")) Then newRow("KontoBuchArt") = .Item("KontoBuchArt")
            If Not IsDBNull(.Item("KontoHVSperre")) Then newRow("KontoHVSperre") = .Item("KontoHVSperre")
            If Not IsDBNull(.Item("KontoVerdichtKZ")) Then newRow("KontoVerdichtKZ") = .Item("KontoVerdichtKZ")
            If Not IsDBNull(.Item("KontoPVAKz")) Then newRow("KontoPVAKz") = .Item("KontoPVAKz")
            If Not IsDBNull(.Item("KontoSAPKtNr")) Then newRow("KontoSAPKtNr") = .Item("KontoSAPKtNr")
            If Not IsDBNull(.Item("KontoSAPKtNr2")) Then newRow("KontoSAPKtNr2") = .Item("KontoSAPKtNr2")
            If Not IsDBNull(.Item("KontoPVAZusatz")) Then newRow("KontoPVAZusatz") = .Item("KontoPVAZusatz")
            If Not IsDBNull(.Item("KontoEstgPflichtig")) Then newRow("KontoEstgPflichtig") = .Item("KontoEstgPflichtig")
            If Not IsDBNull(.Item("KontoRechtsbereich")) Then newRow("KontoRechtsbereich") = .Item("KontoRechtsbereich")
            If Not IsDBNull(.Item("KontoVstKuerz")) Then
                newRow("KontoVstKuerz") = .Item("KontoVstKuerz")
            Else
                newRow("KontoVstKuerz") = 0
            End If
        End With
        KkNeuData.Rows.Add(newRow)
    End Sub

    ''' <summary>
    ''' Shows success and restores the normal explanation label hidden by a repeat.
    ''' </summary>
    Private Sub BeendeVerarbeitung(ByVal JahrwWiederholung As Boolean)

        If JahrwWiederholung Then
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Die Wiederholung des Jahreswechsels: " _
                     & AltesBuJahr & " ist beendet.", ToolTipIcon.Info)
        Else
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Jahreswechsel ObjKanzleibuchhaltung wurde gültig durchgeführt." & vbCrLf & vbCrLf _
                              & "Das neue Buchungsjahr ist jetzt: " & NeuesBuJahr, ToolTipIcon.Info)
        End If

        lblWiederholung.Visible = False
        lblErklärung.Visible = True
    End Sub
    ''' <summary>
    ''' EndCurrentEdit closes any pending binding edit on MaData so that MaCon.update saves the
    ''' changed year.
    ''' </summary>
    Private Sub SetzeNeuesMandantenBuJahr()

        MaData.Rows(0).Item("MandBuchjahr") = NeuesBuJahr
        BindingContext(MaData).EndCurrentEdit()
        MaCon.update()

    End Sub
    ''' <summary>
    ''' For example, if the old year has accounts 100 and 200 and the target year already has 200,
    ''' only 100 is copied. Existing numbers are skipped.
    ''' </summary>
    Private Sub ÜbernimmNurNeueKonten()

        For Each kkRow As DataRow In KkData.Rows
            'Suchen, ob Konto bereits vorhanden
            Dim Row() As DataRow = KkNeuData.Select("KontoNr = '" & kkRow("KontoNr") & "'", "")
            'Ev. eigene Verarbeitung
            If Row.Length > 0 Then
                'mit vorhandenem KtoNr eigenes Verhalten
            Else
                VerarbeiteKonto(kkRow)
            End If
        Next kkRow


    End Sub
    ''' <summary>
    ''' Each account is saved right after it is added, so the progress count rises once per saved
    ''' row.
    ''' </summary>
    Private Sub VerarbeiteKonto(ByVal kkRow As DataRow)

        AddKontenzeile(kkRow)
        KkNeuCon.update()
        UpdateProgress()
    End Sub

    Private Sub ÜbernimmAlleKonten()

        For Each kkRow As DataRow In KkData.Rows
            VerarbeiteKonto(kkRow)
        Next kkRow

    End Sub
    ''' <summary>
    ''' DoEvents lets the counter label repaint during the loop. The inDruckVerarbeitung flag keeps
    ''' re-entrant clicks out.
    ''' </summary>
    Private Sub UpdateProgress()

        AnzahlKonten += 1
        lblAnzObjKanzleiKonten.Text = AnzahlKonten
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' AddKontenzeile calls this before copying, and the copy then assigns each of these columns
    ''' from the source row. Errors are reported here and not passed on to the caller.
    ''' </summary>
    Private Sub InitKK(ByVal KK As DataRow)

        Try
            'Bezeichnung ObjKanzleikonto
            With KK

                .Item("KontoBezeichnung") = Nothing
                .Item("KontoAnmerkung1") = Nothing
                .Item("KontoAnmerkung2") = Nothing
                .Item("KontoTypus") = 0
                .Item("KontoUstProz") = 0
                .Item("KontoUstKtoNr") = Nothing
                .Item("KontoBkENAbrDef") = 0
                .Item("KontoBkBlockPos") = 0
                .Item("KontoBkEinnAusgPos") = 0
                .Item("KontoBkAbrVerdichtKz") = 0
                .Item("KontoAbrSchlPos") = 0
                .Item("KontoAbrUstProz") = 0
                .Item("KontoBkEinnUstProz") = 0
                .Item("KontoÖNORMAbrPos_I_II_III") = 0
                .Item("KontoÖNORMAbrPos_ABC") = 0
                .Item("KontoÖNORMAbrBlockPos") = 0
                .Item("KontoÖNORMAbrKontenArt") = 0
                .Item("KontoHeEinnAusgPos") = 0
                .Item("KontoHeAbrVerdichtKz") = 0
                .Item("KontoBeiblPos") = 0
                .Item("KontoBeiblVerdichtKz") = 0
                .Item("KontoHmzresPos") = 0
                .Item("KontoHmzresVerdichtKz") = 0
                .Item("KontoErhbeitrPos") = 0
                .Item("KontoErhbeitrVerdichtKz") = 0
                .Item("KontoVoranmPos") = 0
                ' The column name differs only in case from KontoStornoDatum in AddKontenzeile;
                ' both resolve to the same column.
                .Item("KontoStornodatum") = DateValue("30.12.1899")
                .Item("KontozusatzdatenJN") = 0
                .Item("KontoAbschlArt") = 0
                .Item("KontoSbkGuvKontoNr") = Nothing
                .Item("KontoEbkKontoNr") = Nothing
                .Item("KontoPos1") = 0
                .Item("KontoPos2") = 0
                .Item("KontoPos3") = 0

                .Item("KontoBilPosAktPass") = 0
                .Item("KontoBilPosABC") = Nothing
                .Item("KontoBilPosRöm") = Nothing
                .Item("KontoBilPosArab") = Nothing
                .Item("KontoBilPosABCklein") = Nothing

            End With
        Catch ex As Exception
            err.ProgrammName = "frmJahrÜb, in initKK"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The table name is the base name plus the new year, for example ObjKanzleiBuchungen2024. IIf
    ''' adds BuSubObjNr only for the Sub table. The primary key spans five columns.
    ''' </summary>
    Private Sub ErstelleObjKanzleiBuchungenNeuesJahr(Optional ByVal tabellenName As String = "ObjKanzleiBuchungen")
        Try
            Using sqlQuery As New hvwDBCon.hvwDBConNET()
                sqlQuery.pfad = Info.HvDbPfadMand
                Dim sqlCreate As String = "CREATE TABLE " & tabellenName & NeuesBuJahr _
                                 & " (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," _
                                 & " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," _
                                 & " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long," _
                                 & " Zeitstempel Date, " & IIf(tabellenName = "ObjKanzleiBuchungen", "", "BuSubObjNr long, ") _
                                 & "CONSTRAINT PrimaerSchluessel " _
                                 & " PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));"

                sqlQuery.abfrageAusführen(sqlCreate)

                ' If the CREATE TABLE above throws, control leaves the Using and this index is not
                ' created.
                sqlQuery.abfrageAusführen("CREATE INDEX  SekundaerSchluessel on " & tabellenName _
                                      & NeuesBuJahr & "([BuJournalNr], [BuObjNr]);")
            End Using
        Catch ex As Exception
            ' Errors are reported only when the message contains neither "bereits" nor
            ' "vorhanden", so an "already exists" error during a repeat passes silently.
            If Not ex.Message.Contains("bereits") And Not ex.Message.Contains("vorhanden") Then
                err.ProgrammName = "hvwJahrÜb, in NeueBuchungsTabErstellen"
                err.VbStandardFehler(ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Removes every account of the given year. Errors are reported but not thrown, so the calling
    ''' sequence continues.
    ''' </summary>
    Private Sub LöscheKontenVor(ByVal ZuLöschendesBuchjahr As Integer)
        Try
            Using sqlQuery As New hvwDBCon.hvwDBConNET
                sqlQuery.pfad = Info.HvDbPfadMand

                sqlQuery.abfrageAusführen("delete from ObjKanzleiKontenstamm " _
                    & "where KontoJJ = " & ZuLöschendesBuchjahr)
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmJahrÜb, in KontenLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Updates only the preview labels; the fields are set when OK is clicked. Non-numeric text is
    ''' replaced with AltesBuJahr. An out-of-range year leaves the labels unchanged after the
    ''' message.
    ''' </summary>
    Private Sub inpBuJahr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpBuJahr.Leave
        If Not IsNumeric(inpBuJahr.Text) Then
            inpBuJahr.Text = AltesBuJahr
            Exit Sub
        End If

        Dim Neu As Integer = BerechneGültigkeitsbereichBuJahr()

        If Neu = 0 Then
            Exit Sub
        Else
            Dim BuJahr As Integer = Neu
            lblBuJahrAktuell.Text = BuJahr
            lblBuJahrNeu.Text = (BuJahr + 1).ToString
        End If

    End Sub
    ''' <summary>
    ''' Numbers below 31 get 2000 added and numbers from 31 to 99 get 1900 added. For example, 24
    ''' becomes 2024 and 95 becomes 1995, while 75 becomes 1975 and is rejected. A negative input
    ''' such as -5 becomes 1995. The accepted range is 1980 to 2099, and 0 signals failure to both
    ''' callers.
    ''' </summary>
    Private Function BerechneGültigkeitsbereichBuJahr() As Integer
        Dim Neu As Integer = CInt(inpBuJahr.Text)

        If Neu < 100 Then
            If Neu < 31 Then
                Neu += 2000
            Else
                Neu += 1900
            End If
        End If

        If Neu > 2099 Or Neu < 1980 Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das eingegebene Buchungsjahr liegt nicht im gültigen Bereich.", ToolTipIcon.Error)
            inpBuJahr.Focus()
            Return 0
        Else
            Return Neu
        End If
    End Function

End Class
