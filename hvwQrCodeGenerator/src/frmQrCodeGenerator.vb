' QR-Code erstellen (Menü des Hauptbilds): ein Zahlschein-QR-Code ("Zahlen mit Code") auf das Mietkonto eines Objekts
' für Betrag und Zahlungsreferenz, im Rahmen der Druckvorlagen angezeigt; das Bild liegt im Temp-Ordner (QrCodeCreator).
Public Class frmQrCodeGenerator
    Inherits quariRa.hvwStandardForm

    Friend WithEvents inpObjNr As New TextBox With {.Name = "inpObjNr", .Location = New Point(130, 60)}
    Friend WithEvents inpBetrag As New TextBox With {.Name = "inpBetrag", .Location = New Point(130, 90)}
    Friend WithEvents inpZahlungsreferenz As New TextBox With {.Name = "inpZahlungsreferenz", .Location = New Point(130, 120), .Width = 200}
    Friend WithEvents cmdErstellen As New Button With {.Name = "cmdErstellen", .Text = "Erstellen", .Location = New Point(130, 150)}
    Friend WithEvents picQrCode As New PictureBox With {.Name = "picQrCode", .Location = New Point(360, 60), .Size = New Size(300, 400), .SizeMode = PictureBoxSizeMode.Zoom}

    ''' <summary>
    ''' The controls are built in field initialisers and added here with their labels, so they exist
    ''' before Load runs.
    ''' </summary>
    Public Sub New()
        Controls.AddRange({New Label With {.Text = "Objektnummer:", .Location = New Point(20, 63), .AutoSize = True},
                           New Label With {.Text = "Betrag:", .Location = New Point(20, 93), .AutoSize = True},
                           New Label With {.Text = "Zahlungsreferenz:", .Location = New Point(20, 123), .AutoSize = True},
                           inpObjNr, inpBetrag, inpZahlungsreferenz, cmdErstellen, picQrCode})
    End Sub

    Private Sub frmQrCodeGenerator_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "hvwQrCodeGenerator"
        ToolBar.Visible = False
    End Sub

    Private Sub cmdErstellen_Click(sender As Object, e As EventArgs) Handles cmdErstellen.Click
        Try
            Dim objekt As DataRow()
            Using con As New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
                ' The whole ObjDaten table is read and filtered in memory. Val turns non-numeric
                ' input into 0, so "abc" looks for object 0.
                objekt = con.abfrageAusführen("SELECT * FROM ObjDaten").Select().Where(Function(r) r("ObjNummer") = Val(inpObjNr.Text)).ToArray()
            End Using
            If objekt.Length = 0 Then
                MsgBox("Das Objekt " & inpObjNr.Text & " gibt es nicht.", MsgBoxStyle.Exclamation, "QR-Code")
                Exit Sub
            End If
            ' CDec throws on an empty or non-numeric Betrag and lands in the Catch. A Betrag of 0
            ' leaves BetragAsText empty, Substring(3) in Payload then throws,
            ' WarQRErstellungErfolgreich returns False, and the IBAN/BIC message below appears.
            Dim qr As New QrCodeCreator(objekt(0), CDec(inpBetrag.Text), inpZahlungsreferenz.Text)
            If Not qr.WarQRErstellungErfolgreich(Info.HvDbPfadTemplate & "\Templates\zahlenMitCode_Rahmen_skaliert.png", False) Then
                MsgBox("Der QR-Code konnte nicht erstellt werden: IBAN und BIC des Objekts prüfen.", MsgBoxStyle.Exclamation, "QR-Code")
                Exit Sub
            End If
            ' The framed image is loaded, not the bare code. QR_<guid>_Code.png becomes
            ' QR_<guid>.png, and each click writes a new pair of files to Temp.
            picQrCode.Load(qr.GetQrBildPfad().Replace("_Code", ""))
        Catch ex As Exception
            err.ProgrammName = "frmQrCodeGenerator, in cmdErstellen_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
