Imports System.Globalization
Imports System.Threading
Imports hvwDBCon
Imports Xunit

' Die Postengruppen, geöffnet wie im Hauptfenster (New frmPostengruppe, FormÖffnen).
Public Class PostengruppeTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        ' The thread culture is set to de-AT before any form opens, so formatting and parsing
        ' inside the form follow de-AT whatever the machine's culture is.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' Seed data: two groups, with posts 2 and 3 both in group 2, which is the count of 2 that
        ' Gruppe_ZeigtIhrePosten expects.
        mand.abfrageAusführen("INSERT INTO Postengruppe VALUES (1, 'Miete')")
        mand.abfrageAusführen("INSERT INTO Postengruppe VALUES (2, 'Betriebskosten')")
        mand.abfrageAusführen("INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoGruppenNr) VALUES (1, 'HMZ', 1), (2, 'BK', 2), (3, 'Lift', 2)")
    End Sub

    ''' <summary>
    ''' Disposing host also disposes the TabControls that Öffnen added to it, and the NotifyIcon
    ''' created in the Info initializer is released here as well.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    ''' <summary>
    ''' Each call adds a new TabControl to host and shows host before FormÖffnen, so the form is
    ''' opened into a visible window's tab control.
    ''' </summary>
    Private Function Öffnen() As norvaVio.frmPostengruppe
        Dim frm As New norvaVio.frmPostengruppe
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Postengruppen")
        Return frm
    End Function

    Private Shared Function Feld(frm As Form, name As String) As Control
        ' Controls.Find searches all nested children and the first match is taken; an unknown name
        ' yields an empty array, so indexing it throws.
        Return frm.Controls.Find(name, True)(0)
    End Function

    ' Beantwortet das Fenster, das der Knopf öffnet: die Eingabe (InputBox) mit dem Text, eine Frage mit Ja.
    Private Shared Sub Antworten(knopf As ToolStripItem, Optional eingabe As String = Nothing)
        ' The handler runs on Application.Idle, which still fires while the modal dialog opened by
        ' the click pumps messages; it takes the first modal form, fills its first TextBox when
        ' eingabe is given, then clicks its AcceptButton or sets DialogResult to Yes, which closes
        ' the dialog.
        Dim h As EventHandler = Sub()
                                    For Each f As Form In Application.OpenForms
                                        If f.Modal Then
                                            If eingabe IsNot Nothing Then f.Controls.OfType(Of TextBox).First().Text = eingabe
                                            If f.AcceptButton IsNot Nothing Then f.AcceptButton.PerformClick() Else f.DialogResult = DialogResult.Yes
                                            Exit For
                                        End If
                                    Next
                                End Sub
        ' The handler is attached only for the duration of PerformClick, so it answers only the
        ' dialogs that this click opens.
        AddHandler Application.Idle, h
        knopf.PerformClick()
        RemoveHandler Application.Idle, h
    End Sub

    Private Function Gruppen() As String()
        ' Each row becomes "Nr|Bezeichnung", ordered by number, so the tests can compare whole
        ' arrays; for example group 1 gives "1|Miete".
        Return mand.abfrageAusführen("SELECT PoGruppenNr, PoGruppenBezeichnung FROM Postengruppe ORDER BY PoGruppenNr").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    <Fact>
    Public Sub Postengruppe_NeuBenennenLoeschen()
        Using frm = Öffnen()
            ' The Neu button asks for the group number in an input box; answering "5" creates
            ' group 5 next to the seeded 1 and 2.
            Antworten(frm.tscmdNeu, "5")
            Dim bez = Feld(frm, "inpPoGruppenBezeichnung")
            bez.Focus()
            bez.Text = "Heizung"
            ' Focus must leave the name field before the next assertion reads the database,
            ' because only then does "Heizung" appear on group 5.
            frm.SelectNextControl(bez, True, True, True, True)
            Assert.Equal({"1|Miete", "2|Betriebskosten", "5|Heizung"}, Gruppen())
            ' Löschen asks a question that is answered with Yes; only the new group 5 is removed,
            ' and the seeded groups remain.
            Antworten(frm.tscmdLoeschen)
            Assert.Equal({"1|Miete", "2|Betriebskosten"}, Gruppen())
        End Using
    End Sub

    ' Zur gewählten Gruppe stehen ihre Posten und deren Anzahl.
    <Fact>
    Public Sub Gruppe_ZeigtIhrePosten()
        Using frm = Öffnen()
            ' Selecting 2 picks Betriebskosten, the group that holds the posts BK and Lift.
            CType(Feld(frm, "SelPostengruppe"), ComboBox).SelectedItem = 2
            Assert.Equal("2", Feld(frm, "lblPoCount").Text)
            Dim grd = CType(Feld(frm, "grdPosten"), DataGridView)
            ' The grid's placeholder row for new entries is skipped, so only the two real posts
            ' are compared.
            Assert.Equal({"BK", "Lift"}, grd.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("Bezeichnung").Value)))
        End Using
    End Sub
End Class
