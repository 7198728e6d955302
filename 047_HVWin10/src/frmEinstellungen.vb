''' <summary>
''' Shows a settings dialog with the program's startup directory, the info file and database paths,
''' and the total and free space of the drive holding the mandant database path. The caller must
''' call init with the info object before the form loads, because Load reads it. Load then calls
''' driveSpace, which fills the space and spaceLeft fields that Load formats into labels.
''' </summary>
Public Class frmEinstellungen
    Private Info As hvwZwInfo.hvwZwInfo
    Dim err As New hvwAllgError.hvwAllgError

    Private Declare Function GetDiskFreeSpaceEx Lib "kernel32" Alias "GetDiskFreeSpaceExA" (ByVal lpDirectoryName As String, ByRef lpFreeBytesAvailableToMe As Long, ByRef lpTotalNumberOfBytes As Long, ByRef lpTotalNumberOfFreeBytes As Long) As Integer

    Dim space As Double
    Dim spaceLeft As Double
    Public Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
        err.DllName = "hvwAnmeld"
    End Sub

    Private Sub frmEinstellungen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            lblWrkDir.Text = Windows.Forms.Application.StartupPath
            ' An empty mandant path is treated as meaning no HVW.INF was found.
            If RTrim(Info.HvDbPfadMand) = vbNullString Then
                lblInfoDatei.Text = "Keine Info-Datei HVW.INF"
            Else
                lblInfoDatei.Text = Info.InfoPfad
            End If
            lblInf.Text = "Erklärung: wenn eine Datei HVW.INF im Programmverzeichnis \PROGRAMME\HVW\HVWPROG vorhanden ist, dann wird der in dieser Datei definierte Pfad für die HV-Datenbank verwendet"
            lblHV00Pfad.Text = Info.HvDbPfadAllg
            lblHV0xPfad.Text = Info.HvDbPfadMand
            driveSpace()
            ' Appends the drive root: for example, "d:\hvw" gives "D:\". A path shorter than three
            ' characters throws and ends in the handler below.
            Label6.Text = Label6.Text & " " & UCase((Info.HvDbPfadMand).ToString.Substring(0, 3))
            lblGesGroesse.Text = Format(space, "###,##0.00") & " MB"
            lblVerfuegbar.Text = Format(spaceLeft, "###,##0.00") & " MB"

        Catch myException As Exception
            err.ProgrammName = "frmEinstellungen, in FormLoad"
            err.VbStandardFehler(myException)
        End Try

    End Sub


    Private Sub driveSpace()
        Try
            Dim ret As Integer
            Dim drive As String
            Dim lpFreeBytesAvailableToMe As Long
            Dim lpTotalNumberOfBytes As Long
            Dim lpTotalNumberOfFreeBytes As Long

            drive = Info.HvDbPfadMand ' The drive
            ' Keeps only the drive letter and colon, for example "D:", as the directory passed to
            ' the API.
            drive = drive.Substring(0, 2)
            ret = GetDiskFreeSpaceEx(drive, lpFreeBytesAvailableToMe, lpTotalNumberOfBytes, lpTotalNumberOfFreeBytes)
            If ret <> 0 Then
                ' Integer division drops the remainder: 5,368,709,120 bytes gives 5120 MB, so the
                ' two decimals shown are always zero.
                spaceLeft = lpTotalNumberOfFreeBytes \ 1024 \ 1024 'In MB
                space = lpTotalNumberOfBytes \ 1024 \ 1024 'In MB
            Else
                space = 0
                spaceLeft = 0
            End If
        Catch myException As Exception
            err.ProgrammName = "frmEinstellungen, in driveSpace"
            err.VbStandardFehler(myException)
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
        Dispose()
    End Sub

End Class
