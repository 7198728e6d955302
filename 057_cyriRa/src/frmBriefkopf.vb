Imports System.IO

''' <summary>
''' Firmenlogos des Mandanten (Tabelle Firmenlogos): ein Bild für alle Objekte (Objekt 0) und je Objekt eines, das
''' die Drucke mit Briefkopf andrucken; dazu die Einstellung 388 "Firmenlogo andrucken".
''' </summary>
Public Class frmBriefkopf
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' logoDaten holds the rows of every mandant, and logoAnsicht filters them down to the current
    ''' one. The grid is bound to the view, so its edits land in logoDaten, and logoCon.update
    ''' writes them back.
    ''' </summary>
    Private logoDaten As DataTable
    Private logoCon As New hvwDBCon.hvwDBConNET
    Private logoAnsicht As DataView

    Private Sub frmBriefkopf_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            err.DllName = "cyriRa"
            SetToolstrip("3,4,5,6,7,8,9,10,11,", "3,4,5,6,7,8,9,10,11,")

            logoCon.pfad = Info.HvDbPfadMand
            logoDaten = logoCon.abfrageAusführen("SELECT * FROM Firmenlogos ORDER BY BriefKopfObjNr")
            ' The sort on BriefKopfObjNr is what lets logoAnsicht.Find in tscmdNeu_Click look up a
            ' row by its object number.
            logoAnsicht = New DataView(logoDaten, "BriefKopfMandNr = " & Info.MandantNummer, "BriefKopfObjNr", DataViewRowState.CurrentRows)
            grdBriefkopf.DataSource = logoAnsicht
            chkFirmenlogoAndrucken.Checked = funktionen.DruckeMitFirmenLogo(Info)

            If Info.Zugriffsrecht.BuTexteStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)
        Catch ex As Exception
            err.ProgrammName = "frmBriefkopf, in frmBriefkopf_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub frmBriefkopf_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The shared connection stays open for the form's whole lifetime and is closed only here.
        logoCon.schließen()
    End Sub

    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        Try
            ' Die ID zählt über alle Mandanten; das erste Logo des Mandanten gilt für alle Objekte.
            Dim neueID As Integer = If(logoDaten.Rows.Count = 0, 1, logoDaten.Compute("MAX(BriefKopfID)", "") + 1)
            Dim neueZeile As DataRow = logoDaten.NewRow
            neueZeile("BriefKopfID") = neueID
            neueZeile("BriefKopfMandNr") = Info.MandantNummer
            ' The new object number is one above the highest in the current mandant's view. For
            ' example, objects 0, 1 and 3 give 4, and a mandant without rows gets 0.
            neueZeile("BriefKopfObjNr") = If(logoAnsicht.Count = 0, 0, logoAnsicht.Cast(Of DataRowView).Max(Function(r) CInt(r("BriefKopfObjNr"))) + 1)
            logoDaten.Rows.Add(neueZeile)
            ' This relies on the grid rows following the view order, so the position from Find is
            ' also the grid row index. The cursor is placed on the image cell of the new row.
            grdBriefkopf.CurrentCell = grdBriefkopf.Rows(logoAnsicht.Find(neueZeile("BriefKopfObjNr"))).Cells(colBild.Index)
        Catch ex As Exception
            err.ProgrammName = "frmBriefkopf, in tscmdNeu_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub grdBriefkopf_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdBriefkopf.CellDoubleClick
        ' Double-clicks are ignored on the header row (index -1), on any column other than the
        ' image column, and when the grid is read-only.
        If e.RowIndex < 0 OrElse e.ColumnIndex <> colBild.Index OrElse grdBriefkopf.ReadOnly Then Exit Sub
        Using dlg As New OpenFileDialog With {.Filter = "Bilder|*.bmp;*.jpg;*.jpeg;*.png;*.gif;*.tif|Alle Dateien|*.*"}
            ' Only the file path is stored in the cell. tscmdSpeichern_Click later splits it into
            ' directory and file name.
            If dlg.ShowDialog() = DialogResult.OK Then grdBriefkopf.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dlg.FileName
        End Using
    End Sub

    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As EventArgs)
        If grdBriefkopf.CurrentRow Is Nothing Then Exit Sub
        If MsgBox("Wollen Sie das Firmenlogo für das Objekt " & grdBriefkopf.CurrentRow.Cells(colObjNr.Index).Value & " wirklich löschen?", MsgBoxStyle.YesNo, "Löschen bestätigen") = vbNo Then Exit Sub
        ' Delete only marks the row as deleted. Saving right after writes the deletion out at
        ' once, so it never stays pending.
        CType(grdBriefkopf.CurrentRow.DataBoundItem, DataRowView).Delete()
        tscmdSpeichern_Click(sender, e)
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As EventArgs)
        Try
            ' Both calls commit a pending cell edit. Without them, the last value typed would be
            ' missing from the rows scanned below.
            grdBriefkopf.EndEdit()
            BindingContext(logoAnsicht).EndCurrentEdit()
            ' Pfad und Dateiname folgen der gewählten Bilddatei.
            For Each zeile As DataRow In logoDaten.Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent)
                Dim datei As String = zeile("BriefKopfBildFullPfad").ToString
                zeile("BriefKopfPfad") = If(datei = "", "", Path.GetDirectoryName(datei))
                zeile("BriefKopfDateiname") = Path.GetFileName(datei)
            Next
            logoCon.update()

            Dim einstCon As New hvwDBCon.hvwDBConNET
            einstCon.pfad = Info.HvDbPfadMand
            Dim einstTable As DataTable = einstCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 388")
            ' When setting 388 does not exist yet, a row is added with the values in the order
            ' number, value, text. This assumes the table's columns are in that order.
            If einstTable.Rows.Count = 0 Then einstTable.Rows.Add(388, "0", "Firmenlogo andrucken (Nein=0/Ja=1)")
            einstTable.Rows(0)("AllgEinstWert") = If(chkFirmenlogoAndrucken.Checked, "1", "0")
            einstCon.update()
            ' The settings use their own connection, which is opened and closed on every save.
            einstCon.schließen()
        Catch ex As Exception
            err.ProgrammName = "frmBriefkopf, in tscmdSpeichern_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
