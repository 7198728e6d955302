' Shows a modal About dialog with the application title, the database version of the current
' client data, a build timestamp taken from the assembly version, and a serial number hashed from
' a network adapter address. The caller passes the shared hvwZwInfo through init, which stores it
' and then opens the dialog, so Load can read the database path and scale factor from it. The
' database connection is opened in Load and closed when the form is disposed. Any error in Load
' goes to hvwAllgError.
Imports hvwDBCon
Imports System.Net.NetworkInformation

Public NotInheritable Class frmAbout

    Const int_vers As String = "#1#"

    ''' <summary>
    ''' Connection opened in Load and closed in Me_Disposed, so it lives as long as the form.
    ''' </summary>
    Private dbCon As New hvwDBConNET
    Private rSet As New DataTable
    ''' <summary>
    ''' Set only by init, before ShowDialog raises Load, which dereferences it.
    ''' </summary>
    Private Info As hvwZwInfo.hvwZwInfo
    Private reader As RegReader.RegReader
    Dim AllgError As New hvwAllgError.hvwAllgError

    Private Sub Me_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        dbCon.schließen()
    End Sub

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim txt_title As String
            If My.Application.Info.Title <> "" Then
                txt_title = My.Application.Info.Title
            Else
                txt_title = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
            End If
            Me.Text = String.Format("Info {0}", txt_title)

            ' Verbindung zwischen HVWin.NET und der Datenbank aufbauen
            dbCon.pfad = Info.HvDbPfadMand
            ' The path comes from Info, so this works only when the form was opened through init.
            dbCon.verbinden()
            ' aktuelle DatenbankVersion lesen und ausgeben
            Try
                ' The HVWin10-specific version column is tried first; if the query returns Nothing
                ' or throws, the older MandVersionsNr column is read instead.
                rSet = dbCon.abfrageAusführen("SELECT MandVersionsNrHVWin10  FROM AllgMandDaten")
                If rSet Is Nothing Then
                    rSet = dbCon.abfrageAusführen("SELECT MandVersionsNr FROM AllgMandDaten")
                End If
            Catch ex As Exception
                rSet = dbCon.abfrageAusführen("SELECT MandVersionsNr FROM AllgMandDaten")
            End Try
            ' Only the first cell of the first row is shown, appended to the label's designer
            ' text.
            lblDatenbankversion.Text = lblDatenbankversion.Text & " " & rSet.Rows(0)(0).ToString

            Dim versionenString As String = Format(BuildDate, "dd.MM.yyyy, HH:mm")
            'ProgrammVersion
            lblProgrammversion.Text = "Programmversion: " & versionenString
            lblSeriennummer.Text = "Seriennummer: " & GetSerial()
            ' Skalierungsfaktor berücksichtigen
            'Können im Designer nicht konfiguriert werden, weil dort der Skalierungsfaktor immer 1 ist
            Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * Convert.ToSingle(Info.ScaleFaktor))
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Catch ex As Exception
            AllgError.ProgrammName = "frmAbout, in Form_Load"
            AllgError.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the hex address into a number: each step doubles the running value and adds the hex
    ''' digit value times twice its 1-based position. For "1A": '1' at position 1 gives 0+0+1*2 = 2,
    ''' then 'A' at position 2 gives 2+2+10*4 = 44.
    ''' </summary>
    Private Function GetSerial() As Long
        Dim id As String = ""
        Dim adapters As NetworkInterface() = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        If adapters Is Nothing OrElse adapters.Length < 1 Then
            id = "6CF0490FC2F6"
        Else
            For Each adapter As System.Net.NetworkInformation.NetworkInterface In adapters
                If (adapter.OperationalStatus = OperationalStatus.Up) And (adapter.NetworkInterfaceType = NetworkInterfaceType.Ethernet) Then
                    Dim address As System.Net.NetworkInformation.PhysicalAddress = adapter.GetPhysicalAddress()
                    id = address.ToString()
                End If
                ' Stops at the first up Ethernet adapter whose address text is non-empty; other
                ' adapters are still checked.
                If Len(id) > 0 Then Exit For
            Next adapter
        End If
        ' Used when no adapter qualifies, so the result is then the same on every such machine.
        If (Len(id) = 0) Then
            id = "6CF0490FC2F6"
        End If
        Dim ThisSerial As Long = 0
        Dim pstellen As Integer = 1
        For Each ch As Char In id
            If Char.IsDigit(ch) = True Then
                ThisSerial = ThisSerial + (ThisSerial + ((Integer.Parse(ch) * (pstellen * 2))))
            ElseIf Char.IsLetter(ch) Then
                Select Case ch.ToString.ToUpper
                    Case "A"
                        ThisSerial = ThisSerial + (ThisSerial + ((10) * (pstellen * 2)))
                    Case "B"
                        ThisSerial = ThisSerial + (ThisSerial + ((11) * (pstellen * 2)))
                    Case "C"
                        ThisSerial = ThisSerial + (ThisSerial + ((12) * (pstellen * 2)))
                    Case "D"
                        ThisSerial = ThisSerial + (ThisSerial + ((13) * (pstellen * 2)))
                    Case "E"
                        ThisSerial = ThisSerial + (ThisSerial + ((14) * (pstellen * 2)))
                    Case "F"
                        ThisSerial = ThisSerial + (ThisSerial + ((15) * (pstellen * 2)))

                End Select
            End If
            ' Position advances for every character, including letters after F, which add nothing
            ' themselves.
            pstellen = pstellen + 1
        Next
        Return ThisSerial
    End Function


    ''' <summary>
    ''' Reads a timestamp from the version parts: the last two digits of Minor are years after 2000,
    ''' Build as MMDD, Revision as HHmm. With Minor 2024, Build 315 ("0315") and Revision 1430, this
    ''' gives year 2024, month 3, day 15, time 14:30.
    ''' </summary>
    Private Function BuildDate() As DateTime
        Dim dt As New DateTime(2000, 1, 1, 0, 0, 0)

        Dim version As Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
        Dim ab As String = Format(version.Minor, "0000")
        Dim cd As String = Format(version.Build, "0000")
        Dim ef As String = Format(version.Revision, "0000")

        dt = dt.AddYears(Convert.ToInt32(ab.Substring(2)))   'der Rest des Datums ergibt sich aus Minor und Build
        ' Month and day are added minus one because the base is already January 1.
        dt = dt.AddMonths(Convert.ToInt32(cd.Substring(0, 2)) - 1)
        dt = dt.AddDays(Convert.ToDouble(cd.Substring(2)) - 1)
        dt = dt.AddMinutes(Convert.ToDouble(ef.Substring(2))) 'die Stunden und Minuten aus der Revisionsnummer
        dt = dt.AddHours(Convert.ToDouble(ef.Substring(0, 2)))

        Return dt
    End Function

    ''' <summary>
    ''' Blocks until the dialog closes.
    ''' </summary>
    Public Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
        Me.ShowDialog()
    End Sub

    ' Windows / Settings / System / Info (oder running: msinfo32)
    '*************************************************************
    Private Sub startSystemInfo()
        Dim spath As String
        reader = New RegReader.RegReader
        Dim subkeystr As String = "HKLM\SOFTWARE\Microsoft\Shared Tools\MSInfo\Path"
        spath = ""
        ' Reads the registry path of the system information program; an empty result shows the
        ' warning instead of starting a process.
        spath = reader.RegRead(subkeystr)
        If spath <> "" Then
            Process.Start(spath)
        Else
            MsgBox("Systeminformationen sind zurzeit nicht verfügbar.", MsgBoxStyle.Exclamation, "Warnung")
        End If
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub cmdSysInfo_Click(sender As Object, e As EventArgs) Handles cmdSysInfo.Click
        startSystemInfo()
    End Sub
End Class
