' Update step tagged as version 65, whose init stores the supplied info object in Info.
Partial Public Class Update65
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        MyBase.New()
        Me.version = 65
    End Sub

End Class
