Imports quariRa
Imports hvwAllgError
Imports InputFeld
Imports hvwDBCon
Imports System.IO
Imports combit.ListLabel24
Imports System.Security.Cryptography
Imports GlobaleProperties.HvwProperties

Partial Public Class frmEinzAusgabe
    Inherits hvwStandardForm

    Friend WithEvents inpBLZ As InputField
    Friend WithEvents inpDatumEigentHaus As InputField
    Friend WithEvents inpDatumMiethaus As InputField
    Friend WithEvents inpDatumErstellung As InputField
    Friend WithEvents lblPfadAusgabe As Label
    Friend WithEvents lblPfadEdifact As Label
    Friend WithEvents inpEmpfängerBez As InputField
    Friend WithEvents inpAbsenderBez As InputField
    Friend WithEvents lblProgress As Label
    Friend WithEvents chkXML As CheckBox
    Friend WithEvents lblXMLFile As Label
    Friend WithEvents chkHash As CheckBox

    Private BaData As DataTable
    Private BaCon As hvwDBConNET

    Private ObjData As DataTable
    Private ObjCon As hvwDBConNET

    Private MaData As DataTable

    Private AusgabePfad As String
    Private ÜbergabeTabelle, ÜbergabeTabelleUnverarbeitete As DataTable
    Private VerarbMonstat As Date
    Private AnzSätze As Integer
    Private ErstellDatum As Date
    Private AnzBestände As Integer

    Private Function DruckVerarbeitung() As Boolean
        Try
            AnzSätze = 0
            ' Reset at the start, so an early return does not leave the month from a previous run.
            VerarbMonstat = CDate("30.12.1899")
            Dim ErstellungsDatum, EinzugsDatum, MiethausFälligDatum As Date

            ' The output folder is checked first, before any input is validated or any data is
            ' written.
            If Directory.Exists(AusgabePfad) = False Then
                Dim Meldung1 As String
                Meldung1 = "Der von Ihnen angegebene Pfad """ & AusgabePfad & """ ist nicht mehr vorhanden. Bitte ändern Sie diese  Einstellung indem Sie oben im Menü auf den Button ""Dateipfad-Spezifikation"" klicken und einen gültigen Ausgabe-Pfad wählen."
                Meldung1 = LimitStringLength(Meldung1, 40)
                MsgBox(Meldung1, MsgBoxStyle.Exclamation, "Ordner nicht mehr vorhanden")
                Return False
            End If

            ' HR output excludes Edifact, so Edifact is cleared before any output.
            If chkHR.Checked = True Then chkEdifact.Checked = False

            ' The month entry gets a first-of-month day prepended, e.g. "03.24" becomes 01.03.24.
            If IsDate("01." & inpMonstat.Text) = False Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Die Datumeingabe ""per MonatsStatus"" ist ungültig!" & vbNewLine & "Bitte ein gültiges Datum im Format MM.JJ oder MM.JJJJ eingeben.", ToolTipIcon.Error)
                Return False
            Else
                VerarbMonstat = CDate("01." & inpMonstat.Text)
                Dim VerarbMonstatletzerTagdesMonats As Date = funktionen.dhLastDayinMonth(VerarbMonstat)

                ErstelleDateinamenLabels()

                ' A non-numeric entry makes this comparison throw; the Catch below reports it and
                ' returns False.
                If inpBLZ.Text = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Bankleitzahl Null ist ungültig!", ToolTipIcon.Error)
                    inpBLZ.Focus()
                    Return False
                End If

                Dim blz As Integer = inpBLZ.Text

                BankLeitzPrüfung()

                ' Row 0 of BaData is used below as the bank record, so an empty table must stop
                ' here.
                If BaData.Rows.Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Auswahl-Bankleitzahl ist nicht im Bankleitzahlen-Stamm existent." & vbNewLine & "Durchführung nicht möglich.", ToolTipIcon.Error)
                    Return False
                End If

                ' A month later than the system status month is refused. For an earlier month,
                ' "Yes" cancels and "No" continues.
                If VerarbMonstat > Info.Monatsstatus Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Der allgemeine System-MonatsStatus = " & Format(Info.Monatsstatus, "MM.yyyy") & vbNewLine & vbNewLine & "Das Datum in ""per MonatsStatus"" darf nicht größer dem System-MonatsStatus sein.", ToolTipIcon.Error)
                    Return False
                End If

                If VerarbMonstat < Info.Monatsstatus Then
                    If MsgBox("Der von Ihnen eingegebene ""per MonatsStatus MM.JJ:"" ist kleiner dem allgemeinen (im Mandantenstamm gespeicherten) System-Monatsstatus (nur Hinweis)." & vbNewLine & vbNewLine & "Verarbeitung Abbrechen ... ""JA"" klicken" & vbNewLine & "Weiterverarbeitung ... ""Nein"" klicken", MsgBoxStyle.YesNo, "Hinweis: Verarbeitung in abweichendem Monatsstatus") = MsgBoxResult.Yes Then
                        inpMonstat.Focus()
                        Info.NotifyService.ShowBalloonTip(5000, "Information", "Verarbeitung durch Benutzer abgebrochen.", ToolTipIcon.Warning)
                        Return False
                    End If
                End If

                ' An invalid creation date becomes today, and invalid collection dates copy the
                ' creation date. Defaulted dates therefore always pass the "not before creation
                ' date" checks below.
                If IsDate(inpDatumErstellung.Text) = False Then
                    inpDatumErstellung.Text = Today
                End If
                If IsDate(inpDatumEigentHaus.Text) = False Then
                    inpDatumEigentHaus.Text = inpDatumErstellung.Text
                End If
                If IsDate(inpDatumMiethaus.Text) = False Then
                    inpDatumMiethaus.Text = inpDatumErstellung.Text
                End If

                ErstellungsDatum = inpDatumErstellung.Text
                EinzugsDatum = inpDatumEigentHaus.Text
                MiethausFälligDatum = inpDatumMiethaus.Text

                If chkMediumBank.Checked = True Then
                    If LaufwerkCheck() = False Then
                        Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Wechseldatenträger gefunden oder der gewählte ist nicht bereit." & vbNewLine & "Bitte prüfen Sie die Auswahl des Drop-Down Feldes welches sich neben der Checkbox 'Medium für Bank ausgeben' befindet.", ToolTipIcon.Error)
                        Return False
                    End If
                End If

                ' The sender and recipient labels are saved to the bank record before any file is
                ' written. EndCurrentEdit commits pending bound edits so that BaCon.update sees
                ' them.
                BaData.Rows(0).Item("baabsenderkz") = inpAbsenderBez.Text
                BaData.Rows(0).Item("baempfaengerkz") = inpEmpfängerBez.Text
                Me.BindingContext(BaData).EndCurrentEdit()
                BaCon.update()

                ' Selects objects with the entered bank code, object numbers 0 to the configured
                ' maximum and ObjMonÜbKz = 0. It excludes objects whose validity ended before the
                ' first day of the status month. Rows are sorted by bank code, account number and
                ' object number.
                ObjData = ObjCon.abfrageAusführen("SELECT ObjNummer,ObjMikoBankltz,ObjMiKontoNr,ObjMikoBezeich,ObjHVStatusDatum,ObjTypus, ObjMiIBAN, ObjMiBIC " &
                                            " FROM ObjDaten" &
                                            " WHERE ObjMikoBankltz = " & blz &
                                            " AND ObjNummer" &
                                            " between " & 0 & " AND " & CInt(hvwProperties.MaxObjNrAsString) &
                                            " AND ObjMonÜbKz = 0" &
                                            " AND (NOT ObjGueltigBisDatum < datevalue('" & VerarbMonstat & "'))" &
                                            " ORDER BY ObjMikoBankltz, ObjMikontoNr, ObjNummer")

                If ObjData.Rows.Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Es wurde kein Objekt per " & Format(VerarbMonstat, "MM.yyyy") & " mit BLZ " & blz & " zum Verarbeiten gefunden.", ToolTipIcon.Info)
                    Return False
                End If

                ' Rejects a collection date of 01.01.1900 as well as one before the creation date,
                ' although the message names only the second case.
                If EinzugsDatum <> CDate("01.01.1900") And EinzugsDatum >= ErstellungsDatum Then ' ok 

                Else
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das Datum ""Einzugsdurchführung erwünscht am TT.MM.JJ"" kann nicht kleiner als das ""Erstellungsdatum TT.MM.JJ"" sein", ToolTipIcon.Error)
                    inpDatumEigentHaus.Focus()
                    Return False
                End If

                If MiethausFälligDatum < ErstellungsDatum Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das Datum ""Einzugsdurchführung erwünscht am TT.MM.JJ"" kann nicht kleiner als das ""Erstellungsdatum TT.MM.JJ"" sein", ToolTipIcon.Error)
                    inpDatumMiethaus.Focus()
                    Return False
                End If

                ' When funktionen.Arbeitstag returns 0, the date moves forward one day at a time
                ' until it returns nonzero. The result is written back to the input so the form
                ' shows the date actually used.
                If funktionen.Arbeitstag(MiethausFälligDatum) = 0 Then
                    MiethausFälligDatum = MiethausFälligDatum.AddDays(1)
                    Do Until funktionen.Arbeitstag(MiethausFälligDatum) <> 0
                        MiethausFälligDatum = MiethausFälligDatum.AddDays(1)
                    Loop
                    inpDatumMiethaus.Text = MiethausFälligDatum
                End If

                If funktionen.Arbeitstag(EinzugsDatum) = 0 Then
                    EinzugsDatum = EinzugsDatum.AddDays(1)
                    Do Until funktionen.Arbeitstag(EinzugsDatum) <> 0
                        EinzugsDatum = EinzugsDatum.AddDays(1)
                    Loop
                    inpDatumEigentHaus.Text = EinzugsDatum
                End If

                Dim EinzugsDateiPfad As String
                EinzugsDateiPfad = lblPfadAusgabe.Text

                ' Continuing overwrites the existing collection file; "No" stops before any table
                ' or file is built.
                If File.Exists(EinzugsDateiPfad) = True Then
                    If MsgBox("Einzugsdatei: " & EinzugsDateiPfad & " ist bereits vorhanden." & vbNewLine & vbNewLine & "Die Einzugsdatei wird bei Fortsetzung dieser Verarbeitung überschrieben und neu ausgegeben!" & vbNewLine & vbNewLine & "Möchten Sie fortsetzen ?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "Einzugsdatei bereits vorhanden") = MsgBoxResult.Yes Then
                        ' ok 
                    Else
                        Return False
                    End If
                End If

                BuildTabelle()
                BuildTabelleUnverarbeitete()

                DruckVerarbeitung00erDatei(EinzugsDateiPfad)

                Info.ListLabel.Variables.Add("NameEmpfänger", BaData.Rows(0).Item("BaKurzbezeich"))
                Info.ListLabel.Variables.Add("ErstellDatum", ErstellungsDatum)
                Info.ListLabel.Variables.Add("AnzBestände", AnzBestände)

                ' Must stay after the working-day shift, because the report takes the shifted date
                ' from the field text, not from MiethausFälligDatum.
                Info.ListLabel.Variables.Add("DurchführungAm", inpDatumMiethaus.Text)

                Dim AusgabeDateiname As String

                If chkXML.Checked Then
                    ' Keeps only the part after the last backslash, e.g. "C:\Out\abc.xml" gives
                    ' "abc.xml".
                    AusgabeDateiname = lblXMLFile.Text.Split("\")(lblXMLFile.Text.Split("\").Length - 1)
                Else
                    ' Kein XML file
                    AusgabeDateiname = lblPfadEdifact.Text.Split("\")(lblPfadEdifact.Text.Split("\").Length - 1)
                End If

                If chkXML.Checked Then
                    ' A failed XML output only changes the progress label; processing continues.
                    If XMLDirDeb2(AnzSätze) = False Then
                        lblProgress.Text = "Fehler beim Erstellen des XML-Datenträgers."
                    Else
                        lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
                    End If
                End If

                ' By this point the collection file and the optional XML have already been
                ' written. An empty transfer table only suppresses the report.
                If ÜbergabeTabelle.Rows.Count = 0 Then
                    Return False
                End If

                Dim strHash256 As String = String.Empty

                ' The hash is taken over the encrypted ".enc" copy, not the XML file. Without the
                ' checkbox the report still gets the variable, as an empty string.
                If chkHash.Checked Then

                    Dim strOrgFilePath As String = lblXMLFile.Text
                    Dim strEncFilePath As String = lblXMLFile.Text & ".enc"

                    Dim strCryptPassword As String = String.Empty
                    clsCryptFile.EncryptFile(strOrgFilePath, strEncFilePath, strCryptPassword)

                    Dim objHash = New clsHash
                    strHash256 = objHash.CreateHashKey(strEncFilePath)
                    objHash = Nothing
                End If

                Info.ListLabel.Variables.Add("Hash256", strHash256)

                Info.ListLabel.Variables.Add("Dateiname", AusgabeDateiname)

                Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0).Item("MandName"))
                Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0).Item("MandName2"))
                Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0).Item("MandName3"))

                Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0).Item("MandAnschrift"))

                Dim MndNation As String = ""
                ' A nation code adds a prefix with a hyphen, e.g. "D" with 12345 Berlin gives
                ' "D-12345 Berlin". A null or empty code gives no prefix.
                If IsDBNull(MaData.Rows(0).Item("MandNation")) OrElse MaData.Rows(0).Item("MandNation") = "" Then MndNation = "" Else MndNation = MaData.Rows(0).Item("MandNation") & "-"
                Info.ListLabel.Variables.Add("MandantZusatzAnschrift", MndNation & MaData.Rows(0).Item("MandPlz") & " " & MaData.Rows(0).Item("MandOrt"))

                Dim DatenSatz As New DataSet
                ' A DataTable can belong to only one DataSet, so these Add calls throw if the
                ' tables are still attached to an earlier DataSet.
                DatenSatz.Tables.Add(ÜbergabeTabelle)
                DatenSatz.Tables.Add(ÜbergabeTabelleUnverarbeitete)
                Info.ListLabel.SetDataBinding(DatenSatz)

                Application.DoEvents()
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\EinzAusgabe.lst"
                Application.DoEvents()
            End If


            Return True

        Catch meldung As Exception
            err.ProgrammName = "frmEinzAusgabe, in DruckVerarbeitung"
            err.VbStandardFehler(meldung)
            Return False
        End Try
    End Function

End Class
