Imports System.Globalization
Imports System.Threading
Imports hvwAdressStamm
Imports hvwDBCon
Imports Xunit

' The address master as the main window opens it (New, FormÖffnen into a tab); AdressStamm as the program's updates make it.
Public Class AdressStammTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form
    ' Message boxes on screen: the answer the test gives, and what they said.
    Private antwort As DialogResult = DialogResult.OK
    Private ReadOnly meldungen As New List(Of String)

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        AddHandler Application.Idle, AddressOf Antworten
        ' Updates 52, 81 and 108 of the program (lanvoVan) make the table and the rows 0 and 999999.
        Sql("INSERT INTO AdressStamm VALUES(5,'Huber', 'Anna', '', 'Ringstraße 5', 'A', 1010, 'Wien', '3', '', '', '', '01 555', '', '', 'huber@example.at', '', 2, #12/31/2999#, '')",
            "INSERT INTO AdressStamm VALUES(7,'Maier', '', '', 'Hauptstraße 1', 'A', 4020, 'Linz', '', '', '', '', '', '', '', '', '', 1, #12/31/2999#, '')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf Antworten
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Sub Antworten(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.GetType.Name = "MessageBoxForm").ToArray
            meldungen.Add(f.Text & ": " & String.Join(" ", f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(f))))
            Dim knopf = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = antwort.ToString)
            If knopf Is Nothing Then f.Close() Else knopf.PerformClick()
        Next
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Function Wert(sql As String) As String
        Dim dt = mand.abfrageAusführen(sql)
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0)(0).ToString)
    End Function

    Private Function Öffnen() As frmAdressStamm
        Dim frm As New frmAdressStamm
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Adressstamm")
        Return frm
    End Function

    Private Shared Function Feld(frm As Form, name As String) As Control
        Return frm.Controls.Find(name, True)(0)
    End Function

    ' Leaving a field saves the address. Under Mono the binding writes the text only on validation, after Leave
    ' has saved, so the user's next Leave saves it.
    Private Shared Sub Eingeben(frm As Form, name As String, text As String)
        Feld(frm, name).Focus()
        Feld(frm, name).Text = text
        For Each f In {"SelADRNr", name, "SelADRNr"}
            Feld(frm, f).Focus()
        Next
    End Sub

    ' Addresses 0 and 999999 are not listed; a new address gets the next number after the highest other one.
    <Fact>
    Public Sub Adressstamm_NeueAdresseAnlegenUndSpeichern()
        Using frm = Öffnen()
            Assert.Equal({"5", "7"}, CType(Feld(frm, "SelADRNr"), ComboBox).Items.Cast(Of Object).Select(Function(o) o.ToString))
            Assert.Equal("Huber", Feld(frm, "inpADRName").Text)
            frm.tscmdNeu.PerformClick()
            Assert.Equal("8", Feld(frm, "SelADRNr").Text)
            Eingeben(frm, "inpADRName", "Gruber")
            Assert.Equal("Gruber", Wert("SELECT ADRName FROM AdressStamm WHERE ADRNummer = 8"))
            Assert.Empty(meldungen)
        End Using
    End Sub

    ' An address in use lists its users and cannot be deleted; a free one is deleted once the user confirms.
    <Fact>
    Public Sub Loeschen_NurOhneZuordnung()
        Sql("INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr, AdName) VALUES (4711, 2, 7, 'Maier')")
        Using frm = Öffnen()
            frm.tsMoveNextDS.PerformClick()
            Assert.Equal("7", Feld(frm, "SelADRNr").Text)
            Assert.Contains("Kreditoren:", Feld(frm, "rtbZuordnung").Text)
            Assert.Contains("4711 Hauptstraße 1", Feld(frm, "rtbZuordnung").Text)
            frm.tscmdLoeschen.PerformClick()
            Assert.Contains("Löschen nicht möglich", Assert.Single(meldungen))
            Assert.Equal("1", Wert("SELECT COUNT(*) FROM AdressStamm WHERE ADRNummer = 7"))
            frm.tsMoveFirstDS.PerformClick()
            antwort = DialogResult.Yes
            frm.tscmdLoeschen.PerformClick()
            Assert.Equal("0", Wert("SELECT COUNT(*) FROM AdressStamm WHERE ADRNummer = 5"))
        End Using
    End Sub

    ' A changed address is written into the records that use it (here a creditor).
    <Fact>
    Public Sub Aenderung_WirdInDieStammsaetzeUebernommen()
        Sql("INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr, AdName) VALUES (4711, 2, 7, 'Maier')")
        Using frm = Öffnen()
            frm.tsMoveNextDS.PerformClick()
            Eingeben(frm, "inpADRName", "Maier GmbH")
            Assert.Equal("Maier GmbH|Hauptstraße 1|4020|Linz", String.Join("|", mand.abfrageAusführen("SELECT AdName, AdAnschrift, AdPlz, AdOrt FROM AdDaten WHERE AdNr = 4711").Rows(0).ItemArray))
            Assert.Empty(meldungen)
        End Using
    End Sub

    ' The address update (Hilfsprogramme) for a creditor whose address number is missing in AdressStamm inserts the
    ' address under the next free number.
    <Fact>
    Public Sub Aktualisieren_FehlendeAdresseWirdNeuAngelegt()
        Sql("INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr, AdName, AdAnschrift, AdPLZ, AdOrt) VALUES (4712, 2, 6, 'Berger', 'Gasse 2', 8010, 'Graz')")
        Dim akt As New hvwAktualisiereStamm(Info)
        akt.AktualStammDaten(6, mand.abfrageAusführen("SELECT * FROM AdDaten WHERE AdNr = 4712").Rows(0), hvwAktualisiereStamm.AdressenTyp.Kred)
        Assert.Equal("Berger|Gasse 2|8010|Graz", String.Join("|", mand.abfrageAusführen("SELECT ADRName, ADRStrasse, ADRPlz, ADROrt FROM AdressStamm WHERE ADRNummer = 8").Rows(0).ItemArray))
        Assert.Empty(meldungen)
    End Sub

    ' An address without a street but with a block still gives its address lines.
    <Fact>
    Public Sub Anschrift_OhneStrasseMitBlock()
        Sql("INSERT INTO AdressStamm VALUES(9,'Wald', '', '', '', 'A', 3400, 'Klosterneuburg', '', '', '', 'B', '', '', '', '', '', 1, #12/31/2999#, '')")
        Dim adr As New hvwAdressObjekt(Info)
        Assert.Equal(" B /" & vbNewLine & "A-3400 Klosterneuburg", adr.getAnschriftMehrzeilig(9))
        Assert.Equal(" B /, A-3400 Klosterneuburg", adr.getAnschriftEinzeilig(9))
        Assert.Equal(" B /", adr.getAnschriftOhnePlzOrt(9))
    End Sub
End Class
