Imports quariRa.funktionen
Imports hvwZwInfo
Imports System.IO

Public Class frmRepairDb

    Private Sub frmRepiarDb_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ToolBar.Visible = False
        Me.MenuBar.Visible = False

        lblInfo.Text = "Diese Verarbeitung sollte periodisch durchgeführt werden, um Ihre Datenbank zu defragmentieren (verkleinern, beschleunigen) " & vbNewLine &
                       "oder wenn durch eine ungültige Beendigung einer HV-Durchführung (z.B. Stromausfall) die Datenbank fehlerhaft ist." & vbNewLine & vbNewLine & vbNewLine &
                       "Wenn Sie auf ""Verarbeitung ..."" klicken, " & vbNewLine & vbNewLine &
                       "erfolgt eine Fehlerkontrolle der ausgewählten Datenbank " & vbNewLine &
                       "und im Falle eines Datenbankfehlers erfolgt ein Reparaturversuch." & vbNewLine & vbNewLine &
                       "Anschließend wird die Datenbank komprimiert." & vbNewLine & vbNewLine &
                       "ACHTUNG: um diese Verarbeitung durchführen zu können, darf das Hausverwaltungs-Computersystem kein zweitesmal aufgerufen worden sein (im Netzwerk alle aussteigen)."

        lblAllgDbPfad.Text = Info.HvDbPfadAllg
        lblMandantenDbPfad.Text = Info.HvDbPfadMand

        ' Lacking either right makes the form read-only and disables both buttons.
        If Info.Zugriffsrecht.DBReperatur = Zugriffsrechte.Berechtigung.KeinZugriff Or
                Info.Zugriffsrecht.KomprRepairDb = Zugriffsrechte.Berechtigung.KeinZugriff Then
            funktionen.nurLesen(Me)
            cmdAllgDbVerarb.Enabled = False
            cmdMandDbVerarb.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' MDB2K3.mdb in COPY2K3.mdb kopieren und dann die MDB2K3.mdb reparieren/komprimieren 
    ''' </summary>
    ''' <param name="originalMDB">z.B. E:\VbModule\!Test2K3\gui\bin\!Test\hvMandant.mdb</param>
    ''' <remarks></remarks>
    Private Function DbReparierenVerdichten(ByVal originalMDB As String, ByVal dbText As String) As String
        ' Initialised to empty so the Catch blocks can test it even when failure comes before the
        ' copy name is built.
        Dim copyMdb As String = ""
        Try
            Dim jetEngine As JRO.JetEngine

            ' oder nur die 'originale' DB aktualisieren: originalMDB
            If Not File.Exists(originalMDB) Then Return "Datei konnte nicht gefunden werden !"   ' Abbruch
            Dim dbPath As String = Path.GetDirectoryName(originalMDB)
            If Not Directory.Exists(dbPath) Then
                Return "Pfad konnte nicht gefunden werden !"   ' Abbruch
            Else
                dbPath = Pfadok(dbPath)
                Dim fileName As String = Path.GetFileName(originalMDB)

                ' Replace is case-sensitive and removes ".mdb" anywhere in the name. For example,
                ' "HV.MDB" keeps its extension.
                fileName = fileName.Replace(".mdb", "")
                ' For example, C:\Db\hvMandant.mdb gives C:\Db\COPYhvMandant.mdb.
                copyMdb = dbPath & "COPY" & fileName & ".mdb"

                ' Ziel löschen, falls diese existiert.
                If File.Exists(copyMdb) Then File.Delete(copyMdb)

                RefreshInfoLabel("Verarbeitungsschritte " & dbText & vbNewLine & vbNewLine & "1.)  Kopieren der Datenbank: " & vbNewLine & originalMDB & vbNewLine & "nach: " & vbNewLine & copyMdb)

                ' Quelle auf Ziel kopieren
                ' Kopieren der Datenbank
                File.Move(originalMDB, copyMdb)


                ' Kopien von hvMandant.mdb zur originalen hvMandant.mdb und wieder zurückkopieren.
                Dim destinationCon As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & copyMdb & "; Jet OLEDB:Database Password='<DB_PASSWORD>'"
                Dim originalCon As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & originalMDB & " ;Jet OLEDB:Database Password='<DB_PASSWORD>'"

                ' Datenbank komprimieren des copyMdb
                jetEngine = New JRO.JetEngine
                ' Wichtig: der Name des nach der Reparatur/Komprimierung angelegten neu erstellten temporären Datenbank-Files muss immer noch identisch sein mit dem Orignal-Namen.
                ' Theoretisch muss also der Name der temporären Datei unverändert bleiben und die original-DB muss ein anderer neuer Name bekommen.
                ' Das fällt aber flach: falls es bereits eine Datei mit dem 'originalDB-plus-Timstamp'-Namen geben sollte, wird das CompactDatabase fehlschlagen.
                ' Durch eine anderen Weg: original DB kopieren und umbenennen etc. vorher, nachher wieder löschen und wieder umbenennen, ist es zu umständlich und
                ' fehleranfällig. Ohne Programmierfehler geht's sowieso nicht und wenn es doch fehlschlagen sollte, ist es auch kein großes Beinbruch.
                ' Man muss es ja nicht sofort Fehlerfrei + Reparieren und dann ätzen"

                RefreshInfoLabel(lblInfo.Text & vbNewLine & vbNewLine & "2. + 3.)  Komprimieren und Reparieren der Datenbank: " & copyMdb)
                ' The source is the renamed copy and the target is the original name, so the
                ' compacted database is rebuilt under the name the program opens. Jet will not
                ' compact onto an existing file, which is why the original was moved away first.
                jetEngine.CompactDatabase(destinationCon, originalCon)

                RefreshInfoLabel(lblInfo.Text & vbNewLine & vbNewLine & "4.)  Zurückschreiben auf: " & originalMDB)

                ' An empty string means success, and any other text is the error message.
                Return "" ' kein Fehler
            End If

        Catch ioEx As IOException
            ' Only the message is returned here, and no rename back is attempted.
            Return ioEx.Message
        Catch comEx As System.Runtime.InteropServices.COMException
            ' The copy is renamed back only when no file exists under the original name, so a
            ' target that compaction already wrote is never overwritten.
            If File.Exists(copyMdb) AndAlso Not File.Exists(originalMDB) Then
                Try
                    ' If the rename back fails, the COM error message is still what gets returned.
                    File.Move(copyMdb, originalMDB)
                Catch
                End Try
            End If
            Return comEx.Message
        Catch ex As Exception
            If File.Exists(copyMdb) Then
                ' immer löschen
                File.Move(copyMdb, originalMDB)
            End If
            '/* debg ******************************************
            Info.AllgError.ProgrammName = "frmRepairDb, in DbReparierenVerdichten"
            Info.AllgError.VbStandardFehler(ex)
            '/* debg ******************************************

            Return ex.Message
        End Try
    End Function

    Private Sub RefreshInfoLabel(ByVal infoText As String)
        lblInfo.Text = infoText
        ' The work runs on the UI thread, so DoEvents lets the label repaint between the steps.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Appends a backslash when missing, so an empty path becomes "\".
    ''' </summary>
    Private Function Pfadok(ByVal pfad As String) As String
        '**********************************************
        ' füge "\" am Ende hinzu, 
        ' wenn pfad noch kein "\" am Ende hat
        '**********************************************
        If Not pfad.EndsWith("\") Then
            pfad = pfad & "\"
        End If
        Return pfad
    End Function

    Private Sub cmdAllgDbVerarb_Click(sender As Object, e As EventArgs) Handles cmdAllgDbVerarb.Click
        DoTheRepair(Info.HvDbPfadAllg, "allgemeine Datenbank:")
    End Sub

    Private Sub cmdMandDbVerarb_Click(sender As Object, e As EventArgs) Handles cmdMandDbVerarb.Click
        DoTheRepair(Info.HvDbPfadMand, "Mandanten-Datenbank:")
    End Sub

    Private Sub DoTheRepair(vollerDbDateiname As String, dbText As String)
        Dim frmStatus = New frmDbRepariererStatus()
        Try
            ' Both buttons stay disabled while a run is in progress, and Finally re-enables them
            ' on every exit path.
            cmdAllgDbVerarb.Enabled = False
            cmdMandDbVerarb.Enabled = False

            frmStatus.Init(vollerDbDateiname)
            frmStatus.ShowDialog()

            ' Only the exact text "Erfolg" counts as success, and any other result is shown to the
            ' user as it stands.
            If Not frmStatus.Ergebnis.Equals("Erfolg") Then
                ' Irgendwo ist ein Fehler passiert.
                MsgBox(frmStatus.Ergebnis, vbOKOnly Or vbInformation, "Ergebnis der DB-Reparatur")
                Exit Sub
            End If

            If frmStatus IsNot Nothing Then frmStatus.Dispose()
            frmStatus = Nothing
            ' Brings this form to the front again after the modal status dialog closes.
            Activate()
            '*********************************************************************************
            RefreshInfoLabel(lblInfo.Text & vbNewLine & vbNewLine & "Verarbeitung beendet")
            '*********************************************************************************
            MsgBox("Reparatur & Komprimierung erfolgreich abgeschlossen!", MsgBoxStyle.Information, "Erfolg")
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly Or vbCritical, "Ergebnis der DB-Reparatur")
        Finally
            cmdAllgDbVerarb.Enabled = True
            cmdMandDbVerarb.Enabled = True
            ' This is guarded by the Nothing check because the dialog may already have been
            ' disposed on the success path.
            If frmStatus IsNot Nothing Then frmStatus.Dispose()
            frmStatus = Nothing
        End Try
    End Sub

End Class
