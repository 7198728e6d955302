Imports System.Globalization
Imports System.IO
Imports QRCoder

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("hvwQrCodeGenerator.Tests")>

''' <summary>
''' Zahlschein-QR-Code ("Zahlen mit Code", EPC-Überweisung) auf das Mietkonto eines Objekts:
''' Empfänger, IBAN und BIC aus der ObjDaten-Zeile, Betrag und Zahlungsreferenz vom Aufrufer.
''' GetQrBildPfad nennt das Bild des Codes (…_Code.png, im Temp-Ordner); WarQRErstellungErfolgreich
''' schreibt es und daneben, ohne "_Code", den Code im Rahmenbild, das die Druckvorlagen zeigen.
''' </summary>
Public Class QrCodeCreator

    Public ReadOnly Property Iban As String
    Public Property BetragAsText As String = ""
    Private ReadOnly bic As String
    Private ReadOnly empfänger As String
    Private ReadOnly zahlungsreferenz As String
    Private ReadOnly bildPfad As String = Path.Combine(Path.GetTempPath(), "QR_" & Guid.NewGuid().ToString("N") & "_Code.png")

    Public Sub New(ByVal objektZeile As DataRow, ByVal betrag As Decimal, ByVal zahlungsreferenz As String)
        Iban = Replace(objektZeile("ObjMiIBAN").ToString, " ", "")
        bic = Replace(objektZeile("ObjMiBIC").ToString, " ", "")
        empfänger = objektZeile("ObjMikoBezeich").ToString
        Me.zahlungsreferenz = zahlungsreferenz
        If betrag <> 0 Then BetragAsText = "EUR" & betrag.ToString(CultureInfo.InvariantCulture)
    End Sub

    Public Function GetQrBildPfad() As String
        Return bildPfad
    End Function

    Friend Function Payload() As PayloadGenerator.Girocode
        Dim betrag As Decimal = Decimal.Parse(BetragAsText.Substring(3), CultureInfo.InvariantCulture)
        Return New PayloadGenerator.Girocode(Iban, bic, empfänger, betrag, zahlungsreferenz,
                                             PayloadGenerator.Girocode.TypeOfRemittance.Structured,
                                             version:=PayloadGenerator.Girocode.GirocodeVersion.Version2)
    End Function

    ''' <param name="kennzeichen">Die Aufrufer geben True für Quartalsset und Verständigungen, sonst
    ''' False; das Bild hängt davon nicht ab.</param>
    Public Function WarQRErstellungErfolgreich(ByVal rahmenPfad As String, ByVal kennzeichen As Boolean) As Boolean
        Try
            Using daten As QRCodeData = New QRCodeGenerator().CreateQrCode(Payload()),
                  code As Bitmap = New QRCode(daten).GetGraphic(10),
                  datei As FileStream = File.OpenRead(rahmenPfad),
                  rahmen As New Bitmap(datei),
                  bild As New Bitmap(rahmen),
                  g As Graphics = Graphics.FromImage(bild)
                code.Save(bildPfad, Imaging.ImageFormat.Png)
                Dim seite As Integer = CInt(Math.Min(bild.Width, bild.Height) * 0.8)
                g.DrawImage(code, (bild.Width - seite) \ 2, (bild.Height - seite) \ 2, seite, seite)
                bild.Save(bildPfad.Replace("_Code", ""), Imaging.ImageFormat.Png)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
