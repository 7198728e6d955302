Imports hvwDBCon

' Verbucht die nicht verbuchten Ergebnisse der Hauseigentümer-Abrechnung (AbrErgebnisse, AbrArt 20, Journal 0) eines Buchungsjahres
' in einem neuen Journal (BhJournalArt 51): je Ergebnis auf das Konto des Hauseigentümers (HeBuchungen, ein Überschuss im Haben)
' und im Objekt auf das He-Sammelkonto (ObjBuKonto3) gegen das He-Abr.Verr.Konto (ObjBuKonto16); die Ergebnisse tragen danach
' die Journalnummer.
Public Class frmHeAbrBuchen

    Private Const JournalArt As Integer = 51
    Private ReadOnly BuCon As New hvwDBConNET

    Public Overrides Sub DatenbankenSchließen()
        BuCon.schließen()
    End Sub

    Private Sub frmHeAbrBuchen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "hvwHeAbr"
        MenuBar.Visible = False
        ToolBar.Visible = False
        BuCon.pfad = Info.HvDbPfadMand
        AbrAuswahl.init(Info)
        inpBuchJahr.Text = Info.Buchungsjahr
        inpBuchDatum.Text = Format(Now, "dd.MM.yyyy")
        cmdStart.Enabled = Info.Zugriffsrecht.HeAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
    End Sub

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        Try
            Dim Jahr As Integer = CInt(inpBuchJahr.Text), Datum As Date = CDate(inpBuchDatum.Text)
            If Datum.Year <> Jahr Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das Buchungsdatum liegt nicht im Buchungsjahr " & Jahr & ".", ToolTipIcon.Error)
                Exit Sub
            End If
            AbrAuswahl.ZusatzParameter = " AND AbrArt = 20 AND AbrJahr = " & Jahr & " AND AbrJournalNr = 0"
            AbrAuswahl.OrderParamter = " ORDER BY AbrObjNr, AbrHeBeNr, AbrFortlNr"
            Dim AbrData As DataTable = AbrAuswahl.getTable()
            If AbrData Is Nothing Then Exit Sub
            If AbrData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurden keine nicht verbuchten He-Ergebnisse gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If
            Dim Konten As New Dictionary(Of Integer, DataRow)
            For Each ObjNr As Integer In AbrData.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("AbrObjNr"))).Distinct
                Dim Obj As DataTable = Abfragen(BuCon, "SELECT ObjBuKonto3, ObjBuKonto16 FROM ObjDaten WHERE ObjNummer = ?", ObjNr)
                If Obj.Rows.Count = 0 OrElse Trim(Obj.Rows(0)("ObjBuKonto3") & "") = "" OrElse Trim(Obj.Rows(0)("ObjBuKonto16") & "") = "" Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Objekt " & ObjNr & ": He-Sammelkonto und He-Abr.Verr.Konto müssen im Objektstamm definiert sein.", ToolTipIcon.Error)
                    Exit Sub
                End If
                Konten(ObjNr) = Obj.Rows(0)
            Next

            Dim JournalNr As Integer = funktionen.JournalNrEntnahme(Jahr, Info)
            Dim BhData As DataTable = BuCon.abfrageAusführen("SELECT * FROM BhJahresDaten WHERE BhJahr = -1")
            BhData.Rows.Add(BhData.NewRow)
            With BhData.Rows(0)
                .Item("BhJahr") = Jahr
                .Item("BhJournalNr") = JournalNr
                .Item("BhBuAusgabeNr") = 0
                .Item("BhJournalÜbSpezifikation") = "He-Abrechnungs-Buchungen "
                .Item("BhJournalArt") = JournalArt
                .Item("BhJournaldatum") = Today
                .Item("BhJournalZeit") = Format(Now, "HH:mm:ss")
            End With
            BuCon.update()

            Using HbCon As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
                Dim HbData As DataTable = HbCon.abfrageAusführen("SELECT * FROM HeBuchungen WHERE HbObjNr = -1")
                Dim BuData As DataTable = BuCon.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Jahr & " WHERE BuObjNr = -1")
                Dim Platz As Integer = 0
                For Each Erg As DataRow In AbrData.Rows
                    Dim ObjNr As Integer = Erg("AbrObjNr"), Betrag As Decimal = Erg("AbrErgBetrag")
                    Dim SH As String = If(Betrag < 0, "S", "H"), GegenSH As String = If(Betrag < 0, "H", "S")
                    Dim Text As String = "He-Abrechnung " & Format(Erg("AbrVonDatum"), "dd.MM.yy") & "-" & Format(Erg("AbrBisDatum"), "dd.MM.yy")
                    Dim Sammelkonto As String = Trim(Konten(ObjNr)("ObjBuKonto3")), Verrechnung As String = Trim(Konten(ObjNr)("ObjBuKonto16"))
                    Platz += 1
                    Dim Hb As DataRow = HbData.NewRow
                    Hb("HbObjNr") = ObjNr
                    Hb("HbHeNr") = Erg("AbrHeBeNr")
                    Hb("HbDatum") = Datum
                    Hb("HbBelegNr") = JournalNr
                    Hb("HbNr") = Platz
                    Hb("HbBetrag") = Math.Abs(Betrag)
                    Hb("HbSH") = SH
                    Hb("HbSHVorzeichen") = If(SH = "H", 1, -1)
                    Hb("HbText1") = Text
                    Hb("HbGegKontoNr") = Verrechnung
                    Hb("HbJournalNr") = JournalNr
                    Hb("HbJournalPlazierungNr") = Platz
                    Hb("HbArt") = "1"
                    HbData.Rows.Add(Hb)
                    For Each Buchung In {({Sammelkonto, SH, Verrechnung, "53"}), ({Verrechnung, GegenSH, Sammelkonto, "1"})}
                        Dim Bu As DataRow = BuData.NewRow
                        Bu("BuObjNr") = ObjNr
                        Bu("BuKontoNr") = Buchung(0)
                        Bu("BuDatum") = Datum
                        Bu("BuBelegNr") = JournalNr
                        Bu("BuNr") = Platz
                        Bu("BuBetrag") = Math.Abs(Betrag)
                        Bu("BuUstBetrag") = 0
                        Bu("BuSH") = Buchung(1)
                        Bu("BuSHVorzeichen") = If(Buchung(1) = "H", 1, -1)
                        Bu("BuText1") = Text
                        Bu("BuGegKontoNr") = Buchung(2)
                        Bu("BuJournalNr") = JournalNr
                        Bu("BuJournalPlazierungNr") = Platz
                        Bu("BuArt") = Buchung(3)
                        Bu("BuHerkunft") = JournalArt
                        BuData.Rows.Add(Bu)
                    Next
                    Abfragen(BuCon, "UPDATE AbrErgebnisse SET AbrJournalNr = ? WHERE AbrJahr = ? AND AbrArt = 20 AND AbrObjNr = ? AND AbrHeBeNr = ? AND AbrFortlNr = ?",
                             JournalNr, Jahr, ObjNr, Erg("AbrHeBeNr"), Erg("AbrFortlNr"))
                Next
                HbCon.update()
                BuCon.update()
            End Using
            lblProgress.Text = AbrData.Rows.Count & " He-Ergebnisse im Journal " & JournalNr & " verbucht."
        Catch ex As Exception
            err.ProgrammName = "frmHeAbrBuchen, in cmdStart_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
