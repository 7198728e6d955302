Imports Xunit

' The instalment menu entries (Ratenbrief, list, removing passive agreements) as the main window opens them, and the
' instalment calculation they rest on.
Public Class RatenTests
    Inherits Basis

    ' An open agreement for 12/3/1 (with the tenant's own text: the interest line) and a closed one for 12/4/1.
    Public Sub New()
        Sql("INSERT INTO RatenzahlungsDaten VALUES (12, 3, 1, '2024-03-01 00:00:00', 1, 12, 1200, 0, 2, 0, 0, 0)",
            "INSERT INTO RatenzahlungsDaten VALUES (12, 4, 1, '2023-01-01 00:00:00', 3, 12, 600, 4, 3, 1, 1, 0)",
            "INSERT INTO BestandnehmerDatenRZ VALUES (12, 3, 1, 2, 1)")
    End Sub

    Private Sub Auswählen(frm As Form, obj As String)
        Feld(frm, "txtVon0").Text = obj
        Feld(frm, "txtBis0").Text = obj
    End Sub

    ' The unit master opens a tenant with an agreement without an error and shows the agreement.
    <Fact>
    Public Sub BeStamm_ZeigtVereinbarungOhneFehler()
        Dim frm = Öffnen(New brariTo.frmBeStamm, "Be/Bn-Stamm")
        CType(Feld(frm, "TabControl"), TabControl).SelectedIndex = 9
        Application.DoEvents()
        Assert.Empty(meldungen)
        Assert.Equal("01.03.2024|1.200,00|100,00 €", Feld(frm, "inpRzdAbDatum").Text & "|" & Feld(frm, "inpRzdGesamtkapital").Text & "|" & Feld(frm, "lblIntervallsRate").Text)
    End Sub

    <Fact>
    Public Sub Ratenbrief_NurOffeneVereinbarungen_MitDenTextenDesBestandnehmers()
        Dim frm = Öffnen(New brariTo.frmBnRatenbrief, "Ratenbrief drucken")
        Auswählen(frm, "12")
        CType(Feld(frm, "DruckStarten"), Button).PerformClick()
        Dim druck = DruckText("Ratenbrief.txt", "ObjNr;")
        Assert.Contains("0012;3;1;Huber", druck)
        Assert.Contains("zu verzinsen, und zwar ab dem 01.03.2024", druck)
        Assert.DoesNotContain("Mieter erkennt an", druck)
        Assert.DoesNotContain("0012;4;", druck)
    End Sub

    <Fact>
    Public Sub RatenListe_AlleOderNurOffene()
        Dim frm = Öffnen(New brariTo.frmBnRatenListendruck, "Ratenvereinbarungs-Liste drucken")
        CType(Feld(frm, "DruckStarten"), Button).PerformClick()
        Dim druck = DruckText("Ratenvereinbarungen Liste.txt", "ObjNr;").Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(3, druck.Length)
        Assert.StartsWith("0012;3;1;Huber, Anna;01.03.2024;monatlich;12;1.200,00;0,00;100,00;1.200,00;offen", druck(1))
        Assert.StartsWith("0012;4;1;Huber, Anna;01.01.2023;halbjährlich;12;600,00;4,00;309,03;618,06;abgeschlossen", druck(2))
        CType(Feld(frm, "chkNurOffene"), CheckBox).Checked = True
        CType(Feld(frm, "DruckStarten"), Button).PerformClick()
        Assert.Equal(2, DruckText("Ratenvereinbarungen Liste.txt", "ObjNr;").Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Length)
    End Sub

    <Fact>
    Public Sub PassiveRatenvereinbarungen_NurAbgeschlosseneWerdenGelöscht()
        Dim frm = Öffnen(New brariTo.frmBnRatenPassiveRVsEntfernen, "Passive Ratenvereinbarungen löschen")
        CType(Feld(frm, "cmdLöschen"), Button).PerformClick()
        Assert.Equal("12,3,1", Werte("SELECT RzdObjNr, RzdBeNr, RzdBnNr FROM RatenzahlungsDaten"))
    End Sub

End Class

' The instalment calculation the agreement, the letter and the list rest on.
Public Class RatenberechnungTests
    ' The instalment is an annuity per interval; the number of instalments is rounded up to whole intervals.
    <Theory>
    <InlineData(4, 2, 7, "408,03|1.224,09")>
    <InlineData(0, 1, 12, "100,00|1.200,00")>
    Public Sub Ratenberechnung(zins As Double, intervall As Integer, monate As Integer, erwartet As String)
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-AT")
        Dim raten As New brariTo.BnRatenzahlung With {.GesamtKapitalbetrag = 1200, .ZinsSatz = zins, .LaufzeitInMonate = monate, .RatenIntervall = CType(intervall, brariTo.BnRatenzahlung.RatenIntervalle)}
        Assert.Equal(erwartet, Format(raten.RatenbetragInklZinsen, "#,##0.00") & "|" & Format(raten.GesamtKapitalInklZinsen, "#,##0.00"))
    End Sub
End Class
