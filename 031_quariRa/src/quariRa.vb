' Bundles helpers for the accounting modules. It maps journal booking-type codes to short display
' codes and creates scratch work databases, either on SQL Server or as Access .mdb files, chosen
' by a registry value. It also resolves a per-user temp folder from general setting 665, checks
' the header of a data-carrier file, derives a build timestamp from the assembly version, assigns
' help topics to controls, and reads address master records. All address lookups share AdrCon and
' AdrData: each call repoints AdrCon at the mandant database and overwrites AdrData. Call init
' first so that errors go to the caller's error object and paths come from the caller's info
' object.
Option Explicit On
Option Strict Off

Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports hvwAllgError.hvwAllgError
Imports System.Net.Mail
Imports System.Reflection
Imports System.ComponentModel
Imports hvwStandardForm
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class quariRa
    Inherits System.ComponentModel.Component

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button

    Private Const int_vers As String = "#1#"

    ''' <summary>
    ''' Shared connection reused by every address lookup; each lookup sets its path again before
    ''' querying, and DatenbankenSchließen closes it.
    ''' </summary>
    Dim AdrCon As New hvwDBCon.hvwDBConNET
    Public KeinNameNachAnrede As Boolean = False
    ''' <summary>
    ''' Holds the result of the most recent address query; every getAdress… and getKontakt… call
    ''' replaces it.
    ''' </summary>
    Private AdrData As DataTable

    Private err As New hvwAllgError.hvwAllgError
    Private regReader As New RegReader.RegReader
    Private Info As New hvwZwInfo.hvwZwInfo

    Public Const HELP_Bestandnehmer_Bildkonto As String = "/htm/bestandnehmer.kontobewegungen.bildkonto..htm"
    Private MwstSaetze() As MwstSatzTyp
    ''' <summary>
    ''' Declared with upper bound 6, so it has seven elements, indices 0 through 6.
    ''' </summary>
    Public MWSTsatz(6) As Decimal
    Private PoVarPostenText As New Dictionary(Of Integer, String)
    Public hatBriefkopfLokaleKopie As Boolean = False

    ''' <summary>
    ''' Replaces the objects created at field initialisation with the caller's instances; DllName is
    ''' set on the caller's error object, so that shared object is changed too.
    ''' </summary>
    Sub init(ByVal _err As hvwAllgError.hvwAllgError, ByVal nf As hvwZwInfo.hvwZwInfo)
        err = _err
        Info = nf
        err.DllName = "quariRa"
    End Sub

    Sub DatenbankenSchließen()
        AdrCon.schließen()
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Returns the value names under the ODBC drivers key of HKLM; when the key is absent, the
    ''' function ends without a Return and yields Nothing.
    ''' </summary>
    Public Function GetOdbcDriverNames() As String()
        Dim rk As RegistryKey = Registry.LocalMachine
        Using rk
            Using sk As RegistryKey = rk.OpenSubKey("SOFTWARE\ODBC\ODBCINST.INI\ODBC Drivers")
                If Not (sk Is Nothing) Then
                    Return sk.GetValueNames
                End If
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Korrigiert die Werte aus den Buchungssatz Spalten JBuIdentText und JBuArt für die Verwendung in der Journalanzeigen
    ''' </summary>
    ''' <param name="JBuRow">The JBu row.</param>
    ''' <param name="holeKzFürSubBnObjBu">if set to <c>true</c> [hole kz für sub bn obj bu].</param>
    Public Function BuArtTextSetzen(JBuRow As DataRow, Optional holeKzFürSubBnObjBu As Boolean = False)

        ' Rewrites JBuIdentText in place and returns the same row. Examples: JBuArt 21 with
        ' holeKzFürSubBnObjBu True gives "OS", 2 gives "OG", 99 falls to Case Else and gives "99",
        ' and a non-numeric or DBNull JBuArt gives "".
        With JBuRow
            If IsNumeric(.Item("JBuArt")) Then
                Select Case .Item("JBuArt")
                    Case 1, 21, 22, 31
                        .Item("JBuIdentText") = "O"
                        If holeKzFürSubBnObjBu = True Then
                            ' JBuIdentText already holds "O" here, so += appends and yields "OS".
                            .Item("JBuIdentText") += "S"
                        End If
                    Case 2
                        .Item("JBuIdentText") = "OG"
                    Case 3
                        .Item("JBuIdentText") = "B"
                    Case 4
                        .Item("JBuIdentText") = "K"
                    Case 5
                        .Item("JBuIdentText") = "KG"
                    Case 6
                        .Item("JBuIdentText") = "H"
                    Case 7
                        .Item("JBuIdentText") = "D"
                    Case 8
                        .Item("JBuIdentText") = "DG"
                    Case 9
                        .Item("JBuIdentText") = "HG"
                    Case 10
                        .Item("JBuIdentText") = "S"
                    Case 11
                        .Item("JBuIdentText") = "SG"
                    Case 51
                        .Item("JBuIdentText") = "BS"
                    Case 52
                        .Item("JBuIdentText") = "KS"
                    Case 53
                        .Item("JBuIdentText") = "HS"
                    Case 54
                        .Item("JBuIdentText") = "DS"
                    Case 61
                        .Item("JBuIdentText") = "US"
                    Case 55
                        .Item("JBuIdentText") = "SS"
                    Case Else
                        ' Codes not listed are copied through unchanged as the display text.
                        .Item("JBuIdentText") = .Item("JBuArt")
                End Select
            Else
                .Item("JBuIdentText") = ""
            End If
        End With

        Return JBuRow

    End Function

    ''' <summary>
    ''' Returns the location of a fresh, empty work database. An existing one with the same name is
    ''' removed first; if removal fails, a numbered variant of the name is tried instead.
    ''' </summary>
    Function WorkDBanlegen(ByVal DB_Name As String, ByVal info As hvwZwInfo.hvwZwInfo, Optional ByVal createLocalDb As Boolean = False) As String

        WorkDBanlegen = ""

        ' Only the exact value "1" selects the SQL Server branch; any other value, including an
        ' empty one, creates an Access .mdb file.
        Dim dbType As String = regReader.RegRead("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\DatabaseType")

        Dim lcl_HvDbPfadTemp As String = info.HvDbPfadTemp
        If createLocalDb = True Then
            ' With createLocalDb, the .mdb goes into the per-user folder from setting 665, which
            ' always ends in a backslash. Otherwise info.HvDbPfadTemp is used directly, so it must
            ' already end in one.
            lcl_HvDbPfadTemp = GetTempSpacePfadEndsWBackslash(info.HvDbPfadMand)
        End If

        If dbType = "1" Then
            Dim dbAdmin As New hvwDBCon.hvwDBConNET

            dbAdmin.pfad = info.HvDbPfadMand

            Dim erfolgreich As Boolean = False
            Dim strTEMP As String = DB_Name
            Dim i As Long = 0
            While erfolgreich = False
                Try
                    ' Single quotes are doubled for the string literal and closing brackets for
                    ' the bracketed identifier. If the drop throws, for example because the
                    ' database is in use, the next pass tries the original name plus a counter:
                    ' "Work", then "Work1", then "Work2".
                    dbAdmin.abfrageAusführen("IF EXISTS(SELECT * FROM SYS.DATABASES WHERE NAME='" & strTEMP.Replace("'", "''") & "') DROP DATABASE [" & strTEMP.Replace("]", "]]") & "]")
                    erfolgreich = True
                    ' DB_Name is updated only on success, so the suffix is always appended to the
                    ' original name and never stacks up, as in "Work12".
                    DB_Name = strTEMP
                Catch ex As Exception
                    erfolgreich = False
                    i = i + 1
                    strTEMP = DB_Name & i
                End Try

            End While

            dbAdmin.abfrageAusführen("CREATE DATABASE [" & DB_Name.Replace("]", "]]") & "]")
            dbAdmin.schließen()
            ' The returned value joins info.HvDbPfadTemp and the database name with exactly one
            ' backslash. It is built from info.HvDbPfadTemp even when createLocalDb chose another
            ' folder.
            WorkDBanlegen = info.HvDbPfadTemp & IIf(info.HvDbPfadTemp.EndsWith("\"), "", "\") & DB_Name
        Else
            Dim DBwork As New hvwDBCon.hvwDBConNET

            Dim DBwork_Path_File As String = lcl_HvDbPfadTemp + DB_Name + ".mdb"
            If Not Directory.Exists(lcl_HvDbPfadTemp) Then
                Directory.CreateDirectory(lcl_HvDbPfadTemp)
            End If

            Dim erfolgreich As Boolean = False
            Dim i As Long = 0
            While erfolgreich = False
                ' The loop ends at the first candidate that does not exist or can be deleted. A
                ' locked "Work.mdb" leads to "Work1.mdb", then "Work2.mdb", and so on.
                If File.Exists(DBwork_Path_File) = True Then
                    Try
                        File.Delete(DBwork_Path_File)
                        erfolgreich = True
                    Catch ex As Exception
                        erfolgreich = False
                        i = i + 1
                        DBwork_Path_File = lcl_HvDbPfadTemp & DB_Name & i & ".mdb"
                    End Try
                Else
                    erfolgreich = True
                End If
            End While

            DBwork.pfad = DBwork_Path_File
            DBwork.datenBankErstellen()
            DBwork.schließen()
            WorkDBanlegen = DBwork_Path_File
        End If
    End Function

    ''' <summary>
    ''' Ermittelt den Pfad des standardmässig erstellbaren Temp Verzeichnis für HVWin10
    ''' </summary>
    ''' <returns>Pfad, endend mit \</returns>
    Public Function GetTempSpacePfadEndsWBackslash(ByVal hvDbPfadMand As String, Optional deleteFilesAfterwards As Boolean = False) As String
        ' Builds "<base>\TMP\<user>_<machine>\" with an optional trailing "autorem\". For example,
        ' a base of "D:\Hv" gives "D:\Hv\TMP\<user>_<machine>\". The folder is created if needed
        ' and the result always ends with a backslash.
        Dim retStr As String
        retStr = ""

        Using DBwork As New hvwDBCon.hvwDBConNET()
            DBwork.pfad = hvDbPfadMand
            Dim dataTbl As DataTable
            dataTbl = DBwork.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 665")
            ' If setting 665 has no row, a row holding the program's startup folder is added to
            ' the fetched table, and update is called on the same connection that produced it.
            If dataTbl.Rows.Count = 0 Then
                'Setzen des Default Wertes
                Dim workRow As DataRow = dataTbl.NewRow
                With workRow
                    .Item("AllgEinstNr") = 665
                    .Item("AllgEinstWert") = Application.StartupPath
                    .Item("AllgEinstText") = "Pfad für temporäre HVWin10 Dateien"
                End With
                dataTbl.Rows.Add(workRow)
                DBwork.update()

                retStr = Application.StartupPath
            Else
                'Pfad auslesen und überprüfen
                If dataTbl.Rows(0).IsNull("AllgEinstWert") = True OrElse dataTbl.Rows(0).Item("AllgEinstWert").ToString.Length = 0 Then
                    retStr = Application.StartupPath
                Else
                    retStr = dataTbl.Rows(0).Item("AllgEinstWert").ToString
                End If
            End If

            ' Only the configured base folder is checked here; a missing base triggers a warning
            ' and a fallback, while the TMP subfolder is created further down.
            If Directory.Exists(retStr) = False Then
                MsgBox("Temporärer HVWin10 Ordner, der in Ihren Einstellungen hinterlegt ist, konnte nicht gefunden oder erstellt werden." & vbCrLf & vbCrLf & "Deshalb wird bis auf Weiteres Ihr lokaler HVWPROG-Ordner für temporäre HVWin10-Dateien verwendet.", MsgBoxStyle.Exclamation, "TEMP Ordner")
                retStr = Application.StartupPath
            End If

            If retStr.EndsWith("\") = False Then retStr = retStr & "\"
            retStr = retStr & "TMP\" & Environment.UserName & "_" & Environment.MachineName & "\"

            If deleteFilesAfterwards = True Then
                retStr = retStr & "autorem\"
            End If

            If Directory.Exists(retStr) = False Then
                Try
                    Directory.CreateDirectory(retStr)
                Catch ex As Exception
                    ' A creation failure is rethrown as a plain exception with a fixed message;
                    ' the original exception is not attached.
                    Throw New Exception("Temporärer HVWin10 Ordner konnte nicht gefunden oder erstellt werden !")
                End Try
            End If

        End Using

        Return retStr
    End Function

    Function CreMulCheck(ByVal strfilename As String) As Boolean
        Try

            Using objfile As New StreamReader(strfilename)
            ' The first two characters hold the code. An empty file, a
            ' missing file or a line that is too short ends in the Catch block, which returns
            ' False.
            Dim strReadLine As String = objfile.ReadLine().Substring(0, 2)
            Dim iAnswer As Integer

            ' "49" yields False and "UN" yields True; any other prefix warns and continues as V2,
            ' so it also yields False. Going by the warning text, False stands for a V2 carrier
            ' and True for V3.
            Select Case strReadLine
                Case "49"
                    CreMulCheck = False
                Case "UN"
                    CreMulCheck = True
                Case Else
                    iAnswer = MsgBox("Warnung: Eingabedatei wurde weder als V2 noch als V3 Normdatenträger erkannt. Der Prozess wird fortgesetzt als handle es sich um einen V2 Normdatenträger.", MsgBoxStyle.Critical, "Normdatenträger nicht erkannt")
                    CreMulCheck = False
            End Select

            objfile.Close()
            End Using
        Catch exp As Exception
            ' After the error message the function returns without assignment, so the caller gets
            ' False, the same result as a V2 carrier.
            MsgBox("Fehler in Prüfung des Datenträgers (CreMulCheck)" & vbNewLine & vbNewLine & exp.Message)
        End Try
    End Function

    ''' <summary>
    ''' ermittelt das BuildDate für den Aufruf in der Titelzeile
    ''' </summary>
    ''' <returns>BuildDate in Localzeit</returns>
    Public Function BuildDate() As DateTime
        BuildDate = New DateTime(2000, 1, 1)

        With Reflection.Assembly.GetExecutingAssembly.GetName.Version
            ' Despite their names, major, minor and build hold the version's Minor, Build and
            ' Revision parts, each padded to four digits.
            Dim major As String = Format(.Minor, "0000")
            Dim minor As String = Format(.Build, "0000")
            Dim build As String = Format(.Revision, "0000")

            ' Only the last two digits of Minor count as years after the base year: Minor 24
            ' becomes "0024" and adds 24 years.
            BuildDate = BuildDate.AddYears(CInt(major.Substring(2)))
            ' Build 315 becomes "0315": the first two digits are the month and the last two the
            ' day. Each has 1 subtracted because the base already starts at month 1 and day 1, so
            ' this adds 2 months and 14 days.
            BuildDate = BuildDate.AddMonths(CInt(minor.Substring(0, 2) - 1))
            BuildDate = BuildDate.AddDays(minor.Substring(2) - 1)
            ' Revision 1430 becomes "1430" and adds 30 minutes and 14 hours. String arguments are
            ' converted implicitly under Option Strict Off.
            BuildDate = BuildDate.AddMinutes(build.Substring(2))
            BuildDate = BuildDate.AddHours(build.Substring(0, 2))
        End With

    End Function

    ''' <summary>
    ''' Zuordnung HelpFile zu Control inkl. Unterelementen
    ''' </summary>
    ''' <param name="frm">Die aufrufende Form, in deren zugehörigen Help Providers die Zuordnungen abgelegt werden</param>
    ''' <param name="ctrl">Das zu beginnende Element. Itteriert auch über Subelemente.</param>
    ''' <param name="HelpIndex">Der Pfad relativ zum Programmverzeichnis, wo das Helpfile aufgerufen werden soll.</param>
    Public Sub SetHelpFileToControls(frm As hvwStandardForm, ctrl As Control, HelpIndex As String)
        ' Each control gets the same topic keyword, shown with HelpNavigator.Topic, through the
        ' form's help provider.
        frm.hlpProvider.SetHelpKeyword(ctrl, HelpIndex)
        frm.hlpProvider.SetHelpNavigator(ctrl, HelpNavigator.Topic)
        frm.hlpProvider.SetHelpString(ctrl, "")
        frm.hlpProvider.SetShowHelp(ctrl, True)

        ' Recursion descends only into ContainerControl types such as forms and user controls.
        ' Children of a Panel or GroupBox, which do not derive from ContainerControl, are not
        ' visited.
        If TypeOf ctrl Is ContainerControl Then
            For Each chCtrl As Control In ctrl.Controls
                SetHelpFileToControls(frm, chCtrl, HelpIndex)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns the highest BhJournalNr for the year plus one; for example, a maximum of 41 gives
    ''' 42. It returns 1 when the year has no numbers yet, and -1 on any error.
    ''' </summary>
    Public Function JournalNrEntnahme(ByVal BuJahr As Integer, ByVal info As hvwZwInfo.hvwZwInfo) As Integer
        Try
            Dim LastJournalNr As Integer = 1

            Using DBwork As New hvwDBCon.hvwDBConNET()

                DBwork.pfad = info.HvDbPfadMand
                Dim workTable As DataTable
                workTable = DBwork.abfrageAusführen("SELECT MAX(BhJournalNr) as LetzteJournalNr FROM BhJahresDaten WHERE BhJahr = " & BuJahr)
                If workTable.Rows.Count > 0 Then
                    If workTable.Rows(0).IsNull("LetzteJournalNr") = False Then
                        LastJournalNr = workTable.Rows(0).Item("LetzteJournalNr") + 1
                    End If
                End If

                Return LastJournalNr

            End Using
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Returns the first matching row, or Nothing if the address number does not exist. The row
    ''' comes from AdrData, which the next lookup overwrites.
    ''' </summary>
    Public Function getAdressRow(ByVal AdrNr As Integer, ByVal info As hvwZwInfo.hvwZwInfo) As DataRow
        Application.DoEvents()
        AdrCon.pfad = info.HvDbPfadMand
        Application.DoEvents()
        AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdrNr)

        If AdrData.Rows.Count = 0 Then
            Return Nothing
        Else
            Return AdrData.Rows(0)
        End If
    End Function

    ''' <summary>
    ''' Joins the right-trimmed AdrName, AdrName2 and AdrName3, skipping empty ones. For example, "A
    ''' ", "B" and "" with NewLine False give "A, B". bName1Only stops after the first name and
    ''' bName2Last after the second.
    ''' </summary>
    Public Function getAdressName(ByVal AdrNr As Integer, ByVal info As hvwZwInfo.hvwZwInfo, Optional ByVal NewLine As Boolean = True, Optional ByVal bName1Only As Boolean = False, Optional ByVal bName2Last As Boolean = False) As String
        Dim strName As String = ""

        Application.DoEvents()
        AdrCon.pfad = info.HvDbPfadMand
        Application.DoEvents()
        AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdrNr)

        If AdrData.Rows.Count = 0 Then
            ' A missing address returns this error text rather than an empty string, so callers
            ' see it as the name.
            Return "Fehler in den Stammdaten" & vbNewLine & "Adressnummer nicht gefunden."
        End If

        With AdrData.Rows(0)
            If Not IsDBNull(.Item("AdrName")) Then
                strName += RTrim(.Item("AdrName"))
            End If

            If bName1Only = True Then Return strName

            If Not IsDBNull(.Item("AdrName2")) Then
                If RTrim(.Item("AdrName2")).Length > 0 Then strName += IIf(NewLine, vbNewLine, ", ") & RTrim(.Item("AdrName2"))
            End If

            If bName2Last = True Then Return strName

            If Not IsDBNull(.Item("AdrName3")) Then
                If RTrim(.Item("AdrName3")).Length > 0 Then strName += IIf(NewLine, vbNewLine, ", ") & RTrim(.Item("AdrName3"))
            End If
        End With

        Return strName
    End Function

    ''' <summary>
    ''' Emits one labelled line per non-empty field: phone, mobile, fax, e-mail, homepage. Each
    ''' line, including the last, ends with a newline, and a record with no filled fields gives "".
    ''' </summary>
    Public Function getKontaktInfos(ByVal AdrNr As Integer, ByVal Info As hvwZwInfo.hvwZwInfo) As String
        Dim strKontaktInfo As String
        strKontaktInfo = ""

        AdrCon.pfad = Info.HvDbPfadMand
        AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdrNr)

        If AdrData.Rows.Count = 0 Then
            Return "Fehler in den Stammdaten; Adressnummer nicht gefunden."
        End If

        With AdrData.Rows(0)
            If Not IsDBNull(.Item("AdrTelefonNr")) Then
                If Len(RTrim(.Item("AdrTelefonNr"))) > 0 Then strKontaktInfo += "Telefon: " & RTrim(.Item("AdrTelefonNr")) & vbNewLine
            End If

            If Not IsDBNull(.Item("AdrMobilNr")) Then
                If Len(RTrim(.Item("AdrMobilNr"))) > 0 Then strKontaktInfo += "Mobil: " & RTrim(.Item("AdrMobilNr")) & vbNewLine
            End If

            If Not IsDBNull(.Item("AdrFaxNr")) Then
                If Len(RTrim(.Item("AdrFaxNr"))) > 0 Then strKontaktInfo += "Fax: " & RTrim(.Item("AdrFaxNr")) & vbNewLine
            End If

            If Not IsDBNull(.Item("AdrEmail")) Then
                If Len(RTrim(.Item("AdrEmail"))) > 0 Then strKontaktInfo += "E-Mail: " & RTrim(.Item("AdrEmail")) & vbNewLine
            End If

            If Not IsDBNull(.Item("AdrHomepage")) Then
                If Len(RTrim(.Item("AdrHomepage"))) > 0 Then strKontaktInfo += "Homepage: " & RTrim(.Item("AdrHomepage")) & vbNewLine
            End If
        End With

        Return strKontaktInfo
    End Function

    Public Function getKontaktEmail(ByVal AdrNr As Integer, ByVal Info As hvwZwInfo.hvwZwInfo) As String
        Dim strEmail As String
        strEmail = ""

        AdrCon.pfad = Info.HvDbPfadMand
        AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdrNr)

        ' Like getKontaktInfos, a missing address returns error text, whereas an address without
        ' an e-mail gives "".
        If AdrData.Rows.Count = 0 Then
            Return "Fehler in den Stammdaten; Adressnummer nicht gefunden."
        End If

        With AdrData.Rows(0)
            If Not IsDBNull(.Item("AdrEmail")) Then
                If Len(RTrim(.Item("AdrEmail"))) > 0 Then strEmail += RTrim(.Item("AdrEmail"))
            End If
        End With

        Return strEmail
    End Function

    ''' <summary>
    ''' Returns the landline number if it is filled, otherwise the mobile number, otherwise "".
    ''' Unlike the other getKontakt… methods, a missing address also yields "" here.
    ''' </summary>
    Public Function getKontaktTelefon(ByVal AdrNr As Integer, ByVal Info As hvwZwInfo.hvwZwInfo) As String
        Dim strTelefon As String
        strTelefon = ""

        AdrCon.pfad = Info.HvDbPfadMand
        AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer = " & AdrNr)

        If AdrData.Rows.Count = 0 Then
            Return ""
        End If

        With AdrData.Rows(0)

            If Not IsDBNull(.Item("AdrTelefonNr")) Then
                If Len(RTrim(.Item("AdrTelefonNr"))) > 0 Then Return RTrim(.Item("AdrTelefonNr"))
            End If

            If Not IsDBNull(.Item("ADRMobilNr")) Then
                If Len(RTrim(.Item("ADRMobilNr"))) > 0 Then Return RTrim(.Item("ADRMobilNr"))
            End If

        End With

        Return strTelefon
    End Function

End Class
