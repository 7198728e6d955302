' Deletes one booking journal of a booking year. The grid lists the year's journals from
' BhJahresDaten, leaving out journal type 10 and journals whose specification starts with
' "Gelöscht am ". Picking a row fills the journal number field, and editing the year reloads the
' list. Both the start button and the OK toolbar button run JournalLoeschen. It first calls
' GesamtPrüfungen, which validates the input, confirms the journal exists, asks for confirmation,
' checks locked objects and sets the two journal-type flags; then clsAllgBuJourLoeschen does the
' deletion and follow-up updates, and the list is reloaded.
Option Explicit On
Imports System.Windows.Forms
Imports System.Linq

Public Class frmBuJournalLöschen

    Private ObjData As DataTable
    Private ObjCon As New hvwDBCon.hvwDBConNET
    Private BhData As DataTable
    Private BhCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Set only by GesamtPrüfungen from the text fields and then handed to clsAllgBuJourLoeschen;
    ''' JournalNr is set to -1 after a successful deletion.
    ''' </summary>
    Private JournalNr As Integer = 0
    Private BuJahr As Integer = 0
    ''' <summary>
    ''' Set by GesamtPrüfungen to True when BhJournalArt is 50 or 51; JournalLoeschen then also
    ''' calls UpdateAbrErgebnisse.
    ''' </summary>
    Private IstBkOderHeAbrechnung As Boolean = False
    ''' <summary>
    ''' Set by GesamtPrüfungen to True when BhJournalArt is 20; JournalLoeschen then also calls
    ''' ResetJourNrEinzugVerbuchen.
    ''' </summary>
    Private IstZahlungseingang As Boolean = False

    ''' <summary>
    ''' Runs on every visibility change, not only on close, and closes both connections each time.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        ObjCon.schließen()
        BhCon.schließen()
    End Sub

#Region "Ereignisprozeduren"
    Private Sub frmBuJournalLöschen_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            SetToolstrip("1,2,9,", "0,1,2,3,4,5,6,7,8,9,12,")
            tscmdOK.ToolTipText = "Buchungs-Journal löschen"
            MenuBar.Visible = False
            ' Both connections must point to the mandant database before BhSelect runs its query.
            ObjCon.pfad = Info.HvDbPfadMand
            BhCon.pfad = Info.HvDbPfadMand
            inpJournal.Text = ""
            ' Setting this text can already raise inpBuJahr_TextChanged and so run BhSelect before
            ' the explicit call below.
            inpBuJahr.Text = Info.Buchungsjahr
            BhSelect()
            grdJournale.DataSource = BhData
            ' BhSelect can enable the OK button but never disables it, so an empty list is handled
            ' here.
            If grdJournale.Rows.Count = 0 Then tscmdOK.Enabled = False
            ' Users with read access only get the whole form switched to read-only.
            If Info.Zugriffsrecht.BuchungLöschen = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)
        Catch ex As Exception
            err.ProgrammName = "frmBuJournalLöschen, in Form_Load"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    Private Sub JournalLoeschen()
        '--------------------------------------------------------------------------------------------------------------------------------------
        'Funktion:      JournalLoeschen()
        '--------------------------------------------------------------------------------------------------------------------------------------
        'Beschreibung:  Löschen von allen BuJournal-Einträgen, von allen Buchungen aus dieser Jounralnummer unter ObjKanzleiBuchungen
        '               sowie alle Zahlungseingänge die diese Journalnummer als Buchungsgrundlage besitzen.
        '               Ausgabe von Informationen zu Anzahl der gelöschten Buchungen.
        '--------------------------------------------------------------------------------------------------------------------------------------
        'Aufruf:        
        '--------------------------------------------------------------------------------------------------------------------------------------
        'Aufrufliste:   Call GesamtPrüfungen()
        '               Call clsAllgBuJourLoeschen.DeleteBuchungen()
        '--------------------------------------------------------------------------------------------------------------------------------------
        'Aufrufbeispiel:
        '--------------------------------------------------------------------------------------------------------------------------------------
        Dim allgBuJourLoeschen As clsAllgBuJourLoeschen

        ' Kept outside the Try because GesamtPrüfungen catches its own errors and answers False,
        ' so nothing is deleted when a check fails.
        If GesamtPrüfungen() = False Then Exit Sub
        Try
            allgBuJourLoeschen = New clsAllgBuJourLoeschen(Info, err, JournalNr, BuJahr)
            '   Journalsätze löschen inkl. Außerdienstellung aller eingebuchten Rechnungen.
            Dim AnzGelBu As Integer = allgBuJourLoeschen.DeleteBuchungen(False, -1)
            ' Runs after DeleteBuchungen and is passed a fixed date literal.
            allgBuJourLoeschen.UpdateBhDaten(#1/1/1900#)
            ' Both flags come from the BhJournalArt read in GesamtPrüfungen, so their values
            ' always belong to the journal that was just deleted.
            If IstBkOderHeAbrechnung = True Then allgBuJourLoeschen.UpdateAbrErgebnisse(JournalNr, BuJahr)
            If IstZahlungseingang = True Then allgBuJourLoeschen.ResetJourNrEinzugVerbuchen(JournalNr, BuJahr)
            ' Reloading applies the "Gelöscht am" filter again and updates the grid.
            BhSelect()
            inpJournal.Text = ""
            ' The maximum is 7, set in GesamtPrüfungen, so the bar ends up full.
            progBar.Value = progBar.Maximum
            lblProgress.Text = "Verarbeitung beendet."
            Application.DoEvents()
            Info.NotifyService.ShowBalloonTip(5000, "Verarbeitung beendet", "Löschen des Buchungs-Journal " + JournalNr.ToString + " erfolgreich beendet." + ControlChars.NewLine +
                                              "Innerhalb der gelöschten Journalnummer wurden " & AnzGelBu & " Buchungen entfernt.", ToolTipIcon.Info)
            ' Checked after the reload, because the deleted journal may have been the last entry
            ' in the list.
            If grdJournale.Rows.Count = 0 Then tscmdOK.Enabled = False
            ' Waits half a second after the balloon tip before SHPrüfung(True) runs.
            System.Threading.Thread.Sleep(500)
            allgBuJourLoeschen.SHPrüfung(True)
            JournalNr = -1
        Catch ex As Exception
            err.ProgrammName = "frmBuJournalLöschen, in RuecksetzVerarb"
            err.VbStandardFehler(ex)
        Finally
            ' Runs on success and on error; the IsNothing guard covers a constructor that threw
            ' before the object was assigned.
            If Not IsNothing(allgBuJourLoeschen) Then allgBuJourLoeschen.FinalizeMe()
            allgBuJourLoeschen = Nothing
        End Try
    End Sub
#End Region

#Region "Subs"
    ''' <summary>
    ''' Answers True only when every check passes. The first Try validates and converts the two text
    ''' fields. The second reads the journal's header row, rejects type 10, sets the two type flags,
    ''' asks for confirmation and checks for locked objects. Every failure path answers False.
    ''' </summary>
    Private Function GesamtPrüfungen() As Boolean
        Try
            progBar.Value = 0

            ' Compares text only: "00" gets past this check, converts to 0 below and is stopped
            ' later by the zero guard, without a message.
            If inpJournal.Text = "" Or inpJournal.Text = "0" Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine Journalnummer angegeben.", ToolTipIcon.Error)
                Return False
            ElseIf inpBuJahr.Text = "" Or inpBuJahr.Text = "0" Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Buchungsjahr angegeben.", ToolTipIcon.Error)
                Return False
            End If

            ' Implicit text-to-Integer conversions. If one fails, the Catch below reports it, and
            ' the check ends without deleting anything.
            JournalNr = inpJournal.Text
            BuJahr = inpBuJahr.Text
            lblProgress.Text = "Sicherheitsfrage abwarten..."
            Application.DoEvents()
            ' Seven steps; JournalLoeschen sets Value to this maximum when it finishes.
            progBar.Maximum = 7
            lblProgress.Text = "Beginne Verarbeitung..."
            Application.DoEvents()
        Catch ex As Exception
            err.ProgrammName = "frmBuJournalLöschen, in InitVerarbeitung"
            err.VbStandardFehler(ex)
            Return False
        End Try

        Try
            ' Prüfen, ob Journal-Nr im Buchungsjahr vorhanden ist
            If JournalNr = 0 Or BuJahr = 0 Then Return False
            Using ObjCon = New hvwDBCon.hvwDBConNET
                ObjCon.pfad = Info.HvDbPfadMand
                Dim rst As DataTable = ObjCon.abfrageAusführen("SELECT * FROM BhJahresdaten WHERE BhJahr = " & BuJahr & " AND BhJournalNr = " & JournalNr)
                ' No header row for this year and number means there is nothing to delete.
                If rst.Rows.Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Buchungsjahr: " & BuJahr & ControlChars.NewLine &
                                                      "Journal-Nr: " & JournalNr & ControlChars.NewLine & ControlChars.NewLine &
                                                      "Die ausgewählte Journalnummer ist im Buchungsjahr: " & BuJahr &
                                                      " nicht existent." & ControlChars.NewLine &
                                                      "Löschung nicht möglich.", ToolTipIcon.Error)
                    Return False
                End If
                '   Bei Monats-Überleitungs-Journalen nicht löschen
                If rst.Rows(0).Item("BhJournalArt") = 10 Then
                    ' As the message says, type 10 journals are month-transition journals and are
                    ' reset from a different menu item.
                    MsgBox("Das ausgewählte Journal ist ein Monatswechsel-Journal. " & ControlChars.NewLine &
                           "Um eine Monatsüberleitung für ein bestimmtes Objekt zurück zu setzen " &
                           "verwenden Sie bitte den Menüpunkt: " & ControlChars.NewLine &
                           "'Monats-Überleitung rücksetzen' unter 'Hilfsprogramme -> " &
                           "Diverse Hilfsprgramme'", vbExclamation, "Löschung nicht möglich.")
                    Return False
                End If

                '   Wenn BK- oder HA Abrechnungs-Journal, dann müssen auch Einträge zum Journal in den 
                '   Tabellen der Ergebnisse und der Einzelbuchungen gelöscht werden.
                IstBkOderHeAbrechnung = rst.Rows(0).Item("BhJournalArt") = 50 Or rst.Rows(0).Item("BhJournalArt") = 51
                '   Wenn auch Zahlungen in dieses Journal, dann müssen auch Einträge im Hauptprogramm vom Zahlungseingang bzw. der Abrechnung zurück gesetzt werden
                IstZahlungseingang = rst.Rows(0).Item("BhJournalArt") = 20

                ' The confirmation comes after the existence and type checks, so it is only shown
                ' for a journal that can really be deleted.
                If MsgBox("Wollen Sie das Journal " & JournalNr & " für das Buchungsjahr " & BuJahr & " wirklich unwiderruflich löschen?", vbYesNo, "Sicherheitsfrage") = vbNo Then
                    Return False
                End If

                ObjCon.isSHCheck = True
                '   Prüfen, ob in einem Objekt mit dieser JournalNr nicht gebucht ist, weil es eine gesperrte Buchung gibt
                Dim t4 As DataTable = ObjCon.abfrageAusführen("SELECT BuObjNr FROM ObjKanzleiBuchungen" & BuJahr.ToString & " WHERE BuJournalNr = " & JournalNr & " ORDER BY BuObjNr;")

                ' One entry per booking, so an object number can appear several times; Contains is
                ' simply tested again for each repeat.
                Dim aktObjNr As List(Of Integer) = (From objnr In t4.AsEnumerable Select objnr.Field(Of Integer)("BuObjNr")).ToList

                ' Creates the global properties once if they are missing; if they are still
                ' Nothing afterwards, the locked-object check is skipped.
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing Then
                    For Each Objnr As Integer In aktObjNr
                        ' A single locked object among the journal's bookings stops the deletion,
                        ' with no message.
                        If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(Objnr) Then
                            Return False
                        End If
                    Next
                End If

            End Using
            Return True
        Catch ex As Exception
            err.ProgrammName = "frmBuJournalLöschen, in SicherheitsFragen"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Leer = True queries the fixed year 9999 instead of reading the year field, which is used
    ''' when the field is empty.
    ''' </summary>
    Private Sub BhSelect(Optional Leer As Boolean = False)
        '--------------------------------------------------------------------------------------------------------------------------------------
        'Funktion:      Private Sub BhSelect()
        '--------------------------------------------------------------------------------------------------------------------------------------
        'Beschreibung:  Lesen aller Journale aus BhJahrestabelle
        '--------------------------------------------------------------------------------------------------------------------------------------
        'Aufruf:        Call BhSelect()
        'Aufrufliste:   
        '--------------------------------------------------------------------------------------------------------------------------------------
        'Aufrufbeispiel:
        '--------------------------------------------------------------------------------------------------------------------------------------
        Try

            ' Val reads only the leading digits of the year text, for example "12ab" gives 12 and
            ' non-numeric text gives 0.
            BhData = BhCon.abfrageAusführen("SELECT BhJahr, BhJournalNr, BhJournalDatum, BhJournalÜbSpezifikation" _
                                          & "  FROM BhJahresDaten WHERE BhJahr = " & IIf(Leer, "9999", CLng(Val(inpBuJahr.Text))) _
                                          & " AND BhJournalÜbSpezifikation NOT LIKE 'Gelöscht am %' " _
                                          & " AND BhJournalArt <> 10 ORDER BY BhJournalNr DESC;")
            grdJournale.DataSource = BhData
            ' These column indexes follow the column order of the SELECT above, so changing the
            ' query means changing these lines too.
            grdJournale.Columns(0).Visible = False  'Buchungsjahr
            grdJournale.Columns(1).HeaderText = "JounalNr"
            grdJournale.Columns(2).HeaderText = "Datum"
            grdJournale.Columns(3).HeaderText = "Journalart"
            ' Only enables the button; disabling is left to the callers, and users with read
            ' access only never get it enabled here.
            If grdJournale.Rows.Count > 0 AndAlso Info.Zugriffsrecht.BuchungLöschen <> hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then tscmdOK.Enabled = True

        Catch ex As Exception
            err.ProgrammName = "frmBuJournalLöschen, in BhSelect"
            err.VbStandardFehler(ex)
        End Try

    End Sub
#End Region

#Region "Ereignisprozeduren"
    Private Sub cmdStart_Click(sender As System.Object, e As System.EventArgs) Handles cmdStart.Click
        JournalLoeschen()
    End Sub
    ''' <summary>
    ''' An empty field falls back to the fixed-year query instead of converting empty text.
    ''' </summary>
    Private Sub inpBuJahr_TextChanged(sender As System.Object, e As System.EventArgs) Handles inpBuJahr.TextChanged
        If inpBuJahr.Text = "" Then
            BhSelect(True)

        Else
            BhSelect(False)
        End If
    End Sub
    Private Sub grdJournale_RowEnter(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdJournale.RowEnter
        ' Guards RowEnter when the grid has no rows.
        If grdJournale.Rows.Count = 0 Then Exit Sub
        ' Column 1 is BhJournalNr, so choosing a row fills in the number that GesamtPrüfungen will
        ' check.
        inpJournal.Text = grdJournale.Rows(e.RowIndex).Cells(1).Value
    End Sub
    ''' <summary>
    ''' The toolbar OK button and cmdStart run the same deletion path.
    ''' </summary>
    Public Overrides Sub tscmdOK_Click(sender As Object, e As System.EventArgs)
        JournalLoeschen()
    End Sub
    Public Overrides Sub tscmdAbbruch_Click(sender As Object, e As System.EventArgs)
    End Sub
#End Region
End Class
