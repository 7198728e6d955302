Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports Xunit

Public Class QrCodeCreatorTests

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
    End Sub

    ''' <summary>
    ''' Builds a one-row table with the object columns the creator reads (IBAN, BIC, account
    ''' holder). Only the IBAN changes between the tests.
    ''' </summary>
    Private Shared Function ObjektZeile(iban As String) As DataRow
        Dim tabelle As New DataTable("ObjDaten")
        tabelle.Columns.Add("ObjMiIBAN")
        tabelle.Columns.Add("ObjMiBIC")
        tabelle.Columns.Add("ObjMikoBezeich")
        Return tabelle.Rows.Add(iban, "BKAUATWW", "Hausgemeinschaft Mustergasse 1")
    End Function

    Private Shared Function Rahmen() As String
        ' Uses a fixed temp-file name, so each call overwrites the same blank 300×400 frame.
        Dim pfad As String = Path.Combine(Path.GetTempPath(), "zahlenMitCode_Rahmen_skaliert.png")
        Using bild As New Bitmap(300, 400)
            bild.Save(pfad, Imaging.ImageFormat.Png)
        End Using
        Return pfad
    End Function

    ' As the Verständigung does it: created with amount 0, the amount set later as BetragAsText.
    <Fact>
    Public Sub Zahlschein_CodeMitBetragUndReferenzImRahmen()
        Dim qr As New hvwQrCodeGenerator.QrCodeCreator(ObjektZeile("AT61 1904 3002 3457 3201"), 0D, "000001203405")
        ' The spaces in the IBAN are expected to be removed.
        Assert.Equal("AT611904300234573201", qr.Iban)
        qr.BetragAsText = "EUR" & 1234.5D.ToString.Replace(",", ".")

        Assert.True(qr.WarQRErstellungErfolgreich(Rahmen(), True))

        ' The payload is split on LF. The element at index 2 is left unchecked, and the element at
        ' index 8 stays empty before the reference.
        Dim zeilen As String() = qr.Payload().ToString().Split(ChrW(10))
        Assert.Equal({"BCD", "002", "SCT", "BKAUATWW", "Hausgemeinschaft Mustergasse 1", "AT611904300234573201", "EUR1234.50", "", "000001203405"},
                     {zeilen(0), zeilen(1), zeilen(3), zeilen(4), zeilen(5), zeilen(6), zeilen(7), zeilen(8), zeilen(9)})
        Assert.True(File.Exists(qr.GetQrBildPfad()))
        ' The framed image's path is the code image's path without "_Code", and the frame's size
        ' must be kept.
        Using gerahmt As Image = Image.FromFile(qr.GetQrBildPfad().Replace("_Code", ""))
            Assert.Equal(New Size(300, 400), gerahmt.Size)
        End Using
    End Sub

    <Fact>
    Public Sub UngueltigeIban_KeinBild()
        ' Only the last digit differs from the valid IBAN, so the IBAN check digits no longer
        ' match.
        Dim qr As New hvwQrCodeGenerator.QrCodeCreator(ObjektZeile("AT61 1904 3002 3457 3202"), 25D, "000001203405")
        Assert.False(qr.WarQRErstellungErfolgreich(Rahmen(), False))
        Assert.False(File.Exists(qr.GetQrBildPfad().Replace("_Code", "")))
    End Sub

End Class
