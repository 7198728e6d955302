''' <summary>
''' Finanzamtsbestätigung: a confirmation for each chosen tenant of the prescribed and paid amounts in the period, with
''' the VAT share of the payments at the tenant's rate, printed through clsListLabelObject (a PDF each tenant where the
''' program exports PDFs).
''' </summary>
Public Class frmFAB
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' The join means each selected row carries unit fields as well as tenant fields. Bestätigungen
    ''' reads the key columns, BeArt, AdrNr, VersAdrNr and BnMwstProzent from these rows.
    ''' </summary>
    Friend WithEvents BeAuswahl As New AuswahlObjBeBn.Auswahl With {.Name = "BeAuswahl", .Location = New Point(12, 66), .AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Bestandnehmer,
        .ObjBezeichner = "BnObjNr", .BeBezeichner = "BnBeNr", .BnBezeichner = "BnBnNr", .OrderParamter = "ORDER BY BnObjNr, BnBeNr, BnBnNr",
        .SelectKlausel = "SELECT * FROM BestandnehmerDaten INNER JOIN BestandseinheitsDaten ON (BnObjNr = BeObjNr AND BnBeNr = BeBeNr) WHERE"}
    Friend WithEvents inpDatumAb As New InputFeld.InputField With {.Name = "inpDatumAb", .FeldType = InputFeld.InputField.EFeldType.DatumTag, .MaxWert = 10, .Location = New Point(190, 200)}
    Friend WithEvents inpDatumBis As New InputFeld.InputField With {.Name = "inpDatumBis", .FeldType = InputFeld.InputField.EFeldType.DatumTag, .MaxWert = 10, .Location = New Point(190, 228)}
    Friend WithEvents DruckStarten As New Button With {.Name = "DruckStarten", .Text = "Verarbeitung starten", .Location = New Point(12, 264), .Width = 180}
    ''' <summary>
    ''' One database object serves every tenant query. Its path is set in Load and it is closed in
    ''' FormClosing.
    ''' </summary>
    Private ReadOnly BbCon As New hvwDBCon.hvwDBConNET

    Public Sub New()
        ' The controls are created by the field initializers above and added to the form here,
        ' together with two unnamed labels.
        Controls.AddRange({BeAuswahl, inpDatumAb, inpDatumBis, DruckStarten,
                           New Label With {.Text = "Zeitraum ab (TT.MM.JJJJ):", .Location = New Point(12, 203), .AutoSize = True},
                           New Label With {.Text = "bis inklusive (TT.MM.JJJJ):", .Location = New Point(12, 231), .AutoSize = True}})
    End Sub

    Private Sub frmFAB_Load(sender As Object, e As EventArgs) Handles Me.Load
        err.DllName = "teldeVel"
        ToolBar.Visible = False
        ' The path must be set here, before Bestätigungen runs any query through BbCon.
        BbCon.pfad = Info.HvDbPfadMand
        BeAuswahl.init(Info)
        ' The default period is the whole year before the booking year. For booking year N, it
        ' runs from 01.01. to 31.12. of N-1.
        inpDatumAb.Text = "01.01." & (Info.Buchungsjahr - 1)
        inpDatumBis.Text = "31.12." & (Info.Buchungsjahr - 1)
    End Sub

    Private Sub frmFAB_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        BbCon.schließen()
    End Sub

    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True
            ' And does not short-circuit, so both texts are checked. If either one is not a date,
            ' the run stops.
            If Not (IsDate(inpDatumAb.Text) And IsDate(inpDatumBis.Text)) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Eingegebene Datumsangaben sind keine gültigen Datumsformate.", ToolTipIcon.Error)
                Exit Sub
            End If
            Dim bestandnehmer As DataTable = BeAuswahl.getTable()
            ' If the selection returns Nothing, the run ends with no message.
            If bestandnehmer Is Nothing Then Exit Sub
            ' Both dates are passed to a BETWEEN condition, so bookings on the end date are
            ' included.
            Dim tabelle As DataTable = Bestätigungen(bestandnehmer, CDate(inpDatumAb.Text), CDate(inpDatumBis.Text))
            If tabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If
            Dim mandant As DataRow = funktionen.MandSelect(Info).Rows(0)
            ' Clearing first removes variables left by earlier runs, before the client's name and
            ' address are added from its first row.
            Info.ListLabel.Variables.Clear()
            Info.ListLabel.Variables.Add("MandantName1", mandant("MandName"))
            Info.ListLabel.Variables.Add("MandantAnschrift", mandant("MandAnschrift"))
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", mandant("MandPlz") & " " & mandant("MandOrt"))
            Dim druck As New quariRa.clsListLabelObject(Info, tabelle, "Finanzamtsbestätigung.lst", CDate(inpDatumAb.Text), CDate(inpDatumBis.Text))
            ' When PDF export is on, one export call is made for each tenant row, keyed by ObjNr,
            ' BeNr and BnNr. The full print run follows either way.
            If funktionen.ExportToPDF(Info) Then
                For Each zeile As DataRow In tabelle.Rows
                    druck.ExportObjektToPDF(zeile("ObjNr"), zeile("BeNr"), zeile("BnNr"), tabelle)
                Next
            End If
            druck.PrintListLabel(quariRa.DruckModus.EchtVerarbeitung, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmFAB, in DruckStarten_Click"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>A row for each tenant with payments in the period: prescribed (S) and paid (H) sums and the VAT share of the payments.</summary>
    Private Function Bestätigungen(bestandnehmer As DataTable, ab As Date, bis As Date) As DataTable
        ' Columns added by name only are String, so the amounts are stored as "0.00"-formatted
        ' text.
        Dim tabelle As New DataTable("Tabelle")
        For Each spalte In {"ObjNr", "BeNr", "BnNr", "BeArt", "Anrede", "Name", "Anschrift", "PlzOrt", "BeAnschrift", "VonDatum", "BisDatum",
                            "Vorschreibungen", "Zahlungen", "UstProzent", "UstBetrag"}
            tabelle.Columns.Add(spalte)
        Next
        Dim beArten As New quariRa.clsAllgDictionaryFelder
        For Each bn As DataRow In bestandnehmer.Rows
            ' An aggregate query with no GROUP BY always returns exactly one row, so Rows(0)
            ' exists. If there are no bookings, both sums in that row are NULL.
            Dim summen As DataRow = Abfrage(BbCon, "SELECT SUM(IIf(BbSH = 'S', BbBetrag, 0)) AS Vorschreibungen, SUM(IIf(BbSH = 'H', BbBetrag, 0)) AS Zahlungen FROM BestandnehmerBuchungen" &
                                            " WHERE BbObjNr = ? AND BbBeNr = ? AND BbBnNr = ? AND BbDatum BETWEEN ? AND ?", bn("BnObjNr"), bn("BnBeNr"), bn("BnBnNr"), ab, bis).Rows(0)
            ' Tenants with no payments in the period are left out, even if they have prescribed
            ' amounts.
            If summen.IsNull("Zahlungen") OrElse summen("Zahlungen") = 0 Then Continue For
            ' A missing VAT rate counts as 0, which makes the VAT share 0.00.
            Dim prozent As Decimal = If(bn.IsNull("BnMwstProzent"), 0, bn("BnMwstProzent"))
            ' The dispatch address is used for the letter if one is set. BeAnschrift is always
            ' built from AdrNr.
            Dim adrNr As Integer = If(bn.IsNull("VersAdrNr"), bn("AdrNr"), bn("VersAdrNr"))
            ' The VAT is taken out of the gross payments as Zahlungen × p / (100 + p). For
            ' example, 1200 at 20 % gives 1200 × 20 / 120 = 200.00. Math.Round uses banker's
            ' rounding by default.
            tabelle.Rows.Add(bn("BnObjNr"), bn("BnBeNr"), bn("BnBnNr"), beArten.GetBeArtText(If(bn.IsNull("BeArt"), 0, bn("BeArt"))), funktionen.AnredeBildenAdrNr(Info, adrNr, False),
                             funktionen.getAdressName(adrNr, Info, True, False, False), funktionen.getAnschriftOhnePlzOrt(adrNr, Info, False),
                             funktionen.getAnschriftPLZ(adrNr, Info) & " " & funktionen.getAnschriftOrt(adrNr, Info), funktionen.getAnschriftEinzeilig(bn("AdrNr"), Info, False),
                             Format(ab, "dd.MM.yyyy"), Format(bis, "dd.MM.yyyy"), Format(summen("Vorschreibungen"), "0.00"), Format(summen("Zahlungen"), "0.00"), prozent,
                             Format(Math.Round(summen("Zahlungen") * prozent / (100 + prozent), 2), "0.00"))
        Next
        Return tabelle
    End Function
End Class
