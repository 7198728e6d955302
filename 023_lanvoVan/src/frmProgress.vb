''' <summary>
''' Lets callers process pending window messages so the UI stays responsive during long work.
''' </summary>
Public Class frmProgress

    Public Sub DoRefresh()
        Application.DoEvents()
    End Sub

End Class
