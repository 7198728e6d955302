' Finishes an output run: the OK click runs the checks and processing, shows the print dialog,
' then calls DruckAbschliessen. DruckAbschliessen optionally runs the EDIFACT and XML steps and
' copies the output file to a chosen drive. It then records, per output file name, journal numbers
' for first and following entries in EinzugAusgabeVerbuchen. Before resetting a stored journal, it
' can delete that journal through JournalLöschen. DruckAbschliessen relies on EvCon, BhCon,
' AnzFirst and AnzNext already holding usable values when it runs.
Imports System.IO
Imports combit.ListLabel24

Partial Public Class frmEinzAusgabe
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Connection for the EinzugAusgabeVerbuchen query; DruckAbschliessen queries through it and
    ''' later calls update on it to save the added or changed row.
    ''' </summary>
    Dim EvCon As hvwDBCon.hvwDBConNET
    Dim EvData As DataTable
    ''' <summary>
    ''' Connection for looking up a stored journal number in BhJahresDaten for the year of
    ''' VerarbMonstat.
    ''' </summary>
    Dim BhCon As hvwDBCon.hvwDBConNET
    Dim BhData As DataTable
    ''' <summary>
    ''' Counts deciding each journal slot: a positive count stores 0, zero or less stores -1.
    ''' </summary>
    Dim AnzFirst, AnzNext As Long
    ''' <summary>
    ''' Recreated on every OK click before DruckVerarbeitung runs.
    ''' </summary>
    Dim objTexteEinzugMandat As quariRa.quariRa.AuswTextArt

    ''' <summary>
    ''' Stepped twice per OK click: once before the print dialog opens and once after it closes.
    ''' </summary>
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' Runs the optional export and copy steps, then creates or resets the tracking row for the
    ''' output file. Errors are reported through err and not rethrown, so the caller carries on.
    ''' </summary>
    Private Sub DruckAbschliessen()
        Try
            If chkEdifact.Checked Then
                DirDebConverter(AnzSätze)
            End If
            If chkXML.Checked Then
                DruckFirstMandate()
            End If
            If chkMediumBank.Checked = True Then
                DateiAufMediumKopieren()
            End If
            ' The row key is only the file name, so the same name written from two folders shares
            ' one tracking row.
            Dim Dateiname As String = Path.GetFileName(lblPfadAusgabe.Text)
            EvData = EvCon.abfrageAusführen("SELECT EvDateiname, EvJournalNrFirst, EvJournalNrNext " &
                                            " FROM EinzugAusgabeVerbuchen " &
                                            " WHERE EvDateiname = '" & Dateiname.Replace("'", "''") & "'")
            ' A file name not seen before gets a fresh row with 0 or -1 in each slot.
            If EvData.Rows.Count = 0 Then
                Dim neueZeile As DataRow = EvData.NewRow
                With neueZeile
                    .Item("EvDateiname") = Dateiname
                    If AnzFirst > 0 Then
                        .Item("EvJournalNrFirst") = 0
                    Else
                        .Item("EvJournalNrFirst") = -1
                    End If
                    If AnzNext > 0 Then
                        .Item("EvJournalNrNext") = 0
                    Else
                        .Item("EvJournalNrNext") = -1
                    End If
                End With
                EvData.Rows.Add(neueZeile)
                EvCon.update()
            Else
                Dim EvZeile As DataRow = EvData.Rows(0)
                ' Only a positive stored number points at a real journal. For example, a stored 57
                ' is looked up in the processing year. If it is missing or not journal type 20,
                ' the slot is simply reset. If it is type 20, the user is asked; answering No
                ' leaves 57 in place.
                If EvZeile("EvJournalNrFirst") > 0 Then
                    BhData = BhCon.abfrageAusführen("SELECT * FROM BhJahresDaten WHERE BhJahr = " & Year(VerarbMonstat) & " AND BhJournalNr = " & EvZeile("EvJournalNrFirst"))
                    If BhData.Rows.Count = 0 Then
                        If AnzFirst > 0 Then
                            EvZeile("EvJournalNrFirst") = 0
                        Else
                            EvZeile("EvJournalNrFirst") = -1
                        End If
                    Else
                        If BhData.Rows(0).Item("BhJournalArt") <> 20 Then
                            If AnzFirst > 0 Then
                                EvZeile("EvJournalNrFirst") = 0
                            Else
                                EvZeile("EvJournalNrFirst") = -1
                            End If
                        Else
                            If MsgBox("Es wurde für diesen Datenträger bereits eine Verbuchung der Ersteinzüge unter der Journalnummer " & EvZeile("EvJournalNrFirst") & " gefunden. Um doppelte Verbuchung zu vermeiden, wird empfohlen, dieses Journal zu löschen." & vbCrLf & "Soll die Löschung nun automatisch vorgenommen werden?", MsgBoxStyle.YesNo, "Journal für Ersteinzüge") = MsgBoxResult.Yes Then
                                JournalLöschen(EvZeile("EvJournalNrFirst"), Year(VerarbMonstat))
                                If AnzFirst > 0 Then
                                    EvZeile("EvJournalNrFirst") = 0
                                Else
                                    EvZeile("EvJournalNrFirst") = -1
                                End If
                            End If
                        End If
                    End If
                Else
                    If AnzFirst > 0 Then
                        EvZeile("EvJournalNrFirst") = 0
                    Else
                        EvZeile("EvJournalNrFirst") = -1
                    End If
                End If
                ' Same check as for the first entries, applied to the following-entries slot and
                ' AnzNext.
                If EvZeile("EvJournalNrNext") > 0 Then
                    BhData = BhCon.abfrageAusführen("SELECT * FROM BhJahresDaten WHERE BhJahr = " & Year(VerarbMonstat) & " AND BhJournalNr = " & EvZeile("EvJournalNrNext"))
                    If BhData.Rows.Count = 0 Then
                        If AnzNext > 0 Then
                            EvZeile("EvJournalNrNext") = 0
                        Else
                            EvZeile("EvJournalNrNext") = -1
                        End If
                    Else
                        If BhData.Rows(0).Item("BhJournalArt") <> 20 Then
                            If AnzNext > 0 Then
                                EvZeile("EvJournalNrNext") = 0
                            Else
                                EvZeile("EvJournalNrNext") = -1
                            End If
                        Else
                            If MsgBox("Es wurde für diesen Datenträger bereits eine Verbuchung der weiterlaufenden Einzüge unter der Journalnummer " & EvZeile("EvJournalNrNext") & " gefunden. Um doppelte Verbuchung zu vermeiden, wird empfohlen, dieses Journal zu löschen." & vbCrLf & "Soll die Löschung nun automatisch vorgenommen werden?", MsgBoxStyle.YesNo, "Journal für Ersteinzüge") = MsgBoxResult.Yes Then
                                JournalLöschen(EvZeile("EvJournalNrNext"), Year(VerarbMonstat))
                                If AnzNext > 0 Then
                                    EvZeile("EvJournalNrNext") = 0
                                Else
                                    EvZeile("EvJournalNrNext") = -1
                                End If
                            End If
                        End If
                    End If
                Else
                    If AnzNext > 0 Then
                        EvZeile("EvJournalNrNext") = 0
                    Else
                        EvZeile("EvJournalNrNext") = -1
                    End If
                End If
                ' Saves whichever slots were reset in the existing row.
                EvCon.update()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmEinzAusgabe, in DruckAbschliessen"
            err.VbStandardFehler(ex)

        End Try
    End Sub


    Private Sub cmdOk_Click(sender As System.Object, e As System.EventArgs) Handles cmdOk.Click
        ' Blocks a second click while a run is in progress; the Finally block clears the flag on
        ' every exit, including the early Exit Sub paths.
        If inDruckVerarbeitung Then
            Exit Sub
        End If
        Try
            inDruckVerarbeitung = True
            VorAbTest()
            objTexteEinzugMandat = New quariRa.quariRa.AuswTextArt(Info.HvDbPfadMand, err, "EinzugMandat")
            ' Stops without printing when processing reports failure or when the transfer table is
            ' Nothing or empty.
            If Not DruckVerarbeitung() Then
                Exit Sub
            End If
            If IsNothing(ÜbergabeTabelle) Then
                Exit Sub
            Else
                If ÜbergabeTabelle.Rows.Count = 0 Then
                    Exit Sub
                End If
            End If
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()
            lblProgress.Text = "Starte Druckvorgang..."
            ' The dialog is modal, so the code below waits until it closes and then frees it.
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()
            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
            Application.DoEvents()
            ' Bookkeeping runs once the dialog closes; its own errors are handled inside it.
            DruckAbschliessen()
        Catch ex As Exception
            err.ProgrammName = "frmEinzAusgabe, in CmdOk_Click"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>
    ''' Deletes all bookings of a journal in the given year and then updates the journal list
    ''' itself.
    ''' </summary>
    Private Sub JournalLöschen(JournalNr As Long, VerarbBuchjahr As Integer)
        Try
            Dim BuCon As New hvwDBCon.hvwDBConNET
            BuCon.pfad = Info.HvDbPfadMand
            BuCon.isSHCheck = True
            ' The year number is appended to the table name, so each year has its own table; the
            ' other tables filter by the year of the booking date instead.
            BuCon.abfrageAusführen("DELETE * FROM ObjKanzleiBuchungen" & VerarbBuchjahr & " WHERE BuJournalNr = " & JournalNr)
            BuCon.abfrageAusführen("DELETE * FROM BestandnehmerBuchungen WHERE BbJournalNr = " & JournalNr & " AND YEAR(BbDatum) = " & VerarbBuchjahr)
            BuCon.abfrageAusführen("DELETE * FROM HeBuchungen WHERE HbJournalNr = " & JournalNr & " AND YEAR(HbDatum) = " & VerarbBuchjahr)
            BuCon.abfrageAusführen("DELETE * FROM DebitorenBuchungen WHERE DbJournalNr = " & JournalNr & " AND YEAR(DbDatum) = " & VerarbBuchjahr)
            BuCon.abfrageAusführen("DELETE * FROM KreditorenBuchungen WHERE KbJournalNr = " & JournalNr & " AND YEAR(KbDatum) = " & VerarbBuchjahr)

            Dim BhCon As New hvwDBCon.hvwDBConNET
            BhCon.pfad = Info.HvDbPfadMand
            ' Loads every journal row of the year to find the matching entry.
            Dim BhData As DataTable = BhCon.abfrageAusführen("SELECT * FROM BhJahresDaten WHERE BhJahr = " & VerarbBuchjahr)
            If BhData.Rows.Count > 0 Then
                ' Only the last row of the year is physically deleted. Any other matching row is
                ' kept and marked by prefixing its specification with "Gelöscht am" and today's
                ' short date. A result longer than 80 characters is cut to its first 79
                ' characters.
                If BhData.Rows(BhData.Rows.Count - 1).Item("BhJournalNr") = JournalNr Then
                    BhData.Rows(BhData.Rows.Count - 1).Delete()
                Else
                    For Each BhZeile As DataRow In BhData.Rows
                        If BhZeile("BhJournalNr") = JournalNr Then
                            Dim neuJournalText As String = "Gelöscht am " & Now.ToShortDateString
                            If Not IsDBNull(BhZeile("BhJournalÜbSpezifikation")) Then
                                neuJournalText = "Gelöscht am " & Now.ToShortDateString & " " & BhZeile("BhJournalÜbSpezifikation")
                            End If
                            If neuJournalText.Length > 80 Then
                                neuJournalText = neuJournalText.Substring(0, 79)
                            End If
                            BhZeile("BhJournalÜbSpezifikation") = neuJournalText
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Saves the delete or the text change; the connections are closed only on the success
            ' path.
            BhCon.update()
            BhCon.schließen()
            BuCon.schließen()
        Catch ex As Exception
            err.ProgrammName = "frmEinzAusgabe, in JournalLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the EDIFACT file when that option is on, otherwise the normal output file. The copy
    ''' goes to the root of the selected drive and keeps the file name.
    ''' </summary>
    Private Sub DateiAufMediumKopieren()
        Try
            lblProgress.Text = "Datei wird auf Medium kopiert...."
            Application.DoEvents()
            Dim Dateipfad As String
            If chkEdifact.Checked Then
                Dateipfad = lblPfadEdifact.Text
            Else
                Dateipfad = lblPfadAusgabe.Text
            End If
            ' For example, drive E and a path C:\out\a.txt give the target E:\a.txt.
            Dim Laufwerkspfad As String = cmbDrive.SelectedItem & ":\" & Dateipfad.Split("\")(Dateipfad.Split("\").Length - 1)
            ' An existing file of the same name on the target drive is overwritten.
            File.Copy(Dateipfad, Laufwerkspfad, True)
            lblProgress.Text = "Kopieren erfolgreich!"
            Application.DoEvents()
        Catch ex As Exception
            lblProgress.Text = "Fehler beim Kopieren der Datei...."
            err.ProgrammName = "frmEinzAusgabe, in DateiAufMediumKopieren"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
