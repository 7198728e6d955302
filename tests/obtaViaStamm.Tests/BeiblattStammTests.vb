Imports System.Globalization
Imports System.Threading
Imports hvwDBCon
Imports obtaViaStamm
Imports Xunit

' Objekt-Beiblatt-Jahresdatenstamm, wie das Hauptfenster ihn öffnet, mit den Objekten 1 und 2; Objekt 1 hat eine
' Instandhaltung aus 2023.
Public Class BeiblattStammTests
    ''' <summary>
    ''' Each test instance gets its own data folder, because xUnit creates a new class instance per
    ''' test, so the constructor's inserts never meet rows left over from another test.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb",
        .HvDbPfadDoc = ordner & "\hvwdok.mdb", .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(),
        .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    ''' <summary>
    ''' A direct connection to the mandant database, apart from the form's own, used to seed rows
    ''' and to read back what the form saved.
    ''' </summary>
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}

    Public Sub New()
        ' The de-AT culture makes the comma the decimal separator, which the typed amount
        ' "1234,56" and its read-back in the first test depend on.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' Object 1 has 2023 as its last year and one year row; object 2 has 2022 and no year rows,
        ' which the first test checks right after switching to it.
        For Each befehl In {"INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjLtztBeiblJahr) VALUES (1, 'Hauptstraße 1', 2023)",
                            "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjLtztBeiblJahr) VALUES (2, 'Ring 2', 2022)",
                            "INSERT INTO ObjBeiblJahresSummen (BeiblObjNr, BeiblAufwArt, BeiblJahr, BeiblBetrag, BeiblAfaJahre) VALUES (1, 3, 2023, 1000, 10)"}
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    ''' <summary>
    ''' FormÖffnen receives the info, a tab control placed on a shown host form, and the form
    ''' itself, so the form's controls can take focus and receive keys.
    ''' </summary>
    Private Function Öffnen() As frmBeiblattStamm
        Dim frm As New frmBeiblattStamm
        Dim host As New Form
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Objekt-Beiblatt-Jahresdatenstamm")
        Return frm
    End Function

    ''' <summary>
    ''' Searches the whole control tree below the form; with no match Find returns an empty array
    ''' and the index throws, so a wrong name fails the test at once.
    ''' </summary>
    Private Shared Function Feld(Of T As Control)(frm As Control, name As String) As T
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Joins each row's values with ";", for example object 1 with year 2023 becomes "1;2023";
    ''' decimal values are written in the de-AT format.
    ''' </summary>
    Private Function Tabelle(sql As String) As String()
        Return mand.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join(";", r.ItemArray)).ToArray()
    End Function

    ' Objekt 2 gewählt: es zeigt nur seine Jahreszeilen; das Beiblattjahr und zwei mit Neu angelegte und eingetippte
    ' Jahreszeilen werden für Objekt 2 gespeichert.
    <Fact>
    Public Sub Objekt_JahrUndJahreszeilenEintippen()
        Dim frm = Öffnen()
        Dim objekt = Feld(Of ComboBox)(frm, "SelObjNr")
        objekt.Focus()
        ' Index 1 is object 2, as the expected year 2022 on the next lines shows.
        objekt.SelectedIndex = 1
        Dim zeilen = CType(Feld(Of DataGridView)(frm, "grdJahresSummen").DataSource, DataView)
        Assert.Equal(0, zeilen.Count)
        Dim jahr = Feld(Of Control)(frm, "inpObjLtztBeiblJahr")
        Assert.Equal("2022", jahr.Text)
        jahr.Text = "2024"
        ' Setting Text does not raise Leave; calling the protected OnLeave through reflection runs
        ' the form's leave handling, which takes over the typed year.
        GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(jahr, {EventArgs.Empty})
        ' Each entry holds year, expense type, amount and AfA years in typing order; the first
        ' three fields are left with Tab, the last with Return.
        For Each zeile In {"2024|4|3000|15", "2025|2|1234,56|10"}
            frm.ToolBar.Items("tscmdNeu").PerformClick()
            Dim werte = zeile.Split("|"c)
            For i = 0 To 3
                Tippen(frm, werte(i))
                Drücken(frm, If(i < 3, Keys.Tab, Keys.Return))
            Next
        Next
        frm.ToolBar.Items("tscmdSpeichern").PerformClick()
        Assert.Null(Info.AllgError.ErrorReport)
        Assert.Equal({"1;2023", "2;2024"}, Tabelle("SELECT ObjNummer, ObjLtztBeiblJahr FROM ObjDaten ORDER BY ObjNummer"))
        ' Rows sort by object, then year, so the seeded row of object 1 comes first and 2024 comes
        ' before 2025 for object 2; the amount reads back as "1234,56" under de-AT.
        Assert.Equal({"1;3;2023;1000;10", "2;4;2024;3000;15", "2;2;2025;1234,56;10"}, Tabelle("SELECT * FROM ObjBeiblJahresSummen ORDER BY BeiblObjNr, BeiblJahr"))
    End Sub

    ' Eine mit Neu angelegte und leer gelassene Jahreszeile hat weder Aufwandsart noch Jahr, ihren Schlüssel: Speichern
    ' weist sie mit einer Meldung ab.
    <Fact>
    Public Sub LeereJahreszeile_MitMeldungAbgewiesen()
        Dim frm = Öffnen()
        Dim meldungen As New List(Of String)
        ' A modal box blocks PerformClick; Application.Idle still fires in the box's own message
        ' loop, so the handler records the caption of each modal form and closes it, letting the
        ' click return.
        Dim antworten As EventHandler = Sub()
                                            ' ToArray takes a copy first, because closing forms
                                            ' changes OpenForms while it is being enumerated.
                                            For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToArray()
                                                meldungen.Add(f.Text)
                                                f.Close()
                                            Next
                                        End Sub
        AddHandler Application.Idle, antworten
        frm.ToolBar.Items("tscmdNeu").PerformClick()
        frm.ToolBar.Items("tscmdSpeichern").PerformClick()
        ' The handler is removed right after the save, so later idle events cannot close forms.
        RemoveHandler Application.Idle, antworten
        Assert.Equal({"Fehler"}, meldungen)
        Assert.Equal({"1;3;2023;1000;10"}, Tabelle("SELECT * FROM ObjBeiblJahresSummen"))
    End Sub

    ' Mit Lesezugriff lassen sich die Jahreszeilen nicht ändern.
    <Fact>
    Public Sub Lesezugriff_NurLesen()
        ' The right is set before opening; the grid is expected to be read-only right after the
        ' form opens.
        Info.Zugriffsrecht.ObjBeiblattStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff
        Dim frm = Öffnen()
        Assert.True(Feld(Of DataGridView)(frm, "grdJahresSummen").ReadOnly)
    End Sub
End Class
