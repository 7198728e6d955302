Imports System.Globalization
Imports System.Threading
Imports Xunit

Public Class InputFeldTests

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
    End Sub

    <Fact>
    Public Sub Betrag_WirdMitTausenderpunktUndDezimalenFormatiert()
        Dim feld As New InputFeld.InputField
        feld.FeldType = InputFeld.InputField.EFeldType.Betrag
        feld.AnzDezimalzahlen = 3
        feld.Text = "1234,5"
        Assert.Equal("1.234,500", feld.Text)
        feld.AnzDezimalzahlen = 0
        feld.Text = "1234,5"
        Assert.Equal("1.234", feld.Text)
    End Sub

    <Fact>
    Public Sub Datum_MonatUndLeeresDatum()
        Dim feld As New InputFeld.InputField
        feld.FeldType = InputFeld.InputField.EFeldType.DatumTag
        feld.Text = "03.2024"
        Assert.Equal("01.03.2024", feld.Text)
        feld.Text = "01.01.1890"
        Assert.Equal("0", feld.Text)
    End Sub

End Class
