' Builds a bank collection run for one bank code and one processing month. The form checks the
' month, bank code, dates and output folder. It then writes a fixed-width data carrier (.dat) of
' 120-character lines: per object a header 00, one 01/02 pair per debited tenant, and a trailer
' 99. DruckVerarbeitung drives the run and depends on order: BankLeitzPrüfung must fill BaData
' before Rows(0) is used, and the two tables must exist before DruckVerarbeitung00erDatei fills
' them and sets AnzSätze and AnzBestände. Those results, with client and bank data, are then bound
' to List & Label. DirDebConverter and the V2Record classes read the same column offsets, so
' layout and offsets must change together.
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
    ''' <summary>
    ''' Holds the full .dat path, not just a folder; DruckVerarbeitung writes to this file and
    ''' DirDebConverter reads it back.
    ''' </summary>
    Friend WithEvents lblPfadAusgabe As Label
    ''' <summary>
    ''' The .edi path that DirDebConverter writes, and, when XML is off, the file name shown in the
    ''' report.
    ''' </summary>
    Friend WithEvents lblPfadEdifact As Label
    Friend WithEvents inpEmpfängerBez As InputField
    Friend WithEvents inpAbsenderBez As InputField
    Friend WithEvents lblProgress As Label
    Friend WithEvents chkXML As CheckBox
    ''' <summary>
    ''' The .xml path; with chkHash, this file is encrypted to the same path plus ".enc" before
    ''' hashing.
    ''' </summary>
    Friend WithEvents lblXMLFile As Label
    Friend WithEvents chkHash As CheckBox

    ''' <summary>
    ''' After BankLeitzPrüfung only rows of the entered bank code remain; Rows(0) is read and
    ''' written, so a run is refused while it is empty.
    ''' </summary>
    Private BaData As DataTable
    Private BaCon As hvwDBConNET

    ''' <summary>
    ''' Objects of the bank code, ordered by bank code, account and object number; this order is the
    ''' order of the Bestände in the .dat.
    ''' </summary>
    Private ObjData As DataTable
    Private ObjCon As hvwDBConNET

    Private EzData As DataTable
    Private EzCon As New hvwDBConNET
    ''' <summary>
    ''' Bound together for the mandate letters; DruckFirstMandate prints nothing while the first is
    ''' Nothing or empty.
    ''' </summary>
    Private ÜbergabeTabelleFRST, ÜbergabeTabelleFRSTBottom As DataTable

    Private MaData As DataTable

    Private AusgabePfad As String
    ''' <summary>
    ''' Recreated on each run and filled by DruckVerarbeitung00erDatei: one row per written Umsatz,
    ''' or per skipped tenant with its reason.
    ''' </summary>
    Private ÜbergabeTabelle, ÜbergabeTabelleUnverarbeitete As DataTable
    ''' <summary>
    ''' First day of the processing month, e.g. "03.2024" gives 01.03.2024; the carrier query uses
    ''' it as month start.
    ''' </summary>
    Private VerarbMonstat As Date
    ''' <summary>
    ''' Number of Umsätze written (half the 01/02 lines); passed to XMLDirDeb2.
    ''' </summary>
    Private AnzSätze As Integer
    Private ErstellDatum As Date
    ''' <summary>
    ''' Counts only objects with at least one Umsatz and doubles as the running Bestand number in
    ''' records 00 and 99.
    ''' </summary>
    Private AnzBestände As Integer

    ''' <summary>
    ''' Each failed check shows a message and returns False before anything is written. Only when
    ''' all checks pass does it save the bank IDs, write the .dat, optionally the XML and hash, and
    ''' bind the report. Any exception goes to err and also gives False.
    ''' </summary>
    Private Function DruckVerarbeitung() As Boolean
        Try
            AnzSätze = 0
            VerarbMonstat = CDate("30.12.1899")
            Dim ErstellungsDatum, EinzugsDatum, MiethausFälligDatum As Date

            If Directory.Exists(AusgabePfad) = False Then
                Dim Meldung1 As String
                Meldung1 = "Der von Ihnen angegebene Pfad """ & AusgabePfad & """ ist nicht mehr vorhanden. Bitte ändern Sie diese  Einstellung indem Sie oben im Menü auf den Button ""Dateipfad-Spezifikation"" klicken und einen gültigen Ausgabe-Pfad wählen."
                ' Wraps the message at word boundaries to lines of at most 40 characters for the
                ' message box.
                Meldung1 = LimitStringLength(Meldung1, 40)
                MsgBox(Meldung1, MsgBoxStyle.Exclamation, "Ordner nicht mehr vorhanden")
                Return False
            End If

            ' Checking HR clears Edifact, so the two are never both set for a run.
            If chkHR.Checked = True Then chkEdifact.Checked = False

            ' The field holds MM.JJ or MM.JJJJ; prefixing "01." makes e.g. "03.2024" a full date.
            If IsDate("01." & inpMonstat.Text) = False Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Die Datumeingabe ""per MonatsStatus"" ist ungültig!" & vbNewLine & "Bitte ein gültiges Datum im Format MM.JJ oder MM.JJJJ eingeben.", ToolTipIcon.Error)
                Return False
            Else
                VerarbMonstat = CDate("01." & inpMonstat.Text)
                Dim VerarbMonstatletzerTagdesMonats As Date = funktionen.dhLastDayinMonth(VerarbMonstat)

                ' Refreshes the .dat/.edi/.xml paths from the current month and bank code before
                ' later steps read the labels.
                ErstelleDateinamenLabels()

                ' The text is converted for the comparison; a non-numeric entry throws and lands
                ' in the Catch, which also returns False.
                If inpBLZ.Text = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Bankleitzahl Null ist ungültig!", ToolTipIcon.Error)
                    inpBLZ.Focus()
                    Return False
                End If

                Dim blz As Integer = inpBLZ.Text

                ' Reduces BaData to the entered bank code's row and fills empty sender and
                ' receiver IDs.
                BankLeitzPrüfung()

                If BaData.Rows.Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Auswahl-Bankleitzahl ist nicht im Bankleitzahlen-Stamm existent." & vbNewLine & "Durchführung nicht möglich.", ToolTipIcon.Error)
                    Return False
                End If

                ' A month after the system month is refused; an earlier one only asks, where Yes
                ' aborts and No continues.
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

                ' An invalid creation date falls back to today and invalid collection dates fall
                ' back to the creation date, so the comparisons below work on dates.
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

                ' The removable-drive check applies only when the bank medium is requested.
                If chkMediumBank.Checked = True Then
                    If LaufwerkCheck() = False Then
                        Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Wechseldatenträger gefunden oder der gewählte ist nicht bereit." & vbNewLine & "Bitte prüfen Sie die Auswahl des Drop-Down Feldes welches sich neben der Checkbox 'Medium für Bank ausgeben' befindet.", ToolTipIcon.Error)
                        Return False
                    End If
                End If

                ' The IDs entered on the form are written into the bank row and saved through
                ' BaCon.update.
                BaData.Rows(0).Item("baabsenderkz") = inpAbsenderBez.Text
                BaData.Rows(0).Item("baempfaengerkz") = inpEmpfängerBez.Text
                Me.BindingContext(BaData).EndCurrentEdit()
                BaCon.update()

                ' Selects objects whose ObjMikoBankltz is the bank code, with object number 0 to
                ' MaxObjNrAsString and ObjMonÜbKz 0, and whose ObjGueltigBisDatum is not before
                ' the processing month.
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

                ' The collection date must differ from 01.01.1900 and be no earlier than the
                ' creation date; the rent date check below uses the same message.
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

                ' A date on which funktionen.Arbeitstag gives 0 moves forward day by day until it
                ' is non-zero. The shifted date is written back because DruckVerarbeitung00erDatei
                ' and the DurchführungAm variable read the field text, not this local.
                If funktionen.Arbeitstag(MiethausFälligDatum) = 0 Then
                    MiethausFälligDatum = MiethausFälligDatum.AddDays(1)
                    Do Until funktionen.Arbeitstag(MiethausFälligDatum) <> 0
                        MiethausFälligDatum = MiethausFälligDatum.AddDays(1)
                    Loop
                    inpDatumMiethaus.Text = MiethausFälligDatum
                End If

                ' Same forward shift for the date used by objects with ObjTypus 1.
                If funktionen.Arbeitstag(EinzugsDatum) = 0 Then
                    EinzugsDatum = EinzugsDatum.AddDays(1)
                    Do Until funktionen.Arbeitstag(EinzugsDatum) <> 0
                        EinzugsDatum = EinzugsDatum.AddDays(1)
                    Loop
                    inpDatumEigentHaus.Text = EinzugsDatum
                End If

                Dim EinzugsDateiPfad As String
                EinzugsDateiPfad = lblPfadAusgabe.Text

                ' An existing .dat is overwritten only after confirmation; No ends the run before
                ' anything is written.
                If File.Exists(EinzugsDateiPfad) = True Then
                    If MsgBox("Einzugsdatei: " & EinzugsDateiPfad & " ist bereits vorhanden." & vbNewLine & vbNewLine & "Die Einzugsdatei wird bei Fortsetzung dieser Verarbeitung überschrieben und neu ausgegeben!" & vbNewLine & vbNewLine & "Möchten Sie fortsetzen ?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "Einzugsdatei bereits vorhanden") = MsgBoxResult.Yes Then
                        ' ok 
                    Else
                        Return False
                    End If
                End If

                ' Fresh tables are needed because DruckVerarbeitung00erDatei adds rows to them.
                ' New instances can also join the new DataSet below, since a DataTable belongs to
                ' at most one DataSet.
                BuildTabelle()
                BuildTabelleUnverarbeitete()

                ' Writes the .dat and sets AnzSätze and AnzBestände, which the report variables
                ' and XMLDirDeb2 use next.
                DruckVerarbeitung00erDatei(EinzugsDateiPfad)

                Info.ListLabel.Variables.Add("NameEmpfänger", BaData.Rows(0).Item("BaKurzbezeich"))
                Info.ListLabel.Variables.Add("ErstellDatum", ErstellungsDatum)
                Info.ListLabel.Variables.Add("AnzBestände", AnzBestände)

                ' The execution date comes from the rent date field, after any working-day shift
                ' above.
                Info.ListLabel.Variables.Add("DurchführungAm", inpDatumMiethaus.Text)

                Dim AusgabeDateiname As String

                ' Only the last path segment goes to the report: the XML file when XML is on,
                ' otherwise the EDIFACT file.
                If chkXML.Checked Then
                    AusgabeDateiname = lblXMLFile.Text.Split("\")(lblXMLFile.Text.Split("\").Length - 1)
                Else
                    ' Kein XML file
                    AusgabeDateiname = lblPfadEdifact.Text.Split("\")(lblPfadEdifact.Text.Split("\").Length - 1)
                End If

                If chkXML.Checked Then
                    ' A failed XML output sets the progress label and stops processing.
                    If XMLDirDeb2(AnzSätze) = False Then
                        lblProgress.Text = "Fehler beim Erstellen des XML-Datenträgers."
                        Return False
                    Else
                        lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
                    End If
                End If

                ' With no Umsatz written the run returns False, although the .dat has already been
                ' created.
                If ÜbergabeTabelle.Rows.Count = 0 Then
                    Return False
                End If

                Dim strHash256 As String = String.Empty

                ' The hash is taken over the encrypted copy, not the XML itself; without chkHash
                ' the Hash256 variable stays empty.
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
                ' The country and a hyphen are prefixed only when MandNation is set. For example,
                ' AT with Plz 1234 gives "AT-1234 " followed by MandOrt; without a country, only
                ' Plz and Ort remain.
                If IsDBNull(MaData.Rows(0).Item("MandNation")) OrElse MaData.Rows(0).Item("MandNation") = "" Then MndNation = "" Else MndNation = MaData.Rows(0).Item("MandNation") & "-"
                Info.ListLabel.Variables.Add("MandantZusatzAnschrift", MndNation & MaData.Rows(0).Item("MandPlz") & " " & MaData.Rows(0).Item("MandOrt"))

                ' The tables are bound under the names "Einzüge" and "Unverarbeitete" given in
                ' BuildTabelle and BuildTabelleUnverarbeitete.
                Dim DatenSatz As New DataSet
                DatenSatz.Tables.Add(ÜbergabeTabelle)
                DatenSatz.Tables.Add(ÜbergabeTabelleUnverarbeitete)
                Info.ListLabel.SetDataBinding(DatenSatz)

                Application.DoEvents()
                ' Nothing is printed here; ListLabel is left with variables, data binding and
                ' project file set.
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

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Sets up the menu, the connections and the defaults: output folder from the mandant database
    ''' path, month from the system month, all dates today.
    ''' </summary>
    Private Sub frmEinzAusgabe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            err.DllName = "hvwEinzAusgabe"
            ToolBar.Visible = False
            setMenu(False)
            addMenuBarItem("mnuPfad", "Dateipfad-Spezifikation", "")
            ' The trailing "\" matters because ErstelleDateinamenLabels appends the file name
            ' directly; the default path keeps its backslash the same way, e.g. C:\Daten\x.mdb
            ' gives C:\Daten\.
            AddHandler MenuBar.Items("mnuPfad").Click, Sub()
                                                          If FolderBrowser.ShowDialog() <> DialogResult.OK Then Exit Sub
                                                          AusgabePfad = FolderBrowser.SelectedPath & "\"
                                                          ErstelleDateinamenLabels()
                                                      End Sub
            ' The bank master comes from the general database, objects and collection data from
            ' the mandant database.
            BaCon = New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
            ObjCon = New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            EvCon = New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            BhCon = New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            EzCon.pfad = Info.HvDbPfadMand
            ' Row 0 of MaData supplies the client name and address variables of the report.
            MaData = funktionen.MandSelect(Info)
            ' Die Dateien entstehen im Ordner der Mandantendatenbank, bis ein anderer gewählt wird.
            AusgabePfad = Mid(Info.HvDbPfadMand, 1, InStrRev(Info.HvDbPfadMand, "\"))
            inpMonstat.Text = Format(Info.Monatsstatus, "MM.yyyy")
            inpDatumErstellung.Text = Format(Today, "dd.MM.yyyy")
            inpDatumMiethaus.Text = inpDatumErstellung.Text
            inpDatumEigentHaus.Text = inpDatumErstellung.Text
            ' Lists removable drives by letter only, e.g. "E:\" becomes "E"; LaufwerkCheck adds
            ' ":\" back.
            cmbDrive.Items.AddRange(DriveInfo.GetDrives().Where(Function(d) d.DriveType = DriveType.Removable).Select(Function(d) d.Name.Substring(0, 1)).ToArray())
            ErstelleDateinamenLabels()
        Catch ex As Exception
            err.ProgrammName = "frmEinzAusgabe, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the month or bank-code field rebuilds the file names so the labels match the
    ''' entries.
    ''' </summary>
    Private Sub inpMonstat_Leave(sender As Object, e As EventArgs) Handles inpMonstat.Leave, inpBLZ.Leave
        ErstelleDateinamenLabels()
    End Sub

    ''' <summary>
    ''' Einzugsdatei (.dat), EDIFACT- und XML-Datei im Ausgabepfad, benannt nach Bankleitzahl und Monat, z. B. EZ20111_202403.dat.
    ''' </summary>
    Private Sub ErstelleDateinamenLabels()
        ' An invalid month leaves the previous names in place.
        If Not IsDate("01." & inpMonstat.Text) Then Exit Sub
        ' Val turns an empty or non-numeric bank code into 0, giving e.g. EZ0_202403.
        Dim name As String = AusgabePfad & "EZ" & Val(inpBLZ.Text) & "_" & Format(CDate("01." & inpMonstat.Text), "yyyyMM")
        lblPfadAusgabe.Text = name & ".dat"
        lblPfadEdifact.Text = name & ".edi"
        lblXMLFile.Text = name & ".xml"
    End Sub

    ' Die Bank der Bankleitzahl aus dem Bankleitzahlenstamm (BaData hält nur ihre Zeile); Absender- und Empfängerbezeichnung
    ' kommen von dort, solange keine eingegeben ist.
    Private Sub BankLeitzPrüfung()
        ' Loads the whole table and removes every row with another bank code; Select returns an
        ' array, so removing rows inside the loop does not disturb it.
        BaData = BaCon.abfrageAusführen("SELECT * FROM AllgBankDaten")
        For Each andere In BaData.Select("BaBankleitz <> " & CInt(inpBLZ.Text))
            BaData.Rows.Remove(andere)
        Next
        ' Without a match the labels stay unchanged; DruckVerarbeitung checks the row count
        ' itself.
        If BaData.Rows.Count = 0 Then Exit Sub
        With BaData.Rows(0)
            lblBLZ.Text = .Item("BaKurzBezeich").ToString
            ' IDs already typed in are kept; only empty fields take the stored values.
            If inpAbsenderBez.Text = "" Then inpAbsenderBez.Text = .Item("BaAbsenderKz").ToString
            If inpEmpfängerBez.Text = "" Then inpEmpfängerBez.Text = .Item("BaEmpfaengerKz").ToString
        End With
    End Sub

    Private Function LaufwerkCheck() As Boolean
        ' False when no drive is selected or it is not ready; a selected "E" is checked as "E:\".
        Return cmbDrive.SelectedItem IsNot Nothing AndAlso New DriveInfo(cmbDrive.SelectedItem & ":\").IsReady
    End Function

    ''' <summary>
    ''' Bricht den Text an Leerzeichen um, sodass eine Zeile höchstens maxLänge Zeichen hat (ein längeres Wort bleibt ganz).
    ''' </summary>
    Private Function LimitStringLength(text As String, maxLänge As Integer) As String
        ' With maxLänge 10, "aa bb cc dd" grows to "aa bb cc" (8 characters). Adding "dd" would
        ' make 11, so it starts a second line. A line's first word is never moved, even when it
        ' alone exceeds the limit.
        Dim zeilen As New List(Of String) From {""}
        For Each wort In text.Split(" "c)
            If zeilen.Last.Length > 0 AndAlso zeilen.Last.Length + 1 + wort.Length > maxLänge Then zeilen.Add("")
            ' TrimStart drops the space that joining puts before a line's first word.
            zeilen(zeilen.Count - 1) = (zeilen.Last & " " & wort).TrimStart()
        Next
        Return String.Join(vbNewLine, zeilen)
    End Function

    ' Vorabprüfung: ein XML-Datenträger braucht die Kreditoren-ID des Mandanten (oder des Objekts).
    Private Sub VorAbTest()
        ' Only a warning: nothing is returned and no run is stopped.
        If chkXML.Checked AndAlso MaData.Rows(0).Item("MandCreditorID").ToString.Trim = "" Then
            Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Im Mandantenstamm ist keine Kreditoren-ID angegeben; sie muss dann bei jedem Objekt stehen.", ToolTipIcon.Warning)
        End If
    End Sub

    Private Sub BuildTabelle()
        ÜbergabeTabelle = New DataTable("Einzüge")
        ' Columns are added by name only and so hold text; DruckVerarbeitung00erDatei fills them
        ' in this order.
        For Each spalte In {"ObjNr", "BeNr", "BnNr", "Name", "IBAN", "Betrag", "Durchführung"}
            ÜbergabeTabelle.Columns.Add(spalte)
        Next
    End Sub

    Private Sub BuildTabelleUnverarbeitete()
        ÜbergabeTabelleUnverarbeitete = New DataTable("Unverarbeitete")
        ' Same columns minus IBAN and Durchführung, plus the reason the tenant was skipped.
        For Each spalte In {"ObjNr", "BeNr", "BnNr", "Name", "Betrag", "Grund"}
            ÜbergabeTabelleUnverarbeitete.Columns.Add(spalte)
        Next
    End Sub

    ' Ein Feld des Datenträgers: Text linksbündig, Zahlen rechtsbündig mit Nullen, auf die Länge gebracht.
    Private Shared Function Feld(wert As Object, länge As Integer, Optional zahl As Boolean = False) As String
        ' Numbers are zero-padded and cut to their last länge digits, e.g. Feld(13580, 11, True) =
        ' "00000013580" and Feld("12345678", 5, True) = "45678".
        If zahl Then Return Strings.Right(CLng(Val(Convert.ToString(wert))).ToString.PadLeft(länge, "0"c), länge)
        ' Text is padded with blanks or cut to exactly länge characters, so every field keeps its
        ' column position.
        Return Convert.ToString(wert).PadRight(länge).Substring(0, länge)
    End Function

    ''' <summary>
    ''' Schreibt den Einzugsdatenträger (Sätze zu 120 Zeichen): je Objekt der Bankleitzahl (ObjData) einen Bestand mit Kopfsatz 00,
    ''' je Bestandnehmer mit Einzug (BnBankVerbind, EzEinzugKz 1), der im Monat dort wohnt, den Umsatz 01 über die
    ''' Bruttovorschreibung des Monats seiner Bestandseinheit (VoPoBnNr 0, wie das Programm sie schreibt) mit dem
    ''' Anschriftsatz 02, und den Endsatz 99 mit Anzahl und Summe. Ein Bestandnehmer ohne IBAN oder ohne Vorschreibung kommt
    ''' in die Liste der unverarbeiteten. Der Umsatztext trägt Monat und Obj-Be-Bn,
    ''' z. B. "Miete 03.2024/00012-0003-01".
    ''' </summary>
    Private Sub DruckVerarbeitung00erDatei(dateiPfad As String)
        Dim monatsEnde As Date = funktionen.dhLastDayinMonth(VerarbMonstat)
        ' Creation date as yyMMdd, e.g. 15.03.2024 becomes "240315".
        Dim erstellt As String = Format(CDate(inpDatumErstellung.Text), "yyMMdd")
        AnzSätze = 0
        AnzBestände = 0
        ' The file is overwritten, not appended, in Encoding.Default; a separate Jet connection
        ' runs the per-object queries.
        Using datei As New StreamWriter(dateiPfad, False, System.Text.Encoding.Default), con As New JetOleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Info.HvDbPfadMand)
            con.Open()
            For Each obj As DataRow In ObjData.Rows
                ' Tax is truncated to cents after adding 0.0051: 123.45 at 10 % gives 12.3501,
                ' ×100 = 1235.01, Int 1235, so 12.35 and Betrag 135.80. A tenant counts if moved
                ' in by month end and moved out on or after month start, or with a move-out date
                ' not after 01.01.1900.
                Dim cmd As New JetOleDb.OleDbCommand("SELECT EzBeNr, EzBnNr, EzIBAN, EzBankltz, EzBankKontoNr, BnName, " &
                    "(SELECT SUM(VoPoBetrag + (Int(((VoPoBetrag * VoPoMwstProzent / 100) + 0.0051) * 100) / 100)) FROM Vorschreibungen WHERE VoPoObjNr = EzObjNr AND VoPoBeNr = EzBeNr AND VoPoBnNr = 0 AND VoPoAbDatum <= ? AND VoPoBisDatum >= ?) AS Betrag " &
                    "FROM BnBankVerbind INNER JOIN BestandnehmerDaten ON (BnBankVerbind.EzObjNr = BestandnehmerDaten.BnObjNr AND BnBankVerbind.EzBeNr = BestandnehmerDaten.BnBeNr AND BnBankVerbind.EzBnNr = BestandnehmerDaten.BnBnNr) " &
                    "WHERE EzObjNr = ? AND EzEinzugKz = 1 AND BnBezugsDatum <= ? AND (BnAuszugsDatum >= ? OR BnAuszugsDatum <= ?) ORDER BY EzBeNr, EzBnNr", con)
                ' OleDb parameters are positional and must match the ? marks in order: month end
                ' and start for the Vorschreibung period, the object, month end for move-in, month
                ' start and 01.01.1900 for move-out.
                For Each wert As Object In {monatsEnde, VerarbMonstat, obj("ObjNummer"), monatsEnde, VerarbMonstat, #1/1/1900#}
                    cmd.Parameters.Add(New JetOleDb.OleDbParameter("", wert))
                Next
                Dim einzüge As New DataTable
                einzüge.Load(cmd.ExecuteReader())
                Dim objNr As Integer = obj("ObjNummer")
                ' Objects with ObjTypus "1" take inpDatumEigentHaus as execution date, all others
                ' inpDatumMiethaus.
                Dim durchführung As String = If(obj("ObjTypus").ToString = "1", inpDatumEigentHaus, inpDatumMiethaus).Text
                ' ObjMikoBezeich names the sender; if empty, the form's sender ID is used.
                Dim absender As String = If(obj("ObjMikoBezeich").ToString = "", inpAbsenderBez.Text, obj("ObjMikoBezeich").ToString)
                Dim umsätze As New List(Of String)
                Dim summe As Long = 0
                For Each ez As DataRow In einzüge.Rows
                    ' Converts to cents; the invariant culture keeps "." for Val, so 135.8 gives
                    ' 13580, and a missing sum becomes 0.
                    Dim betrag As Long = CLng(Math.Round(Val(Convert.ToString(ez("Betrag"), Globalization.CultureInfo.InvariantCulture)) * 100))
                    ' The IBAN is checked first, so a tenant lacking both gets "kein IBAN".
                    Dim grund As String = If(ez("EzIBAN").ToString.Trim = "", "kein IBAN", If(betrag <= 0, "keine Vorschreibung", ""))
                    If grund <> "" Then
                        ÜbergabeTabelleUnverarbeitete.Rows.Add(objNr, ez("EzBeNr"), ez("EzBnNr"), ez("BnName"), betrag / 100, grund)
                        Continue For
                    End If
                    ' 27 characters, e.g. "Miete 03.2024/00012-0003-01", fitting the 28-character
                    ' text field; CreateEndToEndId reads object, Be and Bn back from fixed
                    ' positions.
                    Dim text As String = "Miete " & Format(VerarbMonstat, "MM.yyyy") & "/" & Format(objNr, "00000") & "-" & Format(ez("EzBeNr"), "0000") & "-" & Format(ez("EzBnNr"), "00")
                    ' Record 01: amount at offset 5 (11), debtor account at 28 (11), bank code
                    ' also at 39 (5), text at 62 (28), ID at 90 (12), date at 110, type at 118.
                    ' The ID joins object, Be and Bn: 12, 3, 1 gives "000012000301".
                    umsätze.Add("05" & Space(3) & Feld(betrag, 11, True) & Feld(ez("EzBankltz"), 7, True) & Feld(ez("EzBankltz"), 5, True) & Feld(ez("EzBankKontoNr"), 11, True) &
                                Feld(ez("EzBankltz"), 5, True) & Feld(obj("ObjMiKontoNr"), 11, True) & Space(7) & Feld(text, 28) & Feld(objNr & Format(ez("EzBeNr"), "0000") & Format(ez("EzBnNr"), "00"), 12, True) &
                                "000000" & "00" & Format(CDate(durchführung), "yyMMdd") & "00" & "01")
                    ' Record 02 follows its 01 directly: tenant name at offset 2 (38), 40 blanks,
                    ' sender at 80 (38), type "02".
                    umsätze.Add("05" & Feld(ez("BnName"), 38) & Space(40) & Feld(absender, 38) & "02")
                    ÜbergabeTabelle.Rows.Add(objNr, ez("EzBeNr"), ez("EzBnNr"), ez("BnName"), ez("EzIBAN"), betrag / 100, durchführung)
                    summe += betrag
                Next
                ' An object without any Umsatz gets no header or trailer and is not counted as a
                ' Bestand.
                If umsätze.Count = 0 Then Continue For
                AnzBestände += 1
                ' Each Umsatz is two lines, 01 and 02, hence the halving.
                AnzSätze += umsätze.Count \ 2
                ' Bank part shared by records 00 and 99: bank code (7), eleven zeros, creation
                ' date (6).
                Dim bank As String = Feld(inpBLZ.Text, 7, True) & Feld(0, 11, True) & erstellt
                ' Header 00: Bestand number at offset 16, bank part at 24, object bank code at 54
                ' (7), object account at 61 (11), sender at 72 (38), type at 118.
                datei.WriteLine("00" & Space(14) & Feld(AnzBestände, 8, True) & bank & Space(6) & Feld(obj("ObjMikoBankltz"), 7, True) & Feld(obj("ObjMiKontoNr"), 11, True) & Feld(absender, 38) & Space(8) & "00")
                umsätze.ForEach(AddressOf datei.WriteLine)
                ' Trailer 99 carries the cent sum three times (offsets 2, 72, 86), the bank part
                ' and the Umsatz count at 48 (6); Umsätze of 135.80 and 600.00 sum to 73580.
                datei.WriteLine("99" & Feld(summe, 14, True) & Feld(AnzBestände, 8, True) & bank & Feld(umsätze.Count \ 2, 6, True) & Feld(obj("ObjMikoBankltz"), 7, True) & Feld(obj("ObjMiKontoNr"), 11, True) &
                                Feld(summe, 14, True) & Feld(summe, 14, True) & Space(10) & Feld(0, 8, True) & "99")
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Setzt den Einzugsdatenträger in eine EDIFACT-Nachricht DIRDEB um (lblPfadEdifact): je Bestand das Gläubigerkonto, je
    ''' Umsatz Durchführungsdatum, Betrag, Schuldnerkonto und Text.
    ''' </summary>
    Private Sub DirDebConverter(anzahl As Integer)
        ' Header segments: document number from the .dat name, e.g. "EZ20111_202403", and today's
        ' date as yyyyMMdd.
        Dim segmente As New List(Of String) From {"UNH+1+DIRDEB:D:96A:UN", "BGM+380+" & Path.GetFileNameWithoutExtension(lblPfadAusgabe.Text) & "+9", "DTM+137:" & Format(Today, "yyyyMMdd") & ":102"}
        ' Depends on every line being 120 characters as written by DruckVerarbeitung00erDatei; the
        ' record type sits at offsets 118-119.
        Dim zeilen() As String = File.ReadAllLines(lblPfadAusgabe.Text, System.Text.Encoding.Default)
        Dim bestand As Integer = 0, umsatz As Integer = 0
        For i As Integer = 0 To zeilen.Length - 1
            Dim z As String = zeilen(i)
            ' Types 02 and 99 match no case; each 02 line is read with its 01 through zeilen(i +
            ' 1).
            Select Case z.Substring(118, 2)
                Case "00"
                    ' Umsatz numbers restart at 1 within each Bestand.
                    bestand += 1 : umsatz = 0
                    segmente.Add("LIN+" & bestand)
                    ' Creditor account from offset 61 and bank code from 54 without leading zeros;
                    ' sender name from 72.
                    segmente.Add("FII+BF+" & z.Substring(61, 11).TrimStart("0"c) & ":" & Sonderzeichenkonvertierung(RTrim(z.Substring(72, 38))) & "+:::" & z.Substring(54, 7).TrimStart("0"c) & ":25:5+AT")
                Case "01"
                    umsatz += 1
                    segmente.Add("SEQ++" & umsatz)
                    ' Prefixing "20" turns yyMMdd into yyyyMMdd, e.g. "240315" into "20240315".
                    segmente.Add("DTM+203:20" & z.Substring(110, 6) & ":102")
                    ' Cents back to euros with "." as decimal point, e.g. "00000013580" gives
                    ' 135.8.
                    segmente.Add("MOA+9:" & (CLng(z.Substring(5, 11)) / 100).ToString(Globalization.CultureInfo.InvariantCulture) & ":EUR")
                    ' Debtor account from offset 28 and bank code from 39; the name comes from the
                    ' following 02 record.
                    segmente.Add("FII+OR+" & z.Substring(28, 11).TrimStart("0"c) & ":" & Sonderzeichenkonvertierung(RTrim(zeilen(i + 1).Substring(2, 38))) & "+:::" & z.Substring(39, 5).TrimStart("0"c) & ":25:5+AT")
                    segmente.Add("FTX+PMD+++" & Sonderzeichenkonvertierung(RTrim(z.Substring(62, 28))))
            End Select
        Next
        segmente.Add("CNT+2:" & anzahl)
        ' Counts segments from UNH through UNT; the +1 is the UNT segment itself.
        segmente.Add("UNT+" & (segmente.Count + 1) & "+1")
        ' Segments are joined by the ' terminator and wrapped in the UNA string, a UNB with
        ' escaped sender and receiver IDs and timestamp, and UNZ.
        File.WriteAllText(lblPfadEdifact.Text, "UNA:+.? 'UNB+UNOC:3+" & Sonderzeichenkonvertierung(inpAbsenderBez.Text) & "+" & Sonderzeichenkonvertierung(inpEmpfängerBez.Text) & "+" & Format(Now, "yyMMdd:HHmm") & "+1'" &
                          String.Join("'", segmente) & "'UNZ+1+1'", System.Text.Encoding.Default)
    End Sub

    ' Die Mandatsbriefe zu den Ersteinzügen (FRST) des XML-Datenträgers.
    Private Sub DruckFirstMandate()
        If ÜbergabeTabelleFRST Is Nothing OrElse ÜbergabeTabelleFRST.Rows.Count = 0 Then Exit Sub
        Dim mandate As New DataSet
        mandate.Tables.Add(ÜbergabeTabelleFRST)
        mandate.Tables.Add(ÜbergabeTabelleFRSTBottom)
        ' Replaces the report's binding and project file with the mandate data before the print
        ' dialog opens.
        Info.ListLabel.SetDataBinding(mandate)
        Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\EinzugMandat.lst"
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
        hvwPrinter.ShowDialog()
        hvwPrinter.Dispose()
    End Sub

    ' EndToEndId aus Obj-Be-Bn des Umsatztexts, Durchführungsdatum (TTMMJJ) und Monat (MMJJ), z. B. 000120003011503240324.
    Private Function CreateEndToEndId(text As String, datum As String, monat As String) As String
        ' Mid is 1-based; "Miete MM.yyyy/" fills 14 characters, so object number starts at 15 (5),
        ' Be at 21 (4), Bn at 26 (2).
        Return Mid(text, 15, 5) & Mid(text, 21, 4) & Mid(text, 26, 2) & datum & monat
    End Function

    ' Setzt in freiem Text das EDIFACT-Freigabezeichen ? vor +, : und '.
    Private Function Sonderzeichenkonvertierung(ByVal InputString As String) As String
        ' $0 is the matched character, so "A+B:C" becomes "A?+B?:C".
        Return System.Text.RegularExpressions.Regex.Replace(InputString, "[+:']", "?$0")
    End Function

    ' Die Sätze des Einzugsdatenträgers, wie XMLDirDeb2 sie liest.
    Private Class V2Record00
        ''' <summary>
        ''' Fields in written order, widths 2, 14, 8, 7, 11, 6, 6, 7, 11, 38, 8 and 2, totalling
        ''' 120.
        ''' </summary>
        Public BelegArt, Leer1, BestandsKontrollNr, BLZEmpfaenger, KontoEmpfaenger, DatumErstellung, Leer2, BLZAbsender, KontoAbsender, NameAbsender, Leer3, SatzArt As String
    End Class

    Private Class V2Record01
        ''' <summary>
        ''' Fields run left to right through the 01 record; SatzArt is the "01" at offset 118.
        ''' </summary>
        Public BelegArt, Leer1, Betrag, LeitwegA, LeitwegB, KontoEmpfaenger, BLZEmpfaenger, KontoAuftraggeber, Leer2, Text, IdentiNr, KlauselDatum, FunktionsSchluessel, FormularArt, BuchungsDatum, AnzahlTextzeilen, SatzArt As String
    End Class

    Private Class V2Record02
        ''' <summary>
        ''' The 40 blanks written between the two names cover AnschriftEmpfaenger and Leer1.
        ''' </summary>
        Public BelegArt, NameEmpfaenger, AnschriftEmpfaenger, Leer1, NameAuftraggeber, SatzArt As String
    End Class

    Private Class V2Record99
        ''' <summary>
        ''' Widths 2, 14, 8, 7, 11, 6, 6, 7, 11, 14, 14, 10, 8 and 2; all three control sums hold
        ''' the same cent value.
        ''' </summary>
        Public BelegArt, KontrollSumme1, BestandsKontrollNr, BLZEmpfaenger, KontoEmpfaenger, DatumErstellung, AnzahlUmsaetze, BLZAbsender, KontoAbsender, KontrollSumme2, KontrollSumme3, Leer1, AnzahlZusatzInfoZeilen, SatzArt As String
    End Class

End Class
