' Prints the journal or export log for the booking interface form. A guarded click handler sets up
' the List & Label report and hands it to the print dialog. It first picks a template path by
' interface direction and format, and returns early when the client is out of date or a print run
' is already active. It then saves the file name and detail setting, runs the matching import, SAP
' or export processing, and passes client data and filter values to the report as variables. The
' shared flag inDruckVerarbeitung blocks re-entry while a run is active.
Imports InputFeld
Imports prileVex.clsBuchungen
Imports IntermediateInfo.InterfaceInfo
Imports combit.ListLabel24
Partial Public Class frmAllgBuSchnittstelle
	Inherits quariRa.hvwStandardForm

#Region "Button"

	Private Sub DruckStarten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DruckStarten.Click
		Dim sPath As String = ""


		' The template chosen here is only passed to the version check; the print branches below
		' set their own AutoProjectFile.
		If SchnittstArt = ESchnittstArt.Import Then
			sPath = Info.HvDbPfadTemplate & "\Templates\BuJournal Import.lst"
		Else

			If optFormat3.Checked = True Then ' Exportformat blaubär
				sPath = Info.HvDbPfadTemplate & "\Templates\Exportprotokoll_PVASAP.lst"
			Else
				sPath = Info.HvDbPfadTemplate & "\Templates\Exportprotokoll.lst"
			End If
		End If
		' When the check returns True, the handler stops before touching any state.
		If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, sPath, False) = True Then Exit Sub

		If inDruckVerarbeitung = True Then Exit Sub

		' Imports under this licence number take a separate path outside the Try. The flag is set
		' and cleared around that call by hand.
		If Info.LizenzNummer = 2352 And SchnittstArt = ESchnittstArt.Import Then
			inDruckVerarbeitung = True
			LanvivexVerarbeitung()
			inDruckVerarbeitung = False
			Exit Sub
		End If

		Try

			inDruckVerarbeitung = True
			'Werttabelle der Flächen erzeugen
			Call WorktabelleÖffnen()

			'Summenfelder löschen
			JournalSummeBruttoS = 0
			JournalSummeNettoS = 0
			JournalSummeUstS = 0
			JournalSummeBruttoH = 0
			JournalSummeNettoH = 0
			JournalSummeUstH = 0

			' An Exit Sub inside the Try still runs the Finally block, so the re-entry flag is
			' always cleared on these early returns.
			If inpFileName.Text = "" Then
				Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Dateiname angegeben.", ToolTipIcon.Error)
				inpFileName.Focus()
				Exit Sub
			End If
			If Info.SAPExport = True Then
				Dim strFilePfad As String
				Dim blnVerz As Boolean
				' Strips the file name to get its folder: "C:\Exp\out.csv" reversed is
				' "vsc.tuo\pxE\:C"; Mid after the first backslash gives "pxE\:C", reversed again
				' "C:\Exp". With no backslash, InStr returns 0 and the whole text is checked as a
				' folder.
				strFilePfad = StrReverse(inpFileName.Text)
				strFilePfad = Mid(strFilePfad, InStr(strFilePfad, "\") + 1)
				strFilePfad = StrReverse(strFilePfad)
				blnVerz = System.IO.Directory.Exists(strFilePfad)
				If blnVerz = False Then
					Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Bitte geben Sie einen anderen Pfad ein. Aktueller Pfad nicht vorhanden.", ToolTipIcon.Error)
					inpFileName.Focus()
					Exit Sub
				End If

			End If
			'10.09.2012
			Dim tmpDataRow As DataRow
			Dim tmpTable As DataTable = AeData
			' Settings row 202 must exist; otherwise indexing (0) throws and the Catch reports it.
			tmpDataRow = tmpTable.Select("AllgEinstNr = 202")(0)
			With tmpDataRow
				.Item("AllgEinstWert") = inpFileName.Text
			End With
			' The pending binding edit is committed before update() so that the changed value is
			' included in the save.
			Me.BindingContext(AeData).EndCurrentEdit()
			_settingsConnection.update()
			tmpDataRow = tmpTable.Select("AllgEinstNr = 203")(0)
			With tmpDataRow
				.Item("AllgEinstWert") = chkDetail.Checked
			End With
			Me.BindingContext(AeData).EndCurrentEdit()
			_settingsConnection.update()
			tmpTable = Nothing

			If SchnittstArt = ESchnittstArt.Import Then
				' With this box ticked, the handler stops after the settings are saved and does no
				' import processing.
				If chckVorAbListe.Checked Then Exit Sub
				ImportVerarbeitung()

				'Kein Datensatz gefunden
				If ÜbergabeTabelle Is Nothing Then Exit Sub
				If ÜbergabeTabelle.Rows.Count = 0 Then
					Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
					Exit Sub
				End If

				'12.06.2012
				Info.ListLabel.Variables.Add("Listendatum", Format(Now, "dd.MM.yyyy"))
				Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0).Item("MandName"))
				Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0).Item("MandName2"))
				Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0).Item("MandName3"))
				Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0).Item("MandAnschrift"))
				Dim tmpstr As String = ""

				' Prefixes the country code with a dash when one is set, e.g. nation "NL",
				' postcode "1234", town "Ort" gives "NL-1234 Ort".
				If IsDBNull(MaData.Rows(0).Item("MandNation")) OrElse MaData.Rows(0).Item("MandNation") = "" Then
					tmpstr = ""
				Else
					tmpstr = MaData.Rows(0).Item("MandNation") & "-"
				End If
				Info.ListLabel.Variables.Add("MandantZusatzAnschrift", tmpstr & MaData.Rows(0).Item("MandPlz") & " " & MaData.Rows(0).Item("MandOrt"))
				System.Windows.Forms.Application.DoEvents()

				' The import report reads its rows from a single bound table under the name
				' "Tabelle".
				Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
				System.Windows.Forms.Application.DoEvents()

				Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BuJournal Import.lst"
				System.Windows.Forms.Application.DoEvents()
				' AutoShowSelectFile is only switched off from this List & Label version upward.
				If Info.ListLabelVersion >= 23.120 Then
					Info.ListLabel.AutoShowSelectFile = False
				End If
				System.Windows.Forms.Application.DoEvents()
				Info.ListLabel.AutoDestination = LlPrintMode.Normal
				lblProgress.Text = "Druckerauswahl..."
				Info.ListLabel.AutoShowPrintOptions = False
				progBar.PerformStep()

				System.Windows.Forms.Application.DoEvents()
				lblProgress.Text = "Starte Druckvorgang..."
				hvwPrinter = New quariRa.hvwPrintDialog
				hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
				hvwPrinter.ShowDialog()
				progBar.PerformStep()
				lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"

			ElseIf optFormat3.Checked Then
				If IsDate(inpVonDatum.Text) = False Then
					MsgBox("Datum nicht im korrekten Format 'TT.MM.JJJJ' eingegeben.")
					Exit Sub
				End If
				' The SAP export only runs when the start date is not later than the month status.
				If Info.Monatsstatus >= CDate(inpVonDatum.Text) Then
					If Info.SAPExport = True Then
						tmpVerarbJahr = Info.Buchungsjahr
						tmpVerarbDatum = CDate(inpVonDatum.Text)
						' Mid from position 7 takes the yyyy part of a dd.MM.yyyy date string and
						' compares it with the booking year.
						If CInt(Mid(CStr(tmpVerarbDatum), 7)) > tmpVerarbJahr Then
							MsgBox("Buchungsjahr liegt in der Zukunft...")
							Exit Sub
						End If
					End If

					Call SAPforHRExport()
					' For this fixed start date there is no prior period: leerVergleich is set
					' instead of exporting the previous period and comparing sums.
					If (CDate(inpVonDatum.Text) = DateValue("01.01.2010")) Then
						leerVergleich = True
					Else
						Call SAPforHRExportVorm()
						Call SAPSumVergleich()
					End If
					Call TransferLastSapForHr()

					Call SAPNachVerCheck()
					Call SAPAuszugCheck()

					Call SAPforHRExportExcel()

					Call UpdateBnLtztSAP()
					lblProgress.Text = "Verarbeitung beendet."
				Else
					MsgBox("Datum liegt in Zukunft.")
					Exit Sub
				End If

			Else 'Export

				' EchtDurchführen is True only while ExportVerarbeitung runs.
				EchtDurchführen = True
				ExportVerarbeitung()
				EchtDurchführen = False
				'Werte übergeben
				Info.ListLabel.Variables.Add("SAPExport", Info.SAPExport)
				Info.ListLabel.Variables.Add("vonObj", inpVonObjNr.Text)
				Info.ListLabel.Variables.Add("bisObj", inpBisObjNr.Text)
				Info.ListLabel.Variables.Add("vonKonto", FromAccountNrField.Text)
				Info.ListLabel.Variables.Add("bisKonto", InputToAccountNr.Text)
				Info.ListLabel.Variables.Add("vonDatum", inpVonDatum.Text)
				Info.ListLabel.Variables.Add("bisDatum", inpBisDatum.Text)
				Info.ListLabel.Variables.Add("vonBeleg", inpVonBelegNr.Text)
				Info.ListLabel.Variables.Add("bisBeleg", inpBisBelegNr.Text)
				Info.ListLabel.Variables.Add("AnzahlBuchungen", lblAnzBuSätze)
				' The log reports one less than iMaxBuAusgabeNr, while the label after printing
				' shows the full value.
				Info.ListLabel.Variables.Add("ExportNr", iMaxBuAusgabeNr - 1)

				'12.06.2012
				Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0).Item("MandName"))
				Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0).Item("MandName2"))
				Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0).Item("MandName3"))
				Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0).Item("MandAnschrift"))
				Dim tmpstr As String = ""

				If IsDBNull(MaData.Rows(0).Item("MandNation")) OrElse MaData.Rows(0).Item("MandNation") = "" Then
					tmpstr = ""
				Else
					tmpstr = MaData.Rows(0).Item("MandNation") & "-"
				End If
				Info.ListLabel.Variables.Add("MandantZusatzAnschrift", tmpstr & MaData.Rows(0).Item("MandPlz") & " " & MaData.Rows(0).Item("MandOrt"))
				Dim tmpds As New DataSet
				' A DataTable can belong to only one DataSet, so Add throws if either table is
				' already part of another set.
				tmpds.Tables.Add(ÜbergabeTabelle)
				tmpds.Tables.Add(ÜbergabeTabelleDetail)
				' The export log gets both the main and the detail table through one DataSet,
				' unlike the single-table binding used for the import.
				Info.ListLabel.DataSource = tmpds

				System.Windows.Forms.Application.DoEvents()
				Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Exportprotokoll.lst"
				System.Windows.Forms.Application.DoEvents()
				If Info.ListLabelVersion >= 23.120 Then
					Info.ListLabel.AutoShowSelectFile = False
				End If
				System.Windows.Forms.Application.DoEvents()

				Info.ListLabel.AutoDestination = LlPrintMode.Normal
				lblProgress.Text = "Druckerauswahl..."

				Info.ListLabel.AutoShowPrintOptions = False
				progBar.PerformStep()
				System.Windows.Forms.Application.DoEvents()
				lblProgress.Text = "Starte Druckvorgang..."

				hvwPrinter = New quariRa.hvwPrintDialog
				hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
				hvwPrinter.ShowDialog()

				progBar.PerformStep()
				lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
				'Nummer und Aufzeichnung einfügen
				lblExportNr.Text = iMaxBuAusgabeNr
				lblAnzBuSätze = iMaxBuAusgabeNr
			End If

		Catch EX As Exception
			' Every exception in the Try is passed to the shared error handler under this routine
			' name.
			err.ProgrammName = "frmAllgBuSchnittstelle, in DruckStarten"
			err.VbStandardFehler(EX)
		Finally
			' Runs on success, on error and on every Exit Sub inside the Try, so later clicks are
			' not blocked.
			inDruckVerarbeitung = False
		End Try

	End Sub
#End Region

End Class
