' Update step tagged as version 41; init stores the info object it receives.
Imports System.IO.Compression
Imports quariRa
Imports hvwDBCon
Imports sylavoAllgError

Partial Public Class Update41
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        ' Stored as given, without a Nothing check.
        Info = nf
    End Sub
    ''' <summary>
    ''' Standart Konstruktor, setzen der Versionsnummer
    ''' </summary>
    Public Sub New()
        version = 41
    End Sub

End Class
