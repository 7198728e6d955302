''' <summary>
''' A modal dialog that serves either as a message box or as a one-field input prompt, configured by
''' Message or inputMessage before it opens. Each entry point hides all controls, shows the buttons
''' its style needs, sets myStyle and then blocks in ShowDialog. The button handlers read myStyle to
''' decide whether a click records msgBoxRes or inputString, then close the form. After ShowDialog
''' returns, the entry point hands back that value.
''' </summary>
Public Class sylavoMessageBox
    Private Enum MessageBoxStyle
        Message = 0
        MessageCancel = 3
        YesNo = 1
        Input = 2

    End Enum
    ' Stil für Message: nur OK
    Public Enum Buttons
        OK = 0
    End Enum
    Private YesNoChoice As Integer
    Private inputString As String
    Private msgBoxRes As Integer
    Private myStyle As Integer

    ''' <summary>
    ''' Each call starts with every button and the input field hidden, so nothing shown by an
    ''' earlier call on the same instance stays visible.
    ''' </summary>
    Private Sub allInvisible()
        inpText.Visible = False
        cmdNo.Visible = False
        cmdOK.Visible = False
        cmdYes.Visible = False
        cmdOK2.Visible = False
        cmdAbbruch.Visible = False
    End Sub
    Public Function Message(ByVal msg As String, Optional ByVal style As Integer = 0, Optional ByVal title As String = "") As Integer
        'interne Entsprechung, ermittlen der value des enum tpe MessageBoxStyle, die an myStyle übergeben wird
        Me.Text = title
        allInvisible()
        ' Style 1 gives OK and Abbruch with myStyle 3, and style 4 gives Ja and Nein with myStyle
        ' 1. Any other value, such as 0 or 2, falls through to the OK-only layout with myStyle 0.
        If style = 1 Then
            cmdOK.Visible = True
            cmdAbbruch.Visible = True
            myStyle = 3
            Me.AcceptButton = cmdOK
            Me.CancelButton = cmdAbbruch
            inpText.Focus()
        ElseIf style = 4 Then
            myStyle = 1
            cmdYes.Visible = True
            cmdNo.Visible = True
            Me.AcceptButton = cmdYes
            Me.CancelButton = cmdNo
        Else
            cmdOK2.Visible = True
            myStyle = 0
            Me.AcceptButton = cmdOK2
            cmdOK2.Focus()
        End If
        lblMessage.Text = msg
        ' ShowDialog blocks until a click handler closes the form, so msgBoxRes holds that
        ' handler's value, for example vbYes after clicking Ja.
        ShowDialog()
        Return msgBoxRes
    End Function
    Public Function inputMessage(ByVal message As String, Optional ByVal feldType As Integer = InputFeld.InputField.EFeldType.Text, Optional ByVal inputMaxLen As Integer = 999, Optional ByVal title As String = "", Optional ByVal strDefaultValue As String = "", Optional ByVal bKeinTausenderPkt As Boolean = True, Optional ByVal bKeinMinus As Boolean = True, Optional ByVal IconName As String = "") As String
        Me.Text = title
        allInvisible()
        lblMessage.Text = message
        ' myStyle 2 makes cmdOK and cmdAbbruch write inputString instead of msgBoxRes.
        myStyle = 2
        inpText.Text = ""
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdAbbruch
        If IconName = "Benutzerstamm" Then
            ' A failure while loading the icon is swallowed, so the prompt still opens with its
            ' current icon.
            Try
                Me.Icon = My.Resources.NeuerBenutzer
            Catch ex As Exception

            End Try

        Else
            Try
                Me.Icon = My.Resources.plus
            Catch ex As Exception

            End Try
        End If


        cmdOK.Visible = True
        cmdAbbruch.Visible = True
        inpText.Visible = True
        inpText.FeldType = feldType
        inpText.KeinTausendPkt = bKeinTausenderPkt
        inpText.KeinMinus = bKeinMinus
        ' Date fields get a fixed length that overrides the caller's inputMaxLen.
        If feldType = InputFeld.InputField.EFeldType.DatumTag Then inputMaxLen = 10
        inpText.MaxWert = inputMaxLen
        inpText.Text = strDefaultValue
        ShowDialog()
        ' The caller receives the typed text after OK, or an empty string after Abbruch.
        Return inputString


    End Function

  

    Private Sub cmdYes_Click(sender As Object, e As EventArgs) Handles cmdYes.Click
        msgBoxRes = vbYes
        Me.Close()
        Return
    End Sub

    Private Sub cmdNo_Click(sender As Object, e As EventArgs) Handles cmdNo.Click
        msgBoxRes = vbNo
        Me.Close()
        Return
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' cmdOK serves both the input prompt and the OK/Abbruch message, so myStyle decides which
        ' result field is set.
        If myStyle = 2 Then
            inputString = inpText.Text
        Else
            msgBoxRes = vbOK
        End If
        Me.Close()
        Return
    End Sub

    Private Sub cmdOk2_Click(sender As Object, e As EventArgs) Handles cmdOK2.Click

        msgBoxRes = vbOK
        Me.Close()
        Return
    End Sub

    Private Sub cmdabbruch_Click(sender As Object, e As EventArgs) Handles cmdAbbruch.Click
        ' Cancelling an input prompt returns an empty string, while cancelling an OK/Abbruch
        ' message returns vbAbort.
        If myStyle = 2 Then
            inputString = ""
        Else
            msgBoxRes = vbAbort
        End If
        Me.Close()
        Return
    End Sub
End Class
