Public Module DebugDialoge
    Public Sub Melden()
        AddHandler Application.Idle, Sub()
                                         For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                             If f.Visible AndAlso f.GetType().Name.Contains("MessageBox") Then
                                                 Console.WriteLine("DIALOG: " & f.Text & " " & String.Join(" | ", f.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(x) x.Name = "msgbox_text").Select(Function(x) Convert.ToString(x.GetValue(f)))))
                                                 f.Close()
                                             End If
                                         Next
                                     End Sub
    End Sub
End Module
