' Lets the user edit the ObjDaten record for the current object number. Each text box is bound to
' a column of that record, and the record is written back to the database whenever a box loses
' focus and again on OK. init must supply the info object before the form loads, because loading
' takes the database path, object number, scale factor and access right from it.
Imports hvwDBCon.hvwDBConNET
Imports System.Data.SqlClient
Imports hvwZwInfo.hvwZwInfo
Imports hvwAllgError.hvwAllgError
Imports quariRa.quariRa
Imports InputFeld

Public Class frmReAnschrift
    'Klassenvariable deklarieren
    Dim Info As hvwZwInfo.hvwZwInfo
    Dim err As New hvwAllgError.hvwAllgError
    Dim funktionen As New quariRa.quariRa
    Dim OoCon As New hvwDBCon.hvwDBConNET
    Dim OoData As DataTable

    Public Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        OoCon.schließen()
    End Sub

    Private Sub frmReAnschrift_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        OoCon.pfad = Info.HvDbPfadMand
        OoData = OoCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & Info.ObjektNummer)
        Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * Convert.ToSingle(Info.ScaleFaktor))
        Me.AutoScaleMode = AutoScaleMode.Font

        'Datenbindung einrichten 
        For Each c As Control In Me.Controls
            If TypeOf c Is TextBox Then
                ' The column name is the control name minus its first three characters, so a box
                ' named txtOrt binds to column Ort.
                c.DataBindings.Add("Text", OoData, c.Name.Substring(3))
                AddHandler c.Leave, AddressOf DatenSpeichern
            End If
        Next

        If Info.Zugriffsrecht.ObjStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
            funktionen.nurLesen(Me)
        End If

    End Sub

    Private Sub DatenSpeichern()
        ' EndCurrentEdit first pushes the pending text box value into the DataTable row, so update
        ' has the change to write.
        BindingContext.Item(OoData).EndCurrentEdit()
        OoCon.update()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        'zuerst alle Veränderungen speichern (Felddaten sind bereits durch Datenbank gespeichert)
        DatenSpeichern()
        Me.Close()
        Me.Dispose()
    End Sub
End Class
