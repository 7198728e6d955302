''' <summary>
''' Shows a tip dialog and returns the user's choice in public fields that the caller reads after
''' the form closes. TippBestätigt is reset on load and set only when the download link is clicked,
''' which also closes the form. On every close, TippNichtMehrAnzeigen takes the checkbox state.
''' TippId is only stored.
''' </summary>
Public Class frmTippsTricks

#Region "Variablendefinition"
    Public TippBestätigt As Boolean
    Public TippNichtMehrAnzeigen As Boolean
    Private _tippId As Integer

#End Region

    Public Property TippId As Integer
        Get
            Return _tippId
        End Get
        Set(value As Integer)
            _tippId = value
        End Set
    End Property

#Region "Ereignisse"

    Private Sub frmTippsTricks_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TippBestätigt = False
    End Sub

    Private Sub lblDownloadLink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblDownloadLink.LinkClicked
        TippBestätigt = True
        Me.Close()
    End Sub

    Private Sub frmTippsTricks_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        TippNichtMehrAnzeigen = chkNichtMehrAnzeigen.Checked
    End Sub

#End Region
End Class
