' Manages the accounts and key lines of an object master record on this form. A new key line is
' written to ObjSchlData, and a zero-amount row for the same position is written to BeSchlChkData
' for each unit. Posting-account text boxes are checked against KkData: their label shows the
' account name and their state is recorded in _dictObjBuKonten, or the accounts are copied over
' from another object. The grdBkKonten grid lists OkData positions in a table built on the fly.
' RowEnter loads the chosen position into OkData through OkSelectSingle, and the cell edit
' handlers then write to OkData row 0 and save it with OkCon.update. The flag bInGridAufbau stops
' RowEnter from reloading while the grid is being rebuilt.
Option Strict Off
Option Explicit On

Partial Public Class frmObjStamm
	Inherits quariRa.hvwStandardForm
	
	
	
	''' <summary>
	''' Adds a key line at a line number the user types in, after checking that the number is not
	''' already in ObjSchlData. It then adds the key row, writes one matching BeSchlDaten row per
	''' unit, saves both and reloads the key grid.
	''' </summary>
	Private Sub tsSlHinzu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsSlHinzu.Click
		
		
		
		Try

			Dim strZeilenNummer As String = InputBox("Bitte geben Sie die Zeilennummer für die neue Schlüsselzeile ein.", "Eingabe", "")
			' An empty entry and the single digit "0" both count as no line number; Or evaluates
			' both comparisons.
			If strZeilenNummer = "" Or strZeilenNummer = "0" Then
				Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine Zeilennummer eingegeben!", ToolTipIcon.Info)
				Exit Sub
			End If
			
			If Not IsNumeric(strZeilenNummer) Then
				Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es sind ausschließlich Zahlen erlaubt. Bitte wiederholen Sie den Vorgang.", ToolTipIcon.Info)
				Exit Sub
			End If
			
			' The scan moves the binding position row by row, so the bound controls follow it; on
			' a duplicate the position is put back to the first row.
			BindingContext(ObjSchlData).Position = 0
			
			For intZl As Integer = 0 To ObjSchlData.Rows.Count - 1
				' With Option Strict Off, the stored position is compared with the typed text by
				' loose conversion, so an entered "3" matches a stored 3.
				If ObjSchlData.Rows(intZl)("ObjSchlPos") = strZeilenNummer Then
					Info.NotifyService.ShowBalloonTip(5000, "Eingabefehler:", "SchlüsselzeilenNummer: " & strZeilenNummer & " bereits vorhanden", ToolTipIcon.Info)
					BindingContext(ObjSchlData).Position = 0
					Exit Sub
				End If
				BindingContext(ObjSchlData).Position += 1
				Application.DoEvents()
			Next intZl
			
			' The chosen number and name are read after ShowDialog returns and before Dispose,
			' because the dialog's properties are gone once it is disposed.
			frmSchlüsselListe = New frmSchlüsselListe
			
			Call frmSchlüsselListe.init(Info)
			frmSchlüsselListe.ShowDialog()
			Dim intAusgewählteSchlNummer As Integer = frmSchlüsselListe.ausgewählteNummer
			Dim strAusgewählterSchlName As String = frmSchlüsselListe.ausgewählterName
			frmSchlüsselListe.Dispose()
			frmSchlüsselListe = Nothing
			
			' A number of 0 means no key was chosen in the list, so nothing is added.
			If intAusgewählteSchlNummer = 0 Then
				Exit Sub
			End If
			
			' The grid is unbound before ObjSchlData gets its new row.
			grdObjSchlDaten.DataBindings.Clear()
			grdObjSchlDaten.DataSource = Nothing
			
			' The general key table is loaded only when it is missing or empty; if the chosen key
			' is still not in it, RefreshSchluesselCombo reloads all key data.
			If IsNothing(AllgSchlData) Then
				Call AllgSchluesselSelect()
			Else
				If AllgSchlData.Rows.Count = 0 Then Call AllgSchluesselSelect()
			End If
			Dim objRows() As DataRow = AllgSchlData.Select("SchlNummer = " & intAusgewählteSchlNummer, "")
			
			If objRows.Length = 0 Then
				' Alle Datein nachladen
				Call RefreshSchluesselCombo()
			End If
			
			Dim row As DataRow = ObjSchlData.NewRow
			row("ObjSchlObjNr") = SelObjNr.Text
			row("ObjSchlPos") = strZeilenNummer
			row("ObjSchlSchlNr") = intAusgewählteSchlNummer
			row("ObjSchlSumme") = 0
			' The new line is valid from the selected month status up to 31.12.2099, which
			' DateValue parses in day.month.year order.
			row("ObjSchlAbDatum") = AuswahlMonatsStatus
			row("ObjSchlBisDatum") = DateValue("31.12.2099")
			row("ObjSchlAutoNeuKalk") = 0
			row("SchlSummeBerechnet") = 0
			row("SchlPosBezeichnung") = SchlüsselNameBilden(intAusgewählteSchlNummer, 0)
			row("SchlVonSchlüssel") = 0
			ObjSchlData.Rows.Add(row)
			
			' lblAnzBe supplies the number of units, and the loop below reads that many rows from
			' BeData, so the label must not exceed BeData's row count.
			Dim intAnzBestEinhSchl As Integer = CInt(lblAnzBe.Text)
			
			Dim intSelObjNr As Integer = CInt(SelObjNr.Text)
			
			' Loads only the unit key rows whose validity range contains the selected month
			' status, so older or later periods stay untouched.
			BeSchlChkData = BeSchlChkCon.abfrageAusführen("SELECT * FROM BeSchlDaten WHERE  BeSchlObjNr = " & intSelObjNr & " AND DateValue('" & AuswahlMonatsStatus & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum")
			
			BeData = BeCon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten WHERE BeObjNr = " & intSelObjNr)
			
			For zl As Integer = 0 To intAnzBestEinhSchl - 1
				Dim selectRows() As DataRow
				' For each unit, any row already present for this line position is marked deleted
				' before a fresh row with amount 0 is added. With two units and position 5, for
				' example, the result is exactly two new rows for position 5.
				selectRows = BeSchlChkData.Select("BeSchlBeNr = " & BeData.Rows(zl).Item("BeBeNr") & " AND BeSchlSchlPos = " & strZeilenNummer, "")
				If selectRows.Length > 0 Then
					Dim n As Integer
					n = BeSchlChkData.Rows.IndexOf(selectRows(0))
					BeSchlChkData.Rows(n).Delete()
				End If
				
				row = BeSchlChkData.NewRow
				
				row("BeSchlObjNr") = SelObjNr.Text
				row("BeSchlBeNr") = BeData.Rows(zl).Item("BeBeNr")
				row("BeSchlSchlPos") = strZeilenNummer
				row("BeSchlBetrag") = 0
				row("BeSchlAbDatum") = AuswahlMonatsStatus
				row("BeSchlBisDatum") = DateValue("31.12.2099")
				
				BeSchlChkData.Rows.Add(row)
				Application.DoEvents()
			Next zl
			
			' Alle Änderungen in BeSchlChkData in den Speicher der Typisierten Datatable übertragen
			BindingContext(BeSchlChkData).EndCurrentEdit()
			' Writes the deleted and added BeSchlDaten rows to the database.
			BeSchlChkCon.update()
			
			
			' The key lines are saved first and then read back, so the grid shows the stored state
			' including the new line.
			Call SchlüsselDatenSpeichern()
			Call ObjSchlDatenSelect(False)
			
		Catch excw1 As Exception
			err.ProgrammName = "frmObjStamm, in cmdSchlüsselNeu_Click"
			err.VbStandardFehler(excw1)
		End Try
	End Sub
	''' <summary>
	''' Shows the account name next to a posting-account text box and records in _dictObjBuKonten
	''' whether that account is empty, valid or unknown. Text boxes with no matching label are
	''' ignored.
	''' </summary>
	Private Sub KontoNamenSetzen(ByVal sender As System.Windows.Forms.TextBox, ByVal e As System.EventArgs)
		Dim lblKontoName As System.Windows.Forms.Label = Nothing
		Try
			If sender Is inpObjBuKonto1 Then
				lblKontoName = lblBnSammelkonto
			ElseIf sender Is inpObjBuKonto2 Then
				lblKontoName = lblBankSammelkonto
			ElseIf sender Is inpObjBuKonto3 Then
				lblKontoName = lblHeSammelkonto
			ElseIf sender Is inpObjBuKonto4 Then
				lblKontoName = lblDeSammelkonto
			ElseIf sender Is inpObjBuKonto5 Then
				lblKontoName = lblKrSammelkonto
			ElseIf sender Is inpObjBuKonto20 Then
				lblKontoName = lblBkHonKanzleikonto
			ElseIf sender Is inpObjBuKonto21 Then
				lblKontoName = lblBkHonObjAufwKonto
			ElseIf sender Is inpObjBuKonto18 Then
				lblKontoName = lblHeHonKanzleiKonto
			ElseIf sender Is inpObjBuKonto19 Then
				lblKontoName = lblHeHonObjAufwKonto
			ElseIf sender Is inpObjBuKonto24 Then
				lblKontoName = lblHBSachbDienstwBrutto
			ElseIf sender Is inpObjBuKonto25 Then
				lblKontoName = lblHBSachbDienstwNetto
			ElseIf sender Is inpObjBuKonto29 Then
				lblKontoName = lblSubMietKonto
			ElseIf sender Is inpObjKostenStelle Then
				lblKontoName = lblObjKostenstelle
			ElseIf sender Is inpObjBuKonto31 Then
				lblKontoName = lblLieferungLeistung
			ElseIf sender Is inpObjBuKonto33 Then
				lblKontoName = lblVorstKürzKto
			ElseIf sender Is inpObjBuKonto32 Then
				lblKontoName = lblSAPSammelkonto
			ElseIf sender Is inpObjBuKonto16 Then
				lblKontoName = lblHeAbrVerrKonto
			ElseIf sender Is inpObjBuKonto17 Then
				lblKontoName = lblHeAbrSaldokonto
			End If
			If lblKontoName Is Nothing Then Return
			
			' Den letzen Teil des Feldnamens ermitteln, um daraus das Array abzulesen, in dem der Zustand
			' gespeichert wird.
			
			Dim strKontoFeldindex As String = sender.Name
			' The dictionary key is the number at the end of the control name. "inpObjBuKonto21"
			' gives "21", while "inpObjBuKonto1" gives "o1", which is not numeric, so one more
			' character is dropped to give "1".
			strKontoFeldindex = strKontoFeldindex.Substring(strKontoFeldindex.Length - 2)
			If Not IsNumeric(strKontoFeldindex) Then strKontoFeldindex = strKontoFeldindex.Substring(1)
			
			
			
			' The cost-centre box is never looked up as an account: its label and error are always
			' cleared, and it gets no entry in the dictionary.
			If sender.Text = "" Or sender.Name = inpObjKostenStelle.Name Then
				lblKontoName.Text = ""
				Call errProvider.SetError(sender, "")
				' Kontonummernarray auf leer setzen
				If Not sender.Name Is inpObjKostenStelle.Name Then
					_dictObjBuKonten(CInt(strKontoFeldindex)) = ZustandKontonummer.leer
				End If
			Else
				' The lookup result is read from KkData; its first row supplies the account name
				' shown in the label.
				KontoLesen(Trim(sender.Text))
				
				If KkData.Rows.Count > 0 Then
					lblKontoName.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
					errProvider.SetError(sender, "")
					_dictObjBuKonten(CInt(strKontoFeldindex)) = ZustandKontonummer.gültig
				Else
					lblKontoName.Text = ""
					Call errProvider.SetError(sender, "Kontonummer nicht gefunden")
					_dictObjBuKonten(CInt(strKontoFeldindex)) = ZustandKontonummer.ungültig
				End If
			End If
		Catch excw1 As Exception
			err.ProgrammName = "frmObjStamm, in KontoNamenSetzen"
			err.VbStandardFehler(excw1)
		End Try
	End Sub
	''' <summary>
	''' Blanks every label in the accounts group that still shows the placeholder "#".
	''' </summary>
	Private Sub KontenAnzeigeReset()
		For Each recControl As Control In grpKonten.Controls
			If TypeOf recControl Is Label And recControl.Text = "#" Then
				recControl.Text = ""
			End If
			Application.DoEvents()
		Next recControl
	End Sub
	
	''' <summary>
	''' Remembers the text box that has focus and moves the account help button 5 pixels to its
	''' right, at the same height.
	''' </summary>
	Private Sub FokusiertesInputFeldSetzen(ByVal sender As System.Windows.Forms.TextBox, ByVal e As System.EventArgs)
		fokusiertesKontenInputfeld = sender
		
		cmdKontenAuswahlhilfe.Location = New Point(fokusiertesKontenInputfeld.Location.X + fokusiertesKontenInputfeld.Width + 5, fokusiertesKontenInputfeld.Location.Y)
	End Sub
	
	''' <summary>
	''' Copies the sixteen posting-account columns listed below from another object into the current
	''' object row, then saves. Both the button and the toolbar entry lead here.
	''' </summary>
	Private Sub cmdKontenÜbernahme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKontenÜbernahme.Click, tsKontozuordnungÜbernehmen.Click
		Try
			' Eine Auswahlliste aufrufen und das Objekt auswählen, von dem die Konten zu übernehmen sind.
			frmAuswahlHilfeObj = New hvwAuswahlhilfen.frmObjekte
			frmAuswahlHilfeObj.init(Info, True, 0, 0)
			frmAuswahlHilfeObj.ShowDialog()
			Dim intAuswahlObjNr As Integer = frmAuswahlHilfeObj.ausgewählteNummer
			frmAuswahlHilfeObj.Dispose()
			frmAuswahlHilfeObj = Nothing
			
			If intAuswahlObjNr > 0 Then
				' Wenn das gleiche Objekt ausgewählt wurde, abbrechen:
				If intAuswahlObjNr = SelObjNr.Text Then
					MsgBox("Das ausgewählte Objekt zur Übernahme entspricht dem aktuellen Objekt. Die Kontenübernahme ist nicht möglich.", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "Fehler")
					Return
				End If
				
				'Neue Datatable für die Daten des angegebenen Objektes lesen:
				
				OoCopyData = OoCopyCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & intAuswahlObjNr)
				
				' The values go into the OoData row at the current binding position. If the query
				' finds no object, Rows(0) throws and the error handler reports it.
				Dim NewRow As DataRow = OoData.Rows(BindingContext(OoData).Position)
				NewRow("ObjBuKonto1") = OoCopyData.Rows(0).Item("ObjBuKonto1")
				NewRow("ObjBuKonto2") = OoCopyData.Rows(0).Item("ObjBuKonto2")
				NewRow("ObjBuKonto3") = OoCopyData.Rows(0).Item("ObjBuKonto3")
				NewRow("ObjBuKonto4") = OoCopyData.Rows(0).Item("ObjBuKonto4")
				NewRow("ObjBuKonto5") = OoCopyData.Rows(0).Item("ObjBuKonto5")
				NewRow("ObjBuKonto20") = OoCopyData.Rows(0).Item("ObjBuKonto20")
				NewRow("ObjBuKonto21") = OoCopyData.Rows(0).Item("ObjBuKonto21")
				NewRow("ObjBuKonto18") = OoCopyData.Rows(0).Item("ObjBuKonto18")
				NewRow("ObjBuKonto19") = OoCopyData.Rows(0).Item("ObjBuKonto19")
				NewRow("ObjBuKonto24") = OoCopyData.Rows(0).Item("ObjBuKonto24")
				NewRow("ObjBuKonto25") = OoCopyData.Rows(0).Item("ObjBuKonto25")
				NewRow("ObjBuKonto29") = OoCopyData.Rows(0).Item("ObjBuKonto29")
				NewRow("ObjBuKonto31") = OoCopyData.Rows(0).Item("ObjBuKonto31")
				NewRow("ObjBuKonto32") = OoCopyData.Rows(0).Item("ObjBuKonto32")
				NewRow("ObjBuKonto16") = OoCopyData.Rows(0).Item("ObjBuKonto16")
				NewRow("ObjBuKonto17") = OoCopyData.Rows(0).Item("ObjBuKonto17")
				NewRow = Nothing
				
				
				Call DatenSpeichern()
			End If
		Catch excw1 As Exception
			err.ProgrammName = "frmObjStamm, in cmdKontenÜbernahme_Click"
			err.VbStandardFehler(excw1)
		End Try
	End Sub
	
	''' <summary>
	''' Rebuilds grdBkKonten from OkData. Grid columns 0 to 5 are the position, its block
	''' description, the KontoV and KontoS account numbers, the type (Mieter or Eigentümer) and the
	''' skip flag.
	''' </summary>
	Private Sub BkKontenGridSelect()
		Try
			' The flag stays set until binding is finished, so RowEnter does not load single
			' records while rows are being created; every exit path clears it again.
			bInGridAufbau = True
			Dim intI As Integer
			
			Dim objGridTable As New DataTable
			grdBkKonten.DataBindings.Clear()
			
			
			OkSelect()
			
			
			' The unbound table takes the grid's own column names, and each grid column's
			' DataPropertyName points at the table column with the same index, so binding maps
			' one-to-one.
			For intI = 0 To grdBkKonten.Columns.Count - 1
				objGridTable.Columns.Add(grdBkKonten.Columns(intI).Name)
				grdBkKonten.Columns(intI).DataPropertyName = objGridTable.Columns(intI).ColumnName
			Next intI
			
			If OkData.Rows.Count = 0 Then
				grdBkKonten.DataSource = objGridTable
				bInGridAufbau = False
				Return
			End If
			
			If IsNothing(hshBlockPosBez) Then Call BkBlockPosSelect()
			
			Dim Row As DataRow
			
			For intI = 0 To OkData.Rows.Count - 1
				Row = objGridTable.NewRow
				Row.Item(0) = CInt(OkData.Rows(intI).Item("OkPos"))
				
				' A position missing from the description table causes one reload of the block
				' positions; if it is still missing, the description stays empty.
				If hshBlockPosBez.ContainsKey(CInt(OkData.Rows(intI).Item("OkPos"))) Then
					Row.Item(1) = hshBlockPosBez(CInt(OkData.Rows(intI).Item("OkPos")))
					
				Else
					Call BkBlockPosSelect()
					If hshBlockPosBez.ContainsKey(CInt(OkData.Rows(intI).Item("OkPos"))) Then
						Row.Item(1) = hshBlockPosBez(CInt(OkData.Rows(intI).Item("OkPos")))
					Else
						Row.Item(1) = ""
					End If
				End If
				
				If Not OkData.Rows(intI).IsNull("OkKontoNr00v") Then
					Row.Item(2) = Trim(OkData.Rows(intI).Item("OkKontoNr00v").ToString)
				Else
					Row.Item(2) = ""
				End If
				
				If Not OkData.Rows(intI).IsNull("OkKontoNr00s") Then
					Row.Item(3) = Trim(OkData.Rows(intI).Item("OkKontoNr00s").ToString)
				Else
					Row.Item(3) = ""
				End If
				
				' A type of 1 shows Mieter and 2 shows Eigentümer; any other value leaves the cell
				' empty.
				If CInt(OkData.Rows(intI).Item("OkPosArt")) = 1 Then
					Row.Item(4) = "Mieter"
				Else
					If CInt(OkData.Rows(intI).Item("OkPosArt")) = 2 Then
						Row.Item(4) = "Eigentümer"
					End If
				End If
				If Not OkData.Rows(intI).IsNull("OkPosAuslassen") Then
					' The skip checkbox is ticked only when the stored value equals 1; a null
					' value shows as unticked.
					Row.Item(5) = (OkData.Rows(intI).Item("OkPosAuslassen") = 1)
				Else
					Row.Item(5) = False
				End If
				
				
				objGridTable.Rows.Add(Row)
				
			Next intI
			
			grdBkKonten.DataSource = objGridTable
			bInGridAufbau = False
			
			' The first cell is selected, which raises RowEnter and loads the first position.
			grdBkKonten.Rows.Item(0).Cells(0).Selected = True
		Catch excw1 As Exception
			bInGridAufbau = False
			' Exceptions whose message contains "An der Position" end the method without an error
			' report.
			If excw1.Message.Contains("An der Position") Then
				Return
			End If
			err.ProgrammName = "frmObjStamm, in BkKontenGridSelect"
			err.VbStandardFehler(excw1)
		End Try
	End Sub
	
	''' <summary>
	''' In the type column, a click starts editing and opens the combo list straight away. Nothing
	''' happens during period selection or with read-only access.
	''' </summary>
	Private Sub grdBkKonten_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdBkKonten.CellClick
		Try
			If InPeriodenAuswahl Then Exit Sub
			
			If Info.Zugriffsrecht.ObjStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then Exit Sub
			If e.ColumnIndex = 4 Then
				grdBkKonten.BeginEdit(True)
				CType(grdBkKonten.EditingControl, DataGridViewComboBoxEditingControl).DroppedDown = True
			End If
		Catch excw1 As Exception
			err.ProgrammName = "frmObjStamm, in grdBkKonten_CellClick"
			err.VbStandardFehler(excw1)
		End Try
	End Sub
	
	''' <summary>
	''' Saves edits to the KontoV, KontoS and skip columns into OkData row 0. That row was loaded by
	''' OkSelectSingle when the grid line was entered.
	''' </summary>
	Private Sub grdBkKonten_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdBkKonten.CellEndEdit
		Try
			If e.ColumnIndex <> 2 And e.ColumnIndex <> 3 And e.ColumnIndex <> 5 Then
				Exit Sub
			End If
			If e.ColumnIndex = 5 Then
				' A null or unticked checkbox is stored as 0, a ticked one as 1, and it is saved
				' at once.
				If Not IsDBNull(grdBkKonten.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) AndAlso grdBkKonten.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = True Then
					OkData.Rows(0).Item("OkPosAuslassen") = 1
				Else
					OkData.Rows(0).Item("OkPosAuslassen") = 0
				End If
				OkCon.update()
				Exit Sub
			End If
			
			Dim KtoNummer As String
			KtoNummer = Trim(CType(grdBkKonten.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, String))
			
			
			Dim intNummer As Integer
			' TryParse rejects empty text and numbers beyond the Integer range, and the cell then
			' gets its stored number back.
			If Not Integer.TryParse(KtoNummer, intNummer) Then
				Info.NotifyService.ShowBalloonTip(5000, "Eingabefehler", "Kontonummern können ausschließlich Zahlen beinhalten.", ToolTipIcon.Error)
				Call BkKontoZelleZurücksetzen(e.RowIndex, e.ColumnIndex)
				Exit Sub
			End If
			
			
			' Only account numbers found in the account master are written. An unknown number
			' shows a message naming the column, the grid line (counted from 1) and the posting
			' year, and the cell is restored.
			KontoLesen(KtoNummer)
			If KkData.Rows.Count > 0 Then
				If e.ColumnIndex = 2 Then
					OkData.Rows(0).Item("OkKontoNr00v") = KtoNummer
				ElseIf e.ColumnIndex = 3 Then
					OkData.Rows(0).Item("OkKontoNr00s") = KtoNummer
				End If
				OkCon.update()
			Else
				Dim strSoll As String
				If e.ColumnIndex = 2 Then
					strSoll = """" & "KontoV" & """" & "-"
				ElseIf e.ColumnIndex = 3 Then
					strSoll = """" & "KontoS" & """" & "-"
				End If
				MsgBox(strSoll & "Konto-Nr.: " & KtoNummer & vbCrLf & " Die eingegebene Kontnummer in Zeile " & (e.RowIndex + 1).ToString & " ist nicht im Kontenstamm " & Info.Buchungsjahr & " existent", MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation, "Ungültige Kontonummer")
				Call BkKontoZelleZurücksetzen(e.RowIndex, e.ColumnIndex)
			End If
		Catch excw1 As Exception
			err.ProgrammName = "frmObjStamm, in grdBkKonten_CellEndEdit"
			err.VbStandardFehler(excw1)
		End Try
	End Sub
	
	''' <summary>
	''' Puts the stored account number back into a grid cell; column 2 maps to OkKontoNr00v, and any
	''' other column to OkKontoNr00s. A null value becomes an empty cell.
	''' </summary>
	Private Sub BkKontoZelleZurücksetzen(ByVal intZeile As Integer, ByVal intSpalte As Integer)
		Dim strFeld As String = "OkKontoNr00s"
		If intSpalte = 2 Then strFeld = "OkKontoNr00v"
		If OkData.Rows(0).IsNull(strFeld) Then
			grdBkKonten.Rows(intZeile).Cells(intSpalte).Value = ""
		Else
			grdBkKonten.Rows(intZeile).Cells(intSpalte).Value = Trim(OkData.Rows(0).Item(strFeld).ToString)
		End If
	End Sub
	''' <summary>
	''' Entering an account column starts editing at once, unless access is read-only.
	''' </summary>
	Private Sub grdBkKonten_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdBkKonten.CellEnter
		If Info.Zugriffsrecht.ObjStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then Exit Sub
		
		Select Case grdBkKonten.CurrentCell.ColumnIndex
			Case 2, 3
				grdBkKonten.BeginEdit(True)
		End Select
	End Sub
	
	''' <summary>
	''' The grid reuses its editing controls, so each handler is removed before it is added; this
	''' keeps one event from running the handler several times.
	''' </summary>
	Private Sub grdBkKonten_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdBkKonten.EditingControlShowing
		Dim aTextBox As TextBox
		Try
			
			If TypeOf e.Control Is ComboBox Then
				cmb = CType(e.Control, ComboBox)
				RemoveHandler cmb.SelectedIndexChanged, AddressOf GridComboBkKonten_SelectedIndexChanged
				AddHandler cmb.SelectedIndexChanged, AddressOf GridComboBkKonten_SelectedIndexChanged
				
			ElseIf (grdBkKonten.CurrentCell.ColumnIndex = 2 Or grdBkKonten.CurrentCell.ColumnIndex = 3) And TypeOf e.Control Is TextBox Then
				aTextBox = CType(e.Control, TextBox)
				RemoveHandler aTextBox.KeyPress, AddressOf GridTextBoxBkKonten_KeyPress
				RemoveHandler aTextBox.KeyDown, AddressOf GridTextBoxBkKonten_KeyDown
				AddHandler aTextBox.KeyPress, AddressOf GridTextBoxBkKonten_KeyPress
				AddHandler aTextBox.KeyDown, AddressOf GridTextBoxBkKonten_KeyDown
			End If
		Catch excw1 As Exception
			err.ProgrammName = "frmObjStamm, in grdBkKonten_EditingControlShowing"
			err.VbStandardFehler(excw1)
		End Try
		
	End Sub
	''' <summary>
	''' Loads the OkData record for the entered grid line. A type of Mieter gives module 1, any
	''' other text gives module 2, and an empty cell leaves module 0. If the record is missing, the
	''' grid is rebuilt.
	''' </summary>
	Private Sub grdBkKonten_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdBkKonten.RowEnter
		
		If bInGridAufbau Then Exit Sub
		
		Dim intPermModul As Integer
		If Not IsDBNull(grdBkKonten.Rows(e.RowIndex).Cells(4).Value) Then
			If grdBkKonten.Rows(e.RowIndex).Cells(4).Value = "Mieter" Then
				intPermModul = 1
				OkPosArtIndex = 0
			Else
				intPermModul = 2
				OkPosArtIndex = 1
			End If
		End If
		
		If Not OkSelectSingle(CInt(grdBkKonten.Rows(e.RowIndex).Cells(0).Value), intPermModul) Then
			MsgBox("FEHLER: Datensatz konnte nicht gefunden werden!", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "Unbekannte Blockposition")
			Call BkKontenGridSelect()
		End If
		
		
	End Sub
	
	''' <summary>
	''' Marking a key press as handled drops it, so only digits and Backspace reach the account
	''' cell.
	''' </summary>
	Private Sub GridTextBoxBkKonten_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
		e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = ControlChars.Back)
	End Sub
	
	''' <summary>
	''' F2 opens the account selection help and, if an account was chosen, writes its trimmed number
	''' into the cell editor. The key is marked as handled either way.
	''' </summary>
	Private Sub GridTextBoxBkKonten_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
		If e.Handled = True Then Return
		
		
		
		Select Case e.KeyCode
			Case Keys.F2
				Call SachKontenAuswahlHilfe(True)
				If Trim(KtoNummerAuwswahl).Length > 0 Then
					sender.text = Trim(KtoNummerAuwswahl)
					e.Handled = True
				Else
					e.Handled = True
				End If
		End Select
	End Sub
	
End Class
