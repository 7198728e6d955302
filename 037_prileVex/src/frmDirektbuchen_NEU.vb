''' <summary>
''' Only the empty Load handler lives here; the layout comes from the designer partial class.
''' </summary>
Public Class frmDirektbuchen_NEU
    ''' <summary>
    ''' nur als Platzhalter, um das Designer File kompilieren zu können
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmDirektbuchen_NEU_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
