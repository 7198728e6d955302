Imports System.IO

''' <summary>
''' Buchung Zahlungseingang Einzüge: verbucht die Einzüge eines Einzugsdatenträgers (Einzüge Ausgabe auf Normdatenträger), der noch
''' nicht verbucht ist, als Zahlungen der Bestandnehmer und vermerkt das Journal beim Datenträger.
''' </summary>
Public Class frmEinzüge
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Books the collections on a direct-debit data file as payments of Bestandnehmer. On load, the
    ''' form lists the files in EinzugAusgabeVerbuchen whose two journal fields are not both set,
    ''' and it proposes today as the booking date. Clicking the menu item runs Verbuchen. It opens a
    ''' work database, creates one journal, and passes every turnover record of the file to
    ''' ZahleingangBuchen. It then writes the journal number to the file's row and prints the
    ''' journal. The database opened under the form name is closed when the form closes.
    ''' </summary>
    Friend WithEvents cmbDatei As New ComboBox With {.Name = "cmbDatei", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(180, 20), .Width = 250}
    Friend WithEvents inpBuDatum As New InputFeld.InputField With {.Name = "inpBuDatum", .FeldType = InputFeld.InputField.EFeldType.DatumTag, .MaxWert = 10, .Location = New Point(180, 55), .Width = 90}
    Friend WithEvents inpBelegNr As New InputFeld.InputField With {.Name = "inpBelegNr", .FeldType = InputFeld.InputField.EFeldType.Betrag, .AnzDezimalzahlen = 0, .KeinTausendPkt = True, .MaxWert = 5, .Location = New Point(180, 90), .Width = 90}
    Friend WithEvents lblProgress As New Label With {.Name = "lblProgress", .Location = New Point(20, 130), .AutoSize = True}

    Public Sub New()
        For Each beschriftung In {"Einzugsdatenträger:", "Buchungsdatum:", "Belegnummer:"}
            ' The top is taken from Controls.Count at each pass. If the form holds no controls
            ' yet, the three labels sit at 23, 58 and 93, just below the field tops of 20, 55 and
            ' 90.
            Controls.Add(New Label With {.Text = beschriftung, .Location = New Point(20, 23 + 35 * Controls.Count), .AutoSize = True})
        Next
        Controls.AddRange({cmbDatei, inpBuDatum, inpBelegNr, lblProgress})
        Text = "Buchung Zahlungseingang Einzüge"
    End Sub

    Private Sub frmEinzüge_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ToolBar.Visible = False
        setMenu(False)
        addMenuBarItem("mnuEinzügeVerbuchen", "Einzüge verbuchen", "Ok")
        ' The handler is attached to the menu bar's first item, which is expected to be the item
        ' added just before.
        AddHandler MenuBar.Items(0).Click, Sub() Verbuchen()
        inpBuDatum.Text = Today.ToString("dd.MM.yyyy")
        inpBelegNr.Text = 0
        ' Only files with at least one journal field still 0 are offered, so a file that both
        ' fields already mark drops out of the list.
        For Each r As DataRow In prileVex.frmBuJournalDruck.Abfrage(Info.HvDbPfadMand, "SELECT EvDateiname FROM EinzugAusgabeVerbuchen WHERE EvJournalNrFirst = 0 OR EvJournalNrNext = 0 ORDER BY EvDateiname").Rows
            cmbDatei.Items.Add(r(0))
        Next
        ' With no file in the list, the empty selection makes Verbuchen show its warning and stop.
        If cmbDatei.Items.Count > 0 Then cmbDatei.SelectedIndex = 0
    End Sub

    Private Sub frmEinzüge_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        prileVex.DbModelller.DbClose(Me.Name)
    End Sub

    ''' <summary>
    ''' Die Umsatzsätze (05 … 01) tragen den Betrag in Cent (6-16), den Text (63-90), Obj/Be/Bn (91-102: Objekt, vierstellig Be,
    ''' zweistellig Bn) und das Durchführungsdatum JJMMTT (111-116). Der Datenträger liegt im Ausgabepfad beim Mandanten.
    ''' </summary>
    Private Sub Verbuchen()
        Try
            ' The file is looked up in the folder of the client database: for "C:\Daten\Mand.mdb"
            ' the path becomes "C:\Daten\" followed by the file name.
            Dim pfad As String = Mid(Info.HvDbPfadMand, 1, InStrRev(Info.HvDbPfadMand, "\")) & cmbDatei.Text
            If cmbDatei.Text = "" OrElse Not File.Exists(pfad) OrElse Not IsDate(inpBuDatum.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Eingabe fehlt", "Bitte einen vorhandenen Einzugsdatenträger und das Buchungsdatum angeben.", ToolTipIcon.Warning)
                Exit Sub
            End If
            prileVex.DbModelller.EinmaligErzeugen(Info.HvDbPfadMand, funktionen.WorkDBanlegen("WrkEinzuege", Info, True), Me.Name)
            Dim buDatum As Date = CDate(inpBuDatum.Text)
            ' The journal is created before the loop, so a file without any matching record still
            ' gets a journal number.
            Dim journalNr As Integer = ZahleingangBuchen.JournalAnlegen(buDatum.Year, "Zahlungseingang Einzüge")
            Dim plazNr As Integer = 0
            ' Only lines that start with "05", end with "01" and are at least 120 characters long
            ' are posted; all other lines are skipped.
            For Each satz In File.ReadAllLines(pfad, System.Text.Encoding.Default).Where(Function(s) s.StartsWith("05") AndAlso s.EndsWith("01") AndAlso s.Length >= 120)
                Dim zuordnung As String = Mid(satz, 91, 12)
                ' Mid counts from 1 and Substring counts from 0. With zuordnung "000123004501",
                ' the object is 123, Be is 45 and Bn is 1. Amount "00000012345" gives 123.45. The
                ' two-digit year is placed in the 2000s.
                ZahleingangBuchen.BnZahlungBuchen(journalNr, plazNr, CInt(zuordnung.Substring(0, 6)), CInt(zuordnung.Substring(6, 4)), CInt(zuordnung.Substring(10, 2)),
                                                  CDec(Mid(satz, 6, 11)) / 100, DateSerial(2000 + CInt(Mid(satz, 111, 2)), CInt(Mid(satz, 113, 2)), CInt(Mid(satz, 115, 2))), buDatum,
                                                  CInt(Val(inpBelegNr.Text)), "Einzug " & Trim(Mid(satz, 63, 28)), "999998", 0)
            Next
            ' Each field is set only where it is still 0. On a new file both fields receive this
            ' journal, and where First was already set only Next is filled.
            For Each feld In {"EvJournalNrFirst", "EvJournalNrNext"}
                prileVex.DbModelller._dbModel.DbMandant.ChangeDaten("UPDATE EinzugAusgabeVerbuchen SET " & feld & " = ? WHERE EvDateiname = ? AND " & feld & " = 0",
                                                                    {New JetOleDb.OleDbParameter("?", journalNr), New JetOleDb.OleDbParameter("?", cmbDatei.Text)})
            Next
            ' Printing follows the updates, so the printed journal holds every booking written in
            ' the loop.
            Using druck As New prileVex.frmBuJournalDruck
                druck.init(Info)
                druck.Drucken(New prileVex.BuchungsJournal(journalNr, buDatum.Year))
            End Using
            lblProgress.Text = "Verarbeitung beendet, Journal Nr. " & journalNr
        Catch ex As Exception
            err.ProgrammName = "frmEinzüge, in Verbuchen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
