Imports System.Globalization
Imports System.Threading
Imports hvwDBCon
Imports Xunit

' Der Indexstamm, geöffnet wie im Hauptfenster (New, FormÖffnen): die Indexwerte je Monat im Raster.
Public Class IndexStammTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly allg As New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        allg.abfrageAusführen("INSERT INTO AllgIndexTabelle (AllgIndDatum, AllgIndex2) VALUES (#1/1/2024#, 120.5)")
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
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Indexstamm")
        Return frm
    End Function

    Private Shared Function Raster(frm As Form) As DataGridView
        Return CType(frm.Controls.Find("grdIndex", True)(0), DataGridView)
    End Function

    ' Ein geänderter Wert und ein neuer Monat werden gespeichert; die Spalte trägt den Namen der Indexart.
    <Fact>
    Public Sub Indexwerte_AendernUndNeuerMonat()
        Using frm = Öffnen()
            Assert.Equal("VPI 2010", Raster(frm).Columns("AllgIndex2").HeaderText)
            Dim grd = Raster(frm)
            grd.CurrentCell = grd.Rows(0).Cells("AllgIndex2")
            grd.CurrentCell.Value = 121
            Dim neu = CType(grd.DataSource, DataTable).Rows.Add()
            neu("AllgIndDatum") = #2/1/2024#
            neu("AllgIndex2") = 122.3
            frm.tscmdSpeichern.PerformClick()
        End Using
        Dim werte = allg.abfrageAusführen("SELECT AllgIndDatum, AllgIndex2 FROM AllgIndexTabelle ORDER BY AllgIndDatum").Rows.Cast(Of DataRow)
        Assert.Equal({#1/1/2024#, #2/1/2024#}, werte.Select(Function(r) CDate(r(0))))
        Assert.Equal({121D, 122.3D}, werte.Select(Function(r) CDec(r(1))))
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
