Imports System.Globalization
Imports System.Threading
Imports hvwDBCon
Imports hvwNeuAnlagen
Imports Xunit

' The address label as the master forms place it (Info, Adresse, StammKz, AdressNummer), here for a creditor; its menu
' opens the address dialogs.
Public Class AdressLabelTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test calls Datenordner.Anlegen anew and
    ''' works on its own folder, label and host form.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' Both database paths point into that folder. The NotifyIcon is disposed again in Dispose.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form
    Private ReadOnly lbl As New Global.AdressLabel.AdressLabel
    ' What the user does in a dialog once it is on screen, by its type.
    Private ReadOnly dialoge As New Dictionary(Of String, Action(Of Form))

    Public Sub New()
        ' Set before any form or label is built, so that all text the test compares is formatted
        ' in the Austrian German culture.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' A modal dialog runs its own message loop, which raises Application.Idle once the dialog
        ' is up. Benutzer can so act on the dialog while ShowDialog still blocks the PerformClick
        ' that opened it.
        AddHandler Application.Idle, AddressOf Benutzer
        ' Address 5 (Huber) is the one to choose, and address 7 (Maier) is the label's own. Row
        ' 4711 in AdDaten points at address 7 and stands for the creditor whose columns the tests
        ' check.
        For Each befehl In {"INSERT INTO AdressStamm VALUES(5,'Huber', 'Anna', '', 'Ringstraße 5', 'A', 1010, 'Wien', '3', '', '', '', '', '', '', 'huber@example.at', '', 2, #12/31/2999#, '')",
            "INSERT INTO AdressStamm VALUES(7,'Maier', '', '', 'Hauptstraße 1', 'A', 4020, 'Linz', '', '', '', '', '', '', '', '', '', 1, #12/31/2999#, '')",
            "INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr, AdName) VALUES (4711, 2, 7, 'Maier')"}
            mand.abfrageAusführen(befehl)
        Next
        lbl.Info = Info
        lbl.Adresse = New hvwAdressStamm.hvwAdressObjekt(Info)
        lbl.StammKz = frmBaseNeuAnlage.StammKz.Kreditor
        host.Controls.Add(lbl)
        host.Show()
        ' Set last, once Info, Adresse and StammKz are in place and the label sits on a shown
        ' form. The assertions find lblAdresseText by searching that host.
        lbl.AdressNummer = 7
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Application.Idle is a shared event. Without this, the handler would keep this instance
        ' alive and keep running in later tests.
        RemoveHandler Application.Idle, AddressOf Benutzer
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Sub Benutzer(sender As Object, e As EventArgs)
        ' ToArray takes a snapshot, because an action may close its dialog and change OpenForms.
        ' An action is removed before it runs, so it acts only once although Idle is raised again
        ' and again.
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso dialoge.ContainsKey(x.GetType.Name)).ToArray
            Dim aktion = dialoge(f.GetType.Name)
            dialoge.Remove(f.GetType.Name)
            aktion(f)
        Next
    End Sub

    Private Function Zeile(sql As String) As String
        ' Joins the first row's fields with "|", for example "Maier|Hauptstraße 2". A query that
        ' finds no row throws.
        Return String.Join("|", mand.abfrageAusführen(sql).Rows(0).ItemArray)
    End Function

    Private Shared Function Feld(frm As Form, name As String) As Control
        ' Searches nested controls as well. A name that is not found throws on index 0.
        Return frm.Controls.Find(name, True)(0)
    End Function

    ' The address is edited in the address dialog; the creditor using it and the label take the change.
    <Fact>
    Public Sub Bearbeiten_AenderungGehtInDenKreditor()
        Dim gemeldet As Integer
        AddHandler lbl.UpdateStammDaten, Sub() gemeldet += 1
        dialoge("frmAdressStamm") = Sub(d)
                                        ' The street field gets focus, then focus leaves it before
                                        ' OK, as when a user types there and moves on.
                                        Feld(d, "inpADRStrasse").Focus()
                                        Feld(d, "inpADRStrasse").Text = "Hauptstraße 2"
                                        Feld(d, "inpADROrt").Focus()
                                        CType(d, hvwAdressStamm.frmAdressStamm).tscmdOK.PerformClick()
                                    End Sub
        lbl.tsDerzeitigeAdrBearbeiten.PerformClick()
        Assert.Equal("Hauptstraße 2", Zeile("SELECT ADRStrasse FROM AdressStamm WHERE ADRNummer = 7"))
        Assert.Equal("Maier|Hauptstraße 2", Zeile("SELECT AdName, AdAnschrift FROM AdDaten WHERE AdNr = 4711"))
        Assert.Contains("Hauptstraße 2", Feld(host, "lblAdresseText").Text)
        ' Exactly one UpdateStammDaten for one edit.
        Assert.Equal(1, gemeldet)
    End Sub

    ' Another address is chosen: the form stores the number when told, and the creditor then takes that address.
    <Fact>
    Public Sub VorhandeneZuweisen_KreditorUebernimmtDieAdresse()
        Dim durchAuswahl As Boolean
        AddHandler lbl.UpdateStammDaten, Sub()
                                             durchAuswahl = lbl.adresseWurdeDurchAuswahlhilfeGeändert
                                             ' The test stores the chosen number in row 4711
                                             ' itself, as the master form would once notified.
                                             mand.abfrageAusführen("UPDATE AdDaten SET AdrNr = " & lbl.AdressNummer & " WHERE AdNr = 4711")
                                         End Sub
        dialoge("frmAuswahlNeu") = Sub(d)
                                       Dim grd = CType(Feld(d, "grdObjekte"), DataGridView)
                                       ' Picks the grid row whose Nummer is 5, that is, Huber.
                                       grd.CurrentCell = grd.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("Nummer").Value) = 5).Cells(0)
                                       CType(Feld(d, "cmdOK"), Button).PerformClick()
                                   End Sub
        lbl.tsVorhandeneAdrZuweisen.PerformClick()
        Assert.Equal(5, lbl.AdressNummer)
        Assert.True(durchAuswahl)
        Assert.Equal("5|Huber|Ringstraße 5|Wien", Zeile("SELECT AdrNr, AdName, AdAnschrift, AdOrt FROM AdDaten WHERE AdNr = 4711"))
        Assert.Contains("Huber", Feld(host, "lblAdresseText").Text)
    End Sub
End Class
