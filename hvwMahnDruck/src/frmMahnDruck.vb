Imports quariRa.quariRa

''' <summary>
''' Mahnungen: jeder gewählte Bestandnehmer mit "Mahnung JN" (BnMahnKz 1), dessen Saldo zum Mahndatum den
''' Mindestbetrag erreicht, bekommt die nächste Mahnstufe (höchstens 3) mit dem Text der Stufe und dem Fixteil
''' (Textestamm, je Objekt), bei "Mahngeb JN" zuzüglich der Mahnspesen des Mandanten. Gedruckt wird über den
''' Druckdialog; Mahnstufe, Mahndatum und Mahnsaldo werden beim Bestandnehmer gespeichert.
''' </summary>
Public Class frmMahnDruck
    Inherits quariRa.hvwStandardForm

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        druckSupportsBriefkopf = True
        MyBase.init(nf)
        err.DllName = "hvwMahnDruck"
        BeAuswahl.init(Info)
        inpMahndatum.Text = Format(Today, "dd.MM.yyyy")
    End Sub

    Private Sub frmMahnDruck_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.setMenu(False)
        Me.ToolBar.Visible = False
        Me.addMenuBarItem("AuswahlHilfe", "Auswahlhilfe (F2)", "")
        AddHandler MenuBar.Items("AuswahlHilfe").Click, Sub() BeAuswahl.Auswahlhilfe()
    End Sub

    Private Sub DruckStarten_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DruckStarten.Click
        Try
            Dim mahndatum As Date = CDate(inpMahndatum.Text)
            ' An empty Mindestbetrag counts as 0, so every positive saldo is dunned. Non-numeric
            ' text in either field makes CDate or CDec throw, and the Catch below reports it
            ' through err.
            Dim mindestbetrag As Decimal = If(inpMindestbetrag.Text = "", 0, CDec(inpMindestbetrag.Text))
            Dim bnDaten As DataTable = BeAuswahl.getTable()
            If bnDaten Is Nothing Then Exit Sub

            ' Stage n takes its text from index n - 1, so the array order Mahnstufe1, 2, 3 must
            ' stay as it is.
            Dim mahnTexte = {AuswTextArt.Mahnstufe1, AuswTextArt.Mahnstufe2, AuswTextArt.Mahnstufe3}.Select(Function(art) New AuswTextArt(Info.HvDbPfadMand, err, art)).ToArray()
            Dim fixText As New AuswTextArt(Info.HvDbPfadMand, err, AuswTextArt.MahnFixtext)
            Dim mandDaten As DataTable = funktionen.MandSelect(Info)
            ' Only the first mandant row is read, and a DBNull MandMahnSpesen becomes 0. If
            ' MandSelect returns no row, Rows(0) throws into the Catch.
            Dim spesen As Decimal = If(IsDBNull(mandDaten.Rows(0)("MandMahnSpesen")), 0, mandDaten.Rows(0)("MandMahnSpesen"))

            Dim mahnungen As New DataTable("Tabelle")
            ' The values in mahnungen.Rows.Add below are positional, so they must keep exactly
            ' this column order, which the Mahnung.lst template binds to by name.
            For Each spalte In {"ObjNr", "BeNr", "BnNr", "Anrede", "Anschrift", "Mahnstufe", "Überschrift", "MahnText", "FixText", "Saldo", "Mahnspesen", "Betrag", "VerwZweck"}
                mahnungen.Columns.Add(spalte)
            Next
            For Each bn As DataRow In bnDaten.Rows
                Dim objNr As Integer = bn("BnObjNr"), beNr As Integer = bn("BnBeNr"), bnNr As Integer = bn("BnBnNr")
                Dim saldo As Decimal = funktionen.GetBnSaldo(objNr, beNr, bnNr, mahndatum)
                If saldo <= 0 Then
                    ' Guthaben oder Nullsaldo: die Mahnstufe geht auf 0, wo es beim Bestandnehmer eingestellt ist.
                    If funktionen.GetBnMahnstufe(objNr, beNr, bnNr) Then funktionen.SetBnMahnstufeTo0(objNr, beNr, bnNr)
                    Continue For
                End If
                ' A saldo above 0 but under the minimum is skipped without a reset, so the stored
                ' Mahnstufe stays as it was.
                If saldo < mindestbetrag Then Continue For

                ' Val of an empty BnMahnstufe is 0, giving stage 1. A stored 2 gives 3, and a
                ' stored 3 gives Min(4, 3) = 3, so the third reminder repeats.
                Dim stufe As Integer = Math.Min(Val(bn("BnMahnstufe").ToString) + 1, 3)
                Dim adrNr As Integer = Val(bn("AdrNr").ToString)
                ' Only BnMahngebKz exactly 1 adds the spesen. For example, saldo 120.50 with
                ' spesen 5.00 gives Betrag 125.50; with any other flag the Betrag is 120.50.
                Dim bnSpesen As Decimal = If(Val(bn("BnMahngebKz").ToString) = 1, spesen, 0)
                mahnungen.Rows.Add(objNr, beNr, bnNr, funktionen.AnredeBildenAdrNr(Info, adrNr, True), funktionen.getAdresse(adrNr, Info, False, False),
                                   stufe, stufe & ". Mahnung", mahnTexte(stufe - 1).DruckText(objNr), fixText.DruckText(objNr), saldo, bnSpesen, saldo + bnSpesen,
                                   funktionen.FormatObjBeBn(objNr, beNr, bnNr) & " " & funktionen.getAnrschiftMahnDruckVerwZweck(adrNr, Info))
                ' These writes change only the selection's in-memory row; BeAuswahl.DbUpdate after
                ' the dialog stores them.
                bn("BnMahnstufe") = stufe
                bn("BnLetztesMahnDatum") = mahndatum
                bn("BnLetzterMahnSaldo") = saldo
            Next
            ' Nothing to print: a 5-second balloon is shown and the method returns before
            ' DbUpdate. Resets to stage 0 above were already written by SetBnMahnstufeTo0 itself.
            If mahnungen.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Mahnungen", "Kein gewählter Bestandnehmer ist zu mahnen.", ToolTipIcon.Info)
                Exit Sub
            End If

            Info.ListLabel.Variables.Clear()
            Info.ListLabel.Variables.Add("Mahndatum", Format(mahndatum, "dd.MM.yyyy"))
            funktionen.ErstelleMandantenAnschrift(Info, "", mandDaten, "", False, False, 14.5, 198.76, -1)
            funktionen.SetFirmenLogo(Info, funktionen.ErstelleObjektBriefkopfDictionary(Info), mitFirmenLogo, 0)
            Info.ListLabel.SetDataBinding(mahnungen, "Tabelle")
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Mahnung.lst"

            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing)
            hvwPrinter.intArt = 3
            hvwPrinter.bInDokuSpeichern = funktionen.SaveToDokuVerw(Info)
            hvwPrinter.ShowDialog()
            ' DbUpdate runs once ShowDialog returns, whatever the dialog's result. It stores
            ' stage, date and saldo for every row that got a reminder row above.
            BeAuswahl.DbUpdate()
        Catch ex As Exception
            err.ProgrammName = "frmMahnDruck, in DruckStarten_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
