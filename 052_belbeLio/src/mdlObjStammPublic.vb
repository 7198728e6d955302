''' <summary>
''' Holds shared state: two data tables with their own connections, a key position, calculation
''' flags and a date. ObjSonderAbrVB6 reads KalkStarten when saving.
''' </summary>
Module mdlObjStammPublic

    Public TEMPVOVorherData As DataTable
    Public TEMPVOVorherCon As New hvwDBCon.hvwDBConNET

    Public TEMPVONachherData As DataTable
    Public TEMPVONachherCon As New hvwDBCon.hvwDBConNET
    Public SuchSchlPos As Integer
    Public KalkStarten As Boolean
    Public HatMehrereMonate As Boolean
    Public KalkuliertFür As Date

End Module
