Imports combit.ListLabel24

''' <summary>
''' Ratenbrief: je gewählter offener Ratenvereinbarung ein Brief an den Bestandnehmer mit seinen Ratenbrief-Texten
''' (ohne eigene die Standardtexte); deren Platzhalter erhalten die Werte der Vereinbarung.
''' </summary>
Public Class frmBnRatenbrief

    Private Sub frmBnRatenbrief_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "brariTo"
        MenuBar.Visible = False
        ToolBar.Visible = False
        ' Letters are only produced for open agreements (RzdAbgeschlossen = 0).
        RvAuswahl.ZusatzParameter = "RzdAbgeschlossen = 0"
        RvAuswahl.init(Info)
    End Sub

    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
        Dim daten As DataTable = RvAuswahl.getTable()
        ' An empty table still reaches Drucken, which reports that nothing was found.
        If daten IsNot Nothing Then Drucken(daten)
    End Sub

    ''' <summary>
    ''' Aufruf aus dem Be/Bn-Stamm: druckt den Brief zur neuesten Vereinbarung (erste Zeile) von daten.
    ''' </summary>
    Public Sub DruckeVonExtern(ByVal daten As DataTable)
        If daten Is Nothing OrElse daten.Rows.Count = 0 Then Exit Sub
        ' Clone copies only the columns. ImportRow then adds the first row, so Drucken gets
        ' exactly one agreement.
        Dim neueste As DataTable = daten.Clone
        neueste.ImportRow(daten.Rows(0))
        Drucken(neueste)
    End Sub

    Private Sub Drucken(ByVal daten As DataTable)
        Try
            Dim tabelle As New DataTable("Tabelle")
            For Each spalte In {"ObjNr", "BeNr", "BnNr", "Empfänger", "Position", "Text"}
                tabelle.Columns.Add(spalte)
            Next
            Dim objekte As DataTable
            ' All objects are read once, before the loop, and are then looked up in memory for
            ' each agreement.
            Using con As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
                objekte = con.abfrageAusführen("SELECT * FROM ObjDaten")
            End Using
            For Each rv As DataRow In daten.Rows
                Dim raten As BnRatenzahlung = BnRatenzahlung.AusZeile(rv)
                Dim texte As Dictionary(Of Integer, String) = funktionen.GetRatenzTexteFürBn(Info.HvDbPfadMand, raten.ObjektNr, raten.BeNr, raten.BnNr)
                ' A Bn without its own letter texts gets the standard texts instead.
                If texte.Count = 0 Then texte = funktionen.GetRatenzStandardTexte(Info.HvDbPfadMand)
                Dim obj() As DataRow = objekte.Select("ObjNummer = " & raten.ObjektNr)
                ' When the object is missing, the bank-details placeholder becomes empty.
                ' Otherwise it becomes two lines, "IBAN: …" and "BIC: …", taken from the object.
                Dim konto As String = If(obj.Length = 0, "", "IBAN: " & obj(0)("ObjMiIBAN").ToString & vbNewLine & "BIC: " & obj(0)("ObjMiBIC").ToString)
                ' Each key is a placeholder. Every occurrence of it in every text is replaced by
                ' the agreement's formatted value.
                Dim werte As New Dictionary(Of String, String) From {
                    {"<GESAMTKAPITAL>", Format(raten.GesamtKapitalbetrag, "#,##0.00")}, {"<ZINSSATZ>", Format(raten.ZinsSatz, "0.00")},
                    {"<RATENABDATUM>", raten.RatenbeginnDatum}, {"<LAUFZEITINMONATEN>", raten.LaufzeitInMonate.ToString},
                    {"<INTERVALLSRATE>", Format(raten.RatenbetragInklZinsen, "#,##0.00")}, {"<ERRECHNETERENDBETRAG>", Format(raten.GesamtKapitalInklZinsen, "#,##0.00")},
                    {"<RATENZAHLTAG>", rv("RzdErwuenschtAm").ToString}, {"<KONTODATENOBJ>", konto}}
                Dim adrNr As Integer = funktionen.getAdrNr(Info.HvDbPfadMand, raten.ObjektNr, raten.BeNr, raten.BnNr)
                ' The recipient field holds the name on the first line, followed by the multi-line
                ' postal address.
                Dim empfänger As String = funktionen.getAdressName(adrNr, Info) & vbNewLine & funktionen.getAnschriftMehrzeilig(adrNr, Info)
                ' Each text becomes its own row, with its dictionary key as Position. An agreement
                ' with three texts gives three rows that share the same recipient.
                For Each zeile In texte
                    Dim text As String = zeile.Value
                    For Each wert In werte
                        text = text.Replace(wert.Key, wert.Value)
                    Next
                    tabelle.Rows.Add(funktionen.FormatierteObjNr(raten.ObjektNr), raten.BeNr, raten.BnNr, empfänger, zeile.Key, text)
                Next
            Next
            ' The table stays empty when no agreement was passed in, or when even the standard
            ' texts are empty.
            If tabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Für die Auswahl gibt es keine offene Ratenvereinbarung.", ToolTipIcon.Info)
                Exit Sub
            End If
            Info.ListLabel.SetDataBinding(tabelle, "Tabelle")
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Ratenbrief.lst"
            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()
        Catch ex As Exception
            err.ProgrammName = "frmBnRatenbrief, in Drucken"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
