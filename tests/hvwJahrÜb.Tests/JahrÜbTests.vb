Imports System.Globalization
Imports System.Threading
Imports hvwJahrÜb
Imports hvwDBCon
Imports quariRa
Imports Xunit

' The year's change of the main window's booking tree, opened as the main window does (New, FormÖffnen into a tab) and
' run through its button, on a data folder made from the schema.
Public Class JahrÜbTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001,
                                                           .Buchungsjahr = 2025, .Monatsstatus = #1/1/2025#, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.AllgError.autoMail = True
        Sql("UPDATE AllgMandDaten SET MandBuchJahr = 2024")
        ' These are three 2024 accounts. 4000 names 9800 as its closing account, 2800 names 9900
        ' and, for opening, 9000, and 9800 names neither. The closing test expects exactly these
        ' accounts in its entries.
        For Each konto In {"'4000', 'Mieterlöse', 1, '9800', ''", "'2800', 'Bank', 2, '9900', '9000'", "'9800', 'GuV', 3, '', ''"}
            Sql("INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoAbschlArt, KontoSbkGuvKontoNr, KontoEbkKontoNr) VALUES (2024, " & konto & ")")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Sub Öffnen(frm As hvwStandardForm)
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        ' The form's type name serves as the tab title.
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.GetType().Name)
    End Sub

    Private Sub Starten(frm As Form)
        CType(frm.Controls.Find("cmdOk", True)(0), Button).PerformClick()
    End Sub

    ' The new year gets the old year's accounts and its booking tables, and the client's booking year moves on.
    <Fact>
    Public Sub NeuesBuchungsjahr_ÜbernimmtKontenUndLegtTabellenAn()
        Using frm As New frmJahrÜb
            Öffnen(frm)
            ' The answer is set up before Starten because the message box appears while
            ' PerformClick runs.
            Dialoge.Beantworten("MessageBoxForm", "No")
            Starten(frm)
        End Using
        Assert.Equal(3, CInt(mand.abfrageAusführen("SELECT COUNT(*) FROM ObjKanzleiKontenstamm WHERE KontoJJ = 2025").Rows(0)(0)))
        Assert.Equal(2025, CInt(mand.abfrageAusführen("SELECT MandBuchJahr FROM AllgMandDaten").Rows(0)(0)))
        ' sqlite_master lists the schema's tables, so both 2025 booking tables must exist by name.
        Assert.Equal(2, mand.abfrageAusführen("SELECT name FROM sqlite_master WHERE name IN ('ObjKanzleiBuchungen2025', 'SubObjKanzleiBuchungen2025')").Rows.Count)
    End Sub

    ' Accounts the new year already has stay when the user cancels their deletion, and the year does not move on.
    <Fact>
    Public Sub NeuesBuchungsjahr_AbbruchLässtDieKontenDesNeuenJahres()
        ' A 2025 account already exists, so the run asks about the new year's accounts. Cancel
        ' keeps them, hence one 2025 account and the year still at 2024.
        Sql("INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung) VALUES (2025, '5000', 'Aufwand')")
        Using frm As New frmJahrÜb
            Öffnen(frm)
            Dialoge.Beantworten("MessageBoxForm", "Yes")
            Dialoge.Beantworten("MessageBoxForm", "Cancel")
            Starten(frm)
        End Using
        Assert.Equal(1, CInt(mand.abfrageAusführen("SELECT COUNT(*) FROM ObjKanzleiKontenstamm WHERE KontoJJ = 2025").Rows(0)(0)))
        Assert.Equal(2024, CInt(mand.abfrageAusführen("SELECT MandBuchJahr FROM AllgMandDaten").Rows(0)(0)))
    End Sub

    ' Expense/revenue accounts are closed against GuV, balance accounts against SBK and opened again from EBK, one
    ' collective booking an object and counter account; a second run replaces the first one's bookings.
    <Fact>
    Public Sub AbschlussUndEröffnung_EinmalGebucht()
        ' The test creates both years' booking tables itself so that the closing run finds them.
        For Each jahr In {2024, 2025}
            Sql("CREATE TABLE ObjKanzleiBuchungen" & jahr & " (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
                " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
                " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long," &
                " Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));")
        Next
        ' On object 12, account 4000 gets 1000 H and 50 H (1050 H), and account 2800 gets 1000 S
        ' and 200 H (800 S). These balances are what the closing entries reverse.
        For Each b In {"'4000', 1, 1000, 'H'", "'2800', 1, 1000, 'S'", "'2800', 2, 200, 'H'", "'4000', 3, 50, 'H'"}
            Sql("INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuDatum, BuKontoNr, BuBelegNr, BuBetrag, BuSH, BuNr) VALUES (12, '2024-05-02 00:00:00', " & b & ", 1)")
        Next
        Using frm As New frmJahrAbschlEröff
            Öffnen(frm)
            Starten(frm)
            ' Started twice. The asserts see only one set of entries, so the second run replaced
            ' the first.
            Starten(frm)
        End Using
        ' Only generated rows have BuArt set. The test's own rows leave it NULL, and in SQLite
        ' NULL <> '' is not true, so they drop out.
        Dim gebucht = Function(jahr As Integer) mand.abfrageAusführen("SELECT BuKontoNr || ';' || BuSH || ';' || BuBetrag || ';' || BuArt || ';' || BuText1 FROM ObjKanzleiBuchungen" & jahr &
                                                                      " WHERE BuArt <> '' ORDER BY BuArt, BuKontoNr").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString)
        ' Account 4000 is closed S 1050 against 9800 H 1050, and 2800 is closed H 800 against 9900
        ' S 800. In 2025, 2800 opens S 800 against 9000 H 800.
        Assert.Equal({"2800;H;800;90;*Abschlußbuchung", "4000;S;1050;90;*Abschlußbuchung", "9800;H;1050;96;*Abschlußbuchung Obj:12", "9900;S;800;97;*Abschlußbuchung Obj:12"}, gebucht(2024))
        Assert.Equal({"2800;S;800;94;*Eröffnungsbuchung", "9000;H;800;95;*Eröffnungsbuchung Obj:12"}, gebucht(2025))
    End Sub
End Class
