Imports System.Globalization
Imports System.Threading
Imports Xunit

Public Class InputFeldTests

    Public Sub New()
        ' xUnit builds a new instance for each test, so every test runs under de-AT. There the
        ' comma is the decimal separator and the period the thousands separator, which all
        ' expected texts below assume.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
    End Sub

    <Fact>
    Public Sub Betrag_WirdMitTausenderpunktUndDezimalenFormatiert()
        Dim feld As New InputFeld.InputField
        feld.FeldType = InputFeld.InputField.EFeldType.Betrag
        feld.AnzDezimalzahlen = 3
        feld.Text = "1234,5"
        Assert.Equal("1.234,500", feld.Text)
        ' Extra decimals are rounded: 1234,5678 to three places gives 1.234,568. With no decimals,
        ' 1234,5 gives 1.235, so a half rounds up here and not to even.
        feld.Text = "1234,5678"
        Assert.Equal("1.234,568", feld.Text)
        feld.AnzDezimalzahlen = 0
        feld.Text = "1234,5"
        Assert.Equal("1.235", feld.Text)
    End Sub

    <Fact>
    Public Sub Datum_MonatUndLeeresDatum()
        Dim feld As New InputFeld.InputField
        feld.FeldType = InputFeld.InputField.EFeldType.DatumTag
        ' A month and year alone is completed to the first day of that month.
        feld.Text = "03.2024"
        Assert.Equal("01.03.2024", feld.Text)
        ' The test expects a date in 1890 to be shown as "0".
        feld.Text = "01.01.1890"
        Assert.Equal("0", feld.Text)
    End Sub

    ' Leaving a bound amount field writes it to the row, thousands separators included.
    <Fact>
    Public Sub Betrag_GebundenWirdBeimVerlassenInDieZeileGeschrieben()
        Dim tabelle As New Data.DataTable
        tabelle.Columns.Add("DaRestkapital", GetType(Decimal))
        tabelle.Rows.Add(0D)
        Using frm As New Form
            Dim feld As New InputFeld.InputField With {.FeldType = InputFeld.InputField.EFeldType.Betrag, .AnzDezimalzahlen = 2}
            Dim weiter As New TextBox
            frm.Controls.AddRange({feld, weiter})
            feld.DataBindings.Add("Text", tabelle, "DaRestkapital")
            ' The form is shown so that its controls can take focus.
            frm.Show()
            feld.Focus()
            feld.Text = "100.000,50"
            ' Moving the focus to the other box makes the binding write the field to the row,
            ' since a binding added this way updates on validation.
            weiter.Focus()
        End Using
        ' The row already holds the value, written when the field was left, so it is still
        ' readable after the form is disposed.
        Assert.Equal(100000.5D, CDec(tabelle.Rows(0)("DaRestkapital")))
    End Sub

End Class
