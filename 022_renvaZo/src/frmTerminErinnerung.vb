' Lists the open appointments for a period in a reminder window and lets the user print the
' selected ones through the ListLabel report engine, mark them as done, or both. Load fills
' TerminData and puts one ListView item per visible row, with the DataRow kept in the item's Tag.
' VerarbeitungStarten maps each selected item back to its row, has NeueDruckZeile copy it into the
' transfer table built by BuildTabelle, saves TEErledigt flags, and then hands the table to
' DruckIntoVorschau. The three connections are shared by these methods and are closed by
' DatenbankenSchließen.
Imports hvwAllgError.err
Imports hvwDBCon

Public Class frmTerminErinnerung
	Inherits quariRa.hvwStandardForm
	Dim TerminCon As New hvwDBConNET
	Dim TerminData As DataTable
	Dim UserData As DataTable
	Dim UserCon As New hvwDBConNET
	Dim DokData As DataTable
	Dim DokCon As New hvwDBConNET
	Dim ÜbergabeTabelle As DataTable
	''' <summary>
	''' Raw SQL WHERE fragment that the caller sets before the form loads. If it is empty or blank,
	''' Load falls back to today's reminder date.
	''' </summary>
	Public periodenFilter As String = ""

	''' <summary>
	''' Runs on every visibility change as well as on close, so it can run more than once for the
	''' same form.
	''' </summary>
	Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
		DokCon.schließen()
		UserCon.schließen()
		TerminCon.schließen()
	End Sub

	Private Sub frmTerminErinnerung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		DllName = "renvaZo"
		'Schriftgröße wird nicht automatisch angepasst, also manuell anpassen
		Font = New Font(Font.FontFamily, Font.Size * Info.ScaleFaktor)
		AutoScaleMode = AutoScaleMode.Font
		Try
			MenuBar.Visible = False
			ToolBar.Visible = False
			TerminCon.pfad = Info.HvDbPfadMand
			If Trim(periodenFilter).Length = 0 Then
				' Now() is concatenated as text, so the literal passed to datevalue follows the
				' current culture's date format.
				periodenFilter = "TeErinnerungsDatum = datevalue('" & Now() & "')"
			End If
			' Only unfinished appointments are loaded, sorted by start date and then start time,
			' and the list keeps that order.
			TerminData = TerminCon.abfrageAusführen("SELECT * FROM Termine WHERE " & periodenFilter & " AND TEErledigt = 0 ORDER BY TeBeginnDatum, TeBeginnUhrzeit")
			Dim TerminGruppenString As String = ""
			Dim TerminArtString As String = ""
			Dim TerminDatumZeitString As String = ""
			For Each row As DataRow In TerminData.Rows
				With row


					' Keeps rows with no user, user 0 (shared), or the logged-in user. For
					' example, TeBenutzer 5 with UserNr 3 is skipped.
					If Not IsDBNull(.Item("TeBenutzer")) AndAlso (.Item("TeBenutzer") <> 0 And .Item("TeBenutzer") <> Info.UserNr) Then
						Continue For
					End If


					' TerminArtString is declared outside the loop, so a TeArt outside 0 to 4
					' keeps the previous row's text.
					Select Case .Item("TeArt")
						Case 0
							TerminArtString = "Privat"
						Case 1
							TerminArtString = "Geschäftlich"
						Case 2
							TerminArtString = "Telefonanruf"
						Case 3
							TerminArtString = "Jahrestag"
						Case 4
							TerminArtString = "Urlaub"
					End Select

					If IsDBNull(.Item("TeBenutzer")) Then
						TerminGruppenString = "Allgemein"
					ElseIf .Item("TeBenutzer") = 0 Then
						TerminGruppenString = "Allgemein"
					Else
						TerminGruppenString = "Eigene"
					End If

					' Produces the start date text followed by ", um 14:30" when the start time is
					' 14:30.
					TerminDatumZeitString = .Item("TeBeginndatum") & ", um " & Format(CType(.Item("TeBeginnUhrzeit"), Date), "HH:mm")

					Dim neuesItem As New ListViewItem(New String() {CType(.Item("TeName"), String), TerminGruppenString, TerminArtString, TerminDatumZeitString})
					' The row reference lets VerarbeitungStarten find the same row in TerminData
					' later.
					neuesItem.Tag = row
					ListView.Items.Add(neuesItem)
				End With
			Next
		Catch ex As Exception
			ProgrammName = "frmTerminErinnerung"
			VbStandardFehler(ex)
		End Try
	End Sub

	Private Sub cmdSchließen_Click(sender As Object, e As EventArgs) Handles cmdSchließen.Click
		If chkAlsErledigtMarkieren.Checked Then
			' Marking without printing only happens after the user confirms. The form closes
			' either way.
			If MsgBox("Wollen Sie die Termine als erledigt markieren, ohne sie vorher auszudrucken?, dann bestätigen Sie dies bitte mit 'JA'. ", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Bestätigen Sie bitte") = MsgBoxResult.Yes Then
				VerarbeitungStarten(False)
			End If
		End If

        Close()
        Dispose()
    End Sub

    Private Sub DruckenStarten_Click(sender As Object, e As EventArgs) Handles DruckenStarten.Click
		VerarbeitungStarten(True)
	End Sub
	Private Sub VerarbeitungStarten(ausdrucken As Boolean)
		Try

			' A selection is required; otherwise a balloon tip shows for 5000 ms.
			If ListView.SelectedItems.Count = 0 Then
				Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine Termine zum Drucken ausgewählt.", ToolTipIcon.Error)
				Exit Sub
			End If
			If ausdrucken Then
				' The transfer table must exist before NeueDruckZeile adds rows to it.
				BuildTabelle()
			End If

			For Each myItem As ListViewItem In Me.ListView.SelectedItems
				' NeueDruckZeile and the flag update both work by index, so the item's DataRow is
				' converted to its position.
				Dim zeilenIndex As Integer = TerminData.Rows.IndexOf(CType(myItem.Tag, DataRow))
				If ausdrucken Then
					NeueDruckZeile(zeilenIndex)
				End If
				If chkAlsErledigtMarkieren.Checked Then
					' This only changes the row in memory; the single update after the loop saves
					' all flags together.
					TerminData.Rows(zeilenIndex).Item("TEErledigt") = True
				End If

			Next

			If chkAlsErledigtMarkieren.Checked Then
				' Runs before printing, so the appointments stay marked as done even if the print
				' is cancelled.
				TerminCon.update()
			End If

			If ausdrucken Then
				DruckIntoVorschau()
			End If


		Catch ex As Exception
			' A cancelled print is recognised by its exact message text. All other errors go to
			' the standard handler.
			If ex.Message = "Der Benutzer hat den Vorgang abgebrochen." Then
				Info.NotifyService.ShowBalloonTip(5000, "Abgebrochen", "Druckvorgang durch Benutzer abgebrochen.", ToolTipIcon.Info)
				Exit Try
			End If
			ProgrammName = "frmTerminErinnerung, in Drucken"
			VbStandardFehler(ex)
		End Try
	End Sub

	Private Sub BuildTabelle()
		ÜbergabeTabelle = New DataTable("Tabelle")

		ÜbergabeTabelle.Columns.Add("Titel")
		ÜbergabeTabelle.Columns.Add("Ort")
		ÜbergabeTabelle.Columns.Add("Text")
		ÜbergabeTabelle.Columns.Add("Beginndatum")
		ÜbergabeTabelle.Columns.Add("Enddatum")
		ÜbergabeTabelle.Columns.Add("Art")
		ÜbergabeTabelle.Columns.Add("Benutzer")
		ÜbergabeTabelle.Columns.Add("DocCount")
		ÜbergabeTabelle.Columns.Add("DocStringList")
	End Sub

	Private Sub DruckIntoVorschau()
		' The data source name matches the DataTable name set in BuildTabelle.
		Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
		'Annahme das alle Tabellen im String richtig getrennt sind, dann sollte die Methode LineBreaks und Variablen im String einsetzen 
		Info.ListLabel.ConvertCRLF = True
		Application.DoEvents() 'Wichtig, sonst wird die Vorlage manchmal nicht gefunden
		Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Termin.lst"
		Application.DoEvents()
		Info.ListLabel.AutoShowSelectFile = False
		Application.DoEvents()
		Info.ListLabel.AutoDestination = combit.ListLabel24.LlPrintMode.Normal
		Info.ListLabel.AutoShowPrintOptions = True
		Application.DoEvents()
		' Prints using the auto settings: no file-selection dialog, normal print mode, and the
		' print options are shown.
		Info.ListLabel.Print()
	End Sub

	Private Sub NeueDruckZeile(ByVal listItemIndex As Integer)
		' User names come from the HvDbPfadAllg database, and documents come from the HvDbPfadMand
		' database.
		UserCon.pfad = Info.HvDbPfadAllg
		DokCon.pfad = Info.HvDbPfadMand
		Dim ZeilenDaten As DataRow = ÜbergabeTabelle.NewRow
		With TerminData.Rows(listItemIndex)
			ZeilenDaten.Item("Titel") = .Item("TeName")
			ZeilenDaten.Item("Ort") = .Item("TeOrt")
			' DataRow column lookup ignores case, so "text" resolves to the "Text" column.
			ZeilenDaten.Item("text") = .Item("TeErinnerungsText")
			ZeilenDaten.Item("BeginnDatum") = .Item("TeBeginndatum") & " " & .Item("TeBeginnUhrzeit")
			ZeilenDaten.Item("EndDatum") = .Item("TeEndedatum") & " " & .Item("TeEndeUhrzeit")

			Select Case .Item("TeArt")
				Case 0
					ZeilenDaten.Item("Art") = "Privat"
				Case 1
					ZeilenDaten.Item("Art") = "Geschäftlich"
				Case 2
					ZeilenDaten.Item("Art") = "Telefonanruf"
				Case 3
					ZeilenDaten.Item("Art") = "Jahrestag"
				Case 4
					ZeilenDaten.Item("Art") = "Urlaub"
			End Select

			Dim TerminGruppenString As String = ""
			' A null user becomes 0 so that the query text stays valid.
			Dim BenutzerNr As Object = If(IsDBNull(.Item("TeBenutzer")), 0, .Item("TeBenutzer"))
			UserData = UserCon.abfrageAusführen("SELECT UserName FROM UserDaten WHERE UserNr = " & BenutzerNr)
			' If there is no matching user or the user is 0, the text is "0 - Allgemein".
			' Otherwise it is the number plus the trimmed name, or a placeholder when the name is
			' null.
			If UserData.Rows.Count = 0 Or BenutzerNr = 0 Then
				TerminGruppenString = "0 - Allgemein"
			ElseIf IsDBNull(UserData.Rows(0).Item("UserName")) Then
				TerminGruppenString = .Item("TeBenutzer") & " - [Kein Benutzername angegeben]"
			Else
				TerminGruppenString = .Item("TeBenutzer") & " - " & Trim(UserData.Rows(0).Item("UserName"))
			End If
			ZeilenDaten.Item("Benutzer") = TerminGruppenString
			Dim DocCount As Int64 = 0
			Dim DocStringList As String = ""
			' Each document path is appended followed by a line break, and DocCount counts the
			' same rows.
			DokData = DokCon.abfrageAusführen("SELECT * FROM TerminDokument WHERE TeNr = " & .Item("TeNr"))
			If Not DokData.Rows.Count = 0 Then
				For Each row2 As DataRow In DokData.Rows
					DocStringList += row2.Item("TeDokPfad") & vbNewLine
					DocCount += 1
				Next
			End If
			ZeilenDaten.Item("DocCount") = DocCount
			ZeilenDaten.Item("DocStringList") = DocStringList
			ÜbergabeTabelle.Rows.Add(ZeilenDaten)

		End With
	End Sub
End Class
