' Exposes Info through the ZwInfo property, declares the switch drop-down and its three menu
' items, and handles the form's buttons: OK hands off to DokumenteSpeichern, while Cancel asks for
' confirmation and then ends the application.
Partial Public Class frmDokImport
    Inherits quariRa.hvwStandardForm

#Region "Property"
    Public Property ZwInfo As hvwZwInfo.hvwZwInfo
        Get
            Return Info
        End Get
        Set(ByVal value As hvwZwInfo.hvwZwInfo)
            Info = value
        End Set
    End Property

    Private WithEvents SwitchBeHeToolStripButton As ToolStripDropDownButton
    Private WithEvents tsmnuSwtichToBe As ToolStripMenuItem
    Private WithEvents tsmnuSwtichToHe As ToolStripMenuItem
    Private WithEvents tsmnuSwtichToSv As ToolStripMenuItem


#End Region

#Region "EventHandler"
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Answering No returns without changing anything, so the form stays open.
        If MsgBox("Wollen Sie wirklich beenden ohne die Datei in die Dokumentenverwaltung zu übernehmen?", _
                  MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Änderungen verwerfen?") = MsgBoxResult.No Then Exit Sub

        ' Set before End, which stops the whole application at once rather than closing only this
        ' form.
        Me.CloseBySaveOrCancel = True
        End
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        DokumenteSpeichern()
    End Sub

#End Region


End Class
