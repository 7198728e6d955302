''' <summary>
''' Guthaben- und Rückstandsliste: der Saldo jedes gewählten Bestandnehmers zum Stichtag, als Guthaben oder Rückstand,
''' über den Druckdialog. Die BK-Abrechnung startet sie mit ihrer Auswahl (GuRListeVonExternStarten).
''' </summary>
Public Class frmGuRListe
    Inherits quariRa.hvwStandardForm

    ' Die BK-Abrechnung ruft nur init und druckt, ohne das Formular zu laden.
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        MyBase.init(nf)
        err.DllName = "hvwMahnDruck"
        BeAuswahl.init(Info)
        inpStichtag.Text = Format(Today, "dd.MM.yyyy")
    End Sub

    Private Sub frmGuRListe_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.setMenu(False)
        Me.ToolBar.Visible = False
        Me.addMenuBarItem("AuswahlHilfe", "Auswahlhilfe (F2)", "")
        AddHandler MenuBar.Items("AuswahlHilfe").Click, Sub() BeAuswahl.Auswahlhilfe()
    End Sub

    ''' <summary>Druckt die Liste für die Einträge "Obj/Be/Bn" einer anderen Auswahl zum Stichtag.</summary>
    Public Sub GuRListeVonExternStarten(ByVal auswahl As IEnumerable, ByVal stichtag As Date)
        BeAuswahl.setAuswahlListe(auswahl)
        inpStichtag.Text = Format(stichtag, "dd.MM.yyyy")
        DruckStarten_Click(Nothing, EventArgs.Empty)
    End Sub

    Private Sub DruckStarten_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DruckStarten.Click
        Try
            Dim stichtag As Date = CDate(inpStichtag.Text)
            Dim bnDaten As DataTable = BeAuswahl.getTable()
            If bnDaten Is Nothing Then Exit Sub

            Dim liste As New DataTable("Tabelle")
            For Each spalte In {"ObjNr", "BeNr", "BnNr", "BnName", "Guthaben", "Rückstand"}
                liste.Columns.Add(spalte)
            Next
            Dim summeGuthaben, summeRückstand As Decimal
            ' Ein positiver Saldo ist ein Rückstand, ein negativer ein Guthaben; ausgeglichene Konten fehlen.
            For Each bn As DataRow In bnDaten.Rows
                Dim saldo As Decimal = funktionen.GetBnSaldo(bn("BnObjNr"), bn("BnBeNr"), bn("BnBnNr"), stichtag)
                If saldo = 0 Then Continue For
                liste.Rows.Add(bn("BnObjNr"), bn("BnBeNr"), bn("BnBnNr"), Trim(bn("BnName").ToString & " " & bn("BnName2").ToString),
                               Math.Max(-saldo, 0), Math.Max(saldo, 0))
                summeGuthaben += Math.Max(-saldo, 0)
                summeRückstand += Math.Max(saldo, 0)
            Next

            Info.ListLabel.Variables.Clear()
            Info.ListLabel.Variables.Add("Stichtag", Format(stichtag, "dd.MM.yyyy"))
            Info.ListLabel.Variables.Add("SummeGuthaben", summeGuthaben)
            Info.ListLabel.Variables.Add("SummeRückstand", summeRückstand)
            Info.ListLabel.SetDataBinding(liste, "Tabelle")
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Guthaben Rückstand Liste.lst"

            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing)
            hvwPrinter.intArt = 6
            hvwPrinter.bInDokuSpeichern = funktionen.SaveToDokuVerw(Info)
            hvwPrinter.ShowDialog()
        Catch ex As Exception
            err.ProgrammName = "frmGuRListe, in DruckStarten_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
