Imports System.Reflection

' Test helper: keys as Mono's message loop hands them to the control that has the keyboard (while a grid cell is
' edited, the grid's editing control): WM_KEYDOWN through PreProcessMessage (Tab, Return …) and on to WndProc, then
' for a character WM_CHAR; the queue is worked off after each key.
Public Module Tastatur
    Private ReadOnly FensterProzedur As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)

    Public Sub Tippen(ctl As Control, text As String)
        For Each zeichen In text
            Senden(ctl, &H100, If(zeichen = ","c, Keys.Oemcomma, If(zeichen = "."c, Keys.OemPeriod, If(zeichen = "-"c, Keys.OemMinus, CType(AscW(Char.ToUpper(zeichen)), Keys)))))
            Senden(ctl, &H102, AscW(zeichen))
        Next
    End Sub

    Public Sub Drücken(ctl As Control, taste As Keys)
        Senden(ctl, &H100, taste)
    End Sub

    Private Sub Senden(ctl As Control, nachricht As Integer, wert As Integer)
        Dim grd = TryCast(ctl, DataGridView)
        Dim ziel As Control = If(grd IsNot Nothing AndAlso grd.EditingControl IsNot Nothing, grd.EditingControl, ctl)
        Dim m = Message.Create(ziel.Handle, nachricht, New IntPtr(wert), IntPtr.Zero)
        If Not ziel.PreProcessMessage(m) Then FensterProzedur.Invoke(ziel, {m})
        Application.DoEvents()
    End Sub
End Module
