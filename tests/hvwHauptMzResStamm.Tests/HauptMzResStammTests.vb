Imports System.Globalization
Imports System.Threading
Imports hvwHauptMzResStamm
Imports hvwDBCon
Imports Xunit

' The yearly main-rent reserve sums of an object, opened as the main window does (New, FormÖffnen into a tab).
Public Class HauptMzResStammTests
    Implements IDisposable
    ''' <summary>
    ''' A fresh folder per test instance; only the two database paths are set, as these tests print
    ''' nothing.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' ObjLtztHmzresJahr 0 leaves the last processing year unset, so all stored years are
        ' shown; the ten-year test sets it to 2023.
        mand.abfrageAusführen("INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt, ObjLtztHmzresJahr) VALUES (12, 'Hauptstraße 1', '1010', 'Wien', 0)")
        ' Three years are seeded, 2001 in schillings (13.760,30 / 13,7603 = 1.000,00), so the euro
        ' sums are 1.000 + 1.000 + 2.000 = 4.000,00 without EHB, 250,50 collected and 4.250,50
        ' together.
        For Each z In {"2001, 13760.30, 0", "2023, 1000, 250.5", "2024, 2000, 0"}
            mand.abfrageAusführen("INSERT INTO ObjHmzResJahresSummen (HmzObjNr, HmzJahr, HmzHMZOhneEHB, HmzVereinnEHB) VALUES (12, " & z & ")")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    ''' <summary>
    ''' Each call adds a new tab control to the shown host and opens a new form into it; the caller
    ''' disposes the form.
    ''' </summary>
    Private Function Öffnen() As frmHauptMzResStamm
        Dim frm As New frmHauptMzResStamm
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Objekt-HMZzReserve-/EHB-Jahressummenstamm")
        Return frm
    End Function

    ''' <summary>
    ''' Searches the whole control tree by name and takes the first match; an unknown name throws
    ''' because the result is empty.
    ''' </summary>
    Private Shared Function Text(frm As Form, name As String) As String
        Return frm.Controls.Find(name, True)(0).Text
    End Function

    ''' <summary>
    ''' The grid's rows in display order, read from colJahr as text.
    ''' </summary>
    Private Shared Function Jahre(frm As Form) As String()
        Dim grd = CType(frm.Controls.Find("grdHmzJahre", True)(0), DataGridView)
        Return grd.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("colJahr").Value)).ToArray()
    End Function

    ' Answers the year dialog that the toolbar button opens modally.
    Private Shared Sub JahrEingeben(knopf As ToolStripItem, jahr As String)
        ' The dialog runs its own message loop while PerformClick is running, which raises
        ' Application.Idle; the handler fills in the first modal form it finds and confirms with
        ' cmdOk.
        Dim antwort As EventHandler = Sub()
                                          For Each f As Form In Application.OpenForms
                                              If f.Modal Then
                                                  f.Controls.Find("inpJahr", True)(0).Text = jahr
                                                  CType(f.Controls.Find("cmdOk", True)(0), Button).PerformClick()
                                                  Exit For
                                              End If
                                          Next
                                      End Sub
        AddHandler Application.Idle, antwort
        knopf.PerformClick()
        RemoveHandler Application.Idle, antwort
    End Sub

    ''' <summary>
    ''' Reads the years straight from the table, so the stored state is checked apart from what the
    ''' grid shows.
    ''' </summary>
    Private Function Gespeichert() As String()
        Return mand.abfrageAusführen("SELECT HmzJahr FROM ObjHmzResJahresSummen WHERE HmzObjNr = 12 ORDER BY HmzJahr").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray()
    End Function

    ' Years before 2002 are in schillings: the sums turn them into euros (13,7603 ATS each).
    <Fact>
    Public Sub Jahressummen_SchillingJahreInEuro()
        Using frm = Öffnen()
            Assert.Equal({"2001", "2023", "2024"}, Jahre(frm))
            Assert.Equal("4.000,00", Text(frm, "lblSummeOhne"))
            Assert.Equal("250,50", Text(frm, "lblSummeVereinn"))
            Assert.Equal("4.250,50", Text(frm, "lblSummeMit"))
            Assert.Equal("Hauptstraße 1", Text(frm, "lblObjAnschrift"))
        End Using
    End Sub

    ' A two-digit year is completed (25 → 2025); a year already there is not added twice; a year is deleted again.
    <Fact>
    Public Sub JahrHinzufuegenUndLoeschen()
        Using frm = Öffnen()
            ' 25 is completed to 2025, which is stored and shown at once.
            JahrEingeben(frm.tscmdNeu, "25")
            Assert.Equal({"2001", "2023", "2024", "2025"}, Gespeichert())
            Assert.Equal({"2001", "2023", "2024", "2025"}, Jahre(frm))
            ' 2024 is already there, so the stored years stay unchanged.
            JahrEingeben(frm.tscmdNeu, "2024")
            Assert.Equal({"2001", "2023", "2024", "2025"}, Gespeichert())
            JahrEingeben(frm.tscmdLoeschen, "2023")
            Assert.Equal({"2001", "2024", "2025"}, Gespeichert())
        End Using
    End Sub

    ' With a last processing year the grid shows only the ten years up to it.
    <Fact>
    Public Sub LetztesJahr_ZeigtZehnJahre()
        ' With 2023 as last year the window is 2014–2023: 2001 is too old and 2024 too new,
        ' leaving 2023 with 1.000 + 250,50 = 1.250,50.
        mand.abfrageAusführen("UPDATE ObjDaten SET ObjLtztHmzresJahr = 2023 WHERE ObjNummer = 12")
        Using frm = Öffnen()
            Assert.Equal({"2023"}, Jahre(frm))
            Assert.Equal("1.250,50", Text(frm, "lblSummeMit"))
        End Using
    End Sub

    ' Amounts typed into two year rows, each ended with Return, are stored for those years and the sums follow.
    <Fact>
    Public Sub BetraegeEintippen_JeJahrGespeichert()
        Using frm = Öffnen()
            Dim grd = CType(frm.Controls.Find("grdHmzJahre", True)(0), DataGridView)
            grd.Focus()
            ' Row 1 is 2023 and row 2 is 2024, in the order the grid shows the years.
            grd.CurrentCell = grd.Rows(1).Cells("colHmzOhneEHB")
            Tippen(frm, "1200,50")
            Drücken(frm, Keys.Return)
            grd.CurrentCell = grd.Rows(2).Cells("colHmzOhneEHB")
            Tippen(frm, "1300")
            Drücken(frm, Keys.Return)
            ' The values are joined in the current culture, hence 13760,3; the total becomes 1.000
            ' + 1.200,50 + 1.300 + 250,50 = 3.751,00, with 2001 counted in euros.
            Assert.Equal({"2001;13760,3", "2023;1200,5", "2024;1300"}, mand.abfrageAusführen("SELECT HmzJahr, HmzHMZOhneEHB FROM ObjHmzResJahresSummen WHERE HmzObjNr = 12 ORDER BY HmzJahr").Rows.Cast(Of DataRow).Select(Function(r) r(0) & ";" & r(1)))
            Assert.Equal("3.751,00", Text(frm, "lblSummeMit"))
        End Using
    End Sub
End Class
