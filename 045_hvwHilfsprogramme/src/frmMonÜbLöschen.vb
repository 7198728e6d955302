' Lets the user undo the latest monthly changeover of one property. It lists the properties whose
' previous-month changeover journal is still active, checks the selected one, deletes that
' journal's bookings and moves the property's month status back by one month. Load and
' RefeshGridNachRueksetzen fill BhData with changeover journals, and CreateGrid pairs each
' eligible ObjDaten row with its journal in gridTable, whose six columns the rest of the form
' reads back by index. tscmdOK_Click runs the checks and then SubVerwaltungRücksetzen and
' RuecksetzVerarb, which share one BuLoescher instance and the loeschdatum timestamp through form
' fields. BhData, UpdateData and guthabenDaten are form fields that some calls reload as a side
' effect, so the order of steps within a reset matters.
Imports quariRa
Public Class frmMonÜbLöschen
    ''' <summary>
    ''' Connection and result table for the validation queries in CheckHvwin10 and
    ''' MonatswechselCheck; each query overwrites BuCheckData, so its contents only hold right after
    ''' the call that set them.
    ''' </summary>
    Private BuCheckCon As New hvwDBCon.hvwDBConNET
    Private BuCheckData As DataTable

    ''' <summary>
    ''' Properties still valid at the current month status, reloaded on every CreateGrid.
    ''' </summary>
    Private OoCon As New hvwDBCon.hvwDBConNET
    Private OoData As DataTable

    ''' <summary>
    ''' Units of the property being reset; their BeRestGuth values are edited in memory and written
    ''' back through BeCon.update.
    ''' </summary>
    Private BeCon As New hvwDBCon.hvwDBConNET
    Private BeData As DataTable

    ''' <summary>
    ''' Changeover journals currently loaded. Several methods reload this table for different years,
    ''' and FindBhJahresDatenJourRow and GetLetztesMonUebDurchfuehrDatum search it.
    ''' </summary>
    Private BhCon As New hvwDBCon.hvwDBConNET
    Private BhData As DataTable

    ''' <summary>
    ''' After UpdateObjVoDaten it holds the single ObjDaten row of the property being reset, which
    ''' LiegtAllererstesDatumVorRücksetzung reads afterwards.
    ''' </summary>
    Private UpdateCon As New hvwDBCon.hvwDBConNET
    Private UpdateData As DataTable

    ''' <summary>
    ''' Data source of the grid; it is recreated by CreateGridTable and refilled by CreateGrid.
    ''' </summary>
    Private gridTable As DataTable

    ''' <summary>
    ''' Client data, loaded once in Load; UpdateObjVoDaten compares and updates MandMonStatusDatum
    ''' in its first row.
    ''' </summary>
    Private MaCon As New hvwDBCon.hvwDBConNET
    Private MaData As DataTable

    ''' <summary>
    ''' Balance log rows of the property for the status after reset, filled by
    ''' GetRestguthabenTabelle.
    ''' </summary>
    Private guthabenDaten As DataTable

    ''' <summary>
    ''' Set to True by MonatswechselCheck when the user confirms that prescription changes of the
    ''' current status are to be reset.
    ''' </summary>
    Private VoTabelleAktualisieren As Boolean

    ''' <summary>
    ''' CreateGrid resets this to False and writes OoCon back only when it is True.
    ''' </summary>
    Private bUpdateObjDaten As Boolean = False

    ''' <summary>
    ''' Sub-management journals that still hold bookings of other properties after deletion; they
    ''' are reprinted at the end of a reset.
    ''' </summary>
    Private journalNummernNachdruck As List(Of Integer)

    ''' <summary>
    ''' Created lazily by the first deletion in a click, reused with a changed JournalNr, and
    ''' finalized and cleared in the Finally of tscmdOK_Click.
    ''' </summary>
    Private BuLoescher As clsAllgBuJourLoeschen

    ''' <summary>
    ''' Timestamp passed to UpdateBhDaten. It is 30.12.1899 at the start of each click, set to Now
    ''' when sub-management exists, and advanced one second per journal so that journals marked in
    ''' one click get distinct values.
    ''' </summary>
    Private loeschdatum As Date

    ''' <summary>
    ''' Runs on every change of visibility and on closing, and closes the six form-level
    ''' connections; the connections created inside single methods are closed there.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        BuCheckCon.schließen()
        OoCon.schließen()
        BeCon.schließen()
        BhCon.schließen()
        UpdateCon.schließen()
        MaCon.schließen()
    End Sub

    Private Sub frmMonÜbLöschen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Toolstrip initialisieren
            Call SetToolstrip("1,2,9,10,", "0,1,2,3,4,5,6,7,8,9,10,12,")
            Me.tscmdOK.ToolTipText = "Monats-Überleitung zurücksetzen"
            Me.MenuBar.Visible = False

            ' Datenbankpfad zuweisen
            BuCheckCon.pfad = Info.HvDbPfadMand
            OoCon.pfad = Info.HvDbPfadMand
            BeCon.pfad = Info.HvDbPfadMand
            BhCon.pfad = Info.HvDbPfadMand
            UpdateCon.pfad = Info.HvDbPfadMand
            MaCon.pfad = Info.HvDbPfadMand

            ' gridTable must exist before CreateGrid clears its rows and before it is bound to the
            ' grid.
            Call CreateGridTable()

            ' BhData has to be loaded first, because CreateGrid stops with a message when it is
            ' empty and FindBhJahresDatenJourRow searches it.
            Call BhJahresDatenSelect(Info.Buchungsjahr)
            Call CreateGrid()

            ' MaData is loaded only here, and UpdateObjVoDaten later reads and updates its first
            ' row.
            MaData = MaCon.abfrageAusführen("SELECT * FROM AllgMandDaten")

            Me.grdMonUebJournale.DataSource = Me.gridTable

            Call EditGridView()

            ' An empty list leaves nothing to reset, so the OK button is disabled.
            If Me.grdMonUebJournale.Rows.Count = 0 Then
                Me.tscmdOK.Enabled = False
            End If

            ' With only read access to booking deletion, the whole form is handed to
            ' funktionen.nurLesen.
            If Info.Zugriffsrecht.BuchungLöschen = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                Call funktionen.nurLesen(Me)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the grid part of Load, without MaData and the permission check. A new gridTable is
    ''' created and rebound, so EditGridView must format the columns again.
    ''' </summary>
    Private Sub RefeshGridNachRueksetzen()
        Try
            Call CreateGridTable()

            Call BhJahresDatenSelect(Info.Buchungsjahr)
            Call CreateGrid()

            Me.grdMonUebJournale.DataSource = Me.gridTable

            Call EditGridView()

            If Me.grdMonUebJournale.Rows.Count = 0 Then
                Me.tscmdOK.Enabled = False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in RefeshGridNachRueksetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Liest Monatswechseljournale ein
    ''' </summary>
    ''' <param name="BuchungsJahr">Jahr der zu suchenden Buchungsjahre</param>
    Private Sub BhJahresDatenSelect(ByVal buchungsJahr As Integer)
        Try
            ' Selects journals of kind 10 for the given year and leaves out specifications
            ' starting with 'Gelöscht am ' or 'Monatswechsel Sub-Verwaltung'; sub-management
            ' journals are looked up separately in GetJournalNummerSubVerwaltung. If the query
            ' fails, BhData keeps its previous contents.
            Me.BhData = Me.BhCon.abfrageAusführen("SELECT * FROM BhJahresDaten " &
                                                  " WHERE BhJournalArt = 10" &
                                                  " AND BhJahr = " & buchungsJahr &
                                                  " AND BhJournalÜbSpezifikation NOT LIKE " & Chr(39) & "Gelöscht am %" & Chr(39) & " " &
                                                  " AND BhJournalÜbSpezifikation NOT LIKE " & Chr(39) & "Monatswechsel Sub-Verwaltung%" & Chr(39) & " " &
                                                  " ORDER BY BhJahr, BhJournalNr, BhJournalObjNr")
        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in BhJahresDatenSelect"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Liest alle noch gültigen Objekte ein
    ''' </summary>
    Private Sub OoSelectNeu()
        Try
            ' Keeps properties whose valid-until date is on or after Info.Monatsstatus, plus those
            ' whose valid-until equals 30.12.1899, a value this form otherwise handles like an
            ' empty date.
            Me.OoData = Me.OoCon.abfrageAusführen("SELECT ObjNummer, ObjHvStatusDatum, ObjLtztMonÜbVerarbDurchfDatum, " &
                                                  " ObjLtztMonÜbVerarbStatusDatum, ObjAnschrift, ObjLtztMonÜbVerarbDurchfZeit, " &
                                                  " ObjGueltigAbDatum, ObjGueltigBisDatum, ObjBezeichnung, ObjAnschrift, ObjPLZ, ObjOrt " &
                                                  " FROM ObjDaten " &
                                                  " WHERE (ObjGueltigBisDatum >= DATEVALUE(" & Chr(39) & Info.Monatsstatus & Chr(39) & ") " &
                                                  " OR ObjGueltigBisDatum = DATEVALUE(" & Chr(39) & CDate("30.12.1899") & Chr(39) & ")) " &
                                                  " ORDER BY ObjNummer")
        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in OoSelectNeu"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hauptfunktion zum Erstellen des Grids
    ''' </summary>
    Private Sub CreateGrid()
        Try
            ' CreateGrid itself never sets this flag, so the update at the end only runs if it is
            ' set elsewhere.
            Me.bUpdateObjDaten = False
            ' The rows are cleared first, so each early exit below leaves an empty grid rather
            ' than stale rows.
            Call Me.gridTable.Rows.Clear()

            If Me.BhData.Rows.Count = 0 Then
                MsgBox("Es sind noch keine Monatswechsel-Journale vorhanden...", MsgBoxStyle.Information, "Keine Monatsüberleitungen")
                Exit Sub
            End If

            ' Select neue ausführen
            Call OoSelectNeu()

            ' Reached only when journals exist; having no valid properties also ends the build
            ' with a message.
            If Me.OoData Is Nothing OrElse Me.OoData.Rows.Count = 0 Then
                MsgBox("Es sind noch keine Objekte mittels HVWin10 übergeleitet worden...", MsgBoxStyle.Information, "Keine Objekte für Monatswechsel")
                Exit Sub
            End If

            ' Each property passes two filters in order: its dates must allow a one-month step
            ' back, and a changeover journal for the month before its status must be found. Only
            ' then is a row added.
            For i As Integer = 0 To Me.OoData.Rows.Count - 1
                If Not Me.DatumswerteErlaubenRueksetzung(Me.OoData.Rows(i)) Then Continue For
                Dim bhRowFound As DataRow = Me.FindBhJahresDatenJourRow(Me.OoData.Rows(i))
                If IsNothing(bhRowFound) Then Continue For
                Call Me.AddGridRow(Me.OoData.Rows(i), bhRowFound)
            Next

            If Me.bUpdateObjDaten Then
                Me.OoCon.update()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in CreateGrid"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Befüllt eine Zeile der gridTable (je selektiertem Objekt)
    ''' </summary>
    ''' <param name="ooRow">Row aus "ObjDaten"</param>
    ''' <param name="bhRow">ZUrodnung Monatswechseljournal</param>
    Private Sub AddGridRow(ByVal ooRow As DataRow, ByVal bhRow As DataRow)
        Try
            Dim newRow As DataRow = Me.gridTable.NewRow

            ' The indexes follow the column order set in CreateGridTable.
            newRow.Item(0) = ooRow("ObjNummer")
            newRow.Item(1) = ooRow("ObjAnschrift")
            newRow.Item(2) = bhRow("BhJournalNr")
            newRow.Item(3) = CDate(bhRow("BhJournalDatum")).ToShortDateString
            ' Column 4 shows the current status as MM.yyyy, and column 5 shows the status one
            ' month earlier, which tscmdOK_Click later converts back with CDate. A status on the
            ' first of January gives December of the previous year in column 5.
            newRow.Item(4) = CDate(ooRow("ObjHvStatusDatum")).ToString("MM.yyyy")
            Dim monatsstatusDatum As Date = DateAdd(DateInterval.Month, -1, ooRow("ObjHvStatusDatum"))
            newRow.Item(5) = monatsstatusDatum.ToString("MM.yyyy")


            Me.gridTable.Rows.Add(newRow)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in AddGridRow"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Zuordnet von Objekt in "ObjDaten" das zugehörige Monatswechsel-Journal zu.
    ''' Rückgabe als System.Data.DataRow.
    ''' </summary>
    ''' <param name="ooRow">Objekt aus ObjDaten</param>
    ''' <returns>DataRowPointer zu zugehörigem Monatswechselobjekt</returns>
    Private Function FindBhJahresDatenJourRow(ByVal ooRow As DataRow) As DataRow
        Try
            ' Takes all journals of the property, sorted by specification descending; the loop
            ' below returns the first exact match.
            Dim rowsFound As DataRow() = Me.BhData.Select("BhJournalObjNr = " & ooRow("ObjNummer"), "BhJournalÜbSpezifikation DESC")
            If rowsFound.Length = 0 Then Return Nothing

            ' Monatswechseljournale des Vormonats, wenn Status auf 1. des Zielmonats
            Dim vormonatAlsDatum As Date = DateAdd(DateInterval.Month, -1, ooRow("ObjHvStatusDatum"))
            ' With a dd.MM.yyyy short date format, Substring(3) drops the day and leaves MM.yyyy.
            ' A status on the first of May is therefore matched with the journal specified as
            ' 'Monatswechsel 04.' plus the year. Only rows of the year last loaded into BhData can
            ' match.
            Dim vormonatAlsString As String = vormonatAlsDatum.ToShortDateString
            Dim filterString As String = "Monatswechsel " & vormonatAlsString.Substring(3)

            For i As Integer = 0 To rowsFound.Length - 1
                If rowsFound(i)("BhJournalÜbSpezifikation") = filterString Then Return rowsFound(i)
            Next

            ' No matching journal leaves the property out of the grid.
            Return Nothing
        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in FindBhJahresDatenJourRow"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Prüft ob die Datumswerte eines Objekts ein Zurücksetzen erlaub (Verhindert, dass Objekt eruienrté Datumswerte erreicht)
    ''' </summary>
    ''' <param name="ooRow">Objekt aus welchem die Daten geprüft werden</param>
    ''' <returns>True - OK, False - Zurückstellen nicht erlaubt</returns>
    Private Function DatumswerteErlaubenRueksetzung(ByVal ooRow As DataRow) As Boolean
        Try
            ' Without a recorded changeover run (null or 30.12.1899) there is nothing to undo.
            If ooRow.IsNull("ObjLtztMonÜbVerarbDurchfDatum") Then Return False

            If CDate(ooRow("ObjLtztMonÜbVerarbDurchfDatum")) = CDate("30.12.1899") Then Return False

            ' Statuses on or before 01.01.2002 are never offered for reset.
            If ooRow("ObjHvStatusDatum") <= CDate("01.01.2002") Then Return False

            ' Without a valid-from date, either null or 30.12.1899, no lower limit applies.
            If ooRow.IsNull("ObjGueltigAbDatum") Then Return True

            If ooRow("ObjGueltigAbDatum") = CDate("30.12.1899") Then Return True

            ' The strict comparison keeps the reset from going before valid-from. With valid-from
            ' on the first of March, a status of the first of April gives True and stepping back
            ' lands on March, while a status of the first of March gives False.
            Return ooRow("ObjHvStatusDatum") > ooRow("ObjGueltigAbDatum")

        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in DatumswerteErlaubenRueksetzung"
            err.VbStandardFehler(ex)
            ' Any error excludes the property from the list.
            Return False
        End Try
    End Function


    ''' <summary>
    ''' The columns are untyped, so every value is stored as text. AddGridRow, EditGridView and
    ''' tscmdOK_Click rely on these positions.
    ''' </summary>
    Private Sub CreateGridTable()
        Me.gridTable = New DataTable
        Me.gridTable.Columns.Add("ObjNummer")
        Me.gridTable.Columns.Add("ObjAnschrift")
        Me.gridTable.Columns.Add("UeberlJournalNr")
        Me.gridTable.Columns.Add("UeberlJournalDatum")
        Me.gridTable.Columns.Add("ObjAktuellerHvStatus")
        Me.gridTable.Columns.Add("ObjHvStatusNachRueckstz")
    End Sub

    Private Sub EditGridView()
        ' Columns skalieren und beschriften
        If Me.grdMonUebJournale.Columns.Count = 0 Then Exit Sub

        Me.grdMonUebJournale.Columns(0).Width = 60
        Me.grdMonUebJournale.Columns(0).HeaderText = "Obj-Nr."

        Me.grdMonUebJournale.Columns(1).Width = 120
        Me.grdMonUebJournale.Columns(1).HeaderText = "Anschrift"

        Me.grdMonUebJournale.Columns(2).Width = 60
        Me.grdMonUebJournale.Columns(2).HeaderText = "Jour-Nr."

        Me.grdMonUebJournale.Columns(3).Width = 80
        Me.grdMonUebJournale.Columns(3).HeaderText = "Überl-Datum"

        Me.grdMonUebJournale.Columns(4).Width = 80
        Me.grdMonUebJournale.Columns(4).HeaderText = "Akt. Monstat"

        Me.grdMonUebJournale.Columns(5).Width = 80
        Me.grdMonUebJournale.Columns(5).HeaderText = "Monstat n. Rücksz"

        ' The grid is for selection only, so every column is made read-only.
        For j As Integer = 0 To Me.grdMonUebJournale.Columns.Count - 1
            Me.grdMonUebJournale.Columns(j).ReadOnly = True
        Next
    End Sub

    ''' <summary>
    ''' Resets the changeover shown in the first selected row, after the checks and a confirmation.
    ''' </summary>
    Public Overrides Sub tscmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Reset to 30.12.1899 so that RuecksetzVerarb only advances loeschdatum when
            ' SubVerwaltungRücksetzen has set a real timestamp in this click.
            Me.loeschdatum = #12/30/1899#

            ' Objektparameter lesen
            If Me.grdMonUebJournale.SelectedRows.Count = 0 Then Exit Sub

            Dim bezeichnung As String = Me.grdMonUebJournale.SelectedRows(0).Cells(1).Value.ToString
            Dim infoText As String
            Dim objNr As Integer = Me.grdMonUebJournale.SelectedRows(0).Cells(0).Value
            ' The year of the status after reset selects the booking table suffix for the checks.
            ' A reset into December therefore checks the ObjKanzleiBuchungen table of the previous
            ' year.
            Dim monatsstatusJahr As Integer = CDate(Me.grdMonUebJournale.SelectedRows(0).Cells(5).Value).Year
            Dim journalNr As Integer = Me.grdMonUebJournale.SelectedRows(0).Cells(2).Value

            ' Ist die letzte Verarbeitung noch in Hvwin10?
            If Not CheckHvwin10(journalNr, monatsstatusJahr) Then Exit Sub

            ' Prüft ob die Monatsüberleitung "sauber" rückzusetzen ist (hintereinander, alle muss rückgesetzt werden)
            ' Prüfet dabei ob letzte Monatsüberleitung auch "letzter Eintrag" ist, kein- oder Einzel-Zurückstellung
            If MonatswechselCheck(monatsstatusJahr, journalNr) = False Then Exit Sub

            infoText = "ACHTUNG: " & Chr(13) & Chr(10) & "Wollen Sie wirklich den Monats-Status des Objekts " & Chr(13) & Chr(10) & Chr(13) & Chr(10) _
                     & Chr(9) & "Objekt-Nr.: " & objNr.ToString & " - " & bezeichnung & Chr(13) & Chr(10) & Chr(13) & Chr(10) _
                     & "zurücksetzen, dann bestätigen Sie bitte mit JA."

            Dim valueJaNein As MsgBoxResult = MsgBoxResult.No
            valueJaNein = MsgBox(infoText, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "Bitte Bestätigen Sie")
            ' Only an explicit No stops; the YesNo box returns nothing else.
            If valueJaNein = MsgBoxResult.No Then Exit Sub

            Dim monatsstatusNachRückstetzung As Date = CDate(Me.grdMonUebJournale.SelectedRows(0).Cells(5).Value)
            ' A fresh list for each click; SubVerwaltungsBuchungenLöschen adds journals that still
            ' hold bookings of other properties.
            Me.journalNummernNachdruck = New List(Of Integer)

            ' Sub-management is reset first. It may create BuLoescher and sets loeschdatum to Now,
            ' and RuecksetzVerarb then reuses both, so the main journal gets a timestamp one
            ' second after the last sub journal. The main journal number is passed as the
            ' BhJournalObjSub link used to find the sub journals.
            Call Me.SubVerwaltungRücksetzen(objNr, monatsstatusNachRückstetzung, journalNr)
            Call Me.RuecksetzVerarb(journalNr, monatsstatusJahr, objNr, False)

            If Not Me.journalNummernNachdruck Is Nothing AndAlso Me.journalNummernNachdruck.Count > 0 Then
                Call SubverwaltungsJournalNachdrucken(monatsstatusJahr)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in tscmd_OK_Click"
            err.VbStandardFehler(ex)
        Finally
            ' BuLoescher is finalized and cleared even after an error, so the next click builds a
            ' new instance with the current journal and year.
            If Not IsNothing(Me.BuLoescher) Then
                Me.BuLoescher.FinalizeMe()
            End If
            Me.BuLoescher = Nothing
        End Try
    End Sub

    Private Sub SubverwaltungsJournalNachdrucken(VerarbBuJahr As Integer)
        ' Hands the collected journal numbers and the year of the status after reset to the
        ' journal print form; the form is disposed in Finally whether printing succeeds or not.
        Dim journalDruck As New prileVex.frmBuJournalDruck
        Try
            journalDruck.init(Info)
            journalDruck.ErstelleJournalNrAuswahl(Me.journalNummernNachdruck, VerarbBuJahr)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in SubverwaltungsJournalNachdrucken"
            err.VbStandardFehler(ex)
        Finally
            If Not journalDruck Is Nothing Then
                journalDruck.Dispose()
            End If
            journalDruck = Nothing
        End Try
    End Sub

    Private Function CheckHvwin10(ByVal JournalNr As Integer, ByVal BuJahr As Integer) As Boolean
        Dim qryString As String

        Try
            ' GROUP BY yields one row per distinct property booked in the journal, leaving out
            ' property 0.
            qryString = "SELECT BuObjNr FROM" _
                      & " ObjKanzleiBuchungen" & BuJahr.ToString _
                      & " WHERE BuJournalNr = " & JournalNr _
                      & " AND BuObjNr <> 0 " _
                      & " GROUP BY BuObjNr;"
            Me.BuCheckData = Me.BuCheckCon.abfrageAusführen(qryString)

        Catch ex As Exception
            err.ProgrammName = "frmBuJournalLöschen, in CheckHvwin10"
            err.VbStandardFehler(ex)
            Return False
        End Try

        ' More than one property stops the reset with a message, no property stops it without one,
        ' and exactly one property passes.
        If Me.BuCheckData.Rows.Count > 1 Then
            MsgBox("Diese Monatsüberleitung kann nicht zurückgesetzt werden, da die Durchführung im HVWin32 erfolgte." & Chr(13) & Chr(10) _
                 & "Für eine Rücksetzung wenden Sie sich bitte an den BEISPIEL SOFTWARE Support." & Chr(13) & Chr(10) _
                     & "Verarbeitung wird abgebrochen.", MsgBoxStyle.Exclamation, "Durchführung nicht möglich")
            Return False
        ElseIf Me.BuCheckData.Rows.Count = 0 Then
            Return False
        End If

        Return True
    End Function

    Private Sub RuecksetzVerarb(ByVal JournalNr As Integer, ByVal BuJahr As Integer, ByVal ObjNr As Integer, Optional schleifenVerarb As Boolean = False)
        Dim anzahlGeloeschterBuchungen As Integer

        Try
            ' Setting der Parameter für Löschen der Buchungen und Löschen des Monatswechseljournals
            If Me.BuLoescher Is Nothing Then
                Me.BuLoescher = New clsAllgBuJourLoeschen(Me.Info, Me.err, JournalNr, BuJahr)
            Else
                Me.BuLoescher.JournalNr = JournalNr
            End If

            ' Rücksetzen der Buchungen und des Monatswechseljournals
            anzahlGeloeschterBuchungen = Me.BuLoescher.DeleteBuchungen(False, -1)
            ' Only a real timestamp is advanced; the 30.12.1899 default is passed on unchanged.
            If Me.loeschdatum > CDate("01.01.1900") Then Me.loeschdatum = Me.loeschdatum.AddSeconds(1)
            Me.BuLoescher.UpdateBhDaten(Me.loeschdatum)

            ' Bestands-Vorschreibungs-Periode verlängern
            Call Me.UpdateObjVoDaten(ObjNr)

            ' Restguthaben wiederherstellen
            Call RestguthabenWiederherstellung(ObjNr, CDate(Me.grdMonUebJournale.SelectedRows(0).Cells(5).Value))

            ' With schleifenVerarb set, the refresh and the notification are skipped; the caller
            ' in this form passes False.
            If schleifenVerarb Then Exit Sub

            ' Verarbeitung beendet ausgeben
            Try
                Call CreateGrid()
                Application.DoEvents()

                Me.Info.NotifyService.ShowBalloonTip(5000, "Verarbeitung beendet", "Rücksetzen der Monatsüberleitung für das Objekt " & ObjNr.ToString & " erfolgreich beendet." _
                     & Chr(13) & Chr(10) & "Innerhalb der gelöschten Journalnummer wurden " & anzahlGeloeschterBuchungen & " Buchungen entfernt.", ToolTipIcon.Info)

            Catch ex As Exception
                err.ProgrammName = "frmBuJournalLöschen, in Verarbeitung_Ende"
                err.VbStandardFehler(ex)

            End Try

            ' After the pause, SHPrüfung runs on the shared BuLoescher, and the grid is rebuilt
            ' with a new gridTable and rebound.
            Threading.Thread.Sleep(500)
            Call Me.BuLoescher.SHPrüfung(True)
            Me.RefeshGridNachRueksetzen()

        Catch ex As Exception
            err.ProgrammName = "frmBuJournalLöschen, in RuecksetzVerarb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub UpdateObjVoDaten(ByVal ObjNrZurücksetzen As Integer)
        Dim ConDef As hvwDBCon.hvwDBConNET

        Try
            ' Loads the property row. Rows(0) below assumes the number exists; otherwise the
            ' exception is caught and logged.
            Me.UpdateData = Me.UpdateCon.abfrageAusführen("SELECT * FROM ObjDaten " _
                                                          & "WHERE ObjNummer = " & ObjNrZurücksetzen)

            ' Datum verlängern (Monatsstatus (Objektdaten und Vorschreibungen))
            Dim statusDatum As Date = Me.UpdateData.Rows(0).Item("ObjHvStatusDatum")
            ' The status moves back one month, for example from the first of May to the first of
            ' April, and the last-run status date follows it.
            Me.UpdateData.Rows(0).Item("ObjHvStatusDatum") = statusDatum.AddMonths(-1)
            Me.UpdateData.Rows(0).Item("ObjLtztMonÜbVerarbStatusDatum") = Me.UpdateData.Rows(0).Item("ObjHvStatusDatum")
            ' GetLetztesMonUebDurchfuehrDatum reloads BhData, possibly for the previous year. It
            ' runs after UpdateBhDaten in RuecksetzVerarb, so it sees the journal data as that
            ' call left it.
            Me.UpdateData.Rows(0).Item("ObjLtztMonÜbVerarbDurchfDatum") = Me.GetLetztesMonUebDurchfuehrDatum(ObjNrZurücksetzen, statusDatum.AddMonths(-1))
            ' Ends any pending edit on the table before UpdateCon writes it back.
            Call Me.BindingContext(Me.UpdateData).EndCurrentEdit()

            Me.UpdateCon.update()

            Application.DoEvents()
            Threading.Thread.Sleep(500)

            ' Restores BhData to the current booking year after the possible reload above.
            Me.BhJahresDatenSelect(Info.Buchungsjahr)

            ' Extra-Connection für nochmaliges Suchen des MAX-Diatums auf
            ConDef = New hvwDBCon.hvwDBConNET
            ConDef.pfad = Me.Info.HvDbPfadMand

            Dim aktualisieren As Boolean = False
            Dim vergleichsTabelle As DataTable

            vergleichsTabelle = ConDef.abfrageAusführen("SELECT Max(ObjHvStatusDatum) AS MaxObjMonatsStatus FROM ObjDaten")
            ' If the client status is now later than every property's status, it is lowered to the
            ' new maximum. With a client status of May and all properties at April or earlier it
            ' becomes April; if any property is still at May it stays.
            If Me.MaData.Rows(0).Item("MandMonStatusDatum") > vergleichsTabelle.Rows(0).Item("MaxObjMonatsStatus") Then
                aktualisieren = True
            End If

            If aktualisieren Then
                ' Datum in Mandantendaten verlängern
                Me.MaData.Rows(0).Item("MandMonStatusDatum") = vergleichsTabelle.Rows(0).Item("MaxObjMonatsStatus")
                Me.MaCon.update()
                ' Info.Monatsstatus and the status bar label of the parent window follow the
                ' stored value.
                Me.Info.Monatsstatus = vergleichsTabelle.Rows(0).Item("MaxObjMonatsStatus")
                CType(Me.ParentForm.Controls("strpVersion"), StatusStrip).Items("lblMonatsstatus").Text = "Monatsstatus: " & Format(Me.Info.Monatsstatus, "MM.yyyy")
            End If


            Me.VoTabelleAktualisieren = False
            If Me.VoTabelleAktualisieren Then
                Me.UpdateData = Me.UpdateCon.abfrageAusführen("SELECT * FROM Vorschreibungen " _
                                                              & "WHERE VoPoObjNr = " & ObjNrZurücksetzen _
                                                              & " AND VoPoBisDatum = datevalue('" & statusDatum.AddDays(-1) & "')")

                For Each zeile As DataRow In Me.UpdateData.Rows

                    If CDate(zeile("VoPoAbDatum")).Day <> 1 Then
                        Continue For
                    End If

                    Dim vo As New hvwVoAktualisieren(Me.Info, False, False, False)
                    vo.NeueVoPeriode(DateAdd(DateInterval.Month, -1, statusDatum), CDate("31.12.2099"), CDec(zeile("VoPoBetrag")),
                                         ObjNrZurücksetzen, CInt(zeile("VoPoBeNr")), CInt(zeile("VoPoNr")),
                                         0, -1, Date.MinValue, Date.MinValue, 0, 0, 0, Date.MinValue)
                Next
            End If


        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in MonatswechselZurücksetzen"
            err.VbStandardFehler(ex)
        Finally
            ' ConDef stays Nothing if an error occurs before it is created.
            If Not IsNothing(ConDef) Then
                ConDef.schließen()
            End If
        End Try
    End Sub

    Private Function GetLetztesMonUebDurchfuehrDatum(ByVal ObjNrZurücksetzen As Integer, ByVal monatNachRücksetzung As Date) As Date
        ' 30.12.1899 is returned when no journal is found or an error occurs.
        Dim LetztesMonUebDurchfuehrDatum As Date = CDate("30.12.1899")

        Try
            ' For a January status the previous booking year is loaded, since the matching
            ' changeover journal falls in December. This replaces the shared BhData.
            If monatNachRücksetzung.Month > 1 Then
                Me.BhJahresDatenSelect(Me.Info.Buchungsjahr)
            Else
                Me.BhJahresDatenSelect(Me.Info.Buchungsjahr - 1)
            End If
            If Me.BhData.Rows.Count = 0 Then Return LetztesMonUebDurchfuehrDatum

            ' Takes the latest journal date of the property among the journals BhJahresDatenSelect
            ' keeps.
            Dim rowsFound As DataRow() = Me.BhData.Select("BhJournalObjNr = " & ObjNrZurücksetzen, "BhJournalDatum DESC")
            If rowsFound.Length = 0 Then Return LetztesMonUebDurchfuehrDatum

            LetztesMonUebDurchfuehrDatum = rowsFound(0).Item("BhJournalDatum")

            Return LetztesMonUebDurchfuehrDatum

        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in VormonatsVoIstGeteilt"
            err.VbStandardFehler(ex)
            Return LetztesMonUebDurchfuehrDatum
        End Try
    End Function


    Private Function MonatswechselCheck(ByVal BuJahr As Integer, ByVal JournalNr As Integer) As Boolean
        Dim buchJourDatum As Date
        Dim objMonatsstatus As Date
        Dim objVoLetzteÄnderung As Date
        Dim qryString As String

        Try
            ' MAX and MIN of the property numbers in the journal differ only when more than one
            ' property is booked in it.
            qryString = "SELECT MAX(BuObjNr) as MaxObjNr, MIN(BuObjNr) as MinObjNr" _
                       & " FROM ObjKanzleiBuchungen" & BuJahr _
                       & " WHERE BuJournalNr = " & JournalNr _
                       & " AND BuObjNr > 0"
            Me.BuCheckData = Me.BuCheckCon.abfrageAusführen(qryString)

            Dim maxObjNr As Integer = 0
            Dim minObjNr As Integer = 0
            If Me.BuCheckData.Rows.Count > 0 Then
                With Me.BuCheckData.Rows(0)
                    maxObjNr = .Item("MaxObjNr")
                    minObjNr = .Item("MinObjNr")
                End With

                If maxObjNr <> minObjNr Then
                    MsgBox("Im zu löschenden Monatsüberleitungs-Journal befinden sich Buchungen zu mehr als einem Objekt. " _
                           & " Eine Löschung ist daher nicht möglich.", MsgBoxStyle.Critical, "Fehler")
                    Return False
                End If
            End If

            ' Without a property number the check fails without a message.
            If maxObjNr = 0 Then Return False
            qryString = "SELECT * FROM ObjDaten" _
                       & " WHERE ObjNummer = " & maxObjNr
            Me.BuCheckData = Me.BuCheckCon.abfrageAusführen(qryString)
            If Me.BuCheckData.Rows.Count > 0 Then
                With Me.BuCheckData.Rows(0)
                    objMonatsstatus = .Item("ObjHvStatusDatum")
                    ' The reset is refused if stepping back a month would land before valid-from;
                    ' a null valid-from skips this test.
                    If Not .IsNull("ObjGueltigAbDatum") AndAlso objMonatsstatus.AddMonths(-1) < .Item("ObjGueltigAbDatum") Then
                        MsgBox("Ein Zurücksetzen des Monatswechsels würde das Objekt vor sein Gültigkeitsdatum (" & .Item("ObjGueltigAbDatum") & ") setzen. Ein Zurücksetzen ist daher nicht möglich.",
                                MsgBoxStyle.Critical, "Fehler")
                        Return False
                    End If
                End With
            End If

            ' There is no ORDER BY, so BuDatum comes from whichever booking the query returns
            ' first.
            qryString = "SELECT BuDatum FROM ObjKanzleiBuchungen" & BuJahr _
                      & " WHERE BuJournalNr = " & JournalNr
            Me.BuCheckData = Me.BuCheckCon.abfrageAusführen(qryString)

            If Me.BuCheckData.Rows.Count > 0 Then
                With Me.BuCheckData.Rows(0)
                    buchJourDatum = .Item("BuDatum")
                End With
            End If

            ' Monatswechseldatum plus 1 Monat muss == Monatsstatus sein:
            Dim objMonatsstatusNachChronolog As Date = DateAdd(DateInterval.Month, 1, buchJourDatum)
            objMonatsstatusNachChronolog = CDate("01." & objMonatsstatusNachChronolog.Month & "." & objMonatsstatusNachChronolog.Year)

            If objMonatsstatusNachChronolog <> objMonatsstatus Then
                MsgBox("Das Datum des zu löschenden Monatswechsel-Journals liegt mehr als einen Monat vor dem Objekt-Monatsstatus." & Chr(13) & Chr(10) _
                     & "Monatswechsel können nur chronologisch beginnend beim letzten Wechsel zurückgesetzt werden.", MsgBoxStyle.Critical, "Fehler")
                Return False
            End If

            ' Selects the prescription rows of the property, newest start date first, to find the
            ' latest change.
            qryString = "SELECT * FROM Vorschreibungen" _
                    & " WHERE VoPoObjNr = " & maxObjNr _
                    & " ORDER BY VoPoAbDatum DESC"
            Me.BuCheckData = Me.BuCheckCon.abfrageAusführen(qryString)

            If Me.BuCheckData.Rows.Count > 0 Then
                With Me.BuCheckData.Rows(0)
                    objVoLetzteÄnderung = .Item("VoPoAbDatum")
                End With
            End If

            ' A change starting in the month of the current status needs confirmation, and
            ' declining stops the reset. Without prescription rows, objVoLetzteÄnderung stays
            ' Date.MinValue and does not match.
            If objVoLetzteÄnderung.Month = objMonatsstatus.Month AndAlso objVoLetzteÄnderung.Year = objMonatsstatus.Year Then
                If MsgBox("Im Objekt, für welches der Monatswechsel zurückgesetzt werden soll, wurde eine Vorschreibungsänderung für den aktuellen Monatsstatus " & Format(objMonatsstatus, "dd.MM.yyyy") & " festgestellt." & Chr(13) & Chr(10) _
                    & "Bitte bestätigen Sie, dass alle für den aktuellen Monatsstatus geltenden Veränderungen zurückgesetzt werden sollen.", MsgBoxStyle.YesNo, "Vorschreibungsänderung festgestellt") = MsgBoxResult.Yes Then
                    Me.VoTabelleAktualisieren = True
                Else
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in Monatswechselprüfung"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    Private Sub BeDatenSelect(ByVal objNr As Integer)
        ' This method has no error handling of its own, so a failure reaches the caller's Catch.
        Me.BeData = Me.BeCon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " _
                              & " WHERE BeObjNr = " & objNr _
                              & " ORDER BY BeObjNr, BeBeNr;")
    End Sub

    Private Sub GetRestguthabenTabelle(ByVal objNr As Integer, ByVal monatsStatusNachRücksetung As Date)
        Try
            ' Loads the log rows of the property for the status after reset, ordered by unit and
            ' tenant; the date goes into DATEVALUE in its default string form. On failure
            ' guthabenDaten keeps its earlier contents.
            Using ConDef As New hvwDBCon.hvwDBConNET
                ConDef.pfad = Me.Info.HvDbPfadMand
                Me.guthabenDaten = ConDef.abfrageAusführen("SELECT * FROM BeRestguthabenLog " _
                                               & " WHERE BeRestObjNr = " & objNr _
                                               & " AND BeRestÜbDatum = DATEVALUE('" & monatsStatusNachRücksetung & "') ORDER BY BeRestObjNr, BeRestBeNr, BeRestBnNr")
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in GetRestguthabenTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function GetGuthabenFürBeNr(ByVal beNr As Integer) As DataRow
        Try
            If Me.guthabenDaten Is Nothing Then Return Nothing
            ' Returns the first row Select yields for the unit, or Nothing when the log has none.
            Dim rowsFound As DataRow() = Me.guthabenDaten.Select("BeRestBeNr = " & beNr, "")
            If rowsFound.Length = 0 Then Return Nothing

            Return rowsFound(0)

        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in GetGuthabenFürBeNr"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    Private Sub RestguthabenWiederherstellung(ByVal objNr As Integer, ByVal monatsStatusNachRücksetung As Date)
        Try
            Me.BeDatenSelect(objNr)
            ' A property without units leaves the balances untouched.
            If Me.BeData Is Nothing OrElse Me.BeData.Rows.Count = 0 Then Exit Sub

            Me.GetRestguthabenTabelle(objNr, monatsStatusNachRücksetung)
            If Me.guthabenDaten Is Nothing Then Exit Sub

            ' For each unit, a log row restores BeRestGuth from BeRestBetrag. Without one, a
            ' positive balance is set to 0 only if logging for the property started on or before
            ' the status after reset. A balance of 50 with a first log date before the status
            ' becomes 0; a later first log date leaves 50.
            For Each beZeile As DataRow In Me.BeData.Rows
                Dim guthabenZeile As DataRow = Me.GetGuthabenFürBeNr(beZeile.Item("BeBeNr"))
                If Not guthabenZeile Is Nothing Then
                    beZeile.Item("BeRestGuth") = guthabenZeile.Item("BeRestBetrag")
                Else
                    If beZeile.Item("BeRestGuth") > 0 AndAlso Me.LiegtAllererstesDatumVorRücksetzung(monatsStatusNachRücksetung) Then
                        beZeile("BeRestGuth") = 0
                    End If
                End If
            Next

            ' Restguthabentabelle neu rückstellen
            Call Me.BindingContext(Me.BeData).EndCurrentEdit()
            ' The BeRestGuth changes reach the database only through this update.
            Me.BeCon.update()

        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in RestguthabenWiederherstellung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function LiegtAllererstesDatumVorRücksetzung(ByVal monatsStatusNachRücksetung As Date) As Boolean
        Try
            ' Reads ObjErstesRestguthabenLogDatum from the property row UpdateObjVoDaten loaded.
            ' Without that row, or with a null date, the answer is False, which keeps positive
            ' balances.
            If Not Me.UpdateData Is Nothing AndAlso Me.UpdateData.Rows.Count > 0 Then
                If Me.UpdateData.Rows(0).IsNull("ObjErstesRestguthabenLogDatum") Then Return False
                Return Me.UpdateData.Rows(0).Item("ObjErstesRestguthabenLogDatum") <= monatsStatusNachRücksetung
            End If

            Return False

        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in LiegtAllererstesDatumVorRücksetzung"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    Private Sub SubVerwaltungRücksetzen(ByVal objNr As Integer, ByVal monstatNachRücksetzung As Date, ByVal bhJournalObjSub As Integer)
        Try
            ' Looks for sub-tenants active at the status after reset; finding none means nothing
            ' to do and no message.
            Dim subVerwaltung As DataTable = Me.HatObjektSubVerwaltung(objNr, monstatNachRücksetzung)
            If subVerwaltung Is Nothing OrElse subVerwaltung.Rows.Count = 0 Then Exit Sub
            MsgBox("ACHTUNG: " & Chr(13) & Chr(10) _
                   & "Es wurde erkannt dass es eine oder mehrere Untermieter (Sub-BNs) in diesem Objekt gibt. " & Chr(13) & Chr(10) _
                   & Chr(13) & Chr(10) _
                   & "Diese müssen dadurch ebenfalls rückgesetzt werden. Bei erneuter Monats-Überleitung werden sie natürlich abermals mit-verarbeitet." & Chr(13) & Chr(10) _
                   & Chr(13) & Chr(10) _
                   & "Es besteht die Möglichkeit, dass nach erfolgreichem Rücksetzen der Monatsüberleitung, manche Sub-Verwaltungs-Journale nochmals angedruckt werden.",
                   MsgBoxStyle.Exclamation, "Hinweis")

            ' Several sub-tenants can belong to one address, so each address is handled once.
            Dim subKey As List(Of Integer) = New List(Of Integer)
            For Each row As DataRow In subVerwaltung.Rows
                If subKey.Contains(row("AdrNr")) Then
                    Continue For
                Else
                    subKey.Add(row("AdrNr"))
                End If
            Next

            ' loeschdatum becomes a real timestamp only when sub-management exists;
            ' RuecksetzVerarb relies on this when it decides whether to advance it.
            If subKey.Count > 0 Then
                loeschdatum = Now()
            End If

            For Each adressNr As Integer In subKey
                ' A result of 0 means no matching sub-management journal; that address is skipped
                ' after the message and the loop continues.
                Dim bhJournalNrSub As Integer = Me.GetJournalNummerSubVerwaltung(adressNr, monstatNachRücksetzung, bhJournalObjSub)
                If bhJournalNrSub = 0 Then
                    MsgBox("ACHTUNG: Sub-Verwaltung der Adresse : konnte nicht gefunden werden Rücksetzung wird abgebrochen ...")
                    Continue For
                End If
                Me.SubVerwaltungsBuchungenLöschen(bhJournalNrSub, objNr, monstatNachRücksetzung)
                ' Advances one second per processed journal so that journals marked in one click
                ' get distinct timestamps.
                loeschdatum = loeschdatum.AddSeconds(1)
            Next

        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in SubVerwaltungRücksetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function HatObjektSubVerwaltung(ByVal objNr As Integer, ByVal monstatNachRücksetzung As Date) As DataTable
        Try
            Using ConDef As New hvwDBCon.hvwDBConNET
                ConDef.pfad = Me.Info.HvDbPfadMand
                ' Joins sub-tenant rows to their main tenant on property and unit. Both tenancies
                ' must have started on or before the status date and must either end on or after
                ' it or carry the zero-time value as move-out. Returns the table, or Nothing after
                ' an error.
                Dim zeitraumDaten As DataTable = ConDef.abfrageAusführen("SELECT BestandnehmerDaten.AdrNr, SubBestandnehmerDaten.SubBnObjNr, " _
                                                                               & " SubBestandnehmerDaten.SubBnBeNr, SubBestandnehmerDaten.SubBnSubBnNr " _
                                                                               & " FROM SubBestandnehmerDaten INNER JOIN BestandnehmerDaten ON (SubBestandnehmerDaten.SubBnBeNr = BestandnehmerDaten.BnBeNr) " _
                                                                               & " AND (SubBestandnehmerDaten.SubBnObjNr = BestandnehmerDaten.BnObjNr) " _
                                                                               & " WHERE SubBnObjNr = " & objNr _
                                                                               & " AND SubBnBezugsDatum <= DATEVALUE('" & monstatNachRücksetzung.ToShortDateString & "')" _
                                                                               & " AND (SubBnAuszugsDatum >= DATEVALUE('" & monstatNachRücksetzung.ToShortDateString & "')" _
                                                                               & " OR SubBnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "'))" _
                                                                               & " AND BnBezugsDatum <= DATEVALUE('" & monstatNachRücksetzung.ToShortDateString & "')" _
                                                                               & " AND (BnAuszugsDatum >= DATEVALUE('" & monstatNachRücksetzung.ToShortDateString & "')" _
                                                                               & " OR BnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "'))" _
                                                                               & " ORDER BY SubBestandnehmerDaten.SubBnObjNr, SubBestandnehmerDaten.SubBnBeNr")
                Return zeitraumDaten
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in HatObjektSubVerwaltung"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    Private Function GetJournalNummerSubVerwaltung(ByVal adressNr As Integer, ByVal monstatNachRücksetzung As Date, ByVal bhJournalObjSub As Integer) As Integer
        Try
            Using ConDef As New hvwDBCon.hvwDBConNET
                ConDef.pfad = Me.Info.HvDbPfadMand
                ' Sub-management journals are keyed by address number in BhJournalObjNr and tied
                ' to the main journal through BhJournalObjSub. The LIKE pattern ends in the
                ' two-digit month and four-digit year of the status after reset, so an April
                ' status matches specifications ending in '04.' plus the year.
                Dim bhJahresdaten As DataTable = ConDef.abfrageAusführen("SELECT * FROM BhJahresDaten " _
                                                                               & " WHERE BhJournalArt = 10" _
                                                                               & " AND BhJahr = " & monstatNachRücksetzung.Year _
                                                                               & " AND BhJournalÜbSpezifikation NOT LIKE " & Chr(39) & "Gelöscht am %" & Chr(39) & " " _
                                                                               & " AND BhJournalÜbSpezifikation LIKE " & Chr(39) & "Monatswechsel Sub-Verwaltung%" & monstatNachRücksetzung.Month.ToString("D2") & "." & monstatNachRücksetzung.Year.ToString("D4") & Chr(39) & " " _
                                                                               & " AND BhJournalObjNr = " & adressNr _
                                                                               & " AND BhJournalObjSub = " & bhJournalObjSub _
                                                                               & " ORDER BY BhJahr, BhJournalNr, BhJournalObjNr")
                ' Returns the first journal number found; 0 stands for none found or a failed
                ' query.
                If bhJahresdaten Is Nothing OrElse bhJahresdaten.Rows.Count = 0 Then Return 0
                Return bhJahresdaten.Rows(0).Item("BhJournalNr")

            End Using
        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in GetJournalNummerSubVerwaltung"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    Private Sub SubVerwaltungsBuchungenLöschen(ByVal journalNr As Integer, ByVal objNr As Integer, ByVal monstatNachRücksetzung As Date)
        Try
            ' May create BuLoescher for the sub journal; RuecksetzVerarb then reuses it for the
            ' main journal.
            If Me.BuLoescher Is Nothing Then
                Me.BuLoescher = New clsAllgBuJourLoeschen(Me.Info, Me.err, journalNr, monstatNachRücksetzung.Year)
            Else
                Me.BuLoescher.JournalNr = journalNr
            End If

            ' Only bookings of this property are deleted, since a sub-management journal can also
            ' hold other properties.
            Me.BuLoescher.DeleteBuchungen(True, objNr)
            ' An emptied journal is marked with loeschdatum, while one that still holds bookings
            ' stays and is added to the reprint list.
            If Not Me.HatJournalNochBuchungen(journalNr, monstatNachRücksetzung, objNr) Then
                Me.BuLoescher.UpdateBhDaten(Me.loeschdatum)
            Else
                If Me.journalNummernNachdruck Is Nothing Then Me.journalNummernNachdruck = New List(Of Integer)
                Me.journalNummernNachdruck.Add(journalNr)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in SubVerwaltungsBuchungenLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function HatJournalNochBuchungen(ByVal journalNr As Integer, ByVal monstatNachRücksetzung As Date, ByVal objNr As Integer) As Boolean
        Try
            Using ConDef As New hvwDBCon.hvwDBConNET
                ConDef.pfad = Me.Info.HvDbPfadMand
                ' Checks whether the journal still has bookings in the SubObjKanzleiBuchungen
                ' table of that year. A Nothing result is turned into an exception, and any
                ' exception returns False, which the caller treats like an empty journal.
                Dim journalBuchungen As DataTable = ConDef.abfrageAusführen("SELECT * FROM SubObjKanzleiBuchungen" & monstatNachRücksetzung.Year.ToString("D4") _
                                                                            & " WHERE BuJournalNr = " & journalNr)
                If journalBuchungen Is Nothing Then Throw New Exception("Syntax in SQL Abfrage falsch: frmMonÜbLöschen, in HatJournalNochBuchungen")
                Return journalBuchungen.Rows.Count > 0
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmMonÜbLöschen, in HatJournalNochBuchungen"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

End Class
