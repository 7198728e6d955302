Imports JetOleDb

''' <summary>
''' Statements of debtor, creditor and owner accounts (frmDebitoren, frmKreditoren, frmHeKonten): one header row a chosen
''' account with name and address (Konten; an owner's also with the object's statement text, ObjektText) and its bookings
''' up to the end date (Buchungen, joined by DruckIndex); the bookings before the start date make the carried-forward
''' balance. Saldo is Soll less Haben.
''' </summary>
Public Class frmKontoauszug
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Debitor 1 and Kreditor 2 are used directly as the AdArtCode value in the account query. Each
    ''' member's name also ends the report template name and the print text, for example
    ''' "Kontoauszug Kreditor".
    ''' </summary>
    Protected Enum Kontoart
        Debitor = 1
        Kreditor = 2
        Hauseigentümer = 5
    End Enum

    Private ReadOnly art As Kontoart
    ' Column prefix of the booking table: Db, Kb or Hb.
    Private ReadOnly p As String
    ''' <summary>
    ''' Its getTable supplies the account rows that TabellenFüllen walks. Those rows need HeObjNr,
    ''' HeHeNr and AdrNr for owners, or AdNr and AdrNr otherwise.
    ''' </summary>
    Friend WithEvents BeAuswahl As New AuswahlObjBeBn.Auswahl With {.Name = "BeAuswahl", .Location = New Point(12, 66)}
    Friend WithEvents inpDatumAb As New InputFeld.InputField With {.Name = "inpDatumAb", .FeldType = InputFeld.InputField.EFeldType.DatumTag, .MaxWert = 10, .Location = New Point(190, 200)}
    Friend WithEvents inpDatumBis As New InputFeld.InputField With {.Name = "inpDatumBis", .FeldType = InputFeld.InputField.EFeldType.DatumTag, .MaxWert = 10, .Location = New Point(190, 228)}
    Friend WithEvents DruckStarten As New Button With {.Name = "DruckStarten", .Text = "Verarbeitung starten", .Location = New Point(12, 264), .Width = 180}
    Friend WithEvents lblProgress As New Label With {.Name = "lblProgress", .Text = "Warte auf Auswahl...", .Location = New Point(200, 268), .AutoSize = True}
    ''' <summary>
    ''' Both tables are built anew on each run. A DataTable can belong to only one DataSet, so the
    ''' fresh tables can join each new print DataSet.
    ''' </summary>
    Private ÜbergabeTabelle, BuchungsTabelle As DataTable

    ''' <summary>
    ''' Only the three derived forms choose the kind. Hauseigentümer gives prefix Hb, Debitor gives
    ''' Db, and any other kind gives Kb.
    ''' </summary>
    Protected Sub New(art As Kontoart)
        Me.art = art
        p = If(art = Kontoart.Hauseigentümer, "Hb", If(art = Kontoart.Debitor, "Db", "Kb"))
        Controls.AddRange({BeAuswahl, inpDatumAb, inpDatumBis, DruckStarten, lblProgress,
                           New Label With {.Text = "Bewegungen ab (TT.MM.JJJJ):", .Location = New Point(12, 203), .AutoSize = True},
                           New Label With {.Text = "bis inklusive (TT.MM.JJJJ):", .Location = New Point(12, 231), .AutoSize = True}})
    End Sub

    ''' <summary>
    ''' Sets up the selection control for owners (by object and owner number) or for address records
    ''' of one kind. It then preloads the range from 1 January of the booking year to the last day
    ''' of the month status.
    ''' </summary>
    Private Sub frmKontoauszug_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            err.DllName = "hvwKontenDruck"
            ToolBar.Visible = False
            If art = Kontoart.Hauseigentümer Then
                BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Be
                BeAuswahl.HesAlsBe = True
                BeAuswahl.ObjBezeichner = "HeObjNr"
                BeAuswahl.BeBezeichner = "HeHeNr"
                BeAuswahl.TabellenBezeichner = "HauseigentümerDaten"
                BeAuswahl.OrderParamter = "ORDER BY HeObjNr, HeHeNr"
            Else
                BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Objekt
                BeAuswahl.ObjBezeichner = "AdNr"
                ' The clause ends in AND, so the selection control must append its own condition.
                ' Kreditor, for example, yields "SELECT * FROM AdDaten WHERE AdArtCode = 2 AND".
                BeAuswahl.SelectKlausel = "SELECT * FROM AdDaten WHERE AdArtCode = " & CInt(art) & " AND"
                BeAuswahl.OrderParamter = "ORDER BY AdNr"
            End If
            BeAuswahl.init(Info)
            inpDatumAb.Text = "01.01." & Info.Buchungsjahr
            inpDatumBis.Text = Format(funktionen.dhLastDayinMonth(Info.Monatsstatus), "dd.MM.yyyy")
        Catch ex As Exception
            err.ProgrammName = Name & ", in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The busy flag blocks a second click while a run is going on. Finally resets it on every
    ''' exit, including the Exit Sub lines inside Try.
    ''' </summary>
    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True
            ' Only the format is checked. If the start date lies after the end date, every booking
            ' counts as earlier, so each account gets only its carried-forward row.
            If Not (IsDate(inpDatumAb.Text) And IsDate(inpDatumBis.Text)) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Eingegebene Datumsangaben sind keine gültigen Datumsformate.", ToolTipIcon.Error)
                Exit Sub
            End If
            Dim konten As DataTable = BeAuswahl.getTable()
            ' Nothing from the selection ends the run without a message.
            If konten Is Nothing Then Exit Sub
            TabellenFüllen(konten, CDate(inpDatumAb.Text), CDate(inpDatumBis.Text))
            ' The table is empty when no selected account has any booking up to the end date.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                lblProgress.Text = "Kein Datensatz gefunden !"
                Exit Sub
            End If
            ' Only the first row of the client query feeds the sender variables.
            Dim mandant As DataRow = funktionen.MandSelect(Info).Rows(0)
            With Info.ListLabel.Variables
                .Clear()
                .Add("BewegungenVon", inpDatumAb.Text)
                .Add("BewegungenBis", inpDatumBis.Text)
                .Add("MandantName1", mandant("MandName"))
                .Add("MandantAnschrift", mandant("MandAnschrift"))
                .Add("MandantZusatzAnschrift", mandant("MandPlz") & " " & mandant("MandOrt"))
            End With
            funktionen.SetFirmenLogo(Info, funktionen.ErstelleObjektBriefkopfDictionary(Info), mitFirmenLogo, 0)
            Dim daten As New DataSet
            daten.Tables.AddRange({ÜbergabeTabelle, BuchungsTabelle})
            ' The relation on DruckIndex lets the report nest each account's bookings under its
            ' header row.
            daten.Relations.Add(ÜbergabeTabelle.Columns("DruckIndex"), BuchungsTabelle.Columns("DruckIndex"))
            Info.ListLabel.SetDataBinding(daten)
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Kontoauszug " & art.ToString & ".lst"
            lblProgress.Text = "Starte Druckvorgang..."
            ' Owners print with intArt 5, debtors and creditors with 6.
            hvwPrinter = New quariRa.hvwPrintDialog With {.intArt = If(art = Kontoart.Hauseigentümer, 5, 6), .DruckÜbergabeText = "Kontoauszug " & art.ToString}
            hvwPrinter.init(Info, Nothing, "1", "0", "1", "1", "0", "1")
            hvwPrinter.ShowDialog()
        Catch ex As Exception
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = Name & ", in DruckStarten_Click"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>A header row for each account with bookings up to bis; an account without any is left out.</summary>
    Private Sub TabellenFüllen(konten As DataTable, ab As Date, bis As Date)
        ÜbergabeTabelle = New DataTable("Konten")
        BuchungsTabelle = New DataTable("Buchungen")
        ÜbergabeTabelle.Columns.Add("DruckIndex", GetType(Integer))
        BuchungsTabelle.Columns.Add("DruckIndex", GetType(Integer))
        ' Apart from DruckIndex, every column is untyped. Amounts in the booking table are stored
        ' as formatted text.
        For Each spalte In {"KontoNr", "Anrede", "Name", "Anschrift", "PlzOrt", "SummeSoll", "SummeHaben", "Saldo"}
            ÜbergabeTabelle.Columns.Add(spalte)
        Next
        If art = Kontoart.Hauseigentümer Then ÜbergabeTabelle.Columns.Add("ObjektText")
        For Each spalte In {"ObjNr", "Datum", "Beleg", "JournalNr", "Text", "Soll", "Haben", "Saldo"}
            BuchungsTabelle.Columns.Add(spalte)
        Next
        Dim tabelle As String = If(art = Kontoart.Hauseigentümer, "HeBuchungen", If(art = Kontoart.Debitor, "DebitorenBuchungen", "KreditorenBuchungen"))
        ' The texts are read only for owner accounts, at the end of each loop pass.
        Dim texte As New quariRa.quariRa.AuswTextArt(Info.HvDbPfadMand, err, quariRa.quariRa.AuswTextArt.HeKontoAusz)
        For Each konto As DataRow In konten.Rows
            ' The key values and then the end date fill the ? placeholders in that order. Rows
            ' come sorted by date, voucher and number, so the running balance follows booking
            ' order. KontoNr joins the key with "-": object 12, owner 3 gives "12-3".
            Dim schlüssel As Object() = If(art = Kontoart.Hauseigentümer, {konto("HeObjNr"), konto("HeHeNr")}, {konto("AdNr")})
            Dim buchungen As DataTable = Abfrage("SELECT * FROM " & tabelle & " WHERE " & If(art = Kontoart.Hauseigentümer, "HbObjNr = ? AND HbHeNr = ?", p & "KontoNr = ?") &
                                                 " AND " & p & "Datum <= ? ORDER BY " & p & "Datum, " & p & "BelegNr, " & p & "Nr", schlüssel.Concat({bis}).ToArray())
            If buchungen.Rows.Count = 0 Then Continue For
            ' The index is the header count before this account's header is added, so headers get
            ' 0, 1, 2 and so on. The bookings added before the header already carry the matching
            ' value.
            Dim druckIndex As Integer = ÜbergabeTabelle.Rows.Count
            lblProgress.Text = "Verarbeite Konto " & String.Join("-", schlüssel)
            ' Lets the label update show while the loop runs on the UI thread.
            Application.DoEvents()
            Dim soll As Decimal = 0, haben As Decimal = 0
            ' The carried-forward row is written once, just before the first booking on or after
            ' the start date. For example, earlier S 100 and H 40 give a row of 100.00 / 40.00 /
            ' 60.00 ahead of that booking.
            Dim vortrag As Boolean = False
            For Each buchung As DataRow In buchungen.Rows
                Dim betrag As Decimal = buchung(p & "Betrag")
                ' Any SH value other than "S" is added to Haben.
                Dim istSoll As Boolean = buchung(p & "SH") = "S"
                Dim früher As Boolean = CDate(buchung(p & "Datum")) < ab
                If Not (früher Or vortrag) Then vortrag = VortragsZeile(druckIndex, soll, haben)
                ' The sums include the earlier bookings, so the header's SummeSoll, SummeHaben and
                ' Saldo cover everything up to the end date.
                If istSoll Then soll += betrag Else haben += betrag
                If Not früher Then
                    ' The Saldo column is the running soll − haben after this booking.
                    BuchungsTabelle.Rows.Add(druckIndex, funktionen.FormatierteObjNr(buchung(p & "ObjNr")), Format(buchung(p & "Datum"), "dd.MM.yy"), buchung(p & "BelegNr"),
                                             buchung(p & "JournalNr"), Trim(buchung(p & "Text1") & " " & buchung(p & "Text2")),
                                             If(istSoll, Format(betrag, "##0.00"), ""), If(istSoll, "", Format(betrag, "##0.00")), Format(soll - haben, "##0.00"))
                End If
            Next
            ' This covers accounts whose bookings all lie before the start date, so their
            ' carried-forward row still appears.
            If Not vortrag Then VortragsZeile(druckIndex, soll, haben)
            ' A null address number is passed on as 0 to the address helpers.
            Dim adrNr As Integer = If(IsDBNull(konto("AdrNr")), 0, konto("AdrNr"))
            Dim kopf As DataRow = ÜbergabeTabelle.Rows.Add(druckIndex, String.Join("-", schlüssel), funktionen.AnredeBildenAdrNr(Info, adrNr, False), funktionen.getAdressName(adrNr, Info, True, False, False),
                                     funktionen.getAnschriftOhnePlzOrt(adrNr, Info, False), funktionen.getAnschriftPLZ(adrNr, Info) & " " & funktionen.getAnschriftOrt(adrNr, Info),
                                     soll, haben, soll - haben)
            If art = Kontoart.Hauseigentümer Then kopf("ObjektText") = texte.DruckText(konto("HeObjNr"))
        Next
        lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
    End Sub

    ' The bookings before the start date as one row, where there are any.
    Private Function VortragsZeile(druckIndex As Integer, soll As Decimal, haben As Decimal) As Boolean
        ' A row is written when either sum is nonzero. Earlier S 50 and H 50 still give a row with
        ' Saldo 0.00. The function returns True even without a row, so the caller never calls it
        ' twice for one account.
        If soll <> 0 Or haben <> 0 Then BuchungsTabelle.Rows.Add(druckIndex, "", "", "", "", "Saldovortrag", Format(soll, "##0.00"), Format(haben, "##0.00"), Format(soll - haben, "##0.00"))
        Return True
    End Function

    ' A query on the client database with its values as parameters (?), in their order.
    Private Function Abfrage(sql As String, ParamArray werte() As Object) As DataTable
        ' Disposal of the connection wrapper at End Using runs only after Load has read every row
        ' into the returned table.
        Using db As New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            db.verbinden()
            Dim cmd As New OleDbCommand(sql, db.OLEconnection)
            For Each wert In werte
                ' OleDb parameters are positional, so the empty name is fine but the order of
                ' werte must match the placeholders.
                cmd.Parameters.Add(New OleDbParameter("", wert))
            Next
            Dim tabelle As New DataTable
            tabelle.Load(cmd.ExecuteReader())
            Return tabelle
        End Using
    End Function
End Class

''' <summary>
''' Each derived form only fixes the account kind. All behaviour comes from frmKontoauszug.
''' </summary>
Public Class frmDebitoren
    Inherits frmKontoauszug
    Public Sub New()
        MyBase.New(Kontoart.Debitor)
    End Sub
End Class

Public Class frmKreditoren
    Inherits frmKontoauszug
    Public Sub New()
        MyBase.New(Kontoart.Kreditor)
    End Sub
End Class

Public Class frmHeKonten
    Inherits frmKontoauszug
    Public Sub New()
        MyBase.New(Kontoart.Hauseigentümer)
    End Sub
End Class
