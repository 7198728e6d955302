Imports Xunit

Public Class ComboBoxExTests

    ' Stands for the user's choice: the ComboBox sets SelectedIndex, then raises SelectionChangeCommitted.
    Private Class Combo
        Inherits ComboBoxDisabledItems.ComboBoxEx
        Public Sub Waehle(index As Integer)
            SelectedIndex = index
            OnSelectionChangeCommitted(EventArgs.Empty)
        End Sub
    End Class

    ' As frmÜberweis does on moving to a stored transfer: the code selects its booking type, then
    ' disables the others; the user's choice of a disabled one falls back, the code's own setting stays.
    <Fact>
    Public Sub GesperrterEintrag_NichtWaehlbar()
        Dim cmb As New Combo
        cmb.Items.AddRange({"Obj-/Kanzleibuchung", "Kreditorenbuchung", "Kreditoren(automatisch)"})
        cmb.DisabledItems = New List(Of String) From {"Kreditorenbuchung", "Kreditoren(automatisch)"}
        cmb.SelectedIndex = 2
        cmb.DisabledItems = New List(Of String) From {"Obj-/Kanzleibuchung", "Kreditorenbuchung"}

        cmb.Waehle(0)
        Assert.Equal(2, cmb.SelectedIndex)
        cmb.SelectedIndex = 0
        Assert.Equal(0, cmb.SelectedIndex)
    End Sub

End Class
