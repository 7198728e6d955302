' Walks the rows of ObjData one object at a time, skipping objects on the locked list, prefilling
' each object's data and exporting it to PDF. When XML export is checked, it also builds an XML
' declaration header per object and hands off to a year-specific export routine. Progress is shown
' per row, and the OO_FileEnde flag is checked after each row to allow aborting. The printer
' object is released in every outcome.
Imports combit.ListLabel24
Imports System.Data.SqlClient
Imports GlobaleProperties

Partial Public Class frmSteuer
	Inherits quariRa.hvwStandardForm

	Private Sub TabelleFüllen()
		Dim DruckVorb As Boolean
		Dim ObjRow As DataRow
		Dim objnummer As Integer
		Try
			' Office-wide data is prefilled once, with no row, before any object-level prefilling.
			If bKanzleiVerarb Then ObjVerarbeitung(True, Nothing) 'Kanzleidaten vorbelegen

			' The result is passed both to the print dialog setup and to every PDF export.
			DruckVorb = funktionen.SaveToDokuVerw(Info)  'Druckvorbereitung

			InitializePrintDialog(DruckVorb)

			' Rows skipped by the Continue For statements do not advance the bar, so it is forced
			' to the maximum after the loop.
			progBar.Maximum = ObjData.Rows.Count 'Progressbalken füllen
			progBar.Value = 0
			' Reset so that an abort from an earlier run does not stop this one.
			OO_FileEnde = False

			For Each ObjRow In ObjData.Rows
				objnummer = ObjRow.Item("ObjNummer")

				' The locked list is loaded lazily; if it stays Nothing, no object is skipped.
				If HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
					'Prüfen, ob das Objekt gesperrt ist und
					'- anstatt bereits geladene Objekte, das Ergebnis aufnehmen.
					Call HvwProperties.EinmaligErzeugen("", Info)
				End If

				If Not (HvwProperties.hvwProperties.GesperrteObjekte Is Nothing) Then
					If HvwProperties.hvwProperties.GesperrteObjekte.Contains(objnummer) Then
						'Nicht bearbeiten
						Continue For
					End If
				End If

				ObjVerarbeitung(False, ObjRow) 'Objektdaten vorbelegen
				ExportObjektToPDF(objnummer, DruckVorb)

				If chkXMLExport1.Checked Then
					'Eintrag für XML-Export
					With ObjRow
						xmlsatznr += 1
						Dim xmlsteuerno As String
						xmlsteuerno = ObjRow.Item("ObjSteuerNr").ToString
						' For example, "12/345" becomes "12345" and then "0012345"; an empty
						' number stays empty.
						xmlsteuerno = Replace(xmlsteuerno, "/", "")
						Try
							If Trim(xmlsteuerno).Length > 0 Then
								xmlsteuerno = xmlsteuerno.PadLeft(7, "0")
							End If
						Catch ex As Exception
							xmlsteuerno = "0000000"
						End Try

						Try
							' For example, ObjFaNr "5" with "0012345" gives "050012345".
							xmlfastnr = ObjRow.Item("ObjFaNr").ToString.PadLeft(2, "0") & xmlsteuerno
						Catch ex As Exception
							xmlfastnr = "00" & xmlsteuerno
						End Try

						xmlkundeninfo = .Item("ObjNummer") & "-" & .Item("ObjBezeichnung")
						xmlkundeninfo = Strings.Left(xmlkundeninfo, 20)

						' A null selection skips the abort check and the progress step for this
						' row.
						If IsDBNull(ObjRow.Item("ObjDruckAuswahl")) Then Continue For
						If .Item("ObjDruckAuswahl") = 1 Then
							If KkData.Rows.Count = 0 Then
								xmlnot = False
							Else

								Dim xmlerklaerung As String
								' The counter is raised before use, so SATZNR and the array slot
								' share the same new value; the array must already hold that
								' index.
								xmlanzahlerklaerungen += 1
								' The annual list types produce a U1 entry with the year only; all
								' others produce U30 with a from/to month range, for example
								' 2023-03.
								If ListenArt = Art.JahreserklKontendetailListe Or ListenArt = Art.JahreserklListendruck Then
									xmlerklaerung = "<ERKLAERUNG art=""U1"">
 <SATZNR>" & xmlanzahlerklaerungen & "</SATZNR>
 <ALLGEMEINE_DATEN>
     <ANBRINGEN>U1</ANBRINGEN>
     <ZR>" & Year(VoranmVonDatum) & "</ZR>
   <FASTNR>" & xmlfastnr & "</FASTNR>
     <KUNDENINFO>" & System.Security.SecurityElement.Escape(xmlkundeninfo) & "</KUNDENINFO>
 </ALLGEMEINE_DATEN>"

								Else
									xmlerklaerung = "<ERKLAERUNG art=""U30"">
 <SATZNR>" & xmlanzahlerklaerungen & "</SATZNR>
 <ALLGEMEINE_DATEN>
     <ANBRINGEN>U30</ANBRINGEN>
     <ZRVON type=""jahrmonat"">" & Year(VoranmVonDatum) & "-" & Format(Month(VoranmVonDatum), "00") & "</ZRVON>
     <ZRBIS type=""jahrmonat"">" & Year(VoranmBisDatum) & "-" & Format(Month(VoranmBisDatum), "00") & "</ZRBIS>
   <FASTNR>" & xmlfastnr & "</FASTNR>
     <KUNDENINFO>" & System.Security.SecurityElement.Escape(xmlkundeninfo) & "</KUNDENINFO>
 </ALLGEMEINE_DATEN>"

								End If
								xmlerklaerungallgA(xmlanzahlerklaerungen) = xmlerklaerung

								xmlnot = True
								' UVAJahr 2022 and later, and 2016–2020, use xmlexport2016; 2021
								' uses xmlexport2021; 2015 and earlier use xmlexport2009.
								If UVAJahr > 2021 Then
									xmlexport2016()
								ElseIf UVAJahr > 2020 Then
									xmlexport2021()
								ElseIf UVAJahr > 2015 Then
									xmlexport2016()
								Else
									xmlexport2009()
								End If


							End If
						End If
					End With
				End If

				If OO_FileEnde Then
					lblProgress.Text = "Verarbeitung abgebrochen..."
					Application.DoEvents()
					' The early return leaves the bar short of its maximum, but Finally still
					' disposes the printer.
					Return
				End If

				progBar.PerformStep()
				Application.DoEvents()
			Next




			progBar.Value = progBar.Maximum
		Catch ex As Exception
			err.ProgrammName = "frmSteuer, in TabelleFüllen"
			err.VbStandardFehler(ex)

		Finally
			If hvwPrinter IsNot Nothing Then hvwPrinter.Dispose()
		End Try
	End Sub

End Class
