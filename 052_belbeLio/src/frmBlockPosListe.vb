' Auswahlliste der BK-Blockpositionen (AbrPosBkBlöcke) für die BK-Konten des Objektstamms.
Public Class frmBlockPosListe
    Dim Info As hvwZwInfo.hvwZwInfo
    Dim BlkCon As New hvwDBCon.hvwDBConNET
    Dim BlkView As DataView
    'Rückgabeparameter, bleiben 0 und leer, wenn nicht bestätigt wird
    Public ausgewählteNummer As Integer = 0
    Public ausgewählterName As String = ""

    ''' <summary>
    ''' Closes BlkCon, which Load opened for the list; a caller that shows this form must dispose it
    ''' afterwards.
    ''' </summary>
    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        BlkCon.schließen()
    End Sub

    ''' <summary>
    ''' Must be called before the form is shown: Load reads the database path and the scale factor
    ''' from Info.
    ''' </summary>
    Public Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Private Sub frmBlockPosListe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BlkCon.pfad = Info.HvDbPfadMand
        BlkView = New DataView(BlkCon.abfrageAusführen("SELECT BkBlockPos AS Position, BkBlockText AS Bezeichnung FROM AbrPosBkBlöcke"))
        ' Sorting uses the alias Position from the query above, so the grid lists blocks by their
        ' number.
        BlkView.Sort = "Position"
        ' Scales the base font by the factor; for example, 8.25 pt with ScaleFaktor 1.2 gives 9.9
        ' pt.
        Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * Convert.ToSingle(Info.ScaleFaktor))
        Me.AutoScaleMode = AutoScaleMode.Font
        grdBlkPos.DataSource = BlkView
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' An empty list has no current row, so the return values stay 0 and "".
        If grdBlkPos.CurrentRow Is Nothing Then Exit Sub
        ausgewählteNummer = CInt(grdBlkPos.CurrentRow.Cells("Position").Value)
        ausgewählterName = CStr(grdBlkPos.CurrentRow.Cells("Bezeichnung").Value)
        Me.Close()
    End Sub

    Private Sub grdBlkPos_RowHeaderMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grdBlkPos.RowHeaderMouseDoubleClick
        ' A double-click on a row header confirms that row exactly like OK.
        cmdOK_Click(cmdOK, Nothing)
    End Sub
End Class
