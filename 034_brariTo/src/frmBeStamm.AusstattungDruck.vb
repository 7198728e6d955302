' Builds a one-record equipment report for the currently selected unit and sends it to the report
' engine in Info.ListLabel. The method collects the address, the valid-from month, room counts,
' checkbox and option states and up to five image paths from the form as report variables. It then
' binds a dummy one-row table and sets the Ausstattung.lst template. Next it may write a PDF to
' the document store, then shows the print dialog. A form-level flag keeps the routine from
' running twice at once, and every exception goes to the shared error handler.
Imports quariRa
Imports hvwDBCon
Imports System.Data.SqlClient
Imports hvwAllgError
Imports hvwAuswahlhilfen
Imports System.Security.Permissions
Imports hvwZwInfo


Partial Public Class frmBeStamm
    Inherits hvwStandardForm
    Implements IMessageFilter

#Region "Drucken"

    Private Sub AusstattungDrucken()

        ' Guards against re-entry: the Application.DoEvents calls below let UI events run
        ' mid-print, so a second click could otherwise start a parallel run. The flag is cleared
        ' in the Finally block.
        If inDruckVerarbeitung = True Then
            Exit Sub
        End If

        Try

            inDruckVerarbeitung = True

            Dim BeAdresse As String
            Dim BeGueltigAb As String

            ' Clearing first means each print starts from an empty variable set, so no values from
            ' an earlier run remain in this report.
            Info.ListLabel.Variables.Clear()

            ' The address comes from the current Be row, formatted as "street, postcode city".
            BeAdresse = BeData.Rows(DataPositionBe).Item("BeStrasse") & ", " & BeData.Rows(DataPositionBe).Item("BePLZ") & " " & BeData.Rows(DataPositionBe).Item("BeOrt")

            ' Gültig ab Datum kommt aus der Tabelle und muss um Tag gekürzt werden:
            Dim dtGueltAb As Date = "30.12.1899"
            BeGueltigAb = "n/a"
            ' A null gueltigAb leaves the initial date in place, which is not after 31.12.1899 and
            ' therefore prints as "n/a".
            If AusData.Rows(dataPositionAusstattung).IsNull("gueltigAb") = False Then
                dtGueltAb = AusData.Rows(dataPositionAusstattung).Item("gueltigAb")
            End If

            If dtGueltAb <= CDate("31.12.1899") Then
                BeGueltigAb = "n/a"
            Else
                ' Only the month and year are printed, zero-padded: month 3 becomes "03", followed
                ' by a dot and the four-digit year.
                BeGueltigAb = dtGueltAb.Month.ToString("D2") & "." & dtGueltAb.Year.ToString("D4")
            End If

            ' Ab hier Druck:
            Info.ListLabel.Variables.Add("ObjNr", SelObjNr.Text)
            Info.ListLabel.Variables.Add("BeNr", SelBeNr.Text)
            Info.ListLabel.Variables.Add("Adresse", BeAdresse)
            Info.ListLabel.Variables.Add("GültigAb", BeGueltigAb)

            Info.ListLabel.Variables.Add("AnzZimmer", inpanzZimmer.Text)
            Info.ListLabel.Variables.Add("AnzKüchen", inpanzKueche.Text)
            Info.ListLabel.Variables.Add("AnzBäder", inpanzBad.Text)
            Info.ListLabel.Variables.Add("AnzWC", inpanzWC.Text)
            Info.ListLabel.Variables.Add("AnzKabinette", inpanzKabinette.Text)
            Info.ListLabel.Variables.Add("AnzAbstell", inpanzAbstellplatz.Text)

            ' Checkbox and option states are passed as Booleans, while the counts above are the
            ' raw text of the input fields, so the template sees exactly what was typed.
            Info.ListLabel.Variables.Add("HatKeller", chkKeller.Checked)
            Info.ListLabel.Variables.Add("HatParkett", chkParkett.Checked)
            Info.ListLabel.Variables.Add("HatLaminat", chkLaminat.Checked)
            Info.ListLabel.Variables.Add("HatFliesen", chkFliesen.Checked)
            Info.ListLabel.Variables.Add("HatHolz", chkHolz.Checked)
            Info.ListLabel.Variables.Add("HatKunststoff", chkKunststoff.Checked)

            Info.ListLabel.Variables.Add("istAltbau", optAltbau.Checked)
            Info.ListLabel.Variables.Add("istNeubau", optNeubau.Checked)

            Info.ListLabel.Variables.Add("HatBalkon", chkBalkon.Checked)


            Info.ListLabel.Variables.Add("HatTeilMöbel", chkTeilmoebl.Checked)
            Info.ListLabel.Variables.Add("HatVollMöbel", chkMoebl.Checked)
            Info.ListLabel.Variables.Add("HatDusche", chkDusche.Checked)
            Info.ListLabel.Variables.Add("HatWanne", chkWanne.Checked)

            Info.ListLabel.Variables.Add("HatGarten", chkGarten.Checked)
            Info.ListLabel.Variables.Add("HatZentral", chkZentral.Checked)
            Info.ListLabel.Variables.Add("HatGas", chkGas.Checked)
            Info.ListLabel.Variables.Add("HatÖl", chkOel.Checked)
            Info.ListLabel.Variables.Add("HatBrennstoffe", chkfesteBrenn.Checked)
            Info.ListLabel.Variables.Add("HatEtage", chkEtage.Checked)
            Info.ListLabel.Variables.Add("HatStrom", chkStrom.Checked)
            Info.ListLabel.Variables.Add("HatSolar", chkSolar.Checked)
            Info.ListLabel.Variables.Add("AnzAbstellAuto", inpanzAuto.Text)

            Info.ListLabel.Variables.Add("HatGarage", chkGarage.Checked)
            Info.ListLabel.Variables.Add("HatÜberdacht", chkAbstellplDach.Checked)
            Info.ListLabel.Variables.Add("HatNichtüberdacht", chkAbstellpl.Checked)

            Info.ListLabel.Variables.Add("FreieVerwendung", inpFreieVerwendung.Text)

            ' Bilder:
            Dim i As Integer = 0
            Dim Zusatz As Boolean = False
            ' If a picture is selected, it takes BildpfadExtra1 and the preview images shift up by
            ' one slot.
            If Not IsNothing(pictureBoxSelected.ImageLocation) Then
                ' Aktuell selektiertes Bild als Bildpfad1 übergeben:
                Info.ListLabel.Variables.Add("BildpfadExtra1", pictureBoxSelected.ImageLocation)
                Zusatz = True
            End If

            ' Dann zusätzlich die in Vorschau angezeigten Fotos (also die Vorschau kann manchmal fehlen - sei der Einfachheit halber dann gleich mit vorhanden):
            For i = 1 To 5
                ' Either way, exactly five variables BildpfadExtra1 to BildpfadExtra5 get defined.
                ' With a selected picture, previews 1 to 4 fill slots 2 to 5 and preview 5 is
                ' skipped; without one, previews 1 to 5 fill slots 1 to 5.
                If Zusatz = True And i = 5 Then
                    ' Als letztes eingelesenes Bild darf dann kein Bild mehr eingelsen werden:
                    Exit For
                End If

                Dim Controls() As Control = grpVorschau.Controls.Find("picPreview" & i.ToString, False)
                Dim picPreview As PictureBox = TryCast(Controls(0), PictureBox)
                Dim strBildpfadName As String
                If Zusatz = True Then
                    strBildpfadName = "BildpfadExtra" & (i + 1).ToString
                Else
                    strBildpfadName = "BildpfadExtra" & i.ToString
                End If

                ' A slot with no preview control, no image location, or the same picture already
                ' passed as the selected one gets an empty string, so the template always finds
                ' the variable.
                If IsNothing(picPreview) Then
                    Info.ListLabel.Variables.Add(strBildpfadName, "")
                ElseIf IsNothing(picPreview.ImageLocation) Then
                    Info.ListLabel.Variables.Add(strBildpfadName, "")
                ElseIf pictureBoxSelected.ImageLocation = picPreview.ImageLocation Then
                    ' Ist bereits als 1. Bild mit angenommen worden.
                    Info.ListLabel.Variables.Add(strBildpfadName, "")
                Else
                    Info.ListLabel.Variables.Add(strBildpfadName, picPreview.ImageLocation)
                End If
            Next

            ÜbergabeTabelle = New DataTable("Tabelle")
            ÜbergabeTabelle.Columns.Add("DummyID")

            Dim tmpRowÜ As DataRow

            ' The report needs a data source; this single row with a dummy ID gives it exactly one
            ' record, while all the content comes from the variables.
            tmpRowÜ = ÜbergabeTabelle.NewRow
            With tmpRowÜ
                .Item("DummyID") = 1
            End With
            ÜbergabeTabelle.Rows.Add(tmpRowÜ)

            Info.ListLabel.SetDataBinding(ÜbergabeTabelle)

            Application.DoEvents()

            ' Template raus:
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Ausstattung.lst"

            Application.DoEvents()
            Application.DoEvents()
            Application.DoEvents()
            Application.DoEvents()

            ' Turns off the template selection dialog so the fixed Ausstattung.lst is used.
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()

            ' Vor dem Drucken und Speichern muss erst Lst ausgewählt werden (sonst Programmabsturz - auch mit Haken raus)
            ' Daher erst Meldung:
            If funktionen.SaveToDokuVerw(Info) Then
                hvwPrinter = New hvwPrintDialog
                Try
                hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
                hvwPrinter.intArt = 2
                hvwPrinter.ObjNr = CInt(SelObjNr.Text)
                hvwPrinter.BeNr = CInt(SelBeNr.Text)
                hvwPrinter.bInDokuSpeichern = True

                ' Direkt PDF, ohne es anzuzeigen:
                Call hvwPrinter.DirectPDF("", False)

                Finally
                    ' Disposed in Finally so the dialog is released even if PDF creation fails.
                    hvwPrinter.Dispose()
                End Try
            End If

            ' Speichern in DokuVerw ok, drucken:
            Info.ListLabel.AutoDestination = combit.ListLabel24.LlPrintMode.Normal
            Info.ListLabel.AutoShowPrintOptions = False

            hvwPrinter = New hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()

        Catch ex As Exception
            ' Any failure in the whole routine is reported through the shared error handler under
            ' this fixed program name.
            err.ProgrammName = "frmBeAusstattung, in AusstattungDrucken"
            err.VbStandardFehler(ex)
        Finally
            ' Reset here so a failed run does not block later print requests.
            inDruckVerarbeitung = False
        End Try

    End Sub

#End Region

End Class
