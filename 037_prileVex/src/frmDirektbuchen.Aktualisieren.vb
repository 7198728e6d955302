' Reloads the direct-booking form's cached tables and lets the user pick a Bestandnehmer as
' landlord for a compensating booking. AutoRefresh resets the connection, reloads the booking
' tables, then refills MaData, KkData for the booking year and, if Überweis is set, UeData.
' Pressing F2 in the three number fields opens a selection dialog, fills BNAlsVermieter from it
' and switches the view.
Option Strict Off
Option Explicit On

Imports hvwDBCon.DbSelectProvider
Imports quariRa.quariRa
Imports hvwAuswahlhilfen
Imports JetOleDb
Imports hvwDbAccessor
Imports InputFeld

Partial Public Class frmDirektbuchen
	Inherits quariRa.hvwStandardForm
	Implements System.Windows.Forms.IMessageFilter

	Public Overrides Sub AutoRefresh()
		' Re-entry guard; Finally clears the flag, so an exception cannot block later refreshes.
		If InAutoRefresh Then Return
		Try
			InAutoRefresh = True

			DbConReset()

			LadeBuchungstabellen()

			MaData = dbMandant.GetDatenAsDataTable("SELECT * FROM AllgMandDaten")

			KkData = dbMandant.GetDatenAsDataTable("SELECT * FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & Info.Buchungsjahr)
			' Keys the table by KontoNr; duplicate account numbers would throw here and end in the
			' Catch.
			KkData.PrimaryKey = {KkData.Columns("KontoNr")}

			' When Überweis is false, UeData keeps its previous contents.
			If Überweis Then
				UeData = dbMandant.GetDatenAsDataTable("SELECT * FROM Überweisungen WHERE UeAktivKz = 999 ORDER BY UeNr")
			End If

		Catch ex As Exception
			err.ProgrammName = "DbHandler / Direktbuchen, in AutoRefresh"
			err.VbStandardFehler(ex)
		Finally
			InAutoRefresh = False
		End Try

	End Sub


	Private Sub inpVermieterBnBeNr_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles inpVermieterBnBnNr.KeyDown, inpVermieterBnBeNr.KeyDown, inpVermieterBnObjNr.KeyDown
		If cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.SubBestandnehmerEinzel And e.KeyCode = Keys.F2 Then
			Dim form As New frmBeBn(True)
			form.init(Info, True, 0, 0)

			form.ShowDialog()

			' Any selected number zero or negative leaves BNAlsVermieter unchanged.
			If form.ausgewählteObjNummer <= 0 Or form.ausgewählteBeNummer <= 0 Or form.ausgewählteBnNummer <= 0 Then
				form.Dispose()
				Exit Sub
			End If

			BNAlsVermieter = New BestandnehmerVermieter
			BNAlsVermieter.ObjNr = form.ausgewählteObjNummer
			BNAlsVermieter.BeNr = form.ausgewählteBeNummer
			BNAlsVermieter.BnNr = form.ausgewählteBnNummer
			BNAlsVermieter.AdrNrAktuellerBn = form.ausgewAdrNr
			BNAlsVermieter.AdrNrVermieterGegenkonto = CInt(inpGegObjNr.Text)
			BNAlsVermieter.BnAusgleichen = True
			' For example, addresses 12 and 15 differ, so the flag is True.
			BNAlsVermieter.AbweichungVonVermieterAdrNr = (BNAlsVermieter.AdrNrAktuellerBn <> BNAlsVermieter.AdrNrVermieterGegenkonto)
			If BNAlsVermieter.AbweichungVonVermieterAdrNr Then
				BNAlsVermieter.WurdeVonBenutzerAusgewählt = True
			End If

			AnsichtBnAusgleichsBuchung(True)

			form.Dispose()
		End If
	End Sub

	''' <summary>
	''' Fires on both showing and hiding.
	''' </summary>
	Private Sub frmDirektbuchen_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
		DatenbankenSchließen()
	End Sub

End Class
