' Stand-in for the MT.WindowsUI control library, which is not to be had here: a plain Windows Forms
' navigation bar. Buttons added to the bar stack at its bottom; clicking one shows its RelatedControl
' (the main window's menu tree) in the rest of the bar.
Namespace NavigationPane

    Public Class NavigateBar
        Inherits Panel

        Private _selectedButton As NavigateBarButton

        Public Property SelectedButton As NavigateBarButton
            Get
                Return _selectedButton
            End Get
            Set(value As NavigateBarButton)
                _selectedButton = value
                For Each button In Controls.OfType(Of NavigateBarButton)().ToList()
                    button.BackColor = If(button Is value, SystemColors.ControlLight, SystemColors.Control)
                    If button.RelatedControl Is Nothing Then Continue For
                    button.RelatedControl.Visible = button Is value
                    If button Is value Then
                        Controls.Add(button.RelatedControl)
                        button.RelatedControl.Dock = DockStyle.Fill
                        button.RelatedControl.BringToFront()
                    End If
                Next
            End Set
        End Property

        ' The designer may join a button to its control after adding it, so the choice is shown anew here.
        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            SelectedButton = SelectedButton
        End Sub

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim button = TryCast(e.Control, NavigateBarButton)
            If button Is Nothing Then Return
            button.Dock = DockStyle.Bottom
            AddHandler button.Click, Sub() SelectedButton = button
            SelectedButton = If(SelectedButton, button)
        End Sub

    End Class

    Public Class NavigateBarButton
        Inherits Button

        Public Property RelatedControl As Control
    End Class

End Namespace
