' Lists tenant records whose object and unit numbers match no row in the unit table, and lets the
' user delete them all at once. Loading sets both connections to the client database and fills the
' grid through BnSelect. Start deletes each listed row by its three-part key on the second
' connection, then calls BnSelect again so the grid shows what remains.
Imports quariRa
Imports hvwDBCon

Public Class frmEinzelBnCheck
    Inherits hvwStandardForm

    'Daten
    Private BnData As DataTable

    'Datenbaken
    Private BnCon As New hvwDBConNET
    Private DelCon As New hvwDBConNET

    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        BnCon.schließen()
        DelCon.schließen()
    End Sub

    Private Sub frmBeLöschen_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            'Fehlerausgabe festlegen
            err.DllName = "hvwHilfsprogramme"

            'Symbolleiste deaktivieren
            ToolBar.Visible = False

            ' Both connections point at the same client database and must have their path before
            ' BnSelect runs the first query.
            BnCon.pfad = Info.HvDbPfadMand
            DelCon.pfad = Info.HvDbPfadMand

            BnSelect()

            If Info.Zugriffsrecht.BnSätzePrüfen = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
            End If

        Catch ex As Exception
            'Globale Fehlerbehandlung
            err.ProgrammName = "frmHeLöschen, in Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub BnSelect()

        ' The LEFT JOIN matches on object and unit number together, so a tenant with object 5 and
        ' unit 3 is listed only when no unit row has exactly 5 and 3.
        BnData = BnCon.abfrageAusführen("SELECT  BnObjNr, BnBeNr, BnBnNr, BnName, BeStrasse  FROM BestandnehmerDaten LEFT JOIN BestandseinheitsDaten ON (BestandnehmerDaten.BnBeNr = BestandseinheitsDaten.BeBeNr) AND (BestandnehmerDaten.BnObjNr = BestandseinheitsDaten.BeObjNr) WHERE (BestandseinheitsDaten.BeBeNr IS NULL) ORDER By BnObjNr, BnBeNr, BnBnNr")

        grdEinzelBn.DataSource = BnData

    End Sub

    Private Sub cmdStart_Click(sender As System.Object, e As System.EventArgs) Handles cmdStart.Click

        Try
            'Hat BnData Datensätze?
            Dim AnzahlObjDat As Integer = BnData.Rows.Count

            ' With an empty list the method returns after the balloon, so nothing is deleted and
            ' the grid is not reloaded.
            If AnzahlObjDat = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine Bestandnehmerdaten ohne zugehörige Bestandseinheitsdaten gefunden.", ToolTipIcon.Error)
                Return
            End If

            'Counter initialisieren und ausgeben
            lblProgress.Text = "Starte Verarbeitung..."
            progBar.Maximum = AnzahlObjDat
            progBar.Value = 0

            'Über alle Datensätze laufen
            For Each row As DataRow In BnData.Rows

                lblProgress.Text = "Lösche Datensätze...."
                ' The list joins two tables, so each tenant is deleted through DelCon by its key.
                DbWerte.Ausführen(DelCon, "DELETE FROM BestandnehmerDaten WHERE BnObjNr = ? AND BnBeNr = ? AND BnBnNr = ?", row("BnObjNr"), row("BnBeNr"), row("BnBnNr"))
                progBar.PerformStep()
                ' DoEvents lets the label and progress bar repaint between deletes.
                Application.DoEvents()
            Next row

            lblInfotext.Text = "Verarbeitung beendet!"
            ' Filling the bar here makes it end full whatever step size PerformStep used.
            progBar.Value = progBar.Maximum
            Application.DoEvents()
            ' The reported count is the number of rows listed before the loop, not a count
            ' returned by the DELETE statements.
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Es wurden " & AnzahlObjDat & " Datensätze gelöscht.", ToolTipIcon.Info)

            BnSelect()

        Catch ex As Exception
            'Globale Fehlerbehandlung
            err.ProgrammName = "frmEinzelBnCheck, in Start"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
