' Answers the next modal dialog (a form of the program or a MsgBox) the way a user would: fills its fields
' ("name=wert") and presses a button, found by name or by its caption. Also used by the tests of elroFen and hvwPoSlStamm.
Public Module Dialoge
    Public Sub Beantworten(formName As String, knopf As String, ParamArray felder() As String)
        Dim h As EventHandler = Nothing
        h = Sub()
                Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.GetType().Name = formName)
                If f Is Nothing Then Return
                RemoveHandler Application.Idle, h
                For Each feld In felder
                    f.Controls.Find(feld.Split("="c)(0), True)(0).Text = feld.Split("="c)(1)
                Next
                Dim alle = f.Controls.Find(knopf, True).Concat(f.Controls.Cast(Of Control).Where(Function(c) c.Text = knopf))
                CType(alle.First(), Button).PerformClick()
            End Sub
        AddHandler Application.Idle, h
    End Sub
End Module
