Imports hvwDBCon

' Verbucht die nicht verbuchten Ergebnisse der BK-Einzelabrechnung (AbrErgebnisse, AbrArt 10, Journal 0) eines Buchungsjahres
' in einem neuen Journal (BhJournalArt 50): je Ergebnis mit seiner Umsatzsteuer auf das Konto des aktuellen Bestandnehmers der
' Einheit (ein Guthaben im Haben) und im Objekt auf das Bestandnehmer-Sammelkonto (ObjBuKonto1) gegen das Verrechnungskonto des
' Blocks (ObjKontenZuord.OkKontoNr00v, netto) und dessen USt-Konto; die Ergebnisse tragen danach die Journalnummer.
Public Class frmBkAbrBuchen
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Written as BhJournalArt of the journal header and as BbHerkunft/BuHerkunft of every row this
    ''' form inserts, so those rows can be traced back to this run.
    ''' </summary>
    Private Const JournalArt As Integer = 50
    ''' <summary>
    ''' Every query and insert here goes through this connection. Its path is set in Load and it is
    ''' closed in DatenbankenSchließen.
    ''' </summary>
    Private ReadOnly BuCon As New hvwDBConNET
    ''' <summary>
    ''' The Bezeichner values give the AbrErgebnisse columns for object and unit. getTable returns
    ''' the selected result rows that cmdStart_Click filters.
    ''' </summary>
    Friend WithEvents AbrAuswahl As New AuswahlObjBeBn.Auswahl With {.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Abrechnung, .ObjBezeichner = "AbrObjNr",
        .BeBezeichner = "AbrHeBeNr", .TabellenBezeichner = "AbrErgebnisse", .Location = New Point(12, 27), .Size = New Size(611, 128)}
    ''' <summary>
    ''' Whole-number field without thousands separator, so CInt in cmdStart_Click can parse its
    ''' text.
    ''' </summary>
    Friend WithEvents inpBuchJahr As New InputFeld.InputField With {.Name = "inpBuchJahr", .FeldType = InputFeld.InputField.EFeldType.Betrag, .AnzDezimalzahlen = 0,
        .KeinTausendPkt = True, .MaxWert = 4, .Location = New Point(120, 160), .Size = New Size(60, 20)}
    Friend WithEvents inpBuchDatum As New InputFeld.InputField With {.Name = "inpBuchDatum", .FeldType = InputFeld.InputField.EFeldType.DatumTag, .MaxWert = 10,
        .Location = New Point(120, 186), .Size = New Size(90, 20)}
    Friend WithEvents lblProgress As New Label With {.Location = New Point(12, 218), .Size = New Size(500, 13)}
    Friend WithEvents cmdStart As New Button With {.Name = "cmdStart", .Text = "Ergebnisse buchen", .Location = New Point(12, 240), .Size = New Size(140, 28)}

    Public Sub New()
        Controls.AddRange({AbrAuswahl, New Label With {.Text = "Buchungsjahr:", .Location = New Point(12, 163), .AutoSize = True}, inpBuchJahr,
                           New Label With {.Text = "Buchungsdatum:", .Location = New Point(12, 189), .AutoSize = True}, inpBuchDatum, lblProgress, cmdStart})
        ClientSize = New Size(740, 290)
        Text = "BK-Ergebnisse buchen"
    End Sub

    Public Overrides Sub DatenbankenSchließen()
        BuCon.schließen()
    End Sub

    Private Sub frmBkAbrBuchen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "hvwBkAbr"
        MenuBar.Visible = False
        ToolBar.Visible = False
        ' This must run before any query, because Abfragen and Einfügen use BuCon.
        BuCon.pfad = Info.HvDbPfadMand
        AbrAuswahl.init(Info)
        inpBuchJahr.Text = Info.Buchungsjahr
        inpBuchDatum.Text = Format(Now, "dd.MM.yyyy")
        ' Only full access to BkAbr allows posting. Otherwise the button stays disabled.
        cmdStart.Enabled = Info.Zugriffsrecht.BkAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
    End Sub

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        Try
            ' Invalid text makes CInt or CDate throw. The Catch below then reports it through err.
            Dim Jahr As Integer = CInt(inpBuchJahr.Text), Datum As Date = CDate(inpBuchDatum.Text)
            ' Example: year 2023 with date 15.01.2024 is rejected before anything is written.
            If Datum.Year <> Jahr Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das Buchungsdatum liegt nicht im Buchungsjahr " & Jahr & ".", ToolTipIcon.Error)
                Exit Sub
            End If
            Dim Auswahl As DataTable = AbrAuswahl.getTable()
            If Auswahl Is Nothing Then Exit Sub
            ' Only single BK results of the year with journal number 0 are taken, so rows already
            ' posted are never posted twice. The sort order fixes the sequence of posting numbers
            ' (Platz).
            Dim AbrData As DataRow() = Auswahl.Select("AbrArt = " & CInt(AbrArt.BkEinzel) & " AND AbrJahr = " & Jahr & " AND AbrJournalNr = 0", "AbrObjNr, AbrHeBeNr, AbrPos, AbrMwstProz")
            If AbrData.Length = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurden keine nicht verbuchten BK-Ergebnisse gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If
            ' Vor dem ersten Satz wird geprüft, dass jedes Ergebnis seine Konten hat, damit kein Journal halb gebucht wird.
            Dim Konten As New Dictionary(Of DataRow, String())
            For Each Erg As DataRow In AbrData
                ' The placeholders are filled in order: block (AbrPos) for the account assignment,
                ' year for the account master, then object and unit. The LEFT JOINs keep the row
                ' even when the assignment or master entry is missing, so the check below can
                ' catch that.
                Dim Obj As DataTable = Abfragen(BuCon, "SELECT ObjBuKonto1, OkKontoNr00v, BeAktuellBnNr, KontoUstKtoNr FROM ((ObjDaten INNER JOIN BestandseinheitsDaten ON ObjDaten.ObjNummer = BestandseinheitsDaten.BeObjNr)" &
                                                " LEFT JOIN ObjKontenZuord ON (ObjKontenZuord.OkObjNr = ObjDaten.ObjNummer AND ObjKontenZuord.OkPos = ?))" &
                                                " LEFT JOIN ObjKanzleiKontenstamm ON (KontoNr = OkKontoNr00v AND KontoJJ = ?) WHERE ObjNummer = ? AND BeBeNr = ?",
                                                Erg("AbrPos"), Jahr, Erg("AbrObjNr"), Erg("AbrHeBeNr"))
                ' `& ""` turns DBNull into an empty string. A VAT account is only required when
                ' the result has a nonzero VAT rate.
                If Obj.Rows.Count = 0 OrElse Trim(Obj.Rows(0)("ObjBuKonto1") & "") = "" OrElse Trim(Obj.Rows(0)("OkKontoNr00v") & "") = "" OrElse
                   (Erg("AbrMwstProz") <> 0 AndAlso Trim(Obj.Rows(0)("KontoUstKtoNr") & "") = "") Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Objekt/Be " & Erg("AbrObjNr") & "/" & Erg("AbrHeBeNr") & ", Block " & Erg("AbrPos") &
                                                      ": Bestandnehmer-Sammelkonto und Verrechnungskonto des Blocks müssen im Objektstamm definiert sein, das Verrechnungskonto mit USt-Konto im Kontenstamm " & Jahr & ".", ToolTipIcon.Error)
                    Exit Sub
                End If
                ' Index 0 is the collective account, 1 the clearing account, 2 the current tenant,
                ' 3 the VAT account (may be empty at 0 %). The key is the DataRow itself, so the
                ' second loop finds the same entry.
                Konten(Erg) = {Trim(Obj.Rows(0)("ObjBuKonto1")), Trim(Obj.Rows(0)("OkKontoNr00v")), Nz(Obj.Rows(0)("BeAktuellBnNr")), Trim(Obj.Rows(0)("KontoUstKtoNr") & "")}
            Next

            ' The journal number is drawn only after every result passed the check.
            Dim JournalNr As Integer = funktionen.JournalNrEntnahme(Jahr, Info)
            ' The journal date is today, while the postings carry the date entered by the user.
            Einfügen("BhJahresDaten", New Dictionary(Of String, Object) From {{"BhJahr", Jahr}, {"BhJournalNr", JournalNr}, {"BhBuAusgabeNr", 0},
                {"BhJournalÜbSpezifikation", "BK-Abrechnungs-Buchungen "}, {"BhJournalArt", JournalArt}, {"BhJournaldatum", Today}, {"BhJournalZeit", Format(Now, "HH:mm:ss")}})
            ' One counter per result: the tenant row and its object rows share the same BbNr/BuNr
            ' and placement number.
            Dim Platz As Integer = 0
            For Each Erg As DataRow In AbrData
                Dim ObjNr As Integer = Erg("AbrObjNr"), Betrag As Decimal = Erg("AbrErgBetrag")
                ' Wie im Ergebnisdruck: die Umsatzsteuer des Ergebnisses kommt zum Ergebnis, der Bestandnehmer wird brutto belastet.
                Dim Ust As Decimal = Math.Abs(Math.Round(Betrag * Erg("AbrMwstProz") / 100, 2)), Brutto As Decimal = Math.Abs(Betrag) + Ust
                ' A negative result gives S on the tenant and collective side and H on the
                ' opposite side. Zero and positive results give H.
                Dim SH As String = If(Betrag < 0, "S", "H"), GegenSH As String = If(Betrag < 0, "H", "S")
                Dim Text As String = "BK-Abrechnung " & Format(Erg("AbrVonDatum"), "dd.MM.yy") & "-" & Format(Erg("AbrBisDatum"), "dd.MM.yy")
                Dim Sammelkonto As String = Konten(Erg)(0), Verrechnung As String = Konten(Erg)(1)
                Platz += 1
                ' The tenant account is posted gross against the clearing account. BbSHVorzeichen
                ' is +1 for H and -1 for S.
                Einfügen("BestandnehmerBuchungen", New Dictionary(Of String, Object) From {{"BbObjNr", ObjNr}, {"BbBeNr", Erg("AbrHeBeNr")}, {"BbBnNr", CInt(Konten(Erg)(2))},
                    {"BbDatum", Datum}, {"BbBelegNr", JournalNr}, {"BbNr", Platz}, {"BbBetrag", Brutto}, {"BbSH", SH}, {"BbSHVorzeichen", If(SH = "H", 1, -1)},
                    {"BbText1", Text}, {"BbGegKontoNr", Verrechnung}, {"BbJournalNr", JournalNr}, {"BbJournalPlazierungNr", Platz}, {"BbArt", "1"}, {"BbHerkunft", JournalArt}})
                ' Three object postings: collective account gross, clearing account net on the
                ' opposite side, VAT account on the opposite side with BuArt 61. Example with -100
                ' at 10 %: S 110 against H 100 + H 10, so the postings balance.
                For Each Buchung In {({Sammelkonto, SH, Verrechnung, Brutto, "1"}), ({Verrechnung, GegenSH, Sammelkonto, Math.Abs(Betrag), "1"}), ({Konten(Erg)(3), GegenSH, Verrechnung, Ust, "61"})}
                    ' Skips zero amounts. At a 0 % rate no row goes to the empty VAT account, and
                    ' a zero result adds no object rows.
                    If Buchung(3) = 0 Then Continue For
                    ' The booking table carries the year in its name, so the year decides which
                    ' table receives the rows.
                    Einfügen("ObjKanzleiBuchungen" & Jahr, New Dictionary(Of String, Object) From {{"BuObjNr", ObjNr}, {"BuKontoNr", Buchung(0)}, {"BuDatum", Datum},
                        {"BuBelegNr", JournalNr}, {"BuNr", Platz}, {"BuBetrag", Buchung(3)}, {"BuUstBetrag", 0}, {"BuSH", Buchung(1)}, {"BuSHVorzeichen", If(Buchung(1) = "H", 1, -1)},
                        {"BuText1", Text}, {"BuGegKontoNr", Buchung(2)}, {"BuJournalNr", JournalNr}, {"BuJournalPlazierungNr", Platz}, {"BuArt", Buchung(4)}, {"BuHerkunft", JournalArt}})
                Next
                ' The row's key columns pick exactly this result. Once it carries the journal
                ' number, the AbrJournalNr = 0 filter excludes it on the next run.
                Abfragen(BuCon, "UPDATE AbrErgebnisse SET AbrJournalNr = ? WHERE AbrJahr = ? AND AbrArt = ? AND AbrObjNr = ? AND AbrHeBeNr = ? AND AbrBnBnNr = ? AND AbrPos = ? AND AbrFortlNr = ? AND AbrMwstProz = ?",
                         JournalNr, Jahr, CInt(AbrArt.BkEinzel), ObjNr, Erg("AbrHeBeNr"), Erg("AbrBnBnNr"), Erg("AbrPos"), Erg("AbrFortlNr"), Erg("AbrMwstProz"))
            Next
            lblProgress.Text = AbrData.Length & " BK-Ergebnisse im Journal " & JournalNr & " verbucht."
        Catch ex As Exception
            ' Names the place of failure for the error report.
            err.ProgrammName = "frmBkAbrBuchen, in cmdStart_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub Einfügen(Tabelle As String, Felder As Dictionary(Of String, Object))
        ' Keys and Values are enumerated in the same order, so each ? matches its column. The
        ' table and column names come from the literals of the callers.
        Abfragen(BuCon, "INSERT INTO " & Tabelle & " (" & String.Join(", ", Felder.Keys) & ") VALUES (" & String.Join(", ", Felder.Select(Function(f) "?")) & ")", Felder.Values.ToArray)
    End Sub
End Class
