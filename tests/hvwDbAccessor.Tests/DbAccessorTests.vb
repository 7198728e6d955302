Imports System.Globalization
Imports System.Threading
Imports hvwDbAccessor
Imports JetOleDb
Imports Xunit

' DbAccessor on a data folder made from the schema: the calls of the parts, with Jet's positional parameters.
Public Class DbAccessorTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for every test, so each test gets its own accessor
    ''' on the hv01.mdb of a folder made by Datenordner.Anlegen.
    ''' </summary>
    Private ReadOnly mandant As New DbAccessor(Datenordner.Anlegen() & "\hv01.mdb", False, Nothing)

    Public Sub New()
        ' The culture decides the text that CStr makes of the date in the delete test; the SQL
        ' there turns that text back into a date with datevalue.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
    End Sub

    <Fact>
    Public Sub Einstellung_MitParameterÄndernUndLesen()
        Assert.True(mandant.ChangeDaten("INSERT INTO AllgEinstellungen VALUES(143, '0', 'MonÜb Protokoll drucken (0=nein, 1=ja)')"))
        ' OLE DB binds Jet parameters by position, so the name @AllgEinstWert only labels the
        ' value for the single ?. If("1", "") yields "1" because its first operand is not Nothing.
        Assert.True(mandant.ChangeDaten("UPDATE AllgEinstellungen  SET AllgEinstWert = ? WHERE AllgEinstNr = " + CStr(143),
                                        New OleDbParameter() {New OleDbParameter("@AllgEinstWert", If("1", ""))}))
        ' Reading the row back shows the parameter reached the column: AllgEinstWert goes from '0'
        ' to '1'.
        Dim zeile = mandant.GetDatenAsDataTable("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 143").Rows(0)
        Assert.Equal("1", zeile("AllgEinstWert"))
        Assert.True(mandant.DoesTableExist("AllgEinstellungen"))
        ' The check answers False, not an error, for a name the test expects to be absent from the
        ' file.
        Assert.False(mandant.DoesTableExist("ObjKanzleiBuchungen2024"))
    End Sub

    <Fact>
    Public Sub Buchung_MitDatumAlsTextUndJaNeinParameterLöschen()
        ' The insert and the delete below both use BbStorno, so the column is added first; the
        ' result of this call is not checked.
        mandant.ChangeDaten("ALTER TABLE BestandnehmerBuchungen ADD COLUMN BbStorno BIT")
        ' The six ? placeholders take the six parameters in array order; the date goes in as a
        ' Date and the flag as Boolean True.
        mandant.ChangeDaten("INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbJournalNr, BbStorno) VALUES (?, ?, ?, ?, ?, ?)",
                            {New OleDbParameter("@BbObjNr", 12), New OleDbParameter("@BbBeNr", "0001"), New OleDbParameter("@BbBnNr", "0002"),
                             New OleDbParameter("@BbDatum", #3/1/2024#), New OleDbParameter("@BbJournalNr", 7), New OleDbParameter("@BbStorno", True)})
        ' Jet keeps a true Yes/No value as -1, which the CAST to INT makes visible.
        Assert.Equal(-1, CInt(mandant.GetDatenAsDataTable("SELECT CAST(BbStorno AS INT) FROM BestandnehmerBuchungen").Rows(0)(0)))
        ' Mid("0001-0002", 1, 4) gives "0001" and Mid("0001-0002", 6) gives "0002", splitting the
        ' two numbers out of one string. The date is passed as text and compared through
        ' datevalue(?).
        Assert.True(mandant.ChangeDaten("DELETE FROM  BestandnehmerBuchungen  WHERE  BbObjNr = ? AND BbBeNr = ? AND BbBnNr = ? AND BbDatum = datevalue(?) AND BbJournalNr = ?",
                                        {New OleDbParameter("@BbObjNr", 12), New OleDbParameter("@BbBeNr", Mid("0001-0002", 1, 4)), New OleDbParameter("@BbBnNr", Mid("0001-0002", 6)),
                                         New OleDbParameter("@BbDatum", CStr(#3/1/2024#)), New OleDbParameter("@BbJournalNr", 7)}))
        ' An empty table means all five conditions matched the booking inserted above.
        Assert.Equal(0, mandant.GetDatenAsDataTable("SELECT * FROM BestandnehmerBuchungen").Rows.Count)
    End Sub

    ' A change leaves nothing open on the connection: once closed, the accessor no longer holds the database file.
    <Fact>
    Public Sub Aendern_UndSchliessen_GibtDieDateiFrei()
        ' This test uses a folder and an accessor of its own, so closing it leaves the shared
        ' mandant accessor open.
        Dim datei = Datenordner.Anlegen() & "\hv01.mdb"
        Dim db As New DbAccessor(datei, False, Nothing)
        Assert.True(db.ChangeDaten("UPDATE AllgEinstellungen SET AllgEinstWert = '1' WHERE AllgEinstNr = 143"))
        db.DbClose()
        ' ls -l on /proc/<pid>/fd lists the files this process holds open, each descriptor with
        ' the path it points to; redirecting the output needs UseShellExecute False.
        Using ls = Process.Start(New ProcessStartInfo("ls", "-l /proc/" & Process.GetCurrentProcess().Id & "/fd") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' The listing shows forward slashes, so the backslashes of the path are turned before
            ' the search.
            Assert.DoesNotContain(datei.Replace("\", "/"), ls.StandardOutput.ReadToEnd())
        End Using
    End Sub
End Class
