Imports combit.ListLabel24

Imports quariRa.hvwStandardForm

Imports hvwZwInfo.hvwZwInfo
Imports hvwDbModell
Imports System.Windows.Forms
Imports hvwAllgError.hvwError
Imports quariRa.funktionen


Public Class frmHeAbrErgDruck

    Private ÜbergabeTabelle As DataTable
    Private tblAdressObjNummern As DataTable

    Private Sub frmHeAbrErgDruck_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Zuweisung des app. Programms an den Standard-Error-handler
        err.DllName = "hvwHeAbr"
        Try
            'Menü-und Symbolleiste unsichtbar machen , da für diese MDIChildForm noch nicht benötigt
            MenuBar.Visible = False
            ToolBar.Visible = False
            ' Registered under the form name and released with DbClose(Me.Name) in FormClosing;
            ' both calls must use the same name.
            DbModelller.EinmaligErzeugen(Info.HvDbPfadMand, Me.Name)

            'im HV-Controller kann sich jeder Nutzer (berechtigungsabhängig) eigene Änderungen/
            'Anpassungen in den Berichtslayouts vornehmen.
            'Alle anderen Anwender sehen diesen "Design-Button" nicht!
            If Info.UserNr <> 0 Then
                ' Only user number 0 keeps the design button.
                Designer.Visible = False
            End If

            AbrAuswahl.init(Info)
            AbrAuswahl.AuswahlNachAdrNr = True
            AbrAuswahl.heAdressen = True
            AbrAuswahl.HesAlsBe = True
        Catch ex As Exception
            err.ProgrammName = "frmHeAbrErgDruck, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the same data preparation as printing, so the designer opens only when the chosen year
    ''' yields at least one row.
    ''' </summary>
    Private Sub Designer_Click(sender As Object, e As EventArgs) Handles Designer.Click

        'Erstellen bzw Anpassen der Ausdruck-Formulare in definierten Reports
        HauptVerarbeitung(True)

    End Sub


    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        Dim path As String = Info.HvDbPfadTemplate + "\Templates\HeAbr Ergebnis.lst"
        If AbrAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.ProAdrNr Then
            path = Info.HvDbPfadTemplate + "\Templates\HeAbr Ergebnis_ProAdrNr.lst"
        End If
        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer _
                                         , Info.DBVersion, path, False) Then Exit Sub

        'die eigentliche Verarbeitung die Datenbereitstellung sowie den Ausdruck durchführen
        HauptVerarbeitung(False)
    End Sub

    ''' <summary>
    ''' Columns.Add with only a name creates String columns, so amounts and dates reach the report
    ''' as text.
    ''' </summary>
    Private Sub BuildTabelle()

        Try
            ÜbergabeTabelle = New DataTable("Tabelle")


            'Tabellenstruktur erstellen
            'ObjektNr		                Text	                        5	Allgemeine Objekt-Nummer
            ÜbergabeTabelle.Columns.Add("ObjNr")
            'HeNr		                    Text	                        4	Hauseigentümer-Nummer
            ÜbergabeTabelle.Columns.Add("HeNr")
            'Von                            Date                            12  Datum Ab
            ÜbergabeTabelle.Columns.Add("Von")
            'bis                             Date                            12 Datum Bis
            ÜbergabeTabelle.Columns.Add("Bis")
            'Durchgeführt durch             Date                            14
            ÜbergabeTabelle.Columns.Add("Durchf")
            'Betrag                         Currency            19,281.66	14
            ÜbergabeTabelle.Columns.Add("Betrag")
            'Adressnummer
            ÜbergabeTabelle.Columns.Add("AdrNr")

        Catch ex As Exception
            err.ProgrammName = "frmHeAbrErgDruck, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub TabelleFüllen(AbrData As DataTable)


        Dim datenzeile As DataRow
        Dim drw As DataRow

        Dim ObjHeDr As Integer
        Dim ObjNr As String
        Dim HeNr As String
        Dim ObjHe As Integer
        Dim keineNummer As Boolean

        Try

            ' Maximum counts every accounting row, but skipped rows do not step, so the bar may
            ' stop short of the end.
            progBar.Maximum = AbrData.Rows.Count
            progBar.Value = 0
            For Each drw In AbrData.Rows
                ObjHeDr = CInt(drw.Item("AbrObjNr"))
                'keine HeAbr-Abrechnungen für gesperrte Objekte erstellen und nachweisen
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then

                    GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)

                End If
                ' EinmaligErzeugen may still leave the set Nothing; then no object is treated as
                ' locked.
                If Not GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing AndAlso
                    GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(ObjHeDr) Then
                    Continue For
                End If

                ' Example: AbrObjNr 12 becomes "00012" and AbrHeBeNr 3 becomes "0003". These
                ' padded strings go into the query and into the result row.
                datenzeile = ÜbergabeTabelle.NewRow
                'Objektnummer ablegen
                ObjNr = Format(drw.Item("AbrObjNr"), "00000")
                'Hauseigentümer-Nummer ablegen
                HeNr = Format(drw.Item("AbrHeBeNr"), "0000")

                keineNummer = True

                'Bevor der Primäre Key beider Werte zusammen ergeben muss..
                ObjHe = 0


                Dim drs As DataTable
                drs = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT * FROM HauseigentümerDaten " & _
                            " WHERE HeObjNr = " & ObjNr & _
                            " AND HeHeNr = " & HeNr & _
                            " ORDER BY HeObjNr, HeHeNr;")


                ' Only a single matching owner row produces a result row. With no match or with
                ' duplicates, the accounting row is dropped without a message and the progress bar
                ' is not stepped.
                If drs.Rows.Count = 1 Then

                    If Not drs.Rows(0).IsNull("AdrNr") Then

                        ObjHe = CInt(drs.Rows(0)("AdrNr"))

                    Else
                        'wenn keine Adressnummer vorhanden oder nicht in Verwendung, dann Hauseigentümer ohne Adressbezug
                        'ausgeben
                        'eigene Nummer hier unterbringen für Ausdruck im Listlable-Report

                        ObjHe = 999999 ' auswertbar im Report zum Deaktivieren des Adressbezuges
                    End If

                    lblProgress.Text = "Verarbeite Obj/He..." & ObjNr & " / " & HeNr


                    With datenzeile
                        .Item("ObjNr") = ObjNr
                        .Item("HeNr") = HeNr
                        .Item("Von") = Format(drw.Item("AbrVonDatum"), "dd.MM.yy")
                        .Item("Bis") = Format(drw.Item("AbrBisDatum"), "dd.MM.yy")
                        .Item("Durchf") = Format(drw.Item("AbrDurchfDatum"), "dd.MM.yy")
                        .Item("Betrag") = drw.Item("AbrErgBetrag")
                        .Item("AdrNr") = ObjHe
                    End With

                    progBar.PerformStep()
                    Application.DoEvents()
                    ÜbergabeTabelle.Rows.Add(datenzeile)
                End If
            Next

        Catch ex As Exception
            err.ProgrammName = "frmHeAbrErgDruck, in Tabellefüllen"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub HauptVerarbeitung(designMode As Boolean)

        ' The DoEvents calls during processing let the buttons be clicked again, so this flag
        ' keeps a second run from starting. The outer Finally clears it even after the early Exit
        ' Sub.
        If inDruckVerarbeitung Then
            Exit Sub
        End If

        Try
            Try
                inDruckVerarbeitung = True

                'Baut eine Datentabelle aus den übergebenen Daten
                If Not DruckVerarbeitung() Then

                    ' DruckVerarbeitung also returns False when no row is left after filtering, so
                    ' this text then appears as well. Neither the designer nor the preview is
                    ' opened.
                    progBar.PerformStep()
                    lblProgress.Text = "Während der Verarbeitung sind Fehler aufgetreten..."
                    Exit Sub

                End If

                'die ListLabel-Daten für den Bericht setzen
                SetListLabelObjekt()


                If designMode Then
                    DruckIntoDesigner()
                Else
                    DruckIntoVorschau()


                End If

                progBar.PerformStep()
                lblProgress.Text = "Verarbeitung abgeschlossen!"
            Catch ex As Exception
                err.ProgrammName = "frmHeAbrErgDruck, in HauptVerarbeitung"
                err.VbStandardFehler(ex)
                lblProgress.Text = "Fehler in der Verarbeitung...."
            End Try
        Finally
            inDruckVerarbeitung = False
        End Try


    End Sub

    Private Function DruckVerarbeitung() As Boolean
        Try

            'Abfrage des Buchungsjahres aus dem Textfeld
            If Not IsNumeric(inpBuchJahr.Text) Then
                ' An empty or non-numeric entry falls back to the booking year held in Info.
                inpBuchJahr.Text = Info.Buchungsjahr
            End If

            Dim buchungsJahr As Integer = CInt(inpBuchJahr.Text)

            'Setzen der ZusatzParameter für die Abfrage für alle Datensätze
            AbrAuswahl.ZusatzParameter = " AND AbrJahr = " & buchungsJahr & " AND AbrArt = " & 20 & " AND AbrJournalNr = 0"
            AbrAuswahl.OrderParamter = " ORDER BY AbrObjNr, AbrHeBeNr, AbrPos, AbrMwstProz"

            'bei Auswahl pro Adresse die Objekte der gewählten Hauseigentümer-Adressen ermitteln
            Dim objListe As List(Of Integer) = Nothing
            ' GetObjekteProHeAdresse appends its owner filter to ZusatzParameter with +=, so it
            ' must run after ZusatzParameter is reassigned above. Otherwise filters from earlier
            ' runs would pile up.
            If AbrAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.ProAdrNr Then
                objListe = GetObjekteProHeAdresse()
            End If

            ' Nothing ends the run without the no-data balloon.
            Dim AbrData = AbrAuswahl.getTable(Date.MinValue, Date.MinValue, objListe)
            If AbrData Is Nothing Then Return False

            BuildTabelle()
            TabelleFüllen(AbrData)

            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Return False

            End If
            Return True

        Catch ex As Exception
            err.ProgrammName = "frmHeAbrErgDruck, in DruckVerarbeitung"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Fills the shared Info.ListLabel with variables, data and project file. The binding name
    ''' "Tabelle" is the table name the layout sees.
    ''' </summary>
    Private Sub SetListLabelObjekt()
        Try
            'ListLabel-Variable setzen default
            Info.ListLabel.Variables.Add("Listendatum", Format(Now, "dd.MM.yyyy"))
            Info.ListLabel.Variables.Add("AbrechJahr", inpBuchJahr.Text)
            Info.ListLabel.Variables.Add("MandNr", Info.MandantNummer)


            'die Anwender-funktion noch einmal als Doppel-Garantie
            System.Windows.Forms.Application.DoEvents()

            'Datensatz - Tabellenname im Report an den Quell-Tabellennamen weiterreichen
            'Übergeben der angepassten Daten
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            'die Anwender-funktion noch einmal als Doppel-Garantie
            System.Windows.Forms.Application.DoEvents()

            ' cmdStart_Click passes the same template path to ClientUpdateIstAlt, so keep both
            ' choices in step.
            If AbrAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.ProAdrNr Then
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate + "\Templates\HeAbr Ergebnis_ProAdrNr.lst"
            Else
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate + "\Templates\HeAbr Ergebnis.lst"
            End If

            'die Anwender-funktion noch einmal als Doppel-Garantie
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            err.ProgrammName = "frmHeAbrErgDruck, in SetListLabelObjekt"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub DruckIntoVorschau()
        Try

            ' No file selection dialog is shown, so the project file set in SetListLabelObjekt is
            ' used; that method must run first.
            Info.ListLabel.AutoShowSelectFile = False
            'die Anwender-funktion noch einmal als Doppel-Garantie
            System.Windows.Forms.Application.DoEvents()


            Info.ListLabel.AutoDestination = combit.ListLabel24.LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()

            'und als ultimative Garantie
            System.Windows.Forms.Application.DoEvents()

            'Starte unterschiedliche Ausdruck-Dialog
            lblProgress.Text = "Starte Druckvorgang..."

            'Aufruf der Daten in einen gemeinsamen Ausdruck-DialogObjekt
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")

            hvwPrinter.ShowDialog()

        Catch ex As Exception
            err.ProgrammName = "frmHeAbrErgDruck, in DruckIntoVorschau"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    Private Sub DruckIntoDesigner()
        ' FileAlsoNew lets the designer create the project file when it does not exist yet.
        Info.ListLabel.AutoProjectType = combit.ListLabel24.LlProject.List Or combit.ListLabel24.LlProject.FileAlsoNew
        'die Anwender-funktion noch einmal als Doppel-Garantie
        System.Windows.Forms.Application.DoEvents()

        'jetzt den Aufruf des Designers
        Try

            ' Only ObjectDisposedException is swallowed here; other exceptions rise to the handler
            ' in HauptVerarbeitung.
            Info.ListLabel.Design()
        Catch ex As ObjectDisposedException

            'nicht schön, aber wenn kein Bericht erstellt werden konnte durch Kündigung...
        End Try

    End Sub

    ''' <summary>
    ''' Builds the object/owner filter for the owner addresses chosen in AbrAuswahl and returns the
    ''' first column of each matching HauseigentümerDaten row. Returns Nothing when there are no
    ''' rows or on error.
    ''' </summary>
    Private Function GetObjekteProHeAdresse() As List(Of Integer)

        Dim result As New List(Of Integer)

        Try

            'predicate, der alle für die angegebenen HE-Adressen vorhandenen Objekte mit Abrechnung einlädt

            Dim adressListe = AbrAuswahl.GetAdressListe("AdrNr", Nothing)

            'alle AdressNummern aus den HE
            Dim drs = DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT * FROM HauseigentümerDaten " +
                                                                         adressListe +
                                                                         " ORDER BY AdrNr, HeObjNr, HeHeNr")
            ' Without owner rows no filter is appended, so ZusatzParameter keeps only the year,
            ' type and journal conditions.
            If drs.Rows.Count = 0 Then
                Return Nothing
            End If

            ' Example: owner rows (12, 3) and (15, 1) give " AND ((AbrObjNr = 12 AND AbrHeBeNr =
            ' 3) OR (AbrObjNr = 15 AND AbrHeBeNr = 1))".
            Dim preciate = " AND (("

            'alle Objekte + HENR aneinanderhängen
            For x = 0 To drs.Rows.Count - 1

                If x = 0 Then
                    preciate += "AbrObjNr = " & drs.Rows(x).Item("HeObjNr") & " AND AbrHeBeNr = " & drs.Rows(x).Item("HeHeNr") & ")"
                Else
                    preciate += " OR (AbrObjNr = " & drs.Rows(x).Item("HeObjNr") & " AND AbrHeBeNr = " & drs.Rows(x).Item("HeHeNr") & ")"
                End If


            Next
            preciate += ")"
            AbrAuswahl.ZusatzParameter += preciate

            'der Rückgabetabelle übergeben
            result = (From r In drs
                      Select r.Field(Of Integer)(0)).ToList


            'die Adressliste der Auswahl
            tblAdressObjNummern = New DataTable

            ' ID holds the row index in drs, starting at 0.
            tblAdressObjNummern.Columns.Add("ID")     'PrimaryKey
            tblAdressObjNummern.Columns.Add("AdrNr")  'HauptAdressfeld
            tblAdressObjNummern.Columns.Add("ObjNr")  'Objektnummer

            tblAdressObjNummern.Columns.Add("HeNr")   'Hauseigentümer-Nummer


            For x = 0 To drs.Rows.Count - 1
                Dim NewRow = tblAdressObjNummern.NewRow
                NewRow.Item("ID") = x ' ID CountRow
                NewRow.Item("AdrNr") = drs.Rows(x).Item("AdrNr")  'Adresse
                NewRow.Item("ObjNr") = drs.Rows(x).Item("HeObjNr")  'Objekt
                NewRow.Item("HeNr") = drs.Rows(x).Item("HeHeNr")  'Hauseigentümer

                tblAdressObjNummern.Rows.Add(NewRow)

            Next


            Return result

        Catch ex As Exception
            err.ProgrammName = "frmHeAbrErgDruck, in GetObjekteProHeAdresse"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try

    End Function

    Private Sub frmHeAbrErgDruck_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        DbModelller.DbClose(Me.Name)

    End Sub
End Class
