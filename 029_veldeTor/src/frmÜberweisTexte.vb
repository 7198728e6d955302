''' <summary>
''' Loads up to fifteen text lines for one transfer number from a named table into fixed input
''' fields, labels them with generated line numbers, and writes changes back when the close button
''' is pressed. The caller must set TabellenName, UeNr, UtData and UtCon before the form loads;
''' otherwise loading shows an error balloon and closes the form. Loading replaces UtData with a
''' query result. TexteSpeichern compares every field against that table, adds rows through NeuText,
''' updates or deletes existing rows, then calls UtCon.update. Text numbers in the table start at 1,
''' while field name suffixes start at 00.
''' </summary>
Public Class frmÜberweisTexte
    Inherits quariRa.hvwStandardForm

    Public UtData As DataTable
    Public UtCon As New hvwDBCon.hvwDBConNET
    Public TabellenName As String
    Public UeNr As Long
    ''' <summary>
    ''' Applied to the form on load; if the window is then not fully inside a screen's working area,
    ''' it is centered instead.
    ''' </summary>
    Public frmYLocation As Integer = 0
    Public frmXLocation As Integer = 0





    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed

    End Sub

    Private Sub frmÜberweisTexte_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim UtText As String
        Dim lblZeilenNr As Windows.Forms.Label
        Dim AktuellesFeld As InputFeld.InputField
        Dim row As DataRow

        err.DllName = "veldeTor"

        Try
            MenuBar.Visible = False
            ToolBar.Visible = False

            ' UtData must already be non-Nothing here even though the query below replaces it.
            If TabellenName = "" Or UeNr = 0 Or IsNothing(UtData) Or IsNothing(UtCon) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Fehler bei der Initialisierung", ToolTipIcon.Error)
                Me.Close()
                Me.Dispose()
                Exit Sub
            End If
            Me.Left = frmXLocation
            Me.Top = frmYLocation
            If Not IsOnScreen(Me) Then Me.CenterToScreen()

            ' Rows come ordered by UtTextNr and become the table that TexteSpeichern later
            ' compares against and saves.
            UtData = UtCon.abfrageAusführen("SELECT * FROM " & TabellenName & " WHERE UtUeNr =" & UeNr & " ORDER BY UtTextNr")

            UtText = ""
            For Each row In UtData.Rows
                ' UtTextnr 1 maps to inpTextzeile00 and 15 to inpTextzeile14; a number without a
                ' matching field leaves no control, and the resulting exception goes to the catch
                ' block.
                UtText = "inpTextzeile" & Format(CInt(row.Item("UtTextnr")) - 1, "00")
                Me.Controls(UtText).Text = CStr(row.Item("UtTextzeile"))
            Next

            Me.Text = "Überweisungstexte für Überweis-Nr.: " & UeNr

            For izaehl As Integer = 1 To 15
                lblZeilenNr = New Label
                lblZeilenNr.Name = "lblTextNr" & izaehl.ToString()
                lblZeilenNr.Text = izaehl.ToString("D2")
                ' Label 01 belongs to inpTextzeile00; each label sits 30 pixels left of and 5
                ' pixels below its field's top.
                AktuellesFeld = CType(Me.Controls("inpTextzeile" & (izaehl - 1).ToString("D2")), InputFeld.InputField)
                lblZeilenNr.Top = AktuellesFeld.Top + 5
                lblZeilenNr.Left = AktuellesFeld.Left - 30
                Me.Controls.Add(lblZeilenNr)
            Next

        Catch ex As Exception
            err.ProgrammName = "frmÜberweisTexte, in FormLoad"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub TexteSpeichern()
        Dim iZaehl As Integer
        Dim TextTemp() As DataRow
        Dim UoTextTemp As DataRow
        Dim InpC As String

        For iZaehl = 0 To 15
            ' Stops before index 15, so only fields 00 to 14 are processed.
            If iZaehl = 15 Then Exit For
            InpC = "inpTextzeile" & Format(iZaehl, "00")
            If UtData.Rows.Count > 0 Then
                ' Field index 0 is looked up as UtTextNr = 1.
                TextTemp = UtData.Select("UtTextNr = " & (iZaehl + 1))
                If TextTemp.Count = 0 Then
                    ' In VB, a trimmed string compared with Nothing behaves like a comparison with
                    ' an empty string, so whitespace-only lines count as empty; saved text is only
                    ' right-trimmed and keeps leading spaces.
                    If Trim(Me.Controls(InpC).Text) <> Nothing Then
                        Call NeuText(iZaehl, RTrim(Me.Controls(InpC).Text))
                    Else
                        'Nicht speichern, da leere Zeile
                    End If
                Else
                    UoTextTemp = TextTemp(0)
                    ' A blank field with an existing row marks that row deleted rather than
                    ' storing an empty line.
                    If Trim(Me.Controls(InpC).Text) <> Nothing Then
                        With UoTextTemp
                            .Item("UtTextzeile") = RTrim(Me.Controls(InpC).Text)
                        End With
                    Else
                        '"UeTextzeile" Löschen, da vorhanden und Lehr 
                        UoTextTemp.Delete()
                    End If
                End If
            Else
                'keine Einträge in der Datentabelle
                If Trim(Me.Controls(InpC).Text) <> Nothing Then
                    Call NeuText(iZaehl, RTrim(Me.Controls(InpC).Text))
                Else
                    'Nicht speichern, da leer
                End If
            End If
        Next

        ' Ends any pending binding edit so that all changes are in UtData before UtCon.update is
        ' called.
        Me.BindingContext(UtData).EndCurrentEdit()
        UtCon.update()
    End Sub

    Private Sub NeuText(ByVal I As Integer, ByVal Textzeile As String)
        Dim objRowView As DataRow
        ' The new row only joins UtData here; it is written when TexteSpeichern calls
        ' UtCon.update.
        objRowView = UtData.NewRow
        With objRowView
            .Item("UtUeNr") = UeNr
            .Item("UtTextnr") = I + 1
            .Item("UtTextzeile") = Textzeile
        End With
        UtData.Rows.Add(objRowView)

    End Sub

    Private Sub cmdBeenden_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBeenden.Click
        ' In the shown code, texts are saved only through this button.
        Call TexteSpeichern()
        Me.Close()
    End Sub

    Private Function IsOnScreen(ByVal frm As Form) As Boolean
        Dim screens() As Screen = Screen.AllScreens
        For Each aktScreen As Screen In screens
            Dim formRectangle As New Rectangle(frm.Left, frm.Top, frm.Width, frm.Height)
            ' The whole rectangle must fit in one screen's working area, so a form spanning two
            ' monitors counts as off-screen.
            If aktScreen.WorkingArea.Contains(formRectangle) Then Return True
        Next aktScreen
        Return False
    End Function
End Class
