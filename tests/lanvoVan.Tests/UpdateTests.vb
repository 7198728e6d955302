Imports System.Globalization
Imports System.Threading
Imports Xunit

' The database updates as the main window runs them: at the start (frmUpdate) and by hand (frmManuellUpdate),
' on a data folder made from the schema (client database at update version 51).
Public Class UpdateTests
    Implements IDisposable
    ''' <summary>
    ''' The data folder is built with stand51:=True, so the client database starts at update version
    ''' 51 and checkUpdate has work to do.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen(stand51:=True)
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb",
        .HvDbPfadDoc = ordner & "\hvwdok.mdb", .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024}
    Private Bericht As String = ""
    Private ReadOnly Fragen As New List(Of String)
    Private ReadOnly beantwortet As New HashSet(Of Form)
    ''' <summary>
    ''' A Windows Forms timer ticks only while a message loop runs. A modal dialog runs its own
    ''' loop, so Antworten is called every 50 ms while an update waits on a dialog.
    ''' </summary>
    Private ReadOnly Uhr As New System.Windows.Forms.Timer With {.Interval = 50}

    Public Sub New()
        ' The de-AT culture makes dates and decimals in reports and queries appear as the update
        ' code formats them, for example 31.12.2099 and 123,45.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        AddHandler Uhr.Tick, AddressOf Antworten
        Uhr.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
    End Sub

    ' Answers the dialogs as a user would: Yes to each question, the preset salutations, and keeps the report.
    Private Sub Antworten(sender As Object, e As EventArgs)
        ' The open forms are copied to a list first, because closing or answering a form changes
        ' Application.OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' Non-modal forms, such as frmUpdate itself after Show, are skipped. Answered dialogs
            ' are also skipped: the deferred close has not run yet, so the next tick would still
            ' see them open.
            If Not f.Modal OrElse beantwortet.Contains(f) Then Continue For
            If TypeOf f Is lanvoVan.frmReport Then
                ' The report text is taken before the close. Each report overwrites Bericht, so
                ' only the most recent report is checked.
                Bericht = f.Controls.Find("anzeigeReport", True)(0).Text
                ' BeginInvoke queues the close on the dialog's own loop, so it runs after this
                ' Tick handler returns.
                f.BeginInvoke(Sub() f.Close())
            ElseIf TypeOf f Is lanvoVan.frmAnredenZuordnung Then
                f.BeginInvoke(Sub() CType(f.Controls.Find("btnSave", True)(0), Button).PerformClick())
            Else
                Fragen.Add(f.Text)
                ' Setting DialogResult on a modal form ends its ShowDialog with Yes. The title
                ' stored just before lets tests check which questions were asked.
                f.BeginInvoke(Sub() f.DialogResult = DialogResult.Yes)
            End If
            beantwortet.Add(f)
        Next
    End Sub

    Private Function Wert(pfad As String, sql As String) As Object
        ' Opens a fresh connection on the given database file and returns the first column of the
        ' first row. A query with no rows fails at Rows(0).
        Return New hvwDBCon.hvwDBConNET With {.pfad = pfad}.abfrageAusführen(sql).Rows(0)(0)
    End Function

    Private Sub Klicken(frm As Form, knopf As String)
        CType(frm.Controls.Find(knopf, True)(0), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub Start_BringtBeideDatenbankenAufDenNeuestenStand_UndDerErsteBenutzerKannSichAnmelden()
        Using frm As New lanvoVan.frmUpdate(Info)
            frm.init(Info)
            ' True means the client database at version 51 is behind the program. The same call at
            ' the end must return False once all updates have run.
            Assert.True(frm.checkUpdate())
            frm.Show()
            ' The click runs the whole update chain. Every question, salutation dialog and report
            ' is answered by the timer while this call is still on the stack.
            Klicken(frm, "cmdStart")
        End Using
        ' After the run the client database must be at version 117, the last update reported in
        ' Bericht.
        Assert.Equal(117, CInt(Wert(Info.HvDbPfadMand, "SELECT MandVersionsNrHVWin10 FROM AllgMandDaten")))
        Assert.Contains("Update 117", Bericht)
        Assert.DoesNotContain("Syntaxfehler", Bericht)
        Assert.Contains("Konvertierung der Adressdaten", Fragen)
        ' Update 52 gives the shared database its users and their rights.
        Assert.Equal(New lanvoVan.Update52().passwVerschlüsseln("h"), Wert(Info.HvDbPfadAllg, "SELECT UserPass FROM UserDaten WHERE UserNr = 1001"))
        Assert.Equal(#12/31/2099#, Wert(Info.HvDbPfadAllg, "SELECT UserGueltigBis FROM UserDaten WHERE UserNr = 1001"))
        Assert.Equal("Vollzugriff", Wert(Info.HvDbPfadAllg, "SELECT UserBerechtigung FROM UserPermissions WHERE UserNr = 0 AND UserProgrammName = 'Objektstamm'"))
        Using frm As New lanvoVan.frmUpdate(Info)
            frm.init(Info)
            ' A fresh form on the updated data must find nothing left to do.
            Assert.False(frm.checkUpdate())
        End Using
    End Sub

    ' Update 93 switches every tenant with a direct-debit account to payment type 4, also one whose type was never set.
    <Fact>
    Public Sub Update93_StelltAlleBestandnehmerMitEinzugAufZahlungsart4_AuchOhneBisherigeZahlungsart()
        Dim db As New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
        ' Tenant 1 has no payment type (NULL) and tenant 2 has type 1. Both get a direct-debit
        ' account below, so the count of type 4 must be 2.
        db.abfrageAusführen("INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnVorschreibArtSymbol) VALUES (901, 1, 1, NULL)")
        db.abfrageAusführen("INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnVorschreibArtSymbol) VALUES (901, 1, 2, 1)")
        db.abfrageAusführen("INSERT INTO BnBankVerbind (EzObjNr, EzBeNr, EzBnNr, EzEinzugKz) VALUES (901, 1, 1, 1)")
        db.abfrageAusführen("INSERT INTO BnBankVerbind (EzObjNr, EzBeNr, EzBnNr, EzEinzugKz) VALUES (901, 1, 2, 1)")
        ' The test connection is closed so that Update93 works on the database file without a
        ' connection from the test still open.
        db.schließen()
        Dim upd As New lanvoVan.Update93()
        upd.init(Info)
        upd.update()
        Assert.Equal(2, CInt(Wert(Info.HvDbPfadMand, "SELECT COUNT(*) FROM BestandnehmerDaten WHERE BnObjNr = 901 AND BnVorschreibArtSymbol = 4")))
    End Sub

    ' Update 114 widens the tenant bookings' contra account; a copy table left by an earlier run must not cost the bookings.
    <Fact>
    Public Sub Update114_BehaeltDieBestandnehmerBuchungen_WennDieKopieScheitert()
        Dim db As New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
        ' The bookings table is rebuilt with a 7-character contra account and one booking of 500.
        ' The leftover BestandnehmerBuchungen_NEU has a single column, so the copy made by
        ' Update114 cannot succeed.
        db.abfrageAusführen("DROP TABLE BestandnehmerBuchungen")
        db.abfrageAusführen("CREATE TABLE BestandnehmerBuchungen (BbObjNr LONG, BbBeNr LONG, BbBnNr LONG, BbDatum DATE, BbBelegNr LONG, BbNr LONG, BbBetrag CURRENCY, BbGegKontoNr TEXT(7), CONSTRAINT PrimaerSchluessel PRIMARY KEY (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr))")
        db.abfrageAusführen("INSERT INTO BestandnehmerBuchungen VALUES (1, 1, 1, #01/15/2024#, 7, 1, 500, '2800')")
        db.abfrageAusführen("CREATE TABLE BestandnehmerBuchungen_NEU (BbObjNr LONG)")
        db.schließen()
        Dim upd As New lanvoVan.Update114()
        upd.init(Info)
        upd.update()
        Assert.Equal(500D, CDec(Wert(Info.HvDbPfadMand, "SELECT BbBetrag FROM BestandnehmerBuchungen WHERE BbBelegNr = 7")))
    End Sub

    <Fact>
    Public Sub Manuell_FuehrtDieGewaehltenUpdatesAus_EinZweiterLaufMeldetNurEchteFehler()
        ' Update 60 is run twice in a row. The second run must also report no errors, so a repeat
        ' must not raise errors about things the first run already created.
        For Each lauf In {1, 2}
            Using frm As New lanvoVan.frmManuellUpdate(Info)
                frm.init(Info)
                frm.Show()
                Dim liste = CType(frm.Controls.Find("lstUpdates", True)(0), ListBox)
                ' The entry is selected by its list text. cmdUpdateAdd then takes it into the
                ' chosen updates, and cmdOk runs them.
                liste.SelectedItem = "Update 60"
                Klicken(frm, "cmdUpdateAdd")
                Klicken(frm, "cmdOk")
            End Using
            Assert.Contains("Update 60" & vbCrLf & "Keine Fehler bei der Durchführung.", Bericht)
        Next
        Assert.Equal("Test-Vorlage", Wert(Info.HvDbPfadMand, "SELECT TxVorName FROM TextVorlagen WHERE TxVorID = 0"))
        ' A manual run of update 60 leaves the version number at 60.
        Assert.Equal(60, CInt(Wert(Info.HvDbPfadMand, "SELECT MandVersionsNrHVWin10 FROM AllgMandDaten")))
    End Sub

    ' Update 79 run again after an earlier run added its two time columns but did not fill them: the rows still get '00:00:00'.
    <Fact>
    Public Sub Manuell_Update79_FuelltDieZeitenAuchWennDieSpaltenSchonDaSind()
        Dim con As New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
        ' Both time columns exist before the update runs, and the rows inserted below leave them
        ' NULL. Update 79 must still fill them.
        con.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjLtztMonÜbVerarbDurchfZeit TEXT(8)")
        con.abfrageAusführen("ALTER TABLE BhJahresDaten ADD COLUMN BhJournalZeit TEXT(8)")
        con.abfrageAusführen("INSERT INTO ObjDaten (ObjNummer) VALUES (1)")
        con.abfrageAusführen("INSERT INTO BhJahresDaten (BhJahr, BhJournalNr) VALUES (2024, 1)")
        con.schließen()
        Using frm As New lanvoVan.frmManuellUpdate(Info)
            frm.init(Info)
            frm.Show()
            CType(frm.Controls.Find("lstUpdates", True)(0), ListBox).SelectedItem = "Update 79"
            Klicken(frm, "cmdUpdateAdd")
            Klicken(frm, "cmdOk")
        End Using
        Assert.Equal("00:00:00", Wert(Info.HvDbPfadMand, "SELECT ObjLtztMonÜbVerarbDurchfZeit FROM ObjDaten WHERE ObjNummer = 1"))
        Assert.Equal("00:00:00", Wert(Info.HvDbPfadMand, "SELECT BhJournalZeit FROM BhJahresDaten WHERE BhJournalNr = 1"))
    End Sub

    ' The login reads each right by its place in the list ordered by UserListenIndex: Einstellungen, Heizkosten,
    ' Mailversand, Ratenzahlung and NORVAREL at places 110 to 114.
    <Fact>
    Public Sub Update106_ReihtDieRatenzahlungNachDemMailversandEin()
        ' A second data folder without stand51 is used here, so the shared database already has
        ' the current rights list.
        Dim aktuell As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = Datenordner.Anlegen() & "\hv00.mdb"}
        Dim db As New hvwDBCon.hvwDBConNET With {.pfad = aktuell.HvDbPfadAllg}
        Dim erwartet = {"allgemeine Programm-Einstellungen", "Heizkosten", "Mailversand (BN / HE Massenmail)", "Ratenzahlung", "NORVAREL-Diagramme erstellen"}
        ' Each call re-queries the rights of user 0 in UserListenIndex order and drops the first
        ' 110. Comparing with a five-element array means exactly places 110 to 114 must remain.
        Dim liste = Function() db.abfrageAusführen("SELECT UserProgrammName FROM UserPermissions WHERE UserNr = 0 ORDER BY UserListenIndex").Rows.Cast(Of DataRow).Skip(110).Select(Function(r) CStr(r(0))).ToArray()
        Assert.Equal(erwartet, liste())
    End Sub
End Class
