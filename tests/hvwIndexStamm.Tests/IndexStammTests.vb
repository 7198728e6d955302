Imports System.Globalization
Imports System.Threading
Imports hvwDBCon
Imports Xunit

' Der Indexstamm, geöffnet wie im Hauptfenster (New, FormÖffnen): die Indexwerte je Monat im Raster.
Public Class IndexStammTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test calls Datenordner.Anlegen again and
    ''' works only in the folder that call returns.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly allg As New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
    Private ReadOnly host As New Form

    Public Sub New()
        ' The test types "110,5" and "01.02.2026" and compares values turned into text, so the
        ' decimal comma and the day.month.year order depend on this culture.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' This is the one existing month and becomes row 0 of the grid. Its AllgIndex2 value of
        ' 120.5 is overwritten with 121, and its AllgIndex1 stays empty.
        allg.abfrageAusführen("INSERT INTO AllgIndexTabelle (AllgIndDatum, AllgIndex2) VALUES (#1/1/2024#, 120.5)")
        ' Sets the caption that the AllgIndex2 column header must show.
        Call New hvwDBConNET With {.pfad = Info.HvDbPfadMand}.abfrageAusführen("UPDATE AllgMandDaten SET MandIndBezKurz2 = 'VPI 2010'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Function Öffnen() As Global.hvwIndexStamm.hvwIndexStamm
        Dim frm As New Global.hvwIndexStamm.hvwIndexStamm
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        ' The host is shown before FormÖffnen so that the grid can take focus and key input.
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Indexstamm")
        Return frm
    End Function

    Private Shared Function Raster(frm As Form) As DataGridView
        Return CType(frm.Controls.Find("grdIndex", True)(0), DataGridView)
    End Function

    ' Ein Wert wird im Raster überschrieben, zwei neue Monate werden mit Neu angelegt und eingetippt, wie der Benutzer
    ' es tut; die Spalte trägt den Namen der Indexart.
    <Fact>
    Public Sub Indexwerte_AendernUndNeueMonateEintippen()
        Using frm = Öffnen()
            Dim grd = Raster(frm)
            Assert.Equal("VPI 2010", grd.Columns("AllgIndex2").HeaderText)
            grd.Focus()
            grd.CurrentCell = grd.Rows(0).Cells("AllgIndex2")
            Tippen(frm, "121")
            Drücken(frm, Keys.Return)
            For Each monat In {"01.01.2026", "01.02.2026"}
                frm.tscmdNeu.PerformClick()
                Tippen(frm, monat)
                ' Tab leaves the date cell for the next column. The expected rows show that this
                ' column is AllgIndex1, so the new months' values land there and not in
                ' AllgIndex2.
                Drücken(frm, Keys.Tab)
                Tippen(frm, If(monat = "01.01.2026", "110,5", "111,2"))
                Drücken(frm, Keys.Return)
            Next
            frm.tscmdSpeichern.PerformClick()
        End Using
        ' Read after the form is disposed, so only what Speichern wrote is checked.
        Dim werte = allg.abfrageAusführen("SELECT AllgIndDatum, AllgIndex1, AllgIndex2 FROM AllgIndexTabelle ORDER BY AllgIndDatum").Rows.Cast(Of DataRow)
        ' An empty AllgIndex1 comes back as DBNull, whose ToString gives "", hence
        ' "01.01.2024||121".
        Assert.Equal({"01.01.2024||121", "01.01.2026|110,5|", "01.02.2026|111,2|"}, werte.Select(Function(r) CDate(r(0)).ToString("dd.MM.yyyy") & "|" & r(1).ToString() & "|" & r(2).ToString()))
    End Sub

    ' Mit Lesezugriff ist das Raster gesperrt und Speichern abgeschaltet.
    <Fact>
    Public Sub Lesezugriff_SperrtRasterUndSpeichern()
        Info.Zugriffsrecht.IndexStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff
        Using frm = Öffnen()
            Assert.True(Raster(frm).ReadOnly)
            Assert.False(frm.tscmdSpeichern.Enabled)
        End Using
    End Sub
End Class
