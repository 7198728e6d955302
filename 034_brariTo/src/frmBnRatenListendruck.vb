Imports combit.ListLabel24

''' <summary>
''' Liste der gewählten Ratenvereinbarungen (wahlweise nur der offenen) mit Rate und Gesamtbetrag inkl. Zinsen.
''' </summary>
Public Class frmBnRatenListendruck

    Private Sub frmBnRatenListendruck_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "brariTo"
        MenuBar.Visible = False
        ToolBar.Visible = False
        RvAuswahl.init(Info)
    End Sub

    ''' <summary>
    ''' ZusatzParameter is assigned on every click, before getTable, so the selection follows the
    ''' checkbox at that moment. The empty string replaces a filter left over from an earlier click
    ''' with the box checked.
    ''' </summary>
    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
        Try
            RvAuswahl.ZusatzParameter = If(chkNurOffene.Checked, "RzdAbgeschlossen = 0", "")
            Dim daten As DataTable = RvAuswahl.getTable()
            ' A Nothing table ends the click silently. Only an empty result gets the balloon tip
            ' below.
            If daten Is Nothing Then Exit Sub
            If daten.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Für die Auswahl gibt es keine Ratenvereinbarung.", ToolTipIcon.Info)
                Exit Sub
            End If
            ' Columns added by name alone are String columns, so numbers and amounts are formatted
            ' as text before they are added.
            Dim tabelle As New DataTable("Tabelle")
            For Each spalte In {"ObjNr", "BeNr", "BnNr", "Name", "AbDatum", "Intervall", "Laufzeit", "Gesamtkapital", "Zinssatz", "Rate", "GesamtInklZinsen", "Status"}
                tabelle.Columns.Add(spalte)
            Next
            For Each rv As DataRow In daten.Rows
                Dim raten As BnRatenzahlung = BnRatenzahlung.AusZeile(rv)
                ' The values must follow the column order above. The name comes from the address
                ' number found for object, Be and Bn. Status is "offen" only when RzdAbgeschlossen
                ' is 0.
                tabelle.Rows.Add(funktionen.FormatierteObjNr(raten.ObjektNr), raten.BeNr, raten.BnNr,
                                 funktionen.getAdressName(funktionen.getAdrNr(Info.HvDbPfadMand, raten.ObjektNr, raten.BeNr, raten.BnNr), Info, False),
                                 raten.RatenbeginnDatum, raten.RatenIntervall.ToString, raten.LaufzeitInMonate, Format(raten.GesamtKapitalbetrag, "#,##0.00"),
                                 Format(raten.ZinsSatz, "0.00"), Format(raten.RatenbetragInklZinsen, "#,##0.00"), Format(raten.GesamtKapitalInklZinsen, "#,##0.00"),
                                 If(rv("RzdAbgeschlossen") = 0, "offen", "abgeschlossen"))
            Next
            ' The binding name "Tabelle" matches the table name, and the list project reads its
            ' fields under it. The project file lies in the template folder.
            Info.ListLabel.SetDataBinding(tabelle, "Tabelle")
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Ratenvereinbarungen Liste.lst"
            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            ' hvwPrinter is disposed as soon as the modal dialog returns.
            hvwPrinter.Dispose()
        Catch ex As Exception
            ' ProgrammName is set before VbStandardFehler so the error report names this method.
            err.ProgrammName = "frmBnRatenListendruck, in DruckStarten_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
