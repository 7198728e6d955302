Imports System.Globalization
Imports System.Threading
Imports hvwDBCon
Imports hvwNeuAnlagen
Imports Xunit

' A new address for a master record, as the address label and the debtor/creditor master ask for it.
Public Class NeueAdresseTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ' What the user does once the address dialog is on screen; message boxes are answered Yes.
    Private benutzer As Action(Of hvwAdressStamm.frmAdressStamm)

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        AddHandler Application.Idle, AddressOf Dialog
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf Dialog
        Info.NotifyService.Dispose()
    End Sub

    Private Sub Dialog(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToArray
            If f.GetType.Name = "MessageBoxForm" Then
                f.Controls.OfType(Of Button).First(Function(b) b.Text = "Yes").PerformClick()
            ElseIf TypeOf f Is hvwAdressStamm.frmAdressStamm AndAlso benutzer IsNot Nothing Then
                Dim aktion = benutzer
                benutzer = Nothing
                aktion(CType(f, hvwAdressStamm.frmAdressStamm))
            End If
        Next
    End Sub

    ' A tenant's new address starts as the unit's address, which the user cannot change there.
    <Fact>
    Public Sub NeueAdresse_UebernimmtDieAnschriftDerBestandseinheit()
        Dim anschrift As New DataTable
        For Each spalte In {"Anschrift", "Ort", "Plz", "Nation", "Tuer", "Stiege", "Stock", "Block"}
            anschrift.Columns.Add(spalte)
        Next
        anschrift.Rows.Add("Ringstraße 5", "Wien", "1010", "A", "3", "2", "1", "")
        Dim strasseGesperrt As Boolean
        benutzer = Sub(d)
                       strasseGesperrt = Not d.Controls.Find("inpADRStrasse", True)(0).Enabled
                       d.tscmdOK.PerformClick()
                   End Sub
        Dim zeile = mdlNeueAdresse.NeueAdresseAnlegen(Info, anschrift, frmBaseNeuAnlage.StammKz.Bn, True, False, -1)
        Assert.Equal("1|Ringstraße 5|1010|Wien|3|2|1", String.Join("|", {"ADRNummer", "ADRStrasse", "ADRPLZ", "ADROrt", "ADRTuerNr", "ADRStiege", "ADRStock"}.Select(Function(s) zeile(s))))
        Assert.Equal("Ringstraße 5", mand.abfrageAusführen("SELECT ADRStrasse FROM AdressStamm WHERE ADRNummer = 1").Rows(0)(0))
        Assert.True(strasseGesperrt)
    End Sub

    ' Cancelling the new address (and confirming) returns nothing and removes the address again (0 and 999999 are the
    ' placeholders of updates 52 and 81).
    <Fact>
    Public Sub NeueAdresse_Abbruch_GibtNichtsUndLoeschtSie()
        benutzer = Sub(d) d.tscmdAbbruch.PerformClick()
        Assert.Null(mdlNeueAdresse.NeueAdresseAnlegen(Info, Nothing, frmBaseNeuAnlage.StammKz.Kreditor, True, False, -1))
        Assert.Equal(0, mand.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer BETWEEN 1 AND 999998").Rows.Count)
    End Sub
End Class
