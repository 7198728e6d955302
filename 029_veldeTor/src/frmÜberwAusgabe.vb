Imports quariRa.dbfunktionen
Imports combit.ListLabel24
Imports quariRa.funktionen
Imports quariRa.err
Imports prileVex.funktionen
Imports InputFeld
Imports hvwDBCon
Imports System.IO
Partial Public Class frmÜberwAusgabe
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Runs the whole transfer output in one pass: it checks the form inputs, selects the open
    ''' transfers, writes them through StrWrt into a text file, optionally converts that file to
    ''' EDIFACT or XML and copies it to a medium, marks the selected transfers as output, and then
    ''' hands the collected tables to List &amp; Label for printing. Each failed check jumps to
    ''' lExit. That jump leaves the Try block, so the Finally still runs, closing the writer and
    ''' resetting inDruckVerarbeitung on every path.
    ''' </summary>
    Private Sub cmdOk_Click(sender As System.Object, e As System.EventArgs) Handles cmdOk.Click

        ' Blocks a second start. The method calls Application.DoEvents while it works, so another
        ' click on OK can be handled before the first run has finished.
        If inDruckVerarbeitung Then
            ' nicht nocheinmal starten
            Exit Sub
        End If

        Try
            inDruckVerarbeitung = True

            AuswertArt = 1
            ' Einzel-Position in der Liste (aus Liste gewählt)
            BetrPos = IIf(chkDetailzeilen.Checked, 73, 75)

            ' These form-level counters, sums and flags are reset before each run, so a repeated
            ' run in the same form does not carry on from the previous run's values.
            VerarbAbgebrochen = False
            BestKontrNr = 0            'II. Kontrolle
            AnzBestände = 0
            GesamtBetragSumme = 0
            Ez99AusgabeAusständig = False
            DruckenAbbrechenDurchgeführt = False
            ' Anzahl Sätze Summenfeld über die Seite 
            AnzTexteSummensatz = 0       ' pro ez99 satz eine seite - bei haufig wiederholenden texten sonst viele zeilen !!
            '
            AnzahlSätze = 0

            ErsteBBgeprüft = False
            UnverbuchbVerarb = False      'zum  Einstieg unverbuchbare Bestände berücksichtigen

            BuchJournalNr = 0
            BuchJournalPlazierungNr = 0     'inital immer bei 0 beginnen
            SB_JournalPlazierungNr = 0      'inital immer bei 0 beginnen
            vorigeObjNr = 0
            AnzahlVerbuchbare = 0
            AnzahlUnverbuchbare = 0
            BetragsummeVerbuchbare = 0
            BetragsummeUnverbuchbare = 0

            '----------------------------
            ' Bankleitzahl prüfen 
            '----------------------------
            Call BankLeitzPrüfung()
            ' Each validation routine signals failure only through FehlerEingetreten, which is
            ' tested right after the call.
            If FehlerEingetreten Then
                GoTo lExit
            End If
            ZpflBankBezeich = BankBez

            '-------------------------------
            ' Ausführungsdatum prüfen
            '--------------------------------
            Call ErwünschtDatumPrüf()
            If FehlerEingetreten Then
                inpErwünschtDatum.Focus()
                GoTo lExit
            End If

            ' The desired date is checked once here, before the short file name is built, and
            ' again further down before it is stored in ErwünschtDatum.
            Call DateiKurznameBilden()

            '-------------------------------
            ' Bankleitzahl auf Verfügbarkeit testen 
            '--------------------------------
            Call UeDurchfMerkmalSelect()
            If FehlerEingetreten Then
                GoTo lExit
            End If
            '-------------------------------
            ' Ausgabepfad auf Verfügbarkeit hin testen 
            '--------------------------------
            If Not Directory.Exists(PfadUbfile) Then
                MsgBox("Der von Ihnen angegebene Dateipfad: " & PfadUbfile & " konnte nicht gefunden werden." & vbCrLf & _
                    "Bitte stellen Sie den Pfad zur Ausgabge-Datei richtig und wiederholen Sie den Vorgang.", MsgBoxStyle.Exclamation, "Ungültiger Dateipfad")
                GoTo lExit
            End If
            ' The EDIFACT label gets the path with the short name exactly as DateiKurznameBilden
            ' produced it. This happens before the prefix change below and before a trailing
            ' backslash is ensured.
            lblEdifactFile.Text = PfadUbfile & DateiNameKurz
            ' Replaces the first two characters of the short name with "UV" and keeps the rest, so
            ' "UE123456.txt" becomes "UV123456.txt". A successful conversion below swaps the
            ' prefix back to "UE".
            DateiNameKurz = "UV" & Mid(DateiNameKurz, 3, Len(DateiNameKurz) - 2)


            ' Makes the directory end with a backslash so the file name can be appended directly;
            ' for example "C:\Out" becomes "C:\Out\".
            If Strings.Right(PfadUbfile, 1) <> "\" Then
                PfadUbfile = PfadUbfile & "\"
            End If

            lblUbPfadName.Text = PfadUbfile & DateiNameKurz
            DateiNameLang = PfadUbfile & DateiNameKurz
            OutfilePathName = DateiNameLang

            '-------------------------------
            ' Überweisungsdurchführung Merkmal auf Verfügbarkeit hin testen 
            '--------------------------------
            UeDurchfMerkmalPrüfen()
            If FehlerEingetreten Then
                GoTo lExit
            End If

            '-------------------------------
            ' ggf. Von Konto-Nr prüfen
            '--------------------------------
            VonBankKonr = "0"   'als Standard wird die LOW-Wert verwendet.

            ' Without a numeric entry the lower account bound stays "0", so the account range
            ' starts at the lowest account number.
            If IsNumeric(Me.inpVonBankKonr.Text) Then
                VonBankKonr = Me.inpVonBankKonr.Text
            End If

            '-------------------------------
            ' ggf. Bis Konto-Nr prüfen
            '--------------------------------
            Call BisBankKonrPrüf()
            If FehlerEingetreten Then
                GoTo lExit
            End If

            BisBankKonr = inpBisBankKonr.Text

            If VonBankKonr > BisBankKonr Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", """von Bank-Kontonr"" darf nicht größer als ""bis Bank-Kontonr"" sein.", ToolTipIcon.Error)
                inpVonBankKonr.Focus()
                GoTo lExit
            End If

            '-------------------------------
            ' Von Datum zuweisen
            '--------------------------------
            Call VonDatumPrüf()
            If FehlerEingetreten Then
                GoTo lExit
            End If

            VonDatum = CDate(inpVonDatum.Text)
            '-------------------------------
            ' Bis Datum
            '--------------------------------
            Call BisDatumPrüf()
            If FehlerEingetreten Then
                GoTo lExit
            End If

            BisDatum = CDate(Me.inpBisDatum.Text)
            ' Writing the parsed date back normalises the text box to the date's string form. The
            ' creation date and the desired date are handled the same way further down.
            inpBisDatum.Text = BisDatum
            If VonDatum > BisDatum Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", """von TT.MM.JJ"" darf nicht nach dem ""bis TT.MM.JJ"" sein.", ToolTipIcon.Error)

                inpVonDatum.Focus()
                GoTo lExit
            End If


            '-----------------------------------------
            ' Erstellungsdatum prüfen (vorher über Globale Funktion für Datum-Prüfung)
            '-----------------------------------------
            Call ErstellungsdatumPrüf()
            If FehlerEingetreten Then
                GoTo lExit
            End If

            ErstellungsDatum = CDate(inpErstellDatum.Text)
            inpErstellDatum.Text = ErstellungsDatum

            '-----------------------------------------------------------------------------------------------------------------
            ' Erwünschtes Durchführungsdatum prüfen (vorher über Globale Funktion für Datum-Prüfung)
            '-----------------------------------------------------------------------------------------------------------------
            Call ErwünschtDatumPrüf()
            If FehlerEingetreten Then
                GoTo lExit
            End If

            ErwünschtDatum = CDate(inpErwünschtDatum.Text)
            inpErwünschtDatum.Text = ErwünschtDatum
            If ErstellungsDatum > ErwünschtDatum Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das ""Erstellungsdatum TT.MM.JJ"" kann nicht größer dem ""Überweisungsdurchführung erwünscht TT.MM.JJ"" sein.", ToolTipIcon.Error)
                inpErstellDatum.Focus()
                GoTo lExit
            End If

            ' Splits the creation date into zero-padded day, month and year strings; a creation
            ' date on the 5th of March gives ZwTT "05" and ZwMM "03". The "00" format leaves a
            ' four-digit year unchanged.
            ZwTT = DatePart("d", ErstellungsDatum)
            ZwMM = DatePart("M", ErstellungsDatum)
            ZwJJJJ = Format(ErstellungsDatum, "yyyy")
            ZwTT = Format(CInt(ZwTT), "00")
            ZwMM = Format(CInt(ZwMM), "00")
            ZwJJJJ = Format(CInt(ZwJJJJ), "00")

            ' --------------------------------------------------------------------------------
            ' Felder aus der Tabelle Mandantendaten in Variable speichern zur Weitergabe an
            '   das Listenprogramm
            ' --------------------------------------------------------------------------------

            MaData = funktionen.MandSelect(Info)


            '==========================================================================================================================
            ' Auflistung der Daten im Listenprogramm mit der von oben selektierten bis - von-Datum
            '==========================================================================================================================

            Dim query As String
            ' Reads only transfers that are still open (UeAktivKz = 0) and valid, for the entered
            ' bank code, account range and date range, ordered by payer account and transfer
            ' number. The UPDATE further down marks rows with the same bank code, account and date
            ' filter.
            query = "SELECT * FROM Überweisungen " &
                        " WHERE UeAktivKz = 0 AND UeIstValid = 1 " &
                        " AND UeZpflBankltz = " & inpBankltz.Text &
                        " AND UeZpflBankkonr BETWEEN " & VonBankKonr & " AND " & BisBankKonr &
                        " AND UeDatum BETWEEN datevalue('" & VonDatum & "') AND datevalue('" & BisDatum & "')" &
                        " ORDER BY UeZpflBankkonr, UeNr"
            UeSelect(query)

            ' When no rows match, the run ends before the StreamWriter is opened, so no output
            ' file is created.
            If UeData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Unter dieser Auswahl wurden keine Objekte zur Verarbeitung gefunden.", ToolTipIcon.Warning)
                GoTo lExit
            End If

            lblProgress.Text = "Beginne Verarbeitung..."

            ' Opening a StreamWriter on the long name creates the file, or overwrites it if it
            ' already exists.
            StrWrt = New StreamWriter(OutfilePathName)
            '---------------------------------------------------------------------------------
            ' Beginn Datenausgabe
            '   - Satz 99 - öffnen mit Besender/Empfänger aus dem Programme
            '---------------------------------------------------------------------------------

            ' Progress-Bar
            progBar.Maximum = UeData.Rows.Count
            progBar.Value = 0

            ' BESTANDSSATZ - Aufbau der Check-Tabelle
            UeRowIndex = 0

            '-----------------------------*****************************************************************************
            ' Daten-Aufbau in einer anderen Form - oder UserControl vornehmen 
            ' und die Daten ab hier als Klassenmodul an beliebiger Stelle übergeben
            '-----------------------------*****************************************************************************
            Call BuildTabelle()
            If FehlerEingetreten Then
                GoTo lExit
            End If

            ' vorbereitung einer Liste, welche alle Überweisungsnummern enthält, die verwendet werden:
            Ueberweisungsnummern = New List(Of Integer)
            letzteUeberwIstEinzelbestand = False

            ' Before each call, UeRowIndex is moved back by one and clamped at 0, so the first
            ' pass calls BestandVerarb with index 0. The For statement then increments whatever
            ' value UeRowIndex holds after the body and tests that value against the row count.
            For UeRowIndex = 0 To UeData.Rows.Count - 1
                UeRowIndex -= 1
                If UeRowIndex < 0 Then
                    UeRowIndex = 0
                End If


                Call BestandVerarb()
                ' When the flag is set, BestandVerarb runs a second time in the same pass and the
                ' flag is cleared. As the existing comment requires, this places the single
                ' holding after the preceding transfer.
                If letzteUeberwIstEinzelbestand Then
                    ' Bitte dran denken den Einzelbestand IMMER erst nach der vorigen Überweisung drucken!
                    Call BestandVerarb()
                    letzteUeberwIstEinzelbestand = False

                End If
                Application.DoEvents()

            Next

            ' A pending record 99 is written at the end only when processing was not aborted, and
            ' RettFelderÜbertragen runs before Ezsa99_Ausgeben.
            If Ez99AusgabeAusständig Then
                If VerarbAbgebrochen Then
                    ' - ansonsten skippen
                Else
                    Call RettFelderÜbertragen()
                    Call Ezsa99_Ausgeben()
                End If
            End If

            ' The file must be closed before the conversions below read it. The second Close in
            ' Finally is harmless, because a StreamWriter may be closed again.
            StrWrt.Close()

            ' If no records were counted, the run ends here: no conversion, copy, status update or
            ' printing takes place.
            If AnzahlSätze = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Keine Objekte mit dieser Auswahl-Bankleitzahl gefunden.", ToolTipIcon.Info)

                lblProgress.Text = "Verarbeitung beendet."
                GoTo lExit
            End If

            ' - Ausgabe in EDIFACT-Format erfolgen bei gesetzter checkbox
            If Me.chkEdifact.Checked Then
                ' The conversion reads the text file named in lblUbPfadName and writes the file
                ' named in lblEdifactFile. On success, the short name gets its "UE" prefix back
                ' and DateiNameLang points to the upper-cased path with that name.
                If PayMulKonvertierung(Me.lblUbPfadName.Text, Me.lblEdifactFile.Text, CDate(inpErwünschtDatum.Text), Me.inpAbsenderBez.Text, Me.inpEmpfängerBez.Text, Me.inpErwünschtDatum.Text) Then

                    ' DateiName umschreiben von UV123456.txt auf UE123456.txt
                    DateiNameKurz = "UE" & Mid(DateiNameKurz, 3, Len(DateiNameKurz) - 2)
                    DateiNameLang = UCase(PfadUbfile) & DateiNameKurz
                    lblEdifactFile.Text = PfadUbfile & DateiNameKurz

                Else
                    MsgBox("EDIFACT-Ausgabe fehlgeschlagen")
                End If
            End If

            ' - Ausgabe in XML-Format erfolgen bei gesetzter checkbox
            If Me.chkXML.Checked Then
                ' Works like the EDIFACT branch but writes to lblXMLFile. The prefix swap is the
                ' same, so with both options set the name still starts with "UE".
                If XMLPayMul2(Me.lblUbPfadName.Text, Me.lblXMLFile.Text, CDate(inpErwünschtDatum.Text)) = True Then

                    ' DateiName umschreiben von UV123456.txt auf UE123456.txt
                    DateiNameKurz = "UE" & Mid(DateiNameKurz, 3, Len(DateiNameKurz) - 2)
                    DateiNameLang = UCase(PfadUbfile) & DateiNameKurz
                    lblEdifactFile.Text = PfadUbfile & DateiNameKurz

                Else
                    MsgBox("XML-Ausgabe fehlgeschlagen")
                End If
            End If

            ' Copies only when LaufwerkCheck succeeds. With XML selected the XML file is copied;
            ' otherwise DateiNameLang is copied, which is still the "UV" text file unless a
            ' conversion succeeded.
            If chkMediumBank.Checked AndAlso LaufwerkCheck() Then DateiAufMediumKopieren(If(chkXML.Checked, lblXMLFile.Text, DateiNameLang))

            ' - Ausgabeort als Merkmal in allen Überweisungen notieren 
            '   um die bereits ausgegebenen Überweisungen in Zukunft nicht mehr zu berücksichtigen 
            Using hvwdb As New hvwDBCon.hvwDBConNET
                hvwdb.pfad = Info.HvDbPfadMand

                ' Stores the short file name in UeDurchfMerkmal and sets UeAktivKz = 1 for the
                ' same bank code, account range and date range, so these transfers no longer match
                ' the selection query on later runs. This runs before the VerarbAbgebrochen check
                ' below, so rows are marked even when printing is then skipped.
                hvwdb.abfrageAusführen("UPDATE Überweisungen SET UeDurchfMerkmal = '" & DateiNameKurz & "', UeAktivKz = 1 " & _
                        "WHERE " & _
                        "UeZpflBankltz = " & inpBankltz.Text & _
                        " AND UeZpflBankkonr BETWEEN " & VonBankKonr & " AND " & BisBankKonr & _
                        " AND UeDatum BETWEEN datevalue('" & VonDatum & "') AND datevalue('" & BisDatum & "')" & _
                        " AND UeAktivKz <> 1" & _
                        " AND UeIstValid = 1 ")
            End Using

            If FehlerEingetreten Then
                GoTo lExit
            End If


            ' Wenn ein Fehler eingetreten ist, soll das Drucken nicht erfolgen.
            If VerarbAbgebrochen Then
                ' - ansonsten skippen
                GoTo lExit
            End If


            '-------------------------------------------------------------------------------------
            ' Daten für den Druck bereitstellen
            '-------------------------------------------------------------------------------------
            'MandantName1, MandantName2, MandatName3
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)!MandName)
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)!MandName2)
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)!MandName3)
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)!MandAnschrift)
            Dim Nation As String = ""
            ' The nation prefix is used only when present: nation "X", postcode "1010" and town
            ' "Y" give "X-1010 Y", while a null or empty nation gives "1010 Y".
            If IsDBNull(MaData.Rows(0)!MandNation) OrElse MaData.Rows(0)!MandNation = "" Then
                Nation = ""
            Else
                Nation = MaData.Rows(0)!MandNation & "-"
            End If


            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", Nation & MaData.Rows(0)!MandPlz & " " & MaData.Rows(0)!MandOrt)

            Info.ListLabel.Variables.Add("DurchfPer", inpErwünschtDatum.Text)
            Info.ListLabel.Variables.Add("AnzahlBestände", AnzBestände)

            Info.ListLabel.Variables.Add("NameEmpf", ZpflBankBezeich)
            Info.ListLabel.Variables.Add("BLZEmpf", inpBankltz.Text)

            ' With the medium option, the selected drive comes before the file name; otherwise
            ' Nothing is concatenated as an empty string. The name always carries the "UE" prefix,
            ' whether or not a conversion succeeded.
            Info.ListLabel.Variables.Add("Dateiname", IIf(chkMediumBank.Checked, cmbDrive.SelectedItem, Nothing) & "UE" & Mid(DateiNameKurz, 3, Len(DateiNameKurz) - 2))

            If chkDetailzeilen.Checked Then
                ' Detailzeilenoption Auswahl
                ' Buchungszeilen einblenden:
                Dim hvwdb As New DataSet
                hvwdb.Tables.Add(ÜbergabeTabelleBasis)
                hvwdb.Tables.Add(ÜbergabeTabelleTexte)
                ' Links the two tables through BestandLaufend as parent and child. The last
                ' argument, False, creates no constraints for the relation.
                hvwdb.Relations.Add("Verbindung1", ÜbergabeTabelleBasis.Columns("BestandLaufend"), ÜbergabeTabelleTexte.Columns("BestandLaufend"), False)

                Info.ListLabel.SetDataBinding(hvwdb)
            Else
                Info.ListLabel.SetDataBinding(ÜbergabeTabelleBasis)
            End If


            Application.DoEvents()
            '--------------------------------------------------------------------------------
            ' DRUCKEN 
            '--------------------------------------------------------------------------------

            If chkDetailzeilen.Checked Then
                ' Detailzeilenoption Auswahl
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "ÜberwAusgabeDetail.lst"
            Else
                ' The template matches the data binding above: the detail template gets the
                ' DataSet with the relation, and the plain template gets only the base table.
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "ÜberwAusgabe.lst"
            End If

            Application.DoEvents()
            ' die Verarbeitung erfolgt nur in Nicht-Design-Modi:
            If bInDesign = False Then
                Me.progBar.PerformStep()
                Application.DoEvents()
                info.ListLabel.AutoShowSelectFile = False 'Dateiauswahl nicht zeigen
                Application.DoEvents()
                Info.ListLabel.AutoDestination = LlPrintMode.Normal


                ' Das Design ausgeben:
                ' -----------------------------------
                lblProgress.Text = "Druckerauswahl..."
                Info.ListLabel.AutoShowPrintOptions = False

                Me.progBar.PerformStep()
                Application.DoEvents()
                lblProgress.Text = "Starte Druckvorgang..."
                ' After the print dialog closes, the success text is shown and
                ' DatumsFelderBefüllen runs; this is the only path in the method that reaches that
                ' call.
                hvwPrinter = New quariRa.hvwPrintDialog()
                hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
                hvwPrinter.ShowDialog()

                Me.progBar.PerformStep()

                lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
                DatumsFelderBefüllen()

            End If

        Catch ex As Exception
            ' Any exception is reported through err together with the method name. The Finally
            ' below still closes the file and releases the start guard.
            err.ProgrammName = "frmÜberwAusgabe, in cmdOK_Click"
            err.VbStandardFehler(ex)

            lblProgress.Text = "Verarbeitung fehlgeschlagen..."

        Finally
            If StrWrt IsNot Nothing Then
                StrWrt.Close()
            End If
            inDruckVerarbeitung = False
        End Try

lExit:

    End Sub

    ''' <summary>
    ''' Runs the given query against the client database at Info.HvDbPfadMand and stores the result
    ''' in UeData, which cmdOk_Click uses for the row count and the processing loop. The Using block
    ''' disposes the connection when it ends.
    ''' </summary>
    Private Sub UeSelect(query As String)
        Using hvwDB As New hvwDBConNET
            hvwDB.pfad = Info.HvDbPfadMand
            UeData = hvwDB.abfrageAusführen(query)
        End Using
    End Sub


End Class
