' Lists every posting item valid in the chosen month, sorted by number, and returns the user's
' choice through `ausgewählteNummer` and `ausgewählterName`. `init` must run before `Load`, which
' sets the connection path from `Info`, runs the query and binds the grid. OK or a row-header
' double-click stores the current row's number and description and closes the form. With no
' current row, the form closes and both fields keep their previous values.
imports quariRa.quariRa
imports hvwAllgError.hvwAllgError
imports hvwDbCon.hvwDbConNET
imports hvwZwInfo.hvwZwInfo

Public Class frmPostenListe
    Private Info As hvwZwInfo.hvwZwInfo
    Dim err As New hvwAllgError.hvwAllgError
    Private funktionen As New quariRa.quariRa
    Private BlkCon As New hvwDBCon.hvwDBConNET
    Private BlkView As DataView
    'Rückgabeparameter
    Public ausgewählteNummer As Integer = 0
    Public ausgewählterName As String = ""
    Dim AuswahlMonatStatus As Date     'neuer Vorwahlmonat in der Sitzung

    'Sub um Connection zu schließen
    Private Sub Me_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        BlkCon.schließen()
    End Sub

    Public Sub init(ByVal nf As hvwZwInfo.hvwZwInfo, ByVal auswahlMonat As Date)
        Info = nf
        AuswahlMonatStatus = auswahlMonat
    End Sub

    Private Sub BlkSelect()

        ' The aliases Posten and Bezeichnung are the cell names `cmdOK_Click` reads, so renaming
        ' them breaks the selection.
        BlkView = New DataView(BlkCon.abfrageAusführen("SELECT PoNr AS Posten, PoBezeichnung AS Bezeichnung, PoMwstProz AS MwSt, PoVarKz AS var FROM AllgPostenDaten WHERE DateValue('" & AuswahlMonatStatus & "') BETWEEN PoAbDatum AND PoBisDatum"))
        ' Sorting on the numeric item number gives the order 2, 10 rather than 10, 2.
        BlkView.Sort = "Posten"

    End Sub

    Private Sub frmBlockPosListe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        BlkCon.pfad = Info.HvDbPfadMand

        BlkSelect()

        'Skalierung nach Einheitengröße
        Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * System.Convert.ToSingle(Info.ScaleFaktor))

        'Skalierung des Formes wieder nach Font vornehmen
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
        ' The grid is bound after font scaling, so its columns are generated from the view with
        ' the scaled font.
        grdBlkPos.DataSource = BlkView
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' aktuelle Zeile ermitteln und selectieren
        If grdBlkPos.CurrentRow Is Nothing Then
            Me.Close()
            Exit Sub
        End If
        Dim rowidx As Integer = grdBlkPos.CurrentRow.Index
        grdBlkPos.Rows(rowidx).Selected = True

        'an Form Schlüssel und Bezeichnung auslesen
        ausgewählteNummer = CInt(grdBlkPos.SelectedRows(0).Cells("Posten").Value)
        ausgewählterName = CStr(grdBlkPos.SelectedRows(0).Cells("Bezeichnung").Value)
        'Form schließen
        Me.Close()

    End Sub

    Private Sub grdBlkPos_RowHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdBlkPos.RowHeaderMouseDoubleClick
        ' Double-clicking a row header works like OK for the current row.
        cmdOK_Click(cmdOK, Nothing)
    End Sub
End Class
