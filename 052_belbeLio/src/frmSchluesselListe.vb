' Lists every key in AllgSchluesselDaten, sorted by key number, in a grid. On OK, or a double
' click on a row header, it hands the chosen key's number and long name back through the public
' fields. init must be called before the form loads, because loading takes the database path and
' scale factor from it. If no row is current, the fields keep 0 and an empty string.
Imports hvwDBCon.hvwDBConNET
Imports System.Data.SqlClient
Imports hvwZwInfo.hvwZwInfo
Imports hvwAllgError.hvwAllgError
Imports quariRa.quariRa

Public Class frmSchlüsselListe
    'Klassenvariable definieren
    Dim Info As hvwZwInfo.hvwZwInfo
    Dim err As New hvwAllgError.hvwAllgError
    Dim funktionen As New quariRa.quariRa
    Dim BlkCon As New hvwDBCon.hvwDBConNET
    Dim BlkView As DataView
    Public ausgewählteNummer As Integer = 0
    Public ausgewählterName As String = ""

    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        BlkCon.schließen()
    End Sub

    Public Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Private Sub BlkSelect()
        BlkView = New DataView(BlkCon.abfrageAusführen("SELECT SchlNummer AS Schlüssel, SchlKurzBezeich AS Kurzbezeichnung, SchlLangBezeich AS Bezeichnung FROM AllgSchluesselDaten"))
        ' The sort uses the query alias Schlüssel, so the grid lists keys in ascending key number.
        BlkView.Sort = "Schlüssel"
    End Sub

    Private Sub frmBlockPosListe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Verbindung zur Mandantendatenbank aufbauen
        BlkCon.pfad = Info.HvDbPfadMand

        'Datenbankabfrage ausführen
        BlkSelect()

        'Aktuelle Bildschirmauflösung dem Formular anpassen
        Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * Convert.ToSingle(Info.ScaleFaktor))
        Me.AutoScaleMode = AutoScaleMode.Font

        'Datenraster wird mit Ergebnis der Abfrage gefüllt
        grdBlkPos.DataSource = BlkView
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If grdBlkPos.CurrentRow Is Nothing Then
            Me.Close()
            Return
        End If
        Dim iIndex As Integer = grdBlkPos.CurrentRow.Index
        ' Selecting the current row makes it SelectedRows(0), so both values below come from the
        ' row the user is on.
        grdBlkPos.Rows(iIndex).Selected = True

        ' The cells are read by the query's column aliases, so renaming an alias in BlkSelect
        ' breaks these lookups.
        ausgewählteNummer = grdBlkPos.SelectedRows(0).Cells("Schlüssel").Value
        ausgewählterName = grdBlkPos.SelectedRows(0).Cells("Bezeichnung").Value
        Me.Close()
    End Sub

    Private Sub grdBlkPos_RowHeaderMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grdBlkPos.RowHeaderMouseDoubleClick
        cmdOK_Click(cmdOK, Nothing)
    End Sub
End Class
