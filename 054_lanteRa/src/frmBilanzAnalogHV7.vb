Imports JetOleDb

''' <summary>
''' Saldenliste nach den Bilanzpositionen analog HV7 (BilanzPosHV7; ein Konto hat seine Position in KontoPos1 bis
''' KontoPos3): je gewähltem Objekt die Salden der Konten bis zum Ende des Periodenmonats, ohne die Buchungsart 90,
''' nach Positionen geordnet, jede Position mit ihrer Summenzeile (SummenKZ 1).
''' </summary>
Public Class frmBilanzAnalogHV7
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Rebuilt on every run by TabelleFüllen and then bound to List &amp; Label under the name
    ''' "Tabelle". DruckStarten reads it only after TabelleFüllen has filled it.
    ''' </summary>
    Private ÜbergabeTabelle As DataTable

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmBilanzAnalogHV7_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "lanteRa"
        MenuBar.Visible = False
        ToolBar.Visible = False
        objAuswahl.init(Info)
        ' The period field holds month and year as "MM.yyyy". DruckStarten puts "01." in front of
        ' this text to parse it as a date.
        inpPerDatum.Text = Format(Info.Monatsstatus, "MM.yyyy")
    End Sub

    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
        ' Stops a second run while one is active. Every Exit Sub inside the Try still passes
        ' through Finally, which clears the flag.
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True
            ' Prefixing "01." gives the first day of the entered month, and dhLastDayinMonth moves
            ' it to that month's last day. The result is the inclusive upper bound for BuDatum,
            ' and its year selects both the bookings table and KontoJJ.
            Dim bisDatum As Date = funktionen.dhLastDayinMonth(CDate("01." & inpPerDatum.Text))
            Dim objekte As DataTable = objAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            ' If the selection returns Nothing, the run ends with no message.
            If objekte Is Nothing Then Exit Sub
            TabelleFüllen(objekte, bisDatum)
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If
            ' The period end is passed to the template as BilanzDatum.
            Info.ListLabel.Variables.Add("BilanzDatum", bisDatum)
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Saldenliste HV7.lst"
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()
            lblProgress.Text = "Verarbeitung abgeschlossen!"
        Catch ex As Exception
            err.ProgrammName = "frmBilanzAnalogHV7, in DruckStarten"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    Private Sub TabelleFüllen(objekte As DataTable, bisDatum As Date)
        ÜbergabeTabelle = New DataTable("Tabelle")
        ' Columns added by name only have the type String, so Summe and SummenKZ reach the
        ' template as text.
        For Each spalte In {"Objekt", "Pos1", "Pos2", "Pos3", "PosText", "KontoNr", "KontoText", "Summe", "SummenKZ"}
            ÜbergabeTabelle.Columns.Add(spalte)
        Next
        ' All position texts are loaded once and then looked up in memory for each position group.
        Dim positionen As DataTable = New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}.abfrageAusführen("SELECT * FROM BilanzPosHV7")
        ' One connection is opened for all objects and closed when the Using block ends.
        Using con As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Info.HvDbPfadMand)
            con.Open()
            For Each objekt As DataRow In objekte.Rows
                Dim objNr As Integer = objekt("ObjNummer")
                ' The list of locked objects is built the first time it is needed. If it is still
                ' Nothing, the ?. lookup gives Nothing, which If treats as False, so the object is
                ' processed.
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte?.Contains(objNr) Then Continue For
                lblProgress.Text = "Verarbeite Obj-Nr: " & funktionen.FormatierteObjNr(objNr)
                ' Lets the form repaint the progress label during the loop.
                Application.DoEvents()
                ' The bookings table is chosen by year. The sign column turns each booking amount
                ' into a signed balance. KontoPos1 > 0 leaves out accounts with no position, and
                ' the ORDER BY keeps each position's accounts together and in sequence.
                Dim cmd As New OleDbCommand("SELECT KontoPos1, KontoPos2, KontoPos3, KontoNr, KontoBezeichnung, SUM(BuBetrag * BuSHVorzeichen) AS Saldo" &
                                            " FROM ObjKanzleiKontenstamm INNER JOIN ObjKanzleiBuchungen" & bisDatum.Year & " ON KontoNr = BuKontoNr" &
                                            " WHERE KontoJJ = ? AND BuObjNr = ? AND BuDatum <= ? AND BuArt <> '90' AND KontoPos1 > 0" &
                                            " GROUP BY KontoPos1, KontoPos2, KontoPos3, KontoNr, KontoBezeichnung ORDER BY KontoPos1, KontoPos2, KontoPos3, KontoNr", con)
                ' OleDb parameters are matched by position, so this order must match the ?
                ' markers: KontoJJ, BuObjNr, BuDatum.
                For Each wert As Object In {bisDatum.Year, objNr, bisDatum}
                    cmd.Parameters.Add(New OleDbParameter("", wert))
                Next
                Dim salden As New DataTable
                salden.Load(cmd.ExecuteReader())
                ' Anonymous-type Key fields compare by value, so rows with the same three
                ' positions form one group. Groups appear in the order returned by the query.
                For Each position In salden.Rows.Cast(Of DataRow).GroupBy(Function(r) New With {Key .Pos1 = r("KontoPos1"), Key .Pos2 = r("KontoPos2"), Key .Pos3 = r("KontoPos3")})
                    ' Builds a filter such as "BilHv7Pos1 = 2 AND BilHv7Pos2 = 1 AND BilHv7Pos3 =
                    ' 0". If no position row matches, FirstOrDefault gives Nothing and PosText
                    ' stays empty.
                    Dim text = positionen.Select($"BilHv7Pos1 = {position.Key.Pos1} AND BilHv7Pos2 = {position.Key.Pos2} AND BilHv7Pos3 = {position.Key.Pos3}").Select(Function(p) p("BilHv7PosText")).FirstOrDefault()
                    ' Each account gets a detail row with SummenKZ 0. After the group, one row
                    ' with SummenKZ 1 and blank account fields holds the group total. For example,
                    ' balances of 100 and -30 give a total row of 70.
                    For Each konto In position
                        ÜbergabeTabelle.Rows.Add(funktionen.FormatierteObjNr(objNr), position.Key.Pos1, position.Key.Pos2, position.Key.Pos3, text, konto("KontoNr"), konto("KontoBezeichnung"), CDec(konto("Saldo")), 0)
                    Next
                    ÜbergabeTabelle.Rows.Add(funktionen.FormatierteObjNr(objNr), position.Key.Pos1, position.Key.Pos2, position.Key.Pos3, text, "", "", position.Sum(Function(r) CDec(r("Saldo"))), 1)
                Next
            Next
        End Using
    End Sub
End Class
