' Keeps an in-memory log table named "Tabelle" with one row per produced document. For each
' recipient, a row records whether the document goes out by e-mail or is printed. The constructor
' must run first because it creates the table. Three logging methods then add rows from three
' recipient shapes, isInTableAlready queries them, and GetMailversandTabelle hands the table
' itself to the caller.
Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic

Public Class clsMailversandTabelle
    ''' <summary>
    ''' Shared by every method. Columns are added without a type, so each is a String column, and
    ''' values such as True or 3 are stored as "True" and "3".
    ''' </summary>
    Private dtDruckProtokoll As DataTable
    Private Info As New hvwZwInfo.hvwZwInfo
    Private err As New hvwAllgError.hvwAllgError
    Private funktionen As New quariRa

    ''' <summary>
    ''' The given info replaces the instance created by the field initializer and is later passed to
    ''' getKontaktEmail for address lookups.
    ''' </summary>
    Public Sub New(ByVal _info As hvwZwInfo.hvwZwInfo)
        Info = _info
        CreateDruckProtokollTabelle()
    End Sub

    Private Sub CreateDruckProtokollTabelle()
        dtDruckProtokoll = New DataTable("Tabelle")
        dtDruckProtokoll.Columns.Add("AdrNr")
        dtDruckProtokoll.Columns.Add("ObjNr")
        dtDruckProtokoll.Columns.Add("BeNr")
        dtDruckProtokoll.Columns.Add("BnNr")
        dtDruckProtokoll.Columns.Add("Name")
        dtDruckProtokoll.Columns.Add("EMail")
        dtDruckProtokoll.Columns.Add("VersandKz")
        dtDruckProtokoll.Columns.Add("DruckJN")
        dtDruckProtokoll.Columns.Add("DruckIndex")
        dtDruckProtokoll.Columns.Add("SeitenAnzahl")
        dtDruckProtokoll.Columns.Add("HVWCreatedPrintPDF")
        dtDruckProtokoll.Columns.Add("SendeDatum")
    End Sub

    ''' <summary>
    ''' A row is marked for e-mail only when MailVersand is set and getKontaktEmail returns a
    ''' non-empty address; every other case is marked for printing. For example, MailVersand True
    ''' with "" returned gives EMail "", VersandKz False and DruckJN True.
    ''' </summary>
    Public Sub ProtokolliereDruck(ByVal BnObj As BnObjekt, ByVal PDFDateiName As String, ByVal DruckIndex As Integer, ByVal PageCount As Integer, Optional adrNr As Integer = -1)
        Dim drDruckProtokoll As DataRow
        drDruckProtokoll = dtDruckProtokoll.NewRow
        drDruckProtokoll("AdrNr") = BnObj.AdrNr
        drDruckProtokoll("ObjNr") = BnObj.ObjNr
        drDruckProtokoll("BeNr") = BnObj.BeNr
        drDruckProtokoll("BnNr") = BnObj.BnNr
        drDruckProtokoll("Name") = BnObj.Name
        Dim sEMail As String = String.Empty
        Dim bHasEMailAddress As Boolean = False
        ' The contact lookup runs only for recipients flagged for mail, so recipients without the
        ' flag cause no lookup.
        If BnObj.MailVersand Then
            sEMail = funktionen.getKontaktEmail(BnObj.AdrNr, Info)
            If sEMail.Length > 0 Then
                bHasEMailAddress = True
            End If

        End If

        ' VersandKz and DruckJN are always set as opposites, so each row is either sent or
        ' printed, never both.
        If bHasEMailAddress Then
            drDruckProtokoll("EMail") = sEMail
            drDruckProtokoll("VersandKz") = True
            drDruckProtokoll("DruckJN") = False
        Else
            drDruckProtokoll("EMail") = ""
            drDruckProtokoll("VersandKz") = False
            drDruckProtokoll("DruckJN") = True
        End If

        drDruckProtokoll("DruckIndex") = DruckIndex
        drDruckProtokoll("SeitenAnzahl") = PageCount
        'Kontrolle ob die Datei erstellt wurde - an sich ohne Sinn
        drDruckProtokoll("HVWCreatedPrintPDF") = PDFDateiName
        ' Records the date of logging as a short date string in the current culture, not a
        ' confirmed send date.
        drDruckProtokoll("SendeDatum") = Now.ToShortDateString()
        dtDruckProtokoll.Rows.Add(drDruckProtokoll)
    End Sub

    ''' <summary>
    ''' HeObjekt has no BeNr or BnNr. HeNr is therefore stored in the BeNr column and BnNr is fixed
    ''' at 0, so isInTableAlready(ObjNr, HeNr, 0) matches these rows.
    ''' </summary>
    Public Sub ProtokolliereDruckHe(ByVal HeObj As HeObjekt, ByVal PDFDateiName As String, ByVal DruckIndex As Integer, ByVal PageCount As Integer)
        Dim drDruckProtokoll As DataRow
        drDruckProtokoll = dtDruckProtokoll.NewRow

        drDruckProtokoll("AdrNr") = HeObj.AdrNr
        drDruckProtokoll("ObjNr") = HeObj.ObjNr
        drDruckProtokoll("BeNr") = HeObj.HeNr
        drDruckProtokoll("BnNr") = 0
        drDruckProtokoll("Name") = HeObj.Name

        Dim sEMail As String = String.Empty
        Dim bHasEMailAddress As Boolean = False
        If HeObj.MailVersand Then
            sEMail = funktionen.getKontaktEmail(HeObj.AdrNr, Info)
            If sEMail.Length > 0 Then
                bHasEMailAddress = True
            End If
        End If

        If bHasEMailAddress Then
            drDruckProtokoll("EMail") = sEMail
            drDruckProtokoll("VersandKz") = True
            drDruckProtokoll("DruckJN") = False
        Else
            drDruckProtokoll("EMail") = ""
            drDruckProtokoll("VersandKz") = False
            drDruckProtokoll("DruckJN") = True
        End If

        drDruckProtokoll("DruckIndex") = DruckIndex
        drDruckProtokoll("SeitenAnzahl") = PageCount
        'Kontrolle ob die Datei erstellt wurde - an sich ohne Sinn
        drDruckProtokoll("HVWCreatedPrintPDF") = PDFDateiName
        drDruckProtokoll("SendeDatum") = Now.ToShortDateString()
        dtDruckProtokoll.Rows.Add(drDruckProtokoll)
    End Sub

    ''' <summary>
    ''' SubBnNr is not stored, so rows for different SubBnNr under the same BnNr share the same key
    ''' columns and isInTableAlready cannot tell them apart.
    ''' </summary>
    Public Sub ProtokolliereDruckSubBn(ByVal SubBnObj As SubBnObjekt, ByVal PDFDateiName As String, ByVal DruckIndex As Integer, ByVal PageCount As Integer)
        Dim drDruckProtokoll As DataRow
        drDruckProtokoll = dtDruckProtokoll.NewRow

        drDruckProtokoll("AdrNr") = SubBnObj.AdrNr
        drDruckProtokoll("ObjNr") = SubBnObj.ObjNr
        drDruckProtokoll("BeNr") = SubBnObj.BeNr
        drDruckProtokoll("BnNr") = SubBnObj.BnNr
        drDruckProtokoll("Name") = SubBnObj.Name
        Dim sEMail As String = String.Empty
        Dim bHasEMailAddress As Boolean = False
        If SubBnObj.MailVersand Then
            sEMail = funktionen.getKontaktEmail(SubBnObj.AdrNr, Info)
            If sEMail.Length > 0 Then
                bHasEMailAddress = True
            End If
        End If

        If bHasEMailAddress Then
            drDruckProtokoll("EMail") = sEMail
            drDruckProtokoll("VersandKz") = True
            drDruckProtokoll("DruckJN") = False
        Else
            drDruckProtokoll("EMail") = ""
            drDruckProtokoll("VersandKz") = False
            drDruckProtokoll("DruckJN") = True
        End If

        drDruckProtokoll("DruckIndex") = DruckIndex
        drDruckProtokoll("SeitenAnzahl") = PageCount
        'Kontrolle ob die Datei erstellt wurde - an sich ohne Sinn
        drDruckProtokoll("HVWCreatedPrintPDF") = PDFDateiName
        drDruckProtokoll("SendeDatum") = Now.ToShortDateString()

        dtDruckProtokoll.Rows.Add(drDruckProtokoll)
    End Sub

    Public Function isInTableAlready(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer) As Boolean
        Dim result As Boolean
        Dim DSRows As DataRow()
        'SELECT * FROM Tabelle WHERE Objnr = '3' and BENR = '45'
        DSRows = dtDruckProtokoll.Select("ObjNr = '" & ObjNr.ToString & "' AND BeNr = '" & BeNr.ToString & "' AND BnNr = '" & BnNr.ToString & "'", "")
        If DSRows.Length > 0 Then
            ' Mindestens eine Zeile entspricht dem Select-Statement:
            result = True
        Else
            result = False
        End If

        Return result

    End Function

    ''' <summary>
    ''' Plain field containers that carry recipient data into the logging methods.
    ''' </summary>
    Public Class BnObjekt
        Public ObjNr As Integer
        Public BeNr As Integer
        Public BnNr As Integer
        Public AdrNr As Integer
        Public Name As String
        Public MailVersand As Boolean
    End Class

    Public Class HeObjekt
        Public ObjNr As Integer
        Public HeNr As Integer
        Public AdrNr As Integer
        Public Name As String
        Public MailVersand As Boolean
    End Class

    Public Class SubBnObjekt
        Public ObjNr As Integer
        Public BeNr As Integer
        Public BnNr As Integer
        Public SubBnNr As Integer
        Public AdrNr As Integer
        Public Name As String
        Public MailVersand As Boolean
    End Class

    Public Function GetMailversandTabelle() As DataTable
        ' Returns the live table, not a copy, so rows a caller changes or adds are visible to
        ' later isInTableAlready calls.
        Return dtDruckProtokoll
    End Function

End Class
