Imports System.Reflection

' Test helper: keys as Mono's message loop hands them to the control of the window that has the focus (while a grid
' cell is edited, the grid's editing control): WM_KEYDOWN through PreProcessMessage (Tab, Return …) and on to
' WndProc, then for a character WM_CHAR; the queue is worked off after each key. With no control focused, the key is
' lost, as it would be.
Public Module Tastatur
    Private ReadOnly FensterProzedur As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)

    Public Sub Tippen(fenster As Control, text As String)
        For Each zeichen In text
            Senden(fenster, &H100, If(zeichen = ","c, Keys.Oemcomma, If(zeichen = "."c, Keys.OemPeriod, If(zeichen = "-"c, Keys.OemMinus, CType(AscW(Char.ToUpper(zeichen)), Keys)))))
            Senden(fenster, &H102, AscW(zeichen))
        Next
    End Sub

    ' Types each "Name=Text" into the control of that name, focused first, as a user fills in a form.
    Public Sub Eintippen(fenster As Control, ParamArray eingaben() As String)
        For Each eingabe In eingaben
            Dim teile = eingabe.Split({"="c}, 2)
            fenster.Controls.Find(teile(0), True)(0).Focus()
            Tippen(fenster, teile(1))
        Next
    End Sub

    Public Sub Drücken(fenster As Control, taste As Keys)
        Senden(fenster, &H100, taste)
    End Sub

    Private Function Fokus(ctl As Control) As Control
        If ctl.Focused Then Return ctl
        Return ctl.Controls.Cast(Of Control).Select(Function(c) Fokus(c)).FirstOrDefault(Function(c) c IsNot Nothing)
    End Function

    Private Sub Senden(fenster As Control, nachricht As Integer, wert As Integer)
        Dim ziel = Fokus(fenster)
        If ziel IsNot Nothing Then
            Dim m = Message.Create(ziel.Handle, nachricht, New IntPtr(wert), IntPtr.Zero)
            If Not ziel.PreProcessMessage(m) Then FensterProzedur.Invoke(ziel, {m})
        End If
        Application.DoEvents()
    End Sub
End Module
