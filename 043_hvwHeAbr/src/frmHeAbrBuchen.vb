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
        ' Booking needs full access to the owner settlement; any other right leaves the start
        ' button disabled.
        cmdStart.Enabled = Info.Zugriffsrecht.HeAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
    End Sub

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        Try
            Dim Jahr As Integer = CInt(inpBuchJahr.Text), Datum As Date = CDate(inpBuchDatum.Text)
            ' The object bookings go into the per-year table ObjKanzleiBuchungen plus Jahr, so the
            ' date must lie in that year.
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
            ' All objects are checked before anything is written, so a missing account stops the
            ' run before a journal number is taken.
            Dim Konten As New Dictionary(Of Integer, DataRow)
            For Each ObjNr As Integer In AbrData.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("AbrObjNr"))).Distinct
                Dim Obj As DataTable = Abfragen(BuCon, "SELECT ObjBuKonto3, ObjBuKonto16 FROM ObjDaten WHERE ObjNummer = ?", ObjNr)
                If Obj.Rows.Count = 0 OrElse Trim(Obj.Rows(0)("ObjBuKonto3") & "") = "" OrElse Trim(Obj.Rows(0)("ObjBuKonto16") & "") = "" Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Objekt " & ObjNr & ": He-Sammelkonto und He-Abr.Verr.Konto müssen im Objektstamm definiert sein.", ToolTipIcon.Error)
                    Exit Sub
                End If
                Konten(ObjNr) = Obj.Rows(0)
            Next

            ' One journal number serves all results of this run and is used as the document number
            ' and journal number of every booking.
            Dim JournalNr As Integer = funktionen.JournalNrEntnahme(Jahr, Info)
            Einfügen("BhJahresDaten", New Dictionary(Of String, Object) From {{"BhJahr", Jahr}, {"BhJournalNr", JournalNr}, {"BhBuAusgabeNr", 0},
                {"BhJournalÜbSpezifikation", "He-Abrechnungs-Buchungen "}, {"BhJournalArt", JournalArt}, {"BhJournaldatum", Today}, {"BhJournalZeit", Format(Now, "HH:mm:ss")}})
            ' Placement counter across the whole journal; each result gets the next number, shared
            ' by its owner booking and both object bookings.
            Dim Platz As Integer = 0
            For Each Erg As DataRow In AbrData.Rows
                Dim ObjNr As Integer = Erg("AbrObjNr"), Betrag As Decimal = Erg("AbrErgBetrag")
                ' A negative result goes to Soll and its mirror booking to Haben. Amounts are
                ' stored as absolute values, with the sign carried by the side and the sign field;
                ' for example, -120 becomes 120, S, -1.
                Dim SH As String = If(Betrag < 0, "S", "H"), GegenSH As String = If(Betrag < 0, "H", "S")
                Dim Text As String = "He-Abrechnung " & Format(Erg("AbrVonDatum"), "dd.MM.yy") & "-" & Format(Erg("AbrBisDatum"), "dd.MM.yy")
                Dim Sammelkonto As String = Trim(Konten(ObjNr)("ObjBuKonto3")), Verrechnung As String = Trim(Konten(ObjNr)("ObjBuKonto16"))
                Platz += 1
                Einfügen("HeBuchungen", New Dictionary(Of String, Object) From {{"HbObjNr", ObjNr}, {"HbHeNr", Erg("AbrHeBeNr")}, {"HbDatum", Datum}, {"HbBelegNr", JournalNr},
                    {"HbNr", Platz}, {"HbBetrag", Math.Abs(Betrag)}, {"HbSH", SH}, {"HbSHVorzeichen", If(SH = "H", 1, -1)}, {"HbText1", Text}, {"HbGegKontoNr", Verrechnung},
                    {"HbJournalNr", JournalNr}, {"HbJournalPlazierungNr", Platz}, {"HbArt", "1"}})
                ' These are two mirrored object bookings: the collective account on side SH
                ' against the clearing account, and the clearing account on the opposite side
                ' against the collective account, with BuArt 53 and 1.
                For Each Buchung In {({Sammelkonto, SH, Verrechnung, "53"}), ({Verrechnung, GegenSH, Sammelkonto, "1"})}
                    Einfügen("ObjKanzleiBuchungen" & Jahr, New Dictionary(Of String, Object) From {{"BuObjNr", ObjNr}, {"BuKontoNr", Buchung(0)}, {"BuDatum", Datum},
                        {"BuBelegNr", JournalNr}, {"BuNr", Platz}, {"BuBetrag", Math.Abs(Betrag)}, {"BuUstBetrag", 0}, {"BuSH", Buchung(1)}, {"BuSHVorzeichen", If(Buchung(1) = "H", 1, -1)},
                        {"BuText1", Text}, {"BuGegKontoNr", Buchung(2)}, {"BuJournalNr", JournalNr}, {"BuJournalPlazierungNr", Platz}, {"BuArt", Buchung(3)}, {"BuHerkunft", JournalArt}})
                Next
                ' Setting the journal number takes the result out of the unbooked selection, so a
                ' second run does not book it again; the key matches the one frmHeAbr writes.
                Abfragen(BuCon, "UPDATE AbrErgebnisse SET AbrJournalNr = ? WHERE AbrJahr = ? AND AbrArt = 20 AND AbrObjNr = ? AND AbrHeBeNr = ? AND AbrFortlNr = ?",
                         JournalNr, Jahr, ObjNr, Erg("AbrHeBeNr"), Erg("AbrFortlNr"))
            Next
            lblProgress.Text = AbrData.Rows.Count & " He-Ergebnisse im Journal " & JournalNr & " verbucht."
        Catch ex As Exception
            err.ProgrammName = "frmHeAbrBuchen, in cmdStart_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub Einfügen(Tabelle As String, Felder As Dictionary(Of String, Object))
        ' The column list and the ? placeholders come from the same dictionary, so its values line
        ' up with them in enumeration order; the table name is inserted as text.
        Abfragen(BuCon, "INSERT INTO " & Tabelle & " (" & String.Join(", ", Felder.Keys) & ") VALUES (" & String.Join(", ", Felder.Select(Function(f) "?")) & ")", Felder.Values.ToArray)
    End Sub
End Class
