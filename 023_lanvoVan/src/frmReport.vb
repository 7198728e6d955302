' Shows an update report in a dialog and, on request, saves it to a dated text file. The font is
' scaled by Info.ScaleFaktor in Load, so init must be called before the form is shown.
Imports System.IO

Public Class frmReport
    Private reportText As String
    Private Info As hvwZwInfo.hvwZwInfo
    Public Sub New(report As String)
        InitializeComponent()
        reportText = report
    End Sub
    Public Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Private Sub cmdSchließen_Click(sender As Object, e As EventArgs) Handles cmdSchließen.Click
        Me.Close()
        Me.Dispose()
    End Sub
    Private Sub frmReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        anzeigeReport.Text = reportText
        Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * Info.ScaleFaktor)
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
    End Sub
    Private Sub cmdSpeichern_Click(sender As Object, e As EventArgs) Handles cmdSpeichern.Click
        Dim filename As String = "Update_" & Format(Now, "dd-MM-yyyy") & ".txt"
        ' The last 8 characters of HvDbPfadAllg are dropped, so a path like C:\Daten\abcd.mdb
        ' gives the folder C:\Daten\DB-Update Reports\.
        Dim path As String = Info.HvDbPfadAllg.Substring(0, Info.HvDbPfadAllg.Length - 8) & "DB-Update Reports\"
        Try
            ' MkDir throws when the folder already exists, and the empty Catch ignores that.
            MkDir(path)
        Catch ex As Exception
        End Try
        ' The file is opened in append mode, so a second save on the same day adds to the same
        ' file.
        My.Computer.FileSystem.WriteAllText(path & filename, anzeigeReport.Text, True)
        Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Report abgespeichert unter " & vbCrLf & path & filename, ToolTipIcon.Info)
        Me.Close()
        Me.Dispose()
    End Sub
End Class
