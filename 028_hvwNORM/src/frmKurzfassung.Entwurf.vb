#Disable Warning BC42105 ' Die Funktion kann nicht alle Codepfade als einen Wert zurückgeben.
#Disable Warning BC42105 ' Die Funktion kann nicht alle Codepfade als einen Wert zurückgeben.
Imports combit.ListLabel24
Imports System.Windows.Forms
Partial Public Class frmKurzfassung
    Inherits quariRa.hvwStandardForm

#Disable Warning BC60002 ' "Controls" sind bei der Zuverlässigkeit der seriellen Schnittstelle für Common Language Runtime-Sprachen nicht sichtbar.
#Enable Warning BC60002 ' "Controls" sind bei der Zuverlässigkeit der seriellen Schnittstelle für Common Language Runtime-Sprachen nicht sichtbar.
#Disable Warning BC60002 ' "Controls" sind bei der Zuverlässigkeit der seriellen Schnittstelle für Common Language Runtime-Sprachen nicht sichtbar.
#Enable Warning BC60002 ' "Controls" sind bei der Zuverlässigkeit der seriellen Schnittstelle für Common Language Runtime-Sprachen nicht sichtbar.
#Disable Warning BC60002 ' "Controls" sind bei der Zuverlässigkeit der seriellen Schnittstelle für Common Language Runtime-Sprachen nicht sichtbar.
#Enable Warning BC60002 ' "Controls" sind bei der Zuverlässigkeit der seriellen Schnittstelle für Common Language Runtime-Sprachen nicht sichtbar.
#Disable Warning BC60002 ' "Controls" sind bei der Zuverlässigkeit der seriellen Schnittstelle für Common Language Runtime-Sprachen nicht sichtbar.
#Enable Warning BC60002 ' "Controls" sind bei der Zuverlässigkeit der seriellen Schnittstelle für Common Language Runtime-Sprachen nicht sichtbar.
#Disable Warning BC60002 ' "Controls" sind bei der Zuverlässigkeit der seriellen Schnittstelle für Common Language Runtime-Sprachen nicht sichtbar.
#Enable Warning BC60002 ' "Controls" sind bei der Zuverlässigkeit der seriellen Schnittstelle für Common Language Runtime-Sprachen nicht sichtbar.

    Private Sub Designer_Click(sender As Object, e As EventArgs) Handles Designer.Click
        Try
            VerarbAbgebrochen = False

            ' Abfragen VerarbBuchjahr, Abr.vondatum, Abrbisdatum
            If Not IsNumeric(inpBkAbrJahr.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das Abrechnungsjahr ist keine gültige Zahl." & vbNewLine _
                & "Verarbeitung beendet.", ToolTipIcon.Warning)
                Exit Sub
            End If
            If inpBkAbrJahr.Text > 99 Then
            ElseIf inpBkAbrJahr.Text < 31 Then
                ' Two-digit years are expanded: below 31 becomes 20xx and 31 to 99 becomes 19xx,
                ' so "25" gives 2025 and "45" gives 1945. Values above 99 are kept as typed.
                inpBkAbrJahr.Text = 20 & Format(inpBkAbrJahr.Text, "00")
            Else
                ' ich nehme an dass der Benutzer etwas sehr altes meinen könnte
                inpBkAbrJahr.Text = 19 & Format(inpBkAbrJahr.Text, "00")
            End If

            VerarbBuchjahr = CInt(inpBkAbrJahr.Text)
            ' The dates are built as day.month.year strings and converted with the current
            ' culture. For year 2024 the period runs from 1.1.2024 to 31.12.2024, and AbrVorJJJJ
            ' is 2023.
            AbrVonDatum = "1.1." & VerarbBuchjahr
            AbrBisDatum = DateValue("31.12." & VerarbBuchjahr)
            AbrBisJJJJ = VerarbBuchjahr
            AbrVorJJJJ = AbrBisJJJJ - 1
            DurchführDatum = inpDurchfDatum.Text

            ' BkPosdaten laden
            BkPosData = BkPosCon.abfrageAusführen("SELECT * FROM AbrPosBkAbr ")
            With BkPosData.Rows
                If .Count = 0 Then
                    ' BkPosData is only checked for rows here. An empty AbrPosBkAbr stops the run
                    ' before any unit selection.
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Keine Abrechnungspositionen in der Datenbanktabelle ""AbrPosBkAbr"" existent." & vbNewLine _
                    & "Verarbeitung beendet.", ToolTipIcon.Warning)
                    Exit Sub
                End If
            End With

            ' Bestandseinheiten auswählen
            BeAuswahl.SelectKlausel = "SELECT * FROM (BestandseinheitsDaten INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr) AND " &
                    "(BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr))  LEFT JOIN VersandAdressen ON " &
                    "(BestandnehmerDaten.BnBnNr = VersandAdressen.VersandBnNr) AND (BestandnehmerDaten.BnBeNr = VersandAdressen.VersandBeNr) AND " &
                    "(BestandnehmerDaten.BnObjNr = VersandAdressen.VersandObjNr)  WHERE"
            ' When getTable returns Nothing, the run ends without a message.
            BeData = BeAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            If BeData Is Nothing Then Exit Sub

            BuildTabelle()
            ' An empty base table stops the run before anything is bound to List & Label.
            If ÜbergabeTabelleBasis.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            'ÜbergabeTabelle als Dataset anlegen

            Application.DoEvents()
            ' jetzt die Tabelle als Dataset übergeben
            Dim ArbTabellen As New System.Data.DataSet
            ' A DataTable can belong to only one DataSet, and adding it a second time throws. Each
            ' run therefore needs fresh table objects from BuildTabelle.
            ArbTabellen.Tables.Add(ÜbergabeTabelleBasis)
            ArbTabellen.Tables.Add(ÜbergabeTabelleAufteilungSchlüssel)
            ArbTabellen.Tables.Add(ÜbergabeTabelleAufstellungKosten)
            ArbTabellen.Tables.Add(ÜbergabeTabelleGesamtAufwand)
            ArbTabellen.Tables.Add(ÜbergabeTabelleAkontoVorschreibung)
            ArbTabellen.Tables.Add(ÜbergabeTabelleGutschrift)
            ArbTabellen.Tables.Add(ÜbergabeTabelleErgebnisUstBasen)
            ' With its default constraints, each relation requires EDVNr to be unique in
            ' ÜbergabeTabelleBasis. Every EDVNr in a child table must also exist there, or
            ' Relations.Add throws.
            ArbTabellen.Relations.Add("Verb1", ÜbergabeTabelleBasis.Columns("EDVNr"), ÜbergabeTabelleAufteilungSchlüssel.Columns("EDVNr"))
            ArbTabellen.Relations.Add("Verb2", ÜbergabeTabelleBasis.Columns("EDVNr"), ÜbergabeTabelleAufstellungKosten.Columns("EDVNr"))
            ArbTabellen.Relations.Add("Verb3", ÜbergabeTabelleBasis.Columns("EDVNr"), ÜbergabeTabelleGesamtAufwand.Columns("EDVNr"))
            ArbTabellen.Relations.Add("Verb4", ÜbergabeTabelleBasis.Columns("EDVNr"), ÜbergabeTabelleAkontoVorschreibung.Columns("EDVNr"))
            ArbTabellen.Relations.Add("Verb5", ÜbergabeTabelleBasis.Columns("EDVNr"), ÜbergabeTabelleGutschrift.Columns("EDVNr"))
            ArbTabellen.Relations.Add("Verb6", ÜbergabeTabelleBasis.Columns("EDVNr"), ÜbergabeTabelleErgebnisUstBasen.Columns("EDVNr"))
            Info.ListLabel.SetDataBinding(ArbTabellen)
            ' jetzt Mandantendaten an Liste übergeben
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0).Item("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0).Item("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0).Item("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0).Item("MandAnschrift"))

            Dim ZusatzAdress As String = ""
            ' With a nation the line reads "Nation-Plz Ort"; a null or empty nation leaves just
            ' "Plz Ort".
            If IsDBNull(MaData.Rows(0).Item("MandNation")) = True OrElse MaData.Rows(0).Item("MandNation") = "" Then
                ZusatzAdress = ""
            Else
                ZusatzAdress = MaData.Rows(0).Item("MandNation") & "-"
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", ZusatzAdress & MaData.Rows(0).Item("MandPlz") & " " & MaData.Rows(0).Item("MandOrt"))

            ' The run date goes to the report as the text typed in the field, not the parsed
            ' DurchführDatum.
            Info.ListLabel.Variables.Add("Datum", inpDurchfDatum.Text)
            Application.DoEvents()

            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate + "\Templates\ÖNORM Kurz.lst"

            Application.DoEvents()
            Info.ListLabel.AutoProjectType = CType(LlProject.List Or &H8000, LlProject)

            Application.DoEvents()
            Try
                ' An ObjectDisposedException from the designer is ignored. Only ListLabelException
                ' is caught outside, so other errors, such as an unreadable date, leave
                ' this handler.
                Info.ListLabel.Design()
            Catch exObj As System.ObjectDisposedException
                ' do nothing
            End Try

        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbCrLf & _
                "This information was generated by a List & Label custom exception.", _
                "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

End Class
