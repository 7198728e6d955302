Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports Xunit

Public Class UpdateTests
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb",
        .HvDbPfadDoc = ordner & "\hvwdok.mdb", .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024}
    Private Bericht As String = ""
    Private ReadOnly Dialoge As New List(Of String)

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        AddHandler Application.Idle, AddressOf Antworten
    End Sub

    ' Answers the dialogs that the updates open: Yes to a question, the preset choice in the salutation dialog; keeps the report.
    Private ReadOnly beantwortet As New HashSet(Of Form)
    Private Sub Antworten(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal Then Continue For
            If Not beantwortet.Add(f) Then
                If TypeOf f Is lanvoVan.frmAnredenZuordnung AndAlso Application.OpenForms.Count = 2 + 1 Then f.BeginInvoke(Sub() f.Close())
                Continue For
            End If
            Dialoge.Add(f.GetType.Name & ": " & f.Text & " | " & String.Join("|", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
            File.AppendAllText("/tmp/hd_dialoge.txt", Dialoge.Last & vbLf)
            If TypeOf f Is lanvoVan.frmReport Then
                Bericht = f.Controls.Find("anzeigeReport", True)(0).Text
                f.BeginInvoke(Sub() f.Close())
            ElseIf TypeOf f Is lanvoVan.frmAnredenZuordnung Then
                f.BeginInvoke(Sub() CType(f.Controls.Find("btnSave", True)(0), Button).PerformClick())
            Else
                Dim knopf = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.DialogResult = DialogResult.Yes OrElse b.DialogResult = DialogResult.OK)
                f.BeginInvoke(Sub() If knopf IsNot Nothing Then knopf.PerformClick() Else f.Close())
            End If
        Next
    End Sub

    <Fact>
    Public Sub Updates_BringenDieDatenbankAufDenNeuestenStand()
        Using frm As New lanvoVan.frmUpdate(Info)
            frm.init(Info)
            Assert.True(frm.checkUpdate())
            frm.Show()
            CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
        End Using
        File.WriteAllText("/tmp/hd_bericht.txt", Bericht & vbLf & String.Join(vbLf, Dialoge))
        Dim dt = New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}.abfrageAusführen("SELECT MandVersionsNrHVWin10 FROM AllgMandDaten")
        Assert.Equal(117, CInt(dt.Rows(0)(0)))
    End Sub
End Class
