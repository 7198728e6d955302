Option Explicit On

Friend Class frmIBANConvert

    ''' <summary>
    ''' Controls exist only after InitializeComponent runs; put setup code after it.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer.
        InitializeComponent()

    End Sub
End Class
