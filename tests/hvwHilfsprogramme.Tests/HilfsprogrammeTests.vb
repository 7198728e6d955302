Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwHilfsprogramme
Imports hvwDBCon
Imports Xunit

' The utilities as the main window opens them (New, FormÖffnen into a tab; init(Info) runs there).
Public Class HilfsprogrammeTests
    Implements IDisposable
    ''' <summary>
    ''' Every database path below is built on this folder, and Restore, the compacting test and the
    ''' print previews also write into it.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' The context every form receives through FormÖffnen. The temp path ends with a backslash,
    ''' unlike the folder itself. Booking year 2024 is what the year field shows first and what the
    ''' ObjKanzleiBuchungen2024 table created in the constructor is named after.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
        .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    ''' <summary>
    ''' A single connection is held for the whole test and Sql runs through it, while Wert opens a
    ''' connection of its own for each read.
    ''' </summary>
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ''' <summary>
    ''' Öffnen adds a new TabControl to this host for each form, so disposing the host in Dispose
    ''' also disposes those tab controls.
    ''' </summary>
    Private ReadOnly host As New Form
    ' What the message boxes said (each answered Yes, or closed).
    Private ReadOnly meldungen As New List(Of String)

    Public Sub New()
        ' The culture is set before anything is formatted: de-AT gives comma decimals and
        ' dd.MM.yyyy HH:mm:ss dates, the forms the assertions compare strings against.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' A modal dialog runs its own message loop, and that loop's idle event reaches Antworten
        ' while the click that opened the dialog is still inside ShowDialog.
        AddHandler Application.Idle, AddressOf Antworten
        ' The start checks the database's version (no update is due here); the delete and restore jobs compare it.
        Using update As New lanvoVan.frmUpdate(Info)
            update.init(Info)
            update.checkUpdate()
        End Using
        ' The booking year's table as the program makes it.
        Sql("CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency, BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer, BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long, Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));")
    End Sub

    ''' <summary>
    ''' The Idle registration is undone first so a finished test's handler cannot answer another
    ''' test's dialogs.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf Antworten
        host.Dispose()
        ' The NotifyIcon created in Info's initializer belongs to this class, so it is disposed
        ' here.
        Info.NotifyService.Dispose()
    End Sub

    ''' <summary>
    ''' Works in two passes over the open modal forms. Dialogs other than message boxes get their
    ''' confirming button pressed. Each message box is then recorded in meldungen and answered Yes,
    ''' or closed if it has no Yes button.
    ''' </summary>
    Private Sub Antworten(sender As Object, e As EventArgs)
        ' The print dialog shows the preview; other dialogs (InputBox) keep their proposal: OK.
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.GetType.Name <> "MessageBoxForm").ToArray
            ' The print dialog's preview button is searched for across the whole control tree. For
            ' other dialogs only direct child buttons captioned OK count, so InputBox-style
            ' dialogs keep their proposed value.
            Dim knopf = If(f.GetType.Name = "hvwPrintDialog", f.Controls.Find("cmdVorschau", True).FirstOrDefault, f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = "OK"))
            ' The null-conditional call skips a dialog that has no such button, and this handler
            ' leaves it open.
            CType(knopf, Button)?.PerformClick()
        Next
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.GetType.Name = "MessageBoxForm").ToArray
            ' The entry is "caption: text". The text part joins every non-public instance string
            ' field of the box, read by reflection, so tests split at the first colon to compare
            ' only the caption.
            meldungen.Add(f.Text & ": " & String.Join(" ", f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(f))))
            Dim knopf = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = "Yes")
            ' Answering Yes lets confirmations such as Sicherheitsfrage proceed into the job.
            If knopf Is Nothing Then f.Close() Else knopf.PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' Runs the statements in the order given and keeps no results, so it suits inserts, updates,
    ''' deletes and DDL.
    ''' </summary>
    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    ''' <summary>
    ''' Returns the first row's values joined with "|", or Nothing if there is no row. The values
    ''' are formatted by the current culture, so a currency value reads 12,5 and a COUNT(*) of none
    ''' reads "0".
    ''' </summary>
    Private Function Wert(sql As String, Optional pfad As String = Nothing) As String
        ' When pfad is Nothing the read falls back to the client database. The connection is
        ' disposed after each read, which lets a test read the restore or external file in
        ' between.
        Using con As New hvwDBConNET With {.pfad = If(pfad, Info.HvDbPfadMand)}
            Dim dt = con.abfrageAusführen(sql)
            ' For example, a row holding 1, 0 and OBJ gives "1|0|OBJ". An empty result gives
            ' Nothing, which the tests check with Assert.Null.
            Return If(dt.Rows.Count = 0, Nothing, String.Join("|", dt.Rows(0).ItemArray))
        End Using
    End Function

    ' Addresses in the address register that update 52 of the program (lanvoVan) makes.
    Private Sub Adressstamm(ParamArray adressen() As String)
        ' Each argument supplies the first five values as SQL text: number, name, street, postal
        ' code and town. Every row then gets salutation 0 and the same far end date appended.
        Sql(adressen.Select(Function(a) "INSERT INTO AdressStamm (ADRNummer, ADRName, ADRStrasse, ADRPLZ, ADROrt, AdrAnredeSymbol, AdrEndDatum) VALUES (" & a & ", 0, #12/31/2999#)").ToArray)
    End Sub

    ' The restore database beside the client database (a copy of it, as the program's updates keep it).
    Private Function Restore() As String
        ' Tests call this before inserting their rows, so the copy has the tables but none of
        ' those rows, and any row found there later was moved by a job.
        Directory.CreateDirectory(Path.Combine(ordner, "restore"))
        ' File.Copy without overwrite throws if the target already exists, so Restore can run only
        ' once per test folder.
        File.Copy(Path.Combine(ordner, "hv01.mdb"), Path.Combine(ordner, "restore", "hv01.mdb"))
        Return ordner & "\restore\hv01.mdb"
    End Function

    ''' <summary>
    ''' The form gets a fresh TabControl on the shown host and its type name as caption. The generic
    ''' parameter returns the concrete type, so tests reach members such as tscmdOK without a cast.
    ''' </summary>
    Private Function Öffnen(Of T As quariRa.hvwStandardForm)(frm As T) As T
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        ' The host must be shown: a control's Visible reads false while its parent is hidden, and
        ' a hidden control cannot take focus. Objekt_Loeschen_LetztesObjektBleibt relies on this.
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.GetType.Name)
        Return frm
    End Function

    Private Shared Function Feld(frm As Form, name As String) As Control
        ' Searches the whole control tree, tab pages included, and takes the first match. A name
        ' that matches nothing throws IndexOutOfRangeException on the empty array.
        Return frm.Controls.Find(name, True)(0)
    End Function

    ' Raises a control's event as the user's action does (Leave, Validated).
    Private Shared Sub Auslösen(c As Control, ereignis As String)
        ' Calls Control's protected On<Event> method by reflection. This raises the event to the
        ' form's handlers without needing focus, and Invoke dispatches to an override in the
        ' control's own class. An unknown event name leaves GetMethod returning Nothing, so Invoke
        ' fails.
        GetType(Control).GetMethod("On" & ereignis, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ' Types into the field and leaves it.
    Private Shared Sub Eingeben(frm As Form, name As String, text As String)
        ' Setting Text raises only TextChanged.
        Feld(frm, name).Text = text
        ' The explicit Leave is what makes the form look the number up, for example filling the
        ' name label the tests assert right afterwards.
        Auslösen(Feld(frm, name), "Leave")
    End Sub

    ' Whether the form's start button could be clicked again while the job showed its progress (the progress lets
    ' clicks through).
    Private Shared Function KlickbarWährendFortschritt(frm As Form) As Func(Of Boolean)
        ' Both lambdas capture this flag, so the returned function reads what the TextChanged
        ' handler collected during the job.
        Dim klickbar = False
        ' Each progress change ORs in the start button's Enabled state at that moment, so one
        ' change while the button is enabled makes the result True for good. A job that never
        ' changes the label leaves it False.
        AddHandler Feld(frm, "lblProgress").TextChanged, Sub() klickbar = klickbar Or Feld(frm, "cmdStart").Enabled
        Return Function() klickbar
    End Function

    ' The object with its units, tenants and owners goes into the restore database and comes back from there; the
    ' button can't start either job a second time while it runs.
    <Fact>
    Public Sub Objekt_LoeschenUndWiederherstellen()
        ' Restore comes before the inserts, so the copy starts without these rows.
        Dim rest = Restore()
        ' There are two objects because the last object of a client database is not deleted.
        ' Object 1 carries the unit, tenant and owner that must follow it into the restore copy.
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjAnschrift, ObjPlz, ObjOrt, ObjHvStatusDatum) VALUES (1, 'Haus 1', 'Gasse 1', '1010', 'Wien', #4/1/2024#)",
            "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjAnschrift, ObjPlz, ObjOrt, ObjHvStatusDatum) VALUES (2, 'Haus 2', 'Gasse 2', '1010', 'Wien', #4/1/2024#)",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse) VALUES (1, 1, 'Gasse 1')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 1, 1, 'Huber')",
            "INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, HeName) VALUES (1, 1, 'Maier')")
        Using frm = Öffnen(New frmObjLöschen)
            ' The label shows the object's description, proving that object 1 was looked up before
            ' Start.
            Eingeben(frm, "inpObjNr", "1")
            Assert.Equal("Haus 1", Feld(frm, "lblName").Text)
            ' The hook is attached before the click. The job runs inside PerformClick, so the flag
            ' is read only once the job has finished.
            Dim klickbar = KlickbarWährendFortschritt(frm)
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
            Assert.False(klickbar())
        End Using
        ' After the delete, object 1 and its tenant are gone here, and the tenant and owner rows
        ' sit in the restore copy.
        Assert.Equal("0", Wert("SELECT COUNT(*) FROM ObjDaten WHERE ObjNummer = 1"))
        Assert.Equal("0", Wert("SELECT COUNT(*) FROM BestandnehmerDaten"))
        Assert.Equal("1|1|Huber", Wert("SELECT BnObjNr, BnBeNr, BnName FROM BestandnehmerDaten", rest))
        Assert.Equal("Maier", Wert("SELECT HeName FROM HauseigentümerDaten", rest))
        ' The log row names object 1, unit 0 and kind OBJ; the restore job reads this row.
        Assert.Equal("1|0|OBJ", Wert("SELECT LoeObjNr, LoeBeNr, LoeKz FROM ObjLoeschung"))
        Using frm = Öffnen(New frmObjWiederherstellen)
            ' The grid lists the logged deletions, with object number 1 in its first cell.
            Dim grid = CType(Feld(frm, "gridGeloeschteObjekte"), DataGridView)
            Assert.Equal("1", grid.Rows(0).Cells(0).Value)
            ' Clearing first ensures that row 0 is the only selection.
            grid.ClearSelection()
            grid.Rows(0).Selected = True
            ' The message lists any boxes seen so far, showing why Start might be disabled.
            Assert.True(Feld(frm, "cmdStart").Enabled, String.Join(vbLf, meldungen))
            Dim klickbar = KlickbarWährendFortschritt(frm)
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
            Assert.False(klickbar())
        End Using
        ' The tenant and the object are back here, the object is gone from the restore copy, and
        ' its log row is removed.
        Assert.Equal("1|1|Huber", Wert("SELECT BnObjNr, BnBeNr, BnName FROM BestandnehmerDaten"))
        Assert.Equal("Haus 1", Wert("SELECT ObjBezeichnung FROM ObjDaten WHERE ObjNummer = 1"))
        Assert.Equal("0", Wert("SELECT COUNT(*) FROM ObjDaten", rest))
        Assert.Equal("0", Wert("SELECT COUNT(*) FROM ObjLoeschung"))
        ' Across both jobs exactly one box appeared, the delete's confirmation; the restore asked
        ' nothing.
        Assert.Equal({"Sicherheitsfrage"}, meldungen.Select(Function(m) m.Split(":"c)(0)))
    End Sub
    ' A unit goes with its tenants into the restore database (the other unit stays) and comes back while the
    ' object's month status is the one logged at deletion.
    <Fact>
    Public Sub Bestandseinheit_LoeschenUndWiederherstellen()
        Dim rest = Restore()
        ' Unit 2 and its tenant must stay. The sub-charge of unit 1 must go along into the restore
        ' copy. The existing HE log row for the same numbers must outlive the restore.
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum) VALUES (1, 'Haus 1', #4/1/2024#)",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse, BeTuerNr, BePlz, BeOrt) VALUES (1, 1, 'Gasse 1', '1', '1010', 'Wien')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse) VALUES (1, 2, 'Gasse 1')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 1, 1, 'Huber')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 2, 1, 'Berger')",
            "INSERT INTO SubVorschreibungen (SubVoPoObjNr, SubVoPoBeNr, SubVoPoNr, SubVoPoBetrag, SubVoPoAbDatum) VALUES (1, 1, 1, 100, #1/1/2024#)",
            "INSERT INTO ObjLoeschung (LoeObjNr, LoeBeNr, LoeDatum, LoeKz) VALUES (1, 1, #1/2/2024#, 'HE')")
        Using frm = Öffnen(New frmBeLöschen)
            Eingeben(frm, "inpObjNr", "1")
            Eingeben(frm, "inpBeNr", "1")
            ' The label joins street, door, postal code and town; its text proves both numbers
            ' were looked up.
            Assert.Equal("Gasse 1 Tür: 1, 1010 Wien", Feld(frm, "lblAnschrift").Text)
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
        End Using
        ' Only unit 2 remains here, with its own tenant. Unit 1's tenant and sub-charge of 100 are
        ' in the restore copy.
        Assert.Equal("2", Wert("SELECT BeBeNr FROM BestandseinheitsDaten"))
        Assert.Equal("Berger", Wert("SELECT BnName FROM BestandnehmerDaten"))
        Assert.Equal("Huber", Wert("SELECT BnName FROM BestandnehmerDaten", rest))
        Assert.Equal("100", Wert("SELECT SubVoPoBetrag FROM SubVorschreibungen", rest))
        Using frm = Öffnen(New frmBeWiederherstellen)
            Dim grid = CType(Feld(frm, "gridGeloeschteObjekte"), DataGridView)
            grid.ClearSelection()
            ' The single deletion of kind BE is chosen; the object's status still matches the
            ' logged month, so the restore may run.
            grid.Rows(0).Selected = True
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
        End Using
        ' Both tenants are back and the restore copy holds no unit. Of the log only the unrelated
        ' HE row remains, so the job removed only its own entry.
        Assert.Equal("2", Wert("SELECT COUNT(*) FROM BestandnehmerDaten"))
        Assert.Equal("0", Wert("SELECT COUNT(*) FROM BestandseinheitsDaten", rest))
        Assert.Equal("1|1|HE", Wert("SELECT LoeObjNr, LoeBeNr, LoeKz FROM ObjLoeschung"))
        Assert.Equal({"Sicherheitsfrage"}, meldungen.Select(Function(m) m.Split(":"c)(0)))
    End Sub

    ' An owner goes into the restore database and comes back from there.
    <Fact>
    Public Sub Hauseigentuemer_LoeschenUndWiederherstellen()
        Dim rest = Restore()
        ' Owner 1, who has a booking, is deleted and owner 2 stays. The BE log row with the same
        ' numbers must remain untouched.
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum) VALUES (1, 'Haus 1', #4/1/2024#)",
            "INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, HeName, HeStrasse, HePlz, HeOrt) VALUES (1, 1, 'Maier', 'Weg 2', 1010, 'Wien')",
            "INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, HeName) VALUES (1, 2, 'Gruber')",
            "INSERT INTO HeBuchungen (HbObjNr, HbHeNr, HbDatum, HbBetrag) VALUES (1, 1, #3/1/2024#, 100)",
            "INSERT INTO ObjLoeschung (LoeObjNr, LoeBeNr, LoeDatum, LoeKz) VALUES (1, 1, #1/2/2024#, 'BE')")
        Using frm = Öffnen(New frmHeLöschen)
            Eingeben(frm, "inpObjNr", "1")
            ' The owner number goes into inpBeNr, the field this form has for it; the label then
            ' shows owner 1's name.
            Eingeben(frm, "inpBeNr", "1")
            Assert.Equal("Maier", Feld(frm, "lblName").Text)
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
        End Using
        ' Only owner 2 remains here; owner 1's booking of 100 moved into the restore copy.
        Assert.Equal("Gruber", Wert("SELECT HeName FROM HauseigentümerDaten"))
        Assert.Equal("100", Wert("SELECT HbBetrag FROM HeBuchungen", rest))
        Using frm = Öffnen(New frmHeWiederherstellen)
            Dim grid = CType(Feld(frm, "gridGeloeschteObjekte"), DataGridView)
            grid.ClearSelection()
            grid.Rows(0).Selected = True
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
        End Using
        ' Both owners and the booking are back. Of the log, the unrelated BE row is left.
        Assert.Equal("2", Wert("SELECT COUNT(*) FROM HauseigentümerDaten"))
        Assert.Equal("100", Wert("SELECT HbBetrag FROM HeBuchungen"))
        Assert.Equal("1|1|BE", Wert("SELECT LoeObjNr, LoeBeNr, LoeKz FROM ObjLoeschung"))
        Assert.Equal({"Sicherheitsfrage"}, meldungen.Select(Function(m) m.Split(":"c)(0)))
    End Sub

    ' Only the tenant's data leaves the client database; the unit and its other tenant stay.
    <Fact>
    Public Sub Bestandnehmer_Loeschen()
        Dim rest = Restore()
        ' Two tenants in one unit; only tenant 1 has a booking, of 50.
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum) VALUES (1, 'Haus 1', #4/1/2024#)",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse, BeTuerNr, BePlz, BeOrt) VALUES (1, 1, 'Gasse 1', '1', '1010', 'Wien')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 1, 1, 'Huber')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 1, 2, 'Berger')",
            "INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBetrag) VALUES (1, 1, 1, #3/1/2024#, 50)")
        Using frm = Öffnen(New frmBnLöschen)
            Eingeben(frm, "inpObjNr", "1")
            Eingeben(frm, "inpBeNr", "1")
            ' Object, unit and tenant numbers are each entered with Leave, so the label shows
            ' tenant 1.
            Eingeben(frm, "inpBnNr", "1")
            Assert.Equal("Huber", Feld(frm, "lblName").Text)
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
        End Using
        ' The other tenant and the unit stay here, and the deleted tenant's booking does not.
        Assert.Equal("Berger", Wert("SELECT BnName FROM BestandnehmerDaten"))
        Assert.Equal("1", Wert("SELECT COUNT(*) FROM BestandseinheitsDaten"))
        Assert.Equal("0", Wert("SELECT COUNT(*) FROM BestandnehmerBuchungen"))
        ' The cross join in the restore copy pairs the moved tenant with its moved booking of 50,
        ' each table holding one row.
        Assert.Equal("Huber|50", Wert("SELECT BnName, BbBetrag FROM BestandnehmerDaten, BestandnehmerBuchungen", rest))
        ' The log records object 1, unit 1 and kind BN.
        Assert.Equal("1|1|BN", Wert("SELECT LoeObjNr, LoeBeNr, LoeKz FROM ObjLoeschung"))
    End Sub

    ' Only the sub-tenant's data leaves the client database; the sub-tenant charges of its unit stay for the one that remains.
    <Fact>
    Public Sub SubBestandnehmer_Loeschen()
        Dim rest = Restore()
        ' Two sub-tenants in unit 1, plus one sub-charge of 100 that belongs to the unit.
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum) VALUES (1, 'Haus 1', #4/1/2024#)",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse, BeTuerNr, BePlz, BeOrt) VALUES (1, 1, 'Gasse 1', '1', '1010', 'Wien')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 1, 1, 'Huber')",
            "INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnName) VALUES (1, 1, 1, 'Klein')",
            "INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnName) VALUES (1, 1, 2, 'Lang')",
            "INSERT INTO SubVorschreibungen (SubVoPoObjNr, SubVoPoBeNr, SubVoPoNr, SubVoPoBetrag, SubVoPoAbDatum) VALUES (1, 1, 1, 100, #1/1/2024#)")
        Using frm = Öffnen(New frmSubBnLöschen)
            Eingeben(frm, "inpObjNr", "1")
            Eingeben(frm, "inpBeNr", "1")
            ' The sub-tenant's number goes into inpBnNr; the label then shows sub-tenant 1.
            Eingeben(frm, "inpBnNr", "1")
            Assert.Equal("Klein", Feld(frm, "lblName").Text)
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
        End Using
        ' The other sub-tenant and the main tenant remain here.
        Assert.Equal("Lang", Wert("SELECT SubBnName FROM SubBestandnehmerDaten"))
        Assert.Equal("Huber", Wert("SELECT BnName FROM BestandnehmerDaten"))
        Assert.Equal("Klein", Wert("SELECT SubBnName FROM SubBestandnehmerDaten", rest))
        ' The log records kind SUBBN for object 1 and unit 1.
        Assert.Equal("1|1|SUBBN", Wert("SELECT LoeObjNr, LoeBeNr, LoeKz FROM ObjLoeschung"))
        Assert.Equal("100", Wert("SELECT SubVoPoBetrag FROM SubVorschreibungen"))
        ' The sub-charge was not copied, so the restore table is empty and Wert gives Nothing.
        Assert.Null(Wert("SELECT SubVoPoBetrag FROM SubVorschreibungen", rest))
        Assert.Equal({"Sicherheitsfrage"}, meldungen.Select(Function(m) m.Split(":"c)(0)))
    End Sub
    ' All bookings of the journal in the booking year go (object, tenant and owner bookings); the journal is marked
    ' deleted and no longer listed; the other journal stays.
    <Fact>
    Public Sub BuchungsJournal_Loeschen()
        ' Journal 5 has bookings in all three booking tables, and journal 6 only in the object
        ' bookkeeping. One tenant booking of journal 5 is dated in 2023 and must stay, since only
        ' booking year 2024 is cleared.
        Sql("INSERT INTO BhJahresDaten (BhJahr, BhJournalNr, BhJournalÜbSpezifikation, BhJournalArt, BhJournaldatum) VALUES (2024, 5, 'Direktbuchung', 1, #3/1/2024#)",
            "INSERT INTO BhJahresDaten (BhJahr, BhJournalNr, BhJournalÜbSpezifikation, BhJournalArt, BhJournaldatum) VALUES (2024, 6, 'Direktbuchung', 1, #3/2/2024#)",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuJournalNr) VALUES (1, '2800', #3/1/2024#, 1, 1, 100, 'S', 5)",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuJournalNr) VALUES (1, '4000', #3/1/2024#, 1, 1, 100, 'H', 5)",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuJournalNr) VALUES (1, '2800', #3/2/2024#, 2, 1, 70, 'S', 6)",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuJournalNr) VALUES (1, '4000', #3/2/2024#, 2, 1, 70, 'H', 6)",
            "INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBetrag, BbJournalNr) VALUES (1, 1, 1, #3/1/2024#, 100, 5)",
            "INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBetrag, BbJournalNr) VALUES (1, 1, 1, #3/1/2023#, 40, 5)",
            "INSERT INTO HeBuchungen (HbObjNr, HbHeNr, HbDatum, HbBetrag, HbJournalNr) VALUES (1, 1, #3/1/2024#, 100, 5)")
        Using frm = Öffnen(New frmBuJournalLöschen)
            Eingeben(frm, "inpJournal", "5")
            ' After the journal number is entered, tscmdOK runs the delete. The grid then lists
            ' the remaining journals, with journal 6 in the first row.
            frm.tscmdOK.PerformClick()
            Assert.Equal("6", CType(Feld(frm, "grdJournale"), DataGridView).Rows(0).Cells(1).Value.ToString)
        End Using
        ' DISTINCT yields a single value because only journal 6's two bookings remain.
        Assert.Equal("6", Wert("SELECT DISTINCT BuJournalNr FROM ObjKanzleiBuchungen2024"))
        ' The single tenant booking left is the 40 from the previous year.
        Assert.Equal("40", Wert("SELECT BbBetrag FROM BestandnehmerBuchungen"))
        Assert.Equal("0", Wert("SELECT COUNT(*) FROM HeBuchungen"))
        ' The journal row stays: its description gains a deletion prefix and keeps the old text at
        ' the end. The date inside is not compared.
        Assert.StartsWith("Gelöscht am ", Wert("SELECT BhJournalÜbSpezifikation FROM BhJahresDaten WHERE BhJournalNr = 5"))
        Assert.EndsWith(" Direktbuchung", Wert("SELECT BhJournalÜbSpezifikation FROM BhJahresDaten WHERE BhJournalNr = 5"))
        Assert.Equal({"Sicherheitsfrage"}, meldungen.Select(Function(m) m.Split(":"c)(0)))
    End Sub
    ' The object's last month change is taken back: its bookings go, the journal is marked deleted, the object's month
    ' status goes back one month and its last run is the month change before.
    <Fact>
    Public Sub MonatsUeberleitung_Ruecksetzen()
        ' Info's month status, the client's stored month status and object 1's status all stand at
        ' the same month.
        Info.Monatsstatus = #4/1/2024#
        ' Object 1 ran its last month change as journal 7, with bookings in two tables. Journal 4
        ' is the change before it, and its journal date becomes the object's last run date.
        Sql("UPDATE AllgMandDaten SET MandMonStatusDatum = #4/1/2024#",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjHvStatusDatum, ObjGueltigAbDatum, ObjGueltigBisDatum, ObjLtztMonÜbVerarbDurchfDatum) VALUES (1, 'Gasse 1', #4/1/2024#, #1/1/2020#, #00:00:00#, #3/31/2024#)",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjHvStatusDatum, ObjGueltigAbDatum, ObjGueltigBisDatum) VALUES (2, 'Gasse 2', #4/1/2024#, #1/1/2020#, #00:00:00#)",
            "INSERT INTO BhJahresDaten (BhJahr, BhJournalNr, BhJournalÜbSpezifikation, BhJournalArt, BhJournaldatum, BhJournalObjNr) VALUES (2024, 4, 'Monatswechsel 02.2024', 10, #2/29/2024#, 1)",
            "INSERT INTO BhJahresDaten (BhJahr, BhJournalNr, BhJournalÜbSpezifikation, BhJournalArt, BhJournaldatum, BhJournalObjNr) VALUES (2024, 7, 'Monatswechsel 03.2024', 10, #3/31/2024#, 1)",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuJournalNr) VALUES (1, '2000', #3/1/2024#, 1, 1, 500, 'S', 7)",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuJournalNr) VALUES (1, '4000', #3/1/2024#, 1, 1, 500, 'H', 7)",
            "INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBetrag, BbJournalNr) VALUES (1, 1, 1, #3/1/2024#, 500, 7)")
        Using frm = Öffnen(New frmMonÜbLöschen)
            Dim grid = CType(Feld(frm, "grdMonUebJournale"), DataGridView)
            ' Cells 2, 4 and 5 hold the journal number, the object's status month and the month of
            ' the change, each as MM.yyyy.
            Assert.Equal("7|04.2024|03.2024", String.Join("|", grid.Rows(0).Cells(2).Value, grid.Rows(0).Cells(4).Value, grid.Rows(0).Cells(5).Value))
            grid.Rows(0).Selected = True
            ' tscmdOK runs the reset for the selected row; Antworten answers the confirmation box
            ' with Yes.
            frm.tscmdOK.PerformClick()
        End Using
        ' All of journal 7's object and tenant bookings are gone.
        Assert.Equal("0", Wert("SELECT COUNT(*) FROM ObjKanzleiBuchungen2024"))
        Assert.Equal("0", Wert("SELECT COUNT(*) FROM BestandnehmerBuchungen"))
        Assert.StartsWith("Gelöscht am ", Wert("SELECT BhJournalÜbSpezifikation FROM BhJahresDaten WHERE BhJournalNr = 7"))
        ' The status moves back one month, the last processed status equals the new status, and
        ' the last run date becomes journal 4's journal date.
        Assert.Equal("01.03.2024 00:00:00|01.03.2024 00:00:00|29.02.2024 00:00:00", Wert("SELECT ObjHvStatusDatum, ObjLtztMonÜbVerarbStatusDatum, ObjLtztMonÜbVerarbDurchfDatum FROM ObjDaten WHERE ObjNummer = 1"))
        Assert.Equal({"Bitte Bestätigen Sie"}, meldungen.Select(Function(m) m.Split(":"c)(0)))
    End Sub
    ' The rolled posting of the object's month status goes, with its charges; the original posting runs on again.
    <Fact>
    Public Sub Rollung_Zuruecksetzen()
        ' Posting 101 was rolled from original posting 1. Charge 1 ends the day before rolled
        ' charge 101 begins, and 101 runs to the far end date.
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjHvStatusDatum) VALUES (1, #3/1/2024#)",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoRollOrigPoNr) VALUES (1, 101, #3/1/2024#, 1)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoNr, VoPoBetrag, VoPoAbDatum, VoPoBisDatum, VoPoBnNr) VALUES (1, 1, 1, 100, #1/1/2024#, #2/29/2024#, 1)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoNr, VoPoBetrag, VoPoAbDatum, VoPoBisDatum, VoPoBnNr, VoRollNr) VALUES (1, 1, 101, 100, #3/1/2024#, #12/31/2099#, 1, 1)")
        Using frm = Öffnen(New frmRollungLöschen)
            Feld(frm, "selObjNr").Text = "1"
            ' Setting Text and then raising Validated makes the form load the object's rolled
            ' postings into cmbPosten.
            Auslösen(Feld(frm, "selObjNr"), "Validated")
            ' The combo shows the rolled number and the original number as "101 <-> 1".
            Assert.Equal("101 <-> 1", Feld(frm, "cmbPosten").Text)
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
        End Using
        Assert.Equal("0", Wert("SELECT COUNT(*) FROM ObjEntgPoDaten"))
        ' The single remaining charge is charge 1, which now carries the rolled charge's end date.
        Assert.Equal("1|31.12.2099 00:00:00", Wert("SELECT VoPoNr, VoPoBisDatum FROM Vorschreibungen"))
        Assert.Equal("1", Wert("SELECT COUNT(*) FROM Vorschreibungen"))
        ' One box appeared, captioned Achtung!, and was answered Yes.
        Assert.Equal({"Achtung!"}, meldungen.Select(Function(m) m.Split(":"c)(0)))
    End Sub
    ' A four-digit rolled posting is the one that goes; after an unknown object number nothing of the object chosen before goes.
    <Fact>
    Public Sub Rollung_Zuruecksetzen_VierstelligerPosten_NichtNachUnbekanntemObjekt()
        ' A single rolled posting, 1234, with a four-digit number.
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjHvStatusDatum) VALUES (1, #3/1/2024#)",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoRollOrigPoNr) VALUES (1, 1234, #3/1/2024#, 7)")
        Using frm = Öffnen(New frmRollungLöschen)
            Feld(frm, "selObjNr").Text = "1"
            Auslösen(Feld(frm, "selObjNr"), "Validated")
            ' Object 9 has no ObjDaten row; validating it must make the form drop object 1's
            ' posting.
            Feld(frm, "selObjNr").Text = "9"
            Auslösen(Feld(frm, "selObjNr"), "Validated")
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
            ' Start after the unknown object deleted nothing: the posting is still there.
            Assert.Equal("1", Wert("SELECT COUNT(*) FROM ObjEntgPoDaten"))
            Feld(frm, "selObjNr").Text = "1"
            ' Reloading object 1 selects the posting again, and this time Start removes it.
            Auslösen(Feld(frm, "selObjNr"), "Validated")
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
        End Using
        Assert.Equal("0", Wert("SELECT COUNT(*) FROM ObjEntgPoDaten"))
    End Sub
    ' Tenants whose unit is missing are listed and deleted; the others stay, also one whose unit has no street.
    <Fact>
    Public Sub EinzelneBestandnehmer_PruefenUndLoeschen()
        ' Unit 1 has a street and unit 3 has a row without one, while unit 2 has no row. Only the
        ' tenant of unit 2 lacks a unit.
        Sql("INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse) VALUES (1, 1, 'Gasse 1')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr) VALUES (1, 3)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 1, 1, 'Huber')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 2, 1, 'Berger')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 3, 1, 'Wolf')")
        Using frm = Öffnen(New frmEinzelBnCheck)
            ' The first grid row is the tenant of the missing unit 2.
            Assert.Equal("Berger", CType(Feld(frm, "grdEinzelBn"), DataGridView).Rows(0).Cells("BnName").Value)
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
        End Using
        ' Wert reads the first remaining row; the count of 2 and the tenant of unit 3 confirm that
        ' only unit 2's tenant went.
        Assert.Equal("Huber", Wert("SELECT BnName FROM BestandnehmerDaten"))
        Assert.Equal("2", Wert("SELECT COUNT(*) FROM BestandnehmerDaten"))
        Assert.Equal("1", Wert("SELECT COUNT(*) FROM BestandnehmerDaten WHERE BnName = 'Wolf'"))
        ' No message box appeared.
        Assert.Empty(meldungen)
    End Sub
    ' The objects on the chosen bank account get the new account names; an object on another account keeps its own.
    <Fact>
    Public Sub ObjektKontobezeichnungen_Aendern()
        ' Objects 1 and 2 share one account and its names, and object 3 is on another account.
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjMiIBAN, ObjMikoBezeich, ObjMikoKurzBez) VALUES (1, 'Gasse 1', 'AT611904300234573201', 'Alt', 'A')",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjMiIBAN, ObjMikoBezeich, ObjMikoKurzBez) VALUES (2, 'Gasse 2', 'AT611904300234573201', 'Alt', 'A')",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjMiIBAN, ObjMikoBezeich, ObjMikoKurzBez) VALUES (3, 'Gasse 3', 'AT483200000012345864', 'Anders', 'B')")
        Using frm = Öffnen(New frmObjKontobezÄndern)
            Dim konten = CType(Feld(frm, "cmbObjMiIbanListe"), ComboBox)
            ' Choosing the account fills the old name field from the objects on it.
            konten.SelectedItem = "AT611904300234573201"
            Assert.Equal("Alt", Feld(frm, "inpKontoBezAlt").Text)
            Feld(frm, "inpKontoBezNeu").Text = "Mietkonto Hausverwaltung"
            Feld(frm, "inpKontoKurzBezNeu").Text = "MK HV"
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
        End Using
        ' Object 2 is checked rather than object 1, so the change reached beyond the first object
        ' on the account; object 3 is unchanged.
        Assert.Equal("Mietkonto Hausverwaltung|MK HV", Wert("SELECT ObjMikoBezeich, ObjMikoKurzBez FROM ObjDaten WHERE ObjNummer = 2"))
        Assert.Equal("Anders|B", Wert("SELECT ObjMikoBezeich, ObjMikoKurzBez FROM ObjDaten WHERE ObjNummer = 3"))
        Assert.Empty(meldungen)
    End Sub
    ' A gap in a unit's tenant numbers is reported and corrected, in each object: the tenant before it now moves out a
    ' day earlier, and the missing number moves in and out on the day he moved out.
    <Fact>
    Public Sub BestandnehmerNummern_Pruefen()
        ' In both objects, unit 1 has tenants 1 and 3 but no tenant 2, and tenant 1 moved out the
        ' day before tenant 3 moved in.
        Sql("INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnBezugsDatum, BnAuszugsDatum) VALUES (1, 1, 1, 'Huber', #1/1/2020#, #3/31/2024#)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnBezugsDatum, BnAuszugsDatum) VALUES (1, 1, 3, 'Berger', #4/1/2024#, #00:00:00#)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnBezugsDatum, BnAuszugsDatum) VALUES (2, 1, 1, 'Gruber', #1/1/2020#, #5/31/2024#)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnBezugsDatum, BnAuszugsDatum) VALUES (2, 1, 3, 'Wolf', #6/1/2024#, #00:00:00#)")
        Using frm = Öffnen(New frmBnNrCheck)
            Feld(frm, "inpVonObjNr").Text = "1"
            ' The range 1 to 2 takes in both objects.
            Feld(frm, "inpBisObjNr").Text = "2"
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
        End Using
        ' Tenant 1's move-out date moves back one day.
        Assert.Equal("30.03.2024 00:00:00", Wert("SELECT BnAuszugsDatum FROM BestandnehmerDaten WHERE BnObjNr = 1 AND BnBnNr = 1"))
        Assert.Equal("30.05.2024 00:00:00", Wert("SELECT BnAuszugsDatum FROM BestandnehmerDaten WHERE BnObjNr = 2 AND BnBnNr = 1"))
        ' The tenant inserted as number 2 takes tenant 1's name and tenant 1's old move-out date
        ' as both move-in and move-out.
        Assert.Equal("Gruber|31.05.2024 00:00:00|31.05.2024 00:00:00", Wert("SELECT BnName, BnBezugsDatum, BnAuszugsDatum FROM BestandnehmerDaten WHERE BnObjNr = 2 AND BnBnNr = 2"))
        ' One box per gap, each naming the missing number 2.
        Assert.Equal(2, meldungen.Count)
        Assert.All(meldungen, Sub(m) Assert.Contains("BN: 2 ist nicht existent", m))
    End Sub
    ' A difference between debit and credit of the booking year is evened out by a booking on the fictitious account
    ' 999998 on the date the user confirms; the check then finds none.
    <Fact>
    Public Sub SollHaben_PruefenUndAngleichen()
        ' Debit of 100 against credit of 90, a difference of 10.
        Sql("INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuJournalNr) VALUES (1, '2800', #3/1/2024#, 1, 1, 100, 'S', 5)",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuJournalNr) VALUES (1, '4000', #3/1/2024#, 1, 1, 90, 'H', 5)")
        Using frm = Öffnen(New frmSHprüfen)
            ' tscmdOK runs the check. The date for the evening-out booking comes from an input
            ' dialog whose proposal Antworten accepts with OK. The label then reports no
            ' difference.
            frm.tscmdOK.PerformClick()
            Assert.Contains("Keine Differenz", Feld(frm, "lblErgebnisSH").Text)
        End Using
        ' The evening-out booking is on object 0, account 999998, dated the year's last day, with
        ' booking number 1. It is 10 on the credit side, because debit was 10 higher.
        Assert.Equal("0|999998|31.12.2024 00:00:00|1|10|H|99", Wert("SELECT BuObjNr, BuKontoNr, BuDatum, BuNr, BuBetrag, BuSH, BuHerkunft FROM ObjKanzleiBuchungen2024 WHERE BuKontoNr = '999998'"))
        ' A balance row for the year, object 0 and account 999998 is written as well.
        Assert.Equal("2024|0|999998|1", Wert("SELECT SsJJ, SsObjNr, SsKontoNr, SsBuNr FROM ObjKanzleiSalden"))
        Assert.Equal({"ermittelte Soll-/Haben-Summen"}, meldungen.Select(Function(m) m.Split(":"c)(0)))
    End Sub
    ' The client database is checked and compacted into a new file under its name; the old file stays beside it as
    ' COPYhv01.mdb. The data are the same.
    <Fact>
    Public Sub Datenbank_ReparierenUndVerdichten()
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung) VALUES (1, 'Haus 1')")
        ' The shared connection is closed so the test holds no connection on the file while it is
        ' compacted.
        mand.schließen()
        Using frm = Öffnen(New frmRepairDb)
            CType(Feld(frm, "cmdMandDbVerarb"), Button).PerformClick()
        End Using
        ' The old file sits beside the new one.
        Assert.True(File.Exists(Path.Combine(ordner, "COPYhv01.mdb")))
        ' Wert opens a new connection and reads the compacted file under the old name, with the
        ' same data.
        Assert.Equal("Haus 1", Wert("SELECT ObjBezeichnung FROM ObjDaten"))
        Assert.Equal({"Erfolg"}, meldungen.Select(Function(m) m.Split(":"c)(0)))
    End Sub
    ' All indexation settings of the units go.
    <Fact>
    Public Sub Wertsicherungseinstellungen_Zuruecksetzen()
        ' A single indexation setting; the job is expected to clear the whole table.
        Sql("INSERT INTO BeWertsDaten (BeWsObjNr, BeWsBeNr, BeWsPoNr, BeWsIndexArt) VALUES (1, 1, 1, 3)")
        Using frm = Öffnen(New frmWertsicherungsdatenReset)
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
        End Using
        Assert.Equal("0", Wert("SELECT COUNT(*) FROM BeWertsDaten"))
        ' The one box, Bestätigen, was answered Yes.
        Assert.Equal({"Bestätigen"}, meldungen.Select(Function(m) m.Split(":"c)(0)))
    End Sub

    ' A tenant without an address gets a new one in the register; a tenant's changed name goes into his address, also
    ' when another address was merged into it; a creditor at a merged address gets none; the changes are printed.
    <Fact>
    Public Sub Adressen_Synchronisieren()
        ' Print previews are written into a folder under the test folder, where the test later
        ' reads AdressenSync.txt.
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Vorschau"))
        ' Address 5 is active, while address 7 exists only among the inactive addresses, merged
        ' into 5.
        Adressstamm("5, 'Huber', 'Gasse 1', 1010, 'Wien'")
        ' Tenant 1 points at 5 under a changed name, and tenant 2 at 999999, which no address has.
        ' A creditor points at the merged address 7.
        Sql("INSERT INTO AdressStamm_InaktiveAdr (ADRNummer, ADRName, AdrMergedWithAdrNr) VALUES (7, 'Anna Huber', 5)",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse, BePlz, BeOrt) VALUES (1, 1, 'Gasse 1', '1010', 'Wien')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse, BePlz, BeOrt) VALUES (1, 2, 'Gasse 1', '1010', 'Wien')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr) VALUES (1, 1, 1, 'Huber-Maier', 5)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr) VALUES (1, 2, 1, 'Berger', 999999)",
            "INSERT INTO AdDaten (AdNr, AdArtCode, AdName, AdrNr) VALUES (1, 2, 'Kraus', 7)")
        Using frm = Öffnen(New frmAktualisierAdressen)
            ' Only the tenant register box is set here; the other boxes keep their defaults.
            CType(Feld(frm, "chkBnStamm"), CheckBox).Checked = True
            frm.tscmdOK.PerformClick()
        End Using
        ' The tenant's changed name went into address 5.
        Assert.Equal("Huber-Maier", Wert("SELECT ADRName FROM AdressStamm WHERE ADRNummer = 5"))
        ' The creditor at the merged address received no new address entry.
        Assert.Null(Wert("SELECT ADRNummer FROM AdressStamm WHERE ADRName = 'Kraus'"))
        Dim neu = Wert("SELECT AdrNr FROM BestandnehmerDaten WHERE BnBeNr = 2")
        Assert.NotEqual("999999", neu)
        ' Tenant 2 got a new address number, and that address carries the tenant's name.
        Assert.Equal("Berger", Wert("SELECT ADRName FROM AdressStamm WHERE ADRNummer = " & neu))
        ' Antworten pressed the print dialog's preview button, so the report lies in the preview
        ' folder.
        Dim druck = File.ReadAllText(Path.Combine(ordner, "Vorschau", "AdressenSync.txt"))
        Assert.Contains("Huber-Maier", druck)
        Assert.Contains("Berger", druck)
        Assert.Empty(meldungen)
    End Sub

    ' Cancelled by the user after the first tenant got a new address, with only the tenants' box of the first loop
    ' checked: the tenant keeps the new number, the next one gets none.
    <Fact>
    Public Sub Adressen_Synchronisieren_Abbruch()
        ' Neither tenant has an address, so each would receive a new one.
        Sql("INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse, BePlz, BeOrt) VALUES (1, 1, 'Gasse 1', '1010', 'Wien')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 1, 1, 'Berger')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 2, 1, 'Huber')")
        Using frm = Öffnen(New frmAktualisierAdressen)
            CType(Feld(frm, "chkListeDrucken"), CheckBox).Checked = False
            ' With list printing and chkVersand unchecked, no print dialog comes into the run.
            CType(Feld(frm, "chkVersand"), CheckBox).Checked = False
            Dim abbrechen = True
            AddHandler Feld(frm, "lblProgress").TextChanged, Sub()
                                                                 ' The flag is cleared before the click, so later
                                                                 ' progress changes, including any the cancel itself
                                                                 ' causes, press Abbruch no more.
                                                                 If abbrechen Then abbrechen = False : frm.tscmdAbbruch.PerformClick()
                                                             End Sub
            frm.tscmdOK.PerformClick()
        End Using
        ' The join finds the first tenant's new address, carrying its name.
        Assert.Equal("Berger", Wert("SELECT ADRName FROM AdressStamm, BestandnehmerDaten WHERE ADRNummer = AdrNr AND BnBeNr = 1"))
        ' The second tenant still has no address number.
        Assert.Null(Wert("SELECT AdrNr FROM BestandnehmerDaten WHERE BnBeNr = 2 AND AdrNr IS NOT NULL"))
    End Sub

    ' A run stopped by an error (a creditor without a name) leaves nothing of its report to the next run's printout.
    <Fact>
    Public Sub Adressen_Synchronisieren_NachFehler()
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Vorschau"))
        Sql("INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse, BePlz, BeOrt) VALUES (1, 1, 'Gasse 1', '1010', 'Wien')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 1, 1, 'Berger')",
            "INSERT INTO AdDaten (AdNr, AdArtCode) VALUES (1, 2)")
        Using frm = Öffnen(New frmAktualisierAdressen)
            frm.tscmdOK.PerformClick()
            ' Between the runs the tenant is renamed and the creditor removed, so the second run
            ' goes through.
            Sql("UPDATE BestandnehmerDaten SET BnName = 'Huber'", "DELETE FROM AdDaten")
            frm.tscmdOK.PerformClick()
        End Using
        ' The second printout must hold only the new name, with nothing left over from the stopped
        ' run.
        Assert.DoesNotContain("Berger", File.ReadAllText(Path.Combine(ordner, "Vorschau", "AdressenSync.txt")))
    End Sub

    ' The user picks address 5, Huber, in the address selection that the merger opens.
    Private Shared Function HuberWählen() As EventHandler
        ' On each idle pass the handler looks for a visible address selection form and fills in
        ' its chosen number and name, as the user's pick would, then closes it. With none open it
        ' does nothing.
        Return Sub()
                   ' The Visible filter skips address forms that exist but are not shown.
                   Dim d = Application.OpenForms.OfType(Of hvwAuswahlhilfen.frmAdressen).FirstOrDefault(Function(f) f.Visible)
                   If d Is Nothing Then Return
                   d.ausgewählteObjNummer = 5
                   d.ausgewählterName = "Huber"
                   d.Close()
               End Sub
    End Function

    ' The addresses chosen beside the picked one are merged into it: their users point at it, they move to the
    ' inactive addresses and leave the register.
    <Fact>
    Public Sub Adressen_Zusammenfuehren()
        ' Addresses 5 and 7, with a tenant that uses 7.
        Adressstamm("5, 'Huber', 'Gasse 1', 1010, 'Wien'", "7, 'Anna Huber', 'Gasse 1', 1010, 'Wien'")
        Sql("INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr) VALUES (1, 1, 1, 'Anna Huber', 7)")
        Dim auswahl As EventHandler = HuberWählen()
        ' The handler is added only around the choose button: the selection form opens inside that
        ' click.
        AddHandler Application.Idle, auswahl
        Using frm = Öffnen(New frmAdressenMerger)
            CType(Feld(frm, "btnAdrWaehlen"), Button).PerformClick()
            ' Removed straight away so it cannot answer a later form.
            RemoveHandler Application.Idle, auswahl
            ' For the picked address 5 the similar-names grid lists address 7.
            Assert.Equal("7", CType(Feld(frm, "grdSimiliarNames"), DataGridView).Rows(0).Cells(0).Value.ToString)
            ' All similar addresses are added to the merge, and tscmdOK runs it.
            CType(Feld(frm, "btnAddAll"), Button).PerformClick()
            frm.tscmdOK.PerformClick()
        End Using
        ' The tenant now points at 5, and address 7 has left the register for the inactive
        ' addresses, marked as merged into 5.
        Assert.Equal("5", Wert("SELECT AdrNr FROM BestandnehmerDaten"))
        Assert.Equal("0", Wert("SELECT COUNT(*) FROM AdressStamm WHERE ADRNummer = 7"))
        Assert.Equal("Anna Huber|5", Wert("SELECT ADRName, AdrMergedWithAdrNr FROM AdressStamm_InaktiveAdr"))
        Assert.Empty(meldungen)
    End Sub
    ' With the similar names sorted by the user, the address chosen there is the one merged; the other stays.
    <Fact>
    Public Sub Adressen_Zusammenfuehren_SortierteListe()
        ' Addresses 7 and 8 are both similar to the picked 5.
        Adressstamm("5, 'Huber', 'Gasse 1', 1010, 'Wien'", "7, 'Anna Huber', 'Gasse 1', 1010, 'Wien'", "8, 'Franz Huber', 'Gasse 1', 1010, 'Wien'")
        Dim auswahl As EventHandler = HuberWählen()
        AddHandler Application.Idle, auswahl
        Using frm = Öffnen(New frmAdressenMerger)
            CType(Feld(frm, "btnAdrWaehlen"), Button).PerformClick()
            RemoveHandler Application.Idle, auswahl
            Dim grid = CType(Feld(frm, "grdSimiliarNames"), DataGridView)
            ' Sorting column 0 descending puts 8 in row 0. The merge must use the address of the
            ' selected row, not the row's position in the unsorted data.
            grid.Sort(grid.Columns(0), System.ComponentModel.ListSortDirection.Descending)
            grid.ClearSelection()
            grid.Rows(0).Selected = True
            CType(Feld(frm, "btnAddAdresse"), Button).PerformClick()
            frm.tscmdOK.PerformClick()
        End Using
        ' Address 8 left the register, while address 7 stays.
        Assert.Equal("0", Wert("SELECT COUNT(*) FROM AdressStamm WHERE ADRNummer = 8"))
        Assert.Equal("Anna Huber", Wert("SELECT ADRName FROM AdressStamm WHERE ADRNummer = 7"))
    End Sub
    ' Tenant and owner bookings of the year whose journal has no booking in the object bookkeeping are listed.
    <Fact>
    Public Sub BnHeBuchungen_Analysieren()
        ' Journal 5 has an object booking and journal 9 has none. Tenant bookings sit in journals
        ' 5 and 9, with one of journal 9's in the previous year, and there is an owner booking in
        ' journal 9.
        Sql("INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuJournalNr) VALUES (1, '2000', #3/1/2024#, 1, 1, 500, 'S', 5)",
            "INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr, BbBetrag, BbJournalNr) VALUES (1, 1, 1, #3/1/2024#, 1, 1, 500, 5)",
            "INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr, BbBetrag, BbJournalNr) VALUES (1, 1, 1, #4/1/2024#, 2, 1, 500, 9)",
            "INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr, BbBetrag, BbJournalNr) VALUES (1, 1, 1, #4/1/2023#, 3, 1, 500, 9)",
            "INSERT INTO HeBuchungen (HbObjNr, HbHeNr, HbDatum, HbBelegNr, HbNr, HbBetrag, HbJournalNr) VALUES (1, 2, #4/1/2024#, 4, 1, 80, 9)")
        Using frm = Öffnen(New frmBnHeBuchungsprüfer)
            ' The year field starts at Info's booking year.
            Assert.Equal("2024", Feld(frm, "inpBuJahr").Text)
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
            Dim liste = CType(CType(Feld(frm, "grdErgebnis"), DataGridView).DataSource, DataTable)
            ' Expected are only the tenant booking of journal 9 in the year and the owner booking.
            ' The owner row holds owner number 2 in BeHeNr and 0 as tenant number.
            Assert.Equal({"BN|1|1|1|9", "HE|1|2|0|9"}, liste.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r("Art"), r("ObjNr"), r("BeHeNr"), r("BnNr"), r("JournalNr"))))
        End Using
    End Sub

    ' Charges of one posting whose periods overlap are listed, both of them; consecutive periods are not.
    <Fact>
    Public Sub Vorschreibungen_Analysieren()
        ' For posting 1, the first charge ends after the second begins, so the two overlap. For
        ' posting 2, the second charge starts the day after the first ends.
        Sql("INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoAbDatum, VoPoBisDatum) VALUES (1, 1, 1, 1, 100, #1/1/2024#, #3/31/2024#)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoAbDatum, VoPoBisDatum) VALUES (1, 1, 1, 1, 110, #3/1/2024#, #12/31/2099#)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoAbDatum, VoPoBisDatum) VALUES (1, 1, 1, 2, 20, #1/1/2024#, #2/29/2024#)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoAbDatum, VoPoBisDatum) VALUES (1, 1, 1, 2, 25, #3/1/2024#, #12/31/2099#)")
        Using frm = Öffnen(New frmVoSatzCheck)
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
            Dim liste = CType(CType(Feld(frm, "grdErgebnis"), DataGridView).DataSource, DataTable)
            ' Both overlapping charges of posting 1 are listed, and none of posting 2.
            Assert.Equal({"1|100", "1|110"}, liste.Rows.Cast(Of DataRow).Select(Function(r) r("VoPoNr") & "|" & r("VoPoBetrag")))
            ' The progress label gives the count of listed rows.
            Assert.Equal("2 Datensätze gefunden.", Feld(frm, "lblProgress").Text)
        End Using
    End Sub

    ' Charges starting after the first of a month, ending before a month's last day or before they start are listed
    ' with their fault.
    <Fact>
    Public Sub Vorschreibungsdatuemer_Analysieren()
        ' Charge 1 is correct. Charge 2 starts mid-month, charge 3 ends the day before its month's
        ' last day, and charge 4 ends before it starts.
        Sql("INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoAbDatum, VoPoBisDatum) VALUES (1, 1, 1, 1, 100, #1/1/2024#, #2/29/2024#)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoAbDatum, VoPoBisDatum) VALUES (1, 1, 1, 2, 100, #1/15/2024#, #12/31/2099#)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoAbDatum, VoPoBisDatum) VALUES (1, 1, 1, 3, 100, #1/1/2024#, #3/30/2024#)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoAbDatum, VoPoBisDatum) VALUES (1, 1, 1, 4, 100, #3/1/2024#, #1/31/2024#)")
        Using frm = Öffnen(New frmVoDatumCheck)
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
            Dim liste = CType(CType(Feld(frm, "grdErgebnis"), DataGridView).DataSource, DataTable)
            ' Each faulty charge appears once with its own fault text, in posting order.
            Assert.Equal({"2|Ab-Datum nicht Monatserster", "3|Bis-Datum nicht Monatsletzter", "4|Bis-Datum vor Ab-Datum"}, liste.Rows.Cast(Of DataRow).Select(Function(r) r("VoPoNr") & "|" & r("Fehler")))
        End Using
    End Sub

    ' A SEPA data carrier whose header counts or sums other than its transactions, or with a wrong IBAN check digit,
    ' is reported; a correct collection is not.
    <Fact>
    Public Sub Normdatentraeger_Kontrollieren()
        ' The group header claims 3 transactions but the payment block holds 2, and both control
        ' sums of 150 match 100 plus 50.
        Dim datei = Path.Combine(ordner, "Einzug.xml")
        File.WriteAllText(datei, "<?xml version=""1.0""?><Document xmlns=""urn:iso:std:iso:20022:tech:xsd:pain.008.001.02""><CstmrDrctDbtInitn>" &
            "<GrpHdr><MsgId>1</MsgId><NbOfTxs>3</NbOfTxs><CtrlSum>150.00</CtrlSum></GrpHdr>" &
            "<PmtInf><PmtInfId>EinzHV1-FRST</PmtInfId><NbOfTxs>2</NbOfTxs><CtrlSum>150.00</CtrlSum>" &
            "<DrctDbtTxInf><InstdAmt Ccy=""EUR"">100.00</InstdAmt><Dbtr><Nm>Huber</Nm></Dbtr><DbtrAcct><Id><IBAN>AT611904300234573201</IBAN></Id></DbtrAcct></DrctDbtTxInf>" &
            "<DrctDbtTxInf><InstdAmt Ccy=""EUR"">50.00</InstdAmt><Dbtr><Nm>Berger</Nm></Dbtr><DbtrAcct><Id><IBAN>AT611904300234573202</IBAN></Id></DbtrAcct></DrctDbtTxInf>" &
            "</PmtInf></CstmrDrctDbtInitn></Document>")
        Using frm = Öffnen(New frmNormdatCheck)
            Feld(frm, "inpDatei").Text = datei
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
            Dim liste = CType(CType(Feld(frm, "grdErgebnis"), DataGridView).DataSource, DataTable)
            ' Two findings: the header count with claimed 3 and found 2, and the second debtor's
            ' account. The matching sums raise nothing.
            Assert.Equal({"Dateikopf|Anzahl|3|2", "Berger|IBAN|AT611904300234573202|Prüfziffer falsch"}, liste.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
        End Using
    End Sub
    ' The chosen object goes with its tenants into the external client database (beside it its hv00.mdb; the path as
    ' the file dialog gives it) and is locked here; played back, it is free here again.
    <Fact>
    Public Sub Objekt_AuslagernUndRueckspielen()
        ' A second data folder serves as the external client database.
        Dim extern = Datenordner.Anlegen()
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjHvStatusDatum, ObjAuslSperr) VALUES (1, 'Gasse 1', #4/1/2024#, 0)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 1, 1, 'Huber')")
        Using frm = Öffnen(New frmObjAuslagern)
            Eingeben(frm, "inpExterneDB", Path.Combine(extern, "hv01.mdb"))
            ' Row 0 of the internal grid is object 1, the only object.
            CType(Feld(frm, "grdIntern"), DataGridView).Rows(0).Selected = True
            CType(Feld(frm, "cmdAuslagern"), Button).PerformClick()
            ' The external copy has the object unlocked (0) together with its tenant.
            Assert.Equal("Gasse 1|0", Wert("SELECT ObjAnschrift, ObjAuslSperr FROM ObjDaten", extern & "\hv01.mdb"))
            Assert.Equal("Huber", Wert("SELECT BnName FROM BestandnehmerDaten", extern & "\hv01.mdb"))
            ' Here the object is now locked.
            Assert.Equal("1", Wert("SELECT ObjAuslSperr FROM ObjDaten"))
            ' Changes made here before playback: the tenant is renamed and two account rows for
            ' the year are added.
            Sql("UPDATE BestandnehmerDaten SET BnName = 'Gelöscht'",
                "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung) VALUES (2024, '2800', 'Bank')",
                "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung) VALUES (2024, '4000', 'Miete')")
            CType(Feld(frm, "grdExtern"), DataGridView).Rows(0).Selected = True
            CType(Feld(frm, "cndRueckspielen"), Button).PerformClick()
        End Using
        ' Playback brings the tenant back from the external copy and clears the lock here.
        Assert.Equal("Huber|0", Wert("SELECT BnName, ObjAuslSperr FROM BestandnehmerDaten, ObjDaten"))
        ' The two account rows made here also reached the external database.
        Assert.Equal("2", Wert("SELECT COUNT(*) FROM ObjKanzleiKontenstamm", extern & "\hv01.mdb"))
        ' No message box appeared in either direction.
        Assert.Empty(meldungen)
    End Sub
    ' The current client database chosen as the external one, as the file dialog gives its path ("/"; the program's
    ' own path has "\"), is refused with the balloon, and Auslagern then deletes nothing here.
    <Fact>
    Public Sub Objekt_Auslagern_AktuelleMandantendatenbankAbgewiesen()
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjHvStatusDatum, ObjAuslSperr) VALUES (1, 'Gasse 1', #4/1/2024#, 0)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 1, 1, 'Huber')")
        Using frm = Öffnen(New frmObjAuslagern)
            Eingeben(frm, "inpExterneDB", Path.Combine(ordner, "hv01.mdb"))
            ' The refusal appears as an open form whose text starts with the warning.
            Assert.Contains(Application.OpenForms.Cast(Of Form), Function(f) f.Text.StartsWith("Es wurde die aktuelle Mandantendatenbank ausgewählt."))
            CType(Feld(frm, "grdIntern"), DataGridView).Rows(0).Selected = True
            CType(Feld(frm, "cmdAuslagern"), Button).PerformClick()
        End Using
        ' The tenant and the unlocked object are untouched here.
        Assert.Equal("Huber|0", Wert("SELECT BnName, ObjAuslSperr FROM BestandnehmerDaten, ObjDaten"))
    End Sub
    ' Deleting a settlement journal makes its results bookable again; deleting a collection journal makes its data
    ' carrier bookable again; a month change journal is refused.
    <Fact>
    Public Sub BuchungsJournal_Loeschen_SetztAbrechnungUndEinzugZurueck()
        ' Journal 7 of kind 51 is referenced by a settlement result. Journal 8 of kind 20 is the
        ' first journal of a collection file. Journal 9 of kind 10 has two object bookings.
        Sql("INSERT INTO BhJahresDaten (BhJahr, BhJournalNr, BhJournalÜbSpezifikation, BhJournalArt) VALUES (2024, 7, 'He-Abrechnungs-Buchungen', 51)",
            "INSERT INTO BhJahresDaten (BhJahr, BhJournalNr, BhJournalÜbSpezifikation, BhJournalArt) VALUES (2024, 8, 'Einzüge', 20)",
            "INSERT INTO BhJahresDaten (BhJahr, BhJournalNr, BhJournalÜbSpezifikation, BhJournalArt) VALUES (2024, 9, 'Monatswechsel 03.2024', 10)",
            "INSERT INTO AbrErgebnisse (AbrJahr, AbrArt, AbrObjNr, AbrHeBeNr, AbrBnBnNr, AbrPos, AbrFortlNr, AbrMwstProz, AbrErgBetrag, AbrJournalNr) VALUES (2024, 20, 1, 1, 0, 0, 1, 0, 80, 7)",
            "INSERT INTO EinzugAusgabeVerbuchen (EvDateiname, EvJournalNrFirst, EvJournalNrNext) VALUES ('Einzug.xml', 8, -1)",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuJournalNr) VALUES (1, '2000', #3/1/2024#, 1, 1, 500, 'S', 9)",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuJournalNr) VALUES (1, '4000', #3/1/2024#, 1, 1, 500, 'H', 9)")
        Using frm = Öffnen(New frmBuJournalLöschen)
            ' The three journals are deleted one after another in the same open form.
            For Each journal In {"7", "8", "9"}
                Eingeben(frm, "inpJournal", journal)
                frm.tscmdOK.PerformClick()
            Next
        End Using
        ' The settlement result's journal number is reset to 0.
        Assert.Equal("0", Wert("SELECT AbrJournalNr FROM AbrErgebnisse"))
        ' The collection file's first journal is reset to 0, while its next journal keeps -1.
        Assert.Equal("0|-1", Wert("SELECT EvJournalNrFirst, EvJournalNrNext FROM EinzugAusgabeVerbuchen"))
        ' Journal 9's two bookings remain.
        Assert.Equal("2", Wert("SELECT COUNT(*) FROM ObjKanzleiBuchungen2024"))
        ' Two confirmations, then the refusal for journal 9.
        Assert.Equal({"Sicherheitsfrage", "Sicherheitsfrage", "Löschung nicht möglich."}, meldungen.Select(Function(m) m.Split(":"c)(0)))
    End Sub

    ' An object whose unit was deleted before joins that unit's data in the restore database: no tenant is lost.
    <Fact>
    Public Sub Objekt_Loeschen_NachGeloeschterBestandseinheit()
        ' Both jobs move rows into the same restore copy.
        Dim rest = Restore()
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum) VALUES (1, 'Haus 1', #4/1/2024#)",
            "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum) VALUES (2, 'Haus 2', #4/1/2024#)",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse) VALUES (1, 1, 'Gasse 1')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse) VALUES (1, 2, 'Gasse 1')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 1, 1, 'Huber')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName) VALUES (1, 2, 1, 'Berger')")
        Using frm = Öffnen(New frmBeLöschen)
            Eingeben(frm, "inpObjNr", "1")
            Eingeben(frm, "inpBeNr", "2")
            ' Unit 2 and its tenant go into the restore copy first.
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
        End Using
        Using frm = Öffnen(New frmObjLöschen)
            Eingeben(frm, "inpObjNr", "1")
            ' Then the whole object follows with unit 1's tenant.
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
        End Using
        Assert.Equal("0", Wert("SELECT COUNT(*) FROM BestandnehmerDaten"))
        ' The restore copy holds both tenants: unit 2's from the earlier job and unit 1's from
        ' this one.
        Assert.Equal("2", Wert("SELECT COUNT(*) FROM BestandnehmerDaten", rest))
        Assert.Equal("1", Wert("SELECT COUNT(*) FROM BestandnehmerDaten WHERE BnName = 'Huber'", rest))
    End Sub

    ' The last object of the client database is not deleted.
    <Fact>
    Public Sub Objekt_Loeschen_LetztesObjektBleibt()
        ' The return value is not needed; the copy only has to exist.
        Restore()
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum) VALUES (1, 'Haus 1', #4/1/2024#)")
        Using frm = Öffnen(New frmObjLöschen)
            Eingeben(frm, "inpObjNr", "1")
            ' Visible can read true only because the host is shown.
            Assert.True(Feld(frm, "lblEinzigesObjekt").Visible)
            ' With only one object, Start stays disabled and nothing is deleted.
            Assert.False(Feld(frm, "cmdStart").Enabled)
        End Using
        Assert.Equal("1", Wert("SELECT COUNT(*) FROM ObjDaten"))
    End Sub

    ' A deleted unit comes back only while its object stands at the month status of the deletion.
    <Fact>
    Public Sub Bestandseinheit_Wiederherstellen_NurImMonatDerLoeschung()
        Dim rest = Restore()
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum) VALUES (1, 'Haus 1', #4/1/2024#)",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse) VALUES (1, 1, 'Gasse 1')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse) VALUES (1, 2, 'Gasse 1')")
        Using frm = Öffnen(New frmBeLöschen)
            Eingeben(frm, "inpObjNr", "1")
            Eingeben(frm, "inpBeNr", "1")
            CType(Feld(frm, "cmdStart"), Button).PerformClick()
        End Using
        ' After the deletion, the object's status moves one month on, so it no longer equals the
        ' logged month.
        Sql("UPDATE ObjDaten SET ObjHvStatusDatum = #5/1/2024#")
        Using frm = Öffnen(New frmBeWiederherstellen)
            Dim grid = CType(Feld(frm, "gridGeloeschteObjekte"), DataGridView)
            grid.ClearSelection()
            grid.Rows(0).Selected = True
            ' Selecting the row leaves Start disabled.
            Assert.False(Feld(frm, "cmdStart").Enabled)
        End Using
        ' The unit is still in the restore copy.
        Assert.Equal("1", Wert("SELECT COUNT(*) FROM BestandseinheitsDaten", rest))
        ' The delete's confirmation came first, then the refusal when the row was selected.
        Assert.Equal({"Sicherheitsfrage", "Wiederherstellung nicht möglich"}, meldungen.Select(Function(m) m.Split(":"c)(0)))
    End Sub
End Class
