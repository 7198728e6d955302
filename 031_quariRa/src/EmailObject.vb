''' <summary>
''' Holds the values for one outgoing mail: the form name and gender, the address number, the
''' evaluation period, and the template and signature file paths. It turns the address number into
''' salutation, name, address and object texts for placeholder replacement. getObject builds an
''' instance from a data row and also stores it in the module field mailObject, which the
''' text-building module reads. SetAnrede and SetAnredeMitName set KeinNameNachAnrede and SetName
''' reads it, so a salutation call must come before the name call.
''' </summary>
Public Class EmailObject

    Private zwInfo As New hvwZwInfo.hvwZwInfo
    Private funktionen As New quariRa
    Public DruckFormGender As Integer

    Public DruckFormName As String

    Public AdrNr As Integer

    Public AuswertAbDatum As Date
    Public AuswertBisDatum As Date

    Public VorlagenBodyDatei As String
    Public VorlagenSubjectDatei As String


    Public SignaturDatei As String
    Public signatureHTMLText As String
    Public KeinNameNachAnrede As Boolean = False

    Public Sub New(ByVal _info As hvwZwInfo.hvwZwInfo)
        zwInfo = _info
    End Sub

    Public Function SetAnredeMitName() As String

        ' A negative AdrNr means there is no addressee, so the generic greeting is returned and
        ' the name is suppressed. Otherwise the first line of the address name, cut at the first
        ' carriage return, is appended after a space, unless the quariRa helper reports that no
        ' name follows the salutation.
        If AdrNr < 0 Then
            KeinNameNachAnrede = True
            Return "Sehr geehrte Damen und Herren"
        Else
            SetAnredeMitName = funktionen.AnredeBildenAdrNr(zwInfo, AdrNr, True)
            KeinNameNachAnrede = funktionen.KeinNameNachAnrede
            If KeinNameNachAnrede Then
                Return SetAnredeMitName
            End If

            SetAnredeMitName += " " & funktionen.getAdressName(AdrNr, zwInfo, True, False, False).Split(vbCr)(0)
        End If
    End Function

    Public Function SetAnrede(ByVal istTagEnthalten As Boolean) As String
        If Not istTagEnthalten Then
            Return ""
        End If

        If AdrNr < 0 Then
            KeinNameNachAnrede = True
            Return "Sehr geehrte Damen und Herren"
        Else
            SetAnrede = funktionen.AnredeBildenAdrNr(zwInfo, AdrNr, True)
            ' The flag is read from the helper after AnredeBildenAdrNr has run. When the tag is
            ' absent the method has already returned, so the flag keeps its previous value.
            KeinNameNachAnrede = funktionen.KeinNameNachAnrede And istTagEnthalten
        End If
    End Function
    Public Function SetName(ByVal istTagEnthalten As Boolean) As String

        If Not istTagEnthalten Then
            Return ""
        End If

        If AdrNr < 0 Then
            Return ""
        End If

        SetName = funktionen.getAdressName(AdrNr, zwInfo, True, False, False).Split(vbCr)(0)

        ' The name is looked up first but dropped when the last salutation call set
        ' KeinNameNachAnrede.
        If KeinNameNachAnrede Then
            Return ""
        End If

    End Function
    Public Function SetAnschrift(ByVal istTagEnthalten As Boolean) As String
        If Not istTagEnthalten Then
            Return ""
        End If
        If AdrNr < 0 Then
            Return ""
        End If

        Return funktionen.getAnschriftEinzeilig(AdrNr, zwInfo, False)

    End Function
    Public Function SetObjAdresse(ByVal ObjNr As Integer, ByVal istTagEnthalten As Boolean) As String

        If Not istTagEnthalten Then
            Return ""
        End If

        If ObjNr = -1 Then
            Return ""
        End If
        SetObjAdresse = funktionen.getObjAdresse(zwInfo, ObjNr, True, False)
        ' The helper's not-found text becomes an empty string, as does ObjNr -1, so no placeholder
        ' ever shows it.
        If SetObjAdresse = "Adresse nicht gefunden" Then
            Return ""
        End If

    End Function
    Public Function getObject(mailRow As DataRow, Info As hvwZwInfo.hvwZwInfo) As EmailObject

        If IsNothing(mailRow) Or IsNothing(Info) Then
            Return Nothing
        End If
        Dim retObj As New EmailObject(Info)

        retObj.DruckFormName = CStr(mailRow("DruckFormName"))
        retObj.DruckFormGender = CInt(mailRow("DruckFormGender"))
        retObj.AdrNr = CInt(mailRow("AdrNr"))
        retObj.AuswertAbDatum = CDate(mailRow("AuswertAbDatum"))
        retObj.AuswertBisDatum = CDate(mailRow("AuswertBisDatum"))
        retObj.VorlagenBodyDatei = CStr(mailRow("VorlagenBodyDatei"))
        retObj.VorlagenSubjectDatei = CStr(mailRow("VorlagenSubjectDatei"))
        retObj.SignaturDatei = CStr(mailRow("SignaturDatei"))
        ' The new object also becomes the module-wide mailObject used by every text function in
        ' mdlHtmlToString. A missing column or a DBNull value makes the conversions above throw.
        mailObject = retObj
        Return retObj
    End Function
End Class
