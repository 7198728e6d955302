''' <summary>
''' Auswahl, wie die Vorschreibung eines im Bezugsmonat geteilten Bestandnehmers (Aus- und Einzieher) übernommen wird.
''' </summary>
Public Class frmUebernahmeVoGeteilt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order from TeilBnAusz to NextMonat must match the order of the option texts in the
    ''' constructor, because cmdOK_Click adds the index of the checked radio button to TeilBnAusz.
    ''' </summary>
    Public Enum TeilungsOption
        KeineTeilung
        Abbruch
        TeilBnAusz
        TeilBnEinz
        GesBnAusz
        GesBnEinz
        NextMonat
    End Enum

    ''' <summary>
    ''' This stays Abbruch unless OK is clicked. Cancel closes the form through the button's
    ''' DialogResult and does not change the field.
    ''' </summary>
    Public ausgewTeilOpt As TeilungsOption = TeilungsOption.Abbruch
    Private optionen As New List(Of RadioButton)

    Public Sub New()
        Text = "Übernahme der geteilten Vorschreibung"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(420, 240)
        Dim texte() As String = {"Teil-Vorschreibung des ausziehenden Bestandnehmers (bis zu dessen Auszug)",
                                 "Teil-Vorschreibung des einziehenden Bestandnehmers (ab dessen Bezug)",
                                 "Gesamte Monatsvorschreibung des ausziehenden Bestandnehmers",
                                 "Gesamte Monatsvorschreibung des einziehenden Bestandnehmers",
                                 "Vorschreibung des einziehenden Bestandnehmers ab dem Folgemonat"}
        For i As Integer = 0 To texte.Length - 1
            ' Only the first option starts checked. All the buttons sit in the same container, so
            ' checking one clears the others. The vertical position is 12 + i * 30, so the fifth
            ' option is at 132.
            Dim opt As New RadioButton With {.Text = texte(i), .Location = New Point(12, 12 + i * 30), .Size = New Size(400, 24), .Checked = (i = 0)}
            optionen.Add(opt)
            Controls.Add(opt)
        Next
        Dim cmdOK As New Button With {.Text = "OK", .Location = New Point(12, 200), .Size = New Size(78, 29)}
        Dim cmdAbbrech As New Button With {.Text = "Abbrechen", .Location = New Point(330, 200), .Size = New Size(78, 29), .DialogResult = DialogResult.Cancel}
        AddHandler cmdOK.Click, AddressOf cmdOK_Click
        Controls.Add(cmdOK)
        Controls.Add(cmdAbbrech)
        AcceptButton = cmdOK
        CancelButton = cmdAbbrech
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs)
        ' For example, with the third option checked the index is 2, and TeilBnAusz (2) + 2 = 4
        ' gives GesBnAusz. If no option were checked, FindIndex would return -1, giving 1, which
        ' is Abbruch.
        ausgewTeilOpt = CType(TeilungsOption.TeilBnAusz + optionen.FindIndex(Function(o) o.Checked), TeilungsOption)
        DialogResult = DialogResult.OK
    End Sub
End Class
